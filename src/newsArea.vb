''' <summary>
''' Maps area codes to a full name and a short name through a dictionary that is filled lazily.
''' Every lookup and EachItem first call areaInit, which adds the built-in table once per instance
''' and does nothing on later calls. codeName and codeFullName return an empty string for an unknown
''' code, and codeCity is the same lookup as codeName.
''' </summary>
Public Class newsArea
  Private area As Dictionary(Of String, objAreaName) = New Dictionary(Of String, objAreaName)()

  Public Function codeCity(code As String) As String
    Return codeName(code)
  End Function

  Public Function codeName(code As String) As String
    areaInit()

    If area.ContainsKey(code) Then
      Return area(code).Name
    Else
      Return ""
    End If
  End Function

  Public Function codeFullName(code As String) As String
    areaInit()

    If area.ContainsKey(code) Then
      Return area(code).FullName
    Else
      Return ""
    End If
  End Function

  Delegate Sub showItem(ByVal Code As String, ByVal Name As String, ByVal fullName As String)
  Public Sub EachItem(fn As showItem)
    areaInit()

    ' Items come in the dictionary's enumeration order; nothing here sorts them.
    For Each de As KeyValuePair(Of String, objAreaName) In area
      Dim item As objAreaName = de.Value
      fn.Invoke(item.Code, item.Name, item.FullName)
    Next
  End Sub
  Public Sub areaInit()
    ' The flag makes later calls return at once; without it, a second round of area.Add would
    ' throw on the first duplicate code.
    If IsSetting = True Then Return
    IsSetting = True
    ' Each entry is code, full name, short name. Many codes share a short name, so short names
    ' repeat, but codes must be unique.
    areaAdd("B", "政治中心", "台北")
    areaAdd("F", "財經中心", "台北")
    areaAdd("G", "房地產", "台北")
    areaAdd("S", "社會中心", "台北")
    areaAdd("C", "文科交通組", "台北")
    areaAdd("M", "醫療環保組", "台北")
    areaAdd("U", "體育組", "台北")
    areaAdd("P", "攝影組", "台北")
    areaAdd("E", "影藝中心（影視組）", "台北")
    areaAdd("A", "影藝中心（藝文組）", "台北")
    areaAdd("W", "週報組", "台北")
    areaAdd("O", "海外特派", "台北")

    areaAdd("TT", "台北時報", "台北")

    areaAdd("T", "台北都會組", "台北")
    areaAdd("TP", "新北都會組", "新北")

    areaAdd("TA", "桃園縣", "桃園")
    areaAdd("HC", "新竹縣", "新竹")
    areaAdd("ML", "苗栗縣", "苗栗")
    areaAdd("KL", "基隆市", "基隆")
    areaAdd("IL", "宜蘭縣", "宜蘭")
    areaAdd("HL", "花蓮縣", "花蓮")
    areaAdd("KM", "金門縣", "金門")
    areaAdd("TC", "台中都會組", "台中")
    areaAdd("NT", "南投縣", "南投")
    areaAdd("CH", "彰化縣", "彰化")
    areaAdd("YL", "雲林縣", "雲林")
    areaAdd("CY", "嘉義縣", "嘉義")
    areaAdd("TN", "台南都會組", "台南")
    areaAdd("K", "高雄都會組", "高雄")
    areaAdd("PT", "屏東縣", "屏東")
    areaAdd("TD", "台東縣", "台東")
    areaAdd("PH", "澎湖縣", "澎湖")
  End Sub

  Public Sub areaAdd(ByVal code As String, ByVal fullname As String)
    areaAdd(code, fullname, "")
  End Sub
  ''' <summary>
  ''' With an empty name, the full name is stored as both names, so codeName and codeFullName agree
  ''' for that code. Dictionary.Add throws for a code already present, including one from the
  ''' built-in table.
  ''' </summary>
  Public Sub areaAdd(ByVal code As String, ByVal fullname As String, ByVal name As String)
    If name = "" Then
      area.Add(code, New objAreaName(code, fullname, fullname))
    Else
      area.Add(code, New objAreaName(code, fullname, name))
    End If
  End Sub

  Private IsSetting As Boolean = False

  Public Class objAreaName
    Private _fullName As String
    Private _Name As String

    Private _Code As String

    Public Property FullName() As String
      Get
        Return _fullName
      End Get
      Set(ByVal value As String)
        _fullName = value
      End Set
    End Property

    Public Property Name() As String
      Get
        Return _Name
      End Get
      Set(ByVal value As String)
        _Name = value
      End Set
    End Property
    ''' <summary>
    ''' Code
    ''' </summary>
    Public Property Code() As String
      Get
        Return _Code
      End Get
      Set(ByVal value As String)
        _Code = value
      End Set
    End Property
    Public Sub New(ByVal CodeA As String, ByVal fullNameA As String, ByVal NameA As String)
      _Code = CodeA
      _Name = NameA
      _fullName = fullNameA
    End Sub
  End Class
End Class
