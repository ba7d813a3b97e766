using System;
using System.Management;
using System.Windows.Forms;

namespace Staging
{
    /// <summary>
    /// Receives the volume bitmask as a signed 32-bit value.
    /// </summary>
    public delegate void DeviceVolumeAction(Int32 aMask);
}
