Option Strict Off
Option Explicit On

' Completes the typed DataSet dsProjectBudget: the members its designer fragments use that no fragment declares.
Partial Public Class dsProjectBudget
    Inherits DataSet

    Public ReadOnly Property full As fullDataTable = New fullDataTable()
    Public ReadOnly Property _partial As partialDataTable = New partialDataTable()
    Public ReadOnly Property summary As summaryDataTable = New summaryDataTable()

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsProjectBudget"
        Tables.Add(Me.full)
        Tables.Add(Me._partial)
        Tables.Add(Me.summary)
    End Sub

    Partial Public Class fullDataTable
        Inherits TypedTableBase(Of fullRow)
        Public Sub New()
            Me.TableName = "full"
            Me.InitClass()
        End Sub

        Public ReadOnly Property acct_mgr_idColumn() As DataColumn
            Get
                Return Me.Columns("acct_mgr_id")
            End Get
        End Property
        Public ReadOnly Property bill_mgr_idColumn() As DataColumn
            Get
                Return Me.Columns("bill_mgr_id")
            End Get
        End Property
        Public ReadOnly Property project_mgr_idColumn() As DataColumn
            Get
                Return Me.Columns("project_mgr_id")
            End Get
        End Property
        Public ReadOnly Property project_lead_idColumn() As DataColumn
            Get
                Return Me.Columns("project_lead_id")
            End Get
        End Property
        Public ReadOnly Property acct_mgrColumn() As DataColumn
            Get
                Return Me.Columns("acct_mgr")
            End Get
        End Property
        Public ReadOnly Property bill_mgrColumn() As DataColumn
            Get
                Return Me.Columns("bill_mgr")
            End Get
        End Property
        Public ReadOnly Property project_mgrColumn() As DataColumn
            Get
                Return Me.Columns("project_mgr")
            End Get
        End Property
        Public ReadOnly Property project_leadColumn() As DataColumn
            Get
                Return Me.Columns("project_lead")
            End Get
        End Property
        Public ReadOnly Property group_idColumn() As DataColumn
            Get
                Return Me.Columns("group_id")
            End Get
        End Property
        Public ReadOnly Property group_labelColumn() As DataColumn
            Get
                Return Me.Columns("group_label")
            End Get
        End Property
        Public ReadOnly Property projectColumn() As DataColumn
            Get
                Return Me.Columns("project")
            End Get
        End Property
        Public ReadOnly Property project_idColumn() As DataColumn
            Get
                Return Me.Columns("project_id")
            End Get
        End Property
        Public ReadOnly Property sourceColumn() As DataColumn
            Get
                Return Me.Columns("source")
            End Get
        End Property
        Public ReadOnly Property descriptionColumn() As DataColumn
            Get
                Return Me.Columns("description")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"acct_mgr_id", "bill_mgr_id", "project_mgr_id", "project_lead_id", "acct_mgr", "bill_mgr", "project_mgr", "project_lead", "group_id", "group_label", "project", "project_id", "source", "description"}
            Dim types As Type() = {GetType(Integer), GetType(Integer), GetType(Integer), GetType(Integer), GetType(String), GetType(String), GetType(String), GetType(String), GetType(Integer), GetType(String), GetType(String), GetType(Integer), GetType(String), GetType(String)}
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As fullRow
            Get
                Return CType(Me.Rows(index), fullRow)
            End Get
        End Property
        Public Event fullRowChanging As fullRowChangeEventHandler
        Public Event fullRowChanged As fullRowChangeEventHandler
        Public Event fullRowDeleting As fullRowChangeEventHandler
        Public Event fullRowDeleted As fullRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New fullDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New fullRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(fullRow)
        End Function
        Public Function NewfullRow() As fullRow
            Return CType(Me.NewRow(), fullRow)
        End Function
        Public Sub RemovefullRow(ByVal row As fullRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent fullRowChanged(Me, New fullRowChangeEvent(CType(e.Row, fullRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent fullRowChanging(Me, New fullRowChangeEvent(CType(e.Row, fullRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent fullRowDeleted(Me, New fullRowChangeEvent(CType(e.Row, fullRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent fullRowDeleting(Me, New fullRowChangeEvent(CType(e.Row, fullRow), e.Action))
        End Sub
    End Class

    Partial Public Class fullRow
    End Class

    Public Delegate Sub fullRowChangeEventHandler(ByVal sender As Object, ByVal e As fullRowChangeEvent)

    Public Class fullRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As fullRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As fullRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class partialDataTable
        Public Sub New()
            Me.TableName = "partial"
            Me.InitClass()
        End Sub

        Public ReadOnly Property acct_mgr_idColumn() As DataColumn
            Get
                Return Me.columnacct_mgr_id
            End Get
        End Property
        Public ReadOnly Property bill_mgr_idColumn() As DataColumn
            Get
                Return Me.columnbill_mgr_id
            End Get
        End Property
        Public ReadOnly Property project_mgr_idColumn() As DataColumn
            Get
                Return Me.columnproject_mgr_id
            End Get
        End Property
        Public ReadOnly Property project_lead_idColumn() As DataColumn
            Get
                Return Me.columnproject_lead_id
            End Get
        End Property
        Public ReadOnly Property acct_mgrColumn() As DataColumn
            Get
                Return Me.columnacct_mgr
            End Get
        End Property
        Public ReadOnly Property bill_mgrColumn() As DataColumn
            Get
                Return Me.columnbill_mgr
            End Get
        End Property
        Public ReadOnly Property project_mgrColumn() As DataColumn
            Get
                Return Me.columnproject_mgr
            End Get
        End Property
        Public ReadOnly Property project_leadColumn() As DataColumn
            Get
                Return Me.columnproject_lead
            End Get
        End Property
        Public ReadOnly Property group_idColumn() As DataColumn
            Get
                Return Me.columngroup_id
            End Get
        End Property
        Public ReadOnly Property group_labelColumn() As DataColumn
            Get
                Return Me.columngroup_label
            End Get
        End Property
        Public ReadOnly Property projectColumn() As DataColumn
            Get
                Return Me.columnproject
            End Get
        End Property
        Public ReadOnly Property project_idColumn() As DataColumn
            Get
                Return Me.columnproject_id
            End Get
        End Property
        Public ReadOnly Property project_budget_hoursColumn() As DataColumn
            Get
                Return Me.columnproject_budget_hours
            End Get
        End Property
        Public ReadOnly Property project_budget_dollarsColumn() As DataColumn
            Get
                Return Me.columnproject_budget_dollars
            End Get
        End Property
        Public ReadOnly Property project_actual_hoursColumn() As DataColumn
            Get
                Return Me.columnproject_actual_hours
            End Get
        End Property
        Public ReadOnly Property project_actual_dollarsColumn() As DataColumn
            Get
                Return Me.columnproject_actual_dollars
            End Get
        End Property
        Public ReadOnly Property project_costColumn() As DataColumn
            Get
                Return Me.columnproject_cost
            End Get
        End Property
        Public ReadOnly Property project_billingsColumn() As DataColumn
            Get
                Return Me.columnproject_billings
            End Get
        End Property
        Public ReadOnly Property sub_group_budget_hoursColumn() As DataColumn
            Get
                Return Me.columnsub_group_budget_hours
            End Get
        End Property
        Public ReadOnly Property sub_group_budget_dollarsColumn() As DataColumn
            Get
                Return Me.columnsub_group_budget_dollars
            End Get
        End Property
        Public ReadOnly Property sub_group_actual_hoursColumn() As DataColumn
            Get
                Return Me.columnsub_group_actual_hours
            End Get
        End Property
        Public ReadOnly Property sub_group_actual_dollarsColumn() As DataColumn
            Get
                Return Me.columnsub_group_actual_dollars
            End Get
        End Property
        Public ReadOnly Property sub_group_costColumn() As DataColumn
            Get
                Return Me.columnsub_group_cost
            End Get
        End Property
        Public ReadOnly Property sub_group_billingsColumn() As DataColumn
            Get
                Return Me.columnsub_group_billings
            End Get
        End Property
        Public ReadOnly Property sub_group_idColumn() As DataColumn
            Get
                Return Me.columnsub_group_id
            End Get
        End Property
        Public ReadOnly Property sub_group_labelColumn() As DataColumn
            Get
                Return Me.columnsub_group_label
            End Get
        End Property
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As partialRow
            Get
                Return CType(Me.Rows(index), partialRow)
            End Get
        End Property
        Public Event partialRowChanging As partialRowChangeEventHandler
    End Class

    Partial Public Class partialRow
        Inherits DataRow
        Private tablepartial As partialDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablepartial = CType(Me.Table, partialDataTable)
        End Sub
    End Class

    Public Delegate Sub partialRowChangeEventHandler(ByVal sender As Object, ByVal e As partialRowChangeEvent)

    Public Class partialRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As partialRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As partialRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class summaryDataTable
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
    End Class

    Partial Public Class summaryRow
        Inherits DataRow
        Private tablesummary As summaryDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablesummary = CType(Me.Table, summaryDataTable)
        End Sub
    End Class

    Public Delegate Sub summaryRowChangeEventHandler(ByVal sender As Object, ByVal e As summaryRowChangeEvent)

    Public Class summaryRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As summaryRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As summaryRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
