Imports System.Data.SqlClient

' The contact fields that 037 Portal2 sends to Portal 2 as a tax entity, and the tax entity's ID there
' (DDL in Schema/portal2.sql; the address and phone columns are 047's too, in Schema/reports.sql).
Partial Public Class tblContact
    <Column(DbType:="Int NULL")>
    Public Property fldTaxEntityID As Integer?
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldPrintAs As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldAPXPayerID As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldAccountNumber As String
    <Column(DbType:="Int NULL")>
    Public Property fldState As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldWebAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldFacebookPage As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldLinkedInPage As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldTwitterPage As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldWorkPhone As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldHomePhone As String
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldFaxPhone As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldMobilePhone As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldExtraPhone1 As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldIntPhone As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property APXSurchargeClient As Boolean
End Class

Partial Public Class Contact
    ''' <summary>The contact's tax entity on Portal 2; 0 until it has been created there.</summary>
    Public Property TaxEntityID As Integer
        Get
            Return If(Row.fldTaxEntityID, 0)
        End Get
        Set(value As Integer)
            Row.fldTaxEntityID = value
        End Set
    End Property

    Public Property CompanyName As String
        Get
            Return If(Row.fldCompanyName, "")
        End Get
        Set(value As String)
            Row.fldCompanyName = value
        End Set
    End Property

    Public Property PrintAs As String
        Get
            Return If(Row.fldPrintAs, "")
        End Get
        Set(value As String)
            Row.fldPrintAs = value
        End Set
    End Property

    Public ReadOnly Property APXPayerID As String
        Get
            Return If(Row.fldAPXPayerID, "")
        End Get
    End Property

    Public ReadOnly Property AccountNumber As String
        Get
            Return If(Row.fldAccountNumber, "")
        End Get
    End Property

    ''' <summary>The name of the contact's state (valTblStates), or "".</summary>
    Public Property StateName As String
        Get
            If Row.fldState Is Nothing Then Return ""
            Dim state = ScalarConnection.DRow("SELECT fldStateName FROM valTblStates WHERE StateID = @id", New SqlParameter("@id", Row.fldState.Value))
            Return If(state Is Nothing, "", CStr(Utility.nz(state(0), "")))
        End Get
        Set(value As String)
            Dim state = If(String.IsNullOrEmpty(value), Nothing, ScalarConnection.DRow("SELECT StateID FROM valTblStates WHERE fldStateName = @name", New SqlParameter("@name", value)))
            Row.fldState = If(state Is Nothing, CType(Nothing, Integer?), CInt(state(0)))
        End Set
    End Property

    Public Property EmailAddress As String
        Get
            Return If(Row.fldEmailAddress, "")
        End Get
        Set(value As String)
            Row.fldEmailAddress = value
        End Set
    End Property

    Public Property WebAddress As String
        Get
            Return If(Row.fldWebAddress, "")
        End Get
        Set(value As String)
            Row.fldWebAddress = value
        End Set
    End Property

    Public ReadOnly Property FacebookPage As String
        Get
            Return If(Row.fldFacebookPage, "")
        End Get
    End Property

    Public ReadOnly Property LinkedInPage As String
        Get
            Return If(Row.fldLinkedInPage, "")
        End Get
    End Property

    Public ReadOnly Property TwitterPage As String
        Get
            Return If(Row.fldTwitterPage, "")
        End Get
    End Property

    Public Property WorkPhone As String
        Get
            Return If(Row.fldWorkPhone, "")
        End Get
        Set(value As String)
            Row.fldWorkPhone = value
        End Set
    End Property

    Public Property HomePhone As String
        Get
            Return If(Row.fldHomePhone, "")
        End Get
        Set(value As String)
            Row.fldHomePhone = value
        End Set
    End Property

    Public Property FaxPhone As String
        Get
            Return If(Row.fldFaxPhone, "")
        End Get
        Set(value As String)
            Row.fldFaxPhone = value
        End Set
    End Property

    Public Property MobilePhone As String
        Get
            Return If(Row.fldMobilePhone, "")
        End Get
        Set(value As String)
            Row.fldMobilePhone = value
        End Set
    End Property

    Public Property ExtraPhone1 As String
        Get
            Return If(Row.fldExtraPhone1, "")
        End Get
        Set(value As String)
            Row.fldExtraPhone1 = value
        End Set
    End Property

    Public ReadOnly Property IntPhone As String
        Get
            Return If(Row.fldIntPhone, "")
        End Get
    End Property
End Class

Partial Public Class ContactManager
    Public Enum ID_Type
        ContactID
        PortalContactID
        User
    End Enum

    ''' <summary>The contact with the ID (by ContactID, else by its portal user: ContactInformation.PortalUserID).</summary>
    Public Sub New(id As Integer, idType As ID_Type)
        Me.New(id, idType, -1)
    End Sub
End Class
