' Wraps an embedded Crystal Reports layout in a typed report class and pairs it with a component
' that hands new instances to a report cache. rptDueDateWorkListSub names its embedded .rpt
' resource and exposes the layout's eight sections and two parameter fields by fixed position, so
' every accessor depends on the order stored in the .rpt. CachedrptDueDateWorkListSub implements
' ICachedReport: CreateReport builds a fresh rptDueDateWorkListSub carrying the component's Site,
' and the other members return constants for the cache to read. Option Strict Off lets late-bound
' calls and implicit narrowing compile in this file.
Option Strict Off
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
'''  Implementation of rptDueDateWorkListSub.
'''  It is uniquely associated with a .rpt file
'''</summary>

Public Class rptDueDateWorkListSub
Inherits ReportClass

  ''' <summary>
  ''' The setter discards any assigned value, so the name stays tied to the .rpt embedded with this
  ''' class; renaming that file means changing this string and FullResourceName together.
  ''' </summary>
  Public Overrides Property ResourceName() As String
    Get
      Return "rptDueDateWorkListSub.rpt"
    End Get
    Set
      ' Do nothing
    End Set
  End Property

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
      ' The "ReportsGenerator." prefix has to match the manifest resource name under which the
      ' .rpt is embedded, or the layout cannot be located when the report loads.
      Return "ReportsGenerator.rptDueDateWorkListSub.rpt"
    End Get
    Set
      ' Do nothing
    End Set
  End Property

  ''' <summary>
  ''' Each section accessor is hidden from property grids and from designer serialization, and
  ''' indexes ReportDefinition.Sections by position; if sections are added or reordered in the .rpt,
  ''' every accessor after the change returns a different section than its name suggests.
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

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(3)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property CheckListSection() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' CheckListSection is position 4 of the eight sections (indexes 0 to 7), so it only means
      ' the checklist band while the layout keeps that order.
      Return Me.ReportDefinition.Sections(4)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(5)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(6)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(7)
    End Get
  End Property

  ''' <summary>
  ''' Parameters are read by position as well: IncludeCheckList is field 0 and CustomName field 1
  ''' here, whereas rptHistoryDetail holds the same-named fields at 11 and 12, so values must be set
  ''' through each report's own property rather than one shared index.
  ''' </summary>
  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_IncludeCheckList() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get
  End Property

  <Browsable(false)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_CustomName() As IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(1)
    End Get
  End Property

End Class

''' <summary>
''' Holds no state of its own: each property getter returns a constant and each setter ignores the
''' assigned value.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedrptDueDateWorkListSub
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
            ' The timeout comes from the shared constant, so changing
            ' CachedReportConstants.DEFAULT_TIMEOUT changes it for all three cached wrappers in
            ' these files at once.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument _
      Implements ICachedReport.CreateReport
        Dim rpt As rptDueDateWorkListSub = New rptDueDateWorkListSub
        ' Passing on Site gives the new report the same container as this component; when the
        ' component is unsited, Nothing is copied and the report stays unsited too.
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
