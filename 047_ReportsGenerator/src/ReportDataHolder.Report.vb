Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ReportDataHolder
    ''' <summary>The report the holder loaded and fills; see SetReport.</summary>
    Private rpt As ReportDocument
End Class
