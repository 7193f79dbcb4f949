''' <summary>Row of dbo.tblFamilyInfo.</summary>
<Table(Name:="dbo.tblFamilyInfo")>
Partial Public Class tblFamilyInfo
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldFamilyInfoID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldContactID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldFirstName As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldLastName As String
End Class
