<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmTest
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

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmTest))
        Me.pgIPTC = New System.Windows.Forms.PropertyGrid()
        Me.aiImage = New AxcsXImage.AxImageBox()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.ofSelectFile = New System.Windows.Forms.OpenFileDialog()
        Me.pbLoadImage = New System.Windows.Forms.ProgressBar()
        Me.pgEXIF = New System.Windows.Forms.PropertyGrid()
        Me.btRight = New System.Windows.Forms.Button()
        Me.btLeft = New System.Windows.Forms.Button()
        Me.tbDesc = New System.Windows.Forms.TextBox()
        Me.tbEXIF = New System.Windows.Forms.TextBox()
        Me.btSave = New System.Windows.Forms.Button()
        CType(Me.aiImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pgIPTC
        '
        Me.pgIPTC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pgIPTC.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pgIPTC.LineColor = System.Drawing.Color.Khaki
        Me.pgIPTC.Location = New System.Drawing.Point(12, 12)
        Me.pgIPTC.Name = "pgIPTC"
        Me.pgIPTC.Size = New System.Drawing.Size(243, 416)
        Me.pgIPTC.TabIndex = 0
        Me.pgIPTC.ToolbarVisible = False
        '
        'aiImage
        '
        Me.aiImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.aiImage.Location = New System.Drawing.Point(262, 438)
        Me.aiImage.Name = "aiImage"
        Me.aiImage.OcxState = CType(resources.GetObject("aiImage.OcxState"), System.Windows.Forms.AxHost.State)
        Me.aiImage.Size = New System.Drawing.Size(31, 25)
        Me.aiImage.TabIndex = 1
        '
        'pbImage
        '
        Me.pbImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbImage.BackColor = System.Drawing.Color.Cornsilk
        Me.pbImage.Location = New System.Drawing.Point(511, 13)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(560, 448)
        Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbImage.TabIndex = 2
        Me.pbImage.TabStop = False
        '
        'ofSelectFile
        '
        Me.ofSelectFile.Filter = "圖檔|*.jpg"
        Me.ofSelectFile.Title = "選擇圖檔"
        '
        'pbLoadImage
        '
        Me.pbLoadImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbLoadImage.Location = New System.Drawing.Point(12, 438)
        Me.pbLoadImage.Name = "pbLoadImage"
        Me.pbLoadImage.Size = New System.Drawing.Size(243, 23)
        Me.pbLoadImage.TabIndex = 3
        '
        'pgEXIF
        '
        Me.pgEXIF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pgEXIF.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pgEXIF.LineColor = System.Drawing.Color.Khaki
        Me.pgEXIF.Location = New System.Drawing.Point(261, 90)
        Me.pgEXIF.Name = "pgEXIF"
        Me.pgEXIF.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgEXIF.Size = New System.Drawing.Size(243, 338)
        Me.pgEXIF.TabIndex = 4
        Me.pgEXIF.ToolbarVisible = False
        '
        'btRight
        '
        Me.btRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btRight.Location = New System.Drawing.Point(299, 434)
        Me.btRight.Name = "btRight"
        Me.btRight.Size = New System.Drawing.Size(52, 23)
        Me.btRight.TabIndex = 5
        Me.btRight.Text = "向左轉"
        Me.btRight.UseVisualStyleBackColor = True
        '
        'btLeft
        '
        Me.btLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btLeft.Location = New System.Drawing.Point(357, 434)
        Me.btLeft.Name = "btLeft"
        Me.btLeft.Size = New System.Drawing.Size(51, 25)
        Me.btLeft.TabIndex = 6
        Me.btLeft.Text = "向右轉"
        Me.btLeft.UseVisualStyleBackColor = True
        '
        'tbDesc
        '
        Me.tbDesc.Location = New System.Drawing.Point(261, 13)
        Me.tbDesc.Multiline = True
        Me.tbDesc.Name = "tbDesc"
        Me.tbDesc.Size = New System.Drawing.Size(243, 71)
        Me.tbDesc.TabIndex = 7
        '
        'tbEXIF
        '
        Me.tbEXIF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbEXIF.Location = New System.Drawing.Point(1077, 13)
        Me.tbEXIF.Multiline = True
        Me.tbEXIF.Name = "tbEXIF"
        Me.tbEXIF.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbEXIF.Size = New System.Drawing.Size(308, 444)
        Me.tbEXIF.TabIndex = 8
        '
        'btSave
        '
        Me.btSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btSave.Location = New System.Drawing.Point(414, 434)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(69, 23)
        Me.btSave.TabIndex = 9
        Me.btSave.Text = "存檔"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'fmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1397, 473)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.tbEXIF)
        Me.Controls.Add(Me.tbDesc)
        Me.Controls.Add(Me.btLeft)
        Me.Controls.Add(Me.btRight)
        Me.Controls.Add(Me.pgEXIF)
        Me.Controls.Add(Me.pbLoadImage)
        Me.Controls.Add(Me.pbImage)
        Me.Controls.Add(Me.aiImage)
        Me.Controls.Add(Me.pgIPTC)
        Me.Name = "fmTest"
        Me.Text = "fmTest"
        CType(Me.aiImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgIPTC As System.Windows.Forms.PropertyGrid
    Friend WithEvents aiImage As AxcsXImage.AxImageBox
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents ofSelectFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pbLoadImage As System.Windows.Forms.ProgressBar
    Friend WithEvents pgEXIF As System.Windows.Forms.PropertyGrid
    Friend WithEvents btRight As System.Windows.Forms.Button
    Friend WithEvents btLeft As System.Windows.Forms.Button
    Friend WithEvents tbDesc As System.Windows.Forms.TextBox
    Friend WithEvents tbEXIF As System.Windows.Forms.TextBox
    Friend WithEvents btSave As System.Windows.Forms.Button
End Class
