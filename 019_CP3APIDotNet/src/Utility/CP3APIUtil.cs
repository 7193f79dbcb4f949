using System;
using System.Runtime.InteropServices;

namespace CP3APIDotNet.Utility
{
    public static class CP3APIUtil
    {
        /// <summary>
        /// Reads the CPAPIIMAGEINFO that a page-scanned event's wParam points at and returns its
        /// image file names.
        /// </summary>
        public static string[] GetStringsFromCPAPIIMAGEINFO(int wParam)
        {
            CPAPIIMAGEINFO info = (CPAPIIMAGEINFO)Marshal.PtrToStructure(new IntPtr(wParam), typeof(CPAPIIMAGEINFO));
            string[] fileNames = new string[info.nFileCount];
            for (int i = 0; i < info.nFileCount; i++)
            {
                fileNames[i] = Marshal.PtrToStringAuto(Marshal.ReadIntPtr(info.lpszFileNames, i * IntPtr.Size));
            }
            return fileNames;
        }
    }
}
