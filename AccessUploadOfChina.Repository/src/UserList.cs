/*
 * Repository for the UserList model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class UserList : BaseRepository<AccessUploadOfChina.Model.UserList>
    {

    }
}
