' The billed amount of time cards that 008's Apportion/Override extensions set (DDL in Schema/profile.sql and
' reports.sql; the other time card columns pfInterop writes are mapped in OTAPI/TimeCard.vb), and the time span type 008's extensions build.
Partial Public Class tblTimeCard
    <Column(DbType:="Money NULL")>
    Public Property fldTimeCardBilledAmount As Decimal?
End Class

Partial Public Class TimeCardManager
    ''' <summary>Splits the amount over the listed time cards as their billed amounts, in the ratio of their values (billable time by rate).</summary>
    Public Sub ApportionAllTimeCards(amount As Double)
        Share(amount, Function(x) If(x.fldTimeCardBillableTime, 0) * CDbl(If(x.fldTimeCardBillableRate, 0D)))
    End Sub

    ''' <summary>Splits the amount over the listed time cards as their billed amounts, in the ratio of their billable time, whatever their rates.</summary>
    Public Sub OverRideAllTimeCards(amount As Double)
        Share(amount, Function(x) If(x.fldTimeCardBillableTime, 0))
    End Sub

    Private Sub Share(amount As Double, weight As Func(Of tblTimeCard, Double))
        Dim total = Me.Sum(Function(x) weight(x.Row))
        For Each card In Me
            Dim part = If(total = 0, 1.0 / Count, weight(card.Row) / total)
            card.Row.fldTimeCardBilledAmount = CDec(Math.Round(amount * part, 2))
        Next
    End Sub
End Class

''' <summary>A moment and how long it lasts.</summary>
Public Class DateTimeDuration
    Public Sub New(start As DateTime, duration As TimeSpan)
        Me.Start = start
        Me.Duration = duration
    End Sub

    Public Sub New(start As DateTime, [end] As DateTime)
        Me.New(start, [end] - start)
    End Sub

    Public ReadOnly Property Start As DateTime
    Public ReadOnly Property Duration As TimeSpan

    Public ReadOnly Property [End] As DateTime
        Get
            Return Start + Duration
        End Get
    End Property
End Class
