Imports System.ComponentModel
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedrptProjectBudgetSummary
Inherits Component
Implements ICachedReport

    ''' <summary>
    ''' These three setters discard the assigned value. The wrapper is therefore always cacheable,
    ''' never shares logon info, and always uses the default timeout.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim report As rptProjectBudgetSummary = New rptProjectBudgetSummary()
        ' Each call builds a new report instance that takes this component's Site. Site is Nothing
        ' when the component is not sited.
        report.Site = Me.Site
        Return report
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        'The key is the string that is returned
        'from RequestContext.ToString() by default.
        'This behavior can be customized here.
        '
        'For example, if the report should be
        'cached on a per-user basis, the key could
        'incorporate the user name like this:
        'key = request.ToString() + ";" + <User>
        Return key
    End Function
End Class
