' Lets the Crystal Reports cache obtain rptProjectDefinitions through ICachedReport. CreateReport
' returns a fresh report per call, while the remaining members hard-code caching on, the shared
' default timeout, unshared database logon and no custom key.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptProjectDefinitions
	Inherits Component
	Implements ICachedReport

	Public Sub New()
		MyBase.New
   End Sub

   Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument  Implements  _
		CrystalDecisions.ReportSource.ICachedReport.CreateReport
      Dim rpt As rptProjectDefinitions = New rptProjectDefinitions
		' The new report takes this component's Site, or Nothing if the component is not sited.
		rpt.Site = Me.Site
		Return rpt
	End Function


	''' <summary>
	''' Assignments to this and the other properties are dropped by their empty setters.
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
