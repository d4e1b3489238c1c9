<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmSetting
    Inherits NewsEdit.fmBase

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

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmSetting))
        Me.lbStaffNo = New System.Windows.Forms.Label
        Me.txtStaffNo = New System.Windows.Forms.TextBox
        Me.txtStaffName = New System.Windows.Forms.TextBox
        Me.lbStaffName = New System.Windows.Forms.Label
        Me.fbSettingDir = New System.Windows.Forms.FolderBrowserDialog
        Me.lbSaveDir = New System.Windows.Forms.Label
        Me.txtSaveDir = New System.Windows.Forms.TextBox
        Me.btSave = New System.Windows.Forms.Button
        Me.btSaveDir = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMachineNo = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LbUnitCode = New System.Windows.Forms.Label
        Me.lbPreview = New System.Windows.Forms.Label
        Me.lbFontSize = New System.Windows.Forms.Label
        Me.tbFontSize = New System.Windows.Forms.TrackBar
        Me.cbUnitCode = New System.Windows.Forms.ComboBox
        CType(Me.tbFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbStaffNo
        '
        Me.lbStaffNo.AutoSize = True
        Me.lbStaffNo.Location = New System.Drawing.Point(13, 13)
        Me.lbStaffNo.Name = "lbStaffNo"
        Me.lbStaffNo.Size = New System.Drawing.Size(53, 12)
        Me.lbStaffNo.TabIndex = 0
        Me.lbStaffNo.Text = "員工編號"
        '
        'txtStaffNo
        '
        Me.txtStaffNo.Location = New System.Drawing.Point(73, 8)
        Me.txtStaffNo.Name = "txtStaffNo"
        Me.txtStaffNo.Size = New System.Drawing.Size(48, 22)
        Me.txtStaffNo.TabIndex = 1
        '
        'txtStaffName
        '
        Me.txtStaffName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtStaffName.Location = New System.Drawing.Point(186, 8)
        Me.txtStaffName.Name = "txtStaffName"
        Me.txtStaffName.Size = New System.Drawing.Size(100, 22)
        Me.txtStaffName.TabIndex = 2
        '
        'lbStaffName
        '
        Me.lbStaffName.AutoSize = True
        Me.lbStaffName.Location = New System.Drawing.Point(127, 13)
        Me.lbStaffName.Name = "lbStaffName"
        Me.lbStaffName.Size = New System.Drawing.Size(53, 12)
        Me.lbStaffName.TabIndex = 2
        Me.lbStaffName.Text = "記者姓名"
        '
        'fbSettingDir
        '
        Me.fbSettingDir.Description = "設定存放目錄"
        '
        'lbSaveDir
        '
        Me.lbSaveDir.AutoSize = True
        Me.lbSaveDir.Location = New System.Drawing.Point(13, 39)
        Me.lbSaveDir.Name = "lbSaveDir"
        Me.lbSaveDir.Size = New System.Drawing.Size(53, 12)
        Me.lbSaveDir.TabIndex = 4
        Me.lbSaveDir.Text = "存放目錄"
        '
        'txtSaveDir
        '
        Me.txtSaveDir.Location = New System.Drawing.Point(72, 36)
        Me.txtSaveDir.Name = "txtSaveDir"
        Me.txtSaveDir.ReadOnly = True
        Me.txtSaveDir.Size = New System.Drawing.Size(279, 22)
        Me.txtSaveDir.TabIndex = 5
        '
        'btSave
        '
        Me.btSave.Location = New System.Drawing.Point(304, 129)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(75, 23)
        Me.btSave.TabIndex = 5
        Me.btSave.Text = "儲存設定"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'btSaveDir
        '
        Me.btSaveDir.Location = New System.Drawing.Point(357, 34)
        Me.btSaveDir.Name = "btSaveDir"
        Me.btSaveDir.Size = New System.Drawing.Size(22, 23)
        Me.btSaveDir.TabIndex = 3
        Me.btSaveDir.Text = "..."
        Me.btSaveDir.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "機號"
        '
        'txtMachineNo
        '
        Me.txtMachineNo.Location = New System.Drawing.Point(48, 61)
        Me.txtMachineNo.MaxLength = 1
        Me.txtMachineNo.Name = "txtMachineNo"
        Me.txtMachineNo.Size = New System.Drawing.Size(29, 22)
        Me.txtMachineNo.TabIndex = 4
        Me.txtMachineNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(83, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(316, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "※若個人有多台電腦在執行此程式時, 請設定不同機號(A~Z)"
        '
        'LbUnitCode
        '
        Me.LbUnitCode.AutoSize = True
        Me.LbUnitCode.Location = New System.Drawing.Point(151, 89)
        Me.LbUnitCode.Name = "LbUnitCode"
        Me.LbUnitCode.Size = New System.Drawing.Size(53, 12)
        Me.LbUnitCode.TabIndex = 13
        Me.LbUnitCode.Text = "所屬單位"
        '
        'lbPreview
        '
        Me.lbPreview.AutoSize = True
        Me.lbPreview.Location = New System.Drawing.Point(13, 112)
        Me.lbPreview.Name = "lbPreview"
        Me.lbPreview.Size = New System.Drawing.Size(53, 12)
        Me.lbPreview.TabIndex = 16
        Me.lbPreview.Text = "字型預覽"
        '
        'lbFontSize
        '
        Me.lbFontSize.AutoSize = True
        Me.lbFontSize.Location = New System.Drawing.Point(13, 89)
        Me.lbFontSize.Name = "lbFontSize"
        Me.lbFontSize.Size = New System.Drawing.Size(53, 12)
        Me.lbFontSize.TabIndex = 51
        Me.lbFontSize.Text = "字型大小"
        '
        'tbFontSize
        '
        Me.tbFontSize.AutoSize = False
        Me.tbFontSize.Location = New System.Drawing.Point(72, 84)
        Me.tbFontSize.Name = "tbFontSize"
        Me.tbFontSize.Size = New System.Drawing.Size(59, 26)
        Me.tbFontSize.TabIndex = 50
        Me.tbFontSize.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbFontSize.Value = 3
        '
        'cbUnitCode
        '
        Me.cbUnitCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUnitCode.FormattingEnabled = True
        Me.cbUnitCode.Location = New System.Drawing.Point(210, 84)
        Me.cbUnitCode.Name = "cbUnitCode"
        Me.cbUnitCode.Size = New System.Drawing.Size(121, 20)
        Me.cbUnitCode.TabIndex = 52
        '
        'fmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(404, 164)
        Me.Controls.Add(Me.cbUnitCode)
        Me.Controls.Add(Me.lbFontSize)
        Me.Controls.Add(Me.tbFontSize)
        Me.Controls.Add(Me.lbPreview)
        Me.Controls.Add(Me.LbUnitCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMachineNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btSaveDir)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.txtSaveDir)
        Me.Controls.Add(Me.lbSaveDir)
        Me.Controls.Add(Me.txtStaffName)
        Me.Controls.Add(Me.lbStaffName)
        Me.Controls.Add(Me.txtStaffNo)
        Me.Controls.Add(Me.lbStaffNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定基本資料"
        CType(Me.tbFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbStaffNo As System.Windows.Forms.Label
    Friend WithEvents txtStaffNo As System.Windows.Forms.TextBox
    Friend WithEvents txtStaffName As System.Windows.Forms.TextBox
    Friend WithEvents lbStaffName As System.Windows.Forms.Label
    Friend WithEvents fbSettingDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lbSaveDir As System.Windows.Forms.Label
    Friend WithEvents txtSaveDir As System.Windows.Forms.TextBox
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btSaveDir As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMachineNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LbUnitCode As System.Windows.Forms.Label
    Friend WithEvents lbPreview As System.Windows.Forms.Label
    Friend WithEvents lbFontSize As System.Windows.Forms.Label
    Friend WithEvents tbFontSize As System.Windows.Forms.TrackBar
    Friend WithEvents cbUnitCode As System.Windows.Forms.ComboBox
End Class
