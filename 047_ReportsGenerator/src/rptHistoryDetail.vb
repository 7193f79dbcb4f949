' Wraps the embedded rptHistoryDetail layout as a typed report and adds a component that supplies
' instances of it to a report cache. The report class fixes its resource names, then maps thirteen
' layout sections and fourteen parameter fields to named properties purely by index, so the
' properties are only correct while the .rpt keeps that exact order. Callers fill parameters
' through these properties before running the report; the sections let them reach individual
' bands. CachedrptHistoryDetail implements ICachedReport with constant settings and a CreateReport
' that returns a fresh report carrying the component's Site.
Option Strict Off
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
'''  Implementation of rptHistoryDetail.
'''  It is uniquely associated with a .rpt file
'''</summary>

Public Class rptHistoryDetail
Inherits ReportClass

  ''' <summary>
  ''' Assignments are ignored, keeping the short resource name in step with the embedded
  ''' rptHistoryDetail.rpt; it and FullResourceName must change together.
  ''' </summary>
  Public Overrides Property ResourceName() As String
    Get
      Return "rptHistoryDetail.rpt"
    End Get
    Set
      ' Do nothing
    End Set
  End Property

  ''' <summary>
  ''' Fixed at True; like the resource-name setters, the setter discards whatever is assigned.
  ''' </summary>
  Public  Overrides Property NewGenerator() As Boolean
    Get
      return true
    End Get
    Set
      ' do nothing
    End Set
  End Property

  Public Overrides Property FullResourceName() As String
    Get
      ' The namespace-qualified name must equal the embedded resource's manifest name, otherwise
      ' the layout cannot be loaded.
      Return "ReportsGenerator.rptHistoryDetail.rpt"
    End Get
    Set
      ' Do nothing
    End Set
  End Property

  ''' <summary>
  ''' Each accessor is kept out of property grids and designer serialization and returns
  ''' ReportDefinition.Sections at a fixed index, 0 to 12 across thirteen sections; adding, removing
  ''' or moving a band in the .rpt shifts every later index.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(0)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(1)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(2)
    End Get
  End Property

  ''' <summary>
  ''' Group headers sit at indexes 3 to 6 as GroupHeaderSection1, 2, 3 and 5, and the footers at 8
  ''' to 10 run in reverse (GroupFooterSection3 at 8, GroupFooterSection1 at 10), mirroring the
  ''' nesting; there is no GroupHeaderSection4 here, so the numbers in the names are not positions.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(3)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(4)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(5)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupHeaderSection5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(6)
    End Get
  End Property

  ''' <summary>
  ''' Section3 at index 7 is the single band between the last group header (6) and the first group
  ''' footer (8).
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(7)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(8)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(9)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(10)
    End Get
  End Property

  ''' <summary>
  ''' Section4 and Section5 take the last two positions, 11 and 12.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(11)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(12)
    End Get
  End Property

  ''' <summary>
  ''' Fourteen parameter fields are read by position, 0 to 13, starting with SortBy; supplying a
  ''' value through the wrong property feeds it to whatever field the .rpt holds at that slot.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_SortBy() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get
  End Property

  ''' <summary>
  ''' StartDate and EndDate occupy slots 1 and 2; these accessors only return the field object and
  ''' do no checking of the value type or of the dates' order.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_StartDate() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(1)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_EndDate() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(2)
    End Get
  End Property

  ''' <summary>
  ''' CompanyName at 3 and Company at 5 are separate fields, so each needs its own value.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_CompanyName() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(3)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_AcctMgr() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(4)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Company() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(5)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Year() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(6)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_ProjMgr() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(7)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_AssignedStaff() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(8)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_ProjName() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(9)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Version() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(10)
    End Get
  End Property

  ''' <summary>
  ''' IncludeChecklist and CustomName are fields 11 and 12 here but 0 and 1 in
  ''' rptDueDateWorkListSub, so a shared routine cannot set them by one index across both reports.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_IncludeChecklist() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(11)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_CustomName() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(12)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_BillingMgr() As IParameterField
    Get
      ' BillingMgr is the last field, index 13, appended after CustomName instead of sitting
      ' beside the other manager fields.
      Return Me.DataDefinition.ParameterFields(13)
    End Get
  End Property

End Class

''' <summary>
''' Cache-facing factory for rptHistoryDetail: it holds no state and its setters ignore assigned
''' values.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedrptHistoryDetail
    Inherits Component
    Implements ICachedReport

    Public Overridable Property IsCacheable As Boolean _
      Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' Fixed at False, telling the cache not to share database logon information for this report.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
      Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
        End Set
    End Property

    Public Overridable Property CacheTimeOut As TimeSpan _
      Implements ICachedReport.CacheTimeOut
        Get
            ' Uses the shared default, so this report expires on the same schedule as the other
            ' wrappers here.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument _
      Implements ICachedReport.CreateReport
        Dim rpt As rptHistoryDetail = New rptHistoryDetail
        ' The fresh report takes the component's Site so it joins the same container; an unsited
        ' component yields an unsited report.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String _
      Implements ICachedReport.GetCustomizedCacheKey
        ' The default is to return Nothing, which means to
        ' use the default caching scheme.  However, you
        ' may supply your own custom key here ..
        Return Nothing
    End Function

End Class
