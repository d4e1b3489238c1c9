' Holds the descriptive metadata of one image in a news item, lets a property grid edit it, and
' stores it as one row of the ImageIPTC table keyed by imgId and newsId. Save checks whether that
' row exists and then calls Update or AddNew. Both bind their values through the parameter set
' that SetParam declares once on a per-instance db object, and Load reads the row back.
' SpecialInstructions packs the press flags and notes into one text block separated by carriage
' returns and parses such a block back into the fields.
Imports System.ComponentModel

''' <summary>
''' Attributes decide how each property appears in the grid: Category groups it, DisplayName and
''' Description label it, ReadOnly locks it, and Browsable(False) hides it so only code uses it.
''' </summary>
Public Class ImageIPTC
    ''' <summary>
    ''' Set when the object is created; Load, or the photo's own date, replaces it.
    ''' </summary>
    Private _DateCreated As DateTime = Now
    Private _Source As String = ""
    Private _CaptionWriter As String = ""

    Private _CountryName As String = ""
    Private _City As String = ""
    Private _Byline As String = ""
    Private _OriginatingProgram As String = ""
    Private _Credit As String = ""

    Private _BylineTitle As String = ""
    Private _Author As String = ""
    Private _CopyrightNotice As String = ""
    Private _Keywords As String = ""

    Private _ManuSctipt As String = ""
    Private _TextReporter As String = ""
    Private _RelevantUnit As String = ""

    Private _ExclusivePhoto As YesNo = YesNo.No
    Private _MainPhoto As YesNo = YesNo.No
    Private _NotBeCropped As YesNo = YesNo.No
    ''' <summary>
    ''' Unlike the other text fields, this one starts as Nothing and its setter does not turn
    ''' Nothing into an empty string.
    ''' </summary>
    Private _NotBeCroppedDesc As String

    Private _CopyRightOwner As YesNo = YesNo.No
    Private _Category As New CategoryType
    Private _ObjectName As String = ""
    Private _Caption As String = ""

    Private _Headline As String = ""
    ''' <summary>
    ''' Starting JPEG quality; it is stored with the row in the JPEGQuality column.
    ''' </summary>
    Private _JPEGQuality As Integer = 90

    Private _imgId As String
    Private _newsId As String

