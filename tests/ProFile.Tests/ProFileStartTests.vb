Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports ProFileStart
Imports Xunit

''' <summary>008 ProFileStart: its start (the licence check) and, behind it, each job of its forms.</summary>
<Collection("ProFile")>
Public Class ProFileStartTests
    Private ReadOnly world As ProFileWorld

    Public Sub New(world As ProFileWorld)
        Me.world = world
    End Sub

    ''' <summary>A client file in the ProFile stand-in's format.</summary>
    Friend Shared Sub WriteClient(file As String, [module] As String, fields As String(), Optional contactID As Integer = 0, Optional password As String = "")
        Dim root As New XElement("ProFileClient", New XAttribute("module", [module]), New XAttribute("password", password))
        For i = 0 To fields.Length - 1 Step 2
            root.Add(New XElement("Field", New XAttribute("code", fields(i)), fields(i + 1)))
        Next
        If contactID > 0 Then root.Add(New XElement("UserData", New XAttribute("name", "ContactId"), contactID))
        root.Save(file)
    End Sub

    Friend Shared Function ReadClient(file As String) As XElement
        Return XElement.Load(file)
    End Function

    Friend Shared Function Field(client As XElement, name As String, Optional element As String = "Field", Optional key As String = "code") As String
        Return client.Elements(element).Where(Function(x) CStr(x.Attribute(key)) = name).Select(Function(x) x.Value).FirstOrDefault()
    End Function

    Private Sub SetFolder(taxType As String, year As Integer, folder As String)
        world.Run("UPDATE tblProFileFilePaths SET fldYear = @y, fldFileLocation = @f WHERE fldCompanyID = 0 AND fldProFileTaxType = @t",
                  New SqlParameter("@y", year), New SqlParameter("@f", folder), New SqlParameter("@t", taxType))
    End Sub

    Private Function ProFileID(contactID As Integer) As String
        Return CStr(world.Scalar("SELECT ProFileID FROM ContactInformation WHERE ContactID = @c", New SqlParameter("@c", contactID)))
    End Function

    Private Shared Function Names(form As Object, list As String) As String()
        Return GetField(Of List(Of GenericItem(Of String)))(form, list).Select(Function(x) x.Display).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub StartAsksTheRegistrationServiceAndShowsItsRefusal()
        ' The program's settings (its .config) point the licence check at the registration stand-in.
        Dim config = Path.Combine(world.Folder, "ProFileStart.exe.config")
        File.WriteAllText(config, "<configuration><appSettings><add key=""RegistrationServiceUrl"" value=""" & world.Web.BaseUrl & "advRegSvc.asmx"" /></appSettings></configuration>")
        Dim domain = AppDomain.CreateDomain("ProFileStart", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        Try
            Dim start = CType(domain.CreateInstanceAndUnwrap(GetType(Start).Assembly.FullName, GetType(Start).FullName), Start)
            Assert.StartsWith("You are not licensed for use of the ProFile Sync Utility.", start.Run(LinqLayer.Utility.GetSQLConnectionString()).Single())
        Finally
            AppDomain.Unload(domain)
        End Try
        Assert.Contains("company=Sample Company", File.ReadAllText(Path.Combine(world.Folder, "web", "registration", "requests.txt")))
    End Sub

    ''' <summary>Starts the program's main form, as its start does, in a domain of the program's settings (on the tests' database).</summary>
    Public Class Start
        Inherits MarshalByRefObject

        Public Function Run(connectionString As String) As String()
            LinqLayer.Utility.ForceOverrideSQLConnectionString(connectionString)
            ' The check keeps its trial date in a per-user setting (HKCU): it is put back afterwards.
            Dim trialDate = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Dormetro\SecAttr", "tid", Nothing)
            Dim form As New IntegrationForm()
            Try
                Using dialogs As New Dialogs()
                    form.Show()
                    Assert.True(form.IsDisposed)
                    Return dialogs.Messages.ToArray()
                End Using
            Finally
                If trialDate Is Nothing Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr", True).DeleteValue("tid", False)
            End Try
        End Function
    End Class

    <Fact>
    Public Sub ScanListsAllNewAndImportedClientsOfTheTypeAndYearAndSkipsPasswordProtectedFiles()
        Dim folder = world.NewFolder("scan")
        Dim linked = world.AddContact("Ann", "Scanned", Nothing, 1)
        WriteClient(Path.Combine(folder, "Scanned, Ann.15T"), "T1", {"T1Info.S[3]", "Ann", "T1Info.S[4]", "Scanned"}, linked)
        Directory.CreateDirectory(Path.Combine(folder, "2015"))
        WriteClient(Path.Combine(folder, "2015", "Newman, Ned.15T"), "T1", {"T1Info.S[3]", "Ned", "T1Info.S[4]", "Newman"})
        WriteClient(Path.Combine(folder, "Locked, Lou.15T"), "T1", {"T1Info.S[3]", "Lou", "T1Info.S[4]", "Locked"}, password:="secret")
        WriteClient(Path.Combine(folder, "Corp Ltd.152"), "T2", {"T2Info.S[1]", "Corp Ltd"})
        WriteClient(Path.Combine(folder, "Old, Olga.14T"), "T1", {"T1Info.S[3]", "Olga", "T1Info.S[4]", "Old"})
        File.WriteAllText(Path.Combine(folder, "readme.txt"), "not a client")
        Dim form = IntegrationFormBehindTheGate()
        Control(Of TextBox)(form, "txtProFileFolder").Text = folder
        Control(Of ComboBox)(form, "cboProFileType").SelectedIndex = 0
        Control(Of ComboBox)(form, "cboProFileYear").SelectedValue = 2015

        Dim skipped As String() = Nothing
        Using dialogs As New Dialogs(Sub(list)
                                         skipped = GetField(Of List(Of GenericItem))(list, "genericList").Select(Function(x) x.Display).ToArray()
                                         list.Close()
                                     End Sub)
            Click(form, "cmdGetProFileClients_Click")
            Assert.Equal({"Newman, Ned", "Scanned, Ann"}, Names(form, "availableProFileList"))
            Assert.Equal({Path.Combine(folder, "Locked, Lou.15T")}, skipped)

            Click(form, "cmdGetNewProFileClients_Click")
            Assert.Equal({"Newman, Ned"}, Names(form, "availableProFileList"))
            Click(form, "cmdGetImportedProFileClients_Click")
            Assert.Equal({"Scanned, Ann"}, Names(form, "availableProFileList"))
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub ExportWritesEachContactToAClientFileOfItsTaxTypeAndYearAndUpdatesIt()
        Dim t1 = world.NewFolder("export-t1"), t2 = world.NewFolder("export-t2")
        SetFolder("T1", 2015, t1)
        SetFolder("T2", 2016, t2)
        Dim person = world.AddContact("Gail", "Green", Nothing, 1)
        Dim company = world.AddContact("", "", "Acme Export Ltd", 2)
        Dim form = IntegrationFormBehindTheGate()
        SetField(form, "selectedContactList", New LinqLayer.ContactNameManager(New List(Of Integer) From {person, company}))
        CallMethod(form, "RefreshContactList")

        Using dialogs As New Dialogs()
            Click(form, "cmdExportToProFile_Click")
            Assert.Equal({"Export Completed Successfully!"}, dialogs.Messages)
            Dim personFile = Path.Combine(t1, "Green, Gail.15T"), companyFile = Path.Combine(t2, "Acme Export Ltd.162")
            Assert.Equal("Gail", Field(ReadClient(personFile), "T1Info.S[3]"))
            Assert.Equal(CStr(person), Field(ReadClient(personFile), "ContactId", "UserData", "name"))
            Assert.Equal("Acme Export Ltd", Field(ReadClient(companyFile), "T2Info.S[1]"))
            Assert.Equal("2016-12-31", Field(ReadClient(companyFile), "T2Info[2]"))
            Assert.Equal(personFile.Replace("/", "\"), ProFileID(person))

            world.Run("UPDATE tblContacts SET fldFirstName = 'Gayle' WHERE fldContactID = @c", New SqlParameter("@c", person))
            Click(form, "cmdUpdateIntegration_Click")
            Assert.Equal("Update Completed Successfully!", dialogs.Messages.Last())
            Assert.Equal("Gayle", Field(ReadClient(personFile), "T1Info.S[3]"))
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub AFailedExportShowsItsOwnErrorNotAnEarlierOne()
        Dim folder = world.NewFolder("export-failed")
        SetFolder("T1", 2015, folder)
        Dim taken = world.AddContact("Tom", "Taken", Nothing, 1)
        WriteClient(Path.Combine(folder, "Taken, Tom.15T"), "T1", {"T1Info.S[3]", "Tom", "T1Info.S[4]", "Taken"})
        ' An entity type that no ProFile folder takes: the contact is skipped without an error of its own.
        Dim untyped = world.AddContact("Uma", "Untyped", Nothing, 99)
        Dim form = IntegrationFormBehindTheGate()

        Using dialogs As New Dialogs()
            SetField(form, "selectedContactList", New LinqLayer.ContactNameManager(New List(Of Integer) From {taken}))
            CallMethod(form, "RefreshContactList")
            Click(form, "cmdExportToProFile_Click")
            Assert.Contains("already exists", dialogs.Messages.Last())

            SetField(form, "selectedContactList", New LinqLayer.ContactNameManager(New List(Of Integer) From {untyped}))
            CallMethod(form, "RefreshContactList")
            Click(form, "cmdExportToProFile_Click")
            Assert.Equal("Error Exporting to ProFile", dialogs.Messages.Last())
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub TheCompanyFollowsTheStaffMemberSignedIn()
        world.Run("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, ProFileUse) VALUES (7, 'Otto', 'Other', 1, 1)")
        Dim other = CInt(world.Scalar("SELECT MAX(fldEmployeeID) FROM tblEmployees"))
        Try
            Utility.EmployeeID = world.EmployeeID
            Assert.Equal(0, Utility.CompanyID)
            Utility.EmployeeID = other
            Assert.Equal(7, Utility.CompanyID)
        Finally
            Utility.EmployeeID = world.EmployeeID
        End Try
        Assert.Equal(0, Utility.CompanyID)
    End Sub

    <Fact>
    Public Sub ImportAddsTheClientsAsContactsAndUpdatesThem()
        Dim folder = world.NewFolder("import")
        Dim file = Path.Combine(folder, "White, Walt.15T")
        WriteClient(file, "T1", {"T1Info.S[3]", "Walt", "T1Info.S[4]", "White"})
        Dim form = IntegrationFormBehindTheGate()
        Control(Of TextBox)(form, "txtProFileFolder").Text = folder
        SetField(form, "selectedProFileList", New List(Of GenericItem(Of String)) From {New GenericItem(Of String)("White, Walt", file)})
        CallMethod(form, "RefreshProFileList")

        Using dialogs As New Dialogs()
            Click(form, "cmdImportToPelriNor_Click")
            Assert.Equal({"Import Completed Successfully!"}, dialogs.Messages)
            Dim id = CInt(Field(ReadClient(file), "ContactId", "UserData", "name"))
            Assert.Equal("White, Walt", world.Scalar("SELECT fldCompanyName FROM tblContacts WHERE fldContactID = @c", New SqlParameter("@c", id)))
            Assert.Equal(1, world.Scalar("SELECT fldEntityTypeID FROM tblContacts WHERE fldContactID = @c", New SqlParameter("@c", id)))
            Assert.Equal(file.Replace("/", "\"), ProFileID(id))

            Dim client = ReadClient(file)
            client.Elements("Field").First(Function(x) CStr(x.Attribute("code")) = "T1Info.S[3]").Value = "Walter"
            client.Save(file)
            Click(form, "cmdUpdatePelriNor_Click")
            Assert.Equal("Update Completed Successfully!", dialogs.Messages.Last())
            Assert.Equal("Walter", world.Scalar("SELECT fldFirstName FROM tblContacts WHERE fldContactID = @c", New SqlParameter("@c", id)))
            Assert.Equal(1, world.Scalar("SELECT COUNT(*) FROM tblContacts WHERE fldLastName = 'White'"))
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub SavesTheExportYearAndFolderOfTheReturnType()
        Dim form = IntegrationFormBehindTheGate()
        Control(Of ComboBox)(form, "cboReturnType").SelectedIndex = 2
        Control(Of ComboBox)(form, "cboYear").SelectedValue = 2014
        Control(Of TextBox)(form, "txtExportFolder").Text = "/srv/profile/trusts"
        form.Close()

        Dim row = LinqLayer.ScalarConnection.DRow("SELECT fldYear, fldFileLocation FROM tblProFileFilePaths WHERE fldCompanyID = 0 AND fldProFileTaxType = 'T3'")
        Assert.Equal(2014, row(0))
        Assert.Equal("/srv/profile/trusts", row(1))
    End Sub

    <Fact>
    Public Sub ShowsOnlyTheContactsNotLinkedToAClientFile()
        Dim linked = world.AddContact("Lyn", "Linked", Nothing, 1)
        Dim unlinked = world.AddContact("Una", "Unlinked", Nothing, 1)
        world.Run("INSERT INTO ContactInformation (ContactID, ProFileID) VALUES (@c, 'C:\Clients\Linked, Lyn.15T')", New SqlParameter("@c", linked))
        Dim form = IntegrationFormBehindTheGate()

        Control(Of CheckBox)(form, "chkShowNonSyncdPelriNor").Checked = True
        Dim shown = GetField(Of List(Of LinqLayer.ContactName))(form, "availableContactList").Select(Function(x) x.ContactID).ToList()
        Assert.Contains(unlinked, shown)
        Assert.DoesNotContain(linked, shown)
        form.Close()
    End Sub

    <Fact>
    Public Sub LinksContactsToClientFilesByHandAndByName()
        Dim folder = world.NewFolder("link")
        SetFolder("T1", 2015, folder)
        Dim dan = world.AddContact("Dan", "Doe", "Doe, Dan", 1)
        Dim rita = world.AddContact("Rita", "Roe", Nothing, 1)
        WriteClient(Path.Combine(folder, "Doe, Dan.15T"), "T1", {"T1Info.S[3]", "Dan", "T1Info.S[4]", "Doe"})
        WriteClient(Path.Combine(folder, "Roe, Rita.15T"), "T1", {"T1Info.S[3]", "Rita", "T1Info.S[4]", "Roe"})
        Dim form As New LinkContacts()
        form.Show()
        Control(Of ComboBox)(form, "cboTaxTypes").Text = "T1"
        Click(form, "cmdGetAllProFileClients_Click")

        Using dialogs As New Dialogs()
            Dim files = Control(Of ListBox)(form, "lstIntegrationContacts")
            files.SelectedIndex = files.Items.Cast(Of GenericItem(Of String))().ToList().FindIndex(Function(x) x.Display = "Doe, Dan")
            Control(Of ListBox)(form, "lstPelriNorContacts").SelectedValue = dan
            Click(form, "cmdLink_Click")
            Assert.Equal({"Contacts Linked!"}, dialogs.Messages)
            Assert.Equal(CStr(dan), Field(ReadClient(Path.Combine(folder, "Doe, Dan.15T")), "ContactId", "UserData", "name"))
            Assert.EndsWith("Doe, Dan.15T", ProFileID(dan))

            Click(form, "cmdAutoLink_Click")
            Assert.Equal("Matched 2 of 2 contacts.", dialogs.Messages.Last())
            Assert.Equal(CStr(rita), Field(ReadClient(Path.Combine(folder, "Roe, Rita.15T")), "ContactId", "UserData", "name"))
            Assert.EndsWith("Roe, Rita.15T", ProFileID(rita))
        End Using
        form.Close()
    End Sub
End Class
