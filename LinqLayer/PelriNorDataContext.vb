' LinqLayer: the product's data layer over the PelriNorPro database (SQL Server; here the stand-in in stubs/SqlServer).
'
' Conventions (several parts add to this project side by side):
' - Mapping is by attributes (System.Data.Linq.Mapping): each row class carries <Table(Name:="dbo.x")> and a
'   <Column(...)> per column, with DbType written as T-SQL so that 010's Updater.GetDifferences can compare it
'   with the database. One file per row class in Tables/, per business object in BusinessObjects/, per manager
'   in Managers/. Every class is Partial, and the shared helpers (Utility, ScalarConnection, RegistrySettings,
'   MyCompany, AuditCore) are NotInheritable classes with Shared members instead of modules, so another file
'   can add members to them.
' - Schema: Schema/PelriNorPro.sql holds the T-SQL DDL of the tables and columns mapped here, plus one sample
'   company. A part that maps a new table adds a NEW file Schema/<area>.sql (plain CREATE TABLE, or
'   ALTER TABLE x ADD col ... for columns it adds to a table of another file); the README loads it after
'   PelriNorPro.sql.
' - To add a table: Tables/<tblName>.vb with the row class, and in your own file a
'   "Partial Public Class PelriNorDataContext" with its Table(Of T) property (plural name, as below). A business
'   object inherits BusinessObject(Of TRow); its manager inherits ManagerBase(Of TBo, TRow) and overrides Wrap.
' - Connection: Utility.GetSQLConnectionString (forced by Utility.ForceOverrideSQLConnectionString, else read
'   from the registry through 035's RegistryHelper).
' - Every SubmitChanges writes the change set to the AuditData table through 038's Auditor; AuditCore reads it.

