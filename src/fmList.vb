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
    ''' Opens the editor on a new article (newsId 0) or a stored one, and refreshes the list after.
    ''' </summary>
    Private Sub ShowEditor(ByVal newsId As Integer)
        Using f As New fmNewsEditv2
            If newsId = 0 Then
                f.newsAdd()
            Else
                f.newsUpdate(newsId)
            End If
            f.ShowDialog(Me)
        End Using
        LoadList()
    End Sub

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
