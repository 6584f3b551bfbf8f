/*
 * Carries the fields for adding a subcontracting company to a project, grouped as project and
 * company codes, company name and type, entry and exit times, bank details packed into one string,
 * and the Pm name, ID card type and number and phone. Every value is a string that stays null
 * until set.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加分包企业
    /// </summary>
    class ProjectSubContractorAdd
    {
        public string ProjectCode
        {
            get;
            set;
        }
        public string CorpCode
        {
            get;
            set;
        }

        public string CorpName { get; set; }
        public string CorpType { get; set; }
        public string EntryTime
        {
            get;
            set;
        }
        public string ExitTime
        {
            get;
            set;
        }
        public string BankInfos { get; set; }
        public string PmName
        {
            get;
            set;
        }
        public string PmIDCardType
        {
            get;
            set;
        }
        public string PmIDCardNumber { get; set; }
        public string PmPhone { get; set; }

        /// <summary>
        /// Returns CorpName, or an empty string when it is null, so display code calling ToString
        /// always gets text rather than null.
        /// </summary>
        public override string ToString()
        {
            return CorpName ?? string.Empty;
        }
    }
}