Partial Public Class PelriNorDataContext
    Inherits DataContext

    Private Shared ReadOnly mappingSource As MappingSource = New AttributeMappingSource()

    Public Sub New()
        MyBase.New(Utility.GetSQLConnectionString(), mappingSource)
    End Sub

    Public Sub New(connection As String)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(connection As IDbConnection)
        MyBase.New(connection, mappingSource)
    End Sub

    ''' <summary>
    ''' Submits the changes and records them in AuditData: updates and deletes from their state before
    ''' the submit, inserts after it, when their keys are known. Rows keyed by one integer are audited.
    ''' </summary>
    Public Overrides Sub SubmitChanges(failureMode As ConflictMode)
        Dim changes = GetChangeSet()
        Dim keys As New Dictionary(Of Type, Func(Of Object, Integer))
        For Each type In changes.Inserts.Concat(changes.Updates).Concat(changes.Deletes).Select(Function(x) x.GetType()).Distinct()
            Dim ids = Mapping.GetMetaType(type).IdentityMembers
            If ids.Count = 1 AndAlso ids(0).Type Is GetType(Integer) Then
                Dim member = ids(0).MemberAccessor
                keys.Add(type, Function(x) CInt(member.GetBoxedValue(x)))
            End If
        Next
        If keys.Count = 0 Then
            MyBase.SubmitChanges(failureMode)
            Return
        End If
        Using auditor As New PririRia.Auditor(AuditApplication, changes, 0, 0, 0, AddressOf RunAuditSql)
            auditor.beforeSubmit(Me, keys)
            MyBase.SubmitChanges(failureMode)
            auditor.afterSubmit(Me, keys)
            auditor.SaveAuditItems()
        End Using
    End Sub

    Private Shared ReadOnly Property AuditApplication As String
        Get
            Dim entry = Reflection.Assembly.GetEntryAssembly()
            Return If(entry Is Nothing, "LinqLayer", entry.GetName().Name)
        End Get
    End Property

    Private Sub RunAuditSql(sql As String)
        Dim wasClosed = Connection.State <> ConnectionState.Open
        If wasClosed Then Connection.Open()
        Try
            Using cmd = Connection.CreateCommand()
                cmd.CommandText = sql
                cmd.CommandTimeout = CommandTimeout
                cmd.ExecuteNonQuery()
            End Using
        Finally
            If wasClosed Then Connection.Close()
        End Try
    End Sub

    Public ReadOnly Property tblContacts As Table(Of tblContact)
        Get
            Return GetTable(Of tblContact)()
        End Get
    End Property

    Public ReadOnly Property tblAltContacts As Table(Of tblAltContact)
        Get
            Return GetTable(Of tblAltContact)()
        End Get
    End Property

    Public ReadOnly Property tblFamilyInfos As Table(Of tblFamilyInfo)
        Get
            Return GetTable(Of tblFamilyInfo)()
        End Get
    End Property

    Public ReadOnly Property tblEmployees As Table(Of tblEmployee)
        Get
            Return GetTable(Of tblEmployee)()
        End Get
    End Property

    Public ReadOnly Property tblCalls As Table(Of tblCall)
        Get
            Return GetTable(Of tblCall)()
        End Get
    End Property

    Public ReadOnly Property tblToDos As Table(Of tblToDo)
        Get
            Return GetTable(Of tblToDo)()
        End Get
    End Property

    Public ReadOnly Property tblNotes As Table(Of tblNote)
        Get
            Return GetTable(Of tblNote)()
        End Get
    End Property

    Public ReadOnly Property tblProjects As Table(Of tblProject)
        Get
            Return GetTable(Of tblProject)()
        End Get
    End Property

    Public ReadOnly Property tblProjectStatus As Table(Of tblProjectStatus)
        Get
            Return GetTable(Of tblProjectStatus)()
        End Get
    End Property

    Public ReadOnly Property tblTimeCards As Table(Of tblTimeCard)
        Get
            Return GetTable(Of tblTimeCard)()
        End Get
    End Property

    Public ReadOnly Property tblCurrentEvents As Table(Of tblCurrentEvent)
        Get
            Return GetTable(Of tblCurrentEvent)()
        End Get
    End Property

    Public ReadOnly Property tblSchedules As Table(Of tblSchedule)
        Get
            Return GetTable(Of tblSchedule)()
        End Get
    End Property

    Public ReadOnly Property tblScheduleRepeats As Table(Of tblScheduleRepeat)
        Get
            Return GetTable(Of tblScheduleRepeat)()
        End Get
    End Property

    Public ReadOnly Property tblInvoices As Table(Of tblInvoice)
        Get
            Return GetTable(Of tblInvoice)()
        End Get
    End Property

    Public ReadOnly Property tblPayments As Table(Of tblPayment)
        Get
            Return GetTable(Of tblPayment)()
        End Get
    End Property

    Public ReadOnly Property tblPaymentInvoices As Table(Of tblPaymentInvoice)
        Get
            Return GetTable(Of tblPaymentInvoice)()
        End Get
    End Property

    Public ReadOnly Property tblDocuments As Table(Of tblDocument)
        Get
            Return GetTable(Of tblDocument)()
        End Get
    End Property

    Public ReadOnly Property valTblWorkCodes As Table(Of valTblWorkCode)
        Get
            Return GetTable(Of valTblWorkCode)()
        End Get
    End Property

    Public ReadOnly Property valTblContactTypes As Table(Of valTblContactType)
        Get
            Return GetTable(Of valTblContactType)()
        End Get
    End Property

    Public ReadOnly Property valTblTitles As Table(Of valTblTitle)
        Get
            Return GetTable(Of valTblTitle)()
        End Get
    End Property

    Public ReadOnly Property valTblScheduleColors As Table(Of valTblScheduleColor)
        Get
            Return GetTable(Of valTblScheduleColor)()
        End Get
    End Property

    Public ReadOnly Property valTblLocations As Table(Of valTblLocation)
        Get
            Return GetTable(Of valTblLocation)()
        End Get
    End Property

    Public ReadOnly Property tblMyCompanyInfos As Table(Of tblMyCompanyInfo)
        Get
            Return GetTable(Of tblMyCompanyInfo)()
        End Get
    End Property

    Public ReadOnly Property tblMyCompanyInfo2s As Table(Of tblMyCompanyInfo2)
        Get
            Return GetTable(Of tblMyCompanyInfo2)()
        End Get
    End Property

    Public ReadOnly Property ReportsCustoms As Table(Of ReportsCustom)
        Get
            Return GetTable(Of ReportsCustom)()
        End Get
    End Property
End Class
