' Strongly typed wrapper over rptWeeklyCalendar.rpt, loaded by ReportClass from the embedded
' resource named in FullResourceName and created by CachedrptWeeklyCalendar. It is the largest of
' the report classes, with fourteen section accessors and eight parameter accessors, all fixed to
' positions in the layout. The section names do not follow the positions, so anyone adding, moving
' or removing a section or parameter in the .rpt has to recheck every index after it in this
' class.
Imports CrystalDecisions.CrystalReports.Engine

Public Class rptWeeklyCalendar
	Inherits ReportClass

  ''' <summary>
  ''' ResourceName and FullResourceName return constants and ignore assignments; FullResourceName
  ''' carries the ReportsGenerator prefix used by the embedded resource's manifest name.
  ''' </summary>
  Public Overrides Property ResourceName() As String 
    Get
      Return "rptWeeklyCalendar.rpt"
    End Get
    Set 

    End Set
  End Property

  Public Overrides Property NewGenerator() As Boolean 
    Get
      Return True
    End Get
    Set

    End Set
  End Property

  Public Overrides Property FullResourceName() As String 
    Get
      Return "ReportsGenerator.rptWeeklyCalendar.rpt"
    End Get
    Set 

    End Set
  End Property

  ''' <summary>
  ''' Section1 is Sections(0). The attributes on every accessor here hide it from the property grid
  ''' and keep the designer from writing it into generated code.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(0)
    End Get 
  End Property 

  ''' <summary>
  ''' ReportHeaderSection1 is Sections(1), which pushes Section2 to position 2 and Section3 to
  ''' position 4 rather than to the positions their numbers suggest.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(1)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(2)
    End Get 
  End Property 

  ''' <summary>
  ''' GroupHeaderSection1 is Sections(3) and GroupFooterSection1 is Sections(11); the accessors
  ''' declared between them cover positions 4 to 10.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(3)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(4)
    End Get 
  End Property 

  ''' <summary>
  ''' The detail-section numbers do not match their order: positions 5 to 10 are DetailSection3, 4,
  ''' 6, 1, 5 and 2, so DetailSection1, for example, is Sections(8), not Sections(5). Look up the
  ''' index; never derive it from the name.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(5)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection4() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(6)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection6() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(7)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(8)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection5() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(9)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(10)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(11)
    End Get 
  End Property 

  ''' <summary>
  ''' Section4 and Section5 are the last two positions, 12 and 13; there are fourteen sections in
  ''' all, so Sections(13) is the highest index any accessor uses.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(12)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(13)
    End Get 
  End Property 

  ''' <summary>
  ''' Parameter fields are read by zero-based position in DataDefinition.ParameterFields: StartDate
  ''' 0, EndDate 1, Version 2, CompanyName 3, Employee 4, Type 5, IncludeChecklist 6, CustomName 7.
  ''' After a layout change, a value set through an accessor that was not updated goes into a
  ''' different prompt, so keep this list in step with the .rpt.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_StartDate() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.Shared.IParameterField
      Get
         Return Me.DataDefinition.ParameterFields(1)
      End Get
   End Property

   ''' <summary>
   ''' Parameter_Version is position 2 here, unlike position 0 in rptSetupListSummary and
   ''' rptWorkCode and position 4 in rptProjectDefinitions.
   ''' </summary>
   <Global.System.ComponentModel.Browsable(false), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
      Get
         Return Me.DataDefinition.ParameterFields(2)
      End Get
   End Property     

  ''' <summary>
  ''' Unlike the sections, the parameter accessors are declared in index order, 0 through 7, so a
  ''' parameter appended to the end of the .rpt's list would sit at ParameterFields(8).
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(3)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Employee() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(4)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Type() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(5)
    End Get 
  End Property 

  ''' <summary>
  ''' Parameter_IncludeChecklist is position 6. Its value type comes from the .rpt, since this
  ''' accessor only returns the field as IParameterField.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_IncludeChecklist() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(6)
    End Get 
  End Property 

  ''' <summary>
  ''' Parameter_CustomName, at position 7, is the last field any accessor here reads.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(7)
    End Get 
  End Property 

End Class
