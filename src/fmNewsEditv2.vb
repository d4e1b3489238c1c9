' Windows Forms editor for one news article, with its photos and attachments, kept in step with
' records loaded through news, newsImage and newsAttach. newsAdd or newsUpdate fills the form and
' binds the change handlers. Each TextChanged handler then compares the boxes with the record in
' nowNewsData, nowImgData or nowAttData and switches the save, cancel, paging and delete buttons
' to match. Added photos and attachments are copied into a workspace folder built from the article
' id and into an unpack folder under savePath. The unpack folder is what btPost checks for photos
' and where it writes info.xml before sending and raising the Send event. Photo metadata goes
' through the aiImage control: ApplyImage loads the workspace copy, GetEXIF and GetIPTC read it,
' and SaveIPTC2Image writes edited IPTC into the unpack copy.
Imports csXImage
Imports System.IO
Imports System.Text

Public Class fmNewsEditv2
    ''' <summary>
    ''' Last stored article. TextChanged compares the title, body and note boxes with it, so it must
    ''' be refreshed after every save or load for the buttons to be right. Nothing means change
    ''' tracking is off.
    ''' </summary>
    Private nowNewsData As news
    ''' <summary>
    ''' Stored record of the photo shown in the photo panel, compared by Img_TextChanged; Nothing
    ''' when the article has no photos left.
    ''' </summary>
    Private nowImgData As newsImage
    ''' <summary>
    ''' Stored record of the selected attachment, compared by att_TextChanged and used by delete and
    ''' cancel.
    ''' </summary>
    Private nowAttData As newsAttach
    ''' <summary>
    ''' Workspace root from userInfo; both the workspace folder and the unpack folder of an article
    ''' are built under it.
    ''' </summary>
    Private savePath As String = ""
    ''' <summary>
    ''' Original back colors by control name, captured on first focus so the pink highlight can be
    ''' undone. Only the first color is kept, so a control that is already pink is never recorded as
    ''' its own original.
    ''' </summary>
    Private objColor As New Dictionary(Of String, System.Drawing.Color)
    ''' <summary>
    ''' Set when the IPTC grid is edited, since such edits change no text box; Img_TextChanged
    ''' counts it as an unsaved change until a save, a cancel or another photo clears it.
    ''' </summary>
    Private IsIPTCChanged As Boolean = False
#Region " 初始化 "
    Sub New()
        InitializeComponent()
        ' The designer size becomes the minimum, so the form can grow but never shrink below its
        ' layout.
        Me.MinimumSize = Me.Size
        Dim usr As New userInfo
        savePath = usr.savePath '使用者工作目錄
        txtStaffId.Text = usr.staffNo '使用者代號
        txtStaffName.Text = usr.staffName '使用者姓名
        tbFontSize.Value = usr.fontSize '設定字型大小
        ' Setting Value in code does not raise Scroll, so the handler is called directly to apply
        ' the stored size.
        tbFontSize_Scroll(tbFontSize, New EventArgs())
    End Sub

    Private Sub fmNewsEditv2_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        ' Each wheel notch moves the size one step, held inside the track bar's Minimum and
        ' Maximum, then the fonts are rebuilt as on Scroll.
        Dim oldValue = tbFontSize.Value
        If e.Delta < 0 Then
            If oldValue > tbFontSize.Minimum Then tbFontSize.Value -= 1
        Else
            If oldValue < tbFontSize.Maximum Then tbFontSize.Value += 1
        End If
        tbFontSize_Scroll(tbFontSize, New EventArgs())
    End Sub

    Private Sub tbFontSize_Scroll(sender As Object, e As EventArgs) Handles tbFontSize.Scroll
        ' Size is 9 points plus the track value, e.g. a value of 3 gives 12-point text; all six
        ' boxes share the one new Font object.
        Dim newFont = New System.Drawing.Font(txtTitleMain.Font.FontFamily, 9 + tbFontSize.Value)
        txtTitleMain.Font = newFont
        txtContent.Font = newFont
        txtNote.Font = newFont
        txtImageDesc.Font = newFont
        txtImageNote.Font = newFont
        txtAttNote.Font = newFont
    End Sub

    Private Sub TextBox_Enter(sender As Object, e As EventArgs) Handles txtTitleMain.Enter, txtContent.Enter, txtNote.Enter, txtImageTitle.Enter, txtImageDesc.Enter, txtImageNote.Enter, txtAttNote.Enter, txtAttDesc.Enter
        Dim txt As TextBox = sender
        Dim n As String = txt.Name
        ' Only the first color seen for a name is stored.
        If Not objColor.ContainsKey(n) Then objColor.Add(n, txt.BackColor)
        txt.BackColor = Color.Pink
    End Sub

    Private Sub TextBox_LostFocus(sender As Object, e As EventArgs) Handles txtTitleMain.LostFocus, txtContent.LostFocus, txtNote.LostFocus, txtImageTitle.LostFocus, txtImageDesc.LostFocus, txtImageNote.LostFocus, txtAttNote.LostFocus, txtAttDesc.LostFocus
        Dim txt As TextBox = sender
        Dim n As String = txt.Name
        ' A box with no saved color keeps its current one.
        If objColor.ContainsKey(n) Then txt.BackColor = objColor(n)
    End Sub

    Private Sub Button_Enter(sender As Object, e As EventArgs) Handles btSave.Enter
        Dim btn As Button = sender
        Dim n As String = btn.Name
        If Not objColor.ContainsKey(n) Then objColor.Add(n, btn.BackColor)
        btn.BackColor = Color.Pink
    End Sub

    Private Sub Button_LostFocus(sender As Object, e As EventArgs) Handles btSave.LostFocus
        Dim btn As Button = sender
        Dim n As String = btn.Name
        If objColor.ContainsKey(n) Then btn.BackColor = objColor(n)
    End Sub
#End Region

