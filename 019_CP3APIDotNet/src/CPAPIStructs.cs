using System;
using System.Runtime.InteropServices;

namespace CP3APIDotNet
{
    /// <summary>
    /// Scan events: nEvent is the event (32899 scan started, 32898 page scanned with wParam
    /// pointing at a CPAPIIMAGEINFO, 32900 scan finished, 32901 a question for the user, wParam
    /// naming it). The return value answers a question.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.Winapi)]
    public delegate int PageScannedDelegate(int nEvent, int wParam, int lParam, uint dwParam1);

    /// <summary>Called once for each scanner found.</summary>
    [UnmanagedFunctionPointer(CallingConvention.Winapi, CharSet = CharSet.Auto)]
    public delegate void ScannerListDelegate(string scannerName);

    /// <summary>Scan settings; dwSize must hold the marshaled size of the structure.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct CPAPISCANINFO
    {
        public int dwSize;
        public bool bOverWrite;
        public bool bShowDriver;
        public bool bScanContinue;
        public PageScannedDelegate dwCallbackFunc;
    }

    /// <summary>The image files written for a scanned page.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct CPAPIIMAGEINFO
    {
        public int dwSize;
        /// <summary>The number of file names at lpszFileNames.</summary>
        public int nFileCount;
        /// <summary>An array of nFileCount pointers to file names.</summary>
        public IntPtr lpszFileNames;
    }
}
