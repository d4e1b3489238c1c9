<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmList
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gvNews = New System.Windows.Forms.DataGridView()
        Me.colNewsId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTitleMain = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colState = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUpdateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btSetting = New System.Windows.Forms.Button()
        Me.btNew = New System.Windows.Forms.Button()
        Me.btTest = New System.Windows.Forms.Button()
        CType(Me.gvNews, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gvNews
        '
        Me.gvNews.AllowUserToAddRows = False
        Me.gvNews.AllowUserToDeleteRows = False
        Me.gvNews.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gvNews.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colNewsId, Me.colTitleMain, Me.colState, Me.colUpdateTime})
        Me.gvNews.Location = New System.Drawing.Point(12, 48)
        Me.gvNews.MultiSelect = False
        Me.gvNews.Name = "gvNews"
        Me.gvNews.ReadOnly = True
        Me.gvNews.RowHeadersVisible = False
        Me.gvNews.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gvNews.Size = New System.Drawing.Size(660, 400)
        Me.gvNews.TabIndex = 1
        '
        'colNewsId
        '
        Me.colNewsId.HeaderText = "文稿編號"
        Me.colNewsId.Name = "colNewsId"
        Me.colNewsId.Width = 100
        '
        'colTitleMain
        '
        Me.colTitleMain.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTitleMain.HeaderText = "主標題"
        Me.colTitleMain.Name = "colTitleMain"
        '
        'colState
        '
        Me.colState.HeaderText = "狀態"
        Me.colState.Name = "colState"
        Me.colState.Width = 90
        '
        'colUpdateTime
        '
        Me.colUpdateTime.HeaderText = "修改時間"
        Me.colUpdateTime.Name = "colUpdateTime"
        Me.colUpdateTime.Width = 150
        '
        'btSetting
        '
        Me.btSetting.Location = New System.Drawing.Point(12, 12)
        Me.btSetting.Name = "btSetting"
        Me.btSetting.Size = New System.Drawing.Size(90, 28)
        Me.btSetting.TabIndex = 0
        Me.btSetting.Text = "設定"
        Me.btSetting.UseVisualStyleBackColor = True
        '
        'btNew
        '
        Me.btNew.Location = New System.Drawing.Point(110, 12)
        Me.btNew.Name = "btNew"
        Me.btNew.Size = New System.Drawing.Size(90, 28)
        Me.btNew.TabIndex = 2
        Me.btNew.Text = "新增新聞稿"
        Me.btNew.UseVisualStyleBackColor = True
        '
        'btTest
        '
        Me.btTest.Location = New System.Drawing.Point(208, 12)
        Me.btTest.Name = "btTest"
        Me.btTest.Size = New System.Drawing.Size(90, 28)
        Me.btTest.TabIndex = 3
        Me.btTest.Text = "照片工具"
        Me.btTest.UseVisualStyleBackColor = True
        '
        'fmList
        '
        Me.ClientSize = New System.Drawing.Size(684, 460)
        Me.Controls.Add(Me.btSetting)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btTest)
        Me.Controls.Add(Me.gvNews)
        Me.Icon = My.Resources.emblem_important_2
        Me.Name = "fmList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新聞稿列表"
        CType(Me.gvNews, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gvNews As System.Windows.Forms.DataGridView
    Friend WithEvents colNewsId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTitleMain As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colState As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUpdateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btSetting As System.Windows.Forms.Button
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btTest As System.Windows.Forms.Button
End Class
