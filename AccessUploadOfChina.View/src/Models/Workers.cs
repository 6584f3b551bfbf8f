/*
 * Records one attendee's training result as text: ID card type and number, a pass flag and a
 * score.
 */
using Newtonsoft.Json;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 人员实名制考核详情列表
    /// </summary>
    class Workers
    {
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
        /// <summary>
        /// IsPass and TrainingScore are independent strings, and nothing here derives one from the
        /// other.
        /// </summary>
        public string IsPass
        {
            get;
            set;
        }
        public string TrainingScore
        {
            get;
            set;
        }
      
    }
}
