''' <summary>A saved custom report.</summary>
Partial Public Class CustomReports
    Inherits BusinessObject(Of ReportsCustom)

    Public Sub New(row As ReportsCustom)
        MyBase.New(row)
    End Sub

    <System.Xml.Serialization.XmlIgnore>
    Public Property ReportsCustomTable As ReportsCustom
        Get
            Return Row
        End Get
        Set(value As ReportsCustom)
            Row = value
        End Set
    End Property

    Public ReadOnly Property CustomReportID As Integer
        Get
            Return Row.CustomReportID
        End Get
    End Property
End Class
