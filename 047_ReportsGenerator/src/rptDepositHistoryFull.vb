''' <summary>
''' Wraps one Crystal Reports layout, embedded in the assembly, as a typed report object. The
''' resource-name overrides tell the base ReportClass which layout to use, and every other member is
''' a read-only shortcut into that loaded layout. Section accessors read ReportDefinition.Sections
''' and parameter accessors read DataDefinition.ParameterFields, each at a hard-coded zero-based
''' position. They return the intended item only while the layout keeps the same section and
''' parameter order. The class holds no state of its own; every value comes from the base class.
''' </summary>
Public Class rptDepositHistoryFull
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Adds nothing to the base constructor, because the layout is identified only through the
    ''' resource-name overrides below.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Short file name of the layout. The setter discards any assigned value, so the name cannot be
    ''' changed at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptDepositHistoryFull.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always true, and assignments are ignored, so no caller can switch this flag off for this
    ''' report.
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
    ''' Namespace-qualified resource name: the prefix "ReportsGenerator." followed by the file name
    ''' that ResourceName returns. If the embedded file is renamed or moved to another namespace,
    ''' this string must change with it.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "ReportsGenerator.rptDepositHistoryFull.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
	

''' <summary>
''' Both attributes hide the section object from the property grid and from designer code
''' serialization, so it is reached only in code. The same pair guards every accessor in this class.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		' Index 0 is the first section in the layout's own order. Thirteen accessors cover indexes
		' 0 to 12, so adding, removing or reordering sections in the .rpt shifts every index after
		' the change.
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
''' The digit in a section's name is not its position. GroupHeaderSection1 is at index 4,
''' GroupHeaderSection3 at 5 and GroupHeaderSection2 at 6, and the group footers follow at 8 to 10
''' in the order 2, 3, 1.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(4)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(5)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(6)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(7)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(8)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(9)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(10)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(11)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
		Return Me.ReportDefinition.Sections(12)
    End Get
End Property

''' <summary>
''' These accessors return parameter field definitions, not values, and they are positional like the
''' sections: seven fields at indexes 0 to 6.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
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
''' StartDate is at index 2 and EndDate at 3. EndDate moves to index 1 and index 0 in the other two
''' reports in this document, so code shared across reports cannot rely on one index.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_StartDate() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(2)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(3)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_TitleInFooter() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(4)
    End Get
End Property

''' <summary>
''' The spelling here is GroupByAcctMgr, while the other reports use GrpByAcctMgr, so any name-based
''' lookup must match this exact form for this report.
''' </summary>
<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_GroupByAcctMgr() As CrystalDecisions.Shared.IParameterField
    Get
		Return Me.DataDefinition.ParameterFields(5)
    End Get
End Property

<System.ComponentModel.BrowsableAttribute(false), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
    Get
		' CustomName is the last field, at index 6. A parameter inserted before it in the layout
		' would push it to 7, and this getter would then return the new field.
		Return Me.DataDefinition.ParameterFields(6)
    End Get
End Property


End Class