#Region " 新聞稿 "
    ''' <summary>
    ''' Gives the title, body and note boxes the Alt-key symbol input of TextBox_KeyDown.
    ''' </summary>
    Public Sub BindTextKeyDownEvent()
        ' Each load binds again, so the handler is taken off first and stays attached once.
        RemoveHandler txtContent.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtContent.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtTitleMain.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtTitleMain.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtNote.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtNote.KeyDown, AddressOf TextBox_KeyDown
    End Sub
    ''' <summary>
    ''' Saves the article: updates it when the id already has a record, otherwise inserts it, then
    ''' refreshes the buttons and reloads nowNewsData so later edits compare with what was stored.
    ''' </summary>
    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        ' The id box is converted to Integer implicitly, so it must hold a number.
        Dim _id As Integer = txtNewsId.Text ' 新聞編號
        Dim _mTitle As String = txtTitleMain.Text ' 主標題
        ' Subtitle and post date are always saved empty.
        Dim _sTitle As String = "" ' 副標題
        Dim _content As String = txtContent.Text ' 內容
        Dim _note As String = txtNote.Text ' 備註
        Dim _updateTime As String ' 修改時間
        Dim _postDate As String = "" ' 發稿時間
        '================== 欄位檢查 
        If _mTitle = "" Then
            ' An empty main title stops the save before any record is touched.
            MsgBox("主標題不得為空白")
            Exit Sub
        End If
        ' ================= 設定變數
        _updateTime = nowTimeStr() ' 文稿修改時間
        ' =================== 資料動作
        Dim dOld As New news(_id)
        Dim dNew As New news
        Dim rst As Boolean = False

        ' An existing record keeps its create time and gets the next minor version, e.g. 3 becomes
        ' 4, with state InputDone; a new record starts at main version 0, minor version 1, no
        ' images and state None.
        If dOld.FindData Then
            ' 更新資料
            dNew.newsId = _id
            dNew.titleMain = _mTitle
            dNew.titleSub = _sTitle
            dNew.newsContent = _content
            dNew.updateTime = nowTimeStr() ' 修改時間
            dNew.writerNote = _note
            dNew.postDate = _postDate ' 發稿時間
            dNew.versionSub = dOld.versionSub + 1 ' 次版本號
            ' Word count is the body's character count, so punctuation and line breaks count too.
            dNew.wordCount = _content.Length ' 字數欄位
            dNew.uploadState = newsState.InputDone
            dNew.createTime = dOld.createTime ' 建立時間欄位
            rst = dNew.Update
        Else
            ' 新增資料
            dNew.newsId = _id
            dNew.titleMain = _mTitle
            dNew.titleSub = _sTitle
            dNew.newsContent = _content
            dNew.createTime = nowTimeStr() ' 建立時間
            dNew.updateTime = dNew.createTime  ' 修改時間
            dNew.writerNote = _note
            dNew.postDate = _postDate ' 發稿時間
            dNew.versionMain = 0 ' 主版本號
            dNew.versionSub = 1 ' 次版本號
            dNew.wordCount = _content.Length ' 字數欄位
            dNew.imgCount = 0 ' 圖片數
            dNew.uploadTime = ""
            dNew.uploadState = newsState.None
            rst = dNew.AddNew
        End If
        ' On success the article can be posted, paged, deleted and given photos or attachments,
        ' while save and cancel stay off until the next edit.
        If rst Then ' 通知使用者資料動作成功
            btPost.Enabled = True
            btImageAdd.Enabled = True
            btSave.Enabled = False
            btCancel.Enabled = False
            btNewsNext.Enabled = True
            btNewsPrev.Enabled = True
            btDel.Enabled = True
            btAttAdd.Enabled = True

            txtCreateDate.Text = Str2Time(dNew.createTime)
            txtUpdate.Text = Str2Time(dNew.updateTime)
            txtVersionSub.Text = dNew.versionSub
            txtUploadState.Text = dNew.uploadState
            txtStateName.Text = state2name(dNew.uploadState)

            ' Reloaded by id instead of keeping dNew, so later comparisons use the record as
            ' stored.
            nowNewsData = New news(_id)
        Else ' 資料失敗
            MsgBox("無資料被新增或修改")
        End If

    End Sub
    ''' <summary>
    ''' Removing before adding leaves exactly one subscription however often newsAdd or newsUpdate
    ''' runs.
    ''' </summary>
    Public Sub BindTextChangedEvent()
        RemoveHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
    End Sub
    ''' <summary>
    ''' Any difference in title, note or body against nowNewsData enables save and cancel and locks
    ''' paging, posting and deleting; matching text releases them again.
    ''' </summary>
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs)
        If nowNewsData Is Nothing Then Exit Sub
        Dim isChanged As Boolean = False
        If nowNewsData.titleMain <> txtTitleMain.Text Then isChanged = True
        If nowNewsData.writerNote <> txtNote.Text Then isChanged = True
        If nowNewsData.newsContent <> txtContent.Text Then isChanged = True
        If isChanged Then
            btSave.Enabled = True
            btCancel.Enabled = True

            btNewsNext.Enabled = False
            btNewsPrev.Enabled = False
            btPost.Enabled = False
            btDel.Enabled = False
        Else
            btSave.Enabled = False
            btCancel.Enabled = False

            ' Back at the stored text, an unsaved article still can't be paged, published or
            ' deleted, and publishing follows newsUpdate's rule.
            Dim unpackPath As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)
            btNewsNext.Enabled = nowNewsData.FindData
            btNewsPrev.Enabled = nowNewsData.FindData
            btPost.Enabled = nowNewsData.FindData AndAlso (nowNewsData.uploadState = newsState.None OrElse nowNewsData.uploadState = newsState.InputDone OrElse (IO.Directory.Exists(unpackPath) AndAlso Directory.GetFiles(unpackPath, "*.jpg").Count > 0))
            btDel.Enabled = nowNewsData.FindData
        End If
        ' Thousands separator, e.g. 1234 characters show as 1,234.
        txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
    End Sub
    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        ' Two confirmations are needed before the stored title, body and note are put back.
        If AskBox("是否確定放棄修改內容", btCancel) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定放棄修改內容", btCancel) <> MsgBoxResult.Yes Then Exit Sub
        ' Once the last box is put back, TextChanged finds no difference and turns save and cancel
        ' off; the lines below then also keep posting and deleting off.
        txtTitleMain.Text = nowNewsData.titleMain
        txtContent.Text = nowNewsData.newsContent
        txtNote.Text = nowNewsData.writerNote
        txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
        btSave.Enabled = False
        btCancel.Enabled = False
        btPost.Enabled = False
        btDel.Enabled = False
    End Sub
    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click
        ' Two confirmations, then the record gets its delete time and is deleted; the form closes
        ' only when the id was found and the delete succeeded.
        If AskBox("是否確定刪除此篇新聞稿", btDel) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定刪除此篇新聞稿?", btDel) <> MsgBoxResult.Yes Then Exit Sub
        Dim _now As String = nowTimeStr()
        Dim dOld As New news(txtNewsId.Text) With {.DeleteTime = _now}
        If Not dOld.FindData Then
            MsgBox("查無此文稿編號")
            Exit Sub
        End If
        If Not dOld.Delete Then
            MsgBox("無資料被刪除")
            Exit Sub
        End If
        Me.Close()
    End Sub
    Private Sub btNewsNext_Click(sender As Object, e As EventArgs) Handles btNewsNext.Click
        ' Paging is refused while there are unsaved edits.
        If btSave.Enabled Then Exit Sub
        Dim _id As Integer = txtNewsId.Text
        ' newsUpdate leaves the form untouched for an id with no record, so paging past the last
        ' article or onto a gap in ids does nothing.
        newsUpdate(_id + 1)
    End Sub
    Private Sub btNewsPrev_Click(sender As Object, e As EventArgs) Handles btNewsPrev.Click
        If btSave.Enabled Then Exit Sub
        Dim _id As Integer = txtNewsId.Text
        ' Ids below 1 are never requested.
        If _id = 1 Then Exit Sub
        newsUpdate(_id - 1)
    End Sub
#End Region

#Region " 新聞圖 "

    ''' <summary>
    ''' Each chosen file becomes a new photo record of the article and is copied as its id plus .jpg
    ''' into the workspace folder and the unpack folder; a file whose record is not added is neither
    ''' copied nor listed.
    ''' </summary>
    Private Sub btImageAdd_Click(sender As Object, e As EventArgs) Handles btImageAdd.Click
        With ofSelectImages
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Dim usr As New userInfo
            Dim savePath As String = usr.savePath ' 工作區目錄
            Dim _id As String = txtNewsId.Text ' 新聞編號
            ' The workspace folder comes from newsId2Path, the unpack folder from the raw id, both
            ' under the user's workspace root.
            Dim path1 As String = String.Format("{0}\{1}", savePath, newsId2Path(txtNewsId.Text))
            Dim path2 As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)
            Dim rowIdx As Integer
            ' Row of the first photo added, or -1 when none was, so only a batch that added
            ' something moves the view.
            Dim fIdx As Integer = -1
            If Not Directory.Exists(path1) Then Directory.CreateDirectory(path1)
            If Not Directory.Exists(path2) Then Directory.CreateDirectory(path2)
            For Each fn As String In .FileNames
                Dim imgData As New newsImage
                imgData.newsId = txtNewsId.Text
                imgData.imgDesc = ""
                imgData.imgNote = fn
                imgData.imgCreateTime = nowTimeStr()
                imgData.imgUpdateTime = imgData.imgCreateTime
                imgData.imgDeleteTime = ""
                ' The id is taken right before each insert, so each file in the batch gets its own
                ' id.
                imgData.imgId = imgData.getNextId

                If imgData.AddNew() Then
                    Dim desti As String = String.Format("{0}\{1}.jpg", path1, imgData.imgId)
                    FileCopy(fn, desti)
                    Dim destd As String = String.Format("{0}\{1}.jpg", path2, imgData.imgId)
                    FileCopy(fn, destd)

                    rowIdx = gvImageList.Rows.Add()
                    If fIdx < 0 Then fIdx = rowIdx
                    ' The thumbnail is read from the workspace copy's bytes, so no copy is held open
                    ' and the unpack copy stays free to be rewritten.
                    gvImageList.Rows(rowIdx).Cells(0).Value = Image.FromStream(New MemoryStream(File.ReadAllBytes(desti)))
                    gvImageList.Rows(rowIdx).Cells(1).Value = imgData.imgId

                End If
            Next

            ' The article's image count is recounted from the records after the batch, not added
            ' up, so failed inserts are not counted.
            Dim dNewsImageA As newsImage
            Dim dNewsA As news
            dNewsImageA = New newsImage
            dNewsImageA.newsId = txtNewsId.Text
            dNewsA = New news
            dNewsA.newsId = txtNewsId.Text
            dNewsA.imgCount = dNewsImageA.getImageCount
            dNewsA.UpdateImageCount()

            ' Shows the first added photo, which also switches to the photo tab.
            If fIdx > -1 Then ApplyImage(fIdx)
        End With
    End Sub

    Private Sub gvImageList_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gvImageList.CellMouseDoubleClick
        Dim idx As Integer = e.RowIndex
        ApplyImage(idx)
    End Sub

    Private Sub btPrev_Click(sender As Object, e As EventArgs) Handles btPrev.Click
        ' Moves one row up from the first selected cell, stopping at row 0.
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        idx = idx - 1
        If idx <= 0 Then idx = 0
        ApplyImage(idx)
    End Sub

    Private Sub btNext_Click(sender As Object, e As EventArgs) Handles btNext.Click
        ' Moves one row down, stopping at the last row.
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        idx = idx + 1
        If idx >= gvImageList.RowCount Then idx = gvImageList.RowCount - 1
        ApplyImage(idx)
    End Sub

    ''' <summary>
    ''' Puts the IPTC caption and headline into the photo boxes and the full set into the grid; an
    ''' empty caption gets a default credit line built from the staff name, which Img_TextChanged
    ''' does not count as an edit.
    ''' </summary>
    Public Sub GetImageIPTC()
        Dim f = GetIPTC()
        txtImageDesc.Text = f.Caption
        txtImageTitle.Text = f.Headline
        If txtImageDesc.Text = "" Then txtImageDesc.Text = String.Format("（記者{0}攝）", txtStaffName.Text)
        pgIPTC.SelectedObject = f
    End Sub

    ''' <summary>
    ''' Makes row idx the current photo: loads its record, loads the workspace jpg into aiImage with
    ''' its EXIF and IPTC, and resets the photo buttons.
    ''' </summary>
    Public Sub ApplyImage(ByVal idx As Integer)
        Dim _imgId As String = gvImageList.Rows(idx).Cells(1).Value
        Dim img As Bitmap = gvImageList.Rows(idx).Cells(0).Value
        Dim savePath As String
        IsIPTCChanged = False
        ' nowImgData is replaced before the boxes are filled, so Img_TextChanged compares the new
        ' text with the new record.
        nowImgData = New newsImage(_imgId)

        ' With no record found, the boxes keep the previous photo's text.
        If nowImgData.FindData Then ' 資料來源
            txtImgId.Text = nowImgData.imgId
            txtImageTitle.Text = nowImgData.imgTitle
            txtImageDesc.Text = nowImgData.imgDesc
            txtImageNote.Text = nowImgData.imgNote
            txtImageCreateDate.Text = Str2Time(nowImgData.imgCreateTime)
            txtImageUpdate.Text = Str2Time(nowImgData.imgUpdateTime)
        End If
        gvImageList.FirstDisplayedScrollingRowIndex = idx
        '新聞圖
        savePath = String.Format("{0}\{1}\{2}.jpg", Me.savePath, newsId2Path(txtNewsId.Text), _imgId)
        ' Without the workspace jpg, aiImage, both grids and the picture box keep the previous
        ' photo.
        If System.IO.File.Exists(savePath) Then
            aiImage.LoadFromFile(savePath)
            pgEXIF.SelectedObject = GetEXIF()
            GetImageIPTC()
            If tcIPTC.SelectedIndex = 0 Then tcIPTC.SelectedIndex = 1
            ' The picture is the thumbnail held in the list cell, not the image in aiImage.
            pbImage.Image = img
        End If
        If tcGroup.SelectedIndex <> 1 Then tcGroup.SelectedIndex = 1
        btPrev.Enabled = True
        btNext.Enabled = True
        btRemoveImage.Enabled = True

        ' Set after loading, so whatever Img_TextChanged set while the boxes filled, such as for
        ' the default caption, is overridden. With 3 rows, row 0 disables only previous; a single
        ' row disables both.
        btImageCancel.Enabled = False
        btImageSave.Enabled = False
        If idx = 0 Then btPrev.Enabled = False
        If idx + 1 = gvImageList.RowCount Then btNext.Enabled = False
        If gvImageList.RowCount = 0 Then btRemoveImage.Enabled = False
        gvImageList.ClearSelection()
        gvImageList.Rows(idx).Selected = True
    End Sub

    ''' <summary>
    ''' Removes the selected photo's record, its unpack copy and its list row, recounts the
    ''' article's images and shows a neighbour.
    ''' </summary>
    Private Sub btRemoveImage_Click(sender As Object, e As EventArgs) Handles btRemoveImage.Click
        If AskBox("是否確定移除圖片", btRemoveImage) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定移除圖片", btRemoveImage) <> MsgBoxResult.Yes Then Exit Sub
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        Dim dImage As New newsImage
        dImage.newsId = txtNewsId.Text
        ' The id comes from the photo boxes, which ApplyImage keeps in step with the selected row.
        dImage.imgId = txtImgId.Text
        dImage.imgDeleteTime = nowTimeStr()
        If Not dImage.Delete Then
            MsgBox("無資料被刪除")
            Exit Sub
        End If
        ' The unpack copy goes too, so the next post neither counts nor sends the removed photo.
        Dim unpackFile As String = String.Format("{0}\unpack\{1}\{2}.jpg", savePath, dImage.newsId, dImage.imgId)
        If File.Exists(unpackFile) Then File.Delete(unpackFile)
        ' 更新計數器
        Dim dNews As New news
        dNews.newsId = dImage.newsId
        dNews.imgCount = dImage.getImageCount
        dNews.UpdateImageCount()

        '更新介面
        gvImageList.Rows.Remove(gvImageList.Rows(idx))
        Dim rowCount As Integer = gvImageList.RowCount
        ' With no photo left the panel is cleared and nowImgData set to Nothing, which stops
        ' Img_TextChanged.
        If rowCount = 0 Then ' 刪除到剩下零個
            txtImgId.Text = ""
            txtImageTitle.Text = ""
            txtImageDesc.Text = ""
            txtImageNote.Text = ""
            txtImageCreateDate.Text = ""
            txtImageUpdate.Text = ""

            btImageCancel.Enabled = False
            btImageSave.Enabled = False
            btRemoveImage.Enabled = False
            tcGroup.SelectedIndex = 0
            pbImage.Image = Nothing
            pgIPTC.SelectedObject = New ImageIPTC
            pgEXIF.SelectedObject = New ImageEXIF
            nowImgData = Nothing
        ElseIf idx + 1 < rowCount Then ' 刪除第n筆, rowcount = m, 且m<n
            ApplyImage(idx)
        Else
            ApplyImage(rowCount - 1)
        End If
    End Sub

    ''' <summary>
    ''' Saves the photo's title, caption and note; only when the record update succeeds is IPTC
    ''' written into the unpack jpg and the buttons reset.
    ''' </summary>
    Private Sub btImageSave_Click(sender As Object, e As EventArgs) Handles btImageSave.Click
        Dim data As newsImage
        data = New newsImage
        data.newsId = txtNewsId.Text
        data.imgTitle = txtImageTitle.Text ' 新聞圖標題
        data.imgDesc = txtImageDesc.Text ' 新聞圖說
        data.imgNote = txtImageNote.Text ' 新聞圖備註
        data.imgUpdateTime = nowTimeStr() ' 修改時間
        data.imgId = txtImgId.Text ' 圖片編號
        If data.Update Then ' 通知使用者資料動作成功
            SaveIPTC2Image()
            IsIPTCChanged = False
            ' The saved object becomes the comparison record; it carries only the fields set here.
            nowImgData = data
            txtImageUpdate.Text = Str2Time(data.imgUpdateTime)
            btRemoveImage.Enabled = True
            btImageCancel.Enabled = False
            btImageSave.Enabled = False
            btPrev.Enabled = True
            btNext.Enabled = True
            ' A saved photo makes the article postable.
            btPost.Enabled = True
        Else ' 資料失敗
            MsgBox("無資料被修改")
        End If

    End Sub
    ''' <summary>
    ''' Gives the photo boxes the same Alt-key symbol input as the article boxes.
    ''' </summary>
    Public Sub BindImageTextKeyDownEvent()
        RemoveHandler txtImageTitle.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageTitle.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtImageDesc.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageDesc.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtImageNote.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageNote.KeyDown, AddressOf TextBox_KeyDown
    End Sub
    ''' <summary>
    ''' Also called with no sender from the IPTC grid handler.
    ''' </summary>
    Private Sub Img_TextChanged(sender As Object, e As EventArgs) Handles txtImageTitle.TextChanged, txtImageDesc.TextChanged, txtImageNote.TextChanged
        If nowImgData Is Nothing Then Exit Sub
        Dim isChanged As Boolean = False
        If nowImgData.imgTitle <> txtImageTitle.Text Then isChanged = True
        ' The default credit caption counts as unchanged even when the stored caption differs.
        If nowImgData.imgDesc <> txtImageDesc.Text And txtImageDesc.Text <> String.Format("（記者{0}攝）", txtStaffName.Text) Then isChanged = True
        If nowImgData.imgNote <> txtImageNote.Text Then isChanged = True
        If IsIPTCChanged Then isChanged = True
        ' A pending edit locks removal and photo paging until it is saved or cancelled.
        If isChanged Then
            btRemoveImage.Enabled = False
            btImageCancel.Enabled = True
            btImageSave.Enabled = True
            btPrev.Enabled = False
            btNext.Enabled = False
        Else
            btRemoveImage.Enabled = True
            btImageCancel.Enabled = False
            btImageSave.Enabled = False
            btPrev.Enabled = True
            btNext.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Two confirmations, then the stored photo text is restored and the IPTC flag cleared.
    ''' </summary>
    Private Sub btImageCancel_Click(sender As Object, e As EventArgs) Handles btImageCancel.Click
        If AskBox("是否確定放棄修改內容", btImageCancel) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定放棄修改內容", btImageCancel) <> MsgBoxResult.Yes Then Exit Sub
        IsIPTCChanged = False
        txtImageTitle.Text = nowImgData.imgTitle
        txtImageDesc.Text = nowImgData.imgDesc
        txtImageNote.Text = nowImgData.imgNote
        ' As in ApplyImage, the IPTC caption and headline are shown before the buttons are reset.
        GetImageIPTC()
        btRemoveImage.Enabled = True
        btImageCancel.Enabled = False
        btImageSave.Enabled = False
        btPrev.Enabled = True
        btNext.Enabled = True
        ' Previous and next follow the selected row: row 0 cannot go back and the last row cannot
        ' go forward.
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        If idx = 0 Then btPrev.Enabled = False
        If idx + 1 = gvImageList.RowCount Then btNext.Enabled = False
    End Sub
