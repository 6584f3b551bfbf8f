/*
 * Lower-camel payroll row that adds workerName, teamName, days and workHours to the fields of
 * PayrollDetailUpload, and unlike DetailList has no back-pay month. All values are strings with no
 * defaults, so unset fields are null.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 实名制工资单参数
    /// </summary>
    internal class PayrollDetail
    {
        public string workerName { get; set; }
        public string idCardType { get; set; }
        public string idCardNumber { get; set; }
        public string days { get; set; }
        public string workHours { get; set; }
        public string payRollBankCardNumber { get; set; }
        public string payRollBankCode { get; set; }
        public string payRollBankName { get; set; }
        public string payBankCardNumber { get; set; }
        public string payBankCode { get; set; }
        public string payBankName { get; set; }
        public string totalPayAmount { get; set; }
        public string actualAmount { get; set; }
        public string isBackPay { get; set; }
        public string balanceDate { get; set; }
        public string thirdPayRollCode { get; set; }
        public string teamName { get; set; }
    }
}
