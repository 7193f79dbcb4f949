Imports System.Data.SqlClient

' The invoice settings and line items that 047 ReportsGenerator prints, read from the invoice's columns and from
' InvoiceLineItems (DDL in Schema/reports.sql).
Partial Public Class Invoice
    Private settings As DataRow

    Private Function Value(column As String) As Object
        If settings Is Nothing Then
            settings = ScalarConnection.DRow("SELECT * FROM tblInvoice WHERE fldInvoiceID = @id", New SqlParameter("@id", InvoiceID))
        End If
        Return If(settings Is Nothing OrElse Not settings.Table.Columns.Contains(column), Nothing, Utility.nz(settings(column)))
    End Function

    Private Function Flag(column As String) As Boolean
        Return CBool(If(Value(column), False))
    End Function

    Public ReadOnly Property ContactID As Integer
        Get
            Return Row.fldContactID
        End Get
    End Property

    Public ReadOnly Property InvoiceDate As Date
        Get
            Return If(Row.fldInvoiceDate, Date.Today)
        End Get
    End Property

    Public ReadOnly Property InvoiceNumber As Object
        Get
            Return Value("fldInvoiceNumber")
        End Get
    End Property

    Public ReadOnly Property ContactObject As Contact
        Get
            Return New ContactManager().Get(ContactID)
        End Get
    End Property

    Public ReadOnly Property ContactCompanyID As Integer
        Get
            Return Utility.GetContactCompanyID(ContactID)
        End Get
    End Property

    Public ReadOnly Property CompanyName As String
        Get
            Return CStr(If(Value("fldInvoiceCompanyName"), ""))
        End Get
    End Property

    Public ReadOnly Property InvoiceTypeNew As InvoiceManager.InvoiceType
        Get
            Return CType(CInt(If(Value("fldInvoiceTypeNewID"), 0)), InvoiceManager.InvoiceType)
        End Get
    End Property

    Public ReadOnly Property LevelOfDetail As InvoiceManager.InvoiceDetailLevel
        Get
            Return CType(CInt(If(Value("fldInvoiceLevelOfDetail"), 0)), InvoiceManager.InvoiceDetailLevel)
        End Get
    End Property

    Public ReadOnly Property FooterSize As InvoiceManager.FooterSize
        Get
            Return CType(CInt(If(Value("fldInvoiceFooterSize"), 0)), InvoiceManager.FooterSize)
        End Get
    End Property

    Public ReadOnly Property PageMargin As InvoiceManager.PageMargin
        Get
            Return CType(CInt(If(Value("fldInvoicePageMargin"), 0)), InvoiceManager.PageMargin)
        End Get
    End Property

    ''' <summary>Top margin in twips.</summary>
    Public ReadOnly Property TopMargin As Integer
        Get
            Return CInt(If(Value("fldInvoiceTopMargin"), 1440))
        End Get
    End Property

    Public ReadOnly Property ShowSubtotal As Boolean
        Get
            Return Flag("fldInvoiceShowSubtotal")
        End Get
    End Property

    Public ReadOnly Property PrintGrandSubtotal As Boolean
        Get
            Return Flag("fldInvoicePrintGrandSubtotal")
        End Get
    End Property

    Public ReadOnly Property PrintAmounts As Boolean
        Get
            Return Flag("fldInvoicePrintAmounts")
        End Get
    End Property

    Public ReadOnly Property AlwaysPrintAmountInTotals As Boolean
        Get
            Return Flag("fldInvoiceAlwaysPrintAmountInTotals")
        End Get
    End Property

    Public ReadOnly Property DefaultPrintHours As Boolean
        Get
            Return Flag("fldInvoiceDefaultPrintHours")
        End Get
    End Property

    Public ReadOnly Property DefaultPrintRates As Boolean
        Get
            Return Flag("fldInvoiceDefaultPrintRates")
        End Get
    End Property

    Public ReadOnly Property DefaultPrintStaff As Boolean
        Get
            Return Flag("fldInvoiceDefaultPrintStaff")
        End Get
    End Property

    ''' <summary>0 no names, 1 initials, 2 first initial and last name, 3 full name.</summary>
    Public ReadOnly Property DefaultPrintStaffOptions As Integer
        Get
            Return CInt(If(Value("fldInvoiceDefaultPrintStaffOptions"), 3))
        End Get
    End Property

    Public ReadOnly Property HideZeroTimeCards As Boolean
        Get
            Return Flag("fldInvoiceHideZeroTimeCards")
        End Get
    End Property

    Public ReadOnly Property PrintTimeCardNotes As Boolean
        Get
            Return Flag("fldInvoicePrintTimeCardNotes")
        End Get
    End Property

    Public ReadOnly Property PrintOnLetterhead As Boolean
        Get
            Return Flag("fldInvoicePrintOnLetterhead")
        End Get
    End Property

    Public ReadOnly Property UseLetterheadGraphic As Boolean
        Get
            Return Flag("fldInvoiceUseLetterheadGraphic")
        End Get
    End Property

    Public ReadOnly Property UnderlineTotal As Boolean
        Get
            Return Flag("fldInvoiceUnderlineTotal")
        End Get
    End Property

    ''' <summary>The contact's balance before this invoice: invoices dated earlier and the finance charges and debit memos (payment types 4 and 5) before it, less the other payments before it.</summary>
    Public ReadOnly Property PreviousBalance As Decimal
        Get
            Dim row = ScalarConnection.DRow("SELECT (SELECT ISNULL(SUM(fldInvoiceAmount), 0) FROM tblInvoice WHERE fldInvoiceContactID = @c AND fldInvoiceDate < @d) - " &
                                            "(SELECT ISNULL(SUM(CASE WHEN fldPaymentTypeID IN (@fc, @dm) THEN -fldPaymentAmount ELSE fldPaymentAmount END), 0) FROM tblPayment WHERE fldPaymentContactID = @c AND fldPaymentDate < @d)",
                                            New SqlParameter("@c", ContactID), New SqlParameter("@d", InvoiceDate), New SqlParameter("@fc", 4), New SqlParameter("@dm", 5))
            Return CDec(Utility.nz(row(0), 0D))
        End Get
    End Property

    ''' <summary>The payments applied to this invoice, one "date amount" a line.</summary>
    Public ReadOnly Property PaymentsString As String
        Get
            Dim table = ScalarConnection.DTable("SELECT p.fldPaymentDate, pi.fldPIAmount FROM tblPaymentInvoice pi INNER JOIN tblPayment p ON p.fldPaymentID = pi.fldPIPaymentID WHERE pi.fldPIInvoiceID = @id ORDER BY p.fldPaymentDate",
                                                New SqlParameter("@id", InvoiceID))
            Return String.Join(Environment.NewLine, table.Rows.Cast(Of DataRow)().Select(Function(r) CDate(r(0)).ToShortDateString() & " " & CDec(Utility.nz(r(1), 0D)).ToString("N2")))
        End Get
    End Property

    Public ReadOnly Property InvoiceLineItems As List(Of InvoiceLineItem)
        Get
            Dim table = ScalarConnection.DTable("SELECT * FROM InvoiceLineItems WHERE InvoiceID = @id ORDER BY SortOrder, LineItemID", New SqlParameter("@id", InvoiceID))
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) New InvoiceLineItem(r)).ToList()
        End Get
    End Property
