''' <summary>
''' The SQL Server stand-in on a free port in a temporary folder, with a PelriNorPro catalog loaded as the README's set-up
''' does (LinqLayer/Schema/*.sql, then the example's sample rows), and the data layer pointed at it.
''' </summary>
Public NotInheritable Class ReportsDatabase
    Implements IDisposable

    Private ReadOnly server As SqlServer.TdsServer
    Public ReadOnly Property Folder As String = Path.Combine(Path.GetTempPath(), "reports-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        server = SqlServer.TdsServer.Start(0, Folder)
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(root.FullName, "LinqLayer", "Schema"))
            root = root.Parent
        End While
        Dim schema = Path.Combine(root.FullName, "LinqLayer", "Schema")
        Dim files = {Path.Combine(schema, "PelriNorPro.sql")}.
            Concat(Directory.GetFiles(schema, "*.sql").Where(Function(f) Path.GetFileName(f) <> "PelriNorPro.sql").OrderBy(Function(f) f)).
            Concat({Path.Combine(root.FullName, "examples", "ReportsGenerator", "sample.sql")})
        For Each file In files
            SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", file)
        Next
        LinqLayer.Utility.ForceOverrideSQLConnectionString("Data Source=127.0.0.1," & server.Port & ";Initial Catalog=PelriNorPro;User ID=sa;Password=sa")
    End Sub

    ''' <summary>Exports the report to a PDF in the folder and returns the PDF's text (the strings its pages draw).</summary>
    Public Function Export(holder As ReportsGenerator.ReportDataHolder, name As String) As String
        Dim path = IO.Path.Combine(Folder, name & ".pdf")
        ReportsGenerator.ReportGenerator.ExportReport(holder, Common.Logging.LogManager.GetLogger("tests"), path)
        Return File.ReadAllText(path, Text.Encoding.GetEncoding(1252))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class

<CollectionDefinition("Reports")>
Public Class ReportsCollection
    Implements ICollectionFixture(Of ReportsDatabase)
End Class

Public Module PdfText
    ''' <summary>The strings of each line the PDF draws (a line starts where the text moves down or up).</summary>
    Public Function PdfLines(pdf As String) As List(Of List(Of String))
        Dim lines As New List(Of List(Of String))
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(pdf, "\S+ (\S+) Td \((.*)\) Tj")
            If m.Groups(1).Value <> "0" OrElse lines.Count = 0 Then lines.Add(New List(Of String))
            lines.Last().Add(m.Groups(2).Value)
        Next
        Return lines
    End Function
End Module
