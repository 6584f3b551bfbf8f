/*
 * Holds one worker's record as 32 string properties, grouped into identity card data and images,
 * job and card-issue details, a payroll bank account, and personal and contact details. Every
 * field, flags and dates included, is free text that starts as null, and nothing here parses or
 * checks it. Despite its name, it describes a single worker rather than a collection. It has the
 * same fields in the same order as ProjectWorkerUpdate, without that class's project, company,
 * team and JobType fields.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    class WorkerList
    {
        public string WorkerName
        {
            get;
            set;
        }
        /// <summary>
        /// Kept as text rather than bool, so this type accepts any spelling of the flag.
        /// </summary>
        public string IsTeamLeader
        {
            get;
            set;
        }
        public string IdCardType
        {
            get;
            set;
        }
        public string IdCardNumber
        {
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
        /// IssueCardDate, WorkDate, JoinedTime, StartDate and ExpiryDate are all strings, so their
        /// format is whatever the caller sets.
        /// </summary>
        public string IssueCardDate
        {
            get;
            set;
        }
        public string IssueCardPic
        {
            get;
            set;
        }
        public string CardNumber
        {
            get;
            set;
        }
        /// <summary>
        /// The payroll account is spread over four strings (card number, bank name, link number and
        /// top bank code), and nothing here checks that they agree.
        /// </summary>
        public string PayRollBankCardNumber
        {
            get;
            set;
        }
        public string PayRollBankName
        {
            get;
            set;
        }
        public string BankLinkNumber
        {
            get;
            set;
        }
        public string PayRollTopBankCode
        {
            get;
            set;
        }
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
        /// <summary>
        /// HeadImage and the two ID card image fields are single strings, so each picture is
        /// carried as one text value.
        /// </summary>
        public string HeadImage
        {
            get;
            set;
        }
        public string PoliticsType
        {
            get;
            set;
        }
        public string JoinedTime
        {
            get;
            set;
        }
        public string CellPhone
        {
            get;
            set;
        }
        public string CultureLevelType
        {
            get;
            set;
        }
        public string Specialty
        {
            get;
            set;
        }
        public string HasBadMedicalHistory
        {
            get;
            set;
        }
        public string UrgentLinkMan
        {
            get;
            set;
        }
        public string UrgentLinkManPhone
        {
            get;
            set;
        }
        public string WorkDate
        {
            get;
            set;
        }
        public string MaritalStatus
        {
            get;
            set;
        }
        public string GrantOrg
        {
            get;
            set;
        }
        public string PositiveIDCardImage
        {
            get;
            set;
        }
        public string NegativeIDCardImage
        {
            get;
            set;
        }
        /// <summary>
        /// No rule here keeps ExpiryDate later than StartDate; both are stored exactly as given.
        /// </summary>
        public string StartDate
        {
            get;
            set;
        }
        public string ExpiryDate
        {
            get;
            set;
        }


    }
}
