Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' 021 started as the printer starts it after a print (the printer's name, the job's group file, its section, "1" for one
''' file of all pages), with its filing dialog answered as a user does once it has loaded.
''' </summary>
Public Class PrintToOTPTests
    Implements IClassFixture(Of PrintingWorld)

    Private ReadOnly world As PrintingWorld
    Private ReadOnly spool As String

    Public Sub New(world As PrintingWorld)
        Me.world = world
        spool = Directory.CreateDirectory(Path.Combine(world.Folder, "spool-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    Private Shared Function Control(Of T)(form As Form, name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), T)
    End Function

    ''' <summary>Leaves the PDF and its group file as the driver does, and runs 021 on them; returns the PDF's path.</summary>
    Private Function Print(name As String, answer As Action(Of Form)) As String
        Dim pdf = Path.Combine(spool, name)
        File.WriteAllText(pdf, "%PDF-1.4" & vbLf & "%%EOF" & vbLf)
        Dim group = Path.Combine(spool, "group.ini")
        File.WriteAllText(group, String.Join(vbCrLf, "[Document]", "Total number of pages=1", "[Page 1]", "FileName=" & pdf, ""))
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Try
                    Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                    AddHandler timer.Tick,
                        Sub()
                            Dim dialog = Application.OpenForms.OfType(Of PrintToOTP.Form1)().FirstOrDefault()
                            If dialog Is Nothing OrElse Not dialog.Visible OrElse Control(Of Panel)(dialog, "loadingPanel").Visible Then Return
                            timer.Stop()
                            answer(dialog)
                        End Sub
                    timer.Start()
                    AppDomain.CurrentDomain.ExecuteAssembly(GetType(PrintToOTP.Form1).Assembly.Location, {"PelriNor PDF", group, "Document", "1"})
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(60000), "PrintToOTP did not end")
        Assert.Null(failure)
        Return pdf
    End Function

    <Fact>
    Public Sub FilesThePrintedPdfForTheChosenContactProjectAndCategoryAndTellsTheDesktopProgram()
        Dim pdf = Print("Acme invoice for March 2024.pdf",
            Sub(dialog)
                ' The contact is the one the desktop program has open (CurrentContactID); the user goes through the other
                ' fields and clicks Save, and each field puts its value into the document as the focus leaves it.
                dialog.Activate()
                Control(Of ComboBox)(dialog, "cboYear").Focus()
                Control(Of ComboBox)(dialog, "cboYear").SelectedItem = "2024"
                Control(Of ComboBox)(dialog, "cboProject").Focus()
                Control(Of ComboBox)(dialog, "cboProject").SelectedValue = world.ProjectID
                Control(Of ComboBox)(dialog, "cboCategory").Focus()
                Control(Of ComboBox)(dialog, "cboCategory").SelectedValue = world.CategoryID
                Control(Of RichTextBox)(dialog, "rtbNote").Focus()
                Control(Of RichTextBox)(dialog, "rtbNote").Text = "March invoice"
                Control(Of Button)(dialog, "cmdSave").Focus()
                Control(Of Button)(dialog, "cmdSave").PerformClick()
            End Sub)

        Dim filed = Path.Combine(world.Folder, "docs", "Acme Ltd", "2024", "Roof repair - North wing", "Invoices", "invoice for March 2024.pdf")
        Assert.True(File.Exists(filed))
        Assert.Empty(Directory.GetFiles(spool))
        Dim id = world.Scalar("SELECT fldDocumentID FROM tblDocuments WHERE fldDocumentCompanyID = @c AND fldDocumentProjectID = @p AND fldDocumentFileTypeID = @t AND fldDocumentYear = 2024 AND fldDocumentNote = 'March invoice' AND fldDocumentFileName = 'invoice for March 2024.pdf'",
                              New SqlParameter("@c", world.ContactID), New SqlParameter("@p", world.ProjectID), New SqlParameter("@t", world.CategoryID))
        Assert.NotNull(id)
        Assert.Equal(1, CInt(world.Scalar("SELECT COUNT(*) FROM tblDocumentHistory WHERE fldDocumentID = @d AND fldType = 11 AND fldEmployeeID > 0", New SqlParameter("@d", id))))
        Dim expected = "36 RefreshEvent 13 " & CInt(id)
        Dim watch = Stopwatch.StartNew()
        While Not world.Desktop.Received.Contains(expected) AndAlso watch.Elapsed.TotalSeconds < 20
            Thread.Sleep(100)
        End While
        Assert.Contains(expected, world.Desktop.Received)
    End Sub

    <Fact>
    Public Sub TheBlankYearThenTheContactListsTheContactsProjects()
        Dim failure As Exception = Nothing
        Dim projects As New List(Of Integer)
        Print("Note to Acme.pdf",
            Sub(dialog)
                Try
                    ' The blank year ("no year") is picked, then the contact again.
                    Dim contact = Control(Of ComboBox)(dialog, "cboContact")
                    Dim index = contact.SelectedIndex
                    Control(Of ComboBox)(dialog, "cboYear").SelectedItem = " "
                    contact.SelectedIndex = -1
                    contact.SelectedIndex = index
                    projects.AddRange(Control(Of ComboBox)(dialog, "cboProject").Items.Cast(Of PrintToOTP.Project)().Select(Function(p) p.ProjectID))
                Catch ex As Exception
                    failure = ex
                End Try
                Control(Of Button)(dialog, "cmdCancel").PerformClick()
            End Sub)

        Assert.Null(failure)
        Assert.Contains(world.ProjectID, projects)
    End Sub

    <Fact>
    Public Sub AnInsertThatFailsIsShownAndNotReportedAsSaved()
        ' A document without its date: the insert fails (the date is out of SQL Server's range) after the file has moved.
        Dim pdf = Path.Combine(spool, "Undated.pdf")
        File.WriteAllText(pdf, "%PDF-1.4")
        Dim before = CInt(world.Scalar("SELECT COUNT(*) FROM tblDocuments"))
        Dim shown As New List(Of String)
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.Modal).ToList()
                        shown.Add(f.Text)
                        f.Close()
                    Next
                End Sub
            timer.Start()
            Using manager As New PrintToOTP.NewDocumentManager()
                Dim document = manager.AddNew()
                document.DocumentPath = pdf
                document.FileName = "Undated.pdf"
                document.ContactID = world.ContactID
                Assert.False(manager.SaveToDocManagement(document))
            End Using
        End Using
        Assert.Single(shown)
        Assert.Equal(before, CInt(world.Scalar("SELECT COUNT(*) FROM tblDocuments")))
    End Sub

    <Fact>
    Public Sub ACancelledDialogFilesNothingAndRemovesThePrintJob()
        Dim before = CInt(world.Scalar("SELECT COUNT(*) FROM tblDocuments"))

        Print("Letter to Ann.pdf", Sub(dialog) Control(Of Button)(dialog, "cmdCancel").PerformClick())

        Assert.Empty(Directory.GetFiles(spool))
        Assert.Equal(before, CInt(world.Scalar("SELECT COUNT(*) FROM tblDocuments")))
    End Sub
End Class
