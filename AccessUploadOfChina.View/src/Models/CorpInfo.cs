/*
 * Company registration and contact details with lower-camel names, one string per field, covering
 * licence, area, legal representative, capital, dates and contacts. No defaults are set, so any
 * field not assigned is null; CorpUpload holds the same 24 fields in PascalCase with empty-string
 * defaults.
 */
namespace AccessUploadOfChina.View.Models
{
    class CorpInfo
    {
        public string corpCode { get; set; }
        public string corpName { get; set; }
        public string corpType { get; set; }
        public string licenseNum { get; set; }
        public string areaCode { get; set; }
        public string address { get; set; }
        public string zipCode { get; set; }
        public string legalMan { get; set; }
        public string legalManDuty { get; set; }
        public string legaManProTitle { get; set; }
        public string legalManIDCardType { get; set; }
        public string legalManIDCardNumber { get; set; }
        public string regCapital { get; set; }
        public string factRegCapital { get; set; }
        public string capitalCurrencyType { get; set; }
        public string registerDate { get; set; }
        public string establishDate { get; set; }
        public string officePhone { get; set; }
        public string faxNumber { get; set; }
        public string linkman { get; set; }
        public string linkTel { get; set; }
        public string email { get; set; }
        public string website { get; set; }
        public string remark { get; set; }
    }
}
