/*
 * Loads PersonnelID and DefineFields for payroll rows with isUpload '0' and isCheck '1', querying
 * through the repository the constructor creates.
 */
using System.Collections.Generic;
using System.Linq;

using MdsPerson = AccessUploadOfChina.Model.PersonnelExtend2;
namespace AccessUploadOfChina.Service
{
    public class PersonnelExtend2:BaseService
    {
        private Repository.PersonnelExtend2 dal;
        public PersonnelExtend2()
        {
            dal = new Repository.PersonnelExtend2();
        }
        public List<MdsPerson> GetPayroll()
        {
            // T1 is joined directly to PersonnelExtend2 on PersonnelID, one result per
            // matching payroll row.
            string sql2005 = @"SELECT T3.PersonnelID,T3.DefineFields FROM Payroll_Realname_System AS T1 LEFT JOIN PersonnelExtend2 AS T3 ON T1.PersonnelID=T3.PersonnelID WHERE T1.isUpload='0' AND T1.isCheck='1';";
            // Because of the LEFT JOIN, a payroll row without a PersonnelExtend2 row still yields
            // a result row, with both selected columns null.
            return dal.Query(sql2005).ToList();
        }
    }
}
