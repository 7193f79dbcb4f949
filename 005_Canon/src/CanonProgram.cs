/*
 * Runs one scan through the Canon SDK from start to finish and returns the path of the resulting
 * PDF, or an empty string or a short message when it stops early. ScanIntoOT initializes the SDK
 * against the caller's window and picks a scanner, either from the registry or from a selection
 * dialog. It registers ReciveCallBackFromScanner as the scan callback, starts a batch and then
 * polls a lock-guarded flag until the callback reports the end of the scan. The callback and
 * ScanIntoOT share generatedPDFPath and _isScanningFinished, so both are reset before each scan.
 * After the SDK is released, a preview form decides whether the path is returned, discarded or
 * replaced by a fresh scan through recursion; alreadyRunning is cleared before each return.
 */
using System;
using System.IO;
using System.Threading;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CP3APIDotNet;
using CP3APIDotNet.Utility;

namespace Canon
{
    /// <summary>
    /// Driver program for the Canon scanner testing.
    /// </summary>
    public static class CanonProgram
    {
        /// <summary>
        /// Path to ScannedDocument.PDF
        /// </summary>
        public static string generatedPDFPath;

        /// <summary>
        /// Tells you whether the scan operation is still already running.
        /// </summary>
        public static bool alreadyRunning = false;

        /// <summary>
        /// Returned result from CP3API
        /// </summary>
        public static int result;
        /// <summary>
        /// Guards _isScanningFinished, which the scanner callback sets and the wait loop in
        /// ScanIntoOT reads.
        /// </summary>
        private static object _lockObj = new object();
        /// <summary>
        /// Set true by the callback's scan-finished case; ScanIntoOT resets it to false before each
        /// scan and polls until it turns true.
        /// </summary>
        private static bool _isScanningFinished = false;

