Namespace rptFullContactDataTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tblEmployeesTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _transaction As Global.System.Data.SqlClient.SqlTransaction
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                If (Not (Me.Adapter.InsertCommand) Is Nothing) Then
                    Me.Adapter.InsertCommand.Connection = value
                End If
                If (Not (Me.Adapter.DeleteCommand) Is Nothing) Then
                    Me.Adapter.DeleteCommand.Connection = value
                End If
                If (Not (Me.Adapter.UpdateCommand) Is Nothing) Then
                    Me.Adapter.UpdateCommand.Connection = value
                End If
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    Me.Adapter.DeleteCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    Me.Adapter.InsertCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    Me.Adapter.UpdateCommand.Transaction = Me._transaction
                End If
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "tblEmployees"
            tableMapping.ColumnMappings.Add("fldEmployeeID", "fldEmployeeID")
            tableMapping.ColumnMappings.Add("fldFirstName", "fldFirstName")
            tableMapping.ColumnMappings.Add("fldLastName", "fldLastName")
            tableMapping.ColumnMappings.Add("fldInitials", "fldInitials")
            tableMapping.ColumnMappings.Add("fldMiddleInitial", "fldMiddleInitial")
            tableMapping.ColumnMappings.Add("FullName", "FullName")
            tableMapping.ColumnMappings.Add("LastFirstName", "LastFirstName")
            tableMapping.ColumnMappings.Add("FirstInitialLastName", "FirstInitialLastName")
            Me._adapter.TableMappings.Add(tableMapping)
            Me._adapter.DeleteCommand = New Global.System.Data.SqlClient.SqlCommand()
            Me._adapter.DeleteCommand.Connection = Me.Connection
            Me._adapter.DeleteCommand.CommandText = "DELETE FROM [tblEmployees] WHERE (([fldEmployeeID] = @Original_fldEmployeeID) AN"& _ 
                "D ((@IsNull_fldFirstName = 1 AND [fldFirstName] IS NULL) OR ([fldFirstName] = @O"& _ 
                "riginal_fldFirstName)) AND ((@IsNull_fldLastName = 1 AND [fldLastName] IS NULL) "& _ 
                "OR ([fldLastName] = @Original_fldLastName)) AND ((@IsNull_fldInitials = 1 AND [f"& _ 
                "ldInitials] IS NULL) OR ([fldInitials] = @Original_fldInitials)) AND ((@IsNull_f"& _ 
                "ldMiddleInitial = 1 AND [fldMiddleInitial] IS NULL) OR ([fldMiddleInitial] = @Or"& _ 
                "iginal_fldMiddleInitial)) AND ((@IsNull_FullName = 1 AND [FullName] IS NULL) OR "& _ 
                "([FullName] = @Original_FullName)) AND ((@IsNull_LastFirstName = 1 AND [LastFirs"& _ 
                "tName] IS NULL) OR ([LastFirstName] = @Original_LastFirstName)) AND ((@IsNull_Fi"& _ 
                "rstInitialLastName = 1 AND [FirstInitialLastName] IS NULL) OR ([FirstInitialLast"& _ 
                "Name] = @Original_FirstInitialLastName)))"
            Me._adapter.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldEmployeeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmployeeID", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldFirstName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldLastName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldInitials", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldInitials", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldMiddleInitial", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldMiddleInitial", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_FullName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_FullName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_LastFirstName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_LastFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_FirstInitialLastName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.DeleteCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_FirstInitialLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand = New Global.System.Data.SqlClient.SqlCommand()
            Me._adapter.InsertCommand.Connection = Me.Connection
            Me._adapter.InsertCommand.CommandText = "INSERT INTO [tblEmployees] ([fldFirstName], [fldLastName], [fldInitials], [fldMid"& _ 
                "dleInitial], [FullName], [LastFirstName], [FirstInitialLastName], [fldTimeSheetP"& _ 
                "rintInterval], [fldTimeSheetPrintGroupByProjects], [fldTimeSheetPrintSubTotalsBy"& _ 
                "Date], [fldDocumentEmail], [fldDocumentTimeCard], [fldDocumentPostStatus], [fldD"& _ 
                "ocumentManager], [fldEmployeeBurden], [fldShowTips], [fldScheduleTypeID], [fldIm"& _ 
                "agerWidth], [fldImagerHeight], [fldImagerShowToolbar], [fldImagerAutoSize], [fld"& _ 
                "ScheduleDurationHr], [fldScheduleDurationMin], [fldIPAddress], [fldEmpPopupEstim"& _ 
                "ate], [fldScheduleMultiple], [fldNotesTimeCard], [fldBillingReports], [fldStaffN"& _ 
                "umber], [fldTimeCardInsertLongWorkCodeDescription], [fldContactReports], [fldActi"& _ 
                "vityListManager], [fldQBListID], [fldQBEditSequence], [fldQBDirty], [fldSubContra"& _ 
                "ctor], [fldQBErrorDescription], [fldPreferredLocation], [fldBeginningBalance], ["& _ 
                "fldScheduleReports], [fldAllowProjectToTC], [fldAllowStatusToTC], [fldAudit], [f"& _ 
                "ldPortalUserID], [fldDefaultToDoWorkCodeID], [fldDefaultCallWorkCodeID], [fldDef"& _ 
                "aultApptWorkCodeID], [fldTimeCardSummaryListShowStatus], [fldContactFinancialInf"& _ 
                "o], [fldDocumentReviewManager], [fldAllowReviewToTC], [fldEmpPopupReview], [fldDi"& _ 
                "splayBalloonsForNewEvents], [fldOutlookSyncContacts], [fldOutlookSyncCalls], [fl"& _ 
                "dOutlookSyncToDos], [fldOutlookSyncSchedule], [fldOutlookSyncContactsAccountMana"& _ 
                "ger], [fldOutlookSyncScheduleCompleted], [fldOutlookSyncCallsCompleted], [fldOut"& _ 
                "lookSyncToDosCompleted], [fldOutlookSyncEmail], [fldOutlookSyncAutoEnabled], [fl"& _ 
                "dOutlookSyncInterval], [fldOutlookSyncTo], [fldOutlookSyncFrom], [fldOutlookSync"& _ 
                "Categories], [fldComputerName], [fldQBPayrollItem], [fldIsSalary], [fldAlwaysConn"& _ 
                "ectToQuickBooks], [fldOwner], [fldOfficer], [fldStatutory], [fldAddinLoggedOn], "& _ 
                "[fldShowProjectCost]) VALUES (@fldFirstName, @fldLastName, @fldInitials, @fldMid"& _ 
                "dleInitial, @FullName, @LastFirstName, @FirstInitialLastName, @fldTimeSheetPrint"& _ 
                "Interval, @fldTimeSheetPrintGroupByProjects, @fldTimeSheetPrintSubTotalsByDate, "& _ 
                "@fldDocumentEmail, @fldDocumentTimeCard, @fldDocumentPostStatus, @fldDocumentMan"& _ 
                "ager, @fldEmployeeBurden, @fldShowTips, @fldScheduleTypeID, @fldImagerWidth, @fld"& _ 
                "ImagerHeight, @fldImagerShowToolbar, @fldImagerAutoSize, @fldScheduleDurationHr,"& _ 
                " @fldScheduleDurationMin, @fldIPAddress, @fldEmpPopupEstimate, @fldScheduleMultip"& _ 
                "le, @fldNotesTimeCard, @fldBillingReports, @fldStaffNumber, @fldTimeCardInsertLo"& _ 
                "ngWorkCodeDescription, @fldContactReports, @fldActivityListManager, @fldQBListID"& _ 
                ", @fldQBEditSequence, @fldQBDirty, @fldSubContractor, @fldQBErrorDescription, @f"& _ 
                "ldPreferredLocation, @fldBeginningBalance, @fldScheduleReports, @fldAllowProject"& _ 
                "ToTC, @fldAllowStatusToTC, @fldAudit, @fldPortalUserID, @fldDefaultToDoWorkCodeI"& _ 
                "D, @fldDefaultCallWorkCodeID, @fldDefaultApptWorkCodeID, @fldTimeCardSummaryList"& _ 
                "ShowStatus, @fldContactFinancialInfo, @fldDocumentReviewManager, @fldAllowReview"& _ 
                "ToTC, @fldEmpPopupReview, @fldDisplayBalloonsForNewEvents, @fldOutlookSyncContact"& _ 
                "s, @fldOutlookSyncCalls, @fldOutlookSyncToDos, @fldOutlookSyncSchedule, @fldOutl"& _ 
                "ookSyncContactsAccountManager, @fldOutlookSyncScheduleCompleted, @fldOutlookSync"& _ 
                "CallsCompleted, @fldOutlookSyncToDosCompleted, @fldOutlookSyncEmail, @fldOutlook"& _ 
                "SyncAutoEnabled, @fldOutlookSyncInterval, @fldOutlookSyncTo, @fldOutlookSyncFrom"& _ 
                ", @fldOutlookSyncCategories, @fldComputerName, @fldQBPayrollItem, @fldIsSalary, "& _ 
                "@fldAlwaysConnectToQuickBooks, @fldOwner, @fldOfficer, @fldStatutory, @fldAddinL"& _ 
                "oggedOn, @fldShowProjectCost);"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"SELECT fldEmployeeID, f"& _ 
                "ldFirstName, fldLastName, fldInitials, fldMiddleInitial, FullName, LastFirstName"& _ 
                ", FirstInitialLastName, fldTimeSheetPrintInterval, fldTimeSheetPrintGroupByProjec"& _ 
                "ts, fldTimeSheetPrintSubTotalsByDate, fldDocumentEmail, fldDocumentTimeCard, fld"& _ 
                "DocumentPostStatus, fldDocumentManager, fldEmployeeBurden, fldShowTips, fldSched"& _ 
                "uleTypeID, fldImagerWidth, fldImagerHeight, fldImagerShowToolbar, fldImagerAutoS"& _ 
                "ize, fldScheduleDurationHr, fldScheduleDurationMin, fldIPAddress, fldEmpPopupEst"& _ 
                "imate, fldScheduleMultiple, fldNotesTimeCard, fldBillingReports, fldStaffNumber,"& _ 
                " fldTimeCardInsertLongWorkCodeDescription, fldContactReports, fldActivityListMan"& _ 
                "ager, fldQBListID, fldQBEditSequence, fldQBDirty, fldSubContractor, fldQBErrorDes"& _ 
                "cription, fldPreferredLocation, fldBeginningBalance, fldScheduleReports, fldAllow"& _ 
                "ProjectToTC, fldAllowStatusToTC, fldAudit, fldPortalUserID, fldDefaultToDoWorkCod"& _ 
                "eID, fldDefaultCallWorkCodeID, fldDefaultApptWorkCodeID, fldTimeCardSummaryListS"& _ 
                "howStatus, fldContactFinancialInfo, fldDocumentReviewManager, fldAllowReviewToTC"& _ 
                ", fldEmpPopupReview, SSMA_TimeStamp, fldDisplayBalloonsForNewEvents, fldOutlookS"& _ 
                "yncContacts, fldOutlookSyncCalls, fldOutlookSyncToDos, fldOutlookSyncSchedule, f"& _ 
                "ldOutlookSyncContactsAccountManager, fldOutlookSyncScheduleCompleted, fldOutlook"& _ 
                "SyncCallsCompleted, fldOutlookSyncToDosCompleted, fldOutlookSyncEmail, fldOutloo"& _ 
                "kSyncAutoEnabled, fldOutlookSyncInterval, fldOutlookSyncTo, fldOutlookSyncFrom, "& _ 
                "fldOutlookSyncCategories, fldComputerName, fldQBPayrollItem, fldIsSalary, fldAlw"& _ 
                "aysConnectToQuickBooks, fldOwner, fldOfficer, fldStatutory, fldAddinLoggedOn, fl"& _ 
                "dShowProjectCost FROM tblEmployees WHERE (fldEmployeeID = SCOPE_IDENTITY())"
            Me._adapter.InsertCommand.CommandType = Global.System.Data.CommandType.Text
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldInitials", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldMiddleInitial", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FullName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FirstInitialLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldTimeSheetPrintInterval", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldTimeSheetPrintInterval", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldTimeSheetPrintGroupByProjects", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldTimeSheetPrintGroupByProjects", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldTimeSheetPrintSubTotalsByDate", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldTimeSheetPrintSubTotalsByDate", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDocumentEmail", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDocumentEmail", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDocumentTimeCard", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDocumentTimeCard", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDocumentPostStatus", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDocumentPostStatus", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDocumentManager", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDocumentManager", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldEmployeeBurden", Global.System.Data.SqlDbType.Money, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmployeeBurden", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldShowTips", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldShowTips", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldScheduleTypeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldScheduleTypeID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldImagerWidth", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldImagerWidth", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldImagerHeight", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldImagerHeight", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldImagerShowToolbar", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldImagerShowToolbar", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldImagerAutoSize", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldImagerAutoSize", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldScheduleDurationHr", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldScheduleDurationHr", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldScheduleDurationMin", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldScheduleDurationMin", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldIPAddress", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldIPAddress", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldEmpPopupEstimate", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmpPopupEstimate", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldScheduleMultiple", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldScheduleMultiple", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldNotesTimeCard", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldNotesTimeCard", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldBillingReports", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldBillingReports", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldStaffNumber", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldStaffNumber", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldTimeCardInsertLongWorkCodeDescription", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldTimeCardInsertLongWorkCodeDescription", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldContactReports", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldContactReports", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldActivityListManager", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldActivityListManager", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldQBListID", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldQBListID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldQBEditSequence", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldQBEditSequence", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldQBDirty", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldQBDirty", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldSubContractor", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldSubContractor", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldQBErrorDescription", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldQBErrorDescription", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldPreferredLocation", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldPreferredLocation", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldBeginningBalance", Global.System.Data.SqlDbType.Money, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldBeginningBalance", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldScheduleReports", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldScheduleReports", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAllowProjectToTC", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAllowProjectToTC", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAllowStatusToTC", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAllowStatusToTC", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAudit", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAudit", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldPortalUserID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldPortalUserID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDefaultToDoWorkCodeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDefaultToDoWorkCodeID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDefaultCallWorkCodeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDefaultCallWorkCodeID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDefaultApptWorkCodeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDefaultApptWorkCodeID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldTimeCardSummaryListShowStatus", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldTimeCardSummaryListShowStatus", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldContactFinancialInfo", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldContactFinancialInfo", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDocumentReviewManager", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDocumentReviewManager", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAllowReviewToTC", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAllowReviewToTC", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldEmpPopupReview", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmpPopupReview", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldDisplayBalloonsForNewEvents", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldDisplayBalloonsForNewEvents", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncContacts", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncContacts", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncCalls", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncCalls", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncToDos", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncToDos", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncSchedule", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncSchedule", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncContactsAccountManager", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncContactsAccountManager", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncScheduleCompleted", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncScheduleCompleted", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncCallsCompleted", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncCallsCompleted", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncToDosCompleted", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncToDosCompleted", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncEmail", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncEmail", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncAutoEnabled", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncAutoEnabled", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncInterval", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncInterval", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncTo", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncTo", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncFrom", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncFrom", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOutlookSyncCategories", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOutlookSyncCategories", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldComputerName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldComputerName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldQBPayrollItem", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldQBPayrollItem", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldIsSalary", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldIsSalary", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAlwaysConnectToQuickBooks", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAlwaysConnectToQuickBooks", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOwner", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOwner", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldOfficer", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldOfficer", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldStatutory", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldStatutory", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldAddinLoggedOn", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldAddinLoggedOn", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldShowProjectCost", Global.System.Data.SqlDbType.Bit, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldShowProjectCost", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand()
            Me._adapter.UpdateCommand.Connection = Me.Connection
            Me._adapter.UpdateCommand.CommandText = "UPDATE [tblEmployees] SET [fldFirstName] = @fldFirstName, [fldLastName] = @fldLa"& _ 
                "stName, [fldInitials] = @fldInitials, [fldMiddleInitial] = @fldMiddleInitial, [F"& _ 
                "ullName] = @FullName, [LastFirstName] = @LastFirstName, [FirstInitialLastName] ="& _ 
                " @FirstInitialLastName WHERE (([fldEmployeeID] = @Original_fldEmployeeID) AND (("& _ 
                "(@IsNull_fldFirstName = 1 AND [fldFirstName] IS NULL) OR ([fldFirstName] = @Orig"& _ 
                "inal_fldFirstName)) AND ((@IsNull_fldLastName = 1 AND [fldLastName] IS NULL) OR "& _ 
                "([fldLastName] = @Original_fldLastName)) AND ((@IsNull_fldInitials = 1 AND [fldI"& _ 
                "nitials] IS NULL) OR ([fldInitials] = @Original_fldInitials)) AND ((@IsNull_fldM"& _ 
                "iddleInitial = 1 AND [fldMiddleInitial] IS NULL) OR ([fldMiddleInitial] = @Origi"& _ 
                "nal_fldMiddleInitial)) AND ((@IsNull_FullName = 1 AND [FullName] IS NULL) OR ([F"& _ 
                "ullName] = @Original_FullName)) AND ((@IsNull_LastFirstName = 1 AND [LastFirstNa"& _ 
                "me] IS NULL) OR ([LastFirstName] = @Original_LastFirstName)) AND ((@IsNull_First"& _ 
                "InitialLastName = 1 AND [FirstInitialLastName] IS NULL) OR ([FirstInitialLastName"& _ 
                "] = @Original_FirstInitialLastName)));"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"SELECT fldEmployeeI"& _ 
                "D, fldFirstName, fldLastName, fldInitials, fldMiddleInitial, FullName, LastFirst"& _ 
                "Name, FirstInitialLastName FROM tblEmployees WHERE (fldEmployeeID = @fldEmployee"& _ 
                "ID)"
            Me._adapter.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldInitials", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldMiddleInitial", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FullName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@LastFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@FirstInitialLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldEmployeeID", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmployeeID", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldFirstName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldFirstName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldLastName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldLastName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldInitials", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldInitials", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldInitials", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_fldMiddleInitial", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_fldMiddleInitial", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "fldMiddleInitial", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_FullName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_FullName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FullName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_LastFirstName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_LastFirstName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "LastFirstName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@IsNull_FirstInitialLastName", Global.System.Data.SqlDbType.Int, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Original, true, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_FirstInitialLastName", Global.System.Data.SqlDbType.NVarChar, 0, Global.System.Data.ParameterDirection.Input, 0, 0, "FirstInitialLastName", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@fldEmployeeID", Global.System.Data.SqlDbType.Int, 4, Global.System.Data.ParameterDirection.Input, 0, 0, "fldEmployeeID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.ReportsGenerator.My.MySettings.Default.PelriNorProConnectionString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT fldEmployeeID, fldFirstName, fldLastName, fldInitials, fldMiddleInitial, F"& _ 
                "ullName, LastFirstName, FirstInitialLastName FROM tblEmployees"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function Fill(ByVal dataTable As rptFullContactData.tblEmployeesDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetData() As rptFullContactData.tblEmployeesDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As rptFullContactData.tblEmployeesDataTable = New rptFullContactData.tblEmployeesDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataTable As rptFullContactData.tblEmployeesDataTable) As Integer
            Return Me.Adapter.Update(dataTable)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataSet As rptFullContactData) As Integer
            Return Me.Adapter.Update(dataSet, "tblEmployees")
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRow As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(New Global.System.Data.DataRow() {dataRow})
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRows() As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(dataRows)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Delete, true)>  _
        Public Overloads Overridable Function Delete(ByVal Original_fldEmployeeID As Integer, ByVal Original_fldFirstName As String, ByVal Original_fldLastName As String, ByVal Original_fldInitials As String, ByVal Original_fldMiddleInitial As String, ByVal Original_FullName As String, ByVal Original_LastFirstName As String, ByVal Original_FirstInitialLastName As String) As Integer
            Me.Adapter.DeleteCommand.Parameters(0).Value = CType(Original_fldEmployeeID,Integer)
            If (Original_fldFirstName Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(1).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(1).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(2).Value = CType(Original_fldFirstName,String)
            End If
            If (Original_fldLastName Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(3).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(4).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(3).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(4).Value = CType(Original_fldLastName,String)
            End If
            If (Original_fldInitials Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(5).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(6).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(5).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(6).Value = CType(Original_fldInitials,String)
            End If
            If (Original_fldMiddleInitial Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(7).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(8).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(7).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(8).Value = CType(Original_fldMiddleInitial,String)
            End If
            If (Original_FullName Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(9).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(10).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(9).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(10).Value = CType(Original_FullName,String)
            End If
            If (Original_LastFirstName Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(11).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(12).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(11).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(12).Value = CType(Original_LastFirstName,String)
            End If
            If (Original_FirstInitialLastName Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(13).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(14).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(13).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(14).Value = CType(Original_FirstInitialLastName,String)
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.DeleteCommand.Connection.State
            If ((Me.Adapter.DeleteCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.DeleteCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.DeleteCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.DeleteCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Insert, true)>  _
        Public Overloads Overridable Function Insert(ByVal fldFirstName As String, ByVal fldLastName As String, ByVal fldInitials As String, ByVal fldMiddleInitial As String, ByVal FullName As String, ByVal LastFirstName As String, ByVal FirstInitialLastName As String, ByVal fldTimeSheetPrintInterval As Global.System.Nullable(Of Integer), ByVal fldTimeSheetPrintGroupByProjects As Global.System.Nullable(Of Boolean), ByVal fldTimeSheetPrintSubTotalsByDate As Global.System.Nullable(Of Boolean), ByVal fldDocumentEmail As Global.System.Nullable(Of Boolean), ByVal fldDocumentTimeCard As Global.System.Nullable(Of Boolean), ByVal fldDocumentPostStatus As Global.System.Nullable(Of Boolean), ByVal fldDocumentManager As Global.System.Nullable(Of Boolean), ByVal fldEmployeeBurden As Global.System.Nullable(Of Decimal), ByVal fldShowTips As Global.System.Nullable(Of Boolean), ByVal fldScheduleTypeID As Global.System.Nullable(Of Integer), ByVal fldImagerWidth As Global.System.Nullable(Of Integer), ByVal fldImagerHeight As Global.System.Nullable(Of Integer), ByVal fldImagerShowToolbar As Global.System.Nullable(Of Boolean), ByVal fldImagerAutoSize As Global.System.Nullable(Of Integer), ByVal fldScheduleDurationHr As Global.System.Nullable(Of Integer), ByVal fldScheduleDurationMin As Global.System.Nullable(Of Integer), ByVal fldIPAddress As String, ByVal fldEmpPopupEstimate As Global.System.Nullable(Of Boolean), ByVal fldScheduleMultiple As Global.System.Nullable(Of Boolean), ByVal fldNotesTimeCard As Global.System.Nullable(Of Boolean), ByVal fldBillingReports As Global.System.Nullable(Of Boolean), ByVal fldStaffNumber As String, ByVal fldTimeCardInsertLongWorkCodeDescription As Global.System.Nullable(Of Boolean), ByVal fldContactReports As Global.System.Nullable(Of Boolean), ByVal fldActivityListManager As Global.System.Nullable(Of Boolean), ByVal fldQBListID As String, ByVal fldQBEditSequence As String, ByVal fldQBDirty As Global.System.Nullable(Of Boolean), ByVal fldSubContractor As Global.System.Nullable(Of Boolean), ByVal fldQBErrorDescription As String, ByVal fldPreferredLocation As Global.System.Nullable(Of Integer), ByVal fldBeginningBalance As Global.System.Nullable(Of Decimal), ByVal fldScheduleReports As Global.System.Nullable(Of Boolean), ByVal fldAllowProjectToTC As Global.System.Nullable(Of Boolean), ByVal fldAllowStatusToTC As Global.System.Nullable(Of Boolean), ByVal fldAudit As String, ByVal fldPortalUserID As Global.System.Nullable(Of Integer), ByVal fldDefaultToDoWorkCodeID As Global.System.Nullable(Of Integer), ByVal fldDefaultCallWorkCodeID As Global.System.Nullable(Of Integer), ByVal fldDefaultApptWorkCodeID As Global.System.Nullable(Of Integer), ByVal fldTimeCardSummaryListShowStatus As Global.System.Nullable(Of Boolean), ByVal fldContactFinancialInfo As Global.System.Nullable(Of Boolean), ByVal fldDocumentReviewManager As Global.System.Nullable(Of Boolean), ByVal fldAllowReviewToTC As Global.System.Nullable(Of Boolean), ByVal fldEmpPopupReview As Global.System.Nullable(Of Boolean), ByVal fldDisplayBalloonsForNewEvents As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncContacts As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncCalls As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncToDos As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncSchedule As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncContactsAccountManager As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncScheduleCompleted As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncCallsCompleted As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncToDosCompleted As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncEmail As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncAutoEnabled As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncInterval As Global.System.Nullable(Of Integer), ByVal fldOutlookSyncTo As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncFrom As Global.System.Nullable(Of Boolean), ByVal fldOutlookSyncCategories As Global.System.Nullable(Of Boolean), ByVal fldComputerName As String, ByVal fldQBPayrollItem As String, ByVal fldIsSalary As Global.System.Nullable(Of Boolean), ByVal fldAlwaysConnectToQuickBooks As Global.System.Nullable(Of Boolean), ByVal fldOwner As Global.System.Nullable(Of Boolean), ByVal fldOfficer As Global.System.Nullable(Of Boolean), ByVal fldStatutory As Global.System.Nullable(Of Boolean), ByVal fldAddinLoggedOn As Global.System.Nullable(Of Boolean), ByVal fldShowProjectCost As Global.System.Nullable(Of Boolean)) As Integer
            If (fldFirstName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(0).Value = CType(fldFirstName,String)
            End If
            If (fldLastName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(1).Value = CType(fldLastName,String)
            End If
            If (fldInitials Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(2).Value = CType(fldInitials,String)
            End If
            If (fldMiddleInitial Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(3).Value = CType(fldMiddleInitial,String)
            End If
            If (FullName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(4).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(4).Value = CType(FullName,String)
            End If
            If (LastFirstName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(5).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(5).Value = CType(LastFirstName,String)
            End If
            If (FirstInitialLastName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(6).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(6).Value = CType(FirstInitialLastName,String)
            End If
            If (fldTimeSheetPrintInterval.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(7).Value = CType(fldTimeSheetPrintInterval.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(7).Value = Global.System.DBNull.Value
            End If
            If (fldTimeSheetPrintGroupByProjects.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(8).Value = CType(fldTimeSheetPrintGroupByProjects.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(8).Value = Global.System.DBNull.Value
            End If
            If (fldTimeSheetPrintSubTotalsByDate.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(9).Value = CType(fldTimeSheetPrintSubTotalsByDate.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(9).Value = Global.System.DBNull.Value
            End If
            If (fldDocumentEmail.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(10).Value = CType(fldDocumentEmail.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(10).Value = Global.System.DBNull.Value
            End If
            If (fldDocumentTimeCard.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(11).Value = CType(fldDocumentTimeCard.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(11).Value = Global.System.DBNull.Value
            End If
            If (fldDocumentPostStatus.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(12).Value = CType(fldDocumentPostStatus.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(12).Value = Global.System.DBNull.Value
            End If
            If (fldDocumentManager.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(13).Value = CType(fldDocumentManager.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(13).Value = Global.System.DBNull.Value
            End If
            If (fldEmployeeBurden.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(14).Value = CType(fldEmployeeBurden.Value,Decimal)
            Else
                Me.Adapter.InsertCommand.Parameters(14).Value = Global.System.DBNull.Value
            End If
            If (fldShowTips.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(15).Value = CType(fldShowTips.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(15).Value = Global.System.DBNull.Value
            End If
            If (fldScheduleTypeID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(16).Value = CType(fldScheduleTypeID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(16).Value = Global.System.DBNull.Value
            End If
            If (fldImagerWidth.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(17).Value = CType(fldImagerWidth.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(17).Value = Global.System.DBNull.Value
            End If
            If (fldImagerHeight.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(18).Value = CType(fldImagerHeight.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(18).Value = Global.System.DBNull.Value
            End If
            If (fldImagerShowToolbar.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(19).Value = CType(fldImagerShowToolbar.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(19).Value = Global.System.DBNull.Value
            End If
            If (fldImagerAutoSize.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(20).Value = CType(fldImagerAutoSize.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(20).Value = Global.System.DBNull.Value
            End If
            If (fldScheduleDurationHr.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(21).Value = CType(fldScheduleDurationHr.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(21).Value = Global.System.DBNull.Value
            End If
            If (fldScheduleDurationMin.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(22).Value = CType(fldScheduleDurationMin.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(22).Value = Global.System.DBNull.Value
            End If
            If (fldIPAddress Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(23).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(23).Value = CType(fldIPAddress,String)
            End If
            If (fldEmpPopupEstimate.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(24).Value = CType(fldEmpPopupEstimate.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(24).Value = Global.System.DBNull.Value
            End If
            If (fldScheduleMultiple.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(25).Value = CType(fldScheduleMultiple.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(25).Value = Global.System.DBNull.Value
            End If
            If (fldNotesTimeCard.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(26).Value = CType(fldNotesTimeCard.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(26).Value = Global.System.DBNull.Value
            End If
            If (fldBillingReports.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(27).Value = CType(fldBillingReports.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(27).Value = Global.System.DBNull.Value
            End If
            If (fldStaffNumber Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(28).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(28).Value = CType(fldStaffNumber,String)
            End If
            If (fldTimeCardInsertLongWorkCodeDescription.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(29).Value = CType(fldTimeCardInsertLongWorkCodeDescription.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(29).Value = Global.System.DBNull.Value
            End If
            If (fldContactReports.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(30).Value = CType(fldContactReports.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(30).Value = Global.System.DBNull.Value
            End If
            If (fldActivityListManager.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(31).Value = CType(fldActivityListManager.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(31).Value = Global.System.DBNull.Value
            End If
            If (fldQBListID Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(32).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(32).Value = CType(fldQBListID,String)
            End If
            If (fldQBEditSequence Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(33).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(33).Value = CType(fldQBEditSequence,String)
            End If
            If (fldQBDirty.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(34).Value = CType(fldQBDirty.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(34).Value = Global.System.DBNull.Value
            End If
            If (fldSubContractor.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(35).Value = CType(fldSubContractor.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(35).Value = Global.System.DBNull.Value
            End If
            If (fldQBErrorDescription Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(36).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(36).Value = CType(fldQBErrorDescription,String)
            End If
            If (fldPreferredLocation.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(37).Value = CType(fldPreferredLocation.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(37).Value = Global.System.DBNull.Value
            End If
            If (fldBeginningBalance.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(38).Value = CType(fldBeginningBalance.Value,Decimal)
            Else
                Me.Adapter.InsertCommand.Parameters(38).Value = Global.System.DBNull.Value
            End If
            If (fldScheduleReports.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(39).Value = CType(fldScheduleReports.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(39).Value = Global.System.DBNull.Value
            End If
            If (fldAllowProjectToTC.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(40).Value = CType(fldAllowProjectToTC.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(40).Value = Global.System.DBNull.Value
            End If
            If (fldAllowStatusToTC.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(41).Value = CType(fldAllowStatusToTC.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(41).Value = Global.System.DBNull.Value
            End If
            If (fldAudit Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(42).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(42).Value = CType(fldAudit,String)
            End If
            If (fldPortalUserID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(43).Value = CType(fldPortalUserID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(43).Value = Global.System.DBNull.Value
            End If
            If (fldDefaultToDoWorkCodeID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(44).Value = CType(fldDefaultToDoWorkCodeID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(44).Value = Global.System.DBNull.Value
            End If
            If (fldDefaultCallWorkCodeID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(45).Value = CType(fldDefaultCallWorkCodeID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(45).Value = Global.System.DBNull.Value
            End If
            If (fldDefaultApptWorkCodeID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(46).Value = CType(fldDefaultApptWorkCodeID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(46).Value = Global.System.DBNull.Value
            End If
            If (fldTimeCardSummaryListShowStatus.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(47).Value = CType(fldTimeCardSummaryListShowStatus.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(47).Value = Global.System.DBNull.Value
            End If
            If (fldContactFinancialInfo.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(48).Value = CType(fldContactFinancialInfo.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(48).Value = Global.System.DBNull.Value
            End If
            If (fldDocumentReviewManager.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(49).Value = CType(fldDocumentReviewManager.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(49).Value = Global.System.DBNull.Value
            End If
            If (fldAllowReviewToTC.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(50).Value = CType(fldAllowReviewToTC.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(50).Value = Global.System.DBNull.Value
            End If
            If (fldEmpPopupReview.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(51).Value = CType(fldEmpPopupReview.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(51).Value = Global.System.DBNull.Value
            End If
            If (fldDisplayBalloonsForNewEvents.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(52).Value = CType(fldDisplayBalloonsForNewEvents.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(52).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncContacts.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(53).Value = CType(fldOutlookSyncContacts.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(53).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncCalls.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(54).Value = CType(fldOutlookSyncCalls.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(54).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncToDos.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(55).Value = CType(fldOutlookSyncToDos.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(55).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncSchedule.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(56).Value = CType(fldOutlookSyncSchedule.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(56).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncContactsAccountManager.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(57).Value = CType(fldOutlookSyncContactsAccountManager.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(57).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncScheduleCompleted.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(58).Value = CType(fldOutlookSyncScheduleCompleted.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(58).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncCallsCompleted.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(59).Value = CType(fldOutlookSyncCallsCompleted.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(59).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncToDosCompleted.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(60).Value = CType(fldOutlookSyncToDosCompleted.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(60).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncEmail.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(61).Value = CType(fldOutlookSyncEmail.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(61).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncAutoEnabled.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(62).Value = CType(fldOutlookSyncAutoEnabled.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(62).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncInterval.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(63).Value = CType(fldOutlookSyncInterval.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(63).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncTo.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(64).Value = CType(fldOutlookSyncTo.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(64).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncFrom.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(65).Value = CType(fldOutlookSyncFrom.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(65).Value = Global.System.DBNull.Value
            End If
            If (fldOutlookSyncCategories.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(66).Value = CType(fldOutlookSyncCategories.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(66).Value = Global.System.DBNull.Value
            End If
            If (fldComputerName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(67).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(67).Value = CType(fldComputerName,String)
            End If
            If (fldQBPayrollItem Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(68).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(68).Value = CType(fldQBPayrollItem,String)
            End If
            If (fldIsSalary.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(69).Value = CType(fldIsSalary.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(69).Value = Global.System.DBNull.Value
            End If
            If (fldAlwaysConnectToQuickBooks.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(70).Value = CType(fldAlwaysConnectToQuickBooks.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(70).Value = Global.System.DBNull.Value
            End If
            If (fldOwner.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(71).Value = CType(fldOwner.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(71).Value = Global.System.DBNull.Value
            End If
            If (fldOfficer.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(72).Value = CType(fldOfficer.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(72).Value = Global.System.DBNull.Value
            End If
            If (fldStatutory.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(73).Value = CType(fldStatutory.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(73).Value = Global.System.DBNull.Value
            End If
            If (fldAddinLoggedOn.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(74).Value = CType(fldAddinLoggedOn.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(74).Value = Global.System.DBNull.Value
            End If
            If (fldShowProjectCost.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(75).Value = CType(fldShowProjectCost.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(75).Value = Global.System.DBNull.Value
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.InsertCommand.Connection.State
            If ((Me.Adapter.InsertCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.InsertCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.InsertCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.InsertCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Update, true)>  _
        Public Overloads Overridable Function Update(ByVal fldFirstName As String, ByVal fldLastName As String, ByVal fldInitials As String, ByVal fldMiddleInitial As String, ByVal FullName As String, ByVal LastFirstName As String, ByVal FirstInitialLastName As String, ByVal Original_fldEmployeeID As Integer, ByVal Original_fldFirstName As String, ByVal Original_fldLastName As String, ByVal Original_fldInitials As String, ByVal Original_fldMiddleInitial As String, ByVal Original_FullName As String, ByVal Original_LastFirstName As String, ByVal Original_FirstInitialLastName As String, ByVal fldEmployeeID As Integer) As Integer
            If (fldFirstName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(0).Value = CType(fldFirstName,String)
            End If
            If (fldLastName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(1).Value = CType(fldLastName,String)
            End If
            If (fldInitials Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(2).Value = CType(fldInitials,String)
            End If
            If (fldMiddleInitial Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(3).Value = CType(fldMiddleInitial,String)
            End If
            If (FullName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(4).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(4).Value = CType(FullName,String)
            End If
            If (LastFirstName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(5).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(5).Value = CType(LastFirstName,String)
            End If
            If (FirstInitialLastName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(6).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(6).Value = CType(FirstInitialLastName,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(7).Value = CType(Original_fldEmployeeID,Integer)
            If (Original_fldFirstName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(8).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(9).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(8).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(9).Value = CType(Original_fldFirstName,String)
            End If
            If (Original_fldLastName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(10).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(11).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(10).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(11).Value = CType(Original_fldLastName,String)
            End If
            If (Original_fldInitials Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(12).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(13).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(12).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(13).Value = CType(Original_fldInitials,String)
            End If
            If (Original_fldMiddleInitial Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(14).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(15).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(14).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(15).Value = CType(Original_fldMiddleInitial,String)
            End If
            If (Original_FullName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(16).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(17).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(16).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(17).Value = CType(Original_FullName,String)
            End If
            If (Original_LastFirstName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(18).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(19).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(18).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(19).Value = CType(Original_LastFirstName,String)
            End If
            If (Original_FirstInitialLastName Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(20).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(21).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(20).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(21).Value = CType(Original_FirstInitialLastName,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(22).Value = CType(fldEmployeeID,Integer)
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.UpdateCommand.Connection.State
            If ((Me.Adapter.UpdateCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.UpdateCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.UpdateCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.UpdateCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Update, true)>  _
        Public Overloads Overridable Function Update(ByVal fldFirstName As String, ByVal fldLastName As String, ByVal fldInitials As String, ByVal fldMiddleInitial As String, ByVal FullName As String, ByVal LastFirstName As String, ByVal FirstInitialLastName As String, ByVal Original_fldEmployeeID As Integer, ByVal Original_fldFirstName As String, ByVal Original_fldLastName As String, ByVal Original_fldInitials As String, ByVal Original_fldMiddleInitial As String, ByVal Original_FullName As String, ByVal Original_LastFirstName As String, ByVal Original_FirstInitialLastName As String) As Integer
            Return Me.Update(fldFirstName, fldLastName, fldInitials, fldMiddleInitial, FullName, LastFirstName, FirstInitialLastName, Original_fldEmployeeID, Original_fldFirstName, Original_fldLastName, Original_fldInitials, Original_fldMiddleInitial, Original_FullName, Original_LastFirstName, Original_FirstInitialLastName, Original_fldEmployeeID)
        End Function
    End Class
    
End Namespace
