/*
 * Repository for the Personnel_China_Upload model, inheriting all BaseRepository operations
 * unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class Personnel_China_Upload : BaseRepository<AccessUploadOfChina.Model.Personnel_China_Upload>
    {

    }
}
