/*
 * Describes one training session to add to a project, with its date, duration, name, type code,
 * trainer, organiser, place, description and attachments held as strings, plus a list of Workers
 * entries that give each attendee's pass result and score.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加培训
    /// </summary>
    class ProjectTrainingAdd
    {
        public string ProjectCode
        {
            get;
            set;
        }
        public string TrainingDate
        {
            get;
            set;
        }
        public string TrainingDuration
        {
            get;
            set;
        }
        public string TrainingName
        {
            get;
            set;
        }
        public string TrainingTypeCode
        {
            get;
            set;
        }
        public string Trainer { get; set; }
        public string TrainingOrg { get; set; }
        public string TrainingAddress { get; set; }
        public string Description { get; set; }
        public string Attachments { get; set; }
        /// <summary>
        /// Starts as null rather than an empty list, so code adding attendees has to create the
        /// list first.
        /// </summary>
        public List<Workers> Workers { get; set; }
  
    }
}
