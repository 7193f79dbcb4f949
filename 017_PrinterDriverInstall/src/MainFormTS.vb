Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

''' <summary>
''' Setup form for the PDF printer on Terminal Server, covering install, uninstall and reboot. The
''' printer, driver, monitor, port and processor names are passed to the native install and remove
''' DLLs, so a change to one must be made everywhere it is used.
''' </summary>
Public Class MainFormTS


    ''' <summary>
    ''' Two 32-bit halves, low then high, give the 8-byte LUID layout that LookupPrivilegeValue
    ''' fills.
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
    ''' Matches TOKEN_PRIVILEGES with room for exactly one privilege.
    ''' </summary>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim Privileges As LUID_AND_ATTRIBUTES
    End Structure

    ''' <summary>
    ''' OpenProcessToken needs both of these rights, combined with Or, to adjust and read
    ''' privileges.
    ''' </summary>
    Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    Private Const TOKEN_QUERY As Integer = &H8
    Private Const SE_PRIVILEGE_ENABLED As Long = &H2
    Private Const EWX_LOGOFF As Integer = &H0
    Private Const EWX_SHUTDOWN As Integer = &H1
    Private Const EWX_REBOOT As Integer = &H2
    Private Const EWX_FORCE As Integer = &H4

    'Driver types
    Private Const COLOR_NT As Integer = 0
    ''' <summary>
    ''' These values are passed to the native installer as PrinterType and pick the remove DLL in
    ''' Uninstall. Each type must keep its number.
    ''' </summary>
    Private Const EMF_NT As Integer = 2
    Private Const TIFF_NT As Integer = 1
    Private Const PDF_NT As Integer = 6
    Private Const COLOR_TS As Integer = 3
    Private Const EMF_TS As Integer = 5
    Private Const PDF_TS As Integer = 7
    Private Const TIFF_TS As Integer = 4
    Private Const COLORPLUS_NT As Integer = 8
    Private Const COLORPLUS_TS As Integer = 9

    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function LookupPrivilegeValue Lib "advapi32.dll" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LARGE_INTEGER) As Integer
    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal TokenHandle As Integer, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As Integer) As Integer
    Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReserved As Integer) As Integer

    '-------------------------------------------------------
    'Simulate File System Redirection for Wow64
    Private Declare Function Wow64DisableWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long

    '------------------------------------------------------
    '------------------------------------------------------
    '64 BIT DLL

    'Retrieves the path of print processor directory on the system.
    'Return Value
    'Returns 1 if the function succeeds, otherwise 0. 
    Private Declare Function dGetPrintProcessorDirectoryVBExt Lib "Mydll_TS.dll" (ByVal szValue As String) As Integer

    'Retrieves the path of printer drivers directory on the system.
    'Return Value
    'Returns 1 if the function succeeds, otherwise 0.
    Private Declare Function dGetPrinterDriverDirectoryVBExt Lib "Mydll_TS.dll" (ByVal param As String, ByVal bootdir As String) As Integer

    'Installer function, which will install the driver and other components.
    'Return Value
    'Returns 0 if the function succeeds, otherwise 1.
    Private Declare Function dInstallBlackIcePrinter Lib "Mydll_TS.dll" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer


    '------------------------------------------------------
    '------------------------------------------------------
    '32 BIT DLL

    'Retrieves the path of print processor directory on the system.
    'Return Value
    'Returns 1 if the function succeeds, otherwise 0. 
    Private Declare Function dGetPrintProcessorDirectoryVBExt32 Lib "Mydll_TS32.dll" Alias "dGetPrintProcessorDirectoryVB" (ByVal szValue As String) As Integer

    'Retrieves the path of printer drivers directory on the system.
    'Return Value
    'Returns 1 if the function succeeds, otherwise 0.
    Private Declare Function dGetPrinterDriverDirectoryVBExt32 Lib "Mydll_TS32.dll" Alias "dGetPrinterDriverDirectoryVB" (ByVal param As String, ByVal bootdir As String) As Integer

    'Installer function, which will install the driver and other components.
    'Return Value
    'Returns 0 if the function succeeds, otherwise 1.
    Private Declare Function dInstallBlackIcePrinter32 Lib "Mydll_TS32.dll" Alias "dInstallBlackIcePrinter" (ByVal Color_DRIVER_CONFIG_INI As String, ByVal Color_DRIVER_FILE As String, ByVal Color_MONITOR_FILE As String, ByVal Color_MONITOR_NAME As String, ByVal Color_PORT_NAME As String, ByVal Color_PROCESSOR_FILE As String, ByVal Color_PROCESSOR_NAME As String, ByVal Color_RESOURCE_DLL As String, ByVal Color_USER_INTERFACE_NAME As String, ByVal Color_PRINTER_NAME As String, ByVal Color_DRIVER_NAME As String, ByVal Color_TIFF_DLL As String, ByVal Color_JPEG_DLL As String, ByVal PrinterType As Integer) As Integer

    '------------------------------------------------------


    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegDeleteKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String) As Integer
    ''' <summary>
    ''' The "A" entry points take ANSI strings. lpData is passed ByVal As String, so the caller must
    ''' pass a preallocated buffer with its size in lpcbData.
    ''' </summary>
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCreateKeyA Lib "advapi32.dll" (ByVal hKey As Integer, ByVal path As String, ByRef PHKEY As Integer) As Integer
    Private Declare Function RegSetValueExA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    Private Declare Function RegDeleteValueA Lib "advapi32" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer

    ''' <summary>
    ''' Returns the handle that every setter below needs, or zero on failure.
    ''' </summary>
    Private Declare Function LoadBlackIceDEVMODEA Lib "BlackIceDEVMODETS.dll" (ByVal pName As String) As IntPtr
    'Sets the output directory to the App.
    'The output directory will be written to many files for the App's configuration.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function SetOutputDirectoryA Lib "BlackIceDEVMODETS.dll" (ByVal OutputDir As String, ByVal pHandle As IntPtr) As Integer

    'Sets the resource DLL name which will be written to many files for the App's configuration.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function SetResourceDLLNameA Lib "BlackIceDEVMODETS.dll" (ByVal ResourceDLL As String, ByVal pHandle As IntPtr) As Integer

    'Enables running an App after the printer starts and sends data to the spooler.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function EnableStartApplication Lib "BlackIceDEVMODETS.dll" (ByVal pHandle As IntPtr) As Integer

    'Disables running an App after the printer starts and sends data to the spooler.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function DisableStartApplication Lib "BlackIceDEVMODETS.dll" (ByVal pHandle As IntPtr) As Integer

    'Sets the full path of the App to start after the printer started and sends data to the spooler.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function SetApplicationPathA Lib "BlackIceDEVMODETS.dll" (ByVal StartApp As String, ByVal pHandle As IntPtr) As Integer

    'Sets the name of the global interface. Only one interface can be set. the Interface will receive messages from the spooler.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function SetInterfaceNameA Lib "BlackIceDEVMODETS.dll" (ByVal InterfaceName As String, ByVal pHandle As IntPtr) As Integer

    'Enables the interface to send messages to the spooler.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function EnableMessagingInterface Lib "BlackIceDEVMODETS.dll" (ByVal pHandle As IntPtr) As Integer

    'Saves the changes that the user made in the Driver User Interface.
    'Return Value
    'Returns 1 if the function succeeds otherwise 0.
    Private Declare Function SaveDefaultBlackIceDEVMODEA Lib "BlackIceDEVMODETS.dll" (ByVal pName As String, ByVal pHandle As IntPtr) As Integer

    ''' <summary>
    ''' All of these bind the same StartUninstall export from different DLLs. A Declare is resolved
    ''' on its first call, so only the DLL for the type in use must be present; for PDF_TS that is
    ''' BuPRmvTS.dll.
    ''' </summary>
    Private Declare Function StartUninstall_CNT Lib "BuCRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ENT Lib "BuERmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_PNT Lib "BuPRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_MNT Lib "BuMRmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ANT Lib "BuARmvNT.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer

    Private Declare Function StartUninstall_CTS Lib "BuCRmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ETS Lib "BuERmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_PTS Lib "BuPRmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_MTS Lib "BuMRmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer
    Private Declare Function StartUninstall_ATS Lib "BuARmvTS.dll" Alias "StartUninstall" (ByVal PRINTER_NAME As String, ByVal DRIVER_NAME As String, ByVal PROCESSOR_NAME As String, ByVal MONITOR_NAME As String) As Integer

    ' 1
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

#Region "Global constants (TERMINAL SERVER COLOR VERSION)"

    'Current installer source
    Private Source As String = ("\Terminal Server ")

#Region "DRIVER FILES and DETAILS OF THE FIRST DRIVER (TERMINAL SERVER COLOR VERSION)"

    'File name of the driver's configuration file
    Const DRIVER_CONFIG_INI As String = "BuPIniTS.ini"
    'File name of the driver's file
    Const DRIVER_FILE As String = "BuPDrvTS.dll"
    'Printer driver's name
    Const DRIVER_NAME As String = "PelriNor PDF Driver TS"
    'The install directory's name to which the App will be installed.
    Const FOLDER_NAME As String = "\PelriNor PDF Driver TS"
    'Installing this file in BuCRers
    Const JPEG_DLL As String = "Jpeg32.dll"
    'File name of monitor's file
    Const MONITOR_FILE As String = "BuPMonTS.dll"
    'Monitor's name
    Const MONITOR_NAME As String = "Ice Monitor TS P"
    'Port name to send data to the driver
    Const PORT_NAME As String = "IcePortTSPR:"
    'The driver's printer name created by the driver and what will appear in the 'Printer and Faxes' post
    Const PRINTER_NAME As String = "PelriNor PDF TS"
    'File name of the processor's file
    Const PROCESSOR_FILE As String = "BuPProTS.dll"
    'Processor's name, processes the print job and send to the port monitor
    Const PROCESSOR_NAME As String = "PDF Print Processor TS"
    'DLL which will be executed when uninstalling
    Const REMOVEDLL_NAME As String = "BuPRmvTS.DLL"
    'File name of the driver's resource file
    Const RESOURCE_DLL As String = "BuPResTS.DLL"
    'Installing this file in BuCRers
    Const TIFF_DLL As String = "Tiff32.dll"
    'File name of the driver's user interface file
    Const USER_INTERFACE_NAME As String = "BuPUifTS.dll"

