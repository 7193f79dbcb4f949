''' <summary>
''' Signals missing registration; the parameterless constructor supplies a default message.
''' </summary>
Public Class NotRegisteredException
    Inherits Exception

    Public Sub New()
        MyBase.New("You are not registered to use this product.")
    End Sub

    Public Sub New(msg As String)
        MyBase.New(msg)
    End Sub

    Public Sub New(msg As String, innerException As Exception)
        MyBase.New(msg, innerException)
    End Sub

End Class
