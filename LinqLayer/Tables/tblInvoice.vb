''' <summary>Row of dbo.tblInvoice.</summary>
<Table(Name:="dbo.tblInvoice")>
Partial Public Class tblInvoice
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldInvoiceID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldContactID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldInvoiceDate As DateTime?
    <Column(DbType:="Money NULL")>
    Public Property fldInvoiceAmount As Decimal?
End Class
