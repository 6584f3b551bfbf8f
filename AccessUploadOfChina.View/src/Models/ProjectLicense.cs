/*
 * Pairs a project name with one builder licence number.
 */
namespace AccessUploadOfChina.View.Models
{
    internal class ProjectLicense
    {
        public string ProjectName { get; set; }
        public string BuilderLicenseNum { get; set; }
    }
}
