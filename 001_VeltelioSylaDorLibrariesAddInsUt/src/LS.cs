using System;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
    /// <summary>
    /// Localised strings of the add-ins and products. Lc gives the text for the current language;
    /// no translation table ships with the code, so the English text itself is the result.
    /// </summary>
    public static class LS
    {
        public static string Lc(string text)
        {
            return text;
        }

        /// <summary>
        /// Caption of error message boxes.
        /// </summary>
        public static string error_c
        {
            get { return Lc("Error"); }
        }
    }
}
