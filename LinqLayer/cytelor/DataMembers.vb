' cytelor (052/054): the members its data interfaces (cytelor.Data) read and write on the business objects (DDL in Schema/cytelor.sql).
Partial Public Class tblMyCompanyInfo
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom1Label As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom2Label As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom3Label As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom4Label As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom5Label As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldOffice As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTimeCardShowCompletedProjects As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldRestrictTimeEntry As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldRestrictTimeEntryDays As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleReminderOn As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleReminderValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleReminderUnit As Integer?
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo1
        Public Property Custom1Label As String
            Get
                Return MyCompanyInfoTable.fldCustom1Label
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCustom1Label = value
            End Set
        End Property

        Public Property Custom2Label As String
            Get
                Return MyCompanyInfoTable.fldCustom2Label
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCustom2Label = value
            End Set
        End Property

        Public Property Custom3Label As String
            Get
                Return MyCompanyInfoTable.fldCustom3Label
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCustom3Label = value
            End Set
        End Property

        Public Property Custom4Label As String
            Get
                Return MyCompanyInfoTable.fldCustom4Label
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCustom4Label = value
            End Set
        End Property

        Public Property Custom5Label As String
            Get
                Return MyCompanyInfoTable.fldCustom5Label
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCustom5Label = value
            End Set
        End Property

        Public Property Office As String
            Get
                Return MyCompanyInfoTable.fldOffice
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldOffice = value
            End Set
        End Property

        Public Property TimeCardShowCompletedProjects As Boolean
            Get
                Return MyCompanyInfoTable.fldTimeCardShowCompletedProjects
            End Get
            Set(value As Boolean)
                MyCompanyInfoTable.fldTimeCardShowCompletedProjects = value
            End Set
        End Property

        Public Property RestrictTimeEntry As Boolean
            Get
                Return MyCompanyInfoTable.fldRestrictTimeEntry
            End Get
            Set(value As Boolean)
                MyCompanyInfoTable.fldRestrictTimeEntry = value
            End Set
        End Property

        Public Property RestrictTimeEntryDays As Integer
            Get
                Return If(MyCompanyInfoTable.fldRestrictTimeEntryDays, 0)
            End Get
            Set(value As Integer)
                MyCompanyInfoTable.fldRestrictTimeEntryDays = value
            End Set
        End Property

        Public Property ScheduleReminderOn As Boolean
            Get
                Return MyCompanyInfoTable.fldScheduleReminderOn
            End Get
            Set(value As Boolean)
                MyCompanyInfoTable.fldScheduleReminderOn = value
            End Set
        End Property

        Public Property ScheduleReminderValue As Integer
            Get
                Return If(MyCompanyInfoTable.fldScheduleReminderValue, 0)
            End Get
            Set(value As Integer)
                MyCompanyInfoTable.fldScheduleReminderValue = value
            End Set
        End Property

        Public Property ScheduleReminderUnit As Integer
            Get
                Return If(MyCompanyInfoTable.fldScheduleReminderUnit, 0)
            End Get
            Set(value As Integer)
                MyCompanyInfoTable.fldScheduleReminderUnit = value
            End Set
        End Property
    End Class
End Class

Partial Public Class tblMyCompanyInfo2
    <Column(DbType:="Int NULL")>
    Public Property fldRoundBillableTime As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldPortalEmailsFrom As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldPortalEmailsFromDisplayAs As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCYTELORServerName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCYTELORServerIP As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldAPXPortalEnabled As Boolean
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo2
        Public Property RoundBillableTime As Integer
            Get
                Return If(MyCompanyInfo2Table.fldRoundBillableTime, 0)
            End Get
            Set(value As Integer)
                MyCompanyInfo2Table.fldRoundBillableTime = value
            End Set
        End Property

        Public Property PortalEmailsFrom As String
            Get
                Return MyCompanyInfo2Table.fldPortalEmailsFrom
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldPortalEmailsFrom = value
            End Set
        End Property

        Public Property PortalEmailsFromDisplayAs As String
            Get
                Return MyCompanyInfo2Table.fldPortalEmailsFromDisplayAs
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldPortalEmailsFromDisplayAs = value
            End Set
        End Property

        Public Property fldCYTELORServerName As String
            Get
                Return MyCompanyInfo2Table.fldCYTELORServerName
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldCYTELORServerName = value
            End Set
        End Property

        Public Property fldCYTELORServerIP As String
            Get
                Return MyCompanyInfo2Table.fldCYTELORServerIP
            End Get
            Set(value As String)
                MyCompanyInfo2Table.fldCYTELORServerIP = value
            End Set
        End Property

        Public Property APXPortalEnabled As Boolean
            Get
                Return MyCompanyInfo2Table.fldAPXPortalEnabled
            End Get
            Set(value As Boolean)
                MyCompanyInfo2Table.fldAPXPortalEnabled = value
            End Set
        End Property
    End Class
