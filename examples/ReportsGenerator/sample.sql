-- Sample rows for the report example and tests: a small firm (two staff, three clients) with a quarter of time,
-- invoices, payments, projects and activities (January to March 2024). Load after LinqLayer/Schema/*.sql.
INSERT INTO valTblStates ([State/Province], fldStateName) VALUES ('IL', 'Illinois');
INSERT INTO valTblCountries (fldCountry) VALUES ('USA');
INSERT INTO valTblEntityTypes (fldEntityType) VALUES ('Corporation');
INSERT INTO valTblEntityTypes (fldEntityType) VALUES ('Individual');
INSERT INTO valTblProfessions (fldProfession) VALUES ('Attorney');
INSERT INTO valTblProfessions (fldProfession) VALUES ('Physician');
INSERT INTO valTblFamilyRelationships (fldFamilyRelationDesc) VALUES ('Spouse');
INSERT INTO valTblContactTypes (fldContactType) VALUES ('Client');
INSERT INTO valTblContactTypes (fldContactType) VALUES ('Prospect');
INSERT INTO valTblLocations (fldLocationDesc) VALUES ('Main Office');
INSERT INTO valTblWorkCodeGroups (fldWorkCodeGroupDescription) VALUES ('Tax');
INSERT INTO valTblWorkCodeGroups (fldWorkCodeGroupDescription) VALUES ('Accounting');
INSERT INTO valTblWorkCodes (fldWorkCodeDesc, fldWorkCodeGroupID, fldSortOrder, fldPaidTimeOff) VALUES ('Tax Preparation', 1, 1, 0);
INSERT INTO valTblWorkCodes (fldWorkCodeDesc, fldWorkCodeGroupID, fldSortOrder, fldPaidTimeOff) VALUES ('Bookkeeping', 2, 2, 0);
INSERT INTO valTblWorkCodes (fldWorkCodeDesc, fldWorkCodeGroupID, fldSortOrder, fldPaidTimeOff) VALUES ('Vacation', NULL, 3, 1);
INSERT INTO valTblTimeCardExpenseCode (fldTCExpenseCodeDesc) VALUES ('Postage');
INSERT INTO valTblProjectDescriptions (fldProjectDesc) VALUES ('Tax Return');
INSERT INTO valTblProjectDescriptions (fldProjectDesc) VALUES ('Payroll');
INSERT INTO valTblProjectStatus (fldProjectStatusDesc) VALUES ('Preparation');
INSERT INTO valTblProjectStatus (fldProjectStatusDesc) VALUES ('Review');
UPDATE tblMyCompanyInfo SET fldCustom1Label = 'Referral', fldPayPeriodID = 1, fldPeriodEndingWeekDay = 7, fldPayRollEndDate = '2024-03-09',
    fldTimeCardNote = 'I certify these hours are correct.' WHERE fldCompanyID = 0;
UPDATE tblMyCompanyInfo2 SET fldCompanyCountryID = 1 WHERE fldCompanyID = 0;

INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldSortOrder, fldIsSalary, fldBillingRate, fldCostRate) VALUES (0, 'Ann', 'Able', 1, 1, 150, 60);
INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldSortOrder, fldIsSalary, fldBillingRate, fldCostRate) VALUES (0, 'Bob', 'Baker', 2, 0, 100, 40);

INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldAccountNumber, fldAddressLine1, fldCity, fldState, fldZipCode, fldCountry,
    fldEmailAddress, fldMainPhone, fldWorkPhone, fldMobilePhone, fldContactTypeID, fldEntityTypeID, fldProfessionID, fldAssignedEmpID, fldBillingManagerID, fldFYEnding, fldDOB, fldCustom1)
    VALUES (0, 1, 'Alice', 'Acme', 'Acme Tax LLC', 'A-100', '10 Main Street', 'Springfield', 1, '62701', 'USA', 'alice@acme.test', '555-0110', '555-0111', '555-0112', 1, 1, 1, 1, 2, '2023-12-31', '1970-03-14', 'Web');
INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldAccountNumber, fldAddressLine1, fldCity, fldState, fldZipCode, fldCountry,
    fldEmailAddress, fldMainPhone, fldWorkPhone, fldMobilePhone, fldContactTypeID, fldEntityTypeID, fldProfessionID, fldAssignedEmpID, fldBillingManagerID, fldFYEnding, fldDOB, fldCustom1)
    VALUES (0, 1, 'Ben', 'Birch', 'Birch & Co', 'B-200', '22 Oak Avenue', 'Springfield', 1, '62702', 'USA', 'ben@birch.test', '555-0120', '555-0121', NULL, 1, 1, 2, 2, 2, '2023-06-30', '1965-07-04', 'Referral');
INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldAccountNumber, fldAddressLine1, fldCity, fldState, fldZipCode, fldCountry,
    fldEmailAddress, fldMainPhone, fldContactTypeID, fldEntityTypeID, fldAssignedEmpID, fldBillingManagerID, fldBillingContactID, fldDOB)
    VALUES (0, 1, 'Carl', 'Cedar', 'Cedar Family Trust', 'C-300', '3 Elm Court', 'Springfield', 1, '62703', 'USA', 'carl@cedar.test', '555-0130', 1, 2, 1, 1, 1, '1958-03-02');
INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldCompanyName, fldMainPhone) VALUES (0, 0, 'Dora', 'Dale', 'Dale Former Client', '555-0140');
INSERT INTO ContactInformation (ContactID, PortalUserID) VALUES (1, 7);
INSERT INTO ContactInformation (ContactID, PortalUserID) VALUES (2, 0);
INSERT INTO ContactGroupContact (ContactGroupID, ContactID, ContactTypeID) VALUES (1, 1, 1);
INSERT INTO tblAltContacts (fldContactID, fldFirstName, fldLastName, fldTitle, fldWorkPhone, fldEmailAddress) VALUES (1, 'Amy', 'Assistant', 'Office Manager', '555-0113', 'amy@acme.test');
INSERT INTO tblFamilyInfo (fldContactID, fldFirstName, fldLastName, fldRelationshipTypeID, fldHomePhone, fldDOB, fldOfficeID) VALUES (2, 'Beth', 'Birch', 1, '555-0122', '1967-03-21', 0);
INSERT INTO tblContactRelationships (fldContactID, fldRelatedContactID, fldRelation, fldDescription) VALUES (1, 3, 'Trustee', 'Cedar Family Trust');
INSERT INTO tblNotes (fldContactID, fldNoteDate, fldNoteSubject, fldNoteMemo) VALUES (1, '2024-02-05', 'Engagement letter', 'Signed for the 2023 return.');

-- Time: billed in January (invoice 1001), unbilled in March, written off, paid time off
INSERT INTO tblProject (fldProjectContactID, fldProjectDescriptionID, fldProjectYear, fldProjectEmployeeID, StaffInChargeID, CurrentStatusDescriptionID,
    fldProjectReceivedDate, fldPromisedDate, fldProjectDueDate, fldProjectBudgetHours, fldProjectBudgetAmount, fldProjectNote)
    VALUES (1, 1, 2023, 1, 2, 1, '2024-02-01', '2024-04-01', '2024-04-15', 10, 1500, 'Waiting for K-1s');
INSERT INTO tblProject (fldProjectContactID, fldProjectDescriptionID, fldProjectYear, fldProjectEmployeeID, CurrentStatusDescriptionID, fldProjectReceivedDate, fldProjectDueDate)
    VALUES (2, 2, 2024, 2, 2, '2024-03-01', '2024-04-30');
INSERT INTO tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusLocationID, fldStatusBeginDate, fldStatusDueDate, fldStatusAssignedByID, fldStatusNote)
    VALUES (1, 2, 1, 2, 1, '2024-03-01', '2024-04-05', 1, 'Prepare the return');
INSERT INTO tblProjectStatus (fldProjectID, fldEmployeeID, fldStatusDescriptionID, fldStatusEmployeeID, fldStatusLocationID, fldStatusBeginDate, fldStatusDueDate, fldStatusAssignedByID, fldStatusNote)
    VALUES (2, 1, 2, 1, 1, '2024-03-10', '2024-04-20', 2, 'Review payroll filings');
INSERT INTO tblProjectStatusRelations (fldProjectStatusID, fldProjectID) VALUES (1, 1);
INSERT INTO tblProjectStatusRelations (fldProjectStatusID, fldProjectID) VALUES (2, 2);
INSERT INTO tblProjectNotes (fldProjectID, fldProjectNoteDate, fldProjectNote) VALUES (1, '2024-03-04', 'Client sent brokerage statements');
INSERT INTO tblChecklist (fldProjectID, fldStatusID, fldItem, fldDone, fldMissingInfo) VALUES (1, 1, 'Organizer received', 1, 0);
INSERT INTO tblChecklist (fldProjectID, fldStatusID, fldItem, fldDone, fldMissingInfo) VALUES (1, 1, 'K-1 from partnership', 0, 1);

INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID, fldInvoiceNote)
    VALUES (1, 1, 1001, '2024-01-15', 500, 1, 2, 'Year-end planning');
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID, fldInvoiceNote)
    VALUES (2, 2, 1002, '2024-02-10', 800, 1, 1, 'Quarterly bookkeeping');
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID, fldInvoiceNote)
    VALUES (1, 1, 1003, '2024-03-20', 300, 1, 1, 'Tax return deposit');
INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (1, '2024-02-01', 500, 'Check 4417', 1);
INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2024-03-15', 300, 'Check 9012', 1);
INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2024-03-25', 100, 'Retainer', 1);
INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2024-03-28', 50, 'Courtesy discount', 3);
INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) VALUES (1, 1, 500);
INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) VALUES (2, 2, 300);

INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-01-10', 'Year-end planning meeting', 1, 1, 3, 3, 150, 2, 1, 500);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID)
    VALUES (1, 2, '2024-03-05', 'Prepared Schedule C', 1, 1, 9.5, 9.5, 100, 1);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID)
    VALUES (2, 2, '2024-03-06', 'Reconciled bank accounts', 2, 2, 4, 4, 100, 1);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID)
    VALUES (3, 1, '2024-03-07', 'Trust accounting', 2, 2, 2, 150, 1);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardTotalTime, fldTimeCardBillableTime, fldTimeCardBillable)
    VALUES (1, 2, '2024-03-08', 'Vacation day', 3, 8, 0, 0);
INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseBillable, fldTCExpenseReimburse) VALUES (2, 1, 'Overnight mail', 25, 1, 1);
INSERT INTO tblTimeCardMileage (fldTCMileageTimeCardID, fldTCMileageStart, fldTCMileageStop, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageFlatRate, fldTCMileageBillable, fldTCMileageReimbursable)
    VALUES (3, 1200, 1240, 40, 0.5, 0, 1, 1);

INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCallAssignedByID, fldNotes, fldPriority) VALUES (1, '2024-03-04', 'Call about K-1 status', 1, 2, 'Left a message', 2);
INSERT INTO tblToDos (fldToDoContactID, fldToDoEmployeeID, fldToDoSubject, fldToDoDate, fldToDoAssignedByID, fldToDoNotes) VALUES (2, 2, 'Send payroll forms', '2024-03-12', 1, 'Forms 941 and W-3');

-- April 2024 invoices, one for each invoice layout (type: 1 full, 2 partial, 3 summary, 4 date, 5 custom, 6 legal letter,
-- 7 billing detail, 9 staff partial; level of detail: 1 summary detail, 2 summary line item, 3 partial, 4 full line item),
-- each with its line items and the time cards they bill. Cedar's invoices carry the statement and the billing detail.
UPDATE tblContacts SET fldIncludeInvoiceReportsSource = 0, fldIncludeStatementOnInvoice = 1, fldIncludeWipReportOnInvoice = 1 WHERE fldContactID = 3;
UPDATE tblMyCompanyInfo SET fldMileageRate = 0.67 WHERE fldCompanyID = 0;
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (1, 1, 1004, '2024-04-08', 825.00, 4, 2, 1, 'Date invoice, summary by date',
    'Acme Tax LLC', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004), 4, 'Tax return preparation', 1, 1, 1, '2024-04-03', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004), 4, 'Monthly bookkeeping', 2, 2, 2, '2024-04-02', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-02', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-03', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 2, '2024-04-02', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (1, 1, 1005, '2024-04-09', 825.00, 4, 3, 1, 'Date invoice, partial by date',
    'Acme Tax LLC', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005), 4, 'Tax return preparation', 1, 1, 1, '2024-04-04', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005), 4, 'Monthly bookkeeping', 2, 2, 2, '2024-04-03', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-03', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-04', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 2, '2024-04-03', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1005) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (1, 1, 1006, '2024-04-10', 876.80, 4, 4, 1, 'Date invoice, full by date',
    'Acme Tax LLC', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006), 4, 'Tax return preparation', 1, 1, 1, '2024-04-05', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006), 4, 'Monthly bookkeeping', 2, 2, 2, '2024-04-04', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-04', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-05', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 2, '2024-04-04', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006) AND SortOrder = 2), 300);
INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseBillable, fldTCExpenseReimburse) VALUES ((SELECT MIN(fldTimeCardID) FROM tblTimeCard WHERE fldTimeCardInvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006)), 1, 'Filing by certified mail', 25, 1, 0);
INSERT INTO tblTimeCardMileage (fldTCMileageTimeCardID, fldTCMileageStart, fldTCMileageStop, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageFlatRate, fldTCMileageBillable, fldTCMileageReimbursable)
    VALUES ((SELECT MIN(fldTimeCardID) FROM tblTimeCard WHERE fldTimeCardInvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1006)), 1300, 1340, 40, NULL, 0, 1, 1);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (2, 2, 1007, '2024-04-11', 825.00, 1, 1, 1, 'Full invoice, summary detail',
    'Birch & Co', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007), 1, 'Tax return preparation', 1, 1, 1, '2024-04-06', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007), 1, 'Monthly bookkeeping', 2, 2, 2, '2024-04-05', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-05', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-06', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 2, '2024-04-05', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1007) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (2, 2, 1008, '2024-04-12', 825.00, 2, 3, 1, 'Partial invoice, partial line items',
    'Birch & Co', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008), 2, 'Tax return preparation', 1, 1, 1, '2024-04-07', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008), 2, 'Monthly bookkeeping', 2, 2, 2, '2024-04-06', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-06', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-07', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 2, '2024-04-06', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1008) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (2, 2, 1009, '2024-04-13', 825.00, 9, 3, 1, 'Staff partial invoice',
    'Birch & Co', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009), 9, 'Tax return preparation', 1, 1, 1, '2024-04-08', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009), 9, 'Monthly bookkeeping', 2, 2, 2, '2024-04-07', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-07', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-08', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 2, '2024-04-07', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1009) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (3, 3, 1010, '2024-04-14', 876.80, 7, 4, 1, 'Billing detail, full line items',
    'Cedar Family Trust', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010), 7, 'Tax return preparation', 1, 1, 1, '2024-04-09', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010), 7, 'Monthly bookkeeping', 2, 2, 2, '2024-04-08', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (3, 1, '2024-04-08', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (3, 1, '2024-04-09', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (3, 2, '2024-04-08', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010) AND SortOrder = 2), 300);
INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseBillable, fldTCExpenseReimburse) VALUES ((SELECT MIN(fldTimeCardID) FROM tblTimeCard WHERE fldTimeCardInvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010)), 1, 'Filing by certified mail', 25, 1, 0);
INSERT INTO tblTimeCardMileage (fldTCMileageTimeCardID, fldTCMileageStart, fldTCMileageStop, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageFlatRate, fldTCMileageBillable, fldTCMileageReimbursable)
    VALUES ((SELECT MIN(fldTimeCardID) FROM tblTimeCard WHERE fldTimeCardInvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1010)), 1300, 1340, 40, NULL, 0, 1, 1);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (1, 1, 1011, '2024-04-15', 825.00, 5, 0, 1, 'Custom invoice',
    'Acme Tax LLC', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011), 5, 'Tax return preparation', 1, 1, 1, '2024-04-10', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011), 5, 'Monthly bookkeeping', 2, 2, 2, '2024-04-09', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-09', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-10', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 2, '2024-04-09', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1011) AND SortOrder = 2), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (2, 2, 1012, '2024-04-16', 825.00, 3, 0, 1, 'Professional services for April',
    'Birch & Co', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, EmployeeID, ServiceDate, Quantity, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012), 3, 'Professional services for April', 1, 1, '2024-04-11', 6.5, 825, 1);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-10', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 1, '2024-04-11', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (2, 2, '2024-04-10', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1012) AND SortOrder = 1), 300);
INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceLevelOfDetail, fldInvoiceStatusID, fldInvoiceNote,
    fldInvoiceCompanyName, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceBillingClosing) VALUES (1, 1, 1013, '2024-04-17', 825.00, 6, 0, 1, 'Legal letter',
    'Acme Tax LLC', 'Invoice [InvoiceNumber]', 'For professional services rendered to [ContactName]', 'Thank you for your business.');
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013), 6, 'Tax return preparation', 1, 1, 1, '2024-04-12', 3.5, 150, 525, 1);
INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, ProjectID, WorkCodeID, EmployeeID, ServiceDate, Quantity, Rate, Amount, SortOrder) VALUES ((SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013), 6, 'Monthly bookkeeping', 2, 2, 2, '2024-04-11', 3, 100, 300, 2);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-11', 'Organized tax documents', 1, 1, 2, 2, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013) AND SortOrder = 1), 300);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 1, '2024-04-12', 'Prepared the return', 1, 1, 1.5, 1.5, 150, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013) AND SortOrder = 1), 225);
INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardNote, fldTimeCardWorkCodeID, fldTimeCardProjectID, fldTimeCardTotalTime,
    fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardLineItemID, fldTimeCardBilledAmount)
    VALUES (1, 2, '2024-04-11', 'Posted March transactions', 2, 2, 3, 3, 100, 2, (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013), (SELECT LineItemID FROM InvoiceLineItems WHERE InvoiceID = (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1013) AND SortOrder = 2), 300);
