/*
 * Person row keyed by PersonnelID, holding name, card, identity, education and contact columns.
 * The last five properties are filled by queries that select them but are excluded from generated
 * INSERT and UPDATE statements, so changing them on an object and saving does not persist them.
 */
using System;
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class Personnel
    {
        [Key]
        public int PersonnelID { get; set; }
        public string PName { get; set; }
        public string PCode { get; set; }
        public Int64 CardData { get; set; }
        public string CardCode { get; set; }
        public Int64 CardData_Backup { get; set; }
        public string CardCode_Backup { get; set; }
        public string PPassword { get; set; }
        public byte Sex { get; set; }
        public int DepartmentID { get; set; }
        public string Job { get; set; }
        public string Nation { get; set; }
        public string Country { get; set; }
        public string NativePlace { get; set; }
        public double Birthday { get; set; }
        public string IdentityCard { get; set; }
        public string IdentityCardType { get; set; }
        public string Study { get; set; }
        public string Degree { get; set; }
        public string GraduateSchool { get; set; }
        public double GraduateTime { get; set; }
        public string Technical { get; set; }
        public string MobilePhone { get; set; }
        public string Addr { get; set; }
        public string EMail { get; set; }
        public string PDesc { get; set; }
        public int PImage { get; set; }
        public double InputSystemTime { get; set; }
        public string InputUser { get; set; }
        /// <summary>
        /// Nullable, so a database null maps to null rather than zero.
        /// </summary>
        public byte? BackupIsFingerprint { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string DeptName { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public DateTime CreateDate { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string DefineFields { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public byte[] PicImage { get; set; } = new byte[0];
        [IgnoreInsert, IgnoreUpdate]
        public string TeamSysNo { get; set; } = string.Empty;
    }
}
