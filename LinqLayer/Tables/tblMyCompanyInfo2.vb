''' <summary>Row of dbo.tblMyCompanyInfo2.</summary>
<Table(Name:="dbo.tblMyCompanyInfo2")>
Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="Int NOT NULL", IsPrimaryKey:=True)>
    Public Property fldCompanyID As Integer
    <Column(DbType:="Int NULL")>
    Public Property prodCode As Integer?
End Class
