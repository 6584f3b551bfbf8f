/*
 * Service over the personnel upload table. It updates and deletes single rows, lists rows by
 * AsncyCode, payroll flag or state, and counts rows by UploadState, NeedUpdate and AsncyCode.
 * GetByStateCount builds its WHERE clause from a variable list of states joined by AND or OR.
 * Every count names the table through GetType().Name, which must keep matching the table's name.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;

using MdsPersonnel_China_Upload = AccessUploadOfChina.Model.Personnel_China_Upload;

namespace AccessUploadOfChina.Service
{
    public class Personnel_China_Upload : BaseService
    {
        private Repository.Personnel_China_Upload dal;
        public Personnel_China_Upload()
        {
            dal = new Repository.Personnel_China_Upload();
        }
        /// <summary>
        /// 跟新人员信息
        /// </summary>
        /// <param name="value"></param>
        /// <param name="updateField">要更新的字段，彪悍的人生不需要解释</param>
        /// <returns></returns>
        public bool Modify(MdsPersonnel_China_Upload value, params string[] updateField)
        {
            return dal.Modify(value, updateField) > 0;
        }
        /// <summary>
        /// 获得天联下载地址编码不为空人员
        /// </summary>
        /// <returns></returns>
        public List<MdsPersonnel_China_Upload> GetAsync()
        {
            // Adds the person's PName to each upload row; rows whose AsncyCode is NULL or empty
            // are excluded.
            string sql2005 = @"SELECT T1.*,T2.PName FROM Personnel_China_Upload AS T1 LEFT JOIN  Personnel AS T2 ON T1.PersonnelID=T2.PersonnelID WHERE AsncyCode<>''";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 按状态获取人员总数
        /// </summary>
        /// <param name="updateState"></param>
        /// <param name="states"></param>
        /// <returns></returns>
        public int GetByStateCount(byte updateState, params int[] states)
        {
            // Defaults to OR, so a row counts when it matches any of the given states.
            return GetByStateCount(false, updateState, states);
        }
        /// <summary>
        /// 按状态获取人员总数
        /// </summary>
        /// <param name="and">状态的与或条件</param>
        /// <param name="states">状态</param>
        /// <returns></returns>
        public int GetByStateCount(bool and, byte updateState, params int[] states)
        {
            // With no states the method returns 0 at once, even when updateState asks for the
            // NeedUpdate test.
            if (states == null || states.Length < 1)
                return 0;

            string kh = and ? "AND" : "OR";//枚举之间的关系
            var sbc = new StringBuilder();
            // Each state appends " UploadState='n' OR" (or AND), which leaves a dangling connector
            // after the last term.
            foreach (var wz in states)
                sbc.Append(string.Format(" UploadState='{0}' {1}", wz, kh));

            // Only the value 1 adds the NeedUpdate term; any other updateState is ignored.
            if (updateState == 1)
                sbc.Append(" NeedUpdate='1' " + kh);

            // Cuts the trailing " OR" or "AND", which is three characters either way. For example,
            // and=false, updateState=1 and states {1,2} give: UploadState='1' OR UploadState='2'
            // OR NeedUpdate='1'.
            sbc.Length = sbc.Length - 3;

            // All terms share one connector, so the clause needs no parentheses.
            string sqlac = "SELECT COUNT(0) FROM " + GetType().Name + " WHERE " + sbc.ToString() + ";";

            return dal.ExecuteScalar<int>(sqlac);
        }
        /// <summary>
        /// 获得所有人员总数
        /// </summary>
        /// <returns></returns>
        public int GetAllCount()
        {
            string sql2005 = "SELECT COUNT(0) FROM " + GetType().Name + ";";
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 获得Asynccode不为空的总数
        /// </summary>
        /// <returns></returns>
        public int AsyncCodeNotEmpty(int state)
        {
            // Counts rows in the given state whose AsncyCode is neither NULL nor empty.
            string sql2005 = string.Format("SELECT COUNT(0) FROM {0} WHERE UploadState='{1}' AND AsncyCode <>'';", GetType().Name, state);
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 获得Asynccode不为空的总数
        /// </summary>
        /// <returns></returns>
        public int AsyncCodeNotEmptyAndUpdateState(byte b)
        {
            // Same as AsyncCodeNotEmpty, but it filters on NeedUpdate, with the byte embedded as a
            // quoted literal.
            string sql2005 = string.Format("SELECT COUNT(0) FROM {0} WHERE NeedUpdate='{1}' AND AsncyCode <>'';", GetType().Name, b);
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 删除数据库数据
        /// </summary>
        /// <param name="pe"></param>
        /// <returns></returns>
        public bool Delete(MdsPersonnel_China_Upload pe)
        {
            // True when the repository reports more than zero.
            return dal.Delete(pe) > 0;
        }
        /// <summary>
        /// 获得要上传实名制薪资的员工
        /// </summary>
        /// <returns></returns>
        public List<MdsPersonnel_China_Upload> GetPayroll()
        {
            // Both PayrollUpload='1' and UploadState -3 are compared as quoted literals.
            string sql2005 = @"SELECT * FROM Personnel_China_Upload WHERE PayrollUpload='1' AND UploadState = '-3';";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得指定上传状态的人员信息
        /// </summary>
        /// <param name="state"></param>
        /// <returns></returns>
        public List<MdsPersonnel_China_Upload> Where(int state)
        {
            // state is embedded as a quoted literal. Each upload row also carries Personnel
            // columns, which are NULL when no person matches.
            string sql = string.Format("SELECT * FROM Personnel_China_Upload AS T1 LEFT JOIN Personnel AS T2 ON T1.PersonnelID=T2.PersonnelID WHERE UploadState='{0}'", state);
            return dal.Query(sql).ToList();
        }
    }
}
