<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMsgBox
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
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbMsg
        '
        Me.lbMsg.Location = New System.Drawing.Point(12, 12)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(260, 50)
        Me.lbMsg.TabIndex = 0
        Me.lbMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Location = New System.Drawing.Point(56, 72)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(80, 28)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "確定"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(148, 72)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(80, 28)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "取消"
        '
        'fmMsgBox
        '
        Me.AcceptButton = Me.btOK
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(284, 112)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = My.Resources.emblem_question
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmMsgBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "確認"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
