/*
 * Finds a running E3 application COM object, or a Dbe one, and hands it to the caller, starting a
 * new instance if needed. Connect gets COM objects keyed by process id from RunningObjectTable. It
 * then picks one in this order: a remembered or forced process id, the current process (plug-in),
 * its parent process (menu), the only running instance, an autostarted instance, or the user's
 * choice in a dispatcher dialog. A freshly picked object is checked (plain viewer rejected,
 * minimum build, optional COM enabling, optional bitness check), and its process id is kept for
 * later calls when KeepConnection is set. Autostart can briefly rewrite the per-user LocalServer32
 * registry entry to pass a license argument, and puts it back afterwards.
 */
namespace Lordalia.E3.Connectivity
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.Linq;
    using System.Management;
    using System.Runtime.InteropServices;
    using Lordalia.Interfaces.E3.Connectivity;
    using Lordalia.Interfaces.E3.Connectivity.Exceptions;
    using Lordalia.Interfaces.Logging;
    using Lordalia.Interfaces.Presentation;

    /// <summary>
    /// Settings are plain properties read on each Connect call. The state carried from one call to
    /// the next is the last connected process id and the KeepConnection flag, which Connect itself
    /// can switch on.
    /// </summary>
    public class ConnectToE3 : IConnectToE3
    {
        private readonly ILogger _logger;
        private readonly ITranslator _translator;

        #region Private Member

        /// <summary>
        /// Set from the connected object's ProcessID property after a fresh pick, or copied from a
        /// positive E3ProcessId. Reset to 0 when no object was obtained. With KeepConnection, a
        /// value above zero makes Connect skip discovery entirely.
        /// </summary>
        private int _lastConnectedE3ProcessId;
        private string _license;
        private bool _autoStartE3;
        private bool _ignoreRunningScript;
        private bool _findParent;
        private bool _keepConnection;
        private bool _enableCom;
        private bool _checkArchitectureContext;
        private int _e3Pid;
        private bool _avoidAutomaticClosing;
        private int _minBuild;
        private IConnectToE3.E3ConnectionType _connectType;

        #endregion

        #region C'tor.

        /// <summary>
        /// Defaults: autostart, parent lookup and keep-connection on; COM enabling and the
        /// architecture check off; no forced process id and no minimum build; connection type E3.
        /// </summary>
        public ConnectToE3()
        {
            License = "";
            AutoStartE3 = true;
            IgnoreRunningScripts = true;
            FindParentE3 = true;
            KeepConnection = true;
            EnableCom = false;
            CheckArchitectureContext = false;
            E3ProcessId = 0;
            AvoidAutomaticClosing = true;
            MinBuild = 0;
            ConnectType = IConnectToE3.E3ConnectionType.E3;
        }

        /// <summary>
        /// Without a logger, Log does nothing. Constructors that take no translator leave
        /// _translator null, and it is passed to the dispatcher dialog as it is.
        /// </summary>
        public ConnectToE3(ILogger logger) : this()
        {
            _logger = logger;
        }

        public ConnectToE3(ITranslator translator) : this()
        {
            _translator = translator;
        }

        public ConnectToE3(ITranslator translator, ILogger logger) : this()
        {
            _translator = translator;
            _logger = logger;
        }

        #endregion

        #region IConnectToE3 implementation

        /// <summary>
        /// Returns true when an object was obtained. Returns false when the selection produced
        /// null, for example when the dispatcher dialog is closed without OK. Throws when a
        /// remembered process id is gone, nothing runs and autostart is off, the object is a plain
        /// viewer, the build is too low, or the process id cannot be parsed.
        /// </summary>
        public bool Connect(ref object e3App)
        {
            bool connectionEstablished;
            Dictionary<int, object> foundE3Objects = new Dictionary<int, object>();
            Dictionary<int, object> foundE3DbeObjects = new Dictionary<int, object>();

            RunningObjectTable.GetRunningE3Objects(ConnectType, ref foundE3Objects, ref foundE3DbeObjects);
            Process currProcess = Process.GetCurrentProcess();       // plug-in
            Dictionary<int, object> combinedObjects = new Dictionary<int, object>();
            // Both maps are keyed by process id. Add throws if the same id appears in both the E3
            // and the Dbe results.
            foreach (KeyValuePair<int, object> item in foundE3Objects.Concat(foundE3DbeObjects))
            {
                combinedObjects.Add(item.Key, item.Value);
            }

            //KeepConnection is "overruling" !!!
            if (E3ProcessId > 0)
            {
                // Writing KeepConnection through the property makes it stay true after this call.
                // Example: E3ProcessId = 4711 sets the remembered id to 4711. Later calls keep
                // reusing it even if E3ProcessId is set back to 0.
                KeepConnection = true;
                _lastConnectedE3ProcessId = E3ProcessId;
            }

            if (KeepConnection && _lastConnectedE3ProcessId > 0)
            {
                // The reuse path returns the object from the running-object table directly and
                // skips every check below. A missing id throws instead of falling back to
                // discovery.
                if (combinedObjects.TryGetValue(_lastConnectedE3ProcessId, out e3App))
                {
                    connectionEstablished = true;
                }
                else
                {
                    Log(ILogger.LogLevel.Error, $"Could not connect to E³.series with PID {_lastConnectedE3ProcessId}!");
                    throw new E3ConnectionException(
                        $"Could not connect to E³.series with PID {_lastConnectedE3ProcessId}!");
                }
            }
            else
            {
                int menuProcessId = 0;

                if (FindParentE3)
                {
                    // The WMI lookup yields 0 when no parent is found, which fails the menu check
                    // below.
                    menuProcessId = GetParentProcessId(currProcess.Id);      // Menuupgrade
                }
                // The plug-in case comes first, so a script hosted inside the E3 process binds to
                // that process even if its parent is also an E3 instance.
                if (combinedObjects.ContainsKey(currProcess.Id))                        // plug-in
                {
                    e3App = combinedObjects[currProcess.Id];
                    Log(ILogger.LogLevel.Debug, $"Started internal (plugin)");
                }
                else if (menuProcessId > 0 && combinedObjects.ContainsKey(menuProcessId))
                {
                    e3App = combinedObjects[menuProcessId];
                    Log(ILogger.LogLevel.Debug, $"Started internal (menu)");
                } 
                else //external
                {
                    // With exactly one candidate, a new reference is made through the ProgID
                    // instead of the table entry. The ProgID is chosen by whether that single
                    // entry came from the E3 list or the Dbe list.
                    if (combinedObjects.Count == 1)
                    {
                        if (foundE3Objects.Count > 0)
                        {
                            e3App = Interaction.CreateObject("CT.Application");
                            Log(ILogger.LogLevel.Debug, $"Started external, only one E3 application available");
                        }
                        else
                        {
                            e3App = Interaction.CreateObject("CT.DbeApplication");
                            Log(ILogger.LogLevel.Debug, $"Started external, only one E3-Dbe application available");
                        }
                    }
                    else if (combinedObjects.Count == 0)
                    {
                        if (AutoStartE3)
                        {
                            e3App = DoAutostartE3();                            // autostart
                            Log(ILogger.LogLevel.Debug, $"Started external, autostart E3");
                        }
                        else
                        {
                            Log(ILogger.LogLevel.Error, $"No running E³.series could be found!");
                            throw new E3ConnectionException("No running E³.series could be found!");
                        }
                    }
                    else
                    {
                        // More than one candidate: the user chooses. A cancelled dialog gives
                        // null, which leads to the false result below.
                        e3App = ShowDispatcherDialog(foundE3Objects, foundE3DbeObjects);
                        Log(ILogger.LogLevel.Debug, $"Started external, multiple E3 running");
                    }
                }

                if (e3App != null )
                {
                    // Rejects only a plain viewer: IsViewer equal to 1 while both IsViewPlus and
                    // IsRedliner are 0. Viewer variants with either flag set pass.
                    if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(e3App, null, "IsViewer", new object[0], null, null, null), 1, false) &&
                        Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(e3App, null, "IsViewPlus", new object[0], null, null, null), 0, false) &&
                        Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(e3App, null, "IsRedliner", new object[0], null, null, null), 0, false))
                    {
                        Log(ILogger.LogLevel.Error, $"E³.Viewer does not support scripting!");
                        throw new E3ConnectionException("E³.Viewer does not support scripting!");
                    }

                    // GetBuild returns -1 for an unreadable build string. When MinBuild > 0 that
                    // counts as too low. Example: MinBuild 700 and build "x-650" give 650 < 700,
                    // which throws MinimumBuildException.
                    int currBuild = GetBuild(e3App);
                    if ((MinBuild > 0) && (currBuild < MinBuild))
                    {
                        Log(ILogger.LogLevel.Error, $"The Build of the used E³.series version is too small!");
                        throw new MinimumBuildException(currBuild, MinBuild);
                    }

                    if (EnableCom)
                    {
                        NewLateBinding.LateCall(e3App, null, "EnableCOM", new object[] { "<COM_ENABLE_KEY>" }, null, null, null, true);
                        Log(ILogger.LogLevel.Debug, $"COM module enabled");
                    }

                    // On a parse failure, TryParse has already set _lastConnectedE3ProcessId to 0
                    // before the exception is thrown.
                    var processIdProperty = NewLateBinding.LateGet(e3App, null, "GetProcessProperty", new object[] { "ProcessID" }, null, null, null);
                    if (!int.TryParse(Conversions.ToString(processIdProperty), out _lastConnectedE3ProcessId))
                    {
                        throw new InvalidProcessIdException("Unable to cast process property to type 'Integer'", processIdProperty);
                    }

                    if (CheckArchitectureContext)
                    {
                        DoCheckArchitectureContext(e3App);
                    }

                    Log(ILogger.LogLevel.Debug, $"Last connected E3 Pid: {_lastConnectedE3ProcessId}");
                    Log(ILogger.LogLevel.Debug, $"Connection to E3 successfully established");
                    connectionEstablished = true;
                }
                else
                {
                    Log(ILogger.LogLevel.Warning, $"Connection to E3 failed!");
                    // Clearing the id means a later call with KeepConnection runs discovery again
                    // instead of looking for a stale process.
                    _lastConnectedE3ProcessId = 0;
                    connectionEstablished = false;
                }
            }

            return connectionEstablished;
        }


        #endregion

        /// <summary>
        /// Throws on null. Returns 0 for objects that are not COM objects. Otherwise returns the
        /// remaining runtime-callable-wrapper count, and sets the caller's variable to null once
        /// that count drops below 1, so the released wrapper is not used again.
        /// </summary>
        public static int ReleaseComObject(ref object comObj)
        {
            if (Information.IsNothing(comObj))
            {
                throw new InvalidComObjectException("ReleaseComObject: given parameter is nothing");
            }

            if (!Marshal.IsComObject(comObj))
            {
                return 0;
            }

            int result = Marshal.ReleaseComObject(comObj);
            if (result < 1)
            {
                comObj = null;
            }
            return result;
        }

        #region Private Methods

        /// <summary>
        /// The form is disposed by the using block whatever the result. Only an OK result yields
        /// the selected object; any other result returns null.
        /// </summary>
        private object ShowDispatcherDialog(Dictionary<int, object> e3Objects, Dictionary<int, object> dbeObjects)
        {
            object e3Object = null;

            using (Dialogs.DispatchViewer.DispatcherViewerForm form = new Dialogs.DispatchViewer.DispatcherViewerForm(e3Objects.Values, dbeObjects.Values, _translator))
            {
                if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    e3Object = form.SelectedE3Object;
                }
            }

            return e3Object;
        }

        /// <summary>
        /// The license registry entry is set just before CreateInstance and restored right after,
        /// so that override is in place only while this instance starts. With the Dbe type, no
        /// license is applied.
        /// </summary>
        private object DoAutostartE3()
        {
            object e3Object;
            object buildParts;

            // HasFlag makes the E3 path win whenever the E3 flag is set, even if other flags are
            // also set.
            if (ConnectType.HasFlag(IConnectToE3.E3ConnectionType.E3))
            {
                string oldLocalServer = "";
                if (License != "")
                {
                    SetE3StartupLicense(License, ref oldLocalServer);
                }

                e3Object = Activator.CreateInstance(Type.GetTypeFromProgID("CT.Application"));

                if (e3Object == null)
                {
                    throw new E3ConnectionException("Unable to create CT.Application object. Is E3.series properly installed?");
                }

                if (License != "")
                {
                    DeleteE3StartupLicense(oldLocalServer);
                }
            }
            else
            {
                e3Object = Activator.CreateInstance(Type.GetTypeFromProgID("CT.DbeApplication"));
                if (e3Object == null)
                {
                    throw new E3ConnectionException("Unable to create CT.Application object. Is E3.series properly installed?");
                }
            }

            // The build string is split on '-' and its last part compared with 710. Example:
            // "9-705" gives 705 < 710. If WMI then counts more than one E3.series.exe process, the
            // new object is released and an exception is thrown. "9-720" skips the count.
            buildParts = NewLateBinding.LateGet(NewLateBinding.LateGet(e3Object, null, "GetBuild", new object[0], null, null, null), null, "Split", new object[] { "-" }, null, null, null);
            
            if (Conversions.ToInteger(NewLateBinding.LateIndexGet(buildParts, new object[] { Operators.SubtractObject(NewLateBinding.LateGet(buildParts, null, "Length", new object[0], null, null, null), 1)}, null)) < 710)
            {
                if (GetE3ProcessCount() > 1)
                {
                    ReleaseComObject(ref e3Object);
                    throw new E3ConnectionException("More than one running instance of E³.series was found.");
                }
            }

            // With AvoidAutomaticClosing set, the started application is told, with argument 1,
            // not to close on its own when this client releases it.
            if ((e3Object != null) && AvoidAutomaticClosing)
            {
                NewLateBinding.LateCall(e3Object, null, "AvoidAutomaticClosing", new object[] { 1 }, null, null, null, true);
            }

            return e3Object;
        }

        /// <summary>
        /// Matches on the process caption only. The count includes the instance that was just
        /// started.
        /// </summary>
        private int GetE3ProcessCount()
        {
            var wmiQuery = new SelectQuery("Select * from Win32_Process Where Caption='E3.series.exe'");
            using (var searcher = new ManagementObjectSearcher(wmiQuery))
            using (var processes = searcher.Get())
            {
                return processes.Count;
            }
        }

        /// <summary>
        /// Returns 0 when WMI finds no process with that id. If several rows came back, the last
        /// one would win.
        /// </summary>
        private int GetParentProcessId(int childProcessId)
        {
            int parentPid = 0;

            var wmiQuery = new SelectQuery("Select * from Win32_Process Where ProcessID='" + childProcessId + "'");
            using (var searcher = new ManagementObjectSearcher(wmiQuery))
            using (var processes = searcher.Get())
            {
                foreach (ManagementObject item in processes)
                {
                    parentPid = Convert.ToInt32(item["ParentProcessId"]);
                }
            }

            return parentPid;
        }

        /// <summary>
        /// Reads the machine-wide LocalServer32 command, saves any existing per-user override in
        /// oldLocalServer, then writes a per-user override of the command plus a space plus the
        /// license. Per-user HKCU Software\Classes entries take precedence over machine ones when
        /// COM resolves the class. Example: command "app.exe /auto" and license "L1" give "app.exe
        /// /auto L1".
        /// </summary>
        private bool SetE3StartupLicense(string e3License, ref string oldLocalServer)
        {
            Microsoft.Win32.RegistryKey rkey;
            string clsid;
            string localserver;
            bool result = false;
            // Stays null when no per-user override existed before. DeleteE3StartupLicense then
            // removes the whole per-user CLSID key instead of writing a value back.
            oldLocalServer = null;

            Type type = Type.GetTypeFromProgID("CT.Application");
            if (type != null)
            {
                // The registry keys the class by its GUID in uppercase inside braces, so the
                // string is built in that form.
                clsid = type.GUID.ToString().ToUpper(CultureInfo.InvariantCulture);
                if (clsid != "")
                {
                    clsid = "{" + clsid + "}";

                    rkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("CLSID\\" + clsid + "\\LocalServer32");
                    if (rkey != null)
                    {
                        // The machine-wide value is the base command; the license is appended to
                        // it rather than to any earlier per-user value.
                        localserver = rkey.GetValue("").ToString();
                        rkey.Close();

                        rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Classes\\CLSID\\" + clsid + "\\LocalServer32");
                        if (rkey != null)
                        {
                            oldLocalServer = rkey.GetValue("", null).ToString();
                            rkey.Close();
                        }

                        rkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\Classes\\CLSID\\" + clsid + "\\LocalServer32");
                        if (rkey != null)
                        {
                            rkey.SetValue("", localserver + " " + e3License);
                            rkey.Close();
                            result = true;
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Undoes SetE3StartupLicense. A saved non-empty command is written back as the per-user
        /// default value. Otherwise the entire per-user CLSID subtree is deleted, so COM falls back
        /// to the machine-wide registration.
        /// </summary>
        private bool DeleteE3StartupLicense(string oldLocalServer)
        {
            bool result = false;

            Type type = Type.GetTypeFromProgID("CT.Application");
            if (type != null)
            {
                string clsid = type.GUID.ToString().ToUpper(CultureInfo.InvariantCulture);
                if (clsid != "")
                {
                    clsid = "{" + clsid + "}";

                    if (oldLocalServer != null && oldLocalServer != "")
                    {
                        var rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\Classes\\CLSID\\" + clsid + "\\LocalServer32");
                        if (rKey != null)
                        {
                            rKey.SetValue("", oldLocalServer);
                            rKey.Close();
                        }
                    }
                    else
                    {
                        var rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Classes\\CLSID\\" + clsid);
                        if (rKey != null)
                        {
                            // The key is opened only to test that it exists, and is closed before
                            // its tree is deleted.
                            rKey.Close();
                            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\\Classes\\CLSID\\" + clsid);
                        }
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Takes the second dash-separated part of GetBuild as the build number. Example: "12-734"
        /// gives 734. Fewer than two parts, or a non-numeric second part, gives -1. This differs
        /// from the autostart check, which reads the last part, whenever the string has more than
        /// two parts.
        /// </summary>
        private int GetBuild(object e3App)
        {
            int result;
            string[] buildParts;
            int build = 0;

            buildParts = (string[])NewLateBinding.LateGet(NewLateBinding.LateGet(e3App, null, "GetBuild", new object[0], null, null, null), null, "Split", new object[] { "-" }, null, null, null);
            if (buildParts.Length >= 2 && int.TryParse(buildParts[1], out build))
            {
                result = build;
            }
            else
            {
                result = -1;
            }
            return result;
        }

        /// <summary>
        /// Compares the bitness of the connected process, found through its ProcessID property,
        /// with that of the current process. A mismatch throws ContextException, whose message
        /// names which side is 64-bit.
        /// </summary>
        private void DoCheckArchitectureContext(object e3App)
        {
            bool e3ProcessIs64Bit = EnvironmentHelper.Is64BitProcess(Conversions.ToInteger(NewLateBinding.LateGet(e3App, null, "GetProcessProperty", new object[] { "ProcessID" }, null, null, null)));
            bool clientProcessIs64Bit = EnvironmentHelper.Is64BitProcess();
            if (e3ProcessIs64Bit != clientProcessIs64Bit)
            {
                if (clientProcessIs64Bit)
                {
                    throw new ContextException("Client code is running in a 64bit context. E3.series is running in a 32bit context", E3ProcessId);
                }
                else
                {
                    throw new ContextException("Client code is running in a 32bit context. E3.series is running in a 64bit context", E3ProcessId);
                }
            }
        }

        /// <summary>
        /// Prefixes every message with the class tag. Nothing is written when no logger was
        /// supplied.
        /// </summary>
        private void Log(ILogger.LogLevel level, string msg)
        {
            _logger?.Log(level, $"ConnectToE3()|{msg}");
        }

        #endregion

        #region Properties
        /// <summary>
        /// Read-only view of the id that Connect reuses when KeepConnection is set.
        /// </summary>
        public int LastConnectedE3ProcessId => _lastConnectedE3ProcessId;

        /// <summary>
        /// The setter trims the value, so a null value throws. An empty result means autostart
        /// applies no license.
        /// </summary>
        public string License
        {
            get
            {
                return _license;
            }
            set
            {
                _license = value.Trim();
            }
        }

        public bool AutoStartE3
        {
            get
            {
                return _autoStartE3;
            }
            set
            {
                if (_autoStartE3 != value)
                {
                    _autoStartE3 = value;
                }
            }
        }

        public bool IgnoreRunningScripts
        {
            get
            {
                return _ignoreRunningScript;
            }
            set
            {
                _ignoreRunningScript = value;
            }
        }

        public bool FindParentE3
        {
            get
            {
                return _findParent;
            }
            set
            {
                _findParent = value;
            }
        }

        public bool KeepConnection
        {
            get
            {
                return _keepConnection;
            }
            set
            {
                _keepConnection = value;
            }
        }

        public bool EnableCom
        {
            get
            {
                return _enableCom;
            }
            set
            {
                if (_enableCom != value)
                {
                    _enableCom = value;
                }
            }
        }

        public bool CheckArchitectureContext
        {
            get
            {
                return _checkArchitectureContext;
            }
            set
            {
                if (_checkArchitectureContext != value)
                {
                    _checkArchitectureContext = value;
                }
            }
        }

        /// <summary>
        /// Negative values throw InvalidProcessIdException. 0 means no forced process. A positive
        /// value makes Connect attach only to that process and turns KeepConnection on.
        /// </summary>
        public int E3ProcessId
        {
            get
            {
                return _e3Pid;
            }
            set
            {
                if (value < 0)
                {
                    throw new InvalidProcessIdException("A process id is not allowed to be smaller than zero.", value);
                }

                if (_e3Pid != value)
                {
                    _e3Pid = value;
                }
            }
        }

        public bool AvoidAutomaticClosing
        {
            get
            {
                return _avoidAutomaticClosing;
            }
            set
            {
                if (_avoidAutomaticClosing != value)
                {
                    _avoidAutomaticClosing = value;
                }
            }
        }

        /// <summary>
        /// 0 or less turns off the minimum build check in Connect.
        /// </summary>
        public int MinBuild
        {
            get
            {
                return _minBuild;
            }
            set
            {
                if (_minBuild != value)
                {
                    _minBuild = value;
                }
            }
        }

        /// <summary>
        /// Passed to RunningObjectTable to choose which kinds of objects are collected, and checked
        /// with HasFlag to choose the ProgID used by autostart.
        /// </summary>
        public IConnectToE3.E3ConnectionType ConnectType
        {
            get
            {
                return _connectType;
            }

            set
            {
                _connectType = value;
            }
        }
        #endregion
    }
}
