Imports System.Data.SqlClient
Imports System.Xml.Linq

''' <summary>
''' Reads the audit trail that PelriNorDataContext.SubmitChanges writes to AuditData (038's Auditor): one row per
''' inserted, updated or deleted record, its fields as XML &lt;b&gt;&lt;f n="field"&gt;&lt;o&gt;old&lt;/o&gt;&lt;n&gt;new&lt;/n&gt;&lt;/f&gt;&lt;/b&gt;.
''' </summary>
Partial Public Class AuditCore
    ''' <summary>
    ''' The records of one table (its name without "dbo.", e.g. "tblContacts") deleted between two dates given as
    ''' "yyyy-MM-dd HH:mm:ss.fff", both included.
    ''' </summary>
    Public Function GetObjectDeletedItemsByAuditDate(objectName As String, beginDate As String, endDate As String) As AuditHistory
        Dim history As New AuditHistory
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            Using cmd As New SqlCommand("SELECT ObjectID, AuditDate, AuditedBy, AuditData FROM AuditData " &
                                        "WHERE Object = @object AND AuditType = @type AND AuditDate >= @begin AND AuditDate <= @end " &
                                        "ORDER BY AuditDate", conn)
                cmd.Parameters.AddWithValue("@object", objectName)
                cmd.Parameters.AddWithValue("@type", CInt(PririRia.AuditType.Delete))
                cmd.Parameters.AddWithValue("@begin", DateTime.Parse(beginDate, Globalization.CultureInfo.InvariantCulture))
                cmd.Parameters.AddWithValue("@end", DateTime.Parse(endDate, Globalization.CultureInfo.InvariantCulture))
                conn.Open()
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim entry As New AuditHistory.AuditEntry With {
                            .ItemId = reader.GetInt32(0),
                            .AuditDate = reader.GetDateTime(1),
                            .AuditedBy = reader.GetInt32(2)}
                        For Each f In XElement.Parse(reader.GetString(3)).Elements("f")
                            entry.Fields.Add(New AuditHistory.AuditField With {
                                .Field = CStr(f.Attribute("n")),
                                .OldValue = CStr(f.Element("o")),
                                .NewValue = CStr(f.Element("n"))})
                        Next
                        history.AuditItems.Add(entry)
                    End While
                End Using
            End Using
        End Using
        Return history
    End Function

    ''' <summary>Audit records read from AuditData.</summary>
    Partial Public Class AuditHistory
        Public ReadOnly Property AuditItems As New List(Of AuditEntry)

        ''' <summary>One audited record: its ID and its fields' old and new values.</summary>
        Partial Public Class AuditEntry
            Public Property ItemId As Integer
            Public Property AuditDate As DateTime
            Public Property AuditedBy As Integer
            Public ReadOnly Property Fields As New List(Of AuditField)
        End Class

        Partial Public Class AuditField
            Public Property Field As String
            Public Property OldValue As String
            Public Property NewValue As String
        End Class
    End Class
End Class
