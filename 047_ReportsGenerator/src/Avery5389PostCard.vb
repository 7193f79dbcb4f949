' Ties the layout resource Avery5389PostCard.rpt to a typed report class and wraps that class in a
' component a report cache can drive. The report class returns fixed resource names, ignores
' assignments to its overridden properties, and exposes five sections and one parameter field by
' position. The wrapper builds a fresh report on each CreateReport call, passes on its own Site,
' and reports fixed cache settings.
Option Explicit On
Option Strict On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

Public Class Avery5389PostCard
    Inherits ReportClass

    Public Sub New()
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            Return "Avery5389PostCard.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Namespace-qualified name used to find the layout among the assembly's resources; renaming
    ''' the .rpt or the root namespace means this string has to change with it.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "ReportsGenerator.Avery5389PostCard.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Section1 to Section5 read ReportDefinition.Sections at indexes 0 to 4, so the layout must
    ''' keep at least five sections in that order; the attributes hide these properties from the
    ''' property grid and from designer serialization.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property


    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property


    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property


    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property


    ''' <summary>
    ''' Reads position 0 of the layout's parameter list, so reordering parameters in the .rpt
    ''' changes which field this returns.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Parameter_PrintBy() As CrystalDecisions.[Shared].IParameterField
        Get
            Return DataDefinition.ParameterFields(0)
        End Get
    End Property

End Class

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.[Shared].ExportOptions), "report.bmp")> _
Public Class CachedAvery5389PostCard
    Inherits System.ComponentModel.Component
    Implements ICachedReport

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each cache setting is a constant: the getter returns a fixed value and the setter discards
    ''' its argument.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)

        End Set
    End Property

    ''' <summary>
    ''' A new report object is made on every call; copying Site puts it in this component's
    ''' container, and Site stays Nothing when the component is unsited.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New Avery5389PostCard()
        rpt.Site = Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request is ignored and Nothing is returned, so no request-specific cache key is offered.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Return Nothing
    End Function

End Class
