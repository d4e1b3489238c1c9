''' <summary>
''' Maps one row of the newsImage table to public fields and writes it back through the db object
''' using named parameters. A row is loaded either from an ADORow the caller already has or by
''' looking up imgId, and FindData reports whether a row was found. ObjName and imgNote share the
''' one imgNote column: they are written as ObjName#imgNote and split at the first '#' when read.
''' Each write or count method calls SetParam before assigning parameter values. Delete only stamps
''' imgDeleteTime, and getImageCount counts just the rows whose imgDeleteTime is still empty.
''' </summary>
Public Class newsImage
    Public imgId As String = ""
    Public imgTitle As String = ""
    Public imgDesc As String = ""
    Public imgNote As String = ""
    Public imgCreateTime As String = ""
    Public imgUpdateTime As String = ""
    Public newsId As Integer = 0
    Public imgDeleteTime As String = ""
    Public ObjName As String = ""

    ''' <summary>
    ''' Each instance has its own connection object, so the parameters declared by SetParam belong
    ''' to this instance alone.
    ''' </summary>
    Private db As ADOBase = New NewsEditDB
    Private _FindData As Boolean = False
    Public ReadOnly Property FindData() As Boolean
        Get
            Return _FindData
        End Get
    End Property
    ''' <summary>
    ''' Set by the first SetParam call, so later calls on the same instance do not declare the
    ''' parameters again.
    ''' </summary>
    Private IsParam As Boolean = False

    Public Sub New()
    End Sub
    Public Sub New(ByVal rs As ADORow)
        LoadRow(rs)
    End Sub
    Public Sub LoadRow(ByVal rs As ADORow)
        imgId = rs.Item("imgId")
        imgTitle = rs.Item("imgTitle")
        imgDesc = rs.Item("imgDesc")
        Dim strImgNote As String = rs.Item("imgNote")
        Dim n As Integer = strImgNote.IndexOf("#")
        ' Without a '#' the whole text is the note; AddNew writes "#note" when ObjName is empty.
        If n >= 0 Then
            ObjName = strImgNote.Substring(0, n)
            imgNote = strImgNote.Substring(n + 1)
        Else
            imgNote = strImgNote
        End If
        imgCreateTime = rs.Item("imgCreateTime")
        imgUpdateTime = rs.Item("imgUpdateTime")
        newsId = rs.Item("newsId")
        imgDeleteTime = rs.Item("imgDeleteTime")
        _FindData = True
    End Sub
    ''' <summary>
    ''' Single quotes in the id are doubled so it stays inside the SQL string literal. If no row
    ''' matches, the fields keep their defaults and FindData stays False.
    ''' </summary>
    Public Sub New(ByVal _imgId As String)
        Dim rs As ADORow = db.GetRow(String.Format("SELECT * FROM newsImage WHERE imgId = '{0}'", Replace(_imgId, "'", "''")))
        If Not (rs Is Nothing) Then
            LoadRow(rs)
        End If
    End Sub
    Public Sub SetParam()
        ' AddNew, Update, Delete and getImageCount all call this before assigning values through
        ' db.Param.
        If IsParam Then Exit Sub
        IsParam = True

        db.SetParam("@newsId", SqlDbType.Int)
        db.SetParam("@imgTitle", SqlDbType.NText)
        db.SetParam("@imgDesc", SqlDbType.NText)
        db.SetParam("@imgNote", SqlDbType.NText)
        db.SetParam("@imgCreateTime", SqlDbType.NVarChar, 14)
        db.SetParam("@imgUpdateTime", SqlDbType.NVarChar, 14)
        db.SetParam("@imgDeleteTime", SqlDbType.NVarChar, 14)
        db.SetParam("@imgId", SqlDbType.NChar, 11)
    End Sub

    Public Function getNextId() As String
        ' The date prefix is the eight digits yyyyMMdd, so only ids created on the current day are
        ' searched.
        Dim strNewsId As String = String.Format("{0}{1:00}{2:00}", Now.Year, Now.Month, Now.Day)
        Dim strMaxImgId As String = db.GetScalar(String.Format("SELECT top(1) imgId FROM newsImage WHERE imgId between '{0}000' and '{0}999' ORDER BY imgId DESC", strNewsId))
        If strMaxImgId = "" Then
            Return String.Format("{0}{1:000}", strNewsId, 1)
        Else
            ' Characters 8 to 10 are the sequence after the date prefix. If today's highest id
            ' ends in 041, the new id ends in 042.
            Return String.Format("{0}{1:000}", strNewsId, CInt(strMaxImgId.Substring(8, 3)) + 1)
        End If
    End Function
    Public Function AddNew() As Boolean
        SetParam()
        db.Param("@imgId").Value = imgId
        db.Param("@newsId").Value = newsId
        db.Param("@imgTitle").Value = imgTitle
        db.Param("@imgDesc").Value = imgDesc
        db.Param("@imgNote").Value = String.Format("{0}#{1}", ObjName, imgNote)
        db.Param("@imgCreateTime").Value = imgCreateTime
        db.Param("@imgUpdateTime").Value = imgUpdateTime
        db.Param("@imgDeleteTime").Value = imgDeleteTime

        Return db.GetRun("INSERT INTO newsImage(imgId, newsId, imgTitle, imgDesc, imgNote, imgCreateTime, imgUpdateTime, imgDeleteTime) VALUES(@imgId, @newsId, @imgTitle, @imgDesc, @imgNote, @imgCreateTime, @imgUpdateTime, @imgDeleteTime)")
    End Function
    ''' <summary>
    ''' Only the title, description, note and update time change. The row must match both imgId and
    ''' newsId, and imgCreateTime and imgDeleteTime are left as they are.
    ''' </summary>
    Public Function Update() As Boolean
        SetParam()
        db.Param("@imgId").Value = imgId
        db.Param("@newsId").Value = newsId
        db.Param("@imgTitle").Value = imgTitle
        db.Param("@imgDesc").Value = imgDesc
        db.Param("@imgNote").Value = String.Format("{0}#{1}", ObjName, imgNote)
        db.Param("@imgUpdateTime").Value = imgUpdateTime

        Return db.GetRun("UPDATE newsImage SET imgTitle=@imgTitle, imgDesc=@imgDesc, imgNote=@imgNote, imgUpdateTime=@imgUpdateTime  WHERE imgId=@imgId and newsId=@newsId")
    End Function
    ''' <summary>
    ''' The row is kept. Setting a non-empty imgDeleteTime removes it from getImageCount's result.
    ''' </summary>
    Public Function Delete() As Boolean
        SetParam()
        db.Param("@newsId").Value = newsId
        db.Param("@imgId").Value = imgId
        db.Param("@imgDeleteTime").Value = imgDeleteTime

        Return db.GetRun("UPDATE newsImage SET imgDeleteTime=@imgDeleteTime WHERE imgId=@imgId and newsId=@newsId")
    End Function
    Public Function getImageCount() As Integer
        SetParam()
        db.Param("@newsId").Value = newsId

        Dim count As Integer
        ' Only rows whose imgDeleteTime is still empty are counted.
        Dim strSQlStatement As String = "SELECT count(*) as a FROM newsImage WHERE newsId=@newsId and imgDeleteTime='' "
        count = db.GetScalar(strSQlStatement)

        Return count
    End Function
End Class
