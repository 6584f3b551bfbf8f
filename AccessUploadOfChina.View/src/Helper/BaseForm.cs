/*
 * Gives every form in the upload client the same toolkit: thread marshalling, pass-throughs to the
 * static Utility helpers for JSON, signing, AES and project info, and lookups between Chinese
 * display names and the codes the web interface expects. Each lookup table is built lazily on
 * first use by its Init method. The Get methods then search it linearly and return null when
 * nothing matches. The area list is static, so it is parsed once and shared by every form.
 * AsyncInterface wraps a serial code into a request, signs and flattens it through Utility, and
 * posts it synchronously with the shared _TimeOut.
 */
using AccessUploadOfChina.View.Models;
using AccessUploadOfChina.Utility;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;
using TalvaRa.Http;
using System.Security.Cryptography;
using System.Linq;
using System.Threading.Tasks;
using TalvaRa;

namespace AccessUploadOfChina.View.Helper
{
    /// <summary>
    /// Base class for the client's forms. Derived forms call these helpers instead of Utility
    /// directly, so the form code keeps one place for threading, dialogs and code tables.
    /// </summary>
    public class BaseForm : Form
    {
        /// <summary>
        /// 默认超时时间5000ms
        /// </summary>
        public static int _TimeOut = 5000;
        /// <summary>
        /// Each code table below belongs to one form instance and stays null until its Init method
        /// runs. A new form rebuilds its own lists the first time a lookup is made.
        /// </summary>
        private List<KeyValuePair<string, string>> _bankCode;
        private IContainer components;
        private List<KeyValuePair<string, string>> _idCardType;
        private List<KeyValuePair<string, string>> _workType;
        private List<KeyValuePair<string, string>> _politicsType;
        private List<KeyValuePair<string, string>> _cultureLevelType;
        private List<KeyValuePair<string, string>> _trainingTypeCode;
        private List<KeyValuePair<string, string>> _projectCategory;
        private List<KeyValuePair<string, string>> _subContractorCategory;
        /// <summary>
        /// Static, unlike the other tables, so the embedded area file is parsed once per process.
        /// Every form then reads the same list through AreaInfos.
        /// </summary>
        private static List<AreaInfo> _areaCode = null;
        public BaseForm()
        {
            InitializeComponent();
        }
        
        public OperationContext OpeCur
        {
            // Reads OperationContext.Current on every access and caches nothing, so each call sees
            // whatever context is current at that moment.
            get { return OperationContext.Current; }
        }

        protected void RunOnNewThread(Action fun)
        {
            // Queues the action on the default task scheduler and returns at once. The action runs
            // off the UI thread, so any control access inside it must go back through
            // RunOnUIThread.
            Task.Factory.StartNew(fun);
        }

        protected void RunOnUIThread(Action fun)
        {
            // Invoke is synchronous, so a background caller blocks until the UI thread has run the
            // action. A caller already on the UI thread runs it directly, which avoids a
            // self-Invoke.
            if (InvokeRequired)
            {
                this.Invoke(fun);
                return;
            }
            fun();
        }

        internal SortedDictionary<string, string> EntityToDictionary(RequestParameter request)
        {
            // Delegates to Utility with the flag set to true. The result is a SortedDictionary, so
            // its keys come out ordered by the default string comparer; that is the form posted by
            // AsyncInterface.
            return Utility.EntityToDictionary(request, true);
        }

        internal CorpPrjInfo CorpPrjInfo
        {
            // Backed by a static member of Utility, so a value set from one form is seen by every
            // other form. It is also what SaveCorpPrjInfo and LoadCorpPrjInfo operate on.
            get { return Utility.CorpPrjInfo; }
            set { Utility.CorpPrjInfo = value; }
        }

        internal string ToJson(Object obj)
        {
            return Utility.ToJson(obj);
        }

        internal T FromJson<T>(string json)
        {
            return Utility.FromJson<T>(json);
        }

        internal string BuildSHA256Sign(RequestParameter request)
        {
            return Utility.BuildSHA256Sign(request);
        }

        internal string AESEncrypt(string text, string password)
        {
            return Utility.AESEncrypt(text, password);
        }

        internal string AESDecrypt(string text, string password)
        {
            // Decryption pins CBC mode with PKCS7 padding. Text passed here must have been
            // produced with those same settings and the same password, or Utility's decrypt will
            // not recover it.
            return Utility.AESDecrypt(text, password, CipherMode.CBC, PaddingMode.PKCS7);
        }

        internal string ToBase64(string text)
        {
            // A null string passes through as null instead of reaching Encoding.GetBytes, which
            // would throw on null.
            if (text == null)
                return null;
            return ToBase64(text, Encoding.UTF8);
        }

        internal string ToBase64(string text, Encoding encoding)
        {
            if (text == null)
                return null;
            // A null encoding falls back to UTF-8, matching the single-argument overload. For
            // example, "ab" becomes the bytes 0x61 0x62 and then "YWI=".
            if (encoding == null)
                encoding = Encoding.UTF8;

            return ToBase64(encoding.GetBytes(text));
        }

        internal string ToBase64(byte[] bs)
        {
            // Convert.ToBase64String throws ArgumentNullException for a null array; an empty array
            // gives an empty string.
            return Convert.ToBase64String(bs);
        }

