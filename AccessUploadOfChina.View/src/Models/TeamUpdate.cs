/*
 * Carries the editable fields of an existing team: name, the responsible person's name, phone and
 * ID card details, a remark, entry and exit times, and entry and exit attachments. Unlike TeamAdd,
 * it has no project or company fields.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 修改项目班组
    /// </summary>
    class TeamUpdate
    {
        /// <summary>
        /// TeamSysNo stands where TeamAdd has ProjectCode, CorpCode and CorpName, so this number is
        /// the only value here that locates the team.
        /// </summary>
        public string TeamSysNo
        {
            get;
            set;
        }
        public string TeamName
        {
            get;
            set;
        }
        public string ResponsiblePersonName
        {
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
