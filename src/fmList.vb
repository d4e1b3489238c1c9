''' <summary>
''' The main form: the live articles, newest first.
''' </summary>
Public Class fmList

    Private Sub fmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A first run has no profile yet: the settings come first, and without them the program
        ' closes.
        If Not (New userInfo).FindData Then
            ShowSetting()
            If Not (New userInfo).FindData Then
                Me.Close()
                Return
            End If
        End If
        LoadList()
    End Sub

    Public Sub LoadList()
        gvNews.Rows.Clear()
        For Each row As ADORow In getTable("SELECT newsId, titleMain, uploadState, updateTime FROM news WHERE DeleteTime = '' ORDER BY newsId DESC").Rows
            gvNews.Rows.Add(row("newsId"), row("titleMain"), state2name(row("uploadState")), Str2Time(row("updateTime")))
        Next
    End Sub

    Private Sub ShowSetting()
        Using f As New fmSetting
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The editor on a new article (newsId 0) or a stored one; its posts come here.
    ''' </summary>
    Friend Function OpenEditor(ByVal newsId As Integer) As fmNewsEditv2
        Dim f As New fmNewsEditv2
        AddHandler f.Send, AddressOf Editor_Send
        If newsId = 0 Then
            f.newsAdd()
        Else
            f.newsUpdate(newsId)
        End If
        Return f
    End Function

    Private Sub ShowEditor(ByVal newsId As Integer)
        Using f = OpenEditor(newsId)
            f.ShowDialog(Me)
        End Using
        LoadList()
    End Sub

    Private Sub Editor_Send(ByVal newsId As Integer, ByVal version As Integer, ByVal sendType As sendType)
        If Not Post(newsId, version, sendType) Then MsgBox("傳送失敗", , "發稿")
        LoadList()
    End Sub

    ''' <summary>
    ''' Packs the article's unpack folder into newsId_version.zip (the photos only when sendType
    ''' holds SendImageOnly) and uploads it; the sent photos then leave the folder.
    ''' </summary>
    Public Function Post(ByVal newsId As Integer, ByVal version As Integer, ByVal sendType As sendType) As Boolean
        Dim usr As New userInfo
        Dim unpackPath As String = String.Format("{0}\unpack\{1}", usr.savePath, newsId)
        Dim zipName As String = String.Format("{0}_{1}.zip", newsId, version)
        Dim zipPath As String = String.Format("{0}\{1}", usr.savePath, zipName)
        Dim withPhotos As Boolean = (sendType And NewsEdit.sendType.SendImageOnly) <> 0
        Dim photos() As String = IO.Directory.GetFiles(unpackPath, "*.jpg")
        ' ZipDir adds to an archive that is already there.
        If IO.File.Exists(zipPath) Then IO.File.Delete(zipPath)
        Call New MyZip().ZipDir(IO.Directory.GetFiles(unpackPath).Where(Function(fn) withPhotos OrElse Not photos.Contains(fn)).ToArray(), zipPath)

        Dim sent As Boolean
        Try
            Using ftp As New MyFTP(usr.staffNo, String.Format("{0}_{1}.tmp", newsId, version), zipName)
                sent = ftp.UseMySocketUpload(zipPath)
            End Using
        Catch ex As Net.Sockets.SocketException
            sent = False
        End Try
        If sent AndAlso withPhotos Then Array.ForEach(photos, AddressOf IO.File.Delete)
        Dim result As New news With {.newsId = newsId, .uploadState = If(sent, newsState.Uploaded_No_Image, newsState.UploadFailed)}
        result.SendFinish()
        Return sent
    End Function

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        ShowEditor(0)
    End Sub

    Private Sub gvNews_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gvNews.CellDoubleClick
        If e.RowIndex >= 0 Then ShowEditor(gvNews.Rows(e.RowIndex).Cells(0).Value)
    End Sub

    Private Sub btTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTest.Click
        Using f As New fmTest
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetting.Click
        ShowSetting()
    End Sub
End Class
