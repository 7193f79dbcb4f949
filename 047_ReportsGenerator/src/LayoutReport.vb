Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' A report whose layout is the embedded resource named after its class: rptX loads ReportsGenerator.rptX.rpt.
''' </summary>
Public MustInherit Class LayoutReport
    Inherits ReportClass

    Public Overrides Property ResourceName As String
        Get
            Return Me.GetType().Name & ".rpt"
        End Get
        Set(value As String)
        End Set
    End Property

    Public Overrides Property FullResourceName As String
        Get
            Return "ReportsGenerator." & ResourceName
        End Get
        Set(value As String)
        End Set
    End Property
End Class
