<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmNewsEditv3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmNewsEditv3))
        Me.gvImageList = New System.Windows.Forms.DataGridView()
        Me.colImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colImgId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btImageAdd = New System.Windows.Forms.Button()
        Me.tcGroup = New System.Windows.Forms.TabControl()
        Me.tpNews = New System.Windows.Forms.TabPage()
        Me.txtTitleMain = New System.Windows.Forms.TextBox()
        Me.txtStateName = New System.Windows.Forms.TextBox()
        Me.btNewsPrev = New System.Windows.Forms.Button()
        Me.btNewsNext = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.txtWordCount = New System.Windows.Forms.TextBox()
        Me.txtUploadState = New System.Windows.Forms.TextBox()
        Me.txtUploadTime = New System.Windows.Forms.TextBox()
        Me.lbWordCount = New System.Windows.Forms.Label()
        Me.lbUploadState = New System.Windows.Forms.Label()
        Me.lbUploadTime = New System.Windows.Forms.Label()
        Me.btPost = New System.Windows.Forms.Button()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lbNote = New System.Windows.Forms.Label()
        Me.txtVersionSub = New System.Windows.Forms.TextBox()
        Me.txtVersionMain = New System.Windows.Forms.TextBox()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.txtUpdate = New System.Windows.Forms.TextBox()
        Me.txtCreateDate = New System.Windows.Forms.TextBox()
        Me.lbUpdate = New System.Windows.Forms.Label()
        Me.lbCreateDate = New System.Windows.Forms.Label()
        Me.btSave = New System.Windows.Forms.Button()
        Me.lbContent = New System.Windows.Forms.Label()
        Me.txtContent = New System.Windows.Forms.TextBox()
        Me.lbTitleMain = New System.Windows.Forms.Label()
        Me.txtStaffName = New System.Windows.Forms.TextBox()
        Me.txtStaffId = New System.Windows.Forms.TextBox()
        Me.lbWriter = New System.Windows.Forms.Label()
        Me.txtNewsId = New System.Windows.Forms.TextBox()
        Me.lbNewsId = New System.Windows.Forms.Label()
        Me.tpImage = New System.Windows.Forms.TabPage()
        Me.txtImgObjName = New System.Windows.Forms.TextBox()
        Me.txtImgId = New System.Windows.Forms.TextBox()
        Me.lbImgId = New System.Windows.Forms.Label()
        Me.btImageCancel = New System.Windows.Forms.Button()
        Me.txtImageNote = New System.Windows.Forms.TextBox()
        Me.lbImageNote = New System.Windows.Forms.Label()
        Me.btImageSave = New System.Windows.Forms.Button()
        Me.btRemoveImage = New System.Windows.Forms.Button()
        Me.txtImageUpdate = New System.Windows.Forms.TextBox()
        Me.txtImageCreateDate = New System.Windows.Forms.TextBox()
        Me.lbImageUpdate = New System.Windows.Forms.Label()
        Me.lbImageCreateDate = New System.Windows.Forms.Label()
        Me.txtImageDesc = New System.Windows.Forms.TextBox()
        Me.txtImageTitle = New System.Windows.Forms.TextBox()
        Me.lbImageDesc = New System.Windows.Forms.Label()
        Me.lbImageTitle = New System.Windows.Forms.Label()
        Me.btNext = New System.Windows.Forms.Button()
        Me.btPrev = New System.Windows.Forms.Button()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.lbSymbol = New System.Windows.Forms.Label()
        Me.ofSelectImages = New System.Windows.Forms.OpenFileDialog()
        Me.tbFontSize = New System.Windows.Forms.TrackBar()
        Me.lbFontSize = New System.Windows.Forms.Label()
        Me.tcIPTC = New System.Windows.Forms.TabControl()
        Me.tpImageList = New System.Windows.Forms.TabPage()
        Me.tpIPTC = New System.Windows.Forms.TabPage()
        Me.pgIPTC = New System.Windows.Forms.PropertyGrid()
        Me.tpEXIF = New System.Windows.Forms.TabPage()
        Me.pgEXIF = New System.Windows.Forms.PropertyGrid()
        Me.aiImage = New AxcsXImage.AxImageBox()
        CType(Me.gvImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcGroup.SuspendLayout()
        Me.tpNews.SuspendLayout()
        Me.tpImage.SuspendLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcIPTC.SuspendLayout()
        Me.tpImageList.SuspendLayout()
        Me.tpIPTC.SuspendLayout()
        Me.tpEXIF.SuspendLayout()
        CType(Me.aiImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gvImageList
        '
        Me.gvImageList.AllowUserToAddRows = False
        Me.gvImageList.AllowUserToDeleteRows = False
        Me.gvImageList.BackgroundColor = System.Drawing.Color.PaleGreen
        Me.gvImageList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gvImageList.ColumnHeadersVisible = False
        Me.gvImageList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colImage, Me.colImgId})
        Me.gvImageList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvImageList.Location = New System.Drawing.Point(3, 3)
        Me.gvImageList.MultiSelect = False
        Me.gvImageList.Name = "gvImageList"
        Me.gvImageList.ReadOnly = True
        Me.gvImageList.RowHeadersVisible = False
        Me.gvImageList.RowTemplate.Height = 200
        Me.gvImageList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gvImageList.Size = New System.Drawing.Size(280, 354)
        Me.gvImageList.TabIndex = 0
        Me.gvImageList.TabStop = False
        '
        'colImage
        '
        Me.colImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colImage.HeaderText = "圖片"
        Me.colImage.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.colImage.Name = "colImage"
        Me.colImage.ReadOnly = True
        '
        'colImgId
        '
        Me.colImgId.HeaderText = "圖編"
        Me.colImgId.Name = "colImgId"
        Me.colImgId.ReadOnly = True
        Me.colImgId.Visible = False
        '
        'btImageAdd
        '
        Me.btImageAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btImageAdd.Enabled = False
        Me.btImageAdd.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btImageAdd.Location = New System.Drawing.Point(188, 393)
        Me.btImageAdd.Name = "btImageAdd"
        Me.btImageAdd.Size = New System.Drawing.Size(81, 25)
        Me.btImageAdd.TabIndex = 2
        Me.btImageAdd.TabStop = False
        Me.btImageAdd.Text = "加入圖片"
        Me.btImageAdd.UseVisualStyleBackColor = True
        '
        'tcGroup
        '
        Me.tcGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcGroup.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tcGroup.Controls.Add(Me.tpNews)
        Me.tcGroup.Controls.Add(Me.tpImage)
        Me.tcGroup.ItemSize = New System.Drawing.Size(60, 22)
        Me.tcGroup.Location = New System.Drawing.Point(307, 2)
        Me.tcGroup.Multiline = True
        Me.tcGroup.Name = "tcGroup"
        Me.tcGroup.SelectedIndex = 0
        Me.tcGroup.Size = New System.Drawing.Size(617, 407)
        Me.tcGroup.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tcGroup.TabIndex = 3
        Me.tcGroup.TabStop = False
        '
        'tpNews
        '
        Me.tpNews.BackColor = System.Drawing.SystemColors.Control
        Me.tpNews.Controls.Add(Me.txtTitleMain)
        Me.tpNews.Controls.Add(Me.txtStateName)
        Me.tpNews.Controls.Add(Me.btNewsPrev)
        Me.tpNews.Controls.Add(Me.btNewsNext)
        Me.tpNews.Controls.Add(Me.btDel)
        Me.tpNews.Controls.Add(Me.btCancel)
        Me.tpNews.Controls.Add(Me.txtWordCount)
        Me.tpNews.Controls.Add(Me.txtUploadState)
        Me.tpNews.Controls.Add(Me.txtUploadTime)
        Me.tpNews.Controls.Add(Me.lbWordCount)
        Me.tpNews.Controls.Add(Me.lbUploadState)
        Me.tpNews.Controls.Add(Me.lbUploadTime)
        Me.tpNews.Controls.Add(Me.btPost)
        Me.tpNews.Controls.Add(Me.txtNote)
        Me.tpNews.Controls.Add(Me.lbNote)
        Me.tpNews.Controls.Add(Me.txtVersionSub)
        Me.tpNews.Controls.Add(Me.txtVersionMain)
        Me.tpNews.Controls.Add(Me.lbVersion)
        Me.tpNews.Controls.Add(Me.txtUpdate)
        Me.tpNews.Controls.Add(Me.txtCreateDate)
        Me.tpNews.Controls.Add(Me.lbUpdate)
        Me.tpNews.Controls.Add(Me.lbCreateDate)
        Me.tpNews.Controls.Add(Me.btSave)
        Me.tpNews.Controls.Add(Me.lbContent)
        Me.tpNews.Controls.Add(Me.txtContent)
        Me.tpNews.Controls.Add(Me.lbTitleMain)
        Me.tpNews.Controls.Add(Me.txtStaffName)
        Me.tpNews.Controls.Add(Me.txtStaffId)
        Me.tpNews.Controls.Add(Me.lbWriter)
        Me.tpNews.Controls.Add(Me.txtNewsId)
        Me.tpNews.Controls.Add(Me.lbNewsId)
        Me.tpNews.Location = New System.Drawing.Point(4, 26)
        Me.tpNews.Name = "tpNews"
        Me.tpNews.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNews.Size = New System.Drawing.Size(609, 377)
        Me.tpNews.TabIndex = 0
        Me.tpNews.Text = "新聞稿"
        '
        'txtTitleMain
        '
        Me.txtTitleMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitleMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTitleMain.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtTitleMain.Location = New System.Drawing.Point(70, 43)
        Me.txtTitleMain.Multiline = True
        Me.txtTitleMain.Name = "txtTitleMain"
        Me.txtTitleMain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTitleMain.Size = New System.Drawing.Size(340, 66)
        Me.txtTitleMain.TabIndex = 1
        '
        'txtStateName
        '
        Me.txtStateName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStateName.BackColor = System.Drawing.Color.Gold
        Me.txtStateName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStateName.ForeColor = System.Drawing.Color.Blue
        Me.txtStateName.Location = New System.Drawing.Point(508, 74)
        Me.txtStateName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtStateName.Name = "txtStateName"
        Me.txtStateName.ReadOnly = True
        Me.txtStateName.Size = New System.Drawing.Size(86, 15)
        Me.txtStateName.TabIndex = 50
        Me.txtStateName.TabStop = False
        '
        'btNewsPrev
        '
        Me.btNewsPrev.BackgroundImage = My.Resources.Resources.arrow_left_2
        Me.btNewsPrev.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btNewsPrev.Location = New System.Drawing.Point(70, 12)
        Me.btNewsPrev.Margin = New System.Windows.Forms.Padding(0)
        Me.btNewsPrev.Name = "btNewsPrev"
        Me.btNewsPrev.Size = New System.Drawing.Size(19, 18)
        Me.btNewsPrev.TabIndex = 49
        Me.btNewsPrev.UseVisualStyleBackColor = True
        '
        'btNewsNext
        '
        Me.btNewsNext.BackgroundImage = My.Resources.Resources.arrow_right_2
        Me.btNewsNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btNewsNext.Location = New System.Drawing.Point(179, 12)
        Me.btNewsNext.Name = "btNewsNext"
        Me.btNewsNext.Size = New System.Drawing.Size(19, 18)
        Me.btNewsNext.TabIndex = 48
        Me.btNewsNext.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDel.Enabled = False
        Me.btDel.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btDel.Location = New System.Drawing.Point(514, 346)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(80, 25)
        Me.btDel.TabIndex = 46
        Me.btDel.Text = "刪除"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Enabled = False
        Me.btCancel.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btCancel.Location = New System.Drawing.Point(426, 346)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(80, 25)
        Me.btCancel.TabIndex = 45
        Me.btCancel.Text = "放棄修改"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'txtWordCount
        '
        Me.txtWordCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWordCount.BackColor = System.Drawing.Color.LightSteelBlue
        Me.txtWordCount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtWordCount.ForeColor = System.Drawing.Color.Red
        Me.txtWordCount.Location = New System.Drawing.Point(479, 94)
        Me.txtWordCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtWordCount.Name = "txtWordCount"
        Me.txtWordCount.ReadOnly = True
        Me.txtWordCount.Size = New System.Drawing.Size(86, 15)
        Me.txtWordCount.TabIndex = 44
        Me.txtWordCount.TabStop = False
        Me.txtWordCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUploadState
        '
        Me.txtUploadState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadState.BackColor = System.Drawing.Color.Gold
        Me.txtUploadState.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtUploadState.ForeColor = System.Drawing.Color.Blue
        Me.txtUploadState.Location = New System.Drawing.Point(479, 74)
        Me.txtUploadState.Margin = New System.Windows.Forms.Padding(0)
        Me.txtUploadState.Name = "txtUploadState"
        Me.txtUploadState.ReadOnly = True
        Me.txtUploadState.Size = New System.Drawing.Size(22, 15)
        Me.txtUploadState.TabIndex = 43
        Me.txtUploadState.TabStop = False
        Me.txtUploadState.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtUploadTime
        '
        Me.txtUploadTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadTime.BackColor = System.Drawing.Color.LightSteelBlue
        Me.txtUploadTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtUploadTime.Location = New System.Drawing.Point(479, 54)
        Me.txtUploadTime.Margin = New System.Windows.Forms.Padding(0)
        Me.txtUploadTime.Name = "txtUploadTime"
        Me.txtUploadTime.ReadOnly = True
        Me.txtUploadTime.Size = New System.Drawing.Size(118, 15)
        Me.txtUploadTime.TabIndex = 42
        Me.txtUploadTime.TabStop = False
        '
        'lbWordCount
        '
        Me.lbWordCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbWordCount.AutoSize = True
        Me.lbWordCount.Location = New System.Drawing.Point(418, 95)
        Me.lbWordCount.Name = "lbWordCount"
        Me.lbWordCount.Size = New System.Drawing.Size(53, 12)
        Me.lbWordCount.TabIndex = 41
        Me.lbWordCount.Text = "內容字數"
        '
        'lbUploadState
        '
        Me.lbUploadState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbUploadState.AutoSize = True
        Me.lbUploadState.Location = New System.Drawing.Point(417, 79)
        Me.lbUploadState.Name = "lbUploadState"
        Me.lbUploadState.Size = New System.Drawing.Size(53, 12)
        Me.lbUploadState.TabIndex = 40
        Me.lbUploadState.Text = "上傳狀態"
        '
        'lbUploadTime
        '
        Me.lbUploadTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbUploadTime.AutoSize = True
        Me.lbUploadTime.Location = New System.Drawing.Point(418, 60)
        Me.lbUploadTime.Name = "lbUploadTime"
        Me.lbUploadTime.Size = New System.Drawing.Size(53, 12)
        Me.lbUploadTime.TabIndex = 39
        Me.lbUploadTime.Text = "上傳時間"
        '
        'btPost
        '
        Me.btPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPost.Enabled = False
        Me.btPost.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btPost.Location = New System.Drawing.Point(514, 317)
        Me.btPost.Name = "btPost"
        Me.btPost.Size = New System.Drawing.Size(80, 25)
        Me.btPost.TabIndex = 35
        Me.btPost.Text = "發佈"
        Me.btPost.UseVisualStyleBackColor = True
        '
        'txtNote
        '
        Me.txtNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNote.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtNote.Location = New System.Drawing.Point(426, 151)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNote.Size = New System.Drawing.Size(171, 160)
        Me.txtNote.TabIndex = 4
        '
        'lbNote
        '
        Me.lbNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbNote.AutoSize = True
        Me.lbNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbNote.Location = New System.Drawing.Point(432, 127)
        Me.lbNote.Name = "lbNote"
        Me.lbNote.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lbNote.Size = New System.Drawing.Size(41, 12)
        Me.lbNote.TabIndex = 34
        Me.lbNote.Text = "備註"
        Me.lbNote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtVersionSub
        '
        Me.txtVersionSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersionSub.Location = New System.Drawing.Point(550, 122)
        Me.txtVersionSub.Name = "txtVersionSub"
        Me.txtVersionSub.ReadOnly = True
        Me.txtVersionSub.Size = New System.Drawing.Size(30, 22)
        Me.txtVersionSub.TabIndex = 33
        Me.txtVersionSub.TabStop = False
        Me.txtVersionSub.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVersionMain
        '
        Me.txtVersionMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersionMain.Location = New System.Drawing.Point(514, 122)
        Me.txtVersionMain.Name = "txtVersionMain"
        Me.txtVersionMain.ReadOnly = True
        Me.txtVersionMain.Size = New System.Drawing.Size(29, 22)
        Me.txtVersionMain.TabIndex = 33
        Me.txtVersionMain.TabStop = False
        Me.txtVersionMain.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbVersion
        '
        Me.lbVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbVersion.AutoSize = True
        Me.lbVersion.Location = New System.Drawing.Point(482, 127)
        Me.lbVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(29, 12)
        Me.lbVersion.TabIndex = 32
        Me.lbVersion.Text = "版本"
        Me.lbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUpdate
        '
        Me.txtUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtUpdate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtUpdate.Location = New System.Drawing.Point(479, 34)
        Me.txtUpdate.Name = "txtUpdate"
        Me.txtUpdate.ReadOnly = True
        Me.txtUpdate.Size = New System.Drawing.Size(118, 15)
        Me.txtUpdate.TabIndex = 31
        Me.txtUpdate.TabStop = False
        '
        'txtCreateDate
        '
        Me.txtCreateDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreateDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtCreateDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCreateDate.Location = New System.Drawing.Point(479, 14)
        Me.txtCreateDate.Name = "txtCreateDate"
        Me.txtCreateDate.ReadOnly = True
        Me.txtCreateDate.Size = New System.Drawing.Size(118, 15)
        Me.txtCreateDate.TabIndex = 31
        Me.txtCreateDate.TabStop = False
        '
        'lbUpdate
        '
        Me.lbUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbUpdate.AutoSize = True
        Me.lbUpdate.Location = New System.Drawing.Point(418, 37)
        Me.lbUpdate.Name = "lbUpdate"
        Me.lbUpdate.Size = New System.Drawing.Size(53, 12)
        Me.lbUpdate.TabIndex = 30
        Me.lbUpdate.Text = "修改時間"
        '
        'lbCreateDate
        '
        Me.lbCreateDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCreateDate.AutoSize = True
        Me.lbCreateDate.Location = New System.Drawing.Point(418, 15)
        Me.lbCreateDate.Name = "lbCreateDate"
        Me.lbCreateDate.Size = New System.Drawing.Size(53, 12)
        Me.lbCreateDate.TabIndex = 29
        Me.lbCreateDate.Text = "建立時間"
        '
        'btSave
        '
        Me.btSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSave.Enabled = False
        Me.btSave.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btSave.Location = New System.Drawing.Point(425, 317)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(80, 25)
        Me.btSave.TabIndex = 5
        Me.btSave.Text = "儲存文稿"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'lbContent
        '
        Me.lbContent.AutoSize = True
        Me.lbContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbContent.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbContent.Location = New System.Drawing.Point(9, 91)
        Me.lbContent.Name = "lbContent"
        Me.lbContent.Size = New System.Drawing.Size(40, 16)
        Me.lbContent.TabIndex = 27
        Me.lbContent.Text = "內容"
        '
        'txtContent
        '
        Me.txtContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtContent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContent.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtContent.Location = New System.Drawing.Point(6, 115)
        Me.txtContent.Multiline = True
        Me.txtContent.Name = "txtContent"
        Me.txtContent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtContent.Size = New System.Drawing.Size(404, 256)
        Me.txtContent.TabIndex = 3
        '
        'lbTitleMain
        '
        Me.lbTitleMain.AutoSize = True
        Me.lbTitleMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbTitleMain.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbTitleMain.Location = New System.Drawing.Point(6, 49)
        Me.lbTitleMain.Name = "lbTitleMain"
        Me.lbTitleMain.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.lbTitleMain.Size = New System.Drawing.Size(58, 16)
        Me.lbTitleMain.TabIndex = 22
        Me.lbTitleMain.Text = "主標題"
        Me.lbTitleMain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtStaffName
        '
        Me.txtStaffName.Location = New System.Drawing.Point(289, 10)
        Me.txtStaffName.Name = "txtStaffName"
        Me.txtStaffName.ReadOnly = True
        Me.txtStaffName.Size = New System.Drawing.Size(49, 22)
        Me.txtStaffName.TabIndex = 20
        Me.txtStaffName.TabStop = False
        '
        'txtStaffId
        '
        Me.txtStaffId.Location = New System.Drawing.Point(239, 10)
        Me.txtStaffId.Name = "txtStaffId"
        Me.txtStaffId.ReadOnly = True
        Me.txtStaffId.Size = New System.Drawing.Size(43, 22)
        Me.txtStaffId.TabIndex = 21
        Me.txtStaffId.TabStop = False
        Me.txtStaffId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbWriter
        '
        Me.lbWriter.AutoSize = True
        Me.lbWriter.Location = New System.Drawing.Point(205, 15)
        Me.lbWriter.Name = "lbWriter"
        Me.lbWriter.Size = New System.Drawing.Size(29, 12)
        Me.lbWriter.TabIndex = 19
        Me.lbWriter.Text = "記者"
        '
        'txtNewsId
        '
        Me.txtNewsId.BackColor = System.Drawing.Color.LightBlue
        Me.txtNewsId.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtNewsId.ForeColor = System.Drawing.Color.Red
        Me.txtNewsId.Location = New System.Drawing.Point(93, 10)
        Me.txtNewsId.Name = "txtNewsId"
        Me.txtNewsId.ReadOnly = True
        Me.txtNewsId.Size = New System.Drawing.Size(80, 22)
        Me.txtNewsId.TabIndex = 16
        Me.txtNewsId.TabStop = False
        Me.txtNewsId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbNewsId
        '
        Me.lbNewsId.AutoSize = True
        Me.lbNewsId.Location = New System.Drawing.Point(10, 15)
        Me.lbNewsId.Name = "lbNewsId"
        Me.lbNewsId.Size = New System.Drawing.Size(53, 12)
        Me.lbNewsId.TabIndex = 15
        Me.lbNewsId.Text = "文章編號"
        '
        'tpImage
        '
        Me.tpImage.BackColor = System.Drawing.SystemColors.Control
        Me.tpImage.Controls.Add(Me.txtImgObjName)
        Me.tpImage.Controls.Add(Me.txtImgId)
        Me.tpImage.Controls.Add(Me.lbImgId)
        Me.tpImage.Controls.Add(Me.btImageCancel)
        Me.tpImage.Controls.Add(Me.txtImageNote)
        Me.tpImage.Controls.Add(Me.lbImageNote)
        Me.tpImage.Controls.Add(Me.btImageSave)
        Me.tpImage.Controls.Add(Me.btRemoveImage)
        Me.tpImage.Controls.Add(Me.txtImageUpdate)
        Me.tpImage.Controls.Add(Me.txtImageCreateDate)
        Me.tpImage.Controls.Add(Me.lbImageUpdate)
        Me.tpImage.Controls.Add(Me.lbImageCreateDate)
        Me.tpImage.Controls.Add(Me.txtImageDesc)
        Me.tpImage.Controls.Add(Me.txtImageTitle)
        Me.tpImage.Controls.Add(Me.lbImageDesc)
        Me.tpImage.Controls.Add(Me.lbImageTitle)
        Me.tpImage.Controls.Add(Me.btNext)
        Me.tpImage.Controls.Add(Me.btPrev)
        Me.tpImage.Controls.Add(Me.pbImage)
        Me.tpImage.Location = New System.Drawing.Point(4, 26)
        Me.tpImage.Name = "tpImage"
        Me.tpImage.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImage.Size = New System.Drawing.Size(609, 377)
        Me.tpImage.TabIndex = 1
        Me.tpImage.Text = "新聞圖"
        '
        'txtImgObjName
        '
        Me.txtImgObjName.BackColor = System.Drawing.Color.White
        Me.txtImgObjName.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtImgObjName.ForeColor = System.Drawing.Color.Blue
        Me.txtImgObjName.Location = New System.Drawing.Point(56, 7)
        Me.txtImgObjName.Name = "txtImgObjName"
        Me.txtImgObjName.Size = New System.Drawing.Size(135, 22)
        Me.txtImgObjName.TabIndex = 57
        Me.txtImgObjName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtImgId
        '
        Me.txtImgId.Enabled = False
        Me.txtImgId.ForeColor = System.Drawing.Color.Blue
        Me.txtImgId.Location = New System.Drawing.Point(50, 7)
        Me.txtImgId.Name = "txtImgId"
        Me.txtImgId.ReadOnly = True
        Me.txtImgId.Size = New System.Drawing.Size(0, 22)
        Me.txtImgId.TabIndex = 56
        Me.txtImgId.TabStop = False
        Me.txtImgId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbImgId
        '
        Me.lbImgId.AutoSize = True
        Me.lbImgId.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbImgId.Location = New System.Drawing.Point(7, 10)
        Me.lbImgId.Name = "lbImgId"
        Me.lbImgId.Size = New System.Drawing.Size(40, 16)
        Me.lbImgId.TabIndex = 55
        Me.lbImgId.Text = "編號"
        '
        'btImageCancel
        '
        Me.btImageCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btImageCancel.Enabled = False
        Me.btImageCancel.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btImageCancel.Location = New System.Drawing.Point(436, 346)
        Me.btImageCancel.Name = "btImageCancel"
        Me.btImageCancel.Size = New System.Drawing.Size(80, 25)
        Me.btImageCancel.TabIndex = 54
        Me.btImageCancel.Text = "放棄修改"
        Me.btImageCancel.UseVisualStyleBackColor = True
        '
        'txtImageNote
        '
        Me.txtImageNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImageNote.BackColor = System.Drawing.Color.Khaki
        Me.txtImageNote.Location = New System.Drawing.Point(404, 161)
        Me.txtImageNote.Multiline = True
        Me.txtImageNote.Name = "txtImageNote"
        Me.txtImageNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtImageNote.Size = New System.Drawing.Size(197, 179)
        Me.txtImageNote.TabIndex = 51
        '
        'lbImageNote
        '
        Me.lbImageNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbImageNote.AutoSize = True
        Me.lbImageNote.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbImageNote.Location = New System.Drawing.Point(356, 161)
        Me.lbImageNote.Name = "lbImageNote"
        Me.lbImageNote.Size = New System.Drawing.Size(40, 16)
        Me.lbImageNote.TabIndex = 50
        Me.lbImageNote.Text = "備註"
        '
        'btImageSave
        '
        Me.btImageSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btImageSave.Enabled = False
        Me.btImageSave.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btImageSave.Location = New System.Drawing.Point(525, 347)
        Me.btImageSave.Name = "btImageSave"
        Me.btImageSave.Size = New System.Drawing.Size(80, 25)
        Me.btImageSave.TabIndex = 48
        Me.btImageSave.Text = "儲存圖說"
        Me.btImageSave.UseVisualStyleBackColor = True
        '
        'btRemoveImage
        '
        Me.btRemoveImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRemoveImage.Enabled = False
        Me.btRemoveImage.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btRemoveImage.Location = New System.Drawing.Point(349, 347)
        Me.btRemoveImage.Name = "btRemoveImage"
        Me.btRemoveImage.Size = New System.Drawing.Size(81, 25)
        Me.btRemoveImage.TabIndex = 49
        Me.btRemoveImage.Text = "移除圖片"
        Me.btRemoveImage.UseVisualStyleBackColor = True
        '
        'txtImageUpdate
        '
        Me.txtImageUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImageUpdate.Enabled = False
        Me.txtImageUpdate.Location = New System.Drawing.Point(205, 349)
        Me.txtImageUpdate.Name = "txtImageUpdate"
        Me.txtImageUpdate.Size = New System.Drawing.Size(118, 22)
        Me.txtImageUpdate.TabIndex = 46
        Me.txtImageUpdate.TabStop = False
        '
        'txtImageCreateDate
        '
        Me.txtImageCreateDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImageCreateDate.Enabled = False
        Me.txtImageCreateDate.Location = New System.Drawing.Point(45, 351)
        Me.txtImageCreateDate.Name = "txtImageCreateDate"
        Me.txtImageCreateDate.Size = New System.Drawing.Size(118, 22)
        Me.txtImageCreateDate.TabIndex = 47
        Me.txtImageCreateDate.TabStop = False
        '
        'lbImageUpdate
        '
        Me.lbImageUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbImageUpdate.AutoSize = True
        Me.lbImageUpdate.Location = New System.Drawing.Point(172, 354)
        Me.lbImageUpdate.Name = "lbImageUpdate"
        Me.lbImageUpdate.Size = New System.Drawing.Size(29, 12)
        Me.lbImageUpdate.TabIndex = 45
        Me.lbImageUpdate.Text = "修改"
        '
        'lbImageCreateDate
        '
        Me.lbImageCreateDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbImageCreateDate.AutoSize = True
        Me.lbImageCreateDate.Location = New System.Drawing.Point(12, 354)
        Me.lbImageCreateDate.Name = "lbImageCreateDate"
        Me.lbImageCreateDate.Size = New System.Drawing.Size(29, 12)
        Me.lbImageCreateDate.TabIndex = 44
        Me.lbImageCreateDate.Text = "建立"
        '
        'txtImageDesc
        '
        Me.txtImageDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImageDesc.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.txtImageDesc.Location = New System.Drawing.Point(406, 34)
        Me.txtImageDesc.Multiline = True
        Me.txtImageDesc.Name = "txtImageDesc"
        Me.txtImageDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtImageDesc.Size = New System.Drawing.Size(196, 116)
        Me.txtImageDesc.TabIndex = 43
        '
        'txtImageTitle
        '
        Me.txtImageTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImageTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtImageTitle.Font = New System.Drawing.Font("新細明體", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtImageTitle.ForeColor = System.Drawing.Color.Blue
        Me.txtImageTitle.Location = New System.Drawing.Point(243, 7)
        Me.txtImageTitle.Name = "txtImageTitle"
        Me.txtImageTitle.Size = New System.Drawing.Size(358, 25)
        Me.txtImageTitle.TabIndex = 42
        '
        'lbImageDesc
        '
        Me.lbImageDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbImageDesc.AutoSize = True
        Me.lbImageDesc.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbImageDesc.Location = New System.Drawing.Point(356, 35)
        Me.lbImageDesc.Name = "lbImageDesc"
        Me.lbImageDesc.Size = New System.Drawing.Size(40, 16)
        Me.lbImageDesc.TabIndex = 41
        Me.lbImageDesc.Text = "圖說"
        '
        'lbImageTitle
        '
        Me.lbImageTitle.AutoSize = True
        Me.lbImageTitle.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbImageTitle.Location = New System.Drawing.Point(197, 10)
        Me.lbImageTitle.Name = "lbImageTitle"
        Me.lbImageTitle.Size = New System.Drawing.Size(40, 16)
        Me.lbImageTitle.TabIndex = 40
        Me.lbImageTitle.Text = "標題"
        '
        'btNext
        '
        Me.btNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btNext.Enabled = False
        Me.btNext.Image = My.Resources.Resources.arrow_down_3
        Me.btNext.Location = New System.Drawing.Point(358, 96)
        Me.btNext.Name = "btNext"
        Me.btNext.Size = New System.Drawing.Size(26, 24)
        Me.btNext.TabIndex = 53
        Me.btNext.UseVisualStyleBackColor = True
        '
        'btPrev
        '
        Me.btPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrev.Enabled = False
        Me.btPrev.Image = My.Resources.Resources.arrow_up_3
        Me.btPrev.Location = New System.Drawing.Point(359, 67)
        Me.btPrev.Name = "btPrev"
        Me.btPrev.Size = New System.Drawing.Size(26, 24)
        Me.btPrev.TabIndex = 52
        Me.btPrev.UseVisualStyleBackColor = True
        '
        'pbImage
        '
        Me.pbImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbImage.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pbImage.Location = New System.Drawing.Point(6, 34)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(346, 309)
        Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbImage.TabIndex = 39
        Me.pbImage.TabStop = False
        '
        'lbSymbol
        '
        Me.lbSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbSymbol.AutoSize = True
        Me.lbSymbol.Location = New System.Drawing.Point(316, 408)
        Me.lbSymbol.Name = "lbSymbol"
        Me.lbSymbol.Size = New System.Drawing.Size(207, 12)
        Me.lbSymbol.TabIndex = 47
        Me.lbSymbol.Text = "ALT+1=，+2=。+3=、+4=：+5=「+6=」"
        '
        'ofSelectImages
        '
        Me.ofSelectImages.Filter = "照片|*.jpg|全部|*.*"
        Me.ofSelectImages.Multiselect = True
        Me.ofSelectImages.Title = "加入文稿照片"
        '
        'tbFontSize
        '
        Me.tbFontSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbFontSize.AutoSize = False
        Me.tbFontSize.Location = New System.Drawing.Point(68, 393)
        Me.tbFontSize.Name = "tbFontSize"
        Me.tbFontSize.Size = New System.Drawing.Size(96, 26)
        Me.tbFontSize.TabIndex = 48
        Me.tbFontSize.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbFontSize.Value = 3
        '
        'lbFontSize
        '
        Me.lbFontSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbFontSize.AutoSize = True
        Me.lbFontSize.Location = New System.Drawing.Point(16, 397)
        Me.lbFontSize.Name = "lbFontSize"
        Me.lbFontSize.Size = New System.Drawing.Size(53, 12)
        Me.lbFontSize.TabIndex = 49
        Me.lbFontSize.Text = "字型大小"
        '
        'tcIPTC
        '
        Me.tcIPTC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tcIPTC.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tcIPTC.Controls.Add(Me.tpImageList)
        Me.tcIPTC.Controls.Add(Me.tpIPTC)
        Me.tcIPTC.Controls.Add(Me.tpEXIF)
        Me.tcIPTC.Location = New System.Drawing.Point(7, 5)
        Me.tcIPTC.Name = "tcIPTC"
        Me.tcIPTC.SelectedIndex = 0
        Me.tcIPTC.Size = New System.Drawing.Size(294, 389)
        Me.tcIPTC.TabIndex = 50
        '
        'tpImageList
        '
        Me.tpImageList.Controls.Add(Me.gvImageList)
        Me.tpImageList.Location = New System.Drawing.Point(4, 25)
        Me.tpImageList.Name = "tpImageList"
        Me.tpImageList.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImageList.Size = New System.Drawing.Size(286, 360)
        Me.tpImageList.TabIndex = 0
        Me.tpImageList.Text = "圖片列表"
        Me.tpImageList.UseVisualStyleBackColor = True
        '
        'tpIPTC
        '
        Me.tpIPTC.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.tpIPTC.Controls.Add(Me.pgIPTC)
        Me.tpIPTC.Location = New System.Drawing.Point(4, 25)
        Me.tpIPTC.Name = "tpIPTC"
        Me.tpIPTC.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIPTC.Size = New System.Drawing.Size(286, 360)
        Me.tpIPTC.TabIndex = 1
        Me.tpIPTC.Text = "IPTC"
        '
        'pgIPTC
        '
        Me.pgIPTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgIPTC.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pgIPTC.HelpVisible = False
        Me.pgIPTC.LineColor = System.Drawing.Color.Khaki
        Me.pgIPTC.Location = New System.Drawing.Point(3, 3)
        Me.pgIPTC.Name = "pgIPTC"
        Me.pgIPTC.Size = New System.Drawing.Size(280, 354)
        Me.pgIPTC.TabIndex = 1
        Me.pgIPTC.ToolbarVisible = False
        '
        'tpEXIF
        '
        Me.tpEXIF.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tpEXIF.Controls.Add(Me.pgEXIF)
        Me.tpEXIF.Location = New System.Drawing.Point(4, 25)
        Me.tpEXIF.Name = "tpEXIF"
        Me.tpEXIF.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEXIF.Size = New System.Drawing.Size(286, 360)
        Me.tpEXIF.TabIndex = 2
        Me.tpEXIF.Text = "EXIF"
        '
        'pgEXIF
        '
        Me.pgEXIF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgEXIF.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pgEXIF.HelpVisible = False
        Me.pgEXIF.LineColor = System.Drawing.Color.Khaki
        Me.pgEXIF.Location = New System.Drawing.Point(3, 3)
        Me.pgEXIF.Name = "pgEXIF"
        Me.pgEXIF.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgEXIF.Size = New System.Drawing.Size(280, 354)
        Me.pgEXIF.TabIndex = 5
        Me.pgEXIF.ToolbarVisible = False
        '
        'aiImage
        '
        Me.aiImage.Location = New System.Drawing.Point(7, 355)
        Me.aiImage.Name = "aiImage"
        Me.aiImage.OcxState = CType(resources.GetObject("aiImage.OcxState"), System.Windows.Forms.AxHost.State)
        Me.aiImage.Size = New System.Drawing.Size(19, 23)
        Me.aiImage.TabIndex = 51
        '
        'fmNewsEditv3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(922, 422)
        Me.Controls.Add(Me.lbSymbol)
        Me.Controls.Add(Me.tcIPTC)
        Me.Controls.Add(Me.lbFontSize)
        Me.Controls.Add(Me.tbFontSize)
        Me.Controls.Add(Me.tcGroup)
        Me.Controls.Add(Me.btImageAdd)
        Me.Controls.Add(Me.aiImage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.Name = "fmNewsEditv3"
        Me.Text = "編寫新聞稿"
        CType(Me.gvImageList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcGroup.ResumeLayout(False)
        Me.tpNews.ResumeLayout(False)
        Me.tpNews.PerformLayout()
        Me.tpImage.ResumeLayout(False)
        Me.tpImage.PerformLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcIPTC.ResumeLayout(False)
        Me.tpImageList.ResumeLayout(False)
        Me.tpIPTC.ResumeLayout(False)
        Me.tpEXIF.ResumeLayout(False)
        CType(Me.aiImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gvImageList As System.Windows.Forms.DataGridView
    Friend WithEvents btImageAdd As System.Windows.Forms.Button
    Friend WithEvents tcGroup As System.Windows.Forms.TabControl
    Friend WithEvents tpImage As System.Windows.Forms.TabPage
    Friend WithEvents txtImageNote As System.Windows.Forms.TextBox
    Friend WithEvents lbImageNote As System.Windows.Forms.Label
    Friend WithEvents btImageSave As System.Windows.Forms.Button
    Friend WithEvents txtImageUpdate As System.Windows.Forms.TextBox
    Friend WithEvents txtImageCreateDate As System.Windows.Forms.TextBox
    Friend WithEvents lbImageUpdate As System.Windows.Forms.Label
    Friend WithEvents lbImageCreateDate As System.Windows.Forms.Label
    Friend WithEvents txtImageDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtImageTitle As System.Windows.Forms.TextBox
    Friend WithEvents lbImageDesc As System.Windows.Forms.Label
    Friend WithEvents lbImageTitle As System.Windows.Forms.Label
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents ofSelectImages As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btNext As System.Windows.Forms.Button
    Friend WithEvents btPrev As System.Windows.Forms.Button
    Friend WithEvents btRemoveImage As System.Windows.Forms.Button
    Friend WithEvents btImageCancel As System.Windows.Forms.Button
    Friend WithEvents tpNews As System.Windows.Forms.TabPage
    Friend WithEvents lbSymbol As System.Windows.Forms.Label
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents txtWordCount As System.Windows.Forms.TextBox
    Friend WithEvents txtUploadState As System.Windows.Forms.TextBox
    Friend WithEvents txtUploadTime As System.Windows.Forms.TextBox
    Friend WithEvents lbWordCount As System.Windows.Forms.Label
    Friend WithEvents lbUploadState As System.Windows.Forms.Label
    Friend WithEvents lbUploadTime As System.Windows.Forms.Label
    Friend WithEvents btPost As System.Windows.Forms.Button
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents lbNote As System.Windows.Forms.Label
    Friend WithEvents txtVersionSub As System.Windows.Forms.TextBox
    Friend WithEvents txtVersionMain As System.Windows.Forms.TextBox
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents txtCreateDate As System.Windows.Forms.TextBox
    Friend WithEvents lbUpdate As System.Windows.Forms.Label
    Friend WithEvents lbCreateDate As System.Windows.Forms.Label
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents lbContent As System.Windows.Forms.Label
    Friend WithEvents txtContent As System.Windows.Forms.TextBox
    Friend WithEvents txtTitleMain As System.Windows.Forms.TextBox
    Friend WithEvents lbTitleMain As System.Windows.Forms.Label
    Friend WithEvents txtStaffName As System.Windows.Forms.TextBox
    Friend WithEvents txtStaffId As System.Windows.Forms.TextBox
    Friend WithEvents lbWriter As System.Windows.Forms.Label
    Friend WithEvents txtNewsId As System.Windows.Forms.TextBox
    Friend WithEvents lbNewsId As System.Windows.Forms.Label
    Friend WithEvents tbFontSize As System.Windows.Forms.TrackBar
    Friend WithEvents lbFontSize As System.Windows.Forms.Label
    Friend WithEvents btNewsNext As System.Windows.Forms.Button
    Friend WithEvents btNewsPrev As System.Windows.Forms.Button
    Friend WithEvents colImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colImgId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtImgId As System.Windows.Forms.TextBox
    Friend WithEvents lbImgId As System.Windows.Forms.Label
    Friend WithEvents txtStateName As System.Windows.Forms.TextBox
    Friend WithEvents tcIPTC As System.Windows.Forms.TabControl
    Friend WithEvents tpImageList As System.Windows.Forms.TabPage
    Friend WithEvents tpIPTC As System.Windows.Forms.TabPage
    Friend WithEvents tpEXIF As System.Windows.Forms.TabPage
    Friend WithEvents pgIPTC As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgEXIF As System.Windows.Forms.PropertyGrid
    Friend WithEvents aiImage As AxcsXImage.AxImageBox
    Friend WithEvents txtImgObjName As System.Windows.Forms.TextBox

End Class
