// Stand-in for Microsoft SQL Server, started by scripts/sqlserver.sh:
//   SqlServer [settings.json]                       serves TDS on 127.0.0.1 (port, user and password from the settings file)
//   SqlServer script FILE DATABASE [settings.json]  runs a GO-separated script against a database, as sqlcmd -i does
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            var command = args.Length > 0 && !args[0].EndsWith(".json") ? args[0] : "serve";
            var settingsPath = args.LastOrDefault(a => a.EndsWith(".json")) ?? Path.Combine(AppContext.BaseDirectory, "settings.json");
            var settings = Settings.Load(settingsPath);
            switch (command)
            {
                case "serve":
                    var listener = new TcpListener(IPAddress.Loopback, settings.Port);
                    listener.Start();
                    Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + settings.Port + ", data in " + settings.DataFolder);
                    while (true)
                    {
                        var client = listener.AcceptTcpClient();
                        client.NoDelay = true;
                        new Thread(new TdsSession(client, settings).Run) { IsBackground = true }.Start();
                    }
                case "script":
                    var batches = Regex.Split(File.ReadAllText(args[1]), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase)
                        .Where(b => !string.IsNullOrWhiteSpace(b)).ToList();
                    return Run(settings, args[2], batches);
                default:
                    Console.Error.WriteLine("usage: SqlServer [serve|script FILE DATABASE] [settings.json]");
                    return 2;
            }
        }

        /// <summary>Runs batches in one session, printing errors; the exit code is the number of failed batches.</summary>
        static int Run(Settings settings, string database, List<string> batches)
        {
            var name = settings.FindDatabase(database);
            if (name == null) { Console.Error.WriteLine("Database '" + database + "' does not exist."); return 1; }
            using var session = new Session(settings, name);
            var failed = 0;
            foreach (var batch in batches)
            {
                if (session.RunBatch(batch, null, new TokenWriter(), false)) continue;
                failed++;
                Console.Error.WriteLine(session.LastError);
            }
            return failed;
        }
    }
}
