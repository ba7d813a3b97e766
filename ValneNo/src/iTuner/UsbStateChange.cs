using System.Management;
using System.Windows.Forms;
using Microsoft.Win32;
using Microsoft.Win32.SafeHandles;
namespace iTuner
{
    public delegate void UsbStateChangedEventHandler(UsbStateChangedEventArgs e);
    public enum UsbStateChange { Added = 0, Removing = 1, Removed = 2 }
}
