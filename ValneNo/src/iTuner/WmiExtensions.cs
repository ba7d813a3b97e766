/*
 * Runs a WMI searcher's query and returns the first object found, or null when nothing matches.
 */
using System.Management;

namespace iTuner
{
    public static class WmiExtensions
    {
        public static ManagementObject First(this ManagementObjectSearcher searcher)
        {
            ManagementObject retVal = null;
            using (ManagementObjectCollection results = searcher.Get())
            {
                foreach (ManagementObject curObj in results)
                {
                    retVal = curObj;
                    // Breaking here stops the enumeration after one item.
                    break;
                }
            }
            return retVal;
        }
    }
}
