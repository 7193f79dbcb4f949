Imports System.Data.SqlClient

' The invoice fields, expense and mileage lines, line amounts and tax regions that 043 QuickBooksOnline sends to
' QuickBooks Online as an invoice or credit memo, and its id and sync token there (DDL in Schema/quickbooks.sql;
' the time card, expense, mileage and line item tables are 047's, in Schema/reports.sql).
Partial Public Class tblInvoice
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldInvoiceIncludeExpense As Boolean
    <Column(DbType:="SmallInt NULL")>
    Public Property fldExpenseOverride As Short?
    <Column(DbType:="Money NULL")>
    Public Property fldInvoiceExpenseOverrideAmount As Decimal?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldInvoiceExpenseOverrideDesc As String
    <Column(DbType:="Float NULL")>
    Public Property fldFinanceChargeAmount As Double?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldLateChargeDescription As String
    <Column(DbType:="Money NULL")>
    Public Property fldInvoiceDiscount As Decimal?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldExcludeSalesTax As Boolean
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOSyncToken As String
End Class

Partial Public Class Invoice
    Public Property IncludeExpense As Boolean
        Get
            Return Row.fldInvoiceIncludeExpense
        End Get
        Set(value As Boolean)
            Row.fldInvoiceIncludeExpense = value
        End Set
    End Property

    ''' <summary>2: one override line takes the place of the itemised expense and mileage lines.</summary>
    Public Property ExpenseOverride As Integer
        Get
            Return If(Row.fldExpenseOverride, 0S)
        End Get
        Set(value As Integer)
            Row.fldExpenseOverride = CShort(value)
        End Set
    End Property

    Public Property ExpenseOverrideAmount As Decimal
        Get
            Return If(Row.fldInvoiceExpenseOverrideAmount, 0D)
        End Get
        Set(value As Decimal)
            Row.fldInvoiceExpenseOverrideAmount = value
        End Set
    End Property

    Public Property ExpenseOverrideDesc As String
        Get
            Return Row.fldInvoiceExpenseOverrideDesc
        End Get
        Set(value As String)
            Row.fldInvoiceExpenseOverrideDesc = value
        End Set
    End Property

    Public Property FinanceChargeAmount As Double
        Get
            Return If(Row.fldFinanceChargeAmount, 0.0)
        End Get
        Set(value As Double)
            Row.fldFinanceChargeAmount = value
        End Set
    End Property

    Public Property LateChargeDescription As String
        Get
            Return Row.fldLateChargeDescription
        End Get
        Set(value As String)
            Row.fldLateChargeDescription = value
        End Set
    End Property

    Public Property Discount As Decimal
        Get
            Return If(Row.fldInvoiceDiscount, 0D)
        End Get
        Set(value As Decimal)
            Row.fldInvoiceDiscount = value
        End Set
    End Property

    Public Property ExcludeSalesTax As Boolean
        Get
            Return Row.fldExcludeSalesTax
        End Get
        Set(value As Boolean)
            Row.fldExcludeSalesTax = value
        End Set
    End Property

    ''' <summary>The invoice (or credit memo) in QuickBooks Online; empty until it has been synced.</summary>
    Public Property QBOId As String
        Get
            Return Row.QBOId
        End Get
        Set(value As String)
            Row.QBOId = value
        End Set
    End Property

    Public Property QBOSyncToken As String
        Get
            Return Row.QBOSyncToken
        End Get
        Set(value As String)
            Row.QBOSyncToken = value
        End Set
    End Property

    ''' <summary>The expenses of the time cards billed on this invoice.</summary>
    Public ReadOnly Property ExpenseItems As List(Of ExpenseLineItem)
        Get
            Dim table = ScalarConnection.DTable("SELECT e.fldTCExpenseBillable, e.fldTCExpenseDesc, e.fldTCExpenseAmount, e.fldTCExpenseMarkupAmt, e.fldTCExpenseCodeID, c.fldIsTaxable " &
                "FROM tblTimeCardExpense e INNER JOIN tblTimeCard t ON t.fldTimeCardID = e.fldTCExpenseTimeCardID " &
                "LEFT JOIN valTblTimeCardExpenseCode c ON c.fldTCExpenseCodeID = e.fldTCExpenseCodeID WHERE t.fldTimeCardInvoiceID = @id ORDER BY e.fldTCExpenseID",
                New SqlParameter("@id", InvoiceID))
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) New ExpenseLineItem With {
                .Billable = CBool(r(0)), .Description = CStr(Utility.nz(r(1), "")), .Amount = CDec(Utility.nz(r(2), 0D)),
                .MarkupAmount = CDec(Utility.nz(r(3), 0D)), .ExpenseCodeID = CInt(Utility.nz(r(4), 0)), .IsTaxable = CBool(Utility.nz(r(5), False))}).ToList()
        End Get
    End Property

    ''' <summary>The mileage of the time cards billed on this invoice; taxable as the time card's work code is.</summary>
    Public ReadOnly Property MileageItems As List(Of MileageLineItem)
        Get
            Dim table = ScalarConnection.DTable("SELECT m.fldTCMileageBillable, m.fldTCMileageTotal, m.fldTCMileageCostPerMile, m.fldTCMileageFlatRate, w.fldIsTaxable " &
                "FROM tblTimeCardMileage m INNER JOIN tblTimeCard t ON t.fldTimeCardID = m.fldTCMileageTimeCardID " &
                "LEFT JOIN valTblWorkCodes w ON w.fldWorkCodeID = t.fldTimeCardWorkCodeID WHERE t.fldTimeCardInvoiceID = @id ORDER BY m.fldTCMileageID",
                New SqlParameter("@id", InvoiceID))
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) New MileageLineItem With {
                .Billable = CBool(r(0)), .MileageTotal = CDbl(Utility.nz(r(1), 0.0)), .CostPerMile = CDec(Utility.nz(r(2), 0D)),
                .FlatRate = CDec(Utility.nz(r(3), 0D)), .IsTaxable = CBool(Utility.nz(r(4), False))}).ToList()
        End Get
    End Property
