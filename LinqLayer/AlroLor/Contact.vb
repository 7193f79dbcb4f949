Imports System.Data.SqlClient
' The contact, alternate and dependant columns and members that 051 AlroLor's contact sync reads and writes (DDL in
' Schema/alrolor.sql). ID is the link the Exchange copy carries: "OTMain-", "OTAlt-" or "OTDep-" and the row's ID.
Partial Public Class tblContact
    <Column(DbType:="Int NULL")>
    Public Property fldProfessionID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldOwnerID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldAssignedEmpID As Integer?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldNotes As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldUniqueID As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldContactImageUniqueID As String
End Class

Partial Public Class ContactInformation
    <Column(DbType:="Int NULL")>
    Public Property ImageSource As Integer?
End Class

Partial Public Class tblAltContact
    <Column(DbType:="Int NULL")>
    Public Property ProfessionID As Integer?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldNotes As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldFax As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldProfession As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCompanyName As String
    <Column(DbType:="NVarChar(5) NULL")>
    Public Property fldMiddleInitial As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldWebAddress As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel1LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel1Type As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel2LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel2Type As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel3LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel3Type As String
    <Column(DbType:="VarBinary(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldContactImage As Binary
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldContactImageUniqueID As String
End Class

Partial Public Class tblFamilyInfo
    <Column(DbType:="Int NULL")>
    Public Property fldProfessionID As Integer?
    <Column(DbType:="NVarChar(5) NULL")>
    Public Property fldMiddleInitial As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldNotes As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldFaxNumber As String
    <Column(DbType:="NVarChar(10) NULL")>
    Public Property fldWorkPhoneExt As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldUniqueID As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCompanyName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldWebAddress As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel1LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel1Type As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel2LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel2Type As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel3LabelCustom As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTel3Type As String
    <Column(DbType:="VarBinary(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldContactImage As Binary
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldContactImageUniqueID As String
End Class

''' <summary>The states of valTblStates by their abbreviation.</summary>
Partial Public Class State
    Public ReadOnly Property CAbbrev As String
        Get
            Return Row.State_Province
        End Get
    End Property

    Friend Shared Function IDOf(abbreviation As String) As Integer?
        If String.IsNullOrEmpty(abbreviation) Then Return Nothing
        Dim row = ScalarConnection.DRow("SELECT StateID FROM valTblStates WHERE [State/Province] = @abbreviation", New SqlParameter("@abbreviation", abbreviation))
        Return If(row Is Nothing, CType(Nothing, Integer?), CInt(row(0)))
    End Function

    Friend Shared Function AbbreviationOf(stateID As Integer?) As String
        If stateID Is Nothing Then Return ""
        Dim row = ScalarConnection.DRow("SELECT [State/Province] FROM valTblStates WHERE StateID = @id", New SqlParameter("@id", stateID.Value))
        Return If(row Is Nothing OrElse IsDBNull(row(0)), "", CStr(row(0)))
    End Function
End Class

Partial Public Class Contact
    Public ReadOnly Property ID As String
        Get
            Return "OTMain-" & Row.fldContactID
        End Get
    End Property

    Public ReadOnly Property ContactTypeID As Integer
        Get
            Return If(Row.fldContactTypeID, 0)
        End Get
    End Property

    Public ReadOnly Property OwnerID As Integer
        Get
            Return If(Row.fldOwnerID, 0)
        End Get
    End Property

    Public ReadOnly Property AssignedEmpID As Integer
        Get
            Return If(Row.fldAssignedEmpID, 0)
        End Get
    End Property

    Public ReadOnly Property ProfessionID As Integer
        Get
            Return If(Row.fldProfessionID, 0)
        End Get
    End Property

    ''' <summary>The name of the contact's profession (valTblProfessions), or "".</summary>
    Public Property Profession As String
        Get
            If Row.fldProfessionID Is Nothing Then Return ""
            Dim found = ScalarConnection.DRow("SELECT fldProfession FROM valTblProfessions WHERE fldProfessionID = @id", New SqlParameter("@id", Row.fldProfessionID.Value))
            Return If(found Is Nothing, "", CStr(Utility.nz(found(0), "")))
        End Get
        Set(value As String)
            Dim found = If(String.IsNullOrEmpty(value), Nothing, ScalarConnection.DRow("SELECT fldProfessionID FROM valTblProfessions WHERE fldProfession = @name", New SqlParameter("@name", value)))
            Row.fldProfessionID = If(found Is Nothing, CType(Nothing, Integer?), CInt(found(0)))
        End Set
    End Property

    Public ReadOnly Property Email As String
        Get
            Return EmailAddress
        End Get
    End Property

    ''' <summary>Where the contact's picture comes from (ContactInformation); not 0: its own, kept over Exchange's.</summary>
    Public ReadOnly Property ImageSource As Integer?
        Get
            Return Information(False)?.ImageSource
        End Get
    End Property

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldNotes
        End Get
        Set(value As String)
            Row.fldNotes = value
        End Set
    End Property

    ''' <summary>The abbreviation of the contact's state.</summary>
    Public Property State As String
        Get
            Return LinqLayer.State.AbbreviationOf(Row.fldState)
        End Get
        Set(value As String)
            Row.fldState = LinqLayer.State.IDOf(value)
        End Set
    End Property

    ''' <summary>The contact's Exchange copy.</summary>
    Public Property UniqueID As String
        Get
            Return Row.fldUniqueID
        End Get
        Set(value As String)
            Row.fldUniqueID = value
        End Set
    End Property

    Public Property ContactImageUniqueID As String
        Get
            Return Row.fldContactImageUniqueID
        End Get
        Set(value As String)
            Row.fldContactImageUniqueID = value
        End Set
    End Property
End Class

Partial Public Class AltContact
    Public ReadOnly Property ID As String
        Get
            Return "OTAlt-" & Row.fldAltContactID
        End Get
    End Property

    Public Property FirstName As String
        Get
            Return Row.fldFirstName
        End Get
        Set(value As String)
            Row.fldFirstName = value
        End Set
    End Property

    Public Property LastName As String
        Get
            Return Row.fldLastName
        End Get
        Set(value As String)
            Row.fldLastName = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldNotes
        End Get
        Set(value As String)
            Row.fldNotes = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return Row.fldTitle
        End Get
        Set(value As String)
            Row.fldTitle = value
        End Set
    End Property

    Public Property AddressLine1 As String
        Get
            Return Row.fldAddressLine1
        End Get
        Set(value As String)
            Row.fldAddressLine1 = value
        End Set
    End Property

    Public Property AddressLine2 As String
        Get
            Return Row.fldAddressLine2
        End Get
        Set(value As String)
            Row.fldAddressLine2 = value
        End Set
    End Property

    Public Property City As String
        Get
            Return Row.fldCity
        End Get
        Set(value As String)
            Row.fldCity = value
        End Set
    End Property

    Public Property Zip As String
        Get
            Return Row.fldZip
        End Get
        Set(value As String)
            Row.fldZip = value
        End Set
    End Property

    Public Property Country As String
        Get
            Return Row.fldCountry
        End Get
        Set(value As String)
            Row.fldCountry = value
        End Set
    End Property

    Public Property Fax As String
        Get
            Return Row.fldFax
        End Get
        Set(value As String)
            Row.fldFax = value
        End Set
    End Property

    Public Property HomePhone As String
        Get
            Return Row.fldHomePhone
        End Get
        Set(value As String)
            Row.fldHomePhone = value
        End Set
    End Property

    Public Property Mobile As String
        Get
            Return Row.fldMobile
        End Get
        Set(value As String)
            Row.fldMobile = value
        End Set
    End Property

    Public Property WorkPhone As String
        Get
            Return Row.fldWorkPhone
        End Get
        Set(value As String)
            Row.fldWorkPhone = value
        End Set
    End Property

    Public Property WorkExt As String
        Get
            Return Row.fldWorkExt
        End Get
        Set(value As String)
            Row.fldWorkExt = value
        End Set
    End Property

    Public Property EmailAddress As String
        Get
            Return Row.fldEmailAddress
        End Get
        Set(value As String)
            Row.fldEmailAddress = value
        End Set
    End Property

    Public Property StateID As Integer
        Get
            Return If(Row.fldStateID, 0)
        End Get
        Set(value As Integer)
            Row.fldStateID = If(value = 0, CType(Nothing, Integer?), value)
        End Set
    End Property

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public ReadOnly Property State As State
        Get
            Return If(Row.fldStateID Is Nothing, Nothing, New LinqLayer.State(New valTblState With {.StateID = Row.fldStateID.Value, .State_Province = LinqLayer.State.AbbreviationOf(Row.fldStateID)}))
        End Get
    End Property

    Public ReadOnly Property ProfessionID As Integer
        Get
            Return If(Row.ProfessionID, 0)
        End Get
    End Property

    Public Property Profession As String
        Get
            Return Row.fldProfession
        End Get
        Set(value As String)
            Row.fldProfession = value
        End Set
    End Property

    Public Property CompanyName As String
        Get
            Return Row.fldCompanyName
        End Get
        Set(value As String)
            Row.fldCompanyName = value
        End Set
    End Property

    ''' <summary>The company name of the main contact.</summary>
    Public ReadOnly Property MainCompanyName As String
        Get
            Return Row.tblContact?.fldCompanyName
        End Get
    End Property

    Public ReadOnly Property ContactMiddleInitial As String
        Get
            Return Row.fldMiddleInitial
        End Get
    End Property

    Public ReadOnly Property WebAddress As String
        Get
            Return Row.fldWebAddress
        End Get
    End Property

    Public ReadOnly Property Tel1LabelCustom As String
        Get
            Return Row.fldTel1LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel1Type As String
        Get
            Return Row.fldTel1Type
        End Get
    End Property

    Public ReadOnly Property Tel2LabelCustom As String
        Get
            Return Row.fldTel2LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel2Type As String
        Get
            Return Row.fldTel2Type
        End Get
    End Property

    Public ReadOnly Property Tel3LabelCustom As String
        Get
            Return Row.fldTel3LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel3Type As String
        Get
            Return Row.fldTel3Type
        End Get
    End Property

    Public ReadOnly Property AlternateContactImage As Binary
        Get
            Return Row.fldContactImage
        End Get
    End Property

    Public ReadOnly Property AlternateContactImageUniqueID As String
        Get
            Return Row.fldContactImageUniqueID
        End Get
    End Property
End Class

Partial Public Class ContactDependant
    Public ReadOnly Property ID As String
        Get
            Return "OTDep-" & Row.fldFamilyInfoID
        End Get
    End Property

    Public Property FirstName As String
        Get
            Return Row.fldFirstName
        End Get
        Set(value As String)
            Row.fldFirstName = value
        End Set
    End Property

    Public Property LastName As String
        Get
            Return Row.fldLastName
        End Get
        Set(value As String)
            Row.fldLastName = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldNotes
        End Get
        Set(value As String)
            Row.fldNotes = value
        End Set
    End Property

    Public Property AddressLine1 As String
        Get
            Return Row.fldFamilyAddressLine1
        End Get
        Set(value As String)
            Row.fldFamilyAddressLine1 = value
        End Set
    End Property

    Public Property AddressLine2 As String
        Get
            Return Row.fldFamilyAddressLine2
        End Get
        Set(value As String)
            Row.fldFamilyAddressLine2 = value
        End Set
    End Property

    Public Property City As String
        Get
            Return Row.fldFamilyCity
        End Get
        Set(value As String)
            Row.fldFamilyCity = value
        End Set
    End Property

    Public Property ZipCode As String
        Get
            Return Row.fldFamilyZipCode
        End Get
        Set(value As String)
            Row.fldFamilyZipCode = value
        End Set
    End Property

    Public Property Country As String
        Get
            Return Row.fldCountry
        End Get
        Set(value As String)
            Row.fldCountry = value
        End Set
    End Property

    Public Property FaxNumber As String
        Get
            Return Row.fldFaxNumber
        End Get
        Set(value As String)
            Row.fldFaxNumber = value
        End Set
    End Property

    Public Property HomePhone As String
        Get
            Return Row.fldHomePhone
        End Get
        Set(value As String)
            Row.fldHomePhone = value
        End Set
    End Property

    Public Property MobileNumber As String
        Get
            Return Row.fldMobileNumber
        End Get
        Set(value As String)
            Row.fldMobileNumber = value
        End Set
    End Property

    Public Property WorkPhone As String
        Get
            Return Row.fldWorkPhone
        End Get
        Set(value As String)
            Row.fldWorkPhone = value
        End Set
    End Property

    Public Property WorkPhoneExt As String
        Get
            Return Row.fldWorkPhoneExt
        End Get
        Set(value As String)
            Row.fldWorkPhoneExt = value
        End Set
    End Property

    Public Property Email As String
        Get
            Return Row.fldEmail
        End Get
        Set(value As String)
            Row.fldEmail = value
        End Set
    End Property

    Public Property UniqueID As String
        Get
            Return Row.fldUniqueID
        End Get
        Set(value As String)
            Row.fldUniqueID = value
        End Set
    End Property

    Public Property State As String
        Get
            Return LinqLayer.State.AbbreviationOf(Row.fldFamilyState)
        End Get
        Set(value As String)
            Row.fldFamilyState = LinqLayer.State.IDOf(value)
        End Set
    End Property

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public ReadOnly Property ProfessionID As Integer
        Get
            Return If(Row.fldProfessionID, 0)
        End Get
    End Property

    Public Property CompanyName As String
        Get
            Return Row.fldCompanyName
        End Get
        Set(value As String)
            Row.fldCompanyName = value
        End Set
    End Property

    ''' <summary>The company name of the main contact.</summary>
    Public ReadOnly Property MainCompanyName As String
        Get
            Return Row.tblContact?.fldCompanyName
        End Get
    End Property

    Public ReadOnly Property WebAddress As String
        Get
            Return Row.fldWebAddress
        End Get
    End Property

    Public ReadOnly Property Tel1LabelCustom As String
        Get
            Return Row.fldTel1LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel1Type As String
        Get
            Return Row.fldTel1Type
        End Get
    End Property

    Public ReadOnly Property Tel2LabelCustom As String
        Get
            Return Row.fldTel2LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel2Type As String
        Get
            Return Row.fldTel2Type
        End Get
    End Property

    Public ReadOnly Property Tel3LabelCustom As String
        Get
            Return Row.fldTel3LabelCustom
        End Get
    End Property

    Public ReadOnly Property Tel3Type As String
        Get
            Return Row.fldTel3Type
        End Get
    End Property

    Public ReadOnly Property DependentImage As Binary
        Get
            Return Row.fldContactImage
        End Get
    End Property

    Public ReadOnly Property DependentImageUniqueID As String
        Get
            Return Row.fldContactImageUniqueID
        End Get
    End Property
End Class
