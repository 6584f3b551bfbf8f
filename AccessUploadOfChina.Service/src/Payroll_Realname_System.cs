/*
 * Service over the real-name payroll table. It returns all rows, selects payroll rows awaiting
 * upload for eligible people, and updates chosen fields of one row, reporting true when the
 * repository's count is above zero.
 */
using System.Collections.Generic;
using System.Linq;

using Mds = AccessUploadOfChina.Model.Payroll_Realname_System;

namespace AccessUploadOfChina.Service
{
    /// <summary>
    /// 实名制薪资
    /// </summary>
    public class Payroll_Realname_System
    {
        private Repository.Payroll_Realname_System dal;
        public Payroll_Realname_System()
        {
            dal = new Repository.Payroll_Realname_System();
        }
        /// <summary>
        /// 获得所有实名制薪资
        /// </summary>
        /// <returns></returns>
        public List<Mds> GetAll()
        {
            return dal.GetAll().ToList();
        }
        /// <summary>
        /// 获得要上传实名制薪资的员工
        /// </summary>
        /// <returns></returns>
        public List<Mds> GetPayroll()
        {
            // The query starts from the personnel upload table, but the WHERE on T2 columns drops
            // people with no payroll row. A person with several unuploaded, checked payroll rows
            // yields one row per payroll row. Only people whose upload row has UploadState -3
            // qualify.
            string sql2005 = @"SELECT T2.* FROM Personnel_China_Upload AS T1 LEFT JOIN Payroll_Realname_System AS T2 ON T1.PersonnelID=T2.PersonnelID WHERE T2.isUpload='0' AND T2.isCheck = '1' AND T1.UploadState = '-3';";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 更改薪资
        /// </summary>
        /// <param name="value"></param>
        /// <param name="updateField"></param>
        /// <returns></returns>
        public bool Modify(Mds value, params string[] updateField)
        {
            // updateField goes straight to the repository, with no fallback for an empty list.
            return dal.Modify(value, updateField) > 0;
        }
    }
}
