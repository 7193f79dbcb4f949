Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo1
        Public Property AddressLine1 As String
            Get
                Return MyCompanyInfoTable.fldAddressLine1
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldAddressLine1 = value
            End Set
        End Property

        Public Property AddressLine2 As String
            Get
                Return MyCompanyInfoTable.fldAddressLine2
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldAddressLine2 = value
            End Set
        End Property

        Public Property City As String
            Get
                Return MyCompanyInfoTable.fldCity
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCity = value
            End Set
        End Property

        Public Property State As String
            Get
                Return MyCompanyInfoTable.fldState
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldState = value
            End Set
        End Property

        Public Property Zip As String
            Get
                Return MyCompanyInfoTable.fldZip
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldZip = value
            End Set
        End Property

        Public Property VoicePhone1 As String
            Get
                Return MyCompanyInfoTable.fldVoicePhone1
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldVoicePhone1 = value
            End Set
        End Property

        Public Property FaxPhone As String
            Get
                Return MyCompanyInfoTable.fldFaxPhone
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldFaxPhone = value
            End Set
        End Property
    End Class

    Partial Public Class MyCompanyInfo2
        Public Property PortalApiKey As String
            Get
                Return MyCompanyInfo2Table.fldPortalApiKey
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldPortalApiKey = value
            End Set
        End Property
    End Class
End Class
