''' <summary>Work codes.</summary>
Partial Public Class WorkCodeManager
    Inherits ManagerBase(Of WorkCode, valTblWorkCode)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As valTblWorkCode) As WorkCode
        Return New WorkCode(row)
    End Function
End Class
