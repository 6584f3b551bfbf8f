/*
 * Service over the department upload table. It offers field-level updates for one or many rows, a
 * full listing joined to Department, and queries on the Selected flag and AsncyCode. It also has a
 * statement that marks every department selected, and counts by state. All SQL is built here and
 * run through the repository's Query, ExecuteScalar and NonQuery. The counting queries name the
 * table through GetType().Name.
 */
using System.Collections.Generic;
using System.Linq;

using MdsDepartment_China_Upload = AccessUploadOfChina.Model.Department_China_Upload;

namespace AccessUploadOfChina.Service
{
    public class Department_China_Upload
    {
        private Repository.Department_China_Upload dal;
        public Department_China_Upload()
        {
            dal = new Repository.Department_China_Upload();
        }
        /// <summary>
        /// 跟新数据
        /// </summary>
        /// <param name="value"></param>
        /// <param name="updateField">要更新的字段，彪悍的人生不需要解释</param>
        public void Modify(List<MdsDepartment_China_Upload> value, params string[] updateField)
        {
            // The repository's return value is discarded, so callers get no sign of how many rows
            // changed.
            dal.Modify(value, updateField);
        }
        /// <summary>
        /// 跟新数据
        /// </summary>
        /// <param name="value"></param>
        /// <param name="updateField">要更新的字段，彪悍的人生不需要解释</param>
        /// <returns></returns>
        public bool Modify(MdsDepartment_China_Upload value, params string[] updateField)
        {
            // A params call with no field names yields an empty array, and only an explicit null
            // reaches the null test. Both cases fall back to the repository overload that takes no
            // field list.
            if (updateField == null || updateField.Length < 1)
                return dal.Modify(value) > 0;

            return dal.Modify(value, updateField) > 0;
        }
        /// <summary>
        /// 获得所有数据
        /// </summary>
        /// <returns></returns>
        public List<MdsDepartment_China_Upload> GetAll()
        {
            // SELECT * over both tables also returns Department columns. Upload rows without a
            // matching department still appear, with those columns NULL.
            string sql2005 = "SELECT * from Department_China_Upload AS T1 LEFT JOIN Department AS T2 ON T1.DepartmentID=T2.DeptID";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得选中数量
        /// </summary>
        /// <returns></returns>
        public bool GetSelectedCount()
        {
            string sql2005 = "SELECT COUNT(0) FROM Department_China_Upload WHERE Selected=1";
            // Despite its name, this returns a bool: true when at least one row has Selected=1,
            // false when none does.
            return dal.ExecuteScalar<int>(sql2005) > 0;
        }
        /// <summary>
        /// 获得天联返回的部门数据
        /// </summary>
        /// <returns></returns>
        public List<MdsDepartment_China_Upload> GetAsync()
        {
            string sql2005 = @"SELECT * FROM Department_China_Upload WHERE AsncyCode<>''";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 所有部门上上传
        /// </summary>
        /// <returns></returns>
        public bool SelectedForAll()
        {
            // There is no WHERE clause, so every row gets Selected='1'. The result is false only
            // when no row is affected, e.g. on an empty table.
            string sql2005 = @"UPDATE Department_China_Upload SET Selected='1'";
            return dal.NonQuery(sql2005) > 0;
        }
        /// <summary>
        /// 按上传状态
        /// </summary>
        /// <param name="state"></param>
        /// <returns></returns>
        public int GetByStateCount(int state)
        {
            // state is embedded as a quoted literal, e.g. 2 gives UploadState='2'.
            string sqlac = string.Format(@"SELECT COUNT(0) FROM {0} WHERE UploadState='{1}';", GetType().Name, state);
            return dal.ExecuteScalar<int>(sqlac);
        }
        /// <summary>
        /// 所有上传的部门记录总数
        /// </summary>
        /// <returns></returns>
        public int GetAllCount()
        {
            string sql2005 = "SELECT COUNT(0) FROM " + GetType().Name + ";";
            return dal.ExecuteScalar<int>(sql2005);
        }
        /// <summary>
        /// 转入天联的值不为空的部门记录总数
        /// </summary>
        /// <returns></returns>
        public int AsyncCodeNotEmpty()
        {
            // Rows with a NULL AsncyCode fail <> '' and are not counted.
            string sql2005 = "SELECT COUNT(0) FROM " + GetType().Name + " WHERE AsncyCode <>'';";
            return dal.ExecuteScalar<int>(sql2005);
        }
    }
}