End Class

''' <summary>A line of an invoice and the time cards billed on it.</summary>
Public Class InvoiceLineItem
    Public Sub New(row As DataRow)
        LineItemID = CInt(row("LineItemID"))
        LineItemTypeID = CInt(Utility.nz(row("LineItemTypeID"), 0))
        Description = CStr(Utility.nz(row("Description"), ""))
        ProjectID = CInt(Utility.nz(row("ProjectID"), 0))
        WorkCodeID = CInt(Utility.nz(row("WorkCodeID"), 0))
        SortOrder = CDbl(Utility.nz(row("SortOrder"), 999999))
        ShowQuantity = CBool(Utility.nz(row("ShowQuantity"), False))
    End Sub

    Public ReadOnly Property LineItemID As Integer
    Public ReadOnly Property LineItemTypeID As Integer
    Public ReadOnly Property Description As String
    Public ReadOnly Property ProjectID As Integer
    Public ReadOnly Property WorkCodeID As Integer
    Public ReadOnly Property SortOrder As Double
    ''' <summary>The line prints its quantity (hours) even on an invoice laid out by date.</summary>
    Public ReadOnly Property ShowQuantity As Boolean

    Public ReadOnly Property AssociatedTimeCards As List(Of InvoiceTimeCard)
        Get
            Dim table = ScalarConnection.DTable("SELECT fldTimeCardEmployeeID, ISNULL(fldTimeCardBillableTime, 0) + ISNULL(fldTimeCardMarkUpHrs, 0) AS Hours, " &
                "ISNULL(fldTimeCardBillableTime, 0) * ISNULL(fldTimeCardBillableRate, 0) + ISNULL(fldTimeCardMarkUpDollars, 0) AS Amount " &
                "FROM tblTimeCard WHERE fldTimeCardLineItemID = @id", New Data.SqlClient.SqlParameter("@id", LineItemID))
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) New InvoiceTimeCard With {
                .LineItemID = LineItemID, .EmployeeID = CInt(Utility.nz(r(0), 0)), .BillableTimeWithMarkups = CDbl(r(1)), .BillableAmountPlusOverRide = CDbl(r(2))}).ToList()
        End Get
    End Property
End Class

''' <summary>A time card as billed on an invoice line: hours and amount with the markups.</summary>
Public Class InvoiceTimeCard
    Public Property LineItemID As Integer
    Public Property EmployeeID As Integer
    Public Property BillableTimeWithMarkups As Double
    Public Property BillableAmountPlusOverRide As Double
End Class
