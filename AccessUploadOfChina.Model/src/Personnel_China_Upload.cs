/*
 * Upload tracking row per person, keyed by a PersonnelID the caller supplies on insert, with
 * separate status columns for the person and for contract, payroll and training uploads.
 */
using System;
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class Personnel_China_Upload
    {
        [Key, Required]
        public int PersonnelID { get; set; }
        public int UploadState { get; set; }
        public DateTime CreateDate { get; set; }
        public DateTime UpdateDate { get; set; }
        public string IdentityCard { get; set; }
        public string IdentityCardType { get; set; }
        public int DepartmentID { get; set; }
        /// <summary>
        /// TeamSysNo and PName are only read from queries: generated writes skip them, and they
        /// default to empty so an unqueried object holds no null.
        /// </summary>
        [IgnoreInsert, IgnoreUpdate]
        public string TeamSysNo { get; set; } = string.Empty;
        public string AsncyCode { get; set; }
        public byte NeedUpdate { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string PName { get; set; } = string.Empty;
        public string PerName { get; set; }
        public int WorkerContractUpload { get; set; }
        public int PayrollUpload { get; set; }
        public int ProjectTrainingUpload { get; set; }
    }
}
