/*
 * Encrypts a local file into the temp folder and streams the encrypted copy to the file server as
 * a sequence of serialized FileWrapper chunks. SendFileToServer checks its inputs, encrypts, opens
 * the TCP connection and leaves the chunking to StartSendingSerializedFile. Progress and
 * completion are reported through two events, with FileEncryption's own progress forwarded while
 * encrypting. Key and salt come from the connection string and the IV from the given date, so
 * whoever decrypts must derive the same three values.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using otpnetFileSystem.Events;

namespace otpnetFileSystem
{
    public class ClientSideSend
    {
        #region Properties

        public event EventHandler<PercentUpdatedEventArgs> PercentUpdated;
        public event EventHandler<OperationCompleteEventArgs> OperationComplete;

        #endregion

        #region Methods

        /// <summary>
        /// Raises OperationComplete with Encryption once the encrypted copy exists and with Upload
        /// once sending is over; the Upload event is raised even when sending threw, and the
        /// exception is rethrown after it.
        /// </summary>
        public void SendFileToServer(IPAddress ServerIP, string FileLocation, string sqlConnectionString,
            DateTime datetime, int messageID = 0)
        {
            // A null or empty path or connection string throws before anything is touched; a path
            // that does not exist throws further down.
            if (String.IsNullOrEmpty(FileLocation) || FileLocation == "")
            {
                throw new Exception("FillLocation cannot be Empty...");
            }
            else if (String.IsNullOrEmpty(sqlConnectionString) || sqlConnectionString == "")
            {
                throw new Exception("sqlConnectionString cannot be Empty...");
            }
            else
            {
                if (File.Exists(FileLocation))
                {
                    NetworkStream netstream = null;

                    var tempPath = Path.GetTempPath();

                    var enc = new FileEncryption();

                    enc.PercentUpdated += RaisePercentUpdated;

                    // The encrypted copy lands in the temp folder under the name
                    // GetEncriptedFileName gives; the 1024 here is only the encryption read size,
                    // not the network chunk size.
                    var EncryptedFilePath = enc.AESEncrypt(FileLocation, tempPath,
                        FileEncryption.GetPassword(sqlConnectionString),
                        FileEncryption.GetSalt(sqlConnectionString), "MD5",
                        FileEncryption.GetIV(datetime), 256, 1024, messageID);

                    enc.PercentUpdated -= RaisePercentUpdated;

                    var args = new OperationCompleteEventArgs
                    {
                        MessageID = messageID,
                        Type = OperationType.Encryption
                    };

                    RaiseOperationCompleted(this, args);

                    using (var fs = new FileStream(EncryptedFilePath, FileMode.Open, FileAccess.Read))
                    {
                        try
                        {
                            // Connects to the host name Utility resolves for ServerIP, on the
                            // server's receive port.
                            var tcpClient = new TcpClient(Utility.GetFileServerHostName(ServerIP),
                                Utility.ServerReceivePort);

                            using (netstream = tcpClient.GetStream())
                            {
                                //Create and Send Serialized version
                                StartSendingSerializedFile(fs, netstream, EncryptedFilePath, sqlConnectionString,
                                    messageID);
                            }
                        }
                        catch (Exception e)
                        {
                            throw e;
                        }
                        finally
                        {
                            //close streams
                            if (fs != null)
                            {
                                fs.Close();
                            }
                            if (netstream != null)
                            {
                                netstream.Close();
                            }

                            Utility.Log("Send Complete", ErrorLevel.Info);

                            var opArg = new OperationCompleteEventArgs
                            {
                                MessageID = messageID,
                                Type = OperationType.Upload
                            };

                            RaiseOperationCompleted(this, opArg);
                        }
                    }

                    // Reached only when sending finished without an exception, because the rethrow
                    // skips it.
                    File.Delete(EncryptedFilePath);
                }
                else
                {
                    throw new Exception("Could not find file to send: " + FileLocation);
                }
            }
        }

        /// <summary>
        /// Splits the file into 1024-byte chunks, e.g. 2500 bytes gives ceil(2500/1024) = 3 chunks
        /// of 1024, 1024 and 452 bytes at offsets 0, 1024 and 2048. One wrapper object is reused
        /// and serialized again for each chunk, so Name, Domain and fileSize repeat in every
        /// message while Chunk and Offset change.
        /// </summary>
        private void StartSendingSerializedFile(FileStream Fs, NetworkStream netstream, string encryptedFilePath,
            string sqlConnectionString, int messageID)
        {
            //Determine number of file segments
            int chunks = Convert.ToInt32(Math.Ceiling((Convert.ToDouble(Fs.Length)) / (Convert.ToDouble(1024))));

            int bufferSize;
            //Set initial Buffersize
            var bufferLenght = (int) Fs.Length;

            double lastPC = 0;
            //Send Data in 1KB chuncks
            IFormatter formatter = new BinaryFormatter();
            //Ready our FileWrapper
            var osjWrap = new FileWrapper();
            osjWrap.Name = Path.GetFileName(encryptedFilePath);
            // The file server needs only the server and the database, which name its folder; the
            // credentials stay here.
            var domain = new SqlConnectionStringBuilder(sqlConnectionString);
            osjWrap.Domain = new SqlConnectionStringBuilder { DataSource = domain.DataSource, InitialCatalog = domain.InitialCatalog }.ConnectionString;
            osjWrap.fileSize = Fs.Length;
            osjWrap.Offset = 0;

            for (var i = 0; i < chunks; i++)
            {
                // Percent is taken before each chunk is sent, so with 3 chunks the values are 0,
                // 34 and 67. The first equals the starting lastPC and is skipped, and 100 is never
                // reported; events are raised only when a message id was given.
                double pc = Math.Ceiling(((double) i/(double) chunks)*100);

                if (lastPC != pc)
                {
                    lastPC = pc;

                    if (messageID != 0)
                    {
                        var args = new PercentUpdatedEventArgs
                        {
                            MessageID = messageID,
                            Type = OperationType.Upload,
                            Percent = pc
                        };

                        RaisePercentUpdated(this, args);
                    }
                }

                //Determine Buffer size
                if (bufferLenght > 1024)
                {
                    bufferSize = 1024; //Read 1KB
                }
                else
                {
                    bufferSize = bufferLenght;
                }

                //Create Segment in wrapper
                osjWrap.Chunk = new byte[bufferSize];

                // Offset later advances by the bytes actually read, which is the position where
                // the receiver writes the next chunk.
                var BytesRead = Fs.Read(osjWrap.Chunk, 0, bufferSize);

                bufferLenght = bufferLenght - bufferSize; //Decrement buffer lenght by chunk read.

                //Serialize and send data to client via client stream.
                formatter.Serialize(netstream, osjWrap);

                //Update offset
                osjWrap.Offset = osjWrap.Offset + BytesRead;
            }
        }

        /// <summary>
        /// Copy-then-invoke, and also the handler attached to FileEncryption.PercentUpdated during
        /// encryption.
        /// </summary>
        private void RaisePercentUpdated(object sender, PercentUpdatedEventArgs args)
        {
            var handler = PercentUpdated;
            if (handler != null) handler(sender, args);
        }


        private void RaiseOperationCompleted(object sender, OperationCompleteEventArgs args)
        {
            var handler = OperationComplete;
            if (handler != null) handler(sender, args);
        }

        #endregion
    }
}
