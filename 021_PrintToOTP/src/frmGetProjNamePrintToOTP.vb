' A small form that turns a typed project name into a project number and ID. It looks them up with
' an exact-match, parameterized query and stores them in shared module fields. On success it only
' hides itself. Cancel and the Escape key set the shared Resume flag to 0.
Imports System.Data.SqlClient

Public Class frmGetProjNamePrintToOTP
    ''' <summary>
    ''' When several projects share the name, the first returned row wins. On no match, or a null or
    ''' zero ID, it shows a message and exits with the form still visible. The Finally still closes
    ''' the connection on those exits.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim sSQL As String
        Dim dtProjects As SqlDataAdapter
        Dim dstProjects As DataSet
        Dim intProjectIDs As Integer
        Dim SQLCnx As SqlConnection

        SQLCnx = New SqlConnection(GetSQLConnectionString)
        Try
        SQLCnx.Open()

        sSQL = "SELECT ProjectNum, fldProjectID FROM tblProjectDescriptions WHERE (ProjectDesc = @Desc);"

        dtProjects = New SqlDataAdapter(sSQL, SQLCnx)
        dtProjects.SelectCommand.Parameters.AddWithValue("@Desc", txtProjectName.Text)

        dstProjects = New DataSet()
        dtProjects.Fill(dstProjects, "proj")

        intProjectIDs = dstProjects.Tables("proj").Rows.Count

        Select Case intProjectIDs
            Case 0
                MsgBox("Could not find the project name in the PelriNor Table.", vbCritical, "PelriNor Pro")
                Exit Sub
            Case Else
                DatFldProjectNum = dstProjects.Tables("proj").Rows(0).Item("ProjectNum")
                intInvoiceProjectID = NZ(dstProjects.Tables("proj").Rows(0).Item("fldProjectID"), 0)
                ' On this path DatFldProjectNum has already been set from the row, while
                ' intInvoiceProjectID is left at 0.
                If intInvoiceProjectID = 0 Then
                    MsgBox("Could not find the project number in the PelriNor Table.", vbCritical, "PelriNor Pro")
                    Exit Sub
                End If
        End Select

        Finally
            SQLCnx.Close()
        End Try

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only sets Resume to 0. Nothing here hides or closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        [Resume] = 0
        Exit Sub
    End Sub

    Private Sub KeyHandlerForm(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            cmdCancel_Click(sender, e)
        End If
    End Sub
End Class