End Class

''' <summary>An expense billed on an invoice.</summary>
Public Class ExpenseLineItem
    Public Property Billable As Boolean
    Public Property Description As String
    Public Property Amount As Decimal
    Public Property MarkupAmount As Decimal
    Public Property ExpenseCodeID As Integer
    Public Property IsTaxable As Boolean
End Class

''' <summary>Mileage billed on an invoice: the flat rate when there is one, else miles times the cost per mile.</summary>
Public Class MileageLineItem
    Public Property Billable As Boolean
    Public Property MileageTotal As Double
    Public Property CostPerMile As Decimal
    Public Property FlatRate As Decimal
    Public Property IsTaxable As Boolean

    Public ReadOnly Property Amount As Decimal
        Get
            Return If(FlatRate > 0, FlatRate, CDec(MileageTotal) * CostPerMile)
        End Get
    End Property
End Class

Partial Public Class InvoiceLineItem
    Private lineRow As DataRow

    Private Function LineValue(column As String) As Object
        If lineRow Is Nothing Then
            lineRow = ScalarConnection.DRow("SELECT InvoiceID, Amount, Quantity FROM InvoiceLineItems WHERE LineItemID = @id", New SqlParameter("@id", LineItemID))
        End If
        Return If(lineRow Is Nothing, Nothing, Utility.nz(lineRow(column)))
    End Function

    Public ReadOnly Property Amount As Decimal
        Get
            Return CDec(If(LineValue("Amount"), 0D))
        End Get
    End Property

    Public ReadOnly Property Quantity As Double
        Get
            Return CDbl(If(LineValue("Quantity"), 0.0))
        End Get
    End Property

    Public ReadOnly Property InvoiceObject As Invoice
        Get
            Dim id = CInt(If(LineValue("InvoiceID"), 0))
            Return New InvoiceManager(-1).LoadQuery(Function(d) d.tblInvoices.Where(Function(x) x.fldInvoiceID = id)).FirstOrDefault()
        End Get
    End Property

    ''' <summary>The line's work code, or Nothing for a line without one.</summary>
    Public ReadOnly Property WorkCodeObject As WorkCode
        Get
            Dim id = WorkCodeID
            If id = 0 Then Return Nothing
            Return New WorkCodeManager(Models.Load_Type.Parameters).LoadQuery(Function(d) d.valTblWorkCodes.Where(Function(x) x.fldWorkCodeID = id)).FirstOrDefault()
        End Get
    End Property
End Class

Partial Public Class InvoiceTimeCard
    ''' <summary>Whether the work code of the employee's time card on this line is taxable.</summary>
    Public ReadOnly Property IsTaxable As Boolean
        Get
            Dim row = ScalarConnection.DRow("SELECT w.fldIsTaxable FROM tblTimeCard t INNER JOIN valTblWorkCodes w ON w.fldWorkCodeID = t.fldTimeCardWorkCodeID " &
                "WHERE t.fldTimeCardLineItemID = @line AND ISNULL(t.fldTimeCardEmployeeID, 0) = @employee", New SqlParameter("@line", LineItemID), New SqlParameter("@employee", EmployeeID))
            Return row IsNot Nothing AndAlso CBool(row(0))
        End Get
    End Property
