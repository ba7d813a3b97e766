using System;
using System.Collections.Generic;
using System.Management;
using System.Threading;
using System.Windows.Forms;

namespace iTuner
{
    /// <summary>
    /// A removable drive; its text is the drive's path.
    /// </summary>
    public class UsbDisk
    {
        private readonly string name;

        public UsbDisk(string name)
        {
            this.name = name;
        }

        public override string ToString()
        {
            return name;
        }
    }

    /// <summary>
    /// The removable drives present.
    /// </summary>
    public class UsbDiskCollection : List<UsbDisk>
    {
    }

    public class UsbStateChangedEventArgs : EventArgs
    {
        public UsbStateChangedEventArgs(UsbStateChange state, UsbDisk disk)
        {
            State = state;
            Disk = disk;
        }

        public UsbStateChange State { get; private set; }
        public UsbDisk Disk { get; private set; }
    }

    /// <summary>
    /// Lists the removable drives through WMI and reports each one plugged or unplugged, on the
    /// thread that created it (the window's).
    /// </summary>
    public class UsbManager
    {
        private readonly SynchronizationContext context = SynchronizationContext.Current ?? new WindowsFormsSynchronizationContext();
        private readonly ManagementEventWatcher watcher = new ManagementEventWatcher("SELECT * FROM Win32_VolumeChangeEvent");

        public event UsbStateChangedEventHandler StateChanged;

        public UsbManager()
        {
            watcher.EventArrived += new EventArrivedEventHandler(watcher_EventArrived);
            watcher.Start();
        }

        public UsbDiskCollection GetAvailableDisks()
        {
            UsbDiskCollection disks = new UsbDiskCollection();
            foreach (ManagementObject disk in new ManagementObjectSearcher("SELECT * FROM Win32_LogicalDisk WHERE DriveType = 2").Get())
            {
                disks.Add(new UsbDisk(disk["Name"].ToString()));
            }
            return disks;
        }

        // EventType 2 is a volume's arrival, 3 its removal.
        private void watcher_EventArrived(object sender, EventArrivedEventArgs e)
        {
            UsbStateChange state = Convert.ToInt32(e.NewEvent["EventType"]) == 2 ? UsbStateChange.Added : UsbStateChange.Removed;
            UsbStateChangedEventArgs args = new UsbStateChangedEventArgs(state, new UsbDisk(e.NewEvent["DriveName"].ToString()));
            context.Post(delegate { if (StateChanged != null) StateChanged(args); }, null);
        }
    }
}
