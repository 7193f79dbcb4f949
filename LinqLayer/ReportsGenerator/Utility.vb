Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions

' Members of Utility that 047 ReportsGenerator calls: counts, staff names, recurrence settings of automated
' reports, and the text helpers its invoices use.
Partial Public NotInheritable Class Utility
    ''' <summary>How an automated report recurs (CustomReports.DeliveryRecurrenceType).</summary>
    Public Enum AutomationRecurType
        Daily = 0
        Weekly = 1
        MonthlySpecificDay = 2
        MonthlySpecificWeekDay = 3
        YearlySpecificDay = 4
        YearlySpecificWeekDay = 5
    End Enum

    ''' <summary>Days an automated report is delivered on (CustomReports.DeliveryDayOfTheWeekMask).</summary>
    <Flags>
    Public Enum AutomationDaysOfWeek
        None = 0
        Sunday = 1
        Monday = 2
        Tuesday = 4
        Wednesday = 8
        Thursday = 16
        Friday = 32
        Saturday = 64
    End Enum

    ''' <summary>The parts of an address that GetAddressBlock joins into a block.</summary>
    Public Structure udtAddressBlock
        Public fldContactName As String
        Public fldAddress1 As String
        Public fldAddress2 As String
        Public fldAddress3 As String
        Public fldCity As String
        Public fldState As String
        Public fldZip As String
        Public fldCountry As String
    End Structure

    ''' <summary>The number of rows of the table that have a value in field and meet the criteria (SQL text, may be empty).</summary>
    Public Shared Function DCount(field As String, table As String, Optional criteria As String = "") As Integer
        Dim sql = "SELECT COUNT(" & field & ") FROM " & table
        If Not String.IsNullOrWhiteSpace(criteria) Then sql &= " WHERE " & criteria
        Using conn As New SqlConnection(GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                conn.Open()
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Shared Function GetStaffFullName(employeeID As Integer) As String
        Return CStr(nz(DLookup("FullName", "tblEmployees", "fldEmployeeID = " & employeeID), String.Empty))
    End Function

    Public Shared Function GetStaffInitials(employeeID As Integer) As String
        Dim row = StaffName(employeeID)
        If row Is Nothing Then Return String.Empty
        Return (Left(CStr(nz(row("fldFirstName"), "")), 1) & Left(CStr(nz(row("fldLastName"), "")), 1)).ToUpperInvariant()
    End Function

    Public Shared Function GetStaffFirstInitialLastName(employeeID As Integer) As String
        Dim row = StaffName(employeeID)
        If row Is Nothing Then Return String.Empty
        Dim first = CStr(nz(row("fldFirstName"), ""))
        Return (If(first = "", "", first.Substring(0, 1) & ". ") & CStr(nz(row("fldLastName"), ""))).Trim()
    End Function

    Private Shared Function StaffName(employeeID As Integer) As DataRow
        Return ScalarConnection.DRow("SELECT fldFirstName, fldLastName FROM tblEmployees WHERE fldEmployeeID = @id", New SqlParameter("@id", employeeID))
    End Function

    Public Shared Function GetContactCompanyID(contactID As Integer) As Integer
        Return CInt(nz(DLookup("fldCompanyID", "tblContacts", "fldContactID = " & contactID), 0))
    End Function

    ''' <summary>
    ''' The address as printed: name (when asked for), address lines, "City, State Zip" and the country (when asked
    ''' for); blank parts are skipped.
    ''' </summary>
    Public Shared Function GetAddressBlock(block As udtAddressBlock, includeName As Boolean, includeCountry As Boolean) As String
        Dim t = Function(x As String) If(x, "").Trim()
        Dim cityLine = (t(block.fldCity) & If(t(block.fldState) = "", "", If(t(block.fldCity) = "", "", ", ") & t(block.fldState)) & " " & t(block.fldZip)).Trim()
        Dim lines = {If(includeName, t(block.fldContactName), ""), t(block.fldAddress1), t(block.fldAddress2), t(block.fldAddress3), cityLine, If(includeCountry, t(block.fldCountry), "")}
        Return String.Join(Environment.NewLine, lines.Where(Function(x) x <> ""))
    End Function

    ''' <summary>
    ''' Reads a time typed as "9", "930", "9:30", "9:30 pm" or "21:30" into dtValidTime (on the date of varBeginningTime
    ''' when given); False when it is no time.
    ''' </summary>
    Public Shared Function ValidateTime(strOriginalTime As Object, ByRef dtValidTime As Date, Optional varBeginningTime As Object = Nothing) As Boolean
        Dim s = CStr(nz(strOriginalTime, "")).Trim().ToLowerInvariant()
        Dim m = Regex.Match(s, "^(\d{1,2}):?(\d{2})?\s*(a|am|p|pm)?$")
        If Not m.Success Then Return False
        Dim hour = Integer.Parse(m.Groups(1).Value)
        Dim minute = If(m.Groups(2).Success, Integer.Parse(m.Groups(2).Value), 0)
        If m.Groups(3).Success Then
            If hour < 1 OrElse hour > 12 Then Return False
            hour = hour Mod 12 + If(m.Groups(3).Value.StartsWith("p"), 12, 0)
        End If
        If hour > 23 OrElse minute > 59 Then Return False
        Dim day = If(TypeOf varBeginningTime Is Date, CDate(varBeginningTime).Date, Date.MinValue)
        dtValidTime = day.AddHours(hour).AddMinutes(minute)
        Return True
    End Function

    ''' <summary>Replaces the invoice merge fields [InvoiceNumber], [InvoiceDate], [CompanyName] and [ContactName] in the text.</summary>
    Public Shared Function ReplaceMergeField(text As String, inv As Invoice) As String
        If text Is Nothing Then Return text
        Return text.Replace("[InvoiceNumber]", CStr(nz(inv.InvoiceNumber, ""))).
                    Replace("[InvoiceDate]", inv.InvoiceDate.ToShortDateString()).
                    Replace("[CompanyName]", If(inv.CompanyName, "")).
                    Replace("[ContactName]", If(inv.ContactObject?.ContactTable.fldCompanyName, ""))
    End Function

    Public Shared Function IsTextRTF(text As String) As Boolean
        Return text IsNot Nothing AndAlso text.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal)
    End Function

    Public Shared Function ConvertImageToByte(image As Image) As Byte()
        Using ms As New IO.MemoryStream()
            image.Save(ms, ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>A letterhead picture (PNG) of the company's name, width by height pixels.</summary>
    Public Shared Function CreateLetterheadBytesFromText(companyID As Integer, width As Integer, height As Integer) As Byte()
        Dim company = MyCompany.Cache(companyID).MyCompany1
        Using bmp As New Bitmap(width, height)
            Using g = Graphics.FromImage(bmp), big As New Font(FontFamily.GenericSansSerif, 28, FontStyle.Bold)
                g.Clear(Color.White)
                g.DrawString(company.CompanyName, big, Brushes.Black, 10, 10)
            End Using
            Return ConvertImageToByte(bmp)
        End Using
    End Function
End Class
