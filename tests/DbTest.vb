Imports System.Data.SqlServerCe

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a database of its own, made from the shipped schema, in a new folder that the
''' AppDomain's "DataDirectory" points at; the workspace (savePath) lies in it too.
''' </summary>
Public MustInherit Class DbTest
    Implements IDisposable
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "NewsEditTests", Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        AppDomain.CurrentDomain.SetData("DataDirectory", Folder)
        Using conn As New SqlCeConnection("Data Source=|DataDirectory|\NewsEdit.sdf"), cmd As New SqlCeCommand
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NewsEdit.sql"))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopAnswering()
    End Sub

    ''' <summary>The profile as fmSetting stores it, with its workspace in the test's folder.</summary>
    Protected Function AddProfile() As userInfo
        Dim usr As New userInfo With {.staffNo = "12345", .staffName = "王小明", .savePath = Path.Combine(Folder, "work"),
                                      .machineNo = "A", .fontSize = 3, .unitCode = "B"}
        usr.AddNew()
        Return usr
    End Function

    ''' <summary>An article saved as the editor's first save does.</summary>
    Protected Function AddNews(newsId As Integer, title As String) As news
        Dim n As New news With {.newsId = newsId, .titleMain = title, .newsContent = "內容", .createTime = "20261215093000",
                                .updateTime = "20261215093000"}
        Assert.True(n.AddNew())
        Return n
    End Function
End Class
