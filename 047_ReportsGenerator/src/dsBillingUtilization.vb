Option Strict Off
Option Explicit On

' Completes the typed DataSet dsBillingUtilization: the members its designer fragments use that no fragment declares.
Partial Public Class dsBillingUtilization
    Inherits DataSet

    Public ReadOnly Property PartialDetail As PartialDetailDataTable = New PartialDetailDataTable()
    Public ReadOnly Property full As fullDataTable = New fullDataTable()

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsBillingUtilization"
        Tables.Add(Me.PartialDetail)
        Tables.Add(Me.full)
    End Sub

    Partial Public Class PartialDetailDataTable
        Public Sub New()
            Me.TableName = "PartialDetail"
            Me.InitClass()
        End Sub

        Public ReadOnly Property AcctMgrIDColumn() As DataColumn
            Get
                Return Me.columnAcctMgrID
            End Get
        End Property
        Public ReadOnly Property AcctMgrColumn() As DataColumn
            Get
                Return Me.columnAcctMgr
            End Get
        End Property
        Public ReadOnly Property BillMgrIDColumn() As DataColumn
            Get
                Return Me.columnBillMgrID
            End Get
        End Property
        Public ReadOnly Property BillMgrColumn() As DataColumn
            Get
                Return Me.columnBillMgr
            End Get
        End Property
        Public ReadOnly Property Group1IDColumn() As DataColumn
            Get
                Return Me.columnGroup1ID
            End Get
        End Property
        Public ReadOnly Property Group1DescColumn() As DataColumn
            Get
                Return Me.columnGroup1Desc
            End Get
        End Property
        Public ReadOnly Property Group2IDColumn() As DataColumn
            Get
                Return Me.columnGroup2ID
            End Get
        End Property
        Public ReadOnly Property Group2DescColumn() As DataColumn
            Get
                Return Me.columnGroup2Desc
            End Get
        End Property
        Public ReadOnly Property TotalTimeColumn() As DataColumn
            Get
                Return Me.columnTotalTime
            End Get
        End Property
        Public ReadOnly Property HoursColumn() As DataColumn
            Get
                Return Me.columnHours
            End Get
        End Property
        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        Public ReadOnly Property MarkupHrsColumn() As DataColumn
            Get
                Return Me.columnMarkupHrs
            End Get
        End Property
        Public ReadOnly Property MarkupUSDColumn() As DataColumn
            Get
                Return Me.columnMarkupUSD
            End Get
        End Property
        Public ReadOnly Property DiscountsColumn() As DataColumn
            Get
                Return Me.columnDiscounts
            End Get
        End Property
        Public ReadOnly Property OverridesColumn() As DataColumn
            Get
                Return Me.columnOverrides
            End Get
        End Property
        Friend Sub InitVars()
            Me.columnAcctMgrID = MyBase.Columns("AcctMgrID")
            Me.columnAcctMgr = MyBase.Columns("AcctMgr")
            Me.columnBillMgrID = MyBase.Columns("BillMgrID")
            Me.columnBillMgr = MyBase.Columns("BillMgr")
            Me.columnGroup1ID = MyBase.Columns("Group1ID")
            Me.columnGroup1Desc = MyBase.Columns("Group1Desc")
            Me.columnGroup2ID = MyBase.Columns("Group2ID")
            Me.columnGroup2Desc = MyBase.Columns("Group2Desc")
            Me.columnTotalTime = MyBase.Columns("TotalTime")
            Me.columnHours = MyBase.Columns("Hours")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnMarkupHrs = MyBase.Columns("MarkupHrs")
            Me.columnMarkupUSD = MyBase.Columns("MarkupUSD")
            Me.columnDiscounts = MyBase.Columns("Discounts")
            Me.columnOverrides = MyBase.Columns("Overrides")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As PartialDetailRow
            Get
                Return CType(Me.Rows(index), PartialDetailRow)
            End Get
        End Property
        Protected Overrides Function CreateInstance() As DataTable
            Return New PartialDetailDataTable()
        End Function
    End Class

    Partial Public Class PartialDetailRow
        Inherits DataRow
        Private tablePartialDetail As PartialDetailDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablePartialDetail = CType(Me.Table, PartialDetailDataTable)
        End Sub
    End Class

    Public Delegate Sub PartialDetailRowChangeEventHandler(ByVal sender As Object, ByVal e As PartialDetailRowChangeEvent)

    Public Class PartialDetailRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As PartialDetailRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As PartialDetailRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class fullDataTable
        Inherits TypedTableBase(Of fullRow)
        Public Sub New()
            Me.TableName = "full"
            Me.InitClass()
        End Sub

        Public ReadOnly Property fldTimeCardIDColumn() As DataColumn
            Get
                Return Me.Columns("fldTimeCardID")
            End Get
        End Property
        Public ReadOnly Property fldTimeCardDateColumn() As DataColumn
            Get
                Return Me.Columns("fldTimeCardDate")
            End Get
        End Property
        Public ReadOnly Property fldWorkCodeDescColumn() As DataColumn
            Get
                Return Me.Columns("fldWorkCodeDesc")
            End Get
        End Property
        Public ReadOnly Property fldCompanyNameColumn() As DataColumn
            Get
                Return Me.Columns("fldCompanyName")
            End Get
        End Property
        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.Columns("fldContactID")
            End Get
        End Property
        Public ReadOnly Property AcctMgrIDColumn() As DataColumn
            Get
                Return Me.Columns("AcctMgrID")
            End Get
        End Property
        Public ReadOnly Property AcctMgrColumn() As DataColumn
            Get
                Return Me.Columns("AcctMgr")
            End Get
        End Property
        Public ReadOnly Property WCGroupIDColumn() As DataColumn
            Get
                Return Me.Columns("WCGroupID")
            End Get
        End Property
        Public ReadOnly Property WCGroupDescColumn() As DataColumn
            Get
                Return Me.Columns("WCGroupDesc")
            End Get
        End Property
        Public ReadOnly Property StaffColumn() As DataColumn
            Get
                Return Me.Columns("Staff")
            End Get
        End Property
        Public ReadOnly Property TotalTimeColumn() As DataColumn
            Get
                Return Me.Columns("TotalTime")
            End Get
        End Property
        Public ReadOnly Property HoursColumn() As DataColumn
            Get
                Return Me.Columns("Hours")
            End Get
        End Property
        Public ReadOnly Property RateColumn() As DataColumn
            Get
                Return Me.Columns("Rate")
            End Get
        End Property
        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.Columns("Amount")
            End Get
        End Property
        Public ReadOnly Property MarkupHrsColumn() As DataColumn
            Get
                Return Me.Columns("MarkupHrs")
            End Get
        End Property
        Public ReadOnly Property MarkupUSDColumn() As DataColumn
            Get
                Return Me.Columns("MarkupUSD")
            End Get
        End Property
        Public ReadOnly Property DiscountsColumn() As DataColumn
            Get
                Return Me.Columns("Discounts")
            End Get
        End Property
        Public ReadOnly Property OverridesColumn() As DataColumn
            Get
                Return Me.Columns("Overrides")
            End Get
        End Property
        Public ReadOnly Property fldTimeCardEmployeeIDColumn() As DataColumn
            Get
                Return Me.Columns("fldTimeCardEmployeeID")
            End Get
        End Property
        Public ReadOnly Property fldTimeCardWorkCodeIDColumn() As DataColumn
            Get
                Return Me.Columns("fldTimeCardWorkCodeID")
            End Get
        End Property
        Public ReadOnly Property ProjectDescIDColumn() As DataColumn
            Get
                Return Me.Columns("ProjectDescID")
            End Get
        End Property
        Public ReadOnly Property ProjectDescColumn() As DataColumn
            Get
                Return Me.Columns("ProjectDesc")
            End Get
        End Property
        Public ReadOnly Property BillMgrIDColumn() As DataColumn
            Get
                Return Me.Columns("BillMgrID")
            End Get
        End Property
        Public ReadOnly Property BillMgrColumn() As DataColumn
            Get
                Return Me.Columns("BillMgr")
            End Get
        End Property
        Public ReadOnly Property StaffInitialsColumn() As DataColumn
            Get
                Return Me.Columns("StaffInitials")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldTimeCardID", "fldTimeCardDate", "fldWorkCodeDesc", "fldCompanyName", "fldContactID", "AcctMgrID", "AcctMgr", "WCGroupID", "WCGroupDesc", "Staff", "TotalTime", "Hours", "Rate", "Amount", "MarkupHrs", "MarkupUSD", "Discounts", "Overrides", "fldTimeCardEmployeeID", "fldTimeCardWorkCodeID", "ProjectDescID", "ProjectDesc", "BillMgrID", "BillMgr", "StaffInitials"}
            Dim types As Type() = {GetType(Integer), GetType(Date), GetType(String), GetType(String), GetType(Integer), GetType(Integer), GetType(String), GetType(Integer), GetType(String), GetType(String), GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(String), GetType(Integer), GetType(Integer), GetType(Integer), GetType(String), GetType(String), GetType(String), GetType(String)}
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

End Class