#End Region
#Region " 附件 "

    ''' <summary>
    ''' Compares the note and description boxes with nowAttData; a difference locks add and delete
    ''' and offers save and cancel.
    ''' </summary>
    Private Sub att_TextChanged(sender As Object, e As EventArgs) Handles txtAttDesc.TextChanged, txtAttNote.TextChanged
        If nowAttData Is Nothing Then Exit Sub
        Dim isChanged As Boolean = False
        If nowAttData.attNote <> txtAttNote.Text Then isChanged = True
        If nowAttData.attDesc <> txtAttDesc.Text Then isChanged = True
        If isChanged Then
            btAttAdd.Enabled = False
            btAttDel.Enabled = False
            btAttCancel.Enabled = True
            btAttSave.Enabled = True
        Else
            btAttAdd.Enabled = True
            btAttDel.Enabled = True
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Uses the photo file dialog; each chosen file gets an attachment record, keeps its original
    ''' path in the note and is copied as its id plus .bin into the workspace and unpack folders.
    ''' </summary>
    Private Sub btAttAdd_Click(sender As Object, e As EventArgs) Handles btAttAdd.Click
        With ofSelectImages
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Dim usr As New userInfo
            Dim savePath As String = usr.savePath ' 工作區目錄
            Dim _id As String = txtNewsId.Text ' 新聞編號
            Dim path1 As String = String.Format("{0}\{1}", savePath, newsId2Path(txtNewsId.Text))
            Dim path2 As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)
            Dim rowIdx As Integer
            Dim fIdx As Integer = -1
            If Not Directory.Exists(path1) Then Directory.CreateDirectory(path1)
            If Not Directory.Exists(path2) Then Directory.CreateDirectory(path2)
            For Each fn As String In .FileNames
                Dim fi As New FileInfo(fn)
                Dim attData As New newsAttach
                attData.newsId = txtNewsId.Text
                attData.attName = fi.Name
                attData.attNote = fn
                attData.attCreateTime = nowTimeStr()
                attData.attUpdateTime = attData.attCreateTime
                ' The next id is taken just before each insert, as for photos.
                attData.attId = attData.getNextId

                If attData.addNew() Then
                    Dim desti As String = String.Format("{0}\{1}.bin", path1, attData.attId)
                    FileCopy(fn, desti)
                    Dim destd As String = String.Format("{0}\{1}.bin", path2, attData.attId)
                    FileCopy(fn, destd)

                    rowIdx = gvAttList.Rows.Add()
                    If fIdx < 0 Then fIdx = rowIdx
                    gvAttList.Rows(rowIdx).Cells(0).Value = attData.attName
                    gvAttList.Rows(rowIdx).Cells(1).Value = attData.attId
                End If
            Next
            ' The first added row is selected as a whole row because ApplyAtt reads SelectedRows.
            If fIdx > -1 Then
                gvAttList.ClearSelection()
                gvAttList.Rows(fIdx).Selected = True
                ApplyAtt()
            End If

        End With
    End Sub
    ''' <summary>
    ''' Deletes nowAttData's record and its unpack copy, removes the selected row and selects a
    ''' neighbour.
    ''' </summary>
    Private Sub btAttDel_Click(sender As Object, e As EventArgs) Handles btAttDel.Click
        If AskBox("是否確定移除附件", btAttDel) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定移除附件", btAttDel) <> MsgBoxResult.Yes Then Exit Sub

        nowAttData.attDeleteTime = nowTimeStr()
        If Not nowAttData.Delete Then
            MsgBox("無資料被刪除")
            Exit Sub
        End If
        Dim unpackFile As String = String.Format("{0}\unpack\{1}\{2}.bin", savePath, nowAttData.newsId, nowAttData.attId)
        If File.Exists(unpackFile) Then File.Delete(unpackFile)
        Dim idx As Integer = gvAttList.SelectedCells(0).RowIndex
        gvAttList.Rows.Remove(gvAttList.Rows(idx))
        Dim rowCount As Integer = gvAttList.RowCount
        ' With none left the panel is cleared and nowAttData set to Nothing, which stops
        ' att_TextChanged.
        If rowCount = 0 Then
            txtAttId.Text = ""
            txtAttName.Text = ""
            txtAttNote.Text = ""
            txtAttCreateTime.Text = ""
            txtAttUpdateTime.Text = ""
            btAttAdd.Enabled = True
            btAttDel.Enabled = False
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
            nowAttData = Nothing
            tcGroup.SelectedIndex = 0
        ElseIf idx + 1 < rowCount Then
            gvAttList.Rows(idx).Selected = True
            ApplyAtt()
        Else
            gvAttList.Rows(rowCount - 1).Selected = True
            ApplyAtt()
        End If
    End Sub

    ''' <summary>
    ''' Buttons are reset first; restoring the text then raises att_TextChanged, which finds no
    ''' difference.
    ''' </summary>
    Private Sub btAttCancel_Click(sender As Object, e As EventArgs) Handles btAttCancel.Click
        If AskBox("是否確定放棄修改內容", btAttCancel) <> MsgBoxResult.Yes Then Exit Sub
        If AskBox("再次確定放棄修改內容", btAttCancel) <> MsgBoxResult.Yes Then Exit Sub
        btAttAdd.Enabled = True
        btAttDel.Enabled = True
        btAttCancel.Enabled = False
        btAttSave.Enabled = False
        txtAttDesc.Text = nowAttData.attDesc
        txtAttNote.Text = nowAttData.attNote
    End Sub
    ''' <summary>
    ''' Reloads the record by the id in the box and overwrites only description, note and update
    ''' time, so its other stored fields are kept.
    ''' </summary>
    Private Sub btAttSave_Click(sender As Object, e As EventArgs) Handles btAttSave.Click
        Dim _id As String = txtAttId.Text
        Dim dOld As New newsAttach(_id)
        If Not dOld.FindData Then
            MsgBox("查無資料可修改")
            Exit Sub
        End If
        dOld.attId = _id ' 附件編號
        dOld.newsId = txtNewsId.Text ' 新聞編號
        dOld.attDesc = txtAttDesc.Text ' 備註說明
        dOld.attNote = txtAttNote.Text ' 備註
        dOld.attUpdateTime = nowTimeStr()

        If dOld.Update Then ' 通知使用者資料動作成功
            ' The saved record becomes the comparison record.
            nowAttData = dOld
            txtAttUpdateTime.Text = Str2Time(dOld.attUpdateTime)
            btAttAdd.Enabled = True
            btAttDel.Enabled = True
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        Else ' 資料失敗
            MsgBox("無資料被修改")
        End If
    End Sub

    ''' <summary>
    ''' Any click on the grid reloads whatever row is selected.
    ''' </summary>
    Private Sub gvAttList_MouseClick(sender As Object, e As MouseEventArgs) Handles gvAttList.MouseClick
        ApplyAtt()
    End Sub
    Public Sub ApplyAtt()
        ' Needs a fully selected row; with none it does nothing.
        If gvAttList.SelectedRows.Count = 0 Then Exit Sub
        Dim _attId As String = gvAttList.SelectedRows(0).Cells(1).Value()
        nowAttData = New newsAttach(_attId)
        ' A missing record leaves the boxes as they were and disables add and delete.
        If nowAttData.FindData Then
            txtAttName.Text = nowAttData.attName
            txtAttDesc.Text = nowAttData.attDesc
            txtAttNote.Text = nowAttData.attNote
            txtAttCreateTime.Text = Str2Time(nowAttData.attCreateTime)
            txtAttUpdateTime.Text = Str2Time(nowAttData.attUpdateTime)
            txtAttId.Text = nowAttData.attId
            btAttAdd.Enabled = True
            btAttDel.Enabled = True
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        Else
            btAttAdd.Enabled = False
            btAttDel.Enabled = False
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Copies width, height and a set of EXIF tags from the image loaded in aiImage, so it reflects
    ''' a photo only after ApplyImage has loaded its file.
    ''' </summary>
    Public Function GetEXIF() As ImageEXIF
        With Me.aiImage
            Dim rst As New ImageEXIF
            rst.Width = .ImageWidth
            rst.Height = .ImageHeight
            rst.Make = .ExifValueByName(ExifItems.make)                     '相機廠牌
            rst.Model = .ExifValueByName(ExifItems.model)                   '相機型號
            rst.Orientation = .ExifValueByName(ExifItems.orientation)       '方向 1=水平, 6=垂直
            rst.Datetime = .ExifValueByName(ExifItems.datetime)             '日期時間
            rst.Exposuretime = .ExifValueByName(ExifItems.exposuretime)     '快門速度
            rst.Fnumber = .ExifValueByName(ExifItems.fnumber)               '光圈
            rst.Exposureprogram = .ExifValueByName(ExifItems.exposureprogram) '曝光模式
            rst.IsoSpeedRatings = .ExifValueByName(ExifItems.isospeedratings) 'ISO設定
            rst.Resolution = New ResolutionType
            rst.Resolution.X = .ExifValueByName(ExifItems.xresolution)         '解析度
            rst.Resolution.Y = .ExifValueByName(ExifItems.yresolution)         '解析度
            rst.Resolution.Unit = .ExifValueByName(ExifItems.resolutionunit)   '單位
            rst.Datetimeoriginal = .ExifValueByName(ExifItems.datetimeoriginal)  '拍攝時間
            rst.Exposurebiasvalue = .ExifValueByName(ExifItems.exposurebiasvalue) '曝光補償
            rst.Maxaperturevalue = .ExifValueByName(ExifItems.maxaperturevalue)  '最大光圈
            rst.Meteringmode = .ExifValueByName(ExifItems.meteringmode)
            rst.Lightsource = .ExifValueByName(ExifItems.lightsource)
            rst.Exifversion = .ExifValueByName(ExifItems.exifversion)
            rst.Software = .ExifValueByName(ExifItems.software)
            rst.Focallength = .ExifValueByName(ExifItems.focallength)           '焦段
            rst.Flash = .ExifValueByName(ExifItems.flash)                       ' 0=> no flash 1=> 有閃光燈
            rst.PixelDimension = New PixelDimensionType
            rst.PixelDimension.X = .ExifValueByName(ExifItems.pixelxdimension)         '解析度
            rst.PixelDimension.Y = .ExifValueByName(ExifItems.pixelydimension)         '解析度
            Return rst
        End With
    End Function
    ''' <summary>
    ''' Writes edited IPTC back: the grid's object takes caption and headline from the boxes, is
    ''' stored with Save, copied into aiImage, and aiImage is saved over the photo's unpack jpg; the
    ''' workspace copy is not rewritten.
    ''' </summary>
    Public Sub SaveIPTC2Image()
        Dim usr As New userInfo
        ' pgIPTC must hold the ImageIPTC set by GetImageIPTC.
        Dim filter As ImageIPTC = pgIPTC.SelectedObject
        filter.Caption = txtImageDesc.Text
        filter.Headline = txtImageTitle.Text
        ' The headline is capped at 25 characters; an empty one is taken from the caption, e.g. a
        ' 40-character caption gives its first 25 characters and a 10-character caption is used
        ' whole.
        If filter.Headline = "" Then
            If filter.Caption.Length >= 25 Then
                filter.Headline = filter.Caption.Substring(0, 25)
            Else
                filter.Headline = filter.Caption
            End If
        Else
            If filter.Headline.Length > 25 Then filter.Headline = filter.Headline.Substring(0, 25)
        End If
        ' A missing object name is built from the unit code, characters 3 to 8 of the image id,
        ' the staff number and characters 9 to 11, so the id needs at least 11 characters.
        If filter.ObjectName = "" Then filter.ObjectName =
            String.Format("{0}-{1}-{2}-{3}.jpg", usr.unitCode, filter.imgId.Substring(2, 6), usr.staffNo, filter.imgId.Substring(8, 3))
        filter.Save()
        SetIPTC(filter)
        Dim path As String = String.Format("{0}\unpack\{1}", savePath, filter.newsId)
        Dim fn As String = String.Format("{0}\{1}.jpg", path, filter.imgId)
        If Not Directory.Exists(path) Then
            Directory.CreateDirectory(path)
        End If

        ' The old file is removed first so SaveToFile writes a new one.
        If System.IO.File.Exists(fn) Then System.IO.File.Delete(fn)
        aiImage.SaveToFile(fn)
    End Sub
    ''' <summary>
    ''' Copies every IPTC field onto aiImage; nothing reaches disk until SaveToFile.
    ''' </summary>
    Public Sub SetIPTC(iptc As ImageIPTC)
        With aiImage
            .FFO_SpecialInstructions = iptc.SpecialInstructions
            .FFO_Caption = iptc.Caption
            .FFO_Headline = iptc.Headline
            .FFO_Category = iptc.Category.Value
            .FFO_Author = iptc.Author
            .FFO_Byline = iptc.Byline
            .FFO_ObjectName = iptc.ObjectName
            .FFO_CaptionWriter = iptc.CaptionWriter
            .FFO_DateCreated = iptc.DateCreated
            .FFO_CopyrightNotice = iptc.CopyrightNotice
            .FFO_CountryName = iptc.CountryName
            .FFO_City = iptc.City
            .FFO_OriginatingProgram = iptc.OriginatingProgram
            .FFO_BylineTitle = iptc.BylineTitle
            .FFO_Source = iptc.Source
            .FFO_CopyrightFlag = iptc.CopyrightFlag
            .FFO_Credit = iptc.Credit
            ' The JPEG quality stored with the metadata is also used when the image is saved.
            .JPEGQuality = iptc.JPEGQuality
            .FFO_KeywordsClear() '清空原有資料
            ' Keywords are kept as one comma-joined string, built in GetIPTC. A keyword that
            ' contains a comma is split into two here. An empty string yields no keyword.
            Dim arr = iptc.Keywords.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For Each x In arr
                .FFO_KeywordsAdd(x)
            Next
        End With
    End Sub
    ''' <summary>
    ''' A stored IPTC record for this photo wins and is returned unchanged; otherwise the fields are
    ''' read from the loaded image and blanks are filled with defaults.
    ''' </summary>
    Public Function GetIPTC() As ImageIPTC
        Dim usr As New userInfo
        Dim rst As New ImageIPTC
        With Me.aiImage
            ' imgId and newsId come from the boxes, so ApplyImage must fill them before this runs.
            rst.imgId = txtImgId.Text
            rst.newsId = txtNewsId.Text
            If rst.Load Then Return rst
            rst.SpecialInstructions = .FFO_SpecialInstructions
            rst.Caption = .FFO_Caption
            rst.Headline = .FFO_Headline
            rst.Category.Value = .FFO_Category
            rst.Author = .FFO_Author
            rst.Byline = .FFO_Byline
            rst.ObjectName = .FFO_ObjectName
            rst.CaptionWriter = .FFO_CaptionWriter
            rst.DateCreated = .FFO_DateCreated
            rst.CopyrightNotice = .FFO_CopyrightNotice
            rst.CountryName = .FFO_CountryName
            rst.City = .FFO_City
            rst.OriginatingProgram = .FFO_OriginatingProgram
            rst.BylineTitle = .FFO_BylineTitle
            rst.Source = .FFO_Source
            rst.CopyrightFlag = .FFO_CopyrightFlag
            rst.Credit = .FFO_Credit
            rst.JPEGQuality = .JPEGQuality

            ' Keywords are joined with commas in order, e.g. three keywords a, b and c give a,b,c;
            ' none gives an empty string.
            Dim KeywordCount As Integer = .FFO_KeywordsCount
            Dim str As String = ""
            If KeywordCount > 0 Then
                For i = 0 To KeywordCount - 1
                    If str = "" Then
                        str = String.Format("{0}", .FFO_Keywords(i))
                    Else
                        str = str & String.Format(",{0}", .FFO_Keywords(i))
                    End If
                Next
            End If
            rst.Keywords = str

            ' Defaults come from the staff name and from the user's unit code looked up in
            ' newsArea.
            Dim code As New newsArea
            If rst.Author = "" Then rst.Author = txtStaffName.Text
            If rst.Byline = "" Then rst.Byline = txtStaffName.Text
            If rst.CaptionWriter = "" Then rst.CaptionWriter = txtStaffName.Text
            ' Credit is unit code, unit full name and staff name joined by underscores.
            If rst.Credit = "" Then rst.Credit = String.Format("{0}_{1}_{2}", usr.unitCode, code.codeFullName(usr.unitCode), txtStaffName.Text)
            If rst.CountryName = "" Then rst.CountryName = "台灣"
            If rst.City = "" Then rst.City = code.codeCity(usr.unitCode)
            If rst.BylineTitle = "" Then rst.BylineTitle = "記者"
            If rst.Source = "" Then
                rst.Source = "範例新聞"
                rst.CopyRightOwner = YesNo.Yes
            End If
        End With
        Return rst
    End Function
    ''' <summary>
    ''' Grid edits change no text box, so the flag is set and the photo change check is run
    ''' directly.
    ''' </summary>
    Private Sub pgIPTC_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles pgIPTC.PropertyValueChanged
        IsIPTCChanged = True
        Img_TextChanged(Nothing, Nothing)
    End Sub
    Private Sub fmNewsEditv2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while the article has unsaved edits; pending photo and attachment
        ' edits do not block it.
        If btSave.Enabled Then
            MsgBox("新聞稿尚未儲存, 請先儲存資料或放棄修改")
            e.Cancel = True
        End If
    End Sub
    Private Sub fmNewsEditv2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes only when there is nothing to save.
        If e.KeyCode = Keys.Escape And btSave.Enabled = False Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Prepares the form for a new, unsaved article: an empty record, the next free id for today
    ''' and a body that opens with a byline template.
    ''' </summary>
    Public Sub newsAdd()
        nowNewsData = New news
        Me.Text = "編寫新聞稿-(新增未儲存)"

        '設定焦點
        txtTitleMain.Focus()
        '文稿編號
        Dim datePrefix As String = String.Format("{0}{1:00}{2:00}", Now.Year Mod 100, Now.Month, Now.Day)
        ' The prefix is the two-digit year, month and day, so a day's ids run from the prefix
        ' followed by 000 to the prefix followed by 999; the first of a day ends in 001, later
        ' ones are the highest plus one, e.g. ending 007 gives 008. Nine digits fit in an Integer.
        Dim oldId As String = getOne(String.Format("SELECT top(1) newsId FROM News WHERE newsId between {0}000 and {0}999 ORDER BY newsId DESC", datePrefix))
        If oldId = "" Then
            txtNewsId.Text = String.Format("{0}{1:000}", datePrefix, 1)
        Else
            txtNewsId.Text = CInt(oldId) + 1
        End If

        '視窗內容

        btNewsNext.Enabled = False
        btNewsPrev.Enabled = False

        Dim usr As New userInfo
        ' The template is stored in nowNewsData too, so the body counts as unchanged until edited;
        ' the handlers are bound only after the boxes are filled.
        nowNewsData.newsContent = String.Format("〔記者{0}／{1}報導〕", usr.staffName, getArea.codeCity(usr.unitCode))
        txtContent.Text = nowNewsData.newsContent

        '啟動事件處理
        BindTextChangedEvent()
        BindTextKeyDownEvent()
        BindImageTextKeyDownEvent()
    End Sub

    ''' <summary>
    ''' Loads an article by id into the whole form, rebuilds the photo and attachment lists and
    ''' rebinds the handlers; returns False without changing anything when the id has no record.
    ''' </summary>
    Public Function newsUpdate(ByVal _newsId As Integer) As Boolean
        ' An id that is not found leaves the shown article and its data as they are.
        Dim found As New news(_newsId)
        If Not found.FindData Then Return False
        nowNewsData = found
        '(1) 顯示內容
        txtNewsId.Text = nowNewsData.newsId
        txtTitleMain.Text = nowNewsData.titleMain
        txtContent.Text = nowNewsData.newsContent
        txtNote.Text = nowNewsData.writerNote
        txtVersionMain.Text = nowNewsData.versionMain
        txtVersionSub.Text = nowNewsData.versionSub
        txtStateName.Text = state2name(nowNewsData.uploadState)
        txtUploadState.Text = nowNewsData.uploadState
        txtUploadTime.Text = Str2Time(nowNewsData.uploadTime)
        txtCreateDate.Text = Str2Time(nowNewsData.createTime)
        txtUpdate.Text = Str2Time(nowNewsData.updateTime)
        txtWordCount.Text = nowNewsData.wordCount ' 內容字數

        ' The window caption shows the title; the title box is locked once the main version is
        ' above 0.
        Me.Text = String.Format("編寫新聞稿-{0}", txtTitleMain.Text)
        '設定焦點
        txtContent.Focus()
        '標題讀寫屬性
        txtTitleMain.ReadOnly = nowNewsData.versionMain > 0
        '(2) 控制項狀態
        btDel.Enabled = True
        ' Buttons are set after the fields, overriding whatever TextChanged set while they filled.
        btCancel.Enabled = False '取消
        btSave.Enabled = False '存檔  
        btNewsNext.Enabled = True '下一則
        btNewsPrev.Enabled = True '前一則
        btImageAdd.Enabled = True '加入圖片
        btAttAdd.Enabled = True ' 新增附件

        Dim usr As New userInfo
        Dim appPath As String = usr.savePath

        ' Without photos waiting, posting is allowed only in states None and InputDone.
        Select Case nowNewsData.uploadState
            Case newsState.None, newsState.InputDone ' (未上傳, 已編輯)
                btPost.Enabled = True '發佈
            Case Else
                btPost.Enabled = False '發佈
        End Select

        ' Jpg files in the unpack folder enable posting in any state, and for Uploaded_No_Image
        ' the shown state name changes too.
        Dim unpackPath As String = String.Format("{0}\unpack\{1}", appPath, txtNewsId.Text)
        If IO.Directory.Exists(unpackPath) Then
            Dim fnA() As String = Directory.GetFiles(unpackPath, "*.jpg")
            If fnA.Count Then
                If nowNewsData.uploadState = newsState.Uploaded_No_Image Then ' (已上傳, 有圖未傳)
                    txtStateName.Text = "有圖未傳"
                End If
                btPost.Enabled = True '發佈
            End If
        End If

        Dim imagePath As String = String.Format("{0}\{1}", appPath, newsId2Path(txtNewsId.Text))

        ' 顯示新聞圖
        Dim imgData As ADOTable = nowNewsData.getImageData()
        ' Thumbnails are read from the file bytes so no jpg stays open; a missing file leaves an
        ' empty image cell but still lists the row.
        gvImageList.Rows.Clear()
        If imgData.FindData Then
            Dim f0 As Integer = -1
            Dim row As ADORow
            For Each row In imgData.Rows
                Dim fn As String = String.Format("{0}\{1}.jpg", imagePath, row("imgId"))
                Dim rowIdx As Integer = gvImageList.Rows.Add()
                If f0 < 0 Then f0 = rowIdx
                If System.IO.File.Exists(fn) Then
                    gvImageList.Rows(rowIdx).Cells(0).Value = Image.FromStream(New MemoryStream(File.ReadAllBytes(fn)))
                End If
                gvImageList.Rows(rowIdx).Cells(1).Value = row("imgId")
            Next
            ' ApplyImage shows the first photo and switches to the photo tab, so both tab controls
            ' are put back to the article page.
            ApplyImage(f0)
            tcGroup.SelectedIndex = 0
            tcIPTC.SelectedIndex = 0
        Else
            ' As when the last photo is removed, nothing of the previous article's photo stays.
            nowImgData = Nothing
            txtImgId.Text = ""
            txtImageTitle.Text = ""
            txtImageDesc.Text = ""
            txtImageNote.Text = ""
            txtImageCreateDate.Text = ""
            txtImageUpdate.Text = ""
            btImageCancel.Enabled = False
            btImageSave.Enabled = False
            btRemoveImage.Enabled = False
            btPrev.Enabled = False
            btNext.Enabled = False
            pbImage.Image = Nothing
            pgIPTC.SelectedObject = New ImageIPTC
            pgEXIF.SelectedObject = New ImageEXIF
        End If
        ' Attachment rows carry the name and the id; the first is selected as a whole row and
        ' shown through ApplyAtt.
        Dim attData As ADOTable = nowNewsData.getAttatchData()
        gvAttList.Rows.Clear()
        If attData.FindData Then
            Dim f0 As Integer = -1
            Dim row As ADORow
            For Each row In attData.Rows
                Dim rowIdx As Integer = gvAttList.Rows.Add()
                If f0 < 0 Then f0 = rowIdx
                gvAttList.Rows(rowIdx).Cells(0).Value = row("attName")
                gvAttList.Rows(rowIdx).Cells(1).Value = row("attId")
            Next
            If f0 > -1 Then
                gvAttList.Rows(f0).Selected = True
                ApplyAtt()
            End If
        Else
            ' As when the last attachment is deleted, nothing of the previous article's stays.
            nowAttData = Nothing
            txtAttId.Text = ""
            txtAttName.Text = ""
            txtAttNote.Text = ""
            txtAttDesc.Text = ""
            txtAttCreateTime.Text = ""
            txtAttUpdateTime.Text = ""
            btAttDel.Enabled = False
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        End If


        '啟動事件處理
        BindTextChangedEvent()
        BindTextKeyDownEvent()
        BindImageTextKeyDownEvent()

        Return True
    End Function

    ''' <summary>
    ''' Keeps the two tab controls in step: the photo page goes with IPTC page index 1 or above, the
    ''' article page with index 0.
    ''' </summary>
    Private Sub tcGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcGroup.SelectedIndexChanged
        If Me.tcGroup.SelectedIndex = 1 Then
            tcIPTC.SelectedIndex = 1
        ElseIf Me.tcGroup.SelectedIndex = 0 Then
            tcIPTC.SelectedIndex = 0
        End If
    End Sub

    Private Sub tcIPTC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcIPTC.SelectedIndexChanged
        If Me.tcIPTC.SelectedIndex >= 1 Then
            Me.tcGroup.SelectedIndex = 1
        End If
    End Sub


    ''' <summary>
    ''' Raised by btPost after sending, with the article id, its main version from before the post
    ''' and the chosen send type.
    ''' </summary>
    Public Event Send(newsId As Integer, version As Integer, sendType As sendType)
    ''' <summary>
    ''' Shared by the article and photo boxes: swallows the Alt key on its own and turns Alt+1 to
    ''' Alt+6 into full-width punctuation.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim tb As TextBox = sender
        '屏蔽選單鍵
        If e.KeyCode = Keys.Menu Then
            ' Keys.Menu is the Alt key; marking it handled stops a lone Alt press from reaching
            ' the form.
            e.Handled = True
            Exit Sub
        End If
        If Not e.Alt Then Exit Sub
        '鍵盤對應
        Dim symbol As String = "，。、：「」"
        '鍵盤判斷
        If e.KeyCode >= Keys.D1 And e.KeyCode <= Keys.D6 Then
            ' Digit keys give a 1-based position in symbol, e.g. Alt+1 gives position 1, the
            ' full-width comma, and Alt+3 gives 、.
            Dim idx = e.KeyCode - Keys.D0
            tb.Paste(Mid(symbol, idx, 1))
        End If
    End Sub

    ''' <summary>
    ''' Posts the article: asks what to send when photos are waiting, writes info.xml into the
    ''' unpack folder, raises the main version, marks it uploaded, calls Send and reloads the form.
    ''' </summary>
    Private Sub btPost_Click(sender As Object, e As EventArgs) Handles btPost.Click
        Dim newsId As Integer = txtNewsId.Text
        Dim strNewsId As String = newsId
        Dim dNews As New news(newsId)
        Dim oldVersion = dNews.versionMain
        Dim usr As New userInfo
        Dim appPath = usr.savePath

        Dim unpackPath As String = String.Format("{0}\unpack\{1}", appPath, txtNewsId.Text)
        If Not IO.Directory.Exists(unpackPath) Then IO.Directory.CreateDirectory(unpackPath)

        Dim sendType As sendType = NewsEdit.sendType.SendAll
        Dim msgRst As DialogResult = Windows.Forms.DialogResult.OK
        Dim fnA() As String = Directory.GetFiles(unpackPath, "*.jpg")
        ' The send type dialog appears only when the unpack folder has jpg files; otherwise text
        ' and photos are sent together without asking.
        If fnA.Count > 0 Then
            msgRst = My.Forms.fmSendType.ShowDialog()
        End If
        Select Case msgRst
            Case Windows.Forms.DialogResult.Yes ' 僅傳文字
                sendType = NewsEdit.sendType.SendTextOnly
            Case Windows.Forms.DialogResult.No ' 僅傳照片
                sendType = NewsEdit.sendType.SendImageOnly
            Case Windows.Forms.DialogResult.OK ' 兩者都傳
                sendType = NewsEdit.sendType.SendAll
            ' Any other result, such as closing the dialog, cancels the post before anything is
            ' written.
            Case Else
                Exit Sub
        End Select

        Dim fn1 As String = String.Format("{0}\info.xml", unpackPath)
        ' The old file is deleted because OpenOrCreate would overwrite from the start and leave
        ' any longer old content at the end.
        If IO.File.Exists(fn1) Then System.IO.File.Delete(fn1)
        Using fs As New FileStream(fn1, FileMode.OpenOrCreate)
            Using sw1 As New StreamWriter(fs, Encoding.UTF8)
                sw1.Write(dNews.getXMLContent(sendType))
                sw1.Flush()
            End Using
        End Using
        ' The version is raised only after info.xml is written; the event still gets oldVersion,
        ' read before this increment.
        dNews.versionMain += 1
        dNews.uploadTime = nowTimeStr()
        dNews.uploadState = newsState.Uploaded
        dNews.Send()
        RaiseEvent Send(newsId, oldVersion, sendType)
        ' The article is shown again as the post left it, and publishing follows newsUpdate's rule.
        newsUpdate(newsId)
    End Sub

    ''' <summary>
    ''' Resizes three boxes from fixed base sizes through GetNewSize.
    ''' </summary>
    Private Sub fmNewsEditv2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtTitleMain.Size = Me.GetNewSize(New Size(340, 66))
        txtImageNote.Size = Me.GetNewSize(New Size(197, 179))
        txtAttDesc.Size = Me.GetNewSize(New Size(259, 114))
    End Sub
End Class
