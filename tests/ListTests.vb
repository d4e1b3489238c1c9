''' <summary>
''' Tests the settings form, the first-run close of the list form, the article list, the day- and
''' month-based id counters, the table reader with its last-id insert, and the XML an article builds
''' for sending. Each test fills the database through the models or the forms and then reads it back
''' with fresh objects, so what is asserted is what was stored. The base class supplies helpers such
''' as AddNews, AddProfile and WhenShown.
''' </summary>
Public Class ListTests
    Inherits DbTest

    <Fact>
    Public Sub SettingsSaveAddsTheProfileThenUpdatesIt()
        Using f As New fmSetting
            f.Show()
            f.txtStaffNo.Text = "01234"
            f.txtStaffName.Text = "王小明"
            f.txtMachineNo.Text = "b"
            f.cbUnitCode.SelectedIndex = 0
            ' The save must close the form with OK before a fresh userInfo can find the profile.
            f.btSave.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Dim usr As New userInfo
        Assert.True(usr.FindData)
        ' The machine number typed as "b" is stored upper-cased.
        Assert.Equal("B", usr.machineNo)
        Assert.True(Directory.Exists(usr.savePath))

        Using f As New fmSetting
            f.Show()
            ' Once a profile exists, the staff number can no longer be edited, so the second save
            ' keeps "01234" and changes only the name.
            Assert.False(f.txtStaffNo.Enabled)
            f.txtStaffName.Text = "李大同"
            f.btSave.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Dim again As New userInfo
        Assert.Equal("01234", again.staffNo)
        Assert.Equal("李大同", again.staffName)
    End Sub

    <Fact>
    Public Sub FirstRunLeftWithoutAProfileCloses()
        ' The answer is armed before Show because the list opens the settings form itself; closing
        ' it unsaved leaves no profile, and the list then hides.
        WhenShown(Function(f) TypeOf f Is fmSetting, Sub(f) f.Close())
        Using list As New fmList
            list.Show()
            Assert.False(list.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ListShowsLiveArticlesNewestFirst()
        AddNews(261215001, "第一則")
        AddNews(261215002, "第二則")
        AddNews(261215003, "刪除的")
        Dim edited As New news With {.newsId = 261215001, .titleMain = "改過的", .newsContent = "新內容",
                                     .updateTime = "20261215101500", .versionSub = 2, .uploadState = 1}
        Assert.True(edited.Update())
        Dim deleted As New news(261215003) With {.DeleteTime = "20261215110000"}
        Assert.True(deleted.Delete())

        Using f As New fmList
            f.LoadList()
            ' Three articles were added and one deleted, so two rows remain.
            Assert.Equal(2, f.gvNews.Rows.Count)
            Dim top = f.gvNews.Rows(0)
            Assert.Equal(261215002L, CLng(top.Cells(0).Value))
            Dim row = f.gvNews.Rows(1)
            Assert.Equal("改過的", row.Cells(1).Value)
            ' The edit set versionSub 2 and uploadState 1, and column 2 shows the text for that
            ' state.
            Assert.Equal("修改未傳", row.Cells(2).Value)
            ' The stored updateTime "20261215101500" appears as "2026.12.15 10:15:00".
            Assert.Equal("2026.12.15 10:15:00", row.Cells(3).Value)
        End Using
        Dim reloaded As New news(261215001)
        Assert.Equal("新內容", reloaded.newsContent)
        ' The three-character content "新內容" gives a word count of 3.
        Assert.Equal(3, reloaded.wordCount)
        ' Update leaves the creation time that AddNews gave the article.
        Assert.Equal("20261215093000", reloaded.createTime)
    End Sub

    <Fact>
    Public Sub NextIdsFollowTheHighestOfTheDayAndMonth()
        Dim img As New newsImage
        Dim today As String = Now.ToString("yyyyMMdd")
        ' With no images stored yet, the first id is today's date followed by 001.
        Assert.Equal(today & "001", img.getNextId())
        For Each id In {today & "007", today & "041", Now.AddDays(-40).ToString("yyyyMMdd") & "099"}
            Dim row As New newsImage With {.imgId = id, .newsId = 1}
            Assert.True(row.AddNew())
        Next
        ' Today's highest suffix is 041, so 042 follows; the 099 from forty days ago does not
        ' count because its date is not today's.
        Assert.Equal(today & "042", img.getNextId())

        Dim att As New newsAttach
        Dim month As String = Now.ToString("yyyyMM")
        Assert.Equal(month & "0001", att.getNextId())
        Dim a As New newsAttach With {.attId = month & "0009", .newsId = 1}
        Assert.True(a.addNew())
        ' The month-based counter has four digits, so 0009 is followed by 0010.
        Assert.Equal(month & "0010", att.getNextId())
    End Sub

    <Fact>
    Public Sub TableIsWalkedToItsEndAndAnInsertGivesItsId()
        Dim db As New NewsEditDB
        Dim t = db.GetTable("SELECT CateNo FROM IPTCCategory WHERE CateNo like '15%' ORDER BY CateNo")
        Dim codes As New List(Of String)
        Do Until t.EOF
            codes.Add(t.GetStr("CateNo"))
            t.MoveNext()
        Loop
        ' The reader is walked with EOF and MoveNext and returns the three codes that start with
        ' 15, in CateNo order.
        Assert.Equal({"15000000", "15007000", "15007001"}, codes)
        ' A query that matches no rows is at EOF from the start.
        Assert.True(db.GetTable("SELECT CateNo FROM IPTCCategory WHERE CateNo = 'none'").EOF)

        ' GetLastID runs the insert and returns the new row's id.
        Assert.Equal(261215009, db.GetLastID("INSERT INTO news(newsId, titleMain) VALUES(261215009, '新的')"))
    End Sub

    <Fact>
    Public Sub XmlPackageCarriesTheArticleItsImageAndTheProfile()
        AddProfile()
        Dim n = AddNews(261215001, "標題 <A&B>")
        Dim img As New newsImage With {.imgId = "20261215001", .newsId = 261215001, .imgDesc = "圖說"}
        Assert.True(img.AddNew())

        Dim doc = System.Xml.Linq.XDocument.Parse(n.getXMLContent(sendType.SendTextOnly))
        Dim root = doc.Root
        Assert.Equal("SendTextOnly", root.Element("sendType").Value)
        ' The title round-trips through XML parsing intact, so the "<" and "&" in it are escaped
        ' in the generated text.
        Assert.Equal("標題 <A&B>", root.Element("titleMain").Value)
        Assert.Equal("20261215001", root.Element("img").Element("item").Element("imgId").Value)
        Assert.Empty(root.Element("att").Elements())
        ' The staff number comes from the profile that AddProfile stored.
        Assert.Equal("12345", root.Element("staffNo").Value)
        Assert.NotNull(root.Element("network"))
    End Sub
End Class
