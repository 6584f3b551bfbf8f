/*
 * Carries one row of the entry and exit query with every field, the date and the direction type
 * included, kept as text, so nothing is parsed or checked here.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 进退场查询 WorkerEntryExit.Query 的一行
    /// </summary>
    internal class EntryExitInfo
    {
        public string projectCode { get; set; }
        public string corpCode { get; set; }
        public string corpName { get; set; }
        public string teamSysNo { get; set; }
        public string workerName { get; set; }
        public string idCardType { get; set; }
        public string idCardNumber { get; set; }
        public string date { get; set; }
        public string type { get; set; }
    }
}
