using System;
using System.Data.SQLite;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Provides methods to encrypt and decrypt db by password.
    /// </summary>
    public class DBEncryptDecrypt
    {
        /// <summary>
        /// Encrypts the database with password and file name.
        /// </summary>
        public void EncryptDB(string dbFile, String password, String oldPassword = "")
        {
            // Without either password there is nothing to change (and SQLite builds without the
            // encryption codec refuse ChangePassword).
            if (string.IsNullOrEmpty(password) && string.IsNullOrEmpty(oldPassword))
                return;
            // BinaryGUID must match the setting used by the application's normal connections, or
            // GUID columns would be read back differently.
            var builder = new SQLiteConnectionStringBuilder { DataSource = dbFile, BinaryGUID = true };
            // An empty oldPassword opens the file as unencrypted; a file that is already encrypted
            // needs its current password here.
            if (!string.IsNullOrEmpty(oldPassword))
                builder.Password = oldPassword;
            using (var conn = new SQLiteConnection(builder.ConnectionString))
            {
                conn.Open();
                conn.ChangePassword(password);
                conn.Close();
            }
        }

        /// <summary>
        /// Decrypts the database. If password empty or null will decrypt wothout password.
        /// </summary>
        public void DecryptDB(string dbFile, String password)
        {
            // A file opened without a password is not encrypted.
            if (string.IsNullOrEmpty(password))
                return;
            var builder = new SQLiteConnectionStringBuilder { DataSource = dbFile, BinaryGUID = true };
            builder.Password = password;
            using (var conn = new SQLiteConnection(builder.ConnectionString))
            {
                conn.Open();
                // Setting an empty password removes encryption, leaving the file in plain form.
                conn.ChangePassword(string.Empty);
                conn.Close();
            }
        }
    }
}
