''' <summary>
''' Supplies rptWIPReconciliationSummary reports to the Crystal Reports cache through ICachedReport
''' with a fixed policy: cacheable, no shared logon, and the library's default timeout.
''' </summary>
<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptWIPReconciliationSummary
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport

#Region "Constructors"
Public Sub New()
  MyBase.New
End Sub

Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
  Get
    Return True
  End Get
  Set(ByVal Value As Boolean)
    'do nothing
  End Set
End Property

Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
  Get
    Return false
  End Get
  Set(ByVal Value As Boolean)
    'do nothing
  End Set
End Property

''' <summary>
''' Always returns the library's default timeout, and the setter does nothing, so a different
''' timeout has to be coded into this getter.
''' </summary>
Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
  Get
    Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
  End Get
  Set(ByVal Value As System.TimeSpan)
    'do nothing
  End Set
End Property

Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
' Each call builds a new report object, so callers never get a shared instance from this method.
Dim tempReport As New rptWIPReconciliationSummary
    tempReport.Site = Me.Site
    Return tempReport
End Function

Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
    ' The key stays Nothing, so this method supplies no request-specific cache key and does not
    ' tell requests apart.
    Dim key As String = Nothing
    Return key
End Function
#End Region


End Class
