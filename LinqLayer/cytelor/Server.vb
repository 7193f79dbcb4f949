' cytelor server (054): what the company worker reads and writes besides the library's members
' (DDL in Schema/cytelor.sql).
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class tblContact
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldSocialSecurityNum As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldFEIN As String
End Class

Partial Public Class Contact
    Public Property SocialSecurityNum As String
        Get
            Return If(Row.fldSocialSecurityNum, "")
        End Get
        Set(value As String)
            Row.fldSocialSecurityNum = value
        End Set
    End Property

    Public Property FEIN As String
        Get
            Return If(Row.fldFEIN, "")
        End Get
        Set(value As String)
            Row.fldFEIN = value
        End Set
    End Property
End Class

Partial Public Class tblSchedule
    ''' <summary>The portal's schedule request this event answers.</summary>
    <Column(DbType:="Int NULL")>
    Public Property PortalRequestID As Integer?
    ''' <summary>Who made the request: 0 the client, 1 the office.</summary>
    <Column(DbType:="Int NULL")>
    Public Property PortalRequestOrigin As Integer?
    ''' <summary>The group of staff (tblScheduleMultipleStaff) the event is for.</summary>
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleMultipleID As Integer?
End Class

''' <summary>Row of dbo.tblScheduleMultipleStaff: one staff member of an event's staff group.</summary>
<Table(Name:="dbo.tblScheduleMultipleStaff")>
Partial Public Class tblScheduleMultipleStaff
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldScheduleMultipleStaffID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleMultipleID As Integer?
    <Column(DbType:="Int NOT NULL")>
    Public Property fldStaffID As Integer
End Class

Partial Public Class tblInvoice
    ''' <summary>The invoice on the portal; 0 until it is there.</summary>
    <Column(DbType:="Int NULL")>
    Public Property fldPortalID As Integer?
End Class

Partial Public Class Invoice
    Public Property PortalID As Integer
        Get
            Return If(Row.fldPortalID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortalID = value
        End Set
    End Property
End Class

''' <summary>Row of dbo.tblPortalPaymentConflicts: a portal payment that could not be booked.</summary>
<Table(Name:="dbo.tblPortalPaymentConflicts")>
Partial Public Class tblPortalPaymentConflict
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property ID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property PortalPaymentID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property CreatedDate As DateTime?
End Class

Partial Public Class PortalPaymentConflicts
    Inherits BusinessObject(Of tblPortalPaymentConflict)

    Public Sub New(row As tblPortalPaymentConflict)
        MyBase.New(row)
        If row.CreatedDate Is Nothing Then row.CreatedDate = DateTime.Now
    End Sub

    Public Property PortalPaymentID As Integer
        Get
            Return Row.PortalPaymentID
        End Get
        Set(value As Integer)
            Row.PortalPaymentID = value
        End Set
    End Property
End Class

Partial Public Class PortalPaymentConflictsManager
    Inherits ManagerBase(Of PortalPaymentConflicts, tblPortalPaymentConflict)

    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As tblPortalPaymentConflict) As PortalPaymentConflicts
        Return New PortalPaymentConflicts(row)
    End Function
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblScheduleMultipleStaffs As Table(Of tblScheduleMultipleStaff)
        Get
            Return GetTable(Of tblScheduleMultipleStaff)()
        End Get
    End Property
End Class