        /// <summary>
        /// Recieves call back from scanner to major events.
        /// </summary>
        /// <param name="nEvent"></param>
        /// <param name="wParam"></param>
        /// <param name="lParam"></param>
        /// <param name="dwParam1"></param>
        /// <returns>Returns the value... probably.</returns>
        [STAThread]
        public static int ReciveCallBackFromScanner(int nEvent, int wParam, int lParam, uint dwParam1)
        {
            // Value handed back to the SDK; it stays 0 for every event except the UI requests
            // below, where it carries the user's answer.
            int retVal = 0;

            switch (nEvent)
            {
                // This event is only logged; no state is changed.
                case 32899:
                    CanonUtility.WriteLogToAppData("(5b) Received call back that scan started.");
                    break;
                case 32898:
                    CanonUtility.WriteLogToAppData("(5c) Page Scanned.");
                    
                    try {
                        // Takes the first string the utility extracts from wParam as the output
                        // path. Each successful page callback overwrites the previous value, so
                        // the last one wins. A failure only logs, leaving the earlier value, which
                        // is empty at scan start.
                        generatedPDFPath = CP3APIUtil.GetStringsFromCPAPIIMAGEINFO(wParam)[0];
                    } catch (Exception ex) {
                        CanonUtility.WriteLogToAppData("(?) Failed to save PDF path. Error Message: " + ex.Message);
                    }

                    break;
                case 32900:
                    CanonUtility.WriteLogToAppData("(5d) Received call back that scan finished.");
                    
                    // An empty path here means no page callback stored one; ScanIntoOT later
                    // returns an empty string in this case.
                    if (string.IsNullOrEmpty(generatedPDFPath)) {
                        CanonUtility.WriteLogToAppData("(5m) Possible memory error found.");
                    }

                    // Setting the flag under the lock releases the wait loop in ScanIntoOT, which
                    // then calls CPAPI.Done.
                    lock (_lockObj)
                    {
                        _isScanningFinished = true;
                    }

                    break;
                case 32901:
                    // Base from which each branch below subtracts wParam to build the code looked
                    // up in CanonUtility; for example wParam 3 gives -5000 - 3 = -5003, the
                    // overwrite question, and wParam 1 gives -5001.
                    int CurrentError = -5000;

                    CanonUtility.WriteLogToAppData("(5 Error) UI has been requested due to possible error that can worked around.");
                                        
                    switch (wParam)
                    {
                        case 1:
                            DialogResult result = MessageBox.Show(CanonUtility.GetCanonErrorMessage(CurrentError -= 1), "Error?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                            // Yes maps to 1 and No to -1 as the answer passed back to the SDK.
                            retVal = result == DialogResult.Yes ? 1 : -1;
                            break;
                        case 2:
                            result = MessageBox.Show(CanonUtility.GetCanonErrorMessage(CurrentError -= 2), "Error?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                            retVal = result == DialogResult.Yes ? 1 : -1;
                            break;
                        case 3:
                            result = MessageBox.Show(CanonUtility.GetCanonErrorMessage(CurrentError -= 3), "Error?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);

                            // This branch alone has three answers: Yes gives 2, No gives 1, and
                            // any other dialog result gives -1.
                            if (result == DialogResult.Yes)
                            {
                                retVal = 2;
                            }
                            else if (result == DialogResult.No)
                            {
                                retVal = 1;
                            }
                            else
                            {
                                retVal = -1;
                            }
                            break;
                        case 4:
                            result = MessageBox.Show(CanonUtility.GetCanonErrorMessage(CurrentError -= 4), "Error?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                            retVal = result == DialogResult.Yes ? 1 : -1;
                            break;
                        // An unknown request is logged and leaves retVal at 0.
                        default:
                            CanonUtility.WriteLogToAppData("(?) Unknown UI request receieved.");
                            break;
                    }
                    break;
                // Events not handled above are logged and answered with 0.
                default:
                    CanonUtility.WriteLogToAppData("(?) Unknown call back receieved.");
                    break;
            }

            return retVal;
        }


        /// <summary>
        /// Initializes the Canon scanner drivers and scans the documents.
        /// </summary>
        /// <param name="OTWindowHandle">Window handle for the VELVINIXTray</param>
        /// <returns>Full path to the generated PDF.</returns>
        [STAThread]
        public static string ScanIntoOT(IntPtr OTWindowHandle, string OTAPP_TITLE)
        {
            // Set for the whole call so callers can see a scan is in progress; every return path
            // below sets it back to false.
            alreadyRunning = true;

            // Set the license, if it hasn't already been set.
            // It only needs to be set once per application, but the constructor is used every time DLL is called.
            if (!CanonUtility.apitronLicenseSet)
            {
                // SetApitronLicense sets apitronLicenseSet only when the license state comes back
                // valid, so a license that did not validate is set again on the next call.
                CanonUtility.SetApitronLicense();
            }


            // Both values are written by the callback, so results from a previous scan are cleared
            // before the SDK is started.
            _isScanningFinished = false;
            generatedPDFPath = string.Empty;

            // Slashes and colons from the current culture's date-time text become dashes so the
            // text can serve as a name under the temp path in step 4.
            string datetimestr = DateTime.Now.ToString().Replace("/", "-").Replace(":", "-");

            CanonUtility.WriteLogToAppData("(1) Initializing Canon API.");
            // The caller's window handle is passed to the SDK; every failure path from here on
            // calls CPAPI.Done before returning.
            result = CPAPI.Initialize(OTWindowHandle);

            if (result != 0) {
                // This code gets its own plain return text instead of a dialog, which lets the
                // caller tell it apart from an empty result.
                if (result == -4538)
                {
                    CanonUtility.WriteLogToAppData("Failed to initialize Canon API. The capture perfect driver is not installed.");
                    CPAPI.Done();
                    alreadyRunning = false;
                    return "Driver not installed";
                }

                // Any other nonzero code is shown and logged together with its text from
                // GetCanonErrorMessage.
                string ErrorMessage = string.Format("Failed to initialize Canon SDK.\r\nError Code: {0}\r\n{1}s", result.ToString(), CanonUtility.GetCanonErrorMessage(result));
                MessageBox.Show(ErrorMessage, "Error Initializing Canon SDK", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                CanonUtility.WriteLogToAppData(ErrorMessage);
                CPAPI.Done();
                alreadyRunning = false;
                return string.Empty;
            }
             
            CanonUtility.WriteLogToAppData("(1) Successfully initialized Canon API.");

            CanonUtility.WriteLogToAppData("(2) Obtaining compatible Canon scanner.");
            // Empty when the registry has no saved scanner or it could not be read, which leads
            // straight to the selection dialog below.
            string ScannerToSet = CanonUtility.GetSavedScanner();
            // Abort marks that no question was asked; it only becomes Yes or No when the saved
            // scanner fails, and a No later suppresses the offer to save a new default.
            DialogResult NoSaveScanner = DialogResult.Abort;
            // Forces the selection dialog below even though the saved device is probed, since
            // SetScanner refused it.
            bool ScannerFaultFixed = false;

            if (ScannerToSet != string.Empty)
            {
                string ErrorScannerMessage = string.Empty;
                string ErrorScannerCaption = string.Empty;

                // A saved device that is probed is set directly; one that is not probed only
                // produces a message.
                if (CPAPI.IsDeviceProbed(ScannerToSet))
                {
                    result = CPAPI.SetScanner(ScannerToSet);
                    if (result != 0)
                    {
                        CanonUtility.WriteLogToAppData(string.Format("Failed to set default scanner that is saved in the registry.\r\nError Code: {0}\r\n{1}", result.ToString(), CanonUtility.GetCanonErrorMessage(result)));

                        ErrorScannerMessage = string.Format("Failed to set the default saved scanner {0}. \r\nWould you like to select a new default scanner?", ScannerToSet);
                        ErrorScannerCaption = "Failed to Set Default Scanner";
                        ScannerFaultFixed = true;
                    }
                }
                else
                {
                    ErrorScannerMessage = string.Format("Failed to locate the default saved scanner {0}. \r\n\r\nEither the device is powered off or not connected to the computer.\r\nWould you like to select a new default scanner?", ScannerToSet);
                    ErrorScannerCaption = "Failed to Find Default Scanner";
                }

                // A message exists only when the saved scanner was not found or could not be set,
                // so a successful SetScanner asks nothing.
                if (ErrorScannerMessage != string.Empty && ErrorScannerCaption != string.Empty)
                {
                    NoSaveScanner = MessageBox.Show(ErrorScannerMessage, ErrorScannerCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                    if (NoSaveScanner == DialogResult.Yes)
                    {
                        // Answering Yes clears the saved scanner in the registry as well as
                        // locally, so the next run starts without a default.
                        ScannerToSet = "";
                        CanonUtility.SaveScannerToRegistry(ScannerToSet);
                    }
                }

            }


            // The selection dialog runs when the saved scanner is not probed, none is saved, or
            // SetScanner failed; otherwise the saved scanner stays in use.
            if (!CPAPI.IsDeviceProbed(ScannerToSet) || ScannerToSet == string.Empty || ScannerFaultFixed)
            {
                result = CPAPI.SelectScanner();

                if (result != 0)
                {
                    string ErrorScannerMessage = string.Format("Failed to find or select compatible Canon scanner.\r\nError Code: {0}\r\n{1}", result.ToString(), CanonUtility.GetCanonErrorMessage(result));
                    MessageBox.Show(ErrorScannerMessage, "Select Scanner Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                    CanonUtility.WriteLogToAppData(ErrorScannerMessage);
                    CPAPI.Done();
                    alreadyRunning = false;
                    return string.Empty;
                }
                else
                {
                    // Ask user if they would like to have the scanner they just chose as a default scanner.
                    if (NoSaveScanner != DialogResult.No)
                    {
                        System.Collections.Generic.List<string> ListDevices = new System.Collections.Generic.List<string>();
                        ListDevices = CPAPI.ListProbedDevice();
                        // The offer appears only when exactly one probed device is listed, so the
                        // name to save is unambiguous; with zero or several devices nothing is
                        // saved.
                        if (ListDevices.Count == 1)
                        {
                            DialogResult result2 = MessageBox.Show(string.Format("Would you like to make {0} your default scanner?", ListDevices[0]), "Set Default Scanner?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly);
                            if (result2 == DialogResult.Yes)
                            {
                                CanonUtility.SaveScannerToRegistry(ListDevices[0]);
                            }

                            ListDevices.Clear();
                        }
                    }
                }
            }

            CanonUtility.WriteLogToAppData("(2) Successfully obtainied compatible Canon scanner.");



            CanonUtility.WriteLogToAppData("(3) Setting scan parameters.");
            
            // Set the scan parameters.
            CPAPISCANINFO ScanConfig = new CPAPISCANINFO();
            // The struct's own marshaled size is written into dwSize before it is passed by
            // reference.
            ScanConfig.dwSize = Convert.ToInt32(Marshal.SizeOf(ScanConfig));
            ScanConfig.bOverWrite = true;
            ScanConfig.bShowDriver = true;
            ScanConfig.bScanContinue = false;
            // Routes the SDK's events during the scan to ReciveCallBackFromScanner, whose return
            // value goes back to the SDK.
            ScanConfig.dwCallbackFunc = new PageScannedDelegate(ReciveCallBackFromScanner);

            result = CPAPI.SetScanParam(ref ScanConfig);
            if (result != 0)
            {
                string ErrorScanParametersMessage = string.Format("Failed to set scan parameters.\r\nError Code: {0}\r\n{1}", result.ToString(), CanonUtility.GetCanonErrorMessage(result));
                MessageBox.Show(ErrorScanParametersMessage, "Set Scan Parameters Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                CanonUtility.WriteLogToAppData(ErrorScanParametersMessage);
                CPAPI.Done();
                alreadyRunning = false;
                return string.Empty;
            }


            CanonUtility.WriteLogToAppData("(3) Succesfully set scan parameters.");

            CanonUtility.WriteLogToAppData("(4) Setting additional scan parameters.");

            // The output location is a temp-folder path named after the timestamp built above.
            CPAPI.SetParamString(1, Path.Combine(Path.GetTempPath(), datetimestr));
            CPAPI.SetParamNumber(2, 2, 0);
            CPAPI.SetParamNumber(5, 1, 0);

            CanonUtility.WriteLogToAppData("(4) Succesfully set additional scan parameters.");
             

            CanonUtility.WriteLogToAppData("(5) Starting scan.");
            // After a successful start, control stays in the polling loop below until the callback
            // marks the scan finished.
            result = CPAPI.ScanBatch();

            if (result != 0)
            {
                string FailScanMessage = string.Format("Failed to start scan.\r\nError Code: {0}\r\n{1}", result.ToString(), CanonUtility.GetCanonErrorMessage(result));
                MessageBox.Show(FailScanMessage, "Scan Failed to Start", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                CanonUtility.WriteLogToAppData(FailScanMessage);
                CPAPI.Done();
                alreadyRunning = false;
                return string.Empty;
            }

            // Keep the thread alive and wait for the scanning to end
            // Not sure if we need to do this, but we'll do it anyway.
            while (true)
            {
                // Reads the flag under the same lock the callback uses and leaves the loop once it
                // is true, sleeping 10 ms between checks.
                lock (_lockObj)
                {
                    if (_isScanningFinished)
                    {
                        break;
                    }
                }
                Thread.Sleep(10);
            }
            
            // After the scanning has been finished, terminate the API.
            result = CPAPI.Done();

            // A nonzero code from Done is treated as a failed or cancelled scan and ends the call
            // with an empty string, even if a path was recorded.
            if (result != 0)
            {
                string ScanError = string.Format("The scan either failed or was cancelled.\r\nError Code: {0}\r\n{1}", result.ToString(), CanonUtility.GetCanonErrorMessage(result));
                MessageBox.Show(ScanError, "Scan Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                CanonUtility.WriteLogToAppData(ScanError);
                alreadyRunning = false;
                return string.Empty;
            }

            CanonUtility.WriteLogToAppData("(5) Scan finished. There should be a PDF named ScannedDocument.PDF in %temp%, if not, the scan was most likely canceled or a memory error has occured. The SDK has been notified that we are done with it.");

            // No page callback stored a path, so there is nothing to preview.
            if (generatedPDFPath == string.Empty)
            {
                alreadyRunning = false;
                return string.Empty;
            }

            // The form is built from the window title and the PDF path; its canceled flag is
            // checked before it is shown, so a form already canceled is released without ever
            // appearing.
            Forms.ScannedImagePreview previewForm = new Forms.ScannedImagePreview(OTAPP_TITLE, generatedPDFPath);

            if (previewForm.canceled)
            {
                previewForm.FreeResources();
                alreadyRunning = false;
                return string.Empty;
            }

            // ShowDialog blocks until the user closes the preview; resources are freed and
            // alreadyRunning is cleared before the form's flags are read.
            previewForm.ShowDialog();
            previewForm.FreeResources();
            alreadyRunning = false;

            if (previewForm.canceled)
            {
                generatedPDFPath = string.Empty;
                return string.Empty;
            }
            else if (previewForm.rescan)
            {
                generatedPDFPath = string.Empty;
                // A rescan request discards the current path and runs the whole sequence again
                // recursively, returning whatever that call returns.
                return ScanIntoOT(OTWindowHandle, OTAPP_TITLE);
            }
            else
            {
                return generatedPDFPath;
            }
        }
    }
}
