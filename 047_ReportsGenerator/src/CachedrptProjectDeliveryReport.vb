Imports System.ComponentModel
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptProjectDeliveryReport
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' Each setter here discards its value, so assigning to IsCacheable, ShareDBLogonInfo or
    ''' CacheTimeOut has no effect.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            'Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim report As New rptProjectDeliveryReport
        ' Each call returns a fresh report that shares this component's Site. Site is Nothing when
        ' the component is not sited.
        report.Site = Site
        Return report
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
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
