''' <summary>Contact types.</summary>
Partial Public Class ContactTypeManager
    Inherits ManagerBase(Of ContactType, valTblContactType)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As valTblContactType) As ContactType
        Return New ContactType(row)
    End Function
End Class
