//USER ZONE ACTIVE
using System;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.ExtensionMethods
{
    public static class DateTimeExtensionMethods
    {
        /// <summary>
        /// Shifts the OLE Automation date by a fixed offset, so OA day 0.0 maps to 2415018.5 and OA
        /// day 1.5 maps to 2415020.0.
        /// </summary>
        public static double ToJulianDate(this DateTime date)
        {
            return date.ToOADate() + 2415018.5;
        }
    }
}
