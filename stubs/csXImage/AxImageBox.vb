' Stand-in for the csXImage imaging control (AxcsXImage.AxImageBox), an ActiveX control that can't
' be had here. It holds one JPEG: LoadFromFile reads its size, its EXIF tags and its IPTC fields
' (APP13: Photoshop 3.0 resource 0x0404 holding IIM record 2, and 0x040A for the copyright flag);
' SaveToFile writes the same JPEG with that APP13 segment rebuilt from the FFO_ properties.
' JPEGQuality is held but not applied: the image data is written as it was loaded.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxcsXImage

    Public Class AxImageBox
        Inherits Control
        Implements ISupportInitialize

        Private jpeg As Byte()
        Private exif As ExifTags
        Private ReadOnly keywords As New List(Of String)

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State
        Public Property JPEGQuality As Integer = 90
        Public ReadOnly Property ImageWidth As Integer
        Public ReadOnly Property ImageHeight As Integer

        Public Property FFO_ObjectName As String
        Public Property FFO_Category As String
        Public Property FFO_SpecialInstructions As String
        Public Property FFO_DateCreated As Date
        Public Property FFO_OriginatingProgram As String
        Public Property FFO_Byline As String
        Public Property FFO_BylineTitle As String
        Public Property FFO_City As String
        Public Property FFO_CountryName As String
        Public Property FFO_Headline As String
        Public Property FFO_Credit As String
        Public Property FFO_Source As String
        Public Property FFO_CopyrightNotice As String
        Public Property FFO_Author As String
        Public Property FFO_Caption As String
        Public Property FFO_CaptionWriter As String
        Public Property FFO_CopyrightFlag As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Keywords"
        Public ReadOnly Property FFO_KeywordsCount As Integer
            Get
                Return keywords.Count
            End Get
        End Property

        Public ReadOnly Property FFO_Keywords(index As Integer) As String
            Get
                Return keywords(index)
            End Get
        End Property

        Public Sub FFO_KeywordsAdd(keyword As String)
            keywords.Add(keyword)
        End Sub

        Public Sub FFO_KeywordsClear()
            keywords.Clear()
        End Sub
#End Region

#Region "EXIF"
        Public Function ExifValueByName(name As String) As String
            Return exif.ValueByName(name)
        End Function

        Public ReadOnly Property ExifCount As Integer
            Get
                Return exif.Names.Count
            End Get
        End Property

        Public Function ExifName(index As Integer) As String
            Return exif.Names(index)
        End Function

        Public Function ExifValueByIndex(index As Integer) As String
            Return exif.Values(index)
        End Function
