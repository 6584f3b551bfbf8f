/*
 * Repository for the Department_China_Upload model, inheriting all BaseRepository operations
 * unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class Department_China_Upload : BaseRepository<AccessUploadOfChina.Model.Department_China_Upload>
    {

    }
}
