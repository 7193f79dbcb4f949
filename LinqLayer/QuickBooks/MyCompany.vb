' The company's QuickBooks Online connection and settings that 043 QuickBooksOnline reads and stores
' (DDL in Schema/quickbooks.sql).
Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property QBOAccessToken As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property QBORefreshToken As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOCompanyId As String
    <Column(DbType:="DateTime NULL")>
    Public Property QBOAccessTokenCreationDateTime As DateTime?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property QBOAccountSettings As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property QBOCanadaEdition As Boolean
End Class

Partial Public Class MyCompany
    ''' <summary>Loads the main company.</summary>
    Public Sub New()
        Me.New(-1)
    End Sub

    ''' <summary>The main company, kept for the life of the process.</summary>
    Public Shared ReadOnly Property Cache As MyCompany
        Get
            Return Cache(-1)
        End Get
    End Property

    ''' <summary>The company freshly loaded; -1 is the main company.</summary>
    Public Shared Function [Get](companyID As Integer) As MyCompany
        Return New MyCompany(companyID)
    End Function

    Partial Public Class MyCompanyInfo2
        Public Property QBOAccessToken As String
            Get
                Return MyCompanyInfo2Table.QBOAccessToken
            End Get
            Set(value As String)
                MyCompanyInfo2Table.QBOAccessToken = value
            End Set
        End Property

        Public Property QBORefreshToken As String
            Get
                Return MyCompanyInfo2Table.QBORefreshToken
            End Get
            Set(value As String)
                MyCompanyInfo2Table.QBORefreshToken = value
            End Set
        End Property

        ''' <summary>The QuickBooks Online company (realm) the company is connected to.</summary>
        Public Property QBOCompanyId As String
            Get
                Return MyCompanyInfo2Table.QBOCompanyId
            End Get
            Set(value As String)
                MyCompanyInfo2Table.QBOCompanyId = value
            End Set
        End Property

        ''' <summary>When the access token was issued (local time); DateTime.MinValue when never.</summary>
        Public Property QBOAccessTokenCreationDateTime As DateTime
            Get
                Return If(MyCompanyInfo2Table.QBOAccessTokenCreationDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                MyCompanyInfo2Table.QBOAccessTokenCreationDateTime = value
            End Set
        End Property

        ''' <summary>Default accounts and items as JSON (043's AccountSettingsDTO).</summary>
        Public Property QBOAccountSettings As String
            Get
                Return MyCompanyInfo2Table.QBOAccountSettings
            End Get
            Set(value As String)
                MyCompanyInfo2Table.QBOAccountSettings = value
            End Set
        End Property

        Public Property QBOCanadaEdition As Boolean
            Get
                Return MyCompanyInfo2Table.QBOCanadaEdition
            End Get
            Set(value As Boolean)
                MyCompanyInfo2Table.QBOCanadaEdition = value
            End Set
        End Property
    End Class
End Class
