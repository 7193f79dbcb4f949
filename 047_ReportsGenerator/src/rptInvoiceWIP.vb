Option Strict Off
Option Explicit On

''' <summary>
''' Typed wrapper over rptInvoiceWIP.rpt. Its parameters differ from the subreports: Version, Client
''' and InvoiceNumber at indices 0 to 2, with no font or amount settings. Indices follow the order
''' in the report, so reordering parameters there changes what each accessor returns.
''' </summary>
Public Class rptInvoiceWIP
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
    ''' <summary>
    ''' Adds nothing to the base constructor, so all setup comes from ReportClass together with the
    ''' fixed names returned by the overridden properties below.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            ' The setter discards any value, so this short file name stays fixed for every
            ' instance. FullResourceName behaves the same way.
            Return "rptInvoiceWIP.rpt"
        End Get

        Set(ByVal value As String)
            'do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always reports True. Assignments are dropped, so no caller can switch this flag off
            ' for this report.
            Return True
        End Get

        Set(ByVal value As Boolean)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Must match the embedded resource name under the ReportsGenerator namespace. Assignments are
    ''' ignored.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Must change together with ResourceName if the .rpt file is renamed. The namespace
            ' prefix is part of this string, so it is not derived from ResourceName.
            Return "ReportsGenerator.rptInvoiceWIP.rpt"
        End Get

        Set(ByVal value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the property grid and designer serialization. Each call reads from the loaded
    ''' report.
    ''' </summary>
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are looked up by position on every call, not cached. If the report's
            ' section order changes, Section1 silently returns a different section. No bounds
            ' check is made here.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 1, directly after Section1. The numbering in the property names matches the
            ' positions only for Section1 through Section3.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 2. Together with Section1 and Section2, these precede the two detail
            ' sections.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' DetailSection2 (3) and DetailSection3 (4) lie between Section3 (2) and Section4 (5).
            ' Section5 holds the highest index exposed, 6.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 4, the second of the two consecutive detail sections. Inserting a section
            ' in the report before this one shifts every later accessor by one.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 5, not 3 as the name might suggest, because the two detail sections sit in
            ' between.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _ 
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 6, the last section any accessor here reaches. Any sections beyond it are
            ' reachable only through ReportDefinition.Sections directly.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
        Get
            ' Returns the field object itself, so callers set the Version value through it.
            ' Nothing here validates the value or its type.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_Client() As CrystalDecisions.Shared.IParameterField
        Get
            ' Position 1, the Client parameter. It is looked up afresh on each read, like the
            ' sections.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_InvoiceNumber() As CrystalDecisions.Shared.IParameterField
        Get
            ' Position 2, the last parameter accessor. Any further parameter added to the report
            ' would need to be read through DataDefinition.ParameterFields directly.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

End Class
