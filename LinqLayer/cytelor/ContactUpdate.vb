' cytelor (052/054): the queue of contact updates from the portal.
''' <summary>Row of dbo.tblContactUpdateQueue: a contact change sent from the portal, waiting for the desktop to accept it.</summary>
<Table(Name:="dbo.tblContactUpdateQueue")>
Partial Public Class tblContactUpdateQueue
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property UpdateID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property ContactID As Integer
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property CompanyName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property PrintAs As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property AddressLine1 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property AddressLine2 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property AddressLine3 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property City As String
    <Column(DbType:="Int NULL")>
    Public Property State As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property ZipCode As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Country As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Salutation As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property EmailAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property WebAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property TwitterPageLink As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FacebookPageLink As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property LinkedInPageLink As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FirstName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property LastName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Title As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property WorkPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property HomePhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FaxPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property MobilePhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property ExtraPhone1 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property IntPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Custom1 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Custom2 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Custom3 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Custom4 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property Custom5 As String
    <Column(DbType:="Int NULL")>
    Public Property ProfessionID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property DOI As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property FYEnding As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FEIN As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property StateID As String
    <Column(DbType:="DateTime NULL")>
    Public Property DOB As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property EDDNumber As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property StateBoardNumber As String
    <Column(DbType:="Int NOT NULL")>
    Public Property IndustryID As Integer
    <Column(DbType:="Int NULL")>
    Public Property ProductLine1ID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property ProductLine2ID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property ProductLine3ID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property CustServPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property TechSupporTPhone As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property ExtraPhone2 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property ExtraPhone2Desc As String
    <Column(DbType:="Int NULL")>
    Public Property TaxRegionID As Integer?
    <Column(DbType:="Int NOT NULL")>
    Public Property OfficeID As Integer
End Class

''' <summary>A queued contact update (tblContactUpdateQueue).</summary>
Partial Public Class ContactUpdate
    Inherits BusinessObject(Of tblContactUpdateQueue)

    Public Sub New(row As tblContactUpdateQueue)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property UpdateID As Integer
        Get
            Return Row.UpdateID
        End Get
    End Property
    Public Property ContactID As Integer
        Get
            Return Row.ContactID
        End Get
        Set(value As Integer)
            Row.ContactID = value
        End Set
    End Property
    Public Property CompanyName As String
        Get
            Return Row.CompanyName
        End Get
        Set(value As String)
            Row.CompanyName = value
        End Set
    End Property
    Public Property PrintAs As String
        Get
            Return Row.PrintAs
        End Get
        Set(value As String)
            Row.PrintAs = value
        End Set
    End Property
    Public Property AddressLine1 As String
        Get
            Return Row.AddressLine1
        End Get
        Set(value As String)
            Row.AddressLine1 = value
        End Set
    End Property
    Public Property AddressLine2 As String
        Get
            Return Row.AddressLine2
        End Get
        Set(value As String)
            Row.AddressLine2 = value
        End Set
    End Property
    Public Property AddressLine3 As String
        Get
            Return Row.AddressLine3
        End Get
        Set(value As String)
            Row.AddressLine3 = value
        End Set
    End Property
    Public Property City As String
        Get
            Return Row.City
        End Get
        Set(value As String)
            Row.City = value
        End Set
    End Property
    Public Property State As Integer?
        Get
            Return Row.State
        End Get
        Set(value As Integer?)
            Row.State = value
        End Set
    End Property
    Public Property ZipCode As String
        Get
            Return Row.ZipCode
        End Get
        Set(value As String)
            Row.ZipCode = value
        End Set
    End Property
    Public Property Country As String
        Get
            Return Row.Country
        End Get
        Set(value As String)
            Row.Country = value
        End Set
    End Property
    Public Property Salutation As String
        Get
            Return Row.Salutation
        End Get
        Set(value As String)
            Row.Salutation = value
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
    Public Property WebAddress As String
        Get
            Return Row.WebAddress
        End Get
        Set(value As String)
            Row.WebAddress = value
        End Set
    End Property
    Public Property TwitterPageLink As String
        Get
            Return Row.TwitterPageLink
        End Get
        Set(value As String)
            Row.TwitterPageLink = value
        End Set
    End Property
    Public Property FacebookPageLink As String
        Get
            Return Row.FacebookPageLink
        End Get
        Set(value As String)
            Row.FacebookPageLink = value
        End Set
    End Property
    Public Property LinkedInPageLink As String
        Get
            Return Row.LinkedInPageLink
        End Get
        Set(value As String)
            Row.LinkedInPageLink = value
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
    Public Property Title As String
        Get
            Return Row.Title
        End Get
        Set(value As String)
            Row.Title = value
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
    Public Property HomePhone As String
        Get
            Return Row.HomePhone
        End Get
        Set(value As String)
            Row.HomePhone = value
        End Set
    End Property
    Public Property FaxPhone As String
        Get
            Return Row.FaxPhone
        End Get
        Set(value As String)
            Row.FaxPhone = value
        End Set
    End Property
    Public Property MobilePhone As String
        Get
            Return Row.MobilePhone
        End Get
        Set(value As String)
            Row.MobilePhone = value
        End Set
    End Property
    Public Property ExtraPhone1 As String
        Get
            Return Row.ExtraPhone1
        End Get
        Set(value As String)
            Row.ExtraPhone1 = value
        End Set
    End Property
    Public Property IntPhone As String
        Get
            Return Row.IntPhone
        End Get
        Set(value As String)
            Row.IntPhone = value
        End Set
    End Property
    Public Property Custom1 As String
        Get
            Return Row.Custom1
        End Get
        Set(value As String)
            Row.Custom1 = value
        End Set
    End Property
    Public Property Custom2 As String
        Get
            Return Row.Custom2
        End Get
        Set(value As String)
            Row.Custom2 = value
        End Set
    End Property
    Public Property Custom3 As String
        Get
            Return Row.Custom3
        End Get
        Set(value As String)
            Row.Custom3 = value
        End Set
    End Property
    Public Property Custom4 As String
        Get
            Return Row.Custom4
        End Get
        Set(value As String)
            Row.Custom4 = value
        End Set
    End Property
    Public Property Custom5 As String
        Get
            Return Row.Custom5
        End Get
        Set(value As String)
            Row.Custom5 = value
        End Set
    End Property
    Public Property ProfessionID As Integer?
        Get
            Return Row.ProfessionID
        End Get
        Set(value As Integer?)
            Row.ProfessionID = value
        End Set
    End Property
    Public Property DOI As DateTime?
        Get
            Return Row.DOI
        End Get
        Set(value As DateTime?)
            Row.DOI = value
        End Set
    End Property
    Public Property FYEnding As DateTime?
        Get
            Return Row.FYEnding
        End Get
        Set(value As DateTime?)
            Row.FYEnding = If(value = DateTime.MinValue, Nothing, value)
        End Set
    End Property
    Public Property FEIN As String
        Get
            Return Row.FEIN
        End Get
        Set(value As String)
            Row.FEIN = value
        End Set
    End Property
    Public Property StateID As String
        Get
            Return Row.StateID
        End Get
        Set(value As String)
            Row.StateID = value
        End Set
    End Property
    Public Property DOB As DateTime?
        Get
            Return Row.DOB
        End Get
        Set(value As DateTime?)
            Row.DOB = value
        End Set
    End Property
    Public Property EDDNumber As String
        Get
            Return Row.EDDNumber
        End Get
        Set(value As String)
            Row.EDDNumber = value
        End Set
    End Property
    Public Property StateBoardNumber As String
        Get
            Return Row.StateBoardNumber
        End Get
        Set(value As String)
            Row.StateBoardNumber = value
        End Set
    End Property
    Public Property IndustryID As Integer
        Get
            Return Row.IndustryID
        End Get
        Set(value As Integer)
            Row.IndustryID = value
        End Set
    End Property
    Public Property ProductLine1ID As Integer?
        Get
            Return Row.ProductLine1ID
        End Get
        Set(value As Integer?)
            Row.ProductLine1ID = value
        End Set
    End Property
    Public Property ProductLine2ID As Integer?
        Get
            Return Row.ProductLine2ID
        End Get
        Set(value As Integer?)
            Row.ProductLine2ID = value
        End Set
    End Property
    Public Property ProductLine3ID As Integer?
        Get
            Return Row.ProductLine3ID
        End Get
        Set(value As Integer?)
            Row.ProductLine3ID = value
        End Set
    End Property
    Public Property CustServPhone As String
        Get
            Return Row.CustServPhone
        End Get
        Set(value As String)
            Row.CustServPhone = value
        End Set
    End Property
    Public Property TechSupporTPhone As String
        Get
            Return Row.TechSupporTPhone
        End Get
        Set(value As String)
            Row.TechSupporTPhone = value
        End Set
    End Property
    Public Property ExtraPhone2 As String
        Get
            Return Row.ExtraPhone2
        End Get
        Set(value As String)
            Row.ExtraPhone2 = value
        End Set
    End Property
    Public Property ExtraPhone2Desc As String
        Get
            Return Row.ExtraPhone2Desc
        End Get
        Set(value As String)
            Row.ExtraPhone2Desc = value
        End Set
    End Property
    Public Property TaxRegionID As Integer?
        Get
            Return Row.TaxRegionID
        End Get
        Set(value As Integer?)
            Row.TaxRegionID = value
        End Set
    End Property
    Public Property OfficeID As Integer
        Get
            Return Row.OfficeID
        End Get
        Set(value As Integer)
            Row.OfficeID = value
        End Set
    End Property
End Class

Partial Public Class ContactUpdateManager
    Inherits ManagerBase(Of ContactUpdate, tblContactUpdateQueue)
    Implements IManagerObject(Of ContactUpdate)

    Public Sub New()
    End Sub

    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblContactUpdateQueue)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    Protected Overrides Function Wrap(row As tblContactUpdateQueue) As ContactUpdate
        Return New ContactUpdate(row)
    End Function
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblContactUpdateQueues As Table(Of tblContactUpdateQueue)
        Get
            Return GetTable(Of tblContactUpdateQueue)()
        End Get
    End Property
End Class
