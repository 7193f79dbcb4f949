Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>022 ProFilePlugIn: each action of its PelriNor menu, run on the open client as ProFile runs it (examples/ProFileHost).</summary>
<Collection("ProFile")>
Public Class PlugInTests
    Private ReadOnly world As ProFileWorld

    Public Sub New(world As ProFileWorld)
        Me.world = world
    End Sub

    ''' <summary>Opens the client in "ProFile", lets the plug-in add its menu, runs the action, and saves the client; the messages shown.</summary>
    Private Function RunAction(file As String, action As String, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim services As New profile.ProfileServices()
        services.CurrentClient = services.OpenClient(file)
        Dim plugIn As profile.IProfilePlugIn = New ProFilePlugin.PelriNorPlugIn()
        plugIn.AppOpen(False, True)
        Using dialogs As New Dialogs(answer)
            plugIn.ExecuteAction(action, False)
            services.CurrentClient.Save()
            Return dialogs.Messages
        End Using
    End Function

    ''' <summary>A 2015 T1 client file added to PelriNor through the plug-in, and a 2015 project of its contact.</summary>
    Private Function LinkedClient(first As String, last As String, ByRef contactID As Integer, ByRef projectID As Integer) As String
        Dim file = Path.Combine(world.NewFolder("plugin-" & last), last & ", " & first & ".15T")
        ProFileStartTests.WriteClient(file, "2015 T1", {"T1Info.S[3]", first, "T1Info.S[4]", last, "Invoice.N[1]", "120"})
        Assert.Equal({"Added client successfully!"}, RunAction(file, "UpdateClient"))
        contactID = CInt(ProFileStartTests.Field(ProFileStartTests.ReadClient(file), "ContactId", "UserData", "name"))
        world.Run("INSERT INTO tblProject (fldProjectContactID, fldProjectDescriptionID, fldProjectYear, fldProjectAlias) VALUES (@c, 1, 2015, 'main')", New SqlParameter("@c", contactID))
        projectID = CInt(world.Scalar("SELECT MAX(fldProjectID) FROM tblProject"))
        Return file
    End Function

    Private Function Row(sql As String, contactID As Integer) As DataRow
        Return LinqLayer.ScalarConnection.DRow(sql, New SqlParameter("@c", contactID))
    End Function

    <Fact>
    Public Sub AddUpdateClientAddsTheContactThenUpdatesIt()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Sue", "Stone", contactID, projectID)
        Assert.Equal("Stone, Sue", Row("SELECT fldCompanyName FROM tblContacts WHERE fldContactID = @c", contactID)(0))

        Dim client = ProFileStartTests.ReadClient(file)
        client.Elements("Field").First(Function(x) CStr(x.Attribute("code")) = "T1Info.S[3]").Value = "Susan"
        client.Save(file)
        Assert.Equal({"Updated client successfully!"}, RunAction(file, "UpdateClient"))
        Assert.Equal("Susan", Row("SELECT fldFirstName FROM tblContacts WHERE fldContactID = @c", contactID)(0))
        Assert.Equal(1, world.Scalar("SELECT COUNT(*) FROM tblContacts WHERE fldLastName = 'Stone'"))
    End Sub

    <Fact>
    Public Sub SendPdfFilesTheReturnsPrintoutWithTheContact()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Pam", "Printer", contactID, projectID)

        Assert.Equal({"Done"}, RunAction(file, "SendPDF", Sub(f) Control(Of Button)(f, "btnCreatePDF").PerformClick()))
        Dim doc = Row("SELECT fldDocumentPath, fldDocumentProjectID, fldDocumentFileTypeID, fldDocumentYear FROM tblDocuments WHERE fldDocumentCompanyID = @c", contactID)
        Assert.EndsWith(Path.Combine("Printer, Pam", "2015", "Printer, Pam.pdf") & "#", CStr(doc(0)))
        Assert.StartsWith("%PDF", IO.File.ReadAllText(CStr(doc(0)).Split("#"c)(1)))
        Assert.Equal({projectID, 1, 2015}, {doc(1), doc(2), doc(3)})
    End Sub

    <Fact>
    Public Sub SendInvoiceBillsTheReturnsInvoiceTotalOnTheProject()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Ivy", "Invoiced", contactID, projectID)

        Assert.Equal({"Done"}, RunAction(file, "SendInvoice", Sub(f) Control(Of Button)(f, "btnUpdateInvoice").PerformClick()))
        Dim invoice = Row("SELECT i.fldInvoiceAmount, l.ProjectID, l.Amount FROM tblInvoice i INNER JOIN InvoiceLineItems l ON l.InvoiceID = i.fldInvoiceID WHERE i.fldContactID = @c", contactID)
        Assert.Equal({120D, projectID, 120D}, {CDec(invoice(0)), CInt(invoice(1)), CDec(invoice(2))})
        Assert.Equal(True, world.Scalar("SELECT fldProjectCompleted FROM tblProject WHERE fldProjectID = @p", New SqlParameter("@p", projectID)))
    End Sub

    <Fact>
    Public Sub CreateTimeCardRecordsTheStaffMembersHoursAsTheCompanySettingsAsk()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Tim", "Timed", contactID, projectID)
        world.Run("UPDATE tblMyCompanyInfo2 SET TimeSheetShowStartEnd = 0 WHERE fldCompanyID = 0")
        Try
            Assert.Empty(RunAction(file, "CreateTimeCard",
                                   Sub(f)
                                       Assert.False(Control(Of DateTimePicker)(f, "dtpStartTime").Visible)
                                       Control(Of NumericUpDown)(f, "nudTotalHours").Value = 2.5D
                                       Control(Of Button)(f, "btnOK").PerformClick()
                                   End Sub))
        Finally
            world.Run("UPDATE tblMyCompanyInfo2 SET TimeSheetShowStartEnd = 1 WHERE fldCompanyID = 0")
        End Try
        Dim card = Row("SELECT fldTimeCardEmployeeID, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime, fldTimeCardBillableTime, fldTimeCardStartTime FROM tblTimeCard WHERE fldTimeCardContactID = @c", contactID)
        Assert.Equal({world.EmployeeID, 2, projectID}, {CInt(card(0)), CInt(card(1)), CInt(card(2))})
        Assert.Equal({2.5, 2.5}, {CDbl(card(3)), CDbl(card(4))})
        Assert.Equal(DBNull.Value, card(5))
    End Sub

    <Fact>
    Public Sub AClientFileWithATwoDigitYearOpensTheTimeCardAndSendFormsOnThatYearsProject()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Yan", "Year", contactID, projectID)
        Dim client = ProFileStartTests.ReadClient(file)
        client.SetAttributeValue("module", "15 (T1)")
        client.Save(file)

        For Each action In {"CreateTimeCard", "SendPDF"}
            Dim projects As New List(Of String)
            Assert.Empty(RunAction(file, action,
                                   Sub(f)
                                       projects.AddRange(Control(Of ComboBox)(f, "cboProjDescs").Items.Cast(Of String)())
                                       f.Close()
                                   End Sub))
            Assert.StartsWith("2015 - ", Assert.Single(projects))
        Next
    End Sub

    <Fact>
    Public Sub CreatePdfAfterTheAdvancedDialogWasClosedFilesThePrintout()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Cy", "Closed", contactID, projectID)
        Dim failure As Exception = Nothing

        Dim messages = RunAction(file, "SendPDF",
                                 Sub(f)
                                     If TypeOf f Is ProFilePlugIn.Advanced Then
                                         f.Close()
                                     Else
                                         Try
                                             Control(Of Button)(f, "btnAdvanced").PerformClick()
                                             Control(Of Button)(f, "btnCreatePDF").PerformClick()
                                         Catch ex As Exception
                                             failure = ex
                                             f.Close()
                                         End Try
                                     End If
                                 End Sub)
        Assert.Null(failure)
        Assert.Equal({"Done"}, messages)
        Assert.EndsWith(Path.Combine("Closed, Cy", "2015", "Closed, Cy.pdf") & "#", CStr(Row("SELECT fldDocumentPath FROM tblDocuments WHERE fldDocumentCompanyID = @c", contactID)(0)))
    End Sub

    <Fact>
    Public Sub AdvancedSendsAChosenDocumentToTheContact()
        Dim contactID, projectID As Integer
        Dim file = LinkedClient("Al", "Advanced", contactID, projectID)
        Dim letter = Path.Combine(Path.GetDirectoryName(file), "engagement.pdf")
        IO.File.WriteAllText(letter, "%PDF-1.4")

        Dim messages = RunAction(file, "SendPDF",
                                 Sub(f)
                                     If TypeOf f Is ProFilePlugIn.Advanced Then
                                         Control(Of TextBox)(f, "txtPDFLocation").Text = letter
                                         Control(Of Button)(f, "btnSendPDF").PerformClick()
                                     Else
                                         Control(Of Button)(f, "btnAdvanced").PerformClick()
                                         f.Close()
                                     End If
                                 End Sub)
        Assert.Equal({"Done"}, messages)
        Dim doc = Row("SELECT fldDocumentFileName, fldDocumentProjectID FROM tblDocuments WHERE fldDocumentCompanyID = @c", contactID)
        Assert.Equal({"engagement.pdf", CStr(projectID)}, {CStr(doc(0)), CStr(doc(1))})
        Assert.False(IO.File.Exists(letter))
    End Sub
End Class
