' Part of the stand-in for the csXImage imaging control (see AxImageBox.vb): reads a photo's EXIF
' tags through Image.PropertyItems and gives each as text.
Imports System.Drawing.Imaging
Imports System.Globalization

Friend Class ExifTags
    ''' <summary>The standard EXIF tags by the names the callers ask for.</summary>
    Private Shared ReadOnly TagIds As New Dictionary(Of String, Integer) From {
        {"make", &H10F}, {"model", &H110}, {"orientation", &H112}, {"xresolution", &H11A}, {"yresolution", &H11B},
        {"resolutionunit", &H128}, {"software", &H131}, {"datetime", &H132}, {"exposuretime", &H829A},
        {"fnumber", &H829D}, {"exposureprogram", &H8822}, {"isospeedratings", &H8827}, {"exifversion", &H9000},
        {"datetimeoriginal", &H9003}, {"exposurebiasvalue", &H9204}, {"maxaperturevalue", &H9205},
        {"meteringmode", &H9207}, {"lightsource", &H9208}, {"flash", &H9209}, {"focallength", &H920A},
        {"pixelxdimension", &HA002}, {"pixelydimension", &HA003}}

    Public ReadOnly Names As New List(Of String)
    Public ReadOnly Values As New List(Of String)
    Public ReadOnly Size As Size
    ''' <summary>Mono gives the tag values in the file's byte order ("MM" after "Exif").</summary>
    Private ReadOnly bigEndian As Boolean

    ''' <summary>
    ''' Reads the tags and the size, then lets the file go. Mono gives EXIF tags only to
    ''' Image.FromFile, whose native loader takes the path as it is: a backslash the program meant
    ''' as a separator becomes this system's separator there.
    ''' </summary>
    Public Sub New(path As String)
        Dim head As String = Encoding.ASCII.GetString(File.ReadAllBytes(path))
        Dim exifAt As Integer = head.IndexOf("Exif" & ChrW(0) & ChrW(0))
        bigEndian = exifAt >= 0 AndAlso head.Substring(exifAt + 6, 2) = "MM"
        Using img As Image = Image.FromFile(path.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Size = img.Size
            For Each item As PropertyItem In img.PropertyItems
                Dim name As String = Nothing
                For Each pair In TagIds
                    If pair.Value = item.Id Then name = pair.Key
                Next
                Names.Add(If(name, String.Format("0x{0:X4}", item.Id)))
                Values.Add(ToText(item))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A tag the photo lacks reads "0" when it holds a number and "" when it holds text.
    ''' </summary>
    Public Function ValueByName(name As String) As String
        Dim key As String = name.ToLowerInvariant()
        Dim i As Integer = Names.IndexOf(key)
        If i >= 0 Then Return Values(i)
        Select Case key
            Case "make", "model", "software", "datetime", "datetimeoriginal", "exifversion"
                Return ""
            Case Else
                Return "0"
        End Select
    End Function

    Private Function Number(v As Byte(), at As Integer, count As Integer) As Long
        Dim n As Long = 0
        For i As Integer = 0 To count - 1
            n = n * 256 + v(If(bigEndian, at + i, at + count - 1 - i))
        Next
        Return n
    End Function

    Private Function Signed(n As Long) As Long
        Return If(n >= &H80000000L, n - &H100000000L, n)
    End Function

    Private Function ToText(item As PropertyItem) As String
        Dim v As Byte() = If(item.Value, New Byte() {})
        Select Case item.Type
            Case 2, 7 ' ASCII, UNDEFINED
                Return Encoding.ASCII.GetString(v).TrimEnd(ChrW(0), " "c)
            Case 3 ' SHORT
                Return If(v.Length >= 2, Number(v, 0, 2).ToString(), "0")
            Case 4 ' LONG
                Return If(v.Length >= 4, Number(v, 0, 4).ToString(), "0")
            Case 9 ' SLONG
                Return If(v.Length >= 4, Signed(Number(v, 0, 4)).ToString(), "0")
            Case 5, 10 ' RATIONAL, SRATIONAL
                If v.Length < 8 Then Return "0"
                Dim num As Double = If(item.Type = 10, Signed(Number(v, 0, 4)), Number(v, 0, 4))
                Dim den As Double = If(item.Type = 10, Signed(Number(v, 4, 4)), Number(v, 4, 4))
                If den = 0 Then Return "0"
                If num = 1 AndAlso den > 1 Then Return String.Format("1/{0}", den)
                Return (num / den).ToString("0.###", CultureInfo.InvariantCulture)
            Case Else
                Return If(v.Length > 0, v(0).ToString(), "0")
        End Select
    End Function
End Class
