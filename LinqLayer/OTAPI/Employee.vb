' The employee columns and members that 048 OTAPI.Module reads: the mobile app's login and the user's defaults
' (DDL in Schema/otapi.sql).
Partial Public Class tblEmployee
    <Column(DbType:="NVarChar(5) NULL")>
    Public Property fldMiddleInitial As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailAddress As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldHomePhone As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldMobilePhone As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldWorkPhone As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCurrentEmployee As Boolean
    ''' <summary>The employee may use the mobile app.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldMobileEnabled As Boolean
    ''' <summary>The password as the programs keep it (encrypted); the mobile app sends it the same way.</summary>
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldPassword As String
    ''' <summary>The key of the employee's current mobile login; a new login replaces it.</summary>
    <Column(DbType:="UniqueIdentifier NULL")>
    Public Property fldTokenKey As Guid?
    <Column(DbType:="Int NULL")>
    Public Property fldEmployeeWCDefaultID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldDefaultToDoWorkCodeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldDefaultCallWorkCodeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldDefaultApptWorkCodeID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    ''' <summary>"Last, First".</summary>
    Public ReadOnly Property LastFirstName As String
        Get
            Return fldLastName & ", " & fldFirstName
        End Get
    End Property
End Class

Partial Public Class Employee
    Public Property TokenKey As Guid
        Get
            Return If(Row.fldTokenKey, Guid.Empty)
        End Get
        Set(value As Guid)
            Row.fldTokenKey = value
        End Set
    End Property

    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property
End Class
