''' <summary>
''' A manager is the list of the business objects it loaded or added, over its own PelriNorDataContext.
''' AddNew adds an unsaved object; Save inserts the new ones and writes every change; Delete deletes at once.
''' </summary>
Public MustInherit Class ManagerBase(Of TBo As BusinessObject(Of TRow), TRow As {Class, New})
    Inherits List(Of TBo)
    Implements IDisposable

    Protected ReadOnly db As PelriNorDataContext

    Protected Sub New()
        db = New PelriNorDataContext(Utility.GetSQLConnectionString())
    End Sub

    ''' <summary>Makes the business object of a row.</summary>
    Protected MustOverride Function Wrap(row As TRow) As TBo

    Public Overridable Function AddNew() As TBo
        Dim bo = Wrap(New TRow())
        bo.IsNew = True
        bo.NeedSave = True
        Add(bo)
        Return bo
    End Function

    ''' <summary>
    ''' Runs a compiled query on this manager's context, then applyAfterCompilation on its result, and returns the
    ''' business objects of the rows, keeping those already in the list.
    ''' </summary>
    Public Function LoadQuery(query As Expression(Of Func(Of PelriNorDataContext, IQueryable(Of TRow))),
                              Optional applyAfterCompilation As Func(Of IQueryable(Of TRow), IQueryable(Of TRow)) = Nothing,
                              Optional options As DataLoadOptions = Nothing) As IList(Of TBo)
        Return LoadInto(Me, query, applyAfterCompilation, options, AddressOf Wrap)
    End Function

    Protected Function LoadInto(Of TB As BusinessObject(Of TR), TR As Class)(list As List(Of TB),
                                query As Expression(Of Func(Of PelriNorDataContext, IQueryable(Of TR))),
                                applyAfterCompilation As Func(Of IQueryable(Of TR), IQueryable(Of TR)),
                                options As DataLoadOptions, wrapRow As Func(Of TR, TB)) As IList(Of TB)
        If options IsNot Nothing AndAlso db.LoadOptions IsNot options Then
            Try
                db.LoadOptions = options
            Catch ex As InvalidOperationException
                ' Load options can only be set before the context's first query.
                Utility.HandleExceptionXML(ex)
            End Try
        End If
        ' A query that is only a table (Function(d) d.tblX) is read as the table itself: LINQ to SQL compiles such a
        ' body as a single row.
        Dim body = query.Body
        If body.NodeType = ExpressionType.Convert Then body = DirectCast(body, UnaryExpression).Operand
        Dim rows = If(TypeOf body Is MemberExpression, query.Compile().Invoke(db), CompiledQuery.Compile(query).Invoke(db))
        If applyAfterCompilation IsNot Nothing Then rows = applyAfterCompilation(rows)
        Dim result As New List(Of TB)
        For Each row In rows
            Dim bo = list.FirstOrDefault(Function(x) x.Row Is row)
            If bo Is Nothing Then
                bo = wrapRow(row)
                list.Add(bo)
            End If
            result.Add(bo)
        Next
        Return result
    End Function

    Public Overridable Sub Save(bo As TBo)
        SaveItem(bo)
    End Sub

    Public Overridable Sub Save()
        For Each bo In Me.Where(Function(x) x.IsNew).ToList()
            db.GetTable(Of TRow)().InsertOnSubmit(bo.Row)
        Next
        db.SubmitChanges()
        For Each bo In Me
            bo.IsNew = False
            bo.NeedSave = False
        Next
    End Sub

    Public Overridable Sub Delete(bo As TBo)
        DeleteItem(bo)
        Remove(bo)
    End Sub

    ''' <summary>Inserts the object's row if it is new, then writes every pending change.</summary>
    Protected Sub SaveItem(Of TR As Class)(bo As BusinessObject(Of TR))
        If bo.IsNew Then db.GetTable(Of TR)().InsertOnSubmit(bo.Row)
        db.SubmitChanges()
        bo.IsNew = False
        bo.NeedSave = False
    End Sub

    Protected Sub DeleteItem(Of TR As Class)(bo As BusinessObject(Of TR))
        If bo.IsNew Then Return
        db.GetTable(Of TR)().DeleteOnSubmit(bo.Row)
        db.SubmitChanges()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub
End Class
