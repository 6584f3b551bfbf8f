using System;
using System.Linq;
using System.Data.OleDb;
using MySQLHelper;


using VisitorManagement;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// Turns the raw counts and readers from StatisticsDAL into ints and int arrays for the
    /// statistics screens; each call runs one query.
    /// </summary>
    public class StatisticsBLL
    {
        StatisticsDAL dal = new StatisticsDAL();

       

        /// <summary>
        /// 按照分组，统计访问人数
        /// </summary>
        /// <returns></returns>
        public int[] GetNumberOfPeopleByTeam()
        {
            return CountsByTeam(dal.GetNumberOfPeopleByTeam());
        }

        /// <summary>
        /// 统计访问的总人数
        /// </summary>
        /// <returns></returns>
        public int GetAllNumberOfPeople()
        {
            // COUNT(*) always returns one row, so the scalar is never null here and a count of
            // zero converts to 0.
            return Convert.ToInt32(dal.GetAllNumberOfPeople());
        }

       

        /// <summary>
        /// 按现有的约束条件，统计访问人数
        /// </summary>
        /// <param name="dtBegin">探访的开始时间</param>
        /// <param name="dtEnd">探访的结束时间</param>
        /// <returns></returns>
        public int GetNumberOfPeopleByTime(DateTime dtBegin,DateTime dtEnd)
        {
            // Both ends of the range are inclusive, matching the >= and <= in the query.
            return Convert.ToInt32(dal.GetNumberOfPeopleByTime(dtBegin, dtEnd));

        }

        /// <summary>
        /// 按时间范围筛选条件，查询不同团组进行统计
        /// </summary>
        /// <param name="dtBegin"></param>
        /// <param name="dtEnd"></param>
        /// <returns></returns>
        public int[] GetNumberOfPeopleByTeam(DateTime dtBegin,DateTime dtEnd)
        {
            return CountsByTeam(dal.GetNumberOfPeopleByTeam(dtBegin, dtEnd));
        }

        /// <summary>
        /// 统计所有使用过的卡数
        /// </summary>
        /// <returns></returns>
        public int GetAllCards()
        {
            return Convert.ToInt32(dal.GetAllCards());
        }

        /// <summary>
        /// 按时间统计发卡数量
        /// </summary>
        /// <param name="dtBegin">起始时间</param>
        /// <param name="dtEnd">结束时间</param>
        /// <returns>该段时间内的发卡数量</returns>
        public int GetCardsByTime(DateTime dtBegin, DateTime dtEnd)
        {
            return Convert.ToInt32(dal.GetCardsByTime(dtBegin, dtEnd));
        }

        /// <summary>
        /// 按组统计发卡数量
        /// </summary>
        /// <returns>返回各组发卡数组</returns>
        public int[] GetCardsByTeam()
        {
            return CountsByTeam(dal.GetCardsByTeam());
        }

        /// <summary>
        /// 按时间和组统计发卡数量
        /// </summary>
        /// <param name="dtBegin">起始时间</param>
        /// <param name="dtEnd">结束时间</param>
        /// <returns>返回各组发卡数组</returns>
        public int[] GetCardsByTeam(DateTime dtBegin, DateTime dtEnd)
        {
            return CountsByTeam(dal.GetCardsByTeam(dtBegin, dtEnd));
        }

        /// <summary>
        /// The counts of a query's (Team, COUNT(*)) rows, one per group in the order of the group
        /// names (group autoID 1 first); a group without a row counts 0.
        /// </summary>
        private static int[] CountsByTeam(OleDbDataReader dr)
        {
            int[] counts = new int[new PermissionBLL().GetTeamName().Length];
            using (dr)
            {
                while (dr.Read())
                {
                    counts[Convert.ToInt32(dr[0]) - 1] = Convert.ToInt32(dr[1]);
                }
            }
            return counts;
        }

        /// <summary>
        /// 取在数据表内的最大时间和最小时间，以供查询用。
        /// </summary>
        /// <returns>返回时间范围的数组</returns>
        public DateTime[] GetTimes()
        {
            // Element 0 is the earliest registration time and element 1 the latest; with no cards
            // both scalars are null, which Convert.ToDateTime turns into DateTime.MinValue.
            return new DateTime[] { Convert.ToDateTime(dal.GetTheEarliestTime()), Convert.ToDateTime(dal.GetTheLastestTime()) };
        }
    }
}
