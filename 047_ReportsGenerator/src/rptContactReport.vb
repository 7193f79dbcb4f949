''' <summary>Contact report data (contacts), filled by the report's query.</summary>
Partial Public Class rptContactReport
    Inherits DataSet

    Public ReadOnly Property contacts As contactsDataTable = New contactsDataTable()

    Public Sub New()
        Tables.Add(contacts)
    End Sub

    Public Class contactsDataTable
        Inherits ReportTable(Of contactsRow)

        Public Sub New()
            MyBase.New("contacts")
            Columns.Add("fldCompanyName", GetType(String))
            Columns.Add("fldAddressLine1", GetType(String))
            Columns.Add("fldAddressLine2", GetType(String))
            Columns.Add("fldAddressLine3", GetType(String))
            Columns.Add("fldCity", GetType(String))
            Columns.Add("StateProvince", GetType(String))
            Columns.Add("fldZipCode", GetType(String))
            Columns.Add("fldEmailAddress", GetType(String))
        End Sub
    End Class

    Public Class contactsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fldCompanyName As String
            Get
                Return Value(Of String)("fldCompanyName")
            End Get
            Set(value As String)
                Me("fldCompanyName") = value
            End Set
        End Property

        Public Function IsfldCompanyNameNull() As Boolean
            Return IsNull("fldCompanyName")
        End Function

        Public Property fldAddressLine1 As String
            Get
                Return Value(Of String)("fldAddressLine1")
            End Get
            Set(value As String)
                Me("fldAddressLine1") = value
            End Set
        End Property

        Public Function IsfldAddressLine1Null() As Boolean
            Return IsNull("fldAddressLine1")
        End Function

        Public Property fldAddressLine2 As String
            Get
                Return Value(Of String)("fldAddressLine2")
            End Get
            Set(value As String)
                Me("fldAddressLine2") = value
            End Set
        End Property

        Public Function IsfldAddressLine2Null() As Boolean
            Return IsNull("fldAddressLine2")
        End Function

        Public Property fldAddressLine3 As String
            Get
                Return Value(Of String)("fldAddressLine3")
            End Get
            Set(value As String)
                Me("fldAddressLine3") = value
            End Set
        End Property

        Public Function IsfldAddressLine3Null() As Boolean
            Return IsNull("fldAddressLine3")
        End Function

        Public Property fldCity As String
            Get
                Return Value(Of String)("fldCity")
            End Get
            Set(value As String)
                Me("fldCity") = value
            End Set
        End Property

        Public Function IsfldCityNull() As Boolean
            Return IsNull("fldCity")
        End Function

        Public Property StateProvince As String
            Get
                Return Value(Of String)("StateProvince")
            End Get
            Set(value As String)
                Me("StateProvince") = value
            End Set
        End Property

        Public Function IsStateProvinceNull() As Boolean
            Return IsNull("StateProvince")
        End Function

        Public Property fldZipCode As String
            Get
                Return Value(Of String)("fldZipCode")
            End Get
            Set(value As String)
                Me("fldZipCode") = value
            End Set
        End Property

        Public Function IsfldZipCodeNull() As Boolean
            Return IsNull("fldZipCode")
        End Function

        Public Property fldEmailAddress As String
            Get
                Return Value(Of String)("fldEmailAddress")
            End Get
            Set(value As String)
                Me("fldEmailAddress") = value
            End Set
        End Property

        Public Function IsfldEmailAddressNull() As Boolean
            Return IsNull("fldEmailAddress")
        End Function
    End Class
End Class
