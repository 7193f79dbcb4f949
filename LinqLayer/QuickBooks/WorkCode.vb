' The work code fields that 043 QuickBooksOnline matches to a QuickBooks Online item, and the item's id there
' (DDL in Schema/quickbooks.sql; fldWorkCodeNumeric is 048's).
Partial Public Class valTblWorkCode
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldIsTaxable As Boolean
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
End Class

Partial Public Class WorkCode
    Public Property Description As String
        Get
            Return Row.fldWorkCodeDesc
        End Get
        Set(value As String)
            Row.fldWorkCodeDesc = value
        End Set
    End Property

    Public Property Numeric As String
        Get
            Return Row.fldWorkCodeNumeric
        End Get
        Set(value As String)
            Row.fldWorkCodeNumeric = value
        End Set
    End Property

    ''' <summary>"numeric - description", or the description alone when the code has no numeric.</summary>
    Public ReadOnly Property CombinedDescription As String
        Get
            Return If(String.IsNullOrEmpty(Numeric), Description, Numeric & " - " & Description)
        End Get
    End Property

    Public Property IsTaxable As Boolean
        Get
            Return Row.fldIsTaxable
        End Get
        Set(value As Boolean)
            Row.fldIsTaxable = value
        End Set
    End Property

    Public Property CompanyID As Integer
        Get
            Return Row.fldCompanyID
        End Get
        Set(value As Integer)
            Row.fldCompanyID = value
        End Set
    End Property

    ''' <summary>The work code's item in QuickBooks Online; empty until it has been matched.</summary>
    Public Property QBOId As String
        Get
            Return Row.QBOId
        End Get
        Set(value As String)
            Row.QBOId = value
        End Set
    End Property
End Class