        internal byte[] CompressImage(byte[] source)
        {
            byte[] destiny = null;
            // When ImageProcess reports failure, an empty array is returned instead of null or a
            // partial result. Callers can then pass it to ToBase64(byte[]) and get "" rather than
            // an exception.
            if (!ImageProcess.CompressImage(source, out destiny, 100, 300))
            {
                destiny = new byte[] { };
            }
            return destiny;
        }

        internal PersonnelExtend GetPersonnelExtendData(int id)
        {
            return Utility.GetPersonnelExtendData(id);
        }

        internal PersonnelExtend XmlToPersonnelExtendData(string xml)
        {
            PersonnelExtend personnelExtend = null;
            // Utility may return null for XML it cannot read; that case becomes an empty
            // PersonnelExtend, so every field below gets its default.
            personnelExtend = Utility.XmlToPersonnelExtendData(xml);
            if (personnelExtend == null)
                personnelExtend = new PersonnelExtend();
            // Each field counts as blank when it is null, empty or only trailing whitespace, since
            // TrimEnd runs before the IsNullOrEmpty test. A blank field gets a fixed default; a
            // non-blank one is kept as is, including its trailing spaces. Several defaults are
            // chosen to resolve in this class's tables: Field_2 maps to work type "010" and
            // Field_4 to politics code "13".
            personnelExtend.Field_1 = String.IsNullOrEmpty(personnelExtend.Field_1 != null ? personnelExtend.Field_1.TrimEnd() : null) ? "否" : personnelExtend.Field_1;
            personnelExtend.Field_2 = String.IsNullOrEmpty(personnelExtend.Field_2 != null ? personnelExtend.Field_2.TrimEnd() : null) ? "砌筑工" : personnelExtend.Field_2;
            // The default "建筑工人" is one of the two names GetWorkRole recognises and gives "20".
            personnelExtend.Field_3 = String.IsNullOrEmpty(personnelExtend.Field_3 != null ? personnelExtend.Field_3.TrimEnd() : null) ? "建筑工人" : personnelExtend.Field_3;
            personnelExtend.Field_4 = String.IsNullOrEmpty(personnelExtend.Field_4 != null ? personnelExtend.Field_4.TrimEnd() : null) ? "群众" : personnelExtend.Field_4;
            personnelExtend.Field_5 = String.IsNullOrEmpty(personnelExtend.Field_5 != null ? personnelExtend.Field_5.TrimEnd() : null) ? "广东省广州市共安局" : personnelExtend.Field_5;
            // The default is exactly the text GetWorkerContractType tests for, so it yields "0".
            personnelExtend.Field_6 = String.IsNullOrEmpty(personnelExtend.Field_6 != null ? personnelExtend.Field_6.TrimEnd() : null) ? "固定期限合同" : personnelExtend.Field_6;
            // Fields 7, 8 and 11 default to fixed date strings rather than to a date computed at
            // run time.
            personnelExtend.Field_7 = String.IsNullOrEmpty(personnelExtend.Field_7 != null ? personnelExtend.Field_7.TrimEnd() : null) ? "2019-01-01" : personnelExtend.Field_7;
            personnelExtend.Field_8 = String.IsNullOrEmpty(personnelExtend.Field_8 != null ? personnelExtend.Field_8.TrimEnd() : null) ? "2019-04-01" : personnelExtend.Field_8;
            personnelExtend.Field_9 = String.IsNullOrEmpty(personnelExtend.Field_9 != null ? personnelExtend.Field_9.TrimEnd() : null) ? "施工技能培训" : personnelExtend.Field_9;
            personnelExtend.Field_10 = String.IsNullOrEmpty(personnelExtend.Field_10 != null ? personnelExtend.Field_10.TrimEnd() : null) ? "5" : personnelExtend.Field_10;
            personnelExtend.Field_11 = String.IsNullOrEmpty(personnelExtend.Field_11 != null ? personnelExtend.Field_11.TrimEnd() : null) ? "2019-01-01" : personnelExtend.Field_11;
            // The default matches training type "003004" in TrainingTypeCode's table.
            personnelExtend.Field_12 = String.IsNullOrEmpty(personnelExtend.Field_12 != null ? personnelExtend.Field_12.TrimEnd() : null) ? "技能培训" : personnelExtend.Field_12;
            personnelExtend.Field_13 = String.IsNullOrEmpty(personnelExtend.Field_13 != null ? personnelExtend.Field_13.TrimEnd() : null) ? "通过" : personnelExtend.Field_13;
            personnelExtend.Field_14 = String.IsNullOrEmpty(personnelExtend.Field_14 != null ? personnelExtend.Field_14.TrimEnd() : null) ? "80" : personnelExtend.Field_14;
            return personnelExtend;
        }

        internal void SaveCorpPrjInfo()
        {
            Utility.SaveCorpPrjInfo();
        }

        internal void LoadCorpPrjInfo()
        {
            Utility.LoadCorpPrjInfo();
        }

