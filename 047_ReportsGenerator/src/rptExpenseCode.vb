' Strongly typed wrapper over the rptExpenseCode.rpt layout, which ReportClass loads from the
' embedded resource named by FullResourceName; CachedrptExpenseCode creates its instances. The
' Section properties give code direct access to the layout's five sections by position, and the
' class declares no parameter accessors.
Imports CrystalDecisions.CrystalReports.Engine

Public Class rptExpenseCode
    Inherits ReportClass

    ''' <summary>
    ''' Both resource-name setters are empty, so the names returned are fixed; FullResourceName has
    ''' to equal the manifest name under which the .rpt is embedded, ReportsGenerator prefix
    ''' included.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptExpenseCode.rpt"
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
            Return "ReportsGenerator.rptExpenseCode.rpt"
        End Get
        Set

        End Set
    End Property

    ''' <summary>
    ''' Each Section property reads Sections by zero-based position, so Section1 is Sections(0) and
    ''' Section5 is Sections(4); adding, removing or reordering sections in the .rpt shifts what
    ''' these return. The attributes keep them out of the property grid and out of
    ''' designer-generated code.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

End Class
