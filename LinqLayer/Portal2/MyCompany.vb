' The company's Portal 2 settings that 037 Portal2 reads and writes (DDL in Schema/portal2.sql).
Partial Public Class tblMyCompanyInfo
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAddressLine3 As String
End Class

Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldPortal2APIKey As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldPortal2Enabled As Boolean
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldPortal2SubDomain As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldAPXURL As String
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo1
        Public Property AddressLine3 As String
            Get
                Return MyCompanyInfoTable.fldAddressLine3
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldAddressLine3 = value
            End Set
        End Property
    End Class

    Partial Public Class MyCompanyInfo2
        ''' <summary>The key the firm logs in to Portal 2 with, given when the firm was created there.</summary>
        Public Property Portal2APIKey As String
            Get
                Return MyCompanyInfo2Table.fldPortal2APIKey
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldPortal2APIKey = value
            End Set
        End Property

        Public Property Portal2Enabled As Boolean
            Get
                Return MyCompanyInfo2Table.fldPortal2Enabled
            End Get
            Set(value As Boolean)
                MyCompanyInfo2Table.fldPortal2Enabled = value
            End Set
        End Property

        Public Property Portal2SubDomain As String
            Get
                Return MyCompanyInfo2Table.fldPortal2SubDomain
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldPortal2SubDomain = value
            End Set
        End Property

        Public Property APXURL As String
            Get
                Return MyCompanyInfo2Table.fldAPXURL
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldAPXURL = value
            End Set
        End Property
    End Class
End Class
