/*
 * Translates a group's door permissions between the names shown on screen and the IDs that
 * PermissionDAL stores, and turns each DAL reader into arrays or Equipment and EquipmentTeam
 * objects. Each read method drains its reader inside a using block, so the reader is closed before
 * the result comes back. Adding or updating a permission first resolves the device name through
 * the DAL and the time-slot name by its position in GetTimePiece, and both names must resolve
 * before anything is written. Most lookups that find nothing return null or -1 instead of
 * throwing, and an OleDbException from a write is printed and turned into false.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;

namespace VisitorManagement
{
    /// <summary>
    /// 分组的门权限：设备和开门时段在界面上以名称出现，这里换成ID交给PermissionDAL。
    /// 开门时段的ID是它在TimePiece表中的序号（从1开始）。
    /// </summary>
    public class PermissionBLL
    {
        PermissionDAL dal = new PermissionDAL();

        /// <summary>
        /// 分组名称，按分组ID排列（下标0为分组1）
        /// </summary>
        public string[] GetTeamName()
        {
            // Unlike the other list methods, no rows gives an empty array here, not null.
            return ReadStrings(dal.GetTeamName());
        }

        /// <summary>
        /// 所有设备名称，没有设备时返回null
        /// </summary>
        public string[] GetEquipment()
        {
            return NullWhenEmpty(ReadStrings(dal.GetEquipment()));
        }

        /// <summary>
        /// 所有开门时段名称，没有时返回null
        /// </summary>
        public string[] GetTimePiece()
        {
            return NullWhenEmpty(ReadStrings(dal.GetTimePiece()));
        }

        /// <summary>
        /// 所有设备（名称和ID），没有设备时返回null
        /// </summary>
        public Equipment[] GetEquipmentObject()
        {
            List<Equipment> list = new List<Equipment>();
            using (OleDbDataReader reader = dal.GetEquipment())
            {
                while (reader.Read())
                {
                    // Column 0 holds the name and column 1 the ID, the same reader order
                    // GetEquipment relies on when it reads only column 0.
                    list.Add(new Equipment() { EquptName = reader[0].ToString().Trim(), EquptID = Convert.ToInt32(reader[1]) });
                }
            }
            return list.Count == 0 ? null : list.ToArray();
        }

        /// <summary>
        /// 分组的门权限，没有时返回null
        /// </summary>
        public EquipmentTeam[] GetPermission(int teamID)
        {
            List<EquipmentTeam> list = new List<EquipmentTeam>();
            using (OleDbDataReader reader = dal.GetPermissionData(teamID))
            {
                while (reader.Read())
                {
                    // PermitTime stays null when its column is DBNull; every other column goes
                    // through Convert.ToInt32 and so must hold a value.
                    list.Add(new EquipmentTeam()
                    {
                        autoID = Convert.ToInt32(reader["autoID"]),
                        EquptID = Convert.ToInt32(reader["EquptID"]),
                        TimePieceID = Convert.ToInt32(reader["TimePieceID"]),
                        OpenTimes = Convert.ToInt32(reader["OpenTimes"]),
                        PermitTime = reader["PermitTime"] == DBNull.Value ? default(double?) : Convert.ToDouble(reader["PermitTime"]),
                        TeamID = Convert.ToInt32(reader["TeamID"])
                    });
                }
            }
            return list.Count == 0 ? null : list.ToArray();
        }

        public string GetEquipmentNameByID(int id)
        {
            return Convert.ToString(dal.GetEquipmentNameByID(id));
        }

        /// <summary>
        /// 添加分组的门权限；设备或时段不存在、或该设备已在分组中时返回false
        /// </summary>
        public bool AddPermission(string equptName, string timePieceName, int openTimes, DateTime? permitTime, int teamID)
        {
            int equptID, timePieceID;
            // Stops before any database write when either name does not resolve.
            if (!GetIDs(equptName, timePieceName, out equptID, out timePieceID)) return false;
            try
            {
                // The DAL's affected-row count becomes the result: one or more rows means success.
                return dal.AddPermission(equptID, timePieceID, openTimes, permitTime, teamID) > 0;
            }
            catch (OleDbException ex)
            {
                // A database error is printed to the console and reported as false, so callers
                // cannot tell it apart from an unknown name.
                Console.WriteLine(ex.Message);
                return false;
            }
        }

        /// <summary>
        /// 修改一条门权限
        /// </summary>
        public bool UpdateEquipmentTeamByTeamID(int autoID, string equptName, string timePieceName, int openTimes, DateTime? permitTime, int teamID)
        {
            int equptID, timePieceID;
            if (!GetIDs(equptName, timePieceName, out equptID, out timePieceID)) return false;
            try
            {
                // Rewrites the row picked by autoID with the resolved IDs; success again means at
                // least one affected row.
                return dal.UpdateEquipmentTeamByTeamID(autoID, equptID, timePieceID, openTimes, permitTime) > 0;
            }
            catch (OleDbException ex)
            {
                Console.WriteLine(ex.Message);
                return false;
            }
        }

        /// <summary>
        /// 该设备在分组中的权限autoID，不存在时返回-1
        /// </summary>
        public int EquipmentEistByNameAndTeamID(string equptName, int teamID)
        {
            object id = dal.EquipmentEistByNameAndTeamID(equptName, teamID);
            // A missing row (null) and a NULL column both map to -1, so callers only need to test
            // for -1.
            return id == null || id == DBNull.Value ? -1 : Convert.ToInt32(id);
        }

        public bool DeleteEquipmentByAutoID(int autoID)
        {
            return dal.DeleteEquipmentByAutoID(autoID) > 0;
        }

        public bool UpdateTeamName(string name, int teamID)
        {
            return dal.UpdateTeamName(teamID, name) > 0;
        }

        private bool GetIDs(string equptName, string timePieceName, out int equptID, out int timePieceID)
        {
            equptID = 0;
            // Time-slot IDs are 1-based positions: with slots ["A","B","C"], "B" gives index 1 and
            // ID 2, while an unknown name or an empty slot list gives -1 + 1 = 0, which fails the
            // check below.
            timePieceID = Array.IndexOf(GetTimePiece() ?? new string[0], timePieceName) + 1;
            object id = dal.GetEquipmentID(equptName);
            // equptID stays 0 whenever false is returned, because out parameters must be assigned
            // on every path.
            if (id == null || id == DBNull.Value || timePieceID == 0) return false;
            equptID = Convert.ToInt32(id);
            return true;
        }

        private static string[] NullWhenEmpty(string[] list)
        {
            return list.Length == 0 ? null : list;
        }

        private static string[] ReadStrings(OleDbDataReader reader)
        {
            List<string> list = new List<string>();
            // Takes over the passed reader and disposes it here even if reading throws, so callers
            // must not use it afterwards.
            using (reader)
            {
                while (reader.Read())
                {
                    // Only the first column is read, with surrounding whitespace trimmed.
                    list.Add(reader[0].ToString().Trim());
                }
            }
            return list.ToArray();
        }
    }
}
