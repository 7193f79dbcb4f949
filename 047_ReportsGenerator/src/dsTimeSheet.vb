''' <summary>Time sheet data: expenses, detail and summary rows, filled by the report's queries; the overtime columns are worked out after the fill.</summary>
Partial Public Class dsTimeSheet
    Inherits DataSet

    Public ReadOnly Property expenses As DataTable = New DataTable("expenses")
    Public ReadOnly Property detail As detailDataTable = New detailDataTable()
    Public ReadOnly Property summary As summaryDataTable = New summaryDataTable()

    Public Sub New()
        Tables.Add(expenses)
        Tables.Add(detail)
        Tables.Add(summary)
    End Sub

    Public Class detailDataTable
        Inherits ReportTable(Of detailRow)

        Public Sub New()
            MyBase.New("detail")
        End Sub
    End Class

    Public Class detailRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fldTimeCardDate As Date
            Get
                Return Value(Of Date)("fldTimeCardDate")
            End Get
            Set(value As Date)
                Me("fldTimeCardDate") = value
            End Set
        End Property

        Public Property Regular As Double
            Get
                Return Value(Of Double)("Regular")
            End Get
            Set(value As Double)
                Me("Regular") = value
            End Set
        End Property

        Public Property OverTime As Double
            Get
                Return Value(Of Double)("OverTime")
            End Get
            Set(value As Double)
                Me("OverTime") = value
            End Set
        End Property

        Public Property DoubleOverTime As Double
            Get
                Return Value(Of Double)("DoubleOverTime")
            End Get
            Set(value As Double)
                Me("DoubleOverTime") = value
            End Set
        End Property
    End Class

    Public Class summaryDataTable
        Inherits ReportTable(Of summaryRow)

        Public Sub New()
            MyBase.New("summary")
        End Sub
    End Class

    Public Class summaryRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fldTimeCardEmployeeID As Integer
            Get
                Return Value(Of Integer)("fldTimeCardEmployeeID")
            End Get
            Set(value As Integer)
                Me("fldTimeCardEmployeeID") = value
            End Set
        End Property

        Public Property fldTimeCardDate As Date
            Get
                Return Value(Of Date)("fldTimeCardDate")
            End Get
            Set(value As Date)
                Me("fldTimeCardDate") = value
            End Set
        End Property

        Public Property Regular As Double
            Get
                Return Value(Of Double)("Regular")
            End Get
            Set(value As Double)
                Me("Regular") = value
            End Set
        End Property

        Public Property OverTime As Double
            Get
                Return Value(Of Double)("OverTime")
            End Get
            Set(value As Double)
                Me("OverTime") = value
            End Set
        End Property

        Public Property DoubleOverTime As Double
            Get
                Return Value(Of Double)("DoubleOverTime")
            End Get
            Set(value As Double)
                Me("DoubleOverTime") = value
            End Set
        End Property
    End Class
End Class
