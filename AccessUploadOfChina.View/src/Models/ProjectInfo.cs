/*
 * Lower-camel project record with projectCode plus the same descriptive fields as ProjectAdd minus
 * ThirdPartyProjectCode. Every value is a string, including invest, areas, coordinates and dates,
 * and nothing has a default, so builderLicenses is null until assigned; licences reuse the PrjName
 * and BuilderLicenseNum pair also used by ProjectAdd and CorpPrjInfo.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    internal class ProjectInfo
    {
        public string projectCode { get; set; }
        public string contractorCorpCode { get; set; }
        public string contractorCorpName { get; set; }
        public string name { get; set; }
        public string description { get; set; }
        public string category { get; set; }
        public string buildCorpName { get; set; }
        public string buildCorpCode { get; set; }
        public List<Models.BuilderLicenses> builderLicenses { get; set; }
        public string buildPlanNum { get; set; }
        public string prjPlanNum { get; set; }
        public string areaCode { get; set; }
        public string invest { get; set; }
        public string buildingArea { get; set; }
        public string buildingLength { get; set; }
        public string startDate { get; set; }
        public string completeDate { get; set; }
        public string linkman { get; set; }
        public string linkPhone { get; set; }
        public string prjStatus { get; set; }
        public string lat { get; set; }
        public string lng { get; set; }
        public string address { get; set; }
        public string approvalNum { get; set; }
        public string approvalLevelNum { get; set; }
        public string prjSize { get; set; }
        public string propertyNum { get; set; }
        public string functionNum { get; set; }
        public string nationNum { get; set; }
    }
}
