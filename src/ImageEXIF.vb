' Holds one image's metadata as properties for a property browser, using System.ComponentModel
' attributes to set each row's label or hide it. Setters store raw values, mostly strings, without
' checking them. The getters for Orientation, Exposureprogram, Meteringmode, Lightsource and Flash
' decode the stored code on every read into "code, label" text. Resolution and PixelDimension hold
' small nested objects. Their TypeConverters build the one-line summary shown for them and let the
' browser expand their parts. ResolutionConverter works on the already labelled text from
' ResolutionType.Unit, so the two must keep the same number-first format.
Imports System.ComponentModel

Public Class ImageEXIF

    Private _width As Integer
    ''' <summary>
    ''' Browsable(False) keeps Width and Height out of the property browser while leaving them
    ''' readable and writable from code.
    ''' </summary>
    <Browsable(False)> _
    Public Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value
        End Set
    End Property

    Private _height As Integer
    <Browsable(False)> _
    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property

    Private _make As String
    <DisplayName("相機廠牌")> _
    Public Property Make() As String
        Get
            Return _make
        End Get
        Set(ByVal value As String)
            _make = value
        End Set
    End Property

    Private _model As String
    <DisplayName("相機型號")> _
    Public Property Model() As String
        Get
            Return _model
        End Get
        Set(ByVal value As String)
            _model = value
        End Set
    End Property

    Private _orientation As String
    <DisplayName("照片方向")> _
    Public Property Orientation() As String
        Get
            ' Only the exact strings "1" to "8" match. Any other text, including Nothing or " 6"
            ' with a space, returns an empty string, so an unknown code is hidden rather than
            ' shown raw. For example, "6" gives "6, 順時鐘翻轉270度".
            Dim tmp As String = ""
            Select Case _orientation
                Case "1"
                    tmp = "水平(一般)"
                Case "2"
                    tmp = "水平鏡像"
                Case "3"
                    tmp = "翻轉180度"
                Case "4"
                    tmp = "垂直鏡像"
                Case "5"
                    tmp = "水平鏡像後，順時鐘翻轉270度"
                Case "6"
                    tmp = "順時鐘翻轉270度"
                Case "7"
                    tmp = "水平鏡像後，順時鐘翻轉90度"
                Case "8"
                    tmp = "順時鐘翻轉90度"
                Case Else
                    Return ""
            End Select
            Return String.Format("{0}, {1}", _orientation, tmp)
        End Get
        Set(ByVal value As String)
            _orientation = value
        End Set
    End Property

    Private _datetime As String
    <DisplayName("拍攝日期")> _
    Public Property Datetime() As String
        Get
            Return _datetime
        End Get
        Set(ByVal value As String)
            _datetime = value
        End Set
    End Property

    Private _exposuretime As String
    <DisplayName("快門")> _
    Public Property Exposuretime() As String
        Get
            Return _exposuretime
        End Get
        Set(ByVal value As String)
            _exposuretime = value
        End Set
    End Property

    Private _fnumber As String
    <DisplayName("光圈")> _
    Public Property Fnumber() As String
        Get
            Return _fnumber
        End Get
        Set(ByVal value As String)
            _fnumber = value
        End Set
    End Property

    Private _exposureprogram As String
    <DisplayName("曝光方式")> _
    Public Property Exposureprogram() As String
        Get
            Dim tmp As String = ""
            ' The cases are integers while the field is a String, so VB compares them as numbers.
            ' "03" therefore matches 3, and the stored text is kept in the output as "03, 光圈優先".
            ' Codes outside 0 to 8 return an empty string.
            Select Case _exposureprogram
                Case 0
                    tmp = "未定義"
                Case 1
                    tmp = "自行設定"
                Case 2
                    tmp = "程式曝光"
                Case 3
                    tmp = "光圈優先"
                Case 4
                    tmp = "快門優先"
                Case 5
                    tmp = "景深優先"
                Case 6
                    tmp = "最高快門值優先"
                Case 7
                    tmp = "人像模式"
                Case 8
                    tmp = "風景模式"
                Case Else
                    Return ""
            End Select
            Return String.Format("{0}, {1}", _exposureprogram, tmp)
        End Get
        Set(ByVal value As String)
            _exposureprogram = value
        End Set
    End Property

    Private _isospeedratings As String
    <DisplayName("ISO值")> _
    Public Property IsoSpeedRatings() As String
        Get
            Return _isospeedratings
        End Get
        Set(ByVal value As String)
            _isospeedratings = value
        End Set
    End Property

    Private _resolution As ResolutionType
    <DisplayName("解析度")> _
    Public Property Resolution() As ResolutionType
        Get
            Return _resolution
        End Get
        Set(ByVal value As ResolutionType)
            _resolution = value
        End Set
    End Property

    Private _datetimeoriginal As String
    <DisplayName("建立日期")> _
    Public Property Datetimeoriginal() As String
        Get
            Return _datetimeoriginal
        End Get
        Set(ByVal value As String)
            _datetimeoriginal = value
        End Set
    End Property

    Private _exposurebiasvalue As String
    <DisplayName("補光值")> _
    Public Property Exposurebiasvalue() As String
        Get
            Return _exposurebiasvalue
        End Get
        Set(ByVal value As String)
            _exposurebiasvalue = value
        End Set
    End Property

    Private _maxaperturevalue As String
    <DisplayName("鏡頭最大光圈")> _
    Public Property Maxaperturevalue() As String
        Get
            Return _maxaperturevalue
        End Get
        Set(ByVal value As String)
            _maxaperturevalue = value
        End Set
    End Property

    Private _meteringmode As String
    <DisplayName("測光模式")> _
    Public Property Meteringmode() As String
        Get
            Dim tmp As String = ""
            ' Uses the same numeric matching as Exposureprogram, with codes 0 to 6 and 255. For
            ' example, "2" gives "2, 中央加權測光", while an unlisted code such as 7 returns an empty
            ' string.
            Select Case _meteringmode
                Case 0
                    tmp = "未知"
                Case 1
                    tmp = "平均測光"
                Case 2
                    tmp = "中央加權測光"
                Case 3
                    tmp = "點測光"
                Case 4
                    tmp = "多點測光"
                Case 5
                    tmp = "模式測光"
                Case 6
                    tmp = "部分測光"
                Case 255
                    tmp = "其他"
                Case Else
                    Return ""
            End Select
            Return String.Format("{0}, {1}", _meteringmode, tmp)
        End Get
        Set(ByVal value As String)
            _meteringmode = value
        End Set
    End Property

    Private _lightsource As String
    <DisplayName("白平衡模式")> _
    Public Property Lightsource() As String
        Get
            Dim lightsourceValue As String = _lightsource
            Dim name As String = ""
            ' Unlike the other decoded properties, an unlisted code returns the stored value
            ' unlabelled rather than an empty string. Codes 5 to 8 and 16 are not listed, so "16"
            ' reads back as just "16".
            Select Case _lightsource
                Case 0
                    name = "自動白平衡"
                Case 1
                    name = "日光"
                Case 2
                    name = "日光燈"
                Case 3
                    name = "鎢絲燈"
                Case 4
                    name = "閃燈"
                Case 9
                    name = "晴天"
                Case 10
                    name = "陰天"
                Case 11
                    name = "烏雲"
                Case 12
                    name = "高色溫(D 5700 – 7100K)"
                Case 13
                    name = "中色溫(N 4600 – 5400K)"
                Case 14
                    name = "低色溫(W 3900 – 4500K)"
                Case 15
                    name = "低色溫(WW 3200 – 3700K)"
                Case 17
                    name = "標準光源A"
                Case 18
                    name = "標準光源B"
                Case 19
                    name = "標準光源C"
                Case 20
                    name = "D55"
                Case 21
                    name = "D65"
                Case 22
                    name = "D75"
                Case 23
                    name = "D50"
                Case 24
                    name = "ISO棚燈"
                Case 255
                    name = "其他"
                Case Else
                    Return lightsourceValue
            End Select
            Return String.Format("{0}, {1}", lightsourceValue, name)
        End Get
        Set(ByVal value As String)
            _lightsource = value
        End Set
    End Property

    Private _exifversion As String
    <DisplayName("Exif版本")> _
    Public Property Exifversion() As String
        Get
            Return _exifversion
        End Get
        Set(ByVal value As String)
            _exifversion = value
        End Set
    End Property

    Private _software As String
    <DisplayName("軟體")> _
    Public Property Software() As String
        Get
            Return _software
        End Get
        Set(ByVal value As String)
            _software = value
        End Set
    End Property

    Private _focallength As String
    <DisplayName("鏡頭焦段")> _
    Public Property Focallength() As String
        Get
            Return _focallength
        End Get
        Set(ByVal value As String)
            _focallength = value
        End Set
    End Property

    Private _flash As String
    <DisplayName("閃光燈")> _
    Public Property Flash() As String
        Get
            ' An unset value shows as empty rather than being run through the bit decoding below.
            If _flash Is Nothing Then
                Return ""
            End If

            Dim tmp As String
            ' The stored text is converted implicitly to Integer, so it must be numeric. The
            ' decoding below then reads single bits and bit pairs of this number, for example "25"
            ' becomes 25, which is binary 11001.
            Dim flashValue As Integer = _flash

            Dim DidFlash As Boolean
            ' Bit 0 records whether the flash fired.
            Select Case (flashValue And 1)
                Case &H0
                    DidFlash = False
                Case &H1
                    DidFlash = True
            End Select

            Dim FlashReturn As String = ""
            ' Bits 1 and 2 are read as a pair. Only the value 6, with both bits set, gets a label;
            ' 2 and 4 leave the text empty.
            Select Case (flashValue And 6)
                Case &H0

                Case &H2

                Case &H4

                Case &H6
                    FlashReturn = "有反射光"
            End Select

            Dim FlashMode As String = ""
            ' Bits 3 and 4 select the mode: 8, 16 or 24. A value of 0 leaves the mode empty.
            Select Case (flashValue And 24)
                Case &H0

                Case &H8
                    FlashMode = "強制閃光"
                Case &H10
                    FlashMode = "閃光抑制"
                Case &H18
                    FlashMode = "自動"
            End Select

            Dim FlashFunction As Boolean
            ' This bit is inverted: a set bit 5 (32) means the function is absent, so
            ' FlashFunction is True only when the bit is clear.
            Select Case (flashValue And &H20)
                Case &H0
                    FlashFunction = True
                Case &H20
                    FlashFunction = False
            End Select

            Dim FlashRedeye As Boolean
            ' Bit 6 (64) marks red-eye handling.
            Select Case (flashValue And &H40)
                Case &H0
                    FlashRedeye = False
                Case &H40
                    FlashRedeye = True
            End Select

            tmp = ""
            ' The absent-function bit wins over everything else, so both 32 and 33 give "無閃光燈功能".
            ' When the flash did not fire, the mode text replaces the default and the return and
            ' red-eye bits are ignored. For example, 16 gives "16, 閃光抑制" and 0 gives "0, 無使用閃光功能".
            If FlashFunction = False Then
                tmp = "無閃光燈功能"
            ElseIf DidFlash = False Then
                tmp = "無使用閃光功能"
                If FlashMode <> "" Then
                    tmp = FlashMode
                End If
            Else
                ' A fired flash joins mode, return and red-eye in that order. For example, 95
                ' (binary 1011111) gives "95, 自動, 有反射光, 紅眼".
                If FlashMode <> "" Then
                    tmp = FlashMode
                End If
                If FlashReturn <> "" Then
                    tmp += String.Format(", {0}", FlashReturn)
                End If
                If FlashRedeye = True Then
                    tmp += ", 紅眼"
                End If
                ' Without a mode the parts start with a separator, so 7 gives "7, 有反射光".
                tmp = tmp.TrimStart(","c, " "c)
            End If

            ' A fired flash with no named part, such as 1, shows its number alone.
            Return String.Format("{0}, {1}", _flash, tmp).TrimEnd(","c, " "c)
        End Get
        Set(ByVal value As String)
            _flash = value
        End Set
    End Property

    Private _pixeldimension As PixelDimensionType
    <DisplayName("檔案畫素")> _
    Public Property PixelDimension() As PixelDimensionType
        Get
            Return _pixeldimension
        End Get
        Set(ByVal value As PixelDimensionType)
            _pixeldimension = value
        End Set
    End Property

