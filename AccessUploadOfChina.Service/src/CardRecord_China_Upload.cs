/*
 * Service over the per-card-record upload table. It updates and deletes single upload rows, lists
 * rows whose AsncyCode is filled, and counts card records by the state or presence of their upload
 * row. The counting queries take the table name from GetType().Name and left-join it to
 * CardRecord, restricted to records with PersonnelID above zero. Modify and Delete report true
 * when the repository returns a count above zero.
 */
using System.Collections.Generic;
using System.Linq;

using MdsCardRecord_China_Upload = AccessUploadOfChina.Model.CardRecord_China_Upload;

namespace AccessUploadOfChina.Service
{
    public class CardRecord_China_Upload
    {
        private Repository.CardRecord_China_Upload dal;
        public CardRecord_China_Upload()
        {
            dal = new Repository.CardRecord_China_Upload();
        }
        /// <summary>
        /// 跟新数据
        /// </summary>
        /// <param name="value"></param>
        /// <param name="updateField">要更新的字段，彪悍的人生不需要解释</param>
        /// <returns></returns>
        public bool Modify(MdsCardRecord_China_Upload value, params string[] updateField)
        {
            // updateField is forwarded as given. Unlike Department_China_Upload.Modify, there is
            // no fallback when it is empty.
            return dal.Modify(value, updateField) > 0;
        }
        /// <summary>
        /// 删除数据
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool Delete(MdsCardRecord_China_Upload value)
        {
            return dal.Delete(value) > 0;
        }
        /// <summary>
        /// 获得所有下载了天联addno的数据
        /// </summary>
        /// <returns></returns>
        public List<MdsCardRecord_China_Upload> GetAsync()
        {
            // In SQL, <> '' is not true for NULL, so rows with a NULL AsncyCode are left out along
            // with empty ones.
            string sql2005 = @"SELECT * FROM CardRecord_China_Upload WHERE AsncyCode<>''";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 查看状态码的出入记录总数
        /// </summary>
        /// <param name="state"></param>
        /// <returns></returns>
        public int GetByUploadCount(int state)
        {
            // The IS NOT NULL test keeps only card records that have an upload row. state is
            // embedded as a quoted literal, e.g. 1 gives UploadState='1'. The table is named by
            // the runtime class name, so it matches only while the class keeps this name and is
            // not subclassed.
            string sql2005 = string.Format(@"SELECT COUNT(0) FROM CardRecord AS T1 LEFT JOIN {0} AS T2 ON T1.CardRecordID=T2.CardRecordID WHERE T1.PersonnelID > 0 AND T2.UploadState='{1}' AND T2.CardRecordID IS NOT NULL;", GetType().Name, state);
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 所有上传的出入记录记录总数
        /// </summary>
        /// <returns></returns>
        public int GetAllCount()
        {
            // With no condition on T2, this counts every card record with PersonnelID above zero,
            // whether or not it has an upload row. A record with two matching upload rows counts
            // twice.
            string sql2005 = "SELECT COUNT(0) FROM CardRecord AS T1 LEFT JOIN " + GetType().Name + " AS T2 ON T1.CardRecordID=T2.CardRecordID WHERE T1.PersonnelID > 0;";
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 被删除的出入记录记录总数
        /// </summary>
        /// <returns></returns>
        public int GetDeleted()
        {
            // The reverse of GetByUploadCount's presence test: it counts card records with no
            // matching upload row at all.
            string sql2005 = "SELECT COUNT(0) FROM CardRecord AS T1 LEFT JOIN " + GetType().Name + " AS T2 ON T1.CardRecordID=T2.CardRecordID WHERE T1.PersonnelID > 0 AND T2.CardRecordID IS NULL;";
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 转入天联addno值不为空的出入记录记录总数
        /// </summary>
        /// <returns></returns>
        public int AsyncCodeNotEmpty()
        {
            // A NULL AsncyCode, including the NULL produced when no upload row matches, fails <>
            // ''. So only records with a non-empty code are counted.
            string sql2005 = "SELECT COUNT(0) FROM CardRecord AS T1 LEFT JOIN " + GetType().Name + " AS T2 ON T1.CardRecordID=T2.CardRecordID WHERE T1.PersonnelID > 0 AND T2.AsncyCode <>'';";
            return dal.ExecuteScalar<int>(sql2005);
        }
    }
}
