' Shared helpers for the desktop application. They cache the current employee's ID, company ID and
' permission flags, which come from the registry and the database. They also provide Access-style
' lookups (nz, DLookup, DCount) built on ScalarConnection, drive one shared progress form across
' threads, read and write settings under HKCU Software\Dormetro\SecAttr, and offer a pluggable
' debug print hook. The EmployeeID getter and setter keep the cache in step: a changed ID resets
' the cached company ID, so the next CompanyID read queries the database again.
Imports LinqLayer, Telerik.WinControls.UI
Imports ProFileStart.RegExMatchesEvaluator

Public Class Utility
    ''' <summary>
    ''' One shared progress form is reused across calls and rebuilt whenever it is missing or
    ''' disposed.
    ''' </summary>
    Private Shared Progress As ProgressForm
    Private Shared ProgressThread As System.Threading.Thread
#Region "Properties"
    Public ReadOnly Property PelriNor As String
        Get
            Return "PelriNor Pro"

        End Get
    End Property
    ''' <summary>
    ''' A value of 0 means the ID has not been loaded yet, so the next read fetches it from the
    ''' registry.
    ''' </summary>
    Private Shared _empID As Integer = 0
    Public Shared Property EmployeeID As Integer
        Get
            ' Only this first load, and the setter, fill the permission flags; the periodic
            ' refresh below leaves them as they are.
            If _empID = 0 Then
                _empID = RegistrySettings.EmployeeID
                lastChecked = DateTime.Now
                ' nz turns a missing row or a NULL column into False.
                _sUser = nz(DLookup("fldSuperUser", "tblEmployees", "fldEmployeeID = " & _empID), False)
                _sAdmin = nz(DLookup("fldSuperAdmin", "tblEmployees", "fldEmployeeID = " & _empID), False)
                _Admin = nz(DLookup("fldAdmin", "tblEmployees", "fldEmployeeID = " & _empID), False)
                ' True only when tblMyCompanyInfo has two or more rows.
                _multiCom = nz(DCount("fldCompanyID", "tblMyCompanyInfo"), 1) > 1
            Else
                ' Checks the registry at most once a minute. For example, if the last check was at
                ' 10:00:00, a read at 10:00:30 returns the cached value, while a read at 10:01:05
                ' reads the registry again.
                If lastChecked < DateTime.Now.AddMinutes(-1) Then
                    Dim id As Integer = RegistrySettings.EmployeeID
                    ' A different stored ID makes CompanyID look up the company again on its next
                    ' read.
                    If id <> _empID Then _coID = -1
                    _empID = id
                    lastChecked = DateTime.Now
                End If
            End If
            Return _empID
        End Get
        Set(value As Integer)
            ' The cached Employee and company ID are dropped only when the ID actually changes.
            If value <> _empID Then
                _Employee = Nothing
                _coID = -1
            End If
            ' Writing to the registry as well keeps the getter's once-a-minute refresh from
            ' restoring the old ID.
            _empID = value
            RegistrySettings.EmployeeID = value
            lastChecked = DateTime.Now
            _sUser = nz(DLookup("fldSuperUser", "tblEmployees", "fldEmployeeID = " & _empID), False)
            _sAdmin = nz(DLookup("fldSuperAdmin", "tblEmployees", "fldEmployeeID = " & _empID), False)
            _Admin = nz(DLookup("fldAdmin", "tblEmployees", "fldEmployeeID = " & _empID), False)
            _multiCom = nz(DCount("fldCompanyID", "tblMyCompanyInfo"), 1) > 1
        End Set
    End Property
    ''' <summary>
    ''' -1 marks "not looked up"; the EmployeeID getter and setter reset it whenever the ID changes.
    ''' </summary>
    Private Shared _coID As Integer = -1
    Public Shared ReadOnly Property CompanyID As Integer
        Get
            If _coID = -1 Then
                ' Goes through the EmployeeID getter, so the registry may be refreshed before the
                ' company lookup runs.
                _coID = DataStoreRepository.GetEmployeeCompanyID(EmployeeID)
            End If
            Return _coID
        End Get
    End Property
    Private Shared _sUser As Boolean = False
    Private Shared _sAdmin As Boolean = False
    Private Shared _Admin As Boolean = False
    Private Shared _multiCom As Boolean = False
    Private Shared lastChecked As DateTime = #1/1/1970#

    ''' <summary>
    ''' Fixed date of 1970-01-01, the same value lastChecked starts with.
    ''' </summary>
    Public Shared NullDate As DateTime = New DateTime(1970, 1, 1)
