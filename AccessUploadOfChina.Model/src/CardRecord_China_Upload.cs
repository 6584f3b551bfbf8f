/*
 * Upload state per card record; Required on the key means inserts must supply CardRecordID
 * themselves.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class CardRecord_China_Upload
    {
        [Key]
        [Required]
        public long CardRecordID { get; set; }
        public int UploadState { get; set; }
        public string AsncyCode { get; set; }
    }
}
