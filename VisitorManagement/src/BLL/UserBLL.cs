/*
 * Wraps UserDAL calls for user accounts and turns raw database results into simple outcomes. A
 * non-null scalar becomes true, and a positive affected-row count becomes true. Name checks map to
 * the Exist, Success or Failure enum values. GetUser and GetCurrentUser pass the data layer's User
 * objects through unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VisitorManagement.DAL;
using System.Data.OleDb;
using VisitorManagement.Model;
using VisitorManagement;

namespace VisitorManagement.BLL
{
    public class UserBLL
    {
        /// <summary>
        /// Each UserBLL creates its own UserDAL. Every method delegates to it and keeps no other
        /// state.
        /// </summary>
        UserDAL dal = new UserDAL();

        /// <summary>
        /// 获取用户名
        /// </summary>
        public string[] GetUserID()
        {
            // The using block disposes the reader on every path, including the returns inside it.
            using (OleDbDataReader odr = dal.GetUserID())
            {
            if (odr.HasRows)
            {
                List<string> strName = new List<string>();
                while (odr.Read())
                {
                    strName.Add(odr[0].ToString());
                }
                return strName.ToArray();
            }
            else
            {
                // Callers get null, not an empty array, when the table has no rows.
                return null;
            }
            }
        }

        /// <summary>
        /// 登录
        /// </summary>
        public bool LogIn(string ID, string Psw)
        {
            // Login succeeds whenever the name-and-password query yields any non-null scalar. The
            // value itself is not inspected.
            if (dal.LogIn(ID, Psw) != null)
                return true;
            else
                return false;
        }

        /// <summary>
        /// 读取所有人用户
        /// </summary>
        public User[] GetUser()
        {
            return dal.GetUser();
        }

        /// <summary>
        /// 验证用户是否存在，并且验证答案, 如果匹配则返回true，否则返回false「用户名不存在或用户名和答案不匹配」
        /// </summary>
        public bool CheckPswAsw(int autoID, string PswAsw)
        {
            if (dal.CheckPswAsw(autoID, PswAsw) != null)
                return true;
            else
                return false;
        }

        /// <summary>
        /// 修改密码
        /// </summary>
        public bool ChangePsw(int autoID, string NewPsw)
        {
            // Success means at least one row was updated, so an autoID that matches nothing yields
            // false.
            if (dal.ChangePsw(autoID, NewPsw) > 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// 添加操作员
        /// </summary>
        public CreateOperatorEnum AddOperator(User user)
        {
            // The name check runs before the insert, so a duplicate name returns Exist without
            // writing anything.
            if (dal.CheckOperator(user.UserID) != null)//检验是否有重名用户，有则返回Exist
            {
                return CreateOperatorEnum.Exist;
            }

            if (dal.AddOperator(user) > 0)
            {
                return CreateOperatorEnum.Success;
            }
            // Failure covers an insert that reported zero affected rows.
            return CreateOperatorEnum.Failure;
        }

        /// <summary>
        /// 删除用户
        /// </summary>
        public bool DeleteOperator(int autoID)
        {
            if (dal.DeleteOperator(autoID) > 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// 修改操作员
        /// </summary>
        public ChangeOperatorEnum ChangeOperator(User user)
        {
            // A name match counts as a conflict only when the matched record's id differs from
            // this user's AutoID, so keeping one's own name passes. For example, editing AutoID 5
            // when the lookup returns 5 goes on to the update, while a returned 7 yields Exist.
            if (dal.CheckOperator(user.UserID) != null && Convert.ToInt32(dal.CheckOperator(user.UserID)) != user.AutoID)//检验是否有重名用户，有则返回Exist
            {
                return ChangeOperatorEnum.Exist;
            }

            if (dal.ChangeOperator(user) > 0)
            {
                return ChangeOperatorEnum.Success;
            }
            return ChangeOperatorEnum.Failure;
        }

        /// <summary>
        /// 获取当前登录的用户
        /// </summary>
        public User GetCurrentUser(string ID, string Psw)
        {
            return dal.GetCurrentUser(ID, Psw);
        }

    }
}
