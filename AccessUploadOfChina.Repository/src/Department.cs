/*
 * Repository for the Department model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class Department : BaseRepository<AccessUploadOfChina.Model.Department>
    {

    }
}
