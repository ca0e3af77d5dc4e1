/*
 * IsNumeric converts any object to text and reports whether it parses as a double under the
 * invariant culture with NumberStyles.Any.
 */
using System;
using System.Globalization;

namespace VALRABEX.ActiveXProjects.Utilities
{
    public class utiNumber
    {
        public bool IsNumeric(object Expression)
        {
            double retNum;
            // Null becomes an empty string and gives false; "1,234.5" passes because
            // NumberStyles.Any allows thousands separators.
            return Double.TryParse(Convert.ToString(Expression), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out retNum);
        }
    }
}
