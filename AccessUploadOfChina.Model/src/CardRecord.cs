/*
 * Row model for card records, mapped through Dapper's attributes: CardRecordID is the key, and
 * PicImage, IdentityCard, IdentityCardType and TeamSysNo are filled by queries that select them
 * but left out of generated INSERT and UPDATE statements.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class CardRecord
    {
        /// <summary>
        /// Generated inserts omit this key column because it is not also marked Required.
        /// </summary>
        [Key]
        public long CardRecordID { get; set; }
        public int PersonnelID { get; set; }
        public int EquptID { get; set; }
        public byte CodeIndex { get; set; }
        public double DataTime { get; set; }
        public long CardData { get; set; }
        public byte PortNum { get; set; }
        public int PictureID { get; set; }
        public string PName { get; set; }
        public string PCode { get; set; }
        public string DeptName { get; set; }
        public string EquptName { get; set; }
        public string LctnName { get; set; }
        public byte MultiEvent { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public byte[] PicImage { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string IdentityCard { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string IdentityCardType { get; set; }
        [IgnoreInsert, IgnoreUpdate]
        public string TeamSysNo { get; set; }
    }
}