End Class

Partial Public Class tblEmployee
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowAcctNumber As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowDate As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowProject As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowStatus As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowWorkCode As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowWorkCodeDesc As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowStartEndTimes As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowBillableTime As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowRate As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTCSListShowNotes As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldAdmin As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTimeKeeper As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldBillingManager As Boolean
End Class

Partial Public Class Employee
    Public Property PortalEmailAddress As String
        Get
            Return Row.fldPortalEmailAddress
        End Get
        Set(value As String)
            Row.fldPortalEmailAddress = value
        End Set
    End Property

    Public Property PortalPassword As String
        Get
            Return Row.fldPortalPassword
        End Get
        Set(value As String)
            Row.fldPortalPassword = value
        End Set
    End Property

    Public Property PortalID As Integer
        Get
            Return If(Row.fldPortalUserID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortalUserID = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowAcctNumber As Boolean
        Get
            Return Row.fldTCSListShowAcctNumber
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowAcctNumber = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowDate As Boolean
        Get
            Return Row.fldTCSListShowDate
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowDate = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowProject As Boolean
        Get
            Return Row.fldTCSListShowProject
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowProject = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowStatus As Boolean
        Get
            Return Row.fldTCSListShowStatus
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowStatus = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowWorkCode As Boolean
        Get
            Return Row.fldTCSListShowWorkCode
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowWorkCode = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowWorkCodeDescription As Boolean
        Get
            Return Row.fldTCSListShowWorkCodeDesc
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowWorkCodeDesc = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowStartEndTimes As Boolean
        Get
            Return Row.fldTCSListShowStartEndTimes
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowStartEndTimes = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowBillableTime As Boolean
        Get
            Return Row.fldTCSListShowBillableTime
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowBillableTime = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowRate As Boolean
        Get
            Return Row.fldTCSListShowRate
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowRate = value
        End Set
    End Property

    Public Property TimeCardSummaryListShowNotes As Boolean
        Get
            Return Row.fldTCSListShowNotes
        End Get
        Set(value As Boolean)
            Row.fldTCSListShowNotes = value
        End Set
    End Property

    Public Property Admin As Boolean
        Get
            Return Row.fldAdmin
        End Get
        Set(value As Boolean)
            Row.fldAdmin = value
        End Set
    End Property

    Public Property TimeKeeper As Boolean
        Get
            Return Row.fldTimeKeeper
        End Get
        Set(value As Boolean)
            Row.fldTimeKeeper = value
        End Set
    End Property

    Public Property BillingManager As Boolean
        Get
            Return Row.fldBillingManager
        End Get
        Set(value As Boolean)
            Row.fldBillingManager = value
        End Set
    End Property
End Class

Partial Public Class tblContact
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom1 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom2 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom3 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom4 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustom5 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldCustServPhone As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldDOI As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEDDNumber As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldExtraPhone2 As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldExtraPhone2Desc As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldFYEnding As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldIndustryID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldProductLine1ID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldProductLine2ID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldProductLine3ID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldSalutation As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldStateBoardNumber As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldStateID As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldTechSupportPhone As String
End Class

Partial Public Class Contact
    Public Property Custom1 As String
        Get
            Return Row.fldCustom1
        End Get
        Set(value As String)
            Row.fldCustom1 = value
        End Set
    End Property

    Public Property Custom2 As String
        Get
            Return Row.fldCustom2
        End Get
        Set(value As String)
            Row.fldCustom2 = value
        End Set
    End Property

    Public Property Custom3 As String
        Get
            Return Row.fldCustom3
        End Get
        Set(value As String)
            Row.fldCustom3 = value
        End Set
    End Property

    Public Property Custom4 As String
        Get
            Return Row.fldCustom4
        End Get
        Set(value As String)
            Row.fldCustom4 = value
        End Set
    End Property

    Public Property Custom5 As String
        Get
            Return Row.fldCustom5
        End Get
        Set(value As String)
            Row.fldCustom5 = value
        End Set
    End Property

    Public Property CustServPhone As String
        Get
            Return Row.fldCustServPhone
        End Get
        Set(value As String)
            Row.fldCustServPhone = value
        End Set
    End Property

    Public Property DOI As DateTime?
        Get
            Return Row.fldDOI
        End Get
        Set(value As DateTime?)
            Row.fldDOI = value
        End Set
    End Property

    Public Property EmployeeID As Integer
        Get
            Return If(Row.fldAssignedEmpID, 0)
        End Get
        Set(value As Integer)
            Row.fldAssignedEmpID = value
        End Set
    End Property

    Public Property EDDNumber As String
        Get
            Return Row.fldEDDNumber
        End Get
        Set(value As String)
            Row.fldEDDNumber = value
        End Set
    End Property

    Public Property ExtraPhone2 As String
        Get
            Return Row.fldExtraPhone2
        End Get
        Set(value As String)
            Row.fldExtraPhone2 = value
        End Set
    End Property

    Public Property ExtraPhone2Desc As String
        Get
            Return Row.fldExtraPhone2Desc
        End Get
        Set(value As String)
            Row.fldExtraPhone2Desc = value
        End Set
    End Property

    Public Property FYEnding As DateTime?
        Get
            Return Row.fldFYEnding
        End Get
        Set(value As DateTime?)
            Row.fldFYEnding = value
        End Set
    End Property

    Public Property IndustryID As Integer
        Get
            Return If(Row.fldIndustryID, 0)
        End Get
        Set(value As Integer)
            Row.fldIndustryID = value
        End Set
    End Property

    Public Property ProductLine1ID As Integer?
        Get
            Return Row.fldProductLine1ID
        End Get
        Set(value As Integer?)
            Row.fldProductLine1ID = value
        End Set
    End Property

    Public Property ProductLine2ID As Integer?
        Get
            Return Row.fldProductLine2ID
        End Get
        Set(value As Integer?)
            Row.fldProductLine2ID = value
        End Set
    End Property

    Public Property ProductLine3ID As Integer?
        Get
            Return Row.fldProductLine3ID
        End Get
        Set(value As Integer?)
            Row.fldProductLine3ID = value
        End Set
    End Property

    Public Property Salutation As String
        Get
            Return Row.fldSalutation
        End Get
        Set(value As String)
            Row.fldSalutation = value
        End Set
    End Property

    Public Property StateBoardNumber As String
        Get
            Return Row.fldStateBoardNumber
        End Get
        Set(value As String)
            Row.fldStateBoardNumber = value
        End Set
    End Property

    Public Property StateID As String
        Get
            Return Row.fldStateID
        End Get
        Set(value As String)
            Row.fldStateID = value
        End Set
    End Property

    Public Property TechSupportPhone As String
        Get
            Return Row.fldTechSupportPhone
        End Get
        Set(value As String)
            Row.fldTechSupportPhone = value
        End Set
    End Property
End Class

Partial Public Class tblProject
    <Column(DbType:="Int NULL")>
    Public Property fldCurrentStatusID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldDueDateManage As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldPortalID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldYear As Integer?
End Class

Partial Public Class Project
    Public Property Completed As Boolean
        Get
            Return Row.fldProjectCompleted
        End Get
        Set(value As Boolean)
            Row.fldProjectCompleted = value
        End Set
    End Property

    Public Property ContactID As Integer
        Get
            Return Row.fldProjectContactID
        End Get
        Set(value As Integer)
            Row.fldProjectContactID = value
        End Set
    End Property

    Public Property CurrentStatusID As Integer
        Get
            Return If(Row.fldCurrentStatusID, 0)
        End Get
        Set(value As Integer)
            Row.fldCurrentStatusID = value
        End Set
    End Property

    Public Property DescriptionID As Integer
        Get
            Return If(Row.fldProjectDescriptionID, 0)
        End Get
        Set(value As Integer)
            Row.fldProjectDescriptionID = value
        End Set
    End Property

    Public Property DueDateManage As DateTime?
        Get
            Return Row.fldDueDateManage
        End Get
        Set(value As DateTime?)
            Row.fldDueDateManage = value
        End Set
    End Property

    Public Property PortalID As Integer
        Get
            Return If(Row.fldPortalID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortalID = value
        End Set
    End Property

    Public Property Year As Integer
        Get
            Return If(Row.fldYear, 0)
        End Get
        Set(value As Integer)
            Row.fldYear = value
        End Set
    End Property
End Class

Partial Public Class tblTimeCard
    <Column(DbType:="Float NULL")>
    Public Property fldExpenseMileageAmount As Double?
End Class

Partial Public Class TimeCard
    Public Property EmployeeID As Integer
        Get
            Return If(Row.fldTimeCardEmployeeID, 0)
        End Get
        Set(value As Integer)
            Row.fldTimeCardEmployeeID = value
        End Set
    End Property

    Public Property ContactID As Integer?
        Get
            Return Row.fldTimeCardContactID
        End Get
        Set(value As Integer?)
            Row.fldTimeCardContactID = If(value, 0)
        End Set
    End Property

    Public Property WorkCodeID As Integer?
        Get
            Return Row.fldTimeCardWorkCodeID
        End Get
        Set(value As Integer?)
            Row.fldTimeCardWorkCodeID = value
        End Set
    End Property

    Public Property ProjectID As Integer?
        Get
            Return Row.fldTimeCardProjectID
        End Get
        Set(value As Integer?)
            Row.fldTimeCardProjectID = value
        End Set
    End Property

    Public Property TotalTime As Double
        Get
            Return If(Row.fldTimeCardTotalTime, 0)
        End Get
        Set(value As Double)
            Row.fldTimeCardTotalTime = value
        End Set
    End Property

    Public Property BillableTime As Double
        Get
            Return If(Row.fldTimeCardBillableTime, 0)
        End Get
        Set(value As Double)
            Row.fldTimeCardBillableTime = value
        End Set
    End Property

    Public Property Billable As Boolean
        Get
            Return Row.fldTimeCardBillable
        End Get
        Set(value As Boolean)
            Row.fldTimeCardBillable = value
        End Set
    End Property

    Public Property BillableRate As Double
        Get
            Return CDbl(If(Row.fldTimeCardBillableRate, 0D))
        End Get
        Set(value As Double)
            Row.fldTimeCardBillableRate = CDec(value)
        End Set
    End Property

    Public Property ExpenseMileageAmount As Double
        Get
            Return If(Row.fldExpenseMileageAmount, 0)
        End Get
        Set(value As Double)
            Row.fldExpenseMileageAmount = value
        End Set
    End Property

    Public Property Note As String
        Get
            Return Row.fldTimeCardNote
        End Get
        Set(value As String)
            Row.fldTimeCardNote = value
        End Set
    End Property
End Class

Partial Public Class PaymentInvoice
    Public Property PIPaymentID As Integer
        Get
            Return Row.fldPIPaymentID
        End Get
        Set(value As Integer)
            Row.fldPIPaymentID = value
        End Set
    End Property
End Class

Partial Public Class Project
    ''' <summary>The project's description.</summary>
    Public ReadOnly Property DisplayAsNoYear As String
        Get
            Return Row.ProjectDescription
        End Get
    End Property

    ''' <summary>The year and description, as time cards list the project.</summary>
    Public ReadOnly Property DisplayAsForTimeCard As String
        Get
            Return (Year & " " & DisplayAsNoYear).Trim()
        End Get
    End Property
End Class
