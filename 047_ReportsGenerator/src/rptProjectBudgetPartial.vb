' Partial report class whose constructor only runs the base constructor.
Partial Public Class rptProjectBudgetPartial

    Public Sub New()
        MyBase.New()
    End Sub

End Class
