''' <summary>Row of dbo.tblPaymentInvoice.</summary>
<Table(Name:="dbo.tblPaymentInvoice")>
Partial Public Class tblPaymentInvoice
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldPaymentInvoiceID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldPIPaymentID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldPIInvoiceID As Integer
    <Column(DbType:="Money NULL")>
    Public Property fldPIAmount As Decimal?
End Class
