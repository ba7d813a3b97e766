// Stand-in for System.Management (WMI), whose Mono version throws NotImplementedException. It
// answers the queries the code sends from this machine's state:
//  - Win32_NetworkAdapterConfiguration: one object per interface in /sys/class/net, MACAddress
//    upper case and colon-separated (none for loopback);
//  - Win32_LogicalDisk: the removable drives (DriveType 2), which are the sub-folders of the folder
//    named by the environment variable SECURITY_REMOVABLE_ROOT (default /media): making one plugs
//    a drive, removing it unplugs it;
//  - Win32_VolumeChangeEvent (ManagementEventWatcher): EventType 2 when such a folder comes,
//    3 when it goes, with its DriveName.
// Property names are case-insensitive, as in WMI. A WHERE clause takes "Name = value" terms joined by AND.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;

namespace System.Management
{
    public class ManagementBaseObject
    {
        internal readonly Dictionary<string, object> Properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string propertyName] => Properties.TryGetValue(propertyName, out var value) ? value : null;
    }

    public class ManagementObject : ManagementBaseObject
    {
    }

    public class ManagementObjectCollection : IEnumerable, IDisposable
    {
        private readonly List<ManagementObject> items;

        internal ManagementObjectCollection(List<ManagementObject> items) => this.items = items;

        public IEnumerator GetEnumerator() => items.GetEnumerator();

        // The objects are read from files up front: there is nothing to release.
        public void Dispose() { }
    }

    public class ManagementObjectSearcher
    {
        private readonly string query;

        public ManagementObjectSearcher(string queryString) => query = queryString;

        public ManagementObjectCollection Get()
        {
            var m = Regex.Match(query, @"from\s+(\w+)(?:\s+where\s+(.*))?$", RegexOptions.IgnoreCase);
            var terms = m.Groups[2].Success ? Regex.Split(m.Groups[2].Value, @"\s+and\s+", RegexOptions.IgnoreCase) : new string[0];
            var found = Machine.Objects(m.Groups[1].Value).Where(o => terms.All(t =>
            {
                var parts = t.Split('=');
                return string.Equals(Convert.ToString(o[parts[0].Trim()]), parts[1].Trim().Trim('\'', '"'), StringComparison.OrdinalIgnoreCase);
            }));
            return new ManagementObjectCollection(found.ToList());
        }
    }

    public class EventArrivedEventArgs : EventArgs
    {
        internal EventArrivedEventArgs(ManagementBaseObject newEvent) => NewEvent = newEvent;

        public ManagementBaseObject NewEvent { get; }
    }

    public delegate void EventArrivedEventHandler(object sender, EventArrivedEventArgs e);

    /// <summary>Watches Win32_VolumeChangeEvent by looking at the removable drives twice a second.</summary>
    public class ManagementEventWatcher
    {
        private Timer timer;
        private HashSet<string> drives;

        public ManagementEventWatcher(string query)
        {
        }

        public event EventArrivedEventHandler EventArrived;

        public void Start()
        {
            drives = new HashSet<string>(Machine.RemovableDrives());
            timer = new Timer(_ => Look(), null, 500, 500);
        }

        public void Stop() => timer?.Dispose();

        private void Look()
        {
            var now = new HashSet<string>(Machine.RemovableDrives());
            foreach (var drive in now.Except(drives)) Raise(drive, 2);
            foreach (var drive in drives.Except(now)) Raise(drive, 3);
            drives = now;
        }

        private void Raise(string drive, int eventType)
        {
            var e = new ManagementBaseObject();
            e.Properties["DriveName"] = drive;
            e.Properties["EventType"] = eventType;
            EventArrived?.Invoke(this, new EventArrivedEventArgs(e));
        }
    }

    internal static class Machine
    {
        public static IEnumerable<string> RemovableDrives()
        {
            var root = Environment.GetEnvironmentVariable("SECURITY_REMOVABLE_ROOT") ?? "/media";
            return Directory.Exists(root) ? Directory.GetDirectories(root).OrderBy(d => d) : Enumerable.Empty<string>();
        }

        public static IEnumerable<ManagementObject> Objects(string className)
        {
            switch (className.ToLowerInvariant())
            {
                case "win32_networkadapterconfiguration":
                    foreach (var nic in Directory.GetDirectories("/sys/class/net").OrderBy(d => d))
                    {
                        var mac = File.ReadAllText(Path.Combine(nic, "address")).Trim().ToUpperInvariant();
                        var o = new ManagementObject();
                        o.Properties["Description"] = Path.GetFileName(nic);
                        o.Properties["MACAddress"] = mac == "" || mac == "00:00:00:00:00:00" ? null : mac;
                        yield return o;
                    }
                    break;
                case "win32_logicaldisk":
                    foreach (var drive in RemovableDrives())
                    {
                        var o = new ManagementObject();
                        o.Properties["Name"] = drive;
                        o.Properties["DriveType"] = 2;
                        yield return o;
                    }
                    break;
            }
        }
    }
}
