using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Canon;
using CP3APIDotNet;
using Microsoft.Win32;
using Xunit;

/// <summary>
/// 005's scan into the program, through 019's wrapper and the scanner stand-in (libCP3API.so, whose
/// feeder is the PDF named by CP3API_FEEDER), as ScanIntoOT runs it up to the WPF preview window.
/// </summary>
public class ScanTests : IDisposable
{
    private const string SubKey = @"Software\Dormetro\SecAttr";
    private readonly string folder = Path.Combine(Path.GetTempPath(), "scan-tests-" + Guid.NewGuid().ToString("N"));
    private readonly string logFile;
    private readonly bool keyWasOurs;

    public ScanTests()
    {
        Directory.CreateDirectory(folder);
        // The log folder exists before the first log line, as it does from the second scan on.
        var appDir = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PelriNor Professional"));
        logFile = Path.Combine(appDir.FullName, "ScanIntoVELVINIXLog.log");
        CanonUtility.DeleteAppDataLog();
        // Start with no saved scanner: the key goes when it holds nothing but the saved scanner.
        using (var key = Registry.CurrentUser.OpenSubKey(SubKey))
            keyWasOurs = key == null || (key.SubKeyCount == 0 && key.GetValueNames().All(n => n == "CanonScanner"));
        if (keyWasOurs) Registry.CurrentUser.DeleteSubKeyTree(SubKey, false);
        else using (var key = Registry.CurrentUser.OpenSubKey(SubKey, true)) key.DeleteValue("CanonScanner", false);
    }

    public void Dispose()
    {
        if (keyWasOurs) Registry.CurrentUser.DeleteSubKeyTree(SubKey, false);
        else using (var key = Registry.CurrentUser.OpenSubKey(SubKey, true)) key?.DeleteValue("CanonScanner", false);
        Environment.SetEnvironmentVariable("CP3API_FEEDER", null);
        CanonUtility.DeleteAppDataLog();
        Directory.Delete(folder, true);
    }

    [Fact]
    public void ScanChoosesAndSavesTheScannerAndReturnsTheScannedPdf()
    {
        string feeder = Path.Combine(folder, "paper.pdf");
        File.WriteAllBytes(feeder, new byte[] { 0x25, 0x50, 0x44, 0x46, 0x2d, 0x31 });
        Environment.SetEnvironmentVariable("CP3API_FEEDER", feeder);

        Assert.Equal(0, CPAPI.Initialize(IntPtr.Zero));
        Assert.Equal("", CanonUtility.GetSavedScanner());
        Assert.Equal(0, CPAPI.SelectScanner());
        var devices = CPAPI.ListProbedDevice();
        Assert.Single(devices);
        CanonUtility.SaveScannerToRegistry(devices[0]);
        Assert.Equal(devices[0], CanonUtility.GetSavedScanner());
        Assert.True(CPAPI.IsDeviceProbed(devices[0]));
        Assert.Equal(0, CPAPI.SetScanner(devices[0]));

        var scanConfig = new CPAPISCANINFO { bOverWrite = true, bShowDriver = true, dwCallbackFunc = CanonProgram.ReciveCallBackFromScanner };
        scanConfig.dwSize = Marshal.SizeOf(scanConfig);
        Assert.Equal(0, CPAPI.SetScanParam(ref scanConfig));
        string output = Path.Combine(folder, DateTime.Now.ToString().Replace("/", "-").Replace(":", "-"));
        Assert.Equal(0, CPAPI.SetParamString(1, output));
        Assert.Equal(0, CPAPI.SetParamNumber(2, 2, 0));
        CanonProgram.generatedPDFPath = string.Empty;
        Assert.Equal(0, CPAPI.ScanBatch());
        Assert.Equal(0, CPAPI.Done());

        Assert.Equal(output + ".pdf", CanonProgram.generatedPDFPath);
        Assert.Equal(File.ReadAllBytes(feeder), File.ReadAllBytes(CanonProgram.generatedPDFPath));
        string log = File.ReadAllText(logFile);
        Assert.True(log.IndexOf("(5b)") < log.IndexOf("(5c)") && log.IndexOf("(5c)") < log.IndexOf("(5d)"), log);
    }

    [Fact]
    public void FailuresGiveTheirTextAndAreLogged()
    {
        CPAPI.Done();
        int result = CPAPI.SetScanner("any scanner");
        Assert.Equal("CapturePerfect SDK is not initialized. Call CpAPIInitializeAPI to initialize CapturePerfect SDK.", CanonUtility.GetCanonErrorMessage(result));

        Assert.Equal(0, CPAPI.Initialize(IntPtr.Zero));
        Assert.Equal("The scanner could not be found.", CanonUtility.GetCanonErrorMessage(CPAPI.SetScanner("not attached")));
        CPAPI.Done();

        // A scan that ends without a page leaves no path, which the log reports.
        CanonProgram.generatedPDFPath = string.Empty;
        CanonProgram.ReciveCallBackFromScanner(32900, 0, 0, 0);
        Assert.Contains("(5m) Possible memory error found.", File.ReadAllText(logFile));
    }
}
