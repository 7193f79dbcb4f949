''' <summary>An alternate contact of a contact.</summary>
Partial Public Class AltContact
    Inherits BusinessObject(Of tblAltContact)

    Public Sub New(row As tblAltContact)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property AltContactTable As tblAltContact
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property AltContactID As Integer
        Get
            Return Row.fldAltContactID
        End Get
    End Property

    ''' <summary>The parent contact.</summary>
    Public ReadOnly Property ContactID As Integer
        Get
            Return Row.fldContactID
        End Get
    End Property
End Class
