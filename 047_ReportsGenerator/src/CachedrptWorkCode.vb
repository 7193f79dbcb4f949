' Exposes rptWorkCode to the Crystal Reports cache through ICachedReport: a fresh report comes
' from each CreateReport call, while the other members return constants that turn caching on, use
' the shared default timeout, keep logon unshared and add no custom key.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptWorkCode
  Inherits Component
  Implements ICachedReport

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements  _
 CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim rpt As rptWorkCode = New rptWorkCode
    ' The report shares this component's Site, so it is unsited whenever the component is.
    rpt.Site = Site
    Return rpt
  End Function


  ''' <summary>
  ''' Each setter in this class is empty, so assigning a property leaves its getter's constant in
  ''' force.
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
