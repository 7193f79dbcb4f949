//USER ZONE ACTIVE

using System.Data.SQLite;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Runs maintenance SQL on an SQLite file; every method opens its own connection and closes it
    /// when the method returns.
    /// </summary>
    public class DBRepairUtil
    {
        #region Methods
        public void RemoveDuplicatesFromSequenceTable(string dbFileName, int dBUserVersion, string password = "")
        {
            // The password is added only when it is non-empty, and BinaryGUID=True makes GUIDs be
            // stored as binary.
            using (SQLiteConnection connection = new SQLiteConnection($"Data Source=\"{dbFileName}\";{(string.IsNullOrEmpty(password) ? "" : "Password=" + password)};BinaryGUID=True;"))
            {
                connection.Open();
                // The statements run as one batch. Making the schema writable allows the
                // sqlite_sequence cleanup, which keeps only the lowest rowid in each group with
                // the same name and seq. The batch then sets user_version to dBUserVersion and
                // deletes FormApplTransaction rows with zero copies and taxreturn rows that have a
                // null TaxReturnID.
                using (SQLiteCommand command = new SQLiteCommand($"PRAGMA writable_schema = 1;" +
                    $"DELETE FROM sqlite_sequence WHERE rowid NOT IN (SELECT min(rowid) FROM sqlite_sequence GROUP BY name,seq)" +
                    $";PRAGMA user_version =" + dBUserVersion.ToString() + "" +
                    $";DELETE from FormApplTransaction where copies=0" +
                    $";DELETE FROM taxreturn WHERE TaxReturnID is NULL;", connection))
                    command.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Rebuilds every index in the database file.
        /// </summary>
        public void ReIndexDatabase(string dbFileName, string password = "")
        {
            using (SQLiteConnection connection = new SQLiteConnection($"Data Source=\"{dbFileName}\";{(string.IsNullOrEmpty(password) ? "" : "Password=" + password)};BinaryGUID=True;"))
            {
                connection.Open();
                using (SQLiteCommand command = new SQLiteCommand($"reindex;", connection))
                    command.ExecuteNonQuery();
            }

        }

        /// <summary>
        /// Rebuilds the whole file with VACUUM; this needs no other open transaction on the file.
        /// </summary>
        internal void ExecuteVacuumCommand(string dbFileName, string password = "")
        {
            using (SQLiteConnection connection = new SQLiteConnection($"Data Source=\"{dbFileName}\";{(string.IsNullOrEmpty(password) ? "" : "Password=" + password)};BinaryGUID=True;"))
            {
                connection.Open();
                using (SQLiteCommand command = new SQLiteCommand($"VACUUM", connection))
                    command.ExecuteNonQuery();
            }
        }
        #endregion
    }
}
