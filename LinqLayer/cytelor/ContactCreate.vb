' cytelor (052/054): the queue of new contacts from the portal.
''' <summary>Row of dbo.tblContactCreateQueue: a new contact sent from the portal, waiting for the desktop to create it.</summary>
<Table(Name:="dbo.tblContactCreateQueue")>
Partial Public Class tblContactCreateQueue
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property CreateID As Integer
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property CompanyName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property EmailAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FirstName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property LastName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property WorkPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property SpouseFirstName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property SpouseLastName As String
    <Column(DbType:="Int NOT NULL")>
    Public Property EntityTypeID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property ContactTypeID As Integer
End Class

''' <summary>A queued new contact (tblContactCreateQueue).</summary>
Partial Public Class ContactCreate
    Inherits BusinessObject(Of tblContactCreateQueue)

    Public Sub New(row As tblContactCreateQueue)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property CreateID As Integer
        Get
            Return Row.CreateID
        End Get
    End Property
    Public Property CompanyName As String
        Get
            Return Row.CompanyName
        End Get
        Set(value As String)
            Row.CompanyName = value
        End Set
    End Property
    Public Property EmailAddress As String
        Get
            Return Row.EmailAddress
        End Get
        Set(value As String)
            Row.EmailAddress = value
        End Set
    End Property
    Public Property FirstName As String
        Get
            Return Row.FirstName
        End Get
        Set(value As String)
            Row.FirstName = value
        End Set
    End Property
    Public Property LastName As String
        Get
            Return Row.LastName
        End Get
        Set(value As String)
            Row.LastName = value
        End Set
    End Property
    Public Property WorkPhone As String
        Get
            Return Row.WorkPhone
        End Get
        Set(value As String)
            Row.WorkPhone = value
        End Set
    End Property
    Public Property SpouseFirstName As String
        Get
            Return Row.SpouseFirstName
        End Get
        Set(value As String)
            Row.SpouseFirstName = value
        End Set
    End Property
    Public Property SpouseLastName As String
        Get
            Return Row.SpouseLastName
        End Get
        Set(value As String)
            Row.SpouseLastName = value
        End Set
    End Property
    Public Property EntityTypeID As Integer
        Get
            Return Row.EntityTypeID
        End Get
        Set(value As Integer)
            Row.EntityTypeID = value
        End Set
    End Property
    Public Property ContactTypeID As Integer
        Get
            Return Row.ContactTypeID
        End Get
        Set(value As Integer)
            Row.ContactTypeID = value
        End Set
    End Property
End Class

Partial Public Class ContactCreateManager
    Inherits ManagerBase(Of ContactCreate, tblContactCreateQueue)
    Implements IManagerObject(Of ContactCreate)

    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As tblContactCreateQueue) As ContactCreate
        Return New ContactCreate(row)
    End Function
End Class
