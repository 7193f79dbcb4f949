namespace otpnet
{
    /// <summary>
    /// Values travel in messages between clients and the server, so each number must stay the same
    /// on every side and must never be reused; new types take the next free value.
    /// </summary>
    public static class MessageType
    {
        public const int ReminderBalloon = 1;
        //desktop, client windows service
        public const int ReminderForm = 2;

        /// <summary>
        /// Types 1 and 2 are reminders; 3 through 7 make up the text and call exchange, where the
        /// payload sits in Body, Tag or UserState depending on the type.
        /// </summary>
        public const int Text = 3;    //.Body
        public const int Call = 4;    //.Tag is a Call
        public const int CallAccept = 5;
        public const int CallReject = 6;   //.UserState is rejecting Employee object
        /// <summary>
        /// A pending call that timed out and needs another recipient to take it.
        /// </summary>
        public const int CallDispatchTimeout = 7;   //pending Call looking for new thread

        public const int SynchronizeEvent = 8;
        public const int DropFolderHasFiles = 9;    //Dropfolder drop folder has files
        public const int RequeryActivityList = 10;

        public const int Quit = 11;
        public const int AddLocalContact = 12;
        public const int DeleteLocalContact = 13;
        public const int RefreshCalendars = 14;

        public const int SyncOutlook = 15;

        public const int PassiveShutdown = 16;
        public const int CloseAimi = 17;
        public const int ExecuteProcess = 18;

        /// <summary>
        /// Cloud file operations run from 19 to 26; a client handling one of them must be able to
        /// handle the whole range.
        /// </summary>
        public const int CloudUploadFile = 19;
        public const int CloudDeleteFile = 20;
        public const int CloudShowFiles = 21;
        public const int CloudAddCustomer = 22;
        public const int CloudDownloadFile = 23;
        public const int CloudGetNewFiles = 24;
        public const int CloudChangePin = 25;
        public const int CloudEmailPin = 26;

        /// <summary>
        /// Types 27 through 33 ask open forms to reload their data, and type 35 asks for a contact
        /// to be reloaded.
        /// </summary>
        public const int RequeryContactForm = 27;
        public const int RequeryTimesheetForm = 28;
        public const int RequeryToDoForm = 29;
        public const int RequeryCallForm = 30;
        public const int RequeryScheduleDetailForm = 31;
        public const int RequerySchedulePopup = 32;
        public const int RequeryDocumentForm = 33;

        /// <summary>
        /// Execute a script in the aimi Telemarketing database.
        /// </summary>
        /// <remarks>
        /// Script path should be in inside PrileLia Server folder.
        /// </remarks>
        public const int RunScript = 34;
        public const int RequeryContact = 35;

        /// <summary>
        /// Use this type for objects of System.Collections.Hashtable.
        /// </summary>
        public const int Hashtable = 36;
        /// <summary>
        /// Streams data from the remote client. This message type denotes the 
        /// beginning of the associated stream.
        /// </summary>
        public const int Stream = 37;
        /// <summary>
        /// Use this type for .NET Framework objects marshalled to JSON.
        /// </summary>
        public const int Json = 38;

        /// <summary>
        /// Workers request and response form a pair, as do job post and job result; a job result
        /// answers an earlier job post.
        /// </summary>
        public const int WorkersRequest = 39;
        public const int WorkersResponse = 40;
        public const int WorkerJobPost = 41;
        public const int WorkerJobResult = 42;

        /// <summary>
        /// Worker notifies administrator that it is still working on Tag.
        /// </summary>
        public const int WorkerRenewLease = 43;
    }
}
