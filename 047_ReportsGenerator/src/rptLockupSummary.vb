''' <summary>
''' Presents another embedded Crystal Reports layout as a typed report and pairs it with a factory
''' component for cached use. Inside rptLockupSummary, ResourceName and FullResourceName fix which
''' layout the base ReportClass uses. Fourteen section accessors and eleven parameter accessors each
''' read one hard-coded zero-based position, so they stay correct only while the layout's order
''' matches. CachedrptLockupSummary implements ICachedReport with fixed answers: cacheable, no
''' shared logon, default timeout, and no custom key. Its CreateReport builds each new
''' rptLockupSummary and passes on the component's Site. No member keeps state beyond what the base
''' classes hold.
''' </summary>
Public Class rptLockupSummary
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' The base constructor does all the setup; this class adds nothing before the layout is used.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' File name of the summary layout. Because assignments are ignored, it stays the same for
    ''' every instance.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptLockupSummary.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed at true; attempts to set it are discarded.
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
    ''' Prefix "ReportsGenerator." plus the ResourceName value. A renamed or relocated embedded file
    ''' needs both strings updated together.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "ReportsGenerator.rptLockupSummary.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
	

''' <summary>
''' Hidden from the property grid and from designer serialization, like every accessor here.
''' Sections(0) is the layout's first section.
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
''' This layout has a page header section at index 4, which neither of the other two reports
''' exposes; every later index depends on it staying in place.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property PageHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(4)
    End Get
End Property

''' <summary>
''' Detail sections 4 to 11 take positions 5 to 11 in the name order 6, 5, 3, then Section3 at 8,
''' then 4, 2, 11. Name digits say nothing about position.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection6() As CrystalDecisions.CrystalReports.Engine.Section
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
Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(7)
    End Get
End Property

''' <summary>
''' Section3 sits between detail sections at index 8, unlike the other two layouts, where the
''' sections named Section3 come later or are absent.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(8)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(9)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(10)
    End Get
End Property

''' <summary>
''' DetailSection11 is at index 11, one of the few accessors whose name digit matches its position,
''' and only by coincidence of this order.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection11() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(11)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(12)
    End Get
End Property

''' <summary>
''' Section5 is the final section, at index 13. With 14 sections, the last valid index is 13, and an
''' out-of-range index fails only when the getter is read.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(13)
    End Get
End Property

''' <summary>
''' Eleven parameter fields at indexes 0 to 10. EndDate comes first here but sits at 1 and 3 in the
''' other two reports.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(0)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(1)
    End Get
End Property

''' <summary>
''' CompanyName is at index 2 here, while the other two layouts put it at 0, so shared code cannot
''' use one index across reports.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(2)
    End Get
End Property

''' <summary>
''' GrpByAcctMgr at 3 and GrpByBillMgr at 4 keep the spelling used by the partial detail report, but
''' each sits one place later than there.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_GrpByAcctMgr() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(3)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_GrpByBillMgr() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(4)
    End Get
End Property

''' <summary>
''' Index 5 here, index 6 in the partial detail report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_OneAcctMgrPerPage() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(5)
    End Get
End Property

''' <summary>
''' The name is used as it stands in the layout, at position 6.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_365Label() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(6)
    End Get
End Property

''' <summary>
''' SortLabel exists only in this report among the three. It occupies index 7 and pushes the fields
''' after it one place further than their counterparts in the partial detail report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_SortLabel() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(7)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(8)
    End Get
End Property

''' <summary>
''' BillingManager at 9 and AccountManager at 10 close the list; in the partial detail report the
''' same pair is at 8 and 9.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_BillingManager() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(9)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_AccountManager() As CrystalDecisions.Shared.IParameterField
    Get
		' Index 10 is the last valid parameter position for this layout.
		Return Me.DataDefinition.ParameterFields(10)
    End Get
End Property


End Class

''' <summary>
''' Designer-visible component, given its toolbox icon through the attribute, that supplies
''' rptLockupSummary instances to the cache.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedrptLockupSummary
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Always reports the report as cacheable; the setter does nothing.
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
    ''' Logon information is never shared between cached copies of this report, whatever a caller
    ''' assigns.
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
    ''' Uses the library's default timeout constant, with no value of its own.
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
    ''' Each call produces a brand-new rptLockupSummary, so no report object is reused through this
    ''' method.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As rptLockupSummary = New rptLockupSummary
        ' Hands the component's Site to the new report. When the component is not sited, that Site
        ' is Nothing and the report is unsited too.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' No custom cache key is supplied, so nothing from the request is added to the key.
        Return Nothing
    End Function
End Class
