Imports System.Data.SqlClient
Imports System.IO
Imports ServiceRegistryHelper
Imports Xunit

''' <summary>
''' The SQL Server stand-in on a free port with the PelriNorPro catalog loaded from LinqLayer/Schema as the README's
''' set-up does (Mono's file registry in the temporary folder points the parts at it), a signed-in staff member, and
''' the web services stand-in for the licence check.
''' </summary>
Public NotInheritable Class ProFileWorld
    Implements IDisposable

    Private ReadOnly server As SqlServer.TdsServer
    Private ReadOnly oldEmployee As Object
    Public ReadOnly Property Folder As String = Path.Combine(Path.GetTempPath(), "profile-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Property Web As WebServices.Host
    Public ReadOnly Property EmployeeID As Integer

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        server = SqlServer.TdsServer.Start(0, Folder)
        Dim schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema")
        SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", Path.Combine(schema, "PelriNorPro.sql"))
        For Each file In Directory.GetFiles(schema, "*.sql").Where(Function(x) Path.GetFileName(x) <> "PelriNorPro.sql").OrderBy(Function(x) x)
            ' Each area's file, as the README's loop runs them: one that stops on an error leaves the others loaded.
            Try
                SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", file)
            Catch ex As SqlException
            End Try
        Next
        RegistryHelper.UpdateOrAddConfig(New SQLConfig With {.Display = "PelriNor", .Server = "127.0.0.1", .Instance = "DORMETROSYSTEMS," & server.Port,
                                                             .Database = "PelriNorPro", .User = "sa", .Password = "sa"})
        Run("INSERT INTO valTblWorkCodes (fldWorkCodeDesc, fldBillable) VALUES ('Bookkeeping', 1)")
        Run("INSERT INTO valTblWorkCodes (fldWorkCodeDesc, fldWorkCodeNumeric, fldBillable) VALUES ('Tax preparation', '100', 1)")
        Run("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, ProFileUse, fldEmployeeWCDefaultID) VALUES (0, 'Pat', 'Lee', 1, 1, 2)")
        Run("INSERT INTO valtblFileType (fldFileTypeDescription) VALUES ('Tax Returns')")
        Run("INSERT INTO valTblProjectDescriptions (fldProjectDesc) VALUES ('T1 Personal Return')")
        Run("UPDATE tblMyCompanyInfo2 SET ProFileDocCategoryID = 1 WHERE fldCompanyID = 0")
        Run("UPDATE tblMyCompanyInfo SET fldDocumentManageFoldersPath = @p WHERE fldCompanyID = 0", New SqlParameter("@p", Path.Combine(Folder, "docs")))
        EmployeeID = CInt(Scalar("SELECT MAX(fldEmployeeID) FROM tblEmployees"))
        ' The signed-in staff member is a per-user setting (HKCU): it is put back afterwards.
        oldEmployee = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Dormetro\SecAttr", "EmployeeID", Nothing)
        LinqLayer.RegistrySettings.EmployeeID = EmployeeID
        Web = WebServices.Host.Start(0, Path.Combine(Folder, "web"))
    End Sub

    Public Shared Function RepositoryRoot() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    Public Sub Run(sql As String, ParamArray parameters As SqlParameter())
        LinqLayer.ScalarConnection.RunSQL(sql, parameters)
    End Sub

    Public Function Scalar(sql As String, ParamArray parameters As SqlParameter()) As Object
        Dim row = LinqLayer.ScalarConnection.DRow(sql, parameters)
        Return If(row Is Nothing, Nothing, row(0))
    End Function

    ''' <summary>A new contact of the main company; its ID.</summary>
    Public Function AddContact(first As String, last As String, company As String, entityTypeID As Integer) As Integer
        Run("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldEntityTypeID) VALUES (0, 1, @f, @l, @c, @e)",
            New SqlParameter("@f", first), New SqlParameter("@l", last), New SqlParameter("@c", If(company, CObj(DBNull.Value))), New SqlParameter("@e", entityTypeID))
        Return CInt(Scalar("SELECT MAX(fldContactID) FROM tblContacts"))
    End Function

    ''' <summary>A new folder for the test's client files.</summary>
    Public Function NewFolder(name As String) As String
        Return Directory.CreateDirectory(Path.Combine(Folder, name)).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Dormetro\SecAttr")
            If oldEmployee Is Nothing Then key.DeleteValue("EmployeeID", False) Else key.SetValue("EmployeeID", oldEmployee)
        End Using
        Web.Dispose()
        server.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class

<CollectionDefinition("ProFile")>
Public Class ProFileCollection
    Implements ICollectionFixture(Of ProFileWorld)
End Class
