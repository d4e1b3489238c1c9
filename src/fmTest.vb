''' <summary>
''' Form that previews a chosen photo and edits its metadata. Picking a file loads it twice:
''' asynchronously into pbImage for display, and into aiImage, which is where GetIPTC, GetEXIF,
''' EachEXIF and SetIPTC read and write metadata. The IPTC values go to a property grid and a
''' caption box. Saving copies the edited grid object and caption back into aiImage, then writes the
''' result as a numbered JPEG next to the source file. The rotate buttons act only on the preview.
''' </summary>
Public Class fmTest

    ''' <summary>
    ''' Must run after aiImage.LoadFromFile, because every value comes from the currently loaded
    ''' image.
    ''' </summary>
    Public Function GetEXIF() As ImageEXIF
        With aiImage
            Dim aeEXIF As New ImageEXIF
            aeEXIF.Width = .ImageWidth
            aeEXIF.Height = .ImageHeight
            aeEXIF.Make = .ExifValueByName("make")
            aeEXIF.Model = .ExifValueByName("model")
            aeEXIF.Orientation = .ExifValueByName("orientation")
            aeEXIF.Datetime = .ExifValueByName("datetime")
            aeEXIF.Exposuretime = .ExifValueByName("exposuretime")
            aeEXIF.Fnumber = .ExifValueByName("fnumber")
            aeEXIF.Exposureprogram = .ExifValueByName("exposureprogram")
            aeEXIF.IsoSpeedRatings = .ExifValueByName("isospeedratings")

            ' Resolution is given a new object before its X, Y and Unit are set, so a result never
            ' shares it with an earlier call.
            aeEXIF.Resolution = New ResolutionType
            aeEXIF.Resolution.X = .ExifValueByName("xresolution")
            aeEXIF.Resolution.Y = .ExifValueByName("yresolution")
            aeEXIF.Resolution.Unit = .ExifValueByName("resolutionunit")

            aeEXIF.Datetimeoriginal = .ExifValueByName("datetimeoriginal")
            aeEXIF.Exposurebiasvalue = .ExifValueByName("exposurebiasvalue")
            aeEXIF.Maxaperturevalue = .ExifValueByName("maxaperturevalue")
            aeEXIF.Meteringmode = .ExifValueByName("meteringmode")
            aeEXIF.Lightsource = .ExifValueByName("lightsource")
            aeEXIF.Exifversion = .ExifValueByName("exifversion")
            aeEXIF.Software = .ExifValueByName("software")
            aeEXIF.Focallength = .ExifValueByName("focallength")
            aeEXIF.Flash = .ExifValueByName("flash")

            ' Pixel dimensions likewise get their own new object before X and Y are filled in.
            aeEXIF.PixelDimension = New PixelDimensionType
            aeEXIF.PixelDimension.X = .ExifValueByName("pixelxdimension")
            aeEXIF.PixelDimension.Y = .ExifValueByName("pixelydimension")

            Return aeEXIF
        End With
    End Function

    Public Sub SetIPTC(ByVal iptc As ImageIPTC)
        With aiImage
            .FFO_SpecialInstructions = iptc.SpecialInstructions '創作說明
            .FFO_Caption = iptc.Caption '說明/照片說明
            .FFO_Headline = iptc.Headline '標題
            ' The category is written from Category.Value, and GetIPTC fills that same member, so
            ' the two methods round-trip it.
            .FFO_Category = iptc.Category.Value '類別編號
            .FFO_Author = iptc.Author
            .FFO_Byline = iptc.Byline
            .FFO_ObjectName = iptc.ObjectName '標題
            .FFO_CaptionWriter = iptc.CaptionWriter '說明作者
            .FFO_DateCreated = iptc.DateCreated '日期
            .FFO_CopyrightNotice = iptc.CopyrightNotice
            .FFO_CountryName = iptc.CountryName '國家/地區
            .FFO_City = iptc.City
            .FFO_OriginatingProgram = iptc.OriginatingProgram
            .FFO_BylineTitle = iptc.BylineTitle
            .FFO_Source = iptc.Source '來源
            .FFO_CopyrightFlag = iptc.CopyrightFlag
            .FFO_Credit = iptc.Credit
            .JPEGQuality = iptc.JPEGQuality
            ' The list is cleared first, so the saved keywords replace the ones already on the
            ' image instead of being appended to them.
            .FFO_KeywordsClear()
            ' Mirrors the comma join in GetIPTC. Parts are not trimmed, so "a, b" adds " b" with
            ' its space; empty parts add no keyword.
            Dim aeWords() As String = iptc.Keywords.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim aeWord As String
            For Each aeWord In aeWords
                .FFO_KeywordsAdd(aeWord)
            Next
        End With
    End Sub

    Public Function GetIPTC() As ImageIPTC
        Dim aeIPTC As New ImageIPTC
        With aiImage
            aeIPTC.SpecialInstructions = .FFO_SpecialInstructions '創作說明
            aeIPTC.Caption = .FFO_Caption '說明/照片說明
            aeIPTC.Headline = .FFO_Headline '標題
            aeIPTC.Category.Value = .FFO_Category '類別編號
            aeIPTC.Author = .FFO_Author
            aeIPTC.Byline = .FFO_Byline
            aeIPTC.ObjectName = .FFO_ObjectName '標題
            aeIPTC.CaptionWriter = .FFO_CaptionWriter '說明作者
            aeIPTC.DateCreated = .FFO_DateCreated '日期
            aeIPTC.CopyrightNotice = .FFO_CopyrightNotice
            aeIPTC.CountryName = .FFO_CountryName '國家/地區
            aeIPTC.City = .FFO_City
            aeIPTC.OriginatingProgram = .FFO_OriginatingProgram
            aeIPTC.BylineTitle = .FFO_BylineTitle
            aeIPTC.Source = .FFO_Source '來源
            aeIPTC.CopyrightFlag = .FFO_CopyrightFlag
            aeIPTC.Credit = .FFO_Credit
            aeIPTC.JPEGQuality = .JPEGQuality

            ' The keywords are joined with commas, with no comma before the first one. For
            ' example, "a" and "b" become "a,b", and no keywords give "". A keyword that itself
            ' contains a comma comes back as two keywords after SetIPTC.
            Dim aeKeysCount As Integer = .FFO_KeywordsCount
            Dim aeString As String = ""
            If aeKeysCount > 0 Then
                Dim i As Integer
                For i = 0 To aeKeysCount - 1
                    If aeString = "" Then
                        aeString = String.Format("{0}", .FFO_Keywords(i))
                    Else
                        aeString &= String.Format(",{0}", .FFO_Keywords(i))
                    End If
                Next
            End If
            aeIPTC.Keywords = aeString
        End With
        Return aeIPTC
    End Function

    ''' <summary>
    ''' Each part starts with a comma, so the text begins with ",像素資料的屬性旗標:". The property ids come
    ''' first, then one id#length#type#value group per property item.
    ''' </summary>
    Public Sub ShowImageInfo()
        Dim aeString As String = ""
        Dim aeImage As Image = pbImage.Image
        aeString &= String.Format(",像素資料的屬性旗標:{0}", aeImage.Flags)
        aeString &= String.Format(",解析度XY:{0}x{1}", aeImage.HorizontalResolution, aeImage.VerticalResolution)
        aeString &= String.Format(",顯示寬高:{0}x{1}", aeImage.Width, aeImage.Height)
        aeString &= String.Format(",原始寬高:{0}x{1}", aeImage.PhysicalDimension.Width, aeImage.PhysicalDimension.Height)
        aeString &= String.Format(",像素寬高:{0}x{1}", aeImage.Size.Width, aeImage.Size.Height)
        aeString &= String.Format(",像素格式:{0}", aeImage.PixelFormat)
        aeString &= String.Format(",檔案格式:{0}", aeImage.RawFormat)

        Dim i As Integer
        For Each i In aeImage.PropertyIdList
            aeString &= String.Format(",pid={0}", i)
        Next

        Dim ResInfo As System.Drawing.Imaging.PropertyItem
        For Each ResInfo In aeImage.PropertyItems
            aeString &= String.Format(",{0}#{1}#{2}#{3}", _
                                      ResInfo.Id, ResInfo.Len, ResInfo.Type, ResInfo.Value)
        Next
    End Sub

    Public Sub EachEXIF()
        With aiImage
            Dim aeCount As Integer = .ExifCount
            Dim aeItems As String = ""
            Dim i As Integer
            For i = 0 To aeCount - 1
                Dim aeName As String = .ExifName(i)
                Dim aeValue As String = .ExifValueByIndex(i)
                ' Each pair is prefixed with "|", and the line below turns every "|" into a line
                ' break. Two entries give a leading blank line, then "make=X" and "model=Y". A "|"
                ' inside a value also becomes a break.
                aeItems &= String.Format("|{0}={1}", aeName, aeValue)
            Next
            tbEXIF.Text = aeItems.Replace("|", ControlChars.NewLine)
        End With
    End Sub

#Region "Form"

    Private Sub pbImage_Click(sender As Object, e As EventArgs) Handles pbImage.Click
        ' Only the first selected file is used.
        If ofSelectFile.ShowDialog = DialogResult.OK Then
            ' Clearing the image first lets the rotate buttons' Nothing check skip work while the
            ' new preview is still loading.
            pbImage.Image = Nothing
            Dim FileName As String = ofSelectFile.FileNames(0)
            pbImage.LoadAsync(FileName)
            ' Loaded synchronously, unlike the preview, because GetIPTC and EachEXIF right after
            ' it read their values from aiImage.
            aiImage.LoadFromFile(FileName)
            Dim iptc As ImageIPTC = GetIPTC()
            tbDesc.Text = iptc.Caption
            pgIPTC.SelectedObject = iptc
            ' The EXIF grid reads the file through its own ExifWorks object, separately from
            ' aiImage.
            pgEXIF.SelectedObject = New ExifWorks(FileName)
            EachEXIF()
        End If
    End Sub

    Private Sub pbImage_LoadProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles pbImage.LoadProgressChanged
        ' ProgressPercentage runs from 0 to 100, which matches a progress bar that uses its
        ' default range.
        pbLoadImage.Value = e.ProgressPercentage
    End Sub

    Private Sub btRight_Click(sender As Object, e As EventArgs) Handles btRight.Click
        ' Nothing is shown before a photo is chosen or while it loads.
        If pbImage.Image Is Nothing Then Exit Sub
        ' Rotate270 is a quarter turn counterclockwise, matching this button's turn-left caption.
        ' Only the preview turns; aiImage, which btSave_Click writes, is untouched. A copy is
        ' turned, since libgdiplus aborts on an in-place turn of the JPEG the box has drawn.
        pbImage.Image = New Bitmap(pbImage.Image)
        pbImage.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
        pbImage.Refresh()
    End Sub

    ''' <summary>
    ''' Rotate90FlipNone is a quarter turn clockwise, the opposite of btRight. The same
    ''' copy-then-turn is used and the saved image is not touched.
    ''' </summary>
    Private Sub btLeft_Click(sender As Object, e As EventArgs) Handles btLeft.Click
        If pbImage.Image Is Nothing Then Exit Sub
        pbImage.Image = New Bitmap(pbImage.Image)
        pbImage.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
        pbImage.Refresh()
    End Sub

    Private Sub fmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The size at load time becomes the floor, so the user cannot shrink the form below its
        ' designed layout.
        MinimumSize = Size
    End Sub

    '儲存圖片
    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        ' There is nothing to save before a photo is chosen.
        If pbImage.ImageLocation = "" Then Exit Sub
        ' Disabled while saving so that a second click cannot start an overlapping write.
        btSave.Enabled = False
        Dim FileName As String = pbImage.ImageLocation
        Dim File As New IO.FileInfo(FileName)
        Dim NewFileName As String = File.Name
        Dim FileDir As String = File.Directory.FullName

        ' Tries the names 001.jpg to 100.jpg in the source file's folder and writes the first one
        ' that does not exist. For example, with 001.jpg and 002.jpg present it writes 003.jpg. If
        ' all 100 names exist, nothing is saved.
        For I As Integer = 1 To 100
            Dim NewFileFullName As String = String.Format("{0}\{2:000}.jpg", FileDir, NewFileName, I)
            If Not IO.File.Exists(NewFileFullName) Then
                Dim NewIPTC As ImageIPTC = CType(pgIPTC.SelectedObject, ImageIPTC)
                ' The caption box overrides whatever caption was edited in the grid.
                NewIPTC.Caption = tbDesc.Text
                ' Must come before SaveToFile, so that aiImage carries the edited metadata when it
                ' is written.
                SetIPTC(NewIPTC)
                aiImage.SaveToFile(NewFileFullName)
                Exit For
            End If
        Next
        btSave.Enabled = True
    End Sub

#End Region

End Class
