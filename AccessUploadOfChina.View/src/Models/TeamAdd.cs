/*
 * Carries the data for adding a work team to a project: project and company codes, company name,
 * team name, the responsible person's name, phone and ID card details, a remark, entry and exit
 * times and entry and exit attachments. All values are strings left null until set.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加项目班组
    /// </summary>
    class TeamAdd
    {
        public string ProjectCode {
            get;
            set;
        }
        public string CorpCode {
            get;
            set;
        }
        public string CorpName
        {
            get;
            set;
        }
        public string TeamName
        {
            get;
            set;
        }
        public string ResponsiblePersonName {
            get;
            set;
        }
        public string ResponsiblePersonPhone
        {
            get;
            set;
        }
        public string ResponsiblePersonIDCardType
        {
            get;
            set;
        }
        public string ResponsiblePersonIDNumber
        {
            get;
            set;
        }
        public string Remark
        {
            get;
            set;
        }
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
        /// <summary>
        /// Each attachment field is a single string, not a list, so any number of files has to fit
        /// in one text value.
        /// </summary>
        public string EntryAttachments
        {
            get;
            set;
        }
        public string ExitAttachments
        {
            get;
            set;
        }
    }
}
