/*
 * Gathers every field for updating one worker on a project: the project, company and team the
 * worker belongs to, identity card data and images, card issue details, payroll bank account, an
 * insurance flag, and personal and contact details. Every field is a string, flags and dates
 * included, so nothing here parses or checks a value, and an unset field stays null. Apart from
 * the project, company and team fields and the trailing JobType, the properties match WorkerList
 * in name and order.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 更新项目人员
    /// </summary>
    class ProjectWorkerUpdate
    {
        public string ProjectCode{
            get;
            set;
        }
        public string CorpCode { get; set; }
        public string CorpName { get; set; }
        public string TeamName { get; set; }
        /// <summary>
        /// TeamSysNo sits beside TeamName, and nothing here keeps the two in step, so changing the
        /// team means setting both.
        /// </summary>
        public string TeamSysNo { get; set; }
        public string WorkerName { get; set; }
        /// <summary>
        /// Held as text rather than bool, so this type accepts any spelling of the flag.
        /// </summary>
        public string IsTeamLeader {
            get;
            set;
        }
        public string IdCardType {
            get;
            set;
        }
        public string IdCardNumber {
            get;
            set;
        }
        public string WorkType
        {
            get;
            set;
        }
        public string WorkRole
        {
            get;
            set;
        }
        /// <summary>
        /// IssueCardDate, like the other date fields here, is free text with no fixed format.
        /// </summary>
        public string IssueCardDate
        {
            get;
            set;
        }
        public string IssueCardPic { get; set; }
        public string CardNumber { get; set; }
        public string PayRollBankCardNumber { get; set; }
        public string PayRollBankName { get; set; }
        public string BankLinkNumber { get; set; }
        public string PayRollTopBankCode { get; set; }
        public string HasBuyInsurance
        {
            get;
            set;
        }
        public string Nation
        {
            get;
            set;
        }
        public string Address
        {
            get;
            set;
        }
        public string HeadImage
        {
            get;
            set;
        }
        public string PoliticsType { get; set; }
        public string JoinedTime { get; set; }
        public string CellPhone { get; set; }
        public string CultureLevelType { get; set; }
        public string Specialty { get; set; }
        public string HasBadMedicalHistory { get; set; }
        public string UrgentLinkMan { get; set; }
        public string UrgentLinkManPhone { get; set; }
        public string WorkDate { get; set; }
        public string MaritalStatus { get; set; }
        public string GrantOrg { get; set; }
        public string PositiveIDCardImage { get; set; }
        public string NegativeIDCardImage { get; set; }
        public string StartDate { get; set; }
        public string ExpiryDate { get; set; }
        /// <summary>
        /// JobType appears only here and not in WorkerList, which otherwise holds the same worker
        /// fields.
        /// </summary>
        public string JobType { get; set; }
        

    }
}
