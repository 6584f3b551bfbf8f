/*
 * Lower-camel payroll row with no worker name, team, days or hours: only ID card, the two bank
 * accounts, amounts, isBackPay, balanceDate and thirdPayRollCode, all strings with no defaults.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 实名制工资单上传用
    /// </summary>
    internal class PayrollDetailUpload
    {
        public string idCardType { get; set; }
        public string idCardNumber { get; set; }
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
    }
}
