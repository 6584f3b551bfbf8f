/*
 * Static helpers for the upload client, in four groups. The first group is API request plumbing:
 * JSON wrappers, AES-CBC string encryption, SHA-256 request signing and building a signed
 * RequestParameter from the shared AppId and Appsecret. The second reads personnel detail XML from
 * another installed program, which it finds through the registry uninstall entry. The third
 * persists CorpPrjInfo through ServiceHelper, migrating an older JSON file in the current
 * directory on first load. The rest cover embedded resources, relaunching the executable elevated,
 * logging pass-throughs and converting dotted version strings to comparable numbers. AppId and
 * Appsecret must be set before GetRequestParameter runs, since both the corpsign encryption key
 * and the signature depend on them.
 */
using AccessUploadOfChina.View.Models;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using System.Security.Cryptography;
using Microsoft.Win32;
using System.Windows.Forms;
using AccessUploadOfChina.Service;
namespace AccessUploadOfChina.View.Helper
{
    /// <summary>
    /// Holds only static members and has no explicit access modifier, so it is internal to this
    /// assembly.
    /// </summary>
    class Utility
    {
        /// <summary>
        /// 当前版本
        /// </summary>
        public const string Version = "2.10.4";
        /// <summary>
        /// These are const fields, so their values are copied into any referencing assembly at
        /// compile time; changing them means rebuilding those callers too.
        /// </summary>
        public const string SqlScriptForUpdateVer = "2.6";
        public const string ClearDataVer = "1.0";
        public const int CurrentDataBaseVer = 43590;
        public const int MinDataBaseVer = 43558;
        /// <summary>
        /// 实名制平台接口地址: 程序 .config 文件的 ApiUrl, 没有时用默认地址
        /// </summary>
        public static string Url = System.Configuration.ConfigurationManager.AppSettings["ApiUrl"] ?? "http://jzgr.mohurd.gov.cn:81/open.api";
        /// <summary>
        /// 时间服务地址: 程序 .config 文件的 TimeUrl, 没有时用默认地址
        /// </summary>
        public static string TimeUrl = System.Configuration.ConfigurationManager.AppSettings["TimeUrl"] ?? "https://time.example/WebAPI/Login/GetServerDateTime";
        /// <summary>
        /// 一卡通用的数据库版本号
        /// </summary>
        public static int OneCardDataBaseVer { get; set; }

        #region Json

        internal static string ToJson(object obj)
        {
            // Uses Json.NET's default settings; no custom converters or naming rules are applied.
            string json = JsonConvert.SerializeObject(obj);
            return json;
        }
        internal static T FromJson<T>(string json)
        {
            // Any failure to parse, including null or malformed input, is swallowed and default(T)
            // is returned, so callers cannot tell bad JSON from a null result.
            try
            {
                T t = JsonConvert.DeserializeObject<T>(json);
                return t;
            }
            catch (Exception) { }
            return default(T);
        }

        #endregion