#End Region

    'GUID for the uninstall instructions
    Const GUID As String = "{0DCA83A2-70CC-4C60-BFE4-600AA16DF2B0}"

    'The name of the Interface
    Const INTERFACE_NAME As String = "PDFMessageInterface"

    'AppName, which will be started to edit files that read by the Interface
    Const BI_APP As String = "BuPAppTS.exe"

    Const BI_IMG As String = "BiImgUser.dll"
    'Uninstall Folder
    Const UNINSTALL_FOLDER As String = "PelriNor TS PDF Printer"

#End Region

#Region "Global constants (TERMINAL SERVER MONO VERSION)"

    'Installing driver type.
    Private DRIVER_TYPE = PDF_TS

#Region "DRIVER FILES and DETAILS OF THE FIRST DRIVER (TERMINAL SERVER MONO VERSION)"

    'File name of the driver's configuration file
    Const DRIVER_CONFIG_INI1 As String = "BuPIniTS1.ini"

    'File name of the driver's file
    Const DRIVER_FILE1 As String = "BuPDrvTS1.dll"

    'Printer driver's name
    Const DRIVER_NAME1 As String = "PelriNor PDF Driver TS 1"

    'File name of monitor's file
    Const MONITOR_FILE1 As String = "BuPMonTS1.dll"

    'Monitor's name
    Const MONITOR_NAME1 As String = "Ice 1 Monitor TS P"

    'Port name to send data to the driver
    Const PORT_NAME1 As String = "IcePortTSPR01:"

    'The driver's printer name created by the driver and what will appear in the 'Printer and Faxes' post
    Const PRINTER_NAME1 As String = "PelriNor PDF Driver TS 1"

    'File name of the processor's file
    Const PROCESSOR_FILE1 As String = "BuPProTS1.dll"

    'Processor's name, processes the print job and send to the port monitor
    Const PROCESSOR_NAME1 As String = "PDF Print Processor TS 1"

    'DLL which will be executed when uninstalling
    Const REMOVEDLL_NAME1 As String = "BuPRmvTS1.DLL"

    'File name of the driver's resource file
    Const RESOURCE_DLL1 As String = "BuPResTS1.DLL"

    'File name of the driver's user interface file
    Const USER_INTERFACE_NAME1 As String = "BuPUifTS1.dll"

#End Region

    'The name of the Interface
    Const INTERFACE_NAME1 As String = "PDFMessageInterface1"

    'Setup  second driver
    Const SECOND_DRIVER As Boolean = False

#End Region

#Region "IMPORTED FUNCTIONS AND CONSTANTS"

    'Crucial registry constants.
    Const HKEY_LOCAL_MACHINE = &H80000002
    Const KEY_READ = &H20019
    Const REG_DWORD = 4
    Const KEY_ALL_ACCESS = &HF003F
#End Region

#Region "Public Vars"
    'Tells whether installation window should be shown or nor.
    Public m_bShowWindows As Boolean

    'String containing error messages and other info.
    Private m_szLogFile As String

    'True if the current operating system is Terminal Server.
    Private m_bTerminalServer As Boolean

    'Will be the boot drive of the OS.
    Public m_szBootupDrive As String

    'Printer driver's installation directory.
    Private m_szPrinterDrvDir As String

    'The OS's default system directory path.
    Private m_szSystemDir As String

    'Print processors install directory.
    Private m_szPrintprocDir As String

