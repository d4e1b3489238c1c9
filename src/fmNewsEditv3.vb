''' <summary>
''' Edits one news article and its pictures. Typed text is compared with the stored article to turn
''' saving, cancelling, paging, posting and deleting on or off. Picked pictures are recorded, copied
''' into the article folder and an unpack folder, and listed in a grid. Choosing a grid row loads
''' that picture's stored fields and its EXIF and IPTC data into the image tab, and saving writes
''' the fields back and rewrites the JPEG with the edited IPTC into the unpack folder. The form has
''' to be started through newsAdd or newsUpdate, which set nowNewsData and attach the text handlers.
''' Posting writes info.xml, marks the article uploaded, raises Send and reloads the article through
''' newsUpdate.
''' </summary>
Public Class fmNewsEditv3
    ''' <summary>
    ''' The stored article that TextBox_TextChanged and btCancel_Click compare with or restore from.
    ''' It is Nothing until newsAdd or newsUpdate runs, and while it is Nothing the text check does
    ''' nothing.
    ''' </summary>
    Dim nowNewsData As news
    ''' <summary>
    ''' Record of the picture now shown. ApplyImage and btImageSave_Click set it, and it is cleared
    ''' when no picture is left. Img_TextChanged compares with it and btImageCancel_Click restores
    ''' from it.
    ''' </summary>
    Dim nowImgData As newsImage
    Dim nowAttData As newsAttach
    ''' <summary>
    ''' Root folder taken from userInfo in the constructor. Several methods read their own local
    ''' copy of the same name from a new userInfo instead of this field.
    ''' </summary>
    Dim savePath As String = ""
    ''' <summary>
    ''' Original back color for each control, keyed by control Name. It is recorded the first time
    ''' the control gets focus so the pink highlight can be undone.
    ''' </summary>
    Dim objColor As New Dictionary(Of String, Color)
    ''' <summary>
    ''' Set when a value is edited in the IPTC property grid. It makes Img_TextChanged treat the
    ''' picture as changed even when all three text boxes match the stored record. ApplyImage, image
    ''' save and image cancel clear it.
    ''' </summary>
    Dim IsIPTCChanged As Boolean = False

    ''' <summary>
    ''' Each wheel event moves the font trackbar one step, whatever the size of Delta, and stays
    ''' within Minimum and Maximum. The Scroll handler is called by hand because setting Value in
    ''' code does not raise Scroll.
    ''' </summary>
    Private Sub fmNewsEditv3_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim x As Integer = tbFontSize.Value

        ' A negative Delta makes the text smaller. Zero or positive makes it larger, and at
        ' Maximum the value stays where it is.
        If (e.Delta < 0) Then
            If x > tbFontSize.Minimum Then
                tbFontSize.Value -= 1
            End If
        Else
            If x < tbFontSize.Maximum Then
                tbFontSize.Value += 1
            End If
        End If

        tbFontSize_Scroll(tbFontSize, New EventArgs)
    End Sub

    Private Sub tbFontSize_Scroll(sender As Object, e As EventArgs) Handles tbFontSize.Scroll
        ' Size in points is 9 plus the trackbar value, so a value of 3 gives 12 points in the
        ' title box's font family. One Font object is shared by five boxes, and txtImageTitle
        ' keeps its own font.
        Dim nft As New Font(txtTitleMain.Font.FontFamily, 9 + tbFontSize.Value)
        txtTitleMain.Font = nft
        txtContent.Font = nft
        txtNote.Font = nft
        txtImageDesc.Font = nft
        txtImageNote.Font = nft
    End Sub

    ''' <summary>
    ''' Shared Enter handler for six text boxes. It saves each box's own color the first time and
    ''' then highlights the box in pink.
    ''' </summary>
    Private Sub TextBox_Enter(sender As Object, e As EventArgs) Handles txtImageNote.Enter, txtImageDesc.Enter, txtImageTitle.Enter, txtNote.Enter, txtContent.Enter, txtTitleMain.Enter
        Dim tb As TextBox
        tb = DirectCast(sender, TextBox)
        Dim oName As String = tb.Name
        ' Only the first color is stored, so pink is never recorded as the original, even if Enter
        ' fires again before LostFocus.
        If objColor.ContainsKey(oName) = False Then
            objColor.Add(oName, tb.BackColor)
        End If

        tb.BackColor = Color.Pink
    End Sub

    ''' <summary>
    ''' Puts back the color saved on Enter. A box with no saved color keeps whatever color it has.
    ''' </summary>
    Private Sub TextBox_LostFocus(sender As Object, e As EventArgs) Handles txtImageNote.LostFocus, txtImageDesc.LostFocus, txtImageTitle.LostFocus, txtNote.LostFocus, txtContent.LostFocus, txtTitleMain.LostFocus
        Dim tb As TextBox
        tb = DirectCast(sender, TextBox)
        Dim oName As String = tb.Name
        If objColor.ContainsKey(oName) Then
            tb.BackColor = objColor(oName)
        End If
    End Sub

    ''' <summary>
    ''' Same highlight pattern for the save button. It uses the same objColor dictionary, which is
    ''' keyed by name.
    ''' </summary>
    Private Sub Button_Enter(sender As Object, e As EventArgs) Handles btSave.Enter
        Dim bt As Button
        bt = DirectCast(sender, Button)
        Dim oName As String = bt.Name
        If objColor.ContainsKey(oName) = False Then
            objColor.Add(oName, bt.BackColor)
        End If

        bt.BackColor = Color.Pink
    End Sub

    Private Sub Button_LostFocus(sender As Object, e As EventArgs) Handles btSave.LostFocus
        Dim bt As Button
        bt = DirectCast(sender, Button)
        Dim oName As String = bt.Name
        If objColor.ContainsKey(oName) Then
            bt.BackColor = objColor(oName)
        End If
    End Sub

    ''' <summary>
    ''' Attaches the symbol-shortcut KeyDown handler to the article boxes. Removing it first keeps
    ''' it from being attached twice when newsAdd or newsUpdate runs again, and RemoveHandler on a
    ''' handler that is not attached does nothing.
    ''' </summary>
    Public Sub BindTextKeyDownEvent()
        RemoveHandler txtContent.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtTitleMain.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtNote.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtContent.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtTitleMain.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtNote.KeyDown, AddressOf TextBox_KeyDown
    End Sub

    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        ' The id text is converted to Integer implicitly, so text that is not numeric throws here.
        Dim newsId As Integer = Me.txtNewsId.Text
        Dim titleMain As String = txtTitleMain.Text
        Dim titleSub As String = ""
        Dim newsContent As String = txtContent.Text
        Dim writerNote As String = txtNote.Text
        Dim postDate As String = ""
        ' Only an empty main title stops the save. A title made only of spaces passes.
        If titleMain = "" Then
            MsgBox("主標題不得為空白")
            Exit Sub
        End If

        Dim updateTime_Now As String = nowTimeStr()
        Dim tnews As New news(newsId)
        Dim nnews As New news()

        Dim isSuccess As Boolean = False

        ' For an existing id the record is updated, the sub version goes up by one from the stored
        ' value (3 becomes 4), the creation time is kept, and the state becomes InputDone. For a
        ' new id the record starts at main version 0 and sub version 1 in state None. In both
        ' cases titleSub and postDate are written blank.
        If tnews.FindData Then
            nnews.newsId = newsId
            nnews.titleMain = titleMain
            nnews.titleSub = titleSub
            nnews.newsContent = newsContent
            nnews.updateTime = nowTimeStr()
            nnews.writerNote = writerNote
            nnews.postDate = postDate
            nnews.versionSub = tnews.versionSub + 1
            ' Word count is the number of characters in the content, spaces and line breaks
            ' included.
            nnews.wordCount = newsContent.Length
            nnews.uploadState = newsState.InputDone
            nnews.createTime = tnews.createTime

            isSuccess = nnews.Update
        Else
            nnews.newsId = newsId
            nnews.titleMain = titleMain
            nnews.titleSub = titleSub
            nnews.newsContent = newsContent
            nnews.createTime = nowTimeStr()
            nnews.updateTime = nnews.createTime
            nnews.writerNote = writerNote
            nnews.postDate = postDate
            ' Main version 0 keeps the title editable, because newsUpdate makes it read-only only
            ' when versionMain is above 0.
            nnews.versionMain = 0
            nnews.versionSub = 1
            nnews.wordCount = newsContent.Length
            nnews.imgCount = 0
            nnews.uploadTime = ""
            nnews.uploadState = newsState.None
            isSuccess = nnews.AddNew
        End If

        ' After a successful save the article counts as clean, so save and cancel go off and
        ' posting, adding pictures, paging and deleting come on.
        If isSuccess Then
            btPost.Enabled = True
            btImageAdd.Enabled = True
            btSave.Enabled = False
            btCancel.Enabled = False

            btNewsNext.Enabled = True
            btNewsPrev.Enabled = True
            btDel.Enabled = True

            txtCreateDate.Text = Str2Time(nnews.createTime)
            txtUpdate.Text = Str2Time(nnews.updateTime)
            txtVersionSub.Text = nnews.versionSub
            txtUploadState.Text = nnews.uploadState
            txtStateName.Text = state2name(nnews.uploadState)

            ' Replaced by a news object for the saved id, and later text checks compare with it.
            nowNewsData = New news(newsId)
        Else
            MsgBox("無資料被新增或修改")
        End If
    End Sub

    Public Sub BindTextChangedEvent()
        ' These handlers are attached in code rather than with Handles, so text set before the
        ' first call triggers no check. As in BindTextKeyDownEvent, they are taken off first.
        RemoveHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
    End Sub

    ''' <summary>
    ''' Runs on every change to the three article boxes and decides if the article is dirty. Any box
    ''' that differs from nowNewsData turns on save and cancel and turns off paging, posting and
    ''' deleting. Other handlers read btSave.Enabled as the unsaved flag: paging refuses to move and
    ''' the form refuses to close while it is on.
    ''' </summary>
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs)
        If nowNewsData Is Nothing Then
            Exit Sub
        End If

        Dim IsTextChanged As Boolean = False
        If nowNewsData.titleMain <> txtTitleMain.Text Then
            IsTextChanged = True
        End If

        If nowNewsData.writerNote <> txtNote.Text Then
            IsTextChanged = True
        End If

        If nowNewsData.newsContent <> txtContent.Text Then
            IsTextChanged = True
        End If

        If IsTextChanged Then
            btSave.Enabled = True
            btCancel.Enabled = True
            btNewsNext.Enabled = False
            btNewsPrev.Enabled = False
            btPost.Enabled = False
            btDel.Enabled = False
        Else
            btSave.Enabled = False
            btCancel.Enabled = False
            ' Back at the stored text, an unsaved article still can't be paged, posted or deleted,
            ' and posting follows newsUpdate's rule.
            Dim savePath_NewsIdUnpack As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)
            ' For an article that is not found (a new one never saved), paging and deleting stay
            ' off even after its text is typed back to match the baseline.
            btNewsNext.Enabled = nowNewsData.FindData
            btNewsPrev.Enabled = nowNewsData.FindData
            ' A found article in state None or InputDone can be posted. So can an article in any
            ' other state if its unpack folder holds at least one .jpg, for example an already
            ' uploaded article with pictures waiting.
            btPost.Enabled = nowNewsData.FindData AndAlso (nowNewsData.uploadState = newsState.None OrElse nowNewsData.uploadState = newsState.InputDone OrElse (System.IO.Directory.Exists(savePath_NewsIdUnpack) AndAlso System.IO.Directory.GetFiles(savePath_NewsIdUnpack, "*.jpg").Count > 0))
            btDel.Enabled = nowNewsData.FindData
        End If

        ' Shows the character count with group separators, so 12345 characters display as 12,345.
        txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
    End Sub

    ''' <summary>
    ''' Needs two confirmations. Putting back the stored text raises TextChanged, which already
    ''' resets the buttons. Posting and deleting are then forced off whatever TextChanged chose.
    ''' </summary>
    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        If AskBox("是否確定放棄修改內容", btCancel) = MsgBoxResult.Yes Then
            If AskBox("再次確定放棄修改內容", btCancel) = MsgBoxResult.Yes Then
                txtTitleMain.Text = nowNewsData.titleMain
                txtContent.Text = nowNewsData.newsContent
                txtNote.Text = nowNewsData.writerNote
                txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
                btSave.Enabled = False
                btCancel.Enabled = False

                btPost.Enabled = False
                btDel.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs two confirmations. It looks the article up by the shown id, stamps a delete time, and
    ''' closes the form only when both the lookup and Delete succeed.
    ''' </summary>
    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click
        If AskBox("是否確定刪除此篇新聞稿", CType(sender, Button)) = MsgBoxResult.Yes Then
            If AskBox("再次確定刪除此篇新聞稿?", CType(sender, Button)) = MsgBoxResult.Yes Then
                Dim deleteNews As New news(txtNewsId.Text)
                deleteNews.DeleteTime = nowTimeStr()

                If deleteNews.FindData = False Then
                    MsgBox("查無此文稿編號")
                ElseIf deleteNews.Delete = False Then
                    MsgBox("無資料被刪除")
                Else
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub btNewsNext_Click(sender As Object, e As EventArgs) Handles btNewsNext.Click
        ' Paging is refused while article edits are unsaved, so the typed text is never
        ' overwritten by another article.
        If btSave.Enabled Then
            Exit Sub
        End If

        Dim currentId As Integer = Me.txtNewsId.Text
        ' Asks for the next number, for example D006 after D005 where D is the six-digit day
        ' prefix newsAdd uses. If no article has that id, newsUpdate returns False and the form
        ' stays on the current article.
        newsUpdate(currentId + 1)
    End Sub

    Private Sub btNewsPrev_Click(sender As Object, e As EventArgs) Handles btNewsPrev.Click
        If btSave.Enabled Then
            Exit Sub
        End If

        Dim currentId As Integer = Me.txtNewsId.Text
        ' Id 1 cannot go lower. From D001, the first id newsAdd hands out for a day, the request
        ' is D000, which newsAdd never creates, so newsUpdate finds nothing and nothing changes.
        If currentId = 1 Then
            Exit Sub
        End If

        newsUpdate(currentId - 1)
    End Sub

    Private Sub btImageAdd_Click(sender As Object, e As EventArgs) Handles btImageAdd.Click
        If ofSelectImages.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim userData As New userInfo
            Dim savePath As String = userData.savePath

            Dim tNewsId As String = txtNewsId.Text
            Dim savePath_News As String = String.Format("{0}\{1}", savePath, newsId2Path(txtNewsId.Text))
            Dim savePath_NewsUnpack As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)

            If Not System.IO.Directory.Exists(savePath_News) Then
                System.IO.Directory.CreateDirectory(savePath_News)
            End If

            If Not System.IO.Directory.Exists(savePath_NewsUnpack) Then
                System.IO.Directory.CreateDirectory(savePath_NewsUnpack)
            End If

            ' Holds the first new row so ApplyImage can show it. It stays -1 if no record could be
            ' added.
            Dim gvIndex As Integer = -1

            For Each pictureName As String In ofSelectImages.FileNames
                Dim tImg As New newsImage

                tImg.newsId = Me.txtNewsId.Text
                tImg.imgDesc = ""
                tImg.imgCreateTime = nowTimeStr()
                tImg.imgUpdateTime = tImg.imgCreateTime
                tImg.imgDeleteTime = ""
                ' The id must be fetched before ObjName, because GetIPTCObjName builds the name
                ' from characters of the id.
                tImg.imgId = tImg.getNextId
                tImg.ObjName = GetIPTCObjName(tImg.imgId)
                tImg.imgNote = ""
                If tImg.AddNew Then
                    Dim fileName As String = String.Format("{0}.jpg", tImg.ObjName)
                    Dim savePath_NewsPicture As String = String.Format("{0}\{1}", savePath_News, fileName)
                    FileCopy(pictureName, savePath_NewsPicture)
                    Dim savePath_NewsUnpackPicture As String = String.Format("{0}\{1}", savePath_NewsUnpack, fileName)
                    FileCopy(pictureName, savePath_NewsUnpackPicture)
                    ' The picked source file is also renamed in its own folder to the same
                    ' ObjName.jpg name.
                    My.Computer.FileSystem.RenameFile(pictureName, fileName)

                    Dim n As Integer = gvImageList.Rows.Add()
                    If gvIndex < 0 Then
                        gvIndex = n
                    End If
                    ' Cell 0 holds the picture loaded from the article-folder copy and cell 1
                    ' holds the image id. ApplyImage reads both back.
                    gvImageList.Rows(n).Cells(0).Value = Image.FromFile(savePath_NewsPicture)
                    gvImageList.Rows(n).Cells(1).Value = tImg.imgId
                End If
            Next

            ' The count written to the article comes from getImageCount for the article, not from
            ' the number of files picked.
            Dim imgData As New newsImage
            imgData.newsId = txtNewsId.Text
            Dim articleData As New news
            articleData.newsId = txtNewsId.Text
            articleData.imgCount = imgData.getImageCount
            articleData.UpdateImageCount()

            If gvIndex > -1 Then
                ApplyImage(gvIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double-click shows the picture of the clicked row.
    ''' </summary>
    Private Sub gvImageList_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gvImageList.CellMouseDoubleClick
        Dim idx As Integer = e.RowIndex
        ApplyImage(idx)
    End Sub

    Private Sub btPrev_Click(sender As Object, e As EventArgs) Handles btPrev.Click
        ' Reads the current row from the first selected cell, moves one row up and never goes
        ' below row 0.
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        idx -= 1

        If idx <= 0 Then
            idx = 0
        End If

        ApplyImage(idx)
    End Sub

    Private Sub btNext_Click(sender As Object, e As EventArgs) Handles btNext.Click
        ' Moves one row down, never past the last row. With 5 rows, row 4 stays at 4.
        Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
        idx += 1

        If idx >= gvImageList.RowCount Then
            idx = gvImageList.RowCount - 1
        End If

        ApplyImage(idx)
    End Sub

    ''' <summary>
    ''' Fills the picture caption and headline boxes from GetIPTC. An empty caption gets the default
    ''' reporter text with the staff name, and Img_TextChanged does not count that default as an
    ''' edit.
    ''' </summary>
    Public Sub GetImageIPTC()
        Dim imgIPTC As ImageIPTC = GetIPTC()
        Me.txtImageDesc.Text = imgIPTC.Caption
        Me.txtImageTitle.Text = imgIPTC.Headline

        If txtImageDesc.Text = "" Then
            txtImageDesc.Text = String.Format("（記者{0}攝）", txtStaffName.Text)
        End If

        ' The grid is bound to this same object. SaveIPTC2Image reads SelectedObject back, so
        ' edits made in the grid are the ones saved.
        pgIPTC.SelectedObject = imgIPTC
    End Sub

    ''' <summary>
    ''' Shows grid row idx, which must be a valid row. It loads the record for the id in cell 1,
    ''' fills the picture boxes, loads the JPEG into aiImage for EXIF and IPTC, shows the cell-0
    ''' bitmap, switches to the image tabs, sets the navigation buttons and selects the row.
    ''' </summary>
    Public Sub ApplyImage(ByVal idx As Integer)
        Dim imgId As String = gvImageList.Rows(idx).Cells(1).Value
        Dim imgCopy As Bitmap = gvImageList.Rows(idx).Cells(0).Value
        ' Cleared before the boxes are filled, so the TextChanged events from filling them do not
        ' count a grid edit made on another picture.
        IsIPTCChanged = False
        nowImgData = New newsImage(imgId)

        If nowImgData.FindData() Then
            Me.txtImgId.Text = nowImgData.imgId
            Me.txtImageTitle.Text = nowImgData.imgTitle
            Me.txtImageDesc.Text = nowImgData.imgDesc
            Me.txtImageNote.Text = nowImgData.imgNote
            Me.txtImageCreateDate.Text = Str2Time(nowImgData.imgCreateTime)
            Me.txtImageUpdate.Text = Str2Time(nowImgData.imgUpdateTime)
            Me.txtImgObjName.Text = nowImgData.ObjName
        End If

        gvImageList.FirstDisplayedScrollingRowIndex = idx

        ' Looks for ObjName.jpg in the article folder first and falls back to imgId.jpg. If
        ' neither exists, the EXIF, IPTC and picture box are not refreshed.
        Dim imageFilenameObjName As String = String.Format("{0}\{1}\{2}.jpg", savePath, newsId2Path(txtNewsId.Text), nowImgData.ObjName)

        If Not System.IO.File.Exists(imageFilenameObjName) Then
            imageFilenameObjName = String.Format("{0}\{1}\{2}.jpg", savePath, newsId2Path(txtNewsId.Text), nowImgData.imgId)
        End If

        If System.IO.File.Exists(imageFilenameObjName) Then
            ' GetEXIF, GetIPTC, SetIPTC and SaveIPTC2Image all work on the picture loaded into
            ' aiImage, so it has to be loaded before they run.
            aiImage.LoadFromFile(imageFilenameObjName)
            pgEXIF.SelectedObject = GetEXIF()
            GetImageIPTC()

            ' Moving the IPTC tabs off index 0 also makes tcIPTC_SelectedIndexChanged select group
            ' tab 1.
            If tcIPTC.SelectedIndex = 0 Then
                tcIPTC.SelectedIndex = 1
            End If

            Me.pbImage.Image = imgCopy
        End If

        If tcGroup.SelectedIndex <> 1 Then
            tcGroup.SelectedIndex = 1
        End If

        ' Prev goes off on the first row and Next on the last, so with a single row both are off.
        btPrev.Enabled = True
        btNext.Enabled = True
        btRemoveImage.Enabled = True
        btImageCancel.Enabled = False
        btImageSave.Enabled = False

        If idx = 0 Then
            btPrev.Enabled = False
        End If

        If idx + 1 = gvImageList.RowCount Then
            btNext.Enabled = False
        End If

        If gvImageList.RowCount = 0 Then
            btRemoveImage.Enabled = False
        End If

        ' The prev, next, remove and image-cancel handlers read the current row from
        ' SelectedCells(0), so the shown row is selected here.
        gvImageList.Rows(idx).Selected = True
    End Sub

    ''' <summary>
    ''' Needs two confirmations. It marks the shown picture deleted with a timestamp, refreshes the
    ''' article's picture count, removes the selected grid row, and then shows a neighbouring row or
    ''' clears the image tab.
    ''' </summary>
    Private Sub btRemoveImage_Click(sender As Object, e As EventArgs) Handles btRemoveImage.Click
        If AskBox("是否確定移除圖片", CType(sender, Button)) = MsgBoxResult.Yes Then
            If AskBox("再次確定移除圖片", CType(sender, Button)) = MsgBoxResult.Yes Then
                Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex

                Dim DeleteImageData As New newsImage
                DeleteImageData.newsId = txtNewsId.Text
                ' The id comes from txtImgId, which is the picture last applied, while the row to
                ' remove comes from the selection.
                DeleteImageData.imgId = txtImgId.Text
                DeleteImageData.imgDeleteTime = nowTimeStr()

                ' If Delete fails, the grid and the count stay unchanged.
                If DeleteImageData.Delete = False Then
                    MsgBox("無資料被刪除")
                    Exit Sub
                End If

                Dim articleData As New news
                articleData.newsId = DeleteImageData.newsId
                articleData.imgCount = DeleteImageData.getImageCount
                articleData.UpdateImageCount()
                gvImageList.Rows.Remove(gvImageList.Rows(idx))

                Dim imgCount As Integer = gvImageList.RowCount

                ' With no pictures left, every picture field is cleared, the article tab is shown
                ' and nowImgData is set to Nothing so Img_TextChanged stops.
                If imgCount = 0 Then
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

                    pgIPTC.SelectedObject = New ImageIPTC()
                    pgEXIF.SelectedObject = New ImageEXIF
                    nowImgData = Nothing
                    Exit Sub
                Else
                    ' After removal the same index holds the next row. If the removed row was the
                    ' last, the new last row is shown. With 4 rows, removing index 1 shows index 1
                    ' (formerly 2), and removing index 3 shows index 2.
                    If idx + 1 < imgCount Then
                        ApplyImage(idx)
                    Else
                        ApplyImage(imgCount - 1)
                    End If

                    Exit Sub

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the picture record from the boxes. Only when that succeeds is the IPTC written into
    ''' the JPEG, the change flag cleared and nowImgData replaced, so later comparisons use the
    ''' saved values.
    ''' </summary>
    Private Sub btImageSave_Click(sender As Object, e As EventArgs) Handles btImageSave.Click
        Dim imgData As newsImage

        imgData = New newsImage

        imgData.newsId = txtNewsId.Text
        imgData.imgTitle = txtImageTitle.Text
        imgData.imgDesc = txtImageDesc.Text
        imgData.imgNote = txtImageNote.Text
        imgData.imgUpdateTime = nowTimeStr()
        imgData.imgId = txtImgId.Text
        imgData.ObjName = txtImgObjName.Text

        If imgData.Update Then
            SaveIPTC2Image()
            IsIPTCChanged = False
            nowImgData = imgData
            Me.txtImageUpdate.Text = Str2Time(imgData.imgUpdateTime)
            btRemoveImage.Enabled = True

            btImageCancel.Enabled = False
            btImageSave.Enabled = False

            btPrev.Enabled = True
            btNext.Enabled = True

            ' Saving a picture turns posting on whatever the article's upload state is.
            btPost.Enabled = True
        Else
            MsgBox("無資料被修改")
        End If
    End Sub

    ''' <summary>
    ''' Attaches the symbol-shortcut handler to the picture boxes, removing it first so it is never
    ''' attached twice.
    ''' </summary>
    Public Sub BindImageTextKeyDownEvent()
        RemoveHandler txtImageTitle.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtImageDesc.KeyDown, AddressOf TextBox_KeyDown
        RemoveHandler txtImageNote.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageTitle.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageDesc.KeyDown, AddressOf TextBox_KeyDown
        AddHandler txtImageNote.KeyDown, AddressOf TextBox_KeyDown
    End Sub

    ''' <summary>
    ''' Picture dirty check. Title, description and note are compared with nowImgData, and grid
    ''' edits count through IsIPTCChanged. While dirty, removing and moving between pictures are
    ''' off, so unsaved picture edits are not dropped.
    ''' </summary>
    Private Sub Img_TextChanged(sender As Object, e As EventArgs) Handles txtImageTitle.TextChanged, txtImageDesc.TextChanged, txtImageNote.TextChanged
        If nowImgData Is Nothing Then
            Exit Sub
        End If

        Dim IsImageChanged As Boolean = False

        If nowImgData.imgTitle <> txtImageTitle.Text Then
            IsImageChanged = True
        End If

        If nowImgData.imgDesc <> txtImageDesc.Text Then
            ' If the stored description is empty and GetImageIPTC filled in the reporter default
            ' with the staff name, the default alone does not turn on save.
            If txtImageDesc.Text <> String.Format("（記者{0}攝）", txtStaffName.Text) Then
                IsImageChanged = True
            End If
        End If

        If nowImgData.imgNote <> txtImageNote.Text Then
            IsImageChanged = True
        End If

        If IsIPTCChanged Then
            IsImageChanged = True
        End If

        If IsImageChanged Then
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
    ''' Needs two confirmations. It clears the grid-edit flag and puts back the stored title,
    ''' description, note and object name.
    ''' </summary>
    Private Sub btImageCancel_Click(sender As Object, e As EventArgs) Handles btImageCancel.Click
        If AskBox("是否確定放棄修改內容", CType(sender, Button)) = MsgBoxResult.Yes Then
            If AskBox("再次確定放棄修改內容", CType(sender, Button)) = MsgBoxResult.Yes Then
                IsIPTCChanged = False
                txtImageTitle.Text = nowImgData.imgTitle
                txtImageDesc.Text = nowImgData.imgDesc
                txtImageNote.Text = nowImgData.imgNote
                txtImgObjName.Text = nowImgData.ObjName
                ' As in ApplyImage, the IPTC caption and headline are shown before the buttons are
                ' reset.
                GetImageIPTC()

                btRemoveImage.Enabled = True
                btImageCancel.Enabled = False
                btImageSave.Enabled = False
                btPrev.Enabled = True
                btNext.Enabled = True

                ' As in ApplyImage, Prev goes off on the first row and Next on the last.
                Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex
                If idx = 0 Then
                    btPrev.Enabled = False
                End If

                If idx + 1 = gvImageList.RowCount Then
                    btNext.Enabled = False
                End If

                Exit Sub
            End If
        End If
    End Sub

#Region "EXIF / IPTC"

    ''' <summary>
    ''' Copies size and named EXIF tags of the picture loaded in aiImage into an ImageEXIF object
    ''' for the EXIF grid.
    ''' </summary>
    Public Function GetEXIF() As ImageEXIF
        With aiImage
            Dim EXIFInfo As New ImageEXIF
            EXIFInfo.Width = .ImageWidth
            EXIFInfo.Height = .ImageHeight

            EXIFInfo.Make = .ExifValueByName("make")
            EXIFInfo.Model = .ExifValueByName("model")
            EXIFInfo.Orientation = .ExifValueByName("orientation")
            EXIFInfo.Datetime = .ExifValueByName("datetime")
            EXIFInfo.Exposuretime = .ExifValueByName("exposuretime")
            EXIFInfo.Fnumber = .ExifValueByName("fnumber")
            EXIFInfo.Exposureprogram = .ExifValueByName("exposureprogram")
            EXIFInfo.IsoSpeedRatings = .ExifValueByName("isospeedratings")

            ' Resolution and PixelDimension are nested objects that are created before their
            ' fields are set.
            EXIFInfo.Resolution = New ResolutionType
            EXIFInfo.Resolution.X = .ExifValueByName("xresolution")
            EXIFInfo.Resolution.Y = .ExifValueByName("yresolution")
            EXIFInfo.Resolution.Unit = .ExifValueByName("resolutionunit")

            EXIFInfo.Datetimeoriginal = .ExifValueByName("datetimeoriginal")
            EXIFInfo.Exposurebiasvalue = .ExifValueByName("exposurebiasvalue")
            EXIFInfo.Maxaperturevalue = .ExifValueByName("maxaperturevalue")
            EXIFInfo.Meteringmode = .ExifValueByName("meteringmode")
            EXIFInfo.Lightsource = .ExifValueByName("lightsource")
            EXIFInfo.Exifversion = .ExifValueByName("exifversion")
            EXIFInfo.Software = .ExifValueByName("software")
            EXIFInfo.Focallength = .ExifValueByName("focallength")
            EXIFInfo.Flash = .ExifValueByName("flash")

            EXIFInfo.PixelDimension = New PixelDimensionType()
            EXIFInfo.PixelDimension.X = CInt(.ExifValueByName("pixelxdimension"))
            EXIFInfo.PixelDimension.Y = CInt(.ExifValueByName("pixelydimension"))

            Return EXIFInfo

        End With

    End Function

    ''' <summary>
    ''' The format places its arguments out of order: unit code, id characters 2 to 7, staff number,
    ''' machine number, id characters 8 to 10. With unit U, staff S, machine M and id 12345678901
    ''' this gives U-345678-S-M-901. An id shorter than 11 characters makes Substring throw.
    ''' </summary>
    Public Function GetIPTCObjName(ByVal imgId As String) As String
        Dim userData As New userInfo

        Return String.Format("{0}-{1}-{2}-{4}-{3}", _
                             userData.unitCode, _
                             imgId.Substring(2, 6), _
                             userData.staffNo, _
                             imgId.Substring(8, 3), _
                             userData.machineNo _
                            )
    End Function

    ''' <summary>
    ''' Takes the object shown in the IPTC grid, overwrites its caption and headline from the boxes,
    ''' and sets the object name to the ObjName box plus .jpg. It then stores the object, copies it
    ''' into aiImage, and writes the JPEG into the unpack folder under that name.
    ''' </summary>
    Public Sub SaveIPTC2Image()
        Dim userData As New userInfo
        Dim iptc As ImageIPTC = pgIPTC.SelectedObject

        iptc.Caption = txtImageDesc.Text
        iptc.Headline = txtImageTitle.Text

        ' An empty headline becomes the first 25 characters of the caption: a 30-character caption
        ' gives 25 characters and a 10-character caption is used whole. A headline longer than 25
        ' characters is cut to 25.
        If iptc.Headline = "" Then
            If iptc.Caption.Length >= 25 Then
                iptc.Headline = iptc.Caption.Substring(0, 25)
            Else
                iptc.Headline = iptc.Caption
            End If
        Else
            If iptc.Headline.Length > 25 Then
                iptc.Headline = iptc.Headline.Substring(0, 25)
            End If
        End If

        iptc.ObjectName = String.Format("{0}.jpg", txtImgObjName.Text)

        iptc.Save()
        SetIPTC(iptc)

        ' The folder comes from iptc.newsId, which GetIPTC set from the id box.
        Dim folderPath As String = String.Format("{0}\unpack\{1}", savePath, iptc.newsId)

        Dim filePath As String = String.Format("{0}\{1}", folderPath, iptc.ObjectName)

        If Not System.IO.Directory.Exists(folderPath) Then
            System.IO.Directory.CreateDirectory(folderPath)
        End If

        ' Any file already at that path is deleted before aiImage writes the new one.
        If System.IO.File.Exists(filePath) Then
            System.IO.File.Delete(filePath)
        End If

        aiImage.SaveToFile(filePath)
    End Sub

    ''' <summary>
    ''' Copies each IPTC field and the JPEG quality onto aiImage. The keyword list is cleared before
    ''' the keywords are added again, so old keywords do not build up.
    ''' </summary>
    Public Sub SetIPTC(ByVal iptc As ImageIPTC)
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
            .JPEGQuality = iptc.JPEGQuality

            .FFO_KeywordsClear()
            ' This reverses the comma join in GetIPTC. Empty parts add no keyword, so an empty
            ' Keywords string adds none. Items are not trimmed.
            Dim txtKeywords() As String = iptc.Keywords.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For Each k As String In txtKeywords
                .FFO_KeywordsAdd(k)
            Next
        End With
    End Sub

    ''' <summary>
    ''' If IPTC stored for this image id and news id can be loaded, it is returned as it is and no
    ''' defaults are applied. Otherwise the fields are read from the picture in aiImage, and empty
    ''' ones get defaults from the staff name and unit code.
    ''' </summary>
    Public Function GetIPTC() As ImageIPTC
        With aiImage
            Dim userData As New userInfo
            Dim IPTCInfo As New ImageIPTC
            IPTCInfo.imgId = txtImgId.Text
            IPTCInfo.newsId = txtNewsId.Text

            If IPTCInfo.Load = True Then
                Return IPTCInfo
            End If

            IPTCInfo.SpecialInstructions = .FFO_SpecialInstructions
            IPTCInfo.Caption = .FFO_Caption
            IPTCInfo.Headline = .FFO_Headline
            IPTCInfo.Category.Value = .FFO_Category
            IPTCInfo.Author = .FFO_Author
            IPTCInfo.Byline = .FFO_Byline
            IPTCInfo.ObjectName = .FFO_ObjectName
            IPTCInfo.CaptionWriter = .FFO_CaptionWriter
            IPTCInfo.DateCreated = .FFO_DateCreated
            IPTCInfo.CopyrightNotice = .FFO_CopyrightNotice
            IPTCInfo.CountryName = .FFO_CountryName
            IPTCInfo.City = .FFO_City
            IPTCInfo.OriginatingProgram = .FFO_OriginatingProgram
            IPTCInfo.BylineTitle = .FFO_BylineTitle
            IPTCInfo.Source = .FFO_Source
            IPTCInfo.CopyrightFlag = .FFO_CopyrightFlag
            IPTCInfo.Credit = .FFO_Credit
            IPTCInfo.JPEGQuality = .JPEGQuality

            ' Keywords are joined with commas, so a, b, c become "a,b,c". A keyword that contains
            ' a comma comes back as two keywords through SetIPTC.
            Dim keywordsCount As Integer = .FFO_KeywordsCount
            Dim keywordsTxt As String = ""
            If keywordsCount > 0 Then

                For i As Integer = 0 To keywordsCount - 1
                    If keywordsTxt = "" Then
                        keywordsTxt = String.Format("{0}", .FFO_Keywords(i))
                    Else
                        keywordsTxt &= String.Format(",{0}", .FFO_Keywords(i))
                    End If
                Next
            End If

            IPTCInfo.Keywords = keywordsTxt

            ' newsArea provides the unit's full name and city that are used in the Credit and City
            ' defaults.
            Dim na As New newsArea

            If IPTCInfo.Author = "" Then
                IPTCInfo.Author = txtStaffName.Text
            End If

            If IPTCInfo.Byline = "" Then
                IPTCInfo.Byline = txtStaffName.Text
            End If

            If IPTCInfo.CaptionWriter = "" Then
                IPTCInfo.CaptionWriter = txtStaffName.Text
            End If

            If IPTCInfo.Credit = "" Then
                ' The default credit has the form unit code, unit full name, staff name, joined by
                ' underscores.
                IPTCInfo.Credit = String.Format("{0}_{1}_{2}", userData.unitCode, na.codeFullName(userData.unitCode), txtStaffName.Text) ' defaultCredit
            End If

            If IPTCInfo.CountryName = "" Then
                IPTCInfo.CountryName = "台灣" 'defaultCountryName
            End If

            If IPTCInfo.City = "" Then
                IPTCInfo.City = na.codeCity(userData.unitCode) ' defaultCity
            End If

            If IPTCInfo.BylineTitle = "" Then
                IPTCInfo.BylineTitle = "記者" ' defaultBylineTitle
            End If

            If IPTCInfo.Source = "" Then
                IPTCInfo.Source = "calrotix" ' defaultSource
                IPTCInfo.CopyRightOwner = YesNo.Yes
            End If

            Return IPTCInfo
        End With
    End Function

    ''' <summary>
    ''' A grid edit sets the flag and reruns the picture dirty check. Img_TextChanged does not use
    ''' its arguments, so passing Nothing is enough.
    ''' </summary>
    Private Sub pgIPTC_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles pgIPTC.PropertyValueChanged
        IsIPTCChanged = True
        Img_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Closing is refused only while article edits are unsaved. Unsaved picture edits do not block
    ''' it.
    ''' </summary>
    Private Sub fmNewsEditv3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If btSave.Enabled = True Then
            MsgBox("新聞稿尚未儲存, 請先儲存資料或放棄修改")
            e.Cancel = True
        End If
    End Sub

    Private Sub fmNewsEditv3_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form only when no article edits are pending.
        If e.KeyCode = Keys.Escape And btSave.Enabled = False Then
            Me.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sets the minimum size to the designer size, then loads the save folder, staff fields and
    ''' font size from userInfo. The Scroll handler is called because setting Value does not raise
    ''' Scroll.
    ''' </summary>
    Public Sub New()

        ' 這個呼叫是 Windows Form 設計工具所需的。
        InitializeComponent()
        Me.MinimumSize = Me.Size
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定

        Dim userData As New userInfo
        savePath = userData.savePath
        Me.txtStaffId.Text = userData.staffNo
        Me.txtStaffName.Text = userData.staffName

        Me.tbFontSize.Value = userData.fontSize
        tbFontSize_Scroll(tbFontSize, New EventArgs)
    End Sub

#Region "Add News Article"
    ''' <summary>
    ''' Starts a new unsaved article. It uses an empty news object as the baseline, picks the next
    ''' id for today, prefills the content with a dateline, and then attaches the handlers.
    ''' </summary>
    Public Sub newsAdd()
        nowNewsData = New news()
        Me.Text = "編寫新聞稿-(新增未儲存)"
        txtTitleMain.Focus()

        ' The day prefix is year Mod 100 followed by a two-digit month and a two-digit day.
        Dim nowDate As String = String.Format("{0}{1:00}{2:00}", DateAndTime.Now.Year Mod 100, DateAndTime.Now.Month, DateAndTime.Now.Day)

        ' Finds the highest id in today's inclusive block, prefix followed by 000 through 999.
        Dim sqlTxt As String = String.Format("SELECT top(1) newsId FROM News WHERE newsId between {0}000 and {0}999 ORDER BY newsId DESC", nowDate)

        Dim sqlLastNewsId As String = getOne(sqlTxt)
        ' With no article yet today, the id is the prefix followed by 001. Otherwise it is one
        ' more than the highest, so D042 becomes D043.
        If sqlLastNewsId = "" Then
            txtNewsId.Text = String.Format("{0}{1:000}", nowDate, 1)
        Else
            txtNewsId.Text = CInt(sqlLastNewsId) + 1
        End If

        ' An unsaved new article cannot be paged.
        btNewsNext.Enabled = False
        btNewsPrev.Enabled = False
        Dim userData As New userInfo

        ' The dateline is stored in the baseline and the box alike, so it does not count as an
        ' edit. The text handlers are attached only afterwards, so filling the box runs no check.
        nowNewsData.newsContent = String.Format("〔記者{0}／{1}報導〕", userData.staffName, getArea.codeCity(userData.unitCode))
        txtContent.Text = nowNewsData.newsContent

        BindTextChangedEvent()
        BindTextKeyDownEvent()
        BindImageTextKeyDownEvent()
    End Sub
#End Region

#Region "is for News Article"

    ''' <summary>
    ''' Loads an article into the form and returns False without changing anything when the id is
    ''' not found. Otherwise it fills the article fields, sets the buttons and the post rule,
    ''' rebuilds the picture grid and shows the first picture, and attaches the handlers again.
    ''' </summary>
    Public Function newsUpdate(ByVal _newsId As Integer) As Boolean
        ' An id that is not found leaves the shown article and its data as they are.
        Dim found As New news(_newsId)

        If found.FindData = False Then
            Return False
        End If
        ' The baseline is replaced before the boxes are filled, so TextChanged events fired while
        ' filling find no differences.
        nowNewsData = found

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

        txtWordCount.Text = nowNewsData.wordCount
        Me.Text = String.Format("編寫新聞稿-{0}", txtTitleMain.Text)
        txtContent.Focus()

        ' The title is locked once the main version is above 0. btPost_Click raises that version
        ' when it sends.
        txtTitleMain.ReadOnly = nowNewsData.versionMain > 0

        btDel.Enabled = True
        btCancel.Enabled = False
        btSave.Enabled = False

        btNewsNext.Enabled = True
        btNewsPrev.Enabled = True

        btImageAdd.Enabled = True

        Dim userData As New userInfo
        Dim savePath As String = userData.savePath

        ' By state alone, posting is allowed for None and InputDone. The folder check below can
        ' still turn it on.
        Select Case nowNewsData.uploadState
            Case newsState.None, newsState.InputDone
                btPost.Enabled = True

            Case Else
                btPost.Enabled = False
        End Select

        Dim savePath_NewsIdUnpack As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)

        ' With no unpack folder, or no .jpg in it, the choice based on state stands. With at least
        ' one .jpg, posting is on and an Uploaded_No_Image article gets a different state label.
        If Not System.IO.Directory.Exists(savePath_NewsIdUnpack) Then
        ElseIf System.IO.Directory.GetFiles(savePath_NewsIdUnpack, "*.jpg").Count = 0 Then
        Else
            If nowNewsData.uploadState = newsState.Uploaded_No_Image Then
                txtStateName.Text = "有圖未傳"
            End If

            btPost.Enabled = True
        End If

        Dim imgPath As String = String.Format("{0}\{1}\", savePath, newsId2Path(txtNewsId.Text))

        Dim imgData As ADOTable = nowNewsData.getImageData
        ' The old rows are cleared first so no picture of the previous article stays in the grid.
        gvImageList.Rows.Clear()
        If imgData.FindData = True Then
            Dim firstRowIndex As Integer = -1

            For Each Row As ADORow In imgData.Rows
                Dim img As New newsImage(Row)
                ' Each row uses ObjName.jpg and falls back to imgId.jpg. A missing file leaves the
                ' thumbnail empty, but the id is still listed.
                Dim imageFilename As String = String.Format("{0}\{1}.jpg", imgPath, img.ObjName)
                If Not System.IO.File.Exists(imageFilename) Then
                    imageFilename = String.Format("{0}\{1}.jpg", imgPath, img.imgId)
                End If
                Dim newGVIndex As Integer = gvImageList.Rows.Add()
                If firstRowIndex < 0 Then
                    firstRowIndex = newGVIndex
                End If

                If System.IO.File.Exists(imageFilename) Then
                    gvImageList.Rows(newGVIndex).Cells(0).Value = Image.FromFile(imageFilename)
                End If

                gvImageList.Rows(newGVIndex).Cells(1).Value = img.imgId
            Next

            ' ApplyImage switches to the image tabs, so the article tabs are selected again right
            ' after it.
            ApplyImage(firstRowIndex)
            tcGroup.SelectedIndex = 0
            tcIPTC.SelectedIndex = 0
        Else
            ' As when the last image is removed, nothing of the previous article's image stays.
            nowImgData = Nothing
            txtImgId.Text = ""
            txtImageTitle.Text = ""
            txtImageDesc.Text = ""
            txtImageNote.Text = ""
            txtImageCreateDate.Text = ""
            txtImageUpdate.Text = ""
            txtImgObjName.Text = ""
            btImageCancel.Enabled = False
            btImageSave.Enabled = False
            btRemoveImage.Enabled = False
            btPrev.Enabled = False
            btNext.Enabled = False
            pbImage.Image = Nothing
            pgIPTC.SelectedObject = New ImageIPTC()
            pgEXIF.SelectedObject = New ImageEXIF
        End If

        BindTextChangedEvent()
        BindTextKeyDownEvent()
        BindImageTextKeyDownEvent()

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Keeps the two tab sets in step: group tab 1 goes with IPTC tab 1, and group tab 0 with IPTC
    ''' tab 0. Setting a tab that is already selected raises no change, so the two handlers do not
    ''' keep calling each other.
    ''' </summary>
    Private Sub tcGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcGroup.SelectedIndexChanged
        If tcGroup.SelectedIndex = 1 Then
            tcIPTC.SelectedIndex = 1
        ElseIf tcGroup.SelectedIndex = 0 Then
            tcIPTC.SelectedIndex = 0
        End If
    End Sub

    Private Sub tcIPTC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcIPTC.SelectedIndexChanged
        ' Any IPTC tab past the first forces the image group tab.
        If tcIPTC.SelectedIndex >= 1 Then
            tcGroup.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Raised after a post with the article id, the main version before it was raised, and the
    ''' chosen send type.
    ''' </summary>
    Public Event Send(ByVal newsId As Integer, ByVal version As Integer, ByVal sendType As sendType)

    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim tb As TextBox = DirectCast(sender, TextBox)

        ' A press of the Alt key on its own is marked handled.
        If e.KeyCode = Keys.Menu Then '按下Menu
            e.Handled = True
            Exit Sub
        End If

        If e.Alt Then
            Dim symbolList As String = "，。、：「」"
            ' Keys.D1 to Keys.D6 are the top-row digit keys 1 to 6. Numpad digits have other key
            ' codes and insert nothing.
            If e.KeyCode >= Keys.D1 And e.KeyCode <= Keys.D6 Then

                ' The key value runs from 1 to 6, and Mid counts from 1, so Alt+1 gives the first
                ' symbol and Alt+6 the last.
                Dim key As Integer = e.KeyCode - Keys.D0
                tb.Paste(Mid(symbolList, key, 1))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Posts the article shown. It records the current main version, writes info.xml into the
    ''' unpack folder for the chosen send type, raises the version and sets the upload time and
    ''' state, sends, raises Send, and reloads the article.
    ''' </summary>
    Private Sub btPost_Click(sender As Object, e As EventArgs) Handles btPost.Click
        Dim newsId As Integer = Me.txtNewsId.Text
        Dim sNewsId As String = newsId

        Dim nn As New news(newsId)
        Dim lastVersion As Integer = nn.versionMain '版本號

        Dim userData As New userInfo
        Dim savePath As String = userData.savePath

        Dim savePath_NewsIdUnpack As String = String.Format("{0}\unpack\{1}", savePath, txtNewsId.Text)

        '建立暫存資料夾
        If Not System.IO.Directory.Exists(savePath_NewsIdUnpack) Then
            System.IO.Directory.CreateDirectory(savePath_NewsIdUnpack)
        End If

        Dim sendType As sendType = sendType.SendAll
        Dim msgRst As DialogResult = DialogResult.OK
        ' The send-type dialog appears only when the unpack folder holds a .jpg. Otherwise
        ' everything is sent.
        If System.IO.Directory.GetFiles(savePath_NewsIdUnpack, "*.jpg").Count > 0 Then
            msgRst = fmSendType.ShowDialog()
        End If

        ' Yes sends text only, No sends pictures only, and OK sends everything. Any other result,
        ' such as Cancel, stops before any file is written.
        Select Case msgRst
            Case Windows.Forms.DialogResult.Yes
                sendType = sendType.SendTextOnly  '僅傳送文字
            Case Windows.Forms.DialogResult.No
                sendType = sendType.SendImageOnly '僅傳送圖片
            Case Windows.Forms.DialogResult.OK
                sendType = sendType.SendAll       '傳送全部
            Case Else
                Exit Sub
        End Select

        Dim xmlPath As String = String.Format("{0}\info.xml", savePath_NewsIdUnpack)

        ' The old file is deleted because OpenOrCreate does not truncate, so a longer old file
        ' would leave bytes past the new content.
        If System.IO.File.Exists(xmlPath) Then
            System.IO.File.Delete(xmlPath)
        End If

        Using sw As New System.IO.FileStream(xmlPath, IO.FileMode.OpenOrCreate)
            ' Encoding.UTF8 writes a byte order mark at the start of the file.
            Using tw As New System.IO.StreamWriter(sw, System.Text.Encoding.UTF8)
                tw.Write(nn.getXMLContent(sendType))
                tw.Flush()
            End Using
        End Using

        With nn
            .versionMain += 1
            .uploadTime = nowTimeStr()
            .uploadState = newsState.Uploaded

            .Send()

            ' The event gets the version read before the increment, so the first post reports 0
            ' while the record moves to 1.
            RaiseEvent Send(newsId, lastVersion, sendType)
        End With
        ' The article is shown again as the post left it, and posting follows newsUpdate's rule.
        newsUpdate(newsId)
    End Sub

    Private Sub fmNewsEditv3_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtTitleMain.Size = Me.GetNewSize(New Size(340, 66))
        txtImageNote.Size = Me.GetNewSize(New Size(197, 179))
        ' The object name box can change only through code, from ApplyImage and image cancel.
        Me.txtImgObjName.ReadOnly = True
    End Sub

End Class
