// Stand-in for M-Print PRO, the Windows marking program RENLEZA hands its CSV to. Started as
// `MPrintPRO.exe "<csv>" -ImportFilter:"<import script>" [-p]`, it records its command line and the
// CSV it was given on stdout and in MPrintPRO.exe.log beside it. `--install` registers it where
// RENLEZA looks for M-Print PRO (HKLM\SOFTWARE\Weidmueller\M-Print PRO, PathToExe, in Mono's registry).
namespace MPrintProStandin
{
    using System;
    using System.IO;
    using System.Linq;
    using Microsoft.Win32;

    internal static class Program
    {
        private static int Main(string[] args)
        {
            string exe = typeof(Program).Assembly.Location;
            if (args.SequenceEqual(new[] { "--install" }))
            {
                Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Weidmueller\M-Print PRO", "PathToExe", exe);
                Console.WriteLine($"M-Print PRO stand-in registered: {exe}");
                return 0;
            }

            var log = new StringWriter();
            log.WriteLine($"M-Print PRO stand-in started {DateTime.Now:s} with {args.Length} arguments:");
            foreach (string arg in args) log.WriteLine($"  {arg}");
            string csv = args.FirstOrDefault(arg => !arg.StartsWith("-"));
            string filter = args.FirstOrDefault(arg => arg.StartsWith("-ImportFilter:"))?.Substring("-ImportFilter:".Length);
            if (filter != null) log.WriteLine($"import filter: {filter} ({(File.Exists(filter) ? "found" : "not found")})");
            if (csv != null) log.WriteLine(args.Contains("-p") ? "prints the labels directly" : "shows the labels");
            if (csv == null)
            {
                log.WriteLine("started without a CSV");
            }
            else if (File.Exists(csv))
            {
                string[] lines = File.ReadAllLines(csv);
                log.WriteLine($"CSV {csv}: {Math.Max(lines.Length - 1, 0)} labels");
                foreach (string line in lines) log.WriteLine($"  {line}");
            }
            else
            {
                log.WriteLine($"CSV {csv} not found");
            }

            Console.Write(log);
            File.AppendAllText(exe + ".log", log.ToString());
            return 0;
        }
    }
}
