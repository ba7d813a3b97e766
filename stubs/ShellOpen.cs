// Stand-in for opening a document through the shell, Process.Start(fileName): Mono here finds the
// desktop's opener but never runs it (Win32Exception "Access denied"). Hands the file to the
// desktop's opener, xdg-open (Debian's xdg-utils). Compiled into the assembly that uses it, so that
// its type wins over System's.
using System.Reflection;

namespace System.Diagnostics
{
    internal static class Process
    {
        public static void Start(string fileName)
        {
            var system = typeof(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process");
            var opener = new ProcessStartInfo("xdg-open", "\"" + fileName + "\"") { UseShellExecute = false };
            system.GetMethod("Start", new[] { typeof(ProcessStartInfo) }).Invoke(null, new object[] { opener });
        }
    }
}