End Class

''' <summary>Row of dbo.valTblTaxRegions.</summary>
<Table(Name:="dbo.valTblTaxRegions")>
Partial Public Class valTblTaxRegion
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldTaxRegionID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldTaxRegionDesc As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property valTblTaxRegions As Table(Of valTblTaxRegion)
        Get
            Return GetTable(Of valTblTaxRegion)()
        End Get
    End Property
End Class

''' <summary>An expense code (047's valTblTimeCardExpenseCode); QBOId is its item in QuickBooks Online.</summary>
Public Class ExpenseCode
    Public Property ExpenseCodeID As Integer
    Public Property Description As String
    Public Property QBOId As String
End Class

''' <summary>
''' All expense codes, read with SqlClient (the table and its first columns are 047's; the columns this part adds
''' are not mapped, so the mapping doesn't depend on the order the schema files are loaded in).
''' </summary>
Public Class ExpenseCodeManager
    Inherits List(Of ExpenseCode)

    Public Sub New(isReadOnly As Boolean)
        For Each r In ScalarConnection.DTable("SELECT fldTCExpenseCodeID, fldTCExpenseCodeDesc, QBOId FROM valTblTimeCardExpenseCode").Rows.Cast(Of DataRow)()
            Add(New ExpenseCode With {.ExpenseCodeID = CInt(r(0)), .Description = CStr(Utility.nz(r(1), "")), .QBOId = CStr(Utility.nz(r(2)))})
        Next
    End Sub

    ''' <summary>The expense code with the ID, or Nothing.</summary>
    Public Function [Get](expenseCodeID As Integer) As ExpenseCode
        Return FirstOrDefault(Function(x) x.ExpenseCodeID = expenseCodeID)
    End Function
End Class

''' <summary>A sales tax region; QBOId is its tax code in QuickBooks Online.</summary>
Partial Public Class TaxRegion
    Inherits BusinessObject(Of valTblTaxRegion)

    Public Sub New(row As valTblTaxRegion)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property TaxRegionID As Integer
        Get
            Return Row.fldTaxRegionID
        End Get
    End Property

    Public Property Description As String
        Get
            Return Row.fldTaxRegionDesc
        End Get
        Set(value As String)
            Row.fldTaxRegionDesc = value
        End Set
    End Property

    Public Property QBOId As String
        Get
            Return Row.QBOId
        End Get
        Set(value As String)
            Row.QBOId = value
        End Set
    End Property
End Class

''' <summary>The tax region with the ID (empty when there is none).</summary>
Partial Public Class TaxRegionManager
    Inherits ManagerBase(Of TaxRegion, valTblTaxRegion)

    Public Sub New(taxRegionID As Integer)
        LoadQuery(Function(d) d.valTblTaxRegions.Where(Function(x) x.fldTaxRegionID = taxRegionID))
    End Sub

    Protected Overrides Function Wrap(row As valTblTaxRegion) As TaxRegion
        Return New TaxRegion(row)
    End Function
End Class