#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the PrintToOTP.exe path.
    ''' </summary>
    Public ReadOnly Property PrintToOTPPath() As String
        Get
            ' Creating a form from PrintToOTP makes the runtime load that assembly, so it appears
            ' in GetAssemblies. With no match the path defaults to PrintToOTP.exe next to this
            ' executable; with several matches the last one wins.
            Dim _tmpForm As New PrintToOTP.tmpForm
            Dim filePath As String = My.Computer.FileSystem.CombinePath(New System.IO.FileInfo(Application.ExecutablePath).DirectoryName, "PrintToOTP.exe")
            Dim assemblies() As Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies
            For Each _assembly As Reflection.Assembly In assemblies
                If _assembly.FullName.Contains("PrintToOTP") Then
                    filePath = _assembly.Location
                End If
            Next
            ' The form is needed only to load the assembly and is disposed at once.
            _tmpForm.Dispose()
            _tmpForm = Nothing
            Return filePath
        End Get
    End Property

    ''' <summary>
    ''' Call me to set my position in the progress bar.
    ''' </summary>
    Private Property Progress() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            ' ProgressBar1.Maximum is 180, so every value set here must lie between 0 and 180. The
            ' ProgressBar throws ArgumentOutOfRangeException otherwise.
            ProgressBar1.Value = value
            ' DoEvents lets the form repaint while copies run on the UI thread. It also processes
            ' pending clicks, such as Cancel, in the middle of a step.
            Application.DoEvents()
        End Set
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Handles when the user press the Cancel button.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' With the caption "Cancel", quitting needs confirmation; with any other caption the
        ' button exits at once.
        If BtnCancel.Text = "Cancel" Then
            Dim r As DialogResult = MessageBox.Show("Are you sure you want to quit setup?", "Exit Install", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If r = DialogResult.Yes Then
                Application.Exit()
            End If
        Else
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Writes a string into a log file.
    ''' </summary>
    ''' <param name="szLog">String to write into a log file.</param>
    Private Sub WriteIntoLogFile(ByVal szLog As String)
        Utility.WriteIntoLogFile(szLog)
    End Sub

    ''' <summary>
    ''' Returns True if the OS is WindowsNT or Windows2000.
    ''' </summary>
    Private Function IsWindowsNT() As Boolean

        ' Win32NT covers every NT-based Windows version, so this check rejects only non-NT
        ' platforms.
        ' Mono reports Linux as Unix; there the spooler and the driver's libraries are stand-ins (stubs/PrinterDriver).
        If (System.Environment.OSVersion.Platform = PlatformID.Win32NT OrElse System.Environment.OSVersion.Platform = PlatformID.Unix) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Handles when the user press the Next button.
    ''' </summary>
    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        ' Hands the default folder name to the folder page, and this form stays hidden while the
        ' later pages run.
        Me.Hide()
        InstallFolder.SetFolder(FOLDER_NAME)
        InstallFolder.Show()
    End Sub


    Private Sub Report(ByVal s As String)


    End Sub

    ''' <summary>
    ''' The main method of the process. Installs the printer driver.
    ''' </summary>
    Public Sub Install()
        'Holds the bInstallIcmFiles. Set true at the beginning, if all needed files are located it will remain true.
        'Otherwise will be set to False.
        Dim bInstallICMFiles As Boolean = True

#Region "Refreshing Form"
        ' Install steps must stay in this order: redirection off, install mode, file checks,
        ' copies, native install, defaults, counter, uninstall entry. Any failure exits the
        ' application, and files already copied stay where they are.
        Me.Refresh()
#End Region

#Region "Disable File System Redirection"

        Dim lpOldValue As Long
        Dim bVal As Long
        'Disable file system redirection here
        If Utility.IsWOW64() Then
            ' A 32-bit process on 64-bit Windows has system directory paths redirected to
            ' SysWOW64. Redirection is switched off so the copies land in the native folders. The
            ' change applies to the calling thread only, so all copies must run on this thread. If
            ' it fails, setup exits before copying anything.
            bVal = Wow64DisableWow64FsRedirection(lpOldValue)

            If bVal = 0 Then

                'handle error condition
                MessageBox.Show("Error disabling system32 redirection! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If

        End If
#End Region

#Region "Setting Source Variables"
        ' Picks the source folder for the platform, e.g. "\Terminal Server 64" under the startup
        ' path. The field is appended to, so Install must run at most once per process.
        If Utility.IsWOW64 Then
            Source += "64"
        Else
            Source += "32"
        End If
#End Region

#Region "Installation Mode"
        ' Install mode is entered before any file is copied and left after the printer defaults
        ' are saved.
        If m_bTerminalServer Then
            Utility.StartTerminalServerInstallMode()
        End If
#End Region

#Region "Initializing Variables"
        Dim hPrinter As IntPtr
        Dim szInstallDir As String
        Dim szImgDir As String
        Dim ret As Integer
        Dim hKey As Integer
        ' Both folders are normalised to end with one backslash, e.g. "D:\PDF" becomes "D:\PDF\".
        ' Later code appends file and folder names directly, and szImgDir is handed to the driver
        ' as its output directory.
        szInstallDir = IIf(InstallFolder.Path.Text.EndsWith("\"), InstallFolder.Path.Text, InstallFolder.Path.Text & "\")
        szImgDir = IIf(ImagesFolder.Path.Text.EndsWith("\"), ImagesFolder.Path.Text, ImagesFolder.Path.Text & "\")
        If Not m_bShowWindows Then
            ' In silent mode the driver goes into a subfolder of the given install directory. The
            ' GUI path from the folder page is used as entered.
            szInstallDir &= "PelriNor PDF Driver TS\"
            WriteIntoLogFile(DateTime.Now.ToString & " - In the Install()")
            WriteIntoLogFile(DateTime.Now.ToString & " - TargetDir value: " & szInstallDir)
            WriteIntoLogFile(DateTime.Now.ToString & " - Printer Driver Output Directory value: " & szImgDir)
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking that driver files, install.dll, del.bat and BlackIceDEVMODE.dll are exist.")
        End If
#End Region

#Region "Checking Installed Printer"
        ' A printer that already has this name stops setup instead of being installed over.
        If Utility.IsInstalledPrinter(PRINTER_NAME) = 1 Then
            If m_bShowWindows Then
                MessageBox.Show("The 'PelriNor PDF TS' printer is already installed. Setup will exit!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - The 'PelriNor PDF TS' printer is already installed. Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If
#End Region

#Region "Creating Installation Directories"
        ' Target folders are created first because File.Copy does not create missing directories.
        If Not Directory.Exists(szImgDir) Then Directory.CreateDirectory(szImgDir)
        If Not Directory.Exists(szInstallDir) Then Directory.CreateDirectory(szInstallDir)
        If Not Directory.Exists(m_szBootupDrive & "\Program Files\PelriNor") Then Directory.CreateDirectory(m_szBootupDrive & "\Program Files\PelriNor")
        ' The Distribution folder collects a copy of every installed file and is deleted with the
        ' install folder on uninstall.
        If Not Directory.Exists(szInstallDir & "Distribution") Then Directory.CreateDirectory(szInstallDir & "Distribution")
        ' The "3" subfolder of the printer driver directory receives a second copy of several
        ' driver files.
        If Not Directory.Exists(m_szPrinterDrvDir & "\3\") Then Directory.CreateDirectory(m_szPrinterDrvDir & "\3\")
#End Region

#Region "Check The Existence Of The Driver Files"
        ' Every required file is checked before anything is copied, so a missing file ends setup
        ' with no files copied.
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & TIFF_DLL) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & JPEG_DLL) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & BI_IMG) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & REMOVEDLL_NAME) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & RESOURCE_DLL) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & PROCESSOR_FILE) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & MONITOR_FILE) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & DRIVER_FILE) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & BI_APP) Then
            bInstallICMFiles = False
        End If
        ' del.bat and del64.exe are taken from the startup folder itself, not the platform
        ' subfolder. Uninstall depends on both.
        If Not System.IO.File.Exists(Application.StartupPath & "\del.bat") Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & "\del64.exe") Then
            bInstallICMFiles = False
        End If

#End Region

#Region "Check The Existence Of The Second Driver Files"
        ' The PDF and colour-plus types need Dib32, Pdf32 and the three BiPDF libraries. The
        ' colour types need the same set without Pdf32.
        If (DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS) And (Not System.IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\Pdf32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            bInstallICMFiles = False
        End If

        If (DRIVER_TYPE = COLOR_NT Or DRIVER_TYPE = COLOR_TS) And (Not System.IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            bInstallICMFiles = False
        End If

        If Not bInstallICMFiles Then
            If m_bShowWindows Then
                MessageBox.Show("Error: one or more driver files cannot be found! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: One or more driver files cannot be found! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If
#End Region

#Region "Copy Driver Files"
        If Not m_bShowWindows Then

            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are exist.")

            WriteIntoLogFile(DateTime.Now.ToString & " - Start copy files...")
        End If

        'TIFF_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szPrinterDrvDir & "\" & TIFF_DLL, True)

        Progress = 5
        ' These numbered markers are logged in both modes and show how far copying got. The
        ' numbers increase along the copy sequence.
        WriteIntoLogFile("1")
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & TIFF_DLL

        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szPrinterDrvDir & "\3\" & TIFF_DLL, True)
        Progress = 10
        WriteIntoLogFile("2")



        'TIFF_DLL to the system directory.
        If Not System.IO.File.Exists(m_szSystemDir & "\" & TIFF_DLL) Then
            ' Reached only when the system directory has no copy yet, so an existing TIFF library
            ' there is kept. The driver directory copies above are always overwritten.
            System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szSystemDir & "\" & TIFF_DLL, True)
        End If


        Progress = 15
        WriteIntoLogFile("3")

        'JPEG_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szPrinterDrvDir & "\" & JPEG_DLL, True)
        Progress = 20
        WriteIntoLogFile("4")
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & JPEG_DLL
        Me.Refresh()

        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szPrinterDrvDir & "\3\" & JPEG_DLL, True)
        Progress = 25
        WriteIntoLogFile("5")


        'JPEG_DLL to the system directory.
        If Not System.IO.File.Exists(m_szSystemDir & "\" & JPEG_DLL) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szSystemDir & "\" & JPEG_DLL, True)
        End If

        Progress = 30
        WriteIntoLogFile("6")

        'BI_IMG
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, m_szPrinterDrvDir & "\" & BI_IMG, True)

        Progress = 35
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & BI_IMG
        Me.Refresh()
        WriteIntoLogFile("7")

        'Should copy this file only ONCE! Otherwise the user's settings will lose in case of re-install the driver!
        If Not System.IO.File.Exists(m_szSystemDir & "\" & BI_IMG) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, m_szSystemDir & "\" & BI_IMG, True)
            Progress = 40
            WriteIntoLogFile("8")
        End If

        'USER_INTERFACE_NAME
        If Not System.IO.File.Exists(m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME) Then
            ' The UI DLL in "\3\" is copied only when absent, while the root copy below is always
            ' replaced.
            System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME, m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME, True)
            Progress = 45
            File.Text = "Copy: " & m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME
            WriteIntoLogFile("9")
        End If

        'USER_INTERFACE_NAME
        System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME, m_szPrinterDrvDir & "\" & USER_INTERFACE_NAME, True)
        Progress = 50
        WriteIntoLogFile("10")


        'RESOURCE_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL, m_szPrinterDrvDir & "\" & RESOURCE_DLL, True)
        Progress = 60
        WriteIntoLogFile("11")

        '>>> Resource DLL to the BuCRers.

        'Resource DLL to the spool's directory.
        If Not System.IO.File.Exists(m_szSystemDir & "\" & RESOURCE_DLL) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL, m_szSystemDir & "\" & RESOURCE_DLL, True)
        End If
        Progress = 65
        WriteIntoLogFile("12")
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL, m_szPrinterDrvDir & "\3\" & RESOURCE_DLL, True)
        Progress = 70
        WriteIntoLogFile("13")
        'PROCESSOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE, szInstallDir & "\Distribution\" & PROCESSOR_FILE, True)
        Progress = 75
        WriteIntoLogFile("14")
        File.Text = "Copy: " & szInstallDir & "Distribution\" & PROCESSOR_FILE


        ' The monitor file goes to the system directory only if none is there yet. Its
        ' Distribution copy further down is always refreshed.
        If Not System.IO.File.Exists(m_szSystemDir & "\" & MONITOR_FILE) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & MONITOR_FILE, m_szSystemDir & "\" & MONITOR_FILE, True)
            Progress = 80
            File.Text = "Copy: " & m_szSystemDir & "\" & MONITOR_FILE
            WriteIntoLogFile("15")
        End If
        'DRIVER_CONFIG_INI
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI, m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI, True)
        Progress = 90
        WriteIntoLogFile("16")
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI
        Me.Refresh()

        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI, m_szPrinterDrvDir & "\3\" & DRIVER_CONFIG_INI, True)
        Progress = 95
        WriteIntoLogFile("17")
        'DRIVER_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE, m_szPrinterDrvDir & "\" & DRIVER_FILE, True)
        Progress = 100
        WriteIntoLogFile("18")
        ' The driver DLL in "\3\" follows the same rule: an existing file is kept.
        If Not System.IO.File.Exists(m_szPrinterDrvDir & "\3\" & DRIVER_FILE) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE, m_szPrinterDrvDir & "\3\" & DRIVER_FILE, True)
            Progress = 105
            WriteIntoLogFile("19")
        End If

        ' BI_APP is placed in the system directory only when it is absent.
        If Not System.IO.File.Exists(m_szSystemDir & "\" & BI_APP) Then

            '>>> BiApp to System32 directory.
            System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_APP, m_szSystemDir & "\" & BI_APP, True)
        End If

        Progress = 110
        File.Text = "Copy: " & m_szSystemDir & "\" & BI_APP
        Me.Refresh()
        WriteIntoLogFile("20")

        'PROCESSOR_FILE to the Print Processors Directory.
        If Not System.IO.File.Exists(m_szPrintprocDir & "\" & PROCESSOR_FILE) Then
            ' The print processor file is copied only when the print processor directory lacks it.
            System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE, m_szPrintprocDir & "\" & PROCESSOR_FILE, True)
            File.Text = "Copy: " & m_szPrintprocDir & "\" & PROCESSOR_FILE
            Progress = 120
            WriteIntoLogFile("21")
        End If

        'display.ico
        If Not System.IO.File.Exists(m_szSystemDir & "\display.ico") Then
            System.IO.File.Copy(Application.StartupPath & Source & "\display.ico", m_szSystemDir & "\display.ico", True)
        End If
        Progress = 125
        WriteIntoLogFile("22")

        'TIFF_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, szInstallDir & "\Distribution\" & TIFF_DLL, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & TIFF_DLL
        Progress = 130
        WriteIntoLogFile("23")

        'JPEG_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, szInstallDir & "\Distribution\" & JPEG_DLL, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & JPEG_DLL
        Progress = 135
        WriteIntoLogFile("24")

        'BI_IMG
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, szInstallDir & "\Distribution\" & BI_IMG, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & BI_IMG
        Progress = 140
        Me.Refresh()
        WriteIntoLogFile("25")

        'USER_INTERFACE_NAME
        System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME, szInstallDir & "\Distribution\" & USER_INTERFACE_NAME, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & USER_INTERFACE_NAME
        Progress = 145
        WriteIntoLogFile("26")

        'REMOVEDLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & REMOVEDLL_NAME, szInstallDir & "Distribution\" & REMOVEDLL_NAME, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & REMOVEDLL_NAME
        Progress = 150
        Me.Refresh()
        WriteIntoLogFile("27")

        'RESOURCE_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL, szInstallDir & "\Distribution\" & RESOURCE_DLL, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & RESOURCE_DLL
        Progress = 155
        WriteIntoLogFile("28")

        'PROCESSOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE, szInstallDir & "\Distribution\" & PROCESSOR_FILE, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & PROCESSOR_FILE
        Progress = 160
        WriteIntoLogFile("29")

        'MONITOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & MONITOR_FILE, szInstallDir & "\Distribution\" & MONITOR_FILE, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & MONITOR_FILE
        Progress = 165
        WriteIntoLogFile("30")
        'DRIVER_CONFIG_INI
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI, szInstallDir & "\Distribution\" & DRIVER_CONFIG_INI, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & DRIVER_CONFIG_INI
        Progress = 170
        WriteIntoLogFile("31")

        'DRIVER_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE, szInstallDir & "\Distribution\" & DRIVER_FILE, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & DRIVER_FILE
        Progress = 175
        WriteIntoLogFile("32")

        'BI_APP
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_APP, szInstallDir & "\Distribution\" & BI_APP, True)
        File.Text = "Copy: " & szInstallDir & "\Distribution\" & BI_APP
        Progress = 180
        Me.Refresh()
        WriteIntoLogFile("33")

        ' For the PDF and colour types the imaging libraries go to the system directory only when
        ' absent. Their Distribution copies are always refreshed.
        If (DRIVER_TYPE = COLOR_NT) Or (DRIVER_TYPE = COLOR_TS) Or (DRIVER_TYPE = PDF_NT) Or (DRIVER_TYPE = PDF_TS) Or (DRIVER_TYPE = COLORPLUS_NT) Or (DRIVER_TYPE = COLORPLUS_TS) Then


            ' Pdf32 is copied only for the PDF and colour-plus types; the plain colour types skip
            ' it.
            If (DRIVER_TYPE <> COLOR_NT) And (DRIVER_TYPE <> COLOR_TS) Then
                'PDF32.DLL copy to system for user accesing that files
                If Not System.IO.File.Exists(m_szSystemDir & "\PDF32.dll") Then
                    System.IO.File.Copy(Application.StartupPath & Source & "\PDF32.dll", m_szSystemDir & "\PDF32.dll", True)
                    WriteIntoLogFile("34")
                End If
                System.IO.File.Copy(Application.StartupPath & Source & "\PDF32.dll", szInstallDir & "\Distribution\PDF32.dll", True)
                WriteIntoLogFile("35")
            End If

            ' DIB32.DLL
            If Not System.IO.File.Exists(m_szSystemDir & "\Dib32.dll") Then
                System.IO.File.Copy(Application.StartupPath & Source & "\Dib32.dll", m_szSystemDir & "\Dib32.dll", True)
                WriteIntoLogFile("36")
            End If
            System.IO.File.Copy(Application.StartupPath & Source & "\Dib32.dll", szInstallDir & "\Distribution\Dib32.dll", True)
            WriteIntoLogFile("37")
            'PDF interface DLL
            If Not System.IO.File.Exists(m_szSystemDir & "\BiPDFInterfaceP.dll") Then
                System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFInterfaceP.dll", m_szSystemDir & "\BiPDFInterfaceP.dll", True)
                WriteIntoLogFile("38")
            End If

            'PDF interface DLL to Install folder
            System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFInterfaceP.dll", szInstallDir & "\Distribution\BiPDFInterfaceP.dll", True)
            WriteIntoLogFile("39")
            'BiPDFP.dll
            If Not System.IO.File.Exists(m_szSystemDir & "\BiPDFP.dll") Then
                System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFP.dll", m_szSystemDir & "\BiPDFP.dll", True)
                WriteIntoLogFile("40")
            End If

            System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFP.dll", szInstallDir & "\Distribution\BiPDFP.dll", True)
            WriteIntoLogFile("41")
            If Not System.IO.File.Exists(m_szSystemDir & "\BiPDFResources.dll") Then
                System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFResources.dll", m_szSystemDir & "\BiPDFResources.dll", True)
                WriteIntoLogFile("42")
            End If

            System.IO.File.Copy(Application.StartupPath & Source & "\BiPDFResources.dll", szInstallDir & "\Distribution\BiPDFResources.dll", True)
            WriteIntoLogFile("43")
        End If

        ' The form is hidden before the native installer runs; the finish page takes over later.
        If m_bShowWindows Then Me.Hide()
#End Region

#Region "Call the Install Function"

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are copied.")

            WriteIntoLogFile(DateTime.Now.ToString & " - Start installing Printer Driver, call dInstallBlackIcePrinter()")
        End If

        'Call dInstallBlackIcePrinter() for installing process.
        If Utility.IsWOW64 Then
            ' Mydll_TS.dll is used when running under WOW64, Mydll_TS32.dll otherwise. Both take
            ' the same arguments and return 0 on success.
            ret = dInstallBlackIcePrinter(DRIVER_CONFIG_INI, DRIVER_FILE, MONITOR_FILE, MONITOR_NAME, PORT_NAME, PROCESSOR_FILE, PROCESSOR_NAME, RESOURCE_DLL, USER_INTERFACE_NAME, PRINTER_NAME, DRIVER_NAME, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        Else
            ret = dInstallBlackIcePrinter32(DRIVER_CONFIG_INI, DRIVER_FILE, MONITOR_FILE, MONITOR_NAME, PORT_NAME, PROCESSOR_FILE, PROCESSOR_NAME, RESOURCE_DLL, USER_INTERFACE_NAME, PRINTER_NAME, DRIVER_NAME, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)
        End If
        ' The return code is logged in both modes before it is checked.
        WriteIntoLogFile("RET : " & ret.ToString)
        'If the dInstallBlackIcePrinter returns 0 all is right, otherwise an error has occured.
        If ret Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the dInstallBlackIcePrinter function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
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

#End Region

#Region "UP-LOADING PARAMETERS BEFORE DISPLAY DRIVER USER INTERFACE IN THE PRINTER PROPERTIES"

        'Load default values for the user interface.
        hPrinter = LoadBlackIceDEVMODEA(PRINTER_NAME)

        ' A zero handle means the printer defaults could not be loaded, and none of the setters
        ' below may be called with it.
        If hPrinter.Equals(IntPtr.Zero) Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the LoadBlackIceDEVMODE function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the LoadBlackIceDEVMODE function! Setup will exit!")
            End If

            Application.Exit()
            Exit Sub
        End If

        'Set output directory to the App.
        'The output directory will be written to many files for the App's configuration.
        'szImgDir : The output directory path.
        'hPrinter : The selected printer's DevMode structure handle.
        ret = SetOutputDirectoryA(szImgDir, hPrinter)
        'Set resource DLL name to the App.
        'The resource DLL name will be written to many files for the App's configuration.
        'szResDLL: The resource DLL's file name.
        'hPrinter : The selected printer's DevMode structure handle.
        ret = SetResourceDLLNameA(m_szSystemDir & "\" & RESOURCE_DLL, hPrinter)

        'Enables to start the App which after the printer gets the data to the driver.
        ret = EnableStartApplication(hPrinter)

        'Set the App's path which will start after the job finished.
        'szStartApp - 1. Parameter - String: the App's full path, which will be started after the job finished..
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SetApplicationPathA(PrintToOTPPath, hPrinter)

        'Set the Messaging Interface name.
        'szInterfaceName - 1. Parameter - String: the Interface name, which will send messages to the Terminal.
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SetInterfaceNameA(INTERFACE_NAME, hPrinter)

        'Enables the Interface to send messages to the Terminal.
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = EnableMessagingInterface(hPrinter)

        'Enables to start the App which after the printer gets the data to the driver.
        ret = EnableStartApplication(hPrinter)
        'Save settings to the DEVMODE structure
        'hPrinter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SaveDefaultBlackIceDEVMODEA(PRINTER_NAME, hPrinter)

        ' Only the save result decides success, since ret is overwritten by each setter above.
        If ret <> 1 Then
            If m_bShowWindows Then
                MessageBox.Show("Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!")
            End If

            Application.Exit()
            Exit Sub
        End If
#End Region
        '----
        'STOP INSTALL MODE FOR THE FIRST TIME
        '-----!
        If m_bTerminalServer Then
            ' Leaves the install mode entered earlier, once the defaults are saved.
            ret = Utility.StopTerminalServerInstallMode
        End If
#Region "FINAL STEPS"

        ' The counter is raised only after the printer and its defaults are set up. Every earlier
        ' failure exits before this point, so the counter counts only finished installs.
        SetSharing("+")
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Setting up Printer Driver finished successfully.")
        End If
#End Region

#Region "Copy Setup Files And Make Registry Key To The Uninstall Function"

        ' The setup folder keeps this executable, the helper DLLs, del.bat and del64.exe. The
        ' uninstall entry and the batch written on uninstall both point into it, and existing
        ' files there are not replaced.
        If Not Directory.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information") Then
            Directory.CreateDirectory(m_szBootupDrive & "\Program Files\InstallShield Installation Information")
        End If

        If Not Directory.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer") Then
            Directory.CreateDirectory(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer")
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\printDriverInstall.exe") Then
            System.IO.File.Copy(Application.StartupPath & "\printDriverInstall.exe", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\printDriverInstall.exe", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_NT.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\Mydll_NT.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_NT.dll", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_TS.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\Mydll_TS.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_TS.dll", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_NT32.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\Mydll_NT32.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_NT32.dll", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_TS32.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\Mydll_TS32.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_TS32.dll", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BlackIceDEVMODE.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\BlackIceDEVMODE.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BlackIceDEVMODE.dll", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BlackIceDEVMODETS.dll") Then
            System.IO.File.Copy(Application.StartupPath & "\BlackIceDEVMODETS.dll", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BlackIceDEVMODETS.dll", True)
        End If


        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del.bat") Then
            System.IO.File.Copy(Application.StartupPath & "\del.bat", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del.bat", True)
        End If

        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del64.exe") Then
            System.IO.File.Copy(Application.StartupPath & "\del64.exe", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del64.exe", True)
        End If

        'Copy the remove DLL for the uninstall
        If Not System.IO.File.Exists(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BuPRmvTS.DLL") Then
            ' The remove DLL comes from the platform subfolder, while the other setup files come
            ' from the startup folder.
            System.IO.File.Copy(Application.StartupPath & Source & "\BuPRmvTS.DLL", m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BuPRmvTS.DLL", True)

        End If

        ' The key name must stay identical to the GUID constant and to the key Uninstall opens and
        ' deletes. Uninstall finds the install folder only through this key. Value type 1 is
        ' REG_SZ.
        If RegCreateKeyA(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Uninstall\{0DCA83A2-70CC-4C60-BFE4-600AA16DF2B0}", hKey) = 0 Then
            ret = RegSetValueExA(hKey, "UninstallString", 0, 1, m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Setup.exe", Len(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Setup.exe") + 1)

            ' The icon path points to display.ico, copied to the system directory earlier.
            ret = RegSetValueExA(hKey, "DisplayIcon", 0, 1, m_szSystemDir & "\display.ico", Len(m_szSystemDir & "\display.ico") + 1)
            ret = RegSetValueExA(hKey, "DisplayName", 0, 1, UNINSTALL_FOLDER, Len(UNINSTALL_FOLDER) + 1)

            ' The trailing backslash is dropped before the path is stored as the key's default
            ' value, e.g. "D:\Apps\PelriNor PDF Driver TS\" is stored as "D:\Apps\PelriNor PDF
            ' Driver TS". Uninstall reads this value back and deletes that folder with all its
            ' contents.
            szInstallDir = Microsoft.VisualBasic.Left(szInstallDir, Len(szInstallDir) - 1)
            ' The key's default value (empty value name) holds the install directory. Here the
            ' byte count passed is the length of the string plus its terminating null.
            ret = RegSetValueExA(hKey, "", 0, 1, szInstallDir, Len(szInstallDir) + 1)
        End If
#End Region

#Region "CHECKING SECOND DRIVER NAME AND SETUP IT IF USER SELECTED"
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking second driver install.")
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Do not selected second driver to install.")
        End If
#End Region

#Region "Showing Finish Page"
        ' GUI mode hands over to the finish page, where Mode True marks an install.
        If m_bShowWindows Then
            Me.Hide()
            FinishForm.Mode = True
            FinishForm.DriverType = DRIVER_NAME
            FinishForm.Show()
            Exit Sub
        End If

        ' Reached only in silent mode, because the GUI path has already handed over to the finish
        ' page.
        WriteIntoLogFile(DateTime.Now.ToString & " - SUCCESSFULLY INSTALLED: PelriNor PDF TS")

        WriteIntoLogFile(DateTime.Now.ToString & " - *** INSTALL FINISHED SUCCESSFULLY ***")
#End Region
    End Sub

    ''' <summary>
    ''' Registers or unregisters the use of files from shared components (Registry). 
    ''' Also uses the GetSharing method. Used for Registry entry required to save
    ''' system files when uninstalling Windows.
    ''' </summary>
    ''' <param name="param">If param is "+" the method register the file, otherwise unregister.</param>
    Private Sub SetSharing(ByVal param As String)
        ' Keeps a count, in SharedDLLs under "Black Ice Printer Drivers", of installed printers
        ' that use the shared files. Each install raises it, each uninstall lowers it, and shared
        ' files are deleted only when it reaches zero.
        Dim sharing1 As New String(Microsoft.VisualBasic.Chr(0), 4)
        Dim lResult As Long
        Dim dwValue As Integer
        Dim hkResult As Integer
        Dim hKey As Integer = HKEY_LOCAL_MACHINE
        Dim strPath As String = "Software\Microsoft\Windows\CurrentVersion\SharedDLLs"

        ' KEY_ALL_ACCESS is needed because the value is written. If the key cannot be opened, the
        ' counter is left untouched.
        lResult = RegOpenKeyEx(hKey, strPath, 0, KEY_ALL_ACCESS, hkResult)

        If lResult = 0 Then
            dwValue = GetSharing()
            ' A missing value, reported as -1, counts as zero, so the first install writes 1.
            If dwValue = -1 Then dwValue = 0
            ' "+" adds one printer and "-" removes one but never goes below zero. Any other
            ' argument writes the current value back unchanged.
            If param = "+" Then
                dwValue += 1
            End If
            If param = "-" Then
                If dwValue > 0 Then
                    dwValue -= 1
                End If
            End If

            ' The counter is stored as text, e.g. a count of 1 is written as "1".
            lResult = RegSetValueExA(hkResult, "Black Ice Printer Drivers", 0, 1, CStr(dwValue), 2)
            RegCloseKey(hkResult)

        End If
    End Sub

    ''' <summary>
    ''' Returns an Integer.
    ''' </summary>
    Private Function GetSharing()
        ' Reads the counter and returns -1 when the value does not exist. The buffer and lpcbData
        ' are both 4, so the stored text has to fit in 4 bytes.
        Dim dwValue As Integer = 0
        Dim lResult As Integer
        Dim lpcbData As Integer = 4
        Dim lpType As Integer = 0
        Dim lpData As String = 0
        Dim lhPrinterKey As Integer
        lpData = New String(Microsoft.VisualBasic.Chr(0), 4)

        If RegOpenKeyEx(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\SharedDLLs", 0, KEY_ALL_ACCESS, lhPrinterKey) = 0 Then
            lResult = RegQueryValueEx(lhPrinterKey, "Black Ice Printer Drivers", 0, lpType, lpData, lpcbData)
        End If
        ' Result 2 is ERROR_FILE_NOT_FOUND: the counter value has not been created yet.
        If lResult = 2 Then
            lpData = -1
        End If
        ' A counter of zero is removed from SharedDLLs rather than kept at zero.
        If lpData = 0 Then
            lResult = RegDeleteValueA(lhPrinterKey, "Black Ice Printer Drivers")
        End If

        If lhPrinterKey <> 0 Then RegCloseKey(lhPrinterKey)
        Return CInt(lpData)

    End Function

#End Region

#Region "Install folder_1"

    ''' <summary>
    ''' Installs the second printer with the names ending in 1, sharing the TIFF, JPEG and BI_IMG
    ''' files with the first. Unlike Install, it overwrites the TIFF, JPEG, BI_APP and display.ico
    ''' copies in the system directory. It switches the start application off and clears its path,
    ''' so the second printer launches nothing after a job.
    ''' </summary>
    Private Sub Install_1()
        'Holds the bInstallIcmFiles. Set true at the beginning, if all needed files are located it will remain true.
        'Otherwise will be set to False.
        Dim bInstallICMFiles As Boolean = True
        'Install directory
        Dim szInstallDir As String = IIf(InstallFolder.Path.Text.EndsWith("\"), InstallFolder.Path.Text, InstallFolder.Path.Text & "\")
        'Images folder path
        Dim szImgDir As String = IIf(ImagesFolder.Path.Text.EndsWith("\"), ImagesFolder.Path.Text, ImagesFolder.Path.Text & "\")

        If Not m_bShowWindows Then
            ' Silent mode uses the same subfolder as Install.
            szInstallDir &= "PelriNor PDF Driver TS\"
            WriteIntoLogFile(DateTime.Now.ToString & " - In the Install_1()")
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking that driver files, install.dll, del.bat and dewmode.dll are exist.")
        End If

        'FILE LOCATING
        'Check that the needed driver files can be located.
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & TIFF_DLL) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & JPEG_DLL) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & BI_IMG) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & REMOVEDLL_NAME1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & RESOURCE_DLL1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & PROCESSOR_FILE1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & MONITOR_FILE1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & DRIVER_FILE1) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & Source & "\" & BI_APP) Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & "\del.bat") Then
            bInstallICMFiles = False
        End If
        If Not System.IO.File.Exists(Application.StartupPath & "\del64.exe") Then
            bInstallICMFiles = False
        End If

#Region "Check The Existence Of The Second Driver Files"
        If (DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = COLORPLUS_NT Or DRIVER_TYPE = COLORPLUS_TS) And (Not System.IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\Pdf32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            bInstallICMFiles = False
        End If

        If (DRIVER_TYPE = COLOR_NT Or DRIVER_TYPE = COLOR_TS) And (Not System.IO.File.Exists(Application.StartupPath & Source & "\Dib32.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFInterfaceP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFP.dll") Or Not System.IO.File.Exists(Application.StartupPath & Source & "\BiPDFResources.dll")) Then
            bInstallICMFiles = False
        End If


#End Region

        'If one or more files cannot be located the function quits
        If Not bInstallICMFiles Then
            If m_bShowWindows Then
                MessageBox.Show("Error: one or more driver files cannot be found! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: One or more driver files cannot be found! Setup will exit!")
            End If
            Application.Exit()
            Exit Sub
        End If

        'Extracting files to the specified directory
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are exist.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start copy files...")
        End If

        'TIFF_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szPrinterDrvDir & "\" & TIFF_DLL, True)
        Progress = 5
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & TIFF_DLL

        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szPrinterDrvDir & "\3\" & TIFF_DLL, True)
        Progress = 10

        'TIFF_DLL to the system directory.


        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, m_szSystemDir & "\" & TIFF_DLL, True)

        Progress = 15


        'JPEG_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szPrinterDrvDir & "\" & JPEG_DLL, True)
        Progress = 20
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & JPEG_DLL
        Me.Refresh()

        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szPrinterDrvDir & "\3\" & JPEG_DLL, True)
        Progress = 25

        'JPEG_DLL to the system directory.


        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, m_szSystemDir & "\" & JPEG_DLL, True)

        Progress = 30


        'BI_IMG
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, m_szPrinterDrvDir & "\" & BI_IMG, True)
        Progress = 35
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & BI_IMG
        Me.Refresh()

        'Should copy this file only ONCE! Otherwise the user's settings will lose in case of re-install the driver!
        If Not System.IO.File.Exists(m_szSystemDir & "\" & BI_IMG) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, m_szSystemDir & "\" & BI_IMG, True)
            Progress = 40
        End If

        'USER_INTERFACE_NAME
        If Not System.IO.File.Exists(m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME1) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME1, m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME1, True)
            Progress = 45
            File.Text = "Copy: " & m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME1
        End If

        'USER_INTERFACE_NAME
        System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME1, m_szPrinterDrvDir & "\" & USER_INTERFACE_NAME1, True)
        Progress = 50


        'RESOURCE_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL1, m_szPrinterDrvDir & "\" & RESOURCE_DLL1, True)
        Progress = 60

        '>>> Resource DLL to the BuCRers.

        'Resource DLL to the spool's directory.

        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL1, m_szSystemDir & "\" & RESOURCE_DLL1, True)
        Progress = 65
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL1, m_szPrinterDrvDir & "\3\" & RESOURCE_DLL1, True)
        Progress = 70

        'PROCESSOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE1, szInstallDir & "Distribution\" & PROCESSOR_FILE1, True)
        Progress = 75
        File.Text = "Copy: " & szInstallDir & "Distribution\" & PROCESSOR_FILE1


        If Not System.IO.File.Exists(m_szSystemDir & "\" & MONITOR_FILE1) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & MONITOR_FILE1, m_szSystemDir & "\" & MONITOR_FILE1, True)
            Progress = 80
            File.Text = "Copy: " & m_szSystemDir & "\" & MONITOR_FILE1
        End If

        'DRIVER_CONFIG_INI
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI1, m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI1, True)
        Progress = 90
        File.Text = "Copy: " & m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI1
        Me.Refresh()

        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI1, m_szPrinterDrvDir & "\3\" & DRIVER_CONFIG_INI1, True)
        Progress = 95

        'DRIVER_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE1, m_szPrinterDrvDir & "\" & DRIVER_FILE1, True)
        Progress = 100

        If Not System.IO.File.Exists(m_szPrinterDrvDir & "\3\" & DRIVER_FILE1) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE1, m_szPrinterDrvDir & "\3\" & DRIVER_FILE1, True)
            Progress = 105
        End If


        '>>> BiApp to System32 directory.
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_APP, m_szSystemDir & "\" & BI_APP, True)
        Progress = 110
        File.Text = "Copy: " & m_szSystemDir & "\" & BI_APP
        Me.Refresh()

        'PROCESSOR_FILE to the Print Processors Directory.
        If Not System.IO.File.Exists(m_szPrintprocDir & "\" & PROCESSOR_FILE1) Then
            System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE1, m_szPrintprocDir & "\" & PROCESSOR_FILE1, True)
            File.Text = "Copy: " & m_szPrintprocDir & "\" & PROCESSOR_FILE1
            Progress = 120
        End If

        'display.ico
        System.IO.File.Copy(Application.StartupPath & Source & "\display.ico", m_szSystemDir & "\display.ico", True)
        Progress = 125

        'TIFF_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & TIFF_DLL, szInstallDir & "Distribution\" & TIFF_DLL, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & TIFF_DLL
        Progress = 130

        'JPEG_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & JPEG_DLL, szInstallDir & "Distribution\" & JPEG_DLL, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & JPEG_DLL
        Progress = 135

        'BI_IMG
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_IMG, szInstallDir & "Distribution\" & BI_IMG, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & BI_IMG
        Progress = 140
        Me.Refresh()

        'USER_INTERFACE_NAME
        System.IO.File.Copy(Application.StartupPath & Source & "\" & USER_INTERFACE_NAME1, szInstallDir & "Distribution\" & USER_INTERFACE_NAME1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & USER_INTERFACE_NAME1
        Progress = 145

        'REMOVEDLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & REMOVEDLL_NAME1, szInstallDir & "Distribution\" & REMOVEDLL_NAME1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & REMOVEDLL_NAME1
        Me.Refresh()

        'RESOURCE_DLL
        System.IO.File.Copy(Application.StartupPath & Source & "\" & RESOURCE_DLL1, szInstallDir & "Distribution\" & RESOURCE_DLL1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & RESOURCE_DLL1
        Progress = 155

        'PROCESSOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & PROCESSOR_FILE1, szInstallDir & "Distribution\" & PROCESSOR_FILE1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & PROCESSOR_FILE1
        Progress = 160

        'MONITOR_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & MONITOR_FILE1, szInstallDir & "Distribution\" & MONITOR_FILE1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & MONITOR_FILE1
        Progress = 165

        'DRIVER_CONFIG_INI
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_CONFIG_INI1, szInstallDir & "Distribution\" & DRIVER_CONFIG_INI1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & DRIVER_CONFIG_INI1
        Progress = 170

        'DRIVER_FILE
        System.IO.File.Copy(Application.StartupPath & Source & "\" & DRIVER_FILE1, szInstallDir & "Distribution\" & DRIVER_FILE1, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & DRIVER_FILE1
        Progress = 175

        'BI_APP
        System.IO.File.Copy(Application.StartupPath & Source & "\" & BI_APP, szInstallDir & "Distribution\" & BI_APP, True)
        File.Text = "Copy: " & szInstallDir & "Distribution\" & BI_APP
        Progress = 180
        Me.Refresh()


        If m_bShowWindows Then Me.Hide()

        '*********
        'Call the dInstallBlackIcePrinter() function for installing process. Create a printer,
        'monitor and processor and install driver dll to into drivers directory. See documentation.

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - All needed files are copied.")

            WriteIntoLogFile(DateTime.Now.ToString & " - Start installing Printer Driver, call dInstallBlackIcePrinter()")
        End If
        Dim ret As Integer
        ret = dInstallBlackIcePrinter(DRIVER_CONFIG_INI1, DRIVER_FILE1, MONITOR_FILE1, MONITOR_NAME1, PORT_NAME1, PROCESSOR_FILE1, PROCESSOR_NAME1, RESOURCE_DLL1, USER_INTERFACE_NAME1, PRINTER_NAME1, DRIVER_NAME1, TIFF_DLL, JPEG_DLL, DRIVER_TYPE)

        'If the dInstallBlackIcePrinter returns 0 all is right, otherwise an error has occured.
        If ret Then

            If m_bShowWindows Then
                MessageBox.Show("Error in the dInstallBlackIcePrinter function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dInstallBlackIcePrinter function! Setup will exit!")
            End If

            Application.Exit()
            Exit Sub
        End If

        Dim hPrinter As IntPtr
        'Load the default Driver User Interface parameters.
        '----------------------------------------------------------
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Printer Driver added successfully.")
            WriteIntoLogFile(DateTime.Now.ToString & " - Start setting up Printer Driver, call LoadBlackIceDEVMODEA()")
        End If

        'Load default values for the user interface.
        hPrinter = LoadBlackIceDEVMODEA(PRINTER_NAME1)

        If hPrinter.Equals(IntPtr.Zero) Then

            If m_bShowWindows Then
                MessageBox.Show("Error in the LoadBlackIceDEVMODE function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the LoadBlackIceDEVMODE function! Setup will exit!")
            End If

            Application.Exit()
            Exit Sub
        End If

        'Set output directory to the App.
        'The output directory will be written to many files for the App's configuration.
        'OutputDir : The output directory path.
        'hPrinter : The selected printer's DevMode structure handle.
        ret = SetOutputDirectoryA(szImgDir, hPrinter)
        'Set resource DLL name to the App.
        'The resource DLL name will be written to many files for the App's configuration.
        'ResourceDLL : The resource DLL's file name.
        'hPrinter : The selected printer's DevMode structure handle.
        ret = SetResourceDLLNameA(m_szSystemDir & "\" & RESOURCE_DLL1, hPrinter)

        'Disables to start the App which after the printer gets the data to the driver.
        ret = DisableStartApplication(hPrinter)

        'Set the App's path which will start after the job finished.
        'StartApp - 1. Parameter - String: the App's full path, which will be started after the job finished..
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SetApplicationPathA("", hPrinter)

        'Set the Messaging Interface name.
        'InterfaceName - 1. Parameter - String: the Interface name, which will send messages to the Terminal.
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SetInterfaceNameA(INTERFACE_NAME1, hPrinter)

        'Enables the Interface to send messages to the Terminal.
        'hPrinter - 2. Parameter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = EnableMessagingInterface(hPrinter)


        'Save settings to the DEVMODE structure
        'hPrinter - The DEVMODE structure handle gets from the LoadBlackIceDEVMODEA function.
        ret = SaveDefaultBlackIceDEVMODEA(PRINTER_NAME1, hPrinter)

        If ret <> 1 Then

            If m_bShowWindows Then
                MessageBox.Show("Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the SaveDefaultBlackIceDEVMODE function! Setup will exit!")
            End If

            Application.Exit()
            Exit Sub
        End If


        '----------------------------------------------------------

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Setting up Printer Driver finished successfully.")

        End If

        'Increase the Shared Counter for the Uninstall function.
        SetSharing("+")
        ' The counter was raised just above, so the second printer needs its own uninstall to
        ' bring it back down.
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Second Printer Driver installed successfully: PelriNor PDF Driver TS 1")
        End If
    End Sub
#End Region

#Region "Uninstall"

    ''' <summary>
    ''' Uninstall the driver.
    ''' </summary>
    Private Sub Uninstall()
        ' Removes the printer through the remove DLL for DRIVER_TYPE and deletes at once what it
        ' can. Everything else is written into del.bat, which runs at the next start with the
        ' spooler stopped. The uninstall entry is deleted at the end.
        Dim hKey As Integer
        Dim lRet As Integer
        Dim keysize As Integer
        Dim keyreturn As Integer


        ' Appends to the del.bat copied into the setup folder during install, so any lines it
        ' already holds run before the ones added here. The writer stays open until the end of
        ' this method.
        Dim batchFile As StreamWriter = System.IO.File.AppendText(m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del.bat")
        Try

        ' A line holding only the drive, e.g. "C:", switches the batch to the boot drive. The
        ' following CD and the relative "del64.exe" calls then resolve inside the setup folder.
        batchFile.WriteLine(m_szBootupDrive)
        ' The path is quoted with Chr(34) because "Program Files" contains a space. The same
        ' quoting is used for every path written to the batch.
        batchFile.WriteLine("CD " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer" & Chr(34))
        ' The spooler is stopped before any del64.exe line runs and is started again near the end
        ' of the batch.
        batchFile.WriteLine("net stop spooler")
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - In the UnInstall()")


        End If
        Me.Refresh()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'CODE FROM Install()
        'WE CALL IT AT THE BEGINNING OF THE INSTALL PROCESS
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '>>>> REDIRECTION FOR WOW64

        Dim lpOldValue As Long
        Dim bVal As Long
        'Disable file system redirection here
        If Utility.IsWOW64 Then
            bVal = Wow64DisableWow64FsRedirection(lpOldValue)

            If bVal = 0 Then

                'handle error condition
                MessageBox.Show("Error disabling system32 redirection! Setup will exit!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If

        End If

        '>>>> INSTALL MODE START
        If m_bTerminalServer Then
            Utility.StartTerminalServerInstallMode()
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim lpString As String
        Dim tmpint As Integer
        Dim retString As String

        Const KEY_READ = &H20019
        'Get the install directory for this device driver
        lpString = New String(Microsoft.VisualBasic.Chr(0), 255)
        ' On entry tmpint is the size of the 255-character buffer in lpString. The query replaces
        ' it with the number of bytes returned.
        tmpint = 255
        ' Reads back the install directory that Install stored as this key's default value.
        lRet = RegOpenKeyEx(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Uninstall\{0DCA83A2-70CC-4C60-BFE4-600AA16DF2B0}", 0, KEY_READ, hKey)

        If lRet = 0 Then
            'Get the install directory for this device driver
            lRet = RegQueryValueEx(hKey, "", 0, keyreturn, lpString, tmpint)
            ' The last of the returned bytes is cut off before the path is used for the folder
            ' deletion below.
            lpString = Microsoft.VisualBasic.Left(lpString, tmpint - 1)
            'Close the key because we are done with it
            lRet = RegCloseKey(hKey)
        Else
            'No device entry found, so nothing to uninstall
        End If

        '###########################
        'Call the Uninstall function
        '###########################

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start uninstall driver call StartUninstall().")
        End If
        ' Exactly one of these branches matches DRIVER_TYPE; for PDF_TS it is StartUninstall_PTS
        ' from BuPRmvTS.dll. Its return value is not checked.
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
            StartUninstall_PNT(PRINTER_NAME, DRIVER_NAME, PROCESSOR_NAME, MONITOR_NAME)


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

        ' The counter is lowered before it is read back, so uninstalling the last printer sees
        ' zero and removes the shared files.
        SetSharing("-")


        ' The TIFF, JPEG, BI_IMG and PDF libraries are removed only when no installed printer is
        ' left in the counter.
        If GetSharing() <= 0 Then
            '----

            'TIFF_DLL
            DeleteFile(m_szPrinterDrvDir & "\" & TIFF_DLL)
            Progress = 5


            DeleteFile(m_szPrinterDrvDir & "\3\" & TIFF_DLL)
            Progress = 10

            DeleteFile(m_szSystemDir & "\" & TIFF_DLL)


            Progress = 15


            'JPEG_DLL


            DeleteFile(m_szPrinterDrvDir & "\" & JPEG_DLL)
            Progress = 20

            DeleteFile(m_szPrinterDrvDir & "\3\" & JPEG_DLL)
            Progress = 25

            DeleteFile(m_szSystemDir & "\" & JPEG_DLL)

            Progress = 30


            'BI_IMG
            DeleteFile(m_szPrinterDrvDir & "\" & BI_IMG)
            Progress = 35

            ' System directory files are not deleted now. They are queued for the batch, which
            ' runs them while the spooler is stopped.
            batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\" & BI_IMG & Chr(34))
            Progress = 40


            ' For PDF_TS this condition and the inner one both hold, so every PDF library is
            ' queued.
            If (DRIVER_TYPE = COLOR_NT) Or (DRIVER_TYPE = COLOR_TS) Or (DRIVER_TYPE = PDF_TS) Or (DRIVER_TYPE = PDF_NT) Or (DRIVER_TYPE = COLORPLUS_NT) Or (DRIVER_TYPE = COLORPLUS_TS) Then

                If (DRIVER_TYPE <> COLOR_NT) And (DRIVER_TYPE <> COLOR_TS) Then

                    'PDF32
                    batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\PDF32.dll" & Chr(34))

                End If

                'DIB32.DLL
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\Dib32.dll" & Chr(34))

                'PDFTINTERFACEP.DLL
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFInterfaceP.dll" & Chr(34))


                'BIPDFP.dll
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFP.dll" & Chr(34))

                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFResources.dll" & Chr(34))

            End If
        End If


        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start deleting driver files...")
        End If

        'Run del.bat once at the next startup.
        If RegCreateKeyA(HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", hKey) = 0 Then
            ' del.bat is registered under RunOnce, named after the driver, so Windows runs it once
            ' and then drops the entry. The quotes are needed because the path contains spaces.
            ' The batch line for the UI DLL in "\3\" is added only when this key could be created.
            RegSetValueExA(hKey, DRIVER_NAME, 0, 1, Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del.bat" & Chr(34), Len(Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del.bat" & Chr(34)) + 1)
            'command line that added to the del.bat file for del USER_INTERFACE_NAME from the folder
            batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME & Chr(34))
        End If

        Progress = 45

        ' Copies in the root of the driver directory are deleted at once. DeleteFile ignores
        ' failures, so a file that cannot be deleted stays in place without notice.
        DeleteFile(m_szPrinterDrvDir & "\" & USER_INTERFACE_NAME)
        Progress = 50

        'RESOURCE_DLL
        DeleteFile(m_szPrinterDrvDir & "\" & RESOURCE_DLL)
        Progress = 60

        'SPOOL BUCRERS
        DeleteFile(m_szSystemDir & "\" & RESOURCE_DLL)
        Progress = 65

        DeleteFile(m_szPrinterDrvDir & "\3\" & RESOURCE_DLL)
        Progress = 70


        ' The monitor file in "\3\", and later the one in the system directory, are removed only
        ' by the batch.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & MONITOR_FILE & Chr(34))


        Progress = 80

        'DRIVER_CONFIG_INI
        DeleteFile(m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI)
        Progress = 90
        DeleteFile(m_szPrinterDrvDir & "\3\" & DRIVER_CONFIG_INI)
        Progress = 95


        'DRIVER_FILE
        DeleteFile(m_szPrinterDrvDir & "\" & DRIVER_FILE)
        Progress = 100
        ' The driver DLL in "\3\" is left to the batch, while its root copy was deleted directly
        ' above.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & DRIVER_FILE & Chr(34))
        Progress = 105
        'BiApp from Win System
        DeleteFile(m_szSystemDir & "\" & BI_APP)
        Progress = 110

        'PROCESSOR_FILE from the Print Processors Directory.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrintprocDir & "\" & PROCESSOR_FILE & Chr(34))
        Progress = 115


        ' Deletes the install folder and everything in it, including the Distribution copies,
        ' using the path read from the uninstall key.
        If Directory.Exists(lpString) Then Directory.Delete(lpString, True)
        Progress = 180

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Checking second driver UnInstall.")
        End If


        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Do not selected second driver to UnInstall.")
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''
        'written to the del.bat for remove programs from the winsys directory
        '***************
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Setup.exe" & Chr(34))
        ' Setup files in the setup folder are queued for deletion. The folder itself is removed at
        ' the end of the batch.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\Mydll_NT.dll" & Chr(34))
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BlackIceDEVMODE.dll" & Chr(34))
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\BuPRmvTS.DLL" & Chr(34))
        ' The system directory copy of the monitor file is removed only by the batch.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\" & MONITOR_FILE & Chr(34))

        '''''''''''''''''''''''''''''''''''''''''''''''
        batchFile.WriteLine("del " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer\del64.exe" & Chr(34))
        ' The spooler is restarted after all del64.exe lines, which need it stopped. del64.exe is
        ' deleted just before this because nothing after this point calls it.
        batchFile.WriteLine("net start spooler")
        batchFile.WriteLine("CD \")

        batchFile.WriteLine("rd /s /q " & Chr(34) & m_szBootupDrive & "\Program Files\InstallShield Installation Information\PelriNor TS PDF Printer" & Chr(34))
        ' Closing flushes the batch to disk. Lines written before this may exist only in the
        ' writer's buffer until then.
        batchFile.Close()

        'Remove registry written by the App to make the uninstall operation appear in the 'Add/Remove Programs' post.
        RegDeleteKeyA(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Uninstall\{0DCA83A2-70CC-4C60-BFE4-600AA16DF2B0}")


        '*************
        'STOP INSTALL MODE FOR THE FIRST TIME
        '**************
        If m_bTerminalServer Then
            ' Leaves the install mode entered at the start of this method on Terminal Server,
            ' after all file and registry work.
            Utility.StopTerminalServerInstallMode()
        End If

        ' GUI mode hands over to the finish page with Mode False for uninstall.
        If m_bShowWindows Then
            Me.Hide()
            FinishForm.Mode = False
            FinishForm.DriverType = DRIVER_NAME
            FinishForm.Show()
            Exit Sub
        End If
        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - SUCCESSFULLY UNINSTALLED: PelriNor PDF TS")

            ' Silent mode never restarts the machine, so del.bat runs only when the computer is
            ' next started.
            WriteIntoLogFile(DateTime.Now.ToString & " - MACHINE HAVE TO REBOOT BUT IT NOT CORRECT CALL AUTOMATICALLY IN SILENT MODE. DEL.BAT WILL RUN IN CASE OF USER REBOOT THE COMPUTER.")


            WriteIntoLogFile(DateTime.Now.ToString & " - *** UNINSTALL FINISHED SUCCESSFULLY ***")
        End If
        Finally
            batchFile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Function to reboot the system.
    ''' </summary>
    Public Sub RebootSystem()
        ' Enables SeShutdownPrivilege in this process's token, which ExitWindowsEx needs to
        ' restart Windows, and then requests the reboot.
        Dim lhToken As Integer
        Dim tp As TOKEN_PRIVILEGES
        Dim tpPrevious As TOKEN_PRIVILEGES
        Dim rl As Integer
        Dim blnChk As Boolean
        ' On a non-NT platform, or when the token cannot be opened, blnChk stays False and no
        ' reboot is requested.
        If IsWindowsNT() AndAlso OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, lhToken) <> 0 Then
            rl = LookupPrivilegeValue("", "SeShutdownPrivilege", tp.Privileges.pLuid)
            ' The structure holds exactly one privilege entry, so the count must be 1.
            tp.PrivilegeCount = 1
            tp.Privileges.Attributes = SE_PRIVILEGE_ENABLED
            ' A nonzero result means the call succeeded. The previous state is written to
            ' tpPrevious, whose size is passed as the buffer length.
            blnChk = AdjustTokenPrivileges(lhToken, 0, tp, Marshal.SizeOf(tpPrevious), tpPrevious, rl) <> 0
        End If
        If blnChk = True Then
            ExitWindowsEx(EWX_REBOOT, &HFFFF)
            Application.Exit()
        End If

    End Sub

#End Region

#Region "Uninstall folder_1"
    ''' <summary>
    ''' Uninstall the second driver.
    ''' </summary>
    Private Sub Uninstall_1(ByVal batchFile As StreamWriter)

        ' The batch writer comes from the caller, so these lines land in the same del.bat, and the
        ' caller must close it. Each call lowers the shared counter once.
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

        SetSharing("-")


        ' Same rule as the first printer: shared files are removed only when the counter has
        ' reached zero.
        If GetSharing() <= 0 Then
            '----

            'TIFF_DLL
            DeleteFile(m_szPrinterDrvDir & "\" & TIFF_DLL)
            Progress = 5


            DeleteFile(m_szPrinterDrvDir & "\3\" & TIFF_DLL)
            Progress = 10

            DeleteFile(m_szSystemDir & "\" & TIFF_DLL)


            Progress = 15


            'JPEG_DLL


            DeleteFile(m_szPrinterDrvDir & "\" & JPEG_DLL)
            Progress = 20

            DeleteFile(m_szPrinterDrvDir & "\3\" & JPEG_DLL)
            Progress = 25

            DeleteFile(m_szSystemDir & "\" & JPEG_DLL)

            Progress = 30


            'BI_IMG
            DeleteFile(m_szPrinterDrvDir & "\" & BI_IMG)
            Progress = 35

            batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\" & BI_IMG & Chr(34))
            Progress = 40


            If (DRIVER_TYPE = COLOR_NT) Or (DRIVER_TYPE = COLOR_TS) Or (DRIVER_TYPE = PDF_TS) Or (DRIVER_TYPE = PDF_NT) Or (DRIVER_TYPE = COLORPLUS_NT) Or (DRIVER_TYPE = COLORPLUS_TS) Then

                If (DRIVER_TYPE <> COLOR_NT) And (DRIVER_TYPE <> COLOR_TS) Then

                    'PDF32
                    batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\PDF32.dll" & Chr(34))

                End If

                'DIB32.DLL
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\Dib32.dll" & Chr(34))

                'PDFTINTERFACEP.DLL
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFInterfaceP.dll" & Chr(34))


                'BIPDFP.dll
                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFP.dll" & Chr(34))

                batchFile.WriteLine("del64.exe " & Chr(34) & m_szSystemDir & "\BiPDFResources.dll" & Chr(34))

            End If
        End If

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Start deleting driver files...")

        End If

        ' For the second printer the UI DLL in "\3\" is queued unconditionally.
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & USER_INTERFACE_NAME1 & Chr(34))

        Progress = 45

        DeleteFile(m_szPrinterDrvDir & "\" & USER_INTERFACE_NAME1)

        Progress = 50

        DeleteFile(m_szPrinterDrvDir & "\" & RESOURCE_DLL1)
        Progress = 60
        'SPOOL BUCRERS
        DeleteFile(m_szSystemDir & "\" & RESOURCE_DLL1)
        Progress = 65

        DeleteFile(m_szPrinterDrvDir & "\3\" & RESOURCE_DLL1)
        Progress = 70

        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & MONITOR_FILE1 & Chr(34))

        Progress = 80


        'DRIVER_CONFIG_INI
        DeleteFile(m_szPrinterDrvDir & "\" & DRIVER_CONFIG_INI1)
        Progress = 90
        DeleteFile(m_szPrinterDrvDir & "\3\" & DRIVER_CONFIG_INI1)
        Progress = 95


        'DRIVER_FILE
        DeleteFile(m_szPrinterDrvDir & "\" & DRIVER_FILE1)
        Progress = 100

        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrinterDrvDir & "\3\" & DRIVER_FILE1 & Chr(34))


        Progress = 105
        batchFile.WriteLine("del64.exe " & Chr(34) & m_szPrintprocDir & "\" & PROCESSOR_FILE1 & Chr(34))


        Progress = 115

        Progress = 180

        If Not m_bShowWindows Then
            WriteIntoLogFile(DateTime.Now.ToString & " - Secondary driver succesfully removed.")

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Handles when the form is shown. Will do the install or uninstall.
    ''' </summary>
    Private Sub MainForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs once the form is visible. It reads the command line, checks the platform, resolves
        ' the system, print processor and driver directories, then chooses install or uninstall.
        ' Any failure ends the application.
        Dim bSilentMode As Boolean = False
        Dim szInstallDir As String = String.Empty
        Dim szImageDir As String = String.Empty
#Region "Creating System Variables"
        'Create a file to write to. 
        m_szLogFile = Application.StartupPath & "\\VBInstall.log"

        ' Options are matched case-insensitively. "--install-dir" and "--documents-dir" each
        ' consume the next argument as their value, so neither may be the last argument. Example:
        ' /s --install-dir "D:\Apps" --documents-dir "D:\PDF".
        For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
            Select Case My.Application.CommandLineArgs.Item(i).ToLower
                Case "/s", "--silent"
                    bSilentMode = True
                Case "--install-dir"
                    i += 1
                    szInstallDir = My.Application.CommandLineArgs.Item(i)
                Case "--documents-dir"
                    i += 1
                    szImageDir = My.Application.CommandLineArgs.Item(i)
            End Select

        Next

        ' In silent mode no dialog is shown and every outcome, errors included, goes to the log.
        ' The folders come only from the command line, so an option that is not given leaves its
        ' path empty.
        If bSilentMode Then
            m_bShowWindows = False
            InstallFolder.Path.Text = szInstallDir
            ImagesFolder.Path.Text = szImageDir
            Me.Hide()
            WriteIntoLogFile("")
            WriteIntoLogFile("--------------------------------------------------------------------------")
            WriteIntoLogFile("")
            WriteIntoLogFile(DateTime.Now.ToString & " - Starting VB.NET 2005 Printer Driver install in SILENT mode. Using: PelriNor PDF Driver TS")
        Else
            m_bShowWindows = True
        End If

        'Check that the OS: Get the OS's name and its ServicePack number.
        'If it is not WinNT or it is not the thread's checked version it will return False,
        'otherwise True.
        If Not IsWindowsNT() Then
            If m_bShowWindows Then
                MessageBox.Show("This version of the driver will work correctly only on NT or Terminal Server systems. Make sure you are using the correct driver files.", "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: This version of the driver will work correctly only on NT or Terminal Server systems. Make sure you are using the correct driver files. Setup will exit.")
            End If

            Application.Exit()
            Exit Sub
        End If

        'Check the OS if it is a 'Terminal Server' or 'WinNT'
        If Utility.IsTerminalServer Then ' WindowsXP Professional or Windows 2003
            ' m_bTerminalServer decides whether Install and Uninstall enter install mode.
            m_bTerminalServer = True
            ' DRIVER_TYPE is set to PDF_TS here, so the NT-only check below can never stop setup
            ' on a Terminal Server.
            DRIVER_TYPE = PDF_TS

            'If the installing driver is an NT driver, it is not allowed to install on Terminal Server
            If DRIVER_TYPE = COLOR_NT Or DRIVER_TYPE = EMF_NT Or DRIVER_TYPE = TIFF_NT Or DRIVER_TYPE = PDF_NT Or DRIVER_TYPE = COLORPLUS_NT Then
                If m_bShowWindows Then
                    MessageBox.Show("This version of the driver will work correctly only on NT systems. Make sure you are using the correct driver files.", "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: This version of the driver will work correctly only on NT systems. Make sure you are using the correct driver files. Setup will exit.")
                End If

                Application.Exit()
                Exit Sub
            End If

        Else
            m_bTerminalServer = False
            'If the installing driver is a Terminal Server driver, it is not allowed to install in NT
            If DRIVER_TYPE = PDF_TS Or DRIVER_TYPE = TIFF_TS Or DRIVER_TYPE = EMF_TS Or DRIVER_TYPE = COLOR_TS Or DRIVER_TYPE = COLORPLUS_TS Then
                ' Without a Terminal Server, DRIVER_TYPE still holds its initial PDF_TS, so this
                ' branch always ends setup on such systems.
                If m_bShowWindows Then
                    MessageBox.Show("Cannot detect Terminal Server. This driver will work only on Terminal Server. Setup will exit.", "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Cannot detect Terminal Server. This driver will work only on Terminal Server. Setup will exit.")
                End If

                Application.Exit()
                Exit Sub
            End If
        End If

        Header.Text = "Installing: " & DRIVER_NAME & "."

        'Get the System directory's path.
        m_szSystemDir = System.Environment.SystemDirectory()
        WriteIntoLogFile("SystemDir:" & m_szSystemDir)

        'Get the System Print Processors directory's path.
        m_szPrintprocDir = New String(Microsoft.VisualBasic.Chr(0), 260)
        ' A result other than 1 ends setup before anything is copied.
        If dGetPrintProcessorDirectoryVBExt(m_szPrintprocDir) <> 1 Then

            If m_bShowWindows Then
                MessageBox.Show("Error in the dGetPrintProcessorDirectoryVBExt() function.", "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dGetPrintProcessorDirectoryVBExt() function. Setup will exit.")
            End If

            Application.Exit()
            Exit Sub
        End If

        ' The 260-character buffer of nulls is sized before the native call writes the path into
        ' it. Trailing nulls must be trimmed, otherwise every path joined to it would carry nulls
        ' between the directory and the appended file name.
        m_szPrintprocDir = m_szPrintprocDir.TrimEnd(Microsoft.VisualBasic.Chr(0))

        'Get the Printer Driver directory's path and the OS's boot partition path.
        m_szPrinterDrvDir = New String(Microsoft.VisualBasic.Chr(0), 260)
        ' Four characters are reserved for the boot drive returned by the native call.
        m_szBootupDrive = New String(Microsoft.VisualBasic.Chr(0), 4)
        If dGetPrinterDriverDirectoryVBExt(m_szPrinterDrvDir, m_szBootupDrive) <> 1 Then

            If m_bShowWindows Then
                MessageBox.Show("Error in the dGetPrinterDriverDirectoryVBExt() function.", "Exit Install", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                WriteIntoLogFile(DateTime.Now.ToString & " - ERROR: Error in the dGetPrinterDriverDirectoryVBExt() function. Setup will exit.")
            End If

            Application.Exit()
            Exit Sub
        End If

        ' The driver directory is trimmed the same way. All driver copies and every "\3\"
        ' subfolder path are built by appending to this string.
        m_szPrinterDrvDir = m_szPrinterDrvDir.TrimEnd(Microsoft.VisualBasic.Chr(0))
        ' The native call writes the boot drive into a buffer of four characters. Trailing nulls
        ' are cut and a colon is added, so "C" plus three nulls becomes "C:". Every path built
        ' from m_szBootupDrive depends on this form, for example "C:\Program Files\PelriNor".
        m_szBootupDrive = m_szBootupDrive.TrimEnd(Microsoft.VisualBasic.Chr(0)) & ":"
        ' Mono has no system folder and no drives on Linux: there the Windows folder is %SystemRoot%, and the boot
        ' drive is the folder that holds it.
        If Environment.SystemDirectory = "" Then
            m_szSystemDir = Environment.GetEnvironmentVariable("SystemRoot") & "\System32"
            m_szBootupDrive = IO.Path.GetDirectoryName(Environment.GetEnvironmentVariable("SystemRoot"))
        End If
#End Region

        'Displays the System variables at installation.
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
        'Checking that the printer is installed or not.
        Dim bIsInstalled As Boolean = False
        ' Install or uninstall is decided only by the printers already present.
        For Each obj1 As String In PrinterSettings.InstalledPrinters
            ' Any of these three names counts as installed and switches setup to uninstall. The
            ' uninstall itself works on PRINTER_NAME and its related names.
            If (obj1 = "PelriNor PDF") Or (obj1 = "PelriNor PDF1") Or (obj1 = PRINTER_NAME) Then
                bIsInstalled = True
                Exit For
            End If
        Next

        'If th printer already installed, you can uninstall, otherwise you can install.
        If bIsInstalled Then

            ' The GUI asks before uninstalling, while silent mode below uninstalls without asking.
            If m_bShowWindows Then
                Dim r As DialogResult = MessageBox.Show("Are you sure you want to uninstall the printer driver?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If r = DialogResult.Yes Then
                    Header.Text = "UnInstalling: " & DRIVER_NAME & "."
                    Panel1.Visible = True
                    File.Text = "Uninstall..."
                    Uninstall()
                Else
                    Application.Exit()
                End If
                Exit Sub
            End If

            ' A silent uninstall exits the application as soon as Uninstall returns.
            If Not m_bShowWindows Then
                WriteIntoLogFile(DateTime.Now.ToString & " - Setup type: UNINSTALL.")
                WriteIntoLogFile(DateTime.Now.ToString & " - Are you sure you want to uninstall the printer driver? AUTOMATIC YES IN SILENT MODE.")
                WriteIntoLogFile(DateTime.Now.ToString & " - START UNINSTALL: " & DRIVER_NAME)
                Uninstall()
                Application.Exit()
                Exit Sub
            End If
        Else
            ' In GUI mode with no printer installed nothing happens here, and the welcome page
            ' waits for Next.
            If Not m_bShowWindows Then
                WriteIntoLogFile(DateTime.Now.ToString & " - Setup type: INSTALL.")
                WriteIntoLogFile(DateTime.Now.ToString & " - START INSTALL: " & DRIVER_NAME)
                ' A silent install runs at once with the command-line folders, and the application
                ' exits when Install returns, whether it succeeded or not.
                Install()
                Application.Exit()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Deletes a file from the disk.
    ''' </summary>
    ''' <param name="path">The file's path.</param>
    Private Sub DeleteFile(ByVal path As String)

        ' All exceptions are swallowed, so a missing or locked file is left as it is and the
        ' uninstall continues.
        Try
            System.IO.File.Delete(path)
        Catch ex As Exception
        End Try

    End Sub

End Class
