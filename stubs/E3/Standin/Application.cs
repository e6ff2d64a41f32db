// Stand-in for the automation object of E3.series (ProgId CT.Application). Mono's
// Interaction.CreateObject makes it from this assembly in the program's folder; the running object
// table stand-in makes it by RunningObject(pid). Each object serves one running E3 stand-in
// (Program.cs): its pid and project file come from that stand-in's registration.
namespace E3Standin
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.InteropServices;

    [ProgId("CT.Application")]
    public class Application
    {
        private const int Build = 2200;
        private readonly int _pid;
        private readonly string[] _registration;

        /// <summary>
        /// As COM connects CT.Application to the instance registered last: the stand-in started last
        /// of those still running.
        /// </summary>
        public Application() : this(Registration.Latest())
        {
        }

        private Application(int pid)
        {
            _pid = pid;
            _registration = File.ReadAllLines(Registration.File(pid));
        }

        /// <summary>The project file the stand-in has open, for the job objects.</summary>
        public string ProjectFile => _registration[0];

        /// <summary>Called by the running object table stand-in (ole32) through Mono's embedding API.</summary>
        public static IntPtr RunningObject(int pid) => Marshal.GetIUnknownForObject(new Application(pid));

        public string GetBuild() => $"E3Standin-{Build}";

        public int IsViewer() => 0;

        public int IsViewPlus() => 0;

        public int IsRedliner() => 0;

        /// <summary>The stand-in is a console program: it has no window, so its handle is 0.</summary>
        public string GetProcessProperty(string name) =>
            name == "ProcessID" ? _pid.ToString() : name == "WindowHandle" ? "0" : "";

        /// <summary>The stand-in never closes by itself, so there is nothing to avoid.</summary>
        public int AvoidAutomaticClosing(int avoid) => 0;

        /// <summary>The stand-in prints the message in its console.</summary>
        public int PutInfo(int type, string message)
        {
            File.AppendAllText(Registration.Messages(_pid), message + Environment.NewLine);
            return 0;
        }

        public int GetInstallationLanguage() => int.Parse(_registration[1]);

        /// <summary>
        /// The OLE DB connection strings of the component and configuration databases: Access files
        /// beside the project (Mono has no OLE DB, so nothing here opens them); no table schema.
        /// </summary>
        public string GetComponentDatabase() => Database("Components.mdb");

        public string GetComponentDatabaseTableSchema() => "";

        public string GetConfigurationDatabase() => Database("Configuration.mdb");

        public string GetConfigurationDatabaseTableSchema() => "";

        private string Database(string file) =>
            "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + Path.Combine(Path.GetDirectoryName(ProjectFile), file);

        /// <summary>
        /// Sorts the rows of a 2-D array in place by the criteria, one per row of the criteria array:
        /// the column (1 is the first), 1 for ascending or else descending, and a third value the
        /// stand-in does not use. Values compare as text, ordinal; equal rows keep their order.
        /// </summary>
        public int SortArrayByIndexEx(ref object array, object criteria)
        {
            var rows = (Array)array;
            var keys = (Array)criteria;
            int r0 = rows.GetLowerBound(0), c0 = rows.GetLowerBound(1), k0 = keys.GetLowerBound(1);
            object[][] copy = Enumerable.Range(r0, rows.GetLength(0))
                .Select(r => Enumerable.Range(c0, rows.GetLength(1)).Select(c => rows.GetValue(r, c)).ToArray()).ToArray();
            IEnumerable<object[]> sorted = copy;
            for (int k = keys.GetLowerBound(0); k <= keys.GetUpperBound(0); k++)
            {
                int column = Convert.ToInt32(keys.GetValue(k, k0)) - 1;
                bool ascending = Convert.ToInt32(keys.GetValue(k, k0 + 1)) == 1;
                Func<object[], string> key = row => Convert.ToString(row[column]);
                sorted = sorted is IOrderedEnumerable<object[]> then
                    ? (ascending ? then.ThenBy(key, StringComparer.Ordinal) : then.ThenByDescending(key, StringComparer.Ordinal))
                    : (ascending ? sorted.OrderBy(key, StringComparer.Ordinal) : sorted.OrderByDescending(key, StringComparer.Ordinal));
            }

            int i = r0;
            foreach (object[] row in sorted.ToList())
            {
                for (int c = 0; c < row.Length; c++)
                {
                    rows.SetValue(row[c], i, c0 + c);
                }

                i++;
            }

            return copy.Length;
        }

        /// <summary>
        /// The job object comes from E3Standin.Job.dll beside this assembly: its E3Standin.Job.Job,
        /// made with this application object.
        /// </summary>
        public object CreateJobObject()
        {
            string folder = Path.GetDirectoryName(typeof(Application).Assembly.Location);
            Type job = Assembly.LoadFrom(Path.Combine(folder, "E3Standin.Job.dll")).GetType("E3Standin.Job.Job", true);
            return Activator.CreateInstance(job, this);
        }
    }

    /// <summary>
    /// A running stand-in registers itself as a file named by its pid in the temp folder's E3Standin
    /// folder, holding its project file and installation language; PutInfo messages go to
    /// "pid.messages" beside it.
    /// </summary>
    internal static class Registration
    {
        public static readonly string Folder = Path.Combine(Path.GetTempPath(), "E3Standin");

        public static string File(int pid) => Path.Combine(Folder, pid.ToString());

        public static string Messages(int pid) => File(pid) + ".messages";

        public static int Latest()
        {
            FileInfo latest = new DirectoryInfo(Folder).GetFiles()
                .Where(f => int.TryParse(f.Name, out int pid) && Directory.Exists("/proc/" + pid))
                .OrderByDescending(f => f.LastWriteTimeUtc).FirstOrDefault();
            if (latest == null)
            {
                throw new COMException("No E3.series stand-in is running.", unchecked((int)0x800401E3));
            }

            return int.Parse(latest.Name);
        }
    }
}
