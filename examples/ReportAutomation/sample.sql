-- Sample custom reports for a run of the report automation (007; README), as the desktop program saves them: group, report, view,
-- filters (SerializedString: XML of LinqLayer.CustomReports), automation switch, next delivery date, schedule and
-- addresses. Loaded after LinqLayer/Schema/*.sql (and examples/ReportsGenerator/sample.sql for rows to report on).
-- 1: AR aging summary (billing group 0, report 1, view 3), daily at 07:00, on, due since 2024.
INSERT INTO dbo.ReportsCustom (ReportName, [Group], ReportID, SelectedView, SerializedString, AutomationEnabled, NextDeliveryDate, DeliveryRecurrenceType, DeliveryInterval, DeliveryTime, SelectedStaffEmails)
VALUES ('AR aging', 0, 1, 3, '<CustomReports><ReportingPeriodForwardDate>2024-03-31T00:00:00</ReportingPeriodForwardDate><SortPrimaryText>Contact</SortPrimaryText><AcctMgrText>All</AcctMgrText><BillMgrText>All</BillMgrText><TitlePerPage>true</TitlePerPage></CustomReports>',
        1, '2024-01-01', 0, 1, '1970-01-01 07:00:00', 'partner@sample-company.example; office@sample-company.example');
-- 2: a report of the schedule group (3), for which no file is made: each run mails the error; on, due since 2024.
INSERT INTO dbo.ReportsCustom (ReportName, [Group], ReportID, SelectedView, SerializedString, AutomationEnabled, NextDeliveryDate, DeliveryRecurrenceType, DeliveryInterval, DeliveryTime, SelectedStaffEmails)
VALUES ('Appointments', 3, 1, 1, '<CustomReports />', 1, '2024-01-01', 0, 1, '1970-01-01 07:00:00', 'partner@sample-company.example;office@sample-company.example');
-- 3: address book (contact group 1, report 2), weekly on Mondays at 08:00, off.
INSERT INTO dbo.ReportsCustom (ReportName, [Group], ReportID, SelectedView, SerializedString, AutomationEnabled, NextDeliveryDate, DeliveryRecurrenceType, DeliveryInterval, DeliveryDayOfTheWeekMask, DeliveryTime, SelectedStaffEmails)
VALUES ('Address book', 1, 2, 1, '<CustomReports><ContactMonth>-1</ContactMonth><ContactSortBy>0</ContactSortBy></CustomReports>', 0, '2024-01-01', 1, 1, 2, '1970-01-01 08:00:00', 'office@sample-company.example');
