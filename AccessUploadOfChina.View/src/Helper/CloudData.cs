/*
 * Wraps each remote query endpoint in a static method that builds an anonymous parameter object,
 * serializes it to JSON and turns it, with the method name, into a key-sorted dictionary through
 * Utility before posting it to Utility.Url. Public methods take 1-based page numbers and send
 * pageIndex - 1; GetResultData adds the 1 back when it reads the reply. Most queries go through
 * the Request overloads, which share the static _Timeout and unpack the paged rows into a
 * QueryResult. QueryPayroll and CheckApi post directly and read the reply themselves.
 */
using AccessUploadOfChina.Service;
using AccessUploadOfChina.View.Models;
using TalvaRa.Http;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Remoting.Messaging;

namespace AccessUploadOfChina.View.Helper
{
    class CloudData
    {
        /// <summary>
        /// Timeout in milliseconds used by every Request call and shared by all of them. Request
        /// adds 3000 each time a post times out, so after two timeouts later requests wait 9000 ms,
        /// and nothing shown lowers it again.
        /// </summary>
        private static int _Timeout = 3000;
        #region Project

        /// <summary>
        /// 项目信息查询
        /// </summary>
        public static QueryResult<ProjectInfo> ProjectQuery(int pageIndex, int pageSize)
        {
            GetWebUnils();
            // Scoped by appId. A failed or non-zero reply gives an empty QueryResult, and a
            // success reply lacking any paging field gives null.
            return Request<ProjectInfo>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                appId = Utility.AppId
            }, "Project.Query");
        }
        #endregion

        #region WorkerAttendance

        /// <summary>
        /// These convenience overloads pass null for the filters they omit.
        /// </summary>
        public static QueryResult<DataList> WorkerAttendanceQuery(int pageIndex, int pageSize, DateTime dt)
        {
            return WorkerAttendanceQuery(pageIndex, pageSize, dt, null, null);
        }
        public static QueryResult<DataList> WorkerAttendanceQuery(int pageIndex, int pageSize, DateTime dt, string teamSysNo)
        {
            return WorkerAttendanceQuery(pageIndex, pageSize, dt, teamSysNo, null);
        }
        /// <summary>
        /// The ID card number is AES-encrypted with Utility.Appsecret before sending, and a null or
        /// empty one is sent as an empty string. The attendance date is sent as year-month-day with
        /// two-digit month and day.
        /// </summary>
        public static QueryResult<DataList> WorkerAttendanceQuery(int pageIndex, int pageSize, DateTime dt, string teamSysNo, string idCardNumber)
        {
            GetWebUnils();
            return Request<DataList>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                appId = Utility.AppId,
                attendanceDate = dt.ToString("yyyy-MM-dd"),
                teamSysNo = teamSysNo,
                attendanceType = "01",
                idCardNumber = string.IsNullOrEmpty(idCardNumber) ? string.Empty : Utility.AESEncrypt(idCardNumber, Utility.Appsecret)
            }, "WorkerAttendance.Query");
        }

        #endregion

        #region ProjectSubContractor
        /// <summary>
        /// Sends Utility.AppId under the member name projectCode rather than appId.
        /// </summary>
        public static QueryResult<ProjectSubContractorAdd> QueryBuilder(int pageIndex, int pageSize)
        {
            GetWebUnils();
            return Request<ProjectSubContractorAdd>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                projectCode = Utility.AppId
            }, "ProjectSubContractor.Query");
        }
        #endregion

        #region Team
        public static QueryResult<TeamInfo> TeamQuery(int pageIndex, int pageSize)
        {
            return TeamQuery(pageIndex, pageSize, null);
        }
        /// <summary>
        /// teamName is null when reached through the two-argument overload.
        /// </summary>
        public static QueryResult<TeamInfo> TeamQuery(int pageIndex, int pageSize, string teamName)
        {
            GetWebUnils();
            return Request<TeamInfo>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                appId = Utility.AppId,
                teamName = teamName
            }, "Team.Query");
        }
        #endregion

        #region Personnel

        public static QueryResult<ProjectWorkerUpdate> PersonnelQuery(int pageIndex, int pageSize)
        {
            return PersonnelQuery(pageIndex, pageSize, null, null);
        }
        public static QueryResult<ProjectWorkerUpdate> PersonnelQueryByTeam(int pageIndex, int pageSize, string teamSysNo)
        {
            return PersonnelQuery(pageIndex, pageSize, teamSysNo, null);
        }
        public static QueryResult<ProjectWorkerUpdate> PersonnelQueryByIdCard(int pageIndex, int pageSize, string idCard)
        {
            return PersonnelQuery(pageIndex, pageSize, null, idCard);
        }
        public static QueryResult<ProjectWorkerUpdate> PersonnelQuery(int pageIndex, int pageSize, string teamSysNo, string idCard)
        {
            // The timeout is built up to 10000 ms and passed to Request as its minimum. Request
            // posts on its own WebUtils with the larger of this and _Timeout, so this query waits
            // at least 10000 ms.
            WebUtils webUtils = GetWebUnils();
            webUtils.TimeOut = 5000;
            webUtils.TimeOut += 5000;
            return Request<ProjectWorkerUpdate>(Utility.ToJson(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                appId = Utility.AppId,
                teamSysNo = teamSysNo,
                idCardNumber = string.IsNullOrEmpty(idCard) ? string.Empty : Utility.AESEncrypt(idCard, Utility.Appsecret)
            }), "ProjectWorker.Query", webUtils.TimeOut);
        }
        #endregion

        #region
        /// <summary>
        /// Filters only by corpName and corpCode, which become JSON members of the same names; no
        /// appId is sent.
        /// </summary>
        public static QueryResult<CorpInfo> QueryCorpInfo(int pageIndex, int pageSize, string corpName, string corpCode)
        {
            GetWebUnils();
            return Request<CorpInfo>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                corpName,
                corpCode
            }, "Corp.Query");
        }

        /// <summary>
        /// idCardNumber goes to AESEncrypt as given, without the empty check used by the attendance
        /// and personnel queries.
        /// </summary>
        public static QueryResult<EntryExitInfo> QueryEntryExit(int pageIndex, int pageSize, string projectCode, string teamSysNo, string idCardNumber)
        {
            GetWebUnils();
            return Request<EntryExitInfo>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                teamSysNo = teamSysNo,
                projectCode = projectCode,
                idCardNumber = Utility.AESEncrypt(idCardNumber, Utility.Appsecret)
            }, "WorkerEntryExit.Query");
        }

        public static QueryResult<ContractInfo> QueryContractInfo(int pageIndex, int pageSize, string projectCode)
        {
            GetWebUnils();
            return Request<ContractInfo>(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                projectCode = projectCode
            }, "WorkerContract.Query");
        }
        /// <summary>
        /// Posts directly with the default 5000 ms WebUtils, outside Request and _Timeout, since it
        /// reads data as a single payroll object rather than a page of rows.
        /// </summary>
        public static QueryResult<PayrollInfo> QueryPayroll(int pageIndex, int pageSize, string projectCode, string payMonth, string teamSysNo, string corpName, string corpCode)
        {
            WebUtils webUtils = GetWebUnils();
            string json = Utility.ToJson(new
            {
                pageIndex = pageIndex - 1,
                pageSize = pageSize,
                projectCode = projectCode,
                payMonth = payMonth,
                teamSysNo = teamSysNo,
                corpName = corpName,
                corpCode = corpCode
            });
            var request = GetRequestParameter("Payroll.Query", json);
            var dict = EntityToDictionary(request);
            HttpResult res = webUtils.DoPost(Utility.Url, dict);
            if (res.StatusCode == "200")
            {
                JObject jObject = JsonConvert.DeserializeObject(res.HttpBody) as JObject;
                if (jObject["code"].ToString() == "0")
                {
                    QueryResult<PayrollInfo> queryResult = new QueryResult<PayrollInfo>();
                    if (jObject["code"].ToString() == "0")
                    {
                        List<PayrollInfo> lstPayrollInfo = new List<PayrollInfo> { };
                        // The single object is wrapped in a one-item list with fixed paging values
                        // (Total 0, PageIndex 1, PageSize 15, PageTotal 1) that are not read from
                        // the reply.
                        lstPayrollInfo.Add(jObject["data"].ToObject<PayrollInfo>());
                        queryResult.Total = 0;
                        queryResult.PageIndex = 1;
                        queryResult.PageSize = 15;
                        queryResult.PageTotal = 1;
                        queryResult.Data = lstPayrollInfo;
                        return queryResult;
                    }
                    else
                    {
                        return GetResultData<PayrollInfo>(jObject);
                    }
                }
                else
                {
                    // A non-zero code or a non-200 status yields an empty QueryResult without
                    // logging.
                    return new QueryResult<PayrollInfo>();
                }
            }
            else
            {
                return new QueryResult<PayrollInfo>();
            }
        }
        #endregion

        #region 通用
        /// <summary>
        /// Probes the credentials with a five-row Project.Query and returns a pair: [0] is "1" for
        /// usable or "0" for a recognised failure, and [1] is the text to show. Only the three
        /// matched server messages and a Timeout status set "0". Any other error code, status or
        /// message leaves the default "1" with empty text.
        /// </summary>
        public static string[] CheckApi()
        {
            string[] strs = new string[] { "1", string.Empty };
            WebUtils webUtils = GetWebUnils();
            string json = Utility.ToJson(new { pageIndex = 0, pageSize = 5, appId = Utility.AppId });
            var request = GetRequestParameter("Project.Query", json);
            var dict = EntityToDictionary(request);
            HttpResult res = webUtils.DoPost(Utility.Url, dict);
            if (res.StatusCode == "200")
            {
                JObject jObject = JsonConvert.DeserializeObject(res.HttpBody) as JObject;
                var code = jObject["code"]?.ToString() ?? string.Empty;
                // A blank code counts as success like "0", including one made only of white space,
                // since TrimEnd(null) strips white space.
                if (code.TrimEnd(null) != string.Empty && code != "0")
                {
                    string msg = jObject["message"]?.ToString() ?? string.Empty;
                    // Messages are matched by substring, so extra text around them still counts.
                    if (msg.Contains("appid无效"))
                    {
                        strs[0] = "0";
                        strs[1] = "账号错误";
                    }
                    else if (msg.Contains("timestamp校验错误"))
                    {
                        strs[0] = "0";
                        strs[1] = "电脑系统时间错误";
                    }
                    else if (msg.Contains("签名校验错误"))
                    {
                        strs[0] = "0";
                        strs[1] = "密钥错误";
                    }
                }
            }
            else if (res.StatusCode == "Timeout")
            {
                strs[0] = "0";
                strs[1] = "检查网络环境";
            }
            return strs;
        }

        private static QueryResult<T> Request<T>(object data, string apiParameter)
        {
            return Request<T>(Utility.ToJson(data), apiParameter);
        }
        private static QueryResult<T> Request<T>(string json, string apiParameter)
        {
            return Request<T>(json, apiParameter, 0);
        }
        /// <summary>
        /// Common path for queries: it posts with the larger of _Timeout and minTimeOut. On code
        /// "0" it returns GetResultData's paged result, and on any other code an empty QueryResult.
        /// On a non-200 status it logs the API, status and body to Utility.LogText and returns an
        /// empty result.
        /// </summary>
        private static QueryResult<T> Request<T>(string json, string apiParameter, int minTimeOut)
        {
            WebUtils webUtils = GetWebUnils();
            webUtils.TimeOut = Math.Max(_Timeout, minTimeOut);
            var request = GetRequestParameter(apiParameter, json);
            var dict = EntityToDictionary(request);
            HttpResult res = webUtils.DoPost(Utility.Url, dict);
            if (res.StatusCode == "200")
            {
                JObject jObject = JsonConvert.DeserializeObject(res.HttpBody) as JObject;
                if (jObject["code"].ToString() == "0")
                {
                    return GetResultData<T>(jObject);
                }
                else
                {
                    return new QueryResult<T>();
                }
            }
            else if (res.StatusCode == "Timeout")
            {
                // Each timeout lengthens the shared timeout by 3000 ms for all later requests,
                // e.g. from 3000 to 6000. This call still logs and returns an empty result.
                _Timeout += 3000;
            }
            Utility.LogText.AppendLine("HttpResponse\r\n API:" + apiParameter + " HttpCode:" + res.StatusCode + " HttpBody:" + res.HttpBody);
            return new QueryResult<T>();
        }
        /// <summary>
        /// Returns null, not an empty result, when the object is null, when the code is not "0", or
        /// when any of totalCount, pageIndex and pageSize is missing or not an integer.
        /// </summary>
        private static QueryResult<T> GetResultData<T>(JObject jObject)
        {
            if (jObject == null) { return null; }
            QueryResult<T> queryResult = new QueryResult<T>();
            if (jObject["code"].ToString() == "0")
            {
                int total, pageIndex, pageSize;
                if (int.TryParse(jObject["data"]?["totalCount"]?.ToString(), out total))
                {
                    if (int.TryParse(jObject["data"]?["pageIndex"]?.ToString(), out pageIndex))
                    {
                        if (int.TryParse(jObject["data"]?["pageSize"]?.ToString(), out pageSize))
                        {
                            queryResult.Total = total;
                            // The server's 0-based pageIndex becomes 1-based again for callers.
                            queryResult.PageIndex = pageIndex + 1;
                            queryResult.PageSize = pageSize;
                            // Rounds up, so a total of 23 with pageSize 10 gives 3 pages.
                            queryResult.PageTotal = (int)Math.Ceiling(total / (double)pageSize);
                            // Rows are read from data.rows and converted to List<T>.
                            queryResult.Data = jObject["data"]["rows"].ToObject<List<T>>();
                            return queryResult;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// These two methods are thin public wrappers over Utility that let other classes build the
        /// request and its key-sorted dictionary the same way.
        /// </summary>
        public static RequestParameter GetRequestParameter(string method, string json)
        {
            var request = Utility.GetRequestParameter(method, json);
            return request;
        }

        public static SortedDictionary<string, string> EntityToDictionary(RequestParameter request)
        {
            var result = Utility.EntityToDictionary(request, true);
            return result;
        }
        /// <summary>
        /// Each call creates a new WebUtils, defaulting to a 5000 ms timeout, so no instance is
        /// shared between requests.
        /// </summary>
        private static WebUtils GetWebUnils()
        {
            return GetWebUnils(5000);
        }
        private static WebUtils GetWebUnils(int timeOut)
        {
            WebUtils webUtils = new WebUtils { TimeOut = timeOut };
            return webUtils;
        }
        #endregion
    }
}
