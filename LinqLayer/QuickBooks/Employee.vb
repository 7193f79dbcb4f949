' The staff fields that 043 QuickBooksOnline sends to QuickBooks Online as an employee, and the employee's id and
' sync token there (DDL in Schema/quickbooks.sql; the name, phone and e-mail columns are 048's, FullName 047's,
' built from first and last name in Schema/reports.sql).
Partial Public Class tblEmployee
    <Column(DbType:="NVarChar(101) NULL", IsDbGenerated:=True)>
    Public Property FullName As String
    <Column(DbType:="NVarChar(10) NULL")>
    Public Property fldWorkPhoneExt As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldFax As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldSocialSecurityNum As String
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
    <Column(DbType:="DateTime NULL")>
    Public Property fldHireDate As DateTime?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOSyncToken As String
End Class

Partial Public Class Employee
    Public Property QBOId As String
        Get
            Return Row.QBOId
        End Get
        Set(value As String)
            Row.QBOId = value
        End Set
    End Property

    Public Property QBOSyncToken As String
        Get
            Return Row.QBOSyncToken
        End Get
        Set(value As String)
            Row.QBOSyncToken = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return Row.fldFirstName
        End Get
        Set(value As String)
            Row.fldFirstName = value
        End Set
    End Property

    Public Property MiddleInitial As String
        Get
            Return Row.fldMiddleInitial
        End Get
        Set(value As String)
            Row.fldMiddleInitial = value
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

    Public Property FullName As String
        Get
            Return Row.FullName
        End Get
        Set(value As String)
            Row.FullName = value
        End Set
    End Property

    Public Property Current As Boolean
        Get
            Return Row.fldCurrentEmployee
        End Get
        Set(value As Boolean)
            Row.fldCurrentEmployee = value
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

    ''' <summary>The work phone's extension; "" when there is none.</summary>
    Public Property PhoneExt As String
        Get
            Return If(Row.fldWorkPhoneExt, "")
        End Get
        Set(value As String)
            Row.fldWorkPhoneExt = value
        End Set
    End Property

    Public Property MobilePhone As String
        Get
            Return Row.fldMobilePhone
        End Get
        Set(value As String)
            Row.fldMobilePhone = value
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

    Public Property EmailAddress As String
        Get
            Return Row.fldEmailAddress
        End Get
        Set(value As String)
            Row.fldEmailAddress = value
        End Set
    End Property

    Public Property SocialSecurityNum As String
        Get
            Return Row.fldSocialSecurityNum
        End Get
        Set(value As String)
            Row.fldSocialSecurityNum = value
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

    Public Property State As String
        Get
            Return Row.fldState
        End Get
        Set(value As String)
            Row.fldState = value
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

    Public Property EmployeeHireDate As DateTime?
        Get
            Return Row.fldHireDate
        End Get
        Set(value As DateTime?)
            Row.fldHireDate = value
        End Set
    End Property
End Class
