Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Reaches the forms' private members, and answers the dialogs they open, as a user would.</summary>
Friend Module Behind
    Private Const Members As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Function GetField(Of T)(owner As Object, name As String) As T
        Return CType(owner.GetType().GetField(name, Members).GetValue(owner), T)
    End Function

    Public Sub SetField(owner As Object, name As String, value As Object)
        owner.GetType().GetField(name, Members).SetValue(owner, value)
    End Sub

    ''' <summary>A control or component of a form (a WithEvents property in the VB forms, a field in the C# ones).</summary>
    Public Function Control(Of T)(owner As Object, name As String) As T
        Dim p = owner.GetType().GetProperty(name, Members)
        Return CType(If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, Members).GetValue(owner)), T)
    End Function

    Public Function CallMethod(owner As Object, name As String, ParamArray args As Object()) As Object
        Return owner.GetType().GetMethod(name, Members).Invoke(owner, args)
    End Function

    ''' <summary>Runs a form's event handler as a click on its control does.</summary>
    Public Sub Click(owner As Object, handler As String)
        CallMethod(owner, handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The ProFile Sync Utility's main form behind its licence check: the check is in its Load, so Load is left out and
    ''' what Load does once the check has passed is done here.
    ''' </summary>
    Public Function IntegrationFormBehindTheGate() As ProFileStart.IntegrationForm
        Dim form As New ProFileStart.IntegrationForm()
        form.GetType().GetEvent("Load").RemoveEventHandler(form, [Delegate].CreateDelegate(GetType(EventHandler), form, "ProFileIntegration_Load"))
        form.Show()
        SetField(form, "mc", LinqLayer.MyCompany.Cache)
        SetField(form, "availableContactList", New LinqLayer.ContactNameManager(True, ProFileStart.Utility.CompanyID))
        SetField(form, "selectedContactList", New List(Of LinqLayer.ContactName))
        Dim years = Enumerable.Range(1997, Date.Now.Year - 1996).Select(Function(y) New ProFileStart.GenericItem(y.ToString(), y)).ToList()
        Control(Of BindingSource)(form, "YearBindingSource").DataSource = years
        Control(Of BindingSource)(form, "YearBindingSource2").DataSource = years.ToList()
        Control(Of BindingSource)(form, "TypeBindingSource").DataSource = New List(Of ProFileStart.GenericItem(Of String)) From {
            New ProFileStart.GenericItem(Of String)("T1", "T"), New ProFileStart.GenericItem(Of String)("T2", "2")}
        For Each combo In {"cboYear", "cboProFileYear", "cboProFileType"}
            Control(Of ComboBox)(form, combo).SelectedIndex = -1
        Next
        CallMethod(form, "RefreshContactList")
        Return form
    End Function
End Module

''' <summary>
''' While it lives, answers each modal dialog that opens on this thread: a message box is noted and confirmed (Yes/OK), any
''' other dialog is handed to the answer given, or noted by its title and closed.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Private Const Fields As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly seen As New HashSet(Of Form)
    Public ReadOnly Property Messages As New List(Of String)

    Public Sub New(Optional answer As Action(Of Form) = Nothing)
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.Modal AndAlso Not seen.Contains(x)).ToList()
                    seen.Add(f)
                    Dim text = f.GetType().GetField("msgbox_text", Fields)
                    If text IsNot Nothing Then
                        Messages.Add(CStr(text.GetValue(f)))
                        Dim yesNo = CType(f.GetType().GetField("msgbox_buttons", Fields).GetValue(f), MessageBoxButtons) = MessageBoxButtons.YesNo
                        f.BeginInvoke(Sub() f.DialogResult = If(yesNo, DialogResult.Yes, DialogResult.OK))
                    ElseIf answer IsNot Nothing Then
                        f.BeginInvoke(Sub() answer(f))
                    Else
                        Messages.Add(f.Text)
                        f.BeginInvoke(Sub() f.Close())
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
