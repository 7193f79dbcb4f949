' Wraps the embedded contact groups report and exposes its seven sections and three parameter
' fields as typed properties. The ReportClass base loads the layout from the resource named in
' FullResourceName. Each property indexes the loaded definition by position, so the layout in the
' .rpt file fixes what it returns. The setters on the three overridden properties discard values,
' so the resource binding stays fixed for the object's lifetime.
Option Strict On
Option Explicit On


Public Class rptContactGroups
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

Public Overrides Property ResourceName() As String
	Get
		Return "rptContactGroups.rpt"
	End Get
	Set
		'Do nothing
	End Set
End Property

Public Overrides Property NewGenerator() As Boolean
	Get
		Return true
	End Get
	Set
		'Do nothing
	End Set
End Property

Public Overrides Property FullResourceName() As String
	Get
		' This string is the namespace prefix joined to ResourceName. Renaming the report file
		' requires changing both strings together.
		Return "ReportsGenerator.rptContactGroups.rpt"
	End Get
	Set
		'Do nothing
	End Set
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(0)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(1)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		' GroupHeaderSection2 at index 2 and GroupFooterSection2 at index 4 bracket Section3 at
		' index 3, so Section4 and Section5 read indexes 5 and 6. Adding a grouping level to the
		' layout inserts further sections and moves these indexes.
		Return Me.ReportDefinition.Sections(2)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(3)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(4)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(5)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(6)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
	Get
		' Version is parameter 0 here, as in rptBirthdayList but not in rptContactActivityReport.
		' PrintByContactGroup is 1 and PrintByCompany is 2, and ParameterFields(2) is valid only
		' while the .rpt keeps at least three parameters.
		Return Me.DataDefinition.ParameterFields(0)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_PrintByContactGroup() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(1)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_PrintByCompany() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(2)
	End Get
End Property
End Class
