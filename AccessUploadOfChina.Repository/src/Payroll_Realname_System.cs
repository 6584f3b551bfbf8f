/*
 * Repository for the Payroll_Realname_System model, inheriting all BaseRepository operations
 * unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class Payroll_Realname_System : BaseRepository<AccessUploadOfChina.Model.Payroll_Realname_System>
    {
    }
}
