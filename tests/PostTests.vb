Imports System.IO.Packaging

''' <summary>
''' Posts reach the FTP server on this machine (127.0.0.1:2121, its folder in NEWSEDIT_FTP_DIR), as
''' .ci/run and the README start it.
''' </summary>
Public Class PostTests
    Inherits DbTest

    ''' <summary>
    ''' The FTP folder comes from the environment and falls back to /tmp/newsedit-ftp.
    ''' </summary>
    Private ReadOnly FtpDir As String = If(Environment.GetEnvironmentVariable("NEWSEDIT_FTP_DIR"), "/tmp/newsedit-ftp")
    ''' <summary>
    ''' One list form per test opens the editors, and its grid is read later to check the posted
    ''' state.
    ''' </summary>
    Private ReadOnly List As New fmList

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts pointed at the local
        ' server on port 2121.
        PointFtpAt(2121)
    End Sub

    Private Sub PointFtpAt(port As Integer)
        NewsEdit.My.MySettings.Default("FtpServer") = "127.0.0.1"
        NewsEdit.My.MySettings.Default("FtpPort") = port
    End Sub

    ''' <summary>An article with one photo, in the editor as fmList opens it.</summary>
    Private Function ArticleWithPhoto() As fmNewsEditv2
        AddProfile()
        Dim f = List.OpenEditor(0)
        f.Show()
        f.txtTitleMain.Text = "發稿測試"
        ' The first save comes before the photo is added.
        f.btSave.PerformClick()
        ' ChooseFile arms the answer to the file dialog before the click, because the modal dialog
        ' blocks PerformClick until it closes.
        ChooseFile(MakePhoto(Path.Combine(Folder, "p.jpg"), False))
        f.btImageAdd.PerformClick()
        f.tcGroup.SelectedTab = f.tpNews
        Return f
    End Function

    Private Function UnpackPhotos(newsId As String) As String()
        ' Photos that are still waiting to be sent sit under the profile's save path, in
        ' unpack\<newsId>.
        Return Directory.GetFiles(String.Format("{0}\unpack\{1}", (New userInfo).savePath, newsId), "*.jpg")
    End Function

    Private Function ZipParts(zipName As String) As String()
        ' The zip is opened as a package for reading, and its part URIs name the files it carries.
        Using zip = Package.Open(Path.Combine(FtpDir, zipName), FileMode.Open, FileAccess.Read, FileShare.Read)
            Return zip.GetParts().Select(Function(p) p.Uri.ToString()).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub PostOfAllSendsInfoAndPhotos()
        Using f = ArticleWithPhoto()
            Dim newsId As String = f.txtNewsId.Text
            Dim imgId As String = f.txtImgId.Text
            ' OK on the send-type dialog posts everything, and the package's sendType reads
            ' SendAll.
            WhenShown(Function(d) TypeOf d Is fmSendType, Sub(d) d.DialogResult = DialogResult.OK)
            f.btPost.PerformClick()

            Dim zipName = newsId & "_0.zip"
            Assert.Equal({"/" & imgId & ".jpg", "/info.xml"}, ZipParts(zipName).OrderBy(Function(n) n))
            ' Once the upload is done, no .tmp file of the same name is left in the folder.
            Assert.False(File.Exists(Path.Combine(FtpDir, newsId & "_0.tmp")))
            Dim sent As New news(CInt(newsId))
            Assert.Equal(newsState.Uploaded_No_Image, CType(sent.uploadState, newsState))
            Assert.Equal(1, sent.versionMain)
            ' After the photos are sent, the unpack folder holds no JPEG.
            Assert.Empty(UnpackPhotos(newsId))
            Assert.Equal("己傳送", List.gvNews.Rows(0).Cells(2).Value)

            Using zip = Package.Open(Path.Combine(FtpDir, zipName), FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim info = System.Xml.Linq.XDocument.Load(zip.GetPart(New Uri("/info.xml", UriKind.Relative)).GetStream()).Root
                Assert.Equal("SendAll", info.Element("sendType").Value)
                Assert.Equal("發稿測試", info.Element("titleMain").Value)
                Assert.Equal(imgId, info.Element("img").Element("item").Element("imgId").Value)
                Assert.Equal("12345", info.Element("staffNo").Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TextOnlyPostLeavesThePhotosWaiting()
        Using f = ArticleWithPhoto()
            Dim newsId As String = f.txtNewsId.Text
            ' Yes on the send-type dialog sends only the text, so the zip holds info.xml alone and
            ' the photo stays in the unpack folder.
            WhenShown(Function(d) TypeOf d Is fmSendType, Sub(d) d.DialogResult = DialogResult.Yes)
            f.btPost.PerformClick()

            Assert.Equal({"/info.xml"}, ZipParts(newsId & "_0.zip"))
            Assert.Single(UnpackPhotos(newsId))
            Assert.Equal(newsState.Uploaded_No_Image, CType((New news(CInt(newsId))).uploadState, newsState))
        End Using
    End Sub

    <Fact>
    Public Sub FailedUploadIsMarkedAndKeepsThePhotos()
        Using f = ArticleWithPhoto()
            Dim newsId As Integer = f.txtNewsId.Text
            Assert.Single(UnpackPhotos(newsId))
            ' Moving to a port other than the server's 2121 makes the upload fail, so Post returns
            ' False, the article is marked UploadFailed, and the photo is kept.
            PointFtpAt(2122)
            Assert.False(List.Post(newsId, 0, sendType.SendAll))
            Assert.Equal(newsState.UploadFailed, CType((New news(newsId)).uploadState, newsState))
            Assert.Single(UnpackPhotos(newsId))
        End Using
    End Sub
End Class
