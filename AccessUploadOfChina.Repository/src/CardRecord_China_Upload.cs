/*
 * Repository for the CardRecord_China_Upload model, inheriting all BaseRepository operations
 * unchanged.
 */
using AccessUploadOfChina.Model;

namespace AccessUploadOfChina.Repository
{
    public class CardRecord_China_Upload : BaseRepository<AccessUploadOfChina.Model.CardRecord_China_Upload>
    {

    }
}
