using System;
using System.Windows.Forms;
using Microsoft.Win32;
using VBStrings = Microsoft.VisualBasic.Strings;

namespace ValneNo
{
    static class TELLAVAN_BuiltInFunctions
    {
        /// <summary>
        /// Returns an empty string for DBNull, otherwise Convert.ToString; a null reference also
        /// yields an empty string, so callers never get null.
        /// </summary>
        public static string NotNull(ref Object objStr)
        {
            string returnValue = null;
            if (Microsoft.VisualBasic.Information.IsDBNull(objStr) == true)
            {
                returnValue = "";
            }
            else
            {
                returnValue = Convert.ToString(objStr);
            }
            return returnValue;
        }

    }
}
