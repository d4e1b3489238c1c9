<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmCategory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmCategory))
        Me.lbCategoryMain = New System.Windows.Forms.Label()
        Me.lbCategoryProperty = New System.Windows.Forms.Label()
        Me.cbCategoryProperty = New System.Windows.Forms.ComboBox()
        Me.cbCategoryMain = New System.Windows.Forms.ComboBox()
        Me.cbCategorySub = New System.Windows.Forms.ComboBox()
        Me.lbCategorySub = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbCategoryMain
        '
        Me.lbCategoryMain.AutoSize = True
        Me.lbCategoryMain.Location = New System.Drawing.Point(41, 9)
        Me.lbCategoryMain.Name = "lbCategoryMain"
        Me.lbCategoryMain.Size = New System.Drawing.Size(29, 12)
        Me.lbCategoryMain.TabIndex = 0
        Me.lbCategoryMain.Text = "類別"
        '
        'lbCategoryProperty
        '
        Me.lbCategoryProperty.AutoSize = True
        Me.lbCategoryProperty.Location = New System.Drawing.Point(17, 35)
        Me.lbCategoryProperty.Name = "lbCategoryProperty"
        Me.lbCategoryProperty.Size = New System.Drawing.Size(53, 12)
        Me.lbCategoryProperty.TabIndex = 2
        Me.lbCategoryProperty.Text = "類別屬性"
        '
        'cbCategoryProperty
        '
        Me.cbCategoryProperty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategoryProperty.FormattingEnabled = True
        Me.cbCategoryProperty.Location = New System.Drawing.Point(76, 32)
        Me.cbCategoryProperty.Name = "cbCategoryProperty"
        Me.cbCategoryProperty.Size = New System.Drawing.Size(125, 20)
        Me.cbCategoryProperty.TabIndex = 3
        '
        'cbCategoryMain
        '
        Me.cbCategoryMain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategoryMain.FormattingEnabled = True
        Me.cbCategoryMain.Location = New System.Drawing.Point(76, 6)
        Me.cbCategoryMain.Name = "cbCategoryMain"
        Me.cbCategoryMain.Size = New System.Drawing.Size(125, 20)
        Me.cbCategoryMain.TabIndex = 4
        '
        'cbCategorySub
        '
        Me.cbCategorySub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategorySub.FormattingEnabled = True
        Me.cbCategorySub.Location = New System.Drawing.Point(76, 58)
        Me.cbCategorySub.Name = "cbCategorySub"
        Me.cbCategorySub.Size = New System.Drawing.Size(125, 20)
        Me.cbCategorySub.TabIndex = 5
        '
        'lbCategorySub
        '
        Me.lbCategorySub.AutoSize = True
        Me.lbCategorySub.Location = New System.Drawing.Point(5, 61)
        Me.lbCategorySub.Name = "lbCategorySub"
        Me.lbCategorySub.Size = New System.Drawing.Size(65, 12)
        Me.lbCategorySub.TabIndex = 6
        Me.lbCategorySub.Text = "類別次屬性"
        '
        'btOK
        '
        Me.btOK.Location = New System.Drawing.Point(126, 89)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 7
        Me.btOK.Text = "確定"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(32, 89)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 8
        Me.btCancel.Text = "取消"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'fmCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(222, 124)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lbCategorySub)
        Me.Controls.Add(Me.cbCategorySub)
        Me.Controls.Add(Me.cbCategoryMain)
        Me.Controls.Add(Me.cbCategoryProperty)
        Me.Controls.Add(Me.lbCategoryProperty)
        Me.Controls.Add(Me.lbCategoryMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmCategory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "選擇圖片類別"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbCategoryMain As System.Windows.Forms.Label
    Friend WithEvents lbCategoryProperty As System.Windows.Forms.Label
    Friend WithEvents cbCategoryProperty As System.Windows.Forms.ComboBox
    Friend WithEvents cbCategoryMain As System.Windows.Forms.ComboBox
    Friend WithEvents cbCategorySub As System.Windows.Forms.ComboBox
    Friend WithEvents lbCategorySub As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
