/*
 * Runs the file-server side. It takes uploaded files through ServerSideReceive and answers
 * requests arriving in the otpnet room by pushing files back to the requester through
 * ServerSideSend. StartReceivingServer starts the TCP listener and then subscribes to the room;
 * StopReceivingServer undoes both in reverse order. Only messages of type 36 whose Hashtable body
 * has an Action key are acted on.
 */
using System;
using System.Net;
using otpnet;
using Microsoft.Win32;

namespace otpnetFileSystem
{
    public class MainFileSystem
    {
        /// <summary>
        /// Static, so every instance shares it; StartReceivingServer replaces it with a room of the
        /// same name for the given region.
        /// </summary>
        public static Room FileServerRoom = new Room("otpnetFileSystem",null);

        #region Methods

        public void StartReceivingServer(string region = null)
        {
            FileServerRoom = new Room(FileServerRoom.Name,region);
            Utility.Log("Server Listening...", ErrorLevel.Info);

            // Set before the listener starts, so Utility works against the local-machine registry
            // hive from then on.
            Utility.RegistryBase = Registry.LocalMachine;

            //Start Receive Server in a new Thread
            ReceiveServer.StartServerListiner();

            SubscribeToOTPNET();
        }

        /// <summary>
        /// Reverse of the start order: the room first, then the receive listener.
        /// </summary>
        public void StopReceivingServer()
        {
            UnsubscribeToOTPNET();
            ReceiveServer.StopServerListening();
        }

        private void UnsubscribeToOTPNET()
        {
            FileServerRoom.Unsubscribe();
            FileServerRoom.MessageReceived -= HandleOTPNETMessage;
        }

        private void SubscribeToOTPNET()
        {
            FileServerRoom.Subscribe();
            FileServerRoom.MessageReceived += HandleOTPNETMessage;
        }

        /// <summary>
        /// Both actions read FileName, UnEncryptedName, MessageID and sqlConnectionString from the
        /// body and send the file to the host name that the sender's IP address reverse-resolves
        /// to; they differ only in the silent flag. MessageID must be present as a boxed int, or
        /// the unboxing throws.
        /// </summary>
        private void HandleOTPNETMessage(Message msg)
        {
            Utility.Log("OTPNet Message Received", ErrorLevel.Info);

            if (msg.Type == 36)
            {
                //Incoming File Conversation

                var body = (System.Collections.Hashtable) msg.Body;

                if (body.ContainsKey("Action"))
                {
                    Utility.Log("OTPNet ActionReceived "
                                + (string) body["Action"] + "For File "
                                + (string) body["UnEncryptedName"], ErrorLevel.Info);

                    var action = (string) body["Action"];
                    //Dectect what action was sent
                    if (action == "SendFileToClientSilently")
                    {
                        var filelocation = (string) body["FileName"];
                        var unencryptedName = (string) body["UnEncryptedName"];
                        var messageId = (int) body["MessageID"];
                        var sqlConnectionString = (string) body["sqlConnectionString"];

                        ServerSend.SendFileToClient(filelocation,
                            Dns.GetHostEntry(msg.Sender.IPAddress).HostName,
                            messageId, unencryptedName, sqlConnectionString, true);
                    }
                    if (action == "SendFileToClient")
                    {
                        var filelocation = (string) body["FileName"];
                        var unencryptedName = (string) body["UnEncryptedName"];
                        var messageId = (int) body["MessageID"];
                        var sqlConnectionString = (string) body["sqlConnectionString"];

                        ServerSend.SendFileToClient(filelocation,
                            Dns.GetHostEntry(msg.Sender.IPAddress).HostName,
                            messageId, unencryptedName, sqlConnectionString);
                    }
                }
            }
        }

        #endregion

        #region Fields

        private readonly ServerSideSend ServerSend = new ServerSideSend();
        private readonly ServerSideReceive ReceiveServer = new ServerSideReceive();

        #endregion
    }
}
