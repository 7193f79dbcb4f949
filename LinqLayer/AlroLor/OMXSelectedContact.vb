''' <summary>A contact an employee picked for the mail import's white or black list: a main contact, an alternate or a dependant.</summary>
Public Class OMXSelectedContact
    Public Property Source As Utility.OMXContactSource
    Public Property ID As Integer

    ''' <summary>"Source:ID", as a list of them is kept in the employee's mail settings.</summary>
    Public Overrides Function ToString() As String
        Return Source.ToString() & ":" & ID
    End Function

    Public Shared Function Parse(text As String) As OMXSelectedContact
        Dim parts = text.Split(":"c)
        Return New OMXSelectedContact With {.Source = CType([Enum].Parse(GetType(Utility.OMXContactSource), parts(0)), Utility.OMXContactSource), .ID = Integer.Parse(parts(1))}
    End Function
End Class
