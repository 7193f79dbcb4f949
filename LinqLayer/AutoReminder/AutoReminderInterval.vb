''' <summary>
''' When a company's reminders for one event type go out: up to three e-mails and one text, each a number of
''' "Hour(s)", "Day(s)", "Week(s)" or "Month(s)" before the appointment.
''' </summary>
Partial Public Class AutoReminderInterval
    Inherits BusinessObject(Of tblAutoReminderInterval)

    ''' <summary>The text sent when the interval has no text of its own.</summary>
    Public Const DefaultTextMessage As String = "Hello [FirstName] [LastName], this is a reminder of your appointment on [AppointmentDate] at [AppointmentTime]."

    Public Sub New(row As tblAutoReminderInterval)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property AutoReminderIntervalTable As tblAutoReminderInterval
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property CompanyID As Integer
        Get
            Return Row.fldCompanyID
        End Get
    End Property

    Public ReadOnly Property EventType As Integer
        Get
            Return Row.fldEventTypeID
        End Get
    End Property

    Public ReadOnly Property FirstEnabled As Boolean
        Get
            Return Row.fldFirstEnabled.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property FirstAmount As Integer
        Get
            Return Row.fldFirstAmount.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property FirstIntervalType As String
        Get
            Return Row.fldFirstIntervalType
        End Get
    End Property

    Public ReadOnly Property SecondEnabled As Boolean
        Get
            Return Row.fldSecondEnabled.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property SecondAmount As Integer
        Get
            Return Row.fldSecondAmount.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property SecondIntervalType As String
        Get
            Return Row.fldSecondIntervalType
        End Get
    End Property

    Public ReadOnly Property ThirdEnabled As Boolean
        Get
            Return Row.fldThirdEnabled.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property ThirdAmount As Integer
        Get
            Return Row.fldThirdAmount.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property ThirdIntervalType As String
        Get
            Return Row.fldThirdIntervalType
        End Get
    End Property

    Public ReadOnly Property TextEnabled As Boolean
        Get
            Return Row.fldTextEnabled.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property TextAmount As Integer
        Get
            Return Row.fldTextAmount.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property TextIntervalType As String
        Get
            Return Row.fldTextIntervalType
        End Get
    End Property

    ''' <summary>
    ''' The interval's text (else DefaultTextMessage) with its merge fields filled: the person's names, the
    ''' appointment's date and time, and the entries of data when it is a dictionary.
    ''' </summary>
    Public Function GetTextMessage(appointment As DateTime, firstName As String, lastName As String, data As Object) As String
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim extra = TryCast(data, IDictionary(Of String, Object))
        If extra IsNot Nothing Then
            For Each pair In extra
                values(pair.Key) = pair.Value
            Next
        End If
        values("FirstName") = firstName
        values("LastName") = lastName
        values("AppointmentDate") = appointment.ToShortDateString()
        values("AppointmentTime") = appointment.ToShortTimeString()
        Return TemplateGeneratorManager.Merge(If(String.IsNullOrEmpty(Row.fldTextMessage), DefaultTextMessage, Row.fldTextMessage), values, False)
    End Function
End Class
