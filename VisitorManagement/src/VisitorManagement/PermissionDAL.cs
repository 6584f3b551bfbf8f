/*
 * Data access for teams, equipment, time pieces and the EquipmentTeam rows that link a team to
 * equipment with a time piece, an open count and a permit time. Each method builds a parameterized
 * SQL string and passes it to MySQLHelper.SqlHelper. Readers, scalars and affected-row results go
 * straight back to the caller. The three methods that write EquipmentTeam share one encoding of
 * the permit time: it is stored as minutes from the moment of the call, not as a date.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Data.OleDb;
namespace VisitorManagement
{
    public class PermissionDAL
    {

        /// <summary>
        /// Returns an open reader that the caller reads and disposes, as
        /// GetEquptIDFromTheSameSNByID does with its own reader.
        /// </summary>
        public OleDbDataReader GetTeamName()
        {
            return MySQLHelper.SqlHelper.ExecuteReader("select TeamName from VisitorTeam");
        }

        /// <summary>
        /// The name is column 0 and the ID is column 1, so callers reading by ordinal get the name
        /// first.
        /// </summary>
        public OleDbDataReader GetEquipment()
        {
            return MySQLHelper.SqlHelper.ExecuteReader("select EquptName,EquptID from Equipment");
        }

        /// <summary>
        /// OLE DB binds "?" placeholders by position. The parameter names here and below are
        /// therefore ignored, and only their order has to match the SQL.
        /// </summary>
        public object GetEquipmentID(string name)
        {
            return MySQLHelper.SqlHelper.ExecuteScalar("select EquptID from Equipment where EquptName=?"
                , new OleDbParameter("?", name));

        }

        public object GetEquipmentNameByID(int id)
        {
            return MySQLHelper.SqlHelper.ExecuteScalar("select EquptName from Equipment where EquptID=?"
                , new OleDbParameter("@EquptID", id));
        }


        /// <summary>
        /// Looks up the EquipmentTeam row that links the named equipment to one team. The scalar
        /// result is that row's autoID, so a missing result means the team has no link to that
        /// equipment.
        /// </summary>
        public object EquipmentEistByNameAndTeamID(string name, int teamID)
        {
            string strSql = "select et.autoID from EquipmentTeam as et inner join Equipment as eq on et.EquptID=eq.EquptID where EquptName =? and TeamID=?";
            OleDbParameter[] ops = new OleDbParameter[]
            {
                new OleDbParameter("@EquptName",name),
                new OleDbParameter("@TeamID",teamID)
            };
            return MySQLHelper.SqlHelper.ExecuteScalar(strSql, ops);
        }

        public OleDbDataReader GetTimePiece()
        {
            return MySQLHelper.SqlHelper.ExecuteReader("select TimePieceName from TimePiece");
        }

        /// <summary>
        /// Finds every other equipment row that shares the SN of equipment id, leaving out id
        /// itself. id is bound twice because each positional placeholder needs its own parameter.
        /// </summary>
        internal int[] GetEquptIDFromTheSameSNByID(int id)
        {
            List<int> list = null;
            string SQLString = "select EquptID from Equipment where EquptSN=(select EquptSN from Equipment where EquptID=?) and EquptID <> ?";
            OleDbParameter[] ops ={
                new OleDbParameter("?", id),
                new OleDbParameter("?", id)
            };
            using (OleDbDataReader dr = MySQLHelper.SqlHelper.ExecuteReader(SQLString, ops))
            {
            if (dr.HasRows)
            {
                list = new List<int>();
                while (dr.Read())
                {
                    list.Add(Convert.ToInt32(dr[0]));
                }
                return list.ToArray();
            }
            }
            // Returns null rather than an empty array when no other equipment shares the SN, so
            // callers must check for null.
            return null;
        }


        /// <summary>
        /// Inserts one permission row. The values follow placeholder order: equipment, time piece,
        /// open count, permit minutes, team.
        /// </summary>
        public int AddPermission(int equptID, int timePieceID, int openTimes, DateTime? permitTime, int teamID)
        {
            string SQLString = "insert into EquipmentTeam values (?,?,?,?,?)";
            if (permitTime.HasValue)
            {
                // Adds 59 seconds, then measures from now. For example, a permitTime one hour
                // ahead gives 60 minutes plus 59/60, about 60.98, and a time already past gives a
                // negative value.
                TimeSpan ts = permitTime.Value.AddSeconds(59.0) - DateTime.Now;
                OleDbParameter[] ops ={
                    new OleDbParameter("?",equptID),
                    new OleDbParameter("?",timePieceID),
                    new OleDbParameter("?",openTimes),
                    new OleDbParameter("?",ts.TotalMinutes),
                    new OleDbParameter("?",teamID)
            };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString, ops);
            }
            else
            {
                // Without a permit time, DBNull.Value writes NULL to that column.
                OleDbParameter[] ops ={
                    new OleDbParameter("?",equptID),
                    new OleDbParameter("?",timePieceID),
                    new OleDbParameter("?",openTimes),
                    new OleDbParameter("?",DBNull.Value),
                    new OleDbParameter("?",teamID)
            };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString, ops);
            }
        }



        /// <summary>
        /// Updates every EquipmentTeam row for this equipment and team pair, not a single autoID.
        /// tpID is bound first to match TimePieceID at the head of the SET list.
        /// </summary>
        internal int SetPermissionByEquptIDAndTeamID(int equptID, int teamID, int openTimes, DateTime? permitTime, int tpID)
        {
            string strSql = "update EquipmentTeam set TimePieceID=?,OpenTimes=?,PermitTime=? where EquptID=? and TeamID=?";
            if (permitTime.HasValue)
            {
                // Uses the same minutes-from-now encoding as AddPermission, so the stored value
                // depends on when this call runs.
                TimeSpan ts = permitTime.Value.AddSeconds(59.0) - DateTime.Now;
                OleDbParameter[] ops = new OleDbParameter[]
            {
                new OleDbParameter("@TimePieceID",tpID),
                new OleDbParameter("@OpenTimes",openTimes),
                new OleDbParameter("@PermitTime",ts.TotalMinutes),
                new OleDbParameter("@EquptID",equptID),
                new OleDbParameter("@TeamID",teamID)
            };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(strSql, ops);
            }
            else
            {
                OleDbParameter[] ops = new OleDbParameter[]
                {
                new OleDbParameter("@TimePieceID",tpID),  
                new OleDbParameter("@OpenTimes",openTimes),
                new OleDbParameter("@PermitTime",DBNull.Value),
                new OleDbParameter("@EquptID",equptID),
                new OleDbParameter("@TeamID",teamID)
                };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(strSql, ops);
            }
        }

        /// <summary>
        /// Targets one row by autoID and can also move that row to another equipment. autoID is
        /// bound last to match the WHERE clause.
        /// </summary>
        public int UpdateEquipmentTeamByTeamID(int autoID, int equptID, int timePieceID, int openTimes, DateTime? permitTime)
        {
            string SQLString = "update EquipmentTeam set EquptID=?,TimePieceID=?,OpenTimes=?,PermitTime=? where autoID=?";
            if (permitTime.HasValue)
            {
                TimeSpan ts = permitTime.Value.AddSeconds(59.0) - DateTime.Now;
                OleDbParameter[] ops ={
                    new OleDbParameter("@EquptID",equptID),
                    new OleDbParameter("@TimePieceID",timePieceID),
                    new OleDbParameter("@OpenTimes",openTimes),
                    new OleDbParameter("@permitTime",ts.TotalMinutes),
                    new OleDbParameter("@autoID",autoID)
            };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString, ops);
            }
            else
            {
                OleDbParameter[] ops ={
                        new OleDbParameter("@EquptID",equptID),
                        new OleDbParameter("@TimePieceID",timePieceID),
                        new OleDbParameter("@OpenTimes",openTimes),
                        new OleDbParameter("@permitTime",DBNull.Value),
                        new OleDbParameter("@autoID",autoID)
                    };
                return MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString, ops);
            }
        }


        /// <summary>
        /// select * returns the columns in table order, so any ordinal-based reading depends on
        /// that order.
        /// </summary>
        public OleDbDataReader GetPermissionData(int teamID)
        {
            return MySQLHelper.SqlHelper.ExecuteReader("select * from EquipmentTeam where TeamID=?"
                , new OleDbParameter("?", teamID));
        }

        /// <summary>
        /// Removes a single permission row, chosen by its autoID.
        /// </summary>
        public int DeleteEquipmentByAutoID(int autoID)
        {
            return MySQLHelper.SqlHelper.ExecuteNonQuery("delete EquipmentTeam where autoID=?",
                new OleDbParameter("?", autoID));
        }

        /// <summary>
        /// name is bound before autoID to match the SET and WHERE order.
        /// </summary>
        public int UpdateTeamName(int autoID, string name)
        {
            string SQLString = "update VisitorTeam set TeamName=? where autoID=?";
            OleDbParameter[] ops = new OleDbParameter[] 
            { 
                new OleDbParameter("@TeamName",name),
                new OleDbParameter("@autoID",autoID)
            };
            return MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString,ops);
        }

    }
}
