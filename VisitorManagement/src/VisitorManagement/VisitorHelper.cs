/*
 * Static helpers and state shared across the visitor program. The reader mappers turn the current
 * row of an OleDbDataReader into model objects by fixed column ordinal, so each one depends on the
 * column order of the query that produced it. The driver helpers turn a stored Equipment row into
 * a ConnectInfo and into card lists for FC8900 controllers. They look up the first eight
 * characters of the SN in DataPool.OEMList to choose the device type and the card type. Static
 * fields hold the settings paths, the loaded settings document and the card reader COM port that
 * LoadCardReaderComPort detects.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using DevComponents.DotNetBar.SuperGrid;
using FCardCDrive;
using FCardCDrive.Connect;
using FCardCDrive.FC8900;
using VisitorManagement.TOOL;
using System.Linq;
using System.IO;

namespace VisitorManagement
{
    /// <summary>
    /// 帮助类
    /// </summary>
    public static class VisitorHelper
    {
        //xml配置文件
        public static string xmlPath = Path.Combine(Environment.CurrentDirectory, "Setting.xml");
        /// <summary>
        /// Both paths are fixed from the working directory at the moment the class initialises.
        /// ConnectionSettingXML and ConnetionColumnWidthXML rebuild them on each call instead, so
        /// the two can differ if the directory changes later.
        /// </summary>
        public static string xmlColumnWidthPath = Path.Combine(Environment.CurrentDirectory, "ColumnWidth.xml");

        public static XDocument xml { get; set; }
        public static bool IsComplete { get; set; }

        // 读卡器的com口
        public static int iComPort;

        public static bool SqlCanRun;

        public static int ProgressBar;

        // 创建GridPanel
        public static GridPanel CreatePanel(params string[] ColumnNames)
        {
            // Each column gets a fixed width of 170.
            if (ColumnNames == null) return null;
            GridPanel panel = new GridPanel();

            // 设置表格columns
            foreach (string item in ColumnNames)
            {
                GridColumn column = new GridColumn(item);
                column.Width = 170;
                panel.Columns.Add(column);
            }
            return panel;
        }

        /// <summary>
        /// 将OleDbDataReader转化为VisitTimes
        /// </summary>
        /// <param name="reader">参数：OleDbDataReader</param>
        /// <returns>返回值：VisitTimes</returns>
        public static VisitTimes GetVisitTimesByReader(OleDbDataReader reader)
        {
            // Reads the reader's current row, so the caller must already have called Read and
            // received true. The same holds for every mapper below.
            VisitTimes visitTimes = new VisitTimes();
            // The typed getters need the column to hold exactly that type; a column of a different
            // type throws InvalidCastException.
            visitTimes.AutoID = reader.GetInt32(0);
            visitTimes.VisitorID = reader.GetInt32(1);
            visitTimes.VisitTime = reader.GetDateTime(2);
            visitTimes.Cards = reader.GetInt32(3);
            // Columns 4 to 6 may be NULL; the others must be non-null or the typed getters throw.
            if (!reader.IsDBNull(4))
            {
                visitTimes.VisitorEmplName = reader.GetString(4);
            }
            if (!reader.IsDBNull(5))
            {
                visitTimes.VisitorDesc = reader.GetString(5);
            }
            if (!reader.IsDBNull(6))
            {
                visitTimes.Organisation = reader.GetString(6);
            }

            return visitTimes;
        }

        /// <summary>
        /// 将OleDbDataReader转化为Visitor
        /// </summary>
        /// <param name="reader">参数：OleDbDataReader</param>
        /// <returns>返回值：Visitor</returns>
        public static Model.Visitor GetVisitorByReader(OleDbDataReader reader)
        {
            // Typed getters throw on NULL, so every Visitor column used here must be non-null.
            Model.Visitor visitor = new Model.Visitor()
            {
                ID = reader.GetInt32(0),
                Name = reader.GetString(1),
                Gender = reader.GetString(2),
                Age = reader.GetInt32(3),
                CardClass = reader.GetString(4),
                CardID = reader.GetString(5),
                Team = reader.GetInt32(6),
                VisitTime = reader.GetDateTime(7),
                VisitTimes = reader.GetInt32(8),
                CardNum = reader.GetInt32(9)
            };

            return visitor;
        }

        /// <summary>
        /// 将OleDbDataReader转化为Card
        /// </summary>
        /// <param name="reader">参数：OleDbDataReader</param>
        /// <returns>返回值：Card</returns>
        public static Model.Card GetCardByReader(OleDbDataReader reader)
        {
            // A NULL in any column except 6 makes Convert.ToInt32 or Convert.ToDateTime throw
            // InvalidCastException. NULL text columns become empty strings through
            // DBNull.ToString.
            Model.Card card = new Model.Card()
            {
                ID = Convert.ToInt32(reader[0]),
                CardID = reader[1].ToString(),
                CardCode = reader[2].ToString(),
                VisitTimesID = Convert.ToInt32(reader[3]),
                UserID = Convert.ToInt32(reader[4]),
                CheckInTime = Convert.ToDateTime(reader[5]),
                LeaveTime = (reader[6] == DBNull.Value ? default(DateTime?) : Convert.ToDateTime(reader[6])),
                Team = Convert.ToInt32(reader[7]),
            };

            return card;
        }

        /// <summary>
        /// 将OleDbDataReader转化为SystemLog
        /// </summary>
        /// <param name="reader">参数：OleDbDataReader</param>
        /// <returns>返回值：SystemLog</returns>
        public static SystemLog GetSystemLogByReader(OleDbDataReader reader)
        {
            // Follows the same Convert rules as GetCardByReader: NULL text gives an empty string,
            // and NULL numbers or dates throw.
            SystemLog systemLog = new SystemLog()
            {
                AutoID = Convert.ToInt32(reader[0]),
                UserName = reader[1].ToString(),
                LogDate = Convert.ToDateTime(reader[2]),
                LogType = Convert.ToInt32(reader[3]),
                LogDesc = reader[4].ToString(),
            };
            return systemLog;
        }

        /// <summary>
        /// 根据id获取日志类型
        /// </summary>
        /// <param name="id">日志类型用int值作为参数</param>
        /// <returns>日志类型</returns>
        public static string GetLogTypeByID(int id)
        {
            // Unknown type IDs yield an empty string.
            string strType = "";
            // Each known ID selects a fixed source text, which is passed through I18N.GetString.
            switch (id)
            {
                case 1:
                    strType = I18N.GetString("系统设置管理");
                    break;
                case 2:
                    strType = I18N.GetString("访客信息管理");
                    break;
                case 3:
                    strType = I18N.GetString("权限分组管理");
                    break;
                case 4:
                    strType = I18N.GetString("操作员管理");
                    break;
            }
            return strType;
        }

        /// <summary>
        /// 将OleDbDataReaderj解析为通缉犯
        /// </summary>
        /// <param name="reader">OleDbDataReader</param>
        /// <returns>通缉犯</returns>
        public static Wanted GetWantedByReader(OleDbDataReader reader)
        {
            // The ordinals assume autoID comes first, followed by the nine fields in the column
            // order WantedDAL.AddWantedToSql inserts them. Address therefore comes from the
            // WantedAddress position.
            Wanted wanted = new Wanted()
            {
                AutoID = Convert.ToInt32(reader[0]),
                Name = reader[1].ToString(),
                Accent = reader[2].ToString(),
                Gender = reader[3].ToString(),
                Birthday = reader[4].ToString(),
                IDnumber = reader[5].ToString(),
                High = reader[6].ToString(),
                WantedTime = reader[7].ToString(),
                Address = reader[8].ToString(),
                BodyTag = reader[9].ToString()
            };

            return wanted;
        }

        /// <summary>
        /// 加载"设置"XML文件
        /// </summary>
        /// <returns>XDocument</returns>
        public static XDocument ConnectionSettingXML()
        {
            // Loads from disk on every call, so later edits to the file are picked up.
            // XDocument.Load throws if the file is missing.
            return XDocument.Load(Path.Combine(Environment.CurrentDirectory, "Setting.xml"));
        }

        /// <summary>
        /// 加载"入出记录中列属性"XML文件
        /// </summary>
        /// <returns>XDocument</returns>
        public static XDocument ConnetionColumnWidthXML()
        {
            return XDocument.Load(Path.Combine(Environment.CurrentDirectory, "ColumnWidth.xml"));
        }

        /// <summary>
        /// 读数据库
        /// </summary>
        /// <param name="reader">获取数据设备信息的 reader</param>
        /// <returns>Equipment</returns>
        public static Equipment GetEquipmentByReader(OleDbDataReader reader)
        {
            // Reads a few columns out of a wide Equipment row by ordinal, so any change to that
            // table's column order breaks this mapping. The byte[] cast throws
            // InvalidCastException if column 41 is NULL.
            Equipment equipment = new Equipment()
            {
                EquptID = Convert.ToInt32(reader[0]),
                EquptName = reader[1].ToString(),
                EquptSN = reader[5].ToString(),
                PortNum = Convert.ToInt32(reader[21]),                 // 门数
                ConnType = Convert.ToInt32(reader[23]),                // 连接方式
                IPAddr = reader[26].ToString(),                   // IP
                NetPort = Convert.ToInt32(reader[27]),                 // 网络端口
                EquptType = Convert.ToInt32(reader[3]),                // 设备类型
                ConnPsw = (byte[])reader[41],                     // 密码
                ComPort = Convert.ToInt32(reader[24]),                 // 端口号
                CommBaudrate = Convert.ToInt32(reader[25]),           // 端口速率
            };

            return equipment;
        }

        /// <summary>
        /// 创建驱动需要的ConnectInfo
        /// </summary>
        /// <param name="qpt">读数据库得到的Equipment数据信息</param>
        /// <returns>驱动需要的connectInfo</returns>
        internal static ConnectInfo CreateDriveInfo(Equipment qpt)
        {
            ConnectInfo connInfo = new ConnectInfo();
            connInfo.SN = qpt.EquptSN.Trim();
            // The stored integer is parsed as an enum member name or number; a value outside the
            // enum is still accepted by Parse.
            connInfo.ConnType = (ConnectInfo.e_ConnectType)Enum.Parse(typeof(ConnectInfo.e_ConnectType), qpt.ConnType.ToString());
            // Connection types other than COM and Net leave both port settings at their defaults.
            switch (connInfo.ConnType)
            {
                case ConnectInfo.e_ConnectType.COM:
                    {
                        connInfo.CommPort = qpt.ComPort;
                        // The baud rate is fixed at 19200; the stored CommBaudrate is not used
                        // here.
                        connInfo.CommBaudrate = 19200;
                    }
                    break;
                case ConnectInfo.e_ConnectType.Net:
                    {
                        connInfo.IP = qpt.IPAddr.Trim();
                        // The ushort cast keeps only the low 16 bits, so a stored port above 65535
                        // wraps; for example, 65536 becomes 0.
                        connInfo.NetPort = (ushort)qpt.NetPort;
                    }
                    break;
            }
            connInfo.EquptType = GetEquptTypeBySN(qpt.EquptSN);

            // 直接填回一串从数据库读出的密码
            StringBuilder pswBuilder = new StringBuilder();
            // Only the first four password bytes are used, each as two hex digits, e.g. bytes
            // 0x12,0xAB,0x00,0x05 give "12AB0005".
            for (int i = 0; i < 4; i++)
            {
                // ConnPsw must hold at least four bytes, or this indexing throws
                // IndexOutOfRangeException.
                pswBuilder.Append(qpt.ConnPsw[i].ToString("X2"));
            }
            connInfo.Password = pswBuilder.ToString();//密码

            // One retry and a 500 ms timeout for driver calls.
            connInfo.RestartCount = 1;
            connInfo.TimeOutMSEL = 500;

            return connInfo;
        }

        /// <summary>
        /// 读取SN获取对应的IC卡类型
        /// </summary>
        /// <param name="sn">SN号</param>
        /// <returns>FC8900Card</returns>
        internal static FC8900Card GetCardType(string sn)
        {
            // 和对应的OEM做判断
            string str = sn.Substring(0, 8);
            // The OEM key is the first eight characters of the SN, so an SN shorter than eight
            // throws ArgumentOutOfRangeException before this lookup.
            if (DataPool.OEMList.ContainsKey(str))
            {
                // 判断SN对应的OEM号
                string oem = DataPool.OEMList[str];
                // M1554
                if (oem == "1" || oem == "2" || oem == "4")
                {
                    return new FC8900Card();
                }
                // M1694
                if (oem == "5" || oem == "6")
                {
                    // OEM codes 5 and 6 are the ones GetEquptTypeBySN maps to ParkingCtrl, so
                    // parking controllers get this card type.
                    return new FC8900HCard();
                }
            }
            // Unknown prefixes and OEM codes fall back to the standard card type.
            return new FC8900Card();
        }

        /// <summary>
        /// 读取SN转化为对应的设备类型
        /// </summary>
        /// <param name="sn">SN号</param>
        /// <returns>对应的设备类型</returns>
        private static ConnectInfo.e_EquptType GetEquptTypeBySN(string sn)
        {
            // 和对应的OEM做判断
            string str = sn.Substring(0, 8);
            // Uses the same key and code table as GetCardType. The two must stay in step so that
            // the device type and the card type agree.
            if (DataPool.OEMList.ContainsKey(str))
            {
                // 判断SN对应的OEM号
                switch (DataPool.OEMList[str])
                {
                    // 门禁类型
                    case "1":
                        return ConnectInfo.e_EquptType.DoorCtrl;
                    case "2":
                        return ConnectInfo.e_EquptType.DoorCtrl;
                    case "4":
                        return ConnectInfo.e_EquptType.DoorCtrl;
                    // 停车场
                    case "5":
                        return ConnectInfo.e_EquptType.ParkingCtrl;
                    case "6":
                        return ConnectInfo.e_EquptType.ParkingCtrl;
                }
            }
            // Unknown prefixes default to a door controller.
            return ConnectInfo.e_EquptType.DoorCtrl;
        }

        /// <summary>
        /// 创建用于下载的卡片信息
        /// </summary>
        /// <param name="card">卡板上的卡号</param>
        /// <param name="eoe">读数据库得到的访客的信息</param>
        /// <param name="sn">SN号,通过它获取设备的类型</param>
        /// <returns>用于下载的List<Card>,过期时间也在其中存放</returns>
        internal static List<Card> CreatCards(string card, EmplOfEqupt eoe, string sn)
        {
            // Builds the card record to download for a visitor, taking time groups, expiry, open
            // count and door rights from eoe. Convert.ToUInt32 throws FormatException for a card
            // number with non-digits and OverflowException for one above uint.MaxValue.
            List<Card> list = new List<Card>();
            FC8900Card FC8900 = GetCardType(sn);
            FC8900.Card = Convert.ToUInt32(card);// 卡号
            // 时间组
            for (int i = 0; i < 4; i++)
            {
                // Slots 0 to 3 go to driver positions 1 to 4. A zero index is skipped, so that
                // position keeps the card's default.
                if (eoe.TimePieceIndex[i] != 0)
                {
                    FC8900.set_TimeGroupNum((byte)(i + 1), eoe.TimePieceIndex[i]);
                }
            }
            // 有效日期
            DateTime datetime = DateTime.FromOADate(eoe.PermitTime);
            // PermitTime is an OLE Automation date: whole days from that format's epoch plus a
            // fraction of a day. Adding 0.5, for example, moves the expiry twelve hours later.
            FC8900.ExpiryDate = datetime;
            // 开门次数
            FC8900.OpenCount = (ushort)eoe.ReadCount;
            // 开锁数据
            for (int i = 0; i < 4; i++)
            {
                // Any nonzero OpenLock entry enables door i+1; a zero entry leaves that door
                // unset.
                if (eoe.OpenLock[i] != 0)
                {
                    FC8900.set_Door((byte)(i + 1), true);
                }
            }
            // The returned list always holds exactly one card.
            list.Add(FC8900);
            return list;
        }

        /// <summary>
        /// 不需要下载，只需要格式化卡片
        /// </summary>
        /// <param name="p">一串卡号相加的数字</param>
        /// <returns>只用来格式化的卡信息</returns>
        internal static List<Card> CreatCards(long p)
        {
            List<Card> list = new List<Card>();
            // Only the card number is set, so this record carries no time groups, expiry or door
            // rights.
            FC8900Card FC8900 = new FC8900Card();
            // Convert.ToUInt32 throws OverflowException when p is negative or above uint.MaxValue.
            FC8900.Card = Convert.ToUInt32(p);

            list.Add(FC8900);
            return list;
        }

        /// <summary>
        /// 读数据库，转化为CardState实体
        /// </summary>
        /// <param name="reader">数据库查询接口</param>
        /// <returns>卡的数据格式</returns>
        public static CardState GetCardStateByReader(OleDbDataReader reader)
        {
            // Text columns are trimmed of surrounding spaces. Only EndDate may be NULL; a NULL in
            // any other numeric or date column throws.
            CardState cardState = new CardState()
            {
                autoID = Convert.ToInt32(reader[0]),
                UserName = reader[1].ToString().Trim(),
                VisitorID = Convert.ToInt32(reader[2]),
                CardData = reader[3].ToString().Trim(),
                State = Convert.ToInt32(reader[4]),
                DownOrDelete = Convert.ToInt32(reader[5]),
                EquptName = reader[6].ToString().Trim(),
                CardID = Convert.ToInt32(reader[7]),
                BeginDate = Convert.ToDateTime(reader[8]),
                EndDate = (reader[9] == DBNull.Value ? default(DateTime?) : Convert.ToDateTime(reader[9])),
            };

            return cardState;
        }

        /// <summary>
        /// 设置卡状态为不为登记卡和退还卡之外的所有卡设置为丢失卡
        /// </summary>
        /// <param name="cardData">卡号</param>
        internal static void SetCardStateWhereCardStateIsNot1And5(string cardData)
        {
            // Creates a new LostCardDAL on each call; the state change itself is done there.
            LostCardDAL dal = new LostCardDAL();
            dal.SetCardStateWhereCardStateIsNot1And5(cardData);
        }

        /// <summary>
        /// 判断是否上传中
        /// </summary>
        /// <param name="autoID">卡编号</param>
        /// <returns>true为上传中</returns>
        internal static bool UploadingContinuing(int autoID)
        {
            LostCardDAL dal = new LostCardDAL();
            // Any non-null result from the DAL counts as still uploading.
            if (dal.UploadingContinuing(autoID) != null)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// 读数据产生人员实体
        /// </summary>
        /// <param name="reader">数据库访问接口</param>
        /// <returns>人员实体</returns>
        public static Personnel GetPersonnelByReader(OleDbDataReader reader)
        {
            Personnel personnel = new Personnel()
            {
                CardCode = reader[4].ToString(),
                CardData = reader[3].ToString(),
                Code = reader[2].ToString(),
                DepartmentID = Convert.ToInt32(reader[9]),
                ID = Convert.ToInt32(reader[0]),
                Name = reader[1].ToString(),
                Time = Convert.ToDouble(reader[14]),
            };

            return personnel;
        }

        /// <summary>
        /// 读数据产生回收列表
        /// </summary>
        /// <param name="reader">数据库访问接口</param>
        /// <returns>回收列表</returns>
        internal static RecoverList GetRecoverListByReader(OleDbDataReader reader)
        {
            // Uses only columns 0, 5 and 18; a NULL in column 5 or 18 throws.
            RecoverList recoverList = new RecoverList()
            {
                Name = reader[0].ToString(),
                Index = Convert.ToInt32(reader[5]),
                Time = Convert.ToDateTime(reader[18]),
            };

            return recoverList;
        }

        /// <summary>
        /// 加载发卡器的COM口
        /// </summary>
        public static void LoadCardReaderComPort()
        {
            // If no caption matches, iComPort keeps its previous value, which is 0 at start.
            foreach (string info in ComPort.MulGetHardwareInfo(ComPort.HardwareEnum.Win32_PnPEntity, "Caption"))
            {
                // When several CH340 adapters are present, the last one listed wins.
                if (Regex.IsMatch(info, "USB-SERIAL CH340"))
                {
                    // Extracts the port number from a caption such as "USB-SERIAL CH340 (COM3)",
                    // giving 3.
                    iComPort = Convert.ToInt32(Regex.Replace(info, @"USB-SERIAL CH340 \(COM(\d+)\)", "$1"));
                }
            }
        }

        /// <summary>
        /// A search box's text is a regular expression; text that does not parse as one, such as an
        /// unclosed '(' or '[', is matched as plain text.
        /// </summary>
        public static bool FilterMatches(string value, string pattern)
        {
            // Both branches are case-sensitive. ArgumentNullException derives from
            // ArgumentException, so a null pattern also lands in the catch, where Contains throws
            // in turn.
            try
            {
                return Regex.IsMatch(value, pattern);
            }
            catch (ArgumentException)
            {
                return value.Contains(pattern);
            }
        }
    }
}
