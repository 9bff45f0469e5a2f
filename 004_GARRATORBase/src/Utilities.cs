/*
 * Checks day-of-week names and appends to a list. IsDayOfWeekValid and DayNumberOfWeek accept the
 * same fourteen spellings after ToLower, so MON and Monday both pass. DayNumberOfWeek numbers
 * Monday 0 through Sunday 6, and logs an error and returns -1 for anything else.
 */
using System;
using System.Collections;

namespace GARRATOR.Base
{
    public class Utilities
    {
        public static bool IsDayOfWeekValid(string dayOfWeek)
        {
            // A null dayOfWeek throws here, and no trimming is done, so " mon" is rejected.
            switch (dayOfWeek.ToLower())
            {
                case "monday":
                case "mon":
                case "tuesday":
                case "tue":
                case "wednesday":
                case "wed":
                case "thursday":
                case "thu":
                case "friday":
                case "fri":
                case "saturday":
                case "sat":
                case "sunday":
                case "sun":
                    return true;
                default:
                    return false;
            }
        }

        public static int DayNumberOfWeek(string dayOfWeek)
        {
            switch (dayOfWeek.ToLower())
            {
                case "monday":
                case "mon":
                    return 0;
                case "tuesday":
                case "tue":
                    return 1;
                case "wednesday":
                case "wed":
                    return 2;
                case "thursday":
                case "thu":
                    return 3;
                case "friday":
                case "fri":
                    return 4;
                case "saturday":
                case "sat":
                    return 5;
                case "sunday":
                case "sun":
                    return 6;
                default:
                    MasterLogger.LOGGER.Error("Bad Day: " + dayOfWeek);
                    return -1;
            }
        }

        /// <summary>
        /// arr is passed by ref, so a null list is replaced by a new one that the caller then
        /// holds. The double is boxed into the ArrayList, and the method returns true on every
        /// path.
        /// </summary>
        public static bool AddIfNotNull(ref ArrayList arr, double value)
        {
            if (arr == null)
            {
                arr = new ArrayList();
            }
            arr.Add(value);
            return true;
        }
    }
}
