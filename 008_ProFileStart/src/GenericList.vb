Public Class GenericList
    Private genericList As List(Of GenericItem)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(title As String, message As String, items As List(Of GenericItem))

        'Designer
        InitializeComponent()

        'Set stuff
        genericList = items
        lblTitle.Text = title
        lblMessage.Text = message
    End Sub
    Private Sub GenericList_Load_1(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The caller's list is bound as is, not copied; each item must expose Display and Value,
        ' which the list box reads.
        GenericItemBindingSource.DataSource = genericList
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
