/*
 * Works out three weekday facts for a month: the date of the nth occurrence of a weekday, how many
 * times that weekday occurs, and which occurrence a given date is. GetInstancesInMonth counts
 * forward from the first occurrence, which it gets from GetDayOfMonth.
 */
using System;

namespace AlroLor.Module
{
    public class DateHelper : IDateHelper
    {
        public DateTime GetDayOfMonth(int year, int month, DayOfWeek dayOfWeek, int instance)
        {
            var firstDay = new DateTime(year, month, 1);
            // Whole weeks are added first, then the branches below move 0–6 days forward to the
            // wanted weekday. For example, in a month starting on a Wednesday, the 2nd Monday is
            // day 8, plus 7-3+1 = 5, giving the 13th.
            var checkDate = firstDay.AddDays((instance - 1) * 7);
            if (dayOfWeek < firstDay.DayOfWeek)
            {
                checkDate = checkDate.AddDays(7 - (int)firstDay.DayOfWeek + (int)dayOfWeek);
            }
            else if (dayOfWeek > firstDay.DayOfWeek)
            {
                checkDate = checkDate.AddDays((int)dayOfWeek - (int)firstDay.DayOfWeek);
            }

            // An instance past the month's last occurrence, such as a 5th in a month with 4
            // occurrences, lands in the next month and throws here.
            if (checkDate.Month != month)
            {
                
                throw new ArgumentOutOfRangeException("[Date Helper] The month of {0}, {1} does not have a {2}{3} {4}.".Fill(new DateTime(year, month, 1).ToString("MMMM"), year, instance, instance == 1 ? "st" : instance == 2 ? "nd" : instance == 3 ? "rd" : "th", dayOfWeek.ToString()));
            }
            return checkDate;
        }

        public int GetInstancesInMonth(int year, int month, DayOfWeek dayOfWeek)
        {
            // Counts whole weeks after the first occurrence: a 31-day month whose first Monday is
            // the 6th gives floor(25/7)+1 = 4.
            return (int)Math.Floor((DateTime.DaysInMonth(year, month) - GetDayOfMonth(year, month, dayOfWeek, 1).Day) / 7d) + 1;
        }

        public int GetInstance(DateTime date)
        {
            if (date.Day <= 7)
            {
                return 1;
            }
            else
            {
                var firstOfMonth = new DateTime(date.Year, date.Month, 1);
                var lastSunday = date.AddDays(-(int)date.DayOfWeek);
                // For example, in a month starting on a Wednesday, Wednesday the 15th has
                // lastSunday on the 12th. That gives ceil(12/7) = 2, plus 1 because Wednesday is
                // on or after the first's weekday, so the result is 3.
                return (int)Math.Ceiling(Convert.ToDouble(lastSunday.Day) / 7d) + (firstOfMonth.DayOfWeek != DayOfWeek.Sunday && date.DayOfWeek >= firstOfMonth.DayOfWeek ? 1 : 0);
            }
        }

        
    } 
}
