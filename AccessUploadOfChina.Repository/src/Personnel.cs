/*
 * Repository for the Personnel model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class Personnel: BaseRepository<AccessUploadOfChina.Model.Personnel>
    {

    }
}
