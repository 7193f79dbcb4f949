''' <summary>Three values that can be changed in place (047 adds overtime totals into one).</summary>
Public Class Tuple(Of T1, T2, T3)
    Public Property Item1 As T1
    Public Property Item2 As T2
    Public Property Item3 As T3

    Public Sub New()
    End Sub

    Public Sub New(item1 As T1, item2 As T2, item3 As T3)
        Me.Item1 = item1
        Me.Item2 = item2
        Me.Item3 = item3
    End Sub
End Class
