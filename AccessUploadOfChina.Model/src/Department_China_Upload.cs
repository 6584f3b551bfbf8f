/*
 * Upload tracking row per department, keyed by a DepartmentID the caller supplies on insert.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class Department_China_Upload
    {
        [Key, Required]
        public int DepartmentID { get; set; }
        public int UploadState { get; set; }
        /// <summary>
        /// Both strings default to empty, so objects built in code hold no nulls here.
        /// </summary>
        public string TeamSysNo { get; set; } = string.Empty;
        public string AsncyCode { get; set; } = string.Empty;
        public bool Selected { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string DeptName { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public int ParentID { get; set; }
    }
}
