/*
 * Plain data holders for the upload workflow: an async request identified by a serial code, a
 * response carrying that code with result and status text, per-person error details, licence
 * number pairs, and construction-unit records with an integer Uploaded flag.
 */
namespace AccessUploadOfChina.View.Models
{
    public class AsyncResponse
    {
        public string RequestSerialCode { get; set; }
        public string Result { get; set; }
        public string Status { get; set; }
    }

    public class AsyncRequest
    {
        public string RequestSerialCode { get; set; }
    }

    internal class ErrorMsg
    {
        public int PersonnelID { get; set; }
        public string PNmae { get; set; }
        public string ErrMsg { get; set; }
        public string WebErrMsg { get; set; }
    }

    internal class BuilderLicenses
    {
        public string PrjName { get; set; }
        public string BuilderLicenseNum { get; set; }
    }

    internal class ConstructionUnit
    {
        public string CorpName { get; set; }
        public string CorpCode { get; set; }
        public string CorpType { get; set; }
        public int Uploaded { get; set; }

        public override string ToString()
        {
            return base.ToString();
        }
    }
}
