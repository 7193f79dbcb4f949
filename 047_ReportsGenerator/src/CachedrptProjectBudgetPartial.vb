''' <summary>
''' Supplies the Crystal Reports caching layer with a factory for rptProjectBudgetPartial documents.
''' Every cache setting is fixed: each property returns a constant and its setter ignores
''' assignments. CreateReport builds a new report that shares this component's Site, and
''' GetCustomizedCacheKey supplies no custom key.
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptProjectBudgetPartial
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Always True, so the caching layer may keep and reuse the reports it creates; assigning a
    ''' value has no effect.
    ''' </summary>
    Public Overridable Overloads Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always False, so database logon info is not shared between cached reports.
    ''' </summary>
    Public Overridable Overloads Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Uses the library's default timeout constant no matter what is assigned.
    ''' </summary>
    Public Overridable Overloads Property [CacheTimeOut]() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property

    Public Overridable Overloads Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim report As rptProjectBudgetPartial = New rptProjectBudgetPartial
        ' Passing the Site gives the new report the same container as this component.
        report.Site = Me.Site
        Return report
    End Function

    Public Overridable Overloads Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing means no customized key is supplied for any request.
        Return Nothing
    End Function

End Class
