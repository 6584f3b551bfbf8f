/*
 * Repository for the ChinaInfo model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class ChinaInfo : BaseRepository<AccessUploadOfChina.Model.ChinaInfo>
    {

    }
}
