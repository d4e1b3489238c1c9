<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmSendType
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbMsg = New System.Windows.Forms.Label()
        Me.btTextOnly = New System.Windows.Forms.Button()
        Me.btImageOnly = New System.Windows.Forms.Button()
        Me.btAll = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbMsg
        '
        Me.lbMsg.Location = New System.Drawing.Point(12, 12)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(380, 30)
        Me.lbMsg.TabIndex = 0
        Me.lbMsg.Text = "尚有照片未傳送, 請選擇傳送內容"
        '
        'btTextOnly
        '
        Me.btTextOnly.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btTextOnly.Location = New System.Drawing.Point(12, 50)
        Me.btTextOnly.Name = "btTextOnly"
        Me.btTextOnly.Size = New System.Drawing.Size(88, 30)
        Me.btTextOnly.TabIndex = 1
        Me.btTextOnly.Text = "僅傳文字"
        '
        'btImageOnly
        '
        Me.btImageOnly.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btImageOnly.Location = New System.Drawing.Point(108, 50)
        Me.btImageOnly.Name = "btImageOnly"
        Me.btImageOnly.Size = New System.Drawing.Size(88, 30)
        Me.btImageOnly.TabIndex = 2
        Me.btImageOnly.Text = "僅傳照片"
        '
        'btAll
        '
        Me.btAll.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btAll.Location = New System.Drawing.Point(204, 50)
        Me.btAll.Name = "btAll"
        Me.btAll.Size = New System.Drawing.Size(88, 30)
        Me.btAll.TabIndex = 3
        Me.btAll.Text = "兩者都傳"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(300, 50)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(88, 30)
        Me.btCancel.TabIndex = 4
        Me.btCancel.Text = "取消"
        '
        'fmSendType
        '
        Me.AcceptButton = Me.btAll
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(404, 92)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.btTextOnly)
        Me.Controls.Add(Me.btImageOnly)
        Me.Controls.Add(Me.btAll)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = My.Resources.emblem_question
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmSendType"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "發稿"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents btTextOnly As System.Windows.Forms.Button
    Friend WithEvents btImageOnly As System.Windows.Forms.Button
    Friend WithEvents btAll As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
