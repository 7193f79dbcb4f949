Option Strict Off
Option Explicit On

' Completes the typed DataSet rptProjectDelivery: the members its designer fragments use that no fragment declares.
Partial Public Class rptProjectDelivery
    Inherits DataSet

    Public ReadOnly Property tblContacts As tblContactsDataTable = New tblContactsDataTable()
    Public ReadOnly Property tblEmployees As tblEmployeesDataTable = New tblEmployeesDataTable()
    Public ReadOnly Property tblProject As tblProjectDataTable = New tblProjectDataTable()
    Public ReadOnly Property valTblShippingMethods As valTblShippingMethodsDataTable = New valTblShippingMethodsDataTable()

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "rptProjectDelivery"
        Tables.Add(Me.tblContacts)
        Tables.Add(Me.tblEmployees)
        Tables.Add(Me.tblProject)
        Tables.Add(Me.valTblShippingMethods)
    End Sub

    Partial Public Class tblContactsDataTable
        Inherits TypedTableBase(Of tblContactsRow)
        Public Sub New()
            Me.TableName = "tblContacts"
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblContactsRow
            Get
                Return CType(Me.Rows(index), tblContactsRow)
            End Get
        End Property
        Public Event tblContactsRowChanging As tblContactsRowChangeEventHandler
        Public Event tblContactsRowChanged As tblContactsRowChangeEventHandler
        Public Event tblContactsRowDeleting As tblContactsRowChangeEventHandler
        Public Event tblContactsRowDeleted As tblContactsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblContactsDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblContactsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblContactsRow)
        End Function
        Public Function NewtblContactsRow() As tblContactsRow
            Return CType(Me.NewRow(), tblContactsRow)
        End Function
        Public Sub RemovetblContactsRow(ByVal row As tblContactsRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblContactsRowChanged(Me, New tblContactsRowChangeEvent(CType(e.Row, tblContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblContactsRowChanging(Me, New tblContactsRowChangeEvent(CType(e.Row, tblContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblContactsRowDeleted(Me, New tblContactsRowChangeEvent(CType(e.Row, tblContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblContactsRowDeleting(Me, New tblContactsRowChangeEvent(CType(e.Row, tblContactsRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblContactsRow
        Inherits DataRow
        Private tabletblContacts As tblContactsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblContacts = CType(Me.Table, tblContactsDataTable)
        End Sub
    End Class

    Public Delegate Sub tblContactsRowChangeEventHandler(ByVal sender As Object, ByVal e As tblContactsRowChangeEvent)

    Public Class tblContactsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblContactsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblContactsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblEmployeesDataTable
        Inherits TypedTableBase(Of tblEmployeesRow)
        Public Sub New()
            Me.TableName = "tblEmployees"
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblEmployeesRow
            Get
                Return CType(Me.Rows(index), tblEmployeesRow)
            End Get
        End Property
        Public Event tblEmployeesRowChanging As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowChanged As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowDeleting As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowDeleted As tblEmployeesRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblEmployeesDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblEmployeesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblEmployeesRow)
        End Function
        Public Function NewtblEmployeesRow() As tblEmployeesRow
            Return CType(Me.NewRow(), tblEmployeesRow)
        End Function
        Public Sub RemovetblEmployeesRow(ByVal row As tblEmployeesRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblEmployeesRowChanged(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblEmployeesRowChanging(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblEmployeesRowDeleted(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblEmployeesRowDeleting(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblEmployeesRow
        Inherits DataRow
        Private tabletblEmployees As tblEmployeesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblEmployees = CType(Me.Table, tblEmployeesDataTable)
        End Sub
    End Class

    Public Delegate Sub tblEmployeesRowChangeEventHandler(ByVal sender As Object, ByVal e As tblEmployeesRowChangeEvent)

    Public Class tblEmployeesRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblEmployeesRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblEmployeesRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblProjectDataTable
        Public Sub New()
            Me.TableName = "tblProject"
            Me.InitClass()
        End Sub

        Public ReadOnly Property fldProjectIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectID
            End Get
        End Property
        Public ReadOnly Property fldProjectContactIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectContactID
            End Get
        End Property
        Public ReadOnly Property fldProjectDescriptionIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectDescriptionID
            End Get
        End Property
        Public ReadOnly Property fldProjectDueDateColumn() As DataColumn
            Get
                Return Me.columnfldProjectDueDate
            End Get
        End Property
        Public ReadOnly Property fldProjectEmployeeIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectEmployeeID
            End Get
        End Property
        Public ReadOnly Property fldProjectCompletedColumn() As DataColumn
            Get
                Return Me.columnfldProjectCompleted
            End Get
        End Property
        Public ReadOnly Property fldProjectGovtShippingIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectGovtShippingID
            End Get
        End Property
        Public ReadOnly Property fldProjectCustShippingIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectCustShippingID
            End Get
        End Property
        Public ReadOnly Property fldProjectGovtDateColumn() As DataColumn
            Get
                Return Me.columnfldProjectGovtDate
            End Get
        End Property
        Public ReadOnly Property fldProjectCustDateColumn() As DataColumn
            Get
                Return Me.columnfldProjectCustDate
            End Get
        End Property
        Public ReadOnly Property fldProjectNoteColumn() As DataColumn
            Get
                Return Me.columnfldProjectNote
            End Get
        End Property
        Public ReadOnly Property fldProjectCompleteDateColumn() As DataColumn
            Get
                Return Me.columnfldProjectCompleteDate
            End Get
        End Property
        Public ReadOnly Property fldProjectYearColumn() As DataColumn
            Get
                Return Me.columnfldProjectYear
            End Get
        End Property
        Public ReadOnly Property fldStaff1stColumn() As DataColumn
            Get
                Return Me.columnfldStaff1st
            End Get
        End Property
        Public ReadOnly Property fldStaff2ndColumn() As DataColumn
            Get
                Return Me.columnfldStaff2nd
            End Get
        End Property
        Public ReadOnly Property fldStaff3rdColumn() As DataColumn
            Get
                Return Me.columnfldStaff3rd
            End Get
        End Property
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
        Public Sub RemovetblProjectRow(ByVal row As tblProjectRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblProjectRowChanging(Me, New tblProjectRowChangeEvent(CType(e.Row, tblProjectRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblProjectRowDeleted(Me, New tblProjectRowChangeEvent(CType(e.Row, tblProjectRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblProjectRowDeleting(Me, New tblProjectRowChangeEvent(CType(e.Row, tblProjectRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblProjectRow
    End Class

    Public Delegate Sub tblProjectRowChangeEventHandler(ByVal sender As Object, ByVal e As tblProjectRowChangeEvent)

    Public Class tblProjectRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblProjectRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblProjectRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class valTblShippingMethodsDataTable
        Public Sub New()
            Me.TableName = "valTblShippingMethods"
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As valTblShippingMethodsRow
            Get
                Return CType(Me.Rows(index), valTblShippingMethodsRow)
            End Get
        End Property
        Public Event valTblShippingMethodsRowChanging As valTblShippingMethodsRowChangeEventHandler
        Public Event valTblShippingMethodsRowChanged As valTblShippingMethodsRowChangeEventHandler
        Public Event valTblShippingMethodsRowDeleting As valTblShippingMethodsRowChangeEventHandler
        Public Event valTblShippingMethodsRowDeleted As valTblShippingMethodsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New valTblShippingMethodsDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New valTblShippingMethodsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(valTblShippingMethodsRow)
        End Function
        Public Function NewvalTblShippingMethodsRow() As valTblShippingMethodsRow
            Return CType(Me.NewRow(), valTblShippingMethodsRow)
        End Function
        Public Sub RemovevalTblShippingMethodsRow(ByVal row As valTblShippingMethodsRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent valTblShippingMethodsRowChanged(Me, New valTblShippingMethodsRowChangeEvent(CType(e.Row, valTblShippingMethodsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent valTblShippingMethodsRowChanging(Me, New valTblShippingMethodsRowChangeEvent(CType(e.Row, valTblShippingMethodsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent valTblShippingMethodsRowDeleted(Me, New valTblShippingMethodsRowChangeEvent(CType(e.Row, valTblShippingMethodsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent valTblShippingMethodsRowDeleting(Me, New valTblShippingMethodsRowChangeEvent(CType(e.Row, valTblShippingMethodsRow), e.Action))
        End Sub
    End Class

    Partial Public Class valTblShippingMethodsRow
        Inherits DataRow
        Private tablevalTblShippingMethods As valTblShippingMethodsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablevalTblShippingMethods = CType(Me.Table, valTblShippingMethodsDataTable)
        End Sub
    End Class

    Public Delegate Sub valTblShippingMethodsRowChangeEventHandler(ByVal sender As Object, ByVal e As valTblShippingMethodsRowChangeEvent)

    Public Class valTblShippingMethodsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As valTblShippingMethodsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As valTblShippingMethodsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
