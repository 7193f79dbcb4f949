Imports System.Xml.Serialization

' The delivery schedule of an automated custom report (read by 047's GenerateNextOccurrenceInSeries) and the
' contact fields of a custom field report (047's LoadCustomFieldReport).
Partial Public Class CustomReports
    <XmlIgnore>
    Public Property DeliveryRecurrenceType As Utility.AutomationRecurType
        Get
            Return CType(Row.DeliveryRecurrenceType, Utility.AutomationRecurType)
        End Get
        Set(value As Utility.AutomationRecurType)
            Row.DeliveryRecurrenceType = value
        End Set
    End Property

    ''' <summary>Days, weeks, months or years between deliveries.</summary>
    <XmlIgnore>
    Public Property DeliveryInterval As Integer
        Get
            Return Row.DeliveryInterval
        End Get
        Set(value As Integer)
            Row.DeliveryInterval = value
        End Set
    End Property

    ''' <summary>Day of the month of monthly and yearly deliveries (1-31; shorter months take their last day).</summary>
    <XmlIgnore>
    Public Property DeliveryDayOfMonth As Integer
        Get
            Return Row.DeliveryDayOfMonth
        End Get
        Set(value As Integer)
            Row.DeliveryDayOfMonth = value
        End Set
    End Property

    ''' <summary>Which weekday of the month (0 first to 4 last) for the "specific week day" types.</summary>
    <XmlIgnore>
    Public Property DeliveryInstance As Integer
        Get
            Return Row.DeliveryInstance
        End Get
        Set(value As Integer)
            Row.DeliveryInstance = value
        End Set
    End Property

    <XmlIgnore>
    Public Property DeliveryDayOfTheWeekMask As Utility.AutomationDaysOfWeek
        Get
            Return CType(Row.DeliveryDayOfTheWeekMask, Utility.AutomationDaysOfWeek)
        End Get
        Set(value As Utility.AutomationDaysOfWeek)
            Row.DeliveryDayOfTheWeekMask = value
        End Set
    End Property

    ''' <summary>Month of yearly deliveries, 0 for January.</summary>
    <XmlIgnore>
    Public Property DeliveryMonthOfYear As Integer
        Get
            Return Row.DeliveryMonthOfYear
        End Get
        Set(value As Integer)
            Row.DeliveryMonthOfYear = value
        End Set
    End Property

    ''' <summary>Time of day of the delivery (the date part is not used).</summary>
    <XmlIgnore>
    Public Property DeliveryTime As DateTime
        Get
            Return Row.DeliveryTime
        End Get
        Set(value As DateTime)
            Row.DeliveryTime = value
        End Set
    End Property

    ''' <summary>A contact column of a custom field report: its SQL, heading, width and layout class.</summary>
    Public Class ContactField
        ''' <summary>Heading of the column.</summary>
        Public Property Name As String
        ''' <summary>SQL of the value over the report's query (tblContacts c and its joins).</summary>
        Public Property SqlField As String
        ''' <summary>Column name the value is selected as.</summary>
        Public Property ColumnName As String
        ''' <summary>Class of the column's label and field in the report layout (custom1 to custom12).</summary>
        Public Property CssClass As String
        ''' <summary>Narrowest width of the column in twips.</summary>
        Public Property MinWidth As Integer
        ''' <summary>Whether the column takes a share of the width left over, by the length of its longest value.</summary>
        Public Property Resizable As Boolean
    End Class
End Class
