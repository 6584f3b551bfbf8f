/*
 * Data for a worker contract tied to a project and corp, with lower-camel property names and
 * attachments given by name and URL; dates, unit and unit price are all kept as strings.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    class ContractInfo
    {
        public string projectCode { get; set; }
        public string corpCode { get; set; }
        public string corpName { get; set; }
        public string idCardType { get; set; }
        public string idCardNumber { get; set; }
        public string contractPeriodType { get; set; }
        public string startDate { get; set; }
        public string endDate { get; set; }
        public string unit { get; set; }
        public string unitPrice { get; set; }
        public List<UrlFile> attachments { get; set; }
    }

    class UrlFile
    {
        public string name { get; set; }
        public string url { get; set; }
    }
}
