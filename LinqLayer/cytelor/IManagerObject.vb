''' <summary>A manager (a list of the business objects T over its own context), as cytelor's DbContext takes it.</summary>
Public Interface IManagerObject(Of T)
End Interface
