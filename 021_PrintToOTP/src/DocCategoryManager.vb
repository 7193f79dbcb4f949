Imports System.Data.SqlClient

''' <summary>The document categories (valtblFileType) the filing dialog offers, in order of description.</summary>
Public Class DocCategoryManager
    Inherits List(Of DocCategory)

    Public Sub New()
        Using conn As New SqlConnection(Utility.GetSQLConnectionString)
            Using cmd As New SqlCommand("SELECT fldFileTypeID, fldFileTypeDescription FROM valtblFileType ORDER BY fldFileTypeDescription", conn)
                conn.Open()
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        Add(New DocCategory With {.FileTypeID = CInt(dr("fldFileTypeID")), .Description = CStr(Utility.NZ(dr("fldFileTypeDescription"), ""))})
                    End While
                End Using
            End Using
        End Using
    End Sub
End Class
