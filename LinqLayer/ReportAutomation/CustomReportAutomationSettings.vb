''' <summary>The automation state of a custom report that is saved after each delivery.</summary>
Public Class CustomReportAutomationSettings
    Public Property NextDeliveryDate As DateTime
End Class
