/*
 * Repository for the PersonnelExtend2 model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class PersonnelExtend2 : BaseRepository<AccessUploadOfChina.Model.PersonnelExtend2>
    {

    }
}
