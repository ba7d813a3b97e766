using System.Management;
using iTuner;

namespace ValneNo
{
    /// <summary>
    /// Handlers receive only the event args, with no sender parameter.
    /// </summary>
    public delegate void UsbStateChangedEventHandler(UsbStateChangedEventArgs e);
    /// <summary>
    /// Numeric values are fixed at 0, 1 and 2.
    /// </summary>
    public enum chang_state { Added = 0, Removing = 1, Removed = 2 }
}
