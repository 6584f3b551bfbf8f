/*
 * Result holder filled by StatementBLL.GetStatistics with totals, per-day averages and a text
 * label for the period.
 */
namespace VisitorManagement
{
    public class Statistics
    {
        public int AllPeople { get; set; }
        public int AllCards { get; set; }
        /// <summary>
        /// Per-day figures are integer averages and equal the totals for spans under one day.
        /// </summary>
        public int EveryDayPeople { get; set; }
        public int EveryDayCards { get; set; }
        public string TimeQuantum { get; set; }
    }
}
