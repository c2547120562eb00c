/*
 * Looks up the format string stored in a DateFormat value's DateFormatAttribute and uses it to
 * parse text exactly or to turn dates into text. Every parse and format uses the fixed en-US
 * culture.
 */
using System;
using System.Globalization;

namespace CyroVio.CodingTools
{
    public static class DateFormatExtensions
    {
        /// <summary>
        /// A specific culture keeps month names, separators and digits the same on every machine,
        /// whatever the thread's current culture is.
        /// </summary>
        public readonly static CultureInfo UsCulture = CultureInfo.CreateSpecificCulture("en-US");

        public static String FormatString(this DateFormat dateFormat)
        {
            return AttributeExtensions.GetAttribute<DateFormatAttribute>(dateFormat).FormatString;
        }

        public static Boolean TryParse(this DateFormat dateFormat, String dateValue, out DateTime value)
        {
            // Returns false instead of throwing when the text does not match the format exactly.
            // DateTimeStyles.None also rejects leading or trailing white space.
            return DateTime.TryParseExact(dateValue, FormatString(dateFormat), UsCulture, DateTimeStyles.None, out value);
        }

        public static DateTime Parse(this DateFormat dateFormat, String dateValue)
        {
            return DateTime.ParseExact(dateValue, FormatString(dateFormat), UsCulture, DateTimeStyles.None);
        }

        public static String ToFormattedDate(this DateTime? date, DateFormat format)
        {
            // A null date gives an empty string rather than an exception.
            if (!date.HasValue)
                return string.Empty;

            return date.Value.ToString(FormatString(format), UsCulture);
        }

        public static String ToFormattedDate(this DateTime date, DateFormat format)
        {
            return date.ToString(FormatString(format), UsCulture);
        }
    }
}
