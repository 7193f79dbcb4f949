' Wraps native routines for printer installation and terminal-server install mode, and adds an
' append-only log writer and a reboot helper. Each public wrapper picks one of four libraries that
' export the same entry points (Mydll_NT, Mydll_TS, Mydll_NT32, Mydll_TS32) by reading two lazily
' cached shared flags. IsTerminalServer probes a native library itself and reads IsWOW64 first.
' Once both flags are set they are never refreshed, so every later wrapper call in the process
' reaches the same library. RebootSystem must enable the shutdown privilege on the process token
' before it asks Windows to restart.
Imports System.Runtime.InteropServices
Imports System.IO
Friend Class Utility

    ''' <summary>
    ''' Two 32-bit halves laid out like a Windows LUID, so LookupPrivilegeValue can fill it by
    ''' reference; the field order maps lowpart to the low dword and must not change.
    ''' </summary>
    Private Structure LARGE_INTEGER
        Dim lowpart As Integer
        Dim highpart As Integer
    End Structure

    ''' <summary>
    ''' One privilege entry: the LUID followed by its attribute flags, matching the native layout
    ''' that AdjustTokenPrivileges reads.
    ''' </summary>
    Private Structure LUID_AND_ATTRIBUTES
        Dim pLuid As LARGE_INTEGER
        Dim Attributes As Integer
    End Structure

    ''' <summary>
    ''' Holds a single LUID_AND_ATTRIBUTES inline instead of an array, so PrivilegeCount must stay 1
    ''' for the native side to read only this entry; Marshal.SizeOf of this structure also gives the
    ''' previous-state buffer length.
    ''' </summary>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim Privileges As LUID_AND_ATTRIBUTES
    End Structure

    ''' <summary>
    ''' Access rights requested on the process token, combined with Or so the token can be both
    ''' queried and adjusted.
    ''' </summary>
    Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    Const TOKEN_QUERY As Integer = &H8
    ''' <summary>
    ''' Declared Long but stored into the Integer Attributes field; the value 2 fits, so the
    ''' conversion keeps it intact.
    ''' </summary>
    Const SE_PRIVILEGE_ENABLED As Long = &H2

    ''' <summary>
    ''' ExitWindowsEx flag values; RebootSystem passes only EWX_REBOOT.
    ''' </summary>
    Const EWX_LOGOFF As Integer = &H0
    Const EWX_SHUTDOWN As Integer = &H1
    Const EWX_REBOOT As Integer = &H2
    Const EWX_FORCE As Integer = &H4

    ''' <summary>
    ''' The token handle comes back through the ByRef argument, and a nonzero Integer result means
    ''' success, which the If in RebootSystem treats as True.
    ''' </summary>
    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function LookupPrivilegeValue Lib "advapi32.dll" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LARGE_INTEGER) As Integer
    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal TokenHandle As Integer, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As Integer) As Integer
    Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReserved As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Registry constants exposed publicly for use with the Reg* declarations further down.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const KEY_READ As Integer = &H20019
    Public Const REG_DWORD As Integer = 4
    Public Const KEY_ALL_ACCESS As Integer = &HF003F

    ''' <summary>
    ''' Nullable so that Nothing means not yet probed; after the first successful probe the cached
    ''' value answers every later read.
    ''' </summary>
    Private Shared _isTS As Boolean?
    Private Shared _iswow64 As Boolean?
    Friend Shared ReadOnly Property IsTerminalServer As Boolean
        Get
            If _isTS Is Nothing Then
                Try
                    If IsWOW64 Then
                        ' Only a native result of exactly 1 counts as enabled; 0 or any other
                        ' value caches False.
                        _isTS = dIsTerminalServicesEnabled() = 1
                    Else
                        _isTS = dIsTerminalServicesEnabled32() = 1
                    End If
                Catch ex As Exception
                    If IsWOW64 Then
                        _isTS = dIsTerminalServicesEnabledTS() = 1
                    Else
                        _isTS = dIsTerminalServicesEnabled32TS() = 1
                    End If
                End Try
            End If
            Return _isTS
        End Get
    End Property
    Friend Shared ReadOnly Property IsWOW64 As Boolean
        Get
            ' PROCESSOR_ARCHITEW6432 is set only for a 32-bit process running on 64-bit Windows,
            ' so the flag becomes True only when it reads exactly AMD64; a missing or empty
            ' variable, or any other architecture value, gives False.
            If _iswow64 Is Nothing Then
                Try
                    Dim pArch As Object = System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432")
                    If pArch IsNot Nothing AndAlso pArch <> String.Empty Then
                        If pArch = "AMD64" Then
                            _iswow64 = True
                        Else
                            _iswow64 = False
                        End If
                    Else
                        _iswow64 = False
                    End If
                Catch
                End Try
            End If
            Return _iswow64
        End Get
    End Property

    Friend Shared Property m_szBootupDrive As String

    ''' <summary>
    ''' The Mydll_NT declarations bind to their export names directly; the other three libraries
    ''' below alias the same exports, except that their directory functions bind to the dGet...VB
    ''' exports rather than ...VBExt.
    ''' </summary>
    Private Declare Function dIsInstalledPrinter Lib "Mydll_NT.dll" (ByVal szValue As String) As Integer

    Private Declare Function dIsTerminalServicesEnabled Lib "Mydll_NT.dll" () As Integer

    Private Declare Function dGetPrintProcessorDirectoryVBExt Lib "Mydll_NT.dll" (ByVal szValue As String) As Integer

    Private Declare Function dGetPrinterDriverDirectoryVBExt Lib "Mydll_NT.dll" (ByVal param As String, ByVal bootdir As String) As Integer

    Private Declare Function dStartTerminalServerInstallMode Lib "Mydll_NT.dll" () As Integer

    Private Declare Function dInstallBlackIcePrinter Lib "Mydll_NT.dll" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer

    Private Declare Function dStopTerminalServerInstallMode Lib "Mydll_NT.dll" () As Integer

    ''' <summary>
    ''' Mirrors the NT set through Alias, so each logical call has four entry points that differ
    ''' only by library.
    ''' </summary>
    Private Declare Function dIsInstalledPrinterTS Lib "Mydll_TS.dll" Alias "dIsInstalledPrinter" (ByVal szValue As String) As Integer

    Private Declare Function dIsTerminalServicesEnabledTS Lib "Mydll_TS.dll" Alias "dIsTerminalServicesEnabled" () As Integer

    Private Declare Function dGetPrintProcessorDirectoryVBExtTS Lib "Mydll_TS.dll" Alias "dGetPrintProcessorDirectoryVB" (ByVal szValue As String) As Integer

    Private Declare Function dGetPrinterDriverDirectoryVBExtTS Lib "Mydll_TS.dll" Alias "dGetPrinterDriverDirectoryVB" (ByVal param As String, ByVal bootdir As String) As Integer

    Private Declare Function dStartTerminalServerInstallModeTS Lib "Mydll_TS.dll" Alias "dStartTerminalServerInstallMode" () As Integer

    Private Declare Function dInstallBlackIcePrinterTS Lib "Mydll_TS.dll" Alias "dInstallBlackIcePrinter" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer

    Private Declare Function dStopTerminalServerInstallModeTS Lib "Mydll_TS.dll" Alias "dStopTerminalServerInstallMode" () As Integer

    Private Declare Function dIsInstalledPrinter32 Lib "Mydll_NT32.dll" Alias "dIsInstalledPrinter" (ByVal szValue As String) As Integer

    Private Declare Function dIsTerminalServicesEnabled32 Lib "Mydll_NT32.dll" Alias "dIsTerminalServicesEnabled" () As Integer

    Private Declare Function dGetPrintProcessorDirectoryVBExt32 Lib "Mydll_NT32.dll" Alias "dGetPrintProcessorDirectoryVB" (ByVal szValue As String) As Integer

    Private Declare Function dGetPrinterDriverDirectoryVBExt32 Lib "Mydll_NT32.dll" Alias "dGetPrinterDriverDirectoryVB" (ByVal param As String, ByVal bootdir As String) As Integer

    Private Declare Function dStartTerminalServerInstallMode32 Lib "Mydll_NT32.dll" Alias "dStartTerminalServerInstallMode" () As Integer

    Private Declare Function dInstallBlackIcePrinter32 Lib "Mydll_NT32.dll" Alias "dInstallBlackIcePrinter" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer

    Private Declare Function dStopTerminalServerInstallMode32 Lib "Mydll_NT32.dll" Alias "dStopTerminalServerInstallMode" () As Integer

    Private Declare Function dIsInstalledPrinter32TS Lib "Mydll_TS32.dll" Alias "dIsInstalledPrinter" (ByVal szValue As String) As Integer

    Private Declare Function dIsTerminalServicesEnabled32TS Lib "Mydll_TS32.dll" Alias "dIsTerminalServicesEnabled" () As Integer

    Private Declare Function dGetPrintProcessorDirectoryVBExt32TS Lib "Mydll_TS32.dll" Alias "dGetPrintProcessorDirectoryVB" (ByVal szValue As String) As Integer

    Private Declare Function dGetPrinterDriverDirectoryVBExt32TS Lib "Mydll_TS32.dll" Alias "dGetPrinterDriverDirectoryVB" (ByVal param As String, ByVal bootdir As String) As Integer

    Private Declare Function dStartTerminalServerInstallMode32TS Lib "Mydll_TS32.dll" Alias "dStartTerminalServerInstallMode" () As Integer

    Private Declare Function dInstallBlackIcePrinter32TS Lib "Mydll_TS32.dll" Alias "dInstallBlackIcePrinter" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer

    Private Declare Function dStopTerminalServerInstallMode32TS Lib "Mydll_TS32.dll" Alias "dStopTerminalServerInstallMode" () As Integer

    ''' <summary>
    ''' ANSI registry declarations left public for other code; each returns a Win32 status code, 0
    ''' on success.
    ''' </summary>
    Public Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

    Public Declare Function RegDeleteKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String) As Integer

    Public Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer

    Public Declare Function RegCreateKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String, ByRef PHKEY As Integer) As Integer

    Public Declare Function RegSetValueExA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer

    Public Declare Function RegDeleteValueA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer

    ''' <summary>
    ''' Four-way dispatch in which IsTerminalServer chooses between the TS and NT libraries and
    ''' IsWOW64 chooses between the unsuffixed and 32 variants; for example, a terminal server with
    ''' IsWOW64 False reaches Mydll_TS32. The native result is returned unchanged.
    ''' </summary>
    Public Shared Function StartTerminalServerInstallMode() As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dStartTerminalServerInstallModeTS()
            Else
                Return dStartTerminalServerInstallMode32TS()
            End If
        Else
            If IsWOW64 Then
                Return dStartTerminalServerInstallMode()
            Else
                Return dStartTerminalServerInstallMode32()
            End If
        End If
    End Function

    ''' <summary>
    ''' Uses the same two cached flags as StartTerminalServerInstallMode, so stopping reaches the
    ''' same library that started install mode.
    ''' </summary>
    Public Shared Function StopTerminalServerInstallMode() As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dStopTerminalServerInstallModeTS()
            Else
                Return dStopTerminalServerInstallMode32TS()
            End If
        Else
            If IsWOW64 Then
                Return dStopTerminalServerInstallMode()
            Else
                Return dStopTerminalServerInstallMode32()
            End If
        End If
    End Function

    ''' <summary>
    ''' Forwards szValue to the selected library and returns its integer result as is.
    ''' </summary>
    Public Shared Function GetPrintProcessorDirectoryVBExt(ByVal szValue As String) As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dGetPrintProcessorDirectoryVBExtTS(szValue)
            Else
                Return dGetPrintProcessorDirectoryVBExt32TS(szValue)
            End If
        Else
            If IsWOW64 Then
                Return dGetPrintProcessorDirectoryVBExt(szValue)
            Else
                Return dGetPrintProcessorDirectoryVBExt32(szValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' Same four-way choice; both strings are forwarded in order to the selected library.
    ''' </summary>
    Public Shared Function GetPrinterDriverDirectoryVBExt(ByVal param As String, ByRef bootdir As String) As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dGetPrinterDriverDirectoryVBExtTS(param, bootdir)
            Else
                Return dGetPrinterDriverDirectoryVBExt32TS(param, bootdir)
            End If
        Else
            If IsWOW64 Then
                Return dGetPrinterDriverDirectoryVBExt(param, bootdir)
            Else
                Return dGetPrinterDriverDirectoryVBExt32(param, bootdir)
            End If
        End If
    End Function

    ''' <summary>
    ''' All fourteen arguments are forwarded by position, so their order must match the native
    ''' signature exactly; the integer status from the selected library is returned unchanged.
    ''' </summary>
    Public Shared Function InstallBlackIcePrinter(ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dInstallBlackIcePrinterTS(Color_DRIVER_CONFIG_INI, Color_DRIVER_FILE, Color_MONITOR_FILE, Color_MONITOR_NAME, Color_PORT_NAME, Color_PROCESSOR_FILE, Color_PROCESSOR_NAME, Color_RESOURCE_DLL, Color_USER_INTERFACE_NAME, Color_PRINTER_NAME, Color_DRIVER_NAME, Color_TIFF_DLL, Color_JPEG_DLL, PrinterType)
            Else
                Return dInstallBlackIcePrinter32TS(Color_DRIVER_CONFIG_INI, Color_DRIVER_FILE, Color_MONITOR_FILE, Color_MONITOR_NAME, Color_PORT_NAME, Color_PROCESSOR_FILE, Color_PROCESSOR_NAME, Color_RESOURCE_DLL, Color_USER_INTERFACE_NAME, Color_PRINTER_NAME, Color_DRIVER_NAME, Color_TIFF_DLL, Color_JPEG_DLL, PrinterType)
            End If
        Else
            If IsWOW64 Then
                Return dInstallBlackIcePrinter(Color_DRIVER_CONFIG_INI, Color_DRIVER_FILE, Color_MONITOR_FILE, Color_MONITOR_NAME, Color_PORT_NAME, Color_PROCESSOR_FILE, Color_PROCESSOR_NAME, Color_RESOURCE_DLL, Color_USER_INTERFACE_NAME, Color_PRINTER_NAME, Color_DRIVER_NAME, Color_TIFF_DLL, Color_JPEG_DLL, PrinterType)
            Else
                Return dInstallBlackIcePrinter32(Color_DRIVER_CONFIG_INI, Color_DRIVER_FILE, Color_MONITOR_FILE, Color_MONITOR_NAME, Color_PORT_NAME, Color_PROCESSOR_FILE, Color_PROCESSOR_NAME, Color_RESOURCE_DLL, Color_USER_INTERFACE_NAME, Color_PRINTER_NAME, Color_DRIVER_NAME, Color_TIFF_DLL, Color_JPEG_DLL, PrinterType)
            End If
        End If
    End Function

    ''' <summary>
    ''' Routes the query through the same four-way choice and returns the native integer without
    ''' interpreting it.
    ''' </summary>
    Public Shared Function IsInstalledPrinter(ByVal szValue As String) As Integer
        If IsTerminalServer Then
            If IsWOW64 Then
                Return dIsInstalledPrinterTS(szValue)
            Else
                Return dIsInstalledPrinter32TS(szValue)
            End If
        Else
            If IsWOW64 Then
                Return dIsInstalledPrinter(szValue)
            Else
                Return dIsInstalledPrinter32(szValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' Path of the install log; when Nothing or empty, WriteIntoLogFile fills in a default on first
    ''' use.
    ''' </summary>
    Public Shared Property m_szLogFile As String

    Public Shared Sub WriteIntoLogFile(ByVal szLog As String)
        ' The default is assigned once and then kept, so every later write goes to the same file
        ' unless a caller sets another path.
        If (String.IsNullOrEmpty(m_szLogFile)) Then
            m_szLogFile = Application.StartupPath + "\\VBInstall.log"
        End If
        ' AppendText creates the file if it is absent and appends otherwise; closing the writer
        ' after each line flushes it, so entries already written stay on disk when RebootSystem
        ' later restarts the machine.
        Dim objWriter As StreamWriter = File.AppendText(m_szLogFile)
        objWriter.WriteLine(szLog)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Any platform other than Win32NT or Unix returns False, which makes RebootSystem skip the
    ''' token work and therefore never reboot.
    ''' </summary>
    Public Shared Function IsWindowsNT() As Boolean
        ' Mono reports Linux as Unix; there the spooler and the driver's libraries are stand-ins (stubs/PrinterDriver).
        If System.Environment.OSVersion.Platform = PlatformID.Win32NT OrElse System.Environment.OSVersion.Platform = PlatformID.Unix Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Order matters: open the process token, look up the shutdown privilege, enable it, close the
    ''' handle, and only then request the restart, because Windows refuses a reboot from a process
    ''' without that privilege enabled.
    ''' </summary>
    Public Shared Sub RebootSystem()
        'Prepare to reboot the system
        Dim hdlTokenHandle As Integer = 0
        Dim tkp As TOKEN_PRIVILEGES
        Dim tkpNewButIgnored As TOKEN_PRIVILEGES
        ' bln starts False, so the restart runs only when AdjustTokenPrivileges reports success.
        Dim bln As Boolean
        ''First, check to see if the OS is NT
        If IsWindowsNT() Then
            ''We are using an NT based system. 
            If OpenProcessToken(GetCurrentProcess(), (TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY), hdlTokenHandle) Then
                Dim rs As Integer
                ' The LUID for the shutdown privilege is written straight into the single
                ' privilege entry of tkp.
                rs = LookupPrivilegeValue("", "SeShutdownPrivilege", tkp.Privileges.pLuid)

                tkp.PrivilegeCount = 1  'One privilege to set

                tkp.Privileges.Attributes = SE_PRIVILEGE_ENABLED

                'Enable the shutdown privilege in the access token of this process

                bln = AdjustTokenPrivileges(hdlTokenHandle, 0, tkp, Marshal.SizeOf(tkpNewButIgnored), tkpNewButIgnored, rs)
                ' The handle can be closed right after adjusting because the enabled privilege
                ' stays on the process token, where ExitWindowsEx checks it.
                CloseHandle(hdlTokenHandle)
            End If
        End If

        If bln Then
            ' ExitWindowsEx only starts the restart and returns, so Application.Exit then ends
            ' this program's message loop.
            ExitWindowsEx(EWX_REBOOT, &HFFFF)
            Application.[Exit]()
        End If

    End Sub
End Class
