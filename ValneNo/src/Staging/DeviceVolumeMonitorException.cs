/*
 * An ApplicationException subtype that carries only a message string and adds no other data.
 */
using System;
using Microsoft.Win32.SafeHandles;
using System.Windows.Forms;
namespace Staging
{
    public class DeviceVolumeMonitorException : ApplicationException
    {
        public DeviceVolumeMonitorException(string aMessage) 
            : base(aMessage)

        { }
    }
}
