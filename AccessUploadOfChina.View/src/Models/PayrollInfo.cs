/*
 * Holds one payroll from the payroll query: the project, company and team it belongs to, the pay
 * month as text, and its detail lines.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 工资单查询 Payroll.Query 返回的工资单
    /// </summary>
    internal class PayrollInfo
    {
        public string projectCode { get; set; }
        public string corpCode { get; set; }
        public string corpName { get; set; }
        public string teamSysNo { get; set; }
        public string payMonth { get; set; }
        /// <summary>
        /// Has no initializer, so it stays null unless the data fills it.
        /// </summary>
        public List<PayrollDetail> detailList { get; set; }
    }
}
