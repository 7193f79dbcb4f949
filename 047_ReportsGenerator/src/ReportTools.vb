Imports System.Runtime.CompilerServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' Moves, sizes and hides a report's objects by selector, so one layout serves the options of a report.
''' A selector is a comma-separated list of parts; each part is an optional kind (field, text, line, box, subreport,
''' or * for all), then #name and/or .class names (the object format's CssClass, space separated), and :visible for
''' objects not suppressed. Sections take the section kinds (reportheader, pageheader, groupheader, detail,
''' groupfooter, reportfooter, pagefooter) as their kind. Positions are twips; "12gs" counts grid units of 40 twips,
''' and "+=n"/"-=n" change a value by n.
''' </summary>
Public Module ReportTools
    Public Const GridSize As Integer = 40

    Public Class crQuery
        Inherits List(Of ReportObject)

        Public Sub New(items As IEnumerable(Of ReportObject))
            MyBase.New(items.Distinct())
        End Sub

        Public Function Filter(predicate As Func(Of ReportObject, Boolean)) As crQuery
            Return New crQuery(Me.Where(predicate))
        End Function

        Public Function Filter(selector As String) As crQuery
            Return New crQuery(Me.Where(Function(o) Matches(o, selector)))
        End Function

        Public Function Exclude(selector As String) As crQuery
            Return New crQuery(Me.Where(Function(o) Not Matches(o, selector)))
        End Function

        Public Function Suppress(Optional value As Boolean = True) As crQuery
            ForEach(Sub(o) o.ObjectFormat.EnableSuppress = value)
            Return Me
        End Function

        ''' <summary>Moves the objects right (left when negative).</summary>
        Public Function Move(offset As Object) As crQuery
            ForEach(Sub(o) o.Left += Units(offset))
            Return Me
        End Function

        ''' <summary>Moves the objects down (up when negative).</summary>
        Public Function Shift(offset As Object) As crQuery
            ForEach(Sub(o) o.Top += Units(offset))
            Return Me
        End Function

        ''' <summary>Widens the objects (narrows when negative).</summary>
        Public Function Grow(amount As Object) As crQuery
            ForEach(Sub(o) o.Width = Math.Max(0, o.Width + Units(amount)))
            Return Me
        End Function

        Public Function Left(value As Object) As crQuery
            Return Pos(value)
        End Function

        Public Function Pos(left As Object) As crQuery
            ForEach(Sub(o) o.Left = Value(o.Left, left))
            Return Me
        End Function

        Public Function Width(value As Object) As crQuery
            ForEach(Sub(o) o.Width = Me.Value(o.Width, value))
            Return Me
        End Function

        Public Function Height(value As Object) As crQuery
            ForEach(Sub(o) o.Height = Me.Value(o.Height, value))
            Return Me
        End Function

        ''' <summary>Sets the right edge: the objects keep their left and end at the value.</summary>
        Public Function Right(value As Object) As crQuery
            ForEach(Sub(o) o.Width = Math.Max(0, Units(value) - o.Left))
            Return Me
        End Function

        ''' <summary>Sets the text of the text objects.</summary>
        Public Function Text(value As String) As crQuery
            For Each t In OfType(Of TextObject)()
                t.Text = value
            Next
            Return Me
        End Function

        Private Function Value(current As Integer, v As Object) As Integer
            Dim s = CStr(v).Trim()
            If s.StartsWith("+=") Then Return current + Units(s.Substring(2))
            If s.StartsWith("-=") Then Return current - Units(s.Substring(2))
            Return Units(s)
        End Function
    End Class

    Public Class crSectionQuery
        Inherits List(Of Section)

        Public Sub New(items As IEnumerable(Of Section))
            MyBase.New(items)
        End Sub

        ''' <summary>The objects of these sections that match the selector.</summary>
        Public Function Elements(selector As String) As crQuery
            Return New crQuery(Me.SelectMany(Function(s) s.ReportObjects).Where(Function(o) Matches(o, selector)))
        End Function
    End Class

    <Extension()>
    Public Function Elements(report As ReportDocument, selector As String) As crQuery
        Return New crQuery(report.ReportDefinition.ReportObjects.Where(Function(o) Matches(o, selector)))
    End Function

    Public Function Sections(report As ReportDocument, selector As String) As crSectionQuery
        Return New crSectionQuery(report.ReportDefinition.Sections.Where(
            Function(s) Matches(s.Kind.ToString(), s.Name, s.SectionFormat.CssClass, s.SectionFormat.EnableSuppress, selector)))
    End Function

    ''' <summary>Distances between the first objects of two selectors: second minus first.</summary>
    Public Class crMeasure
        Public Property LeftToLeft As Integer
        Public Property RightToRight As Integer
    End Class

    Public Function Measure(report As ReportDocument, first As String, second As String) As crMeasure
        Dim a = Elements(report, first)(0), b = Elements(report, second)(0)
        Return New crMeasure With {.LeftToLeft = b.Left - a.Left, .RightToRight = (b.Left + b.Width) - (a.Left + a.Width)}
    End Function

    Public Sub OrientPage(report As ReportDocument, orientation As PaperOrientation)
        report.PrintOptions.PaperOrientation = orientation
    End Sub

    ''' <summary>
    ''' Lays out the columns named by the selectors left to right in that order, each as wide as its widest object,
    ''' from left (by default where the leftmost of them is now), spacing twips apart.
    ''' </summary>
    Public Sub OrderBy(report As ReportDocument, selectors As String(), Optional left As Integer = -1, Optional spacing As Integer = 120)
        Dim columns = selectors.Select(Function(s) Elements(report, s)).ToList()
        If left < 0 Then left = columns.SelectMany(Function(c) c).Select(Function(o) o.Left).DefaultIfEmpty(0).Min()
        For Each column In columns
            If column.Count = 0 Then Continue For
            column.Pos(left)
            left += column.Max(Function(o) o.Width) + spacing
        Next
    End Sub

    ''' <summary>
    ''' Puts the report's labels in the words of the company's country: a Canadian company reads Province, Postal Code
    ''' and SIN where the layouts say State, Zip and SSN.
    ''' </summary>
    Public Sub Localize(report As ReportDocument)
        Dim country = LinqLayer.ScalarConnection.DLookup("c.fldCountry", "tblMyCompanyInfo2 i inner join valTblCountries c on c.fldCountryID = i.fldCompanyCountryID",
                                                         "i.fldCompanyID = (select min(fldCompanyID) from tblMyCompanyInfo2)")
        If Not "Canada".Equals(country) Then Return
        Dim words = {({"Zip Code", "Postal Code"}), ({"Zip", "Postal Code"}), ({"State", "Province"}), ({"SSN", "SIN"})}
        For Each t In report.ReportDefinition.ReportObjects.OfType(Of TextObject)()
            For Each w In words
                t.Text = Text.RegularExpressions.Regex.Replace(t.Text, "\b" & w(0) & "\b", w(1))
            Next
        Next
    End Sub

    Private Function Units(v As Object) As Integer
        Dim s = CStr(v).Trim()
        If s.EndsWith("gs") Then Return CInt(Double.Parse(s.Substring(0, s.Length - 2), Globalization.CultureInfo.InvariantCulture) * GridSize)
        Return CInt(Double.Parse(s, Globalization.CultureInfo.InvariantCulture))
    End Function

    Private Function Matches(o As ReportObject, selector As String) As Boolean
        Return Matches(o.Kind.ToString().Replace("Object", ""), o.Name, o.ObjectFormat.CssClass, o.ObjectFormat.EnableSuppress, selector)
    End Function

    Private Function Matches(kind As String, name As String, cssClass As String, suppressed As Boolean, selector As String) As Boolean
        Dim classes = If(cssClass, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        For Each part In selector.Split(","c).Select(Function(p) p.Trim()).Where(Function(p) p <> "")
            Dim m = Text.RegularExpressions.Regex.Match(part, "^([A-Za-z*]*)((?:[#.][\w-]+)*)(:visible)?$")
            If Not m.Success Then Throw New ArgumentException("Invalid selector: " & part)
            If m.Groups(1).Value <> "" AndAlso m.Groups(1).Value <> "*" AndAlso Not String.Equals(m.Groups(1).Value, kind, StringComparison.OrdinalIgnoreCase) Then Continue For
            If m.Groups(3).Success AndAlso suppressed Then Continue For
            Dim ok = True
            For Each t As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(m.Groups(2).Value, "([#.])([\w-]+)")
                If t.Groups(1).Value = "#" Then
                    ok = ok AndAlso String.Equals(name, t.Groups(2).Value, StringComparison.OrdinalIgnoreCase)
                Else
                    ok = ok AndAlso classes.Contains(t.Groups(2).Value, StringComparer.OrdinalIgnoreCase)
                End If
            Next
            If ok Then Return True
        Next
        Return False
    End Function
End Module
