/*
 * Receives encrypted files pushed to this machine over TCP, stores each in the temp folder, then
 * decrypts it to a path the user picks or to a temp path. StartClientListening runs ListenerStart
 * on a background thread. That thread polls the listener and hands each accepted TCPConnection to
 * its own DownloadFile thread, tracked in DownloadThreads so CancelDownloadThread can abort it.
 * DownloadFile reads FileWrapper chunks until the declared size is reached, then decrypts with
 * FileEncryption using keys derived from the stored connection string and the message date,
 * reporting through the three events. When the last open connection finishes, listening stops and
 * StartClientListening must be called again.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;
using System.Windows.Forms;
using otpnetFileSystem.Events;

namespace otpnetFileSystem
{
    public class ClientSideReceive
    {
        #region Constructors

        /// <summary>
        /// The connection string is the source of the decryption password and salt and of the
        /// message date used for the IV. It must name the same server, instance and database as the
        /// side that encrypted the file; its credentials play no part.
        /// </summary>
        public ClientSideReceive(string sqlConString)
        {
            _sqlConnectionString = sqlConString;
        }

        #endregion

        #region Fields

        //Holds TCP Connections for each client Handler
        private readonly List<TCPConnection> Connections = new List<TCPConnection>();

        //Download Threads
        private readonly Dictionary<int, Thread> DownloadThreads = new Dictionary<int, Thread>();

        /// <summary>
        /// Only written after a save dialog closes; see the recomputation in DownloadFile.
        /// </summary>
        public bool isWaitingForUserInput = false;

        /// <summary>
        /// DLID values of downloads whose save dialog is currently open.
        /// </summary>
        private readonly List<int> InputChecker = new List<int>();

        private string _sqlConnectionString;

        #endregion

        #region Properties

        /// <summary>
        /// Set true by StartClientListening and back to false when ListenerStart's loop ends,
        /// including when the listener could not be started.
        /// </summary>
        public bool IsListening;

        //TCP Listener object
        private TcpListener listener;
        /// <summary>
        /// Carries download progress and, through FileEncryption, decryption progress, but only for
        /// non-silent transfers; silent transfers never raise it.
        /// </summary>
        public event EventHandler<PercentUpdatedEventArgs> PercentUpdated;
        /// <summary>
        /// For a non-silent transfer, raised once when the encrypted file has been written
        /// (Download) and once after decryption (Decryption).
        /// </summary>
        public event EventHandler<OperationCompleteEventArgs> OperationComplete;
        /// <summary>
        /// Raised only for silent transfers, after decryption, and carries the MessageID;
        /// non-silent completions go to OperationComplete instead.
        /// </summary>
        public event EventHandler<OperationCompleteEventArgs> SilentOperationComplete;

        //Controls run state
        private bool KeepListening { get; set; }

        /// <summary>
        /// Incremented for each accepted connection, so the first gets 1; used only to label the
        /// connection and its thread name.
        /// </summary>
        private int ConnectionID { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Static, so it is shared by all instances; incremented once per transfer whose first
        /// chunk deserialized, and appended to the temp name so repeated downloads of one encrypted
        /// name use different temp files.
        /// </summary>
        private static int DLID = 0;

        /// <summary>
        /// Both flags are set before the thread starts, so IsListening reads true at once, even if
        /// binding the listener later fails.
        /// </summary>
        public void StartClientListening()
        {
            IsListening = true;
            KeepListening = true;
            new Thread(ListenerStart){IsBackground = true,Name = "Server Listener Thread"}.Start();
        }

        /// <summary>
        /// ThreadID values in the PercentUpdated and OperationComplete arguments are these managed
        /// ids; an unknown id is ignored.
        /// </summary>
        public void CancelDownloadThread(int ThreadID)
        {
            if (DownloadThreads.ContainsKey(ThreadID))
            {
                DownloadThreads[ThreadID].Abort();
                DownloadThreads.Remove(ThreadID);
            }
        }

        /// <summary>
        /// Polls Pending instead of blocking in AcceptTcpClient, so the loop notices KeepListening
        /// going false within about half a second.
        /// </summary>
        private void ListenerStart()
        {
            var port = Utility.ClientReceivePort;

            listener = null;
            try
            {
                listener = new TcpListener(IPAddress.Any, Utility.ClientReceivePort);
                listener.Start();

                Utility.Log(
                    "Server Started Listening on " + Dns.GetHostName() + " : " +
                    port, ErrorLevel.Info);
            }
            catch (Exception e)
            {
                // Clearing KeepListening skips the accept loop below, so the method falls straight
                // through to clearing IsListening.
                Utility.LogError("Could not start Receive Server", e, ErrorLevel.Error);
                KeepListening = false;
            }

            //If KeepListening is True, Listen for TCP connections
            while (KeepListening)
            {
                if (listener.Pending()) //Is there a connection request
                {
                    ConnectionID++; //Generate ID for this connection based off the number of connections that are made

                    var tcpConn = new TCPConnection {
                        ConnectionID = ConnectionID,
                        Client = listener.AcceptTcpClient(), //Accept the Request
                    };

                    Connections.Add(tcpConn); //Add the connection to a TCPConnection object

                    Utility.Log("Found Connection", ErrorLevel.Trivial);

                    //Start Reading Data from TCP Client

                    //Create A Thread To Take Care Of It
                    var downloadThread = new Thread(DownloadFile);

                    // Registered under its managed id before it starts, so DownloadFile can remove
                    // its own entry and CancelDownloadThread can abort it by the id the events
                    // carry.
                    DownloadThreads.Add(downloadThread.ManagedThreadId, downloadThread);

                    // DownloadFile shows MessageBox and SaveFileDialog, and Windows Forms dialogs
                    // need a single-threaded apartment thread.
                    downloadThread.SetApartmentState(ApartmentState.STA);
                    downloadThread.IsBackground = true;
                    downloadThread.Name = "TCPDownloadSession: " + ConnectionID;
                    //Start Downloading File
                    downloadThread.Start(tcpConn);
                }
                else
                {
                    //Let thread sleep to allow other processes to take over processing
                    Thread.Sleep(500);
                }
            }

            IsListening = false;
        }

        /// <summary>
        /// Runs on a thread of its own for each connection. Each FileWrapper on the stream is one
        /// chunk of the encrypted file placed at its Offset; the first one also supplies the name,
        /// size, message id and silent flag that decide where the file goes. Example for fileSize
        /// 2500: chunks of 1024, 1024 and 452 bytes arrive at offsets 0, 1024 and 2048, and after
        /// the third write Position equals 2500, which ends the loop.
        /// </summary>
        private void DownloadFile(object tcpConn)
        {
            //Cast TcpClient back from InitialValue
            var Con = (TCPConnection) tcpConn;

            // A direct cast throws on a wrong argument type rather than yielding null, so this
            // check only covers a null start argument.
            if (Con != null)
            {
                Utility.Log("Awaiting File Transfer", ErrorLevel.Info);

                //Get Client Stream
                using (NetworkStream netstream = Con.Client.GetStream())
                {
                    Utility.Log("Network Stream Opened", ErrorLevel.Trivial);

                    //Prepare for reading data from the stream.
                    IFormatter formatter = new BinaryFormatter();
                    // FileWrapperBinder lets only FileWrapper through; any other type name makes
                    // Deserialize throw, which the catch below handles.
                    formatter.Binder = new FileWrapperBinder();

                    FileWrapper fsWrap;
                    try
                    {
                        fsWrap = (FileWrapper) formatter.Deserialize(netstream);
                    }
                    catch (Exception e)
                    {
                        // A first chunk that fails to arrive or deserialize ends this transfer:
                        // the connection and thread entry are dropped, and if no other connection
                        // is open the listener is shut down too.
                        Utility.LogError("Could not read file transfer data:", e, ErrorLevel.Error);
                        Connections.Remove(Con);
                        if (Connections.Count() == 0)
                        {
                            StopServerListening();
                        }
                        DownloadThreads.Remove(Thread.CurrentThread.ManagedThreadId);
                        return;
                    }

                    DLID++;

                    // Example: Name "abc" with DLID 3 gives "abc3" in the temp folder;
                    // GetTempFilePath keeps only the file-name part and throws for anything
                    // outside that folder.
                    var downloadpath = GetTempFilePath(fsWrap.Name + DLID);

                    bool canContinue = true;
                    // A leftover temp file means an earlier or concurrent transfer of the same
                    // name. Silent transfers replace it without asking; interactive ones let the
                    // user cancel by answering No.
                    if (File.Exists(downloadpath))
                    {
                        if (fsWrap.isSilent)
                        {
                            File.Delete(downloadpath);
                        }
                        else
                        {
                            if (MessageBox.Show(
                                "This file is either currently being downloaded already, or was interrupted during the last download process \n If this file is still in to process of being downloaded, Click \"No\", If the download was interrupted, Click \"Yes\" \nDelete File?",
                                "Warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                            {
                                canContinue = false;
                            }
                            else
                            {
                                File.Delete(downloadpath);
                            }
                        }
                    }

                    var decryptPath = "";

                    // Silent transfers decrypt into the temp folder under the message id prefixed
                    // to the plain name, e.g. MessageID 7 and "report.pdf" give "7report.pdf";
                    // interactive ones ask where to save, starting in the Personal folder.
                    if (fsWrap.isSilent)
                    {
                        decryptPath = GetTempFilePath(
                            fsWrap.MessageID.ToString() + fsWrap.UnencryptedName);
                    }
                    else
                    {
                        var SaveFileDialog = new SaveFileDialog();
                        SaveFileDialog.InitialDirectory =
                            Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                        SaveFileDialog.FileName = fsWrap.UnencryptedName;
                        // Marks this download as waiting on the user while the dialog is open.
                        InputChecker.Add(DLID);
                        if (SaveFileDialog.ShowDialog() == DialogResult.OK)
                        {
                            decryptPath = SaveFileDialog.FileName;
                        }
                        else
                        {
                            canContinue = false; //Cancel The rest of this process if user decides to cancel the download.
                        }
                        InputChecker.Remove(DLID);
                        // Recomputed only here, after a dialog closes: true when other downloads
                        // still have a dialog open at that moment.
                        isWaitingForUserInput = InputChecker.Count != 0;

                    }

                    // When the user cancels either prompt, nothing more is read; the using block
                    // closes the stream with the remaining chunks unread.
                    if (canContinue == true)
                    {
                        try
                        {
                            // The temp file is opened with OpenOrCreate, but any earlier file of
                            // that name was deleted above, so writing starts on an empty file.
                            Utility.Log("Initializing File Transfer: " + downloadpath, ErrorLevel.Info);

                            //Open Temp FileStream for writing.
                            using (var Fs = new FileStream(downloadpath, FileMode.OpenOrCreate, FileAccess.Write))
                            {
                                if (fsWrap.Name != String.Empty) //Check to see if the deserialisedData is empty.
                                {
                                    var writingComplete = false;
                                    var lastPC = (double) 0;
                                    double pc = 0;
                                    while (!writingComplete)
                                    {
                                        // Percent is the ceiling of bytes written over the
                                        // declared size, e.g. 1024 of 2500 gives 40.96, reported
                                        // as 41.
                                        try
                                        {
                                            // Set file position at the given offset. 
                                            Fs.Position = fsWrap.Offset;

                                            // Write the chunk into the file. 
                                            Fs.Write(fsWrap.Chunk, 0, fsWrap.Chunk.Length);

                                            //Set Percent
                                            pc = Math.Ceiling((Fs.Position/fsWrap.fileSize)*100);
                                        }
                                        catch (Exception e)
                                        {
                                            // The finally block below still runs before this break
                                            // leaves the loop, so one more chunk may be read from
                                            // the stream first.
                                            Utility.LogError("Could not complete File chunk: ", e, ErrorLevel.Error);
                                            break; //Break out of reading the stream.
                                        }
                                        finally
                                        {
                                            // Completion is judged by the write position reaching
                                            // the fileSize the chunk carries, not by counting
                                            // chunks; the next chunk is read only while the file
                                            // is still short of that size.
                                            if (Fs.Position == fsWrap.fileSize)
                                            {
                                                //Current File Segment is Reading Complete.
                                                writingComplete = true;
                                            }
                                            else
                                            {
                                                // Raised only when the rounded percent changes, and
                                                // never for the final chunk, since that one takes
                                                // the branch above.
                                                if (lastPC != pc)
                                                {
                                                    lastPC = pc;

                                                    var args = new PercentUpdatedEventArgs
                                                    {
                                                        Type = OperationType.Download,
                                                        Percent = pc,
                                                        OriginalFileName = fsWrap.UnencryptedName,
                                                        SaveAsFileName =
                                                                Path.GetFileName(decryptPath),
                                                        FullSavePath = decryptPath,
                                                        ThreadID = Thread.CurrentThread.ManagedThreadId
                                                    };

                                                    if (!fsWrap.isSilent)
                                                    RaisePercentUpdated(this, args);
                                                }

                                                // Blocks until the next chunk arrives; if the sender
                                                // closes early this throws out of the finally and is
                                                // caught by the outer catch, which logs it.
                                                fsWrap = (FileWrapper) formatter.Deserialize(netstream);
                                            }
                                        }
                                    }

                                    Fs.Close();

                                    var opArgs = new OperationCompleteEventArgs
                                    {
                                        Type = OperationType.Download,
                                        OriginalFileName = fsWrap.UnencryptedName,
                                        SaveAsFileName =
                                                Path.GetFileName(decryptPath),
                                        FullSavePath = decryptPath,
                                        ThreadID = Thread.CurrentThread.ManagedThreadId
                                    };

                                    if (!fsWrap.isSilent)
                                    RaiseOperationCompleted(this, opArgs);

                                    Utility.Log("Encrypted File Stream Closed: " + Fs.Name, ErrorLevel.Info);
                                } //Write file to disk

                                //Decrypt File

                                var enc = new FileEncryption();
                                // Decryption progress is forwarded only for interactive transfers,
                                // and the handler is detached again straight after.
                                if (!fsWrap.isSilent)
                                    enc.PercentUpdated += RaisePercentUpdated;

                                Utility.Log("Decrypting File to: " + decryptPath, ErrorLevel.Info);

                                // Key and salt come from this receiver's connection string and the
                                // IV from the date stored for the message, so decryption only
                                // matches the encrypting side if its connection string named the
                                // same server, instance and database and it used that date to the
                                // same minute, since GetIV keeps 16 characters.
                                enc.AESDecrypt(downloadpath, decryptPath, fsWrap.UnencryptedName,
                                    FileEncryption.GetPassword(_sqlConnectionString),
                                    FileEncryption.GetSalt(_sqlConnectionString), "MD5",
                                    FileEncryption.GetIV(Utility.GetMessageDate(_sqlConnectionString,fsWrap.MessageID)), 256);

                                if (!fsWrap.isSilent)
                                    enc.PercentUpdated -= RaisePercentUpdated;

                                var opArgs2 = new OperationCompleteEventArgs
                                {
                                    MessageID = fsWrap.MessageID,
                                    Type = OperationType.Decryption,
                                    OriginalFileName = fsWrap.UnencryptedName,
                                    SaveAsFileName =
                                        Path.GetFileName(decryptPath),
                                    FullSavePath = decryptPath,
                                    ThreadID = Thread.CurrentThread.ManagedThreadId
                                };

                                // Silent and interactive decryptions complete through different
                                // events, so listeners of one never see the other kind.
                                if (fsWrap.isSilent)
                                     RaiseSilentOperationCompleted(this, opArgs2);
                                else
                                    RaiseOperationCompleted(this, opArgs2);
                            } //Close File

                            Utility.Log("FileStream Closed", ErrorLevel.Info);
                        }
                        catch (Exception e)
                        {
                            // A failure while writing, reading later chunks or decrypting is only
                            // logged and no further completion event follows; the finally below
                            // still deletes the encrypted temp file.
                            Utility.LogError("Could Not Finish File Process:", e, ErrorLevel.Error);
                        }
                        finally
                        {
                            // Delete Encrypted File.
                            File.Delete(downloadpath);
                        }
                    }
                    else
                        Utility.Log("Could Not Continue With File Transfer!", ErrorLevel.Warning);
                }
                Utility.Log("Network Stream Closed", ErrorLevel.Info);

                //clean up
                Connections.Remove(Con);
                // Each finished transfer that leaves no other open connection shuts the listener
                // down, so the receiver must be restarted before it can take the next file.
                if (Connections.Count() == 0)
                {
                    StopServerListening();
                }
            }

            // A cancelled download's entry was already removed by CancelDownloadThread, hence the
            // check.
            if (DownloadThreads.ContainsKey(Thread.CurrentThread.ManagedThreadId))
            {
                DownloadThreads.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }

        /// <summary>
        /// Does nothing once KeepListening is false, so only the first of several finishing
        /// downloads carries out the shutdown.
        /// </summary>
        public void StopServerListening()
        {
            if (KeepListening)
            {
                KeepListening = false;
                listener.Stop();

                // Keeps closing every client until none reports Connected, then empties the list;
                // ListenerStart sees KeepListening false on its next poll and clears IsListening.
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
                Connections.Clear();
            }
        }

        /// <summary>
        /// Path.GetFileName drops any directory part of the sent name, e.g. "..\x" becomes "x". The
        /// result must start with the temp folder and be longer than it, so an empty name throws
        /// ArgumentException.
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
        /// Copies the delegate before the null check so it cannot change between the check and the
        /// call. It is also attached directly to FileEncryption.PercentUpdated, passing the
        /// encryptor through as sender.
        /// </summary>
        private void RaisePercentUpdated(object sender, PercentUpdatedEventArgs args)
        {
            var handler = PercentUpdated;
            if (handler != null) handler(sender, args);
        }

        /// <summary>
        /// Same copy-then-invoke pattern for OperationComplete.
        /// </summary>
        private void RaiseOperationCompleted(object sender, OperationCompleteEventArgs args)
        {
            var handler = OperationComplete;
            if (handler != null) handler(sender, args);
        }

        private void RaiseSilentOperationCompleted(object sender, OperationCompleteEventArgs args)
        {
            var handler = SilentOperationComplete;
            if (handler != null) handler(sender, args);
        }

        #endregion
    }
}
