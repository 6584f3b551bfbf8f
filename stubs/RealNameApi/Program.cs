// Stand-in for the national construction real-name platform's web API (POST /open.api) and for the
// time service (POST /WebAPI/Login/GetServerDateTime), started by scripts/realnameapi.sh. It checks
// appid, timestamp and sign as the client computes them, keeps what it is sent in a JSON file, and
// answers Add and Update with a requestSerialCode whose result AsyncHandleResult.Query gives.
// Its project and account come from settings.json.
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using System.Text.Json.Nodes;
using System.Text.RegularExpressions;
using System.Web;

namespace RealNameApiStandIn
{
    class Settings
    {
        public int Port { get; set; } = 18081;
        public string AppId { get; set; }
        public string AppSecret { get; set; }
        public string ProjectName { get; set; }
        public string ContractorCorpCode { get; set; }
        public string ContractorCorpName { get; set; }
        public int AsyncDelaySeconds { get; set; }
        public int ClockOffsetSeconds { get; set; }
        public string DataFolder { get; set; } = "data";
    }

    /// <summary>What the platform holds, kept in data/state.json.</summary>
    class State
    {
        public Dictionary<string, List<JsonObject>> Lists { get; set; } = new Dictionary<string, List<JsonObject>>();
        public Dictionary<string, JsonObject> Results { get; set; } = new Dictionary<string, JsonObject>();
        public int Next { get; set; }

        public List<JsonObject> this[string name] => Lists.TryGetValue(name, out var list) ? list : Lists[name] = new List<JsonObject>();
    }

    class ApiError : Exception
    {
        public JsonNode Data;
        public ApiError(string message, JsonNode data = null) : base(message) { Data = data; }
    }

    static class Program
    {
        static Settings settings;
        static State state;
        static string statePath;
        static readonly object gate = new object();

