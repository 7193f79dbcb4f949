/*
 * Declares helpers for nth-weekday-of-month dates: finding a date, counting a weekday's instances,
 * and getting a date's instance.
 */
using System;

namespace AlroLor.Module
{
    public interface IDateHelper
    {
        DateTime GetDayOfMonth(int year, int month, DayOfWeek dayOfWeek, int instance);
        int GetInstancesInMonth(int year, int month, DayOfWeek dayOfWeek);
        int GetInstance(DateTime date);
    }
}
