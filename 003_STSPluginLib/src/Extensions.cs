/*
 * Converts between "hh:mm" text and nullable TimeSpan values without regard to culture; the
 * timetable stop class uses both directions for its arrival and departure times.
 */
using System;
using System.Globalization;

namespace STSPluginLib
{
    internal static class Extensions
    {
        /// <summary>
        /// "hh:mm" -> TimeSpan
        /// </summary>
        /// <param name="time"></param>
        /// <returns></returns>
        public static TimeSpan? FromTimeString(this string time)
        {
            // Unparsable or null input yields null instead of throwing.
            if (TimeSpan.TryParseExact(time, @"hh\:mm", CultureInfo.InvariantCulture, out TimeSpan result))
                return result;
            return null;
        }

        /// <summary>
        /// TimeSpan -> "hh:mm"
        /// </summary>
        /// <param name="time"></param>
        /// <returns></returns>
        public static string ToTimeString(this TimeSpan? time)
        {
            // Null becomes an empty string, and days are not written, so 1.02:30 becomes "02:30".
            return time?.ToString(@"hh\:mm") ?? "";
        }
    }
}
