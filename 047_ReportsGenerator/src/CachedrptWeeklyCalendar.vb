' Supplies rptWeeklyCalendar to the Crystal Reports cache through ICachedReport: CreateReport
' makes a new report for each call, and the other members answer with constants: cacheable, the
' shared default timeout, database logon not shared and no custom cache key.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptWeeklyCalendar
  Inherits Component
  Implements ICachedReport

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements  _
 CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim rpt As rptWeeklyCalendar = New rptWeeklyCalendar
    ' Gives the report the same Site as this component, which is Nothing outside a designer
    ' container.
    rpt.Site = Site
    Return rpt
  End Function


  ''' <summary>
  ''' The empty setters here and below ignore every assignment, so these values cannot be changed at
  ''' run time.
  ''' </summary>
  Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
    Get
      Return True
    End Get
    Set
    End Set
  End Property

  Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
    Get
      Return CachedReportConstants.DEFAULT_TIMEOUT
    End Get
    Set
    End Set
  End Property

  Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
    Get
      Return False
    End Get
    Set
    End Set
  End Property

  Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String _
                      Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
    Return Nothing
  End Function

End Class
