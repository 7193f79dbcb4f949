/*
 * Manages one SQLite database file for a given tax year. It builds the connection string, creates
 * the file and base schema when needed, and applies embedded SQL patches meant for that tax year.
 * The constructor runs InitializeDatabase; on a corrupt or not-a-database error it moves the file
 * aside and builds a fresh one before rethrowing. GetEntities hands out Entity Framework contexts
 * after re-creating a missing file and clearing a read-only flag. The other members back up,
 * restore, check, vacuum, size and recover the file. Most of them open a short-lived connection
 * per call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Data.SQLite;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using log4net;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using System.Diagnostics;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public class SqliteDB : ISqliteDB
    {
        private static readonly ILog _Logger = LogManager.GetLogger(typeof(SqliteDB));
        private string _ConnectionString;
        private string _DBFilePath;
        private string _DBPassword;
        private int _TaxYear;
        private const string kTelemetryPatchDatabase = "PatchDatabase";
        private const string kEntityAndDBVersionsMismatched = "MismatchEntityDBVersion";
        private const string kTelemetryMissingDatabase = "MissingDatabase";
        /// <summary>
        /// Caches the user_version parsed from the embedded base schema. Being static, it is shared
        /// by all instances. Zero means not yet read, so a schema whose version is 0 is parsed
        /// again on every call.
        /// </summary>
        private static int _EntitiesVersion = 0;

        /// <summary>
        /// Set only on the connections opened in InitializeDatabase and CreateNewDatabaseFile.
        /// Other connections in this class keep the provider default.
        /// </summary>
        public int BusyTimeout { get; }

        public string ConnectionString
        {
            get
            {
                return _ConnectionString;
            }
        }
        /// <summary>
        /// Empties the listed tables through one command text holding several statements. The
        /// schema and user_version are untouched, and tables not named keep their rows.
        /// </summary>
        public void ResetDatabase()
        {
            using (var connection = new SQLiteConnection(_ConnectionString))
            {
                connection.Open();
                new SQLiteCommand(@"delete from client; delete from efcurrentstate;
                                                      delete from efestimatedpayments; delete from effbar;
                                                      delete from efilableclient; delete from efilingtype;
                                                      delete from efilingrectype; delete from efotherpayments;
                                                      delete from efreject; delete from efstate; 
                                                      delete from individual;"
                                    , connection).ExecuteNonQuery();
            }
        }
        /// <summary>
        /// Stores the settings, then initializes the file. Any failure is logged and rethrown, so
        /// the caller sees the exception even when the file was rebuilt. If ReconstructDBFile
        /// throws inside the catch, that newer exception propagates instead and the log line is
        /// skipped.
        /// </summary>
        public SqliteDB(string dbFilePath, string password, int busyTimeout, int taxYear)
        {
            _Logger.Debug("SqliteDB: " + dbFilePath);
            try
            {
                _DBFilePath = dbFilePath;
                _DBPassword = password;
                BusyTimeout = busyTimeout;
                _TaxYear = taxYear;
                InitializeDatabase();
            }
            catch (Exception ex)
            {
                // Only these two codes trigger a rebuild. Other SQLite errors, such as a busy or
                // locked file, are only logged and rethrown.
                if (ex is SQLiteException)
                {
                    var sqliteEx = ex as SQLiteException;
                    if (sqliteEx != null)
                    {
                        // 11 : DbErrorCorrupt, 26 : DbErrorNotadb
                        if ((ex as SQLiteException).ErrorCode == 11 || (ex as SQLiteException).ErrorCode == 26)
                        {
                            ReconstructDBFile();
                        }
                    }
                }

                // A non-SQLite exception is inspected one level down only; deeper nesting is not
                // unwrapped.
                if (!(ex is SQLiteException) && ex.InnerException != null)
                {
                    var sqliteInnerEx = ex.InnerException as SQLiteException;
                    if (sqliteInnerEx != null)
                    {
                        // 11 : DbErrorCorrupt, 26 : DbErrorNotadb
                        if ((ex.InnerException as SQLiteException).ErrorCode == 11 || (ex.InnerException as SQLiteException).ErrorCode == 26)
                        {
                            ReconstructDBFile();
                        }
                    }
                }
                _Logger.Error("Failed to construct SqliteDB", ex);
                throw;
            }
        }

        internal void InitializeDatabase()
        {
            // A leading pair of backslashes not followed by a third is replaced by eight
            // backslashes, since .NET replacement strings treat backslashes literally. For
            // example, \\host\share\a.db gains six more leading backslashes. Local paths, and
            // paths starting with three or more backslashes, are left as they are.
            string sanitizedPath = Regex.Replace(_DBFilePath, @"^\\\\(?!\\)", @"\\\\\\\\",
                               RegexOptions.IgnoreCase | RegexOptions.Singleline);

            // An empty password leaves the Password key out: the file is then not encrypted (the
            // encryption codec only exists in the Windows builds of SQLite).
            _ConnectionString = $"Data Source=\"{sanitizedPath}\";{(string.IsNullOrEmpty(_DBPassword) ? "" : "Password=" + _DBPassword + ";")}BinaryGUID=True;";

            // A brand-new file gets only the base schema and returns early, so PatchDatabase does
            // not run on this call.
            if (!File.Exists(_DBFilePath))
            {
                CreateNewDatabaseFile();
                return;
            }

            using (var connection = new SQLiteConnection(_ConnectionString))
            {
                connection.Open();
                connection.BusyTimeout = BusyTimeout;
                // Fills an existing but empty file with the base schema, so patches below have
                // tables to change.
                CreateInitialDatabaseObject(connection);
            }

            PatchDatabase();
        }
        private void CreateNewDatabaseFile()
        {
            var file = new FileInfo(_DBFilePath);
            if (!Directory.Exists(file.DirectoryName))
            {
                Directory.CreateDirectory(file.DirectoryName);
            }

            // Use CreateFile instead of File.Create to create the SQLite table
            // The File class seems to be holding onto the file handle until garbage collection finalizes
            // That causes problems if you are trying to test or access the newly created database.
            SQLiteConnection.CreateFile(_DBFilePath);
            using (var connection = new SQLiteConnection(_ConnectionString))
            {
                connection.Open();
                connection.BusyTimeout = BusyTimeout;
                CreateInitialDatabaseObject(connection);
            }
        }

        /// <summary>
        /// Tries the resources dbPatch{n} from the stored user_version plus one up to dbPatch19,
        /// stopping at the first name that does not exist. Patches for other tax years are skipped,
        /// but the loop goes on. Example: stored version 3, with only dbPatch5 matching the tax
        /// year, skips dbPatch4, runs dbPatch5, then checks dbPatch6. Because ++ changes
        /// dbUserVersion itself, the backup names below carry the stored version plus one, e.g.
        /// _v4.copy for a file at version 3.
        /// </summary>
        internal void PatchDatabase()
        {
            int dbUserVersion = GetDBUserVersion();

            for (int dbVersion = ++dbUserVersion; dbVersion < 20; dbVersion++)
            {
                // ResourceManager.GetString returns null for an unknown name, which marks the end
                // of the patch series.
                string dbPatch = Properties.Resources.ResourceManager.GetString(string.Format("dbPatch{0}", dbVersion));
                if (dbPatch == null)
                {
                    break;
                }
                // Filtering patch file based on tax year
                int patchTaxYear = GetTaxYearFromPatch(string.Format("dbPatch{0}", dbVersion));
                if (patchTaxYear == _TaxYear)
                {
                    SQLiteConnection conn = null;
                    try
                    {
                        // Each patch gets its own connection, and the using block closes it even
                        // when the script throws.
                        using (conn = new SQLiteConnection(_ConnectionString))
                        {
                            conn.Open();

                            using (SQLiteCommand command = new SQLiteCommand(dbPatch, conn))
                            {
                                command.ExecuteNonQuery();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failed patch is not retried. The file is renamed aside and replaced by
                        // a fresh file holding only the base schema. break then stops further
                        // patches, so the new file stays unpatched for this call.
                        _Logger.Error(ex.Message, ex);
                        // Forcing a collection and waiting for finalizers lets undisposed objects
                        // release the file before File.Move renames it.
                        GC.Collect();
                        GC.WaitForPendingFinalizers();
                        string dbFilePathBupWithOldDBUserVersion = $"{_DBFilePath}_v{dbUserVersion}.copy";
                        // An existing backup with the same version suffix is never overwritten. In
                        // that case the failed file is set aside under a time-stamped name instead.
                        if (!File.Exists(dbFilePathBupWithOldDBUserVersion))
                        {
                            File.Move(_DBFilePath, dbFilePathBupWithOldDBUserVersion);
                        }
                        else
                        {
                            File.Move(_DBFilePath, $"{_DBFilePath}_v{dbUserVersion}_{DateTime.UtcNow.Ticks}.copy");
                        }
                        CreateNewDatabaseFile();
                        break;
                    }
                }
            }
        }

        internal static int GetEntityVersion()
        {
            if (_EntitiesVersion != 0)
            {
                return _EntitiesVersion;
            }

            using (StringReader stringReader = new StringReader(Properties.Resources.protax_db))
            {
                string line;

                while ((line = stringReader.ReadLine()) != null)
                {
                    if (line.StartsWith("PRAGMA user_version"))
                    {
                        _EntitiesVersion = Convert.ToInt32(Regex.Match(line, @"\d+").Value);
                    }
                }
            }

            return _EntitiesVersion;
        }

        internal static int GetTaxYearFromPatch(string patchName)
        {
            int taxYear = 0;
            using (StringReader stringReader = new StringReader(Properties.Resources.ResourceManager.GetString(patchName)))
            {
                string line;
                while ((line = stringReader.ReadLine()) != null)
                {
                    if (line.StartsWith("PRAGMA tax_year"))
                    {
                        taxYear = Convert.ToInt32(Regex.Match(line, @"\d+").Value);
                        break;
                    }
                }
            }
            return taxYear;
        }
        internal int GetDBUserVersion()
        {
            using (var connection = new SQLiteConnection(_ConnectionString))
            {
                connection.Open();
                var dbVersion = Convert.ToInt32(new SQLiteCommand("PRAGMA user_version", connection).ExecuteScalar(CommandBehavior.SingleResult));
                _Logger.Debug("version: " + dbVersion);
                return dbVersion;
            }
        }

        /// <summary>
        /// The presence of a table named Client is the only test of an initialized schema. When it
        /// is absent the whole base script runs; when it is present nothing runs, even if other
        /// tables are missing. ExecuteScalar returns null when the query finds no row.
        /// </summary>
        private static void CreateInitialDatabaseObject(SQLiteConnection connection)
        {
            using (SQLiteCommand command = new SQLiteCommand("SELECT 1 FROM sqlite_master WHERE type='table' AND name='Client'", connection))
            {
                // Check if database is empty
                if (command.ExecuteScalar() == null)
                {
                    using (SQLiteCommand commandInt = new SQLiteCommand(Properties.Resources.protax_db, connection))
                    {
                        commandInt.ExecuteNonQuery();
                    }
                }
            }
        }
        /// <summary>
        /// Each call builds a new context on a new connection using the current connection string.
        /// The context is not disposed here.
        /// </summary>
        public Entities GetEntities()
        {
            try
            {
                // The missing-file check runs first, so the read-only check and the context both
                // see an existing file.
                HandleMissingFile();
                HandleReadOnlyFile();
                Entities context = new Entities(new SQLiteConnection(_ConnectionString), true);
                Utilities.SetupLogging(context, _Logger);
                return context;
            }
            catch (System.Exception ex)
            {
                _Logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Clears the read-only attribute so that writes through the returned context are not
        /// refused by the file system. The change is logged as a warning.
        /// </summary>
        private void HandleReadOnlyFile()
        {
            var file = new FileInfo(_DBFilePath);
            if (file.IsReadOnly)
            {
                file.IsReadOnly = false;
                _Logger.Warn("DB File is readonly: " + _DBFilePath);
            }
        }

        /// <summary>
        /// Rebuilds the file through InitializeDatabase, which gives it only the base schema. The
        /// error is logged after the rebuild.
        /// </summary>
        private void HandleMissingFile()
        {
            if (!File.Exists(_DBFilePath))
            {
                InitializeDatabase();
                _Logger.Error("Missing file: " + _DBFilePath);
            }
        }

        /// <summary>
        /// Keeps only the first damaged file as .save. If a .save already exists, the current file
        /// is deleted instead, so the earlier copy is never overwritten. A fresh file with the base
        /// schema then takes its place.
        /// </summary>
        public void ReconstructDBFile()
        {
            System.GC.Collect();
            System.GC.WaitForPendingFinalizers();
            string prevSavePath = _DBFilePath + ".save";
            if (!File.Exists(prevSavePath))
            {
                File.Move(_DBFilePath, prevSavePath);
            }
            else
            {
                File.Delete(_DBFilePath);
            }
            CreateNewDatabaseFile();
        }

        /// <summary>
        /// To check if there is a DB version mismatch between dll and client db
        /// </summary>
        /// <returns></returns>
        public bool IsEntityDBVersionsMismatch()
        {
            // Any difference counts, whether the file is older or newer. For example, schema
            // version 12 and file version 11 give true.
            int eVersion = GetEntityVersion();
            int dbVersion = GetDBUserVersion();

            if (eVersion == dbVersion) return false;

            return true;
        }

        /// <summary>
        /// Copies the file to its own path plus the suffix, replacing an earlier backup with the
        /// same suffix. A blank suffix does nothing. Windows keeps the source's last-write time on
        /// copy, so both times are set to make the backup show when it was taken.
        /// </summary>
        public void BackupDatabase(string suffix)
        {
            if (string.IsNullOrWhiteSpace(suffix)) return;
            string backupDbPath = _DBFilePath + suffix;
            File.Copy(_DBFilePath, backupDbPath, true);

            // Set creation and last write timestamps to the current UTC time
            DateTime currentDateTime = DateTime.UtcNow;
            File.SetCreationTimeUtc(backupDbPath, currentDateTime);
            File.SetLastWriteTimeUtc(backupDbPath, currentDateTime);
        }

        public bool IsDatabaseIntegrated()
        {
            using (var conn = new SQLiteConnection(this._ConnectionString))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand("PRAGMA integrity_check", conn))
                {
                    if ("ok" == cmd.ExecuteScalar().ToString())
                    {
                        return true;
                    }
                    return false;
                }
            }
        }

        /// <summary>
        /// Copies the suffix backup over the live file. A blank suffix or a missing backup leaves
        /// the file as it is and reports nothing. Finalizers run first so undisposed objects let go
        /// of the target file.
        /// </summary>
        public void RestoreDatabase(string suffix)
        {
            if (string.IsNullOrWhiteSpace(suffix)) return;
            GC.Collect();
            GC.WaitForPendingFinalizers();

            string backupDBPath = _DBFilePath + suffix;
            if (File.Exists(backupDBPath))
            {
                File.Copy(backupDBPath, _DBFilePath, true);
            }
        }

        /// <summary>
        /// Returns true or throws; it never returns false.
        /// </summary>
        public bool ExecuteVacuumCommand()
        {
            using (var conn = new SQLiteConnection(this._ConnectionString))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand("VACUUM", conn))
                {
                    cmd.ExecuteNonQuery();
                    return true;
                }
            }
        }

        /// <summary>
        /// Works on a copy at the path plus _tmp: copy, decrypt, clone, clear duplicate sequence
        /// entries, reindex, vacuum, re-encrypt, then swap the copy in. The original path is
        /// replaced only in that last step. Each failing step throws DBRecoveryException, except
        /// the sequence cleanup, whose failure is caught and does not stop recovery. Other
        /// exceptions are wrapped in DBRecoveryException. The method returns true or throws.
        /// </summary>
        public bool ExecuteDBRecovery()
        {
            _Logger.Info("Start");
            // in ms
            int busyTimeOut = 600000;
            try
            {
                int dbVersion = GetDBUserVersion();
                _Logger.Info($"DB user version is {dbVersion}");
                // TakeACopy opens this path with FileMode.Create, so a leftover _tmp file from an
                // earlier run is overwritten.
                string tempDB = this._DBFilePath + "_tmp";
                try
                {
                    // take a copy of the exisiting DB
                    _Logger.Info($"Taking back up of DB");
                    this.TakeACopy(tempDB);
                    _Logger.Info($"Backup completed");
                }
                catch (Exception e)
                {
                    _Logger.Error($"Exception"+e);
                    throw new DBRecoveryException("Unable to take a copy of existing db file to start recovery operations.", e);
                }
                var dbEncryptDecrypt = new DBEncryptDecrypt();
                try
                {
                    // decrypt the db
                    _Logger.Info("Decrypting DB");
                    dbEncryptDecrypt.DecryptDB(tempDB, this._DBPassword);
                    _Logger.Info("Decrypting DB completed");
                }
                catch (Exception ex)
                {
                    _Logger.Error($"Exception" + ex);
                    throw new DBRecoveryException("Error occurred while decrypting the dbfile.", ex);
                }

                // clone and switch the DB to prepare the file for recovery
                _Logger.Info("Clonning DB");
                var dbRecoveryUtil = new DBRecoveryUtil();
                dbRecoveryUtil.CloneAndReplaceUnEncryptedDataBase(tempDB, busyTimeOut);
                _Logger.Info("Clonning DB completed");

                var dbRepairUtil = new DBRepairUtil();
                try
                {
                    // remove the duplicate enrties from sequence if any
                    _Logger.Info($"Remove duplicate enrtry from sequence table");
                    dbRepairUtil.RemoveDuplicatesFromSequenceTable(tempDB, dbVersion, "");
                }
                catch
                {
                    _Logger.Info($"Remove duplicate enrtry from sequence table completed");
                }
                try
                {
                    // re-index database
                    _Logger.Info($"Reindexing DB");
                    dbRepairUtil.ReIndexDatabase(tempDB, "");
                    _Logger.Info($"Reindexing DB completed" );
                }
                catch (Exception ex)
                {
                    _Logger.Error($"Exception" + ex);
                    throw new DBRecoveryException("Error occuring while reindexing the db. ", ex);
                }
                try
                {
                    // execute vacuum command
                    _Logger.Info($"Executing vaccum command on DB");
                    dbRepairUtil.ExecuteVacuumCommand(tempDB, "");
                    _Logger.Info($"Executing vaccum command on DB completed" );
                }
                catch (Exception ex)
                {
                    _Logger.Error($"Error " + ex);
                    throw new DBRecoveryException("Error occuring while reindexing the db. ", ex);
                }
                try
                {
                    //encrypt back the db
                    _Logger.Info($"Encrypting back the DB");
                    dbEncryptDecrypt.EncryptDB(tempDB, this._DBPassword, "");
                    _Logger.Info($"Encrypting back the DB completed");
                }
                catch(Exception ex)
                {
                    _Logger.Error($"Exception" + ex);
                    throw new DBRecoveryException("Unable to encrypt back the db file.", ex);
                }
                // replace the newly created DB file to old one
                _Logger.Info($"Replacing the DB back to original");
                this.ReplaceTheOldDBFileWith(tempDB);
                _Logger.Info($"Replacing the DB back to original completed");
            }
            catch (DBRecoveryException ex)
            {
                _Logger.Error($"Exception - DBRecoveryException" + ex);
                throw;
            }
            catch (Exception ex)
            {
                _Logger.Error($"Exception general" + ex);
                throw new DBRecoveryException("Internal error occurred while executing DB recovery.", ex);
            }
            _Logger.Info("End");
            return true;
        }

        /// <summary>
        /// Returns the file size in whole kilobytes, or 0 when the file is missing.
        /// </summary>
        public long DBFileSize
        {
            get
            {
                var file = new FileInfo(this._DBFilePath);
                if (file.Exists)
                {
                    return this.ReturnSizeInKB(file.Length);
                }
                return 0;
            }
        }

        /// <summary>
        /// Divides by 1024 in decimal. Math.Round then rounds midpoints to the even number: 1536
        /// bytes (1.5) gives 2, and 2560 bytes (2.5) also gives 2.
        /// </summary>
        private long ReturnSizeInKB(long bytes)
        {
            decimal actualSize = (decimal)bytes;
            //since the message is to show in KB, dividing by 1024
            try
            {
                return (long)Math.Round(actualSize / new decimal(1024));
            }
            catch
            {
                return 0;
            }
        }

        /// <summary>
        /// Between Delete and Move no file exists at the original path. If Move fails, the
        /// recovered copy remains at the temporary path.
        /// </summary>
        private void ReplaceTheOldDBFileWith(string tempDB)
        {
            GC.Collect();
            GC.WaitForPendingFinalizers();
            File.Delete(_DBFilePath);
            File.Move(tempDB, _DBFilePath);
        }

        /// <summary>
        /// This method is used to copy the existing DB file for recovery in non-lock state and to reduce the I/O pressure on the orginal source. - PRO1005-9822
        /// </summary>
        /// <param name="targetName"></param>
        private void TakeACopy(string targetName)
        {
            // FileShare.ReadWrite lets the source open even while other handles have it open for
            // writing. FileMode.Create replaces any existing target.
            using (var sourceStream = new FileStream(_DBFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                using (var destinationStream = new FileStream(targetName, FileMode.Create, FileAccess.Write, FileShare.Read))
                {
                    sourceStream.CopyTo(destinationStream);
                }
            }
        }
    }
}
