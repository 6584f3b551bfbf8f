/*
 * Empty base class; Personnel_China_Upload derives from it and gains nothing.
 */
namespace AccessUploadOfChina.Service
{
    public class BaseService
    {
    }
}
