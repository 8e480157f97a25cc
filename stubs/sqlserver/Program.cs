// Stand-in for SQL Server: entry point of the TDS listener (settings, accept loop, column spellings from db/*.sql).
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

public static class Program
{
    public static string PgConn = Env("PG_CONN", "Host=127.0.0.1;Port=54330;Username=postgres;Database=selvoto;Pooling=false");
    public const string DateFormat = "dmy"; // a Spanish-language server's default date order
    static string schemaDir;
    public static Dictionary<string, string> SchemaNames = new(StringComparer.OrdinalIgnoreCase);

    static string Env(string name, string def) => Environment.GetEnvironmentVariable(name) is { Length: > 0 } v ? v : def;

    public static void Main()
    {
        int port = int.Parse(Env("SQL_PORT", "14330"));
        schemaDir = FindSchemaDir();
        LoadSchemaNames();
        // Connections are accepted on the loopback address only, on port 14330 unless SQL_PORT is
        // set, whereas a default SQL Server instance listens on TCP 1433.
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"listening on 127.0.0.1:{port}");
        Console.Out.Flush();
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            new Thread(() => { using (client) new Session(client.GetStream()).Run(); }) { IsBackground = true }.Start();
        }
    }

    /// <summary>The repository's db/ folder: walk up from the binary and the working directory.</summary>
    static string FindSchemaDir()
    {
        foreach (var start in new[] { AppContext.BaseDirectory, Directory.GetCurrentDirectory() })
            for (var d = new DirectoryInfo(start); d != null; d = d.Parent)
                if (Directory.Exists(Path.Combine(d.FullName, "db")) && Directory.Exists(Path.Combine(d.FullName, "stubs")))
                    return Path.Combine(d.FullName, "db");
        return "";
    }

    /// <summary>Identifiers as the schema files spell them (lower case → spelling).</summary>
    static void LoadSchemaNames()
    {
        try
        {
            if (string.IsNullOrEmpty(schemaDir) || !Directory.Exists(schemaDir)) return;
            var files = Directory.GetFiles(schemaDir, "*.sql", SearchOption.AllDirectories);
            var map = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var f in files.OrderBy(f => f))
                foreach (Match m in Regex.Matches(File.ReadAllText(f), @"""([^""]+)""|[A-Za-z_\u00C0-\u024F][A-Za-z0-9_\u00C0-\u024F]*"))
                {
                    var w = m.Groups[1].Success ? m.Groups[1].Value : m.Value;
                    if (w.Any(char.IsUpper) && !map.ContainsKey(w)) map[w] = w;
                }
            SchemaNames = map;
        }
        catch (Exception ex) { Console.Error.WriteLine("schema names: " + ex.Message); }
    }
}
