/*
 * Date and time format strings for the library; the time pattern uses the 12-hour hour with no
 * AM/PM marker, so 13:05 formats as "01:05".
 */
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class Formats
    {
        [ComVisible(true)]
        public const string SqlDateFormat = "yyyy-MM-dd";
        [ComVisible(true)]
        public const string DraroTroTimeFormat = "hh:mm";
    }
}