        /// <summary>
        /// 报错框
        /// </summary>
        /// <param name="errMsg">错误信息</param>
        internal void ErrorMessageBox(String errMsg)
        {
            // A call from a background thread re-enters this method on the UI thread through
            // RunOnUIThread. Because Invoke blocks, the calling thread waits until the user closes
            // the dialog.
            if (this.InvokeRequired)
            {
                RunOnUIThread(() =>
                {
                    ErrorMessageBox(errMsg);
                });
                return;
            }

            // ShowDialog is modal, so on the UI thread this call returns only after the tips form
            // closes. It is created without an explicit owner argument.
            FrmErrorTips tips = new FrmErrorTips(errMsg)
            {
                StartPosition = FormStartPosition.CenterParent,
            };
            tips.ShowDialog();
        }

        /// <summary>
        /// 根据分包类型名称获取分包类型编码
        /// </summary>
        public string GetSubContractorCategoryCode(String categoryName)
        {
            if (categoryName == null)
                return null;
            // Builds the table on first use. Every Get method calls its Init first, so callers
            // never need to call Init themselves.
            InitSubContractorCategoryCode();
            // List.Find returns default(KeyValuePair) when nothing matches, with both Key and
            // Value null. A null Value therefore means not found. Matching is exact,
            // case-sensitive ordinal comparison, and a second Find fetches the Key.
            if (_subContractorCategory.Find((KeyValuePair<string, string> o) => o.Value.ToString() == categoryName).Value == null)
                return null;
            return _subContractorCategory.Find((KeyValuePair<string, string> o) => o.Value.ToString() == categoryName).Key;
        }

        /// <summary>
        /// 根据分包类型编码获取分包类型名称
        /// </summary>
        public string GetSubContractorCategoryName(String categoryCode)
        {
            if (categoryCode == null)
                return null;
            InitSubContractorCategoryCode();
            // Same not-found test as above, keyed on Key. For example, "006" returns "劳务分包", while
            // "6" or "0006" returns null because there is no padding or parsing.
            if (_subContractorCategory.Find((KeyValuePair<string, string> o) => o.Key.ToString() == categoryCode).Key == null)
                return null;
            return _subContractorCategory.Find((KeyValuePair<string, string> o) => o.Key.ToString() == categoryCode).Value;
        }