        #region AES
        public static string AESEncrypt(string plainText, string strKey)
        {
            // An empty or null plaintext short-circuits to an empty string without touching the
            // key, so a missing key is only reported when there is something to encrypt.
            if (string.IsNullOrEmpty(plainText)) { return string.Empty; }
            if (string.IsNullOrEmpty(strKey)) { throw new ArgumentException("Key is null."); }
            // The UTF-8 bytes of the key string are used directly, so their length must be a legal
            // AES key size of 16, 24 or 32 bytes, and at least 16 for GetIVValueByKey.
            var key = Encoding.UTF8.GetBytes(strKey);
            var iv = GetIVValueByKey(key);
            // The explicit key and IV passed to CreateEncryptor below are the ones the transform
            // uses.
            using (var rijndael = new RijndaelManaged
            {
                Key = key,
                IV = iv,
                KeySize = 256,
                BlockSize = 128,
                Mode = CipherMode.CBC,
                Padding = PaddingMode.PKCS7
            })
            using (var encryptor = rijndael.CreateEncryptor(key, iv))
            {
                var txtBytes = Encoding.UTF8.GetBytes(plainText);
                // TransformFinalBlock applies PKCS7 padding; for example, 14 bytes of UTF-8 text
                // become one 16-byte block, which encodes to 24 Base64 characters.
                return Convert.ToBase64String(encryptor.TransformFinalBlock(txtBytes, 0, txtBytes.Length));
            }
        }
        public static string AESDecrypt(string encryptedText, string strKey, CipherMode mode = CipherMode.CBC,
            PaddingMode padding = PaddingMode.PKCS7)
        {
            // Mirrors AESEncrypt: an empty input returns an empty string, and the same key string
            // derives both key and IV, so only text from AESEncrypt with the same key round-trips.
            if (string.IsNullOrEmpty(encryptedText)) { return string.Empty; }
            if (string.IsNullOrEmpty(strKey)) { throw new ArgumentException("Key is null."); }
            var key = Encoding.UTF8.GetBytes(strKey);
            var iv = GetIVValueByKey(key);
            using (var rijndael = new RijndaelManaged
            {
                Key = key,
                IV = iv,
                KeySize = 0x100,
                BlockSize = 0x80,
                Mode = CipherMode.CBC,
                Padding = PaddingMode.PKCS7
            })
            using (var decryptor = rijndael.CreateDecryptor(key, iv))
            {
                // Non-Base64 input makes FromBase64String throw, and a wrong key usually fails
                // padding removal in TransformFinalBlock; neither exception is caught here.
                var buffer = Convert.FromBase64String(encryptedText);
                byte[] byteArray = decryptor.TransformFinalBlock(buffer, 0, buffer.Length);
                return Encoding.UTF8.GetString(byteArray);
            }
        }
        /// <summary>
        /// The IV is the first 16 bytes of the key, so for a given key string every encryption of
        /// the same plaintext gives the same ciphertext.
        /// </summary>
        private static byte[] GetIVValueByKey(byte[] key)
        {
            if (key.Length < 16) { throw new ArgumentException("无法从Key中获取偏移量!"); }
            return key.Take(16).ToArray();
        }
        #endregion 

        /// <summary>
        /// 实体转换成字典
        /// </summary>
        /// <param name="entity"></param>
        /// <param name="keyToLower">是否需要将Key转换为小写</param>
        /// <returns></returns>
        public static SortedDictionary<string, string> EntityToDictionary(object entity, bool keyToLower = false)
        {
            // Property order does not matter, because the SortedDictionary keeps keys sorted no
            // matter the reflection order.
            if (entity == null) { throw new ArgumentNullException("entity Is Null"); }
            SortedDictionary<string, string> dict = new SortedDictionary<string, string>();
            foreach (var item in entity.GetType().GetProperties())
            {
                // Properties marked with IgnoreAttribute are left out of the result entirely, not
                // even added as empty entries.
                if (item.GetCustomAttributes(false).Where(o => o is Models.Attributes.IgnoreAttribute).Count() > 0) { continue; }
                var value = item.GetValue(entity, null);
                if (value != null)
                {
                    // When keyToLower is true, two properties whose names differ only by case map
                    // to the same key, and Add throws ArgumentException.
                    dict.Add(keyToLower ? item.Name.ToLower() : item.Name, value.ToString());
                }
                else
                {
                    // A null property value is stored as an empty string, so every property that
                    // is not ignored always gets an entry.
                    dict.Add(keyToLower ? item.Name.ToLower() : item.Name, string.Empty);
                }
            }

            return dict;
        }

        /// <summary>
        /// 根据RequestParameter生成签名 注意:除了Sign字段不需要参加签名生成，其余都需要
        /// </summary>
        /// <returns></returns>
        public static string BuildSHA256Sign(RequestParameter request)
        {
            // Fields are joined in alphabetical name order with appsecret appended last; Sign
            // itself is excluded, so it can be computed from and then stored on the same request.
            string val = $"appid={request.AppId}" +
                                    $"&corpsign={request.corpsign}" +
                                    $"&data={request.Data}" +
                                    $"&format={request.Format}" +
                                    $"&method={request.Method}" +
                                    $"&nonce={request.Nonce}" +
                                    $"&timestamp={request.TimeStamp}" +
                                    $"&version={request.Version}" +
                                    $"&appsecret={request.Appsecret}";
            // The whole string is lowercased, including the Data JSON, so for example AppId "AbC"
            // contributes "appid=abc" and the server must lowercase the same way.
            val = val.ToLower();
            var hash = SHA256.Create();
            var sign = hash.ComputeHash(Encoding.UTF8.GetBytes(val));
            // A SHA-256 hash is 32 bytes, so the result is always 64 lowercase hex characters.
            return ConvertBinaryToHexValueString(sign).ToLower();
        }

