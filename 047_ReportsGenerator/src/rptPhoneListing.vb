''' <summary>
''' Sections and parameters below are looked up by position in the .rpt, so each property returns
''' the right item only while the order in the report file matches the index it uses.
''' </summary>
Public Class rptPhoneListing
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
            ' The setter discards its value, so this always names the .rpt file in the project,
            ' whatever a caller assigns.
            Return "rptPhoneListing.rpt"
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
            ' Always True; assignments are ignored.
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
            ' Must equal the namespace plus the .rpt file name of the embedded report; renaming
            ' the file or moving it to another namespace means the report resource can no longer
            ' be found by this name.
            Return "ReportsGenerator.rptPhoneListing.rpt"
        End Get

        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property


    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0 is the first section in the report definition; adding, removing or moving a
            ' section in the .rpt shifts every index below.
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
            ' Parameter order in the .rpt is Version 0, CompanyName 1, Sort 2, CustomName 3.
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
    Public ReadOnly Property Parameter_Sort() As CrystalDecisions.Shared.IParameterField
        Get
            ' Only this report has Sort, so CustomName sits at 3 here but at 2 in
            ' rptPortalContacts; code shared by both reports cannot use one fixed index for it.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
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
Public Class CachedrptPhoneListing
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
            ' Always True; the setter discards its value, so caching cannot be turned off on an
            ' instance.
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
            ' Always False and not settable, so database logon info is not shared between cached
            ' copies.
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
            ' Uses the library default expiry; assignments are ignored, so another timeout needs a
            ' change here.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Creates an instance of the Report Object
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As rptPhoneListing
        ' A new report object is built on every call, and this class keeps no reference to it.
        rptDoc = New rptPhoneListing()
        ' Gives the report the same Site as this component; when the component is not sited this
        ' is Nothing.
        rptDoc.Site = Me.Site
        Return rptDoc
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is never read, so nothing from it becomes part of a key here.
        Return Nothing 'Default implementation will be provided
    End Function

End Class
