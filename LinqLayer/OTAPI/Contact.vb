' The contact columns, child rows and members that 048 OTAPI.Module reads and writes (DDL in Schema/otapi.sql).
Partial Public Class tblContact
    Private _contactInformations As New EntitySet(Of ContactInformation)
    Private _tblAltContacts As New EntitySet(Of tblAltContact)
    Private _tblFamilyInfos As New EntitySet(Of tblFamilyInfo)

    ''' <summary>A new contact is current and gets its external identifier (the mobile app's key) and creation date here.</summary>
    Public Sub New()
        fldCurrent = True
        fldExternalIdentifier = Guid.NewGuid()
        fldCreatedDate = DateTime.Now
    End Sub

    <Column(DbType:="UniqueIdentifier NULL")>
    Public Property fldExternalIdentifier As Guid?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTitle As String
    <Column(DbType:="Int NULL")>
    Public Property fldContactTypeID As Integer?
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine1 As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine2 As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine3 As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldCity As String
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldZipCode As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldCountry As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldMainPhone As String
    <Column(DbType:="NVarChar(10) NULL")>
    Public Property fldWorkExtension As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    <Association(Name:="tblContact_ContactInformation", Storage:="_contactInformations", ThisKey:="fldContactID", OtherKey:="ContactID")>
    Public Property ContactInformations As EntitySet(Of ContactInformation)
        Get
            Return _contactInformations
        End Get
        Set(value As EntitySet(Of ContactInformation))
            _contactInformations.Assign(value)
        End Set
    End Property

    <Association(Name:="tblContact_tblAltContact", Storage:="_tblAltContacts", ThisKey:="fldContactID", OtherKey:="fldContactID")>
    Public Property tblAltContacts As EntitySet(Of tblAltContact)
        Get
            Return _tblAltContacts
        End Get
        Set(value As EntitySet(Of tblAltContact))
            _tblAltContacts.Assign(value)
        End Set
    End Property

    <Association(Name:="tblContact_tblFamilyInfo", Storage:="_tblFamilyInfos", ThisKey:="fldContactID", OtherKey:="fldContactID")>
    Public Property tblFamilyInfos As EntitySet(Of tblFamilyInfo)
        Get
            Return _tblFamilyInfos
        End Get
        Set(value As EntitySet(Of tblFamilyInfo))
            _tblFamilyInfos.Assign(value)
        End Set
    End Property
End Class

''' <summary>Row of dbo.ContactInformation: the contact's picture and social links, one row per contact.</summary>
<Table(Name:="dbo.ContactInformation")>
Partial Public Class ContactInformation
    Private _tblContact As EntityRef(Of tblContact)

    <Column(DbType:="Int NOT NULL", IsPrimaryKey:=True)>
    Public Property ContactID As Integer
    <Column(DbType:="VarBinary(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property ContactImage As Binary
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property TwitterPageLink As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property LinkedInPageLink As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FacebookPageLink As String

    ''' <summary>The contact; a row added to a new contact takes the contact's ID when both are inserted.</summary>
    <Association(Name:="tblContact_ContactInformation", Storage:="_tblContact", ThisKey:="ContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
            If value IsNot Nothing Then ContactID = value.fldContactID
        End Set
    End Property
End Class

Partial Public Class Contact
    ''' <summary>Set by the OT API (048) on a contact it changes for the mobile app.</summary>
    Public Property IsOTApiRequest As Boolean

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
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property

    ''' <summary>The name of the contact's entity type (valTblEntityTypes), Nothing when it has none.</summary>
    Public ReadOnly Property EntityType As String
        Get
            If Row.fldEntityTypeID Is Nothing Then Return Nothing
            Dim type = ScalarConnection.DRow("SELECT fldEntityType FROM valTblEntityTypes WHERE fldEntityTypeID = @id", New System.Data.SqlClient.SqlParameter("@id", Row.fldEntityTypeID.Value))
            Return If(type Is Nothing, Nothing, TryCast(type(0), String))
        End Get
    End Property

    Public Property MainPhone As String
        Get
            Return If(Row.fldMainPhone, "")
        End Get
        Set(value As String)
            Row.fldMainPhone = value
        End Set
    End Property

    Public Property WorkExtension As String
        Get
            Return If(Row.fldWorkExtension, "")
        End Get
        Set(value As String)
            Row.fldWorkExtension = value
        End Set
    End Property

    ''' <summary>The contact's row of ContactInformation, added to the contact when create is set and it has none.</summary>
    Public Function Information(create As Boolean) As ContactInformation
        Dim info = Row.ContactInformations.FirstOrDefault()
        If info Is Nothing AndAlso create Then
            info = New ContactInformation With {.tblContact = Row}
            Row.ContactInformations.Add(info)
        End If
        Return info
    End Function

    ''' <summary>The contact's picture (ContactInformation), Nothing when it has none.</summary>
    Public Property ContactImage As Binary
        Get
            Dim info = Information(False)
            Return If(info Is Nothing, Nothing, info.ContactImage)
        End Get
        Set(value As Binary)
            ' No picture given (an empty one is what a null byte array becomes) keeps the contact's own (ImageSource not 0).
            If (value Is Nothing OrElse value.Length = 0) AndAlso ImageSource.GetValueOrDefault() <> 0 Then Return
            Dim info = Information(value IsNot Nothing)
            If info IsNot Nothing Then info.ContactImage = value
        End Set
    End Property
End Class
