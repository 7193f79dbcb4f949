Imports System.Data.SqlClient
' The contact fields that 043 QuickBooksOnline sends to QuickBooks Online as a customer, and the customer's id and
' sync token there (DDL in Schema/quickbooks.sql; the title, address and main phone columns are 048's).
Partial Public Class tblContact
    <Column(DbType:="NVarChar(5) NULL")>
    Public Property fldMiddleInitial As String
    <Column(DbType:="Int NULL")>
    Public Property fldBillingContactID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldTaxRegionID As Integer?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOCustomerId As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOSyncToken As String
End Class

Partial Public Class Contact
    ''' <summary>A new contact, not yet in any manager.</summary>
    Public Sub New()
        MyBase.New(New tblContact())
        IsNew = True
    End Sub

    Public Property Title As String
        Get
            Return Row.fldTitle
        End Get
        Set(value As String)
            Row.fldTitle = value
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

    Public Property ContactMiddleInitial As String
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

    Public Property Current As Boolean
        Get
            Return Row.fldCurrent
        End Get
        Set(value As Boolean)
            Row.fldCurrent = value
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

    Public Property AddressLine3 As String
        Get
            Return Row.fldAddressLine3
        End Get
        Set(value As String)
            Row.fldAddressLine3 = value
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

    Public Property ZipCode As String
        Get
            Return Row.fldZipCode
        End Get
        Set(value As String)
            Row.fldZipCode = value
        End Set
    End Property

    ''' <summary>The contact billed instead of this one; 0 when it is billed itself.</summary>
    Public Property BillingContactID As Integer
        Get
            Return If(Row.fldBillingContactID, 0)
        End Get
        Set(value As Integer)
            Row.fldBillingContactID = value
        End Set
    End Property

    Public Property TaxRegionID As Integer?
        Get
            Return Row.fldTaxRegionID
        End Get
        Set(value As Integer?)
            Row.fldTaxRegionID = value
        End Set
    End Property

    ''' <summary>The description of the contact's tax region, or "".</summary>
    Public Property TaxRegionDescription As String
        Get
            If TaxRegionID Is Nothing Then Return ""
            Using regions As New TaxRegionManager(TaxRegionID.Value)
                Return If(regions.FirstOrDefault()?.Description, "")
            End Using
        End Get
        Set(value As String)
            Dim region = If(String.IsNullOrEmpty(value), Nothing, ScalarConnection.DRow("SELECT fldTaxRegionID FROM valTblTaxRegions WHERE fldTaxRegionDesc = @description", New SqlParameter("@description", value)))
            TaxRegionID = If(region Is Nothing, CType(Nothing, Integer?), CInt(region(0)))
        End Set
    End Property

    ''' <summary>The contact's customer in QuickBooks Online; empty until it has been synced.</summary>
    Public Property QBOCustomerId As String
        Get
            Return Row.QBOCustomerId
        End Get
        Set(value As String)
            Row.QBOCustomerId = value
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
End Class
