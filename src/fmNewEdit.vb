' Edits one news article, its images and its attachments in a three-tab window. Each of the three
' is held in a current-record field (nowNewsData, nowImgData, nowAttData), and the TextChanged
' handlers compare that field with the boxes to switch the save, cancel, paging, post and delete
' buttons on and off. A caller opens the form with newsAdd, which proposes the next id of the day,
' or with newsUpdate, which loads a stored article with its image and attachment lists; both end
' by binding the article TextChanged handlers. Images and attachments are written to the database
' first and then copied into the user's save folder under their new ids. btPost writes info.xml
' there, marks the article uploaded and raises Send, and Resize stretches and moves every control
' from the layout recorded at Load through ObjResize.
Imports System.IO

Public Class fmNewEdit
    Inherits fmBase
    ''' <summary>
    ''' Back colour of each text box and of btSave as it was on first focus, keyed by control name,
    ''' so LostFocus can undo the pink highlight; an entry is written once and never replaced.
    ''' </summary>
    Private objColor As New Dictionary(Of String, System.Drawing.Color)
    ''' <summary>
    ''' Size and location of the form, its direct controls and the controls on the three tab pages
    ''' as they were at Load, keyed by control name; Resize always works from these, so control
    ''' names must be unique across all of them or Add throws on the duplicate.
    ''' </summary>
    Private objSize As New Dictionary(Of String, ObjResize)()
    ''' <summary>
    ''' Stored state of the shown article: the article boxes count as changed when they differ from
    ''' it, and btCancel restores from it.
    ''' </summary>
    Private nowNewsData As news
    ''' <summary>
    ''' Image record shown on the image tab, or Nothing when none is shown; Img_TextChanged ignores
    ''' edits while it is Nothing.
    ''' </summary>
    Private nowImgData As newsImage
    ''' <summary>
    ''' Attachment record shown on the attachment tab, or Nothing when none is shown;
    ''' att_TextChanged ignores edits while it is Nothing.
    ''' </summary>
    Private nowAttData As newsAttach


    ''' <summary>
    ''' Closing is refused while btSave is enabled, which TextBox_TextChanged keeps equal to "the
    ''' article boxes differ from nowNewsData".
    ''' </summary>
    Private Sub fmNewEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If btSave.Enabled Then
            MsgBox("新聞稿尚未儲存, 請先儲存資料或放棄修改")
            e.Cancel = True
            Return
        End If
    End Sub
    Private Sub fmNewEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes only when there are no unsaved article edits, the same condition
        ' FormClosing checks, so this close never runs into its warning.
        If e.KeyCode = Keys.Escape And btSave.Enabled = False Then
            Me.Close()
        End If
    End Sub

    Private Sub fmNewEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Entries are taken before anything can be resized, so they hold the designed layout;
        ' Resize reads the form entry back as objSize("fmNewEdit"), so this works only while the
        ' form's Name is fmNewEdit.
        objSize.Add(Me.Name, New ObjResize(Me.Size, Me.Location))
        ' With the starting size as the minimum, the growth computed in Resize cannot go below
        ' zero in normal use; it is clamped there as well.
        Me.MinimumSize = Me.Size
        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In Me.Controls
            objSize.Add(ctrl.Name, (New ObjResize(ctrl.Size, ctrl.Location)))
        Next
        For Each ctrl In tcGroup.TabPages("tpNews").Controls
            objSize.Add(ctrl.Name, (New ObjResize(ctrl.Size, ctrl.Location)))
        Next
        For Each ctrl In tcGroup.TabPages("tpImage").Controls
            objSize.Add(ctrl.Name, (New ObjResize(ctrl.Size, ctrl.Location)))
        Next
        For Each ctrl In tcGroup.TabPages("tpFiles").Controls
            objSize.Add(ctrl.Name, (New ObjResize(ctrl.Size, ctrl.Location)))
        Next
        ' Staff id, staff name and the font size step below all come from a fresh userInfo.
        Dim u As New userInfo
        txtStaffId.Text = u.staffNo
        txtStaffName.Text = u.staffName


        '設定大小 
        tbFontSize.Value = u.fontSize
        ' Setting Value from code does not raise the TrackBar's Scroll event, so the handler is
        ' called directly to apply the saved font size.
        tbFontSize_Scroll(tbFontSize, New EventArgs)
    End Sub

    ''' <summary>
    ''' Prepares the form for an article not yet stored: an empty nowNewsData, a post date of
    ''' tomorrow and a proposed id; the database row is only created when btSave_Click finds no row
    ''' with that id.
    ''' </summary>
    Public Sub newsAdd()
        Dim dStr, strMaxNewsId As String
        nowNewsData = New news()
        Me.Text = "編寫新聞稿-(新增未儲存)"
        txtTitleMain.Focus()
        dtPostDate.Value = Now.AddDays(1)

        ' Day prefix built from year Mod 100, a two-digit month and a two-digit day; the ids for
        ' that day are the prefix followed by three digits.
        dStr = String.Format("{0}{1:00}{2:00}", Now.Year Mod 100, Now.Month, Now.Day)
        ' Example: for prefix P the query looks at P000 to P999; no row gives P001, and a highest
        ' id of P041 gives P042. The id is only proposed here and nothing is written.
        strMaxNewsId = getOne(String.Format("SELECT top(1) newsId FROM News WHERE newsId between {0}000 and {0}999 ORDER BY newsId DESC", dStr))
        If strMaxNewsId = "" Then
            txtNewsId.Text = String.Format("{0}{1:000}", dStr, 1)
        Else
            txtNewsId.Text = CStr(CInt(strMaxNewsId) + 1)
        End If
        ' Paging is off because the proposed id has no stored article yet.
        btNewsNext.Enabled = False
        btNewsPrev.Enabled = False

        Dim u As New userInfo
        ' The dateline template goes into nowNewsData as well as the box, so an untouched template
        ' does not count as an unsaved change.
        nowNewsData.newsContent = String.Format("〔記者{0}／{1}報導〕", u.staffName, getArea.codeName(u.unitCode))
        txtContent.Text = nowNewsData.newsContent

        BindTextChangedEvent()
    End Sub

    ''' <summary>
    ''' Loads the article with the given id into all three tabs and returns True; when no such
    ''' article is found it returns False and leaves the form as it was. nowNewsData, nowImgData and
    ''' nowAttData are each replaced before their boxes are filled, so the TextChanged handlers that
    ''' fire during filling see no difference.
    ''' </summary>
    Public Function newsUpdate(ByVal _newsId As Integer) As Boolean
        Dim saveDir, imgFile As String
        Dim row As ADORow
        Dim found As New news(_newsId)
        If Not found.FindData Then Return False
        nowNewsData = found

        ' postDate is stored as yyyyMMdd, the same shape btSave_Click writes; a value in any other
        ' shape makes ParseExact throw.
        dtPostDate.Value = DateTime.ParseExact(nowNewsData.postDate, "yyyyMMdd", Nothing)
        txtNewsId.Text = nowNewsData.newsId
        txtTitleMain.Text = nowNewsData.titleMain
        txtTitleSub.Text = nowNewsData.titleSub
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
        txtTitleSub.Focus()
        '主標題不可更改 
        If nowNewsData.versionMain > 0 Then
            ' versionMain goes up by one with each post in btPost_Click, so once an article has
            ' been posted its main title is locked.
            txtTitleMain.Enabled = False
        Else
            txtTitleMain.Enabled = True
        End If

        btDel.Enabled = True

        ' A freshly loaded article has nothing unsaved, so save and cancel start off.
        btCancel.Enabled = False
        btSave.Enabled = False

        btNewsNext.Enabled = True
        btNewsPrev.Enabled = True
        ' Posting is allowed only from None and InputDone; an uploaded article waits for a new
        ' save, which sets InputDone.
        Select Case nowNewsData.uploadState
            Case newsState.None, newsState.InputDone
                btPost.Enabled = True
            Case Else
                btPost.Enabled = False
        End Select
        btImageAdd.Enabled = True
        btAttAdd.Enabled = True

        '載入圖片 
        Dim u As New userInfo
        ' Images sit under the user's save root, in a folder derived from the article id, with one
        ' file per image named by its imgId plus .jpg.
        Dim saveRoot As String = u.savePath
        saveDir = String.Format("{0}\{1}\", saveRoot, newsId2Path(txtNewsId.Text))

        Dim imgtb, atttb As ADOTable
        imgtb = nowNewsData.getImageData()
        gvImageList.Rows.Clear()
        If imgtb.FindData Then
            Dim firstImgIdx, tmpIdx As Integer
            firstImgIdx = -1
            For Each row In imgtb.Rows
                imgFile = String.Format("{0}\{1}.jpg", saveDir, row("imgId"))
                tmpIdx = gvImageList.Rows.Add()
                If firstImgIdx < 0 Then firstImgIdx = tmpIdx
                ' A row whose file is missing keeps an empty picture cell but still lists the id;
                ' Image.FromFile keeps the file open for as long as the image lives.
                If IO.File.Exists(imgFile) Then
                    gvImageList.Rows(tmpIdx).Cells(0).Value = Image.FromFile(imgFile)
                End If
                gvImageList.Rows(tmpIdx).Cells(1).Value = row("imgId")
            Next
            ApplyImage(firstImgIdx)
            ' ApplyImage switches to the image tab, so the article tab is selected again
            ' afterwards.
            tcGroup.SelectedIndex = 0
        Else
            ' As when the last image is removed, nothing of the previous article's image stays.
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
        End If

        atttb = nowNewsData.getAttatchData()
        gvAttList.Rows.Clear()
        If atttb.FindData Then
            Dim firstIdx, tmpIdx As Integer
            firstIdx = -1
            For Each row In atttb.Rows
                tmpIdx = gvAttList.Rows.Add()
                If firstIdx < 0 Then firstIdx = tmpIdx
                gvAttList.Rows(tmpIdx).Cells(0).Value = row("attName")
                gvAttList.Rows(tmpIdx).Cells(1).Value = row("attId")
            Next
            ' The first listed attachment is selected because ApplyAtt shows whichever grid row is
            ' selected.
            If firstIdx > -1 Then
                gvAttList.Rows(firstIdx).Selected = True
                ApplyAtt()
            End If
        Else
            ' As when the last attachment is removed, nothing of the previous article's stays.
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
        ' Binding is repeated on every load; the remove-then-add in BindTextChangedEvent keeps one
        ' handler per box.
        BindTextChangedEvent()

        Return True
    End Function

#Region "畫面變動"
    ''' <summary>
    ''' Recomputes the layout from the sizes stored at Load. The form's growth over its starting
    ''' size is added to the controls that stretch and is used to move the ones on the right or
    ''' lower edge. Example: a form 800 wide widened to 950 gives diffWidth 150, so txtTitleMain
    ''' becomes 150 wider and lbCreateDate moves 150 to the right.
    ''' </summary>
    Private Sub fmNewEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize can fire before Load has filled objSize; without this check the lookups below
        ' would throw.
        If objSize.Count = 0 Then Return

        Dim newSize As Size
        Dim diffWidth, diffHeight As Integer
        Dim sz As ObjResize
        sz = objSize("fmNewEdit")

        newSize = Me.Size
        diffWidth = newSize.Width - sz.Width
        diffHeight = newSize.Height - sz.Height

        ' A form smaller than its starting size would shrink controls below their designed size,
        ' so growth is clamped at zero.
        If diffWidth < 0 Then diffWidth = 0
        If diffHeight < 0 Then diffHeight = 0

        Me.Controls("gvImageList").Size = objSize("gvImageList").ResizeHeight(diffHeight)
        Me.Controls("tcGroup").Size = objSize("tcGroup").ResizeWH(diffWidth, diffHeight)

        Me.Controls("tbFontSize").Location = objSize("tbFontSize").ResizeTop(diffHeight)
        Me.Controls("lbFontSize").Location = objSize("lbFontSize").ResizeTop(diffHeight)


        ' Tab page controls are offset by how much tcGroup actually grew, not directly by the
        ' form's growth.
        Dim tabSize As Size = tcGroup.Size
        Dim tahW As Integer = tabSize.Width - objSize("tcGroup").Width
        Dim tahH As Integer = tabSize.Height - objSize("tcGroup").Height
        Dim tp As TabPage
        tp = tcGroup.TabPages("tpNews")
        tp.Controls("txtTitleMain").Size = objSize("txtTitleMain").ResizeWidth(tahW)
        tp.Controls("txtTitleSub").Size = objSize("txtTitleSub").ResizeWidth(tahW)
        tp.Controls("txtContent").Size = objSize("txtContent").ResizeWH(tahW, tahH)
        tp.Controls("txtNote").Size = objSize("txtNote").ResizeHeight(tahH)

        tp.Controls("lbCreateDate").Location = objSize("lbCreateDate").ResizeLeft(tahW)
        tp.Controls("txtCreateDate").Location = objSize("txtCreateDate").ResizeLeft(tahW)
        tp.Controls("lbUpdate").Location = objSize("lbUpdate").ResizeLeft(tahW)
        tp.Controls("txtUpdate").Location = objSize("txtUpdate").ResizeLeft(tahW)
        tp.Controls("lbNote").Location = objSize("lbNote").ResizeLeft(tahW)
        tp.Controls("txtNote").Location = objSize("txtNote").ResizeLeft(tahW)
        tp.Controls("lbVersion").Location = objSize("lbVersion").ResizeLeft(tahW)
        tp.Controls("txtVersionMain").Location = objSize("txtVersionMain").ResizeLeft(tahW)
        tp.Controls("txtVersionSub").Location = objSize("txtVersionSub").ResizeLeft(tahW)
        tp.Controls("lbUploadTime").Location = objSize("lbUploadTime").ResizeLeft(tahW)
        tp.Controls("lbUploadState").Location = objSize("lbUploadState").ResizeLeft(tahW)
        tp.Controls("lbWordCount").Location = objSize("lbWordCount").ResizeLeft(tahW)
        tp.Controls("txtWordCount").Location = objSize("txtWordCount").ResizeLeft(tahW)
        tp.Controls("txtUploadTime").Location = objSize("txtUploadTime").ResizeLeft(tahW)
        tp.Controls("txtUploadState").Location = objSize("txtUploadState").ResizeLeft(tahW)
        tp.Controls("txtStateName").Location = objSize("txtStateName").ResizeLeft(tahW)

        ' Buttons in the lower right follow both edges; ResizeTopLeft takes the vertical offset
        ' first, then the horizontal one.
        tp.Controls("btSave").Location = objSize("btSave").ResizeTopLeft(tahH, tahW)
        tp.Controls("btPost").Location = objSize("btPost").ResizeTopLeft(tahH, tahW)
        tp.Controls("btDel").Location = objSize("btDel").ResizeTopLeft(tahH, tahW)
        tp.Controls("btCancel").Location = objSize("btCancel").ResizeTopLeft(tahH, tahW)
        tp.Controls("lbSymbol").Location = objSize("lbSymbol").ResizeTop(tahH)

        tp = tcGroup.TabPages("tpImage")
        tp.Controls("pbImage").Size = objSize("pbImage").ResizeWH(tahW, tahH)
        tp.Controls("txtImageNote").Size = objSize("txtImageNote").ResizeHeight(tahH)
        tp.Controls("lbImgId").Location = objSize("lbImgId").ResizeLeft(tahW)
        tp.Controls("txtImgId").Location = objSize("txtImgId").ResizeLeft(tahW)
        tp.Controls("lbImageTitle").Location = objSize("lbImageTitle").ResizeLeft(tahW)
        tp.Controls("txtImageTitle").Location = objSize("txtImageTitle").ResizeLeft(tahW)
        tp.Controls("lbImageDesc").Location = objSize("lbImageDesc").ResizeLeft(tahW)
        tp.Controls("txtImageDesc").Location = objSize("txtImageDesc").ResizeLeft(tahW)
        tp.Controls("lbImageNote").Location = objSize("lbImageNote").ResizeLeft(tahW)
        tp.Controls("txtImageNote").Location = objSize("txtImageNote").ResizeLeft(tahW)
        tp.Controls("lbImageCreateDate").Location = objSize("lbImageCreateDate").ResizeTopLeft(tahH, tahW)
        tp.Controls("txtImageCreateDate").Location = objSize("txtImageCreateDate").ResizeTopLeft(tahH, tahW)
        tp.Controls("lbImageUpdate").Location = objSize("lbImageUpdate").ResizeTopLeft(tahH, tahW)
        tp.Controls("txtImageUpdate").Location = objSize("txtImageUpdate").ResizeTopLeft(tahH, tahW)
        tp.Controls("btImageSave").Location = objSize("btImageSave").ResizeTopLeft(tahH, tahW)
        tp.Controls("btRemoveImage").Location = objSize("btRemoveImage").ResizeTopLeft(tahH, tahW)
        tp.Controls("btImageCancel").Location = objSize("btImageCancel").ResizeTopLeft(tahH, tahW)
        ' The image paging buttons follow only the right edge.
        tp.Controls("btPrev").Location = objSize("btPrev").ResizeLeft(tahW)
        tp.Controls("btNext").Location = objSize("btNext").ResizeLeft(tahW)


        tp = tcGroup.TabPages("tpFiles")
        tp.Controls("txtAttDesc").Size = objSize("txtAttDesc").ResizeWH(tahW, tahH)
        tp.Controls("txtAttNote").Size = objSize("txtAttNote").ResizeWidth(tahW)
        tp.Controls("txtAttName").Size = objSize("txtAttName").ResizeWidth(tahW)
        tp.Controls("gvAttList").Size = objSize("gvAttList").ResizeHeight(tahH)

        tp.Controls("btAttSave").Location = objSize("btAttSave").ResizeTopLeft(tahH, tahW)
        tp.Controls("btAttCancel").Location = objSize("btAttCancel").ResizeTopLeft(tahH, tahW)

        ' Adding, deleting, the timestamps and the note row on the attachment tab move down only
        ' and stay on the left.
        tp.Controls("btAttAdd").Location = objSize("btAttAdd").ResizeTop(tahH)
        tp.Controls("btAttDel").Location = objSize("btAttDel").ResizeTop(tahH)

        tp.Controls("lbAttCreateTime").Location = objSize("lbAttCreateTime").ResizeTop(tahH)
        tp.Controls("txtAttCreateTime").Location = objSize("txtAttCreateTime").ResizeTop(tahH)

        tp.Controls("lbAttUpdateTime").Location = objSize("lbAttUpdateTime").ResizeTop(tahH)
        tp.Controls("txtAttUpdateTime").Location = objSize("txtAttUpdateTime").ResizeTop(tahH)

        tp.Controls("lbAttNote").Location = objSize("lbAttNote").ResizeTop(tahH)
        tp.Controls("txtAttNote").Location = objSize("txtAttNote").ResizeTop(tahH)

    End Sub
    Private Sub fmNewEdit_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim currentValue As Integer = tbFontSize.Value
        ' Each wheel event moves the size one step, whatever the size of Delta; the bounds checks
        ' keep Value inside the TrackBar range, since a value outside it would throw.
        If e.Delta < 0 Then
            If currentValue > tbFontSize.Minimum Then tbFontSize.Value -= 1
        Else
            If currentValue < tbFontSize.Maximum Then tbFontSize.Value += 1
        End If
        ' The handler is called directly for the same reason as in Load.
        tbFontSize_Scroll(tbFontSize, New EventArgs())
    End Sub
    Private Sub tbFontSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontSize.Scroll
        ' The point size is 9 plus the slider value, so a value of 3 gives 12 pt; one Font object
        ' is shared by every box set below.
        Dim newFont As New Font("", 9 + tbFontSize.Value)
        txtTitleMain.Font = newFont
        txtTitleSub.Font = newFont
        txtContent.Font = newFont
        txtNote.Font = newFont

        txtImageDesc.Font = newFont
        txtImageNote.Font = newFont

        txtAttNote.Font = newFont

    End Sub

    ''' <summary>
    ''' Highlights the focused box in pink. The first focus of each box records its own colour, so
    ''' later entries, which may find it pink, don't overwrite the original.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitleSub.Enter, txtTitleMain.Enter, txtContent.Enter, txtNote.Enter, txtImageDesc.Enter, txtImageTitle.Enter, txtImageNote.Enter, txtAttNote.Enter, txtAttDesc.Enter
        Dim tb As TextBox
        Dim key As String
        tb = DirectCast(sender, TextBox)
        key = tb.Name
        If Not objColor.ContainsKey(key) Then objColor.Add(key, tb.BackColor)
        tb.BackColor = Color.Pink
    End Sub
    ''' <summary>
    ''' Restores the colour saved by TextBox_Enter; a box that was never entered has no entry and is
    ''' left alone.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitleSub.LostFocus, txtTitleMain.LostFocus, txtContent.LostFocus, txtNote.LostFocus, txtImageDesc.LostFocus, txtImageTitle.LostFocus, txtImageNote.LostFocus, txtAttNote.LostFocus, txtAttDesc.LostFocus
        Dim tb As TextBox
        Dim key As String
        tb = DirectCast(sender, TextBox)
        key = tb.Name
        If objColor.ContainsKey(key) Then tb.BackColor = objColor(key)
    End Sub

    ''' <summary>
    ''' Same highlight scheme for btSave, sharing objColor with the text boxes; keys don't collide
    ''' because control names differ.
    ''' </summary>
    Private Sub Button_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Enter
        Dim bt As Button
        Dim key As String
        bt = DirectCast(sender, Button)
        key = bt.Name
        If Not objColor.ContainsKey(key) Then objColor.Add(key, bt.BackColor)
        bt.BackColor = Color.Pink
    End Sub
    Private Sub Button_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.LostFocus
        Dim bt As Button
        Dim key As String
        bt = DirectCast(sender, Button)
        key = bt.Name
        If objColor.ContainsKey(key) Then bt.BackColor = objColor(key)
    End Sub

    ''' <summary>
    ''' Alt+1..6 inserts the symbols listed in lbSymbol. Subtracting Keys.D0 from Keys.D1 gives the
    ''' 1-based index for Mid. Example: Alt+3 gives 3, which is "、".
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitleMain.KeyDown, txtTitleSub.KeyDown, txtContent.KeyDown, txtNote.KeyDown
        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim mySymbol As String
        Dim symbolIdx, cursorIdx As Integer
        If e.Alt Then
            ' Any Alt combination is marked handled, not only Alt+1 to Alt+6.
            e.Handled = True
            mySymbol = "，。、：「」"
            If e.KeyCode >= Keys.D1 And e.KeyCode <= Keys.D6 Then
                symbolIdx = (e.KeyCode - Keys.D0)
                cursorIdx = tb.SelectionStart
                ' The symbol goes in at the caret and a selection is not replaced. Setting Text
                ' fires TextChanged, so the save buttons react as they do for typed text.
                tb.Text = tb.Text.Insert(cursorIdx, Mid(mySymbol, symbolIdx, 1))
                ' Assigning Text moves the caret, so it is put back just after the inserted
                ' symbol.
                tb.SelectionStart = cursorIdx + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the article boxes to the database, updating the stored row when one exists with this
    ''' id and creating it otherwise, then shows the saved timestamps, version and state.
    ''' </summary>
    Private Sub btSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSave.Click
        Dim myId As Integer
        Dim titleMain, titleSub, nContent, nNote, postDate, updateTime As String
        ' Implicit conversion of the id box text to Integer.
        myId = txtNewsId.Text
        titleMain = txtTitleMain.Text
        titleSub = txtTitleSub.Text
        nContent = txtContent.Text
        nNote = txtNote.Text

        Dim d As Date = dtPostDate.Value
        ' yyyyMMdd, the shape newsUpdate parses back.
        postDate = String.Format("{0}{1:00}{2:00}", d.Year, d.Month, d.Day)


        If titleMain = "" Then
            MsgBox("主標題不得為空白")
            Return
        End If
        updateTime = NowTimeStr()
        Dim stateNews, editNews As news
        Dim isSuccess As Boolean

        stateNews = New news(myId)
        editNews = New news
        isSuccess = False
        ' Existing article: the minor version goes up by one, so a stored versionSub of 3 is saved
        ' as 4. The creation time is carried over, and the state becomes InputDone, which makes
        ' the article postable again.
        If stateNews.FindData Then
            editNews.newsId = myId
            editNews.titleMain = titleMain
            editNews.titleSub = titleSub
            editNews.newsContent = nContent
            editNews.updateTime = NowTimeStr()
            editNews.writerNote = nNote
            editNews.postDate = postDate
            editNews.versionSub = stateNews.versionSub + 1
            ' wordCount is the character count of the content, the same number TextBox_TextChanged
            ' shows.
            editNews.wordCount = nContent.Length
            editNews.uploadState = newsState.InputDone
            editNews.createTime = stateNews.createTime

            isSuccess = editNews.Update()
        Else
            ' New article: version 0 and 1, no images, no upload time, and state None.
            editNews.newsId = myId
            editNews.titleMain = titleMain
            editNews.titleSub = titleSub
            editNews.newsContent = nContent
            editNews.createTime = NowTimeStr()
            editNews.updateTime = editNews.createTime

            editNews.writerNote = nNote
            editNews.postDate = postDate
            editNews.versionMain = 0
            editNews.versionSub = 1
            editNews.wordCount = nContent.Length
            editNews.imgCount = 0
            editNews.uploadTime = ""
            editNews.uploadState = newsState.None

            isSuccess = editNews.AddNew()
        End If
        If isSuccess Then
            btPost.Enabled = True
            btImageAdd.Enabled = True
            btSave.Enabled = False
            btCancel.Enabled = False
            btNewsNext.Enabled = True
            btNewsPrev.Enabled = True
            btDel.Enabled = True
            btAttAdd.Enabled = True

            txtCreateDate.Text = Str2Time(editNews.createTime)
            txtUpdate.Text = Str2Time(editNews.updateTime)
            txtVersionSub.Text = editNews.versionSub
            txtUploadState.Text = editNews.uploadState
            txtStateName.Text = state2name(editNews.uploadState)
            ' nowNewsData is replaced with an object for the saved id; later change checks and
            ' btCancel compare against it.
            nowNewsData = New news(myId)

            Return
        End If
        ' Reached when neither Update nor AddNew reported success; the buttons keep their unsaved
        ' state so the edits can be saved again.
        MsgBox("無資料被新增或修改")
        Return
    End Sub
    ''' <summary>
    ''' AddHandler does not check for an existing subscription, so each handler is taken off first
    ''' and stays attached once however often an article is loaded.
    ''' </summary>
    Public Sub BindTextChangedEvent()
        RemoveHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtTitleMain.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtTitleSub.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtTitleSub.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtNote.TextChanged, AddressOf TextBox_TextChanged
        RemoveHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
        AddHandler txtContent.TextChanged, AddressOf TextBox_TextChanged
    End Sub
    ''' <summary>
    ''' Recomputes the article buttons by comparing all four boxes with nowNewsData, so undoing an
    ''' edit by hand turns save and cancel off again.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Ignored until newsAdd or newsUpdate has set a current article.
        If nowNewsData Is Nothing Then Return
        Dim hasChanged As Boolean = False
        If nowNewsData.titleMain <> txtTitleMain.Text Then hasChanged = True
        If nowNewsData.titleSub <> txtTitleSub.Text Then hasChanged = True
        If nowNewsData.writerNote <> txtNote.Text Then hasChanged = True
        If nowNewsData.newsContent <> txtContent.Text Then hasChanged = True
        If hasChanged Then
            btSave.Enabled = True
            btCancel.Enabled = True

            ' While edits are unsaved, paging, posting and deleting are off; paging would replace
            ' the boxes with another article.
            btNewsNext.Enabled = False
            btNewsPrev.Enabled = False
            btPost.Enabled = False
            btDel.Enabled = False
        Else
            btSave.Enabled = False
            btCancel.Enabled = False

            ' Back at the stored text, an unsaved article still can't be paged, posted or deleted,
            ' and posting is allowed only for -1 and 1, as newsUpdate sets it.
            btNewsNext.Enabled = nowNewsData.FindData
            btNewsPrev.Enabled = nowNewsData.FindData

            btPost.Enabled = nowNewsData.FindData AndAlso (nowNewsData.uploadState = newsState.None OrElse nowNewsData.uploadState = newsState.InputDone)
            btDel.Enabled = nowNewsData.FindData
        End If
        ' Shown with thousands separators, so 12345 characters appear as 12,345.
        txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
    End Sub


    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Two confirmations, then the boxes are reset to nowNewsData; each reset fires
        ' TextChanged, which finds no difference and recomputes paging, posting and deleting.
        If AskBox("是否確定放棄修改內容", btCancel) = MsgBoxResult.Yes Then
            If AskBox("再次確定放棄修改內容", btCancel) = MsgBoxResult.Yes Then
                txtTitleMain.Text = nowNewsData.titleMain
                txtTitleSub.Text = nowNewsData.titleSub
                txtContent.Text = nowNewsData.newsContent
                txtNote.Text = nowNewsData.writerNote
                txtWordCount.Text = String.Format("{0:#,0}", txtContent.Text.Length)
                btSave.Enabled = False
                btCancel.Enabled = False

            End If
        End If

    End Sub
    ''' <summary>
    ''' Deletes the article after two confirmations and closes the form. btDel is off while edits
    ''' are unsaved, so btSave is off here and FormClosing lets the close through.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        Dim myNews As NewsEdit.news
        If AskBox("是否確定刪除此篇新聞稿", btDel) = vbYes Then
            If AskBox("再次確定刪除此篇新聞稿?", btDel) = vbYes Then
                myNews = New NewsEdit.news(txtNewsId.Text)
                myNews.DeleteTime = NowTimeStr()

                ' An id with no stored article is reported, and the form stays open.
                If Not myNews.FindData Then
                    MsgBox("查無此文稿編號")
                    Return
                End If
                If Not myNews.Delete Then
                    MsgBox("無資料被刪除")
                    Return
                End If

                Me.Close()
                Return
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the article with the next id. Ids are grouped by day (see newsAdd), so at the last id
    ''' of a day newsUpdate finds nothing, returns False and the form stays on the current article.
    ''' </summary>
    Private Sub btNewsNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewsNext.Click
        Dim _newsId As Integer

        ' Ignored while edits are unsaved, the same rule that disables the button.
        If btSave.Enabled Then Return
        _newsId = txtNewsId.Text
        newsUpdate(_newsId + 1)
        Return

    End Sub
    Private Sub btNewsPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewsPrev.Click
        Dim _newsId As Integer
        If btSave.Enabled Then Return

        _newsId = txtNewsId.Text
        ' There is no article before id 1; other missing ids are left to newsUpdate, which returns
        ' False.
        If _newsId = 1 Then Return
        newsUpdate(_newsId - 1)
        Return

    End Sub
#End Region
#Region "圖片管理"
    ''' <summary>
    ''' For each chosen file a database row is added first; only when AddNew succeeds is the file
    ''' copied as imgId plus .jpg into the article folder and listed. The article's image count is
    ''' then set from getImageCount and stored, and the first newly listed image is shown.
    ''' </summary>
    Private Sub btImageAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btImageAdd.Click
        If ofSelectImages.ShowDialog() = DialogResult.OK Then
            Dim idx As Integer
            Dim strNid, saveRoot, saveDir, imgFile As String
            Dim _nowImgData As newsImage
            Dim u As New userInfo
            saveRoot = u.savePath
            strNid = txtNewsId.Text
            saveDir = String.Format("{0}\{1}", saveRoot, newsId2Path(txtNewsId.Text))

            If Not Directory.Exists(saveDir) Then
                Directory.CreateDirectory(saveDir)
            End If
            idx = -1
            Dim newFilePath, imgId As String
            For Each imgFile In ofSelectImages.FileNames
                _nowImgData = New newsImage()
                _nowImgData.newsId = txtNewsId.Text
                _nowImgData.imgDesc = ""
                ' The source path is kept as the image note.
                _nowImgData.imgNote = imgFile
                _nowImgData.imgCreateTime = NowTimeStr()
                _nowImgData.imgUpdateTime = _nowImgData.imgCreateTime
                _nowImgData.imgDeleteTime = ""
                ' The id is taken before AddNew and names the copied file, whatever the source
                ' file's extension.
                _nowImgData.imgId = _nowImgData.getNextId

                If _nowImgData.AddNew Then
                    imgId = _nowImgData.imgId
                    newFilePath = String.Format("{0}\{1}.jpg", saveDir, imgId)
                    FileCopy(imgFile, newFilePath)
                    Dim nridx As Integer = gvImageList.Rows.Add()
                    If idx < 0 Then idx = nridx
                    gvImageList.Rows(nridx).Cells(0).Value = Image.FromFile(newFilePath)
                    gvImageList.Rows(nridx).Cells(1).Value = _nowImgData.imgId
                End If

            Next

            '更新圖片數量
            Dim _newsImageData As New newsImage
            _newsImageData.newsId = txtNewsId.Text
            Dim _newsData As New news
            _newsData.newsId = txtNewsId.Text
            ' imgCount is read through getImageCount for this newsId and written with
            ' UpdateImageCount, after all files have been handled.
            _newsData.imgCount = _newsImageData.getImageCount()
            _newsData.UpdateImageCount()

            ' idx stays -1 when no file was added, and then the shown image is left as it was.
            If idx > -1 Then
                ApplyImage(idx)
            End If
        End If
    End Sub
    Private Sub gvImageList_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gvImageList.CellMouseDoubleClick
        Dim idx As Integer = e.RowIndex

        ApplyImage(idx)
    End Sub
    ''' <summary>
    ''' Steps to the row above the selected cell's row, stopping at row 0.
    ''' </summary>
    Private Sub btPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrev.Click
        Dim idx As Integer
        idx = gvImageList.SelectedCells(0).RowIndex
        idx = idx - 1
        If idx <= 0 Then idx = 0
        ApplyImage(idx)
    End Sub
    ''' <summary>
    ''' Steps down and stops at the last row; with 5 rows, Next on row 4 stays on row 4.
    ''' </summary>
    Private Sub btNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNext.Click
        Dim idx As Integer
        idx = gvImageList.SelectedCells(0).RowIndex
        idx = idx + 1
        If idx >= gvImageList.RowCount Then idx = gvImageList.RowCount - 1
        ApplyImage(idx)
    End Sub
    ''' <summary>
    ''' Shows row idx of gvImageList: its picture, and the stored image record for the id in its
    ''' second cell, then switches to the image tab. nowImgData is replaced before the boxes are
    ''' filled, so Img_TextChanged sees no change; the buttons are then set from the row's position.
    ''' </summary>
    Public Sub ApplyImage(ByVal idx As Integer)
        Dim imgId As String
        Dim bp As Bitmap
        gvImageList.FirstDisplayedScrollingRowIndex = idx

        ' Cell 0 is Nothing when the image file was missing at load, which clears the picture box.
        bp = DirectCast(gvImageList.Rows(idx).Cells(0).Value, Bitmap)
        pbImage.Image = bp

        imgId = gvImageList.Rows(idx).Cells(1).Value

        nowImgData = New newsImage(imgId)

        ' If the record is not found, the boxes keep the previous image's values.
        If nowImgData.FindData Then
            txtImgId.Text = nowImgData.imgId
            txtImageTitle.Text = nowImgData.imgTitle
            txtImageDesc.Text = nowImgData.imgDesc
            txtImageNote.Text = nowImgData.imgNote
            txtImageCreateDate.Text = Str2Time(nowImgData.imgCreateTime)
            txtImageUpdate.Text = Str2Time(nowImgData.imgUpdateTime)
        End If
        If tcGroup.SelectedIndex <> 1 Then tcGroup.SelectedIndex = 1
        btPrev.Enabled = True
        btNext.Enabled = True
        btRemoveImage.Enabled = True
        btImageCancel.Enabled = False
        btImageSave.Enabled = False

        ' Example: with 3 rows, idx 0 turns Prev off and idx 2 turns Next off; with a single row,
        ' both are off.
        If idx = 0 Then btPrev.Enabled = False
        If idx + 1 = gvImageList.RowCount Then btNext.Enabled = False
        If gvImageList.RowCount = 0 Then btRemoveImage.Enabled = False
        ' btPrev, btNext, btRemoveImage and btImageCancel read the position back from the grid
        ' selection.
        gvImageList.Rows(idx).Selected = True
    End Sub
    ''' <summary>
    ''' After two confirmations, deletes the image shown in the boxes (by txtNewsId and txtImgId),
    ''' stores the article's new image count, drops the selected grid row and shows a neighbour.
    ''' </summary>
    Private Sub btRemoveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRemoveImage.Click
        If AskBox("是否確定移除圖片", btRemoveImage) = vbYes Then
            If AskBox("再次確定移除圖片", btRemoveImage) = vbYes Then
                Dim idx As Integer = gvImageList.SelectedCells(0).RowIndex

                Dim _nowData As newsImage
                Dim _nowNewsData As news

                _nowData = New newsImage
                _nowData.newsId = txtNewsId.Text
                _nowData.imgId = txtImgId.Text
                _nowData.imgDeleteTime = NowTimeStr()
                If Not _nowData.Delete Then
                    MsgBox("無資料被刪除")
                    Return
                End If

                _nowNewsData = New news
                _nowNewsData.newsId = _nowData.newsId
                _nowNewsData.imgCount = _nowData.getImageCount()
                _nowNewsData.UpdateImageCount()

                ' The grid row is removed only after the database delete succeeded, so a failed
                ' delete leaves the list unchanged.
                gvImageList.Rows.Remove(gvImageList.Rows(idx))
                Dim rowCount As Integer = gvImageList.RowCount
                If rowCount = 0 Then
                    ' The boxes are cleared while nowImgData still holds the removed image, so
                    ' Img_TextChanged switches save and cancel on; the lines below switch them off
                    ' again.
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
                    nowImgData = Nothing
                    Return
                End If

                ' The removed row's index now holds the next row. Example: with 4 rows, removing
                ' row 1 leaves 3 and shows the former row 2 at index 1; removing row 3 shows the
                ' new last row, index 2.
                If idx + 1 < rowCount Then
                    ApplyImage(idx)
                Else
                    idx = rowCount - 1
                    ApplyImage(idx)
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' A new object is built from the boxes; once saved, it is what later edits are compared with.
    ''' </summary>
    Private Sub btImageSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImageSave.Click
        Dim _data As New newsImage

        _data.newsId = txtNewsId.Text
        _data.imgTitle = txtImageTitle.Text
        _data.imgDesc = txtImageDesc.Text
        _data.imgNote = txtImageNote.Text
        _data.imgUpdateTime = NowTimeStr()
        _data.imgId = txtImgId.Text
        If _data.Update Then
            nowImgData = _data
            txtImageUpdate.Text = Str2Time(_data.imgUpdateTime)

            btRemoveImage.Enabled = True
            btImageCancel.Enabled = False
            btImageSave.Enabled = False

            btPrev.Enabled = True
            btNext.Enabled = True

        Else
            MsgBox("無資料被修改")
        End If

    End Sub
    ''' <summary>
    ''' While the title, description or note differ from nowImgData, removing and paging are off, so
    ''' an edit can't be left unsaved by moving to another image.
    ''' </summary>
    Private Sub Img_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageDesc.TextChanged, txtImageNote.TextChanged, txtImageTitle.TextChanged
        If nowImgData Is Nothing Then Return

        Dim hasChanged As Boolean
        hasChanged = False

        If nowImgData.imgTitle <> txtImageTitle.Text Then hasChanged = True
        If nowImgData.imgDesc <> txtImageDesc.Text Then hasChanged = True
        If nowImgData.imgNote <> txtImageNote.Text Then hasChanged = True

        If hasChanged Then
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

    Private Sub btImageCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImageCancel.Click
        Dim idx As Integer
        If AskBox("是否確定放棄修改內容", btImageCancel) = MsgBoxResult.Yes Then
            If AskBox("再次確定放棄修改內容", btImageCancel) = MsgBoxResult.Yes Then
                ' Restoring the boxes fires Img_TextChanged, which enables both paging buttons;
                ' the lines below then limit them by the selected row's position.
                txtImageTitle.Text = nowImgData.imgTitle
                txtImageDesc.Text = nowImgData.imgDesc
                txtImageNote.Text = nowImgData.imgNote

                btRemoveImage.Enabled = True
                btImageCancel.Enabled = False
                btImageSave.Enabled = False

                btPrev.Enabled = True
                btNext.Enabled = True

                idx = gvImageList.SelectedCells(0).RowIndex
                If idx = 0 Then btPrev.Enabled = False
                If idx + 1 = gvImageList.RowCount Then btNext.Enabled = False
            End If
        End If


    End Sub
#End Region
#Region "附件管理"
    ''' <summary>
    ''' Only the description and note are compared; while either differs from nowAttData, adding and
    ''' deleting are off.
    ''' </summary>
    Private Sub att_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAttDesc.TextChanged, txtAttNote.TextChanged
        If nowAttData Is Nothing Then Return
        Dim hasChanged As Boolean

        hasChanged = False
        If nowAttData.attNote <> txtAttNote.Text Then hasChanged = True
        If nowAttData.attDesc <> txtAttDesc.Text Then hasChanged = True

        If hasChanged Then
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
    ''' Uses the same file dialog as images. Each chosen file gets a database row first; on success
    ''' it is copied as attId plus .bin into the article folder and listed by file name, and the
    ''' first new entry is selected and shown.
    ''' </summary>
    Private Sub btAttAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAttAdd.Click
        If ofSelectImages.ShowDialog() = DialogResult.OK Then
            Dim saveDir, saveFile, strNid As String
            Dim idx As Integer
            Dim u As New userInfo
            Dim saveRoot As String = u.savePath

            strNid = txtNewsId.Text
            saveDir = String.Format("{0}\{1}", saveRoot, newsId2Path(txtNewsId.Text))

            If Not Directory.Exists(saveDir) Then
                Directory.CreateDirectory(saveDir)
            End If
            idx = -1
            Dim _data As newsAttach
            Dim newFilePath, attId As String
            Dim fInfo As FileInfo
            For Each saveFile In ofSelectImages.FileNames
                fInfo = New FileInfo(saveFile)
                _data = New newsAttach()
                _data.newsId = txtNewsId.Text
                ' attName is the file name with its extension but without the folder; attNote
                ' keeps the full source path.
                _data.attName = fInfo.Name
                _data.attNote = saveFile
                _data.attCreateTime = NowTimeStr()
                _data.attUpdateTime = _data.attCreateTime
                _data.attId = _data.getNextId

                If _data.addNew Then
                    attId = _data.attId
                    newFilePath = String.Format("{0}\{1}.bin", saveDir, attId)
                    FileCopy(saveFile, newFilePath)
                    Dim nridx As Integer = gvAttList.Rows.Add()
                    If idx < 0 Then idx = nridx
                    gvAttList.Rows(nridx).Cells(0).Value = _data.attName
                    gvAttList.Rows(nridx).Cells(1).Value = _data.attId
                End If
            Next
            If idx > -1 Then
                gvAttList.Rows(idx).Selected = True
                ApplyAtt()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the attachment held in nowAttData, then removes the selected grid row and shows a
    ''' neighbour by the same index rule as btRemoveImage_Click.
    ''' </summary>
    Private Sub btAttDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAttDel.Click
        If AskBox("是否確定移除附件", btAttDel) = vbYes Then
            If AskBox("再次確定移除附件", btAttDel) = vbYes Then
                Dim idx As Integer


                nowAttData.attDeleteTime = NowTimeStr()
                If Not nowAttData.Delete Then
                    MsgBox("無資料被刪除")
                    Return
                End If

                idx = gvAttList.SelectedCells(0).RowIndex

                gvAttList.Rows.Remove(gvAttList.Rows(idx))
                Dim rowCount As Integer = gvAttList.RowCount
                If rowCount = 0 Then
                    ' Clearing happens while nowAttData still holds the deleted attachment, so
                    ' att_TextChanged may switch save and cancel on; they are set off below before
                    ' nowAttData is cleared.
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
                    Return
                End If
                If idx + 1 < rowCount Then
                    gvAttList.Rows(idx).Selected = True
                    ApplyAtt()
                Else
                    idx = rowCount - 1
                    gvAttList.Rows(idx).Selected = True
                    ApplyAtt()
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The buttons are reset first, then the boxes; the restore fires att_TextChanged, which finds
    ''' no difference and sets the same states.
    ''' </summary>
    Private Sub btAttCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAttCancel.Click
        If AskBox("是否確定放棄修改內容", btAttCancel) = vbYes Then
            If AskBox("再次確定放棄修改內容", btAttCancel) = vbYes Then
                btAttAdd.Enabled = True
                btAttDel.Enabled = True
                btAttCancel.Enabled = False
                btAttSave.Enabled = False

                txtAttDesc.Text = nowAttData.attDesc
                txtAttNote.Text = nowAttData.attNote
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the stored attachment by the id in txtAttId, then writes the description and note from
    ''' the boxes with a new update time. On success the buttons go back to the unchanged state; a
    ''' missing id stops with a message before anything is written.
    ''' </summary>
    Private Sub btAttSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAttSave.Click
        Dim _data As newsAttach
        Dim attId As String

        attId = txtAttId.Text
        _data = New newsAttach(attId)
        If Not _data.FindData Then
            MsgBox("查無資料可修改")
            Return
        End If

        _data.attId = attId
        _data.newsId = txtNewsId.Text
        _data.attDesc = txtAttDesc.Text
        _data.attNote = txtAttNote.Text
        _data.attUpdateTime = NowTimeStr()

        If _data.Update Then
            btAttAdd.Enabled = True
            btAttDel.Enabled = True
            btAttCancel.Enabled = False
            btAttSave.Enabled = False
        Else
            MsgBox("無資料被修改")
        End If

    End Sub

    Private Sub gvAttList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gvAttList.MouseClick
        ' Any click in the grid reloads the first selected row, even a click outside the rows.
        ApplyAtt()
    End Sub

    ''' <summary>
    ''' Loads the attachment whose id is in the second cell of the first selected grid row.
    ''' nowAttData is replaced before the boxes are filled, so att_TextChanged sees no change; when
    ''' the record is not found, every attachment button goes off and the boxes keep their previous
    ''' values.
    ''' </summary>
    Public Sub ApplyAtt()
        Dim attId As String
        ' With no row selected, the shown attachment is kept as it is.
        If gvAttList.SelectedRows.Count = 0 Then
            Return
        End If
        attId = gvAttList.SelectedRows(0).Cells(1).Value
        nowAttData = New newsAttach(attId)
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
    '發稿
    Public Event Send(ByVal newsId As Integer, ByVal version As Integer)

    ''' <summary>
    ''' Writes the article's XML to info.xml in its folder, then raises the main version, stamps the
    ''' upload time, sets the state to Uploaded, sends the article and raises Send. Finally it
    ''' reloads the article, so the title locks and btPost goes off.
    ''' </summary>
    Private Sub btPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPost.Click
        Dim strNid, saveRoot, saveDir, xmlFile As String
        Dim newsId, versionMain As Integer
        Dim _nowNewsData As news
        newsId = txtNewsId.Text
        strNid = newsId
        _nowNewsData = New news(newsId)

        versionMain = _nowNewsData.versionMain

        Dim u As New userInfo
        saveRoot = u.savePath
        saveDir = String.Format("{0}\{1}", saveRoot, newsId2Path(txtNewsId.Text))


        If Not Directory.Exists(saveDir) Then
            Directory.CreateDirectory(saveDir)
        End If
        xmlFile = String.Format("{0}\info.xml", saveDir)

        ' FileMode.OpenOrCreate does not truncate, so an older, longer file would keep its tail;
        ' deleting it first leaves only the new content.
        If File.Exists(xmlFile) Then
            File.Delete(xmlFile)
        End If
        Using fs As New FileStream(xmlFile, FileMode.OpenOrCreate)
            ' Encoding.UTF8 writes a byte order mark at the start of the file.
            Using sw As New StreamWriter(fs, System.Text.Encoding.UTF8)
                sw.Write(_nowNewsData.getXMLContent())
                sw.Flush()
            End Using
        End Using
        With _nowNewsData
            .versionMain += 1
            .uploadTime = NowTimeStr()
            .uploadState = newsState.Uploaded
            .Send()
            ' The event carries versionMain as read before the increment: a stored version 2 is
            ' sent as 3, while Send reports 2.
            RaiseEvent Send(newsId, versionMain)
        End With
        ' The article is shown again as posted, so posting again waits for a new save.
        newsUpdate(newsId)
    End Sub
#Region "class"
    ''' <summary>
    ''' Holds one control's size and location from Load. Each method returns a new Size or Point
    ''' made of the stored value plus the given offsets and never changes the stored one, so every
    ''' Resize starts again from the designed layout and offsets don't add up over repeated resizes.
    ''' </summary>
    Public Class ObjResize
        Private _size As Size
        Private _point As Point
        Public ReadOnly Property Width() As Integer
            Get
                Return _size.Width
            End Get
        End Property
        Public ReadOnly Property Height() As Integer
            Get
                Return _size.Height
            End Get
        End Property
        Public ReadOnly Property X() As Integer
            Get
                Return _point.X
            End Get
        End Property
        Public ReadOnly Property Y() As Integer
            Get
                Return _point.Y
            End Get
        End Property

        Public Sub New(ByVal s As Size, ByVal p As Point)
            _size = s
            _point = p
        End Sub

        Public Function ResizeTop(ByVal top As Integer) As Point
            Dim rsPoint As New Point(_point.X, _point.Y + top)
            Return rsPoint
        End Function
        ''' <summary>
        ''' The parameter order is the vertical offset first, then the horizontal one, the reverse
        ''' of Point's X and Y.
        ''' </summary>
        Public Function ResizeTopLeft(ByVal top As Integer, ByVal left As Integer) As Point
            Dim rsPoint As New Point(_point.X + left, _point.Y + top)
            Return rsPoint
        End Function
        Public Function ResizeLeft(ByVal left As Integer) As Point
            Dim rsPoint As New Point(_point.X + left, _point.Y)
            Return rsPoint
        End Function

        Public Function ResizeWidth(ByVal w As Integer) As Size
            Dim rs As New Size(_size.Width + w, _size.Height)
            Return rs
        End Function
        ''' <summary>
        ''' Example: a stored 300 by 200 with w 150 and h 40 gives 450 by 240.
        ''' </summary>
        Public Function ResizeWH(ByVal w As Integer, ByVal h As Integer) As Size
            Dim rs As New Size(_size.Width + w, _size.Height + h)
            Return rs
        End Function
        Public Function ResizeHeight(ByVal h As Integer) As Size
            Dim rs As New Size(_size.Width, _size.Height + h)
            Return rs
        End Function
    End Class
#End Region


End Class
