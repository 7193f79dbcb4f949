' Strongly typed wrapper over rptProjectDefinitions.rpt, loaded by ReportClass from the embedded
' resource named in FullResourceName and created by CachedrptProjectDefinitions. Its properties
' reach the layout's five sections and five parameter fields by position, so callers can set
' parameter values without looking fields up by name. Every accessor depends on the order in which
' the .rpt file stores those sections and fields.
Imports CrystalDecisions.CrystalReports.Engine

Public Class rptProjectDefinitions
	Inherits ReportClass

	''' <summary>
	''' ResourceName and FullResourceName are fixed constants; the ReportsGenerator prefix in
	''' FullResourceName is part of the embedded resource's manifest name, so both must change
	''' together with the embedded file's name.
	''' </summary>
	Public Overrides Property ResourceName() As String 
		Get
			Return "rptProjectDefinitions.rpt"
		End Get
		Set 
			' Do nothing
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
      Return "ReportsGenerator.rptProjectDefinitions.rpt"
    End Get
    Set 

    End Set
  End Property

  ''' <summary>
  ''' Sections(0) through Sections(4) back Section1 through Section5; the attributes hide these
  ''' properties from the property grid and from designer serialization.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(0)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(1)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(2)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(3)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section 
    Get
      Return Me.ReportDefinition.Sections(4)
    End Get 
  End Property 

  ''' <summary>
  ''' Parameter accessors index DataDefinition.ParameterFields by position, not by name:
  ''' Parameter_Due_Date is field 0 and Parameter_Version is field 4. If a parameter is added,
  ''' removed or reordered in the .rpt, each accessor from that point on returns a different field.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Due_Date() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_SkipDaysOff() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(1)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Reoccur() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(2)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_DefaulWCID() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(3)
    End Get 
  End Property 

  <Global.System.ComponentModel.Browsable(false), _
  Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
    Get
      ' Parameter_Version sits at 4 here but at other positions in the sibling reports (0 in
      ' rptWorkCode, 2 in rptWeeklyCalendar), so code that sets it on several reports has to go
      ' through each class's own property.
      Return Me.DataDefinition.ParameterFields(4)
    End Get 
  End Property 

End Class
