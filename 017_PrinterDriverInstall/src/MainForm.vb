' Installs or removes a PDF printer driver from one form, and picks the direction at startup by
' whether either of its two printer names is already installed. MainForm_Shown parses the command
' line and fills the system, print-processor, printer-driver and boot-drive fields that every
' later step reads. It then runs Uninstall after confirmation or silently, and runs Install only
' in silent mode; interactive installs continue through the Next button. Install checks and copies
' the driver files, registers the printer through a native helper library, saves its default
' settings through the DEVMODE library, records an Uninstall registry entry and raises a
' shared-use count. Uninstall calls a type-specific removal library, deletes what it can at once
' and queues the rest in a batch file that a RunOnce entry runs at the next logon, while IsWOW64
' selects both the 64 or 32 source folder and which native library is called.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO
Public Class MainForm

#Region "**********************defines***********************"

    ''' <summary>
    ''' Access rights for OpenProcessToken and the attribute that turns a privilege on; RebootSystem
    ''' combines the two rights with Or (&amp;H20 Or &amp;H8 = &amp;H28) so the token can be both
    ''' queried and adjusted.
    ''' </summary>
    Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    Private Const TOKEN_QUERY As Integer = &H8
    Private Const SE_PRIVILEGE_ENABLED As Long = &H2

    ''' <summary>
    ''' Flags for ExitWindowsEx; RebootSystem passes EWX_REBOOT on its own, without EWX_FORCE.
    ''' </summary>
    Private Const EWX_LOGOFF As Integer = 0
    Private Const EWX_SHUTDOWN As Integer = 1
    Private Const EWX_REBOOT As Integer = 2
    Private Const EWX_FORCE As Integer = 4

    ''' <summary>
    ''' Driver type codes: the _NT codes serve ordinary systems and the _TS codes Terminal Server.
    ''' DRIVER_TYPE holds one of them, and it selects which StartUninstall library Uninstall calls.
    ''' It also decides whether the five PDF support libraries are checked, copied and queued for
    ''' deletion (PDF and COLORPLUS codes only), and it is passed to the native install call as
    ''' PrinterType.
    ''' </summary>
    Private Const COLOR_NT As Integer = 0
    Private Const EMF_NT As Integer = 2
    Private Const TIFF_NT As Integer = 1
    Private Const PDF_NT As Integer = 6
    Private Const COLOR_TS As Integer = 3
    Private Const EMF_TS As Integer = 5
    Private Const PDF_TS As Integer = 7
    Private Const TIFF_TS As Integer = 4
    Private Const COLORPLUS_NT As Integer = 8
    Private Const COLORPLUS_TS As Integer = 9

    ''' <summary>
    ''' Two 32-bit halves laid out like the native LUID, so LookupPrivilegeValue can write the
    ''' privilege identifier straight into it.
    ''' </summary>
    Private Structure LARGE_INTEGER
        Dim lowpart As Integer
        Dim highpart As Integer
    End Structure

    Private Structure LUID_AND_ATTRIBUTES
        Dim pLuid As LARGE_INTEGER
        Dim Attributes As Integer
    End Structure

    ''' <summary>
    ''' Native TOKEN_PRIVILEGES with room for exactly one entry, which is all RebootSystem needs, so
    ''' PrivilegeCount must be 1. Marshal.SizeOf gives 4 + (4 + 4) + 4 = 16 bytes.
    ''' </summary>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim Privileges As LUID_AND_ATTRIBUTES
    End Structure


#End Region

#Region "**********************Global Variable***********************"
    ''' <summary>
    ''' Folder of the shipped driver files, relative to Application.StartupPath. Install appends "
    ''' 64" or " 32" to this field itself, so the field must still hold its initial value when
    ''' Install starts. Install_1 relies on Install having added that suffix already. Example:
    ''' StartupPath E:\Setup under WOW64 gives E:\Setup\PDF Driver Files 64\Tiff32.dll.
    ''' </summary>
    Public Source As String = "\PDF Driver Files"
    ''' <summary>
    ''' Names handed to the native install call and the DEVMODE setters. Install, Install_1 and
    ''' Uninstall check, copy and delete the same files through literal names, so renaming a file
    ''' means changing both the constant and those literals.
    ''' </summary>
    Private Const DRIVER_CONFIG_INI As String = "BuPiniNT.ini"
    Private Const DRIVER_FILE As String = "BuPDrvNT.dll"
    Private Const DRIVER_NAME As String = "PelriNor PDF Driver"
    Private Const FOLDER_NAME As String = "\PelriNor PDF Driver"
    Private Const JPEG_DLL As String = "Jpeg32.dll"
    Private Const MONITOR_FILE As String = "BuPMonNT.dll"
    Private Const MONITOR_NAME As String = "Ice Monitor P"
    Private Const PORT_NAME As String = "IcePortPR:"
    Private Const PRINTER_NAME As String = "PelriNor PDF"
    Private Const PROCESSOR_FILE As String = "BuPProNT.dll"
    Private Const PROCESSOR_NAME As String = "PDF Print Processor"
    Private Const REMOVEDLL_NAME As String = "BuPRmvNT.DLL"
    Private Const RESOURCE_DLL As String = "BuPResNT.DLL"
    Private Const TIFF_DLL As String = "Tiff32.dll"
    Private Const USER_INTERFACE_NAME As String = "BuPUifNT.dll"
    ''' <summary>
    ''' Subkey name under ...\CurrentVersion\Uninstall. Install creates that key with the same GUID
    ''' written as a literal, while Uninstall opens and deletes it through this constant, so the two
    ''' spellings must stay identical.
    ''' </summary>
    Private Const GUID As String = "{DCDF985B-0C7E-4871-B5DB-A39CEF7A206C}"
    Private Const INTERFACE_NAME As String = "PDFMessageInterface"
    Private Const BI_APP As String = "BuPAppNT.exe"
    Private Const BI_IMG As String = "BiImgUser.dll"
    Private Const UNINSTALL_FOLDER As String = "PelriNor PDF Printer"
    ''' <summary>
    ''' Starts as PDF_NT and is overwritten in MainForm_Shown (PDF_TS on Terminal Server, PDF_NT
    ''' otherwise) before any install or uninstall step reads it.
    ''' </summary>
    Private DRIVER_TYPE As Integer = PDF_NT

    ''' <summary>
    ''' The same set of names with a 1 suffix, for a second printer. Install_1 and the Uninstall_1
    ''' family use them, and so does the installed-printer check in MainForm_Shown.
    ''' </summary>
    Private Const DRIVER_CONFIG_INI1 As String = "BuPiniNT1.ini"
    Private Const DRIVER_FILE1 As String = "BuPDrvNT1.dll"
    Private Const DRIVER_NAME1 As String = "PelriNor PDF Driver 1"
    Private Const MONITOR_FILE1 As String = "BuPMonNT1.dll"
    Private Const MONITOR_NAME1 As String = "Ice 1 Monitor P"
    Private Const PORT_NAME1 As String = "IcePortPR01:"
    Private Const PRINTER_NAME1 As String = "PelriNor PDF1"
    Private Const PROCESSOR_FILE1 As String = "BuPProNT1.dll"
    Private Const PROCESSOR_NAME1 As String = "PDF Print Processor 1"
    Private Const REMOVEDLL_NAME1 As String = "BuPRmvNT1.DLL"
    Private Const RESOURCE_DLL1 As String = "BuPResNT1.DLL"
    Private Const USER_INTERFACE_NAME1 As String = "BuPUifNT1.dll"
    Private Const INTERFACE_NAME1 As String = "PDFMessageInterface1"
    Private Const SECOND_DRIVER As Boolean = False

    ''' <summary>
    ''' Win32 predefined HKEY_LOCAL_MACHINE handle and standard access masks for the ANSI registry
    ''' calls. KEY_ALL_ACCESS is requested even by GetSharing, because it may delete the value it
    ''' reads.
    ''' </summary>
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const KEY_READ As Integer = &H20019

    Private Const REG_DWORD As Integer = 4

    Private Const KEY_ALL_ACCESS As Integer = &HF003F

    ''' <summary>
    ''' True for an interactive run and False for a silent one, set once in MainForm_Shown. Every
    ''' step chooses between a message box and a log line by this flag, and silent installs also
    ''' append the product folder to the chosen install path.
    ''' </summary>
    Public m_bShowWindows As Boolean
    ''' <summary>
    ''' Log path assigned at the very start of MainForm_Shown; WriteIntoLogFile needs it set, so
    ''' nothing may log before that assignment.
    ''' </summary>
    Dim m_szLogFile As String
    ''' <summary>
    ''' Set from Utility.IsTerminalServer in MainForm_Shown. When True, Install and Uninstall wrap
    ''' their work in the native helper's terminal-server install-mode start and stop calls.
    ''' </summary>
    Dim m_bTerminalServer As Boolean
    ''' <summary>
    ''' Boot drive as a letter plus colon, e.g. "C:", once MainForm_Shown trims the native buffer
    ''' and appends the colon. Program Files paths and the first line of the uninstall batch file
    ''' are built from it.
    ''' </summary>
    Public m_szBootupDrive As String
    ''' <summary>
    ''' These three directories are filled once in MainForm_Shown: the printer driver directory
    ''' (with its 3 subfolder used beside it), the Windows system directory and the print processor
    ''' directory. Copy targets, immediate deletions and queued batch lines all build on them.
    ''' </summary>
    Dim m_szPrinterDrvDir As String
    Dim m_szSystemDir As String
    Dim m_szPrintprocDir As String
#End Region

#Region "*********************************ACTIONS**************************************"
#Region "**********************************DECLARE*******************************************"
    ''' <summary>
    ''' Token and privilege APIs that RebootSystem uses to enable the shutdown privilege before
    ''' calling ExitWindowsEx.
    ''' </summary>
    Private Declare Function OpenProcessToken Lib "advapi32.dll" _
        (ByVal ProcessHandle As Integer, _
         ByVal DesiredAccess As Integer, _
         ByRef TokenHandle As Integer) As Integer

    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function LookupPrivilegeValue Lib "advapi32.dll" _
        Alias "LookupPrivilegeValueA" _
        (ByVal lpSystemName As String, _
         ByVal lpName As String, _
         ByRef lpLuid As LARGE_INTEGER) As Integer

    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" _
        (ByVal TokenHandle As Integer, _
         ByVal DisableAllPrivileges As Integer, _
         ByRef NewState As TOKEN_PRIVILEGES, _
         ByVal BufferLength As Integer, _
         ByRef PreviousState As TOKEN_PRIVILEGES, _
         ByRef ReturnLength As Integer) As Integer

    Private Declare Function ExitWindowsEx _
        Lib "user32" (ByVal uFlags As Integer,
        ByVal dwReserved As Integer) As Integer
    ''' <summary>
    ''' Turns off WOW64 file-system redirection for the calling thread, so a 32-bit process writes
    ''' into the real system directory and not the redirected one. A zero return means failure,
    ''' which Install and Uninstall treat as fatal.
    ''' </summary>
    Private Declare Function Wow64DisableWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long
    ''' <summary>
    ''' Exports of the native helper library. A VB Declare passes each ByVal String as a writable
    ''' ANSI buffer, which is why the directory getters receive strings preallocated with NUL
    ''' characters that the callee overwrites. Install calls this set's install function only under
    ''' WOW64, while MainForm_Shown uses these directory getters in every case.
    ''' </summary>
    Private Declare Function dIsTerminalServicesEnabled Lib "Mydll_NT.dll" () As Integer
    Private Declare Function dGetPrintProcessorDirectoryVBExt Lib "Mydll_NT.dll" (ByVal szValue As String) As Integer
    Private Declare Function dGetPrinterDriverDirectoryVBExt Lib "Mydll_NT.dll" (ByVal param As String, ByVal bootdir As String) As Integer
    Private Declare Function dStartTerminalServerInstallMode Lib "Mydll_NT.dll" () As Integer
    Private Declare Function dInstallBlackIcePrinter Lib "Mydll_NT.dll" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer
    Private Declare Function dIsInstalledPrinter Lib "Mydll_NT.dll" (ByVal szValue As String) As Integer
    Private Declare Function dStopTerminalServerInstallMode Lib "Mydll_NT.dll" () As Integer
    ''' <summary>
    ''' The same exports from the 32-bit helper library, reached through Alias; the directory
    ''' getters map to exported names without the Ext suffix. Install calls this set's install
    ''' function when the process is not under WOW64.
    ''' </summary>
    Private Declare Function dIsTerminalServicesEnabled32 Lib "Mydll_NT32.dll" Alias "dIsTerminalServicesEnabled" () As Integer
    Private Declare Function dGetPrintProcessorDirectoryVBExt32 Lib "Mydll_NT32.dll" Alias "dGetPrintProcessorDirectoryVB" (ByVal szValue As String) As Integer
    Private Declare Function dGetPrinterDriverDirectoryVBExt32 Lib "Mydll_NT32.dll" Alias "dGetPrinterDriverDirectoryVB" (ByVal param As String, ByVal bootdir As String) As Integer
    Private Declare Function dStartTerminalServerInstallMode32 Lib "Mydll_NT32.dll" Alias "dStartTerminalServerInstallMode" () As Integer
    Private Declare Function dInstallBlackIcePrinter32 Lib "Mydll_NT32.dll" Alias "dInstallBlackIcePrinter" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer
    Private Declare Function dStopTerminalServerInstallMode32 Lib "Mydll_NT32.dll" () As Integer

    ''' <summary>
    ''' ANSI registry APIs. Strings go ByVal, so a query writes into the caller's preallocated
    ''' buffer and a set sends the string's ANSI bytes. For REG_SZ values cbData must count the
    ''' terminating NUL, hence the Len(...) + 1 the callers pass.
    ''' </summary>
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegDeleteKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCreateKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String, ByRef PHKEY As Integer) As Integer
    Private Declare Function RegSetValueExA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    Private Declare Function RegDeleteValueA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer

    ''' <summary>
    ''' The loader returns a handle to a printer's settings, and the callers treat IntPtr.Zero as
    ''' failure. The setters change that handle only, and nothing is stored for the printer until
    ''' the save call, which the callers accept only when it returns 1.
    ''' </summary>
    Private Declare Function LoadBlackIceDEVMODEA Lib "BlackIceDEVMODE.dll" (ByVal pName As String) As IntPtr
    Private Declare Function SetOutputDirectoryA Lib "BlackIceDEVMODE.dll" (ByVal OutputDir As String, ByVal pHandle As IntPtr) As Integer
    Private Declare Function SetResourceDLLNameA Lib "BlackIceDEVMODE.dll" (ByVal ResourceDLL As String, ByVal pHandle As IntPtr) As Integer
    Private Declare Function DisableStartApplication Lib "BlackIceDEVMODE.dll" (ByVal pHandle As IntPtr) As Integer
    Private Declare Function EnableStartApplication Lib "BlackIceDEVMODE.dll" (ByVal pHandle As IntPtr) As Integer
    Private Declare Function SetApplicationPathA Lib "BlackIceDEVMODE.dll" (ByVal StartApp As String, ByVal pHandle As IntPtr) As Integer
    Private Declare Function SetInterfaceNameA Lib "BlackIceDEVMODE.dll" (ByVal InterfaceName As String, ByVal pHandle As IntPtr) As Integer
    Private Declare Function EnableMessagingInterface Lib "BlackIceDEVMODE.dll" (ByVal pHandle As IntPtr) As Integer
    Private Declare Function SaveDefaultBlackIceDEVMODEA Lib "BlackIceDEVMODE.dll" (ByVal pName As String, ByVal pHandle As IntPtr) As Integer

    ''' <summary>
    ''' One removal entry point per library, all exported as StartUninstall; Uninstall picks exactly
    ''' one by DRIVER_TYPE. Each takes the printer, driver, processor and monitor names, and no
    ''' caller checks its return value.
    ''' </summary>
    Private Declare Function StartUninstall_CNT Lib "BuCRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ENT Lib "BuERmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_PNT Lib "BuPRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_PNT32 Lib "BuPRmvNT32.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_MNT Lib "BuMRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ANT Lib "BuARmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_CTS Lib "BuCRmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ETS Lib "BuERmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_PTS Lib "BuPRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_MTS Lib "BuMRmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ATS Lib "BuARmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer

    ''' <summary>
    ''' The same removal entry points in the 1-suffixed libraries, taking the 1-suffixed printer,
    ''' driver, processor and monitor names.
    ''' </summary>
    Private Declare Function StartUninstall_CNT1 Lib "BuCRmvNT1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_ENT1 Lib "BuERmvNT1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_PNT1 Lib "BuPRmvNT1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_MNT1 Lib "BuMRmvNT1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_ANT1 Lib "BuARmvNT1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_CTS1 Lib "BuCRmvTS1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_ETS1 Lib "BuERmvTS1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_PTS1 Lib "BuPRmvTS1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_MTS1 Lib "BuMRmvTS1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer
    Private Declare Function StartUninstall_ATS1 Lib "BuARmvTS1.dll" Alias "StartUninstall" (ByVal PRINTER_NAME1 As String, ByVal DRIVER_NAME1 As String, ByVal PROCESSOR_NAME1 As String, ByVal MONITOR_NAME1 As String) As Integer

