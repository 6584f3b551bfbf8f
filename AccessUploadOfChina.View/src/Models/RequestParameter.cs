/*
 * Holds the envelope of one API call: method name, app id, version, format, timestamp, signature,
 * nonce, corpsign, the payload in Data, and an app secret. Version "1.0" and Format "json" are
 * fixed defaults. TimeStamp is the local time at construction as 14 digits from year down to
 * second, so it goes stale if the object is kept. Nonce is a fresh GUID per instance as 32 hex
 * digits without hyphens. The rest start as null.
 */
using AccessUploadOfChina.View.Models.Attributes;
using Newtonsoft.Json;
using System;

namespace AccessUploadOfChina.View.Models
{
    class RequestParameter
    {
        /// <summary>
        /// 方法名
        /// </summary>
        public string Method
        {
            get;
            set;
        }

        /// <summary>
        /// 应用账号
        /// </summary>
        public string AppId
        {
            get;
            set;
        }

        /// <summary>
        /// 版本号
        /// </summary>
        public string Version { get; set; } = "1.0";

        public string Format { get; set; } = "json";

        /// <summary>
        /// 时间戳
        /// </summary>
        public string TimeStamp { get; set; } = DateTime.Now.ToString("yyyyMMddHHmmss");


        /// <summary>
        /// 签名
        /// </summary>
        public string Sign
        {
            get;
            set;
        }

        /// <summary>
        /// 随机数
        /// </summary>
        public string Nonce { get; set; } =  Guid.NewGuid().ToString("N");

        public string corpsign
        {
            get;
            set;
        }

        public string Data
        {
            get;
            set;
        }

        /// <summary>
        /// This is the only property tagged with Ignore, a marker with no members, so reflection
        /// can tell it apart from the other properties.
        /// </summary>
        [Ignore]
        public string Appsecret { get; set; }

    }
}
