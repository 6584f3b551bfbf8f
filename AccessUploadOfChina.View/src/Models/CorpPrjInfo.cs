/*
 * Joins a corp with one of its projects: corp and project identifiers as strings, two integer
 * upload states, and lists of licences and construction units.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    internal class CorpPrjInfo
    {
        public string CorpName { get; set;}
        public string CorpCode { get; set; }
        public string CorpAreaCode { get; set; }
        public string CorpRegisterDate { get; set; }
        public string ProjectName { get; set; }
        public string ProjectCategory { get; set; }
        public string ProjectAreaCode { get; set; }
        public string ProjectStatus { get; set; }
        public string ProjectPartyCode { get; set; }
        public string ProjectCode { get; set; }
        public int CorpUploadState { get; set; }
        public int ProjectSubContractorUploadState { get; set; }
        public string CorpType { get; set;}
        /// <summary>
        /// Both lists start empty rather than null, so callers can add to or enumerate them without
        /// a null check.
        /// </summary>
        public List<BuilderLicenses> ProjectLicenses { get; set; } = new List<BuilderLicenses>();//许可证数组
        public List<ConstructionUnit> ConstructionUnits { get; set; } = new List<ConstructionUnit>();//施工单位
    }


}
