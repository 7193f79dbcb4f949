Imports System
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports LinqLayer
Imports LinqLayer.Utility
Imports LinqLayer.InvoiceManager
Imports ReportsGenerator.ReportTools
Imports ReportTools_Extensions
Imports ReportsGenerator.ReportSettingsFunctions
Imports ReportsGenerator.SqlExtensions
Imports ReportsGenerator.ConversionUOM

Partial Public Module ReportGenerator
    ''' <summary>
    ''' Time cards become one row per line item and employee. Consultant line items merge every
    ''' employee into one row per line item. Rows whose hours and amount both total zero are
    ''' dropped. A Nothing invoice adds no rows.
    ''' </summary>
    Private Sub GetPartDetailItemsTable(inv As LinqLayer.Invoice, ds As dsInvoice)
        If inv IsNot Nothing Then
            Dim partDetailsList As New List(Of partDetailData)
            For Each item As LinqLayer.InvoiceLineItem In inv.InvoiceLineItems
                For Each tcItem In item.AssociatedTimeCards
                    Dim partialItemTrue As Boolean = False
                    Dim newPartOld As partDetailData


                    'SUPER WEIRD THING GOING ON HERE
                    'CONSULTANT IS ALWAYS SHOWING UP OF ALPHABETIZED
                    'EVEN THOUGH WITH THE OLD SYSTEM IT WAS ALL BUT THE STAFF PRINTED

                    'when we were creating the cg, only time cards had a lineitemid and we grouped by TC's lineItemID
                    'But now we'll have line items without time cards , that's why this crap happens
                    'Consultant line items only only have time cards so the above description applies
                    'Maybe we wrongly assigned the TC Lineitemid's for consultant only during Lineitem creation.

                    If item.LineItemTypeID = LinqLayer.InvoiceManager.InvoiceType.Consultant Then
                        ' Consultant rows are matched on LineItemID alone, so each employee's time
                        ' adds into the first row made for that line item.
                        For Each partItemOld In partDetailsList
                            If partItemOld.LineItemID = tcItem.LineItemID Then
                                partialItemTrue = True

                                partItemOld.Quantity += tcItem.BillableTimeWithMarkups
                                partItemOld.Total += tcItem.BillableAmountPlusOverRide

                            End If
                        Next

                    Else
                        For Each partItem In partDetailsList
                            If partItem.EmployeeID = tcItem.EmployeeID AndAlso partItem.LineItemID = tcItem.LineItemID Then
                                partialItemTrue = True

                                partItem.Quantity += tcItem.BillableTimeWithMarkups
                                partItem.Total += tcItem.BillableAmountPlusOverRide

                            End If
                        Next


                    End If


                    ' The first time card of a group sets the description and sort keys. Later
                    ' cards only add to Quantity and Total.
                    If partialItemTrue = False Then

                        Dim newPartNew As New partDetailData

                        newPartNew.EmployeeID = tcItem.EmployeeID
                        '4.32 added on lineItem creation
                        'Billing by quantity probably needs a lineitem id
                        newPartNew.EmployeeSortOrder = nz(ScalarConnection.DLookup("fldSortOrder", "tblEmployees", "fldEmployeeID = " & tcItem.EmployeeID), newPartNew.EmployeeSortOrder)


                        Dim PrintStaff = inv.DefaultPrintStaff
                        Dim PrintStaffOptions As Integer = inv.DefaultPrintStaffOptions
                        'set description here
                        '0 = names not printed
                        '1 = Initials
                        '2 = Abbreviated
                        '3 = Complete
                        If PrintStaff = True Then
                            ' Only options 1 and 2 pick a short form. Any other value, 0 included,
                            ' prints the full name. Names are left blank only when
                            ' DefaultPrintStaff is False.
                            Select Case PrintStaffOptions
                                Case 1
                                    newPartNew.Description = LinqLayer.Utility.GetStaffInitials(tcItem.EmployeeID)
                                Case 2
                                    newPartNew.Description = LinqLayer.Utility.GetStaffFirstInitialLastName(tcItem.EmployeeID)
                                Case 3
                                    newPartNew.Description = LinqLayer.Utility.GetStaffFullName(tcItem.EmployeeID)
                                Case Else
                                    newPartNew.Description = LinqLayer.Utility.GetStaffFullName(tcItem.EmployeeID)
                            End Select
                        Else
                            newPartNew.Description = ""
                        End If

                        newPartNew.Quantity = tcItem.BillableTimeWithMarkups
                        newPartNew.Total = tcItem.BillableAmountPlusOverRide

                        newPartNew.LineItemID = item.LineItemID
                        newPartNew.GroupLabel = item.Description
                        newPartNew.GroupID = item.LineItemID

                        'Default data was causing issues in single day view
                        'It was sorting by the lineitem descriptoin here
                        'New format is by descending order of date by default. But that is not contant in this table so it'll even up

                        'set the sort order here
                        If inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.WorkCode Then

                            ' The work code's sort order is used first, then the line item's
                            ' SortOrder, then the default. Invoice types other than the three
                            ' below keep the default.
                            newPartNew.SortOrder = (nz(ScalarConnection.DLookup("fldSortOrder", "valTblWorkCodes", "fldWorkCodeID = " & item.WorkCodeID), nz(item.SortOrder, newPartNew.SortOrder)))

                        ElseIf inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Matter Then
                            newPartNew.SortOrder = nz(ScalarConnection.DLookup("SortOrder", "tblProject left join valTblProjectDescriptions on fldProjectDescID = fldProjectDescriptionID", "fldProjectID = " & item.ProjectID), nz(item.SortOrder, newPartNew.SortOrder))

                        ElseIf inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Consultant Then

                            newPartNew.SortOrder = CInt(nz(ScalarConnection.DLookup("SortOrder", "InvoiceLineItems", "LineItemID = " & item.LineItemID), nz(item.SortOrder, newPartNew.SortOrder)))

                        End If

                        partDetailsList.Add(newPartNew)
                    End If
                Next
            Next


            ' GroupID follows GroupLabel so that line items sharing a description still sort as
            ' separate groups.
            For Each pditem In partDetailsList.Where(Function(x) x.Quantity <> 0 OrElse x.Total <> 0).OrderBy(Function(x) x.SortOrder).ThenBy(Function(x) x.GroupLabel).ThenBy(Function(x) x.GroupID).ThenBy(Function(x) x.EmployeeSortOrder).ThenBy(Function(x) x.Description)
                Dim newRow As dsInvoice.PartialLineItemsRow = ds.PartialLineItems.NewPartialLineItemsRow
                newRow.Amount = pditem.Total
                newRow.Quantity = pditem.Quantity
                newRow.Description = pditem.Description
                newRow.GroupID = pditem.GroupID
                newRow.GroupLabel = pditem.GroupLabel
                ds.PartialLineItems.AddPartialLineItemsRow(newRow)
            Next
        End If
    End Sub
    Private Sub FormatDateInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)

        If {InvoiceDetailLevel.Detail, InvoiceDetailLevel.DateOnly}.Contains(inv.LevelOfDetail) AndAlso inv.DefaultPrintStaff = True Then
            ' The staff box narrows for initials (1) and abbreviated names (2), and work code
            ' moves left by the same amount to close the gap. Option 3 keeps the full width.
            If inv.DefaultPrintStaffOptions = 1 Then
                Elements(rpt, "#fldStaff").Width("-=42gs")
                Elements(rpt, "#fldWorkCode").Left("-=42gs")
            ElseIf inv.DefaultPrintStaffOptions = 2 Then
                Elements(rpt, "#fldStaff").Width("-=12gs")
                Elements(rpt, "#fldWorkCode").Left("-=12gs")
            End If
        End If

        ' The left move and the growth are the same amount, so the work code box keeps its right
        ' edge and takes over the staff column.
        If inv.DefaultPrintStaff = False OrElse inv.LevelOfDetail = InvoiceDetailLevel.SummaryOnly Then
            Dim Offset = Measure(rpt, "#fldStaff", "#fldWorkCode").LeftToLeft
            Elements(rpt, "#fldWorkCode").Move(-Offset).Grow(Offset)
            ' The headings follow: no staff heading, the work code heading over its column.
            Elements(rpt, "#lblStaff").Suppress(True)
            Elements(rpt, "#lblWorkCode").Move(-Offset).Grow(Offset)
        End If

        ' ApplyMargin runs last here and in every formatter, so the column offsets are measured on
        ' the layout before margin shifts.
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldWorkCode", "fldQuantity", "fldRate", "fldAmount")
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatSummaryDetailInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldDescription", "fldQuantity", "fldRate", "fldAmount")
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatCustomInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldDescription", "fldQuantity", "fldRate", "fldAmount")
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatSummaryTypeInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        ' The description box stretches to 10680 to take the hidden amount column's space. This
        ' format skips FormatLines and FormatColumns.
        If inv.PrintAmounts = False Then
            Elements(rpt, "#fldDescription").Right(10680)
            Elements(rpt, "#fldAmount").Suppress(True)
        End If
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatLegalLetterInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldDescription", "fldQuantity", "fldRate", "fldAmount")
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatFullInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        ' Date and description move left 360 and description grows 360, so the description's right
        ' edge stays put.
        If Not ({LinqLayer.InvoiceManager.InvoiceType.WorkCode, LinqLayer.InvoiceManager.InvoiceType.Consultant, LinqLayer.InvoiceManager.InvoiceType.Shareholder, LinqLayer.InvoiceManager.InvoiceType.Matter}.Contains(inv.InvoiceTypeNew)) OrElse (inv.DefaultPrintStaff = False) Then
            'move the date field over for all other formats
            Elements(rpt, ".date").Move(-360)
            Elements(rpt, ".fldDesc").Move(-360).Grow(360)
        End If
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldDescription", "fldQuantity", "fldRate", "fldAmount")
        ApplyMargin(inv, rpt)
    End Sub
    Private Sub FormatPartialInvoice(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, hasRates As Boolean)
        ' Staff partial invoices (InvoiceStaffPartialLineItems.sql) put the staff member in GroupLabel.
        If inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.StaffPartialInvoice Then Elements(rpt, "#lblGroupLabel").Text("Staff")
        FormatLines(inv, rpt)
        FormatColumns(inv, rpt, "fldDescription", "fldQuantity", "fldRate", "fldAmount", hasRates)
        ApplyMargin(inv, rpt)
    End Sub
    ''' <summary>
    ''' The amount, rate and hours steps all act on the same .hours, .rate and .desc sets, so their
    ''' moves and growth add up. For example, hiding both rates and hours widens desc by both
    ''' offsets.
    ''' </summary>
    Private Sub FormatColumns(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, descID As String, hoursID As String, rateID As String, amountID As String, Optional hasRates As Boolean = True)
        Dim hours = Elements(rpt, ".hours")
        Dim rate = Elements(rpt, ".rate")
        Dim desc = Elements(rpt, ".desc")

        'amount related stuff
        If inv.PrintAmounts = False Then
            'hide all amount fields (amount fields in the details, or total fields)
            Elements(rpt, ".amount.detail").Suppress()

            'if its one of the date formats, or its not set to printsubtotals, then hide the grand total lines Or its a single Day View invoice and the user wants to print subtotals
            If inv.ShowSubtotal = False OrElse inv.LevelOfDetail = InvoiceDetailLevel.SummaryOnly OrElse inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Date Then
                ' Grand total lines are hidden when subtotals are off, on summary-only invoices,
                ' or on Date invoices.
                Elements(rpt, "line.amount.grandtotal").Suppress()
            End If

            'if (grand subtotals are not printed OR its a *none format* OR its a *disbursement* format without hours)
            'AND (subtotals are not shown OR its summary only OR its a date format)
            'OR amounts are not always printed in the totals
            If ((inv.PrintGrandSubtotal = False OrElse inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.None OrElse (inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Disbursement AndAlso inv.DefaultPrintHours = False)) AndAlso
                (inv.ShowSubtotal = False OrElse inv.LevelOfDetail = InvoiceDetailLevel.SummaryOnly OrElse inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Date)) OrElse
                (inv.AlwaysPrintAmountInTotals = False) Then
                'hide all amounts and keep going..

                Elements(rpt, ".amount").Suppress()

                ' This runs only when amounts, rates and hours are all hidden. Hours and rate move
                ' right by the rate-to-amount right edge distance, which frees space for desc.
                If (inv.DefaultPrintRates = False OrElse Not hasRates) AndAlso inv.DefaultPrintHours = False Then
                    'make room for create new offset for the Rates and Hours 
                    'this is calculated from the right of the amount field but thats fine because this box should only happen the Date formats
                    Dim Offset = Measure(rpt, "#" & rateID, "#" & amountID).RightToRight

                    'move hours to the right
                    hours.Move(Offset)

                    'move rate to the right
                    rate.Move(Offset)

                    'pull desc fields to the left so that it grows to the right
                    desc.Grow(Offset)
                End If
            End If
        End If

        'rate related stuff
        'formats without rates ? (or rows without them)
        If inv.DefaultPrintRates = False OrElse Not hasRates Then
            ' In the amount step above, hours and rate are moved by the same offset, so this
            ' distance is the same whether or not that step ran.
            Dim Offset = Measure(rpt, "#" & hoursID, "#" & rateID).RightToRight

            'move hours to the right
            hours.Move(Offset)

            'pull desc fields to the left so that it grows to the right
            desc.Grow(Offset)

            'dont print rates..
            rate.Suppress()
        End If

        'handyman format on single line item invoices, "Itemize if possible" (replacing description with hours if possible, spended time within those lineitems (for eg 3 hours of door installtion)

        'The default print hours field is made by just itemizing the time within any lineItem tha thas it.
        'This seems to be catering only to THAT format.


        If inv.DefaultPrintHours = False And inv.InvoiceTypeNew <> LinqLayer.InvoiceManager.InvoiceType.Date Then

            'make room for create new offset for the Hours
            Dim Offset = Measure(rpt, "#" & descID, "#" & hoursID).RightToRight

            ' Description widens into the hidden hours column.
            desc.Grow(Offset)

            'dont print hours
            hours.Suppress()

        ElseIf inv.InvoiceTypeNew = LinqLayer.InvoiceManager.InvoiceType.Date Then


            ' For Date invoices the hours column is hidden only when DefaultPrintHours is False
            ' and no line item has ShowQuantity set. One such line item keeps the column.
            Dim PrintHourInDateFormat As Boolean = inv.DefaultPrintHours = False

            For Each LineItem In inv.InvoiceLineItems
                If LineItem.ShowQuantity = True Then PrintHourInDateFormat = False
            Next

            If PrintHourInDateFormat Then

                'make room for create new offset for the Hours
                Dim Offset = Measure(rpt, "#" & descID, "#" & hoursID).RightToRight

                desc.Grow(Offset)

                'dont print hours
                hours.Suppress()

            End If


        End If

    End Sub
    Private Sub ApplyMargin(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        If inv.PageMargin <> LinqLayer.InvoiceManager.PageMargin.None Then

            ' ExtraLarge gives the full offsets and any other margin except None gives half. For
            ' example, .push-2 moves 720 on ExtraLarge and 360 otherwise, and .shrink-4 shrinks by
            ' 1440 or 720.
            Dim factor = If(inv.PageMargin = LinqLayer.InvoiceManager.PageMargin.ExtraLarge, 1.0, 0.5)

            'move boxes (relative to left margin)
            Elements(rpt, ".push-1").Move(Convert.ToInt32(360 * factor))
            Elements(rpt, ".push-2").Move(Convert.ToInt32(720 * factor))

            'move boxes (relative to right margin)
            Elements(rpt, ".pull-1").Move(Convert.ToInt32(-360 * factor))
            Elements(rpt, ".pull-2").Move(Convert.ToInt32(-720 * factor))

            'grow boxes (growing from a position relative to left margin)
            Elements(rpt, ".shrink-1").Grow(Convert.ToInt32(-360 * factor))
            Elements(rpt, ".shrink-2").Grow(Convert.ToInt32(-720 * factor))
            Elements(rpt, ".shrink-4").Grow(Convert.ToInt32(-1440 * factor))
            'end offset stuff
        End If
    End Sub
    Private Sub FormatLines(inv As LinqLayer.Invoice, rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        ' Underline lines are hidden unless UnderlineTotal is set.
        If inv.UnderlineTotal = False Then
            Elements(rpt, "line.underline").Suppress()
        End If
    End Sub

    'this is being used ot insert the values into the temp tables
    Public Function TempTableValues(selectedvalues() As Object) As String
        Dim result As String = ""
        For Each value In selectedvalues
            ' Values are written unquoted, one insert per line. They must be numeric or already
            ' quoted literals, and #ContactIDs must exist in the batch these statements run in. An
            ' empty array returns an empty string.
            result += String.Format("insert into #ContactIDs (ContactID) values ({0})" & vbNewLine, value)
        Next
        Return result
    End Function
    Public Function getMyCompanyInfoQuery(ByVal companyIDs As String) As String
        Dim myCompanyInfoQuery = "SELECT fldCompanyID, fldletterHeadGraphic FROM tblMyCompanyInfo"
        If Not String.IsNullOrWhiteSpace(companyIDs) Then
            ' companyIDs is inserted verbatim and must be a comma-separated list. A null
            ' fldCompanyID is compared as 0. A blank argument selects every company.
            myCompanyInfoQuery &= " where isnull( fldCompanyID, 0 ) in (" & companyIDs & ")"
        End If
        Return myCompanyInfoQuery
    End Function
    'Returns the query that selects the closing text with the given ID
    Public Function getInvoiceClosingQuery(ByVal closingTextID As String) As String
        ' Apostrophes are doubled so the ID stays inside the quoted literal. Nothing is treated as
        ' an empty string.
        Return "SELECT fldInvoiceClosingID, fldInvoiceClosing " &
                    "FROM valtblInvoiceClosing " &
                    "WHERE fldInvoiceClosingID = '" & If(closingTextID, "").Replace("'", "''") & "' "
    End Function
    Public Function GetBillingDetailDatasource(invoiceid As Integer) As dsInvoiceBillingDetail

        Dim result As New dsInvoiceBillingDetail

        ' The script text must end where a WHERE clause can follow, because the filter and ORDER
        ' BY are appended to it.
        LinqLayer.ScalarConnection.DTable(GetReportSQLScript("InvoiceBillingDetailReport.sql") & " WHERE fldTimeCardInvoiceID = " & invoiceid & " ORDER BY T.FirstInitialLastName, T.fldTimeCardDate, T.Placement ", result.items)

        Return result
    End Function
    Public Sub SetLetterheadPosition(report As CrystalDecisions.CrystalReports.Engine.ReportDocument, contactID As Integer, Optional letterheadSection As String = "LetterheadGraphic", Optional letterheadObject As String = "fldLetterHeadGraphic2")
        Dim myCompany As New LinqLayer.MyCompany(LinqLayer.Utility.GetContactCompanyID(contactID))
        Dim leftMargin As Integer = report.PrintOptions.PageMargins.leftMargin
        Dim topMargin As Integer = report.PrintOptions.PageMargins.topMargin
        Dim bottomMargin As Integer = report.PrintOptions.PageMargins.bottomMargin
        ' 12240 is treated as the page width, so maxWidth is the width between the margins.
        Dim maxWidth As Integer = 12240 - leftMargin - report.PrintOptions.PageMargins.rightMargin
        ' DirectCast throws if the named object is not a BlobFieldObject. The section and object
        ' names must exist in the report.
        Dim letterhead As BlobFieldObject = DirectCast(report.ReportDefinition.Sections(letterheadSection).ReportObjects(letterheadObject), BlobFieldObject)

        If myCompany.MyCompany2.LetterheadCustomWidth > maxWidth Then
            letterhead.Width = maxWidth
        Else
            ' A custom width of 0 means the default of 10080.
            letterhead.Width = If(myCompany.MyCompany2.LetterheadCustomWidth = 0, 10080, myCompany.MyCompany2.LetterheadCustomWidth)
        End If

        ' A custom height of 0 means the default of 2880.
        letterhead.Height = If(myCompany.MyCompany2.LetterheadCustomHeight = 0, 2880, myCompany.MyCompany2.LetterheadCustomHeight)

        If myCompany.MyCompany2.LetterheadCustomXPosition = -1 Then
            ' An X position of -1 centres on half of 12240, relative to the left margin. For
            ' example, width 10080 with left margin 1080 gives 6120 - 5040 - 1080 = 0.
            letterhead.Left = (6120 - letterhead.Width * 0.5 - leftMargin)
            letterhead.ObjectFormat.HorizontalAlignment = CrystalDecisions.Shared.Alignment.HorizontalCenterAlign
        Else
            ' Other X positions are pulled left so the right edge stays within maxWidth.
            If myCompany.MyCompany2.LetterheadCustomXPosition + letterhead.Width > maxWidth Then
                letterhead.Left = maxWidth - letterhead.Width
            Else
                letterhead.Left = myCompany.MyCompany2.LetterheadCustomXPosition
            End If
        End If

        letterhead.Top = myCompany.MyCompany2.LetterheadCustomYPosition
    End Sub
    Public Function ToSQL(dbField As String, values As List(Of Integer), Optional prefix As String = "") As String
        ' Values are joined without quotes, so a string list must already hold quoted literals.
        ' For example, ToSQL("fldID", {1, 2}, "AND ") gives "AND fldID in (1,2)". An empty list
        ' yields "in ()", so callers pass at least one value.
        Return String.Format("{2}{0} in ({1})", dbField, String.Join(",", values), prefix)
    End Function
    Public Function ToSQL(dbField As String, values As List(Of String), Optional prefix As String = "") As String
        Return String.Format("{2}{0} in ({1})", dbField, String.Join(",", values), prefix)
    End Function
    Public Function ToSQL(dbField As String, values As String, Optional prefix As String = "") As String
        Return String.Format("{2}{0} in ({1})", dbField, values, prefix)
    End Function
    Public Function GetMyCompanyName() As String
        Dim Name = String.Empty
        Try
            ' Any exception, such as a missing cache entry, returns an empty name.
            Name = LinqLayer.MyCompany.Cache(0).MyCompany1.CompanyName
        Catch ex As Exception

        End Try
        Return Name
    End Function
    Public Function GetMyCompanyNameByID(companyID As Integer) As String
        Dim Name = String.Empty
        Try
            ' Any exception here also returns an empty name.
            Name = LinqLayer.MyCompany.Cache(companyID).MyCompany1.CompanyName
        Catch ex As Exception

        End Try
        Return Name
    End Function
    Public Function ValidateTime(strOriginalTime As Object, ByRef dtValidTime As Date, Optional varBeginningTime As Object = Nothing) As Boolean
        Return LinqLayer.Utility.ValidateTime(strOriginalTime, dtValidTime, varBeginningTime)
    End Function

End Module
