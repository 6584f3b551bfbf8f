/*
 * String key/value row whose ChinaKey the caller supplies on insert.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class ChinaInfo
    {
        [Key, Required]
        public string ChinaKey { get; set; }
        public string ChinaValue { get; set; }
    }
}
