' cytelor (052/054): the columns, context tables and shared helpers that the portal bridge reads and writes
' (DDL in Schema/cytelor.sql).
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Partial Public Class tblContact
    <Column(DbType:="DateTime NULL")>
    Public Property fldDOB As DateTime?
End Class

Partial Public Class Contact
    Public Property DOB As DateTime?
        Get
            Return Row.fldDOB
        End Get
        Set(value As DateTime?)
            Row.fldDOB = value
        End Set
    End Property

    ''' <summary>The contact's root folder (project) on the portal; 0 when none.</summary>
    Public Property PortalID As Integer
        Get
            Return If(Information(False)?.PortalID, 0)
        End Get
        Set(value As Integer)
            Information(True).PortalID = value
        End Set
    End Property

    ''' <summary>The contact's user on the portal; 0 when none.</summary>
    Public Property PortalUserID As Integer
        Get
            Return If(Information(False)?.PortalUserID, 0)
        End Get
        Set(value As Integer)
            Information(True).PortalUserID = value
        End Set
    End Property
End Class

Partial Public Class ContactInformation
    ''' <summary>The contact's user on the portal.</summary>
    <Column(DbType:="Int NULL")>
    Public Property PortalUserID As Integer?
    ''' <summary>The contact's root folder (project) on the portal.</summary>
    <Column(DbType:="Int NULL")>
    Public Property PortalID As Integer?
End Class

Partial Public Class tblEmployee
    <Column(DbType:="Int NULL")>
    Public Property fldPortalUserID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldPortalEmailAddress As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldPortalPassword As String
End Class

Partial Public Class tblPaymentInvoice
    ''' <summary>The payment's application on the portal; 0 until it is there.</summary>
    <Column(DbType:="Int NULL")>
    Public Property PortalID As Integer?
End Class

Partial Public Class PaymentInvoice
    Public Property PortalID As Integer
        Get
            Return If(Row.PortalID, 0)
        End Get
        Set(value As Integer)
            Row.PortalID = value
        End Set
    End Property
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property ContactInformations As Table(Of ContactInformation)
        Get
            Return GetTable(Of ContactInformation)()
        End Get
    End Property
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo1
        ''' <summary>Always True: MyCompany.Save submits only the columns that changed.</summary>
        Public ReadOnly Property HasChanged As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Partial Public Class MyCompanyInfo2
        ''' <summary>Always True: MyCompany.Save submits only the columns that changed.</summary>
        Public ReadOnly Property HasChanged As Boolean
            Get
                Return True
            End Get
        End Property
    End Class
End Class

Partial Public NotInheritable Class Utility
    ''' <summary>The program's data folder (local application data\PelriNor), made when missing.</summary>
    Public Shared Function GetOTAppDataDirectory() As DirectoryInfo
        Return Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PelriNor"))
    End Function

    ''' <summary>The employee signed in on this computer.</summary>
    Public Shared Function GetEmployeeID() As Integer
        Return RegistrySettings.EmployeeID
    End Function

    Public Shared Function GetEmployeeCompanyID(employeeID As Integer) As Integer
        Return CInt(nz(ScalarConnection.DRow("SELECT fldCompanyID FROM tblEmployees WHERE fldEmployeeID = @id", New SqlParameter("@id", employeeID))?(0), 0))
    End Function

    Public Shared Function GetMyCompanyNameByID(companyID As Integer) As String
        Return CStr(nz(ScalarConnection.DRow("SELECT fldCompanyName FROM tblMyCompanyInfo WHERE fldCompanyID = @id", New SqlParameter("@id", companyID))?(0), ""))
    End Function

    ''' <summary>Replaces the characters a file name can't hold with "_" (in place) and returns the result.</summary>
    Public Shared Function MakeStringPathFriendly(ByRef text As String) As String
        For Each c In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c})
            text = If(text, "").Replace(c, "_"c)
        Next
        Return text
    End Function

    ''' <summary>Runs SQL as it is; the count of rows it touched.</summary>
    Public Shared Function RunSQL(sql As String) As Integer
        Using conn As New SqlConnection(GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                conn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Public Shared Function RunScalar(sql As String) As Object
        Using conn As New SqlConnection(GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                conn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The hourly rate of the work: the employee's billing rate, else 0.</summary>
    Public Shared Function FindBillingRate(workCodeID As Integer, employeeID As Integer, contactID As Integer, projectID As Integer) As Double
        Return CDbl(nz(ScalarConnection.DRow("SELECT fldBillingRate FROM tblEmployees WHERE fldEmployeeID = @id", New SqlParameter("@id", employeeID))?(0), 0))
    End Function

    ''' <summary>The first day of the (weekly, Sunday to Saturday) pay period that holds the date.</summary>
    Public Shared Function GetPayPeriod(day As DateTime, employeeID As Integer) As DateTime
        Return day.Date.AddDays(-CInt(day.DayOfWeek))
    End Function
End Class

''' <summary>Saves objects as XML files and reads them back.</summary>
Public NotInheritable Class OtpXMLSerializer
    Private Sub New()
    End Sub

    Public Shared Function ToXMLString(value As Object) As String
        Using writer As New StringWriter()
            Dim serializer As New XmlSerializer(value.GetType())
            serializer.Serialize(writer, value)
            Return writer.ToString()
        End Using
    End Function

    Public Shared Sub SaveXml(value As Object, file As String)
        Using stream = New FileStream(file, FileMode.Create)
            Dim serializer As New XmlSerializer(value.GetType())
            serializer.Serialize(stream, value)
        End Using
    End Sub

    Public Shared Function LoadXml(Of T)(file As String) As T
        Using stream = New FileStream(file, FileMode.Open, FileAccess.Read)
            Return CType(New XmlSerializer(GetType(T)).Deserialize(stream), T)
        End Using
    End Function
End Class