#End Region
#Region "Database Utilities"
    ''' <summary>
    ''' Returns retval both for Nothing and for DBNull.Value, so one call covers values that are
    ''' missing in .NET and values that are NULL in the database.
    ''' </summary>
    Public Shared Function nz(value As Object, retval As Object) As Object
        If value Is Nothing Then
            Return retval
        ElseIf value Is DBNull.Value Then
            Return retval
        Else
            Return value
        End If
    End Function
    ''' <summary>
    ''' Cleared by the EmployeeID setter whenever the ID changes.
    ''' </summary>
    Private Shared _Employee As Employee = Nothing


    Public Shared Function DLookup(Field As String, Table As String, Optional [Where] As String = "") As Object
        Return ScalarConnection.DLookup(Field, Table, [Where])
    End Function
    Public Shared Function DCount(Field As String, Table As String, Optional [Where] As String = "") As Integer
        ' Only the first column of a comma list is counted; for example, "fldA,fldB" becomes
        ' COUNT(fldA).
        If Field.Contains(",") Then
            Field = Field.Split(","c)(0)
        End If
        ' A NULL result comes back as 0.
        Return nz(ScalarConnection.DLookup(String.Format("COUNT({0})", Field), Table, [Where]), 0)
    End Function

    ''' <summary>
    ''' Any failure, including a failed form creation, is swallowed, so progress display never stops
    ''' the caller.
    ''' </summary>
    Public Shared Sub DisplayProgress(Caption As String, maximum As Integer, value As Integer, Optional showPercent As Boolean = True, Optional showTime As Boolean = True)
        Try
            ' Argument order is positional; the handlers below read index 0 as the caption, then
            ' maximum, value, showPercent and showTime.
            Dim args As Object() = {Caption, maximum, value, showPercent, showTime}

            If Progress Is Nothing Then Progress = New ProgressForm
            If Progress.IsDisposed Then Progress = New ProgressForm
            Progress.Show()
            ' Invoke runs the update on the thread that owns the form and blocks until it
            ' finishes.
            Progress.Invoke(New ProgressForm.UpdateProgress(AddressOf Progress.OnUpdateProgress), args)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unpacks the arguments by position and converts each one back to its type; a wrong order
    ''' makes a conversion throw, and that exception is swallowed.
    ''' </summary>
    Private Shared Sub OnDisplayProgress(Args As Object())
        Try


            Dim Caption As Object = Args(0)
            Dim maximum As Object = Args(1)
            Dim value As Object = Args(2)
            Dim showPercent As Object = Args(3)
            Dim showTime As Object = Args(4)

            If Progress Is Nothing Then Progress = New ProgressForm
            If Progress.IsDisposed Then Progress = New ProgressForm
            Progress.StartUpdateProgress(CStr(Caption), CInt(maximum), CInt(value), CBool(showPercent), CBool(showTime))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same unpacking and forwarding as OnDisplayProgress.
    ''' </summary>
    Private Shared Sub OnUpdateProgress(Args As Object())
        Try


            Dim Caption As Object = Args(0)
            Dim maximum As Object = Args(1)
            Dim value As Object = Args(2)
            Dim showPercent As Object = Args(3)
            Dim showTime As Object = Args(4)

            If Progress Is Nothing Then Progress = New ProgressForm
            If Progress.IsDisposed Then Progress = New ProgressForm
            Progress.StartUpdateProgress(CStr(Caption), CInt(maximum), CInt(value), CBool(showPercent), CBool(showTime))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Does nothing if the form was never created or is already disposed; otherwise the close runs
    ''' on the form's own thread.
    ''' </summary>
    Public Shared Sub HideProgress()
        Try
            If Progress Is Nothing Then Exit Sub
            If Progress.IsDisposed Then Exit Sub
            Progress.Invoke(New ProgressForm.CloseProgress(AddressOf Progress.OnCloseProgress))
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Registry Setup & Retrieval"
    ''' <summary>
    ''' Paths are relative to HKEY_CURRENT_USER, and any exception leaves the result False.
    ''' </summary>
    Public Shared Function RegistryKeyExists(key As String) As Boolean
        Dim exists As Boolean = False
        Try
            Dim RegKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key)
            If Not RegKey Is Nothing Then
                exists = True
            End If
            RegKey.Close()
        Catch ex As Exception

        End Try
        Return exists
    End Function
    ''' <summary>
    ''' Returns False whenever the key or the value is missing, because the resulting exception is
    ''' caught.
    ''' </summary>
    Public Shared Function RegistryValueExists(key As String, value As String) As Boolean
        Dim exists As Boolean = False
        Try
            Dim RegKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key)
            If Not RegKey.GetValue(value) Is Nothing Then
                exists = True
            End If
            RegKey.Close()
        Catch ex As Exception

        End Try
        Return exists
    End Function
    ''' <summary>
    ''' Builds HKCU\Software\Dormetro\SecAttr and writes each default only where it is absent, so
    ''' existing settings are kept.
    ''' </summary>
    Private Shared Sub CreateDefaultKeys()
        If Not RegistryKeyExists("Software") Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Software").Close()
        End If
        ' Opened writable because child keys are created under it.
        Dim Software As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software", True)
        Dim SecAttr As Microsoft.Win32.RegistryKey = Nothing
        Try
            If Not RegistryKeyExists("Software\Dormetro") Then
                Software.CreateSubKey("Dormetro").Close()
            End If
            If Not RegistryKeyExists("Software\Dormetro\SecAttr") Then
                Software.CreateSubKey("Dormetro\SecAttr").Close()
            End If
            SecAttr = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr", True)
            If Not RegistryValueExists("Software\Dormetro\SecAttr", "Database") Then
                SecAttr.SetValue("Database", "PelriNorPro")
            End If
            If Not RegistryValueExists("Software\Dormetro\SecAttr", "Instance") Then
                SecAttr.SetValue("Instance", "DormetroSystems")
            End If
            If Not RegistryValueExists("Software\Dormetro\SecAttr", "SQLServer") Then
                SecAttr.SetValue("SQLServer", "LocalHost")
            End If
            If Not RegistryValueExists("Software\Dormetro\SecAttr", "OverrideDNSWithIP") Then
                ' RegistryKey.SetValue stores a Boolean as the string "False", not as a number.
                SecAttr.SetValue("OverrideDNSWithIP", False)
            End If
        Finally
            ' The Finally block closes both handles even when a write throws.
            If SecAttr IsNot Nothing Then SecAttr.Close()
            If Software IsNot Nothing Then Software.Close()
        End Try

    End Sub
    ''' <summary>
    ''' The SecAttr key must already exist; GetRegistryEntry(ValueName) creates it on first use.
    ''' </summary>
    Public Shared Sub SetRegistryEntry(ValueName As String, Value As Object)
        Dim SecAttr As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr", True)
        SecAttr.SetValue(ValueName, Value)
        SecAttr.Close()
    End Sub
    Public Shared Sub SetRegistryEntry(KeyName As String, ValueName As String, Value As Object)
        Dim SecAttr As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(KeyName, True)
        SecAttr.SetValue(ValueName, Value)
        SecAttr.Close()
    End Sub
    ''' <summary>
    ''' The caller owns Key, so it stays open here, and it must have been opened writable.
    ''' </summary>
    Public Shared Sub SetRegistryEntry(Key As Microsoft.Win32.RegistryKey, ValueName As String, Value As Object)
        Key.SetValue(ValueName, Value)
    End Sub
    ''' <summary>
    ''' The first read creates the key with its defaults; a value name that is still absent returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetRegistryEntry(ValueName As String) As Object
        If Not RegistryKeyExists("Software\Dormetro\SecAttr") Then
            CreateDefaultKeys()
        End If
        Dim SecAttr As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")
        Dim retval As Object = SecAttr.GetValue(ValueName, Nothing)
        SecAttr.Close()
        Return retval
    End Function
    ''' <summary>
    ''' A missing key returns Nothing without creating it, unlike the single-argument overload.
    ''' </summary>
    Public Shared Function GetRegistryEntry(KeyName As String, ValueName As String) As Object
        If Not RegistryKeyExists(KeyName) Then
            Return Nothing
        End If
        Dim SecAttr As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(KeyName)
        Dim retval As Object = SecAttr.GetValue(ValueName, Nothing)
        SecAttr.Close()
        Return retval
    End Function
    ''' <summary>
    ''' Reads from a key the caller already holds and leaves it open.
    ''' </summary>
    Public Shared Function GetRegistryEntry(Key As Microsoft.Win32.RegistryKey, ValueName As String) As Object
        Return Key.GetValue(ValueName, Nothing)
    End Function
#End Region
#Region "Debug Logging"
    Private Delegate Sub DebugPrintDelegate(s As String)
    ''' <summary>
    ''' The hook stays Nothing until assigned, and DebugPrint does nothing while it is unset.
    ''' </summary>
    Private Shared _debugPrintDele As DebugPrintDelegate
    Public Shared Sub DebugPrint(s As String)
        Try
            ' Exceptions thrown by the hook are swallowed, so logging cannot break the caller.
            If _debugPrintDele IsNot Nothing Then _debugPrintDele.Invoke(s)
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
