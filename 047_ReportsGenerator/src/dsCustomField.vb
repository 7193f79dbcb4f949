''' <summary>Custom field report data (contacts): the chosen fields, and the sensitive numbers the report formats.</summary>
Partial Public Class dsCustomField
    Inherits DataSet

    Public ReadOnly Property contacts As contactsDataTable = New contactsDataTable()

    Public Sub New()
        Tables.Add(contacts)
    End Sub

    Public Class contactsDataTable
        Inherits ReportTable(Of contactsRow)

        Public Sub New()
            MyBase.New("contacts")
            Columns.Add("fldFEIN", GetType(String))
            Columns.Add("fldSocialSecurityNum", GetType(String))
            Columns.Add("fldStateID", GetType(String))
            Columns.Add("fldStateBoardNumber", GetType(String))
        End Sub
    End Class

    Public Class contactsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fldFEIN As String
            Get
                Return Value(Of String)("fldFEIN")
            End Get
            Set(value As String)
                Me("fldFEIN") = value
            End Set
        End Property

        Public Property fldSocialSecurityNum As String
            Get
                Return Value(Of String)("fldSocialSecurityNum")
            End Get
            Set(value As String)
                Me("fldSocialSecurityNum") = value
            End Set
        End Property

        Public Property fldStateID As String
            Get
                Return Value(Of String)("fldStateID")
            End Get
            Set(value As String)
                Me("fldStateID") = value
            End Set
        End Property

        Public Property fldStateBoardNumber As String
            Get
                Return Value(Of String)("fldStateBoardNumber")
            End Get
            Set(value As String)
                Me("fldStateBoardNumber") = value
            End Set
        End Property
    End Class
End Class
