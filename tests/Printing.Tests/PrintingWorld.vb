Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32

''' <summary>
''' What 021 works with: the SQL Server stand-in on a free port with the PelriNorPro catalog loaded from LinqLayer/Schema
''' as the README's set-up does, a signed-in staff member, a contact with a project and a document category, the
''' company's document folder, an otpnet server on this machine, and the desktop program's side of otpnet (a client in an
''' AppDomain of its own). The per-user settings 021 reads (HKCU\Software\Dormetro\SecAttr) are put back afterwards.
''' </summary>
Public NotInheritable Class PrintingWorld
    Implements IDisposable

    Private Const SecAttr As String = "Software\Dormetro\SecAttr"
    Private ReadOnly server As SqlServer.TdsServer
    Private ReadOnly otpnetServer As otpnet.Server
    Private ReadOnly listenerHome As AppDomain
    Private ReadOnly saved As New Dictionary(Of String, Object)
    Public ReadOnly Property Folder As String = Path.Combine(Path.GetTempPath(), "printtootp-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Property Connection As String
    Public ReadOnly Property Desktop As DesktopListener
    Public ReadOnly Property ContactID As Integer
    Public ReadOnly Property ProjectID As Integer
    Public ReadOnly Property CategoryID As Integer

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        server = SqlServer.TdsServer.Start(0, Folder)
        Dim schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema")
        SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", Path.Combine(schema, "PelriNorPro.sql"))
        For Each file In Directory.GetFiles(schema, "*.sql").Where(Function(x) Path.GetFileName(x) <> "PelriNorPro.sql").OrderBy(Function(x) x)
            SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", file)
        Next
        Connection = String.Format("Data Source=127.0.0.1,{0};Initial Catalog=PelriNorPro;User ID=sa;Password=sa", server.Port)
        Run("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName) VALUES (0, 'Pat', 'Lee')")
        Run("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName) VALUES (0, 1, 'Ann', 'Acme', 'Acme Ltd')")
        ContactID = CInt(Scalar("SELECT MAX(fldContactID) FROM tblContacts"))
        Run("INSERT INTO tblProjectDescriptions (fldProjectContactID, ProjectDesc, fldProjectDescription, fldProjectAlias, fldProjectYear) VALUES (@c, '2024 Roof repair', 'Roof repair', 'North wing', 2024)",
            New SqlParameter("@c", ContactID))
        ProjectID = CInt(Scalar("SELECT MAX(fldProjectID) FROM tblProjectDescriptions"))
        Run("INSERT INTO valtblFileType (fldFileTypeDescription) VALUES ('Invoices')")
        CategoryID = CInt(Scalar("SELECT MAX(fldFileTypeID) FROM valtblFileType"))
        Run("UPDATE tblMyCompanyInfo SET fldDocumentManageFoldersPath = @p, fldDocManageFileType = 1 WHERE fldCompanyID = 0", New SqlParameter("@p", Path.Combine(Folder, "docs")))

        Dim values As New Dictionary(Of String, Object) From {
            {"SQLServer", "127.0.0.1," & server.Port}, {"Instance", ""}, {"Database", "PelriNorPro"}, {"SQLUser", "sa"}, {"SQLPass", "sa"},
            {"EmployeeID", CInt(Scalar("SELECT MAX(fldEmployeeID) FROM tblEmployees"))}, {"CurrentContactID", ContactID},
            {"otpnetServer", "127.0.0.1"}, {"otpnetDiscoveryPort", FreePort()}, {"otpnetPort", FreePort()}, {"otpnetRegion", Nothing}}
        Using key = Registry.CurrentUser.CreateSubKey(SecAttr)
            For Each value In values
                saved(value.Key) = key.GetValue(value.Key)
                If value.Value Is Nothing Then key.DeleteValue(value.Key, False) Else key.SetValue(value.Key, value.Value)
            Next
        End Using
        Using key = Registry.LocalMachine.CreateSubKey(SecAttr)
            For Each name In {"otpnetServer", "otpnetDiscoveryPort", "otpnetPort"}
                key.SetValue(name, values(name))
            Next
        End Using

        otpnetServer = New otpnet.Server()
        otpnetServer.Start()
        listenerHome = AppDomain.CreateDomain("desktop", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Desktop = CType(listenerHome.CreateInstanceAndUnwrap(GetType(DesktopListener).Assembly.FullName, GetType(DesktopListener).FullName), DesktopListener)
        Desktop.Join(Connection)
    End Sub

    Public Shared Function RepositoryRoot() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Run(sql As String, ParamArray parameters As SqlParameter())
        Using conn As New SqlConnection(Connection), cmd As New SqlCommand(sql, conn)
            cmd.Parameters.AddRange(parameters)
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Scalar(sql As String, ParamArray parameters As SqlParameter()) As Object
        Using conn As New SqlConnection(Connection), cmd As New SqlCommand(sql, conn)
            cmd.Parameters.AddRange(parameters)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Desktop.Leave()
        Finally
            AppDomain.Unload(listenerHome)
        End Try
        otpnetServer.Stop()
        server.Dispose()
        Using key = Registry.CurrentUser.CreateSubKey(SecAttr)
            For Each value In saved
                If value.Value Is Nothing Then key.DeleteValue(value.Key, False) Else key.SetValue(value.Key, value.Value)
            Next
        End Using
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>The desktop program's side of otpnet: joined to the general room of 021's domain, it notes what arrives.</summary>
Public Class DesktopListener
    Inherits MarshalByRefObject

    Private ReadOnly got As New List(Of String)

    Public Sub Join(connection As String)
        otpnet.Network.Join(otpnet.Domain.From(connection), "PelriNor", 1).Wait(20000)
        AddHandler otpnet.Network.GeneralRoom.MessageReceived,
            Sub(message)
                Dim body = TryCast(message.Body, Hashtable)
                SyncLock got
                    got.Add(If(body Is Nothing, message.Type & " " & CStr(message.Body), String.Format("{0} {1} {2} {3}", message.Type, body("Action"), body("TypeID"), body("EventID"))))
                End SyncLock
            End Sub
    End Sub

    Public ReadOnly Property Received As String()
        Get
            SyncLock got
                Return got.ToArray()
            End SyncLock
        End Get
    End Property

    Public Sub Leave()
        otpnet.Network.Leave()
    End Sub

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class
