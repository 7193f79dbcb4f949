''' <summary>A loaded list that can fetch one of its items again from the database by ID.</summary>
Public Interface IRefreshableList(Of T)
    Function [Get](id As Integer) As T
End Interface
