/*
 * Accepts TCP uploads and writes them to disk. A foreground listener thread polls the listener
 * every 500 ms, wraps each accepted client in a TCPConnection with the next ConnectionID, adds it
 * to Connections and starts a background session thread for it. Each session reads a series of
 * BinaryFormatter-serialized FileWrapper chunks from the network stream and writes each one at its
 * offset until the file reaches the declared size. StopServerListening clears the loop flag, stops
 * the listener and closes every client still in Connections. The listener thread assigns Listener,
 * so StartServerListiner must run before StopServerListening.
 */
using System;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Threading;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace otpnetFileSystem
{
    /// <summary>
    /// OTP Secure File Sender Service
    /// </summary>
    class ServerSideReceive
    {
        /// <summary>
        /// Only the listener thread increments this counter, so the first accepted client gets ID
        /// 1.
        /// </summary>
        int ConnectionID = 0;
        List<TCPConnection> Connections = new List<TCPConnection>();
        public TcpListener Listener;
        /// <summary>
        /// Controls the accept loop. StartServerListiner sets it, and StopServerListening or a
        /// failed listener start clears it.
        /// </summary>
        bool KeepListening = false;
        public bool isListening = false;

        /// <summary>
        /// Starts the downloads listener.
        /// </summary>
        public void StartServerListiner()
        {
            KeepListening = true;

            // This thread leaves IsBackground at its default of false, so it keeps the process
            // alive until KeepListening becomes false.
            Thread th = new Thread(ListenerStart);
            th.Name = "Server Listener Thread";
            th.Start();
        }

        /// <summary>
        /// Private function called in the other thread to start the listening for the server
        /// </summary>
        private void ListenerStart()
        {
            this.isListening = true;
            int port = Utility.ServerReceivePort;
            Listener = null;
            try
            {
                Listener = new TcpListener(IPAddress.Any, port);
                Listener.Start();

                Utility.Log("Server Started Listening on " + Dns.GetHostName() + " : " + port, ErrorLevel.Trivial);
            }
            catch (Exception ee)
            {
                Utility.LogError("Could not start a TCPListener", ee, ErrorLevel.Error);
                KeepListening = false;
            }

            Utility.Log("----====File Server Spool Complete: Ready for Work====----", ErrorLevel.Info);

            while (KeepListening)
            {
                // Polling Pending keeps AcceptTcpClient from blocking, so the loop notices
                // KeepListening turning false within about 500 ms.
                if (Listener.Pending())
                {
                    TcpClient Client = Listener.AcceptTcpClient();
                    ConnectionID++;

                    TCPConnection tcp = new TCPConnection();
                    tcp.ConnectionID = ConnectionID;
                    tcp.Client = Client;

                    Connections.Add(tcp);

                    Thread th = new Thread(new ParameterizedThreadStart(startReceiving));
                    // Session threads are background threads, so they do not keep the process
                    // alive on their own.
                    th.IsBackground = true;
                    th.Name = "TCPDownloadSession: " + ConnectionID;
                    th.Start(tcp);
                }
                else
                {
                    Thread.Sleep(500);
                }
            }
        }

        private void startReceiving(object tcpConn)
        {
            try
            {
                TCPConnection Connection = (TCPConnection)tcpConn;

                if (Connection != null)
                {
                    Utility.Log("Found Pending Connection", ErrorLevel.Info);

                    TcpClient Client = Connection.Client;
                    var netstream = Client.GetStream();
                    Utility.Log("Acquired Connection " + Client.Client.RemoteEndPoint.ToString(), ErrorLevel.Trivial );
                    IFormatter formatter = new BinaryFormatter();
                    // The formatter hands serialized type names to this binder to resolve the
                    // types it creates.
                    formatter.Binder = new FileWrapperBinder();

                    FileWrapper w = (FileWrapper)formatter.Deserialize(netstream);

                    // Path.GetFileName keeps only the last path component of the sent name, so
                    // "a\\b\\x.bin" is stored as "x.bin". FileMode.Create truncates any existing
                    // file of that name.
                    using (FileStream Fs = new FileStream(Path.Combine(Utility.GetServerDestinationFolder(w.Domain), Path.GetFileName(w.Name)), FileMode.Create, FileAccess.Write))
                    {
                        if (w.Name != String.Empty)
                        {
                            bool isComplete = false;
                            double lastPercentCall = 0;
                            double percentFile = 0;

                            while (!isComplete)
                            {
                                try
                                {
                                    // Seeking to the offset carried in the wrapper places each
                                    // chunk by its offset rather than by the order it arrived in.
                                    Fs.Position = w.Offset;
                                    Fs.Write(w.Chunk, 0, w.Chunk.Length);
                                    // With fileSize 2500, a 1024-byte chunk at offset 1024 leaves
                                    // Position at 2048. 2048 / 2500 * 100 = 81.92, which rounds up
                                    // to 82.
                                    percentFile = Math.Ceiling(((double)Fs.Position / (double)w.fileSize) * 100);
                                }
                                catch (Exception ex)
                                {
                                    Utility.LogError("Could not complete File chunk", ex, ErrorLevel.Warning);
                                    break;
                                }
                                finally
                                {
                                    // A transfer is complete when a write ends exactly at the
                                    // declared size. This normally happens with the last chunk.
                                    if(Fs.Position == w.fileSize)
                                    {
                                        isComplete = true;
                                        Utility.Log(w.Name + " Upload Completed", ErrorLevel.Info);
                                    }
                                    else
                                    {
                                        // A progress line is logged only when the rounded
                                        // percentage changes, not once per chunk.
                                        if (lastPercentCall != percentFile)
                                        {
                                            lastPercentCall = percentFile;
                                            Utility.Log($"{w.Name} {percentFile}% Uploaded", ErrorLevel.Info);
                                        }

                                        // This blocks until the sender writes the next object. The
                                        // new wrapper replaces w, including its name and size.
                                        w = (FileWrapper)formatter.Deserialize(netstream);
                                    }

                                }

                            }

                            Fs.Close();
                            Utility.Log(w.Name + " File Stream Closed", ErrorLevel.Info);
                        }
                    }
                    netstream.Close();
                }
                // Remove is not reached when an exception jumps to the catch, and in that case the
                // entry stays until StopServerListening closes it.
                Connections.Remove(Connection);
            }
            catch (Exception ex)
            {
                Utility.LogError("Could not finish file Upload.", ex);
            }
        }

        /// <summary>
        /// Stops the server listening.
        /// </summary>
        public void StopServerListening()
        {
            KeepListening = false;
            Listener.Stop();

            bool isOpen = Connections.Count() > 0;

            if (isOpen)
            {
                // Iterating over a copy keeps session threads that remove their own entries from
                // disturbing the enumeration.
                foreach (TCPConnection tp in Connections.ToList())
                {
                    try
                    {
                        tp.Client.Close();
                    }
                    catch(Exception ex)
                    {
                        Utility.LogError("Could not close existing TCP Connection", ex);
                    }
                }
            }

            this.isListening = false;
        }



    }
}
