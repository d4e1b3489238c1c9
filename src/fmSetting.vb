''' <summary>
''' Lets the user create or edit a local user profile: staff number, name, machine letter, unit,
''' save folder and preview font size. On load, an existing profile from userInfo.FindData fills the
''' fields, or else a default folder is made under My Documents. The unit list is filled from
''' getArea.EachItem. Save copies the fields into a new userInfo, checks them in order (focusing the
''' first bad field), and then either updates or adds the record.
''' </summary>
Public Class fmSetting
#Region "class and function for comboBox"
    ''' <summary>
    ''' Pairs a unit code with its display name so the combo box can hold both and hand back the
    ''' code on save.
    ''' </summary>
    Public Class ComboBoxItem
        Private _code As String
        Property code() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property

        Private _name As String
        Property name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Sub New(ByVal codeA As String, ByVal nameA As String)
            _code = codeA
            _name = nameA
        End Sub
        ''' <summary>
        ''' The combo box shows each item through ToString, so entries read as "code:name".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0}:{1}", _code, _name)
        End Function
    End Class
#End Region

    Private Sub btSaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveDir.Click
        If fbSettingDir.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSaveDir.Text = fbSettingDir.SelectedPath
        End If
    End Sub

    Private Sub fmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim defaultUnitCode As String = ""
        Dim ui As New userInfo
        If ui.FindData Then
            txtStaffNo.Text = ui.staffNo
            ' Once a profile exists, the staff number cannot be edited.
            txtStaffNo.Enabled = False
            txtStaffName.Text = ui.staffName
            txtSaveDir.Text = ui.savePath
            txtMachineNo.Text = ui.machineNo
            tbFontSize.Value = ui.fontSize
            fbSettingDir.SelectedPath = txtSaveDir.Text
            defaultUnitCode = ui.unitCode
        Else
            ' With no saved profile, the default folder is created at once so the folder dialog
            ' can open on it.
            txtSaveDir.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\NewsEdit"
            If Not IO.Directory.Exists(txtSaveDir.Text) Then IO.Directory.CreateDirectory(txtSaveDir.Text)
            fbSettingDir.SelectedPath = txtSaveDir.Text
        End If
        ' Setting Value in code does not raise Scroll, so the preview is refreshed by hand, for a
        ' new profile's default size too.
        tbFontSize_Scroll(tbFontSize, Nothing)
        ' Each unit becomes an item labelled with its full name. The saved unit is selected when
        ' its code matches; if nothing matches, SelectedIndex stays -1 and save will ask for a
        ' unit.
        getArea.EachItem(Sub(code As String, name As String, fullName As String)
                             Dim idx As Integer = cbUnitCode.Items.Add(New ComboBoxItem(code, fullName))
                             If defaultUnitCode = code Then
                                 cbUnitCode.SelectedIndex = idx
                             End If
                         End Sub)
    End Sub
    Sub UnitCodeInit(ByVal code As String, ByVal name As String, ByVal fullName As String)
        cbUnitCode.Items.Add(New ComboBoxItem(code, fullName))
    End Sub
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        With New userInfo
            .staffNo = txtStaffNo.Text
            .staffName = txtStaffName.Text
            ' The path comes from the dialog's SelectedPath, which load and the browse button keep
            ' equal to the text box.
            .savePath = fbSettingDir.SelectedPath
            .machineNo = txtMachineNo.Text
            ' unitCode is only assigned when a unit is selected.
            If cbUnitCode.SelectedIndex >= 0 Then
                Dim item As ComboBoxItem
                item = cbUnitCode.SelectedItem
                .unitCode = item.code
            End If
            .fontSize = tbFontSize.Value
            If .staffNo = "" Then
                txtStaffNo.Focus()
                MsgBox("請輸入自由時報員工編號", , "員工編號")
                Return
            End If
            ' The staff number must be exactly five digits. "01234" passes, while "1234a" and
            ' "123456" fail.
            If System.Text.RegularExpressions.Regex.IsMatch(.staffNo, "[^0-9]") Or .staffNo.Length <> 5 Then
                txtStaffNo.Focus()
                MsgBox("請輸入自由時報員工編號", , "員工編號")
                Return
            End If

            If .machineNo = "" Then
                txtMachineNo.Focus()
                MsgBox("請輸入A~Z" & vbCrLf & "若同一個人員有不同工作電腦都使用此軟體" & vbCrLf & "需輸入不同編號以區別上稿來源。", , "機號")
                Return
            End If
            ' Every character must be in A–Z. Lowercase input has already been uppercased by
            ' txtMachineNo_TextChanged.
            If System.Text.RegularExpressions.Regex.IsMatch(.machineNo, "[^A-Z]") Then
                txtMachineNo.Focus()
                MsgBox("請輸入A~Z" & vbCrLf & "若同一個人員有不同工作電腦都使用此軟體" & vbCrLf & "需輸入不同編號以區別上稿來源。", , "機號")
                Return
            End If

            If .unitCode = "" Then
                cbUnitCode.Focus()
                MsgBox("請選擇所屬單位", , "所屬單位")
                Return
            End If

            Dim bAns As Boolean = False
            ' An existing record is updated; otherwise a new one is added.
            If .FindData Then
                bAns = .Update()
            Else
                bAns = .AddNew()
            End If
            If bAns Then
                If Not IO.Directory.Exists(.savePath) Then
                    IO.Directory.CreateDirectory(.savePath)
                End If
                ' The dialog closes with OK only when the save succeeded. On failure it stays
                ' open.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End With
    End Sub

    Private Sub txtMachineNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMachineNo.TextChanged
        Dim str As String = txtMachineNo.Text
        txtMachineNo.Text = str.ToUpper
    End Sub

    Private Sub tbFontSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontSize.Scroll
        Dim f As Font
        ' The preview size is 9 points plus the slider value, so a value of 3 gives 12 points.
        f = New Font("", 9 + tbFontSize.Value)
        lbPreview.Font = f
    End Sub
End Class
