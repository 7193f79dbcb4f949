Imports System.Data.SqlClient
Imports LinqLayer
Imports profile

''' <summary>
''' The PelriNor side of a ProFile client: the contact's projects, documents, invoices and time cards, the lists the
''' plug-in offers, and the import of client files into contacts. An instance works for an employee (0: the one signed
''' in), a contact and a company (-1: the employee's).
''' </summary>
Public Class PelriNorField
    ''' <summary>The last error and the client it happened on, for the caller's message.</summary>
    Public Shared errorMessage As String = ""
    Public Shared errorCompanyName As String = ""
    ''' <summary>Imports a corporation under its operating name (when it has one) rather than its legal name.</summary>
    Public Shared useOperatingName As Boolean = False

    ''' <summary>The invoice total of the return, which Send Invoice bills.</summary>
    Private Const InvoiceTotalField As String = "Invoice.N[1]"

    Private ReadOnly employeeID As Integer
    Private ReadOnly contactID As Integer
    Private ReadOnly companyID As Integer

    Public Class OTProjects
        Public Property ID As Integer
        Public Property Desc As String
        Public Property [Alias] As String
    End Class

    Public Class OTWorkCodes
        Public Property ID As Integer
        Public Property WCNumeric As String
        Public Property WCDesc As String
    End Class

    ''' <summary>Which parts of a time card the company fills in.</summary>
    Public Class OTTimeSheetSettings
        Public showDate As Boolean = True
        Public showProject As Boolean = True
        Public showStartEnd As Boolean = True
        Public showWCDesc As Boolean = True
        Public showWCNumeric As Boolean = True
    End Class

    Public Sub New(employeeID As Integer, contactID As Integer, Optional companyID As Integer = -1)
        Me.employeeID = If(employeeID > 0, employeeID, RegistrySettings.EmployeeID)
        Me.contactID = contactID
        Me.companyID = If(companyID >= 0, companyID, DataStoreRepository.GetEmployeeCompanyID(Me.employeeID))
    End Sub

    Private Shared Function Parameter(name As String, value As Object) As SqlParameter
        Return New SqlParameter(name, If(value, DBNull.Value))
    End Function

    ''' <summary>The contact's projects of the year; the contact linked to the client file when this one has none.</summary>
    Public Function getProjectDescs(year As Integer, fileName As String) As List(Of OTProjects)
        Dim id = contactID
        If id = 0 Then id = CInt(Utility.nz(ScalarConnection.DRow("SELECT ContactID FROM ContactInformation WHERE ProFileID = @f", Parameter("@f", fileName))?(0), 0))
        Return ScalarConnection.DTable("SELECT p.fldProjectID, d.fldProjectDesc, p.fldProjectAlias FROM tblProject p " &
                                       "LEFT JOIN valTblProjectDescriptions d ON d.fldProjectDescriptionID = p.fldProjectDescriptionID " &
                                       "WHERE p.fldProjectContactID = @c AND p.fldProjectYear = @y ORDER BY d.fldProjectDesc",
                                       Parameter("@c", id), Parameter("@y", year)).Rows.Cast(Of DataRow)().
            Select(Function(r) New OTProjects With {.ID = CInt(r(0)), .Desc = CStr(Utility.nz(r(1), "")), .[Alias] = CStr(Utility.nz(r(2), ""))}).ToList()
    End Function

    Public Function getDocumentCategories() As List(Of String)
        Return ScalarConnection.DTable("SELECT fldFileTypeDescription FROM valtblFileType ORDER BY fldFileTypeDescription").Rows.Cast(Of DataRow)().
            Select(Function(r) CStr(Utility.nz(r(0), ""))).ToList()
    End Function

    ''' <summary>The company's category for documents from ProFile; "" when it has none.</summary>
    Public Function getDefaultDocCategory() As String
        Dim row = ScalarConnection.DRow("SELECT t.fldFileTypeDescription FROM tblMyCompanyInfo2 c INNER JOIN valtblFileType t ON t.fldFileTypeID = c.ProFileDocCategoryID WHERE c.fldCompanyID = @co", Parameter("@co", companyID))
        Return If(row Is Nothing, "", CStr(Utility.nz(row(0), "")))
    End Function

    ''' <summary>Files the document (moved into the contact's document folder) for the contact, year, project and category.</summary>
    Public Sub addDocument(fileName As String, fileType As String, year As Integer, projectID As Integer, category As String)
        Dim categoryRow = ScalarConnection.DRow("SELECT fldFileTypeID FROM valtblFileType WHERE fldFileTypeDescription = @d", Parameter("@d", category))
        Using docs As New DocumentManager(-1)
            Dim doc = docs.AddNew(New FileInfo(fileName))
            doc.ContactID = contactID
            doc.EmployeeID = employeeID
            doc.Year = year
            doc.FileType = DocumentManager.GetFileTypeDescription(fileType)
            If categoryRow IsNot Nothing Then doc.FileTypeID = CInt(categoryRow(0))
            If projectID > 0 Then doc.DocumentTable.fldDocumentProjectID = projectID
            docs.Save(doc)
        End Using
    End Sub

    ''' <summary>Invoices the contact for the return's invoice total, as one line on the project.</summary>
    Public Sub sendInvoiceAmount(fileName As String, projectID As Integer)
        Dim client = ClientOf(fileName)
        Dim amount = CDec(client.get_Field(InvoiceTotalField))
        Using invoices As New InvoiceManager(contactID)
            Dim invoice = invoices.AddNew()
            invoice.InvoiceTable.fldContactID = contactID
            invoice.InvoiceTable.fldInvoiceDate = Date.Today
            invoice.InvoiceTable.fldInvoiceAmount = amount
            invoices.Save(invoice)
            ScalarConnection.RunSQL("INSERT INTO InvoiceLineItems (InvoiceID, Description, ProjectID, EmployeeID, ServiceDate, Quantity, Amount, SortOrder, ShowQuantity) " &
                                    "VALUES (@i, @d, @p, @e, @s, 1, @a, 1, 0)",
                                    Parameter("@i", invoice.InvoiceID), Parameter("@d", "ProFile " & client.ProFileFile.ProfileModule.FileDescription & " return"),
                                    Parameter("@p", If(projectID > 0, CType(projectID, Object), Nothing)), Parameter("@e", employeeID),
                                    Parameter("@s", Date.Today), Parameter("@a", amount))
        End Using
    End Sub

    Public Function getTimeSheetSettings() As OTTimeSheetSettings
        Dim row = ScalarConnection.DRow("SELECT TimeSheetShowDate, TimeSheetShowProject, TimeSheetShowStartEnd, TimeSheetShowWCDesc, TimeSheetShowWCNumeric " &
                                        "FROM tblMyCompanyInfo2 WHERE fldCompanyID = @co", Parameter("@co", companyID))
        If row Is Nothing Then Return New OTTimeSheetSettings()
        Return New OTTimeSheetSettings With {.showDate = CBool(row(0)), .showProject = CBool(row(1)), .showStartEnd = CBool(row(2)),
                                             .showWCDesc = CBool(row(3)), .showWCNumeric = CBool(row(4))}
    End Function

    Public Function getWorkCodes() As List(Of OTWorkCodes)
        Return ScalarConnection.DTable("SELECT fldWorkCodeID, fldWorkCodeNumeric, fldWorkCodeDesc FROM valTblWorkCodes ORDER BY fldWorkCodeDesc").Rows.Cast(Of DataRow)().
            Select(Function(r) New OTWorkCodes With {.ID = CInt(r(0)), .WCNumeric = CStr(Utility.nz(r(1), "")), .WCDesc = CStr(Utility.nz(r(2), ""))}).ToList()
    End Function

    Public Function isBillable(workCodeID As Integer) As Boolean
        Dim row = ScalarConnection.DRow("SELECT fldBillable FROM valTblWorkCodes WHERE fldWorkCodeID = @w", Parameter("@w", workCodeID))
        Return row IsNot Nothing AndAlso CBool(row(0))
    End Function

    ''' <summary>The employee's work code on the project, else the employee's default work code; 0 when neither is set.</summary>
    Public Function getCurrentEmployeeDefaultWCID(projectID As Integer) As Integer
        Dim row = ScalarConnection.DRow("SELECT fldWorkCodeID FROM tblProjectStatus WHERE fldProjectID = @p AND fldEmployeeID = @e AND fldWorkCodeID IS NOT NULL",
                                        Parameter("@p", projectID), Parameter("@e", employeeID))
        If row Is Nothing Then row = ScalarConnection.DRow("SELECT fldEmployeeWCDefaultID FROM tblEmployees WHERE fldEmployeeID = @e", Parameter("@e", employeeID))
        Return CInt(Utility.nz(row?(0), 0))
    End Function

    ''' <summary>The company's current employees ("First Last"), by ID.</summary>
    Private Function Employees() As Dictionary(Of Integer, String)
        Return ScalarConnection.DTable("SELECT fldEmployeeID, fldFirstName, fldLastName FROM tblEmployees WHERE fldCompanyID = @co AND fldCurrentEmployee = 1 ORDER BY fldLastName, fldFirstName",
                                       Parameter("@co", companyID)).Rows.Cast(Of DataRow)().
            ToDictionary(Function(r) CInt(r(0)), Function(r) (CStr(Utility.nz(r(1), "")) & " " & CStr(Utility.nz(r(2), ""))).Trim())
    End Function

    Public Function getEmployees() As List(Of String)
        Return Employees().Values.ToList()
    End Function

    Public Function getCurrentEmployee() As String
        Dim name As String = Nothing
        Return If(Employees().TryGetValue(employeeID, name), name, "")
    End Function

    ''' <summary>The ID of the employee of that name; 0 when there is none.</summary>
    Public Function getEmployeeID(name As String) As Integer
        Return Employees().FirstOrDefault(Function(x) x.Value = name).Key
    End Function

    ''' <summary>A time card of the contact for the staff member (by name): hours worked on the date, billable or not.</summary>
    Public Sub createTimeCard(day As Date, startTime As Date?, endTime As Date?, hours As Double, workCodeID As Integer, note As String,
                              billable As Boolean, staff As String, projectID As Integer)
        Dim staffID = getEmployeeID(staff)
        Using cards As New TimeCardManager(Models.Load_Type.Parameters)
            Dim row = cards.AddNew().TimeCardTable
            row.fldTimeCardContactID = contactID
            row.fldTimeCardEmployeeID = If(staffID > 0, staffID, CType(Nothing, Integer?))
            row.fldTimeCardDate = day.Date
            row.fldTimeCardStartTime = startTime
            row.fldTimeCardEndTime = endTime
            row.fldTimeCardTotalTime = hours
            row.fldTimeCardBillableTime = If(billable, hours, 0)
            row.fldTimeCardBillable = billable
            row.fldTimeCardWorkCodeID = If(workCodeID > 0, workCodeID, CType(Nothing, Integer?))
            row.fldTimeCardProjectID = If(projectID > 0, projectID, CType(Nothing, Integer?))
            row.fldTimeCardNote = note
            cards.Save()
        End Using
    End Sub

    ''' <summary>The client open in ProFile when it is that file, else the file opened through ProFile.</summary>
    Private Shared Function ClientOf(fileName As String) As IProfileClient
        Dim services As New ProfileServices()
        If services.CurrentClient IsNot Nothing AndAlso services.CurrentClient.ProFileFile.FileName = fileName Then Return services.CurrentClient
        Return services.OpenClient(fileName)
    End Function

    ''' <summary>
    ''' Imports the ProFile client into PelriNor: with update, the contact the file is linked to (False when it is not
    ''' linked); else a new contact of the company, which the file is then linked to. fromProFile: the client is open in
    ''' ProFile, which saves the link with it; otherwise the file is saved here. With completeProject the contact's project
    ''' projectID is marked completed. False, with errorMessage set, when the client can't be imported.
    ''' </summary>
    Public Shared Function updateClient(fileName As String, update As Boolean, employeeID As Integer, companyID As Integer,
                                        fromProFile As Boolean, completeProject As Boolean, projectID As Integer) As Boolean
        Try
            Dim client = ClientOf(fileName)
            Dim pf As New ProFileFieldCode(client)
            Dim name = pf.CompanyName
            If pf.FileType = "T2" AndAlso useOperatingName AndAlso CStr(client.get_Field("T2Info.S[2]")) <> "" Then name = CStr(client.get_Field("T2Info.S[2]"))
            errorCompanyName = name & ": "
            Dim linkedID As Integer
            Integer.TryParse(CStr(client.get_UserData("ContactId")), linkedID)
            Using contacts As New ContactManager(linkedID, ContactManager.ID_Type.ContactID, companyID)
                Dim contact As Contact
                If update Then
                    If contacts.Count = 0 Then
                        errorMessage = "The client isn't linked to a PelriNor contact."
                        Return False
                    End If
                    contact = contacts(0)
                Else
                    contact = contacts.AddNew()
                    contact.ContactTable.fldCompanyID = companyID
                    contact.ContactTable.fldCurrent = True
                    Dim entityTypeID As Integer
                    If Not Integer.TryParse(CStr(client.get_UserData("EntityTypeId")), entityTypeID) Then
                        Using paths As New ProFileFilePathManager(companyID)
                            entityTypeID = paths.Where(Function(p) p.ProFileTaxType = pf.FileType).SelectMany(Function(p) p.lstEntityIDs).FirstOrDefault()
                        End Using
                    End If
                    contact.EntityTypeID = entityTypeID
                End If
                contact.ContactTable.fldFirstName = pf.FirstName
                contact.ContactTable.fldLastName = pf.LastName
                contact.ContactTable.fldCompanyName = name
                contacts.Save(contact)
                contact.ProFileID = client.ProFileFile.FileName
                contacts.Save(contact)
                client.set_UserData("ContactId", contact.ContactID)
                If Not fromProFile Then client.Save()
                If completeProject AndAlso projectID > 0 Then
                    ScalarConnection.RunSQL("UPDATE tblProject SET fldProjectCompleted = 1, fldProjectCompleteDate = @d WHERE fldProjectID = @p AND fldProjectContactID = @c",
                                            Parameter("@d", Date.Now), Parameter("@p", projectID), Parameter("@c", contact.ContactID))
                End If
            End Using
            Return True
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is SqlException
            errorMessage = ex.Message
            Return False
        End Try
    End Function
End Class
