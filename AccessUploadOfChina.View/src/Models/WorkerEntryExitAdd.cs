/*
 * Groups entry and exit records for workers of one team, with the project, the company code and
 * name, TeamSysNo, and a list of EntryExitWorker items.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加项目人员进退场
    /// </summary>
    class WorkerEntryExitAdd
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
        public string CorpName
        {
            get;
            set;
        }
        public string TeamSysNo
        {
            get;
            set;
        }
        /// <summary>
        /// Starts as an empty list, so records can be added at once without a null check.
        /// </summary>
        public List<EntryExitWorker> WorkerList { get; set; } = new List<EntryExitWorker>();
    }
}
