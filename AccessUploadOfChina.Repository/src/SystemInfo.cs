/*
 * Repository for the SystemInfo model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class SystemInfo : BaseRepository<AccessUploadOfChina.Model.SystemInfo>
    {
    }
}
