Imports System.Xml.Linq
' The employee's Exchange login, status and sync settings that 051 AlroLor reads and writes (DDL in Schema/alrolor.sql).
' Each sync's settings are one XML column, <Settings><Name>value</Name>...</Settings>; a missing setting reads as
' False, 0, Utility.NullDate or an empty list.
Partial Public Class tblEmployee
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldExchangeUserLogin As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldExchangeUserPassword As String
    ''' <summary>Where the employee's Exchange server is (EWS address).</summary>
    <Column(DbType:="NVarChar(500) NULL")>
    Public Property fldExchangeServerURL As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldExchangeUserUniqueID As String
    <Column(DbType:="Int NULL")>
    Public Property fldExchangeAuthStatus As Integer?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeUserOAuthToken As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldExchangeUserOAuthExpirationDate As DateTime?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeContactSettings As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeContactSyncWatermark As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldExchangeContactLastSyncDate As DateTime?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeCalendarSettings As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeMailSettings As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldExchangeTaskSettings As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldSuperAdmin As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldSuperUser As Boolean
End Class

Partial Public Class Employee
    Public ReadOnly Property CompanyID As Integer
        Get
            Return Row.fldCompanyID
        End Get
    End Property

    Public ReadOnly Property SuperAdmin As Boolean
        Get
            Return Row.fldSuperAdmin
        End Get
    End Property

    Public ReadOnly Property SuperUser As Boolean
        Get
            Return Row.fldSuperUser
        End Get
    End Property

    Public Property ExchangeUserLogin As String
        Get
            Return Row.fldExchangeUserLogin
        End Get
        Set(value As String)
            Row.fldExchangeUserLogin = value
        End Set
    End Property

    Public Property ExchangeUserPassword As String
        Get
            Return Row.fldExchangeUserPassword
        End Get
        Set(value As String)
            Row.fldExchangeUserPassword = value
        End Set
    End Property

    Public Property ExchangeServerURL As String
        Get
            Return Row.fldExchangeServerURL
        End Get
        Set(value As String)
            Row.fldExchangeServerURL = value
        End Set
    End Property

    Public Property ExchangeUserUniqueID As String
        Get
            Return Row.fldExchangeUserUniqueID
        End Get
        Set(value As String)
            Row.fldExchangeUserUniqueID = value
        End Set
    End Property

    Public Property ExchangeAuthenticationStatus As Integer
        Get
            Return If(Row.fldExchangeAuthStatus, 2)
        End Get
        Set(value As Integer)
            Row.fldExchangeAuthStatus = value
        End Set
    End Property

    Public Property ExchangeUserOAuthToken As String
        Get
            Return Row.fldExchangeUserOAuthToken
        End Get
        Set(value As String)
            Row.fldExchangeUserOAuthToken = value
        End Set
    End Property

    Public Property ExchangeUserOAuthExpirationDate As DateTime
        Get
            Return If(Row.fldExchangeUserOAuthExpirationDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldExchangeUserOAuthExpirationDate = If(value = Utility.NullDate, CType(Nothing, DateTime?), value)
        End Set
    End Property

    Public Property ExchangeContactSyncWatermark As String
        Get
            Return Row.fldExchangeContactSyncWatermark
        End Get
        Set(value As String)
            Row.fldExchangeContactSyncWatermark = value
        End Set
    End Property

    Public Property ExchangeContactLastSyncDate As DateTime
        Get
            Return If(Row.fldExchangeContactLastSyncDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldExchangeContactLastSyncDate = value
        End Set
    End Property

    Public Property ExchangeContactSyncEnabled As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "SyncEnabled")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "SyncEnabled", value)
        End Set
    End Property

    Public Property ExchangeAddContacts As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "Add")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Add", value)
        End Set
    End Property

    Public Property ExchangeUpdateContacts As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "Update")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Update", value)
        End Set
    End Property

    Public Property ExchangeDeleteContacts As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "Delete")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Delete", value)
        End Set
    End Property

    Public Property ExchangeSyncAlts As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "SyncAlternates")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "SyncAlternates", value)
        End Set
    End Property

    Public Property ExchangeSyncDependents As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeContactSettings, "SyncDependents")
        End Get
        Set(value As Boolean)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "SyncDependents", value)
        End Set
    End Property

    Public Property ExchangeContactFolderToSync As String
        Get
            Return ExchangeSettings.GetString(Row.fldExchangeContactSettings, "Folder")
        End Get
        Set(value As String)
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Folder", value)
        End Set
    End Property

    Public Property ExchangeAccountManagersToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "AccountManagers")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "AccountManagers", value)
        End Set
    End Property

    Public Property ExchangeOfficesToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "Offices")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Offices", value)
        End Set
    End Property

    Public Property ExchangeContactGroupsToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "ContactGroups")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "ContactGroups", value)
        End Set
    End Property

    Public Property ExchangeContactTypesToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "ContactTypes")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "ContactTypes", value)
        End Set
    End Property

    Public Property ExchangeEntityTypesToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "EntityTypes")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "EntityTypes", value)
        End Set
    End Property

    Public Property ExchangeProfessionsToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeContactSettings, "Professions")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeContactSettings = ExchangeSettings.Put(Row.fldExchangeContactSettings, "Professions", value)
        End Set
    End Property

    Public Property ExchangeCalendarSyncEnabled As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeCalendarSettings, "SyncEnabled")
        End Get
        Set(value As Boolean)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "SyncEnabled", value)
        End Set
    End Property

    Public Property ExchangeAddAppointments As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeCalendarSettings, "Add")
        End Get
        Set(value As Boolean)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "Add", value)
        End Set
    End Property

    Public Property ExchangeUpdateAppointments As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeCalendarSettings, "Update")
        End Get
        Set(value As Boolean)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "Update", value)
        End Set
    End Property

    Public Property ExchangeDeleteAppointments As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeCalendarSettings, "Delete")
        End Get
        Set(value As Boolean)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "Delete", value)
        End Set
    End Property

    Public Property ExchangeCalendarFolderToSync As String
        Get
            Return ExchangeSettings.GetString(Row.fldExchangeCalendarSettings, "Folder")
        End Get
        Set(value As String)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "Folder", value)
        End Set
    End Property

    Public Property ExchangeSyncAppointmentsFromDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeCalendarSettings, "SyncFrom")
        End Get
        Set(value As DateTime)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "SyncFrom", value)
        End Set
    End Property

    Public Property ExchangeAppointmentLastSyncDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeCalendarSettings, "LastSync")
        End Get
        Set(value As DateTime)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "LastSync", value)
        End Set
    End Property

    Public Property ExchangeCalendarSyncWaterMark As String
        Get
            Return ExchangeSettings.GetString(Row.fldExchangeCalendarSettings, "Watermark")
        End Get
        Set(value As String)
            Row.fldExchangeCalendarSettings = ExchangeSettings.Put(Row.fldExchangeCalendarSettings, "Watermark", value)
        End Set
    End Property

    Public Property ExchangeMailSyncEnabled As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeMailSettings, "SyncEnabled")
        End Get
        Set(value As Boolean)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "SyncEnabled", value)
        End Set
    End Property

    Public Property ExchangeSyncMailFromDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeMailSettings, "SyncFrom")
        End Get
        Set(value As DateTime)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "SyncFrom", value)
        End Set
    End Property

    Public Property ExchangeMailLastSyncDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeMailSettings, "LastSync")
        End Get
        Set(value As DateTime)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "LastSync", value)
        End Set
    End Property

    Public Property ExchangeInboxFoldersToSync As List(Of String)
        Get
            Return ExchangeSettings.GetStringList(Row.fldExchangeMailSettings, "InboxFolders")
        End Get
        Set(value As List(Of String))
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "InboxFolders", value)
        End Set
    End Property

    Public Property ExchangeSentFoldersToSync As List(Of String)
        Get
            Return ExchangeSettings.GetStringList(Row.fldExchangeMailSettings, "SentFolders")
        End Get
        Set(value As List(Of String))
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "SentFolders", value)
        End Set
    End Property

    Public Property ExchangeMailWhiteListContacts As List(Of OMXSelectedContact)
        Get
            Return ExchangeSettings.GetContactList(Row.fldExchangeMailSettings, "WhiteList")
        End Get
        Set(value As List(Of OMXSelectedContact))
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "WhiteList", value)
        End Set
    End Property

    Public Property ExchangeMailBlackListContacts As List(Of OMXSelectedContact)
        Get
            Return ExchangeSettings.GetContactList(Row.fldExchangeMailSettings, "BlackList")
        End Get
        Set(value As List(Of OMXSelectedContact))
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "BlackList", value)
        End Set
    End Property

    Public Property ExchangeMailContactGroupsToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeMailSettings, "ContactGroups")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "ContactGroups", value)
        End Set
    End Property

    Public Property ExchangeInboxDocumentCategory As Integer
        Get
            Return ExchangeSettings.GetInteger(Row.fldExchangeMailSettings, "InboxCategory")
        End Get
        Set(value As Integer)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "InboxCategory", value)
        End Set
    End Property

    Public Property ExchangeSentDocumentCategory As Integer
        Get
            Return ExchangeSettings.GetInteger(Row.fldExchangeMailSettings, "SentCategory")
        End Get
        Set(value As Integer)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "SentCategory", value)
        End Set
    End Property

    Public Property ExchangeImportUnreadEmails As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeMailSettings, "ImportUnread")
        End Get
        Set(value As Boolean)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "ImportUnread", value)
        End Set
    End Property

    Public Property ExchangeImportUnknownToUnspecified As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeMailSettings, "UnknownToUnspecified")
        End Get
        Set(value As Boolean)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "UnknownToUnspecified", value)
        End Set
    End Property

    Public Property ExchangeDeleteAfterMailImport As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeMailSettings, "DeleteAfterImport")
        End Get
        Set(value As Boolean)
            Row.fldExchangeMailSettings = ExchangeSettings.Put(Row.fldExchangeMailSettings, "DeleteAfterImport", value)
        End Set
    End Property

    Public Property ExchangeTaskSyncEnabled As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "SyncEnabled")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "SyncEnabled", value)
        End Set
    End Property

    Public Property ExchangeTaskSyncWatermark As String
        Get
            Return ExchangeSettings.GetString(Row.fldExchangeTaskSettings, "Watermark")
        End Get
        Set(value As String)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Watermark", value)
        End Set
    End Property

    Public Property ExchangeTaskFolderToSync As String
        Get
            Return ExchangeSettings.GetString(Row.fldExchangeTaskSettings, "Folder")
        End Get
        Set(value As String)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Folder", value)
        End Set
    End Property

    Public Property ExchangeTaskProjectAssignmentsToSync As List(Of Integer)
        Get
            Return ExchangeSettings.GetIntList(Row.fldExchangeTaskSettings, "ProjectAssignments")
        End Get
        Set(value As List(Of Integer))
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "ProjectAssignments", value)
        End Set
    End Property

    Public Property ExchangeSyncTasksFromDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeTaskSettings, "SyncFrom")
        End Get
        Set(value As DateTime)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "SyncFrom", value)
        End Set
    End Property

    Public Property ExchangeTaskLastSyncDate As DateTime
        Get
            Return ExchangeSettings.GetDate(Row.fldExchangeTaskSettings, "LastSync")
        End Get
        Set(value As DateTime)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "LastSync", value)
        End Set
    End Property

    Public Property ExchangeSyncCompletedTasks As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "SyncCompleted")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "SyncCompleted", value)
        End Set
    End Property

    Public Property ExchangeTaskSyncCalls As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "Calls")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Calls", value)
        End Set
    End Property

    Public Property ExchangeTaskSyncToDos As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "ToDos")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "ToDos", value)
        End Set
    End Property

    Public Property ExchangeTaskSyncAssignments As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "Assignments")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Assignments", value)
        End Set
    End Property

    Public Property ExchangeTaskUseUnicodeCheckboxes As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "UnicodeCheckboxes")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "UnicodeCheckboxes", value)
        End Set
    End Property

    Public Property ExchangeAddTasks As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "Add")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Add", value)
        End Set
    End Property

    Public Property ExchangeUpdateTasks As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "Update")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Update", value)
        End Set
    End Property

    Public Property ExchangeDeleteTasks As Boolean
        Get
            Return ExchangeSettings.GetBoolean(Row.fldExchangeTaskSettings, "Delete")
        End Get
        Set(value As Boolean)
            Row.fldExchangeTaskSettings = ExchangeSettings.Put(Row.fldExchangeTaskSettings, "Delete", value)
        End Set
    End Property
End Class

''' <summary>Reads and writes one setting of an employee's Exchange settings column.</summary>
Friend NotInheritable Class ExchangeSettings
    Private Shared Function Read(xml As String, name As String) As String
        If String.IsNullOrEmpty(xml) Then Return Nothing
        Dim element = XElement.Parse(xml).Element(name)
        Return If(element Is Nothing, Nothing, element.Value)
    End Function

    Public Shared Function Put(xml As String, name As String, value As Object) As String
        Dim settings = If(String.IsNullOrEmpty(xml), New XElement("Settings"), XElement.Parse(xml))
        Dim text As String
        If TypeOf value Is DateTime Then
            text = CDate(value).ToString("o")
        ElseIf TypeOf value Is String OrElse value Is Nothing Then
            text = CStr(value)
        ElseIf TypeOf value Is IEnumerable Then
            text = String.Join(",", CType(value, IEnumerable).Cast(Of Object)())
        Else
            text = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End If
        settings.SetElementValue(name, text)
        Return settings.ToString(SaveOptions.DisableFormatting)
    End Function

    Public Shared Function GetBoolean(xml As String, name As String) As Boolean
        Return Read(xml, name) = "True"
    End Function

    Public Shared Function GetString(xml As String, name As String) As String
        Return Read(xml, name)
    End Function

    Public Shared Function GetInteger(xml As String, name As String) As Integer
        Dim text = Read(xml, name)
        Return If(String.IsNullOrEmpty(text), 0, Integer.Parse(text, Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Shared Function GetDate(xml As String, name As String) As DateTime
        Dim text = Read(xml, name)
        Return If(String.IsNullOrEmpty(text), Utility.NullDate, DateTime.Parse(text, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind))
    End Function

    Private Shared Function Items(xml As String, name As String) As IEnumerable(Of String)
        Dim text = Read(xml, name)
        Return If(String.IsNullOrEmpty(text), New String() {}, text.Split(","c))
    End Function

    Public Shared Function GetIntList(xml As String, name As String) As List(Of Integer)
        Return Items(xml, name).Select(Function(x) Integer.Parse(x)).ToList()
    End Function

    Public Shared Function GetStringList(xml As String, name As String) As List(Of String)
        Return Items(xml, name).ToList()
    End Function

    Public Shared Function GetContactList(xml As String, name As String) As List(Of OMXSelectedContact)
        Return Items(xml, name).Select(Function(x) OMXSelectedContact.Parse(x)).ToList()
    End Function
End Class
