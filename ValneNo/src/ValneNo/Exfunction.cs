namespace ValneNo
{
    /// <summary>
    /// The drives or folders the scan window is to scan, and whether the user chose them.
    /// </summary>
    public static class Exfunction
    {
        public static bool OnSelectDlg;
        public static System.Collections.ArrayList DrvOnCollect;
    }
}
