using System;
using System.Collections.Generic;

namespace CP3APIDotNet
{
    /// <summary>
    /// Managed entry to the scanner engine (CP3API.dll). Each call returns the engine's status
    /// code (0 on success, a negative error code otherwise) unless it says otherwise.
    /// </summary>
    public static class CPAPI
    {
        /// <summary>
        /// The engine keeps the callback's function pointer after SetScanParam returns, so the
        /// delegate is held here until the next SetScanParam.
        /// </summary>
        private static PageScannedDelegate scanCallback;

        public static int Initialize(IntPtr hAppWnd)
        {
            return UnsafeNativeMethods.CPAPIInitialize(hAppWnd);
        }

        public static int Done()
        {
            return UnsafeNativeMethods.CPAPIDone();
        }

        public static int SelectScanner()
        {
            return UnsafeNativeMethods.CPAPISelectScanner();
        }

        public static int SetScanner(string scannerName)
        {
            return UnsafeNativeMethods.CPAPISetScanner(scannerName);
        }

        public static bool IsDeviceProbed(string scannerName)
        {
            return UnsafeNativeMethods.CPAPIIsDeviceProbed(scannerName) != 0;
        }

        /// <summary>The names of the scanners found connected to this computer.</summary>
        public static List<string> ListProbedDevice()
        {
            List<string> devices = new List<string>();
            ScannerListDelegate addDevice = name => devices.Add(name);
            UnsafeNativeMethods.CPAPIListProbedDevice(addDevice);
            GC.KeepAlive(addDevice);
            return devices;
        }

        public static int SetScanParam(ref CPAPISCANINFO scanInfo)
        {
            scanCallback = scanInfo.dwCallbackFunc;
            return UnsafeNativeMethods.CPAPISetScanParam(ref scanInfo);
        }

        public static int SetParamString(int tagID, string text)
        {
            return UnsafeNativeMethods.CPAPISetParamString(tagID, text);
        }

        /// <summary>Sets a LONG parameter (the engine's CPAPISetParamLong).</summary>
        public static int SetParamNumber(int tagID, int value, int index)
        {
            return UnsafeNativeMethods.CPAPISetParamLong(tagID, value, index);
        }

        public static int ScanBatch()
        {
            return UnsafeNativeMethods.CPAPIScanBatch();
        }
    }
}
