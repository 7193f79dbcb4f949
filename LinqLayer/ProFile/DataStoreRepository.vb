Imports System.Data.SqlClient
Imports Microsoft.Win32

' The signed-in employee (HKCU\Software\Dormetro\SecAttr\EmployeeID), the employee's company and user rights (a bit
' column of tblEmployees per right, DDL in Schema/profile.sql), and SQL run as it is, for 008 ProFileStart.
Partial Public NotInheritable Class RegistrySettings
    ''' <summary>The employee signed in on this computer (HKCU\Software\Dormetro\SecAttr\EmployeeID); 0 when none is.</summary>
    Public Shared Property EmployeeID As Integer
        Get
            Using key = Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")
                Return CInt(If(key?.GetValue("EmployeeID"), 0))
            End Using
        End Get
        Set(value As Integer)
            Using key = Registry.CurrentUser.CreateSubKey("Software\Dormetro\SecAttr")
                key.SetValue("EmployeeID", value, RegistryValueKind.DWord)
            End Using
        End Set
    End Property
End Class

Public NotInheritable Class DataStoreRepository
    Private Sub New()
    End Sub

    ''' <summary>Whether the signed-in employee has the right (the tblEmployees bit column of that name).</summary>
    Public Shared Function GetEmployeeRights(right As String) As Boolean
        Dim row = ScalarConnection.DRow("SELECT [" & right & "] FROM tblEmployees WHERE fldEmployeeID = @id", New SqlParameter("@id", RegistrySettings.EmployeeID))
        Return row IsNot Nothing AndAlso CBool(Utility.nz(row(0), False))
    End Function

    ''' <summary>The employee's company; 0 (the main company) when the employee is not found.</summary>
    Public Shared Function GetEmployeeCompanyID(employeeID As Integer) As Integer
        Dim row = ScalarConnection.DRow("SELECT fldCompanyID FROM tblEmployees WHERE fldEmployeeID = @id", New SqlParameter("@id", employeeID))
        Return If(row Is Nothing, 0, CInt(row(0)))
    End Function
End Class

Partial Public NotInheritable Class ScalarConnection
    ''' <summary>Runs the SQL text with its parameters and returns the rows it changed.</summary>
    Public Shared Function RunSQL(sql As String, ParamArray parameters As SqlParameter()) As Integer
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                cmd.Parameters.AddRange(parameters)
                conn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function
End Class
