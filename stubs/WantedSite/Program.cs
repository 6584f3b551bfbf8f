// Stand-in for the public security ministry's web site of wanted persons, which VisitorManagement's
// WantedDAL reads: list pages <list>/index.html (then index_2.html, … linked by "下一页" with an absolute address) whose links
// "<name>通缉令" lead to detail pages with one "label：value" line per field. The persons come from
// data/wanted.txt (tab-separated: list, name, gender, accent, birthday, ID number, height, wanted
// date, address, body marks); started by scripts/wantedsite.sh on 127.0.0.1 with settings.json.
using System.Net;
using System.Text;
using System.Text.Json;
using System.Text.RegularExpressions;

namespace WantedSiteStandIn
{
    class Settings
    {
        public int Port { get; set; } = 18082;
        public int PageSize { get; set; } = 2;
        public string DataFolder { get; set; } = "data";
    }

    static class Program
    {
        static readonly string[] Labels = { "性别", "方言口音", "出生日期", "身份证号码", "身高", "通缉时间", "户籍地址", "体态特征" };

        static void Main(string[] args)
        {
            var settingsPath = args.Length > 0 ? args[0] : Path.Combine(AppContext.BaseDirectory, "settings.json");
            var settings = JsonSerializer.Deserialize<Settings>(File.ReadAllText(settingsPath));
            var dataFile = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(settingsPath)), settings.DataFolder, "wanted.txt");
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + settings.Port + "/");
            listener.Start();
            Console.WriteLine("Wanted-persons site stand-in on http://127.0.0.1:" + settings.Port + "/");
            while (true)
            {
                var context = listener.GetContext();
                var persons = File.ReadAllLines(dataFile, Encoding.UTF8).Where(l => l.Trim().Length > 0 && !l.StartsWith("#")).Select(l => l.Split('\t')).ToList();
                string page = Page(context.Request.Url, persons, settings.PageSize);
                var bytes = Encoding.UTF8.GetBytes(page ?? "<html><body>404</body></html>");
                context.Response.StatusCode = page == null ? 404 : 200;
                context.Response.ContentType = "text/html; charset=utf-8";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        /// <summary>A list page (…/&lt;list&gt;/index.html, index_&lt;n&gt;.html) or a detail page (…/&lt;list&gt;/&lt;row&gt;.html); null when there is none.</summary>
        static string Page(Uri url, List<string[]> persons, int pageSize)
        {
            var m = Regex.Match(url.AbsolutePath, @"/(?<list>[^/]+)/(index(_(?<n>\d+))?|(?<row>\d+))\.html$");
            if (!m.Success) return null;
            string list = m.Groups["list"].Value;
            var rows = persons.Select((p, i) => (p, i)).Where(x => x.p[0] == list).ToList();
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>通缉令</title></head><body>\n");
            if (m.Groups["row"].Success)
            {
                var hit = rows.FirstOrDefault(x => x.i == int.Parse(m.Groups["row"].Value));
                if (hit.p == null) return null;
                html.Append("<h1>" + hit.p[1] + "通缉令</h1>\n");
                for (int f = 0; f < Labels.Length; f++)
                    html.Append("<p>" + Labels[f] + "：" + WebUtility.HtmlEncode(hit.p.Length > f + 2 ? hit.p[f + 2] : "") + "</p>\n");
            }
            else
            {
                int n = m.Groups["n"].Success ? int.Parse(m.Groups["n"].Value) : 1;
                if (rows.Count == 0 && n == 1) return html + "</body></html>";
                var shown = rows.Skip((n - 1) * pageSize).Take(pageSize).ToList();
                if (shown.Count == 0) return null;
                html.Append("<ul>\n");
                foreach (var x in shown) html.Append("<li><a href=\"" + x.i + ".html\">" + x.p[1] + "通缉令</a></li>\n");
                html.Append("</ul>\n<a href=\"index.html\">首页</a>\n");
                if (n * pageSize < rows.Count) html.Append("<a href=\"" + new Uri(url, "index_" + (n + 1) + ".html") + "\">下一页</a>\n");   // the next page's link is absolute
            }
            return html + "</body></html>";
        }
    }
}
