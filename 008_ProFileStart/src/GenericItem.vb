''' <summary>
''' Pairs a display string with a value; the constructor sets both and the properties change them
''' later. This form fixes the value as Integer, while GenericItem(Of T) below takes any type.
''' </summary>
Public Class GenericItem
    ''' <summary>
    ''' Both fields are stored as Object, so each property read converts back to String or Integer.
    ''' </summary>
    Private _display As Object = ""
    Private _value As Object = 0
    Public Property Display As String
        Get
            Return _display
        End Get
        Set(value As String)
            _display = value
        End Set
    End Property
    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            _value = value
        End Set
    End Property
    Public Sub New(ByVal disp As String, ByVal val As Integer)
        _display = disp
        _value = val
    End Sub
End Class
''' <summary>
''' The same pair with the value typed as T, so reads and writes need no conversion.
''' </summary>
Public Class GenericItem(Of T)
    Private _display As String = ""
    Private _value As T
    Public Property Display As String
        Get
            Return _display
        End Get
        Set(value As String)
            _display = value
        End Set
    End Property
    Public Property Value As T
        Get
            Return _value
        End Get
        Set(value As T)
            _value = value
        End Set
    End Property
    Public Sub New(ByVal disp As String, ByVal val As T)
        _display = disp
        _value = val
    End Sub
End Class
