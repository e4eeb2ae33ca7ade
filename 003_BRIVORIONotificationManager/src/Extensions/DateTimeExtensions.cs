/*
 * Whole days from today's midnight to a date; partial days truncate toward zero, so yesterday at
 * 18:00 gives 0.
 */
using System;

namespace BRIVORIO.NotificationManager.Extensions
{
    public static class DateTimeExtensions
    {
        public static int DaysTo(this DateTime dateTime)
        {
            return dateTime.Subtract(DateTime.Today).Days;
        }
    }
}