Partial Public NotInheritable Class RegistrySettings
    ''' <summary>Writes a setting under Software\Dormetro\SecAttr (HKLM when it may be written, else HKCU).</summary>
    Public Shared Sub SetRegistryValue(name As String, value As Object)
        Const path = "Software\Dormetro\SecAttr"
        Dim key As RegistryKey
        Try
            key = Registry.LocalMachine.CreateSubKey(path)
        Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
            key = Registry.CurrentUser.CreateSubKey(path)
        End Try
        Using key
            key.SetValue(name, If(value, ""))
        End Using
    End Sub
End Class

''' <summary>Brings the company database up to this program's version.</summary>
Public NotInheritable Class SilentDatabaseUpdate
    Private Sub New()
    End Sub

    ''' <summary>Records this program's version in tblDBVersion (the schema files of Schema/ make the tables).</summary>
    Public Shared Sub DoUpdates(silent As Boolean)
        Dim version = GetType(SilentDatabaseUpdate).Assembly.GetName().Version.ToString()
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            conn.Open()
            Using cmd As New SqlCommand("IF NOT EXISTS (SELECT * FROM tblDBVersion WHERE fldProgramVersion = @v) INSERT INTO tblDBVersion (fldProgramVersion, fldUpdated) VALUES (@v, GETDATE())", conn)
                cmd.Parameters.AddWithValue("@v", version)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class

Partial Public NotInheritable Class PortalPaymentUtility
    Public Enum PortalPaymentConflictType
        NoConflict
        ContactNotFound
        InvoiceNotFound
        AmountExceedsBalance
    End Enum

    ''' <summary>A portal payment checked against the office's invoices.</summary>
    Public Class PortalPaymentInfo
        Public Property Payment As PortalPayment
        Public Property ConflictStatus As PortalPaymentConflictType
        ''' <summary>The local invoices of the payment's applications.</summary>
        Public Property OTInvoicesLinkedToPortalPayment As New List(Of Invoice)
    End Class

    ''' <summary>Each payment with the local invoices its applications name, and what keeps it from being booked.</summary>
    Public Shared Function SetPaymentInfo(payments As List(Of PortalPayment), contact As Contact) As List(Of PortalPaymentInfo)
        Dim result As New List(Of PortalPaymentInfo)
        For Each payment In payments
            Dim info As New PortalPaymentInfo With {.Payment = payment}
            result.Add(info)
            If contact Is Nothing Then
                info.ConflictStatus = PortalPaymentConflictType.ContactNotFound
                Continue For
            End If
            Using manager As New InvoiceManager(-1)
                For Each app In If(payment.Applications, New List(Of PaymentInvoiceResponse))
                    Dim portalID = app.InvoiceId
                    Dim invoice = manager.LoadQuery(Function(d) d.tblInvoices.Where(Function(x) x.fldPortalID = portalID)).FirstOrDefault()
                    If invoice Is Nothing Then
                        info.ConflictStatus = PortalPaymentConflictType.InvoiceNotFound
                    ElseIf app.Amount > invoice.Balance Then
                        info.ConflictStatus = PortalPaymentConflictType.AmountExceedsBalance
                    Else
                        info.OTInvoicesLinkedToPortalPayment.Add(invoice)
                    End If
                Next
            End Using
        Next
        Return result
    End Function

    ''' <summary>Books the portal payment as an office payment applied to the invoices; its ID, or -1 when it fails.</summary>
    Public Shared Function CreateOTPayment(payment As PortalPayment, invoices As List(Of Invoice)) As Integer
        Try
            Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
                Dim contactID = If(invoices.FirstOrDefault()?.Row.fldContactID, 0)
                Dim row As New tblPayment With {.fldPaymentContactID = contactID, .fldPaymentDate = payment.CreatedAt,
                    .fldPaymentAmount = payment.Amount, .fldPaymentReference = payment.Source}
                db.tblPayments.InsertOnSubmit(row)
                db.SubmitChanges()
                For Each app In If(payment.Applications, New List(Of PaymentInvoiceResponse))
                    Dim local = invoices.FirstOrDefault(Function(x) x.PortalID = app.InvoiceId)
                    If local Is Nothing Then Continue For
                    db.tblPaymentInvoices.InsertOnSubmit(New tblPaymentInvoice With {.fldPIPaymentID = row.fldPaymentID,
                        .fldPIInvoiceID = local.InvoiceID, .fldPIAmount = app.Amount, .PortalID = app.Id})
                Next
                db.SubmitChanges()
                Return row.fldPaymentID
            End Using
        Catch ex As Exception
            Utility.HandleExceptionXML(ex)
            Return -1
        End Try
    End Function
End Class
