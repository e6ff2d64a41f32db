// Stand-in for E3.series, the CAD host: a running E3 with a project file open. While it runs it is
// registered where the running object table stand-in (stubs/Native/ole32.c) and the CT.Application
// object (Application.cs) find it, and it prints the messages that clients send it with PutInfo.
// Its process is named after E3Standin.exe, never E3.series*, so the DEMO check stays in force.
namespace E3Standin
{
    using System;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Threading;

    internal static class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: mono E3Standin.exe <project file>");
                return 2;
            }

            int pid = Process.GetCurrentProcess().Id;
            string project = Path.GetFullPath(args[0]);
            // The installation language as E3 gives it: the telephone code of the country.
            string language = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName == "de" ? "49" : "44";
            Directory.CreateDirectory(Registration.Folder);
            File.WriteAllLines(Registration.File(pid) + ".new", new[] { project, language });
            File.Delete(Registration.File(pid)); // left by an earlier process with this pid
            File.Move(Registration.File(pid) + ".new", Registration.File(pid));
            try
            {
                Console.WriteLine($"E3 stand-in {pid} has {project} open; Enter or the end of input closes it.");
                new Thread(() => PrintMessages(Registration.Messages(pid))) { IsBackground = true }.Start();
                Console.ReadLine();
            }
            finally
            {
                File.Delete(Registration.File(pid));
                File.Delete(Registration.Messages(pid));
            }

            return 0;
        }

        private static void PrintMessages(string file)
        {
            for (int printed = 0; ; Thread.Sleep(200))
            {
                string messages = File.Exists(file) ? File.ReadAllText(file) : "";
                Console.Write(messages.Substring(Math.Min(printed, messages.Length)));
                printed = Math.Max(printed, messages.Length);
            }
        }
    }
}
