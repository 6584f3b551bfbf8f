/*
 * Repository for the CardRecord model, inheriting all BaseRepository operations unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class CardRecord : BaseRepository<AccessUploadOfChina.Model.CardRecord>
    {

    }
}
