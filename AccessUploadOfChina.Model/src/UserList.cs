/*
 * User account row keyed by UserID, which generated inserts leave out; every other column is a
 * plain string.
 */
using Dapper;

namespace AccessUploadOfChina.Model
{
    public class UserList
    {
        [Key]
        public int UserID { get; set; }
        public string UserName { get; set; }
        public string UserPassword { get; set; }
        public string Question { get; set; }
        public string Answer { get; set; }
        public string Popedom { get; set; }
    }
}
