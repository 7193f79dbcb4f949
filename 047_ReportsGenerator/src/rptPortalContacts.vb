''' <summary>
''' Sections and parameters below are looked up by position in the .rpt, so each property is correct
''' only while the report file keeps the order these indexes assume.
''' </summary>
Public Class rptPortalContacts
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Gets the value of the resource name property associated with this class, which 
    ''' holds the .rpt file name.
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' A string value that indicates the report .rpt file name.
    ''' </returns>
    Public Overrides Property ResourceName() As String
        Get
            ' The setter ignores assignments, so this always returns the fixed .rpt file name.
            Return "rptPortalContacts.rpt"
        End Get

        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Gets the value that indicates if the cell definitions of the sections 
    ''' will generate fields.
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' A boolean value that indicates if the cell definitions of the sections 
    ''' will generate  fields.
    ''' </returns>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always True; the setter discards its value.
            Return True
        End Get

        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Gets the value of the resource name property associated with this class, which 
    ''' holds the fully qualified namespace with the .rpt file name.
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' A string value that indicates the fully qualified namespace with the report .rpt file name.
    ''' </returns>
    Public Overrides Property FullResourceName() As String
        Get
            ' Must match the namespace and file name of the embedded .rpt; if either changes, the
            ' report resource can no longer be found by this name.
            Return "ReportsGenerator.rptPortalContacts.rpt"
        End Get

        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property


    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0 is the first section of the report definition; a section added to or removed
            ' from the .rpt shifts all later indexes.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Parameter_Version() As CrystalDecisions.Shared.IParameterField
        Get
            ' This report has no Sort parameter, so the order is Version 0, CompanyName 1,
            ' CustomName 2.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
        Get
            ' CustomName is at index 2 here but at 3 in rptPhoneListing, which has Sort before it.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

End Class
'''<summary>
'''The Cached class can be used to create a cached version of the
'''report object.  A cached report object stores a snapshot of the
'''data returned from a report, that can be retrieved and used by
'''other users without the need to refresh the report.  Using a 
'''cached report object can result in improved response times.
'''</summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>
Public Class CachedrptPortalContacts
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    ''' <summary>
    ''' The zero parameter, parameterless constructor for the CachedReport Object
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Gets or sets a value indicating if the Report Object is cacheable
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always True; assignments are discarded, so an instance cannot be made non-cacheable.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value to hold the tenant information in the report document
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Always False and not settable, so cached copies do not share database logon info.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value indicating when the Report Object should expire
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Uses the library default expiry; a set is ignored, so another timeout requires
            ' changing this getter.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Creates an instance of the Report Object
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As rptPortalContacts
        ' Every call creates a separate report object; none is kept by this class.
        rptDoc = New rptPortalContacts()
        ' The report gets this component's Site, which is Nothing when the component is not sited.
        rptDoc.Site = Me.Site
        Return rptDoc
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is not inspected, so no part of it is added to the cache key here.
        Return Nothing 'Default implementation will be provided
    End Function

End Class
