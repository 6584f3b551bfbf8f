/*
 * One payroll line per worker, keyed by ID card type and number, with days, hours, the two bank
 * accounts, total and actual amounts, and back-pay fields; every value, including amounts, is a
 * string, so formatting and parsing are left to the caller.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 发工资参数
    /// </summary>
    internal class DetailList
    {
        public string IdCardType { get; set; }
        public string IdCardNumber { get; set; }
        public string Days { get; set; }
        public string WorkHours { get; set; }
        public string PayRollBankCardNumber { get; set; }
        public string PayRollBankCode { get; set; }
        public string PayRollBankName { get; set; }
        public string PayBankCardNumber { get; set; }
        public string PayBankCode { get; set; }
        public string PayBankName { get; set; }
        public string TotalPayAmount { get; set; }
        public string ActualAmount { get; set; }
        public string IsBackPay { get; set; }
        public string BalanceDate { get; set; }
        public string BackPayMonth { get; set; }
        public string ThirdPayRollCode { get; set; }
    }
}
