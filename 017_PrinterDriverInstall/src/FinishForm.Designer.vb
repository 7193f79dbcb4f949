<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FinishForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Message = New System.Windows.Forms.Label()
        Me.ChkRestart = New System.Windows.Forms.CheckBox()
        Me.BtnFinish = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Install_Top
        Me.PictureBox1.Location = New System.Drawing.Point(-1, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(499, 58)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Message
        '
        Me.Message.Location = New System.Drawing.Point(17, 118)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(458, 60)
        Me.Message.TabIndex = 3
        '
        'ChkRestart
        '
        Me.ChkRestart.AutoSize = True
        Me.ChkRestart.Location = New System.Drawing.Point(20, 200)
        Me.ChkRestart.Name = "ChkRestart"
        Me.ChkRestart.Size = New System.Drawing.Size(150, 17)
        Me.ChkRestart.TabIndex = 1
        Me.ChkRestart.Text = "Restart the computer now"
        Me.ChkRestart.UseVisualStyleBackColor = True
        '
        'BtnFinish
        '
        Me.BtnFinish.Location = New System.Drawing.Point(406, 337)
        Me.BtnFinish.Name = "BtnFinish"
        Me.BtnFinish.Size = New System.Drawing.Size(75, 23)
        Me.BtnFinish.TabIndex = 0
        Me.BtnFinish.Text = "Finish"
        Me.BtnFinish.UseVisualStyleBackColor = True
        '
        'FinishForm
        '
        Me.AcceptButton = Me.BtnFinish
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 370)
        Me.Controls.Add(Me.BtnFinish)
        Me.Controls.Add(Me.ChkRestart)
        Me.Controls.Add(Me.Message)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FinishForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Printer Driver Install"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Message As Label
    Friend WithEvents ChkRestart As CheckBox
    Friend WithEvents BtnFinish As Button
End Class
