/*
 * Payroll batch for one project, corp, team and month holding DetailList lines; Attachments is a
 * single string and DetailList starts null.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 发工资
    /// </summary>
    internal class PayrollAdd
    {
        public string ProjectCode { get; set; }
        public string CorpCode { get; set; }
        public string CorpName { get; set; }
        public string TeamSysNo { get; set; }
        public string PayMonth { get; set; }
        public string Attachments { get; set; }
        public List<DetailList> DetailList { get; set; }
    }
}
