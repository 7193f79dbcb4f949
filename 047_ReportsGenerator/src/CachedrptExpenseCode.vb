' Supplies rptExpenseCode to the Crystal Reports cache through ICachedReport: CreateReport builds
' a new report on each call, and the other members return fixed answers: caching on, the shared
' default timeout, no shared database logon and no custom cache key.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptExpenseCode
  Inherits Component
  Implements ICachedReport

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements  _
 CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim rpt As rptExpenseCode = New rptExpenseCode
    ' Passes this component's Site to the report, so the report is Nothing-sited whenever the
    ' component itself is unsited.
    rpt.Site = Site
    Return rpt
  End Function


  ''' <summary>
  ''' The empty setters here and below discard every assignment, so each getter's constant always
  ''' holds.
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
