/*
 * Pushes a file from the server to a client's receive port as serialized FileWrapper chunks of up
 * to 1024 bytes, carrying the message id, plain name and silent flag the client needs to place and
 * decrypt it. SendFileToClient opens the file and the connection, SendSerializedFile writes the
 * chunks, and the finally block closes the streams and deletes the source file when its path
 * matches the message's attachment naming.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Security.Cryptography;

namespace otpnetFileSystem
{
    public class ServerSideSend
    {
        #region Methods

        /// <summary>
        /// Sends with silent set to false, so the receiving client asks the user where to save.
        /// </summary>
        public void SendFileToClient(string ServerFilePath, string ClientIP, int MessageId, string UnencryptedName,
            string sqlConnectionString)
        {
            SendFileToClient(ServerFilePath, ClientIP, MessageId, UnencryptedName, sqlConnectionString, false);
        }

        /// <summary>
        /// Does nothing when the file does not exist. ClientIP must parse as an IP address, and the
        /// connection goes to port 8005 on it; exceptions are rethrown after the cleanup in finally
        /// has run.
        /// </summary>
        public void SendFileToClient(string ServerFilePath, string ClientIP, int MessageId, string UnencryptedName,
            string sqlConnectionString, bool silent)
        {
            NetworkStream netstream = null;

            var enc = new FileEncryption();

            if (File.Exists(ServerFilePath))
            {
                //Open File Stream
                using (var fs = new FileStream(ServerFilePath, FileMode.Open, FileAccess.Read))
                {
                    try
                    {
                        Utility.Log("Initializing Relay For File Transfer: " + ServerFilePath, ErrorLevel.Info);

                        //Create an ipLocalEndPoint structure
                        var clientIpEndPoint = new IPEndPoint(IPAddress.Parse(ClientIP), 8005);

                        //Create a TCP Client and Stream
                        var tcpClient = new TcpClient();
                        tcpClient.Connect(clientIpEndPoint);

                        // The package count is ceil(length/1024), e.g. 2500 bytes make 3 packages.
                        using (netstream = tcpClient.GetStream())
                        {
                            //Break file into segments of 1 kB and sent to client

                            //Determine No of File Segments
                            int noOfPackage = Convert.ToInt32(Math.Ceiling((Convert.ToDouble(fs.Length)/1024)));

                            //Create and Send Serialized version
                            SendSerializedFile(fs, noOfPackage, netstream, ServerFilePath, UnencryptedName,
                                MessageId, sqlConnectionString, silent);

                            Utility.Log("Dequeuing Request For File Transfer: " +
                                        ServerFilePath, ErrorLevel.Info);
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

                        Utility.Log("Send Complete...", ErrorLevel.Info);
                        Utility.Log("Cleaning Up...", ErrorLevel.Trivial);

                        // Deletes only paths containing the attachment prefix with the message id
                        // padded to nine digits, e.g. MessageId 42 needs "attachment_000000042_";
                        // other files are kept and an error is logged. This also runs when the
                        // send failed.
                        try
                        {
                            // remove encrypted version
                            if (ServerFilePath.Contains("attachment_" + MessageId.ToString("000000000") + "_"))
                            {
                                File.Delete(ServerFilePath); //Only Delete From Temp
                                Utility.Log("Outgoing File " + ServerFilePath + " Deleted",
                                    ErrorLevel.Info);
                            }
                            else
                                Utility.Log(
                                    "The Deletion of the outgoing file would not routed, contact a Systems Administrator",
                                    ErrorLevel.Error);
                        }
                        catch (Exception e)
                        {
                            Utility.LogError("Problem Deleting Outgoing file", e, ErrorLevel.Error);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Fills the wrapper header once and reuses it for every chunk; Offset advances by the
        /// bytes actually read, which is where the client writes the next chunk.
        /// </summary>
        private void SendSerializedFile(FileStream fs, long noOfPackage, NetworkStream netstream,
            string ServerFilePath, string unencryptedName, int messageId, string sqlConnectionString, bool silent)
        {
            //Send Data in 1KB chuncks
            IFormatter formatter = new BinaryFormatter();
            //Ready our FileWrapper
            var osjwrap = new FileWrapper();
            osjwrap.Name = Path.GetFileName(ServerFilePath);
            osjwrap.MessageID = messageId;
            osjwrap.UnencryptedName = unencryptedName;
            osjwrap.Domain = string.Empty;
            osjwrap.fileSize = fs.Length;
            osjwrap.Offset = 0;
            osjwrap.isSilent = silent;

            // Counts the bytes still to send and sets each chunk's size: 1024 while more than that
            // remain, otherwise exactly the remainder, e.g. 452 for the last chunk of 2500 bytes.
            var bufferLenght = (int) fs.Length;

            for (var i = 0; i < noOfPackage; i++)
            {
                int bufferSize;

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
                osjwrap.Chunk = new byte[bufferSize];

                var BytesRead = fs.Read(osjwrap.Chunk, 0, bufferSize);

                bufferLenght = bufferLenght - bufferSize; //Decrement buffer lenght by chunk read.

                //Serialize and send data to client via client stream.
                formatter.Serialize(netstream, osjwrap);

                //Update offset
                osjwrap.Offset = osjwrap.Offset + BytesRead;
            }
        }

        #endregion
    }
}
