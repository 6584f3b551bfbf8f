/*
 * Turns StatementDAL readers into VisitTimes lists, Visitor objects and Statistics for reporting.
 * Rows are mapped through VisitorHelper and each reader is closed after reading. Name search runs
 * two queries, matching visitor IDs first and then their visits, which are filtered by date in
 * memory. Several methods report an empty result as null, so callers must check for null rather
 * than for an empty list.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace VisitorManagement
{
    public class StatementBLL
    {
        StatementDAL dal = new StatementDAL();
        /// <summary>
        /// 从表VisitTimes中按VisitTime降序排序，查询所有数据
        /// </summary>
        /// <returns>返回VisitTimes集合</returns>
        public List<VisitTimes> GetVisitTimesOrderByVisitTime()
        {

            // Stays null when the table has no rows, so callers get null rather than an empty
            // list.
            List<VisitTimes> lvt = null;
            System.Data.OleDb.OleDbDataReader dr = dal.GetVisitTimesOrderByVisitTime();
            if (dr.HasRows)
            {
                lvt = new List<VisitTimes>();
                while (dr.Read())
                {
                    VisitTimes vt = VisitorHelper.GetVisitTimesByReader(dr);

                    lvt.Add(vt);
                }
            }
            dr.Close();
            return lvt;
        }

        public Model.Visitor GetVisitorByAutoID(int autoID)
        {
            Model.Visitor vt = null;
            System.Data.OleDb.OleDbDataReader dr = dal.GetVisitorByAutoID(autoID);
            if (dr.HasRows)
            {
                dr.Read();
                vt = VisitorHelper.GetVisitorByReader(dr);
            }
            dr.Close();
            return vt;
        }

        public VisitTimes[] GetVisitTimesByName(string name, string IDNum, int? age, DateTime dtBegin, DateTime dtEnd)
        {
            System.Data.OleDb.OleDbDataReader dr = null;
            if (age.HasValue)
            {
                dr = dal.GetAutoIDFromVisitorByName(name, IDNum, age.Value);
            }
            else
            {
                dr = dal.GetAutoIDFromVisitorByName(name, IDNum);
            }

            // Null means no visitor matched; the method then returns null instead of an empty
            // array.
            List<int> lAutoID = null;
            if (dr.HasRows)
            {
                lAutoID = new List<int>();
                while (dr.Read())
                {
                    lAutoID.Add(Convert.ToInt32(dr[0]));
                }
            }
            dr.Close();
            if (lAutoID != null)
            {
                // Only reached with at least one ID, because HasRows guaranteed a first row.
                System.Data.OleDb.OleDbDataReader vtIDdr = dal.GetVisitTimesByVisitorID(lAutoID);
                List<VisitTimes> lVT = new List<VisitTimes>();
                if (vtIDdr.HasRows)
                {
                    // A default DateTime, used to detect when both bounds were left unset.
                    DateTime dtTime = new DateTime();
                    while (vtIDdr.Read())
                    {
                        VisitTimes vt = VisitorHelper.GetVisitTimesByReader(vtIDdr);
                        // When begin is later than end, the end bound is ignored and every visit
                        // after begin is kept; otherwise only visits strictly between the two
                        // bounds are kept.
                        if (vt.VisitTime > dtBegin && dtBegin > dtEnd)//剩下大于开始时间的VT
                        {
                            lVT.Add(vt);
                        }
                        else if (vt.VisitTime > dtBegin && vt.VisitTime < dtEnd)//留下在时间段中的VT
                        {
                            lVT.Add(vt);
                        }
                        // When both bounds equal default(DateTime), neither test above passes, so
                        // this adds each visit exactly once and the search returns every visit of
                        // the matched visitors.
                        if (dtBegin.ToString() == dtTime.ToString() && dtEnd.ToString() == dtTime.ToString())
                        {
                            lVT.Add(vt);
                        }
                    }
                }
                vtIDdr.Close();
                // Visitors that matched but have no visit in range give an empty array, not null.
                return lVT.ToArray();
            }
            return null;
        }

        internal Statistics GetStatistics(DateTime dtBegin, DateTime dtEnd)
        {
            Statistics s = new Statistics();
            s.AllPeople = Convert.ToInt32(dal.GetAllPeople(dtBegin, dtEnd));
            s.AllCards = Convert.ToInt32(dal.GetAllCards(dtBegin, dtEnd));
            TimeSpan ts = dtEnd - dtBegin;
            // Days counts whole days only, so a span under 24 hours gives 0 and the totals are
            // used as the daily figures.
            if (ts.Days == 0)
            {
                s.EveryDayPeople = s.AllPeople;
                s.EveryDayCards = s.AllCards;
            }
            else
            {
                // Integer division: 25 visits over a 10-day span gives 2 per day.
                s.EveryDayPeople = s.AllPeople / ts.Days;
                s.EveryDayCards = s.AllCards / ts.Days;
            }
            s.TimeQuantum = dtBegin.ToLongDateString() + "-" + dtEnd.ToLongDateString();
            return s;
        }

        internal DateTime GetTheEarliestTime()
        {
            // Convert.ToDateTime turns a null scalar into DateTime.MinValue.
            return Convert.ToDateTime(dal.GetTheEarliestTime());
        }

        internal DateTime GetTheLastTime()
        {
            return Convert.ToDateTime(dal.GetTheLastTime());
        }

        public void updateVisitTimes(VisitTimes vt)
        {
            dal.updateVisitTimes(vt);
        }
    }
}
