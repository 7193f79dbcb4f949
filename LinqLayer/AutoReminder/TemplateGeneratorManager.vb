Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>The product's standard e-mail templates (tblEmailTemplates.fldStandardTemplateID).</summary>
Public Enum TemplateTypes
    AutoEmail1 = 1
    AutoEmail2
    AutoEmail3
    CUSTOM_REPORT_GENERATOR
    EU
    ChangeEmail
    PortalChangePassword
    NewClient
    MeetingCreated
    MeetingUpdated
    MeetingCancelled
    MeetingConfirmed
    InvoiceUpload
    OnlinePaymentNotifier
    AppointmentCancelledNotification
    ClientConfirmedScheduleRequestNotification
    ClientCreatedScheduleRequestNotification
    ClientUpdatedScheduleRequestNotification
End Enum

''' <summary>Values for a template's merge fields, by name (e.g. "schedule_id").</summary>
Partial Public Class TemplateData
    Inherits Dictionary(Of String, Object)

    Public Sub New()
    End Sub

    Public Sub New(values As IDictionary(Of String, Object))
        MyBase.New(values)
    End Sub
End Class

''' <summary>An e-mail made from a template, ready to send.</summary>
Public Interface ITemplate
    Property EmailFrom As String
    Property EmailFromDisplay As String
    Property EmailTo As String()
    Property EmailCC As String()
    Property EmailBCC As String()
    Property Subject As String
    Property TextBody As String
    Property HTMLBody As String
End Interface

''' <summary>Makes e-mails from the templates in tblEmailTemplates, filling their [Field] merge fields.</summary>
Partial Public NotInheritable Class TemplateGeneratorManager
    Private Sub New()
    End Sub

    Private Class GeneratedEmail
        Implements ITemplate
        Public Property EmailFrom As String Implements ITemplate.EmailFrom
        Public Property EmailFromDisplay As String Implements ITemplate.EmailFromDisplay
        Public Property EmailTo As String() = {} Implements ITemplate.EmailTo
        Public Property EmailCC As String() = {} Implements ITemplate.EmailCC
        Public Property EmailBCC As String() = {} Implements ITemplate.EmailBCC
        Public Property Subject As String Implements ITemplate.Subject
        Public Property TextBody As String Implements ITemplate.TextBody
        Public Property HTMLBody As String Implements ITemplate.HTMLBody
    End Class

    ''' <summary>
    ''' The e-mail of the template of that type, for the record id names: a contact ("contact_id") or an appointment
    ''' ("schedule_id", or a "schedule_id" entry in data). The template of the contact's company is used, else any
    ''' company's; Nothing when there is none. Merge fields: the entries of data, [FirstName] [LastName] [Email]
    ''' of the contact, [AppointmentDate] [AppointmentTime] of the appointment and [CompanyName]. addRecipient puts
    ''' the contact's e-mail address in EmailTo.
    ''' </summary>
    Public Shared Function CreateEmail(id As Integer, idType As String, templateType As TemplateTypes, data As TemplateData,
                                       Optional addRecipient As Boolean = False) As ITemplate
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If data IsNot Nothing Then
            For Each pair In data
                values(pair.Key) = pair.Value
            Next
        End If
        If idType = "schedule_id" Then values("schedule_id") = id
        Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
            Dim contactID As Integer? = If(idType = "contact_id", id, CType(Nothing, Integer?))
            If values.ContainsKey("schedule_id") Then
                Dim scheduleID = CInt(values("schedule_id"))
                Dim schedule = db.tblSchedules.Where(Function(x) x.fldScheduleID = scheduleID).
                    Select(Function(x) New With {x.fldScheduleContactID, x.fldScheduleBegin}).FirstOrDefault()
                If schedule IsNot Nothing Then
                    If contactID Is Nothing Then contactID = schedule.fldScheduleContactID
                    If schedule.fldScheduleBegin.HasValue Then
                        values("AppointmentDate") = schedule.fldScheduleBegin.Value.ToShortDateString()
                        values("AppointmentTime") = schedule.fldScheduleBegin.Value.ToShortTimeString()
                    End If
                End If
            End If
            Dim companyID = 0
            Dim person As AutoReminderContact = Nothing
            If contactID.HasValue Then
                Dim cid = contactID.Value
                companyID = db.tblContacts.Where(Function(x) x.fldContactID = cid).Select(Function(x) x.fldCompanyID).FirstOrDefault()
                person = AutoReminderContact.GetContact(cid, 0)
                If person IsNot Nothing Then
                    values("FirstName") = person.FirstName
                    values("LastName") = person.LastName
                    values("Email") = person.Email
                End If
            End If
            If Not values.ContainsKey("CompanyName") Then
                values("CompanyName") = db.tblMyCompanyInfos.Where(Function(x) x.fldCompanyID = companyID).Select(Function(x) x.fldCompanyName).FirstOrDefault()
            End If

            Dim type As Integer = templateType
            Dim template = db.tblEmailTemplates.Where(Function(x) x.fldStandardTemplateID = type).AsEnumerable().
                OrderBy(Function(x) If(x.fldCompanyID = companyID, 0, 1)).FirstOrDefault()
            If template Is Nothing Then Return Nothing
            Dim email As New GeneratedEmail With {
                .EmailFrom = template.fldEmailFrom,
                .EmailFromDisplay = template.fldEmailFromDisplay,
                .Subject = Merge(template.fldSubject, values, False),
                .TextBody = String.Join(Environment.NewLine & Environment.NewLine,
                    {Merge(template.fldEmailBody, values, False), Merge(template.fldEmailClosing, values, False)}.Where(Function(x) x.Length > 0)),
                .HTMLBody = Merge(template.fldEmailBodyHTML, values, True) & Merge(template.fldEmailClosingHTML, values, True)}
            If addRecipient AndAlso person IsNot Nothing AndAlso person.Email.Length > 0 Then email.EmailTo = {person.Email}
            Return email
        End Using
    End Function

    ''' <summary>The text with each [Name] that values holds replaced by its value (HTML-encoded for HTML); others stay.</summary>
    Friend Shared Function Merge(text As String, values As IDictionary(Of String, Object), html As Boolean) As String
        Return Regex.Replace(If(text, ""), "\[(\w+)\]",
            Function(m)
                Dim value As Object = Nothing
                If Not values.TryGetValue(m.Groups(1).Value, value) Then Return m.Value
                Dim s = Convert.ToString(Utility.nz(value, ""))
                Return If(html, WebUtility.HtmlEncode(s), s)
            End Function)
    End Function
End Class
