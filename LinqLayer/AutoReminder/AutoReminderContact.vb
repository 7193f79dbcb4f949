Imports System.Data.SqlClient

''' <summary>
''' The person a reminder goes to: the appointment's contact (type 0 or Nothing), one of its alternate contacts
''' (type 1) or one of its dependants (type 2), with the e-mail address and mobile number reminders use.
''' </summary>
Partial Public Class AutoReminderContact
    Public Property FirstName As String
    Public Property LastName As String
    Public Property Email As String
    Public Property Phone As String

    ' Per type: table, key column, e-mail column, mobile column.
    Private Shared ReadOnly Sources As String()() = {
        New String() {"tblContacts", "fldContactID", "fldEmailAddress", "fldMobilePhone"},
        New String() {"tblAltContacts", "fldAltContactID", "fldEmailAddress", "fldMobile"},
        New String() {"tblFamilyInfo", "fldFamilyInfoID", "fldEmail", "fldMobileNumber"}}

    ''' <summary>The person, or Nothing when no row has that ID; missing names, address and number are "".</summary>
    Public Shared Function GetContact(contactID As Integer?, contactType As Integer?) As AutoReminderContact
        Dim source = Sources(contactType.GetValueOrDefault())
        Dim sql = String.Format("SELECT fldFirstName, fldLastName, {2}, {3} FROM {0} WHERE {1} = @id", source)
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                cmd.Parameters.AddWithValue("@id", If(contactID, CObj(DBNull.Value)))
                conn.Open()
                Using reader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return Nothing
                    Return New AutoReminderContact With {
                        .FirstName = Utility.nz(reader(0), "").ToString(),
                        .LastName = Utility.nz(reader(1), "").ToString(),
                        .Email = Utility.nz(reader(2), "").ToString(),
                        .Phone = Utility.nz(reader(3), "").ToString()}
                End Using
            End Using
        End Using
    End Function
End Class