#Region "屬性視窗"
    ''' <summary>
    ''' Read-only in the grid. Its value comes from construction time, from Load or from the photo.
    ''' </summary>
    <Description("拍攝或見刊日期, 創作日期")> <DisplayName("建立日期")> <Category("日期")> <[ReadOnly](True)> Public Property DateCreated() As DateTime
        Get
            Return _DateCreated
        End Get
        Set(ByVal value As DateTime)
            _DateCreated = value
        End Set
    End Property

    ''' <summary>
    ''' A null value is stored as an empty string, so the getter never returns Nothing. The other
    ''' text setters below follow the same pattern, except NotBeCroppedDesc, imgId and newsId.
    ''' </summary>
    <Category("來源位置"), DisplayName("國家")> <Description("國家")> Public Property CountryName() As String
        Get
            Return _CountryName
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _CountryName = ""
            Else
                _CountryName = value
            End If
        End Set
    End Property

    <DisplayName("城市")> <Category("來源位置")> <Description("城市")> Public Property City() As String
        Get
            Return _City
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _City = ""
            Else
                _City = value
            End If
        End Set
    End Property

    <Category("相關")> <DisplayName("刊物")> <Description("自由時報或提供人")> Public Property Source() As String
        Get
            Return _Source
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Source = ""
            Else
                _Source = value
            End If
        End Set
    End Property

    <Description("人員或提供人")> <DisplayName("編輯")> <Category("相關")> Public Property CaptionWriter() As String
        Get
            Return _CaptionWriter
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _CaptionWriter = ""
            Else
                _CaptionWriter = value
            End If
        End Set
    End Property

    <Category("作者")> <DisplayName("記者")> <Description("記者")> Public Property Byline() As String
        Get
            Return _Byline
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Byline = ""
            Else
                _Byline = value
            End If
        End Set
    End Property

    <DisplayName("來源")> <Description("人員或提供人")> <Category("相關")> Public Property OriginatingProgram() As String
        Get
            Return _OriginatingProgram
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _OriginatingProgram = ""
            Else
                _OriginatingProgram = value
            End If
        End Set
    End Property

    <DisplayName("攝影")> <Category("相關")> <Description("人員或提供人")> Public Property Credit() As String
        Get
            Return _Credit
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Credit = ""
            Else
                _Credit = value
            End If
        End Set
    End Property

    <Description("記者職稱")> <Category("作者")> <DisplayName("職稱")> Public Property BylineTitle() As String
        Get
            Return _BylineTitle
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _BylineTitle = ""
            Else
                _BylineTitle = value
            End If
        End Set
    End Property

    <Category("版權")> <Description("版權所屬")> <DisplayName("版權所屬")> Public Property Author() As String
        Get
            Return _Author
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Author = ""
            Else
                _Author = value
            End If
        End Set
    End Property

    <DisplayName("版權擁有")> <Description("版權擁有")> <Category("版權")> Public Property CopyrightNotice() As String
        Get
            Return _CopyrightNotice
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _CopyrightNotice = ""
            Else
                _CopyrightNotice = value
            End If
        End Set
    End Property

    <Description("關鍵字")> <Category("其他")> <DisplayName("關鍵字")> Public Property Keywords() As String
        Get
            Return _Keywords
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Keywords = ""
            Else
                _Keywords = value
            End If
        End Set
    End Property

    <Category("其他"), Description("該圖片有新聞稿配合, 輸入新聞稿名稱。"), DisplayName("新聞稿")> Public Property ManuSctipt() As String
        Get
            Return _ManuSctipt
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _ManuSctipt = ""
            Else
                _ManuSctipt = value
            End If
        End Set
    End Property

    <Description("另有文字記者配合採訪, 輸入文字記者名稱。"), Category("其他"), DisplayName("文字記者")> Public Property TextReporter() As String
        Get
            Return _TextReporter
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _TextReporter = ""
            Else
                _TextReporter = value
            End If
        End Set
    End Property

    <Description("本照片適合改發相關單位, 輸入單位名稱。"), Category("其他"), DisplayName("相關單位")> Public Property RelevantUnit() As String
        Get
            Return _RelevantUnit
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _RelevantUnit = ""
            Else
                _RelevantUnit = value
            End If
        End Set
    End Property

    <Category("設定"), Description("本報獨家照片。"), DisplayName("獨家照片")> Public Property ExclusivePhoto() As YesNo
        Get
            Return _ExclusivePhoto
        End Get


        Set(ByVal value As YesNo)
            _ExclusivePhoto = value
        End Set
    End Property

    <DisplayName("主照片")> <Category("設定")> <Description("值得放大作主照片。")> Public Property MainPhoto() As YesNo
        Get
            Return _MainPhoto
        End Get


        Set(ByVal value As YesNo)
            _MainPhoto = value
        End Set
    End Property


    <Description("本照片不宜裁切。")> <Category("設定")> <DisplayName("不宜裁切")> Public Property NotBeCropped() As YesNo
        Get
            Return _NotBeCropped
        End Get


        Set(ByVal value As YesNo)
            _NotBeCropped = value
        End Set
    End Property

    <DisplayName("其他說明")> <Description("本照片不宜裁切說明。")> <Category("設定")> Public Property NotBeCroppedDesc() As String
        Get
            Return _NotBeCroppedDesc
        End Get


        Set(ByVal value As String)
            _NotBeCroppedDesc = value
        End Set
    End Property

    <DisplayName("擁有版權")> <Category("版權")> <Description("是否擁有版權。")> Public Property CopyRightOwner() As YesNo
        Get
            Return _CopyRightOwner
        End Get

        Set(ByVal value As YesNo)
            _CopyRightOwner = value
        End Set
    End Property

    ''' <summary>
    ''' The converter and editor attributes make the grid show the code as an expandable summary
    ''' with a modal dialog. The setter stores the instance it is given, and CategoryEdit hands back
    ''' the same instance when nothing changed.
    ''' </summary>
    <TypeConverter(GetType(CategoryConverter)), DisplayName("類別"), Description("本照片適合的類別。"), Editor(GetType(CategoryEdit), GetType(Drawing.Design.UITypeEditor)), Browsable(True), Category("其他")> Public Property Category() As CategoryType
        Get
            Return _Category
        End Get


        Set(ByVal value As CategoryType)
            _Category = value
        End Set

    End Property

