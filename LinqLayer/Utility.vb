Imports System.Data.SqlClient
Imports System.Xml.Linq

''' <summary>Connection string, lookups and error logging shared by the data layer and its callers.</summary>
Partial Public NotInheritable Class Utility
    Private Shared forcedConnectionString As String

    Private Sub New()
    End Sub

    ''' <summary>Every later connection of the data layer uses this connection string instead of the registry's.</summary>
    Public Shared Sub ForceOverrideSQLConnectionString(connectionString As String)
        forcedConnectionString = connectionString
    End Sub

    ''' <summary>
    ''' The forced connection string, else the one of the first company folder in the registry (035's keys),
    ''' with the given connect timeout in seconds (0 keeps the string's own).
    ''' </summary>
    Public Shared Function GetSQLConnectionString(Optional timeout As Integer = 0) As String
        Dim builder As New SqlConnectionStringBuilder(If(forcedConnectionString, RegistrySettings.SQLConnectionString()))
        If timeout > 0 Then builder.ConnectTimeout = timeout
        Return builder.ConnectionString
    End Function

    Public Shared Function DLookup(field As String, table As String, Optional criteria As String = "") As Object
        Return ScalarConnection.DLookup(field, table, criteria)
    End Function

    ''' <summary>The value, or valueIfNull when it is Nothing or DBNull.</summary>
    Public Shared Function nz(value As Object, Optional valueIfNull As Object = Nothing) As Object
        If value Is Nothing OrElse value Is DBNull.Value Then Return valueIfNull
        Return value
    End Function

    ''' <summary>The file HandleExceptionXML appends to: %TEMP%/PelriNor/LinqLayerErrors.xml.</summary>
    Public Shared ReadOnly Property ErrorLogPath As String
        Get
            Return Path.Combine(Path.GetTempPath(), "PelriNor", "LinqLayerErrors.xml")
        End Get
    End Property

    ''' <summary>Appends the exception, with its inner exceptions, as one XML element to the error log.</summary>
    Public Shared Sub HandleExceptionXML(ex As Exception)
        Dim entry As New XElement("Exception", New XAttribute("Time", DateTime.Now.ToString("o")))
        Dim current = entry
        While ex IsNot Nothing
            current.Add(New XAttribute("Type", ex.GetType().FullName),
                        New XElement("Message", ex.Message),
                        New XElement("StackTrace", If(ex.StackTrace, "")))
            ex = ex.InnerException
            If ex IsNot Nothing Then
                Dim inner As New XElement("InnerException")
                current.Add(inner)
                current = inner
            End If
        End While
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(ErrorLogPath))
            File.AppendAllText(ErrorLogPath, entry.ToString() & Environment.NewLine)
        Catch logError As IOException
            Diagnostics.Trace.WriteLine(entry.ToString())
        End Try
    End Sub
End Class
