' Holds one loaded Crystal report along with a separate parameter collection. Loading goes through
' SetReport, which disposes any earlier report, loads the layout, localizes it and can bind a data
' set. The other methods then bind data to subreports, or lay out matching label and field objects
' side by side.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

Partial Public Class ReportDataHolder

    Private params As ParameterFields

    Public ReadOnly Property Report As ReportDocument
        Get
            Return rpt
        End Get
    End Property

    ''' <summary>
    ''' This returns whatever SetParams last stored. Nothing shown here applies it to the report.
    ''' </summary>
    Public ReadOnly Property ParameterFieldInfo As ParameterFields
        Get
            Return params
        End Get
    End Property

    Public Sub New(ByVal report As ReportClass)
        SetReport(report, report.ResourceName)
    End Sub

    ''' <summary>
    ''' The data set is bound only after the report has been loaded, because SetReport runs first
    ''' through Me.New.
    ''' </summary>
    Public Sub New(ByVal data As DataSet, ByVal report As ReportClass)
        Me.New(report)
        report.SetDataSource(data)
    End Sub

    Public Sub SetParams(ByVal p As ParameterFields)
        params = p
    End Sub

    Public Sub SetParameterValue(ByRef report As ReportDocument, ByVal name As String, ByVal value As Object)
        report.SetParameterValue(name, value)
    End Sub

    ''' <summary>
    ''' The previous report is disposed before the new one replaces it, so only one loaded report is
    ''' held at a time.
    ''' </summary>
    Public Sub SetReport(ByVal report As ReportDocument, ByVal reportName As String, Optional ByVal data As DataSet = Nothing)
        ReleaseMemory()
        rpt = report
        rpt.Load(reportName)
        Call ReportTools.Localize(rpt)
        If Not IsNothing(data) Then
            rpt.SetDataSource(data)
        End If
    End Sub


    ''' <summary>
    ''' Every prefix's object takes the width of the first prefix's object for that column. Columns
    ''' are then placed left to right. For example, with widths 1000 and 800, left 0 and spacing
    ''' 120, the columns sit at 0 and 1120.
    ''' </summary>
    Public Sub SetColumnOrder(ByVal columns As String(),
                              Optional ByVal left As Integer = 0,
                              Optional ByVal spacing As Integer = 120,
                              Optional ByVal prefixes As String() = Nothing)

        Dim width, i As Integer
        If IsNothing(prefixes) Then prefixes = {"lbl", "fld"}
        For i = 0 To columns.Length - 1
            width = rpt.ReportDefinition.ReportObjects($"{prefixes(0)}{columns(i)}").Width
            For j As Integer = 0 To prefixes.Length - 1
                With rpt.ReportDefinition.ReportObjects($"{prefixes(j)}{columns(i)}")
                    .Width = width
                    .Left = left
                End With
            Next
            left += width + spacing
        Next
    End Sub

    ''' <summary>
    ''' This works the same way inside the named subreport, with fixed "lbl" and "fld" prefixes. The
    ''' label's width is copied to the field, and the objects must cast to TextObject and
    ''' FieldObject.
    ''' </summary>
    Public Sub SetColumnOrder(ByVal subReportName As String, ByVal Columns As String(), Optional ByVal Left As Integer = 0, Optional ByVal Spacing As Integer = 120)
        Dim subRep As ReportDocument = Report.Subreports.Item(subReportName)

        For i As Integer = 0 To Columns.Length - 1
            Dim Label As TextObject = CType(subRep.ReportDefinition.ReportObjects("lbl" & Columns(i)), TextObject)
            Dim Field As FieldObject = CType(subRep.ReportDefinition.ReportObjects("fld" & Columns(i)), FieldObject)
            Field.Width = Label.Width
            Label.Left = Left
            Field.Left = Left
            Left = Left + Label.Width + Spacing
        Next
    End Sub


    Public Sub SetSubReportDataSource(ByVal subReportName As String, ByVal data As DataSet)
        rpt.Subreports.Item(subReportName).SetDataSource(data)
    End Sub

    Private Sub ReleaseMemory()
        If Not IsNothing(rpt) Then
            rpt.Dispose()
            rpt = Nothing
        End If
    End Sub

End Class
