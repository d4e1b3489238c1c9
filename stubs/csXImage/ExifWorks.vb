' Stand-in for ExifWorks, the outside EXIF reader whose object fmTest shows in its EXIF grid: the
' photo's camera data, read from the file.

Public Class ExifWorks
    Private ReadOnly tags As ExifTags

    Public Sub New(fileName As String)
        tags = New ExifTags(fileName)
    End Sub

    Public ReadOnly Property Make As String
        Get
            Return tags.ValueByName("make")
        End Get
    End Property

    Public ReadOnly Property Model As String
        Get
            Return tags.ValueByName("model")
        End Get
    End Property

    Public ReadOnly Property DateTimeOriginal As String
        Get
            Return tags.ValueByName("datetimeoriginal")
        End Get
    End Property

    Public ReadOnly Property ExposureTime As String
        Get
            Return tags.ValueByName("exposuretime")
        End Get
    End Property

    Public ReadOnly Property FNumber As String
        Get
            Return tags.ValueByName("fnumber")
        End Get
    End Property

    Public ReadOnly Property ISO As String
        Get
            Return tags.ValueByName("isospeedratings")
        End Get
    End Property

    Public ReadOnly Property FocalLength As String
        Get
            Return tags.ValueByName("focallength")
        End Get
    End Property

    Public ReadOnly Property Width As Integer
        Get
            Return tags.Size.Width
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return tags.Size.Height
        End Get
    End Property
End Class
