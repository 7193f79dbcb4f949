namespace cytelor.Data
{
    /// <summary>
    /// Supported recurrence patterns.
    /// </summary>
    public enum RecurrenceType : int
    {
        /// <summary>
        /// Value 4 is unused; the numbers are stored, so keep them as they are.
        /// </summary>
        Daily = 0,
        Weekly = 1,
        Monthly = 2,
        MonthNth = 3,
        Yearly = 5,
        YearNth = 6
    }
}