End Class

''' <summary>
''' Supplies the collapsed summary for a PixelDimensionType row. The value is cast straight to
''' PixelDimensionType.
''' </summary>
Class PixelDimensionConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        Dim o As PixelDimensionType = value
        ' An X of 0, which is also the Integer default, is treated as unset and shows blank. Y is
        ' not checked, so a size of 4000 by 3000 shows "4000, 3000".
        If o.X = 0 Then
            Return ""
        End If
        Return String.Format("{0}, {1}", o.X, o.Y)
    End Function

    ''' <summary>
    ''' Returning True, together with inheriting ExpandableObjectConverter, lets the browser expand
    ''' X and Y as child rows under the summary.
    ''' </summary>
    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' The TypeConverter attribute attaches PixelDimensionConverter to every property of this type,
''' such as ImageEXIF.PixelDimension, with no setting needed at each use.
''' </summary>
<TypeConverter(GetType(PixelDimensionConverter))> _
Public Class PixelDimensionType
    Private _X As Integer
    <DisplayName("X")> _
    Public Property X() As Integer
        Get
            Return _X
        End Get
        Set(ByVal value As Integer)
            _X = value
        End Set
    End Property

    Private _Y As Integer
    <DisplayName("Y")> _
    Public Property Y() As Integer
        Get
            Return _Y
        End Get
        Set(ByVal value As Integer)
            _Y = value
        End Set
    End Property
