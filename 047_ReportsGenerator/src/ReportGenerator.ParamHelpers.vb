' Helpers for preparing Crystal Reports, followed by a typed report class and a cache wrapper for
' it. The module's helpers load parameter values into a report and into a subreport, lay out
' column objects from left to right, decrypt DataTable cells in place, reorder comma-separated
' lists, and turn RTF into plain text. rptARRealizationPartial names its .rpt resource and exposes
' its sections and parameter fields by fixed position. CachedrptARRealizationPartial gives the
' report source cache a new instance of that report each time it asks for one.
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports CrystalDecisions.[Shared]
Imports System.Data
Imports System.ComponentModel

Imports System.Drawing.Printing
Imports System.Windows.Forms


Imports CrystalDecisions.CrystalReports.Engine
Imports nts.Common
Imports LinqLayer.CustomReports
Imports LinqLayer
Imports Nodatime
Partial Public Module ReportGenerator
    ''' <summary>
    ''' Calls p.AddNew for all twelve label and text pairs in order, each aimed at the named
    ''' subreport. Any pair the caller leaves out is sent as empty strings. So each of the 24
    ''' FilterN names always gets a value, however many filters are really in use. The caller
    ''' supplies and keeps p; it is never replaced.
    ''' </summary>
    Private Sub AddFilterParams(ByRef p As CrystalParams,
                      Optional ByVal subReport As String = "rptFilterLandscapeSub",
                      Optional ByVal Filter1lbl As String = "",
        Optional ByVal Filter1txt As String = "",
        Optional ByVal Filter2lbl As String = "",
        Optional ByVal Filter2txt As String = "",
        Optional ByVal Filter3lbl As String = "",
        Optional ByVal Filter3txt As String = "",
        Optional ByVal Filter4lbl As String = "",
        Optional ByVal Filter4txt As String = "",
        Optional ByVal Filter5lbl As String = "",
        Optional ByVal Filter5txt As String = "",
        Optional ByVal Filter6lbl As String = "",
        Optional ByVal Filter6txt As String = "",
        Optional ByVal Filter7lbl As String = "",
        Optional ByVal Filter7txt As String = "",
        Optional ByVal Filter8lbl As String = "",
        Optional ByVal Filter8txt As String = "",
        Optional ByVal Filter9lbl As String = "",
        Optional ByVal Filter9txt As String = "",
        Optional ByVal Filter10lbl As String = "",
        Optional ByVal Filter10txt As String = "",
        Optional ByVal Filter11lbl As String = "",
        Optional ByVal Filter11txt As String = "",
        Optional ByVal Filter12lbl As String = "",
        Optional ByVal Filter12txt As String = "")
        p.AddNew("Filter1lbl", Filter1lbl, subReport)
        p.AddNew("Filter1txt", Filter1txt, subReport)
        p.AddNew("Filter2lbl", Filter2lbl, subReport)
        p.AddNew("Filter2txt", Filter2txt, subReport)
        p.AddNew("Filter3lbl", Filter3lbl, subReport)
        p.AddNew("Filter3txt", Filter3txt, subReport)
        p.AddNew("Filter4lbl", Filter4lbl, subReport)
        p.AddNew("Filter4txt", Filter4txt, subReport)
        p.AddNew("Filter5lbl", Filter5lbl, subReport)
        p.AddNew("Filter5txt", Filter5txt, subReport)
        p.AddNew("Filter6lbl", Filter6lbl, subReport)
        p.AddNew("Filter6txt", Filter6txt, subReport)
        p.AddNew("Filter7lbl", Filter7lbl, subReport)
        p.AddNew("Filter7txt", Filter7txt, subReport)
        p.AddNew("Filter8lbl", Filter8lbl, subReport)
        p.AddNew("Filter8txt", Filter8txt, subReport)
        p.AddNew("Filter9lbl", Filter9lbl, subReport)
        p.AddNew("Filter9txt", Filter9txt, subReport)
        p.AddNew("Filter10lbl", Filter10lbl, subReport)
        p.AddNew("Filter10txt", Filter10txt, subReport)
        p.AddNew("Filter11lbl", Filter11lbl, subReport)
        p.AddNew("Filter11txt", Filter11txt, subReport)
        p.AddNew("Filter12lbl", Filter12lbl, subReport)
        p.AddNew("Filter12txt", Filter12txt, subReport)

    End Sub

    Public Function IsNullOrEmpty(ByVal s As String) As Boolean
        Return String.IsNullOrEmpty(s)
    End Function

    ''' <summary>
    ''' Truncates the value to midnight, then adds 23 hours, 59 minutes, 59 seconds and 999
    ''' milliseconds. The result is the last whole millisecond of the same date, for example 14:30
    ''' becomes 23:59:59.999 that day. This makes it usable as an inclusive upper bound.
    ''' DateTime.Date keeps the Kind of the input.
    ''' </summary>
    Public Function EndOfDay(ByVal value As DateTime) As DateTime
        Dim ts As DateTime = value.Date
        ts = ts.AddHours(23)
        ts = ts.AddMinutes(59)
        ts = ts.AddSeconds(59)
        ts = ts.AddMilliseconds(999)
        Return ts
    End Function

    ''' <summary>
    ''' Places each column's objects side by side in the order given by columns. For column i, the
    ''' object named prefixes(0)&amp;columns(i) (by default "lbl") sets the width. Every prefixed
    ''' object for that column (by default lbl and fld) gets that width and the same Left. Example:
    ''' left 0, spacing 120, lblA width 1000 puts lblA and fldA at 0, and column B starts at 1120.
    ''' The caller's left is passed ByVal and so is not changed.
    ''' </summary>
    Public Sub SetColumnOrder(rpt As ReportDocument, columns As String(), Optional ByVal left As Integer = 0, Optional ByVal spacing As Integer = 120, Optional ByVal prefixes As String() = Nothing)
        If prefixes Is Nothing Then
            prefixes = {"lbl", "fld"}
        End If
        For i As Integer = 0 To columns.Length - 1
            ' Only the first prefix's object decides the width, so the field below a label always
            ' matches the label's width.
            Dim prim = rpt.ReportDefinition.ReportObjects(prefixes(0) & columns(i)).Width
            For p As Integer = 0 To prefixes.Length - 1
                Dim obj = rpt.ReportDefinition.ReportObjects(prefixes(p) & columns(i))
                obj.Width = prim
                obj.Left = left
            Next

            ' The next column starts after this column's width plus the gap.
            left = left + prim + spacing
        Next
    End Sub
    ''' <summary>
    ''' Plain holder for one line of part detail. SortOrder and EmployeeSortOrder start at 999999
    ''' rather than zero. When sorted ascending, an item whose order is never set falls after items
    ''' given a smaller order.
    ''' </summary>
    Private Class partDetailData

        Public Property Total As Double = 0
        Public Property Quantity As Double = 0
        Public Property Description As String = String.Empty
        Public Property GroupID As Integer = 0
        Public Property GroupLabel As String = String.Empty
        Public Property LineItemID As Integer = 0
        Public Property SortOrder As Double = 999999
        Public Property EmployeeID As Integer = 0
        Public Property EmployeeSortOrder As Double = 999999

    End Class

    ''' <summary>
    ''' With no explicit values, the members take 0 through 6 in declaration order. Inserting a
    ''' member shifts the values of every member after it.
    ''' </summary>
    Public Enum BillinStatementType
        Current
        WithBeginningBalance
        WithBeginningBalanceAndNoActivity
        WithNonZeroBalanceOrCurrentActivity
        WithNonZeroBalance
        WithInvoiceWithinNDays
        WithBalanceGreaterThan
    End Enum


    ''' <summary>
    ''' Visits every row and every requested column name. Names the table lacks are skipped without
    ''' error, so one call can list columns that some tables do not have. The cell passes through nz
    ''' with String.Empty and CStr. The Decrypt extension's result then replaces the cell in place,
    ''' which changes the caller's DataTable.
    ''' </summary>
    Public Sub Decrypt(dt As DataTable, ParamArray columns As String())
        For Each r As DataRow In dt.Rows
            For Each c In columns
                If dt.Columns.Contains(c) Then
                    Dim i = CStr(nz(r(c), String.Empty))
                    If i.GetType Is GetType(String) Then
                        r(c) = DirectCast(i, String).Decrypt
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns newOrder's trimmed items joined by commas, without spaces. A "..." item is replaced
    ''' by every item of str that newOrder does not name, in str's order. Example: str "a, b, c, d"
    ''' with newOrder "c, ..., a" gives [c, ..., a]. b and d go in at index 1, and dropping the
    ''' marker yields "c,b,d,a". Without "...", items of str missing from newOrder are dropped.
    ''' Items only in newOrder are kept.
    ''' </summary>
    Public Function Reorder(str As String, newOrder As String) As String
        Dim lst As New List(Of String)(str.Split(","))
        For i = 0 To lst.Count - 1
            lst(i) = lst(i).Trim
        Next
        Dim nOrder As New List(Of String)(newOrder.Split(","))
        For i = 0 To nOrder.Count - 1
            nOrder(i) = nOrder(i).Trim
        Next
        If nOrder.Contains("...") Then
            ' The missing items are gathered into an array before the insert. Only the first "..."
            ' is used, because IndexOf and Remove both act on the first match.
            nOrder.InsertRange(nOrder.IndexOf("..."), (From l In lst Where (Not nOrder.Contains(l))).ToArray)
            nOrder.Remove("...")
        End If
        lst = nOrder
        Dim ret As String = String.Empty
        For Each l In lst
            ret &= "," & l
        Next
        ' Split always yields at least one item, so the list is never empty. That means ret always
        ' starts with a comma, and Substring(1) removes that leading comma.
        Return ret.Substring(1)
    End Function

    ''' <summary>
    ''' Text that Utility.IsTextRTF does not treat as RTF is returned unchanged. Only RTF input goes
    ''' through RTFConverter.
    ''' </summary>
    Public Function FromRTF(ByVal s As String) As String
        If IsRTF(s) Then
            Return RTFConverter.ConvertToPlainText(s)
        Else
            Return s
        End If
    End Function
    Public Function IsRTF(ByVal s As String) As Boolean
        Return Utility.IsTextRTF(s)
    End Function

    ''' <summary>
    ''' Hands every exception passed here to Utility.HandleExceptionXML.
    ''' </summary>
    Friend Sub Log(ByVal ex As Exception)
        Utility.HandleExceptionXML(ex)
    End Sub

    ''' <summary>
    ''' Copies the caller's ParameterFields into the report, and does nothing when params is
    ''' Nothing. A field with no current value is skipped. Only CurrentValues(0) is applied, so
    ''' further values of a multi-value field are ignored.
    ''' </summary>
    Public Sub SetParams(ByVal rpt As ReportDocument, ByVal params As ParameterFields)
        If params IsNot Nothing Then
            For Each p As ParameterField In params
                If p.HasCurrentValue Then
                    ' A non-empty ReportName sends the value to that subreport. VB string
                    ' comparison treats Nothing as "", so a Nothing ReportName goes to the main
                    ' report.
                    If p.ReportName <> "" Then
                        rpt.SetParameterValue(p.Name, p.CurrentValues(0), p.ReportName)
                    Else
                        rpt.SetParameterValue(p.Name, p.CurrentValues(0))
                    End If
                End If
            Next
        End If
    End Sub
End Module
''' <summary>
''' Typed wrapper for a single Crystal report. The property setters ignore their values, so the
''' resource names stay fixed whatever the caller assigns.
''' </summary>
Public Class rptARRealizationPartial
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            ' ReportClass uses this short name together with FullResourceName to find the .rpt
            ' resource.
            Return "rptARRealizationPartial.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always reports True; assigning it has no effect.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' The assembly-qualified form of the resource name, with the namespace prefix ahead of
            ' the file name.
            Return "ReportsGenerator.rptARRealizationPartial.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Each section property returns ReportDefinition.Sections at a fixed position, from 0
            ' up to 10. If sections are added or reordered in the .rpt, these properties return a
            ' different section than their names suggest.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_StartDate() As CrystalDecisions.[Shared].IParameterField
        Get
            ' The parameter properties index DataDefinition.ParameterFields by position, from 0 up
            ' to 9. They stay correct only while the .rpt keeps its parameters in this order.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_EndDate() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_CompanyName() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_Version() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_TitleInFooter() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_GroupByAcctMgr() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_OneAcctMgrPerPage() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_CustomName() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_BillingManager() As CrystalDecisions.[Shared].IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_AccountManager() As CrystalDecisions.[Shared].IParameterField
        Get
            ' Index 9 is the last position this class exposes.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
End Class

''' <summary>
''' Cache-aware source for rptARRealizationPartial. Every property setter here is empty, so the
''' cache settings cannot be changed from outside.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.[Shared].ExportOptions), "report.bmp")> _
Public Class CachedrptARRealizationPartial
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always cacheable.
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Returns False, so cached instances of this report do not share database logon
            ' information.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Uses the framework's default timeout constant instead of a value chosen here.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get

        Set(ByVal Value As TimeSpan)
        End Set
    End Property


    ''' <summary>
    ''' Builds a new report instance on each call. It copies this component's Site so the report
    ''' sits in the same container.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As rptARRealizationPartial = New rptARRealizationPartial
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.[Shared].RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The default cache key is produced internally... 
        ' By returning a null (Nothing in Visual Basic) or empty string, the 
        ' ReportSource framework will use the internal default cache key value.
        Dim key As String = Nothing
        ' The request is never examined, so every request gets the framework's default key.
        Return key

    End Function



End Class
