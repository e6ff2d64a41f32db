// Stand-in for PROJECT complete, the Windows marking program RENLEZA hands its CSVs to. Started as
// `ProjectComplete.exe /batch "<batch file>"`, it records its command line, the batch file and the
// CSVs its lines name on stdout and in ProjectComplete.exe.log beside it. A batch line reads
// `<export group>;<import configuration file>;<CSV file>`.
// `--install` registers it where RENLEZA looks: the executable under
// HKLM\SOFTWARE\WOW6432Node\Phoenix Contact\PROJECT complete\COMMON (CPM) in Mono's registry, and
// %LOCALAPPDATA%\Phoenix Contact\PROJECT complete\marking\CurrentPaths.xml naming its folder of
// import configurations (Application.Transfer.Settings), which it fills with one per export group.
namespace ProjectCompleteStandin
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Xml.Linq;
    using Microsoft.Win32;

    internal static class Program
    {
        private static int Main(string[] args)
        {
            string exe = typeof(Program).Assembly.Location;
            if (args.SequenceEqual(new[] { "--install" }))
            {
                Install(exe);
                return 0;
            }

            var log = new StringWriter();
            log.WriteLine($"PROJECT complete stand-in started {DateTime.Now:s} with {args.Length} arguments:");
            foreach (string arg in args) log.WriteLine($"  {arg}");
            int batchAt = Array.IndexOf(args, "/batch") + 1;
            string batch = batchAt > 0 && batchAt < args.Length ? args[batchAt] : null;
            if (batch == null)
            {
                log.WriteLine("started without a batch file");
            }
            else if (File.Exists(batch))
            {
                foreach (string line in File.ReadAllLines(batch))
                {
                    string[] parts = line.Split(new[] { ';' }, 3);
                    if (parts.Length < 3) { log.WriteLine($"batch line not understood: {line}"); continue; }
                    log.WriteLine($"{parts[0]}: import configuration {parts[1]} ({(File.Exists(parts[1]) ? "found" : "not found")})");
                    string[] rows = File.Exists(parts[2]) ? File.ReadAllLines(parts[2]) : null;
                    log.WriteLine(rows == null ? $"  CSV {parts[2]} not found" : $"  CSV {parts[2]}: {Math.Max(rows.Length - 1, 0)} rows");
                    foreach (string row in rows ?? new string[0]) log.WriteLine($"    {row}");
                }
            }
            else
            {
                log.WriteLine($"batch file {batch} not found");
            }

            Console.Write(log);
            File.AppendAllText(exe + ".log", log.ToString());
            return 0;
        }

        private static void Install(string exe)
        {
            Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Phoenix Contact\PROJECT complete\COMMON", "CPM", exe);
            // RENLEZA expands %LOCALAPPDATA%, which start.sh sets to Mono's local application data.
            string localAppData = Environment.GetEnvironmentVariable("LOCALAPPDATA") ?? Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string marking = Path.Combine(localAppData, "Phoenix Contact", "PROJECT complete", "marking");
            string transfer = Path.Combine(marking, "Transfer");
            Directory.CreateDirectory(transfer);
            foreach (string group in new[] { "devices", "terminals", "plc", "wires" })
            {
                string file = Path.Combine(transfer, group + ".xml");
                if (!File.Exists(file)) new XElement("ImportConfiguration", new XAttribute("for", group)).Save(file);
            }

            new XElement("PersistenceLocationProvider",
                new XElement("Location", new XAttribute("id", "Application.Transfer.Settings"),
                    new XElement("Path", "Transfer"), new XElement("AbsolutePath", transfer))).Save(Path.Combine(marking, "CurrentPaths.xml"));
            Console.WriteLine($"PROJECT complete stand-in registered: {exe}, import configurations in {transfer}");
        }
    }
}
