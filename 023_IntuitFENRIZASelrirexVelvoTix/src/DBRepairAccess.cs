/*
 * Runs two database maintenance operations through the injected data layer and turns each outcome
 * into a report of key/value entries. Each method builds a fresh report and catches every
 * exception, so the caller gets a report back instead of a throw. The report records success, a
 * false return or the exception as entries with distinct keys. The vacuum path also reads the
 * database file size before and after the operation so that it can report how much space was
 * freed.
 */
using System;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.DBRepair;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    public class DBRepairAccess : IDBRepairAccess
    {

        /// <summary>
        /// Supplied once by the constructor; every database operation in this class is delegated to
        /// it.
        /// </summary>
        private IDataLayer _dataLayer;

        public DBRepairAccess(IDataLayer dataLayer)
        {
            _dataLayer = dataLayer;
        }

        /// <summary>
        /// Calls ExecuteDBRecovery and returns a report with exactly one entry: key
        /// clonecommandsuccess on true, clonecommandfailed on false, or clonecommandfailure when it
        /// throws, with the exception message in Information. Both failure cases carry Value
        /// "failure", so callers must check Key to tell them apart.
        /// </summary>
        public IDBReportList ExecuteCloneCommand()
        {
            DBRepairReport dbRepairReport = new DBRepairReport();
            IDBReportEntry dbReportEntry;
            try 
            {
                if (_dataLayer.ExecuteDBRecovery())
                {
                    dbReportEntry = new DBReportEntry()
                    {
                        Key = "clonecommandsuccess",
                        Value = "success",
                        Caption = "DB Clone command is complete.",
                        Information = ""

                    };
                    dbRepairReport.Add(dbReportEntry);
                }
                else
                {
                    dbReportEntry = new DBReportEntry()
                    {
                        Key = "clonecommandfailed",
                        Value = "failure",
                        Caption = "DB Clone command is failied.",
                        Information = ""

                    };
                    dbRepairReport.Add(dbReportEntry);
                }
            }
            catch (Exception ex)
            {
                dbReportEntry = new DBReportEntry()
                {
                    Key = "clonecommandfailure",
                    Value = "failure",
                    Caption = "DB Clone command failed",
                    Information = ex.Message

                };
                dbRepairReport.Add(dbReportEntry);
            }

            return dbRepairReport;
        }

        /// <summary>
        /// On success the report holds two entries, the completion entry and the size change; on a
        /// false return or an exception it holds one.
        /// </summary>
        public IDBReportList ExecuteVacuumCommand()
        {
            DBRepairReport dbRepairReport = new DBRepairReport();
            IDBReportEntry dbReportEntry;
            try 
            {
                // Capare the size of the file before and after the Vacuum command
                long initialSize = _dataLayer.DBFileSize;
                if (_dataLayer.ExecuteVacuumCommand())
                {
                    // Read only after a successful vacuum, so the difference reflects what the
                    // operation freed.
                    long finalSize = _dataLayer.DBFileSize;

                    dbReportEntry = new DBReportEntry()
                    {
                        Key = "vacuumcommandcompleted",
                        Value = "success",
                        Caption = "Compression complete.",
                        Information = ""

                    };
                    dbRepairReport.Add(dbReportEntry);

                    // Value is initial minus final, e.g. 2048 before and 1536 after gives "512"
                    // and the caption "reduced from 2048 KB to 1536 KB"; an unchanged or larger
                    // file gives zero or a negative number and the fixed caption.
                    dbReportEntry = new DBReportEntry()
                    {
                        Key = "changeindbsizeaftervacuum",
                        Value = (initialSize - finalSize).ToString(),
                        Caption = (finalSize < initialSize) ? 
                                    string.Format("File size has been reduced from {0} KB to {1} KB", initialSize.ToString(), finalSize.ToString()) :
                                    "File size could not be reduced any further",
                        Information = ""
                    };
                    dbRepairReport.Add(dbReportEntry);
                }
                else
                {
                    dbReportEntry = new DBReportEntry()
                    {
                        Key = "vacuumcommandfailed",
                        Value = "failure",
                        Caption = "vacuum command failied",
                        Information = ""

                    };
                    dbRepairReport.Add(dbReportEntry);
                }
            }
            catch (Exception ex)
            {
                // Uses the same key as the false-return case, but Value holds the full exception
                // text instead of "failure".
                dbReportEntry = new DBReportEntry()
                {
                    Key = "vacuumcommandfailed",
                    Value = ex.ToString(),
                    Caption = "Exception occurred during vacuum command",
                    Information = ex.ToString(),

                };
                dbRepairReport.Add(dbReportEntry);
            }

            return dbRepairReport;
        }
    }

}
