' Wraps a Crystal Reports layout embedded as a resource so it can be loaded and its sections
' reached through typed members. The ReportClass base loads the .rpt named by FullResourceName.
' Each SectionN property then returns one section of the loaded ReportDefinition by its position,
' so the section order stored in the layout fixes what each property returns.
Option Strict On
Option Explicit On


Public Class rptAltContactSubReport
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

''' <summary>
''' The setter discards the value, so this object always binds to this one report file and a caller
''' cannot point it at another.
''' </summary>
Public Overrides Property ResourceName() As String
	Get
		Return "rptAltContactSubReport.rpt"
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
		Return "ReportsGenerator.rptAltContactSubReport.rpt"
	End Get
	Set
		'Do nothing
	End Set
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		' Positions are zero-based: Section1 reads index 0 and Section5 reads index 4. Removing or
		' reordering sections in the layout silently shifts what these properties return.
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
Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(2)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(3)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(4)
	End Get
End Property
End Class
