/*
 * Contract record with PascalCase names and no project code; unlike ContractInfo, its attachments
 * carry a name plus a Data string instead of a URL, and all dates and amounts stay strings.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    class ContractList
    {
        public string CorpCode { get; set; }
        public string CorpName { get; set; }
        public string IdCardType { get; set; }
        public string IdCardNumber { get; set; }
        public string ContractPeriodType { get; set; }
        public string StartDate { get; set; }
        public string EndDate { get; set; }
        public string Unit { get; set; }
        public string UnitPrice { get; set; }
        public List<Attachments> Attachments { get; set; }
    }

    class Attachments
    {
        public string Name { get; set; }
        public string Data { get; set; }
    }
}
