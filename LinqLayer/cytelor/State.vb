' cytelor (052/054): a state or province (valTblStates) as the contact interfaces read it.
''' <summary>A state or province; Name is its abbreviation.</summary>
Partial Public Class State
    Inherits BusinessObject(Of valTblState)

    Public Sub New(row As valTblState)
        MyBase.New(row)
    End Sub

    Public Property StateID As Integer
        Get
            Return Row.StateID
        End Get
        Set(value As Integer)
            Row.StateID = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return Row.State_Province
        End Get
        Set(value As String)
            Row.State_Province = value
        End Set
    End Property
End Class

Partial Public Class StateManager
    Inherits ManagerBase(Of State, valTblState)
    Implements IManagerObject(Of State)

    Public Sub New(query As Expression(Of Func(Of PelriNorDataContext, IQueryable(Of valTblState))))
        LoadQuery(query)
    End Sub

    Protected Overrides Function Wrap(row As valTblState) As State
        Return New State(row)
    End Function
End Class
