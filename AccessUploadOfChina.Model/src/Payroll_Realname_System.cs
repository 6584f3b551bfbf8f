/*
 * Payroll row whose key attribute sits on PersonnelID, so generated updates find rows by
 * PersonnelID and generated inserts leave that column out.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class Payroll_Realname_System
    {
        [Key]
        public int PersonnelID { get; set; }
        /// <summary>
        /// PayrollID is an ordinary column here, not the key used by generated statements.
        /// </summary>
        public long PayrollID { get; set; }
        public int payMonth { get; set; }
        public byte isBackPay { get; set; }
        public int backPayMonth { get; set; }
        public int balanceDate { get; set; }
        public double totalPayAmount { get; set; }
        public double actualAmount { get; set; }
        public string thirdPayRollCode { get; set; }
        public int days { get; set; }
        public double workHours { get; set; }
        public byte isUpload { get; set; }
        public byte isCheck { get; set; }
    }
}
