/*
 * Data holder pairing a team ID with a device ID, a time-piece ID, an OpenTimes value and a permit
 * time; PermitTime is nullable, so a row may carry none.
 */
using System.Data.OleDb;
using MySQLHelper;

namespace VisitorManagement
{
    public class EquipmentTeam
    {


        public int autoID
        {
            get;
            set;
        }
        public int EquptID
        {
            get;
            set;
        }
        public int TimePieceID
        {
            get;
            set;
        }
        /// <summary>
        /// 远距离开锁时间
        /// </summary>
        public int OpenTimes
        {
            get;
            set;
        }

        public double? PermitTime
        {
            get;
            set;
        }

        public int TeamID
        {
            get;
            set;
        }
    }
}