        /// <summary>
        /// 获取一卡通程序安装目录
        /// </summary>
        /// <returns>安装目录,找不到时返回NULL</returns>
        public static string GetOneCardInstallPath()
        {
            // The native registry path is tried first, then the WOW6432Node path where 32-bit
            // installers register on 64-bit Windows; if neither exists, the method returns null.
            RegistryKey rsKey = Registry.LocalMachine;
            string regPathOC = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{7C3AE545-E9BA-4BF3-8239-524CDBFB2876}_is1";
            var oneCardSubKey = rsKey.OpenSubKey(regPathOC);
            if (oneCardSubKey == null)
            {
                regPathOC = @"SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\{7C3AE545-E9BA-4BF3-8239-524CDBFB2876}_is1";
                oneCardSubKey = rsKey.OpenSubKey(regPathOC);
            }
            if (oneCardSubKey == null) { return null; }
            using (oneCardSubKey)
            {
                // The as-cast gives null when the value is missing or not a string, so callers see
                // the same null as when the key is absent.
                return oneCardSubKey.GetValue("Inno Setup: App Path") as string;
            }
        }
        /// <summary>
        /// 获取人员详情数据
        /// </summary>
        /// <param name="id">人员ID</param>
        /// <returns>人员详情对象，没到找返回NULL</returns>
        public static PersonnelExtend GetPersonnelExtendData(int id)
        {
            string OneCardInstallPath = GetOneCardInstallPath();
            if (OneCardInstallPath == null) { return null; }
            // The detail file is expected at <install path>\PersonnelDetail\<id>.xml, for example
            // PersonnelDetail\15.xml for id 15.
            var filePath = Path.Combine(OneCardInstallPath, string.Format("PersonnelDetail\\{0}.xml", id));
            if (File.Exists(filePath))
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, the XmlDocument does not fetch external DTDs or entities while
                // loading the file.
                doc.XmlResolver = null;
                doc.Load(filePath);
                // Only the inner XML of the first Values node is passed on for field-by-field
                // parsing.
                return XmlToPersonnelExtendData(doc.SelectNodes("Values").Item(0).InnerXml);
            }
            return null;
        }

        /// <summary>
        /// Xml转换为一个人员详情对象
        /// </summary>
        /// <param name="xml">人员详情的Xml</param>
        /// <returns>人员详情对象</returns>
        public static PersonnelExtend XmlToPersonnelExtendData(string xml)
        {
            PersonnelExtend personnelExtend = new PersonnelExtend();
            DataTool.XMLOpt xmlOpt = new DataTool.XMLOpt();
            // If the string does not load, an empty PersonnelExtend is returned rather than null.
            if (xmlOpt.LoadXMLOnString(xml))
            {
                xmlOpt.SelectDocumentElement("Values");
                xmlOpt.SelectElement("Main");
                personnelExtend.PersonnelID = xmlOpt.GetValue("PersonnelID", "");
                personnelExtend.FieldCount = xmlOpt.GetValue("FieldCount", "");
                personnelExtend.FileCount = xmlOpt.GetValue("FileCount", "");

                Type type = personnelExtend.GetType();
                var propertyInfos = type.GetProperties();
                // The loop bounds count properties whose names start with these prefixes, which
                // can include unrelated names such as FieldCount; the null checks below skip any
                // index with no matching property.
                int fieldCount = propertyInfos.Where(o => o.Name.StartsWith("Field")).Count();
                int fileCount = propertyInfos.Where(o => o.Name.StartsWith("FileName")).Count();

                for (int i = 0; i < fieldCount; i++)
                {
                    var propertyInfo = type.GetProperty(string.Format("Field_{0}", i + 1));
                    if (propertyInfo != null)
                    {
                        propertyInfo.SetValue(personnelExtend, xmlOpt.GetValue(string.Format("Field_{0}", (i + 1)), ""), null);
                    }
                }

                // Each file slot i sets FileName_i, FileSize_i and FileBase64_i together, and any
                // of the three may be absent from the type.
                for (int i = 0; i < fileCount; i++)
                {
                    var propertyInfo = type.GetProperty(string.Format("FileName_{0}", (i + 1)));
                    if (propertyInfo != null)
                    {
                        propertyInfo.SetValue(personnelExtend, xmlOpt.GetValue(string.Format("FileName_{0}", i + 1), ""), null);
                    }
                    propertyInfo = type.GetProperty(string.Format("FileSize_{0}", (i + 1)));
                    if (propertyInfo != null)
                    {
                        propertyInfo.SetValue(personnelExtend, xmlOpt.GetValue(string.Format("FileSize_{0}", i + 1), ""), null);
                    }
                    propertyInfo = type.GetProperty(string.Format("FileBase64_{0}", (i + 1)));
                    if (propertyInfo != null)
                    {
                        propertyInfo.SetValue(personnelExtend, xmlOpt.GetValue(string.Format("FileBase64_{0}", i + 1), ""), null);
                    }
                }
            }
            return personnelExtend;
        }

