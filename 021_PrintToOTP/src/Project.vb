''' <summary>
''' Project pairs a project ID with its display text, and ProjectManager is a list of Projects for
''' one contact, filled entirely in its constructor. One constructor filters by completion state and
''' the other by year. Both order rows by description and swallow any query error, so the list may
''' be empty or partly filled.
''' </summary>
Public Class Project
    Private _ID As Integer
    Private _Desc As String

    Public Sub New(ByVal ID As Integer, ByVal desc As String)
        _ID = ID
        _Desc = desc
    End Sub
#Region "Public Properties"
    Public Property ProjectID As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property
    Public Property DisplayAs As String
        Get
            Return _Desc
        End Get
        Set(ByVal Value As String)
            _Desc = Value
        End Set

    End Property

#End Region
End Class
Public Class ProjectManager
    Inherits List(Of Project)
    Implements IDisposable

    ''' <summary>
    ''' With IncludeCompleted False, only rows whose fldProjectCompleted is 0 or NULL are kept. A
    ''' call passing a Boolean as the second argument resolves to this overload rather than the year
    ''' one.
    ''' </summary>
    Public Sub New(ByVal ContactID As Integer, ByVal IncludeCompleted As Boolean)
        Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(Utility.GetSQLConnectionString)
        Dim sql As String = "SELECT fldProjectID, ProjectDesc FROM tblProjectDescriptions "
        If IncludeCompleted Then
            sql &= "WHERE fldProjectContactID = " & ContactID
        Else
            sql &= "WHERE (fldProjectCompleted = 0 OR fldProjectCompleted Is Null) AND fldProjectContactID = " & ContactID

        End If
        sql &= " ORDER BY ProjectDesc"
        Dim cmd As New SqlClient.SqlCommand(sql, conn)

        Try
            conn.Open()
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                Dim p As Project
                While dr.Read()
                    ' A NULL ID or description makes CInt or CStr throw. That exception is
                    ' swallowed, so reading stops and earlier rows stay in the list.
                    p = New Project(CInt(dr("fldProjectID")), CStr(dr("ProjectDesc")))
                    Me.Add(p)
                End While
            End If
            dr.Close()

        Catch ex As Exception

        End Try
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
        cmd.Dispose()
        conn.Close()
    End Sub
    Public Sub New(ByVal ContactID As Integer, ByVal Year As Integer)
        Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(Utility.GetSQLConnectionString)
        Dim sql As String = "SELECT fldProjectID, ProjectDesc FROM tblProjectDescriptions "
        ' Matches fldProjectYear exactly and applies no completion filter.
        sql &= "WHERE fldProjectContactID = " & ContactID & " AND fldProjectYear = " & Year

        sql &= " ORDER BY ProjectDesc"
        Dim cmd As New SqlClient.SqlCommand(sql, conn)

        Try
            conn.Open()
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                Dim p As Project
                While dr.Read()
                    p = New Project(CInt(dr("fldProjectID")), CStr(dr("ProjectDesc")))
                    Me.Add(p)
                End While
            End If
            dr.Close()

        Catch ex As Exception

        End Try
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
        cmd.Dispose()
        conn.Close()
    End Sub
#Region "IDisposable Pattern and Public Sub Dispose"


    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is released here; only the flag is set, because the projects hold no resources.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
