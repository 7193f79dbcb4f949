Option Strict Off
Option Explicit On

' Completes the typed DataSet dsWIP: the members its designer fragments use that no fragment declares.
Partial Public Class dsWIP
    Inherits DataSet

    Public ReadOnly Property Mileage As MileageDataTable = New MileageDataTable()
    Public ReadOnly Property WIP As WIPDataTable = New WIPDataTable()
    Public ReadOnly Property WriteUpHistory As WriteUpHistoryDataTable = New WriteUpHistoryDataTable()
    Public ReadOnly Property Aging As DataTable = New DataTable("Aging")
    Public ReadOnly Property Expenses As DataTable = New DataTable("Expenses")
    Public ReadOnly Property BillingHistory As DataTable = New DataTable("BillingHistory")
    Public ReadOnly Property summary As DataTable = New DataTable("summary")

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsWIP"
        Tables.Add(Me.Mileage)
        Tables.Add(Me.WIP)
        Tables.Add(Me.WriteUpHistory)
        Tables.Add(Me.Aging)
        Tables.Add(Me.Expenses)
        Tables.Add(Me.BillingHistory)
        Tables.Add(Me.summary)
    End Sub

    Partial Public Class MileageDataTable
        Public ReadOnly Property fldTCMileageCostPerMileColumn() As DataColumn
            Get
                Return Me.columnfldTCMileageCostPerMile
            End Get
        End Property
        Public ReadOnly Property fldTCMileageFlatRateColumn() As DataColumn
            Get
                Return Me.columnfldTCMileageFlatRate
            End Get
        End Property
        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldTCMileageID", "fldTCMileageTimeCardID", "fldTCMileageStart", "fldTCMileageStop", "fldTCMileageTotal", "fldTCMileageCostPerMile", "fldTCMileageFlatRate", "Amount"}
            Dim types As Type() = {GetType(Integer), GetType(Integer), GetType(Double), GetType(Double), GetType(Double), GetType(Decimal), GetType(Decimal), GetType(Double)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
            Me.columnfldTCMileageID = MyBase.Columns("fldTCMileageID")
            Me.columnfldTCMileageTimeCardID = MyBase.Columns("fldTCMileageTimeCardID")
            Me.columnfldTCMileageStart = MyBase.Columns("fldTCMileageStart")
            Me.columnfldTCMileageStop = MyBase.Columns("fldTCMileageStop")
            Me.columnfldTCMileageTotal = MyBase.Columns("fldTCMileageTotal")
            Me.columnfldTCMileageCostPerMile = MyBase.Columns("fldTCMileageCostPerMile")
            Me.columnfldTCMileageFlatRate = MyBase.Columns("fldTCMileageFlatRate")
            Me.columnAmount = MyBase.Columns("Amount")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As MileageRow
            Get
                Return CType(Me.Rows(index), MileageRow)
            End Get
        End Property
        Public Event MileageRowChanging As MileageRowChangeEventHandler
        Public Event MileageRowChanged As MileageRowChangeEventHandler
        Public Event MileageRowDeleting As MileageRowChangeEventHandler
        Public Event MileageRowDeleted As MileageRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New MileageDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New MileageRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(MileageRow)
        End Function
        Public Function NewMileageRow() As MileageRow
            Return CType(Me.NewRow(), MileageRow)
        End Function
        Public Sub RemoveMileageRow(ByVal row As MileageRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent MileageRowChanged(Me, New MileageRowChangeEvent(CType(e.Row, MileageRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent MileageRowChanging(Me, New MileageRowChangeEvent(CType(e.Row, MileageRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent MileageRowDeleted(Me, New MileageRowChangeEvent(CType(e.Row, MileageRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent MileageRowDeleting(Me, New MileageRowChangeEvent(CType(e.Row, MileageRow), e.Action))
        End Sub
    End Class

    Partial Public Class MileageRow
        Inherits DataRow
        Private tableMileage As MileageDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableMileage = CType(Me.Table, MileageDataTable)
        End Sub
    End Class

    Public Delegate Sub MileageRowChangeEventHandler(ByVal sender As Object, ByVal e As MileageRowChangeEvent)

    Public Class MileageRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As MileageRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As MileageRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class WIPDataTable
        Public Sub New()
            Me.TableName = "WIP"
            Me.InitClass()
        End Sub

        Public ReadOnly Property BillToContactIDColumn() As DataColumn
            Get
                Return Me.columnBillToContactID
            End Get
        End Property
        Public ReadOnly Property ProjectIDColumn() As DataColumn
            Get
                Return Me.columnProjectID
            End Get
        End Property
        Public ReadOnly Property AcctMgrIDColumn() As DataColumn
            Get
                Return Me.columnAcctMgrID
            End Get
        End Property
        Public ReadOnly Property WorkCodeGroupIDColumn() As DataColumn
            Get
                Return Me.columnWorkCodeGroupID
            End Get
        End Property
        Public ReadOnly Property AcctMgrColumn() As DataColumn
            Get
                Return Me.columnAcctMgr
            End Get
        End Property
        Public ReadOnly Property ContactColumn() As DataColumn
            Get
                Return Me.columnContact
            End Get
        End Property
        Public ReadOnly Property LastInvoiceColumn() As DataColumn
            Get
                Return Me.columnLastInvoice
            End Get
        End Property
        Public ReadOnly Property ProjectColumn() As DataColumn
            Get
                Return Me.columnProject
            End Get
        End Property
        Public ReadOnly Property WorkCodeGroupColumn() As DataColumn
            Get
                Return Me.columnWorkCodeGroup
            End Get
        End Property
        Public ReadOnly Property StaffColumn() As DataColumn
            Get
                Return Me.columnStaff
            End Get
        End Property
        Public ReadOnly Property WorkCodeColumn() As DataColumn
            Get
                Return Me.columnWorkCode
            End Get
        End Property
        Public ReadOnly Property ProjectBudgetColumn() As DataColumn
            Get
                Return Me.columnProjectBudget
            End Get
        End Property
        Public ReadOnly Property fldTimeCardDateColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardDate
            End Get
        End Property
        Public ReadOnly Property TotalHrsColumn() As DataColumn
            Get
                Return Me.columnTotalHrs
            End Get
        End Property
        Public ReadOnly Property BillableHrsColumn() As DataColumn
            Get
                Return Me.columnBillableHrs
            End Get
        End Property
        Public ReadOnly Property RateColumn() As DataColumn
            Get
                Return Me.columnRate
            End Get
        End Property
        Public ReadOnly Property MarkupUSDColumn() As DataColumn
            Get
                Return Me.columnMarkupUSD
            End Get
        End Property
        Public ReadOnly Property MarkupHrsColumn() As DataColumn
            Get
                Return Me.columnMarkupHrs
            End Get
        End Property
        Public ReadOnly Property NoteColumn() As DataColumn
            Get
                Return Me.columnNote
            End Get
        End Property
        Public ReadOnly Property BillingCodeColumn() As DataColumn
            Get
                Return Me.columnBillingCode
            End Get
        End Property
        Public ReadOnly Property fldTimeCardIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardID
            End Get
        End Property
        Public ReadOnly Property HasExpensesColumn() As DataColumn
            Get
                Return Me.columnHasExpenses
            End Get
        End Property
        Public ReadOnly Property HasMileageColumn() As DataColumn
            Get
                Return Me.columnHasMileage
            End Get
        End Property
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
    End Class

    Partial Public Class WIPRow
    End Class

    Public Delegate Sub WIPRowChangeEventHandler(ByVal sender As Object, ByVal e As WIPRowChangeEvent)

    Public Class WIPRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As WIPRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As WIPRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class WriteUpHistoryDataTable
        Public Sub New()
            Me.TableName = "WriteUpHistory"
            Me.InitClass()
        End Sub

        Private Sub InitClass()
            Dim names As String() = {}
            Dim types As Type() = {}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As WriteUpHistoryRow
            Get
                Return CType(Me.Rows(index), WriteUpHistoryRow)
            End Get
        End Property
        Public Event WriteUpHistoryRowChanging As WriteUpHistoryRowChangeEventHandler
        Public Event WriteUpHistoryRowChanged As WriteUpHistoryRowChangeEventHandler
        Public Event WriteUpHistoryRowDeleting As WriteUpHistoryRowChangeEventHandler
        Public Event WriteUpHistoryRowDeleted As WriteUpHistoryRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New WriteUpHistoryDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New WriteUpHistoryRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(WriteUpHistoryRow)
        End Function
        Public Function NewWriteUpHistoryRow() As WriteUpHistoryRow
            Return CType(Me.NewRow(), WriteUpHistoryRow)
        End Function
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent WriteUpHistoryRowChanged(Me, New WriteUpHistoryRowChangeEvent(CType(e.Row, WriteUpHistoryRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent WriteUpHistoryRowChanging(Me, New WriteUpHistoryRowChangeEvent(CType(e.Row, WriteUpHistoryRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent WriteUpHistoryRowDeleted(Me, New WriteUpHistoryRowChangeEvent(CType(e.Row, WriteUpHistoryRow), e.Action))
        End Sub
    End Class

    Partial Public Class WriteUpHistoryRow
        Inherits DataRow
        Private tableWriteUpHistory As WriteUpHistoryDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableWriteUpHistory = CType(Me.Table, WriteUpHistoryDataTable)
        End Sub
    End Class

    Public Delegate Sub WriteUpHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As WriteUpHistoryRowChangeEvent)

    Public Class WriteUpHistoryRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As WriteUpHistoryRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As WriteUpHistoryRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