End Class

''' <summary>
''' Builds the collapsed summary for a ResolutionType from its X, Y and labelled Unit.
''' </summary>
Class ResolutionConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        Dim o As ResolutionType = value
        ' VB's = treats Nothing as equal to "", so an X that was never set also yields a blank
        ' row. X and Y are printed exactly as stored.
        If o.X = "" Then
            Return ""
        End If

        ' Units other than 2 and 3 keep the getter's text. A stored "2" with X and Y of "72" gives
        ' "72, 72, 英吋", while a stored "1" gives "72, 72, 1".
        Dim Unit As String = o.Unit
        ' o.Unit is already labelled, such as "2, 英吋", so its leading number picks the name.
        Select Case Val(o.Unit)
            Case 2
                Unit = "英吋"
            Case 3
                Unit = "公分"
        End Select

        Return String.Format("{0}, {1}, {2}", o.X, o.Y, Unit)
    End Function

    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' X, Y and Unit are all kept as strings, so the converter compares X with "" rather than 0.
''' </summary>
<TypeConverter(GetType(ResolutionConverter))> _
Public Class ResolutionType
    Private _X As String
    <DisplayName("X")> _
    Public Property X() As String
        Get
            Return _X
        End Get
        Set(ByVal value As String)
            _X = value
        End Set
    End Property

    Private _Y As String
    <DisplayName("Y")> _
    Public Property Y() As String
        Get
            Return _Y
        End Get
        Set(ByVal value As String)
            _Y = value
        End Set
    End Property

    Private _Unit As String
    <DisplayName("單位")> _
    Public Property Unit() As String
        Get
            ' The field keeps the raw code, and only the getter adds the label: "2" reads as "2,
            ' 英吋" and "3" as "2, 公分"'s counterpart "3, 公分". Other values come back unchanged.
            ' ResolutionConverter relies on this text starting with the number.
            Dim tmp As String = _Unit
            Select Case _Unit
                Case 2
                    tmp = String.Format("{0}, 英吋", _Unit)
                Case 3
                    tmp = String.Format("{0}, 公分", _Unit)
            End Select
            Return tmp
        End Get
        Set(ByVal value As String)
            _Unit = value
        End Set
    End Property
End Class
