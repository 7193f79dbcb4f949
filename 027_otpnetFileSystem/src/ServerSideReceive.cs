/*
 * Accepts uploads from clients on the server receive port and writes each file into the temp
 * folder under the name its first chunk carries. StartServerListiner starts ListenerStart on a
 * background thread that polls for connections and gives each one a ProcessData thread. The shared
 * Connections list is locked on every change, since those threads and StopServerListening touch it
 * concurrently. ProcessData reassembles the FileWrapper chunks by offset until the declared size
 * is reached, then only logs; StopServerListening clears the flag and closes any open clients.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Security.Cryptography;
using System.Threading;
using System.Windows.Forms;

namespace otpnetFileSystem
{
    public class ServerSideReceive
    {
        #region Fields

        //Holds TCP Connections for each client Handler
        private readonly List<TCPConnection> Connections = new List<TCPConnection>();

        //TCP Listener object
        private TcpListener listener;

        #endregion

        #region Properties

        //Controls run state
        public bool KeepListening { get; set; }

        /// <summary>
        /// Counts accepted connections; only used to label each TCPConnection.
        /// </summary>
        public int ConnectionID { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Guarded by KeepListening, so a second call while running only logs; the flag is set
        /// before the thread starts and cleared again if the listener cannot bind.
        /// </summary>
        public void StartServerListiner()
        {
            if (KeepListening == false)
            {
                KeepListening = true;
                var ListenThread = new Thread(ListenerStart) {IsBackground = true};
                ListenThread.Start();
            }
            else
            {
                Utility.Log("Server Already Running", ErrorLevel.Info);
            }
        }

        private void ListenerStart()
        {
            var port = Utility.ServerReceivePort;

            listener = null;
            try
            {
                //If we can listen on a specified port
                listener = new TcpListener(IPAddress.Any, Utility.ServerReceivePort);
                listener.Start();

                Utility.Log(
                    "Server Started Listening on " + Dns.GetHostName() + " : " +
                    port, ErrorLevel.Info);
            }
            catch (Exception e)
            {
                Utility.Log("Could not start Recieve Server", ErrorLevel.Error);
                KeepListening = false;
                // Returns at once, so there is no listener to stop at the end.
                return;
            }

            //If KeepListening is True, Listen for TCP connections
            while (KeepListening)
            {
                // Polling with a half-second sleep lets the loop see KeepListening go false; the
                // listener is then stopped after the loop, on this same thread.
                if (listener.Pending()) //Is there a connection request
                {
                    ConnectionID++; //Generate ID for this connection based off the number of connections that are made

                    var tcpConn =
                            new TCPConnection(); //Create a TCPConnection object for the client to handle the connection
                    tcpConn.ConnectionID = ConnectionID; //Set ConnectionID

                    tcpConn.Client = listener.AcceptTcpClient(); //Accept the Request

                    lock (Connections) Connections.Add(tcpConn); //Add the connection to a TCPConnection object

                    Utility.Log("Found Connection On Port: " + port, ErrorLevel.Info);

                    //Start Reading Data from TCP Client
                    new Thread(ProcessData) {IsBackground = true}.Start(tcpConn);
                }
                else
                {
                    //Let thread sleep to allow other processes to take over processing
                    Thread.Sleep(500);
                }
            }

            listener.Stop();
        }

        /// <summary>
        /// A failure before the file is open, such as a bad first chunk, a type refused by
        /// FileWrapperBinder or a name outside the temp folder, lands in the outer catch and is
        /// only logged; either way the connection leaves the list at the end.
        /// </summary>
        private void ProcessData(object tcpConn)
        {
            //Cast TcpClient back from InitialValue
            var Con = (TCPConnection) tcpConn;


            if (Con != null)
            {
                //Get Client Stream
                using (var netstream = Con.Client.GetStream())
                {
                    IFormatter formatter = new BinaryFormatter();
                    formatter.Binder = new FileWrapperBinder();
                    FileWrapper fsWrap;

                    Utility.Log("Awaiting File Transfer", ErrorLevel.Info);

                    try
                    {
                        //Prepare for reading data from the stream.
                        fsWrap = (FileWrapper) formatter.Deserialize(netstream);

                        // An existing temp file of this name is replaced, since the stream below
                        // is opened with FileMode.Create.
                        var DestinationFilePath = GetTempFilePath(fsWrap.Name);

                        Utility.Log("Initializing File Transfer: " + DestinationFilePath, ErrorLevel.Info);
                        //Open Temp FileStream for writing.
                        using (var Fs = new FileStream(DestinationFilePath, FileMode.Create, FileAccess.Write))
                        {
                            try
                            {
                                if (fsWrap.Name != String.Empty) //Check to see if the deserialisedData is empty.
                                {
                                    var writingComplete = false;
                                    while (!writingComplete)
                                    {
                                        try
                                        {
                                            // Set file position at the given offset. 
                                            Fs.Position = fsWrap.Offset;

                                            // Write the chunk into the file. 
                                            Fs.Write(fsWrap.Chunk, 0, fsWrap.Chunk.Length);
                                        }
                                        catch (Exception e)
                                        {
                                            // The finally block still runs before this break
                                            // leaves the loop, so one more chunk may be read
                                            // first.
                                            Utility.LogError("Could not complete File chunk: ", e, ErrorLevel.Error);
                                            break; //Break out of reading the stream.
                                        }
                                        finally
                                        {
                                            // Same completion rule as on the client: stop when
                                            // Position reaches fileSize, otherwise read another
                                            // chunk; for 2500 bytes, after the chunks at 0 and
                                            // 1024 Position is 2048, so a third is read.
                                            if (Fs.Position == fsWrap.fileSize)
                                            {
                                                //Current File Segment is Reading Complete.
                                                writingComplete = true;
                                            }
                                            else
                                            {
                                                // A sender that closes before the declared size is
                                                // reached makes this throw; the exception leaves
                                                // through the catch around the file writing and is
                                                // logged there.
                                                fsWrap = (FileWrapper) formatter.Deserialize(netstream);
                                            }
                                        }
                                    }

                                    Fs.Close();

                                    Utility.Log("Encrypted File Stream Closed: " + Fs.Name, ErrorLevel.Info);
                                } //Write file to disk

                                // Only logs; the received file is left in the temp folder.
                                Utility.Log("Preparing Server To RelayFileToClient.", ErrorLevel.Info);
                            }
                            catch (Exception e)
                            {
                                Utility.LogError("Could not Write to TempFile " + DestinationFilePath, e,
                                    ErrorLevel.Error);
                            }
                            finally
                            {
                                //Session Done!
                                Utility.Log("Session Completed for File: " + Fs.Name, ErrorLevel.Info);
                            }
                        } //Close File

                        Utility.Log("FileStream Closed", ErrorLevel.Info);
                    }
                    catch (Exception e)
                    {
                        Utility.LogError("Could Not Open File Stream To Disk: ", e, ErrorLevel.Error);
                    }

                    Utility.Log("Network Stream Closed", ErrorLevel.Info);
                }
                //clean up
                lock (Connections) Connections.Remove(Con);
            }
        }

        /// <summary>
        /// Keeps only the file-name part of the sent name and throws ArgumentException when the
        /// result is not inside the temp folder or is the folder itself.
        /// </summary>
        private static string GetTempFilePath(string fileName)
        {
            var tempDir = Path.GetFullPath(Path.GetTempPath());
            var fullPath = Path.GetFullPath(Path.Combine(tempDir, Path.GetFileName(fileName)));
            if (!fullPath.StartsWith(tempDir, StringComparison.OrdinalIgnoreCase) || fullPath.Length <= tempDir.Length)
            {
                throw new ArgumentException("Invalid file name in file transfer: " + fileName);
            }
            return fullPath;
        }

        /// <summary>
        /// Clearing the flag ends ListenerStart's loop within one poll, and that thread then stops
        /// the listener. The lock is held while closing, so ProcessData threads that finish
        /// meanwhile wait to remove themselves; the loop repeats until no client reports Connected
        /// and leaves the list as it is.
        /// </summary>
        public void StopServerListening()
        {
            KeepListening = false;

            lock (Connections)
            {
                var connected = Connections.Where(x => x.Client.Connected).Count() > 0;
                while (connected)
                {
                    foreach (var con in Connections)
                    {
                        try
                        {
                            con.Client.Close();
                        }
                        catch (Exception e)
                        {
                        }
                    }

                    connected = Connections.Where(x => x.Client.Connected).Count() > 0;
                }
            }
        }

        #endregion
    }
}
