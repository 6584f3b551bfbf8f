/*
 * Department row keyed by DeptID, which generated inserts leave out; TeamSysNo is read from
 * queries but skipped by generated writes.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class Department
    {
        [Key]
        public int DeptID { get; set; }
        public int ParentID { get; set; }
        public string DeptNum { get; set; }
        public string DeptName { get; set; }
        public string DeptDesc { get; set; }
        public int UserID { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string TeamSysNo { get; set; }
    }
}
