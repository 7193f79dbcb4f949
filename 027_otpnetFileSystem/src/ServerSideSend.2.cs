/*
 * Sends a stored encrypted file to a remote host. SendFileToClient packs its arguments into a
 * FileTransfer and starts one new thread per call. On that thread, StartTransfer finds the file in
 * the destination folder derived from the connection string, connects to the host on
 * ServerSendPort and passes both streams to StartSendingSerializedFile. That method streams the
 * file as a series of BinaryFormatter-serialized FileWrapper objects, each holding at most 1024
 * bytes plus its offset and the total size. These are the same Offset, Chunk and fileSize fields
 * that ServerSideReceive uses to rebuild a file.
 */
using System;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;

namespace otpnetFileSystem
{
    class ServerSideSend
    {
        /// <summary>
        /// This counter is incremented on the caller's thread for each call and copied into the
        /// FileTransfer's ID.
        /// </summary>
        int TransferID = 0;

        /// <summary>
        /// Sends the file to a remote computer.
        /// </summary>
        /// <param name="encryptedName">Name of the encrypted.</param>
        /// <param name="SendToHostName">Name of the send to host.</param>
        /// <param name="messageID">The message identifier.</param>
        /// <param name="UnEncryptedName">Name of the Un encrypted file.</param>
        /// <param name="sqlConnectionString">The SQL connection string.</param>
        /// <param name="AsSilent">if set to <c>true</c> [silent].</param>
        public void SendFileToClient(string encryptedName, string SendToHostName, int messageID, string UnEncryptedName, string sqlConnectionString, bool AsSilent = false)
        {
            TransferID++;

            // The thread is a foreground thread by default, so a running transfer keeps the
            // process alive.
            System.Threading.Thread thd = new Thread(new ParameterizedThreadStart(StartTransfer));
            thd.Start(new FileTransfer() { ID = TransferID, messageID = messageID, SendTo = SendToHostName, encryptedName = encryptedName, unencryptedname = UnEncryptedName, sqlConnectionString = sqlConnectionString, Silent = AsSilent });
        }

        private void StartTransfer(object FileTransfer)
        {
            FileTransfer transfer = (FileTransfer)FileTransfer;
            if (transfer != null)
            {
                Utility.Log("Starting File Transfer to: " + transfer.SendTo, ErrorLevel.Info);

                string filePath;
                try
                {
                    // GetServerDestinationFolder throws when the connection string yields fewer
                    // than three domain parts, and it creates the folder if it is missing. Either
                    // failure is logged here, and the method returns before any connection is
                    // made.
                    filePath = Path.Combine(Utility.GetServerDestinationFolder(transfer.sqlConnectionString), Path.GetFileName(transfer.encryptedName));
                }
                catch (Exception ex)
                {
                    Utility.Log("Could not resolve the folder for " + transfer.encryptedName + ". \n\nError: " + ex, ErrorLevel.Error);
                    return;
                }

                if (File.Exists(filePath))
                {
                    Utility.Log("Encrypted File Found: " + transfer.encryptedName, ErrorLevel.Info);
                    try
                    {
                        // The TcpClient constructor connects at once, so an unreachable host goes
                        // straight to the catch below. The using blocks close the network stream,
                        // then the file, then the connection.
                        using (TcpClient client = new TcpClient(transfer.SendTo, Utility.ServerSendPort))
                        {
                            using (FileStream Fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                            {
                                using (NetworkStream netstream = client.GetStream())
                                {
                                    StartSendingSerializedFile(Fs, netstream, filePath, transfer.messageID, transfer.unencryptedname, transfer.Silent);
                                }
                                Utility.Log("Network Stream Closed", ErrorLevel.Info);
                            }

                            Utility.Log("File Stream Closed", ErrorLevel.Info);
                        }

                        Utility.Log("TCP Connection Closed", ErrorLevel.Info);
                    }
                    catch (Exception ex)
                    {
                        Utility.Log("Could not send " + transfer.encryptedName + " to client. \n\nError: " + ex, ErrorLevel.Error);
                    }
                }
                else
                {
                    Utility.LogError("Could not find file with the encrypted name: " + transfer.encryptedName, new FileNotFoundException(transfer.encryptedName), ErrorLevel.Warning);
                }
            }
        }


        /// <summary>
        /// Starts the sending serialized file operation.
        /// </summary>
        /// <param name="Fs">The Fs.</param>
        /// <param name="netstream">The netstream.</param>
        /// <param name="encryptedFilePath">The encrypted file path.</param>
        /// <param name="messageID">The message identifier.</param>
        /// <param name="UnEncryptedName">Name of the Un encrypted file.</param>
        /// <param name="asSilent">if set to <c>true</c> [silent].</param>
        private void StartSendingSerializedFile(FileStream Fs, NetworkStream netstream, string encryptedFilePath, int messageID, string UnEncryptedName, bool asSilent = false)
        {
            Utility.Log("Starting Network Serialization for: " + encryptedFilePath, ErrorLevel.Info);

            int numbOfReadBytes;
            // This is the number of 1024-byte chunks, rounded up. A 2500-byte file gives 2.44,
            // which becomes 3 chunks of 1024, 1024 and 452 bytes. An empty file gives 0 chunks, so
            // nothing is serialized.
            int cID = Convert.ToInt32(Math.Ceiling(Convert.ToDouble(Fs.Length) / Convert.ToDouble(1024)));
            int len = (int)Fs.Length;

            double PercentFile = 0;

            // A single wrapper is reused for every chunk, and only Chunk and Offset change between
            // sends. Each Serialize call writes the wrapper's current state.
            FileWrapper w = new FileWrapper();
            w.Name = Path.GetFileName(encryptedFilePath);
            w.UnencryptedName = UnEncryptedName;
            w.MessageID = messageID;
            w.fileSize = Fs.Length;
            w.Offset = 0;
            w.isSilent = asSilent;

            for (int i = 0; i < cID; i++)
            {
                // Progress counts the chunks sent before this one: with i = 1 of 3 it is 33.33,
                // rounded up to 34. Because i stays below cID, the loop never logs 100.
                double percentFile = Math.Ceiling((double)i / (double)cID * 100);

                if (PercentFile != percentFile)
                {
                    PercentFile = percentFile;
                    Utility.Log($"{UnEncryptedName} {percentFile}% Downloaded", ErrorLevel.Info);
                    
                }

                // The last chunk is sized to the bytes that remain, so the receiver, which writes
                // the whole Chunk length, adds no trailing zeros.
                if (len > 1024)
                {
                    numbOfReadBytes = 1024;
                }
                else
                {
                    numbOfReadBytes = len;
                }

                w.Chunk = new Byte[numbOfReadBytes];
                int bytes = Fs.Read(w.Chunk, 0, numbOfReadBytes);
                // len is reduced by the requested count, while Offset below moves forward by the
                // count Read actually returned.
                len = len - numbOfReadBytes;

                // Each Serialize call writes one complete object graph, which matches the single
                // Deserialize call the receiver makes for each chunk.
                IFormatter formatter = new BinaryFormatter();
                formatter.Serialize(netstream, w);

                w.Offset = w.Offset + bytes;
            }

            Utility.Log(UnEncryptedName + " Download Completed", ErrorLevel.Info);

        }

        /// <summary>
        /// This class bundles the transfer arguments into one object, because
        /// ParameterizedThreadStart passes only a single object parameter.
        /// </summary>
        private class FileTransfer
        {
            public int ID;
            public int messageID;
            public string SendTo;
            public string encryptedName;
            public string unencryptedname;
            public string sqlConnectionString;
            public bool Silent;
        }
    }
}
