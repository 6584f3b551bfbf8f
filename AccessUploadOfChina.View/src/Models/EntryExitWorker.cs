/*
 * Holds one worker's entry or exit record as five plain strings: identity card type and number,
 * date, record type and voucher, with nothing parsed or checked here.
 */
using Newtonsoft.Json;
using System;

namespace AccessUploadOfChina.View.Models
{
    class EntryExitWorker
    {
        public string IdCardType
        {
            get;
            set;
        }
        public string IdCardNumber
        {
            get;
            set;
        }
        public string Date
        {
            get;
            set;
        }
        public string Type
        {
            get;
            set;
        }
        public string Voucher
        {
            get;
            set;
        }
    }
}
