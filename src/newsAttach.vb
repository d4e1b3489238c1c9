''' <summary>
''' Holds one newsAttach row in public fields, loads it by attId, and writes it back through its own
''' ADOBase; deletion only sets attDeleteTime. getNextId builds the next id for the current month,
''' and the constructor loads a row and sets FindData. addNew, Update and Delete each fill only the
''' parameters their statement uses, after SetParam has registered all of them once per instance.
''' </summary>
Public Class newsAttach
  Public attId As String = ""
  Public newsId As Integer = 0
 
  Public attName As String = ""
  Public attNote As String = ""
  Public attCreateTime As String = ""
  Public attUpdateTime As String = ""
  Public attDeleteTime As String = ""
  Public attDesc As String = ""

  Dim db As ADOBase = New NewsEditDB()

  Private _FindData As Boolean = False
  Public ReadOnly Property FindData() As Boolean
    Get
      Return _FindData
    End Get
  End Property
  Public Sub New()

  End Sub
  Public Sub New(ByVal _attId As String)
    ' Single quotes in the id are doubled before it goes inside the quoted SQL literal.
    Dim row = db.GetRow(String.Format("SELECT * FROM newsAttach WHERE attId = '{0}'", Replace(_attId, "'", "''")))
    If row IsNot Nothing Then
      attId = row("attId")
      newsId = row("newsId")
      attName = row("attName")
      attNote = row("attNote")
      attCreateTime = row("attCreateTime")
      attUpdateTime = row("attUpdateTime")
      attDeleteTime = row("attDeleteTime")
      attDesc = row("attDesc")
      _FindData = True
    End If
  End Sub
  ''' <summary>
  ''' Ids are a six-character year-and-month prefix plus four digits. The text range from prefix0000
  ''' to prefix9999 finds this month's ids because all of them have the same length. The last four
  ''' digits of the highest one, plus one, give the next id, so a highest suffix of 0041 yields
  ''' 0042.
  ''' </summary>
  Public Function getNextId() As String
    Dim ymStr As String = String.Format("{0}{1:00}", Now.Year, Now.Month)
    Dim strMaxAttId As String = db.GetScalar(String.Format("SELECT top(1) attId FROM newsAttach WHERE attId between '{0}0000' and '{0}9999' ORDER BY attId DESC", ymStr))
    ' An empty scalar is taken to mean no id exists yet this month, so numbering starts at 0001.
    If strMaxAttId = "" Then
      Return String.Format("{0}{1:0000}", ymStr, 1)
    End If
    Return String.Format("{0}{1:0000}", ymStr, CInt(strMaxAttId.Substring(6, 4)) + 1)

  End Function


  Private IsParam As Boolean = False
  Public Sub SetParam()
    If IsParam = True Then Return
    IsParam = True
    db.SetParam("@attId", SqlDbType.NChar, 10)
    db.SetParam("@newsId", SqlDbType.Int)
    db.SetParam("@attName", SqlDbType.NText)
    db.SetParam("@attNote", SqlDbType.NText)
    db.SetParam("@attDesc", SqlDbType.NText)
    db.SetParam("@attCreateTime", SqlDbType.NVarChar, 14)
    db.SetParam("@attUpdateTime", SqlDbType.NVarChar, 14)
    db.SetParam("@attDeleteTime", SqlDbType.NVarChar, 14)
  End Sub

  Public Function addNew() As Boolean
    SetParam()
    db.Param("@attId").Value = attId
    db.Param("@newsId").Value = newsId
    db.Param("@attName").Value = attName
    db.Param("@attDesc").Value = attDesc
    db.Param("@attNote").Value = attNote
    db.Param("@attCreateTime").Value = attCreateTime
    db.Param("@attUpdateTime").Value = attUpdateTime
    ' New attachments always start with an empty attDeleteTime, which is the value
    ' news.getAttatchData filters on.
    db.Param("@attDeleteTime").Value = ""
    Return db.GetRun("INSERT INTO newsAttach(attId, newsId, attName, attNote, attCreateTime, attUpdateTime, attDeleteTime, attDesc) VALUES(@attId, @newsId, @attName, @attNote, @attCreateTime, @attUpdateTime, @attDeleteTime, @attDesc)")
  End Function

  Public Function Update() As Boolean
    SetParam()
    db.Param("@attId").Value = attId
    db.Param("@newsId").Value = newsId
    db.Param("@attDesc").Value = attDesc
    db.Param("@attNote").Value = attNote
    db.Param("@attUpdateTime").Value = attUpdateTime

    ' Only the note, description and update time change, and the row must match both attId and
    ' newsId.
    Return db.GetRun("UPDATE newsAttach SET attNote=@attNote, attDesc=@attDesc, attUpdateTime=@attUpdateTime WHERE attId=@attId and newsId=@newsId")
  End Function

  Public Function Delete() As Boolean
    SetParam()
    db.Param("@attId").Value = attId
    db.Param("@newsId").Value = newsId
    db.Param("@attDeleteTime").Value = attDeleteTime

    Return db.GetRun("UPDATE newsAttach SET attDeleteTime=@attDeleteTime WHERE attId=@attId and newsId=@newsId")
  End Function

End Class
