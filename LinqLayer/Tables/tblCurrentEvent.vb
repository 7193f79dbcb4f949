''' <summary>Row of dbo.tblCurrentEvent.</summary>
<Table(Name:="dbo.tblCurrentEvent")>
Partial Public Class tblCurrentEvent
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldEventID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldEventTypeID As Integer?
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCompanyName As String
End Class
