namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    using System;
    using System.Collections.Specialized;
    using System.IO;
    using System.IO.IsolatedStorage;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Security.Cryptography;

    /// <summary>
    /// Specifies the authentication mode.
    /// </summary>
    public enum AuthenticationModeType
    {
        /// <summary>
        /// The values are explicit, so a cast from int keeps giving the same member even if members
        /// are reordered.
        /// </summary>
        OAUTH = 0,
        OAUTH_NOTOKEN = 1,
        IAMAPPSECRET = 2,
        /// <summary>
        /// The call needs no sign-in.
        /// </summary>
        NONE = 3,
        /// <summary>
        /// The call needs a signed-in user.
        /// </summary>
        IAM_TICKET = 4
    }

    /// <summary>
    /// Specifies the type of storage to which the data is persisted.
    /// </summary>
    public enum DataStorageScope
    {
        /// <summary>
        /// Data is isolated by the current user.
        /// </summary>
        User,

        /// <summary>
        /// Data is isolated by the current machine.
        /// </summary>
        Machine
    }

    /// <summary>
    ///     Specifies data that will be persisted to storage, encrypted using DPAPI.
    ///     Can use this to get copies of the user's authentication data.
    /// </summary>
    public class SecureData
    {
        /// <summary>
        /// Each key name is also the file name of its item inside the data folder. Renaming a
        /// constant leaves data saved under the old name unread.
        /// </summary>
        private const string ClientIdKeyName = "ClientId";
        private const string RealmKeyName = "Realm";
        private const string ClientSecretKeyName = "ClientSecret";
        private const string UserNameKeyName = "UserName";
        private const string AccessTokenKeyName = "AccessToken";
        private const string AuthHeaderParametersKeyName = "AuthenticationHeaderParameters";
        private const string AccessTokenSecretKeyName = "AccessTokenSecret";
        private const string AccessTokenValidStartDateTimeKeyName = "AccessTokenValidStartDateTime";
        private const string AccessTokenValidEndDateTimeKeyName = "AccessTokenValidEndDateTime";
        private const string RefreshTokenKeyName = "RefreshToken";
        private const string RefreshTokenValidStartDateTimeKeyName = "RefreshTokenValidStartDateTime";
        private const string RefreshTokenValidEndDateTimeKeyName = "RefreshTokenValidEndDateTime";

        /// <summary>
        /// The two scope fields must match between writing and reading. Data protected for one user
        /// cannot be unprotected by another user, and each isolated store is separate.
        /// </summary>
        private readonly DataProtectionScope mDataProtectionScope;
        private readonly IsolatedStorageScope mIsolatedStorageScope;
        private readonly string mAuthorizationServerHost;
        private readonly int mAuthorizedIdentitySlot;


        /// <summary>
        /// Initializes a new instance of the <see cref="SecureData"/> class.
        /// </summary>
        /// <param name="dataStorageScope">The scope in which the data should be stored.</param>
        /// <param name="authorizationServerHost">The authorization server host, part of the data folder name.</param>
        /// <param name="appToken"> assigned to AppToken </param>
        /// <param name="authorizedIdentitySlot">The authorized identity slot, part of the data folder name.</param>
        /// <exception cref="NotSupportedException">
        ///     If the application token specified contains a character not
        ///     supported for file names.
        /// </exception>
        public SecureData(DataStorageScope dataStorageScope,string authorizationServerHost, string appToken, int authorizedIdentitySlot)
        {
            // Any value outside the enum takes the default branch, which leaves both scope fields
            // at their type defaults.
            switch (dataStorageScope)
            {
                case DataStorageScope.User:
                    this.mDataProtectionScope = DataProtectionScope.CurrentUser;
                    // The store is per user and per assembly, so another user or another assembly
                    // opens a different store and sees none of these items.
                    this.mIsolatedStorageScope = IsolatedStorageScope.User | IsolatedStorageScope.Assembly;
                    break;

                case DataStorageScope.Machine:
                    this.mDataProtectionScope = DataProtectionScope.LocalMachine;
                    // All users on the machine share this store, and LocalMachine protection lets
                    // any of them decrypt the items.
                    this.mIsolatedStorageScope = IsolatedStorageScope.Assembly | IsolatedStorageScope.Machine;
                    break;

                default:
                    break;
            }

            // Split returns more than one piece only if appToken holds at least one invalid path
            // character. For example, "ab|c" splits into 2 pieces and throws. A null appToken
            // throws NullReferenceException here, before any field is assigned.
            if (appToken.Split(Path.GetInvalidPathChars()).Length > 1)
            {
                throw new NotSupportedException("AppToken: '" + appToken + "' contains" +
                                                         " 1 or more characters not allowed in" +
                                                         " file paths.");
            }

            mAuthorizationServerHost = authorizationServerHost;
            this.AppToken = appToken;
            mAuthorizedIdentitySlot = authorizedIdentitySlot;
        }

        /// <summary>
        /// Gets the application token uniquely identifying the data.
        /// </summary>
        public string AppToken
        {
            get; private set;
        }

         /// <summary>
        /// Gets a value indicating whether or not this instance has an Client id.
        /// </summary>
        public bool HasClientId
        {
            get { return this.HasItem(ClientIdKeyName); }
        }

        /// <summary>
        /// Gets or sets the Client id.
        /// </summary>
        public string ClientId
        {
            get { return this.LoadText(ClientIdKeyName); }
            // Assigning null deletes the stored item, so the getter then returns null and
            // HasClientId returns false. An empty string is stored like any other value and counts
            // as present. The other setters follow the same rule.
            set
            {
                if (value == null)
                {
                    this.Delete(ClientIdKeyName);
                }
                else
                {
                    this.Save(ClientIdKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the realm.
        /// </summary>
        public string Realm
        {
            get { return this.LoadText(RealmKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(RealmKeyName);
                }
                else
                {
                    this.Save(RealmKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether or not this instance has a client secret.
        /// </summary>
        public bool HasClientSecret
        {
            get { return this.HasItem(ClientSecretKeyName); }
        }

        /// <summary>
        /// Gets or sets the client secret.
        /// </summary>
        public string ClientSecret
        {
            get { return this.LoadText(ClientSecretKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(ClientSecretKeyName);
                }
                else
                {
                    this.Save(ClientSecretKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether or not this instance has a user name.
        /// </summary>
        public bool HasUserName
        {
            get { return this.HasItem(UserNameKeyName); }
        }

        /// <summary>
        /// Gets or sets the user name.
        /// </summary>
        public string UserName
        {
            get { return this.LoadText(UserNameKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(UserNameKeyName);
                }
                else
                {
                    this.Save(UserNameKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether or not this instance has a user access token.
        /// </summary>
        public bool HasAccessToken
        {
            get { return this.HasItem(AccessTokenKeyName); }
        }

        /// <summary>
        /// Gets or sets the access token.
        /// </summary>
        public string AccessToken
        {
            get { return this.LoadText(AccessTokenKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(AccessTokenKeyName);
                }
                else
                {
                    this.Save(AccessTokenKeyName, value);
                }
            }
        }


        /// <summary>
        /// Gets a value indicating whether or not this instance has authentication header parameters.
        /// </summary>
        public bool HasAuthenticationHeaderParameters
        {
            get { return this.HasItem(AuthHeaderParametersKeyName); }
        }

        /// <summary>
        /// Gets or sets the authentication header parameters.
        /// </summary> 
        public NameValueCollection AuthenticationHeaderParameters
        {
            // NameValueCollection is serializable, so it goes through the same BinaryFormatter
            // path as the strings. The cast throws if the stored object is of another type.
            get { return (NameValueCollection)this.Load(AuthHeaderParametersKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(AuthHeaderParametersKeyName);
                }
                else
                {
                    this.Save(AuthHeaderParametersKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether or not this instance has an access token secret.
        /// </summary>
        public bool HasAccessTokenSecret
        {
            get { return this.HasItem(AccessTokenSecretKeyName); }
        }

        /// <summary>
        /// Gets or sets the access token secret.
        /// </summary>
        public string AccessTokenSecret
        {
            get { return this.LoadText(AccessTokenSecretKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(AccessTokenSecretKeyName);
                }
                else
                {
                    this.Save(AccessTokenSecretKeyName, value);
                }
            }
        }


        /// <summary>
        /// Gets or sets the access token's valid start date/time.
        /// </summary>
        public DateTime? AccessTokenValidStartDateTime
        {
            get { return this.LoadDateTime(AccessTokenValidStartDateTimeKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(AccessTokenValidStartDateTimeKeyName);
                }
                else
                {
                    // The nullable is boxed as a plain DateTime, which is what LoadDateTime
                    // expects to unbox.
                    this.Save(AccessTokenValidStartDateTimeKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the access token's valid end date/time.
        /// </summary>
        public DateTime? AccessTokenValidEndDateTime
        {
            get { return this.LoadDateTime(AccessTokenValidEndDateTimeKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(AccessTokenValidEndDateTimeKeyName);
                }
                else
                {
                    this.Save(AccessTokenValidEndDateTimeKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether or not this instance has a refresh token.
        /// </summary>
        public bool HasRefreshToken
        {
            get { return this.HasItem(RefreshTokenKeyName); }
        }

        /// <summary>
        /// Gets or sets the refresh token.
        /// </summary>
        public string RefreshToken
        {
            get { return this.LoadText(RefreshTokenKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(RefreshTokenKeyName);
                }
                else
                {
                    this.Save(RefreshTokenKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the refresh token's valid start date/time.
        /// </summary>
        public DateTime? RefreshTokenValidStartDateTime
        {
            get { return this.LoadDateTime(RefreshTokenValidStartDateTimeKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(RefreshTokenValidStartDateTimeKeyName);
                }
                else
                {
                    this.Save(RefreshTokenValidStartDateTimeKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the refresh token's valid end date/time.
        /// </summary>
        public DateTime? RefreshTokenValidEndDateTime
        {
            get { return this.LoadDateTime(RefreshTokenValidEndDateTimeKeyName); }
            set
            {
                if (value == null)
                {
                    this.Delete(RefreshTokenValidEndDateTimeKeyName);
                }
                else
                {
                    this.Save(RefreshTokenValidEndDateTimeKeyName, value);
                }
            }
        }

        /// <summary>
        /// Gets a reference to the isolated storage file for the application.
        /// </summary>
        /// <returns></returns>
        private IsolatedStorageFile GetIsolatedStorageFile()
        {
            // Each call opens a new store handle, and every caller disposes it with using. Null
            // evidence types make the store follow the calling assembly's identity.
            return IsolatedStorageFile.GetStore(this.mIsolatedStorageScope, null, null);
        }

        /// <summary>
        /// Gets the folder name. 
        /// </summary>
        /// <returns>
        /// Returns the folder name built from the server host, the application token and the identity slot
        /// </returns>
        private string GetDataFolderName()
        {
            // For example, host "h1", token "t9" and slot 2 give the folder "h1-t9-2". Each slot
            // therefore keeps its own set of items.
            return this.mAuthorizationServerHost + "-" + this.AppToken + "-" + this.mAuthorizedIdentitySlot;
        }

        /// <summary>
        /// Creates the full file path to an item.
        /// </summary>
        /// <param name="name">
        /// The base name of the file
        /// </param>
        /// <returns>
        /// A path relative to the isolated storage root
        /// </returns>
        private string CreateFilePathFromItemName(string name)
        {
            // For example, "h1-t9-2\ClientId". The path is relative to the isolated store root.
            return this.GetDataFolderName() + "\\" + name;
        }

        /// <summary>
        /// Saves the specified item.
        /// </summary>
        /// <param name="itemName">The name of the item</param>
        /// <param name="value">The value of the the item</param>
        private void Save(string itemName, object value)
        {
            // The value is serialized first and then encrypted, and Load undoes these steps in
            // reverse order.
            string itemPath = this.CreateFilePathFromItemName(itemName);

            using (MemoryStream stream = new MemoryStream())
            {
                // Get a formatter with which to serialize the value to be stored
                BinaryFormatter formatter = new BinaryFormatter();

                // Serialize the value into the stream
                formatter.Serialize(stream, value);

                // Encrypt the serialized value
                byte[] data = ProtectedData.Protect(stream.ToArray(), null, this.mDataProtectionScope);

                // Encryption finishes before the store is opened, so a failure in Protect leaves
                // the existing file untouched.
                using (IsolatedStorageFile isolatedStorageContainer = this.GetIsolatedStorageFile())
                {
                    // The folder is created first because IsolatedStorageFileStream does not
                    // create missing parent directories.
                    if (!isolatedStorageContainer.DirectoryExists(this.GetDataFolderName()))
                    {
                        isolatedStorageContainer.CreateDirectory(this.GetDataFolderName());
                    }

                    // Create the isolated storage file into which we will persist the byte array data
                    using (IsolatedStorageFileStream file = new IsolatedStorageFileStream(itemPath, FileMode.Create, isolatedStorageContainer))
                    {
                        // Write the encrypted data to the store.
                        file.Write(data, 0, data.Length);
                    }
                }
            }
        }

        /// <summary>
        /// Loads the specified item.
        /// </summary>
        /// <param name="itemName">The name of the item to load.</param>
        /// <returns>
        /// Returns the stored item or <code>null</code> if the item does not exist.
        /// </returns>
        /// <exception cref="CryptographicException">
        ///     If the store cannot be decrypted.
        /// </exception>
        private object Load(string itemName)
        {
            // The same item name always maps to the same path, so Save, Load, HasItem and Delete
            // all agree on one file.
            string itemPath = this.CreateFilePathFromItemName(itemName);

            using (IsolatedStorageFile isolatedStorageContainer = this.GetIsolatedStorageFile())
            {
                // A missing file is not an error. The method falls through and returns null.
                if (isolatedStorageContainer.FileExists(itemPath))
                {
                    // Open the stored file.
                    using (IsolatedStorageFileStream file = new IsolatedStorageFileStream(itemPath, FileMode.Open, isolatedStorageContainer))
                    {
                        // Create the section of memory that we will store the data in
                        byte[] data = new byte[file.Length];

                        // Load the file into that memory area
                        file.Read(data, 0, data.Length);

                        // The API requires an entropy byte array. We don't use this so just pass null
                        byte[] entropy = null;

                        // Unencrypt the data
                        byte[] unencryptedData = ProtectedData.Unprotect(data, entropy, mDataProtectionScope);

                        // Copy the byte array into an memory stream
                        using (MemoryStream stream = new MemoryStream(unencryptedData))
                        {
                            // Deserialize returns whatever type was stored. The typed callers cast
                            // it, and a mismatch throws InvalidCastException.
                            BinaryFormatter formatter = new BinaryFormatter();
                            return formatter.Deserialize(stream);
                        }
                    }
                }
            }

            // This null is what every getter returns for an item that was never saved or was
            // deleted.
            return null;
        }

        /// <summary>
        /// Loads the text.
        /// </summary>
        /// <param name="itemName">The item.</param>
        /// <returns>
        /// Returns <code>null</code> if the item doesn't exist.
        /// </returns>
        private string LoadText(string itemName)
        {
            // The cast throws if the stored object is not a string. A missing item gives null.
            return (string)this.Load(itemName);
        }

        /// <summary>
        /// Loads the date time.
        /// </summary>
        /// <param name="itemName">The item.</param>
        /// <returns>A value, or <code>null</code> if the item doesn't exist.</returns>
        private DateTime? LoadDateTime(string itemName)
        {
            object dateTime = this.Load(itemName);
            // The (DateTime?) cast unboxes the stored DateTime. A missing item gives null rather
            // than DateTime.MinValue.
            return dateTime == null ? null : (DateTime?)dateTime;
        }

        /// <summary>
        /// Determines whether this instance has the named item.
        /// </summary>
        /// <param name="itemName">Name of the item</param>
        /// <returns>
        /// <code>true</code> if the item exists.
        /// </returns>
        private bool HasItem(string itemName)
        {
            // This checks existence only and never decrypts. A file written under another
            // protection scope still counts as present even though Load would throw.
            string itemPath = this.CreateFilePathFromItemName(itemName);

            using (IsolatedStorageFile isolatedStorageContainer = this.GetIsolatedStorageFile())
            {
                return isolatedStorageContainer.FileExists(itemPath);
            }
        }

        /// <summary>
        /// Deletes the specified item.
        /// </summary>
        /// <param name="itemName">The item to delete.</param>
        private void Delete(string itemName)
        {
            string itemPath = this.CreateFilePathFromItemName(itemName);
            using (IsolatedStorageFile isolatedStorageContainer = this.GetIsolatedStorageFile())
            {
                // Without this check, deleting an item that was never saved would throw. With it,
                // assigning null to an absent item does nothing.
                if (isolatedStorageContainer.FileExists(itemPath))
                {
                    isolatedStorageContainer.DeleteFile(itemPath);
                }
            }
        }

        /// <summary>
        /// Deletes the data folder with all stored items.
        /// </summary>
        internal void DeleteAll()
        {
            // This removes only this host/token/slot folder. Folders for other slots or tokens in
            // the same store remain.
            using (IsolatedStorageFile isolatedStorageContainer = this.GetIsolatedStorageFile())
            {
                this.RecursivelyDeleteIsolatedStorageDirectory(isolatedStorageContainer, this.GetDataFolderName());
            }
        }

        /// <summary>
        /// Recursively deletes the isolated storage directory.
        /// </summary>
        /// <param name="isolatedStorageContainer">
        /// The isolated storage container.
        /// </param>
        /// <param name="directoryPath">
        /// The directory path.
        /// </param>
        private void RecursivelyDeleteIsolatedStorageDirectory(IsolatedStorageFile isolatedStorageContainer, string directoryPath)
        {
            // A missing directory is a normal case, so DeleteAll on never-saved data returns
            // without error.
            if (!isolatedStorageContainer.DirectoryExists(directoryPath))
            {
                return;
            }

            // GetFileNames returns bare names, so each one is joined back onto directoryPath
            // before deleting.
            string[] fileNames = isolatedStorageContainer.GetFileNames(directoryPath + "\\*");
            foreach (string fileName in fileNames)
            {
                isolatedStorageContainer.DeleteFile(directoryPath + "\\" + fileName);
            }

            {
                // Subdirectories are emptied before the parent, because DeleteDirectory fails on a
                // directory that still has contents.
                string[] directoryNames = isolatedStorageContainer.GetDirectoryNames(directoryPath + "\\*");
                foreach (string directoryName in directoryNames)
                {
                    this.RecursivelyDeleteIsolatedStorageDirectory(isolatedStorageContainer, directoryPath + "\\" + directoryName);
                }

                // This re-checks existence before the final delete of the now-empty directory.
                if (isolatedStorageContainer.DirectoryExists(directoryPath))
                {
                    isolatedStorageContainer.DeleteDirectory(directoryPath);
                }
            }
        }
    }
}
