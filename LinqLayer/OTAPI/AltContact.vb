' The alternate contact columns and members that 048 OTAPI.Module reads and writes (DDL in Schema/otapi.sql).
Partial Public Class tblAltContact
    Private _tblContact As EntityRef(Of tblContact)

    ''' <summary>A new alternate gets its external identifier (the mobile app's key) and creation date here.</summary>
    Public Sub New()
        fldExternalIdentifier = Guid.NewGuid()
        CreatedDate = DateTime.Now
    End Sub

    <Column(DbType:="UniqueIdentifier NULL")>
    Public Property fldExternalIdentifier As Guid?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTitle As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailAddress As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldWorkPhone As String
    <Column(DbType:="NVarChar(10) NULL")>
    Public Property fldWorkExt As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldHomePhone As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldMobile As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine1 As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine2 As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine3 As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldCity As String
    <Column(DbType:="Int NULL")>
    Public Property fldStateID As Integer?
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldZip As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldCountry As String
    <Column(DbType:="DateTime NULL")>
    Public Property CreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    ''' <summary>The parent contact.</summary>
    <Association(Name:="tblContact_tblAltContact", Storage:="_tblContact", ThisKey:="fldContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
            If value IsNot Nothing Then fldContactID = value.fldContactID
        End Set
    End Property
End Class

Partial Public Class AltContact
    ''' <summary>The creation date the mobile app gives.</summary>
    Public Property _otApiCreatedDate As DateTime
        Get
            Return If(Row.CreatedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.CreatedDate = value
        End Set
    End Property

    ''' <summary>The modification date the mobile app gives.</summary>
    Public Property _otApiModifedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = value
        End Set
    End Property

    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.CreatedDate, DateTime.MinValue)
        End Get
    End Property
End Class
