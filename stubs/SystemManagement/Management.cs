// Stand-in for System.Management (WMI) of the .NET Framework, which Mono leaves unimplemented
// (NotImplementedException): the Win32_Process queries of the connectivity code, answered from
// /proc. A process's Caption is the name of its program file; for a program run by mono that is
// the .exe that mono runs, as Windows would name it.
namespace System.Management
{
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Text.RegularExpressions;

    public class SelectQuery
    {
        public SelectQuery(string queryString)
        {
            QueryString = queryString;
        }

        internal string QueryString { get; }
    }

    public class ManagementObjectSearcher : ComponentModel.Component
    {
        private readonly SelectQuery _query;

        public ManagementObjectSearcher(SelectQuery query)
        {
            _query = query;
        }

        /// <summary>Answers "Select * from Win32_Process [Where Property='value']".</summary>
        public ManagementObjectCollection Get()
        {
            Match query = Regex.Match(_query.QueryString, @"^\s*select\s+\*\s+from\s+Win32_Process(?:\s+where\s+(\w+)\s*=\s*'([^']*)')?\s*$", RegexOptions.IgnoreCase);
            if (!query.Success)
            {
                throw new NotSupportedException("Only Win32_Process queries are answered here: " + _query.QueryString);
            }

            var processes = new List<ManagementObject>();
            foreach (string folder in Directory.GetDirectories("/proc").Where(d => Path.GetFileName(d).All(char.IsDigit)))
            {
                try
                {
                    ManagementObject process = ManagementObject.Of(folder);
                    if (!query.Groups[1].Success || string.Equals(Convert.ToString(process[query.Groups[1].Value]), query.Groups[2].Value, StringComparison.OrdinalIgnoreCase))
                    {
                        processes.Add(process);
                    }
                }
                catch (IOException)
                {
                    // The process ended while it was read.
                }
            }

            return new ManagementObjectCollection(processes);
        }
    }

    public class ManagementObjectCollection : IEnumerable, IDisposable
    {
        private readonly List<ManagementObject> _objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            _objects = objects;
        }

        public int Count => _objects.Count;

        public IEnumerator GetEnumerator() => _objects.GetEnumerator();

        public void Dispose() => _objects.Clear();
    }

    public class ManagementObject
    {
        private readonly Dictionary<string, object> _properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string propertyName] => _properties[propertyName];

        internal static ManagementObject Of(string folder)
        {
            // stat: "pid (name) state ppid ...", where the name may itself hold blanks and parentheses.
            string stat = File.ReadAllText(Path.Combine(folder, "stat"));
            string[] fields = stat.Substring(stat.LastIndexOf(')') + 2).Split(' ');
            string[] args = File.ReadAllText(Path.Combine(folder, "cmdline")).Split('\0');
            string program = Path.GetFileName(args[0]);
            if (program == "mono" || program.StartsWith("mono-", StringComparison.Ordinal))
            {
                program = args.Skip(1).Where(a => a != "" && !a.StartsWith("-", StringComparison.Ordinal)).Select(Path.GetFileName).FirstOrDefault() ?? program;
            }

            var process = new ManagementObject();
            process._properties["ProcessId"] = uint.Parse(Path.GetFileName(folder));
            process._properties["ParentProcessId"] = uint.Parse(fields[1]);
            process._properties["Caption"] = program != "" ? program : stat.Substring(stat.IndexOf('(') + 1, stat.LastIndexOf(')') - stat.IndexOf('(') - 1);
            return process;
        }
    }
}
