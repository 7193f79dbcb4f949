/*
 * Declares the SQLite database wrapper: connection settings and file size, access to the Entities
 * context, and file-level maintenance such as reset, backup, restore, integrity check, vacuum and
 * recovery.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces
{
    public interface ISqliteDB
    {
        string ConnectionString { get; }
        int BusyTimeout { get; }
        long DBFileSize { get; }


        void ResetDatabase();

        Entities GetEntities();

        void ReconstructDBFile();

        bool IsEntityDBVersionsMismatch();

        void BackupDatabase(string suffix);
        void RestoreDatabase(string suffix);
        bool IsDatabaseIntegrated();
        bool ExecuteVacuumCommand();
        bool ExecuteDBRecovery();
    }
}
