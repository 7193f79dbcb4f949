' The company's cached Exchange OAuth tokens (051 AlroLor), and the managers 051 AlroLor opens itself (DDL in
' Schema/alrolor.sql).
Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="VarBinary(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property ExchangeTokenCache As Binary
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo2
        Public Property ExchangeTokenCache As Byte()
            Get
                Return If(MyCompanyInfo2Table.ExchangeTokenCache Is Nothing, Nothing, MyCompanyInfo2Table.ExchangeTokenCache.ToArray())
            End Get
            Set(value As Byte())
                MyCompanyInfo2Table.ExchangeTokenCache = If(value Is Nothing, Nothing, New Binary(value))
            End Set
        End Property
    End Class
End Class

Partial Public Class EventTypeManager
    ''' <summary>With loadAll, every event type, in ID order.</summary>
    Public Sub New(loadAll As Boolean)
        If Not loadAll Then Return
        For Each row In db.valTblScheduleColors.OrderBy(Function(x) x.fldScheduleColorID).ToList()
            Add(Wrap(row))
        Next
    End Sub
End Class

''' <summary>Row of dbo.ContactGroupContact: a contact in a contact group.</summary>
<Table(Name:="dbo.ContactGroupContact")>
Partial Public Class ContactGroupContact
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property ContactGroupContactID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property ContactGroupID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property ContactID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property ContactTypeID As Integer
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property ContactGroupContacts As Table(Of ContactGroupContact)
        Get
            Return GetTable(Of ContactGroupContact)()
        End Get
    End Property
End Class

''' <summary>A contact group a contact is in.</summary>
Partial Public Class ContactGroup
    Inherits BusinessObject(Of ContactGroupContact)

    Public Sub New(row As ContactGroupContact)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ContactGroupID As Integer
        Get
            Return Row.ContactGroupID
        End Get
    End Property
End Class

''' <summary>The contact groups of a main contact (the groups of the main contact for its alternates and dependants, which pass the main contact's ID).</summary>
Partial Public Class ContactGroupManager
    Inherits ManagerBase(Of ContactGroup, ContactGroupContact)

    Public Sub New(contactID As Integer, contactSource As Integer, load As Boolean)
        If Not load Then Return
        For Each row In db.ContactGroupContacts.Where(Function(x) x.ContactID = contactID).ToList()
            Add(Wrap(row))
        Next
    End Sub

    Protected Overrides Function Wrap(row As ContactGroupContact) As ContactGroup
        Return New ContactGroup(row)
    End Function
End Class
