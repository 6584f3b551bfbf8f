/*
 * Request body for adding workers to one company's team on a project, with the workers given as a
 * list.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 项目人员添加 ProjectWorker.Add
    /// </summary>
    class ProjectWorkerAdd
    {
        public string projectCode { get; set; }
        public string corpCode { get; set; }
        public string corpName { get; set; }
        public string teamSysNo { get; set; }
        public string teamName { get; set; }
        /// <summary>
        /// Starts as null; it is the only upper camel case member here.
        /// </summary>
        public List<WorkerList> WorkerList { get; set; }
    }
}
