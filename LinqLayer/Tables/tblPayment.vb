''' <summary>Row of dbo.tblPayment.</summary>
<Table(Name:="dbo.tblPayment")>
Partial Public Class tblPayment
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldPaymentID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldPaymentContactID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldPaymentDate As DateTime?
    <Column(DbType:="Money NULL")>
    Public Property fldPaymentAmount As Decimal?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldPaymentReference As String
End Class
