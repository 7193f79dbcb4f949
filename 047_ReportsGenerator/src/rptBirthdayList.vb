' Gives typed access to the embedded birthday list report: six layout sections and four parameter
' fields. The ReportClass base loads the .rpt named by FullResourceName. The section and parameter
' properties then index into the loaded ReportDefinition and DataDefinition by fixed position
' rather than by name, so they line up only while the report file keeps its current order.
Option Strict On
Option Explicit On


Public Class rptBirthdayList
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

Public Overrides Property ResourceName() As String
	Get
		Return "rptBirthdayList.rpt"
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

''' <summary>
''' FullResourceName is the root namespace "ReportsGenerator" joined to ResourceName. If the .rpt
''' file is renamed or the project namespace changes, both strings must change together so they keep
''' naming the same embedded file.
''' </summary>
Public Overrides Property FullResourceName() As String
	Get
		Return "ReportsGenerator.rptBirthdayList.rpt"
	End Get
	Set
		'Do nothing
	End Set
End Property

''' <summary>
''' Browsable(False) keeps these members out of the designer's property grid, and Hidden stops the
''' designer from serializing them. They are reachable only from code.
''' </summary>
<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(0)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		' ReportHeaderSection1 sits at index 1, between Section1 and Section2, so from here on the
		' SectionN number equals its index: Section2 reads index 2 and Section5 reads index 5.
		Return Me.ReportDefinition.Sections(1)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
	Get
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
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(4)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(5)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
	Get
		' Parameter properties read ParameterFields by position: Version 0, Month 1, CompanyName
		' 2, CustomName 3. Other report classes here order the same names differently, so no index
		' can be copied between them.
		Return Me.DataDefinition.ParameterFields(0)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Month() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(1)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(2)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(3)
	End Get
End Property
End Class
