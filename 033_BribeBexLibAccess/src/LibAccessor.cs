using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using BribeBex.LibInterfaces;
using BribeBex.SharedInterfaces.Helpers.Logging;

namespace BribeBex.LibAccess
{
    /// <summary>
    /// Class to load the Library (ex: Core.dll) library
    /// </summary>
    [ComVisible(true)]
    [Guid("15D975F3-354A-4598-866C-747CD3489054")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    // Specify default interface
    [ComDefaultInterface(typeof(ILibAccess))]
    public class LibAccessor : ILibAccess
    {
        /// <summary>
        /// The single shared instance that holds the native library handle for the process.
        /// </summary>
        private static LibAccessor instance = null;

        private static ILogWrapper _logWrapper = new LogWrapper();

        //DLL Path
        private string dllName;

        //Obtains the dll handle by specifying the dll name / path
        [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi, EntryPoint = "LoadLibrary", SetLastError = true)]
        private static extern IntPtr LoadLibrary([MarshalAs(UnmanagedType.LPStr)] string lpLibFileName);

        //Obtains the function pointer - first parameter is the handle of the library, second parameter is the function name which is a library function
        [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi, EntryPoint = "GetProcAddress", SetLastError = false)]
        private static extern IntPtr GetProcAddress(IntPtr hModule, [MarshalAs(UnmanagedType.LPStr)] string lpProcName);

