/*
 * Bundles attendance records for one team on one project: the project code, the team's TeamSysNo,
 * and a list of DataList items.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加人员考勤
    /// </summary>
    class WorkerAttendanceAdd
    {
        public string ProjectCode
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
        /// Starts as null, unlike WorkerList in WorkerEntryExitAdd, so it has to be assigned before
        /// items are added.
        /// </summary>
        public List<DataList> DataList
        {
            get;
            set;
        }
        
    }
}
