''' <summary>The company's address and phones (read by 009's e-sign company record).</summary>
Partial Public Class tblMyCompanyInfo
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine1 As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine2 As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldCity As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldState As String
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldZip As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldVoicePhone1 As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldFaxPhone As String
End Class

''' <summary>The company's portal API key (sent with 009's e-sign company record).</summary>
Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldPortalApiKey As String
End Class
