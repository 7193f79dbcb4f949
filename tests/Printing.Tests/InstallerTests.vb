Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 017's setup, run silently as its own process from a copy of its build folder, on a Windows folder of its own
''' ($SystemRoot) where the stand-in spooler (stubs/PrinterDriver) keeps what setup asks of it.
''' </summary>
Public Class InstallerTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "printing-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly setup As String = Path.Combine(root, "setup")

    Public Sub New()
        Dim built = Path.Combine(PrintingWorld.RepositoryRoot(), "017_PrinterDriverInstall", "src", "bin", "Debug")
        For Each file In Directory.GetFiles(built, "*", SearchOption.AllDirectories)
            Dim target = Path.Combine(setup, file.Substring(built.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        Directory.CreateDirectory(Path.Combine(root, "Windows"))
    End Sub

    Private Sub RunSetup(terminalServer As Boolean)
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" /s --install-dir ""{1}"" --documents-dir ""{2}""",
                                                                 Path.Combine(setup, "printDriverInstall.exe"), Path.Combine(root, "install"), Path.Combine(root, "docs"))) With {
            .UseShellExecute = False, .WorkingDirectory = root}
        start.EnvironmentVariables("SystemRoot") = Path.Combine(root, "Windows")
        start.EnvironmentVariables("LD_LIBRARY_PATH") = Path.Combine(setup, "spooler")
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(root, "registry")
        start.EnvironmentVariables("PRINTERDRIVER_TERMINAL_SERVER") = If(terminalServer, "1", "0")
        Using setupProcess = Process.Start(start)
            Assert.True(setupProcess.WaitForExit(60000), "setup did not end")
        End Using
    End Sub

    ''' <summary>The stand-in's state file: its sections with their keys.</summary>
    Private Function Machine() As Dictionary(Of String, Dictionary(Of String, String))
        Dim sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Dim current As Dictionary(Of String, String) = Nothing
        For Each line In IO.File.ReadAllLines(Path.Combine(root, "Windows", "PrinterDriver.ini"))
            If line.StartsWith("[") Then
                current = New Dictionary(Of String, String)
                sections(line.Trim("["c, "]"c)) = current
            ElseIf line.Contains("=") Then
                current(line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
            End If
        Next
        Return sections
    End Function

    <Theory>
    <InlineData(False, "PelriNor PDF", "PelriNor PDF Driver", "{DCDF985B-0C7E-4871-B5DB-A39CEF7A206C}")>
    <InlineData(True, "PelriNor PDF TS", "PelriNor PDF Driver TS", "{0DCA83A2-70CC-4C60-BFE4-600AA16DF2B0}")>
    Public Sub InstallsThePrinterWithItsSettingsThenUninstallsItWhenItIsThere(terminalServer As Boolean, printer As String, folder As String, uninstallKey As String)
        RunSetup(terminalServer)

        Dim installed = Machine()
        Dim settings = installed("Printers\" & printer)
        Assert.Equal(Path.Combine(root, "docs") & "\", settings("OutputDirectory"))
        Assert.Equal("1", settings("StartApplication"))
        Assert.Equal(Path.Combine(setup, "PrintToOTP.exe"), settings("StartApplicationPath"))
        Assert.Equal("1", settings("MessagingEnabled"))
        Dim installDir = installed("HKLM\Software\Microsoft\Windows\CurrentVersion\Uninstall\" & uninstallKey)("@")
        Assert.True(Directory.Exists(installDir.Replace("\", "/")))
        Assert.EndsWith(folder, installDir)

        RunSetup(terminalServer)

        Dim removed = Machine()
        Assert.False(removed.ContainsKey("Printers\" & printer))
        Assert.False(removed.ContainsKey("HKLM\Software\Microsoft\Windows\CurrentVersion\Uninstall\" & uninstallKey))
        Assert.False(Directory.Exists(installDir.Replace("\", "/")))
        Assert.EndsWith("del.bat""", removed("HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")(folder))
        ' Each delete helper that the batch calls at the restart lies beside it.
        Dim batch = removed("HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")(folder).Trim(""""c).Replace("\", "/")
        For Each helper In IO.File.ReadAllLines(batch).Select(Function(line) line.Split(" "c)(0)).Where(Function(word) word.EndsWith(".exe")).Distinct()
            Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(batch), helper)), helper & " is not beside " & batch)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(root, True)
    End Sub
End Class