#End Region

        ''' <summary>
        ''' Keeps the file's bytes and lets the file go.
        ''' </summary>
        Public Sub LoadFromFile(path As String)
            ' Only the file's bytes, size, EXIF tags and IPTC fields are kept here. Nothing is
            ' decoded for display, and this stub is a plain Control with no painting, so it never
            ' shows the photo, unlike the ActiveX image box, which displays what it loads.
            jpeg = File.ReadAllBytes(path)
            exif = New ExifTags(path)
            _ImageWidth = exif.Size.Width
            _ImageHeight = exif.Size.Height
            ReadIPTC()
        End Sub

        Public Sub SaveToFile(path As String)
            Using out As New MemoryStream
                out.Write(jpeg, 0, 2)
                Dim pos As Integer = 2
                Dim written As Boolean = False
                ' The new APP13 goes after the APPn segments at the head; the old one is left out.
                Do While pos + 4 <= jpeg.Length AndAlso jpeg(pos) = &HFF
                    Dim marker As Byte = jpeg(pos + 1)
                    If Not written AndAlso (marker < &HE0 OrElse marker > &HEF) Then
                        Dim app13 As Byte() = BuildApp13()
                        out.Write(app13, 0, app13.Length)
                        written = True
                    End If
                    If marker = &HDA Then Exit Do
                    Dim size As Integer = 2 + ReadBE(pos + 2, 2)
                    If marker <> &HED Then out.Write(jpeg, pos, size)
                    pos += size
                Loop
                out.Write(jpeg, pos, jpeg.Length - pos)
                File.WriteAllBytes(path, out.ToArray())
            End Using
        End Sub

        Private Function ReadBE(start As Integer, count As Integer) As Integer
            Dim v As Integer = 0
            For i As Integer = start To start + count - 1
                v = v * 256 + jpeg(i)
            Next
            Return v
        End Function

        ''' <summary>
        ''' A text field that the photo lacks reads Nothing; a missing date reads as now.
        ''' </summary>
        Private Sub ReadIPTC()
            For Each p In GetType(AxImageBox).GetProperties()
                If p.Name.StartsWith("FFO_") AndAlso p.CanWrite AndAlso p.PropertyType Is GetType(String) Then p.SetValue(Me, Nothing)
            Next
            FFO_DateCreated = Now
            FFO_CopyrightFlag = False
            keywords.Clear()

            Dim pos As Integer = 2
            Do While pos + 4 <= jpeg.Length AndAlso jpeg(pos) = &HFF AndAlso jpeg(pos + 1) <> &HDA
                Dim size As Integer = ReadBE(pos + 2, 2)
                If jpeg(pos + 1) = &HED AndAlso Encoding.ASCII.GetString(jpeg, pos + 4, 14) = "Photoshop 3.0" & ChrW(0) Then
                    ReadResources(pos + 18, pos + 2 + size)
                End If
                pos += 2 + size
            Loop
        End Sub

        ''' <summary>
        ''' Walks the "8BIM" image resources: id, padded Pascal name, size, padded data.
        ''' </summary>
        Private Sub ReadResources(pos As Integer, finish As Integer)
            Do While pos + 12 <= finish AndAlso Encoding.ASCII.GetString(jpeg, pos, 4) = "8BIM"
                Dim id As Integer = ReadBE(pos + 4, 2)
                Dim nameField As Integer = 1 + jpeg(pos + 6)
                Dim sizeAt As Integer = pos + 6 + nameField + (nameField And 1)
                Dim size As Integer = ReadBE(sizeAt, 4)
                Dim dataAt As Integer = sizeAt + 4
                If id = &H404 Then ReadIIM(dataAt, Math.Min(dataAt + size, finish))
                If id = &H40A AndAlso size >= 1 Then FFO_CopyrightFlag = jpeg(dataAt) <> 0
                pos = dataAt + size + (size And 1)
            Loop
        End Sub

        Private Sub ReadIIM(pos As Integer, finish As Integer)
            Do While pos + 5 <= finish AndAlso jpeg(pos) = &H1C
                Dim record As Integer = jpeg(pos + 1)
                Dim dataSet As Integer = jpeg(pos + 2)
                Dim size As Integer = ReadBE(pos + 3, 2)
                pos += 5
                If (size And &H8000) <> 0 Then
                    Dim count As Integer = size And &H7FFF
                    size = ReadBE(pos, count)
                    pos += count
                End If
                If record = 2 Then SetDataSet(dataSet, Encoding.UTF8.GetString(jpeg, pos, Math.Min(size, finish - pos)))
                pos += size
            Loop
        End Sub

        Private Sub SetDataSet(dataSet As Integer, value As String)
            Select Case dataSet
                Case 5 : FFO_ObjectName = value
                Case 15 : FFO_Category = value
                Case 25 : keywords.Add(value)
                Case 40 : FFO_SpecialInstructions = value
                Case 55
                    Dim d As Date
                    If Date.TryParseExact(value, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, d) Then FFO_DateCreated = d
                Case 65 : FFO_OriginatingProgram = value
                Case 80 : FFO_Byline = value
                Case 85 : FFO_BylineTitle = value
                Case 90 : FFO_City = value
                Case 101 : FFO_CountryName = value
                Case 105 : FFO_Headline = value
                Case 110 : FFO_Credit = value
                Case 115 : FFO_Source = value
                Case 116 : FFO_CopyrightNotice = value
                Case 118 : FFO_Author = value
                Case 120 : FFO_Caption = value
                Case 122 : FFO_CaptionWriter = value
            End Select
        End Sub

        Private Function BuildApp13() As Byte()
            Dim iim As New MemoryStream
            ' 1:90 ESC % G says the text is UTF-8; 2:00 is the record version.
            WriteDataSet(iim, 1, 90, New Byte() {&H1B, &H25, &H47})
            WriteDataSet(iim, 2, 0, New Byte() {0, 4})
            Dim fields As New List(Of (Integer, String)) From {(5, FFO_ObjectName), (15, FFO_Category)}
            For Each k In keywords
                fields.Add((25, k))
            Next
            fields.AddRange({(40, FFO_SpecialInstructions), (55, FFO_DateCreated.ToString("yyyyMMdd")),
                             (65, FFO_OriginatingProgram), (80, FFO_Byline), (85, FFO_BylineTitle), (90, FFO_City),
                             (101, FFO_CountryName), (105, FFO_Headline), (110, FFO_Credit), (115, FFO_Source),
                             (116, FFO_CopyrightNotice), (118, FFO_Author), (120, FFO_Caption), (122, FFO_CaptionWriter)})
            For Each f In fields
                If Not String.IsNullOrEmpty(f.Item2) Then WriteDataSet(iim, 2, f.Item1, Encoding.UTF8.GetBytes(f.Item2))
            Next

            Dim payload As New MemoryStream
            payload.Write(Encoding.ASCII.GetBytes("Photoshop 3.0" & ChrW(0)), 0, 14)
            WriteResource(payload, &H404, iim.ToArray())
            WriteResource(payload, &H40A, New Byte() {If(FFO_CopyrightFlag, CByte(1), CByte(0))})
            Dim body As Byte() = payload.ToArray()
            Dim segment As New MemoryStream
            segment.Write(New Byte() {&HFF, &HED, CByte((body.Length + 2) >> 8), CByte((body.Length + 2) And &HFF)}, 0, 4)
            segment.Write(body, 0, body.Length)
            Return segment.ToArray()
        End Function

        Private Shared Sub WriteDataSet(ms As MemoryStream, record As Byte, dataSet As Byte, data As Byte())
            ms.Write(New Byte() {&H1C, record, dataSet, CByte(data.Length >> 8), CByte(data.Length And &HFF)}, 0, 5)
            ms.Write(data, 0, data.Length)
        End Sub

        Private Shared Sub WriteResource(ms As MemoryStream, id As Integer, data As Byte())
            ms.Write(Encoding.ASCII.GetBytes("8BIM"), 0, 4)
            ms.Write(New Byte() {CByte(id >> 8), CByte(id And &HFF), 0, 0}, 0, 4)
            ms.Write(BitConverter.GetBytes(data.Length).Reverse().ToArray(), 0, 4)
            ms.Write(data, 0, data.Length)
            If (data.Length And 1) = 1 Then ms.WriteByte(0)
        End Sub
    End Class

End Namespace

Namespace csXImage
    ''' <summary>
    ''' The EXIF tag names that ExifValueByName takes.
    ''' </summary>
    Public NotInheritable Class ExifItems
        Public Const make As String = "make", model As String = "model", orientation As String = "orientation",
            datetime As String = "datetime", exposuretime As String = "exposuretime", fnumber As String = "fnumber",
            exposureprogram As String = "exposureprogram", isospeedratings As String = "isospeedratings",
            xresolution As String = "xresolution", yresolution As String = "yresolution",
            resolutionunit As String = "resolutionunit", datetimeoriginal As String = "datetimeoriginal",
            exposurebiasvalue As String = "exposurebiasvalue", maxaperturevalue As String = "maxaperturevalue",
            meteringmode As String = "meteringmode", lightsource As String = "lightsource",
            exifversion As String = "exifversion", software As String = "software", focallength As String = "focallength",
            flash As String = "flash", pixelxdimension As String = "pixelxdimension", pixelydimension As String = "pixelydimension"
    End Class
End Namespace
