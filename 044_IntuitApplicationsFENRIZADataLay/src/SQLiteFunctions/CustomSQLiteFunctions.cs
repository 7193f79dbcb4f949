using System;
using System.Data.Entity;
using System.Data.SQLite;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.SQLiteFunctions
{ 
    /// <summary>
    /// These scalar functions are registered with SQLite through their attributes so that EF
    /// queries can call them by name.
    /// </summary>
    public class CustomSQLiteFunctions
    {
        /// <summary>
        /// Truncate Time FENRIZA SQLite function
        /// </summary>
        [SQLiteFunction(Name = "TruncateTime", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class TrucateTimeSQLiteFunction : SQLiteFunction
        {
            public override object Invoke(object[] args)
            {
                // Convert.ToDateTime on a null argument gives DateTime.MinValue, so null input
                // yields a date rather than null. A database NULL argument yields null.
                if (args[0] is DBNull)
                    return null;
                return (DateTime?)Convert.ToDateTime(args[0]).Date;
            }
        }

        /// <summary>
        /// Check if the date is in between the given From and To Date
        /// </summary>
        [SQLiteFunction(Name = "IsDateInRange", Arguments = 3, FuncType = FunctionType.Scalar)]
        public class IsDateInRangeSQLiteFunction : SQLiteFunction
        {
            public override object Invoke(object[] args)
            {
                // Argument order is from, to, then value. Only the date parts are compared, and
                // both ends are inclusive. For example, a value of 5 March 23:59 lies within 1 to
                // 5 March.
                if (args[0] is DBNull || args[1] is DBNull || args[2] is DBNull)
                    return false;
                DateTime fromDate = Convert.ToDateTime(args[0]);
                DateTime toDate = Convert.ToDateTime(args[1]);
                DateTime dateValue = Convert.ToDateTime(args[2]);
                //Checked if the the "Date" value falls in between the From and To Date range
                if (dateValue.Date >= fromDate.Date && dateValue.Date <= toDate.Date)
                {
                    return true;
                }
                return false;

            }
        }
    }
}