        [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi, EntryPoint = "FreeLibrary", SetLastError = false)]
        private static extern bool FreeLibrary(IntPtr hModule);

        [DllImport(@"shlwapi.dll", CharSet = CharSet.Auto, CallingConvention = CallingConvention.StdCall)]
        private static extern bool PathFindOnPath([In, Out] StringBuilder pszFile, [In] string[] ppszOtherDirs);

        /// <summary>
        /// The maximum path
        /// </summary>
        private static int MaxPath = 260;

        /// <summary>
        /// The native export receives the managed array and its length, and writes its result back
        /// into the same array.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private delegate void DecryptStream(byte[] bytes, int bytesLength);

        [UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private delegate void EncryptStream(byte[] bytes, int bytesLength);

        /// <summary>
        /// Declares the key as an out BSTR so the marshaler owns the string's memory.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private delegate void GetKey([MarshalAs(UnmanagedType.BStr)] out string key);

        /// <summary>
        /// The functions's name we are calling
        /// </summary>
        private readonly string functionGetKey = "GetKey";
        /// <summary>
        /// These export names must match the names exported by the native key library exactly.
        /// </summary>
        private readonly string functionEncryptStream = "EncryptStream";
        private readonly string functionDecryptStream = "DecryptStream";
        private IntPtr libHandle = IntPtr.Zero;

        /// <summary>
        /// kernel32 and shlwapi exist only on Windows. Elsewhere the key library is a managed
        /// assembly of the same file name whose public static methods are its exports.
        /// </summary>
        private static readonly bool IsWindows = Environment.OSVersion.Platform == PlatformID.Win32NT;
        private Assembly keyLibrary;

        /// <summary>
        /// Compared case-insensitively in CreateInstance to decide which decryptor applies.
        /// </summary>
        private readonly string cipherHandlerDllName = "BribeBex.LibHandler.dll";
        private readonly string cipherHandlerClassName = "BribeBex.LibHandler.CipherHandler";
        /// <summary>
        /// Relative to a Common Files folder; joined with a backslash in LoadEncryptedLibrary.
        /// </summary>
        private readonly string lacertSDKPath = @"Selrirex Shared\BribeBex";

        private LibAccessor()
        {
            // Runs on the first access to Instance. If the key library cannot be loaded, the
            // process exits here and no instance is ever returned.
            Init();
        }

        // Destructor
        ~LibAccessor()
        {
            // Frees the native library when the singleton is collected. After that, every
            // GetProcAddress call on the handle fails.
            Release();
        }

        public static LibAccessor Instance
        {
            get
            {
                if (instance == null)
                {
                    object padlock = new object();
                    lock (padlock)
                    {
                        instance = new LibAccessor();
                    }
                }
                return instance;
            }
        }

        /// <summary>
        /// Selects which decryptor LoadEncryptedLibrary uses. KeyManager is the native library;
        /// CipherHandler is the managed handler class.
        /// </summary>
        private enum CipherType
        {
            KeyManager = 0,
            CipherHandler = 1
        }

        /// <summary>
        /// Load the library
        /// </summary>
        /// <returns>Whether load the library successfully</returns>
        private bool Init()
        {
            string inDllFolderPath = string.Empty;
            if (System.Environment.Is64BitProcess)
            {
                inDllFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles);
            }
            else
            {
                inDllFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFilesX86);
            }
            // Gives Common Files\Selrirex Shared\BribeBex. The folder is chosen to match the
            // process bitness, so a 32-bit process loads the 32-bit key library.
            inDllFolderPath = Path.Combine(Path.Combine(inDllFolderPath, "Selrirex Shared"), "BribeBex");

            // Look for KeyManager64.DLL/KeyManager32.DLL in same path. If not found then use Path env.
            dllName = System.Environment.Is64BitProcess ? "KeyManager64.dll" : "KeyManager32.dll";
            // Tries the absolute path in the shared folder first, before falling back to the
            // search path.
            dllName = Path.Combine(inDllFolderPath, dllName);

            // Load the library
            libHandle = LoadKeyLibrary(dllName);

            if (libHandle == IntPtr.Zero)
            {
                // Get "KeyManager32.dll" or "KeyManager64.dll" for Dll name based on current environment is 32 or 64 bit. Will use path env variable to resolve the path
                dllName = System.Environment.Is64BitProcess ? "KeyManager64.dll" : "KeyManager32.dll";
                // A bare file name lets Windows apply its normal DLL search order, which includes
                // the PATH variable.
                libHandle = LoadKeyLibrary(dllName);
            }

            // Read straight after the LoadLibrary calls so no other API call overwrites the error.
            // If the first attempt failed, this holds the result of the second one.
            int errorCode = Marshal.GetLastWin32Error();

            // Pop up the error if gets error
            if (libHandle == IntPtr.Zero)
            {
                if (System.Environment.Is64BitProcess)
                    MessageBox.Show("KeyManager64.dll could not be found. Please try restarting your system to ensure the latest environment settings from the install have taken effect. If the problem persists, please ensure you have installed the 64 bit BribeBex.",
                    string.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                else
                    MessageBox.Show("KeyManager32.dll could not be found. Please try restarting your system to ensure the latest environment settings from the install have taken effect. If the problem persists, please ensure you have installed the 32 bit BribeBex.",
                    string.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                // Exit the SDK as no core library is loaded.
                Environment.Exit(0);
            }

            return true;
        }

        /// <summary>
        /// LoadLibrary on Windows. Elsewhere the managed key library is loaded from the given path,
        /// or found by name as PathFindOnPath would find it; the handle is then 1.
        /// </summary>
        private IntPtr LoadKeyLibrary(string libFileName)
        {
            if (IsWindows)
                return LibAccessor.LoadLibrary(libFileName);
            StringBuilder path = new StringBuilder(libFileName, MaxPath);
            if (!FindOnPath(path, new string[] { null }))
                return IntPtr.Zero;
            keyLibrary = Assembly.LoadFrom(path.ToString());
            return new IntPtr(1);
        }

        /// <summary>
        /// PathFindOnPath on Windows. Elsewhere the given folders, the application's folder and
        /// PATH are searched; on success the buffer holds the full path.
        /// </summary>
        private static bool FindOnPath(StringBuilder file, string[] otherDirs)
        {
            if (IsWindows)
                return LibAccessor.PathFindOnPath(file, otherDirs);
            string[] pathDirs = (Environment.GetEnvironmentVariable("PATH") ?? string.Empty).Split(Path.PathSeparator);
            foreach (string dir in otherDirs.Concat(new[] { AppDomain.CurrentDomain.BaseDirectory }).Concat(pathDirs))
            {
                string candidate = string.IsNullOrEmpty(dir) ? null : Path.Combine(dir, file.ToString());
                if (candidate != null && File.Exists(candidate))
                {
                    file.Clear().Append(Path.GetFullPath(candidate));
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// The export as a delegate of the given type, or null when the key library lacks it.
        /// </summary>
        private Delegate GetFunction(string functionName, Type delegateType)
        {
            if (keyLibrary != null)
            {
                MethodInfo method = keyLibrary.GetExportedTypes()
                    .Select(t => t.GetMethod(functionName, BindingFlags.Public | BindingFlags.Static))
                    .FirstOrDefault(m => m != null);
                return method == null ? null : Delegate.CreateDelegate(delegateType, method);
            }
            IntPtr pFunction = LibAccessor.GetProcAddress(libHandle, functionName);
            return pFunction == IntPtr.Zero ? null : Marshal.GetDelegateForFunctionPointer(pFunction, delegateType);
        }

        /// <summary>
        /// Free the library
        /// </summary>
        /// <returns>Whether release the library successfully</returns>
        private bool Release()
        {
            bool retValue = true;

            // Zeroing the handle means a second Release call, or the finalizer after an explicit
            // release, does not free the library twice.
            if (libHandle != IntPtr.Zero)
            {
                retValue = keyLibrary != null || LibAccessor.FreeLibrary(libHandle);
                libHandle = IntPtr.Zero;
            }

            return retValue;
        }

        /// <summary>
        /// Invoke the key function in the library
        /// </summary>
        /// <returns>The cipher key</returns>
        public string GetCipherKey()
        {
            // Looked up on every call rather than cached. A missing export shows up as an
            // exception here, not at load time.
            Delegate function = GetFunction(functionGetKey, typeof(GetKey));

            // If can't find the function, throw an exception
            if (function == null)
                throw new Exception(String.Format("Can't find function \"{0}\" in library \"{1}\"", functionGetKey, dllName));

            // Invoke the function
            GetKey getKey = (GetKey)function;
            string keyValue = string.Empty;
            // The key comes back as a BSTR. The marshaler converts it into a managed string and
            // frees the native copy.
            getKey(out keyValue);
            return keyValue;
        }


        private Stream DoEncryptStream(Stream stream)
        {
            Delegate function = GetFunction(functionEncryptStream, typeof(EncryptStream));

            // If can't find the function, throw an exception
            if (function == null)
                throw new Exception(String.Format("Can't find function \"{0}\" in library \"{1}\"", functionEncryptStream, dllName));

            // Invoke the function
            EncryptStream encryptStream = (EncryptStream)function;

            MemoryStream newStream = new MemoryStream();
            stream.CopyTo(newStream);
            byte[] bytes = newStream.ToArray();
            int lengthOfBytes = bytes.Length;
            // Encrypts in place, so the output file has the same length as the input file.
            encryptStream(bytes, lengthOfBytes);
            Stream outstream = new MemoryStream(bytes);
            return outstream;
        }

        #region Public Methods

        public void DoEncryptFile(string inFileName, string outFileName)
        {
            FileStream inputFileStream = null;
            FileStream outputFileStream = null;
            try
            {
                inputFileStream = new FileStream(inFileName, FileMode.Open, FileAccess.Read, FileShare.Read);
                // FileMode.Create truncates an existing output file, and FileShare.None blocks
                // other readers until it is closed.
                outputFileStream = new FileStream(outFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.None);

                Stream stream = DoEncryptStream(inputFileStream);
                // The stream returned by DoEncryptStream starts at position 0, so CopyTo writes
                // all of the encrypted bytes.
                stream.CopyTo(outputFileStream);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (inputFileStream != null)
                    inputFileStream.Close();
                if (outputFileStream != null)
                    outputFileStream.Close();
            }
        }

        /// <summary>
        /// Invoke the function in the library
        /// </summary>
        /// <param name="inFileName">input file full path and name</param>
        /// <param name="outFileName">output file full path and name</param>
        private void DoDecryptFile(string inFileName, string outFileName)
        {
            FileStream inputFileStream = null;
            FileStream outputFileStream = null;
            try
            {
                inputFileStream = new FileStream(inFileName, FileMode.Open, FileAccess.Read, FileShare.Read);
                outputFileStream = new FileStream(outFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.None);

                Stream stream = DoDecryptStream(inputFileStream);
                // Writes the whole decrypted buffer; the output file is replaced, not appended to.
                stream.CopyTo(outputFileStream);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (inputFileStream != null)
                    inputFileStream.Close();
                if (outputFileStream != null)
                    outputFileStream.Close();
            }
        }

        private Stream DoDecryptStream(Stream stream)
        {
            Delegate function = GetFunction(functionDecryptStream, typeof(DecryptStream));

            // If can't find the function, throw an exception
            if (function == null)
                throw new Exception(String.Format("Can't find function \"{0}\" in library \"{1}\"", functionDecryptStream, dllName));

            // Invoke the function
            DecryptStream decryptStream = (DecryptStream)function;

            MemoryStream newStream = new MemoryStream();
            stream.CopyTo(newStream);
            byte[] bytes = newStream.ToArray();
            int lengthOfBytes = bytes.Length;
            // The native function transforms the array in place. The decrypted bytes are therefore
            // exactly as long as the input, and the returned stream wraps that same array,
            // starting at position 0.
            decryptStream(bytes, lengthOfBytes);
            Stream outstream = new MemoryStream(bytes);
            return outstream;
        }

        /// <summary>
        /// Load encrypted tax library and loads the reference globally
        /// </summary>
        /// <param name="dllName">TaxLibrary</param>
        /// <returns>Returns the loaded assembly, or null if nothing could be decrypted</returns>
        private Assembly LoadEncryptedLibrary(string dllName, CipherType cipherType)
        {
            // Capacity is MaxPath because PathFindOnPath writes the resolved full path back into
            // this buffer.
            StringBuilder sbDLLName = new StringBuilder(dllName, MaxPath);
            string inDllFilePath = Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName);
            string inDllFolderPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) + @"\" + lacertSDKPath;
            string inDllFolderPathX86 = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86) + @"\" + lacertSDKPath;
            // Searches the executable's folder and both Common Files locations, whatever the
            // process bitness, before the system path. The array must end with null. On success
            // the buffer holds the full path, which must fit in MaxPath characters.
            bool retValue = FindOnPath(sbDLLName, new string[] { inDllFilePath, inDllFolderPath, inDllFolderPathX86, null });
            if (!retValue)
            {
                throw new Exception(String.Format("Can't find library dll: {0}", dllName));
            }
            FileStream inputFileStream = new FileStream(sbDLLName.ToString(), FileMode.Open, FileAccess.Read, FileShare.Read);
            Stream stream = null;
            if (cipherType == CipherType.KeyManager)
                stream = DoDecryptStream(inputFileStream);
            else
            {
                ICipherHandler cipherHandler = CreateInstance<ICipherHandler>(cipherHandlerDllName, cipherHandlerClassName);
                // Fetches the key from the native library on every call, so each protected
                // assembly load makes one native GetKey call.
                stream = cipherHandler.DecryptStream(inputFileStream, GetCipherKey());
            }

            if (stream != null)
            {
                // The decrypted stream is a fresh MemoryStream at position 0, so one Read fills
                // the whole array.
                byte[] outstreamArray = new byte[stream.Length];
                stream.Read(outstreamArray, 0, outstreamArray.Length);
                return Assembly.Load(outstreamArray);
            }

            return null;
        }

        /// <summary>
        /// Provides the desired class instance dynamically loading the specified assembly dll
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="dllName"> the require dll name </param>
        /// <param name="className"> the reuqired class name </param>
        /// <returns></returns>
        public T CreateInstance<T>(string dllName, string className) where T : class
        {
            _logWrapper.Debug("Starts", "CreateInstance", "D:\\dev\\jenkins\\workspace\\LAC-SelrirexTax-SDK-Generic\\SDKAssemblies\\BribeBex.LibAccess\\LibAccess.cs");
            T type = null;
            try
            {
                _logWrapper.Debug(string.Format("Start dllName : {0}, className :{1}", dllName, className), "CreateInstance", "D:\\dev\\jenkins\\workspace\\LAC-SelrirexTax-SDK-Generic\\SDKAssemblies\\BribeBex.LibAccess\\LibAccess.cs");
                Assembly assembly;
                // If the assembly is already loaded, the decryption step is skipped entirely.
                if (IsAssemblyLoaded(dllName, out assembly))
                {
                    // No Need for implementation
                }
                else
                {
                    // Load the library
                    if (string.Equals(dllName, cipherHandlerDllName, StringComparison.OrdinalIgnoreCase))
                        assembly = LoadEncryptedLibrary(dllName, CipherType.KeyManager);
                    else
                        assembly = LoadEncryptedLibrary(dllName, CipherType.CipherHandler);
                }
                // If nothing could be decrypted, assembly is null and this line throws. The catch
                // below only logs, so CreateInstance returns null on any failure and never throws
                // to the caller.
                Type classtype = assembly.GetType(className);
                type = Activator.CreateInstance(classtype) as T;
            }
            catch (Exception ex)
            {
                _logWrapper.Error("Exception occured in CreateInstance", ex, "CreateInstance", "D:\\dev\\jenkins\\workspace\\LAC-SelrirexTax-SDK-Generic\\SDKAssemblies\\BribeBex.LibAccess\\LibAccess.cs");
            }
            _logWrapper.Debug("CreateInstance Ends", "CreateInstance", "D:\\dev\\jenkins\\workspace\\LAC-SelrirexTax-SDK-Generic\\SDKAssemblies\\BribeBex.LibAccess\\LibAccess.cs");
            return type;
        }

        /// <summary>
        /// Returns the first loaded assembly whose full name contains the file name without its
        /// extension. The out value is null when it returns false.
        /// </summary>
        private static bool IsAssemblyLoaded(string dllName, out Assembly lAssembly)
        {
            _logWrapper.Debug("IsAssemblyLoaded - Start", "IsAssemblyLoaded", "D:\\dev\\jenkins\\workspace\\LAC-SelrirexTax-SDK-Generic\\SDKAssemblies\\BribeBex.LibAccess\\LibAccess.cs");
            Assembly[] loadedAssemblies = AppDomain.CurrentDomain.GetAssemblies();
            foreach (Assembly assm in loadedAssemblies)
            {
                // Matches the simple name followed by a comma in FullName. For example,
                // "BribeBex.LibHandler.dll" looks for "BribeBex.LibHandler," so an assembly
                // already in the AppDomain is reused instead of being decrypted and loaded a
                // second time.
                if (assm.FullName.Contains(Path.GetFileNameWithoutExtension(dllName) + ","))
                {
                    lAssembly = assm;
                    return true;
                }
            }
            lAssembly = null;
            return false;
        }
        #endregion
    }
}
