''' <summary>An invoice of a contact.</summary>
Partial Public Class Invoice
    Inherits BusinessObject(Of tblInvoice)

    Public Sub New(row As tblInvoice)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property InvoiceTable As tblInvoice
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property InvoiceID As Integer
        Get
            Return Row.fldInvoiceID
        End Get
    End Property
End Class
