' Reads and writes rows of the news table through an ADOBase that each instance creates, and
' builds one XML document describing a news item. The id constructor loads a row and sets
' FindData. Each write method first registers all typed parameters through SetParam, fills only
' those its SQL names, and returns GetRun's result. getXMLContent gathers into one string the news
' row, its undeleted images and attachments, its IPTC rows, the first userInfo row and this
' machine's network adapters, escaping every value with ConvertXMLWord.
Imports System.Data.SqlServerCe

''' <summary>
''' In-memory copy of one row of the news table. Fields are set by the caller and then written by
''' AddNew, Update, Send, SendFinish, Delete or UpdateImageCount. Each of these writes only its own
''' columns.
''' </summary>
Public Class news
  Public newsId As Integer = 0

  Public titleMain As String = ""
  Public titleSub As String = ""
  Public newsContent As String = ""
  Public createTime As String = ""
  Public updateTime As String = ""
  Public writerNote As String = ""
  Public postDate As String = ""
  Public versionMain As Integer = 0
  Public versionSub As Integer = 0
  Public wordCount As Integer = 0
  Public imgCount As Integer = 0
  Public uploadTime As String = ""
  Public uploadState As Integer = 0
  Public DeleteTime As String = ""

  Dim db As ADOBase = New NewsEditDB()

  ''' <summary>
  ''' True only after the id constructor found a row; the parameterless constructor and an unknown
  ''' id leave it False and every field at its default.
  ''' </summary>
  Private _FindData As Boolean = False

  Public ReadOnly Property FindData() As Boolean
    Get
      Return _FindData
    End Get
  End Property

  Public Sub New()

  End Sub

  Public Sub New(_newsId As Integer)
    Dim row = db.GetRow(String.Format("SELECT * FROM news WHERE newsId = {0}", _newsId))
    If row IsNot Nothing Then

      newsId = row("newsId")
      titleMain = row("titleMain")
      titleSub = row("titleSub")
      newsContent = row("newsContent")
      createTime = row("createTime")
      updateTime = row("updateTime")
      writerNote = row("writerNote")
      postDate = row("postDate")
      versionMain = row("versionMain")
      versionSub = row("versionSub")
      wordCount = row("wordCount")
      imgCount = row("imgCount")
      uploadTime = row("uploadTime")
      uploadState = row("uploadState")
      DeleteTime = row("DeleteTime")
      _FindData = True
    End If
  End Sub

  ''' <summary>
  ''' Declares every parameter with its type, with size 14 for the time columns and 8 for postDate;
  ''' callers then set only the parameters their own statement uses.
  ''' </summary>
  Public Sub SetParam()
    db.SetParam("@newsId", SqlDbType.Int)
    db.SetParam("@titleMain", SqlDbType.NText)
    db.SetParam("@titleSub", SqlDbType.NText)
    db.SetParam("@newsContent", SqlDbType.NText)
    db.SetParam("@createTime", SqlDbType.NVarChar, 14)
    db.SetParam("@updateTime", SqlDbType.NVarChar, 14)
    db.SetParam("@writerNote", SqlDbType.NText)
    db.SetParam("@postDate", SqlDbType.NVarChar, 8)
    db.SetParam("@versionMain", SqlDbType.Int)
    db.SetParam("@versionSub", SqlDbType.Int)
    db.SetParam("@wordCount", SqlDbType.Int)
    db.SetParam("@imgCount", SqlDbType.Int)
    db.SetParam("@uploadTime", SqlDbType.NVarChar, 14)
    db.SetParam("@uploadState", SqlDbType.Int)
    db.SetParam("@DeleteTime", SqlDbType.NVarChar, 14)

  End Sub


  ''' <summary>
  ''' Inserts the caller's newsId, texts and times but ignores the versionMain, versionSub,
  ''' imgCount, uploadTime, uploadState and DeleteTime fields. Whatever those fields hold, a new row
  ''' starts with versionMain 0, versionSub 1, imgCount 0, uploadState -1 and an empty uploadTime
  ''' and DeleteTime.
  ''' </summary>
  Public Function AddNew() As Boolean
    SetParam()
    Dim sql As String = "INSERT INTO News(newsId, titleMain, titleSub, newsContent, createTime, updateTime, writerNote, postDate, versionMain, versionSub, wordCount, imgCount, uploadTime, uploadState, DeleteTime) VALUES(@newsId, @titleMain, @titleSub, @newsContent, @createTime, @updateTime, @writerNote, @postDate, @versionMain, @versionSub, @wordCount, @imgCount, @uploadTime, @uploadState, @DeleteTime)"
    db.Param("@newsId").Value = newsId
    db.Param("@titleMain").Value = titleMain
    db.Param("@titleSub").Value = titleSub
    db.Param("@newsContent").Value = newsContent
    db.Param("@createTime").Value = createTime
    db.Param("@updateTime").Value = updateTime
    db.Param("@writerNote").Value = writerNote
    db.Param("@postDate").Value = postDate
    db.Param("@versionMain").Value = 0
    db.Param("@versionSub").Value = 1
    ' Stored as newsContent.Length, the number of characters, so "abc def" gives 7.
    db.Param("@wordCount").Value = newsContent.Length
    db.Param("@imgCount").Value = 0
    db.Param("@uploadTime").Value = ""
    db.Param("@uploadState").Value = -1
    db.Param("@DeleteTime").Value = ""
    Return db.GetRun(sql)
  End Function

  ''' <summary>
  ''' Leaves createTime, versionMain, imgCount, uploadTime and DeleteTime untouched. versionSub
  ''' comes straight from the field, so any increment is up to the caller, while wordCount is
  ''' recomputed from newsContent.
  ''' </summary>
  Public Function Update() As Boolean
    SetParam()
    Dim sql As String = "UPDATE News SET titleMain=@titleMain, titleSub=@titleSub, newsContent=@newsContent, updateTime=@updateTime, writerNote=@writerNote, postDate=@postDate, versionSub=@versionSub, wordCount=@wordCount, uploadState=@uploadState WHERE newsId = @newsId"
    db.Param("@newsId").Value = newsId
    db.Param("@titleMain").Value = titleMain
    db.Param("@titleSub").Value = titleSub
    db.Param("@newsContent").Value = newsContent
    db.Param("@updateTime").Value = updateTime
    db.Param("@writerNote").Value = writerNote
    db.Param("@postDate").Value = postDate
    db.Param("@versionSub").Value = versionSub
    db.Param("@wordCount").Value = newsContent.Length
    db.Param("@uploadState").Value = uploadState
    Return db.GetRun(sql)
  End Function

  ''' <summary>
  ''' Writes versionMain, uploadTime and uploadState from the fields; SendFinish afterwards changes
  ''' only uploadState for the same newsId.
  ''' </summary>
  Public Function Send() As Boolean
    SetParam()
    Dim sql As String = "UPDATE News SET versionMain=@versionMain, uploadTime=@uploadTime, uploadState=@uploadState WHERE newsId = @newsId"
    db.Param("@newsId").Value = newsId
    db.Param("@versionMain").Value = versionMain
    db.Param("@uploadTime").Value = uploadTime
    db.Param("@uploadState").Value = uploadState
    Return db.GetRun(sql)
  End Function
  Public Function SendFinish() As Boolean
    SetParam()
    Dim sql As String = "UPDATE News SET uploadState=@uploadState WHERE newsId = @newsId"
    db.Param("@newsId").Value = newsId
    db.Param("@uploadState").Value = uploadState
    Return db.GetRun(sql)
  End Function

  ''' <summary>
  ''' Marks the row instead of removing it by writing the DeleteTime field; an empty field writes an
  ''' empty value back.
  ''' </summary>
  Public Function Delete() As Boolean
    SetParam()
    Dim sql As String = "UPDATE News SET DeleteTime=@DeleteTime WHERE newsId = @newsId"
    db.Param("@newsId").Value = newsId
    db.Param("@DeleteTime").Value = DeleteTime
    Return db.GetRun(sql)
  End Function

  ''' <summary>
  ''' Returns only images whose imgDeleteTime is empty, ordered by imgId. getAttatchData applies the
  ''' same rule to attDeleteTime, which newsAttach.Delete sets and newsAttach.addNew clears. IPTC
  ''' rows get no such filter.
  ''' </summary>
  Public Function getImageData() As ADOTable
    Return db.GetTable(String.Format("SELECT * FROM newsImage WHERE newsId = {0} and imgDeleteTime = ''  ORDER BY imgId", newsId))
  End Function

  Public Function getAttatchData() As ADOTable
    Return db.GetTable(String.Format("SELECT * FROM newsAttach WHERE newsId = {0} and attDeleteTime = ''  ORDER BY attId", newsId))
  End Function

  Public Function getIPTCData() As ADOTable
    Return db.GetTable(String.Format("SELECT * FROM ImageIPTC WHERE newsId = {0} ORDER BY imgId", newsId))
  End Function

  Public Function getUserInfo() As ADOTable
    Return db.GetTable("SELECT * FROM userInfo")
  End Function

  Public Function ConvertXMLWord(v As String) As String
    ' "&" must be replaced first, or the "&lt;" just produced would become "&amp;lt;". Quotes are
    ' not escaped, which is fine only because values go into element text, never attributes.
    Return v.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
  End Function

  Public Function getXMLContent() As String
    Return getXMLContent(sendType.SendAll)
  End Function

  Public Function getXMLContent(sendType As NewsEdit.sendType) As String
    ' If sendType is an enum, this element holds the member's name, for example SendAll.
    Dim xmlString As String = String.Format("<{0}>{1}</{0}>", "sendType", sendType)
    Dim AdoTable1 As ADOTable = db.GetTable(String.Format("SELECT * FROM news WHERE newsId = {0}", newsId))

    ' When the news row is missing, the image, attachment and IPTC sections are skipped, but the
    ' user and network data are still appended.
    If AdoTable1.FindData = True Then
      For Each c As DataColumn In AdoTable1.Columns
        ' Each column becomes an element named after that column, so adding or renaming a column
        ' changes the XML the receiver gets. Values go through ToString, so a DBNull field becomes
        ' an empty element.
        xmlString += String.Format("<{0}>{1}</{0}>", c.ColumnName, ConvertXMLWord(AdoTable1.Rows(0)(c.ColumnName).ToString))
      Next

      Dim imgData As ADOTable = getImageData()
      If imgData.FindData = True Then

        Dim xmlImg As String = ""
        For Each row As ADORow In imgData.Rows


          ' Each image row is wrapped in an item element inside img. With no rows the empty img
          ' element is written instead, so the element is always present.
          xmlImg += "<item>"
          For Each c As DataColumn In imgData.Columns
            xmlImg += String.Format("<{0}>{1}</{0}>", c.ColumnName, ConvertXMLWord(row(c.ColumnName).ToString))

          Next
          xmlImg += "</item>"
        Next

        xmlString += String.Format("<img>{0}</img>", xmlImg)
      Else
        xmlString += "<img />"
      End If

      ' Attachments and IPTC rows follow the same item layout as images, under att and iptc.
      Dim attData As ADOTable = getAttatchData()
      If attData.FindData = True Then

        Dim xmlAtt As String = ""
        For Each row As ADORow In attData.Rows


          xmlAtt += "<item>"
          For Each c As DataColumn In attData.Columns
            xmlAtt += String.Format("<{0}>{1}</{0}>", c.ColumnName, ConvertXMLWord(row(c.ColumnName).ToString))

          Next
          xmlAtt += "</item>"
        Next

        xmlString += String.Format("<att>{0}</att>", xmlAtt)
      Else
        xmlString += "<att />"
      End If

      'IPTC
      Dim iptcData As ADOTable = getIPTCData()
      If iptcData.FindData = True Then
        Dim xmlIPTC As String = ""
        For Each row As ADORow In iptcData.Rows
          xmlIPTC += "<item>"
          For Each c As DataColumn In iptcData.Columns
            xmlIPTC += String.Format("<{0}>{1}</{0}>", c.ColumnName, ConvertXMLWord(row(c.ColumnName).ToString))
          Next
          xmlIPTC += "</item>"
        Next
        xmlString += String.Format("<iptc>{0}</iptc>", xmlIPTC)
      Else
        xmlString += "<iptc />"
      End If

    End If

    Dim UserData As ADOTable = getUserInfo()
    ' Only the first userInfo row is used; its columns sit directly under the root, beside the
    ' news columns.
    Dim row1 As ADORow = UserData.Rows(0)
    For Each c As DataColumn In UserData.Columns
      xmlString += String.Format("<{0}>{1}</{0}>", c.ColumnName, ConvertXMLWord(row1(c.ColumnName).ToString))
    Next

    xmlString += getNetworkInfo()

    ' The declaration says UTF-8, but the result is a .NET string; it holds only if the caller
    ' writes it out as UTF-8.
    Return String.Format("<?xml version=""1.0"" encoding=""UTF-8"" ?><NewsContent>{0}</NewsContent>", xmlString)
  End Function

  ''' <summary>
  ''' Produces a network element holding the host name, plus one interface element for each
  ''' non-loopback adapter.
  ''' </summary>
  Public Function getNetworkInfo() As String
    Dim xmlString As String = ""
    Dim iP As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties

    xmlString += String.Format("<{0}>{1}</{0}>", "hostname", ConvertXMLWord(iP.HostName))

    Dim nwInterface As System.Net.NetworkInformation.NetworkInterface
    For Each nwInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
      If nwInterface.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For
      ' Format slots 0 to 2 are tag names and slots 3 and 4 are the escaped description and
      ' physical address, which go into cardtype and address.
      xmlString += String.Format("<{0}><{1}>{3}</{1}><{2}>{4}</{2}></{0}>", "interface", "cardtype", "address", ConvertXMLWord(nwInterface.Description), ConvertXMLWord(nwInterface.GetPhysicalAddress.ToString))

    Next
    Return String.Format("<{0}>{1}</{0}>", "network", xmlString)
  End Function

  ''' <summary>
  ''' Writes imgCount from the field as set by the caller; nothing here counts newsImage rows.
  ''' </summary>
  Public Function UpdateImageCount() As Boolean
    SetParam()
    Dim sql As String = "UPDATE News SET imgCount=@imgCount WHERE newsId = @newsId"
    db.Param("@newsId").Value = newsId
    db.Param("@imgCount").Value = imgCount
    Return db.GetRun(sql)
  End Function
End Class
