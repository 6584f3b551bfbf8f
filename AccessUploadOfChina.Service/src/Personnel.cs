/*
 * Read-only queries over Personnel. Most join each person to the department upload table and the
 * personnel upload table, then select rows by state fields, the department's Selected flag and
 * per-person upload flags. They return Personnel models; GetExit instead maps its rows to
 * Personnel_China_Upload through the generic Query overload. Several queries also return columns
 * from other tables, such as DeptName, PicImage, TeamSysNo and DefineFields, alongside Personnel's
 * own. Nothing here writes to the database.
 */
using System.Collections.Generic;
using System.Linq;

using MdsPerson = AccessUploadOfChina.Model.Personnel;

namespace AccessUploadOfChina.Service
{
    public class Personnel
    {
        private Repository.Personnel dal;
        public Personnel()
        {
            dal = new Repository.Personnel();
        }
        /// <summary>
        /// 获得指定ID的人员信息
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public MdsPerson Where(int id)
        {
            // FirstOrDefault yields null when no person has this ID.
            string sql = string.Format("SELECT * FROM Personnel WHERE PersonnelID='{0}'", id);
            return dal.Query(sql).FirstOrDefault();
        }
        /// <summary>
        /// 获得所有未上传的数据
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetNoUploadInfo()
        {
            // Only departments whose upload row has Selected=1 and UploadState below zero
            // contribute. Within them, only people whose own upload row has UploadState 1 are
            // returned; the WHERE on T2 and T4 removes the LEFT JOIN's unmatched rows. The picture
            // and DefineFields come from LEFT JOINs that nothing filters on, so they are NULL when
            // a person has none.
            string sql2005 = @"SELECT T3.*,T1.DeptName,T5.PicImage,T2.TeamSysNo,T6.DefineFields FROM Department AS T1 LEFT JOIN Department_China_Upload AS T2 ON T1.DeptID=T2.DepartmentID LEFT JOIN Personnel AS T3 ON T2.DepartmentID=T3.DepartmentID LEFT JOIN Personnel_China_Upload AS T4 ON T3.PersonnelID=T4.PersonnelID LEFT JOIN PicImage AS T5 ON T3.PImage=T5.PictureID LEFT JOIN PersonnelExtend2 AS T6 ON T3.PersonnelID=T6.PersonnelID WHERE T4.UploadState = 1 AND T2.UploadState < 0 AND T2.Selected=1";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得需要更新的人员信息
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetModifyInfo()
        {
            // Same joins and department filter as GetNoUploadInfo, but people are selected by
            // NeedUpdate=1 regardless of their UploadState.
            string sql2005 = @"SELECT T3.*,T1.DeptName,T5.PicImage,T2.TeamSysNo,T6.DefineFields FROM Department AS T1 LEFT JOIN Department_China_Upload AS T2 ON T1.DeptID=T2.DepartmentID LEFT JOIN Personnel AS T3 ON T2.DepartmentID=T3.DepartmentID LEFT JOIN Personnel_China_Upload AS T4 ON T3.PersonnelID=T4.PersonnelID LEFT JOIN PicImage AS T5 ON T3.PImage=T5.PictureID LEFT JOIN PersonnelExtend2 AS T6 ON T3.PersonnelID=T6.PersonnelID WHERE T4.NeedUpdate = 1 AND T2.UploadState < 0 AND T2.Selected=1";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得全部人
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetAll()
        {
            string sql = "SELECT * FROM Personnel;";
            return dal.Query(sql).ToList();
        }

        /// <summary>
        /// 用于上传离职员工人员信息修改
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetEntry()
        {
            // SELECT * returns columns from all three tables. The person's own DepartmentID links
            // to the department upload row, and UploadState 3 is tested on the person's upload
            // row.
            string sql2005 = @"SELECT * FROM Personnel AS T1 LEFT JOIN Personnel_China_Upload AS T2 ON T1.PersonnelID=T2.PersonnelID LEFT JOIN Department_China_Upload AS T3 ON T1.DepartmentID=T3.DepartmentID WHERE T2.UploadState=3 AND T3.Selected=1";
            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得从来没给天回签到过的离职人员
        /// </summary>
        /// <returns></returns>
        public List<Model.Personnel_China_Upload> GetExit()
        {
            // Resigned people (state 6) with no swipe, or with a swipe that has no upload row; each
            // person appears once.
            string sql2005 = @"SELECT * FROM Personnel_China_Upload AS T1 LEFT JOIN Department_China_Upload AS T2 ON T1.DepartmentID=T2.DepartmentID WHERE T1.UploadState=6 AND T2.Selected=1 AND (NOT EXISTS (SELECT 1 FROM CardRecord AS T3 WHERE T3.PersonnelID=T1.PersonnelID) OR EXISTS (SELECT 1 FROM CardRecord AS T3 LEFT JOIN CardRecord_China_Upload AS T4 ON T3.CardRecordID=T4.CardRecordID WHERE T3.PersonnelID=T1.PersonnelID AND T4.CardRecordID IS NULL))";
            // The generic overload maps rows to Model.Personnel_China_Upload rather than to the
            // Personnel model the other queries return.
            return dal.Query<Model.Personnel_China_Upload>(sql2005).ToList();
        }

        /// <summary>
        /// 获得需要上传劳动合同的员工
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetNoUploadWorkerContract()
        {
            // Requires UploadState -3 and WorkerContractUpload=1 on the person's upload row, and
            // Selected=1 on the department. PersonnelExtend2 columns are included when a matching
            // row exists.
            string sql2005 = "SELECT * FROM Department_China_Upload AS T1 LEFT JOIN Personnel AS T2 ON T1.DepartmentID=T2.DepartmentID LEFT JOIN Personnel_China_Upload AS T3 ON T2.PersonnelID=T3.PersonnelID LEFT JOIN PersonnelExtend2 AS T4 ON T2.PersonnelID=T4.PersonnelID  WHERE T3.UploadState = -3 AND T3.WorkerContractUpload=1 AND T1.Selected=1";

            return dal.Query<MdsPerson>(sql2005).ToList();
        }

        /// <summary>
        /// 获得需要上传项目培训的员工
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetNoUploadProjectTraining()
        {
            // Identical to GetNoUploadWorkerContract except that the flag tested is
            // ProjectTrainingUpload.
            string sql2005 = "SELECT * FROM Department_China_Upload AS T1 LEFT JOIN Personnel AS T2 ON T1.DepartmentID=T2.DepartmentID LEFT JOIN Personnel_China_Upload AS T3 ON T2.PersonnelID=T3.PersonnelID LEFT JOIN PersonnelExtend2 AS T4 ON T2.PersonnelID=T4.PersonnelID WHERE T3.UploadState = -3 AND T3.ProjectTrainingUpload=1 AND T1.Selected=1";

            return dal.Query<MdsPerson>(sql2005).ToList();
        }

        /// <summary>
        /// 获得要上传实名制薪资的员工
        /// </summary>
        /// <returns></returns>
        public List<MdsPerson> GetPayroll()
        {
            // Unlike the payroll service's GetPayroll, this ignores the personnel upload state. A
            // person with several qualifying payroll rows comes back once per row. A payroll row
            // whose PersonnelID has no Personnel row still yields a row, with all Personnel
            // columns NULL.
            string sql2005 = @"SELECT T2.* FROM Payroll_Realname_System AS T1 LEFT JOIN Personnel AS T2 ON T1.PersonnelID=T2.PersonnelID WHERE T1.isUpload = '0' AND T1.isCheck = '1';";
            return dal.Query(sql2005).ToList();
        }
    }
}
