/*
 * Holds the same 24 company fields as CorpInfo, but with PascalCase names. Every property defaults
 * to an empty string, so a new instance never holds null and a field the caller leaves unset stays
 * empty text; code that tests for a missing value must check for an empty string rather than null.
 */
namespace AccessUploadOfChina.View.Models
{
    internal class CorpUpload
    {
        public string CorpCode { get; set; } = string.Empty;
        public string CorpName { get; set; } = string.Empty;
        public string CorpType { get; set; } = string.Empty;
        public string LicenseNum { get; set; } = string.Empty;
        public string AreaCode { get; set; } = string.Empty;
        public string Address { get; set; } = string.Empty;
        public string ZipCode { get; set; } = string.Empty;
        public string LegalMan { get; set; } = string.Empty;
        public string LegalManDuty { get; set; } = string.Empty;
        public string LegaManProTitle { get; set; } = string.Empty;
        public string LegalManIDCardType { get; set; } = string.Empty;
        public string LegalManIDCardNumber { get; set; } = string.Empty;
        public string RegCapital { get; set; } = string.Empty;
        public string FactRegCapital { get; set; } = string.Empty;
        public string CapitalCurrencyType { get; set; } = string.Empty;
        public string RegisterDate { get; set; } = string.Empty;
        public string EstablishDate { get; set; } = string.Empty;
        public string OfficePhone { get; set; } = string.Empty;
        public string FaxNumber { get; set; } = string.Empty;
        public string Linkman { get; set; } = string.Empty;
        public string LinkTel { get; set; } = string.Empty;
        public string Email { get; set; } = string.Empty;
        public string Website { get; set; } = string.Empty;
        public string Remark { get; set; } = string.Empty;
    }
}
