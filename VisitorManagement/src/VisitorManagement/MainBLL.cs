/*
 * Registers visitors from an ID-card reader, a scanner or a form, issues them access cards, and
 * pushes each card's permissions to door controllers over one shared connection. Registration
 * writes Visitor and VisitTimes records through MainDAL; AddCard then stores the card, builds the
 * Personnel, CardList and EmplOfEqupt rows from the team's equipment, and calls SetDoor, which
 * sends one write command per EmplOfEqupt row found for the card. Each command SetDoor sends is
 * recorded in the static UploadCardlist under its CardState ID, which travels in ConnectInfo.Desc;
 * completion callbacks remove the entry, and error callbacks log the failure and start a delayed
 * retry, for writes only until the permit time passes. CloseCardUpload releases the connection and
 * empties the pending list, which also stops later errors from retrying. Smaller helpers load
 * images, probe serial ports for readers and turn an object's properties into a dictionary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.OleDb;
using System.Threading;
using System.Reflection;
using System.IO;
using System.Security.Cryptography;
using System.Drawing;

using FCardCDrive;
using FCardCDrive.Connect;

using VisitorManagement.Model;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// Only the instance whose constructor created the connection subscribes to its events; later
    /// instances share the static IO and the static pending list but subscribe to nothing.
    /// </summary>
    public class MainBLL
    {
        //控制器连接对象
        private ConnectMain mIO;

        //控制器连接对象
        public static ConnectMain IO;

        //数据库接口
        MainDAL dal = new MainDAL();

        Random rd = new Random();

        //写卡命令
        private const int CommandWriteCardList = 42;
        //删卡命令
        private const int CommandDeleteCardList = 43;

        #region 设备控制
        /// <summary>
        /// Constructing an instance connects the controller interface if no instance has done so
        /// yet, so a MainBLL must exist before SetDoor or the static SearchReader use IO.
        /// </summary>
        public MainBLL()
        {
            SetDoorEvent();//初始化开门接口
        }
        #endregion

        #region DLL引用
        /// <summary>
        /// Entry points of the ID-card reader library; AddVisitorBySecondGenerationIDCardReader
        /// calls InitComm, then Authenticate, then ReadBaseInfos, and calls CloseComm on each path
        /// once a port has opened.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("Sdtapi.dll", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern short Authenticate();
        [System.Runtime.InteropServices.DllImport("Sdtapi.dll", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern short CloseComm();
        [System.Runtime.InteropServices.DllImport("Sdtapi.dll", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern short InitComm(short iPort);
        /// <summary>
        /// VBByRefStr passes each string as a writable buffer that the library fills in place, so
        /// callers must preallocate every string at the length its field needs; the arguments run
        /// name, sex, folk, birthday, code, address, agency, start date and end date.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("Sdtapi.dll", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern short ReadBaseInfos([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String iname, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String isex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String folk, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String birthday, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String code, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String addr, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String agency, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String startdate, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref String enddate);
        #endregion
        /// <summary>
        /// Pending uploads keyed by CardState ID. Entries are added in SetDoor and removed on
        /// success, on expiry or on reset. This dictionary is touched from callback and retry
        /// threads, so every access locks on the dictionary itself.
        /// </summary>
        public static Dictionary<int, RetryCard> UploadCardlist = new Dictionary<int, RetryCard>();

        #region 设置开门
        /// <summary>
        /// The early return keeps later instances from replacing the shared connection or
        /// subscribing a second set of handlers, which would run every callback twice.
        /// </summary>
        private void SetDoorEvent()
        {
            if (IO != null) return;
            IO = new ConnectMain();
            mIO = IO;
            mIO.CommandAchieve += new ConnectMain.CommandAchieveEventHandler(mIO_FrameAchieve);
            mIO.CommandTimeout += new ConnectMain.CommandTimeoutEventHandler(mIO_CommandTimeout);
            mIO.ConnectError += new ConnectMain.ConnectErrorEventHandler(mIO_OpenPortErr);
            mIO.PasswordError += new ConnectMain.PasswordErrorEventHandler(mIO_PasswordErr);
        }
        #endregion
        #region 返回重置状态
        /// <summary>
        /// After Release both fields are nulled, so RetryWriteCard and RetryDeleteCard skip their
        /// resend, and the next constructor builds a fresh connection.
        /// </summary>
        public void CloseCardUpload()
        {
            if (IO != null)
            {
                IO.Release();
            }
            mIO = null;
            IO = null;
            // Clearing takes the same lock as the callbacks, so an error handler either finishes
            // setting up its retry before the clear or sees the empty list afterwards.
            lock (MainBLL.UploadCardlist)
            if (MainBLL.UploadCardlist.Count > 0)
            {
                MainBLL.UploadCardlist.Clear();
            }
        }
        #endregion

        #region 登记访客信息
        /// <summary>
        /// 增加某个访客的来访次数（已知该访客已登记过）
        /// </summary>
        /// <param name="visitor"></param>
        /// <returns></returns>
        public VisitTimes AddVisitorReturnVisitTimes(ref Visitor visitor)
        {
            // Matches on both name and ID-card number. A hit reuses the stored visitor, increments
            // its visit count and, through ref, replaces the caller's object so later code sees
            // the stored ID; a miss inserts the caller's visitor as given and takes the new ID.
            // Either way a new VisitTimes row is inserted for this visit and returned with no
            // cards yet.
            Visitor v = dal.GetVisitorByNameAndCode(visitor.Name, visitor.CardID);
            if (v != null)
            {
                v.VisitTime = visitor.VisitTime;
                // Example: a stored visitor with 3 visits becomes 4; VisitTime is copied from the
                // caller's object before that object is replaced.
                v.VisitTimes += 1;
                visitor = v;//指向被改变的对象
                dal.UpdateVisitorVisitTime(visitor);
            }
            else
            {
                visitor.ID = Convert.ToInt32(dal.AddVisitorReturnId(visitor));
            }
            VisitTimes visitTimes = new VisitTimes();
            visitTimes.AutoID = Convert.ToInt32(dal.AddVisitTimesReturnID(visitor.ID, visitor.VisitTime));
            visitTimes.Cards = 0;
            visitTimes.VisitorID = visitor.ID;
            visitTimes.VisitTime = visitor.VisitTime;
            return visitTimes;
        }
        #region 扫描仪登记访客信息
        /// <summary>
        /// 扫描仪登记访客信息
        /// </summary>
        public void AddVisitorByScaner(DateTime RegTime, out Visitor visitor, out VisitTimes visitTimes)
        {
            // Starts from a blank visitor (Age -1, empty strings, one visit) that the info dialog
            // receives; the DAL calls below use whatever that object holds once the dialog closes.
            visitor = new Visitor();
            visitor.Age = -1;
            visitor.CardClass = string.Empty;
            visitor.CardID = string.Empty;
            visitor.Gender = string.Empty;
            visitor.Name = string.Empty;
            visitor.CardNum = 0;
            visitor.Team = 1;
            visitor.VisitTimes = 1;
            visitor.VisitTime = RegTime;
            FrmVisitorInfo frmVisitorInfo = new FrmVisitorInfo(visitor);
            frmVisitorInfo.ShowDialog();
            // Only a saved dialog goes through name-and-code matching and copies the host,
            // description and organisation; a cancelled dialog still inserts the visitor as a new
            // record with its own VisitTimes row, so every call produces a visit.
            if (frmVisitorInfo.IsSave)
            {
                visitTimes = AddVisitorReturnVisitTimes(ref visitor);
                visitTimes.VisitorEmplName = frmVisitorInfo.EmplName;
                visitTimes.VisitorDesc = frmVisitorInfo.Desc;
                visitTimes.Organisation = frmVisitorInfo.Organisation;
            }
            else
            {
                visitTimes = new VisitTimes();
                visitor.ID = Convert.ToInt32(dal.AddVisitorReturnId(visitor));
                visitTimes.AutoID = Convert.ToInt32(dal.AddVisitTimesReturnID(visitor.ID, visitor.VisitTime));
            }
            frmVisitorInfo = null;
            // These three are set after both branches so the returned VisitTimes is filled
            // whichever path ran; in the cancel branch they are the only values besides AutoID.
            visitTimes.VisitTime = RegTime;
            visitTimes.Cards = 0;
            visitTimes.VisitorID = visitor.ID;


            SystemLogBLL logHelper = new SystemLogBLL();
            logHelper.RegCard(visitor.Name);
        }
        #endregion

        public List<VisitTimes> GetVisitTimes()
        {
            return dal.GetVisitTimes();
        }
        #endregion

        #region 访客刷卡

        /// <summary>
        /// 为访客添加一张特定的卡
        /// </summary>
        /// <returns></returns>
        internal CardReaderEnum AddCard(Visitor visitor, VisitTimes visitTimes, int teamID, uint iReadCardID)
        {

            // A team for which this lookup returns null is rejected before anything is written.
            if (dal.GetEmplOfEquptByTeamID(teamID) == null)
                return CardReaderEnum.NotEmplInTeam;


            Model.Card card = new Model.Card();
            card.CardID = iReadCardID.ToString();
            // Status 1, 2 and 3 stop the issue with the in-use, lost and blacklisted results; any
            // other value falls through to issuing the card.
            int result = Convert.ToInt32(dal.CheckCardStatus(card.CardID));

            switch (result)
            {
                case 1:
                    return CardReaderEnum.CardUsing;
                case 2:
                    return CardReaderEnum.CardLosing;
                case 3:
                    return CardReaderEnum.BlackCard;
            }
            // Builds a 12-digit card code from cryptographic random bytes. Bytes 250 to 255 are
            // discarded so each digit 0-9 comes from exactly 25 byte values and is equally likely:
            // 137 gives 7, 249 gives 9, 253 is redrawn.
            StringBuilder builder = new StringBuilder();
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
            {
                byte[] buffer = new byte[1];
                while (builder.Length < 12)
                {
                    rng.GetBytes(buffer);
                    if (buffer[0] < 250)
                    {
                        builder.Append((buffer[0] % 10).ToString());
                    }
                }
            }

            // CheckInTime, UserID and VisitTimesID tie the card to this visit; the card number is
            // stored as the decimal text of the uint, which SetDoor parses back with
            // Convert.ToInt64.
            card.CardCode = builder.ToString();
            card.Team = teamID;
            card.CheckInTime = visitTimes.VisitTime;
            card.UserID = visitTimes.VisitorID;
            card.VisitTimesID = visitTimes.AutoID;
            // The card row must exist first because its new ID names the Personnel records.
            // AddPersonelAndEmplOfEqupt must then run before SetDoor, since SetDoor finds the
            // controllers to write through the EmplOfEqupt rows created for this card's data.
            card.ID = Convert.ToInt32(dal.AddCard(card));

            //如果访客时设置的默认设备为有效设备，则新建Personnel和EmplOfEqupt
            AddPersonelAndEmplOfEqupt(visitor, teamID, card);

            //写CardState表、CardList表
            SetDoor(card);

            SystemLogBLL logHelper = new SystemLogBLL();
            logHelper.RegCard(visitor.Name, card.CardID);

            return CardReaderEnum.Succeed;
        }


        #region 下发卡片到通道
        /// <summary>
        /// 向所有通道发送更新数据指令，
        /// 将指定卡片的数据发下去
        /// </summary>
        /// <param name="card"></param>
        public void SetDoor(Model.Card card)
        {
            // Sends the card to each door linked to it: one CardState row, one pending RetryCard
            // and one write command per EmplOfEqupt row found by card data. With no rows nothing
            // is sent and only the VisitorHelper call runs.
            string sUserName = dal.GetCardUserName(card);
            VisitorHelper.SetCardStateWhereCardStateIsNot1And5(card.CardID);

            // Card data is parsed as a 64-bit number, so the card's ID must be numeric text, as
            // AddCard's formatted uint is.
            var etmap = dal.GetEmplOfEquptByCardData(Convert.ToInt64(card.CardID));

            foreach (EmplOfEqupt eoe in etmap)
            {
                string sEquptName = dal.GetEquptName(eoe.EquptID, eoe.OpenLock);
                // The CardState ID is what ties the asynchronous reply back to this send: it goes
                // into oInfo.Desc, which the callbacks parse with Convert.ToInt32.
                int iCardStateID = dal.AddCardState(sUserName, card, sEquptName.Trim(), DateTime.Now);
                Equipment ep = dal.GetEquipmentByEquptID(eoe.EquptID);//由通道ID获得完整的通道信息

                ConnectInfo oInfo = VisitorHelper.CreateDriveInfo(ep);
                List<FCardCDrive.Card> clist = VisitorHelper.CreatCards(card.CardID, eoe, ep.EquptSN);

                // The controller clock is written first on the same ConnectInfo, before the card
                // list goes out.
                IO.WriteTime(oInfo, false); //写时间
                oInfo.Desc = iCardStateID.ToString();
                // The entry is added before the write is issued so that a completion or error
                // callback on another thread finds it; Dictionary.Add throws if the same CardState
                // ID is already pending. The permit time, converted from an OLE automation date,
                // is what UploadCardErrStep compares with now to stop retrying.
                lock (UploadCardlist) UploadCardlist.Add(iCardStateID, new RetryCard(clist, DateTime.FromOADate(eoe.PermitTime), eoe));// 添加到重试对象
                //调用写卡方法
                IO.WriteCardList(oInfo, clist);
            }
        }

        #endregion
        #region 为访客设置权限
        /// <summary>
        /// 增加 Personell ,EmplOfEquip，根据默认设备
        /// </summary>
        /// <param name="v"></param>
        /// <param name="card"></param>
        private void AddPersonelAndEmplOfEqupt(Visitor v, int teamID, Model.Card card)
        {
            // Anonymous visitors are matched to a Personnel by card data, named visitors by
            // ID-card number; each branch either inserts a new Personnel or updates the found
            // one's name, card code and card data, so person is set for everything below.
            Personnel person = null;
            if (v.Name == I18N.GetString("匿名"))
            {
                if (dal.PersonnelExist(card.CardID) == null) //不存在此卡所属的Personnel
                {
                    person = new Personnel();
                    // Example: a card row ID of 57 gives the localized visitor word plus 57 as the
                    // name and visitor57 as the code.
                    person.Name = I18N.GetString("访客") + card.ID.ToString();
                    person.Code = "visitor" + card.ID.ToString();
                    person.CardData = card.CardID;
                    person.CardCode = card.CardCode;
                    person.Time = card.CheckInTime.ToOADate();

                    person.ID = Convert.ToInt32(dal.AddPersonel(person, CurrentUser.CurUser.AutoID));
                }
                else//存在此卡所属的Personnel
                {
                    person = dal.GetPersonnelByCardData(card.CardID);

                    person.Name = I18N.GetString("访客") + card.ID.ToString();
                    person.CardCode = card.CardCode;
                    person.CardData = card.CardID;
                    dal.UpdatePersonnelCard(person);
                }
            }
            else//不是匿名
            {
                if (dal.PersonnelExistByIdentityCard(v.CardID) == 0) //不存在此身份证所属的Personnel
                {
                    person = new Personnel();
                    person.Name = "访客:" + v.Name + "(" + card.ID.ToString() + ")";
                    person.Code = "visitor" + card.ID.ToString();
                    person.CardData = card.CardID;
                    person.CardCode = card.CardCode;
                    person.IdentityCard = v.CardID;
                    // Any gender text other than the localized male word, including an empty one,
                    // is stored as 1.
                    person.sex = v.Gender == I18N.GetString("男") ? 0 : 1;
                    // Only the age is known here, so the birthday is today's date moved back that
                    // many years; an Age of 30 gives today's month and day thirty years ago, and
                    // the scanner's placeholder -1 gives a date one year ahead.
                    person.Birthday = DateTime.Now.AddYears(-v.Age).ToOADate();
                    person.Time = card.CheckInTime.ToOADate();

                    person.ID = Convert.ToInt32(dal.AddPersonel(person, CurrentUser.CurUser.AutoID));
                }
                else//存在此身份证所属的Personnel
                {
                    person = dal.GetPersonnelByIdentityCard(v.CardID);

                    person.Name = I18N.GetString("访客:") + v.Name + "(" + card.ID.ToString() + ")";
                    person.CardCode = card.CardCode;
                    person.CardData = card.CardID;
                    dal.UpdatePersonnelCard(person);
                }
            }

            #region cardList
            // One CardList row per card data: updated if it exists, added otherwise, stamped with
            // the current time.
            CardList card_list = new CardList();
            card_list.CardCode = person.CardCode;
            card_list.CardData = person.CardData;
            card_list.Time = DateTime.Now.ToOADate();
            card_list.PersonnelID = person.ID;
            if (dal.CardListExist(card_list) == null)
            {
                dal.AddCardList(card_list);
            }
            else
            {
                dal.UpdateCardList(card_list);
            }

            #endregion

            #region EmplOfEqupt
            // Reads the team's equipment rows by column position: 0 auto ID, 1 equipment ID, 2
            // time piece, 3 open times, 4 permit minutes; column 4 is unboxed directly, so it must
            // hold a double or DBNull.
            OleDbDataReader r_template = dal.GetEquipments(teamID);//由班组Id取得通道ID，下载时间设置，开启次数
            // Stays null when the team has no rows, which leaves epmtList empty and skips every
            // permission write below.
            List<EquipmentTeam> equptList = null;
            if (r_template.HasRows)
            {
                equptList = new List<EquipmentTeam>();
                while (r_template.Read())
                {
                    EquipmentTeam equipTeam = new EquipmentTeam();
                    equipTeam.autoID = Convert.ToInt32(r_template[0]);
                    equipTeam.EquptID = Convert.ToInt32(r_template[1]);
                    equipTeam.TimePieceID = Convert.ToInt32(r_template[2]);
                    equipTeam.OpenTimes = Convert.ToInt32(r_template[3]);
                    equipTeam.PermitTime = r_template[4] != DBNull.Value ? (Double?)r_template[4] : default(Double?);
                    equipTeam.TeamID = teamID;
                    equptList.Add(equipTeam);
                }
            }
            r_template.Close();

            List<Equipment> epmtList = new List<Equipment>();
            if (equptList != null)
            {
                foreach (EquipmentTeam item in equptList)
                {
                    // Each equipment ID may yield several Equipment records; every one inherits
                    // the team's open times, time piece and permit minutes.
                    OleDbDataReader r = dal.GetEpmt(item.EquptID);
                    if (r.HasRows)
                    {
                        while (r.Read())
                        {
                            Equipment ep = VisitorHelper.GetEquipmentByReader(r);
                            ep.ReadCount = item.OpenTimes;
                            ep.TimePiece = item.TimePieceID;
                            ep.PermitTime = item.PermitTime;
                            epmtList.Add(ep);
                        }
                    }
                    r.Close();
                }
            }







            // Groups the Equipment records by the ID returned from GetEmplOfEquptID, one
            // EmplOfEqupt per group with four-slot OpenLock and TimePieceIndex arrays indexed by
            // PortNum - 1, so PortNum must be 1 to 4. Example: two records mapping to the same ID
            // on ports 1 and 3 give OpenLock {1,0,1,0}.
            List<EmplOfEqupt> emplOfEquptList = null;

            foreach (Equipment item in epmtList)
            {
                int emplEquptID = Convert.ToInt32(dal.GetEmplOfEquptID(item.EquptID));

                if (emplOfEquptList == null)
                {
                    emplOfEquptList = new List<EmplOfEqupt>();
                    EmplOfEqupt emplOfEquptTemp = new EmplOfEqupt();
                    emplOfEquptTemp.DownloadState = 3; // 已结发送
                    emplOfEquptTemp.EquptID = emplEquptID;
                    emplOfEquptTemp.OpenLock = new byte[4];
                    // PermitTime defaults to ten years ahead, or is now plus the configured
                    // minutes when set, 120 giving two hours; a negative open count becomes 10000.
                    emplOfEquptTemp.OpenLock[item.PortNum - 1] = 1;
                    emplOfEquptTemp.PermitTime = DateTime.Now.AddYears(10).ToOADate(); //如果要改此处，务必同时修改DEMO卡发卡时的发卡有效期
                    if (item.PermitTime != null)
                        emplOfEquptTemp.PermitTime = DateTime.Now.AddMinutes((double)item.PermitTime).ToOADate();
                    emplOfEquptTemp.PersonnelID = person.ID;
                    if (item.ReadCount < 0)
                    {
                        emplOfEquptTemp.ReadCount = 10000; //如果要改此处，务必同时修改DEMO卡发卡时的Ep开门次数
                    }
                    else
                    {
                        emplOfEquptTemp.ReadCount = item.ReadCount;
                    }

                    emplOfEquptTemp.TimePieceIndex = new byte[4];
                    emplOfEquptTemp.TimePieceIndex[item.PortNum - 1] = (byte)item.TimePiece;
                    emplOfEquptList.Add(emplOfEquptTemp);
                }
                else
                {
                    // A later record whose ID matches an existing entry only sets its port flag
                    // and time piece; the first record's permit time and open count are kept for
                    // the whole group.
                    bool change = true;
                    foreach (EmplOfEqupt emplEqptTemp in emplOfEquptList)
                    {
                        if (emplEqptTemp.EquptID == emplEquptID)
                        {
                            change = false;
                            emplEqptTemp.OpenLock[item.PortNum - 1] = 1;
                            emplEqptTemp.TimePieceIndex[item.PortNum - 1] = (byte)item.TimePiece;
                        }

                    }
                    // With no match, a new entry is built exactly as for the first record.
                    if (change)
                    {
                        EmplOfEqupt emplOfEquptTemp = new EmplOfEqupt();

                        emplOfEquptTemp.DownloadState = 3; // 已结发送
                        emplOfEquptTemp.EquptID = emplEquptID;
                        emplOfEquptTemp.OpenLock = new byte[4];
                        emplOfEquptTemp.OpenLock[item.PortNum - 1] = 1;
                        emplOfEquptTemp.PermitTime = DateTime.Now.AddYears(10).ToOADate(); //如果要改此处，务必同时修改DEMO卡发卡时的发卡有效期
                        if (item.PermitTime != null)
                            emplOfEquptTemp.PermitTime = DateTime.Now.AddMinutes((double)item.PermitTime).ToOADate();
                        emplOfEquptTemp.PersonnelID = person.ID;
                        if (item.ReadCount < 0)
                        {
                            emplOfEquptTemp.ReadCount = 10000; //如果要改此处，务必同时修改DEMO卡发卡时的Ep开门次数
                        }
                        else
                        {
                            emplOfEquptTemp.ReadCount = item.ReadCount;
                        }

                        emplOfEquptTemp.TimePieceIndex = new byte[4];
                        emplOfEquptTemp.TimePieceIndex[item.PortNum - 1] = (byte)item.TimePiece;
                        emplOfEquptList.Add(emplOfEquptTemp);
                    }
                }



            }

            if (emplOfEquptList != null)
            {
                // All entries carry the same PersonnelID, so one delete made with the first entry
                // stands for the group before every entry is inserted.
                dal.DeleteEmplOfEqupt(emplOfEquptList[0]); //需要删除此Personnel ID以免上次写数据时未完成清除
                foreach (EmplOfEqupt item in emplOfEquptList)
                {
                    dal.AddEmplOfEqupt(item);
                }
            }
            #endregion
        }

        #endregion
        #endregion

        #region 更新卡片信息(为校准数据之一)
        /// <summary>
        /// 校对访客退出的次数
        /// </summary>
        /// <param name="visitor"></param>
        public void Proofread(Visitor visitor, VisitTimes visitTimes)
        {
            // Recomputes the stored counters from the database instead of adjusting them: visit
            // count and card count for the visitor, card count for this visit, then writes both
            // records back.
            visitor.VisitTimes = dal.VisitTimesFromVisitor(visitor.ID);
            visitor.CardNum = dal.CardsFromVisitor(visitor.ID);
            dal.UpdateVisitor(visitor);

            visitTimes.Cards = dal.CardsFromVisitTimes(visitTimes.AutoID);
            dal.UpdateVisitTimes(visitTimes);
        }
        #endregion 校对访客退出次数

        #region 统计未退出访客数
        internal int GetNoLeaveVisitors()
        {
            // Convert.ToInt32 gives 0 for a null result.
            return Convert.ToInt32(dal.GetNoLeaveVisitors());
        }
        #endregion

        #region 写卡动作-硬件交互处理

        /// <summary>
        /// 写卡任务-write callback
        /// </summary>
        /// <param name="oInfo"></param>
        /// <param name="iCommandCode"></param>
        /// <param name="oValue"></param>
        void mIO_FrameAchieve(ConnectInfo oInfo, int iCommandCode, object oValue)
        {
            // Runs on the connection's callback thread when a command completes. For writes and
            // deletes it finds the pending entry by the CardState ID in Desc, records completion,
            // then calls SetDownloadState for a write or removes the EmplOfEqupt row for a delete,
            // and drops the entry so no retry follows. The whole step holds the dictionary lock,
            // so it cannot interleave with UploadCardErrStep or CloseCardUpload.
            if (iCommandCode == CommandWriteCardList || iCommandCode == CommandDeleteCardList)
            {
                int iCardStateID = Convert.ToInt32(oInfo.Desc);
                lock (UploadCardlist)
                {
                dal.FrameAchieve(iCardStateID);
                if (iCommandCode == CommandWriteCardList)
                    dal.SetDownloadState(UploadCardlist[iCardStateID].eoe);
                else
                    dal.DeleteEmplOfEqupt(UploadCardlist[iCardStateID].eoe.PersonnelID, UploadCardlist[iCardStateID].eoe.EquptID);
                UploadCardlist.Remove(iCardStateID);
                }
            }
        }

        /// <summary>
        /// 写卡/删卡失败后的处理，过期则标记失败，否则记录错误并重试
        /// </summary>
        /// <param name="objConnInfo"></param>
        /// <param name="iEventType">1.密码错误 2.超时 3.打开端口错误</param>
        /// <param name="iFunc"></param>
        private void UploadCardErrStep(ConnectInfo objConnInfo, int iEventType, int iFunc)
        {
            // Shared by the three error callbacks. A CardState ID of 0, from any other command or
            // from a Desc of 0, ends it at once.
            int iCardStateID = 0;
            if (iFunc == CommandWriteCardList || iFunc == CommandDeleteCardList)
            {
                iCardStateID = Convert.ToInt32(objConnInfo.Desc);
            }
            if (iCardStateID == 0) return;
            // An empty list means uploads were reset by CloseCardUpload, so late errors from the
            // released connection are ignored. The list is checked under the lock that the reset
            // takes.
            lock (UploadCardlist)
            if (UploadCardlist.Count > 0 && VisitorHelper.UploadingContinuing(iCardStateID))
            {
                // Only writes expire: once the permit time has passed the state row is marked as
                // failed and the entry dropped, so no retry follows. Deletes retry with no limit
                // while the list is non-empty and the helper check passes.
                bool bExpired = false;
                // Storing the latest ConnectInfo lets the retry reuse it, Desc included, so the
                // retry's callbacks find this same entry.
                UploadCardlist[iCardStateID].oInfo = objConnInfo;
                if (iFunc == CommandWriteCardList && UploadCardlist[iCardStateID].PermitTime < DateTime.Now)
                {
                    dal.SetDefeatByAutoID(iCardStateID);
                    UploadCardlist.Remove(iCardStateID);
                    bExpired = true;
                }
                if (!bExpired)
                {
                    // Event type 1 logs a password error, 2 a timeout and 3 a port-open error; any
                    // other value logs nothing but still retries.
                    switch (iEventType)
                    {
                        case 1:
                            dal.PasswordErr(iCardStateID);
                            break;
                        case 2:
                            dal.CommandTimeout(iCardStateID);
                            break;
                        case 3:
                            dal.OpenPortErr(iCardStateID);
                            break;
                    }
                    // iFunc is the write or delete code here, since any other code left
                    // iCardStateID at 0 and returned, so one of the two threads is created.
                    Thread retryThread = null;
                    switch (iFunc)
                    {
                        case CommandWriteCardList:
                            retryThread = new Thread(new ParameterizedThreadStart(RetryWriteCard));
                            break;
                        case CommandDeleteCardList:
                            retryThread = new Thread(new ParameterizedThreadStart(RetryDeleteCard));
                            break;
                    }
                    retryThread.IsBackground = true;
                    // A background thread lets the callback return at once, and pending retries do
                    // not keep the process alive at exit.
                    retryThread.Start(UploadCardlist[iCardStateID]);
                }
            }
        }

        /// <summary>
        /// Timeout callback for all commands; only write and delete codes go on to retry handling,
        /// as event type 2.
        /// </summary>
        void mIO_CommandTimeout(ConnectInfo oInfo, int iCommandCode, int iStep, object oValue)
        {
            if (iCommandCode == CommandWriteCardList || iCommandCode == CommandDeleteCardList)
            {
                UploadCardErrStep(oInfo, 2, iCommandCode);
            }
        }

        /// <summary>
        /// Port-open failures take event type 3; unlike the other two callbacks, any exception
        /// thrown while handling is swallowed here.
        /// </summary>
        void mIO_OpenPortErr(ConnectInfo oInfo, int iCommandCode, object oValue)
        {
            try
            {
                if (iCommandCode == CommandWriteCardList || iCommandCode == CommandDeleteCardList)
                {
                    UploadCardErrStep(oInfo, 3, iCommandCode);
                }
            }
            catch { }
        }

        /// <summary>
        /// Password failures take event type 1.
        /// </summary>
        void mIO_PasswordErr(ConnectInfo oInfo, int iCommandCode, object oValue)
        {
            if (iCommandCode == CommandWriteCardList || iCommandCode == CommandDeleteCardList)
            {
                UploadCardErrStep(oInfo, 1, iCommandCode);
            }
        }

        /// <summary>
        /// Waits one second before resending so a failing controller is not retried in a tight
        /// loop, and skips the send if CloseCardUpload has nulled IO meanwhile. A resend that fails
        /// again comes back through UploadCardErrStep, which starts another retry.
        /// </summary>
        private void RetryWriteCard(object obj)
        {
            RetryCard retryCard = (RetryCard)obj;
            Thread.Sleep(1000);
            if (IO != null)
            {
                mIO.WriteCardList(retryCard.oInfo, retryCard.CardList);
            }
        }

        /// <summary>
        /// Same delay and guard as RetryWriteCard, resending the delete through the static IO.
        /// </summary>
        private void RetryDeleteCard(object obj)
        {
            RetryCard retryCard = (RetryCard)obj;
            Thread.Sleep(1000);
            if (IO != null)
            {
                IO.DeleteCardList(retryCard.oInfo, retryCard.CardList);
            }
        }
        #endregion

        /// <summary>
        /// Returns null for null input; otherwise the returned Bitmap is independent of both the
        /// byte array and the stream.
        /// </summary>
        public static Image byteArrayToImage(byte[] byteArrayIn)
        {
            if (byteArrayIn == null) return null;
            using (System.IO.MemoryStream ms = new System.IO.MemoryStream(byteArrayIn))
            {
                // Image.FromStream needs its stream to stay open for the image's lifetime, so the
                // image is copied into a Bitmap that no longer depends on the stream.
                Image returnImage;
                using (Image source = Image.FromStream(ms))
                {
                    returnImage = new Bitmap(source);
                }
                ms.Flush();
                return returnImage;
            }
        }

        #region 扫描仪拍照发证
        /// <summary>
        /// 拍照发证
        /// </summary>
        /// <param name="bitmap"></param>
        /// <param name="dtNow"></param>
        /// <param name="sPhotoFile"></param>
        /// <returns></returns>
        public bool TakePictureByScaner(out Bitmap bitmap, DateTime dtNow, out string sPhotoFile)
        {
            // The photo path is computed before scanning and handed back even when no image
            // arrives, in which case nothing is saved and false is returned.
            sPhotoFile = PictureUtil.GetPicturePath(dtNow, 1);
            bool flag = false;
            bitmap = UserScaner();
            if (bitmap != null)
            {
                // The processing step may hand back the same bitmap or a new one; only when it
                // differs is the scanned original disposed, and the processed bitmap is what gets
                // saved as JPEG and returned.
                CanonLiDE110.PictureProcessing pc = new CanonLiDE110.PictureProcessing(bitmap);
                pc.GetPicValid();
                if (pc.bitmap != bitmap) bitmap.Dispose();
                bitmap = pc.bitmap;
                flag = true;
                bitmap.Save(sPhotoFile, System.Drawing.Imaging.ImageFormat.Jpeg);
            }
            return flag;
        }
        #endregion
        /// <summary>
        /// 读取图片
        /// </summary>
        /// <returns></returns>
        private Bitmap UserScaner()
        {
            // Returns null when the WIA manager cannot be created, when no device of scanner type
            // is listed, or when the acquire dialog yields no file; otherwise the first scanner
            // found is used.
            WIA.DeviceManager manager = null;
            try
            {
                manager = new WIA.DeviceManagerClass();
            }
            catch
            {
                return null;
            }
            WIA.Device device = null;
            if (manager != null)
            {
                //查找设备
                foreach (WIA.DeviceInfo info in manager.DeviceInfos)
                {
                    if (info.Type == WIA.WiaDeviceType.ScannerDeviceType)
                    {
                        device = info.Connect();//连接扫描仪设备
                        break;
                    }
                }
                // WIA item collections start at 1, so Items[1] is the device's first item; the
                // acquire call asks for a colour, quality-biased image in the format named by the
                // identifier string.
                if (device != null)
                {
                    //选择扫描源       //1扫描图片/2扫描文档
                    WIA.Item item = device.Items[1];
                    //扫描图片并保存
                    WIA.CommonDialog dialog = new WIA.CommonDialogClass();
                    WIA.ImageFile file = dialog.ShowAcquireImage
                        (
                            WIA.WiaDeviceType.ScannerDeviceType,
                            WIA.WiaImageIntent.ColorIntent,
                            WIA.WiaImageBias.MaximizeQuality,
                            "{B96B3CAB-0728-11D3-9D7B-0000F81EF32E}",
                            false,
                            true,
                            false
                        );
                    if (file != null)
                    {
                        // The image bytes are copied into a stream and the decoded bitmap copied
                        // again into a new Bitmap, so the result no longer needs the stream that
                        // the using block closes.
                        byte[] imageBytes = file.FileData.BinaryData as byte[];
                        using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
                        {
                            ms.Write(imageBytes, 0, imageBytes.Length);
                            Bitmap bmp = new Bitmap(new Bitmap(ms));
                            return bmp;
                        }
                    }
                    else
                        return null;
                }
                else
                    return null;
            }
            else
                return null;
        }

        #region first读卡器登记访客信息
        /// <summary>
        /// 二代身份证读卡器登记访客信息
        /// </summary>
        public IDCardReader AddVisitorBySecondGenerationIDCardReader(ref Visitor VisitorDetail, ref VisitTimes VisitRegDetail, DateTime RegTime, out System.Drawing.Bitmap bitmap)
        {
            // Tries reader ports 1001 through 1016 in order and keeps the first one InitComm
            // accepts; if 1003 answers non-zero, 1004 onward are never tried. Zero from all
            // sixteen returns NoReader without reading.
            bitmap = null;
            int ReaderState = 0;
            for (Int16 port = 1001; port < 1017; port++)
            {
                ReaderState = InitComm(port);
                if (ReaderState != 0)
                {
                    break;
                }
            }
            if (ReaderState == 0)
            {
                return IDCardReader.NoReader; //读卡器初始化失败
            }
            // Authenticate must return 1 for a card to be read; any other value closes the port
            // and reports NoCard.
            ReaderState = Authenticate();
            if (ReaderState == 1)
            {
                // The parsing below relies on each filled field ending with a '\0', cutting the
                // text there and trimming the padding.
                String Name = new String(' ', 31);
                String Sex = new String(' ', 4); // the reader's code page: 男 takes 2 bytes on Windows, 3 in UTF-8
                String Folk = new String(' ', 10);
                String IDNumber = new String(' ', 19);
                String Address = new String(' ', 71);
                String Birthday = new String(' ', 9);
                String ExpireStart = new String(' ', 9);
                String ExpireEnd = new String(' ', 9);
                String Agency = new String(' ', 31);
                // The reader leaves the photo as photo.bmp beside the executable; deleting a stale
                // copy first means its presence afterwards shows this read produced it.
                string picFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "photo.bmp");
                //先删掉上次留下的图片文件
                try
                {
                    if (File.Exists(picFile)) File.Delete(picFile);
                }
                catch { }
                Int16 State = ReadBaseInfos(ref Name, ref Sex, ref Folk, ref Birthday, ref IDNumber, ref Address, ref Agency, ref ExpireStart, ref ExpireEnd);
                // Both 0 and 1 count as a successful read; any other state closes the port and
                // returns Failure.
                if (State == 0 || State == 1) //读SDT二代证读卡器中的身份证成功
                {
                    CloseComm(); //关闭COM口
                    String FormalName;
                    String FormalSex;
                    String FormalCode;
                    int Age;
                    try
                    {
                        // A field with no '\0' makes IndexOf return -1 and Substring throw, which
                        // the catch turns into Failure, as does a birthday not in yyyyMMdd form.
                        int endindex = Name.IndexOf('\0');
                        FormalName = Name.Substring(0, endindex).Trim();
                        endindex = Sex.IndexOf('\0');
                        FormalSex = Sex.Substring(0, endindex).Trim();
                        endindex = IDNumber.IndexOf('\0');
                        FormalCode = IDNumber.Substring(0, endindex).Trim();
                        endindex = Birthday.IndexOf('\0');
                        DateTime Birth = DateTime.ParseExact(Birthday.Substring(0, endindex).Trim(), "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture);
                        // Age is the difference in years, less one before the birthday in the
                        // current year.
                        Age = DateTime.Now.Year - Birth.Year;
                        // Example: with a year difference of 34 and the birthday still later this
                        // year, Birth.AddYears(34) lands after now and Age becomes 33.
                        if (Birth.AddYears(Age) > DateTime.Now) Age--;
                        if (System.IO.File.Exists(picFile) == false)
                        {

                            CloseComm();
                            return IDCardReader.Failure;
                        }
                    }
                    catch
                    {
                        CloseComm();
                        return IDCardReader.Failure;
                    }
                    try
                    {
                        #region 创建一个类实例传递参数
                        VisitorDetail = new Visitor();
                        VisitorDetail.Age = Age;
                        VisitorDetail.CardClass = I18N.GetString("二代身份证");
                        VisitorDetail.CardID = FormalCode;
                        VisitorDetail.CardNum = 0;
                        VisitorDetail.Gender = FormalSex;
                        VisitorDetail.Name = FormalName;
                        VisitorDetail.Team = 1;
                        VisitorDetail.VisitTime = RegTime;
                        VisitorDetail.VisitTimes = 1;
                        // The visitor is written to the database before the info dialog opens, so
                        // cancelling the dialog still keeps the visit; it only skips copying host,
                        // description and organisation.
                        VisitRegDetail = AddVisitorReturnVisitTimes(ref VisitorDetail); // 更新数据库
                        #region 更新图片保存路径

                        string tmpPath = PictureUtil.GetPicturePath(RegTime, 1);
                        VisitorDetail.Photo = tmpPath;
                        // The photo moves from the fixed temporary name to the dated picture path;
                        // reading its bytes first means the bitmap holds no handle on that file.
                        File.Move(picFile, tmpPath);
                        byte[] btmp = ImageFileToBytes(@tmpPath);
                        bitmap = (System.Drawing.Bitmap)System.Drawing.Image.FromStream(new System.IO.MemoryStream(btmp));

                        #endregion
                        FrmVisitorInfo frmVisitorInfo = new FrmVisitorInfo(VisitorDetail);
                        frmVisitorInfo.ShowDialog();
                        if (frmVisitorInfo.IsSave)
                        {
                            VisitRegDetail.VisitorEmplName = frmVisitorInfo.EmplName;
                            VisitRegDetail.VisitorDesc = frmVisitorInfo.Desc;
                            VisitRegDetail.Organisation = frmVisitorInfo.Organisation;
                        }
                        VisitRegDetail.VisitTime = RegTime;
                        frmVisitorInfo = null;
                        #endregion
                        SystemLogBLL logHelper = new SystemLogBLL();
                        logHelper.RegCard(FormalName);
                        return IDCardReader.Succeed;
                    }
                    catch (Exception)
                    {
                        CloseComm();
                        return IDCardReader.Failure;
                    }
                }
                else
                {
                    CloseComm();
                    return IDCardReader.Failure;
                }
            }
            else
            {
                CloseComm();
                return IDCardReader.NoCard;
            }
        }
        #endregion

        /// <summary>
        /// 读取图片文件的字节
        /// </summary>
        /// <param name="sFile"></param>
        /// <returns></returns>
        public static byte[] ImageFileToBytes(string sFile)
        {
            // Reads the whole file into memory, so no handle on the file stays open afterwards.
            return System.IO.File.ReadAllBytes(sFile);
        }

        /// <summary>
        /// 从文件读取图片
        /// </summary>
        /// <param name="sFile"></param>
        /// <returns></returns>
        public static System.Drawing.Image GetImageOnFile(string sFile)
        {
            // Decoding from an in-memory copy leaves the file free to move or delete; the
            // MemoryStream is left open because the Image reads from it for its lifetime.
            byte[] images = System.IO.File.ReadAllBytes(sFile);
            return System.Drawing.Image.FromStream(new System.IO.MemoryStream(images));
        }



        #region 创建ConnectInfo对象
        /// <summary>
        /// Builds a COM connection to a reader at the given address: 19200 baud, a 300 ms timeout
        /// and a restart count of 1.
        /// </summary>
        public static ConnectInfo GetReaderConnInfo(int iCOM, int iAddr)
        {
            ConnectInfo io = new ConnectInfo();
            io.EquptType = ConnectInfo.e_EquptType.Reader;
            io.SN = "0000000000000000";
            io.Addr = (uint)iAddr;
            io.RestartCount = 1;
            io.TimeOutMSEL = 300;
            io.ConnType = ConnectInfo.e_ConnectType.COM;
            io.CommPort = iCOM;
            io.CommBaudrate = 19200;
            return io;
        }
        #endregion

        #region 搜索读卡器
        /// <summary>
        /// Sends ReadAddr to address 1 on each serial port below 50 and calls SearchResult once,
        /// from whichever thread finishes last, with one entry per port that replied. Example:
        /// three usable ports make iSendCount 4; three callbacks plus the final call after the loop
        /// bring iOverCount to 4, and only then is the list built.
        /// </summary>
        public static void SearchReader(Action<List<ReaderDetial>> SearchResult)
        {
            string[] sName = System.IO.Ports.SerialPort.GetPortNames();
            //// 用以判断需要搜索的COM口是否搜索完毕
            int iOverCount = 0;
            int iSendCount = 1; // the send loop itself counts once and completes after the loop
            List<string> sSearchList = new List<string>(10);
            Action funcOver = new Action(() =>
            {
                // It completes when the reply count, plus one for the finished send loop, reaches
                // the number of sent commands plus one.
                lock (sSearchList)
                {
                if (++iOverCount == iSendCount)
                {
                    var result=new List<ReaderDetial>(sSearchList.Count);
                    foreach (string  device in sSearchList)
                    {
                        // Each reply was stored as port and address joined by a comma, so
                        // splitting and parsing rebuilds the ReaderDetial.
                        var S=device.Split(',');
                        result.Add(new ReaderDetial() { COM = int.Parse(S[0]), Addr = int.Parse(S[1]) });

                    }
                    SearchResult(result);
                }
                }
            });
            // With no ports the result is reported at once and funcOver is never called; if every
            // port is 50 or above, iSendCount stays 1 and the final call reports an empty list.
            if (sName.Length == 0) // 空时返回
            {
                var result = new List<ReaderDetial>(0);
                SearchResult(result);
                return;
            }
            // Names sort as strings, so COM10 comes before COM2; the order only affects when each
            // command goes out.
            Array.Sort(sName); //对串口名进行排序

            // Examples of the port number parsed below: COM3 gives 3, /dev/ttyS12 gives 13, and a
            // name with no trailing digits gives 1.
            foreach (string item in sName)
            {
                // Outside Windows the ports are named /dev/ttyS0, /dev/ttyUSB0...: the first is COM1.
                int iCOM = item.StartsWith("COM") ? Int32.Parse(item.Replace("COM", string.Empty)) : Int32.Parse("0" + System.Text.RegularExpressions.Regex.Match(item, @"\d*$").Value) + 1;
                // Ports numbered 50 and above are skipped.
                if (iCOM < 50)
                {
                    ConnectInfo oInfo = MainBLL.GetReaderConnInfo(iCOM, 1); //创建对象
                    // Each port gets its own ConnectInfo with its own three handlers; a reply, a
                    // timeout and a connection error each count once toward completion, and only a
                    // reply adds the port to the list.
                    oInfo.CommandAchieve += new ConnectInfo.DegCommandAchieve((t1, t2, t3) =>
                    {
                        lock (sSearchList) sSearchList.Add(t1.CommPort + "," + t3);
                        funcOver();
                    });
                    oInfo.CommandTimeout += new ConnectInfo.DegCommandTimeout((t1, t2, t3, t4) =>
                    {
                        funcOver();
                    });
                    oInfo.ConnectError += new ConnectInfo.DegConnectError((t1, t2, t3) =>
                    {
                        funcOver();
                    });
                    // The send count is raised before the command goes out, under the same lock,
                    // so a quick reply cannot complete the search against a stale count.
                    lock (sSearchList) iSendCount++; // 增加发送计数
                    IO.Command(oInfo, "ReadAddr", new object[0]);

                }
            }
            funcOver(); // 发送循环结束
        }
        #endregion

        #region
        /// <summary>
        /// Maps each public property name to its current value via reflection; a null o throws, and
        /// an indexed property throws because GetValue is given no index arguments.
        /// </summary>
        public static Dictionary<string, object> objectToKeyValue(object o)
        {
            Dictionary<string, object> keys = new Dictionary<string, object>();
            o.GetType().GetProperties().ToList().ForEach(x =>
            {
                keys.Add(x.Name, x.GetValue(o, null));
            });
            return keys;
        }
        #endregion
    }
}
