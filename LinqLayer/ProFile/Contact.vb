' The contact members 008 ProFileStart and pfInterop use: the contact's entity type, the ProFile client file it is
' linked to (ContactInformation.ProFileID), its contacts by company and by ID, and the short list of contact names
' (DDL in Schema/profile.sql).
Partial Public Class tblContact
    <Column(DbType:="Int NULL")>
    Public Property fldEntityTypeID As Integer?
End Class

Partial Public Class ContactInformation
    <Column(DbType:="NVarChar(1000) NULL")>
    Public Property ProFileID As String
End Class

Partial Public Class Contact
    Public Property EntityTypeID As Integer
        Get
            Return If(Row.fldEntityTypeID, 0)
        End Get
        Set(value As Integer)
            Row.fldEntityTypeID = value
        End Set
    End Property

    ''' <summary>The ProFile client file the contact is linked to (its full path); "" when it is not linked.</summary>
    Public Property ProFileID As String
        Get
            Return If(Information(False)?.ProFileID, "")
        End Get
        Set(value As String)
            Information(True).ProFileID = value
        End Set
    End Property
End Class

Partial Public Class ContactManager
    ''' <summary>The company's contacts, only the current ones when currentOnly is set.</summary>
    Public Sub New(currentOnly As Boolean, companyID As Integer)
        LoadQuery(Function(d) d.tblContacts.Where(Function(x) x.fldCompanyID = companyID AndAlso (x.fldCurrent OrElse Not currentOnly)))
    End Sub

    ''' <summary>The contact with the ID (by ContactID, else by its portal user: ContactInformation.PortalUserID) in the company; -1 for any company.</summary>
    Public Sub New(id As Integer, idType As ID_Type, companyID As Integer)
        If idType = ID_Type.ContactID Then
            LoadQuery(Function(d) d.tblContacts.Where(Function(x) x.fldContactID = id AndAlso (companyID = -1 OrElse x.fldCompanyID = companyID)))
        Else
            LoadQuery(Function(d) d.tblContacts.Where(Function(x) x.ContactInformations.Any(Function(i) i.PortalUserID = id) AndAlso (companyID = -1 OrElse x.fldCompanyID = companyID)))
        End If
    End Sub
End Class

''' <summary>A contact's name and identity, as lists show it.</summary>
Public Class ContactName
    Public Property ContactID As Integer
    Public Property EntityTypeID As Integer
    Public Property FirstName As String
    Public Property LastName As String
    Public Property AccountNumber As String
    Public Property CompanyName As String

    ''' <summary>The company name, else "Last, First".</summary>
    Public ReadOnly Property Name As String
        Get
            If Not String.IsNullOrWhiteSpace(CompanyName) Then Return CompanyName
            Return String.Join(", ", {LastName, FirstName}.Where(Function(x) Not String.IsNullOrWhiteSpace(x)))
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>The names of a company's contacts, of a list of contacts, or of one contact.</summary>
Public Class ContactNameManager
    Inherits List(Of ContactName)
    Implements IDisposable

    ''' <summary>The company's contacts, only the current ones when currentOnly is set.</summary>
    Public Sub New(currentOnly As Boolean, companyID As Integer)
        Load(Function(x) x.fldCompanyID = companyID AndAlso (x.fldCurrent OrElse Not currentOnly))
    End Sub

    Public Sub New(contactIDs As List(Of Integer))
        Load(Function(x) contactIDs.Contains(x.fldContactID))
    End Sub

    Public Sub New(contactID As Integer)
        Load(Function(x) x.fldContactID = contactID)
    End Sub

    Private Sub Load(filter As Expression(Of Func(Of tblContact, Boolean)))
        Using db As New PelriNorDataContext()
            AddRange(db.tblContacts.Where(filter).Select(Function(x) New ContactName With {
                .ContactID = x.fldContactID, .EntityTypeID = If(x.fldEntityTypeID, 0), .FirstName = x.fldFirstName,
                .LastName = x.fldLastName, .CompanyName = x.fldCompanyName, .AccountNumber = x.fldAccountNumber}))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
