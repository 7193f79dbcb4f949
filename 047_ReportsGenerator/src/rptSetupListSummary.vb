' Strongly typed wrapper over rptSetupListSummary.rpt, loaded by ReportClass from the embedded
' resource in FullResourceName and created by CachedrptSetupListSummary. It exposes five sections
' and a single parameter field, each by its position in the layout.
Imports CrystalDecisions.CrystalReports.Engine

Public Class rptSetupListSummary
	Inherits ReportClass

   Public Overrides Property ResourceName() As String 
      Get
         Return "rptSetupListSummary.rpt"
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

  ''' <summary>
  ''' FullResourceName has to equal the manifest name of the embedded .rpt; the empty setter keeps
  ''' it constant.
  ''' </summary>
  Public Overrides Property FullResourceName() As String 
    Get
      Return "ReportsGenerator.rptSetupListSummary.rpt"
    End Get
    Set 

    End Set
  End Property

   ''' <summary>
   ''' Sections are read by zero-based index, so changing the section order in the .rpt changes
   ''' which section each property returns.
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

   ''' <summary>
   ''' DetailSection2 breaks the SectionN naming: it is Sections(2), the third section, and no
   ''' Section3 exists, so Section4 and Section5 still map to positions 3 and 4.
   ''' </summary>
   <Global.System.ComponentModel.Browsable(false), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section 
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
  ''' Parameter_Version is the only parameter field, at position 0; if another parameter is inserted
  ''' ahead of it in the .rpt, this property returns that one instead.
  ''' </summary>
  <Global.System.ComponentModel.Browsable(false), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
      Get
         Return Me.DataDefinition.ParameterFields(0)
      End Get
   End Property                     

End Class
