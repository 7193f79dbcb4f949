''' <summary>
''' Exposes an embedded Crystal Reports layout as a typed report class, together with a component
''' that hands out new instances of it to the report caching machinery. The report class names its
''' layout through fixed resource strings. It reaches twelve sections and ten parameter fields by
''' fixed zero-based position, so every accessor depends on the layout's current order.
''' CachedrptLockupPartialDetail implements ICachedReport. Its settings are fixed: caching on,
''' database logon not shared, the library's default timeout, and no custom cache key. CreateReport
''' is the only place it builds a report, and each call gives a fresh rptLockupPartialDetail
''' carrying the component's Site.
''' </summary>
Public Class rptLockupPartialDetail
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Only the base constructor runs; which layout is used depends entirely on the two
    ''' resource-name properties below.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Bare file name of the layout. Assignments are dropped, so this value is fixed for every
    ''' instance.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptLockupPartialDetail.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed at true, and the setter ignores assignments.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    ''' <summary>
    ''' Resource name in the form "ReportsGenerator." plus the ResourceName value. Both strings have
    ''' to move together if the embedded file is renamed.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "ReportsGenerator.rptLockupPartialDetail.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
	

''' <summary>
''' Kept out of the property grid and out of designer serialization, so sections are reached only
''' through code. Index 0 is the first section of the layout.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(0)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property ReportHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(1)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property ReportHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(2)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(3)
    End Get
End Property

''' <summary>
''' Six detail sections take indexes 4 to 9, but their names run 3, 2, 5, 6, 7, 8. Pick a section by
''' accessor, not by the number in its name.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(4)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(5)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(6)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection6() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(7)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection7() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(8)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection8() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(9)
    End Get
End Property

''' <summary>
''' Section4 and Section5 occupy the final positions, 10 and 11. An index beyond the end of Sections
''' fails only when this getter is read.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(10)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(11)
    End Get
End Property

''' <summary>
''' Ten parameter field definitions, at indexes 0 to 9. CompanyName is first here as in the deposit
''' report, but it sits at index 2 in the summary report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(0)
    End Get
End Property

''' <summary>
''' EndDate is at index 1 here, at 3 in the deposit report and at 0 in the summary report. The same
''' parameter name maps to a different position in each layout.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(1)
    End Get
End Property

''' <summary>
''' GrpByAcctMgr at 2 and GrpByBillMgr at 3 are adjacent here, but they sit at 3 and 4 in the
''' summary report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_GrpByAcctMgr() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(2)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_GrpByBillMgr() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(3)
    End Get
End Property

''' <summary>
''' The name is kept exactly as it appears in the layout. It is field 4 here and field 6 in the
''' summary report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_365Label() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(4)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(5)
    End Get
End Property

''' <summary>
''' Index 6 here and index 5 in the summary report. Reordering the layout's parameters changes which
''' field this returns.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_OneAcctMgrPerPage() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(6)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(7)
    End Get
End Property

''' <summary>
''' BillingManager at 8 and AccountManager at 9 are the last two fields; in the summary report they
''' shift up one place to 9 and 10.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_BillingManager() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(8)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_AccountManager() As CrystalDecisions.Shared.IParameterField
    Get
		' Highest parameter index in this layout. A parameter removed from the .rpt would leave
		' this getter indexing past the end.
		Return Me.DataDefinition.ParameterFields(9)
    End Get
End Property


End Class

''' <summary>
''' A Component, so it can be sited in a designer container. The toolbox bitmap attribute only sets
''' its designer icon, taken from the Crystal ExportOptions type's resources.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptLockupPartialDetail
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Always true, telling the caching layer that reports from this component may be cached.
    ''' Setting it has no effect.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always false, so logon information is not shared between cached instances. Assignments are
    ''' ignored.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns the library's default cache timeout constant; there is no per-report override, and
    ''' the setter ignores assignments.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds a new report object on every call rather than handing back a stored one.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As rptLockupPartialDetail = New rptLockupPartialDetail
        ' Copies this component's Site, which is Nothing when the component is not sited, so the
        ' new report shares the same container context.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing supplies no custom key, so this component adds nothing of the request
        ' to the cache key.
        Return Nothing
    End Function
End Class
