/*
 * AES (Rijndael, CBC, PKCS7) encryption and decryption of files, plus the helpers that build the
 * key material. GetEncrypter turns a password, salt, hash name, IV string and key size into a
 * transform; AESEncrypt and AESDecrypt stream a file through it in buffers and raise
 * PercentUpdated as they go. GetSalt and GetPassword derive their strings from the server,
 * instance and database named in a SQL connection string via GetDomainArray. GetIV builds the IV
 * from a date, and GetEncriptedFileName turns a file name into an encrypted name that is legal on
 * the file system.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Security.Cryptography;
using System.Text;
using otpnetFileSystem.Events;

namespace otpnetFileSystem
{
    public class FileEncryption
    {
        #region Properties

        public event EventHandler<PercentUpdatedEventArgs> PercentUpdated;

        #endregion

        #region Methods

        /// <summary>
        /// Writes the encrypted copy into eDirectory under the name GetEncriptedFileName gives,
        /// replacing any existing file, and returns its full path; the same name, password, salt
        /// and IV always yield the same output name.
        /// </summary>
        public string AESEncrypt(string oFileName, string eDirectory, string Password, string Salt,
            string HashAlgorithm,
            string InitialVector, int KeySize, int bufferSize = 1024, int MessageID = 0)
        {
            if (string.IsNullOrEmpty(oFileName))
            {
                throw new ArgumentNullException("The data to be Encrypted by AES must not be null...");
            }

            var encPath = eDirectory;

            var oFile = GetEncriptedFileName(Path.GetFileName(oFileName), Password, Salt, HashAlgorithm, InitialVector,
                KeySize);

            var pFile = Path.Combine(encPath, oFile);

            //create encrypt file from original file stream
            using (var cryptoTransForm = GetEncrypter(Password, Salt, HashAlgorithm, InitialVector, KeySize, Mode.Encrypt)
                )
            {
                using (var oFilestream = new FileStream(oFileName, FileMode.Open, FileAccess.Read))
                {
                    using (var pFileStream = new FileStream(pFile, FileMode.Create, FileAccess.Write))
                    {
                        using (
                            var cryptoStream = new CryptoStream(pFileStream, cryptoTransForm, CryptoStreamMode.Write)
                            )
                        {
                            //buffer encryption
                            var bytesLenght = oFilestream.Length;
                            long byteProcessed = 0;
                            double lastPC = 0;

                            // Each pass asks for at most bufferSize bytes; a read that returns
                            // zero ends the loop early.
                            while (bytesLenght > 0)
                            {
                                byte[] unencryptedBytes;

                                if (bytesLenght > bufferSize)
                                {
                                    unencryptedBytes = new byte[bufferSize];
                                }
                                else
                                {
                                    unencryptedBytes = new byte[bytesLenght];
                                }

                                var readBytes = oFilestream.Read(unencryptedBytes, 0, unencryptedBytes.Length);

                                if (readBytes == 0)
                                {
                                    break;
                                }

                                //write encrypted bytes/buffer to new file.
                                cryptoStream.Write(unencryptedBytes, 0, unencryptedBytes.Length);

                                //decrement byte lenght remaining to encrypt and encrypt the remaining.
                                byteProcessed += readBytes;
                                bytesLenght -= readBytes;

                                var temp = lastPC;
                                // Progress is the processed fraction rounded to two places times
                                // 100, e.g. 1024 of 2500 bytes gives 0.41, so 41; an event is
                                // raised only when that value changes.
                                lastPC = (Math.Round((byteProcessed/(double) oFilestream.Length), 2))*100;

                                if (temp != lastPC)
                                {
                                    var args = new PercentUpdatedEventArgs
                                    {
                                        Percent = lastPC,
                                        MessageID = MessageID,
                                        Type = OperationType.Encryption,
                                        ThreadID = System.Threading.Thread.CurrentThread.ManagedThreadId
                                    };

                                    if (PercentUpdated != null)
                                    {
                                        PercentUpdated(this, args);
                                    }
                                }
                            }
                            Utility.Log("Encrypting File Completed", ErrorLevel.Info);

                            // Closing the CryptoStream writes the final padded block into the
                            // output file before the streams are released.
                            cryptoStream.Close();
                            pFileStream.Close();
                            oFilestream.Close();
                        }
                    }
                }
            }

            return pFile;
        }

        /// <summary>
        /// Decrypts oFileName into dFileName, creating or overwriting it, and returns true; any
        /// failure inside is rethrown as an ArgumentException whose message embeds the original
        /// exception's text.
        /// </summary>
        public bool AESDecrypt(string oFileName, string dFileName, string UnencryptedName, string Password,
            string Salt, string HashAlgorithm,
            string InitialVector, int KeySize, int bufferSize = 1024)
        {
            if (oFileName == null || oFileName == "")
            {
                throw new ArgumentNullException("The data to be Decrypted by AES must not be null...");
            }
            if (dFileName == null || dFileName == "")
            {
                throw new ArgumentNullException("You must specify a path to write the Decrypted file to...");
            }

            try
            {
                //create encrypt file from original file stream
                using (
                    var crytoTransForm = GetEncrypter(Password, Salt, HashAlgorithm, InitialVector, KeySize, Mode.Decrypt)
                    )
                {
                    using (var pfilestream = new FileStream(oFileName, FileMode.Open, FileAccess.Read))
                    {
                        using (var ofilestream = new FileStream(dFileName, FileMode.Create, FileAccess.Write))
                        {
                            using (
                                var cystoStream = new CryptoStream(pfilestream, crytoTransForm, CryptoStreamMode.Read)
                                )
                            {
                                //buffer encryption
                                var bytesLenght = (int) pfilestream.Length;
                                var byteProcessed = 0;

                                byte[] decryptedbytes;

                                double lastPC = 0;

                                // Counts down the encrypted file's length in bufferSize steps.
                                // Read may return fewer bytes than asked, for example at the end
                                // where the padding is stripped, so only the returned count is
                                // copied out and written.
                                while (bytesLenght > 0)
                                {
                                    byte[] decryptedbuffer;

                                    //Determine remaining bytes to read from Encrypted File
                                    if (bytesLenght > bufferSize)
                                    {
                                        decryptedbuffer = new byte[bufferSize];
                                    }
                                    else
                                    {
                                        decryptedbuffer = new byte[bytesLenght];
                                    }

                                    //Read and Decrypt File
                                    decryptedbytes = new byte[cystoStream.Read(decryptedbuffer, 0,
                                        decryptedbuffer.Length)];

                                    //copy decrytped bytes into smaller array
                                    Array.Copy(decryptedbuffer, decryptedbytes, decryptedbytes.Length);
                                    // write decrypted bytes to new file.
                                    ofilestream.Write(decryptedbytes, 0, decryptedbytes.Length);

                                    //decrement byte lenght remaining to encrypt and encrypt the remaining.
                                    byteProcessed += decryptedbuffer.Length;
                                    // Progress and the remaining count advance by the requested
                                    // buffer length, so they follow the encrypted input rather
                                    // than the bytes written.
                                    bytesLenght -= decryptedbuffer.Length;

                                    var temp = lastPC;
                                    lastPC = (Math.Round((byteProcessed/(double) pfilestream.Length), 2))*100;

                                    if (temp != lastPC)
                                    {
                                        var args = new PercentUpdatedEventArgs
                                        {
                                            Percent = lastPC,
                                            Type = OperationType.Decryption,
                                            OriginalFileName = UnencryptedName,
                                            SaveAsFileName = Path.GetFileName(dFileName),
                                            FullSavePath = dFileName,
                                            ThreadID = System.Threading.Thread.CurrentThread.ManagedThreadId
                                        };

                                        if (PercentUpdated != null)
                                        {
                                            PercentUpdated(this, args);
                                        }
                                    }
                                }

                                Utility.Log("Decrypting File Completed", ErrorLevel.Info);

                                cystoStream.Close();
                                ofilestream.Close();
                                pfilestream.Close();
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new ArgumentException("Decryption process Failed Unexpectedly..." +
                                            "The Following Error Occurred: /n" + e);
            }
            return true;
        }

        /// <summary>
        /// Password and salt must be non-empty. The IV string's ASCII bytes are used as they are,
        /// so it must give the 16 bytes of an AES block, as GetIV's 16 characters do. The key is
        /// KeySize/8 bytes of PasswordDeriveBytes output, e.g. 256 gives 32, using the named hash
        /// and Utility.PasswordIterations.
        /// </summary>
        private static ICryptoTransform GetEncrypter(string Password, string Salt, string HashAlgorithm,
            string InitialVector, int KeySize, Mode EncryptionMode)
        {
            if (string.IsNullOrEmpty(Password))
            {
                throw new ArgumentNullException("The Password for AES Encryption/Decryption must not be null...");
            }
            if (string.IsNullOrEmpty(Salt))
            {
                throw new ArgumentNullException("The Sale for AES Encryption/Decryption must not be null...");
            }

            var ivBytes = Encoding.ASCII.GetBytes(InitialVector);
            var saltBytes = Encoding.ASCII.GetBytes(Salt);

            var keyBytes = new PasswordDeriveBytes(Password, saltBytes, HashAlgorithm, Utility.PasswordIterations)
                .GetBytes(KeySize/8);

            var symmetricKey = new RijndaelManaged();
            symmetricKey.Padding = PaddingMode.PKCS7;
            symmetricKey.Mode = CipherMode.CBC;

            if (EncryptionMode == Mode.Encrypt)
            {
                return symmetricKey.CreateEncryptor(keyBytes, ivBytes);
            }
            return symmetricKey.CreateDecryptor(keyBytes, ivBytes);
        }

        /// <summary>
        /// Encrypts the name with the same parameters used for the file, Base64-encodes the bytes
        /// and drops every character that may not appear in a file name, such as '/'; the same
        /// inputs always give the same name.
        /// </summary>
        public static string GetEncriptedFileName(string fileName, string Password, string Salt, string HashAlgorithm,
            string InitialVector, int KeySize)
        {
            if (string.IsNullOrEmpty(fileName))
            {
                throw new ArgumentNullException("The Password for AES Encryption/Decryption must not be null...");
            }

            byte[] encryptedbytes;
            using (
                var cryptoTransForm = GetEncrypter(Password, Salt, HashAlgorithm, InitialVector, KeySize, Mode.Encrypt)
                )
            {
                using (var stream = new MemoryStream())
                {
                    using (var cryto = new CryptoStream(stream, cryptoTransForm, CryptoStreamMode.Write))
                    {
                        using (var sw = new StreamWriter(cryto))
                        {
                            sw.Write(fileName);
                            sw.Close();
                        }
                    }

                    // Read only after the writer has closed the CryptoStream, so the final block
                    // is included; MemoryStream.ToArray still works once the stream is closed.
                    encryptedbytes = stream.ToArray();
                }
            }
            string filewithInvalidChars = Convert.ToBase64String(encryptedbytes);

            var Code = "";
            foreach (var t in filewithInvalidChars)
            {
                if (!Path.GetInvalidFileNameChars().Contains(t))
                {
                    Code += t.ToString();
                }
            }

            return Code;
        }

        /// <summary>
        /// Returns server, instance and database, all lower-cased, from the Data Source split at
        /// the backslash and from Initial Catalog, e.g. "srv\Inst" and "Db" give ["srv", "inst",
        /// "db"]. A local alias such as "." or "localhost" is swapped for this machine's host name,
        /// so the result depends on where it runs; a missing instance or database throws
        /// ArgumentException.
        /// </summary>
        public static string[] GetDomainArray(string sqlConnectionString)
        {
            var sb = new SqlConnectionStringBuilder(sqlConnectionString);
            var serverName = sb.DataSource != null ? sb.DataSource.Split('\\')[0].ToLower() : "";
            if (serverName == "." || serverName == "localhost" || serverName == "127.0.0.1")
            {
                serverName = Dns.GetHostName();
            }

            var instanceName = sb.DataSource != null && sb.DataSource.Split('\\').Length > 1
                ? sb.DataSource.Split('\\')[1]
                : "";

            if (serverName == "")
            {
                throw new ArgumentException(
                    "There is an error in the connection string. The server name cannot be determined.");
            }

            if (instanceName == "")
            {
                throw new ArgumentException(
                    "There is an error in the connection string. The database instance cannot be determined.");
            }
            if (sb.InitialCatalog == null || sb.InitialCatalog == "")
            {
                throw new ArgumentException(
                    "There is an error in the connection string. The database cannot be determined.");
            }

            return new[] { serverName.ToLower(), instanceName.ToLower(), sb.InitialCatalog.ToLower() };
        }

        /// <summary>
        /// Encrypts the concatenated server, instance and database under a fixed built-in password
        /// and IV, using this connection string's salt, and returns the Base64 text. The same
        /// connection string always gives the same password on a given machine, and its credentials
        /// play no part.
        /// </summary>
        public static string GetPassword(string sqlConnectionString)
        {
            using (
                var cryptoTransForm = GetEncrypter("PLACEHOLDER_KEY_", GetSalt(sqlConnectionString), "MD5",
                    "PLACEHOLDER_KEY_", 256, Mode.Encrypt))
            {
                using (var stream = new MemoryStream())
                {
                    using (var cryto = new CryptoStream(stream, cryptoTransForm, CryptoStreamMode.Write))
                    {
                        using (var sw = new StreamWriter(cryto))
                        {
                            var splitIP = GetDomainArray(sqlConnectionString);

                            sw.Write(splitIP[0] + splitIP[1] + splitIP[2]);
                            sw.Close();
                        }
                    }
                    return Convert.ToBase64String(stream.ToArray());
                }
            }
        }

        /// <summary>
        /// Database, instance and server joined in the reverse of GetDomainArray's order, e.g. "db"
        /// + "inst" + "srv" gives "dbinstsrv".
        /// </summary>
        public static string GetSalt(string sqlConnectionString)
        {
            var splitIP = GetDomainArray(sqlConnectionString);
            if (splitIP.Count() < 3)
            {
                throw new Exception("Could not generate Salt, please verify sqlConnectionString");
            }
            return splitIP[2] + splitIP[1] + splitIP[0];
        }

        /// <summary>
        /// Takes the first 16 characters of the universal sortable format "yyyy-MM-dd HH:mm:ssZ",
        /// which is everything up to the minutes, so any two times within the same minute give the
        /// same IV; the 'z' fill applies only to a shorter string.
        /// </summary>
        public static string GetIV(DateTime dt)
        {
            var retVal = "";
            for (var i = 0; i < 16; i++)
            {
                try
                {
                    retVal += dt.ToString("u").ToArray()[i];
                }
                catch
                {
                    retVal += 'z';
                }
            }
            return retVal;
        }

        /// <summary>
        /// Picks CreateEncryptor or CreateDecryptor in GetEncrypter.
        /// </summary>
        private enum Mode : int
        {
            Encrypt = 0,
            Decrypt = 1
        }

        #endregion
    }
}
