' Builds the printable invoice report for one invoice and binds every data table its subreports
' need. GenerateInvoiceReportInfo fills a dsInvoice with header, aging, expense and line-item
' rows, then chooses one line-item subreport from the invoice type and level of detail. The Load*
' routines each fill one table of that dataset and then run ReplaceMergeFields on its text
' columns. The order of steps matters: each subreport gets its data only after its table is
' filled, and the layout and parameter changes come before Localize, which runs last on the
' finished report.
Imports System.Data.SqlClient
Imports LinqLayer
Imports NodaTime
Imports ReportsGenerator.InvoiceDescription
Imports System.ComponentModel
Imports ReportsGenerator.dsTimeEntry
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Module ReportGenerator

#Region "Invoice Reports"

    Private Function GenerateInvoiceReportInfo(inv As Invoice) As ReportDocument
        Dim ds As New dsInvoice
        DTable(GetReportSQLScript("InvoiceData.sql") & " where fldInvoiceID = " & inv.InvoiceID, ds.InvoiceData)

        ' Merge fields are replaced before the subtotal flags and graphics are set, so the report
        ' sees final text in the heading, description and closing columns.
        ReplaceMergeFields(inv, ds.InvoiceData, "fldInvoiceBillingHeading", "fldInvoiceBillingDesc", "fldInvoiceBillingClosing", "fldInvoiceBillingDesc")

        ' A subtotal is shown only if the invoice asks for it and also prints something to total:
        ' hours, amounts, or amounts always printed in totals.
        ds.InvoiceData(0)("fldInvoiceShowSubtotal") = inv.ShowSubtotal AndAlso (inv.DefaultPrintHours OrElse inv.PrintAmounts OrElse inv.AlwaysPrintAmountInTotals)
        ds.InvoiceData(0)("PrintGrandSubtotal") = inv.PrintGrandSubtotal AndAlso (inv.DefaultPrintHours OrElse inv.PrintAmounts OrElse inv.AlwaysPrintAmountInTotals)
        ds.InvoiceData(0)("PrintAmounts") = inv.PrintAmounts

        ' When FromRTF yields no text from the page header, the column is set to an empty string,
        ' so a header holding only formatting counts as empty.
        If FromRTF(nz(ds.InvoiceData(0)("fldInvoiceBodyPageHeader"), "")) = "" Then ds.InvoiceData(0)("fldInvoiceBodyPageHeader") = ""

        Dim myco As New MyCompany(inv.ContactCompanyID)
        ' Later code reads row 0 of this table, so a tblMyCompanyInfo row must exist for the
        ' invoice's company.
        Dim dtInvoiceSettings = DTable($"SELECT fldLetterheadGraphic as Graphic, fldInvoiceFirstPageFooter as FirstPageFooter, fldFooterImage as FirstPageFooterImage FROM tblMyCompanyInfo WHERE fldCompanyID = {inv.ContactCompanyID}")

        ' There are three letterhead cases: pre-printed paper without a graphic clears the
        ' graphic, paper with a graphic uses the stored image, and plain paper gets an image drawn
        ' from company text.
        If inv.PrintOnLetterhead And inv.UseLetterheadGraphic = False Then
            ds.InvoiceData(0)("fldLetterHeadGraphic") = Nothing
        ElseIf inv.PrintOnLetterhead And inv.UseLetterheadGraphic Then
            Dim imageAsBytes As Byte() = nz(dtInvoiceSettings(0)("Graphic"), New Byte() {})
            If imageAsBytes.Length > 0 Then
                ' The stream stays open inside the inner Using because an Image read with
                ' Image.FromStream needs its stream for as long as it is used. An empty byte array
                ' skips this, leaving the column as the query filled it.
                Using letterheadStream As New IO.MemoryStream(imageAsBytes)
                    Using newImage As Image = Image.FromStream(letterheadStream)
                        ds.InvoiceData(0)("fldLetterHeadGraphic") = Utility.ConvertImageToByte(newImage)
                    End Using
                End Using
            End If
        Else
            ds.InvoiceData(0)("fldLetterHeadGraphic") = Utility.CreateLetterheadBytesFromText(inv.ContactCompanyID, 2130, 576)
        End If


        ' In the image-footer case the text footer is always cleared, even when no image is stored
        ' or decoding fails. A failure is only logged and leaves FirstPageFooterImage as
        ' InvoiceData.sql returned it.
        If Not myco.MyCompany1.UseTextForFooter Then
            Dim imageBytes As Byte() = nz(dtInvoiceSettings(0)("FirstPageFooterImage"), New Byte() {})
            If imageBytes.Length > 0 Then
                Try
                    Using stream As New IO.MemoryStream(imageBytes)
                        Using footerImage = Image.FromStream(stream)
                            ds.InvoiceData(0)("FirstPageFooterImage") = Utility.ConvertImageToByte(footerImage)
                        End Using
                    End Using
                Catch ex As Exception
                    Log(ex)
                End Try
            End If
            ds.InvoiceData(0)("fldInvoiceFirstPageFooter") = Nothing
        End If

        Dim asOfDate = inv.InvoiceDate
        Dim SystemInfo = MyCompany.Cache(inv.ContactCompanyID)
        ' The contact's country is added to the billing address of every row only if the company
        ' has a country, the contact's country is not blank, and the two names differ.
        If SystemInfo.MyCompany2.CompanyCountryID.HasValue AndAlso Not String.IsNullOrWhiteSpace(inv.ContactObject.Country) Then
            Dim MyCoCountry = CountryManager.GetCountryName(SystemInfo.MyCompany2.CompanyCountryID.Value)
            Dim ContactCountry = inv.ContactObject.Country
            If MyCoCountry <> ContactCountry Then
                For Each row As DataRow In ds.InvoiceData.Rows
                    row("fldInvoiceBillingAddress") = CStr(row("fldInvoiceBillingAddress")) & newLine & inv.ContactObject.Country
                Next
            End If
        End If


        ' Aging is computed as of the invoice date unless the company setting asks for aging as of
        ' today.
        If SystemInfo.MyCompany1.AgingToday Then asOfDate = DateTime.Now

        Dim aging1 = New Aging(inv.ContactID, asOfDate)

        ' Values are added by position, so their order must match the column order of ds.Aging.
        ds.Aging.Rows.Add(aging1.Aging0to30, aging1.Aging31to60, aging1.Aging61to90, aging1.AgingOver90, aging1.AgingTotal, inv.PreviousBalance, inv.PaymentsString)

        Dim r As New rptInvoiceBase
        r.SetDataSource(ds)

        ' The expense and mileage script takes the company ID as {0} and the invoice ID as {1}.
        ' Its subreport is bound again after the table is filled.
        DTable(String.Format(GetReportSQLScript("InvoiceExpenseMileage.sql"), inv.ContactObject.CompanyID, inv.InvoiceID), ds.Expenses)
        r.Subreports("rptInvoiceMileageExpense.rpt").SetDataSource(ds)

        ' The branches are tested in order, and only the first match loads line items. A date
        ' invoice wins at any detail level. A type and level that match no branch load no
        ' line-item table.
        If inv.InvoiceTypeNew = InvoiceManager.InvoiceType.DateInvoice Then
            LoadDateLineItems(inv, ds)
            If ds.DateLineItems.Count > 0 Then
                r.Subreports("rptInvoiceDateSub.rpt").SetDataSource(ds)
                FormatDateInvoice(inv, r.Subreports("rptInvoiceDateSub.rpt"))
            Else
                ' When no date rows came back, for example because LoadDateLineItems returned
                ' early at an unhandled level, the date subreport is hidden.
                Elements(r, "#rptDate").Suppress(True)
            End If

        ElseIf {InvoiceManager.InvoiceType.FullInvoice, InvoiceManager.InvoiceType.PartialInvoice, InvoiceManager.InvoiceType.BillingDetail, InvoiceManager.InvoiceType.StaffPartialInvoice, InvoiceManager.InvoiceType.StaffFullInvoice, InvoiceManager.InvoiceType.StaffBillingDetail}.Contains(inv.InvoiceTypeNew) AndAlso
               {InvoiceManager.InvoiceDetailLevel.SummaryDetail, InvoiceManager.InvoiceDetailLevel.SummaryLineItem}.Contains(inv.LevelOfDetail) Then
            LoadSummaryDetailLineItems(inv, ds)
            If ds.SummaryDetailLineItems.Count > 0 Then
                r.Subreports("rptInvoiceSummaryDetailSub.rpt").SetDataSource(ds)
                FormatSummaryDetailInvoice(inv, r.Subreports("rptInvoiceSummaryDetailSub.rpt"))
            Else
                Elements(r, "#rptSummaryDetail").Suppress(True)
            End If

        ElseIf inv.InvoiceTypeNew = InvoiceManager.InvoiceType.CustomInvoice Then
            LoadCustomLineItems(inv, ds)
            If ds.CustomLineItems.Count > 0 Then
                r.Subreports("rptInvoiceCustomSub.rpt").SetDataSource(ds)
                FormatCustomInvoice(inv, r.Subreports("rptInvoiceCustomSub.rpt"))
            Else
                Elements(r, "#rptCustom").Suppress(True)
            End If

        ElseIf inv.InvoiceTypeNew = InvoiceManager.InvoiceType.SummaryInvoice Then
            LoadSummaryTypeLineItems(inv, ds)
            ' Unlike the other branches, the summary-type subreport is bound and formatted even
            ' when its table has no rows.
            r.Subreports("rptInvoiceSummaryTypeSub.rpt").SetDataSource(ds)
            FormatSummaryTypeInvoice(inv, r.Subreports("rptInvoiceSummaryTypeSub.rpt"))

        ElseIf inv.InvoiceTypeNew = InvoiceManager.InvoiceType.LegalLetter Then
            LoadLegalLetterLineItems(inv, ds)
            If ds.LegalLetterLineItems.Count > 0 Then
                r.Subreports("rptInvoiceLegalLetterSub.rpt").SetDataSource(ds)
                FormatLegalLetterInvoice(inv, r.Subreports("rptInvoiceLegalLetterSub.rpt"))
            Else
                Elements(r, "#rptLegalLetter").Suppress(True)
            End If

        ElseIf {InvoiceManager.InvoiceType.FullInvoice, InvoiceManager.InvoiceType.PartialInvoice, InvoiceManager.InvoiceType.BillingDetail, InvoiceManager.InvoiceType.StaffPartialInvoice, InvoiceManager.InvoiceType.StaffFullInvoice}.Contains(inv.InvoiceTypeNew) AndAlso
               inv.LevelOfDetail = InvoiceManager.InvoiceDetailLevel.FullLineItem Then
            LoadFullLineItems(inv, ds)
            If ds.FullLineItems.Count > 0 Then
                r.Subreports("rptInvoiceFullSub.rpt").SetDataSource(ds)
                FormatFullInvoice(inv, r.Subreports("rptInvoiceFullSub.rpt"))
            Else
                Elements(r, "#rptFull").Suppress(True)
            End If

        ElseIf inv.LevelOfDetail = InvoiceManager.InvoiceDetailLevel.PartialLineItem Then
            ' This branch takes any partial-line-item invoice not caught above, whatever its type.
            LoadPartialLineItems(inv, ds)
            If ds.PartialLineItems.Count > 0 Then
                r.Subreports("rptInvoicePartialSub.rpt").SetDataSource(ds)
                ' Only the staff partial script gives its rows a rate (GetPartDetailItemsTable fills none).
                FormatPartialInvoice(inv, r.Subreports("rptInvoicePartialSub.rpt"), ds.PartialLineItems.Columns.Contains("Rate"))
            Else
                Elements(r, "#rptPartial").Suppress(True)
            End If
        End If

        ' Margins go to the main report and the expense subreport only. The line-item subreports
        ' get their layout from their Format* routines.
        ApplyMargin(inv, r)
        ApplyMargin(inv, r.Subreports("rptInvoiceMileageExpense.rpt"))

        If inv.PrintOnLetterhead AndAlso Not inv.UseLetterheadGraphic Then
            ' The graphic area is made 360 shorter than the top margin. For example, a top margin
            ' of 1440 gives a height of 1080.
            Elements(r, "#fldLetterHeadGraphic2").Height(inv.TopMargin - 360)
            ' The paper carries the letterhead, so the company name is not printed on it.
            Elements(r, "#fldLetterheadCompany").Suppress(True)
            r.ReportDefinition.Sections.Item("LetterheadGraphic").Height = inv.TopMargin - 360
        End If

        Dim c = New ContactManager().Get(inv.ContactID)
        Dim cp = New CrystalParams

        Dim IncludeStatement = False
        Dim IncludeWipReport = False
        ' A source value of 1 takes the statement and WIP choices from the company-wide settings;
        ' any other value takes them from the contact.
        If c.IncludeInvoiceReportsSource = 1 Then
            IncludeStatement = SystemInfo.MyCompany2.IncludeStatementOnInvoice
            IncludeWipReport = SystemInfo.MyCompany2.IncludeWipReportOnInvoice
        Else
            IncludeStatement = c.IncludeStatementOnInvoice
            IncludeWipReport = c.IncludeWipReportOnInvoice
        End If
        ' These two parameters pass an empty subreport name, while the parameters that follow name
        ' a specific subreport.
        cp.AddNew("IncludeStatement", IncludeStatement, "")
        cp.AddNew("IncludeWipReport", IncludeWipReport, "")


        If IncludeStatement Then
            Dim s = New rptBillingStatements()
            ' The statement is the current one for this contact only, with both dates set to the
            ' invoice date.
            DTable(getBillingStatementsQuery(BillinStatementType.Current, "", "", "", inv.InvoiceDate, inv.InvoiceDate, True, "Print As", TempTableValues({inv.ContactID}), True, ""), s.BillingStatement)
            DTable(getMyCompanyInfoQuery(inv.ContactCompanyID), s.tblMyCompanyInfo)
            DTable(getInvoiceClosingQuery(" "), s.valTblInvoiceClosing)
            ' Each statement row's address parts are joined into one block stored back in
            ' Address1, without a contact name. Null parts become empty strings first.
            For Each row As rptBillingStatements.BillingStatementRow In s.BillingStatement
                Dim addressBlock As New Utility.udtAddressBlock
                addressBlock.fldAddress1 = If(row.IsAddress1Null(), "", row.Address1)
                addressBlock.fldAddress2 = If(row.IsAddress2Null(), "", row.Address2)
                addressBlock.fldAddress3 = If(row.IsAddress3Null(), "", row.Address3)
                addressBlock.fldCity = If(row.IsCityNull(), "", row.City)
                addressBlock.fldContactName = ""
                addressBlock.fldCountry = If(row.IsCountryNull(), "", row.Country)
                addressBlock.fldState = If(row.IsStateNameNull(), "", row.StateName)
                addressBlock.fldZip = If(row.IsZipNull(), "", row.Zip)
                row.Address1 = Utility.GetAddressBlock(addressBlock, False, False)
            Next
            r.Subreports("rptBillingStatementFull.rpt").SetDataSource(s)
        End If

        ' The statement and billing-detail parameters are added even when those subreports are not
        ' included, so SetParams gets the same parameter set every time.
        cp.AddNew("IsSummary", True, "rptBillingStatementFull.rpt")
        cp.AddNew("ShowAging", True, "rptBillingStatementFull.rpt")
        cp.AddNew("ShowBalanceForwardDetail", True, "rptBillingStatementFull.rpt")
        cp.AddNew("BeginDate", inv.InvoiceDate, "rptBillingStatementFull.rpt")
        cp.AddNew("PrintInvoiceNote", True, "rptBillingStatementFull.rpt")

        If IncludeWipReport Then
            Dim dsBilling = GetBillingDetailDatasource(inv.InvoiceID)
            r.Subreports("rptInvoiceBillingDetail.rpt").SetDataSource(dsBilling)

            ' Hiding columns widens the description by the gap from its right edge to the hours
            ' field's right edge. For example, fldDesc at 100 with width 3000 ends at 3100.
            ' fldHours at 4000 with width 800 ends at 4800, so the description grows by 1700 to
            ' 4700.
            With r.Subreports("rptInvoiceBillingDetail.rpt").ReportDefinition.ReportObjects
                If Not inv.DefaultPrintRates Then
                    .Item("lblRate").ObjectFormat.EnableSuppress = True
                    .Item("fldRate").ObjectFormat.EnableSuppress = True
                    .Item("fld2Rate").ObjectFormat.EnableSuppress = True
                    .Item("fld3Rate").ObjectFormat.EnableSuppress = True

                    Dim DescRight As Integer = .Item("fldHours").Left + .Item("fldHours").Width
                    Dim DescLeft As Integer = .Item("fldDesc").Left + .Item("fldDesc").Width

                    .Item("lblDesc").Width += (DescRight - DescLeft)
                    .Item("fldDesc").Width += (DescRight - DescLeft)
                    .Item("fldNote").Width += (DescRight - DescLeft)

                    ' With rates hidden, hours move left into the rate column's old position and
                    ' the rule lines follow them.
                    Dim HoursLeft As Integer = .Item("fldRate").Left
                    .Item("lblHours").Left = HoursLeft
                    .Item("fldHours").Left = HoursLeft
                    .Item("fld2Hours").Left = HoursLeft
                    .Item("fld3Hours").Left = HoursLeft
                    .Item("Line4").Left = HoursLeft
                    .Item("Line2").Left = HoursLeft
                    .Item("Line3").Left = HoursLeft
                End If
                If Not inv.DefaultPrintHours Then
                    .Item("lblHours").ObjectFormat.EnableSuppress = True
                    .Item("fldHours").ObjectFormat.EnableSuppress = True
                    .Item("fld2Hours").ObjectFormat.EnableSuppress = True
                    .Item("fld3Hours").ObjectFormat.EnableSuppress = True

                    ' If the rate block has already run, fldHours has moved and fldDesc has
                    ' widened, so these edges are read from the new positions rather than the
                    ' designed ones.
                    Dim DescRight As Integer = .Item("fldHours").Left + .Item("fldHours").Width
                    Dim DescLeft As Integer = .Item("fldDesc").Left + .Item("fldDesc").Width

                    .Item("lblDesc").Width += (DescRight - DescLeft)
                    .Item("fldDesc").Width += (DescRight - DescLeft)
                    .Item("fldNote").Width += (DescRight - DescLeft)

                    Dim RateLeft As Integer = .Item("fldRate").Left
                    .Item("Line4").Left = RateLeft
                    .Item("Line2").Left = RateLeft
                    .Item("Line3").Left = RateLeft
                End If
                ' With both rates and hours hidden, the rule lines move to the amount column,
                ' overriding the positions set by the two blocks above.
                If Not inv.DefaultPrintRates AndAlso Not inv.DefaultPrintHours Then
                    Dim AmountLeft As Integer = .Item("fldAmount").Left
                    .Item("Line4").Left = AmountLeft
                    .Item("Line2").Left = AmountLeft
                    .Item("Line3").Left = AmountLeft

                End If
            End With
        End If

        cp.AddNew("InvoiceNumber", inv.InvoiceNumber, "rptInvoiceBillingDetail.rpt")
        cp.AddNew("ShowNotes", inv.PrintTimeCardNotes, "rptInvoiceBillingDetail.rpt")
        cp.AddNew("Client", inv.CompanyName, "rptInvoiceBillingDetail.rpt")
        ' The version text is the running application's version plus a second printed line.
        cp.AddNew("Version", My.Application.Info.Version.ToString & newLine & "Printed with PelriNor™", "rptInvoiceBillingDetail.rpt")

        ' Parameters are applied only after every subreport has its data source, because the list
        ' names subreports that are bound above.
        SetParams(r, cp)
        Dim footerbaseHeight As Integer = 1470
        Dim printedFooterHeight As Integer

        ' Heights scale from the 1470 base, and Convert.ToInt32 rounds halves to even. Small gives
        ' 735, Medium 1102.5 becomes 1102, Larger 1837.5 becomes 1838, Larger3 2572.5 becomes
        ' 2572, and Standard gives 2940. An unlisted size keeps 1470.
        Select Case inv.FooterSize
            Case InvoiceManager.FooterSize.Small
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 0.5)
            Case InvoiceManager.FooterSize.Medium
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 0.75)
            Case InvoiceManager.FooterSize.Large
                printedFooterHeight = Convert.ToInt32(footerbaseHeight)
            Case InvoiceManager.FooterSize.Larger
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 1.25)
            Case InvoiceManager.FooterSize.Larger2
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 1.5)
            Case InvoiceManager.FooterSize.Larger3
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 1.75)
            Case InvoiceManager.FooterSize.Standard
                printedFooterHeight = Convert.ToInt32(footerbaseHeight * 2)
            Case Else
                printedFooterHeight = footerbaseHeight
        End Select

        Elements(r, ".Footer").Height(printedFooterHeight)

        ' A custom letterhead position runs after the footer and margin changes, so it has the
        ' last word on the letterhead section and graphic.
        If SystemInfo.MyCompany2.LetterheadUseCustomPosition Then
            SetLetterheadPosition(r, inv.ContactID, "LetterheadGraphic", "fldLetterHeadGraphic2")
        End If

        Localize(r)
        ' The function returns its result by assigning to its own name.
        GenerateInvoiceReportInfo = r
    End Function

    ''' <summary>
    ''' Each listed column of every row goes through Utility.ReplaceMergeField. A null cell is
    ''' passed as an empty string, and a column listed twice is processed twice.
    ''' </summary>
    Private Sub ReplaceMergeFields(Inv As Invoice, dt As DataTable, ParamArray columns As String())
        For Each row As DataRow In dt.Rows
            For Each column In columns
                row(column) = Utility.ReplaceMergeField(nz(row(column), ""), Inv)
            Next
        Next
    End Sub

    'Loads a single dataset that contains line items for each date in the invoice 
    Private Sub LoadDateLineItems(inv As Invoice, ds As dsInvoice)
        ' The invoice ID is declared as @invID ahead of the chosen script, and the script text is
        ' appended right after it.
        Dim cmdTxt = "declare @invID as int set @invID = " & inv.InvoiceID

        Select Case inv.LevelOfDetail
            Case InvoiceManager.InvoiceDetailLevel.SummaryLineItem
                cmdTxt &= GetReportSQLScript("DateSummaryLineItems.sql")
            Case InvoiceManager.InvoiceDetailLevel.PartialLineItem
                cmdTxt &= GetReportSQLScript("DatePartialLineItems.sql")
            Case InvoiceManager.InvoiceDetailLevel.FullLineItem
                cmdTxt &= GetReportSQLScript("DateFullLineItems.sql")
            ' Other detail levels return without querying, so DateLineItems stays empty and the
            ' caller hides the date subreport.
            Case Else
                Return
        End Select

        ' The staff print flag and staff options are passed as SQL parameters for the script to
        ' use.
        ScalarConnection.DTable(cmdTxt, ds.DateLineItems, New SqlParameter("@printStaff", inv.DefaultPrintStaff), New SqlParameter("@printStaffOptions", inv.DefaultPrintStaffOptions))
        ReplaceMergeFields(inv, ds.DateLineItems, "WorkCode")
    End Sub

    'Loads a single dataset that contains a summary and detail line item for each date, in that order
    Private Sub LoadSummaryDetailLineItems(inv As Invoice, ds As dsInvoice)
        ' The script's {0} placeholder receives the invoice ID.
        ScalarConnection.DTable(String.Format(GetReportSQLScript("InvoiceSummaryDetailLineItems.sql"), inv.InvoiceID), ds.SummaryDetailLineItems)

        ReplaceMergeFields(inv, ds.SummaryDetailLineItems, "Description")
    End Sub

    'Loads a single dataset that contains a line item for each invoice item
    Private Sub LoadCustomLineItems(inv As Invoice, ds As dsInvoice)

        ' With HideZeroTimeCards set, only rows with a nonzero Amount are kept. Rows are ordered
        ' by SortOrder and then by description.
        Dim cmdTxt = "select * from InvoiceLineItems where InvoiceID = " & inv.InvoiceID
        If inv.HideZeroTimeCards Then
            cmdTxt = cmdTxt & " And Amount <> 0"
        End If
        cmdTxt = cmdTxt & " order by SortOrder, [Description]"

        ScalarConnection.DTable(cmdTxt, ds.CustomLineItems)

        ReplaceMergeFields(inv, ds.CustomLineItems, "Description")
    End Sub

    'Loads a single dataset that contains a summary line item for each date, as in the old version of Billing Invoice
    Private Sub LoadSummaryTypeLineItems(inv As Invoice, ds As dsInvoice)
        ' Only one row, holding just Amount, is loaded for the summary-type subreport.
        ScalarConnection.DTable("select top 1 Amount from InvoiceLineItems where InvoiceID = " & inv.InvoiceID, ds.SummaryTypeLineItems)
    End Sub

    'Loads a single dataset that contains line items for legal services
    Private Sub LoadLegalLetterLineItems(inv As Invoice, ds As dsInvoice)
        ' The left join keeps line items without a matching employee, and their Staff value is
        ' null.
        Dim cmdTxt = "select l.*, LastFirstName as [Staff] from InvoiceLineItems l left join tblEmployees on fldEmployeeID = EmployeeID where InvoiceID = " & inv.InvoiceID
        If inv.HideZeroTimeCards Then
            cmdTxt = cmdTxt & " and l.Amount <> 0"
        End If

        ' Items with a null SortOrder sort last, at 999999. Within equal SortOrder, an employee
        ' whose fldSortOrder is 0 or null also sorts as 999999, behind employees with order 1 or
        ' 2. Ties fall back to name, employee ID and service date.
        cmdTxt = cmdTxt & " order by isnull(SortOrder, 999999), case when isnull(fldSortOrder, 0) = 0 then 999999 else fldSortOrder end, LastFirstName, EmployeeID, ServiceDate"

        ScalarConnection.DTable(cmdTxt, ds.LegalLetterLineItems)

        ReplaceMergeFields(inv, ds.LegalLetterLineItems, "Description")
    End Sub

    'Loads a single dataset that contains a detail and summary line item for each date, in that order
    Private Sub LoadFullLineItems(inv As Invoice, ds As dsInvoice)

        ' The script's {0} placeholder receives the invoice ID. Both the description and group
        ' label columns then get merge fields replaced.
        ScalarConnection.DTable(String.Format(GetReportSQLScript("InvoiceFullLineItems.sql"), inv.InvoiceID), ds.FullLineItems)

        ReplaceMergeFields(inv, ds.FullLineItems, "Description", "GroupLabel")
    End Sub

    'Loads a single dataset that contains a summary line item for each timecard, summarizes hours and rates
    Private Sub LoadPartialLineItems(inv As Invoice, ds As dsInvoice)
        ' A missing invoice loads nothing, so PartialLineItems stays empty and the caller hides
        ' the partial subreport.
        If inv Is Nothing Then Return

        ' Staff partial invoices load through their own SQL script. Every other partial invoice
        ' fills the table through GetPartDetailItemsTable.
        If inv.InvoiceTypeNew = InvoiceManager.InvoiceType.StaffPartialInvoice Then
            ScalarConnection.DTable(String.Format(GetReportSQLScript("InvoiceStaffPartialLineItems.sql"), inv.InvoiceID), ds.PartialLineItems)
        Else
            GetPartDetailItemsTable(inv, ds)
        End If

        ReplaceMergeFields(inv, ds.PartialLineItems, "Description", "GroupLabel")
    End Sub

#End Region

End Module
