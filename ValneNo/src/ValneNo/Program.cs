using System;
using System.Windows.Forms;

namespace ValneNo
{
    static class Program
    {
        /// <summary>
        /// Creates the windows the others return to, and runs the main window.
        /// </summary>
        [STAThread]
        static void Main()
        {
            ValneNo.Main.DefaultInstance = new Main();
            Tools.DefaultInstance = new Tools();
            full_system_scan.DefaultInstance = new full_system_scan();
            Application.Run(ValneNo.Main.DefaultInstance);
        }
    }
}
