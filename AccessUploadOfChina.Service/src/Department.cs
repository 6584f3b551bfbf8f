/*
 * Lists departments from the department upload table joined back to Department, each row carrying
 * its TeamSysNo. The two queries require Selected=1 and differ only in the UploadState they
 * select: 1 or 2.
 */
using System.Collections.Generic;
using System.Linq;

using MdsDepartment = AccessUploadOfChina.Model.Department;

namespace AccessUploadOfChina.Service
{
    public class Department
    {
        private Repository.Department dal;
        public Department()
        {
            dal = new Repository.Department();
        }
        /// <summary>
        /// 用户上传数据
        /// </summary>
        /// <returns></returns>
        public List<MdsDepartment> GetNoUpload()
        {
            // An upload row whose DepartmentID has no Department row is still returned by the LEFT
            // JOIN. In that case all Department columns are NULL and only TeamSysNo is filled.
            string sql2005 = @"SELECT T2.*,T1.TeamSysNo FROM Department_China_Upload AS T1 LEFT JOIN Department AS T2 ON T1.DepartmentID=T2.DeptID WHERE T1.UploadState=1 AND T1.Selected=1";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 更新天联服务器上的部门
        /// </summary>
        /// <returns></returns>
        public List<MdsDepartment> GetModify()
        {
            string sql2005 = @"SELECT T2.*,T1.TeamSysNo FROM Department_China_Upload AS T1 LEFT JOIN Department AS T2 ON T1.DepartmentID=T2.DeptID WHERE T1.UploadState=2 AND T1.Selected=1";
            return dal.Query(sql2005).ToList();
        }
    }
}
