/*
 * Turns on Entity Framework SQL logging at Debug level only when ProTaxDB_Debug parses as true.
 * bool.TryParse ignores case, so True and true both work. Unset, unparsable or false values, and
 * null arguments, leave the context unchanged.
 */
using System;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    internal static class Utilities
    {
        public static void SetupLogging(DbContext dbContext, log4net.ILog _logger)
        {
            if(dbContext == null || _logger == null)
            {
                return;
            }

            string enableTraceMessages = Environment.GetEnvironmentVariable("ProTaxDB_Debug");
            bool enableTraceMessagesBool = false;
            if (bool.TryParse(enableTraceMessages, out enableTraceMessagesBool))
            {
                if (enableTraceMessagesBool == true)
                {
                    dbContext.Database.Log = _logger.Debug;
                }
            }
        }
    }
}
