/*
 * Describes one existing team with its TeamSysNo, team leader and responsible person details,
 * entry and exit times, project and company codes and names, and a remark, all held as strings.
 * ToString shows the team name, so lists of these objects display readable text.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 获取项目班组
    /// </summary>
    class TeamInfo
    {
        /// <summary>
        /// The same TeamSysNo property appears in TeamUpdate, WorkerAttendanceAdd,
        /// WorkerEntryExitAdd and ProjectWorkerUpdate, while TeamAdd has none.
        /// </summary>
        public string TeamSysNo
        {
            get;
            set;
        }
        /// <summary>
        /// The TeamLeader fields and the ResponsiblePerson fields are separate properties, and
        /// nothing here copies one set into the other.
        /// </summary>
        public string TeamLeaderName
        {
            get;
            set;
        }
        public string TeamLeaderPhone
        {
            get;
            set;
        }
        public string TeamLeaderIDCardType
        {
            get;
            set;
        }
        public string TeamLeaderIDNumber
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
        public string Remark { get; set; }
        public string ResponsiblePersonIDNumber { get; set; }
        /// <summary>
        /// Returns TeamName, or an empty string when it is null, so ToString never yields null.
        /// </summary>
        public override string ToString()
        {
            return TeamName ?? string.Empty;
        }
    }
}
