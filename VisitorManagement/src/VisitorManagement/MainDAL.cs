/*
 * Wraps the visitor-card database behind one method per statement; each method builds positional
 * OleDb parameters and passes the SQL to SqlHelper. Registration goes from Visitor to VisitTimes
 * to VisitorCards. The insert methods end their SQL with SELECT @@IDENTITY so that the scalar they
 * return can be used as the next row's reference. Issuing a card then touches CardList, Personnel
 * and EmplOfEqupt. Each upload to a controller is tracked by a VisitorCardState row that
 * AddCardState opens at state 0 and the SetCardState wrappers later close. Methods returning
 * OleDbDataReader leave disposal to the caller.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Text;
using MySQLHelper;
using VisitorManagement.Model;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 访客登记、发卡和卡片上传用到的数据库操作。
    /// VisitorCardState.CardState：0 上传中，1 上传成功，2 密码错误，3 通讯超时，4 打开端口失败，5 已失效；
    /// DownOrDelete：1 写卡，0 删卡。CardList.CardStatus：0 未使用，1 使用中，2 挂失，3 黑名单。
    /// </summary>
    public class MainDAL
    {
        #region 访客和来访记录
        public Visitor GetVisitorByNameAndCode(string name, string code)
        {
            // OleDb binds parameters by position, not by name, so every array here must follow the
            // order of the ? placeholders; the @ names are only labels.
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@Name", name),
                new OleDbParameter("@IDNumber", code)
            };
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select * from Visitor where Name=? and IDNumber=?", ops))
            {
                // Only the first matching row is read, so of several visitors sharing a name and
                // ID number the rest are ignored; no match returns null.
                if (reader.Read())
                {
                    return VisitorHelper.GetVisitorByReader(reader);
                }
            }
            return null;
        }

        /// <summary>
        /// Only the last-visit time and visit counter change; the row is matched by autoID, which
        /// is bound last.
        /// </summary>
        public int UpdateVisitorVisitTime(Visitor visitor)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@LastVisitTime", visitor.VisitTime),
                new OleDbParameter("@VisitTimes", visitor.VisitTimes),
                new OleDbParameter("@autoID", visitor.ID)
            };
            return SqlHelper.ExecuteNonQuery("update Visitor set LastVisitTime=?,VisitTimes=? where autoID=?", ops);
        }

        public object AddVisitorReturnId(Visitor visitor)
        {
            // Age may be -1, the value the visitor form stores when the age box is empty.
            string sql = "insert into Visitor (Name,Gender,Age,IDType,IDNumber,Team,LastVisitTime,VisitTimes,Cards) values(?,?,?,?,?,?,?,?,?) SELECT @@IDENTITY";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@Name", visitor.Name),
                new OleDbParameter("@Gender", visitor.Gender),
                new OleDbParameter("@Age", visitor.Age),
                new OleDbParameter("@IDType", visitor.CardClass),
                new OleDbParameter("@IDNumber", visitor.CardID),
                new OleDbParameter("@Team", visitor.Team),
                new OleDbParameter("@LastVisitTime", visitor.VisitTime),
                new OleDbParameter("@VisitTimes", visitor.VisitTimes),
                new OleDbParameter("@Cards", visitor.CardNum)
            };
            // The result comes back as object, leaving the numeric conversion of the new autoID to
            // the caller.
            return SqlHelper.ExecuteScalar(sql, ops);
        }

        public object AddVisitTimesReturnID(int visitorID, DateTime visitTime)
        {
            // A new visit starts with zero cards and empty host, reason and organisation text,
            // which UpdateVisitTimes later overwrites.
            string sql = "insert into VisitTimes (VisitorID,VisitTime,Cards,VisitorEmplName,VisitorDesc,Organisation) values(?,?,0,'','','') SELECT @@IDENTITY";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@VisitorID", visitorID),
                new OleDbParameter("@VisitTime", visitTime)
            };
            return SqlHelper.ExecuteScalar(sql, ops);
        }

        /// <summary>
        /// 最近的来访记录，新的在前
        /// </summary>
        public List<VisitTimes> GetVisitTimes()
        {
            List<VisitTimes> list = new List<VisitTimes>();
            // "top 100" caps the list, so older visits are not returned at all.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select top 100 * from VisitTimes order by VisitTime desc"))
            {
                while (reader.Read())
                {
                    list.Add(VisitorHelper.GetVisitTimesByReader(reader));
                }
            }
            return list;
        }

        public int UpdateVisitor(Visitor visitor)
        {
            // autoID is the last placeholder, so it must stay the last parameter; moving it would
            // shift every bound value by one column.
            string sql = "update Visitor set Name=?,Gender=?,Age=?,IDType=?,IDNumber=?,Team=?,LastVisitTime=?,VisitTimes=?,Cards=? where autoID=?";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@Name", visitor.Name),
                new OleDbParameter("@Gender", visitor.Gender),
                new OleDbParameter("@Age", visitor.Age),
                new OleDbParameter("@IDType", visitor.CardClass),
                new OleDbParameter("@IDNumber", visitor.CardID),
                new OleDbParameter("@Team", visitor.Team),
                new OleDbParameter("@LastVisitTime", visitor.VisitTime),
                new OleDbParameter("@VisitTimes", visitor.VisitTimes),
                new OleDbParameter("@Cards", visitor.CardNum),
                new OleDbParameter("@autoID", visitor.ID)
            };
            return SqlHelper.ExecuteNonQuery(sql, ops);
        }

        public int UpdateVisitTimes(VisitTimes visitTimes)
        {
            string sql = "update VisitTimes set Cards=?,VisitorEmplName=?,VisitorDesc=?,Organisation=? where autoID=?";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@Cards", visitTimes.Cards),
                new OleDbParameter("@VisitorEmplName", visitTimes.VisitorEmplName ?? string.Empty),
                new OleDbParameter("@VisitorDesc", visitTimes.VisitorDesc ?? string.Empty),
                new OleDbParameter("@Organisation", visitTimes.Organisation ?? string.Empty),
                new OleDbParameter("@autoID", visitTimes.AutoID)
            };
            return SqlHelper.ExecuteNonQuery(sql, ops);
        }

        /// <summary>
        /// Counts visit rows for one visitor; like the two counters below, it goes through Count
        /// with a single id.
        /// </summary>
        public int VisitTimesFromVisitor(int visitorID)
        {
            return Count("select count(*) from VisitTimes where VisitorID=?", visitorID);
        }

        public int CardsFromVisitor(int visitorID)
        {
            return Count("select count(*) from VisitorCards where VisitorID=?", visitorID);
        }

        public int CardsFromVisitTimes(int visitTimesID)
        {
            return Count("select count(*) from VisitorCards where VisitTimesID=?", visitTimesID);
        }

        /// <summary>
        /// 还有卡未归还的访客人数
        /// </summary>
        public object GetNoLeaveVisitors()
        {
            // distinct makes a visitor holding several unreturned cards count once. For example,
            // open rows for visitors 7, 7 and 9 give 2.
            return SqlHelper.ExecuteScalar("select count(distinct VisitorID) from VisitorCards where LeaveTime is null");
        }

        private static int Count(string sql, int id)
        {
            // count(*) always yields a number, so the conversion gets a value even when no row
            // matches, giving 0.
            return Convert.ToInt32(SqlHelper.ExecuteScalar(sql, new OleDbParameter("@ID", id)));
        }
        #endregion

        #region 卡片
        public object AddCard(Card card)
        {
            // LeaveTime starts as null, which is exactly what GetNoLeaveVisitors treats as a card
            // still out.
            string sql = "insert into VisitorCards (CardData,CardCode,VisitTimesID,VisitorID,RegistrationTime,LeaveTime,Team) values(?,?,?,?,?,null,?) SELECT @@IDENTITY";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@CardData", card.CardID),
                new OleDbParameter("@CardCode", card.CardCode),
                new OleDbParameter("@VisitTimesID", card.VisitTimesID),
                new OleDbParameter("@VisitorID", card.UserID),
                new OleDbParameter("@RegistrationTime", card.CheckInTime),
                new OleDbParameter("@Team", card.Team)
            };
            return SqlHelper.ExecuteScalar(sql, ops);
        }

        /// <summary>
        /// CardList中该卡的状态，没有该卡时返回null
        /// </summary>
        public object CheckCardStatus(string cardData)
        {
            // Convert.ToInt64 throws on text that is not a whole number, so cardData must be
            // numeric; every CardList and Personnel lookup in this class uses the same conversion.
            return SqlHelper.ExecuteScalar("select CardStatus from CardList where CardData=?", new OleDbParameter("@CardData", Convert.ToInt64(cardData)));
        }

        /// <summary>
        /// 持卡访客的姓名
        /// </summary>
        public string GetCardUserName(Card card)
        {
            // Convert.ToString turns a null or DBNull result into an empty string, so a missing
            // visitor yields "" instead of an exception at Trim.
            return Convert.ToString(SqlHelper.ExecuteScalar("select Name from Visitor where autoID=?", new OleDbParameter("@autoID", card.UserID))).Trim();
        }

        /// <summary>
        /// VisitorCards记录所属访客的姓名
        /// </summary>
        public string GetCardUserName(int visitorCardsID)
        {
            // The join maps a VisitorCards row to its visitor; when no row matches, the result is
            // an empty string as above.
            return Convert.ToString(SqlHelper.ExecuteScalar("select v.Name from VisitorCards as c inner join Visitor as v on c.VisitorID=v.autoID where c.autoID=?",
                new OleDbParameter("@autoID", visitorCardsID))).Trim();
        }

        /// <summary>
        /// Static, unlike most members, so it can be called without a MainDAL instance; only
        /// CardStatus changes.
        /// </summary>
        public static int UpdateCardListStatus(CardList cardList)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@CardStatus", cardList.CardStatus),
                new OleDbParameter("@CardData", Convert.ToInt64(cardList.CardData))
            };
            return SqlHelper.ExecuteNonQuery("update CardList set CardStatus=? where CardData=?", ops);
        }

        public object CardListExist(CardList cardList)
        {
            // A non-null result means the card row exists, which tells a caller whether to use
            // UpdateCardList or AddCardList.
            return SqlHelper.ExecuteScalar("select CardData from CardList where CardData=?", new OleDbParameter("@CardData", Convert.ToInt64(cardList.CardData)));
        }

        /// <summary>
        /// 新卡登记为使用中
        /// </summary>
        public int AddCardList(CardList cardList)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@CardCode", cardList.CardCode),
                new OleDbParameter("@CardData", Convert.ToInt64(cardList.CardData)),
                new OleDbParameter("@Time", cardList.Time),
                new OleDbParameter("@PersonnelID", cardList.PersonnelID)
            };
            // CardStatus is fixed at 1, in use. UpdateCardList does the same, so reissuing a card
            // previously lost or blacklisted resets it to in use.
            return SqlHelper.ExecuteNonQuery("insert into CardList (CardCode,CardData,CardStatus,Time,PersonnelID) values(?,?,1,?,?)", ops);
        }

        public int UpdateCardList(CardList cardList)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@CardCode", cardList.CardCode),
                new OleDbParameter("@Time", cardList.Time),
                new OleDbParameter("@PersonnelID", cardList.PersonnelID),
                new OleDbParameter("@CardData", Convert.ToInt64(cardList.CardData))
            };
            // The card is matched by CardData, which is why that parameter comes last here but
            // second in AddCardList.
            return SqlHelper.ExecuteNonQuery("update CardList set CardCode=?,CardStatus=1,Time=?,PersonnelID=? where CardData=?", ops);
        }
        #endregion

        #region 人员
        public object PersonnelExist(string cardData)
        {
            // Returns the PersonnelID holding this card data, or whatever SqlHelper gives for no
            // row.
            return SqlHelper.ExecuteScalar("select PersonnelID from Personnel where CardData=?", new OleDbParameter("@CardData", Convert.ToInt64(cardData)));
        }

        /// <summary>
        /// 该身份证号的人员ID，不存在时为0
        /// </summary>
        public int PersonnelExistByIdentityCard(string identityCard)
        {
            object id = SqlHelper.ExecuteScalar("select PersonnelID from Personnel where IdentityCard=?", new OleDbParameter("@IdentityCard", identityCard));
            // Both null and DBNull map to 0, so 0 means "no such person" to the caller.
            return id == null || id == DBNull.Value ? 0 : Convert.ToInt32(id);
        }

        /// <summary>
        /// 添加人员到访客部门，返回人员ID
        /// </summary>
        public object AddPersonel(Personnel person, int userID)
        {
            // The department is matched by DeptNum against the localized visitor-department key;
            // when none is found, DepartmentID falls back to 0.
            object deptID = SqlHelper.ExecuteScalar("select top 1 DeptID from Department where DeptNum=?", new OleDbParameter("@DeptNum", I18N.GetString("访客部门")));
            string sql = "insert into Personnel (PName,PCode,CardData,CardCode,Sex,DepartmentID,Birthday,IdentityCard,InputSystemTime,InputUser) "
                + "values(?,?,?,?,?,?,?,?,?,?) SELECT @@IDENTITY";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@PName", person.Name),
                new OleDbParameter("@PCode", person.Code),
                new OleDbParameter("@CardData", Convert.ToInt64(person.CardData)),
                new OleDbParameter("@CardCode", person.CardCode),
                new OleDbParameter("@Sex", person.sex),
                new OleDbParameter("@DepartmentID", deptID == null ? 0 : Convert.ToInt32(deptID)),
                new OleDbParameter("@Birthday", person.Birthday),
                new OleDbParameter("@IdentityCard", person.IdentityCard),
                new OleDbParameter("@InputSystemTime", person.Time),
                new OleDbParameter("@InputUser", userID.ToString())
            };
            return SqlHelper.ExecuteScalar(sql, ops);
        }

        public Personnel GetPersonnelByCardData(string cardData)
        {
            return GetPersonnel("select * from Personnel where CardData=?", new OleDbParameter("@CardData", Convert.ToInt64(cardData)));
        }

        public Personnel GetPersonnelByIdentityCard(string identityCard)
        {
            return GetPersonnel("select * from Personnel where IdentityCard=?", new OleDbParameter("@IdentityCard", identityCard));
        }

        private static Personnel GetPersonnel(string sql, OleDbParameter op)
        {
            // Shared by both lookups: only the first row is read, and null is returned when
            // nothing matches.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, op))
            {
                if (reader.Read())
                {
                    return VisitorHelper.GetPersonnelByReader(reader);
                }
            }
            return null;
        }

        public int UpdatePersonnelCard(Personnel person)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@PName", person.Name),
                new OleDbParameter("@CardData", Convert.ToInt64(person.CardData)),
                new OleDbParameter("@CardCode", person.CardCode),
                new OleDbParameter("@PersonnelID", person.ID)
            };
            // Only the name and card fields change, with the row matched by PersonnelID, so a card
            // swap keeps the rest of the person's record.
            return SqlHelper.ExecuteNonQuery("update Personnel set PName=?,CardData=?,CardCode=? where PersonnelID=?", ops);
        }
        #endregion

        #region 设备和权限
        /// <summary>
        /// 分组有门权限时返回其中一条的autoID，没有时返回null
        /// </summary>
        public object GetEmplOfEquptByTeamID(int teamID)
        {
            // top 1 makes this an existence check: any matching row's autoID means the group has
            // at least one door permission.
            return SqlHelper.ExecuteScalar("select top 1 autoID from EquipmentTeam where TeamID=?", new OleDbParameter("@TeamID", teamID));
        }

        /// <summary>
        /// 持该卡人员在各控制器上的权限
        /// </summary>
        public EmplOfEqupt[] GetEmplOfEquptByCardData(long cardData)
        {
            // The join goes through CardList.PersonnelID, so it returns the permissions of the
            // person CardList currently links to this card.
            string sql = "select e.PersonnelID,e.EquptID,e.PermitTime,e.TimePieceIndex,e.ReadCount,e.OpenLock,e.DownloadState from EmplOfEqupt as e inner join CardList as c on e.PersonnelID=c.PersonnelID where c.CardData=?";
            List<EmplOfEqupt> list = new List<EmplOfEqupt>();
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, new OleDbParameter("@CardData", cardData)))
            {
                while (reader.Read())
                {
                    // Columns are read by index in select-list order. A TimePieceIndex or OpenLock
                    // that is not binary, such as DBNull, becomes a zeroed 4-byte array.
                    list.Add(new EmplOfEqupt()
                    {
                        PersonnelID = Convert.ToInt32(reader[0]),
                        EquptID = Convert.ToInt32(reader[1]),
                        PermitTime = Convert.ToDouble(reader[2]),
                        TimePieceIndex = reader[3] as byte[] ?? new byte[4],
                        ReadCount = Convert.ToInt32(reader[4]),
                        OpenLock = reader[5] as byte[] ?? new byte[4],
                        DownloadState = Convert.ToInt32(reader[6])
                    });
                }
            }
            return list.ToArray();
        }

        /// <summary>
        /// 门所在控制器的设备ID：同一SN的各门中ID最小者
        /// </summary>
        public object GetEmplOfEquptID(int equptID)
        {
            // Each door is an Equipment row sharing its controller's EquptSN, and the minimum
            // EquptID stands for the controller. For doors 12, 13 and 14 on one SN, any of them
            // maps to 12.
            return SqlHelper.ExecuteScalar("select min(EquptID) from Equipment where EquptSN=(select EquptSN from Equipment where EquptID=?)",
                new OleDbParameter("@EquptID", equptID));
        }

        /// <summary>
        /// 分组的门权限：autoID, EquptID, TimePieceID, OpenTimes, PermitTime
        /// </summary>
        public OleDbDataReader GetEquipments(int teamID)
        {
            // The reader is returned open, and the caller must read and dispose it.
            return SqlHelper.ExecuteReader("select autoID,EquptID,TimePieceID,OpenTimes,PermitTime from EquipmentTeam where TeamID=?", new OleDbParameter("@TeamID", teamID));
        }

        public OleDbDataReader GetEpmt(int equptID)
        {
            return SqlHelper.ExecuteReader("select * from Equipment where EquptID=?", new OleDbParameter("@EquptID", equptID));
        }

        public Equipment GetEquipmentByEquptID(int equptID)
        {
            // using disposes the reader from GetEpmt even when a row is returned early.
            using (OleDbDataReader reader = GetEpmt(equptID))
            {
                if (reader.Read())
                {
                    return VisitorHelper.GetEquipmentByReader(reader);
                }
            }
            return null;
        }

        /// <summary>
        /// 控制器上开启的门的名称，以逗号分隔
        /// </summary>
        public string GetEquptName(int equptID, byte[] openLock)
        {
            // The subquery finds the controller's SN from one door, and the outer query lists all
            // its doors in port order.
            string sql = "select EquptName,PortNum from Equipment where EquptSN=(select EquptSN from Equipment where EquptID=?) order by PortNum";
            StringBuilder names = new StringBuilder();
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, new OleDbParameter("@EquptID", equptID)))
            {
                while (reader.Read())
                {
                    int port = Convert.ToInt32(reader[1]);
                    // Port p maps to openLock[p-1], and a nonzero byte means that door is open to
                    // the card. With openLock {1,0,1,0} and ports 1 to 4 named A to D, the result
                    // is "A,C"; ports outside 1 to openLock.Length are skipped.
                    if (openLock != null && port >= 1 && port <= openLock.Length && openLock[port - 1] != 0)
                    {
                        if (names.Length > 0) names.Append(',');
                        names.Append(reader[0].ToString().Trim());
                    }
                }
            }
            return names.ToString();
        }

        public int AddEmplOfEqupt(EmplOfEqupt eoe)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@PersonnelID", eoe.PersonnelID),
                new OleDbParameter("@EquptID", eoe.EquptID),
                new OleDbParameter("@PermitTime", eoe.PermitTime),
                new OleDbParameter("@TimePieceIndex", eoe.TimePieceIndex),
                new OleDbParameter("@ReadCount", eoe.ReadCount),
                new OleDbParameter("@OpenLock", eoe.OpenLock),
                new OleDbParameter("@DownloadState", eoe.DownloadState)
            };
            // The seven values bind in the order of the column list; TimePieceIndex and OpenLock
            // go in as byte arrays.
            return SqlHelper.ExecuteNonQuery("insert into EmplOfEqupt (PersonnelID,EquptID,PermitTime,TimePieceIndex,ReadCount,OpenLock,DownloadState) values(?,?,?,?,?,?,?)", ops);
        }

        /// <summary>
        /// 删除该人员的全部控制器权限
        /// </summary>
        public int DeleteEmplOfEqupt(EmplOfEqupt eoe)
        {
            // Only PersonnelID is matched, so every controller row for that person is removed; the
            // two-argument overload removes a single controller.
            return SqlHelper.ExecuteNonQuery("delete from EmplOfEqupt where PersonnelID=?", new OleDbParameter("@PersonnelID", eoe.PersonnelID));
        }

        public int DeleteEmplOfEqupt(int personnelID, int equptID)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@PersonnelID", personnelID),
                new OleDbParameter("@EquptID", equptID)
            };
            // Removes one person-controller pair, leaving the person's rights on other
            // controllers.
            return SqlHelper.ExecuteNonQuery("delete from EmplOfEqupt where PersonnelID=? and EquptID=?", ops);
        }
        #endregion

        #region 卡片上传状态
        /// <summary>
        /// 记录一张待写入控制器的卡，返回状态ID
        /// </summary>
        public int AddCardState(string name, Card card, string equptName, DateTime dt)
        {
            // A new row starts at state 0 (uploading) with DownOrDelete 1 (write) and a null
            // EndDate; dt is stored as BeginDate. Name is bracketed in the column list.
            string sql = "insert into VisitorCardState ([Name],VisitorID,CardData,CardState,DownOrDelete,EquptName,CardID,BeginDate,EndDate) values(?,?,?,0,1,?,?,?,null) SELECT @@IDENTITY";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("?", name),
                new OleDbParameter("?", card.UserID),
                new OleDbParameter("?", card.CardID),
                new OleDbParameter("?", equptName),
                new OleDbParameter("?", card.ID),
                new OleDbParameter("?", dt)
            };
            return Convert.ToInt32(SqlHelper.ExecuteScalar(sql, ops));
        }

        public int FrameAchieve(int cardStateID)
        {
            // State 1 (success) stamps EndDate with the current time, as does state 5 in
            // SetDefeatByAutoID.
            return SetCardState(cardStateID, 1, DateTime.Now);
        }

        /// <summary>
        /// 写入成功后，标记该人员在控制器上的权限已下载
        /// </summary>
        public int SetDownloadState(EmplOfEqupt eoe)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@PersonnelID", eoe.PersonnelID),
                new OleDbParameter("@EquptID", eoe.EquptID)
            };
            // Marks just this person and controller pair as downloaded, keyed like the
            // two-argument delete.
            return SqlHelper.ExecuteNonQuery("update EmplOfEqupt set DownloadState=1 where PersonnelID=? and EquptID=?", ops);
        }

        /// <summary>
        /// 权限已过期，不再上传
        /// </summary>
        public int SetDefeatByAutoID(int cardStateID)
        {
            return SetCardState(cardStateID, 5, DateTime.Now);
        }

        public int PasswordErr(int cardStateID)
        {
            // The error states 2, 3 and 4 write a null EndDate, so only the final states 1 and 5
            // carry an end time.
            return SetCardState(cardStateID, 2, null);
        }

        public int CommandTimeout(int cardStateID)
        {
            return SetCardState(cardStateID, 3, null);
        }

        public int OpenPortErr(int cardStateID)
        {
            return SetCardState(cardStateID, 4, null);
        }

        private static int SetCardState(int cardStateID, int state, DateTime? endDate)
        {
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@CardState", state),
                new OleDbParameter("@EndDate", endDate.HasValue ? (object)endDate.Value : DBNull.Value),
                new OleDbParameter("@autoID", cardStateID)
            };
            return SqlHelper.ExecuteNonQuery("update VisitorCardState set CardState=?,EndDate=? where autoID=?", ops);
        }
        #endregion
    }
}