        private static string ConvertBinaryToHexValueString(IEnumerable<byte> bytes)
        {
            StringBuilder sb = new StringBuilder();
            foreach (var b in bytes)
            {
                // Format "x" drops the leading zero, so the zero is added back by hand; byte 0x0A
                // gives "a", which becomes "0a".
                var hexString = b.ToString("x");
                if (hexString.Length == 1)
                {
                    sb.Append("0");
                }
                sb.Append(hexString);
            }
            return sb.ToString();
        }

        /// <summary>
        /// 适用于同一文件夹下文件移动，并覆盖目标文件
        /// </summary>
        /// <param name="sourceName"></param>
        /// <param name="destinationName"></param>
        public static void MoveFile(string sourceName, string destinationName)
        {
            // Both names are resolved against the process's current directory, not the
            // executable's folder. The destination is deleted first because File.Move throws when
            // the target already exists.
            var filePath = Path.Combine(Environment.CurrentDirectory, destinationName);
            if (File.Exists(filePath))
            {
                File.Delete(filePath);
            }
            string sourcePath = Path.Combine(Environment.CurrentDirectory, sourceName);
            File.Move(sourcePath, filePath);
        }
        /// <summary>
        /// 保存CorpPrjInfo
        /// </summary>
        internal static void SaveCorpPrjInfo()
        {
            // Writes the whole static CorpPrjInfo as JSON under the CorpPrjInfoName key.
            string json = Newtonsoft.Json.JsonConvert.SerializeObject(CorpPrjInfo);
            ServiceHelper.SaveChinaInfo(CorpPrjInfoName, json);
        }
        /// <summary>
        /// 加载CorpPrjInfo
        /// </summary>
        internal static void LoadCorpPrjInfo()
        {
            string json = ServiceHelper.ReadChinaInfo(CorpPrjInfoName);
            // When the store has nothing yet, an old CorpPrjInfo.json beside the current directory
            // is copied into the store and then deleted, so the migration happens once.
            if (string.IsNullOrEmpty(json))
            {
                var filePath = Path.Combine(Environment.CurrentDirectory, CorpPrjInfoName);
                if (File.Exists(filePath))
                {
                    json = File.ReadAllText(filePath);
                    ServiceHelper.SaveChinaInfo(CorpPrjInfoName, json);
                    File.Delete(filePath);
                }
            }
            // A failed parse leaves the current CorpPrjInfo value in place.
            try
            {
                CorpPrjInfo = Newtonsoft.Json.JsonConvert.DeserializeObject<CorpPrjInfo>(json);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// 读取嵌入在程序集里的内嵌资源
        /// </summary>
        /// <param name="resourceName">内嵌资源名字</param>
        /// <returns>内嵌资源的二进制数组</returns>
        public static byte[] ReadEmbedResource(string resourceName)
        {
            byte[] bytes = null;
            var assembly = System.Reflection.Assembly.GetExecutingAssembly();
            // Manifest resource names are the assembly name plus the resource's dotted path, so
            // resourceName must use dots for folders, such as "Folder.File.txt".
            string path = assembly.GetName().Name + "." + resourceName;
            var embedStream = assembly.GetManifestResourceStream(path);
            if (embedStream != null)
            {
                bytes = new byte[embedStream.Length];
                embedStream.Read(bytes, 0, (int)embedStream.Length);
            }
            return bytes;
        }

        /// <summary>
        /// 读取嵌入在程序集里的内嵌资源,返回字符串
        /// </summary>
        /// <param name="resourceName">内嵌资源名字</param>
        /// <returns>字符串</returns>
        public static string ReadEmbedTextFile(string resourceName, Encoding encoding)
        {
            var bytes = ReadEmbedResource(resourceName);
            // A missing resource is passed on as null instead of an exception.
            if (bytes == null) { return null; }
            return encoding.GetString(bytes);
        }

        /// <summary>
        /// 读取嵌入在程序集里的内嵌资源,返回字符串
        /// </summary>
        /// <param name="resourceName">内嵌资源名字</param>
        /// <returns>字符串</returns>
        public static string ReadEmbedTextFile(string resourceName)
        {
            return ReadEmbedTextFile(resourceName, Encoding.UTF8);
        }

        /// <summary>
        /// Api AppId
        /// </summary>
        public static string AppId { get; set; }
        /// <summary>
        /// Api AppSecret
        /// </summary>
        public static string Appsecret { get; set; }

        /// <summary>
        /// Shared static state: SaveCorpPrjInfo writes this value and LoadCorpPrjInfo replaces it.
        /// </summary>
        public static CorpPrjInfo CorpPrjInfo { get; set; } = new CorpPrjInfo();
        public static string CorpPrjInfoName = "CorpPrjInfo.json";

        /// <summary>
        /// 生成请求参数
        /// </summary>
        /// <param name="method"></param>
        /// <param name="json"></param>
        /// <returns></returns>
        public static RequestParameter GetRequestParameter(string method, string json)
        {
            // Format, Nonce, TimeStamp and Version are not set here, so they keep whatever values
            // RequestParameter gives them, and they are signed as such.
            var request = new RequestParameter
            {
                Method = method,
                AppId = AppId,
                Appsecret = Appsecret,
                Data = json
            };
            // corpsign has to be assigned before BuildSHA256Sign because it is part of the signed
            // string. It encrypts a fixed prefix plus the local time as 14 digits
            // (yyyyMMddHHmmss), using Appsecret as the AES key.
            request.corpsign = AESEncrypt($"YOUR_CORP_ID{DateTime.Now.ToString("yyyyMMddHHmmss")}", Appsecret);
            request.Sign = BuildSHA256Sign(request);
            return request;
        }


        public static StringBuilder LogText => AccessUploadOfChina.Utility.CommonFunction.LogText;

        public static bool SaveLog()
        {
            return AccessUploadOfChina.Utility.CommonFunction.SaveLog();
        }
        /// <summary>
        /// Starts a new elevated copy of this executable through the "runas" verb, which shows the
        /// UAC prompt. The current process keeps running, and a refused prompt or failed start is
        /// silently ignored.
        /// </summary>
        public static void RunOnAdministrator(string[] args)
        {
            ProcessStartInfo procInfo = new ProcessStartInfo();
            procInfo.FileName = Application.ExecutablePath;
            // Each argument is quoted separately so paths with spaces or quotes reach the new
            // process unchanged.
            procInfo.Arguments = string.Join(" ", args.Select(QuoteArgument));
            procInfo.Verb = "runas";
            try
            {
                System.Diagnostics.Process.Start(procInfo);
            }
            catch { }
        }

        /// <summary>
        /// Follows the usual Windows command-line parsing rules: backslashes count as literal
        /// unless they come before a quote. For example, a\"b becomes "a\\\"b", and a trailing
        /// backslash in C:\dir\ is doubled to "C:\dir\\" so the closing quote is not escaped.
        /// </summary>
        private static string QuoteArgument(string arg)
        {
            var sb = new StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in arg)
            {
                if (c == '\\') { backslashes++; continue; }
                if (c == '"') { sb.Append('\\', backslashes * 2 + 1); }
                else { sb.Append('\\', backslashes); }
                backslashes = 0;
                sb.Append(c);
            }
            sb.Append('\\', backslashes * 2);
            return sb.Append('"').ToString();
        }

        public static long VersionNumberToInt64(string verNum)
        {
            var strs = verNum.Split('.');
            // Empty segments are dropped, so "2..4" is treated as "2.4".
            strs = strs.Where(o => o != string.Empty).ToArray();
            long value = 0;
            for (int i = 0; i < strs.Length; i++)
            {
                // Each part gets three decimal digits, counted from the rightmost part; "2.10.4"
                // gives 4 + 10*1000 + 2*1000000 = 2010004. Parts of 1000 or more spill into the
                // next slot, and a non-numeric part makes long.Parse throw.
                value += long.Parse(strs[strs.Length - 1 - i]) * (long)Math.Pow(10, i * 3);
            }
            return value;
        }
    }


}
