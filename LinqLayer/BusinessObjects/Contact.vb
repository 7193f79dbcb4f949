''' <summary>A contact (client) of a company.</summary>
Partial Public Class Contact
    Inherits BusinessObject(Of tblContact)

    Public Sub New(row As tblContact)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ContactTable As tblContact
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property ContactID As Integer
        Get
            Return Row.fldContactID
        End Get
    End Property

    ''' <summary>Alternate contacts added to this contact and not yet saved; the contact's manager saves them with it.</summary>
    Public ReadOnly Property AltContacts As New List(Of AltContact)

    ''' <summary>Dependants added to this contact and not yet saved; the contact's manager saves them with it.</summary>
    Public ReadOnly Property Dependants As New List(Of ContactDependant)
End Class
