/*
 * Fetches one UserList row by user name, building the SQL text in place.
 */
using System;
using System.Linq;

namespace AccessUploadOfChina.Service
{
    public class UserList
    {
        Repository.UserList ulDal;
        public UserList() { ulDal = new AccessUploadOfChina.Repository.UserList();  }
        /// <summary>
        /// 根据用户获取单个记录
        /// </summary>
        public Model.UserList GetByName(string userName)
        {
            // A null name becomes empty, and quotes are doubled. SingleOrDefault gives null for no
            // match and throws on several matches.
            string sql = "SELECT * FROM UserList WHERE UserName='" + (userName ?? string.Empty).Replace("'", "''") + "'";
            return ulDal.Query(sql).SingleOrDefault();
        }
    }
}
