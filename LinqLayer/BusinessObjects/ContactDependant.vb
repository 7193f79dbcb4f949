''' <summary>A dependant (family member) of a contact.</summary>
Partial Public Class ContactDependant
    Inherits BusinessObject(Of tblFamilyInfo)

    Public Sub New(row As tblFamilyInfo)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property FamilyInfoTable As tblFamilyInfo
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property FamilyInfoID As Integer
        Get
            Return Row.fldFamilyInfoID
        End Get
    End Property

    ''' <summary>The parent contact.</summary>
    Public ReadOnly Property ContactID As Integer
        Get
            Return Row.fldContactID
        End Get
    End Property
End Class
