/*
 * Runs parameterized OLE DB queries against the UserList table through SqlHelper and maps the rows
 * to User objects. Parameters are positional '?' placeholders, so each array must list values in
 * the order the placeholders appear, whatever names they carry. Permissions are stored as a
 * 50-character digit string built by GetPermission. GetUser and GetCurrentUser read back positions
 * 20–22 and subtract 1 from each digit.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using MySQLHelper;
using System.Data.OleDb;
using VisitorManagement.Model;

namespace VisitorManagement.DAL
{
    public class UserDAL
    {
        /// <summary>
        /// 获取用户名
        /// </summary>
        public OleDbDataReader GetUserID()
        {
            // The open reader is returned to the caller, which must dispose it, as
            // UserBLL.GetUserID does.
            string sql = "select UserName from UserList";
            return SqlHelper.ExecuteReader(sql);
        }

        /// <summary>
        /// 登录
        /// </summary>
        public object LogIn(string ID, string Psw)
        {
            // The parameter order must match the placeholders: name, then password.
            string sql = "select * from UserList where UserName=? and UserPassword=?";
            OleDbParameter[] pms = new OleDbParameter[]{
             new OleDbParameter("@UserName",ID),
                new OleDbParameter("@UserPassword",Psw)
            };
            // UserBLL.LogIn treats any non-null result from this call as a match.
            return SqlHelper.ExecuteScalar(sql, pms);
        }

        /// <summary>
        /// 读取所有人用户
        /// </summary>
        public User[] GetUser()
        {
            string sql = "select * from UserList";
            using (OleDbDataReader odr = SqlHelper.ExecuteReader(sql))
            {
            if (odr.HasRows)
            {
                List<User> Users = new List<User>();
                while (odr.Read())
                {
                    User user = new User();
                    // Columns are read by position: 0 id, 1 name, 2 password, 3 question, 4
                    // answer, 5 permission string.
                    user.AutoID = Convert.ToInt32(odr[0]);
                    user.UserID = odr[1].ToString();
                    user.UserPsw = odr[2].ToString();
                    user.PswQst = odr[3].ToString();
                    user.PswAsw = odr[4].ToString();

                    int iPms = 0;
                    string sPms = odr[5].ToString();
                    // The digits at positions 20, 21 and 22 hold the setting, team and operator
                    // levels plus 1, and a non-digit falls back to 0. For example, '2' at position
                    // 20 gives SettingPms 1. Substring throws if the stored string is shorter than
                    // 23 characters.
                    if (int.TryParse(sPms.Substring(20, 1), out iPms))
                    {
                        user.SettingPms = iPms - 1;
                    }
                    else
                    {
                        user.SettingPms = 0;
                    }

                    if (int.TryParse(sPms.Substring(21, 1), out iPms))
                    {
                        user.TeamPms = iPms - 1;
                    }
                    else
                    {
                        user.TeamPms = 0;
                    }

                    if (int.TryParse(sPms.Substring(22, 1), out iPms))
                    {
                        user.OperatorPms = iPms - 1;
                    }
                    else
                    {
                        user.OperatorPms = 0;
                    }

                    Users.Add(user);
                }

                return Users.ToArray();
            }
            else
            {
                // An empty table yields null, not an empty array.
                return null;
            }
            }
        }

        /// <summary>
        /// 验证用户是否存在，并且验证答案, 如果存在，则返回一个对象，如果不存在，则返回NULL「用户名不存在或用户名和答案不匹配」
        /// </summary>
        public object CheckPswAsw(int autoID, string PswAsw)
        {
            // Unlike the name-based queries, this one matches the UserID column against the
            // numeric autoID.
            string sql = "select * from UserList where UserID=? and Answer=?";
            OleDbParameter[] pms = new OleDbParameter[]{
             new OleDbParameter("@UserID",autoID),
                new OleDbParameter("@Answer",PswAsw)
            };
            return SqlHelper.ExecuteScalar(sql, pms);
        }

        /// <summary>
        /// 修改密码
        /// </summary>
        public int ChangePsw(int autoID, string NewPsw)
        {
            // The placeholder order is password first, then id, matching the array below.
            string sql = "update UserList set UserPassword=? where UserID=?";
            OleDbParameter[] pms = new OleDbParameter[]{
             new OleDbParameter("@UserPassword",NewPsw),
                new OleDbParameter("@UserID",autoID)
            };
            return SqlHelper.ExecuteNonQuery(sql, pms);
        }

        /// <summary>
        /// 添加操作员
        /// </summary>
        public int AddOperator(User user)
        {
            // Values bind positionally: name, password, question, answer, then the permission
            // string.
            string sql = "insert into UserList values(?,?,?,?,?)";

            StringBuilder stbPms = GetPermission(user);//获取权限字符串

            OleDbParameter[] pms = new OleDbParameter[]{new OleDbParameter("?",user.UserID),
                                                        new OleDbParameter("?",user.UserPsw),
                                                        new OleDbParameter("?",user.PswQst),
                                                        new OleDbParameter("?",user.PswAsw),
                                                        new OleDbParameter("?",stbPms.ToString())};
            return SqlHelper.ExecuteNonQuery(sql, pms);
        }

        /// <summary>
        /// 获取权限
        /// </summary>
        private static StringBuilder GetPermission(User user)
        {
            // Builds the 50-character string: positions 0–19 are '1', 20–22 carry the three levels
            // plus 1, and 23–49 are '3'. With SettingPms 1, TeamPms 0 and OperatorPms 1, positions
            // 20–22 read '212'. A level outside 0–8 writes more than one character, which
            // lengthens the string and shifts the digits read back.
            StringBuilder stbPms = new StringBuilder();
            for (int i = 0; i < 50; i++)
            {
                if (i < 20)
                {
                    stbPms.Append("1");
                }
                else if (i == 20)
                {
                    stbPms.Append((user.SettingPms + 1).ToString());
                }
                else if (i == 21)
                {
                    stbPms.Append((1 + user.TeamPms).ToString());
                }
                else if (i == 22)
                {
                    stbPms.Append((1 + user.OperatorPms).ToString());
                }
                else
                {
                    stbPms.Append("3");
                }
            }
            return stbPms;
        }

        /// <summary>
        /// 查询操作员是否存在
        /// </summary>
        public object CheckOperator(string userID)
        {
            // UserBLL.ChangeOperator converts this result to an int and compares it with AutoID.
            // That relies on the first column being the numeric id, as GetUser reads it.
            string sql = "select * from UserList where UserName=?";
            return SqlHelper.ExecuteScalar(sql, new OleDbParameter("@UserName", userID));
        }

        /// <summary>
        /// 删除用户
        /// </summary>
        public int DeleteOperator(int autoID)
        {
            // Returns the affected-row count, and UserBLL.DeleteOperator reports success when it
            // is above 0.
            string sql = "delete UserList where UserID=?";
            OleDbParameter pm = new OleDbParameter("@UserID", autoID);
            return SqlHelper.ExecuteNonQuery(sql, pm);
        }

        /// <summary>
        /// 修改操作员
        /// </summary>
        public int ChangeOperator(User user)
        {
            // Six positional values: the five edited fields, then the id for the where clause, in
            // that order.
            string sql = "update UserList set UserName=?,UserPassword=?,Question=?,Answer=?,Popedom=? where UserID=?";

            StringBuilder stbPms = GetPermission(user);//获取权限字符串

            OleDbParameter[] pms = new OleDbParameter[]{new OleDbParameter("@UserName",user.UserID),
                                                        new OleDbParameter("@UserPassword",user.UserPsw),
                                                        new OleDbParameter("@Question",user.PswQst),
                                                        new OleDbParameter("@Answer",user.PswAsw),
                                                        new OleDbParameter("@Popedom",stbPms.ToString()),
                                                        new OleDbParameter("@UserID",user.AutoID)};
            return SqlHelper.ExecuteNonQuery(sql, pms);
        }

        /// <summary>
        /// 验证用户是否存在，并且验证密码, 如果存在，则返回一个对象，如果不存在，则返回NULL「用户名不存在或用户名和密码不匹配」
        /// </summary>
        public User GetCurrentUser(string ID, string Psw)
        {
            string sql = "select * from UserList where UserName=? and UserPassword=?";
            OleDbParameter[] pms = new OleDbParameter[]{
             new OleDbParameter("@UserName",ID),
                new OleDbParameter("@UserPassword",Psw)
            };
            using (OleDbDataReader odr = SqlHelper.ExecuteReader(sql, pms))
            {
            // Only the first matching row is read, so any further rows with the same name and
            // password are ignored.
            if (odr.HasRows)
            {
                odr.Read();

                User user = new User();
                user.AutoID = Convert.ToInt32(odr[0]);
                user.UserID = odr[1].ToString();
                user.UserPsw = odr[2].ToString();
                user.PswQst = odr[3].ToString();
                user.PswAsw = odr[4].ToString();
                // Uses the same permission decoding as GetUser: positions 20–22 minus 1,
                // defaulting to 0 on a non-digit.
                int iPms = 0;
                string sPms = odr[5].ToString();
                if (int.TryParse(sPms.Substring(20, 1), out iPms))
                {
                    user.SettingPms = iPms - 1;
                }
                else
                {
                    user.SettingPms = 0;
                }

                if (int.TryParse(sPms.Substring(21, 1), out iPms))
                {
                    user.TeamPms = iPms - 1;
                }
                else
                {
                    user.TeamPms = 0;
                }

                if (int.TryParse(sPms.Substring(22, 1), out iPms))
                {
                    user.OperatorPms = iPms - 1;
                }
                else
                {
                    user.OperatorPms = 0;
                }
                return user;
            }
            else
            {
                return null;
            }
            }
        }
    }
}