        static void Main(string[] args)
        {
            var settingsPath = args.Length > 0 ? args[0] : Path.Combine(AppContext.BaseDirectory, "settings.json");
            settings = JsonSerializer.Deserialize<Settings>(File.ReadAllText(settingsPath));
            var folder = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(settingsPath)), settings.DataFolder);
            Directory.CreateDirectory(folder);
            statePath = Path.Combine(folder, "state.json");
            state = File.Exists(statePath) ? JsonSerializer.Deserialize<State>(File.ReadAllText(statePath)) : new State();
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + settings.Port + "/");
            listener.Start();
            Console.WriteLine("Real-name platform stand-in on http://127.0.0.1:" + settings.Port + "/open.api");
            while (true)
            {
                var context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Serve(context));
            }
        }

        static DateTime Now => DateTime.Now.AddSeconds(settings.ClockOffsetSeconds);

        static void Serve(HttpListenerContext context)
        {
            string body;
            using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8)) body = reader.ReadToEnd();
            string answer;
            if (context.Request.Url.AbsolutePath.EndsWith("/GetServerDateTime", StringComparison.OrdinalIgnoreCase))
                answer = "\"" + Now.ToString("yyyy-MM-dd HH:mm:ss") + "\"";
            else
            {
                JsonObject reply;
                lock (gate)
                {
                    try { reply = Reply("0", "success", Handle(HttpUtility.ParseQueryString(body))); }
                    catch (ApiError e) { reply = Reply("-1", e.Message, e.Data); }
                    catch (Exception e) { reply = Reply("-1", "请求数据格式错误: " + e.Message, null); }
                }
                answer = reply.ToJsonString(new JsonSerializerOptions { Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping });
            }
            var bytes = Encoding.UTF8.GetBytes(answer);
            context.Response.ContentType = "application/json; charset=utf-8";
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        static JsonObject Reply(string code, string message, JsonNode data) =>
            new JsonObject { ["code"] = code, ["message"] = message, ["data"] = data };

        /// <summary>Checks the request as the client signs it, then runs its method.</summary>
        static JsonNode Handle(System.Collections.Specialized.NameValueCollection form)
        {
            string F(string name) => form[name] ?? string.Empty;
            if (F("appid") != settings.AppId) throw new ApiError("appid无效");
            if (!DateTime.TryParseExact(F("timestamp"), "yyyyMMddHHmmss", null, System.Globalization.DateTimeStyles.None, out var stamp)
                || Math.Abs((stamp - Now).TotalMinutes) > 10)
                throw new ApiError("timestamp校验错误");
            var signed = ("appid=" + F("appid") + "&corpsign=" + F("corpsign") + "&data=" + F("data") + "&format=" + F("format") + "&method=" + F("method")
                + "&nonce=" + F("nonce") + "&timestamp=" + F("timestamp") + "&version=" + F("version") + "&appsecret=" + settings.AppSecret).ToLower();
            var sign = Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(signed))).ToLower();
            if (sign != F("sign")) throw new ApiError("签名校验错误");
            var data = JsonNode.Parse(string.IsNullOrEmpty(F("data")) ? "{}" : F("data")).AsObject();
            JsonNode result;
            switch (F("method"))
            {
                case "Project.Query": result = Page(data, new[] { Project() }); break;
                case "ProjectSubContractor.Query": result = Page(data, state["corps"]); break;
                case "Corp.Query":
                    result = Page(data, state["corps"].Where(c => Matches(c, "corpName", Get(data, "corpName")) && Matches(c, "corpCode", Get(data, "corpCode"))));
                    break;
                case "ProjectSubContractor.Add":
                    CheckProject(data);
                    state["corps"].Add(Lower(data));
                    result = Async(F("method"), "20", "");
                    break;
                case "Team.Add": result = TeamAdd(data, F("method")); break;
                case "Team.Update":
                    var team = state["teams"].FirstOrDefault(t => Get(t, "teamSysNo") == Get(data, "teamSysNo"));
                    if (team == null) { result = Async(F("method"), "10", "未找到该班组"); break; }
                    foreach (var field in Lower(data).Where(f => f.Value != null)) team[field.Key] = field.Value.DeepClone();
                    result = Async(F("method"), "20", "");
                    break;
                case "Team.Query":
                    result = Page(data, state["teams"].Where(t => Matches(t, "teamName", Get(data, "teamName")) && Matches(t, "teamSysNo", Get(data, "teamSysNo"))));
                    break;
                case "ProjectWorker.Add": result = WorkerAdd(data, F("method")); break;
                case "ProjectWorker.Update": result = WorkerUpdate(data, F("method")); break;
                case "ProjectWorker.Query":
                    result = Page(data, state["workers"].Where(w => Matches(w, "teamSysNo", Get(data, "teamSysNo")) && Matches(w, "idCardNumber", Get(data, "idCardNumber"))));
                    break;
                case "WorkerEntryExit.Add": result = EntryExit(data, F("method")); break;
                case "WorkerEntryExit.Query":
                    result = Page(data, state["entryexits"].Where(e => Matches(e, "teamSysNo", Get(data, "teamSysNo")) && Matches(e, "idCardNumber", Get(data, "idCardNumber"))));
                    break;
                case "WorkerAttendance.Add":
                    CheckProject(data);
                    foreach (var row in Items(data, "DataList")) state["attendances"].Add(With(row, "teamSysNo", Get(data, "TeamSysNo")));
                    result = null;
                    break;
                case "WorkerAttendance.Query":
                    var day = Get(data, "attendanceDate");
                    result = Page(data, state["attendances"].Where(a => (Get(a, "date") ?? "").StartsWith(day ?? "")
                        && Matches(a, "teamSysNo", Get(data, "teamSysNo")) && Matches(a, "idCardNumber", Get(data, "idCardNumber"))));
                    break;
                case "WorkerContract.Add": result = ContractAdd(data, F("method")); break;
                case "WorkerContract.Query": result = Page(data, state["contracts"]); break;
                case "Payroll.Add":
                    CheckProject(data);
                    state["payrolls"].RemoveAll(p => Get(p, "payMonth") == Get(data, "PayMonth") && Get(p, "teamSysNo") == Get(data, "TeamSysNo"));
                    state["payrolls"].Add(Lower(data));
                    result = Async(F("method"), "20", "");
                    break;
                case "Payroll.Query":
                    result = state["payrolls"].FirstOrDefault(p => Matches(p, "payMonth", Get(data, "payMonth")) && Matches(p, "teamSysNo", Get(data, "teamSysNo")))?.DeepClone()
                        ?? new JsonObject { ["payMonth"] = Get(data, "payMonth"), ["detailList"] = new JsonArray() };
                    break;
                case "AsyncHandleResult.Query":
                    var code = Get(data, "requestSerialCode") ?? "";
                    if (!state.Results.TryGetValue(code, out var stored)) throw new ApiError("requestSerialCode不存在");
                    var ready = DateTime.Parse((string)stored["ready"]) <= DateTime.Now;
                    result = new JsonObject { ["status"] = ready ? (string)stored["status"] : "0", ["result"] = ready ? (string)stored["result"] : "", ["requestSerialCode"] = code };
                    break;
                default: throw new ApiError("method不存在: " + F("method"));
            }
            File.WriteAllText(statePath, JsonSerializer.Serialize(state));
            return result;
        }

        static JsonObject Project() => new JsonObject
        {
            ["projectCode"] = settings.AppId, ["name"] = settings.ProjectName,
            ["contractorCorpCode"] = settings.ContractorCorpCode, ["contractorCorpName"] = settings.ContractorCorpName,
        };

        static void CheckProject(JsonObject data)
        {
            if (!string.Equals(Get(data, "projectCode"), settings.AppId, StringComparison.OrdinalIgnoreCase)) throw new ApiError("未找到该项目");
        }

        /// <summary>A requestSerialCode named after its method, the way the client tells them apart.</summary>
        static JsonObject Async(string method, string status, string result)
        {
            var name = method == "ProjectWorker.Update" ? "projectWorker-update" : method.ToLowerInvariant().Replace('.', '-');
            var code = name + "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + "-" + (++state.Next);
            state.Results[code] = new JsonObject
            {
                ["status"] = status, ["result"] = result,
                ["ready"] = DateTime.Now.AddSeconds(settings.AsyncDelaySeconds).ToString("o"),
            };
            return new JsonObject { ["requestSerialCode"] = code };
        }

        static JsonObject TeamAdd(JsonObject data, string method)
        {
            CheckProject(data);
            var name = Get(data, "teamName");
            if (state["teams"].Any(t => Get(t, "teamName") == name)) return Async(method, "10", "班组已存在!");
            var teamSysNo = (100000 + state["teams"].Count + 1).ToString();
            state["teams"].Add(With(Lower(data), "teamSysNo", teamSysNo));
            return Async(method, "20", new JsonObject { ["teamSysNo"] = teamSysNo }.ToJsonString());
        }

        static JsonObject WorkerAdd(JsonObject data, string method)
        {
            CheckProject(data);
            var errors = new List<string>();
            foreach (var worker in Items(data, "WorkerList"))
            {
                Validate(worker, true);
                var idCard = Get(worker, "idCardNumber");
                if (state["workers"].Any(w => Get(w, "idCardNumber") == idCard))
                {
                    errors.Add("项目中已存在身份证为" + Decrypt(idCard) + "的工人");
                    continue;
                }
                var stored = Lower(worker);
                foreach (var key in new[] { "projectCode", "corpCode", "corpName", "teamSysNo", "teamName" }) stored[key] = Get(data, key);
                state["workers"].Add(stored);
            }
            return errors.Count == 0 ? Async(method, "20", "") : Async(method, "10", string.Join(";", errors));
        }

        static JsonObject WorkerUpdate(JsonObject data, string method)
        {
            CheckProject(data);
            Validate(data, false);
            var worker = state["workers"].FirstOrDefault(w => Get(w, "idCardNumber") == Get(data, "idCardNumber"));
            if (worker == null) return Async(method, "10", "未找到该工人");
            foreach (var field in Lower(data).Where(f => f.Value != null)) worker[field.Key] = field.Value.DeepClone();
            return Async(method, "20", "");
        }

        /// <summary>The field checks whose messages the client looks for.</summary>
        static void Validate(JsonObject worker, bool add)
        {
            string Fail(string field, string message) => throw new ApiError("[" + field + "]" + message);
            var image = Get(worker, "headImage") ?? "";
            if (add && image.Length > 0 && image.Substring(image.IndexOf(',') + 1).Length * 3 / 4 > 50 * 1024) Fail("headImage", "大小超过限制50KB");
            var idCard = Get(worker, "idCardNumber");
            if (string.IsNullOrEmpty(idCard)) Fail("idCardNumber", "不能为空");
            if (Get(worker, "idCardType") != "01") Fail("idCardType", "异常,目前只支持身份证类型的证件");
            if (!Regex.IsMatch(Decrypt(idCard) ?? "", @"^\d{17}[\dXx]$")) Fail("idCardNumber", "值不正确,请用有效身份证号码,且用AES加密");
            var phone = Get(worker, "cellPhone");
            if (!string.IsNullOrEmpty(phone) && !Regex.IsMatch(phone, @"^1\d{10}$")) Fail("cellPhone", "格式不正确");
            if (string.IsNullOrEmpty(Get(worker, "workType"))) Fail("workType", "不能为空");
            if (Get(worker, "workRole") != "10" && Get(worker, "workRole") != "20") Fail("workRole", "超出范围");
        }

        static JsonObject EntryExit(JsonObject data, string method)
        {
            CheckProject(data);
            var errors = new List<string>();
            foreach (var row in Items(data, "WorkerList"))
            {
                var idCard = Get(row, "idCardNumber");
                var entry = Get(row, "type") == "1";
                if (!state["workers"].Any(w => Get(w, "idCardNumber") == idCard)) { errors.Add("工人未进场或未找到该工人"); continue; }
                var last = state["entryexits"].LastOrDefault(e => Get(e, "idCardNumber") == idCard);
                if (last != null && (Get(last, "type") == "1") == entry) { errors.Add(entry ? "已经进场不能重复进场" : "已经退场不能重复退场"); continue; }
                if (last == null && !entry) { errors.Add("工人未进场或未找到该工人"); continue; }
                state["entryexits"].Add(With(With(Lower(row), "teamSysNo", Get(data, "teamSysNo")), "projectCode", settings.AppId));
            }
            return errors.Count == 0 ? Async(method, "20", "") : Async(method, "10", string.Join(";", errors));
        }

        static JsonObject ContractAdd(JsonObject data, string method)
        {
            CheckProject(data);
            var errors = new List<string>();
            foreach (var contract in Items(data, "ContractList"))
            {
                if (state["contracts"].Any(c => Get(c, "idCardNumber") == Get(contract, "idCardNumber"))) { errors.Add("工人已存在合同!"); continue; }
                state["contracts"].Add(With(Lower(contract), "projectCode", settings.AppId));
            }
            return errors.Count == 0 ? Async(method, "20", "") : Async(method, "10", string.Join(";", errors));
        }

        // ----- JSON helpers: the client names fields in PascalCase or camelCase -----

        static string Get(JsonObject o, string name)
        {
            var field = o.FirstOrDefault(f => string.Equals(f.Key, name, StringComparison.OrdinalIgnoreCase));
            return field.Value is JsonValue v ? v.ToString() : null;
        }

        static IEnumerable<JsonObject> Items(JsonObject o, string name) =>
            (o.FirstOrDefault(f => string.Equals(f.Key, name, StringComparison.OrdinalIgnoreCase)).Value as JsonArray ?? new JsonArray()).OfType<JsonObject>();

        static bool Matches(JsonObject o, string name, string wanted) => string.IsNullOrEmpty(wanted) || Get(o, name) == wanted;

        /// <summary>A copy with camelCase field names, as the platform answers them.</summary>
        static JsonObject Lower(JsonObject o)
        {
            var copy = new JsonObject();
            foreach (var f in o) copy[char.ToLowerInvariant(f.Key[0]) + f.Key.Substring(1)] = f.Value?.DeepClone();
            return copy;
        }

        static JsonObject With(JsonObject o, string name, string value)
        {
            o[name] = value;
            return o;
        }

        static JsonObject Page(JsonObject query, IEnumerable<JsonObject> rows)
        {
            var all = rows.ToList();
            int.TryParse(Get(query, "pageIndex"), out var index);
            if (!int.TryParse(Get(query, "pageSize"), out var size) || size <= 0) size = 10;
            var page = new JsonArray(all.Skip(index * size).Take(size).Select(r => (JsonNode)r.DeepClone()).ToArray());
            return new JsonObject { ["pageIndex"] = index, ["pageSize"] = size, ["totalCount"] = all.Count, ["rows"] = page };
        }

        /// <summary>ID numbers travel AES-encrypted with the account's secret (key, and its first 16 bytes as IV).</summary>
        static string Decrypt(string text)
        {
            try
            {
                using var aes = Aes.Create();
                aes.Key = Encoding.UTF8.GetBytes(settings.AppSecret);
                aes.IV = aes.Key.Take(16).ToArray();
                var bytes = Convert.FromBase64String(text);
                return Encoding.UTF8.GetString(aes.DecryptCbc(bytes, aes.IV));
            }
            catch (Exception) { return null; }
        }
    }
}
