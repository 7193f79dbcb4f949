Imports System.Xml.Serialization

' A custom report as the automation (007) reads it: its row's automation columns, and the filters and options that
' its SerializedString holds (XmlSerializer fills them; the ID lists hold boxed values).
Partial Public Class CustomReports
    ''' <summary>For XmlSerializer: a report read from a SerializedString, on a new row.</summary>
    Public Sub New()
        MyBase.New(New ReportsCustom())
    End Sub

    <XmlIgnore>
    Public Property [Group] As Integer
        Get
            Return Row.Group
        End Get
        Set(value As Integer)
            Row.Group = value
        End Set
    End Property

    <XmlIgnore>
    Public Property SerializedString As String
        Get
            Return Row.SerializedString
        End Get
        Set(value As String)
            Row.SerializedString = value
        End Set
    End Property

    <XmlIgnore>
    Public Property AutomationEnabled As Boolean
        Get
            Return Row.AutomationEnabled
        End Get
        Set(value As Boolean)
            Row.AutomationEnabled = value
        End Set
    End Property

    <XmlIgnore>
    Public Property NextDeliveryDate As DateTime
        Get
            Return Row.NextDeliveryDate
        End Get
        Set(value As DateTime)
            Row.NextDeliveryDate = value
        End Set
    End Property

    ''' <summary>The local time of the next delivery: the next delivery date at the delivery time.</summary>
    <XmlIgnore>
    Public ReadOnly Property NextAutomationRunTime As DateTime
        Get
            Return NextDeliveryDate.Date + DeliveryTime.TimeOfDay
        End Get
    End Property

    <XmlIgnore>
    Public ReadOnly Property SelectedStaffEmails As IEnumerable(Of String)
        Get
            Return If(Row.SelectedStaffEmails, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) x.Trim())
        End Get
    End Property

    <XmlIgnore>
    Public Property AutomationSettings As CustomReportAutomationSettings
        Get
            Return New CustomReportAutomationSettings With {.NextDeliveryDate = NextDeliveryDate}
        End Get
        Set(value As CustomReportAutomationSettings)
            NextDeliveryDate = value.NextDeliveryDate
        End Set
    End Property

    Public Property AccountManagerIDs As New List(Of Object)
    Public Property AcctMgrText As String
    Public Property ActivitiesAssignments As Boolean
    Public Property ActivitiesCalls As Boolean
    Public Property ActivitiesCompleted As Boolean
    Public Property ActivitiesProject As Boolean
    Public Property ActivitiesSchedule As Boolean
    Public Property ActivitiesTimeCards As Boolean
    Public Property ActivitiesToDos As Boolean
    Public Property ActivitiesUncompleted As Boolean
    Public Property AsOfToday As Boolean
    Public Property BillMgrText As String
    Public Property BillingEntityTypesIDs As New List(Of Object)
    Public Property BillingGrpBillingMgr As Boolean
    Public Property BillingInvoicingRight As Boolean
    Public Property BillingManagerIDs As New List(Of Object)
    Public Property BillingOfficeCompanyIDs As String
    Public Property BillingStatusID As Integer
    Public Property CombineSimilarPayments As Boolean
    Public Property CompanyText As String
    Public Property ContactFields As New List(Of ContactField)
    Public Property ContactFilterAccountManager As New List(Of Object)
    Public Property ContactFilterAccountManagerIDs As New List(Of Object)
    Public Property ContactFilterAssignedByIDs As New List(Of Object)
    Public Property ContactFilterAssignedByText As String
    Public Property ContactFilterBillingManager As New List(Of Object)
    Public Property ContactFilterContactIDs As New List(Of Object)
    Public Property ContactFilterContactText As String
    Public Property ContactFilterContactTypeIDs As New List(Of Object)
    Public Property ContactFilterEntityTypeIDs As New List(Of Object)
    Public Property ContactFilterProjectIDs As New List(Of Object)
    Public Property ContactFilterProjectText As String
    Public Property ContactFilterStaffIDs As New List(Of Object)
    Public Property ContactFilterStaffText As String
    Public Property ContactGroupIDs As New List(Of Object)
    Public Property ContactGrpByAcctMgr As Boolean
    Public Property ContactGrpByBillMgr As Boolean
    Public Property ContactIDs As New List(Of Object)
    Public Property ContactMonth As Integer
    Public Property ContactMonthText As String
    Public Property ContactOfficeIDsValue As New List(Of Integer)
    Public Property ContactProfessionIDs As New List(Of Object)
    Public Property ContactSortBy As Integer
    Public Property ContactSortByText As String
    Public Property ContactTypeText As String
    Public Property ContactYearFilterText As String
    Public Property ContactYearOperatorSelectedIndex As Integer
    Public Property Custom1 As New List(Of Object)
    Public Property Custom2 As New List(Of Object)
    Public Property Custom5 As New List(Of Object)
    Public Property CustomDescription As String
    Public Property DIODays As Integer
    Public Property DepartmentText As String
    Public Property FilterDateBy As Integer
    Public Property FiltersNote As Boolean
    Public Property FiltersRolodexSizeText As String
    Public Property GroupByAccountManager As Boolean
    Public Property GroupByContact As Boolean
    Public Property GroupByProfession As Boolean
    Public Property GroupProject As Boolean
    Public Property GroupWorkCodeGroup As Boolean
    Public Property HideBudgetInfo As Boolean
    Public Property HideDollarAmounts As Boolean
    Public Property HideLocation As Boolean
    Public Property HideMissingInfo As Boolean
    Public Property HideProfitAnalysis As Boolean
    Public Property HideProjectNotes As Boolean
    Public Property HidePromised As Boolean
    Public Property HideWorkList As Boolean
    Public Property IncludeAccountNumber As Boolean
    Public Property IncludeCheckList As Boolean
    Public Property IncludeContactsWithNoBillingMembers As Boolean
    Public Property IncludeExpenses As Boolean
    Public Property IncludeRetainer As Boolean
    Public Property InvoiceReconShowNotes As Boolean
    Public Property InvoiceStatusIDs As New List(Of Object)
    Public Property OfficeCompanyIDs As New List(Of Object)
    Public Property OfficeGroupIDs As New List(Of Object)
    Public Property OfficeIDs As New List(Of Object)
    Public Property OneAcctMgrPerPage As Boolean
    Public Property OneAcctMgrPerPageProj As Boolean
    Public Property OneContactPerPage As Boolean
    Public Property OneProjectPerPage As Boolean
    Public Property PageOrientation As Integer
    Public Property Period As New List(Of Object)
    Public Property ProjAcctMgrIDs As New List(Of Object)
    Public Property ProjGrpByAcctMgr As Boolean
    Public Property ProjPrimarySortText As String
    Public Property ProjProjectMgrIDs As New List(Of Object)
    Public Property ProjSecondarySortText As String
    Public Property ProjShowNotes As Boolean
    Public Property ProjectAccountManagerText As String
    Public Property ProjectAssignedStaffIDs As New List(Of Object)
    Public Property ProjectAssignedStaffText As String
    Public Property ProjectAssignmentIDs As New List(Of Object)
    Public Property ProjectAssignmentText As String
    Public Property ProjectBillingManagerText As String
    Public Property ProjectBillingMgrIDs As New List(Of Object)
    Public Property ProjectCompanyIDs As New List(Of Object)
    Public Property ProjectCompanyText As String
    Public Property ProjectDIOOperator As Integer
    Public Property ProjectDescIDs As New List(Of Object)
    Public Property ProjectLeadIDs As New List(Of Object)
    Public Property ProjectLeadText As String
    Public Property ProjectLocationIDs As New List(Of Object)
    Public Property ProjectLocationText As String
    Public Property ProjectManagerText As String
    Public Property ProjectOfficeIDValues As New List(Of Integer)
    Public Property ProjectYears As New List(Of Object)
    Public Property PromisedBegin As DateTime
    Public Property PromisedEnd As DateTime
    Public Property ReceivedBegin As DateTime
    Public Property ReceivedEnd As DateTime
    Public Property ReportingPeriodForwardDate As DateTime
    Public Property ReportingPeriodPriorDate As DateTime
    Public Property SearchStaffNotes As Boolean
    Public Property SearchStaffNotesFor As String
    Public Property ShowAdjustments As Boolean
    Public Property ShowBillingHistory As Boolean
    Public Property ShowCompletedItems As Boolean
    Public Property ShowContactInfo As Boolean
    Public Property ShowExpMil As Boolean
    Public Property ShowExtendedAging As Boolean
    Public Property ShowFullAging As Boolean
    Public Property ShowLastTimeStampOnly As Boolean
    Public Property ShowProjectCostRight As Boolean
    Public Property ShowSortSubtotals As Boolean
    Public Property ShowStaffCosts As Boolean
    Public Property ShowSummaries As Boolean
    Public Property ShowUnprocessedProjects As Boolean
    Public Property ShowUnprocessedProjectsVisible As Boolean
    Public Property ShowWriteUpHistory As Boolean
    Public Property SortByAmount As Boolean
    Public Property SortPrimaryText As String
    Public Property SortSecondaryText As String
    Public Property StaffAccountMgrIDs As New List(Of Object)
    Public Property StaffAssignedByIDs As New List(Of Object)
    Public Property StaffAssignedByText As String
    Public Property StaffAssignments As Boolean
    Public Property StaffCalls As Boolean
    Public Property StaffContactGroupIDs As New List(Of Object)
    Public Property StaffContactIDs As New List(Of Object)
    Public Property StaffContactText As String
    Public Property StaffContactTypeIDs As New List(Of Object)
    Public Property StaffDocuments As Boolean
    Public Property StaffEntityTypeIDs As New List(Of Object)
    Public Property StaffEventTypeIDs As New List(Of Object)
    Public Property StaffGrpByAcctMgr As Boolean
    Public Property StaffHideBudget As Boolean
    Public Property StaffIncludeAcctNumber As Boolean
    Public Property StaffIncludeCompleted As Boolean
    Public Property StaffNotes As Boolean
    Public Property StaffOfficeIDValues As New List(Of Object)
    Public Property StaffOneAcctMgrPerPage As Boolean
    Public Property StaffPayrollcboOTCalcType As Integer
    Public Property StaffPayrollchkAllStaff As Boolean
    Public Property StaffPayrollchkCalculateOverTime As Boolean
    Public Property StaffPayrollchkHideNotes As Boolean
    Public Property StaffPayrollchkHideStartEnd As Boolean
    Public Property StaffPayrollchkHourly As Boolean
    Public Property StaffPayrollchkNotesSeparateLine As Boolean
    Public Property StaffPayrollchkSalary As Boolean
    Public Property StaffPayrollchkShowProjects As Boolean
    Public Property StaffPayrollchkShowZeroAmts As Boolean
    Public Property StaffPayrollchkSubTotalByDate As Boolean
    Public Property StaffPayrollchkSummaryDetail As Boolean
    Public Property StaffPayrolloptCurrentDay As Boolean
    Public Property StaffPayrolloptCurrentMonth As Boolean
    Public Property StaffPayrolloptCurrentPeriod As Boolean
    Public Property StaffPayrolloptCurrentWeek As Boolean
    Public Property StaffPayrolloptDateRange As Boolean
    Public Property StaffPayrolloptExpenseReport As Boolean
    Public Property StaffPriorityIDs As New List(Of Object)
    Public Property StaffProfessionIDs As New List(Of Object)
    Public Property StaffProjectText As String
    Public Property StaffProjectTypeIDs As New List(Of Object)
    Public Property StaffProjects As Boolean
    Public Property StaffSchedules As Boolean
    Public Property StaffShowCompletedDate As Boolean
    Public Property StaffShowNotesResults As Boolean
    Public Property StaffSortByText As String
    Public Property StaffStaffIDs As New List(Of Object)
    Public Property StaffStaffText As String
    Public Property StaffText As String
    Public Property StaffTimeCards As Boolean
    Public Property StaffToDos As Boolean
    Public Property SuppressSubTotals As Boolean
    Public Property TitlePerPage As Boolean
    Public Property TrackAdjustmentsSeparately As Boolean
    Public Property UnsyncedOnly As Boolean
    Public Property WIPGrpByAcctMgr As Boolean
    Public Property WIPSubGrpOrder As Integer
    Public Property WorkCodeText As String
    Public Property billingStatusSelectedValue As String
    Public Property contactFLPCustomFiltersSQL As String
    Public Property departmentIDValues As New List(Of Object)
    Public Property projectTypeIDs As New List(Of Object)
    Public Property staffIDs As New List(Of Object)
    Public Property workCodeIDValues As New List(Of Object)
End Class
