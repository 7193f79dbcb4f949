''' <summary>Billing statement data: statement lines, company info and closing text, filled by their queries.</summary>
Partial Public Class rptBillingStatements
    Inherits DataSet

    Public ReadOnly Property BillingStatement As BillingStatementDataTable = New BillingStatementDataTable()
    Public ReadOnly Property tblMyCompanyInfo As DataTable = New DataTable("tblMyCompanyInfo")
    Public ReadOnly Property valTblInvoiceClosing As DataTable = New DataTable("valTblInvoiceClosing")

    Public Sub New()
        Tables.Add(BillingStatement)
        Tables.Add(tblMyCompanyInfo)
        Tables.Add(valTblInvoiceClosing)
    End Sub

    Public Class BillingStatementDataTable
        Inherits ReportTable(Of BillingStatementRow)

        Public Sub New()
            MyBase.New("BillingStatement")
        End Sub
    End Class

    Public Class BillingStatementRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Address1 As String
            Get
                Return Value(Of String)("Address1")
            End Get
            Set(value As String)
                Me("Address1") = value
            End Set
        End Property

        Public Function IsAddress1Null() As Boolean
            Return IsNull("Address1")
        End Function

        Public Property Address2 As String
            Get
                Return Value(Of String)("Address2")
            End Get
            Set(value As String)
                Me("Address2") = value
            End Set
        End Property

        Public Function IsAddress2Null() As Boolean
            Return IsNull("Address2")
        End Function

        Public Property Address3 As String
            Get
                Return Value(Of String)("Address3")
            End Get
            Set(value As String)
                Me("Address3") = value
            End Set
        End Property

        Public Function IsAddress3Null() As Boolean
            Return IsNull("Address3")
        End Function

        Public Property City As String
            Get
                Return Value(Of String)("City")
            End Get
            Set(value As String)
                Me("City") = value
            End Set
        End Property

        Public Function IsCityNull() As Boolean
            Return IsNull("City")
        End Function

        Public Property Country As String
            Get
                Return Value(Of String)("Country")
            End Get
            Set(value As String)
                Me("Country") = value
            End Set
        End Property

        Public Function IsCountryNull() As Boolean
            Return IsNull("Country")
        End Function

        Public Property StateName As String
            Get
                Return Value(Of String)("StateName")
            End Get
            Set(value As String)
                Me("StateName") = value
            End Set
        End Property

        Public Function IsStateNameNull() As Boolean
            Return IsNull("StateName")
        End Function

        Public Property Zip As String
            Get
                Return Value(Of String)("Zip")
            End Get
            Set(value As String)
                Me("Zip") = value
            End Set
        End Property

        Public Function IsZipNull() As Boolean
            Return IsNull("Zip")
        End Function
    End Class
End Class
