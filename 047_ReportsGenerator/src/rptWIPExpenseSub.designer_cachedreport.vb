''' <summary>
''' Lets the Crystal Reports caching layer create rptWIPExpenseSub reports when it needs them,
''' reporting a fixed cache policy through its properties and building a fresh report in
''' CreateReport that is attached to this component's site.
''' </summary>
<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptWIPExpenseSub
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport

#Region "Constructors"
Public Sub New()
  MyBase.New
End Sub

''' <summary>
''' The setter discards its value, so the report stays cacheable whatever a caller assigns.
''' </summary>
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
  Get
    Return True
  End Get
  Set(ByVal Value As Boolean)
    'do nothing
  End Set
End Property

''' <summary>
''' Fixed at False, so database logon details are not shared through the cache, and assignments are
''' ignored.
''' </summary>
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
  Get
    Return false
  End Get
  Set(ByVal Value As Boolean)
    'do nothing
  End Set
End Property

Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
  Get
    Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
  End Get
  Set(ByVal Value As System.TimeSpan)
    'do nothing
  End Set
End Property

Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim tempReport As New rptWIPExpenseSub
    ' Passing this component's Site on places the new report in the same container as this
    ' wrapper.
    tempReport.Site = Me.Site
    Return tempReport
End Function

Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
    Dim key As String = Nothing
    Return key
End Function
#End Region


End Class
