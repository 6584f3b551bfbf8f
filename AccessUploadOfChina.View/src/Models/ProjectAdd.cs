/*
 * Project submission data: contractor and build corps, licences, plan and approval numbers, dates,
 * location and size descriptors. Compared with ProjectInfo it uses PascalCase, has no ProjectCode
 * and adds ThirdPartyProjectCode; all values are strings and BuilderLicenses starts null.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    internal class ProjectAdd
    {
        public string ContractorCorpCode { get; set; }
        public string ContractorCorpName { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Category { get; set; }
        public string BuildCorpName { get; set; }
        public string BuildCorpCode { get; set; }
        public List<BuilderLicenses> BuilderLicenses { get; set; }
        public string BuildPlanNum { get; set; }
        public string PrjPlanNum { get; set; }
        public string AreaCode { get; set; }
        public string Invest { get; set; }
        public string BuildingArea { get; set; }
        public string BuildingLength { get; set; }
        public string StartDate { get; set; }
        public string CompleteDate { get; set; }
        public string LinkMan { get; set; }
        public string LinkPhone { get; set; }
        public string PrjStatus { get; set; }
        public string Lat { get; set; }
        public string Lng { get; set; }
        public string Address { get; set; }
        public string ApprovalNum { get; set; }
        public string ApprovalLevelNum { get; set; }
        public string PrjSize { get; set; }
        public string PropertyNum { get; set; }
        public string FunctionNum { get; set; }
        public string NationNum { get; set; }
        public string ThirdPartyProjectCode { get; set; }

        /// <summary>
        /// Display text is the contractor corp name, or an empty string when that name is null, so
        /// ToString never returns null.
        /// </summary>
        public override string ToString()
        {
            return ContractorCorpName ?? string.Empty;
        }
    }
}
