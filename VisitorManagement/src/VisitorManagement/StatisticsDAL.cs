/*
 * Runs count queries over visits (VisitTimes), issued cards (VisitorCards) and visitors (Visitor)
 * through SqlHelper, returning either a single scalar or an open OleDbDataReader. The team-grouped
 * queries return (Team, COUNT(*)) rows, which StatisticsBLL turns into one count per team, while
 * the scalar ones feed its totals. Time-filtered queries bound the range inclusively at both ends,
 * passing begin and end as positional parameters. The earliest and latest card registration times
 * give the span offered for queries.
 */
using System;
using System.Linq;
using System.Data.OleDb;
using MySQLHelper;


namespace VisitorManagement
{
    public class StatisticsDAL
    {
        

        /// <summary>
        /// 按团组统计访问人数
        /// </summary>
        /// <returns></returns>
        public OleDbDataReader GetNumberOfPeopleByTeam()
        {
            // Each VisitTimes row is joined to its visitor and counted under that visitor's team;
            // a team with no visits yields no row at all, so a missing team means zero.
            string strSQL = "select Team, COUNT(*) " +
                            "from VisitTimes as vt inner join Visitor as vts " +
                            "on vt.VisitorID=vts.autoID " +
                            "group by Team";
            // The reader comes back unread and still open; the caller owns it and must dispose it,
            // as CountsByTeam in StatisticsBLL does with a using block.
            return SqlHelper.ExecuteReader(strSQL);
        }
        /// <summary>
        /// 按时间范围筛选条件，查询不同团组进行统计
        /// </summary>
        /// <param name="dtBegin"></param>
        /// <param name="dtEnd"></param>
        /// <returns></returns>
        public OleDbDataReader GetNumberOfPeopleByTeam(DateTime dtBegin, DateTime dtEnd)
        {
            // Both bounds are inclusive, so a visit stamped exactly at dtEnd counts, while a dtEnd
            // at midnight leaves out anything later that day.
            string strSQL = "select Team, COUNT(*) " +
                            "from VisitTimes as vt inner join Visitor as vts  " +
                            "on vt.VisitorID=vts.autoID " +
                            "where VisitTime>=? and VisitTime<=? " +
                            "group by Team";
            // OleDb binds ? placeholders by position, not by name, so this array must list begin
            // before end to match the SQL.
            OleDbParameter[] paramSams = new OleDbParameter[]{
                new OleDbParameter("?",dtBegin),
                new OleDbParameter("?",dtEnd)
                
            };
            return SqlHelper.ExecuteReader(strSQL, paramSams);
        }

        /// <summary>
        /// 统计访问的总人数
        /// </summary>
        /// <returns></returns>
        public object GetAllNumberOfPeople()
        {
            // Counts visit rows, not distinct visitors: one person with three visits adds three.
            string strSQL = "select COUNT(*) from VisitTimes";
            return SqlHelper.ExecuteScalar(strSQL);
        }

       
        /// <summary>
        /// 按现有的约束条件，统计访问人数
        /// </summary>
        /// <param name="dtBegin">探访的开始时间</param>
        /// <param name="dtEnd">探访的结束时间</param>
        /// <returns></returns>
        public object GetNumberOfPeopleByTime(DateTime dtBegin, DateTime dtEnd)
        {
            // Same inclusive range as the grouped query, but without the join, so visits whose
            // VisitorID matches no Visitor row are counted here yet dropped from the per-team
            // counts.
            string strSQL = "select COUNT(*) from VisitTimes where VisitTime>=? and VisitTime<=?";
            OleDbParameter[] paramSams = new OleDbParameter[] { new OleDbParameter("?", dtBegin), new OleDbParameter("?", dtEnd) };
            return SqlHelper.ExecuteScalar(strSQL, paramSams);
        }

        /// <summary>
        /// 统计所有使用过的卡数
        /// </summary>
        /// <returns></returns>
        public object GetAllCards()
        {
            // Every row in VisitorCards counts, with no date filter.
            string strSQL = "select COUNT(*) from VisitorCards";
            return SqlHelper.ExecuteScalar(strSQL);
        }

        /// <summary>
        /// 按组统计发卡数量
        /// </summary>
        /// <returns>返回各组发卡数</returns>
        public OleDbDataReader GetCardsByTeam()
        {
            // Cards are grouped by their owner's team; a card whose VisitorID has no Visitor row
            // falls out of the inner join.
            string strSQL = "select vt.Team, COUNT(*) from VisitorCards as vc inner join Visitor as vt on vt.autoID=vc.VisitorID group by vt.Team";
            return SqlHelper.ExecuteReader(strSQL);
        }

        /// <summary>
        /// 按时间统计发卡数量
        /// </summary>
        /// <param name="dtBegin">起始时间</param>
        /// <param name="dtEnd">结束时间</param>
        /// <returns></returns>
        public object GetCardsByTime(DateTime dtBegin, DateTime dtEnd)
        {
            // Filters on the card's RegistrationTime, not on any visit time, with both ends
            // inclusive.
            string strSQL = "select COUNT(*) from VisitorCards  where RegistrationTime>=? and RegistrationTime<=?";
            OleDbParameter[] paramSams = new OleDbParameter[] { new OleDbParameter("?", dtBegin), new OleDbParameter("?", dtEnd) };
            return SqlHelper.ExecuteScalar(strSQL,paramSams);
        }

        /// <summary>
        /// 按时间和组统计发卡数量
        /// </summary>
        /// <param name="dtBegin">起始时间</param>
        /// <param name="dtEnd">结束时间</param>
        /// <returns>返回各组发卡数</returns>
        public OleDbDataReader GetCardsByTeam(DateTime dtBegin, DateTime dtEnd)
        {
            // Same join and grouping as the unfiltered version, restricted to cards registered
            // within the inclusive range.
            string strSQL = "select vt.Team, COUNT(*) from VisitorCards as vc inner join Visitor as vt on vt.autoID=vc.VisitorID " +
                            "where RegistrationTime >=? and  RegistrationTime <=? group by vt.Team";
            OleDbParameter[] paramSams = new OleDbParameter[] { new OleDbParameter("?", dtBegin), new OleDbParameter("?", dtEnd) };
            return SqlHelper.ExecuteReader(strSQL, paramSams);
        }

        /// <summary>
        /// 取在数据表内的最大时间，以供查询用。
        /// </summary>
        /// <returns></returns>
        public object GetTheLastestTime()
        {
            // Sorting descending and taking the first row yields the newest registration time.
            string strSQL = "select top 1 RegistrationTime from VisitorCards order by RegistrationTime desc";
            return SqlHelper.ExecuteScalar(strSQL);
        }
        /// <summary>
        /// Ascending order gives the oldest time; both ends of the span come from VisitorCards, so
        /// visits in VisitTimes play no part in it.
        /// </summary>
        public object GetTheEarliestTime()
        {
            string strSQL = "select top 1 RegistrationTime from VisitorCards order by RegistrationTime ";
            return SqlHelper.ExecuteScalar(strSQL);
        }

    }
}
