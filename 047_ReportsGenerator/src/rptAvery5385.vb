''' <summary>
''' Binds an embedded Crystal Reports layout to a typed ReportClass. It returns fixed .rpt resource
''' names for the base engine and exposes the first five sections of the definition by position. All
''' resource setters ignore their input, so the class always points at this layout.
''' </summary>
Public Class rptAvery5385
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Only invokes the base constructor; the overridden resource properties determine which layout
    ''' is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Short .rpt file name; the setter throws away whatever is assigned.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptAvery5385.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed True; assignments are ignored.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Manifest name including the ReportsGenerator namespace; it must match the embedded resource
    ''' exactly, so renaming the file or namespace needs a matching edit here.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "ReportsGenerator.rptAvery5385.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designers and property grids; the value comes from the loaded report definition
    ''' each time it is read.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), _
       Global.System.ComponentModel.DesignerSerializationVisibility( _
          Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
       Global.System.ComponentModel.DesignerSerializationVisibility( _
          Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
       Global.System.ComponentModel.DesignerSerializationVisibility( _
          Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), _
       Global.System.ComponentModel.DesignerSerializationVisibility( _
          Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    ''' <summary>
    ''' Section5 is Sections(4) because indexing is zero-based and follows layout order; changes to
    ''' the section structure of the .rpt alter what each property returns.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), _
       Global.System.ComponentModel.DesignerSerializationVisibility( _
          Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class
