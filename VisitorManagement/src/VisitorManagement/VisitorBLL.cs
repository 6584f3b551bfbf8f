/*
 * Turns the OleDbDataReaders that VisitorDAL opens into lists of Visitor, VisitTimes and Card
 * models, closing each reader once it has been read. Every method returns null rather than an
 * empty list when the query finds no rows, so callers must test for null. Row mapping is done by
 * VisitorHelper, except in GetVisitorByName, which reads the Visitor columns by position itself.
 * That method also narrows the name, age and ID-card query by a visit-time window in memory after
 * the rows come back.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;

namespace VisitorManagement
{
    /// <summary>
    /// 访客信息业务逻辑层类
    /// </summary>
    public class VisitorBLL
    {
        /// <summary>
        /// 访客数据访问类
        /// </summary>
        private VisitorDAL dal = new VisitorDAL();

        /// <summary>
        /// 获取访客信息
        /// </summary>
        /// <returns></returns>
        public List<Model.Visitor> GetVisitor()
        {
            // The reader is closed here before each return.
            OleDbDataReader reader = dal.GetVisitor();
            List<Model.Visitor> visitorList = new List<Model.Visitor>() { };

            // Without rows the empty list made above is dropped and null is returned instead.
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    Model.Visitor visitor = VisitorHelper.GetVisitorByReader(reader);
                    visitorList.Add(visitor);
                }
                reader.Close();
                return visitorList;
            }

            reader.Close();
            return null;
        }

        /// <summary>
        /// 根据访客获取访问次数
        /// </summary>
        /// <param name="vst">要条件查询的访客对象</param>
        /// <returns></returns>
        public List<VisitTimes> GetVisitTimes(Model.Visitor vst)
        {
            List<VisitTimes> visitTimesList = null;
            // Only vst.ID is used, so a null vst throws before any query runs; otherwise the
            // result equals GetVisitTimes(vst.ID).
            OleDbDataReader reader = dal.GetVisitorTimes(vst.ID);
            if (reader.HasRows)
            {
                visitTimesList = new List<VisitTimes>() { };
                while (reader.Read())
                {
                    VisitTimes visitor = VisitorHelper.GetVisitTimesByReader(reader);
                    visitTimesList.Add(visitor);
                }
            }

            reader.Close();
            return visitTimesList;
        }

        /// <summary>
        /// 根据访客获取访问次数
        /// </summary>
        /// <param name="visitorID">访客ID</param>
        /// <returns></returns>
        public List<VisitTimes> GetVisitTimes(int visitorID)
        {
            List<VisitTimes> visitTimesList = null;
            OleDbDataReader reader = dal.GetVisitorTimes(visitorID);
            if (reader.HasRows)
            {
                visitTimesList = new List<VisitTimes>() { };
                while (reader.Read())
                {
                    VisitTimes visitor = VisitorHelper.GetVisitTimesByReader(reader);
                    visitTimesList.Add(visitor);
                }
            }

            reader.Close();
            return visitTimesList;
        }

        /// <summary>
        /// 根据到访次数获取卡信息
        /// </summary>
        /// <param name="visitTimesID">访次ID</param>
        /// <returns></returns>
        public List<Model.Card> GetVisitCards(int visitTimesID)
        {
            List<Model.Card> cardList = null;
            // The list stays null when VisitorCards has no row for this visit.
            OleDbDataReader reader = dal.GetVisitorCards(visitTimesID);
            if (reader.HasRows)
            {
                cardList = new List<Model.Card>();
                while (reader.Read())
                {
                    Model.Card card = VisitorHelper.GetCardByReader(reader);
                    cardList.Add(card);
                }
            }

            reader.Close();
            return cardList;
        }

        /// <summary>
        /// 根据姓名查询访客表
        /// </summary>
        /// <param name="name">姓名</param>
        /// <param name="age">年龄</param>
        /// <param name="IDcard">身份证</param>
        /// <param name="dtBegin">下限时间</param>
        /// <param name="dtEnd">上限时间</param>
        /// <returns>符合条件的访客信息列表</returns>
        public List<Model.Visitor> GetVisitorByName(string name, int? age, string IDcard, DateTime dtBegin, DateTime dtEnd)
        {
            OleDbDataReader reader = dal.GetVisitorByName(name, age, IDcard);
            List<Model.Visitor> visitorList = new List<Model.Visitor>() { };
            if (reader.HasRows)
            {
                // default(DateTime), that is DateTime.MinValue, serves as the mark for a bound the
                // caller left unset.
                DateTime time = new DateTime();
                while (reader.Read())
                {
                    Model.Visitor visitor = new Model.Visitor();
                    // Columns are read by index from a select * query, so this mapping relies on
                    // the Visitor table keeping its column order; a NULL in any column passed to
                    // Convert.ToInt32 or Convert.ToDateTime throws.
                    visitor.ID = Convert.ToInt32(reader[0]);
                    visitor.Name = reader[1].ToString();
                    visitor.Gender = reader[2].ToString();
                    visitor.Age = Convert.ToInt32(reader[3]);
                    visitor.CardClass = reader[4].ToString();
                    visitor.CardID = reader[5].ToString();
                    visitor.Team = Convert.ToInt32(reader[6]);
                    visitor.VisitTime = Convert.ToDateTime(reader[7]);
                    visitor.VisitTimes = Convert.ToInt32(reader[8]);
                    visitor.CardNum = Convert.ToInt32(reader[9]);
                    // When dtEnd is earlier than dtBegin only the lower bound applies: with dtEnd
                    // one day before dtBegin, any visit later than dtBegin is kept. Both bounds
                    // are exclusive, so a visit exactly at dtBegin is dropped.
                    if ((visitor.VisitTime > dtBegin) && (dtBegin > dtEnd))//上限
                    {
                        visitorList.Add(visitor);
                    }
                    else if ((visitor.VisitTime > dtBegin) && (visitor.VisitTime < dtEnd))//中间
                    {
                        visitorList.Add(visitor);
                    }
                    // If both bounds still equal the default value (compared through their string
                    // forms) no window applies and every row is kept; the two tests above are
                    // false in that case, so no row is added twice.
                    if ((dtBegin.ToString() == time.ToString()) && (dtEnd.ToString() == time.ToString()))
                    {
                        visitorList.Add(visitor);
                    }
                }
                reader.Close();
                return visitorList;
            }
            reader.Close();
            return null;
        }
    }
}