        /// <summary>
        /// 分包类型编码数据源
        /// </summary>
        public void InitSubContractorCategoryCode()
        {
            // The null check makes this idempotent: calling it again keeps the existing list, and
            // so any entries added to it since.
            if (_subContractorCategory == null)
            {
                _subContractorCategory = new List<KeyValuePair<string, string>>();
                _subContractorCategory.Add(new KeyValuePair<string, string>("001", "专业分包"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("002", "设备分包"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("003", "材料分包"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("004", "后勤服务"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("005", "特殊设备"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("006", "劳务分包"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("007", "监理"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("008", "建设单位"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("009", "总承包单位"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("010", "勘察"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("011", "设计单位"));
                _subContractorCategory.Add(new KeyValuePair<string, string>("012", "其它"));
            }
        }

        /// <summary>
        /// 根据项目类型获取code
        /// </summary>
        public string GetProjectCategoryCode(String categoryName)
        {
            if (categoryName == null)
                return null;
            InitProjectCategoryCode();
            // Exact name match only: "其他" returns "99", while a name with surrounding spaces or a
            // different variant returns null.
            if (_projectCategory.Find((KeyValuePair<string, string> o) => o.Value.ToString() == categoryName).Value == null)
                return null;
            return _projectCategory.Find((KeyValuePair<string, string> o) => o.Value.ToString() == categoryName).Key;
        }

        /// <summary>
        /// 通过code 获取项目类型的名称
        /// </summary>
        public string GetProjectCategoryName(String categoryCode)
        {
            if (categoryCode == null)
                return null;
            InitProjectCategoryCode();
            // Reverse lookup on Key. Codes are two-digit strings, so "1" does not find "01".
            if (_projectCategory.Find((KeyValuePair<string, string> o) => o.Key.ToString() == categoryCode).Key == null)
                return null;
            return _projectCategory.Find((KeyValuePair<string, string> o) => o.Key.ToString() == categoryCode).Value;
        }

        /// <summary>
        /// 项目类型数据源
        /// </summary>
        public void InitProjectCategoryCode()
        {
            if (_projectCategory == null)
            {
                _projectCategory = new List<KeyValuePair<string, string>>();
                _projectCategory.Add(new KeyValuePair<string, string>("01", "房屋建筑工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("02", "市政公用工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("03", "机电安装工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("04", "铁路工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("05", "公路工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("06", "港口与航道工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("07", "水利水电工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("08", "电力工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("09", "矿山工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("10", "冶炼工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("11", "化工石油工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("12", "通信工程"));
                _projectCategory.Add(new KeyValuePair<string, string>("99", "其他"));
            }
        }

        /// <summary>
        /// 根据银行名称获取银行Code
        /// </summary>
        /// <param name="bankName">银行名称</param>
        public string GetBankCode(String bankName)
        {
            if (bankName == null)
                return null;
            // Half-width parentheses are converted to full-width ones because the table names use
            // full-width brackets. For example, "银联商务(收单)" becomes "银联商务（收单）" and resolves to
            // "001".
            bankName = bankName.Replace("(", "（");
            bankName = bankName.Replace(")", "）");
            InitBankCode();
            if (_bankCode.Find((KeyValuePair<string, string> o) => o.Value.ToString() == bankName).Value == null)
                return null;
            // The list is searched from the start, so a name listed under two codes resolves to
            // the first. "星展银行（中国）有限公司" returns "509" rather than "623".
            return _bankCode.Find((KeyValuePair<string, string> o) => o.Value.ToString() == bankName).Key;
        }

        /// <summary>
        /// 根据CODE获取银行名称
        /// </summary>
        /// <param name="bankCode">银行Code</param>
        public string GetBankName(String bankCode)
        {
            if (bankCode == null)
                return null;
            InitBankCode();
            // No bracket conversion here, since only names contain brackets. The code must match
            // exactly, for example "102".
            if (_bankCode.Find((KeyValuePair<string, string> o) => o.Key.ToString() == bankCode).Key == null)
                return null;
            return _bankCode.Find((KeyValuePair<string, string> o) => o.Key.ToString() == bankCode).Value;
        }

        /// <summary>
        /// 银行代码数据源初始化
        /// </summary>
        public void InitBankCode()
        {
            // Some codes are added twice with identical names (591 and 593). Lookups take the
            // first entry, so the repeats never change a result.
            if (_bankCode == null)
            {
                _bankCode = new List<KeyValuePair<string, string>>();
                _bankCode.Add(new KeyValuePair<string, string>("001", "银联商务（收单）"));
                _bankCode.Add(new KeyValuePair<string, string>("100", "中国邮政储蓄银行（收单）"));
                _bankCode.Add(new KeyValuePair<string, string>("102", "中国工商银行"));
                _bankCode.Add(new KeyValuePair<string, string>("103", "中国农业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("104", "中国银行"));
                _bankCode.Add(new KeyValuePair<string, string>("105", "中国建设银行"));
                _bankCode.Add(new KeyValuePair<string, string>("201", "国家开发银行"));
                _bankCode.Add(new KeyValuePair<string, string>("202", "中国进出口银行"));
                _bankCode.Add(new KeyValuePair<string, string>("203", "中国农业发展银行"));
                _bankCode.Add(new KeyValuePair<string, string>("301", "交通银行"));
                _bankCode.Add(new KeyValuePair<string, string>("302", "中信银行"));
                _bankCode.Add(new KeyValuePair<string, string>("303", "中国光大银行"));
                _bankCode.Add(new KeyValuePair<string, string>("304", "华夏银行"));
                _bankCode.Add(new KeyValuePair<string, string>("305", "中国民生银行"));
                _bankCode.Add(new KeyValuePair<string, string>("306", "广东发展银行"));
                _bankCode.Add(new KeyValuePair<string, string>("307", "深圳发展银行"));
                _bankCode.Add(new KeyValuePair<string, string>("308", "招商银行"));
                _bankCode.Add(new KeyValuePair<string, string>("309", "兴业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("310", "上海浦东发展银行"));
                _bankCode.Add(new KeyValuePair<string, string>("311", "上海银联商务/东莞商业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("313", "城市商业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("314", "农村商业银行（江苏）"));
                _bankCode.Add(new KeyValuePair<string, string>("315", "恒丰银行"));
                _bankCode.Add(new KeyValuePair<string, string>("316", "浙商银行"));
                _bankCode.Add(new KeyValuePair<string, string>("317", "农村合作银行"));
                _bankCode.Add(new KeyValuePair<string, string>("318", "渤海银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("319", "徽商银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("320", "镇银行有限责任公司"));
                _bankCode.Add(new KeyValuePair<string, string>("401", "城市信用社"));
                _bankCode.Add(new KeyValuePair<string, string>("402", "农村信用社（含北京农村商业银行）、东莞农信"));
                _bankCode.Add(new KeyValuePair<string, string>("403", "中国邮政储蓄银行（代收付）"));
                _bankCode.Add(new KeyValuePair<string, string>("501", "汇丰银行"));
                _bankCode.Add(new KeyValuePair<string, string>("502", "东亚银行"));
                _bankCode.Add(new KeyValuePair<string, string>("503", "南洋商业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("504", "恒生银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("505", "中国银行（香港）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("506", "集友银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("507", "创兴银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("509", "星展银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("510", "永亨银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("512", "永隆银行"));
                _bankCode.Add(new KeyValuePair<string, string>("531", "花旗银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("532", "美国银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("533", "摩根大通银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("561", "三菱东京日联银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("563", "日本三井住友银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("564", "瑞穗实业银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("565", "日本山口银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("591", "韩国外换银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("593", "友利银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("591", "韩国外换银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("593", "友利银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("594", "韩国产业银行"));
                _bankCode.Add(new KeyValuePair<string, string>("595", "新韩银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("596", "韩国中小企业银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("597", "韩亚银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("621", "华侨银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("622", "大华银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("623", "星展银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("631", "泰国盘谷银行（大众有限公司）"));
                _bankCode.Add(new KeyValuePair<string, string>("641", "奥地利中央合作银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("651", "比利时联合银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("652", "比利时富通银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("661", "荷兰银行"));
                _bankCode.Add(new KeyValuePair<string, string>("662", "荷兰安智银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("671", "渣打银行"));
                _bankCode.Add(new KeyValuePair<string, string>("672", "英国苏格兰皇家银行公众有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("691", "法国兴业银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("694", "法国东方汇理银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("695", "法国外贸银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("711", "德国德累斯登银行股份公司"));
                _bankCode.Add(new KeyValuePair<string, string>("712", "德意志银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("713", "德国商业银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("714", "德国西德银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("715", "德国巴伐利亚州银行"));
                _bankCode.Add(new KeyValuePair<string, string>("716", "德国北德意志州银行"));
                _bankCode.Add(new KeyValuePair<string, string>("732", "意大利联合圣保罗银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("741", "瑞士信贷银行股份有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("742", "瑞士银行"));
                _bankCode.Add(new KeyValuePair<string, string>("751", "加拿大丰业银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("752", "加拿大蒙特利尔银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("761", "澳大利亚和新西兰银行集团有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("771", "摩根士丹利国际银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("775", "联合银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("776", "荷兰合作银行有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("781", "厦门国际银行"));
                _bankCode.Add(new KeyValuePair<string, string>("782", "法国巴黎银行（中国）有限公司"));
                _bankCode.Add(new KeyValuePair<string, string>("785", "华商银行"));
                _bankCode.Add(new KeyValuePair<string, string>("787", "华一银行"));
                _bankCode.Add(new KeyValuePair<string, string>("897", "广东农村信用合作社（收单）"));
                _bankCode.Add(new KeyValuePair<string, string>("898", "银联商务（收单）"));
                _bankCode.Add(new KeyValuePair<string, string>("969", "（澳门地区）银行"));
                _bankCode.Add(new KeyValuePair<string, string>("989", "（香港地区）银行"));
            }
        }

        /// <summary>
        /// 根据职业培训类别获取code
        /// </summary>
        /// <param name="typeName">培训类别名称</param>
        public string GetTrainingTypeCode(String typeName)
        {
            if (typeName == null)
                return null;
            // TrainingTypeCode only fills the table; this is the only lookup into it, and it goes
            // from name to code.
            TrainingTypeCode();
            if (_trainingTypeCode.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Value == null)
                return null;
            return _trainingTypeCode.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Key;
        }

        /// <summary>
        /// 职业培训类别初始化
        /// </summary>
        public void TrainingTypeCode()
        {
            if (_trainingTypeCode == null)
            {
                _trainingTypeCode = new List<KeyValuePair<string, string>>();
                _trainingTypeCode.Add(new KeyValuePair<string, string>("003001", "安全教育"));
                _trainingTypeCode.Add(new KeyValuePair<string, string>("003002", "入场教育"));
                _trainingTypeCode.Add(new KeyValuePair<string, string>("003003", "退场教育"));
                _trainingTypeCode.Add(new KeyValuePair<string, string>("003004", "技能培训"));
            }
        }

        /// <summary>
        /// 根据证件名称获取code
        /// </summary>
        public string GetIdCardTypeCode(String typeName)
        {
            if (typeName == null)
                return null;
            // Same bracket normalisation as GetBankCode. It lets "残疾军人证(1-8 级)" match the
            // full-width table entry, with the inner space kept as is.
            typeName = typeName.Replace("(", "（");
            typeName = typeName.Replace(")", "）");
            InitIdCardTypeData();
            if (_idCardType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Value == null)
                return null;
            return _idCardType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Key;
        }

        /// <summary>
        /// 根据证件类型的编码获取名称
        /// </summary>
        /// <param name="code">证件类型编码</param>
        public string GetIdCardTypeName(String code)
        {
            if (code == null)
                return null;
            // The same replacement is applied to the code; codes in this table contain no
            // brackets, so a plain code such as "08" passes through unchanged.
            code = code.Replace("(", "（");
            code = code.Replace(")", "）");
            InitIdCardTypeData();
            if (_idCardType.Find((KeyValuePair<string, string> o) => o.Key.ToString() == code).Key == null)
                return null;
            return _idCardType.Find((KeyValuePair<string, string> o) => o.Key.ToString() == code).Value;
        }

        /// <summary>
        /// 建筑工人证件类型初始化
        /// </summary>
        public void InitIdCardTypeData()
        {
            // Codes run "01" to "09"; any name outside these nine, such as an abbreviated form,
            // returns null from GetIdCardTypeCode.
            if (_idCardType == null)
            {
                _idCardType = new List<KeyValuePair<string, string>>();
                _idCardType.Add(new KeyValuePair<string, string>("01", "身份证"));
                _idCardType.Add(new KeyValuePair<string, string>("02", "军人证"));
                _idCardType.Add(new KeyValuePair<string, string>("03", "武警警官证"));
                _idCardType.Add(new KeyValuePair<string, string>("04", "士兵证"));
                _idCardType.Add(new KeyValuePair<string, string>("05", "军队离退休干部证"));
                _idCardType.Add(new KeyValuePair<string, string>("06", "残疾人证"));
                _idCardType.Add(new KeyValuePair<string, string>("07", "残疾军人证（1-8 级）"));
                _idCardType.Add(new KeyValuePair<string, string>("08", "护照"));
                _idCardType.Add(new KeyValuePair<string, string>("09", "港澳同胞回乡证"));
            }
        }

        /// <summary>
        /// 根据工种名称获取code
        /// </summary>
        public string GetWorkTypeCode(String typeName)
        {
            if (typeName == null)
                return null;
            typeName = typeName.Replace("(", "（");
            typeName = typeName.Replace(")", "）");
            // Builds the work-type table if needed, then matches the normalised name exactly.
            InitWorkypeData();
            if (_workType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Value == null)
                return null;
            return _workType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Key;
        }

        /// <summary>
        /// 建筑工人工种初始化
        /// </summary>
        public void InitWorkypeData()
        {
            // Entries are not in code order ("900" comes before "390") and "其它" uses the
            // four-digit "1000". Since lookups are linear, order matters only if a duplicate name
            // is added.
            if (_workType == null)
            {
                _workType = new List<KeyValuePair<string, string>>();
                _workType.Add(new KeyValuePair<string, string>("010", "砌筑工"));
                _workType.Add(new KeyValuePair<string, string>("020", "钢筋工"));
                _workType.Add(new KeyValuePair<string, string>("030", "架子工"));
                _workType.Add(new KeyValuePair<string, string>("040", "混凝土工"));
                _workType.Add(new KeyValuePair<string, string>("050", "模板工"));
                _workType.Add(new KeyValuePair<string, string>("060", "机械设备安装工"));
                _workType.Add(new KeyValuePair<string, string>("070", "通风工"));
                _workType.Add(new KeyValuePair<string, string>("080", "安装起重工"));
                _workType.Add(new KeyValuePair<string, string>("090", "安装钳工"));
                _workType.Add(new KeyValuePair<string, string>("100", "电气设备安装调试工"));
                _workType.Add(new KeyValuePair<string, string>("110", "管道工"));
                _workType.Add(new KeyValuePair<string, string>("120", "变电安装工"));
                _workType.Add(new KeyValuePair<string, string>("130", "建筑电工"));
                _workType.Add(new KeyValuePair<string, string>("140", "司泵工"));
                _workType.Add(new KeyValuePair<string, string>("150", "挖掘铲运和桩工机械司机"));
                _workType.Add(new KeyValuePair<string, string>("160", "桩机操作工"));
                _workType.Add(new KeyValuePair<string, string>("170", "起重信号工"));
                _workType.Add(new KeyValuePair<string, string>("180", "建筑起重机械安装拆卸工"));
                _workType.Add(new KeyValuePair<string, string>("190", "装饰装修工"));
                _workType.Add(new KeyValuePair<string, string>("200", "室内成套设施安装工"));
                _workType.Add(new KeyValuePair<string, string>("210", "建筑门窗幕墙安装工"));
                _workType.Add(new KeyValuePair<string, string>("220", "幕墙制作工"));
                _workType.Add(new KeyValuePair<string, string>("230", "防水工"));
                _workType.Add(new KeyValuePair<string, string>("240", "木工"));
                _workType.Add(new KeyValuePair<string, string>("250", "石工"));
                _workType.Add(new KeyValuePair<string, string>("270", "电焊工"));
                _workType.Add(new KeyValuePair<string, string>("280", "爆破工"));
                _workType.Add(new KeyValuePair<string, string>("290", "除尘工"));
                _workType.Add(new KeyValuePair<string, string>("300", "测量放线工"));
                _workType.Add(new KeyValuePair<string, string>("310", "线路架设工"));
                _workType.Add(new KeyValuePair<string, string>("320", "古建筑传统石工"));
                _workType.Add(new KeyValuePair<string, string>("330", "古建筑传统瓦工"));
                _workType.Add(new KeyValuePair<string, string>("340", "古建筑传统彩画工"));
                _workType.Add(new KeyValuePair<string, string>("350", "古建筑传统木工"));
                _workType.Add(new KeyValuePair<string, string>("360", "古建筑传统油工"));
                _workType.Add(new KeyValuePair<string, string>("380", "金属工"));
                _workType.Add(new KeyValuePair<string, string>("900", "管理人员"));
                _workType.Add(new KeyValuePair<string, string>("390", "杂工"));
                _workType.Add(new KeyValuePair<string, string>("1000", "其它"));

            }
        }

        /// <summary>
        /// 根据工作类型获取工作角色
        /// </summary>
        /// <param name="roleName">工作类型</param>
        public string GetWorkRole(String roleName)
        {
            // Three outcomes: null input gives null, the two recognised names give "10" or "20",
            // and any other text gives an empty string rather than null.
            if (roleName == null)
                return null;
            if (roleName == "管理人员")
                return "10";
            else if (roleName == "建筑工人")
                return "20";
            return string.Empty;
        }

        /// <summary>
        /// 根据政治面貌名称获取code
        /// </summary>
        public string GetPoliticsType(String typeName)
        {
            if (typeName == null)
                return null;
            typeName = typeName.Replace("(", "（");
            typeName = typeName.Replace(")", "）");
            // Only names in the thirteen-entry table resolve. For example, "群众" gives "13", and
            // unrecognised text gives null.
            InitPoliticsType();
            if (_politicsType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Value == null)
                return null;
            return _politicsType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Key;
        }

        /// <summary>
        /// 建筑工人政治面貌初始化
        /// </summary>
        public void InitPoliticsType()
        {
            if (_politicsType == null)
            {
                _politicsType = new List<KeyValuePair<string, string>>();
                _politicsType.Add(new KeyValuePair<string, string>("01", "中共党员"));
                _politicsType.Add(new KeyValuePair<string, string>("02", "中共预备党员"));
                _politicsType.Add(new KeyValuePair<string, string>("03", "共青团员"));
                _politicsType.Add(new KeyValuePair<string, string>("04", "民革党员"));
                _politicsType.Add(new KeyValuePair<string, string>("05", "民盟盟员"));
                _politicsType.Add(new KeyValuePair<string, string>("06", "民建会员"));
                _politicsType.Add(new KeyValuePair<string, string>("07", "民进会员"));
                _politicsType.Add(new KeyValuePair<string, string>("08", "农工党党员"));
                _politicsType.Add(new KeyValuePair<string, string>("09", "致公党党员"));
                _politicsType.Add(new KeyValuePair<string, string>("10", "九三学社社员"));
                _politicsType.Add(new KeyValuePair<string, string>("11", "台盟盟员"));
                _politicsType.Add(new KeyValuePair<string, string>("12", "无党派人士"));
                _politicsType.Add(new KeyValuePair<string, string>("13", "群众"));
            }
        }

        /// <summary>
        /// 根据文化程度名称获取code
        /// </summary>
        public string GetCultureLevelType(String typeName)
        {
            if (typeName == null)
                return null;
            typeName = typeName.Replace("(", "（");
            typeName = typeName.Replace(")", "）");
            InitCultureLevelType();
            if (_cultureLevelType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Value == null)
                return null;
            return _cultureLevelType.Find((KeyValuePair<string, string> o) => o.Value.ToString() == typeName).Key;
        }

        /// <summary>
        /// 建筑工人文化程度初始化
        /// </summary>
        public void InitCultureLevelType()
        {
            // Only five levels are listed; a level outside them, such as a higher-education name,
            // has no entry and its lookup returns null.
            if (_cultureLevelType == null)
            {
                _cultureLevelType = new List<KeyValuePair<string, string>>();
                _cultureLevelType.Add(new KeyValuePair<string, string>("01", "小学"));
                _cultureLevelType.Add(new KeyValuePair<string, string>("02", "初中"));
                _cultureLevelType.Add(new KeyValuePair<string, string>("03", "高中"));
                _cultureLevelType.Add(new KeyValuePair<string, string>("04", "中专"));
                _cultureLevelType.Add(new KeyValuePair<string, string>("05", "大专"));
            }
        }

        /// <summary>
        /// 根据合同期限类型获取编码
        /// </summary>
        /// <param name="value">合同期限类型</param>
        public string GetWorkerContractType(String value)
        {
            // Null and empty both give null. Only the exact text "固定期限合同" gives "0"; any other
            // non-empty text, even an unrecognised one, gives "1".
            if (string.IsNullOrEmpty(value))
                return null;
            if (value == "固定期限合同")
                return "0";
            return "1";
        }

        /// <summary>
        /// 根据编码获取对应地区列表第一项
        /// </summary>
        /// <param name="code">地区编码</param>
        public AreaInfo GetAreaInfo(String code)
        {
            // Reading AreaInfos loads the area list on first use. FirstOrDefault returns null when
            // no area has this code, including when code is null, since every stored code comes
            // from an int.
            return (from o in AreaInfos where o.Code == code select o).FirstOrDefault();
        }

        public List<AreaInfo> AreaInfos
        {
            get
            {
                // Loads only while the static list is null. If parsing produced an empty but
                // non-null list, later calls return that empty list without trying again.
                if (_areaCode == null)
                    InitGB2260();
                return _areaCode;
            }
        }

        /// <summary>
        /// 省市区编码
        /// </summary>
        private void InitGB2260()
        {
            // Returns early when a populated list already exists, so a repeat call does not
            // duplicate entries.
            if (_areaCode != null && _areaCode.Count > 0)
                return;
            _areaCode = new List<AreaInfo>();
            String strPam = Utility.ReadEmbedTextFile("GB2260.json");
            // The embedded file is read as plain text rather than parsed as JSON. Splitting on
            // line breaks and commas gives one code:name pair per piece, so a name containing a
            // comma or colon is cut apart.
            string[] areaArray = strPam.Split(new char[] { '\r', '\n', ',' }, StringSplitOptions.RemoveEmptyEntries);
            List<KeyValuePair<string, int>> areaKeyValuePair = new List<KeyValuePair<string, int>>();
            foreach (string item in areaArray)
            {
                // A piece is used only when a colon appears after its first character and
                // splitting gives exactly two parts. The first part, with quotes removed, must
                // parse as an int or int.Parse throws; the second becomes the name.
                if (item.IndexOf(':') > 0)
                {
                    string[] itemArray = item.Split(':');
                    if (itemArray.Length == 2)
                    {
                        areaKeyValuePair.Add(new KeyValuePair<string, int>(itemArray[1].Replace("\"", "").Trim(), int.Parse(itemArray[0].Replace("\"", "").Trim())));
                    }
                }
            }
            //添加省
            foreach (KeyValuePair<string, int> item in areaKeyValuePair)
            {
                // A code divisible by 10000 is a province (level 1). For example, 440000 is level
                // 1, and its FullName is just its own name.
                if (item.Value % 100 == 0 && item.Value % 10000 == 0)
                    _areaCode.Add(new AreaInfo { Code = item.Value.ToString(), Name = item.Key, FullName = item.Key, Level = 1 });
            }
            //添加市
            foreach (KeyValuePair<string, int> item in areaKeyValuePair)
            {
                // Divisible by 100 but not by 10000 means a city. For example, 440100 gives 440100
                // / 10000 = 44, so it looks up parent "440000" at level 1.
                if (item.Value % 100 == 0 && item.Value % 10000 > 0)
                {
                    // FullName is read directly from the Find result, so each city needs its
                    // province in the file. Without it, this line throws NullReferenceException.
                    string faName = _areaCode.Find((AreaInfo o) => o.Code == (item.Value / 10000).ToString() + "0000" && o.Level == 1).FullName;
                    _areaCode.Add(new AreaInfo { Code = item.Value.ToString(), Name = item.Key, FullName = faName + "-" + item.Key, Level = 2 });
                }
            }
            //添加地区
            foreach (KeyValuePair<string, int> item in areaKeyValuePair)
            {
                // Any code not divisible by 100 is a district. For example, 440103 gives 440103 /
                // 100 = 4401, so it looks up city "440100" at level 2.
                if (item.Value % 100 > 0)
                {
                    string faName = string.Empty;

                    AreaInfo faInfo = _areaCode.Find((AreaInfo o) => o.Code == (item.Value / 100).ToString() + "00" && o.Level == 2);
                    // When no city exists, as for areas placed directly under a province, the
                    // province is tried next. For example, 110101 falls back to "110000".
                    if (faInfo != null)
                    {
                        faName = faInfo.FullName;
                    }
                    else
                    {
                        AreaInfo _faInfo = _areaCode.Find((AreaInfo o) => o.Code == (item.Value / 10000).ToString() + "0000" && o.Level == 1);
                        if (_faInfo != null)
                        {
                            faName = _faInfo.FullName;
                        }
                    }

                    // If neither parent is found, faName stays empty and FullName starts with "-".
                    // Because provinces, cities and districts are added in three passes, each
                    // parent is already present when its children look it up.
                    _areaCode.Add(new AreaInfo { Code = item.Value.ToString(), Name = item.Key, FullName = faName + "-" + item.Key, Level = 3 });
                }
            }
            // Clears only the temporary pair list; _areaCode keeps all the built entries.
            areaKeyValuePair.Clear();
        }

        /// <summary>
        /// 阻塞式调用 web api 接口
        /// </summary>
        /// <param name="requestSerialCode">请求唯一标识码（接口返回的code值或终审返回的id）</param>
        protected string AsyncInterface(String requestSerialCode)
        {
            // Uses the shared _TimeOut; the overload taking a timeout is for calls that need a
            // different limit.
            WebUtils unils = GetWebUnils();
            RequestData<string> _requestData = new RequestData<string>(requestSerialCode);
            string requestJson = ToJson(_requestData);
            // The serial code is wrapped in RequestData and serialised to JSON. That JSON goes
            // into a request named "AsyncHandleResult.Query", which Utility builds, and is then
            // flattened into sorted form fields for the POST.
            RequestParameter request = GetRequestParameter("AsyncHandleResult.Query", requestJson);
            IDictionary<string, string> DataCollection = EntityToDictionary(request);
            // DoPost runs on the calling thread and blocks it until the response arrives or the
            // timeout ends. On the UI thread this freezes the form, so callers usually go through
            // RunOnNewThread.
            HttpResult result = unils.DoPost(Utility.Url, DataCollection);
            // StatusCode is compared as the string "200", so any other status, including another
            // 2xx, takes the error path.
            if (result.StatusCode != "200")
            {
                // An HTTP failure is returned as text rather than thrown. For example, a 500 with
                // status text "Error" returns "【500】:Error", so callers must tell this prefix
                // apart from a normal response body.
                return $"【{result.StatusCode}】:{result.StatusText}";
            }
            return result.HttpBody;
        }

        /// <summary>
        /// 获取Web统一入口
        /// </summary>
        protected WebUtils GetWebUnils()
        {
            return GetWebUnils(_TimeOut);
        }

        /// <summary>
        /// 获取Web统一入口
        /// </summary>
        /// <param name="timeOut">超时时间（毫秒）</param>
        protected WebUtils GetWebUnils(int timeOut)
        {
            // Builds a new WebUtils on every call with the given timeout; instances are not cached
            // or shared.
            return new WebUtils() { TimeOut = timeOut };
        }

        /// <summary>
        /// 获取请求参数
        /// </summary>
        internal RequestParameter GetRequestParameter(String method, string json)
        {
            // Delegates to Utility, which builds the request for the given method name and JSON
            // payload. BuildSHA256Sign and EntityToDictionary then take the RequestParameter it
            // returns.
            return Utility.GetRequestParameter(method, json);
        }

        protected override void Dispose(bool disposing)
        {
            // Standard designer disposal: components is disposed only on an explicit Dispose and
            // when a container exists, and base.Dispose always runs last.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer-generated layout for the base form. Derived forms add their own controls on top
        /// of these size and scaling settings.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // BaseForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(208, 47);
            this.Name = "BaseForm";
            this.Text = "BaseForm";
            this.ResumeLayout(false);

        }
    }
}