#End Region

    ''' <summary>
    ''' Together with newsId, this is the key that Save, Load and Update use to find the row. Update
    ''' never changes either key column.
    ''' </summary>
    <Browsable(False)> Public Property imgId() As String
        Get
            Return _imgId
        End Get

        Set(ByVal value As String)
            _imgId = value
        End Set
    End Property

    <Browsable(False)> Public Property newsId() As String
        Get
            Return _newsId
        End Get

        Set(ByVal value As String)
            _newsId = value
        End Set
    End Property

    <Browsable(False)> Public Property CopyrightFlag() As Boolean
        Get

            If _CopyRightOwner = YesNo.Yes Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            If value = True Then
                _CopyRightOwner = YesNo.Yes
            Else
                _CopyRightOwner = YesNo.No
            End If
        End Set
    End Property

    <Browsable(False)> Public Property ObjectName() As String
        Get
            Return _ObjectName
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _ObjectName = ""
            Else
                _ObjectName = value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Caption() As String
        Get
            Return _Caption
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Caption = ""
            Else
                _Caption = value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Headline() As String
        Get
            Return _Headline
        End Get

        Set(ByVal value As String)
            If IsNothing(value) Then
                _Headline = ""
            Else
                _Headline = value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property JPEGQuality() As Integer
        Get
            Return _JPEGQuality
        End Get

        Set(ByVal value As Integer)
            If IsNothing(value) Then
                _JPEGQuality = 90
            Else
                _JPEGQuality = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Receives the leading mark character and the detail text of one SpecialInstructions line.
    ''' Only the one-argument SetSpecialInstructions overload uses the return value.
    ''' </summary>
    Public Delegate Function SetSpecialInstructionsCallback(ByVal A As String, ByVal B As String) As String
    <Browsable(False)> Public Property SpecialInstructions() As String
        Get
            ' Builds seven lines, each ending in vbCr. First comes the LT_NOTES header, then the
            ' manuscript, text reporter and relevant unit, each as "1%%%text" or "0%%%0". Next is
            ' the exclusive flag as "1;" or "0;0", then the main-photo flag as "1%%%" or "0%%%0".
            ' Last is the no-crop line, which carries the description after "1%%%".
            Dim s As String = "LT_NOTES" & vbCr
            s &= GetSpecialInstructions(_ManuSctipt)
            s &= GetSpecialInstructions(_TextReporter)
            s &= GetSpecialInstructions(_RelevantUnit)
            If _ExclusivePhoto = YesNo.Yes Then
                s &= "1;" & vbCr
            Else
                s &= "0;0" & vbCr
            End If

            If _MainPhoto = YesNo.Yes Then
                s &= "1%%%" & vbCr
            Else
                s &= "0%%%0" & vbCr
            End If

            ' The no-crop line gets mark 1 when the flag is Yes or a description is present. So a
            ' No flag with the description "tight" is written as "1%%%tight" and is read back as
            ' Yes. A Nothing description compares equal to an empty string here.
            If _NotBeCropped = YesNo.Yes Or _NotBeCroppedDesc <> "" Then
                s &= String.Format("1%%%{0}" & vbCr, _NotBeCroppedDesc)
            Else
                s &= "0%%%0" & vbCr
            End If

            Return s
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then Exit Property
            ' Text without the LT_NOTES header is ignored, and every field keeps its value.
            If value.StartsWith("LT_NOTES") Then
                Dim v As String = value
                Dim vs() As String
                ' Every line ends in vbCr, so a full block splits into eight parts and the last
                ' one is empty; vs(6) is the no-crop line.
                vs = v.Split(vbCr)
                ' Input with fewer lines, or with an empty seventh line, is ignored as a whole, so
                ' every field keeps its previous value.
                If vs.Count >= 7 AndAlso vs(6) <> "" Then

                    ' The three entries after the header are the manuscript, text reporter and
                    ' relevant unit, in the order the getter writes them.
                    _ManuSctipt = SetSpecialInstructions(vs(1))
                    _TextReporter = SetSpecialInstructions(vs(2))
                    _RelevantUnit = SetSpecialInstructions(vs(3))

                    ' Only the first character is checked, so both "1;" and "1" set the flag.
                    If vs(4).Substring(0, 1) = "1" Then
                        _ExclusivePhoto = YesNo.Yes
                    Else
                        _ExclusivePhoto = YesNo.No
                    End If

                    ' This callback runs only to set _MainPhoto. It ignores the detail text, and
                    ' its return value is discarded.
                    SetSpecialInstructions(vs(5), Function(A As String, B As String)
                                                      If A = "1" Then
                                                          _MainPhoto = YesNo.Yes
                                                      Else
                                                          _MainPhoto = YesNo.No
                                                      End If

                                                      Return Nothing
                                                  End Function)

                    SetSpecialInstructions(vs(6), Function(A As String, _B As String)
                                                      Dim B As String = _B
                                                      ' "0" is what the getter writes when there is no
                                                      ' description, so it is turned back into empty text.
                                                      If B = "0" Then
                                                          B = ""
                                                      End If

                                                      If A = "1" Then
                                                          _NotBeCropped = YesNo.Yes
                                                          _NotBeCroppedDesc = B
                                                      Else
                                                          _NotBeCropped = YesNo.No
                                                          _NotBeCroppedDesc = B
                                                      End If

                                                      Return Nothing
                                                  End Function)


                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decodes one text line: "1%%%Smith" gives "Smith", and any line whose mark is not 1, such as
    ''' "0%%%0", gives an empty string.
    ''' </summary>
    Public Function SetSpecialInstructions(ByVal v As String) As String
        Return SetSpecialInstructions(v, Function(A As String, B As String)
                                             Dim n As String
                                             If A = "1" Then
                                                 n = B
                                             Else
                                                 n = ""
                                             End If

                                             Return n
                                         End Function)
    End Function

    ''' <summary>
    ''' Splits one line into its first character and a detail. When "%%%" appears after the first
    ''' character, the detail starts at index 4, just past a one-character mark and the marker.
    ''' Otherwise the detail is the trimmed text from index 2, so "0;0" gives mark "0" and detail
    ''' "0". A line needs at least one character, and at least three when it lacks the marker, or
    ''' Substring throws.
    ''' </summary>
    Public Function SetSpecialInstructions(ByVal v As String, ByVal fn As SetSpecialInstructionsCallback) As String
        Dim m As String = v.Substring(0, 1)
        Dim d As String = ""

        If v.IndexOf("%%%") > 0 Then
            d = v.Substring(4)
        Else
            d = Trim(v.Substring(2))
        End If

        Return fn(m, d)
    End Function

    ''' <summary>
    ''' Encodes one text field. An empty value, or Nothing, which VB treats as equal to an empty
    ''' string, becomes "0%%%0"; anything else becomes "1%%%" followed by the text.
    ''' </summary>
    Public Function GetSpecialInstructions(ByVal v As String) As String
        If v = "" Then Return "0%%%0" & vbCr
        Return "1%%%" & v & vbCr
    End Function

    ''' <summary>
    ''' Ensures the parameter set on db is declared only once per instance, even though AddNew and
    ''' Update each call SetParam before binding values.
    ''' </summary>
    Private IsParam As Boolean = False
    Private db As ADOBase = New NewsEditDB()
    Public Sub SetParam()
        If IsParam Then Return
        IsParam = True
        db.SetParam("@imgId", SqlDbType.NChar, 11)
        db.SetParam("@newsId", SqlDbType.Int)

        db.SetParam("@Headline", SqlDbType.NText)
        db.SetParam("@Caption", SqlDbType.NText)
        ' Size 8 matches the length of CategoryType.Value.
        db.SetParam("@Category", SqlDbType.NVarChar, 8)
        db.SetParam("@Author", SqlDbType.NText)
        db.SetParam("@Byline", SqlDbType.NText)
        db.SetParam("@ObjectName", SqlDbType.NText)
        db.SetParam("@CaptionWriter", SqlDbType.NText)
        ' DateCreated travels as yyyyMMdd text: AddNew and Update build it, and Load parses it.
        db.SetParam("@DateCreated", SqlDbType.NText)
        db.SetParam("@CopyrightNotice", SqlDbType.NText)
        db.SetParam("@CountryName", SqlDbType.NText)
        db.SetParam("@City", SqlDbType.NText)
        db.SetParam("@OriginatingProgram", SqlDbType.NText)
        db.SetParam("@BylineTitle", SqlDbType.NText)
        db.SetParam("@Source", SqlDbType.NText)
        ' A single character, Y or N, taken from _CopyRightOwner.
        db.SetParam("@CopyrightFlag", SqlDbType.NChar, 1)
        db.SetParam("@Credit", SqlDbType.NText)
        db.SetParam("@JPEGQuality", SqlDbType.Int)
        db.SetParam("@Keywords", SqlDbType.NText)
    End Sub

    ''' <summary>
    ''' Inserts a new row with both key columns and every stored field. The flags and notes kept
    ''' only in SpecialInstructions have no columns here. The result of db.GetRun is passed back to
    ''' the caller.
    ''' </summary>
    Private Function AddNew() As Boolean
        Dim sql As String = "INSERT INTO ImageIPTC (imgId " & _
                            ",newsId " & _
                            ",Headline " & _
                            ",Caption " & _
                            ",Category " & _
                            ",Author " & _
                            ",Byline " & _
                            ",ObjectName " & _
                            ",CaptionWriter " & _
                            ",DateCreated " & _
                            ",CopyrightNotice " & _
                            ",CountryName " & _
                            ",City " & _
                            ",OriginatingProgram " & _
                            ",BylineTitle " & _
                            ",Source " & _
                            ",CopyrightFlag " & _
                            ",Credit " & _
                            ",JPEGQuality " & _
                            ",Keywords) VALUES(@imgId " & _
                            ",@newsId " & _
                            ",@Headline " & _
                            ",@Caption " & _
                            ",@Category " & _
                            ",@Author " & _
                            ",@Byline " & _
                            ",@ObjectName " & _
                            ",@CaptionWriter " & _
                            ",@DateCreated " & _
                            ",@CopyrightNotice " & _
                            ",@CountryName " & _
                            ",@City " & _
                            ",@OriginatingProgram " & _
                            ",@BylineTitle " & _
                            ",@Source " & _
                            ",@CopyrightFlag " & _
                            ",@Credit " & _
                            ",@JPEGQuality " & _
                            ",@Keywords)"

        SetParam()

        db.Param("@imgId").Value = _imgId
        db.Param("@newsId").Value = _newsId

        db.Param("@Headline").Value = _Headline
        db.Param("@Caption").Value = _Caption
        db.Param("@Category").Value = _Category.Value
        db.Param("@Author").Value = _Author
        db.Param("@Byline").Value = _Byline
        db.Param("@ObjectName").Value = _ObjectName
        db.Param("@CaptionWriter").Value = _CaptionWriter
        ' Builds the year followed by a two-digit month and day, so the 5th of March ends in
        ' "0305". This matches the yyyyMMdd pattern that Load parses.
        db.Param("@DateCreated").Value = String.Format("{0}{1:00}{2:00}", _DateCreated.Year, _DateCreated.Month, _DateCreated.Day)
        db.Param("@CopyrightNotice").Value = _CopyrightNotice
        db.Param("@CountryName").Value = _CountryName
        db.Param("@City").Value = _City
        db.Param("@OriginatingProgram").Value = _OriginatingProgram
        db.Param("@BylineTitle").Value = _BylineTitle
        db.Param("@Source").Value = _Source

        If _CopyRightOwner = YesNo.Yes Then
            db.Param("@CopyrightFlag").Value = "Y"
        Else
            db.Param("@CopyrightFlag").Value = "N"
        End If

        db.Param("@Credit").Value = _Credit
        db.Param("@JPEGQuality").Value = _JPEGQuality
        db.Param("@Keywords").Value = _Keywords
        Return db.GetRun(sql)

    End Function


    ''' <summary>
    ''' Overwrites the stored fields of the row that matches both imgId and newsId, using the same
    ''' values and formats as AddNew. The key columns themselves are not changed.
    ''' </summary>
    Private Function Update() As Boolean
        Dim sql As String = "UPDATE ImageIPTC SET " & _
                            "Headline = @Headline, " & _
                            "Caption = @Caption, " & _
                            "Category = @Category, " & _
                            "Author = @Author, " & _
                            "Byline = @Byline, " & _
                            "ObjectName = @ObjectName, " & _
                            "CaptionWriter = @CaptionWriter, " & _
                            "DateCreated = @DateCreated, " & _
                            "CopyrightNotice = @CopyrightNotice, " & _
                            "CountryName = @CountryName, " & _
                            "City = @City, " & _
                            "OriginatingProgram = @OriginatingProgram, " & _
                            "BylineTitle = @BylineTitle, " & _
                            "Source = @Source, " & _
                            "CopyrightFlag = @CopyrightFlag, " & _
                            "Credit = @Credit, " & _
                            "JPEGQuality = @JPEGQuality, " & _
                            "Keywords = @Keywords " & _
                            "WHERE imgId = @imgId and newsId = @newsId"

        SetParam()

        db.Param("@imgId").Value = _imgId
        db.Param("@newsId").Value = _newsId

        db.Param("@Headline").Value = _Headline
        db.Param("@Caption").Value = _Caption
        db.Param("@Category").Value = _Category.Value
        db.Param("@Author").Value = _Author
        db.Param("@Byline").Value = _Byline
        db.Param("@ObjectName").Value = _ObjectName
        db.Param("@CaptionWriter").Value = _CaptionWriter
        db.Param("@DateCreated").Value = String.Format("{0}{1:00}{2:00}", _DateCreated.Year, _DateCreated.Month, _DateCreated.Day)
        db.Param("@CopyrightNotice").Value = _CopyrightNotice
        db.Param("@CountryName").Value = _CountryName
        db.Param("@City").Value = _City
        db.Param("@OriginatingProgram").Value = _OriginatingProgram
        db.Param("@BylineTitle").Value = _BylineTitle
        db.Param("@Source").Value = _Source

        If _CopyRightOwner = YesNo.Yes Then
            db.Param("@CopyrightFlag").Value = "Y"
        Else
            db.Param("@CopyrightFlag").Value = "N"
        End If

        db.Param("@Credit").Value = _Credit
        db.Param("@JPEGQuality").Value = _JPEGQuality
        db.Param("@Keywords").Value = _Keywords

        Return db.GetRun(sql)
    End Function

    ''' <summary>
    ''' Looks the row up by key, doubling single quotes in imgId and passing newsId through Val. So
    ''' "42" becomes 42, "12abc" becomes 12, and a non-numeric value becomes 0. If the lookup
    ''' returns this imgId the row is updated; otherwise a new row is inserted. The Boolean results
    ''' of Update and AddNew are not passed on.
    ''' </summary>
    Public Sub Save()
        Dim sql As String
        Dim id As String
        sql = String.Format("SELECT imgId FROM ImageIPTC WHERE imgId='{0}' and newsId={1}", Replace(_imgId, "'", "''"), Val(_newsId))
        id = db.GetScalar(sql)

        If id = _imgId.ToString Then
            Update()
        Else
            AddNew()
        End If
    End Sub

    ''' <summary>
    ''' Fills the object from the row with the current imgId and newsId, building the query the same
    ''' way Save does. It returns True when a row comes back; otherwise it returns False and leaves
    ''' every field unchanged.
    ''' </summary>
    Public Function Load() As Boolean
        Dim sql As String
        Dim row As ADORow
        sql = String.Format("SELECT * FROM ImageIPTC WHERE imgId='{0}' and newsId={1}", Replace(_imgId, "'", "''"), Val(_newsId))
        row = db.GetRow(sql)
        If Not row Is Nothing Then


            _imgId = row("imgId")
            _newsId = row("newsId")

            _Headline = row("Headline")
            _Caption = row("Caption")
            ' Goes through the CategoryType setter, so a stored code shorter than eight characters
            ' leaves the previous parts in place.
            _Category.Value = row("Category")
            _Author = row("Author")
            _Byline = row("Byline")
            _ObjectName = row("ObjectName")
            _CaptionWriter = row("CaptionWriter")

            ' A missing or malformed date falls back to DateTime's default value instead of
            ' failing the whole load.
            Try
                _DateCreated = DateTime.ParseExact(row("DateCreated"), "yyyyMMdd", Nothing)
            Catch exp As Exception
                _DateCreated = Nothing
            End Try

            _CopyrightNotice = row("CopyrightNotice")
            _CountryName = row("CountryName")
            _City = row("City")
            _OriginatingProgram = row("OriginatingProgram")
            _BylineTitle = row("BylineTitle")
            _Source = row("Source")

            ' Any value other than Y, including N, clears the flag.
            If row("CopyrightFlag") = "Y" Then
                _CopyRightOwner = YesNo.Yes
            Else
                _CopyRightOwner = YesNo.No
            End If

            _Credit = row("Credit")
            _JPEGQuality = row("JPEGQuality")
            _Keywords = row("Keywords")
            Return True
        Else
            Return False
        End If

    End Function

End Class