#End Region


#End Region

#Region "************************IsWOW64 Property********************************************"
    ''' <summary>
    ''' True when this process runs as 32-bit code under WOW64 on an x64 system: Windows sets
    ''' PROCESSOR_ARCHITEW6432 only inside WOW64 processes, and there it reads AMD64. A native
    ''' 64-bit process or a 32-bit system yields False, and so does any exception while reading the
    ''' variable.
    ''' </summary>
    Private ReadOnly Property IsWOW64() As Boolean
        Get
            Dim result As Boolean = False
            Try
                Dim arch As String = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432")
                If arch IsNot Nothing AndAlso arch <> String.Empty AndAlso arch = "AMD64" Then
                    result = True
                End If
            Catch ex As Exception
            End Try
            Return result
        End Get
    End Property
#End Region

#Region "************************HasAdminPriv Property********************************************"
    ''' <summary>
    ''' Tests for administrative rights by creating and then deleting a scratch subkey under
    ''' HKEY_LOCAL_MACHINE. Any exception, such as access denied for a standard user, gives False.
    ''' MainForm_Shown checks this before any file is copied.
    ''' </summary>
    Private ReadOnly Property HasAdminPriv() As Boolean
        Get
            Dim result As Boolean
            Try
                My.Computer.Registry.LocalMachine.CreateSubKey("Software\DormetroTest")
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\DormetroTest")
                result = True
            Catch ex As Exception
                result = False
            End Try
            Return result
        End Get
    End Property
#End Region

#Region "************************PrintToOTPPath Property********************************************"
    ''' <summary>
    ''' Path handed to SetApplicationPathA by Install and Install_1. Constructing a form from the
    ''' PrintToOTP assembly forces that assembly to load, so the scan below finds it and returns its
    ''' real location. If no loaded assembly name contains PrintToOTP, the result is PrintToOTP.exe
    ''' beside this executable; if several match, the last one wins.
    ''' </summary>
    Public ReadOnly Property PrintToOTPPath() As String
        Get
            ' The form is created and disposed only for the side effect of loading its assembly;
            ' it is never shown.
            Dim form As New PrintToOTP.tmpForm
            Dim retval As Object = My.Computer.FileSystem.CombinePath(New FileInfo(Application.ExecutablePath).DirectoryName, "PrintToOTP.exe")
            For Each assembly As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If assembly.FullName.Contains("PrintToOTP") Then
                    retval = assembly.Location
                End If
            Next
            form.Dispose()
            form = Nothing
            Return CStr(retval)
        End Get
    End Property
#End Region

#Region "*************************Progress Property*******************************************"
    ''' <summary>
    ''' Drives the progress bar. The setter pumps the message queue with Application.DoEvents so the
    ''' form repaints while Install and Uninstall run synchronously on the UI thread. Those methods
    ''' assign values up to 180, so the bar's Maximum must be at least 180, because ProgressBar
    ''' throws for values outside its range.
    ''' </summary>
    Private Property Progress() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal Value As Integer)
            ProgressBar1.Value = Value
            Application.DoEvents()
        End Set
    End Property
#End Region

#Region "*********************************Exit Procedure**************************************"
    ''' <summary>
    ''' The button caption decides the flow: while it reads Cancel the user must confirm, and any
    ''' other caption exits at once.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        If BtnCancel.Text = "Cancel" Then
            If MessageBox.Show("Are you sure you want to quit setup?", _
            "Exit Install", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
            = Windows.Forms.DialogResult.Yes Then Application.Exit()
        Else
            Application.Exit()
        End If
    End Sub
#End Region

#Region "**************************WriteIntoLogFile Function*********************************"
    ''' <summary>
    ''' Appends one entry to m_szLogFile, opening and closing the file on every call so each entry
    ''' is on disk even if setup exits right after. Each entry is preceded by two line breaks, so
    ''' entries in the log are separated by a blank line.
    ''' </summary>
    Private Sub WriteIntoLogFile(ByVal szLog As String)
        Dim logWriter As StreamWriter
        logWriter = IO.File.AppendText(m_szLogFile)
        logWriter.WriteLine(vbCrLf & vbCrLf & szLog)
        logWriter.Close()
    End Sub
#End Region

#Region "*********************************Is WindowsNT*************************************"
    Private Function IsWindowsNT() As Boolean
        ' Mono reports Linux as Unix; there the spooler and the driver's libraries are stand-ins (stubs/PrinterDriver).
        If Environment.OSVersion.Platform = PlatformID.Win32NT OrElse Environment.OSVersion.Platform = PlatformID.Unix Then
            Return True
        End If
        ' Any other platform, such as the 9x family reported as Win32Windows, makes MainForm_Shown
        ' stop setup.
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Starts the interactive install: this form hides and InstallFolder is shown with the default
    ''' product folder. Install later reads InstallFolder.Path.Text and ImagesFolder.Path.Text, so
    ''' those default form instances carry the user's choices.
    ''' </summary>
    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Me.Hide()
        InstallFolder.SetFolder(FOLDER_NAME)
        InstallFolder.Show()
    End Sub

#Region "*********************************Install*******************************************"
    ''' <summary>
    ''' Full install of the primary printer, in a fixed order. The source folder is chosen first,
    ''' and redirection is disabled before anything touches the system directory. Every source file
    ''' is verified before any copy, and the native registration and settings run only after all
    ''' copies. Each fatal error shows a box or logs, requests Application.Exit and then returns
    ''' with Exit Sub, because Application.Exit only starts shutdown and returns to its caller.
    ''' </summary>
    Sub Install()

        Dim result As Boolean
        Dim TargetDir As String
        Dim szDir As String
        Dim Result_ As Integer
        Dim hKey As Integer
        Dim nextPtr As IntPtr

        result = True

        ' Under WOW64 the 64-bit driver files are installed and the 32-bit ones otherwise; e.g.
        ' \PDF Driver Files becomes \PDF Driver Files 64.
        If IsWOW64 Then
            Source += " 64"
        Else
            Source += " 32"
        End If

        Me.Refresh()

        ' Disable WOW64 file system redirection if we run the 32-bit version of this program using WOW64
        Dim oldWow64 As Long
        ' A 32-bit process under WOW64 would otherwise have every system-directory copy
        ' redirected, so failure here stops setup before any file is written.
        If IsWOW64 AndAlso Wow64DisableWow64FsRedirection(oldWow64) = 0 Then
            MessageBox.Show("Error disabling system32 redirection! Setup will exit!", _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
            Exit Sub
        End If

        ' Puts a Terminal Server into install mode for the copies and the registration; the stop
        ' call after the sharing count is raised ends it.
        If m_bTerminalServer Then Result_ = dStartTerminalServerInstallMode()

        '************************** Variable definitions ********************************
        'No quotes needed if parameters are passed as single variables
        TargetDir = If(InstallFolder.Path.Text.EndsWith("\"), InstallFolder.Path.Text, InstallFolder.Path.Text & "\")
        ' Both folders get a trailing backslash so file names can be appended directly, e.g.
        ' D:\Out becomes D:\Out\. szDir is the output folder later handed to SetOutputDirectoryA.
        szDir = If(ImagesFolder.Path.Text.EndsWith("\"), ImagesFolder.Path.Text, ImagesFolder.Path.Text & "\")

        ' Only silent runs add the product folder under the install path, e.g. --install-dir
        ' D:\Apps gives D:\Apps\<product folder>\; interactive runs use the chosen path unchanged.
        If (m_bShowWindows = False) Then
            TargetDir = TargetDir & "PelriNor PDF Driver\"
            WriteIntoLogFile(DateTime.Now.ToString & " - In the Install()")
            WriteIntoLogFile(DateTime.Now.ToString & " - TargetDir value: " & TargetDir)
            WriteIntoLogFile(DateTime.Now.ToString & " - Printer Driver Output Directory value: " & szDir)
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking that driver files, install.dll, del.bat and BlackIceDEVMODE.dll are exist.")
        End If

        ' Creates the output, install, vendor and Distribution folders up front, since
        ' FileInfo.CopyTo does not create missing directories; CreateDirectory also builds any
        ' missing parents.
        If Not Directory.Exists(szDir) Then
            Directory.CreateDirectory(szDir)
        End If

        If Not Directory.Exists(TargetDir) Then
            Directory.CreateDirectory(TargetDir)
        End If

        If Not Directory.Exists(m_szBootupDrive & "\Program Files\Black Ice Software LLC") Then
            Directory.CreateDirectory(m_szBootupDrive & "\Program Files\Black Ice Software LLC")
        End If


        If Not Directory.Exists(TargetDir & "Distribution") Then
            Directory.CreateDirectory(TargetDir & "Distribution")
        End If

        ' The 3 subfolder of the printer driver directory receives a second copy of most driver
        ' files, so it must exist before those copies.
        If Not Directory.Exists(m_szPrinterDrvDir & "\3\") Then
            Directory.CreateDirectory(m_szPrinterDrvDir & "\3\")
        End If


        '********************* Make sure all driver files exist *****************
        If Not IO.File.Exists((Application.StartupPath & Source & "\Tiff32.dll")) Then
            ' A missing file only clears result and logs its name. Nothing returns here, so one
            ' run records every missing file before the single abort below.
            result = False
            WriteIntoLogFile("FILE MISSING : Tiff32.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\Jpeg32.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : Jpeg32.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BiImgUser.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BiImgUser.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPUifNT.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPuifNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPRmvNT.DLL")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPrmvNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPResNT.DLL")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPResNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPProNT.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPProNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPMonNT.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPMonNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPiniNT.ini")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPiniNT.ini in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPDrvNT.dll")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPDrvNT.dll in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPAppNT.exe")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : BuPAppNT.exe in --> " & Application.StartupPath & Source)
        End If
        If Not IO.File.Exists((Application.StartupPath & "\del.bat")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : del.bat in --> " & Application.StartupPath)
        End If
        If Not IO.File.Exists((Application.StartupPath & "\del64.exe")) Then
            result = False
            WriteIntoLogFile("FILE MISSING : del64.exe in --> " & Application.StartupPath)
        End If
        ' The five PDF support libraries are required only for the PDF and COLORPLUS codes, and
        ' one combined log line covers all five.
        If (DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS) And _
            (Not IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or _
            Not IO.File.Exists(Application.StartupPath & Source & "\Pdf32.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            result = False
            WriteIntoLogFile("ONE OF THESE FILES IS MISSING : Dib32.dll, Pdf32.dll, BiPDFInterfaceP.dll, BiPDFP.dll, BiPDFResources.dll in --> " & Application.StartupPath & Source)
        End If

        ' Stops before any copy, so a failed check leaves the system untouched.
        If result = False Then
            If m_bShowWindows Then
                MessageBox.Show("Error: one or more driver files cannot be found! Setup will exit!", _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: One or more driver files cannot be found! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files exist.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start copying files...")
        End If
        '********************************* Begin file installation *****************

        Call C(Application.StartupPath & Source & "\Tiff32.dll", _
                (New FileInfo(m_szPrinterDrvDir & "\Tiff32.dll")).FullName, _
                True)
        ' Copies go through C, which logs and swallows any copy error, so a failed copy does not
        ' stop the install. The first three copies place Tiff32.dll in the driver directory, its 3
        ' subfolder and the system directory.
        Progress = 5

        Call C(Application.StartupPath & Source & "\Tiff32.dll", _
                (New FileInfo(m_szPrinterDrvDir & "\3\Tiff32.dll")).FullName, _
                True)
        Progress = 10

        Call C(Application.StartupPath & Source & "\Tiff32.dll", _
                (New FileInfo(m_szSystemDir & "\Tiff32.dll")).FullName, _
                True)
        Progress = 15

        Call C(Application.StartupPath & Source & "\Jpeg32.dll", _
                (New FileInfo(m_szPrinterDrvDir & "\Jpeg32.dll")).FullName, _
                True)
        Progress = 20
        Me.Refresh()

        Call C(Application.StartupPath & Source & "\Jpeg32.dll", _
                (New FileInfo(m_szPrinterDrvDir & "\3\Jpeg32.dll")).FullName, _
                True)
        Progress = 25

        Call C(Application.StartupPath & Source & "\Jpeg32.dll", _
                (New FileInfo(m_szSystemDir & "\Jpeg32.dll")).FullName, _
                True)
        Progress = 30

        Call C(Application.StartupPath & Source & "\BiImgUser.dll", _
                (New FileInfo(m_szPrinterDrvDir & "\BiImgUser.dll")).FullName, _
                True)
        Progress = 35
        Me.Refresh()

        ' BiImgUser.dll in the system directory is later removed by Uninstall only through the
        ' batch file, never at once.
        Call C(Application.StartupPath & Source & "\BiImgUser.dll", (New FileInfo(m_szSystemDir & "\BiImgUser.dll")).FullName, True)
        Progress = 40

        '******************************** Copy ui def file *********************************************
        Call C(Application.StartupPath & Source & "\BuPUifNT.dll", (New FileInfo(m_szPrinterDrvDir & "\3\BuPUifNT.dll")).FullName, True)
        Progress = 45
        Call C(Application.StartupPath & Source & "\BuPUifNT.dll", (New FileInfo(m_szPrinterDrvDir & "\BuPUifNT.dll")).FullName, True)
        Progress = 50

        ' The removal library lands in the system directory; the same copy is repeated further
        ' down, next to its Distribution copy.
        Call C(Application.StartupPath & Source & "\BuPRmvNT.DLL", (New FileInfo(m_szSystemDir & "\BuPRmvNT.DLL")).FullName, True)
        Progress = 55

        Call C(Application.StartupPath & Source & "\BuPResNT.DLL", (New FileInfo(m_szPrinterDrvDir & "\BuPResNT.DLL")).FullName, True)
        Progress = 60

        Call C(Application.StartupPath & Source & "\BuPResNT.DLL", (New FileInfo(m_szSystemDir & "\BuPResNT.DLL")).FullName, True)
        Progress = 65

        Call C(Application.StartupPath & Source & "\BuPResNT.DLL", (New FileInfo(m_szPrinterDrvDir & "\3\BuPResNT.DLL")).FullName, True)
        Progress = 70

        ' The print processor first goes to Distribution and later to the print processor
        ' directory. Distribution under the install folder collects a copy of every driver file.
        Call C(Application.StartupPath & Source & "\BuPProNT.dll", (New FileInfo(TargetDir & "Distribution\BuPProNT.dll")).FullName, True)
        Progress = 75

        Call C(Application.StartupPath & Source & "\BuPMonNT.dll", (New FileInfo(m_szSystemDir & "\BuPMonNT.dll")).FullName, True)
        Progress = 80
        Call C(Application.StartupPath & Source & "\BuPiniNT.ini", (New FileInfo(m_szPrinterDrvDir & "\BuPiniNT.ini")).FullName, True)
        Progress = 90
        Me.Refresh()

        Call C(Application.StartupPath & Source & "\BuPiniNT.ini", (New FileInfo(m_szPrinterDrvDir & "\3\BuPiniNT.ini")).FullName, True)
        Progress = 95

        Call C(Application.StartupPath & Source & "\BuPDrvNT.dll", (New FileInfo(m_szPrinterDrvDir & "\BuPDrvNT.dll")).FullName, True)
        Progress = 100

        Call C(Application.StartupPath & Source & "\BuPDrvNT.dll", (New FileInfo(m_szPrinterDrvDir & "\3\BuPDrvNT.dll")).FullName, True)
        Progress = 105

        ' BuPAppNT.exe sits in the system directory, next to the monitor, resource and removal
        ' libraries copied above.
        Call C(Application.StartupPath & Source & "\BuPAppNT.exe", (New FileInfo(m_szSystemDir & "\BuPAppNT.exe")).FullName, True)
        Progress = 110
        Me.Refresh()

        ' The print processor directory was obtained from the native helper in MainForm_Shown;
        ' PROCESSOR_FILE names this same file in the native install call.
        Call C(Application.StartupPath & Source & "\BuPProNT.dll", (New FileInfo(m_szPrintprocDir & "\BuPProNT.dll")).FullName, True)
        Progress = 120

        '********************************* Copy icon file *************************************************
        Call C(Application.StartupPath & Source & "\display.ico", (New FileInfo(m_szSystemDir & "\display.ico")).FullName, True)
        ' display.ico in the system directory is the file the DisplayIcon value of the Uninstall
        ' entry points to.
        Progress = 125

        Call C(Application.StartupPath & Source & "\Tiff32.dll", (New FileInfo(TargetDir & "Distribution\Tiff32.dll")).FullName, True)
        Progress = 130

        Call C(Application.StartupPath & Source & "\Jpeg32.dll", (New FileInfo(TargetDir & "Distribution\Jpeg32.dll")).FullName, True)
        Progress = 135

        Call C(Application.StartupPath & Source & "\BiImgUser.dll", (New FileInfo(TargetDir & "Distribution\BiImgUser.dll")).FullName, True)
        Progress = 140
        Me.Refresh()

        '******************************** Copy ui def file *********************************************

        Call C(Application.StartupPath & Source & "\BuPUifNT.dll", (New FileInfo(TargetDir & "Distribution\BuPUifNT.dll")).FullName, True)
        Progress = 145

        Call C(Application.StartupPath & Source & "\BuPRmvNT.DLL", (New FileInfo(TargetDir & "Distribution\BuPRmvNT.DLL")).FullName, True)

        Call C(Application.StartupPath & Source & "\BuPRmvNT.DLL", (New FileInfo(m_szSystemDir & "\BuPRmvNT.DLL")).FullName, True)
        Progress = 150
        Me.Refresh()

        Call C(Application.StartupPath & Source & "\BuPResNT.DLL", (New FileInfo(TargetDir & "Distribution\BuPResNT.DLL")).FullName, True)
        Progress = 155

        Call C(Application.StartupPath & Source & "\BuPProNT.dll", (New FileInfo(TargetDir & "Distribution\BuPProNT.dll")).FullName, True)
        Progress = 160

        Call C(Application.StartupPath & Source & "\BuPMonNT.dll", (New FileInfo(TargetDir & "Distribution\BuPMonNT.dll")).FullName, True)
        Progress = 165
        Call C(Application.StartupPath & Source & "\BuPiniNT.ini", (New FileInfo(TargetDir & "Distribution\BuPiniNT.ini")).FullName, True)
        Progress = 170

        Call C(Application.StartupPath & Source & "\BuPDrvNT.dll", (New FileInfo(TargetDir & "Distribution\BuPDrvNT.dll")).FullName, True)
        Progress = 175

        Call C(Application.StartupPath & Source & "\BuPAppNT.exe", (New FileInfo(TargetDir & "Distribution\BuPAppNT.exe")).FullName, True)
        Progress = 180
        Me.Refresh()

        ' The PDF libraries go to both the system directory and Distribution. Their existence was
        ' verified above under the same condition, so these copies have their sources.
        If DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS Then

            '******************************** Copy PDF DLL's (from PDF Library) *********************************************

            Call C(Application.StartupPath & Source & "\PDF32.dll", (New FileInfo(m_szSystemDir & "\PDF32.dll")).FullName, True)
            Call C(Application.StartupPath & Source & "\PDF32.dll", (New FileInfo(TargetDir & "Distribution\PDF32.dll")).FullName, True)

            Call C(Application.StartupPath & Source & "\Dib32.dll", (New FileInfo(m_szSystemDir & "\Dib32.dll")).FullName, True)
            Call C(Application.StartupPath & Source & "\Dib32.dll", (New FileInfo(TargetDir & "Distribution\Dib32.dll")).FullName, True)

            Call C(Application.StartupPath & Source & "\BiPDFInterfaceP.dll", (New FileInfo(m_szSystemDir & "\BiPDFInterfaceP.dll")).FullName, True)
            Call C(Application.StartupPath & Source & "\BiPDFInterfaceP.dll", (New FileInfo(TargetDir & "Distribution\BiPDFInterfaceP.dll")).FullName, True)

            Call C(Application.StartupPath & Source & "\BiPDFP.dll", (New FileInfo(m_szSystemDir & "\BiPDFP.dll")).FullName, True)
            Call C(Application.StartupPath & Source & "\BiPDFP.dll", (New FileInfo(TargetDir & "Distribution\BiPDFP.dll")).FullName, True)

            Call C(Application.StartupPath & Source & "\BiPDFResources.dll", (New FileInfo(m_szSystemDir & "\BiPDFResources.dll")).FullName, True)
            Call C(Application.StartupPath & Source & "\BiPDFResources.dll", (New FileInfo(TargetDir & "Distribution\BiPDFResources.dll")).FullName, True)
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are copied.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start installing Printer Driver, call dInstallBlackIcePrinter()")
        End If
        ' The helper library matches the process: the 64-bit helper under WOW64 and the 32-bit one
        ' otherwise. Both receive the same names, with DRIVER_TYPE as PrinterType.
        If IsWOW64 Then
            Result_ = dInstallBlackIcePrinter(DRIVER_CONFIG_INI, DRIVER_FILE, MONITOR_FILE, MONITOR_NAME, PORT_NAME, PROCESSOR_FILE, PROCESSOR_NAME, RESOURCE_DLL, USER_INTERFACE_NAME, PRINTER_NAME, DRIVER_NAME, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        Else
            Result_ = dInstallBlackIcePrinter32(DRIVER_CONFIG_INI, DRIVER_FILE, MONITOR_FILE, MONITOR_NAME, PORT_NAME, PROCESSOR_FILE, PROCESSOR_NAME, RESOURCE_DLL, USER_INTERFACE_NAME, PRINTER_NAME, DRIVER_NAME, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        End If

        ' The result is tested as a Boolean, so any nonzero return counts as failure and only zero
        ' as success.
        If Result_ Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the dInstallBlackIcePrinter function! Setup will exit!", _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dInstallBlackIcePrinter function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Printer Driver added successfully.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start setting up Printer Driver, call LoadBlackIceDEVMODEA()")
        End If

        ' Loads the newly registered printer's settings. A zero handle stops setup with the driver
        ' registered but not configured.
        nextPtr = LoadBlackIceDEVMODEA(PRINTER_NAME)

        If nextPtr = IntPtr.Zero Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the LoadBlackIceDEVMODE function! Setup will exit!", _
                     "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the LoadBlackIceDEVMODE function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        ' The setter results are overwritten without being checked; only the save call below
        ' decides success.
        Result_ = SetOutputDirectoryA(szDir, nextPtr)

        ' Points the driver at the resource library in the system directory, where it was copied
        ' above.
        Result_ = SetResourceDLLNameA(m_szSystemDir & "\" & RESOURCE_DLL, nextPtr)

        ' Enables starting the application at PrintToOTPPath and turns on the messaging interface
        ' under INTERFACE_NAME.
        Result_ = EnableStartApplication(nextPtr)
        Result_ = SetApplicationPathA(PrintToOTPPath, nextPtr)
        Result_ = SetInterfaceNameA(INTERFACE_NAME, nextPtr)
        Result_ = EnableMessagingInterface(nextPtr)
        Result_ = EnableStartApplication(nextPtr)

        ' Stores the adjusted settings as the printer's defaults; 1 is the only accepted success
        ' value.
        Result_ = SaveDefaultBlackIceDEVMODEA(PRINTER_NAME, nextPtr)
        If Result_ <> 1 Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!", _
                     "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Setting up Printer Driver finished successfully.")
        End If
        '************************** Save uninstall info in the windows registry ********************************

        If Not Directory.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information") Then
            ' Creates the uninstall folder under Program Files. The files copied into it let setup
            ' run again from there, and the batch file Uninstall appends to also lives there.
            Directory.CreateDirectory(m_szBootupDrive & "\Program Files\InstallShield Installation Information")
        End If

        If Not Directory.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & _
            UNINSTALL_FOLDER) Then
            Directory.CreateDirectory(m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & _
            UNINSTALL_FOLDER)
        End If

        ' Copies this setup program, both helper libraries, the DEVMODE library, the batch file
        ' and del64.exe into the uninstall folder, so UninstallString can start setup from there
        ' no matter where it first ran. Uninstall later appends its commands to this copy of
        ' del.bat.
        Call C(Application.StartupPath & "\printDriverInstall.exe", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\printDriverInstall.exe")).FullName, True)

        Call C(Application.StartupPath & "\Mydll_NT.dll", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\Mydll_NT.dll")).FullName, True)

        Call C(Application.StartupPath & "\Mydll_NT32.dll", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\Mydll_NT32.dll")).FullName, True)

        Call C(Application.StartupPath & "\BlackIceDEVMODE.dll", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\BlackIceDEVMODE.dll")).FullName, True)

        Call C(Application.StartupPath & "\del.bat", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\del.bat")).FullName, True)

        Call C(Application.StartupPath & "\del64.exe", (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\del64.exe")).FullName, True)

        ' Unlike the driver files, the removal library for the uninstall folder comes from
        ' StartupPath itself; if it is absent there, C only logs the error.
        Call C(Application.StartupPath & "\" & REMOVEDLL_NAME, (New FileInfo(m_szBootupDrive & _
                    "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & _
                    "\BuPRmvNT.DLL")).FullName, True)


        ' Creates or opens the product's key under Uninstall. The GUID is written out here and
        ' must match the GUID constant Uninstall uses to read and delete the key. Return 0 means
        ' success, and only then are values written.
        Result_ = RegCreateKeyA(HKEY_LOCAL_MACHINE, _
                "Software\Microsoft\Windows\CurrentVersion\Uninstall\" & _
                "{DCDF985B-0C7E-4871-B5DB-A39CEF7A206C}", hKey)

        If Result_ = 0 Then
            ' Every value is REG_SZ (type 1), and cbData counts the ANSI terminator: a
            ' 40-character path is sent as 41 bytes.
            Result_ = RegSetValueExA(hKey, _
                "UninstallString", _
                0, _
                1, _
                m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\printDriverInstall.exe", _
                Len(m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\printDriverInstall.exe") + 1)

            Result_ = RegSetValueExA(hKey, _
                "DisplayIcon", _
                0, _
                1, _
                m_szSystemDir & "\display.ico", Len(m_szSystemDir & "\display.ico") + 1)

            ' DisplayName is the name Windows shows for this entry in its list of installed
            ' programs.
            Result_ = RegSetValueExA(hKey, _
                "DisplayName", _
                0, _
                1, _
                UNINSTALL_FOLDER, _
                Len(UNINSTALL_FOLDER) + 1)

            ' Drops the trailing backslash before storing the install folder as the key's default
            ' value, e.g. D:\Apps\X\ becomes D:\Apps\X. Uninstall reads this value back and
            ' deletes that folder recursively.
            TargetDir = Strings.Left(TargetDir, Len(TargetDir) - 1)

            Result_ = RegSetValueExA(hKey, _
                    "", 0, 1, TargetDir, Len(TargetDir) + 1)

        End If

        ' Raises the shared-use count by one after a successful install. Uninstall lowers it again
        ' and removes the shared imaging and PDF libraries only when the count reaches zero.
        Call SetSharing("+")

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking second driver install.")

        End If

        '************************************ Second driver install ****************************************
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Do not selected second driver to install.")
        End If

        ' Leaves the terminal-server install mode that was entered at the start.
        If m_bTerminalServer Then
            Result_ = dStopTerminalServerInstallMode()
        End If

        ' Interactive runs hand over to FinishForm in install mode; silent runs only log, and
        ' MainForm_Shown exits afterwards.
        If m_bShowWindows Then
            Me.Hide()
            FinishForm.Mode = True
            FinishForm.DriverType = DRIVER_NAME
            FinishForm.Show()
        Else
            WriteIntoLogFile(DateTime.Now.ToString & " - SUCCESSFULLY INSTALLED: " & "PelriNor PDF")
            WriteIntoLogFile(DateTime.Now.ToString & " - *** INSTALL FINISHED SUCCESSFULLY ***")
        End If

    End Sub

#End Region

#Region "*********************************Copy*****************************************"
    ''' <summary>
    ''' Copies one file and logs the copy and any failure. Errors are caught and logged, never
    ''' rethrown, so callers carry on with later steps, and the status label changes even when the
    ''' copy failed. With overwrite False, an existing destination is left alone with no log line;
    ''' every call here passes True. File is the form's status label, which hides System.IO.File;
    ''' that is why other methods write IO.File.
    ''' </summary>
    Private Sub C(ByVal source As String, ByVal destination As String, ByVal overwrite As Boolean)

        Dim sourceinfo As New FileInfo(source)
        Dim destinationinfo As New FileInfo(destination)

        If (overwrite Or Not (destinationinfo.Exists)) Then
            WriteIntoLogFile(String.Format("Copying File '{0}' to '{1}'", source, destination))

            Try
                sourceinfo.CopyTo(destinationinfo.FullName, overwrite)
            Catch ex As Exception
                WriteIntoLogFile("ERROR: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            File.Text = "Copy : " & destinationinfo.FullName
        End If
    End Sub
#End Region

#Region "***********************************SetSharing**************************************"
    ''' <summary>
    ''' Adjusts the shared-use counter under SharedDLLs: "+" adds one, "-" subtracts one but never
    ''' below zero, and any other argument rewrites the current value. The current count comes from
    ''' GetSharing, which reports a missing value as -1, taken here as 0. Example: with no value
    ''' yet, "+" writes "1"; with a count of 1, "-" writes "0".
    ''' </summary>
    Private Sub SetSharing(ByVal param As String)

        Dim hKey As Integer
        Dim Result_ As Integer
        Dim szShared As String
        Dim lpszShared As Long

        szShared = New String(Chr(0), 4)

        Result_ = RegOpenKeyEx(HKEY_LOCAL_MACHINE, _
                    "Software\Microsoft\Windows\CurrentVersion\SharedDLLs", 0, _
                    KEY_ALL_ACCESS, _
                    hKey)


        If Result_ = 0 Then
            lpszShared = CLng(GetSharing())
            If lpszShared = -1 Then lpszShared = 0

            If (param = "+") Then lpszShared += 1
            If (param = "-") Then
                If lpszShared > 0 Then
                    lpszShared -= 1
                End If
            End If

            ' The count is stored as REG_SZ text, not as a DWORD; cbData 2 covers one digit plus
            ' its terminating NUL.
            Result_ = RegSetValueExA(hKey, _
                "Black Ice Printer Drivers", _
                0, _
                1, _
                CStr(lpszShared), _
                2)
            RegCloseKey(hKey)

        End If

    End Sub

#End Region

#Region "*************************************GetSharing**************************************"
    ''' <summary>
    ''' Reads the shared-use count and returns it as an integer: -1 when the value does not exist
    ''' (error 2, not found) and the stored number otherwise. A stored zero is deleted on the way,
    ''' so the next read finds no value. The function has no As clause and returns Object, so
    ''' callers compare it late-bound.
    ''' </summary>
    Private Function GetSharing()
        Dim hKey As Integer
        Dim Result As Integer
        Dim lpType As Integer = 4
        Dim lpcbData As Integer = 0
        Dim szShared As String = CStr(0)
        Dim lplpData As String

        ' Four-character NUL buffer that the query fills in place through Declare's writable ANSI
        ' string marshalling.
        szShared = New String(Chr(0), 4)

        If RegOpenKeyEx(HKEY_LOCAL_MACHINE, _
                        "Software\Microsoft\Windows\CurrentVersion\SharedDLLs", 0, _
                        KEY_ALL_ACCESS, _
                        hKey) = 0 Then

            Result = RegQueryValueEx(hKey, _
                "Black Ice Printer Drivers", _
                0, _
                lpcbData, _
                szShared, _
                lpType)

        End If

        'Doesn't Exist.
        If Result = 2 Then szShared = CStr(-1)

        'Shared Drives Missing.

        If CDbl(szShared) = 0 Then

            Result = RegDeleteValueA(hKey, _
                "Black Ice Printer Drivers")

        End If

        If hKey <> 0 Then RegCloseKey(hKey)
        GetSharing = CInt(szShared)

    End Function

#End Region

#Region "**************************Install_1***********************************************************"

    ''' <summary>
    ''' Registers an additional printer from the 1-suffixed file set. It depends on Install having
    ''' run first in the same process: Source must already carry its 64 or 32 suffix, and the
    ''' Distribution and 3 folders must exist, since no directory is created here. It copies with
    ''' IO.File.Copy, so a copy error throws out of the method instead of being logged. It writes no
    ''' Uninstall registry entry.
    ''' </summary>
    Private Sub Install_1()

        Dim result As Boolean
        Dim TargetDir As String
        Dim Result_ As Integer
        Dim szDir As String
        Dim nextPtr As IntPtr
        result = True

        TargetDir = If(InstallFolder.Path.Text.EndsWith("\"), InstallFolder.Path.Text, InstallFolder.Path.Text & "\")
        szDir = If(ImagesFolder.Path.Text.EndsWith("\"), ImagesFolder.Path.Text, ImagesFolder.Path.Text & "\")

        If (m_bShowWindows = False) Then
            TargetDir = TargetDir & "PelriNor PDF Driver\"
            WriteIntoLogFile(DateTime.Now.ToString & " - In the Install_1()")
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking that driver files, install.dll, del.bat and dewmode.dll are exist.")
        End If


        '********************* Make sure all driver files exist *****************
        If Not IO.File.Exists((Application.StartupPath & Source & "\Tiff32.dll")) Then
            ' Same checks as Install for the suffixed files, but without per-file log lines; only
            ' the summary error is logged.
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\Jpeg32.dll")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BiImgUser.dll")) Then
            result = False
        End If

        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPUifNT1.dll")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPRmvNT1.DLL")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPResNT1.DLL")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPProNT1.dll")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPMonNT1.dll")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPiniNT1.ini")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPDrvNT1.dll")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & Source & "\BuPAppNT.exe")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & "\del.bat")) Then
            result = False
        End If
        If Not IO.File.Exists((Application.StartupPath & "\del64.exe")) Then
            result = False
        End If

        If (DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS) And _
            (Not IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or _
            Not IO.File.Exists(Application.StartupPath & Source & "\Pdf32.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            result = False
        End If

        If result = False Then
            If m_bShowWindows Then
                MessageBox.Show("Error: one or more driver files cannot be found! Setup will exit!", _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: One or more driver files cannot be found! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are exist.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start copy files...")
        End If
        '********************************* Begin file installation *****************

        IO.File.Copy((Application.StartupPath & Source & "\Tiff32.dll"), m_szPrinterDrvDir & "\Tiff32.dll", True)
        ' Most copies overwrite. A few are made only when the destination is missing, and then
        ' their progress steps are skipped too.
        Progress = 5
        File.Text = "Copy: " & m_szPrinterDrvDir & "\Tiff32.dll"

        IO.File.Copy((Application.StartupPath & Source & "\Tiff32.dll"), m_szPrinterDrvDir & "\3\Tiff32.dll", True)
        Progress = 10

        IO.File.Copy((Application.StartupPath & Source & "\Tiff32.dll"), m_szSystemDir & "\Tiff32.dll", True)
        Progress = 15

        IO.File.Copy((Application.StartupPath & Source & "\Jpeg32.dll"), m_szPrinterDrvDir & "\Jpeg32.dll", True)
        Progress = 20
        File.Text = "Copy: " & m_szPrinterDrvDir & "\Jpeg32.dll"
        Me.Refresh()

        IO.File.Copy((Application.StartupPath & Source & "\Jpeg32.dll"), m_szPrinterDrvDir & "\3\Jpeg32.dll", True)
        Progress = 25

        IO.File.Copy((Application.StartupPath & Source & "\Jpeg32.dll"), m_szSystemDir & "\Jpeg32.dll", True)
        Progress = 30

        IO.File.Copy((Application.StartupPath & Source & "\BiImgUser.dll"), m_szPrinterDrvDir & "\BiImgUser.dll", True)
        Progress = 35
        File.Text = "Copy: " & m_szPrinterDrvDir & "\BiImgUser.dll"
        Me.Refresh()

        ' Copied only if absent, so a BiImgUser.dll already in the system directory, for example
        ' from Install, is kept.
        If Not IO.File.Exists(m_szSystemDir & "\BiImgUser.dll") Then
            IO.File.Copy((Application.StartupPath & Source & "\BiImgUser.dll"), m_szSystemDir & "\BiImgUser.dll", True)
            Progress = 40
        End If

        If Not IO.File.Exists(m_szPrinterDrvDir & "\3\BuPUifNT1.dll") Then
            IO.File.Copy((Application.StartupPath & Source & "\BuPUifNT1.dll"), m_szPrinterDrvDir & "\3\BuPUifNT1.dll", True)
            Progress = 45
            File.Text = "Copy: " & m_szPrinterDrvDir & "\3\BuPUifNT1.dll"
        End If

        IO.File.Copy((Application.StartupPath & Source & "\BuPUifNT1.dll"), m_szPrinterDrvDir & "\BuPUifNT1.dll", True)
        Progress = 50

        IO.File.Copy((Application.StartupPath & Source & "\BuPRmvNT1.DLL"), m_szSystemDir & "\BuPRmvNT1.DLL", True)
        Progress = 55
        File.Text = "Copy: " & m_szSystemDir & "\BuPRmvNT1.DLL"

        IO.File.Copy((Application.StartupPath & Source & "\BuPResNT1.DLL"), m_szPrinterDrvDir & "\BuPResNT1.DLL", True)
        Progress = 60

        IO.File.Copy((Application.StartupPath & Source & "\BuPResNT1.DLL"), m_szSystemDir & "\BuPResNT1.DLL", True)
        Progress = 65

        IO.File.Copy((Application.StartupPath & Source & "\BuPResNT1.DLL"), m_szPrinterDrvDir & "\3\BuPResNT1.DLL", True)
        Progress = 70

        IO.File.Copy((Application.StartupPath & Source & "\BuPProNT1.dll"), TargetDir & "Distribution\BuPProNT1.dll", True)
        Progress = 75
        File.Text = "Copy: " & TargetDir & "Distribution\BuPProNT1.dll"

        If Not IO.File.Exists(m_szSystemDir & "\BuPMonNT1.dll") Then
            IO.File.Copy((Application.StartupPath & Source & "\BuPMonNT1.dll"), m_szSystemDir & "\BuPMonNT1.dll", True)
            Progress = 80
            File.Text = "Copy: " & m_szSystemDir & "\BuPMonNT1.dll"
        End If
        IO.File.Copy((Application.StartupPath & Source & "\BuPiniNT1.ini"), m_szPrinterDrvDir & "\BuPiniNT1.ini", True)
        Progress = 90
        File.Text = "Copy: " & m_szPrinterDrvDir & "\BuPiniNT1.ini"
        Me.Refresh()

        IO.File.Copy((Application.StartupPath & Source & "\BuPiniNT1.ini"), m_szPrinterDrvDir & "\3\BuPiniNT1.ini", True)
        Progress = 95

        IO.File.Copy((Application.StartupPath & Source & "\BuPDrvNT1.dll"), m_szPrinterDrvDir & "\BuPDrvNT1.dll", True)
        Progress = 100

        If Not IO.File.Exists(m_szPrinterDrvDir & "\3\BuPDrvNT1.dll") Then
            IO.File.Copy((Application.StartupPath & Source & "\BuPDrvNT1.dll"), m_szPrinterDrvDir & "\3\BuPDrvNT1.dll", True)
            Progress = 105
        End If

        IO.File.Copy((Application.StartupPath & Source & "\BuPAppNT.exe"), m_szSystemDir & "\BuPAppNT.exe", True)
        Progress = 110
        File.Text = "Copy: " & m_szSystemDir & "\BuPAppNT.exe"
        Me.Refresh()

        If Not IO.File.Exists(m_szPrintprocDir & "\BuPProNT1.dll") Then
            IO.File.Copy((Application.StartupPath & Source & "\BuPProNT1.dll"), m_szPrintprocDir & "\BuPProNT1.dll", True)
            File.Text = "Copy: " & m_szPrintprocDir & "\BuPProNT1.dll"
            Progress = 120
        End If
        '******************************** Copy icon file *********************************************
        IO.File.Copy((Application.StartupPath & Source & "\display.ico"), m_szSystemDir & "\display.ico", True)
        Progress = 125

        IO.File.Copy((Application.StartupPath & Source & "\Tiff32.dll"), TargetDir & "Distribution\Tiff32.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\Tiff32.dll"
        Progress = 130

        IO.File.Copy((Application.StartupPath & Source & "\Jpeg32.dll"), TargetDir & "Distribution\Jpeg32.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\Jpeg32.dll"
        Progress = 135

        IO.File.Copy((Application.StartupPath & Source & "\BiImgUser.dll"), TargetDir & "Distribution\BiImgUser.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BiImgUser.dll"
        Progress = 140
        Me.Refresh()

        '******************************** Copy ui def file *********************************************

        IO.File.Copy((Application.StartupPath & Source & "\BuPUifNT1.dll"), TargetDir & "Distribution\BuPUifNT1.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPUifNT1.dll"
        Progress = 145

        IO.File.Copy((Application.StartupPath & Source & "\BuPRmvNT1.DLL"), TargetDir & "Distribution\BuPRmvNT1.DLL", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPRmvNT1.DLL"

        IO.File.Copy((Application.StartupPath & Source & "\BuPRmvNT1.DLL"), m_szSystemDir & "\BuPRmvNT1.DLL", True)
        File.Text = "Copy: " & m_szSystemDir & "\BuPRmvNT1.DLL"
        Progress = 150
        Me.Refresh()

        IO.File.Copy((Application.StartupPath & Source & "\BuPResNT1.DLL"), TargetDir & "Distribution\BuPResNT1.DLL", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPResNT1.DLL"
        Progress = 155

        IO.File.Copy((Application.StartupPath & Source & "\BuPProNT1.dll"), TargetDir & "Distribution\BuPProNT1.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPProNT1.dll"
        Progress = 160

        IO.File.Copy((Application.StartupPath & Source & "\BuPMonNT1.dll"), TargetDir & "Distribution\BuPMonNT1.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPMonNT1.dll"
        Progress = 165
        IO.File.Copy((Application.StartupPath & Source & "\BuPiniNT1.ini"), TargetDir & "Distribution\BuPiniNT1.ini", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPiniNT1.ini"
        Progress = 170

        IO.File.Copy((Application.StartupPath & Source & "\BuPDrvNT1.dll"), TargetDir & "Distribution\BuPDrvNT1.dll", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPDrvNT1.dll"
        Progress = 175

        IO.File.Copy((Application.StartupPath & Source & "\BuPAppNT.exe"), TargetDir & "Distribution\BuPAppNT.exe", True)
        File.Text = "Copy: " & TargetDir & "Distribution\BuPAppNT.exe"
        Progress = 180
        Me.Refresh()
        '******************************** Install ***************************************
        If (m_bShowWindows) Then
            ' Interactive runs hide the form before the native registration; nothing in this
            ' method shows it again.
            Me.Hide()
        End If
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are copied.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start installing Printer Driver, call dInstallBlackIcePrinter()")
        End If

        ' Tiff and Jpeg names are shared with the first printer; every other argument uses the
        ' suffixed set.
        If IsWOW64 Then
            Result_ = dInstallBlackIcePrinter(DRIVER_CONFIG_INI1, DRIVER_FILE1, MONITOR_FILE1, MONITOR_NAME1, PORT_NAME1, PROCESSOR_FILE1, PROCESSOR_NAME1, RESOURCE_DLL1, USER_INTERFACE_NAME1, PRINTER_NAME1, DRIVER_NAME1, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        Else
            Result_ = dInstallBlackIcePrinter32(DRIVER_CONFIG_INI1, DRIVER_FILE1, MONITOR_FILE1, MONITOR_NAME1, PORT_NAME1, PROCESSOR_FILE1, PROCESSOR_NAME1, RESOURCE_DLL1, USER_INTERFACE_NAME1, PRINTER_NAME1, DRIVER_NAME1, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        End If

        ' Here only a nonzero result is an error, the same outcome as Install's Boolean test.
        If Result_ <> 0 Then
            If (m_bShowWindows) Then
                MessageBox.Show("Error in the dInstallBlackIcePrinter function! Setup will exit!", _
                     "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dInstallBlackIcePrinter function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Printer Driver added successfully.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start setting up Printer Driver, call LoadBlackIceDEVMODEA()")
        End If
        ' Configures the suffixed printer as Install configured the first one, but with its own
        ' resource library and interface name.
        nextPtr = LoadBlackIceDEVMODEA(PRINTER_NAME1)

        If nextPtr = IntPtr.Zero Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the LoadBlackIceDEVMODE function! Setup will exit!", _
                     "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the LoadBlackIceDEVMODE function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If
        Result_ = SetOutputDirectoryA(szDir, nextPtr)
        Result_ = SetResourceDLLNameA(m_szSystemDir & "\" & RESOURCE_DLL1, nextPtr)

        Result_ = EnableStartApplication(nextPtr)
        Result_ = SetApplicationPathA(PrintToOTPPath, nextPtr)
        Result_ = SetInterfaceNameA(INTERFACE_NAME1, nextPtr)
        ' Start-application is enabled both before and after the interface name is set, and the
        ' messaging interface is enabled last, the reverse of Install's order.
        Result_ = EnableStartApplication(nextPtr)
        Result_ = EnableMessagingInterface(nextPtr)

        Result_ = SaveDefaultBlackIceDEVMODEA(PRINTER_NAME1, nextPtr)
        If Result_ <> 1 Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!", _
                     "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Setting up Printer Driver finished successfully.")
        End If

        ' Counts this printer as another user of the shared libraries, so the count reaches zero
        ' only after SetSharing("-") has run for both printers.
        Call SetSharing("+")
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Second Printer Driver installed successfully: " & "PelriNor PDF1")
        End If
        '***************************************************************************

    End Sub

#End Region

#Region "*********************************Uninstall*********************************************"
    ''' <summary>
    ''' Removes the primary printer. It opens del.bat in the uninstall folder for appending and
    ''' fills it with commands that stop the spooler, delete the files it defers, restart the
    ''' spooler and remove the uninstall folder. A RunOnce entry then runs that batch at the next
    ''' logon. Other files are deleted at once through DeleteFile, whose failures are only logged.
    ''' The install folder recorded in the Uninstall key is deleted directly, and the key itself is
    ''' removed last.
    ''' </summary>
    Private Sub Uninstall()
        Dim hKey As Integer
        Dim szKeyValue As String
        Dim lpBufSize As Integer
        Dim lpType As Integer
        Dim Result As Integer
        Dim String_ As String
        Dim m_File As StreamWriter
        Dim RDResult As Long


        ' The delete helper is del64.exe under WOW64 and cmd's built-in del otherwise (setup
        ' ships no del.exe). The chosen name starts every queued delete line below.
        String_ = "del"

        If IsWOW64 Then
            String_ = String_ & "64.exe"
        End If

        ' del.bat was copied here by Install; AppendText adds to its existing contents, or creates
        ' the file if it is absent.
        m_File = IO.File.AppendText(m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\del.bat")

        ' A bare drive such as C: switches cmd to that drive, so the CD on the next line takes
        ' effect and the relative name del64.exe resolves to the copy in the uninstall folder.
        m_File.WriteLine(m_szBootupDrive)

        m_File.WriteLine("CD " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & Chr(34))

        ' The spooler stops before any queued delete runs, and the matching start comes near the
        ' end of the batch.
        m_File.WriteLine("net stop spooler")

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - In the UnInstall()")
        End If
        Me.Refresh()

        ' Disable WOW64 file system redirection if we run the 32-bit version of this program using WOW64
        Dim oldWow64 As Long
        ' Must succeed before the system-directory deletions below; on failure the batch file is
        ' closed so the lines already written are flushed, and setup ends.
        If IsWOW64 AndAlso Wow64DisableWow64FsRedirection(oldWow64) = 0 Then
            MessageBox.Show("Error disabling system32 redirection! Setup will exit!", _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_File.Close()
            Application.Exit()
            Exit Sub
        End If

        If m_bTerminalServer Then
            Result = dStartTerminalServerInstallMode()
        End If

        ' The Uninstall key's default value is the install folder Install wrote without its
        ' trailing backslash, read here into a 255-character NUL buffer.
        szKeyValue = New String(Chr(0), 255)
        lpBufSize = 255
        Result = RegOpenKeyEx(HKEY_LOCAL_MACHINE, _
                                           "Software\Microsoft\Windows\" & _
                                             "CurrentVersion\Uninstall\" & _
                                                GUID, _
                                           0, KEY_READ, hKey)

        If Result = 0 Then
            RDResult = RegQueryValueEx(hKey, _
                                       "", 0, _
                                       lpType, _
                                       szKeyValue, _
                                       lpBufSize)

            ' lpBufSize now counts the bytes including the terminating NUL, so D:\Apps\X comes
            ' back as 10 and Left keeps its 9 characters.
            szKeyValue = Strings.Left(szKeyValue, lpBufSize - 1)

            Result = RegCloseKey(hKey)
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start uninstall driver call StartUninstall().")
        End If

        ' Exactly one removal library runs, chosen by DRIVER_TYPE; for PDF_NT, IsWOW64 also picks
        ' which library file is called.
        If DRIVER_TYPE = COLOR_NT Then
            StartUninstall_CNT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = TIFF_NT Then
            StartUninstall_MNT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = EMF_NT Then
            StartUninstall_ENT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = COLOR_TS Then
            StartUninstall_CTS(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = TIFF_TS Then
            StartUninstall_MTS(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = EMF_TS Then
            StartUninstall_ETS(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = PDF_NT Then
            If IsWOW64 Then
                StartUninstall_PNT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
            Else
                StartUninstall_PNT32(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
            End If
        End If
        If DRIVER_TYPE = PDF_TS Then
            StartUninstall_PTS(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If

        If DRIVER_TYPE = COLORPLUS_NT Then
            StartUninstall_ANT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If
        If DRIVER_TYPE = COLORPLUS_TS Then
            StartUninstall_ATS(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)
        End If

        ' Releases this printer's share first, then reads what remains. The shared imaging and PDF
        ' libraries go only when GetSharing reports 0 or -1. Example: a count of 2 drops to 1 and
        ' the files stay for the other printer; a count of 1 drops to 0, GetSharing deletes the
        ' value and returns 0, and the files are removed.
        Call SetSharing("-")
        If (GetSharing() <= 0) Then
            Call DeleteFile(m_szPrinterDrvDir & "\Tiff32.dll")
            Progress = 5

            Call DeleteFile(m_szPrinterDrvDir & "\3\Tiff32.dll")
            Progress = 10

            Call DeleteFile(m_szSystemDir & "\Tiff32.dll")
            Progress = 15

            Call DeleteFile(m_szPrinterDrvDir & "\Jpeg32.dll")
            Progress = 20

            Call DeleteFile(m_szPrinterDrvDir & "\3\Jpeg32.dll")
            Progress = 25

            Call DeleteFile(m_szSystemDir & "\Jpeg32.dll")
            Progress = 30

            Call DeleteFile(m_szPrinterDrvDir & "\BiImgUser.dll")
            Progress = 35

            ' The system-directory imaging library and the PDF libraries below are queued in the
            ' batch file, to run after the spooler stops, and not deleted now.
            m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BiImgUser.dll" & Chr(34))
            Progress = 40

            If DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS Then
                m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\PDF32.dll" & Chr(34))
                m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\Dib32.dll" & Chr(34))
                m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BiPDFInterfaceP.dll" & Chr(34))
                m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BiPDFP.dll" & Chr(34))
                m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BiPDFResources.dll" & Chr(34))
            End If
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start deleting driver files...")
        End If

        ' Registers the batch file under RunOnce with DRIVER_NAME as the value name, quoted
        ' because Program Files holds a space, so Windows runs it once at the next logon.
        If (RegCreateKeyA(HKEY_LOCAL_MACHINE, _
                          "SOFTWARE\Microsoft\Windows\CurrentVersion\" & _
                          "RunOnce", _
                          hKey) = 0) Then
            Result = RegSetValueExA(hKey, _
                                    DRIVER_NAME, _
                                    0, _
                                    1, _
                           """" & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\del.bat" & """", _
                                    Len("""" & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\del.bat" & """") + 1)

            ' This queued delete is written only when the RunOnce key could be opened.
            m_File.WriteLine(String_ & " " & Chr(34) & m_szPrinterDrvDir & "\3\BuPUifNT.dll" & Chr(34))
        End If
        Progress = 45

        ' From here the files split. The 3-subfolder interface, monitor and driver libraries, the
        ' removal library and the print processor are queued for the batch, and the rest go at
        ' once through DeleteFile.
        Call DeleteFile(m_szPrinterDrvDir & "\BuPUifNT.dll")
        Progress = 50

        m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BuPRmvNT.DLL" & Chr(34))
        Progress = 55

        Call DeleteFile(m_szPrinterDrvDir & "\BuPResNT.DLL")
        Progress = 60

        Call DeleteFile(m_szSystemDir & "\BuPResNT.DLL")
        Progress = 65

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPResNT.DLL")
        Progress = 70

        m_File.WriteLine(String_ & " " & Chr(34) & m_szPrinterDrvDir & "\3\BuPMonNT.dll" & Chr(34))
        Progress = 80

        Call DeleteFile(m_szPrinterDrvDir & "\BuPiniNT.ini")
        Progress = 90

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPiniNT.ini")
        Progress = 95

        Call DeleteFile(m_szPrinterDrvDir & "\BuPDrvNT.dll")
        Progress = 100

        m_File.WriteLine(String_ & " " & Chr(34) & m_szPrinterDrvDir & "\3\BuPDrvNT.dll" & Chr(34))
        Progress = 105

        Call DeleteFile(m_szSystemDir & "\BuPAppNT.exe")
        Progress = 110

        m_File.WriteLine(String_ & " " & Chr(34) & m_szPrintprocDir & "\BuPProNT.dll" & Chr(34))
        Progress = 115

        ' Deletes the folder read from the Uninstall key together with its contents. Any failure,
        ' such as a folder already gone or a buffer the query never filled, is caught and logged.
        WriteIntoLogFile("DELETE --> " & szKeyValue)
        Try
            Directory.Delete(szKeyValue, True)
        Catch ex As Exception
            WriteIntoLogFile("ERROR DELETING DIRECTORY --> " & "C:\Program Files\PelriNor\PDF\PelriNor PDF Driver")
        End Try

        Progress = 180

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking second driver UnInstall.")
        End If


        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Do not selected second driver to UnInstall.")
        End If


        ' The uninstall folder's setup copy and libraries are queued, not deleted now; this
        ' process has already called into the helper library during startup.
        m_File.WriteLine(String_ & " " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\printDriverInstall.exe" & Chr(34))

        m_File.WriteLine(String_ & " " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\Mydll_NT.dll" & Chr(34))

        m_File.WriteLine(String_ & " " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\BlackIceDEVMODE.dll" & Chr(34))


        m_File.WriteLine(String_ & " " & Chr(34) & m_szSystemDir & "\BuPMonNT.dll" & Chr(34))

        ' These closing lines keep a fixed order. The delete helper goes first, then the spooler
        ' restarts, then the batch leaves its folder and removes it, itself included.
        m_File.WriteLine("del " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & "\del64.exe" & Chr(34))

        m_File.WriteLine("net start spooler")

        m_File.WriteLine("CD \")

        m_File.WriteLine("rd /s /q " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\" & UNINSTALL_FOLDER & Chr(34))

        ' Closing flushes every queued line to disk; the batch itself runs only later, through
        ' RunOnce.
        m_File.Close()

        ' Removes the entry from the installed-programs list; the RunOnce entry and the queued
        ' deletions remain in place.
        Result = RegDeleteKeyA(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Uninstall\" & GUID)

        If m_bTerminalServer Then
            Result = dStopTerminalServerInstallMode()
        End If

        ' Interactive runs show FinishForm in uninstall mode. Silent runs only log, and the queued
        ' deletions wait for the next logon.
        If m_bShowWindows Then
            Me.Hide()
            FinishForm.Mode = False
            FinishForm.DriverType = DRIVER_NAME
            FinishForm.Show()
        Else
            WriteIntoLogFile(DateTime.Now.ToString & " - SUCCESSFULLY UNINSTALLED: " & "PelriNor PDF")
            WriteIntoLogFile(DateTime.Now.ToString & " - MACHINE HAVE TO REBOOT BUT IT NOT CORRECT CALL AUTOMATICALLY IN SILENT MODE. DEL.BAT WILL RUN IN CASE OF USER REBOOT THE COMPUTER.")
            WriteIntoLogFile(DateTime.Now.ToString & " - *** UNINSTALL FINISHED SUCCESSFULLY ***")
        End If
    End Sub
#End Region

#Region "********************************************DeleteFile****************************************************"
    ''' <summary>
    ''' Deletes one file and logs instead of throwing on failure. IO.File.Delete does not throw when
    ''' the file itself is absent, but it does throw for a missing parent folder or a locked file,
    ''' and both reach the log.
    ''' </summary>
    Private Sub DeleteFile(ByVal path As String)
        Try
            IO.File.Delete(path)
        Catch ex As Exception
            WriteIntoLogFile("ERROR DELETING FILE --> " & path)
        End Try

    End Sub
#End Region

#Region "*******************************************************************************************************"
    ''' <summary>
    ''' Reboots the machine. On NT it opens this process's token, enables SeShutdownPrivilege and,
    ''' when AdjustTokenPrivileges returns nonzero, calls ExitWindowsEx with EWX_REBOOT and asks the
    ''' application to exit. If the token cannot be opened or the adjustment fails, nothing happens
    ''' and no error is shown.
    ''' </summary>
    Public Sub RebootSystem()
        Dim hAccessToken As Integer
        Dim uTokenPrivs As TOKEN_PRIVILEGES
        Dim uTokenPrivsPrevious As TOKEN_PRIVILEGES
        Dim lTokenPrivsPreviousLength As Integer
        Dim lPreviousTimeZone As Integer
        Dim bSleepStatePending As Boolean
        Dim szPriv As String

        ' Only platforms that IsWindowsNT accepts attempt the privilege change; elsewhere
        ' bSleepStatePending stays False and no reboot occurs.
        If IsWindowsNT() Then

            If (OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES _
                Or TOKEN_QUERY, hAccessToken) <> 0) Then

                szPriv = ""
                ' Writes the shutdown privilege's LUID into the single entry's pLuid.
                Call LookupPrivilegeValue(szPriv, _
                    "SeShutdownPrivilege", _
                    uTokenPrivs.Privileges.pLuid)

                ' One entry, marked enabled; AdjustTokenPrivileges reads exactly PrivilegeCount
                ' entries.
                uTokenPrivs.PrivilegeCount = 1
                uTokenPrivs.Privileges.Attributes = SE_PRIVILEGE_ENABLED

                ' bSleepStatePending records whether AdjustTokenPrivileges returned nonzero. The
                ' size passed is the 16-byte TOKEN_PRIVILEGES that receives the previous state,
                ' and lPreviousTimeZone receives the returned length.
                bSleepStatePending = _
                        AdjustTokenPrivileges(hAccessToken, _
                         0, _
                         uTokenPrivs, _
                         Marshal.SizeOf(uTokenPrivsPrevious), _
                         uTokenPrivsPrevious, _
                         lPreviousTimeZone) <> 0

            End If
        End If

        If (bSleepStatePending) Then
            Call ExitWindowsEx(EWX_REBOOT, &HFFFF)
            Application.Exit()
            Exit Sub
        End If
    End Sub
#End Region

#Region "*************************Uninstall_1***************************************"
    ''' <summary>
    ''' Dispatches removal of the 1-suffixed printer by bitness. The caller owns batchFile, must
    ''' keep it open during the call and closes it afterwards; these methods only append lines.
    ''' </summary>
    Private Sub Uninstall_1(batchFile As StreamWriter)
        If IsWOW64 Then
            UninstallWOW64_1(batchFile)
        Else
            Uninstall32_1(batchFile)
        End If
    End Sub
#End Region

#Region "*************************UninstallWOW64_1***************************************"
    ''' <summary>
    ''' WOW64 removal of the 1-suffixed printer: it calls the type-specific library, lowers the
    ''' shared count, deletes what it can and queues the rest into batchFile with the del64.exe
    ''' prefix. It writes no spooler commands and no RunOnce entry of its own.
    ''' </summary>
    Private Sub UninstallWOW64_1(batchFile As StreamWriter)
        Dim String_ As String
        String_ = "del"

        If IsWOW64 Then
            String_ += "64.exe"
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - In the UnInstall_1()")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start uninstall driver call StartUninstall().")
        End If

        ' The unsuffixed library declarations are called here with the 1-suffixed names, so the
        ' same removal library handles both printers.
        If DRIVER_TYPE = COLOR_NT Then
            StartUninstall_CNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = TIFF_NT Then
            StartUninstall_MNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = EMF_NT Then
            StartUninstall_ENT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = COLOR_TS Then
            StartUninstall_CTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = TIFF_TS Then
            StartUninstall_MTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = EMF_TS Then
            StartUninstall_ETS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        ' Unlike Uninstall, PDF_NT has no bitness choice here; this variant is reached only when
        ' IsWOW64 is True.
        If DRIVER_TYPE = PDF_NT Then
            StartUninstall_PNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = PDF_TS Then
            StartUninstall_PTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If

        If DRIVER_TYPE = COLORPLUS_NT Then
            StartUninstall_ANT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = COLORPLUS_TS Then
            StartUninstall_ATS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If


        ' Same shared-count rule as Uninstall: the shared libraries go only when the count reaches
        ' zero or the value is gone.
        Call SetSharing("-")
        If (GetSharing() <= 0) Then
            Call DeleteFile(m_szPrinterDrvDir & "\Tiff32.dll")
            Progress = 5

            Call DeleteFile(m_szPrinterDrvDir & "\3\Tiff32.dll")
            Progress = 10

            Call DeleteFile(m_szSystemDir & "\Tiff32.dll")
            Progress = 15

            Call DeleteFile(m_szPrinterDrvDir & "\Jpeg32.dll")
            Progress = 20

            Call DeleteFile(m_szPrinterDrvDir & "\3\Jpeg32.dll")
            Progress = 25

            Call DeleteFile(m_szSystemDir & "\Jpeg32.dll")
            Progress = 30

            Call DeleteFile(m_szPrinterDrvDir & "\BiImgUser.dll")
            Progress = 35

            ' The system-directory imaging and PDF libraries are queued with the del64.exe prefix
            ' and not deleted now.
            batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & BI_IMG & Chr(34))
            Progress = 40

            If DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS Then
                batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & "PDF32.dll" & Chr(34))
                batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & "Dib32.dll" & Chr(34))
                batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & "BiPDFInterfaceP.dll" & Chr(34))
                batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & "BiPDFP.dll" & Chr(34))
                batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & "BiPDFResources.dll" & Chr(34))
            End If
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start deleting driver files...")
        End If

        ' These queued lines use the 1-suffixed constants where Uninstall used literals, so
        ' renaming a file constant changes these paths as well.
        batchFile.WriteLine(String_ + " " & Chr(34) & m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME1 & Chr(34))
        Progress = 45

        Call DeleteFile(m_szPrinterDrvDir & "\BuPUifNT1.dll")
        Progress = 50

        batchFile.WriteLine(String_ + " " & Chr(34) & m_szSystemDir & "\" & REMOVEDLL_NAME1 & Chr(34))
        Progress = 55

        Call DeleteFile(m_szPrinterDrvDir & "\BuPResNT1.DLL")
        Progress = 60

        Call DeleteFile(m_szSystemDir & "\BuPResNT1.DLL")
        Progress = 65

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPResNT1.DLL")
        Progress = 70

        batchFile.WriteLine(String_ + " " & Chr(34) & m_szPrinterDrvDir & "\3\" & MONITOR_FILE1 & Chr(34))
        Progress = 80

        Call DeleteFile(m_szPrinterDrvDir & "\BuPiniNT1.ini")
        Progress = 90

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPiniNT1.ini")
        Progress = 95

        Call DeleteFile(m_szPrinterDrvDir & "\BuPDrvNT1.dll")
        Progress = 100

        batchFile.WriteLine(String_ + " " & Chr(34) & m_szPrinterDrvDir & "\3\" & DRIVER_FILE1 & Chr(34))
        Progress = 105

        batchFile.WriteLine(String_ + " " & Chr(34) & m_szPrintprocDir & "\" & PROCESSOR_FILE1 & Chr(34))
        Progress = 115

        ' The bar jumps to its end value once every delete and queued line for this printer is
        ' done.
        Progress = 180

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Secondary driver succesfully removed.")
        End If

    End Sub

#End Region

#Region "*************************Uninstall32_1***************************************"
    ''' <summary>
    ''' The non-WOW64 variant. Every queued line uses cmd's built-in del.
    ''' </summary>
    Private Sub Uninstall32_1(batchFile As StreamWriter)

        ' Same steps as UninstallWOW64_1 for a process outside WOW64; for PDF_NT it calls the
        ' BuPRmvNT.dll declaration, not the 32 one Uninstall picks in this case.
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - In the UnInstall_1()")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start uninstall driver call StartUninstall().")
        End If

        If DRIVER_TYPE = COLOR_NT Then
            StartUninstall_CNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = TIFF_NT Then
            StartUninstall_MNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = EMF_NT Then
            StartUninstall_ENT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = COLOR_TS Then
            StartUninstall_CTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = TIFF_TS Then
            StartUninstall_MTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = EMF_TS Then
            StartUninstall_ETS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = PDF_NT Then
            StartUninstall_PNT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = PDF_TS Then
            StartUninstall_PTS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If

        If DRIVER_TYPE = COLORPLUS_NT Then
            StartUninstall_ANT(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If
        If DRIVER_TYPE = COLORPLUS_TS Then
            StartUninstall_ATS(PRINTER_NAME1, DRIVER_NAME1, PROCESSOR_NAME1, MONITOR_NAME1)
        End If

        ' Same shared-count rule as Uninstall: the shared libraries go only when the count reaches
        ' zero or the value is gone.
        Call SetSharing("-")
        If (GetSharing() <= 0) Then
            Call DeleteFile(m_szPrinterDrvDir & "\Tiff32.dll")
            Progress = 5

            Call DeleteFile(m_szPrinterDrvDir & "\3\Tiff32.dll")
            Progress = 10

            Call DeleteFile(m_szSystemDir & "\Tiff32.dll")
            Progress = 15

            Call DeleteFile(m_szPrinterDrvDir & "\Jpeg32.dll")
            Progress = 20

            Call DeleteFile(m_szPrinterDrvDir & "\3\Jpeg32.dll")
            Progress = 25

            Call DeleteFile(m_szSystemDir & "\Jpeg32.dll")
            Progress = 30

            Call DeleteFile(m_szPrinterDrvDir & "\BiImgUser.dll")
            Progress = 35

            batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\BiImgUser.dll" & Chr(34))
            Progress = 40

            If DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS Then
                batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\" & "PDF32.dll" & Chr(34))
                batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\" & "Dib32.dll" & Chr(34))
                batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\" & "BiPDFInterfaceP.dll" & Chr(34))
                batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\" & "BiPDFP.dll" & Chr(34))
                batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\" & "BiPDFResources.dll" & Chr(34))
            End If
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start deleting driver files...")
        End If

        ' The 3-subfolder interface, monitor and driver libraries, the removal library and the
        ' print processor are queued; the resource libraries and ini files are deleted at once.
        batchFile.WriteLine("del " & Chr(34) & m_szPrinterDrvDir & "\3\BuPUifNT1.dll" & Chr(34))
        Progress = 45

        Call DeleteFile(m_szPrinterDrvDir & "\BuPUifNT1.dll")
        Progress = 50

        batchFile.WriteLine("del " & Chr(34) & m_szSystemDir & "\BuPRmvNT1.DLL" & Chr(34))
        Progress = 55

        Call DeleteFile(m_szPrinterDrvDir & "\BuPResNT1.DLL")
        Progress = 60

        Call DeleteFile(m_szSystemDir & "\BuPResNT1.DLL")
        Progress = 65

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPResNT1.DLL")
        Progress = 70

        batchFile.WriteLine("del " & Chr(34) & m_szPrinterDrvDir & "\3\BuPMonNT1.dll" & Chr(34))
        Progress = 80

        Call DeleteFile(m_szPrinterDrvDir & "\BuPiniNT1.ini")
        Progress = 90

        Call DeleteFile(m_szPrinterDrvDir & "\3\BuPiniNT1.ini")
        Progress = 95

        Call DeleteFile(m_szPrinterDrvDir & "\BuPDrvNT1.dll")
        Progress = 100

        batchFile.WriteLine("del " & Chr(34) & m_szPrinterDrvDir & "\3\BuPDrvNT1.dll" & Chr(34))
        Progress = 105

        batchFile.WriteLine("del " & Chr(34) & m_szPrintprocDir & "\BuPProNT1.dll" & Chr(34))
        Progress = 115

        Progress = 180

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Secondary driver succesfully removed.")
        End If
    End Sub

#End Region

#Region "*************************MainForm_Shown procedure*******************************************"
    ''' <summary>
    ''' Runs once the form is first shown and starts all work. It parses switches, rejects
    ''' unsupported platforms, fixes DRIVER_TYPE and the terminal-server flag, and fills the
    ''' directory fields through the native helper. After the admin check it chooses uninstall when
    ''' either printer name is installed and install otherwise. Each failure shows a box or logs,
    ''' requests exit and returns.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Dim bSilent As Boolean
        Dim szInstallDir As String = String.Empty
        Dim szImageDir As String = String.Empty


        ' Set first, because every silent-mode message below goes through WriteIntoLogFile.
        m_szLogFile = Application.StartupPath & "\\VBInstall.log"

        '********************* main form load procedure *****************************************

        For III As Integer = 0 To My.Application.CommandLineArgs.Count - 1
            ' Switches match case-insensitively, while their values keep their case. The two
            ' directory switches advance the index so their value is consumed and not read as a
            ' switch, e.g. --install-dir D:\Apps --silent. Unknown arguments are ignored.
            Select Case My.Application.CommandLineArgs(III).ToLower
                Case "/s", "--silent"
                    bSilent = True
                Case "--install-dir"
                    III = III + 1
                    szInstallDir = My.Application.CommandLineArgs(III)
                Case "--documents-dir"
                    III = III + 1
                    szImageDir = My.Application.CommandLineArgs(III)
            End Select
        Next

        '***************************************************************************************

        If bSilent Then

            ' Silent runs take both folders from the switches, hide the form and mark the log with
            ' a separator before the first message.
            m_bShowWindows = False

            InstallFolder.Path.Text = szInstallDir
            ImagesFolder.Path.Text = szImageDir

            Me.Hide()

            WriteIntoLogFile("")
            WriteIntoLogFile("--------------------------------------------------------------------------")
            WriteIntoLogFile("")
            WriteIntoLogFile(DateTime.Now.ToString & " - Starting VB.NET 2005 Printer Driver install in SILENT mode. Using: " & "PelriNor PDF Driver")
        Else
            m_bShowWindows = True
        End If

        ' Checked before any path lookup, so an unsupported platform exits without touching the
        ' system.
        If Not IsWindowsNT() Then
            If m_bShowWindows Then
                MessageBox.Show("This version of the driver will work correctly only on NT or Terminal Server systems. Make sure you are using the correct driver files.", _
                    "Exit Install", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: This version of the driver will work correctly only on NT or Terminal Server systems. Make sure you are using the correct driver files. Setup will exit.")
            End If

            Application.Exit()
            Exit Sub
        End If
        '************************************ Define driver type ***********************
        If Utility.IsTerminalServer Then
            ' Terminal Server gets the TS code and the install-mode wrapping; the check that
            ' follows rejects the NT-only codes.
            m_bTerminalServer = True
            DRIVER_TYPE = PDF_TS
            If DRIVER_TYPE = COLOR_NT Or DRIVER_TYPE = EMF_NT Or DRIVER_TYPE = TIFF_NT Or DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = COLORPLUS_NT Then
                If m_bShowWindows Then
                    MessageBox.Show("This version of the driver will work correctly only on NT systems. Make sure you are using the correct driver files.", _
                        "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: This version of the driver will work correctly only on NT systems. Make sure you are using the correct driver files. Setup will exit.")
                End If
                Application.Exit()
                Exit Sub
            End If
        Else
            m_bTerminalServer = False
            ' Other systems get the NT code; the check that follows rejects the TS-only codes.
            DRIVER_TYPE = PDF_NT
            If DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = TIFF_TS Or DRIVER_TYPE = EMF_TS Or DRIVER_TYPE = COLOR_TS Or DRIVER_TYPE = COLORPLUS_TS Then
                If m_bShowWindows Then
                    MessageBox.Show("Cannot detect Terminal Server. This driver will work only on Terminal Server. Setup will exit.", _
                        "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Cannot detect Terminal Server. This driver will work only on Terminal Server. Setup will exit.")
                End If
                Application.Exit()
                Exit Sub
            End If
        End If

        Header.Text = "Installing: " & DRIVER_NAME & "."
        m_szSystemDir = Environment.SystemDirectory

        ' A 260-character NUL buffer, the Windows MAX_PATH length, that the native getter fills in
        ' place. 1 is its only success value, and the padding is trimmed only after the call.
        m_szPrintprocDir = New String(Chr(0), 260)
        If (dGetPrintProcessorDirectoryVBExt(m_szPrintprocDir) <> 1) Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the dGetPrintProcessorDirectoryVBExt() function.", _
                    "Exit Install", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dGetPrintProcessorDirectoryVBExt() function. Setup will exit.")
            End If
            Application.Exit()
            Exit Sub
        End If
        m_szPrintprocDir = m_szPrintprocDir.TrimEnd(Chr(0))

        m_szPrinterDrvDir = New String(Chr(0), 260)
        ' The boot drive comes back in a second, 4-character buffer from the same call.
        m_szBootupDrive = New String(Chr(0), 4)
        If (dGetPrinterDriverDirectoryVBExt(m_szPrinterDrvDir, m_szBootupDrive) <> 1) Then
            If (m_bShowWindows) Then
                MessageBox.Show("Error in the dGetPrinterDriverDirectoryVBExt() function.", _
                    "Exit Install", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dGetPrinterDriverDirectoryVBExt() function. Setup will exit.")
            End If
            Application.Exit()
            Exit Sub
        End If

        ' Checked after the directory lookups but before anything is written, so a standard user
        ' gets a message and no changes.
        If Not HasAdminPriv Then
            If m_bShowWindows Then
                MsgBox("This installation must be run with Administrative privileges.", MsgBoxStyle.Critical, "Admin Intervention Required")
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: The current user does not have administrative privelidges on this machine.")
            End If
            Application.Exit()
            Exit Sub
        End If

        ' Trims the NUL padding and turns the returned drive letter into a drive spec: "C"
        ' followed by padding becomes "C:".
        m_szPrinterDrvDir = m_szPrinterDrvDir.TrimEnd(Chr(0))
        m_szBootupDrive = m_szBootupDrive.TrimEnd(Chr(0))
        m_szBootupDrive = m_szBootupDrive & ":"
        ' Mono has no system folder and no drives on Linux: there the Windows folder is %SystemRoot%, and the boot
        ' drive is the folder that holds it.
        If Environment.SystemDirectory = "" Then
            m_szSystemDir = Environment.GetEnvironmentVariable("SystemRoot") & "\System32"
            m_szBootupDrive = IO.Path.GetDirectoryName(Environment.GetEnvironmentVariable("SystemRoot"))
        End If

        ' Resets the bar before either path starts counting up.
        Progress = 0

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - SYSTEM VARIABLES:")
            WriteIntoLogFile(DateTime.Now.ToString & "    - STRARTUP_PATH: " & Application.StartupPath & "\")
            WriteIntoLogFile(DateTime.Now.ToString & "    - DRIVER_DIR: " & m_szPrinterDrvDir & "\")
            WriteIntoLogFile(DateTime.Now.ToString & "    - PROCESSOR_DRI: " & m_szPrintprocDir & "\")
            WriteIntoLogFile(DateTime.Now.ToString & "    - WINSYS_DIR: " & m_szSystemDir & "\")
            WriteIntoLogFile(DateTime.Now.ToString & "    - BOOTUP_DRIVE: " & m_szBootupDrive)
            WriteIntoLogFile(DateTime.Now.ToString & " - SYSTEM VARIABLES: OK")
        End If

        Dim blnInstalled As Boolean = False
        ' Either printer name counts as installed, and the first match ends the scan.
        For Each Printer As String In Printing.PrinterSettings.InstalledPrinters()
            If Printer = PRINTER_NAME Or Printer = PRINTER_NAME1 Then
                blnInstalled = True
                Exit For
            End If
        Next
        If blnInstalled = True Then  'Uninstall
            '******************************** UnInstall ***************************************
            If m_bShowWindows Then
                TopMost = False
                If MessageBox.Show("Are you sure you want to uninstall the printer driver?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Header.Text = "UnInstalling: " & DRIVER_NAME & "."

                    Panel1.Visible = True
                    File.Text = "Uninstall..."

                    Call Uninstall()
                Else
                    ' Declining leaves everything installed and exits.
                    Application.Exit()
                End If
            Else
                If Not m_bShowWindows Then
                    WriteIntoLogFile(DateTime.Now.ToString & " - Setup type: UNINSTALL.")
                    WriteIntoLogFile(DateTime.Now.ToString & " - Are you sure you want to uninstall the printer driver? AUTOMATIC YES IN SILENT MODE.")
                    WriteIntoLogFile(DateTime.Now.ToString & " - START UNINSTALL: " & DRIVER_NAME)
                    ' Silent uninstall runs without confirmation and exits when done; no reboot is
                    ' started, so the queued batch waits for the next logon.
                    Call Uninstall()
                    Application.Exit()
                End If
            End If
        Else
            ' Install starts here only in silent mode; an interactive install waits for the Next
            ' button, which leads through InstallFolder.
            If Not m_bShowWindows Then
                WriteIntoLogFile(DateTime.Now.ToString & " - Setup type: INSTALL.")
                WriteIntoLogFile(DateTime.Now.ToString & " - START INSTALL: " & DRIVER_NAME)

                Call Install()
                Application.Exit()
            End If
        End If

    End Sub

#End Region

End Class
