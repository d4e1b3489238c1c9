''' <summary>
''' Drives the article editor fmNewsEditv2, the category picker fmCategory and the photo tool fmTest
''' as a user would: it sets control text and clicks buttons, then checks the form's controls, the
''' database rows and the files under the profile's workspace. Each test starts from the fresh
''' database and folder that DbTest builds. Many tests begin with NewArticle, which stores a profile
''' and saves a new article once; AddPhoto and AddAttachment then attach files through the editor's
''' own add buttons. The checks cover ids and derived names, the IPTC and special-instruction
''' encodings, the restore done by Cancel after a save, and what paging between articles, photos or
''' attachments carries over.
''' </summary>
Public Class EditorTests
    Inherits DbTest

    ''' <summary>A new article in the editor as fmList opens it, typed and saved.</summary>
    Private Function NewArticle(title As String) As fmNewsEditv2
        ' The profile must exist before the editor opens. The byline "〔記者王小明／台北報導〕" in the saved
        ' content comes from its staffName, and the photo object name comes from its unitCode and
        ' staffNo.
        AddProfile()
        Dim f As New fmNewsEditv2
        f.newsAdd()
        f.Show()
        f.txtTitleMain.Text = title
        ' The text is appended rather than set, so the byline that newsAdd puts in the body stays
        ' in front of 內文.
        f.txtContent.Text &= "內文"
        ' This is the article's first save. Afterwards btSave stays disabled until the text
        ' changes again.
        f.btSave.PerformClick()
        Return f
    End Function

    Private Function AddPhoto(f As fmNewsEditv2, tagged As Boolean) As String
        ' Each call writes the photo anew under a fixed name in the test folder. Three plain
        ' photos in a row therefore share one source path, and imgNote records that path.
        ChooseFile(MakePhoto(Path.Combine(Folder, If(tagged, "tagged.jpg", "plain.jpg")), tagged))
        f.btImageAdd.PerformClick()
        ' The id is read from the editor's photo fields, which show the new photo right after the
        ' add.
        Return f.txtImgId.Text
    End Function

    Private Function AddAttachment(f As fmNewsEditv2) As String
        Dim doc = Path.Combine(Folder, "資料.txt")
        File.WriteAllText(doc, "附件")
        f.tcGroup.SelectedTab = f.tpFiles
        ChooseFile(doc)
        f.btAttAdd.PerformClick()
        Return f.txtAttId.Text
    End Function

    <Fact>
    Public Sub ArticleIsSavedReloadedAndPaged()
        Dim newsId As Integer
        Using f = NewArticle("第一則")
            newsId = f.txtNewsId.Text
            ' Article ids are yyMMdd followed by a three-digit count, so the first article in a
            ' fresh database ends in 001, nine digits in all.
            Assert.Equal(Now.ToString("yyMMdd") & "001", f.txtNewsId.Text)
            Assert.False(f.btSave.Enabled)
            f.txtContent.Text &= "補充"
            ' Any edit after a save turns Save back on.
            Assert.True(f.btSave.Enabled)
            f.btSave.PerformClick()
            ' Two saves leave the sub-version at 2.
            Assert.Equal("2", f.txtVersionSub.Text)
        End Using
        Dim saved As New news(newsId)
        Assert.Equal("第一則", saved.titleMain)
        Assert.Equal("〔記者王小明／台北報導〕內文補充", saved.newsContent)
        ' A saved but unposted article is stored as InputDone, which the reopened editor shows as
        ' 修改未傳.
        Assert.Equal(newsState.InputDone, CType(saved.uploadState, newsState))
        ' A second row with the next id gives paging a newer article to move to.
        AddNews(newsId + 1, "第二則")

        Using f As New fmNewsEditv2
            Assert.True(f.newsUpdate(newsId))
            f.Show()
            Assert.Equal("修改未傳", f.txtStateName.Text)
            ' Next moves to newsId + 1. A second Next has nothing newer and stays there, as the id
            ' check shows. Prev then returns to the first article.
            f.btNewsNext.PerformClick()
            Assert.Equal("第二則", f.txtTitleMain.Text)
            f.btNewsNext.PerformClick()
            Assert.Equal(CStr(newsId + 1), f.txtNewsId.Text)
            f.btNewsPrev.PerformClick()
            Assert.Equal("第一則", f.txtTitleMain.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoIsAddedToTheArticle()
        Using f = NewArticle("有照片")
            Dim imgId = AddPhoto(f, False)
            Dim newsId As Integer = f.txtNewsId.Text
            ' Photo ids use a four-digit year, yyyyMMdd plus 001, eleven digits in all.
            Assert.Equal(Now.ToString("yyyyMMdd") & "001", imgId)
            Dim row As New newsImage(imgId)
            Assert.True(row.FindData)
            ' imgNote keeps the full path of the file the photo was added from.
            Assert.Equal(Path.Combine(Folder, "plain.jpg"), row.imgNote)
            Dim work As String = (New userInfo).savePath
            Assert.True(File.Exists(String.Format("{0}\{1}\{2}.jpg", work, f.newsId2Path(newsId), imgId)))
            ' The photo is stored twice: under the folder that newsId2Path derives from the id,
            ' and in unpack\newsId, the folder whose files fmList.Post zips.
            Assert.True(File.Exists(String.Format("{0}\unpack\{1}\{2}.jpg", work, newsId, imgId)))
            Assert.Equal(1, (New news(newsId)).imgCount)
            ' An untagged photo gets a caption built from the profile's staffName.
            Assert.Equal("（記者王小明攝）", f.txtImageDesc.Text)

            Using reopened As New fmNewsEditv2
                reopened.newsUpdate(newsId)
                Assert.Equal(imgId, reopened.gvImageList.Rows(0).Cells(1).Value)
                ' Column 1 of the reopened photo grid holds the id. Column 0 is only checked for
                ' holding some value.
                Assert.NotNull(reopened.gvImageList.Rows(0).Cells(0).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PhotoExifReachesTheDecodedValues()
        Using f = NewArticle("相機資料")
            AddPhoto(f, True)
            Dim exif = CType(f.pgEXIF.SelectedObject, ImageEXIF)
            Assert.Equal("Canon", exif.Make)
            ' Coded EXIF fields read as the number, a comma and its label, for example orientation
            ' 6.
            Assert.Equal("6, 順時鐘翻轉270度", exif.Orientation)
            Assert.Equal("3, 光圈優先", exif.Exposureprogram)
            Assert.Equal("25, 自動", exif.Flash)
            ' The stub's ExifTags writes a rational with numerator 1 and denominator over 1 as a
            ' fraction, so 1/200 stays "1/200" rather than 0.005.
            Assert.Equal("1/200", exif.Exposuretime)
            Assert.Equal(64, exif.Width)
            ' Width and PixelDimension come from different sources here and disagree: 64 against
            ' 0.
            Assert.Equal(0, exif.PixelDimension.X)
            ' The resolution's TypeConverter gives x, y and the unit, separated by commas.
            Assert.Equal("300, 300, 英吋", ComponentModel.TypeDescriptor.GetConverter(exif.Resolution).ConvertToString(exif.Resolution))
        End Using
    End Sub

    <Fact>
    Public Sub PhotoCaptionAndIptcAreSavedIntoThePhotoAndTheRow()
        Using f = NewArticle("圖說")
            Dim imgId = AddPhoto(f, True)
            Dim newsId As String = f.txtNewsId.Text
            ' A tagged photo takes its caption from its own IPTC data instead of the byline.
            Assert.Equal("台北街頭", f.txtImageDesc.Text)
            Dim iptc = CType(f.pgIPTC.SelectedObject, ImageIPTC)
            Assert.Equal("台北,街頭", iptc.Keywords)
            Assert.Equal("王小明", iptc.Byline)
            ' An eight-digit code as fmCategory builds it: 15007001 sits under 體育 / 棒球 in
            ' CategoryPickerWalksItsThreeLevels.
            iptc.Category.Value = "15007001"
            f.txtImageDesc.Text = "台北街頭的黃昏"
            Assert.True(f.btImageSave.Enabled)
            f.btImageSave.PerformClick()

            Dim photo As New AxcsXImage.AxImageBox
            photo.LoadFromFile(String.Format("{0}\unpack\{1}\{2}.jpg", (New userInfo).savePath, newsId, imgId))
            Assert.Equal("台北街頭的黃昏", photo.FFO_Caption)
            Assert.Equal("台北街頭的黃昏", photo.FFO_Headline)
            Assert.Equal("15007001", photo.FFO_Category)
            ' The object name is built as unitCode, the yyMMdd part of imgId, staffNo and imgId's
            ' three-digit count. For imgId yyyyMMdd001 with this profile, that gives
            ' B-yyMMdd-12345-001.jpg.
            Assert.Equal("B-" & imgId.Substring(2, 6) & "-12345-" & imgId.Substring(8, 3) & ".jpg", photo.FFO_ObjectName)
            ' Keywords held as "台北,街頭" in the grid are written to the photo as two separate IPTC
            ' keywords.
            Assert.Equal({"台北", "街頭"}, Enumerable.Range(0, photo.FFO_KeywordsCount).Select(Function(i) photo.FFO_Keywords(i)))
            Assert.True(photo.FFO_CopyrightFlag)

            Dim stored As New ImageIPTC With {.imgId = imgId, .newsId = newsId}
            ' The same edit is also stored in the database row keyed by imgId and newsId.
            Assert.True(stored.Load())
            Assert.Equal("台北街頭的黃昏", stored.Caption)
            Assert.Equal("15007001", stored.Category.Value)
            Assert.Equal("台北,街頭", stored.Keywords)
            Assert.Equal("範例新聞", stored.Source)
        End Using
    End Sub

    <Fact>
    Public Sub SpecialInstructionsEncodeAndDecode()
        Dim iptc As New ImageIPTC With {.ManuSctipt = "新聞稿", .RelevantUnit = "體育組", .ExclusivePhoto = YesNo.Yes, .NotBeCroppedDesc = "勿裁"}
        Dim text = iptc.SpecialInstructions
        ' The encoding is LT_NOTES, then one vbCr-ended line per field. A filled text is written
        ' as 1%%% followed by the text, an empty field as 0%%%0, and a Yes flag as 1;.
        ' NotBeCropped and its description share the final line.
        Assert.Equal("LT_NOTES" & vbCr & "1%%%新聞稿" & vbCr & "0%%%0" & vbCr & "1%%%體育組" & vbCr & "1;" & vbCr & "0%%%0" & vbCr & "1%%%勿裁" & vbCr, text)

        Dim back As New ImageIPTC With {.TextReporter = "舊的", .MainPhoto = YesNo.Yes}
        back.SpecialInstructions = text
        Assert.Equal("新聞稿", back.ManuSctipt)
        ' Decoding sets every field, so values held before it are cleared: TextReporter 舊的 becomes
        ' empty and MainPhoto Yes becomes No.
        Assert.Equal("", back.TextReporter)
        Assert.Equal(YesNo.Yes, back.ExclusivePhoto)
        Assert.Equal(YesNo.No, back.MainPhoto)
        Assert.Equal(YesNo.Yes, back.NotBeCropped)
        Assert.Equal("勿裁", back.NotBeCroppedDesc)

        back.SpecialInstructions = "其他程式的說明"
        ' Text without that form leaves every field as it was.
        Assert.Equal("新聞稿", back.ManuSctipt)
    End Sub

    <Fact>
    Public Sub AttachmentIsAddedSavedAndDeleted()
        Using f = NewArticle("有附件")
            Dim attId = AddAttachment(f)
            ' Attachment ids are yyyyMM followed by a four-digit count.
            Assert.Equal(Now.ToString("yyyyMM") & "0001", attId)
            Assert.Equal("資料.txt", f.txtAttName.Text)
            ' The copy in the unpack folder is named attId.bin, whatever the original extension.
            Assert.True(File.Exists(String.Format("{0}\unpack\{1}\{2}.bin", (New userInfo).savePath, f.txtNewsId.Text, attId)))

            f.txtAttDesc.Text = "受訪者資料"
            f.btAttSave.PerformClick()
            Assert.Equal("受訪者資料", (New newsAttach(attId)).attDesc)

            ConfirmAsk(2)
            f.btAttDel.PerformClick()
            Assert.Equal(0, f.gvAttList.Rows.Count)
            ' Deletion stamps attDeleteTime and keeps the row. The article's attachment list then
            ' leaves it out.
            Assert.NotEqual("", (New newsAttach(attId)).attDeleteTime)
            Assert.Empty((New news(CInt(f.txtNewsId.Text))).getAttatchData().Rows)
        End Using
    End Sub

    <Fact>
    Public Sub CategoryPickerWalksItsThreeLevels()
        Using f As New fmCategory With {.Value = "04003002"}
            f.Show()
            Assert.Equal("經濟、商業與金融", f.cbCategoryMain.Text)
            Assert.Equal("電腦與資訊科技", f.cbCategoryProperty.Text)
            ' Setting Value picks all three levels. The sub list includes the level's own 000
            ' code.
            Assert.Equal({"04003000", "04003001", "04003002", "04003005"}, f.cbCategorySub.Items.Cast(Of fmCategory.ComboBoxItem)().Select(Function(i) i.Value))
            Assert.Equal("04003002", f.Value)

            f.cbCategoryMain.SelectedIndex = 2
            Assert.Equal("體育", f.cbCategoryMain.Text)
            f.cbCategoryProperty.SelectedIndex = 1
            Assert.Equal("棒球", f.cbCategoryProperty.Text)
            ' Changing an upper level refills the sub list, here to the two codes under 棒球.
            Assert.Equal({"15007000", "15007001"}, f.cbCategorySub.Items.Cast(Of fmCategory.ComboBoxItem)().Select(Function(i) i.Value))
        End Using
    End Sub

    <Fact>
    Public Sub PhotoToolShowsAPhotoAndSavesItsTaggedCopy()
        Dim dir = Path.Combine(Folder, "photos")
        Directory.CreateDirectory(dir)
        Dim photo = MakePhoto(Path.Combine(dir, "tagged.jpg"), True)
        Using f As New fmTest
            f.Show()
            ChooseFile(photo)
            ' The click on the picture box opens the file given through ChooseFile.
            ClickOn(f.pbImage)
            Assert.Equal("台北街頭", f.tbDesc.Text)
            Assert.Equal("Canon", CType(f.pgEXIF.SelectedObject, ExifWorks).Make)
            Assert.Contains("make=Canon", f.tbEXIF.Text)
            f.tbDesc.Text = "新的圖說"
            f.btSave.PerformClick()
        End Using
        Dim copy As New AxcsXImage.AxImageBox
        ' The tool saves its copy as 001.jpg beside the source. The stub's SaveToFile keeps every
        ' segment except the old APP13, so the EXIF make survives next to the new caption.
        copy.LoadFromFile(dir & "\001.jpg")
        Assert.Equal("新的圖說", copy.FFO_Caption)
        Assert.Equal("Canon", copy.ExifValueByName("make"))
    End Sub

    <Fact>
    Public Sub PagingBeforeTheFirstArticleKeepsItForCancel()
        AddProfile()
        Dim first = AddNews(261215001, "第一則")
        Using f As New fmNewsEditv2
            f.newsUpdate(first.newsId)
            f.Show()
            ' Prev on the oldest article stays on it. The following Cancel still restores that
            ' article's loaded text.
            f.btNewsPrev.PerformClick()
            f.txtContent.Text &= "改"
            ConfirmAsk(2)
            f.btCancel.PerformClick()
            Assert.Equal("第一則", f.txtTitleMain.Text)
            Assert.Equal("內容", f.txtContent.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RevertedTypingLeavesANewArticleUnposted()
        AddProfile()
        Using f As New fmNewsEditv2
            f.newsAdd()
            f.Show()
            f.txtTitleMain.Text = "草稿"
            f.txtTitleMain.Text = ""
            Assert.False(f.btPost.Enabled)
            Assert.False(f.btDel.Enabled)
            ' Typing and then clearing the title of a new article leaves Post, Delete and Next
            ' disabled.
            Assert.False(f.btNewsNext.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PostedArticleStaysLockedAndLeavesNothingOnTheNext()
        AddProfile()
        AddNews(261215001, "已發佈")
        ' Send with version 1 and Uploaded_No_Image marks the article as posted before the editor
        ' opens it.
        Assert.True((New news(261215001) With {.versionMain = 1, .uploadState = newsState.Uploaded_No_Image}).Send())
        Assert.True((New newsImage With {.imgId = "20261215001", .newsId = 261215001}).AddNew())
        Assert.True((New newsAttach With {.attId = "2026120001", .newsId = 261215001, .attName = "a.txt"}).addNew())
        AddNews(261215002, "未發佈")
        Using f As New fmNewsEditv2
            f.newsUpdate(261215001)
            f.Show()
            f.txtContent.Text &= "改"
            f.txtContent.Text = "內容"
            ' An edit on a posted article, even one undone, does not enable Post, and the title
            ' stays read-only.
            Assert.False(f.btPost.Enabled)
            Assert.True(f.btNewsNext.Enabled)
            Assert.True(f.txtTitleMain.ReadOnly)
            Assert.Equal("2026120001", f.txtAttId.Text)

            f.btNewsNext.PerformClick()
            Assert.False(f.txtTitleMain.ReadOnly)
            ' The unposted article shows no photo or attachment from the posted one, and their
            ' remove buttons are disabled.
            Assert.Equal("", f.txtImgId.Text)
            Assert.False(f.btRemoveImage.Enabled)
            Assert.Equal("", f.txtAttId.Text)
            Assert.False(f.btAttDel.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AltOnePastesOneCommaAfterPaging()
        AddProfile()
        AddNews(261215001, "第一則")
        AddNews(261215002, "第二則")
        Using f As New fmNewsEditv2
            f.newsUpdate(261215001)
            f.Show()
            f.btNewsNext.PerformClick()
            f.btNewsPrev.PerformClick()
            ' After a round of paging, one Alt+1 must add exactly one full-width comma.
            Raise(f.txtContent, "OnKeyDown", New KeyEventArgs(Keys.Alt Or Keys.D1))
            Assert.Equal(1, f.txtContent.Text.Count(Function(c) c = "，"c))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAfterAnAttachmentSaveKeepsTheSavedText()
        Using f = NewArticle("附件存檔")
            Dim attId = AddAttachment(f)
            f.txtAttDesc.Text = "受訪者資料"
            f.btAttSave.PerformClick()
            ' The update time field shows attUpdateTime through Str2Time.
            Assert.Equal(f.Str2Time((New newsAttach(attId)).attUpdateTime), f.txtAttUpdateTime.Text)
            f.txtAttDesc.Text = "改過"
            ConfirmAsk(2)
            f.btAttCancel.PerformClick()
            ' Cancel returns to the text saved last, not the empty text the attachment was added
            ' with.
            Assert.Equal("受訪者資料", f.txtAttDesc.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledIptcEditLeavesThePhotoUnchanged()
        Using f = NewArticle("IPTC")
            AddPhoto(f, False)
            ' Raising the grid's value-changed event counts as an unsaved photo edit, which
            ' disables Remove until the edit is cancelled.
            Raise(f.pgIPTC, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, Nothing))
            Assert.False(f.btRemoveImage.Enabled)
            ConfirmAsk(2)
            f.btImageCancel.PerformClick()
            f.txtImageTitle.Text = "改"
            f.txtImageTitle.Text = ""
            Assert.True(f.btRemoveImage.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CancelAfterAPhotoSaveKeepsTheSavedText()
        Using f = NewArticle("圖說存檔")
            AddPhoto(f, True)
            f.txtImageNote.Text = "已存"
            f.btImageSave.PerformClick()
            f.txtImageNote.Text = "改過"
            ConfirmAsk(2)
            f.btImageCancel.PerformClick()
            ' Cancel returns to the note saved last, and Remove is enabled again.
            Assert.Equal("已存", f.txtImageNote.Text)
            Assert.True(f.btRemoveImage.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RemovedPhotoAndAttachmentLeaveTheUnpackFolder()
        Using f = NewArticle("移除")
            AddPhoto(f, False)
            ConfirmAsk(2)
            f.btRemoveImage.PerformClick()
            AddAttachment(f)
            ConfirmAsk(2)
            f.btAttDel.PerformClick()
            ' Both removals take their files out of unpack\newsId, so the zip that fmList.Post
            ' builds would no longer hold them.
            Assert.Empty(Directory.GetFiles(String.Format("{0}\unpack\{1}", (New userInfo).savePath, f.txtNewsId.Text)))
        End Using
    End Sub

    <Fact>
    Public Sub PhotoToolTurnsThePhotoBothWays()
        Dim photo = MakePhoto(Path.Combine(Folder, "turn.jpg"), False)
        Using f As New fmTest
            f.Show()
            f.btRight.PerformClick()
            f.btLeft.PerformClick()
            f.btSave.PerformClick()
            ' Turning and saving with no photo loaded leaves Save enabled.
            Assert.True(f.btSave.Enabled)
            Dim loaded As Boolean
            AddHandler f.pbImage.LoadCompleted, Sub() loaded = True
            ChooseFile(photo)
            ClickOn(f.pbImage)
            Dim waited = Stopwatch.StartNew()
            ' The picture box raises LoadCompleted through the message loop, so DoEvents pumps it,
            ' giving up after five seconds.
            While Not loaded AndAlso waited.ElapsedMilliseconds < 5000
                Application.DoEvents()
            End While
            f.Refresh()
            f.btRight.PerformClick()
            ' The 64 by 48 photo turns to 48 by 64, and turning back restores it without changing
            ' ImageLocation.
            Assert.Equal({48, 64}, {f.pbImage.Image.Width, f.pbImage.Image.Height})
            f.btLeft.PerformClick()
            Assert.Equal({64, 48}, {f.pbImage.Image.Width, f.pbImage.Image.Height})
            Assert.Equal(photo, f.pbImage.ImageLocation)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoPagingAndRemovalFollowTheShownPhoto()
        Using f = NewArticle("三張照片")
            Dim ids = {AddPhoto(f, False), AddPhoto(f, False), AddPhoto(f, False)}
            f.btPrev.PerformClick()
            f.btPrev.PerformClick()
            f.btNext.PerformClick()
            f.btNext.PerformClick()
            ' After the third add, ids(2) is shown. Prev, Prev, Next and Next go to 1, 0, 1 and
            ' back to 2.
            Assert.Equal(ids(2), f.txtImgId.Text)
            f.btPrev.PerformClick()
            ConfirmAsk(2)
            f.btRemoveImage.PerformClick()
            ' Prev shows ids(1), so Remove takes that photo and leaves the first and the third.
            Assert.Equal({ids(0), ids(2)}, f.gvImageList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingANewAttachmentKeepsTheEarlierOneListed()
        Using f = NewArticle("兩個附件")
            Dim first = AddAttachment(f)
            AddAttachment(f)
            ConfirmAsk(2)
            f.btAttDel.PerformClick()
            ' Delete takes the attachment just added, which is the one shown, and leaves the first
            ' listed.
            Assert.Equal({first}, f.gvAttList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
        End Using
    End Sub
End Class
