' Hands rptSetupListSummary to the Crystal Reports cache via ICachedReport: each CreateReport call
' builds a new report, and every other member returns a constant, enabling caching with the shared
' default timeout, no shared logon and no custom cache key.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptSetupListSummary
	Inherits Component
	Implements ICachedReport

	Public Sub New()
		MyBase.New
   End Sub

   Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument  Implements  _
		CrystalDecisions.ReportSource.ICachedReport.CreateReport
      Dim rpt As rptSetupListSummary = New rptSetupListSummary
		' Copies this component's Site onto the report; an unsited component leaves it Nothing.
		rpt.Site = Me.Site
		Return rpt
	End Function


	''' <summary>
	''' Setting IsCacheable, CacheTimeOut or ShareDBLogonInfo has no effect because their setters
	''' are empty.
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
