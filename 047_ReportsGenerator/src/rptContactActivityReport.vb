' Gives typed access to the embedded contact activity report: eight layout sections and eleven
' parameter fields. The ReportClass base loads the .rpt named by FullResourceName. After that,
' each property reaches into the loaded definition by fixed position, sections through
' ReportDefinition.Sections and parameters through DataDefinition.ParameterFields. Because nothing
' is looked up by name, these indexes must match the order stored in the .rpt file. Adding a
' section or parameter to the layout shifts every later index.
Option Strict On
Option Explicit On


Public Class rptContactActivityReport
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

Public Overrides Property ResourceName() As String
	Get
		' ResourceName is the bare file name. The setter ignores assignments, so the report cannot
		' be redirected to another file at run time.
		Return "rptContactActivityReport.rpt"
	End Get
	Set
		'Do nothing
	End Set
End Property

Public Overrides Property NewGenerator() As Boolean
	Get
		' Always reads True and ignores writes, the same as every other report class in this
		' document.
		Return true
	End Get
	Set
		'Do nothing
	End Set
End Property

Public Overrides Property FullResourceName() As String
	Get
		' Must equal the root namespace prefix plus ResourceName, so renaming the .rpt means
		' updating both strings together.
		Return "ReportsGenerator.rptContactActivityReport.rpt"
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
Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		' ReportHeaderSection1 occupies index 1, so from here on SectionN reads index N rather
		' than N-1. For example, Section2 reads index 2.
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
Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		' Two detail sections at indexes 4 and 5 follow Section3, pushing Section4 to index 6 and
		' Section5 to index 7. Inserting another section in the layout moves these later indexes
		' again.
		Return Me.ReportDefinition.Sections(4)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(5)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(6)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
	Get
		Return Me.ReportDefinition.Sections(7)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
	Get
		' Unlike rptBirthdayList, CompanyName is parameter 0 here and Version is 1. Parameter
		' order is set per report and cannot be assumed from another class.
		Return Me.DataDefinition.ParameterFields(0)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(1)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Contact() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(2)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_SortBy() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(3)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Project() As CrystalDecisions.Shared.IParameterField
	Get
		' Contact and SortBy come before this at 2 and 3, and Project, AssignedBy and Staff follow
		' at 4, 5 and 6. The indexes follow the parameter list in the .rpt, not any grouping by
		' meaning.
		Return Me.DataDefinition.ParameterFields(4)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_AssignedBy() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(5)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_Staff() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(6)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_BeginDate() As CrystalDecisions.Shared.IParameterField
	Get
		' BeginDate and EndDate sit at 7 and 8, ahead of PrintNotes at 9. If the two are swapped
		' in the report file, these properties return each other's field.
		Return Me.DataDefinition.ParameterFields(7)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(8)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_PrintNotes() As CrystalDecisions.Shared.IParameterField
	Get
		Return Me.DataDefinition.ParameterFields(9)
	End Get
End Property

<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
	Get
		' CustomName is the last field at index 10, giving eleven parameters. ParameterFields(10)
		' is valid only while the .rpt defines at least eleven.
		Return Me.DataDefinition.ParameterFields(10)
	End Get
End Property
End Class
