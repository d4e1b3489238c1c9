' Base form giving derived forms shared helpers: SQL access through a fresh NewsEditDB on every
' call, 14-digit time-stamp formatting, a news-id-to-folder mapping, upload-state labels, and DPI
' scaling. It also shows a confirmation dialog placed beside a given control. The only state it
' keeps is a newsArea cached on first use and a call counter that alternates the dialog's
' placement.
Option Strict Off

Public Class fmBase
    Inherits System.Windows.Forms.Form

    Private area As newsArea
    ''' <summary>
    ''' Counts AskBox calls; its parity picks where the next dialog goes.
    ''' </summary>
    Private askTime As Integer = 0
    Public ReadOnly Property getConn As Data.Common.DbConnection
        Get
            ' Each read returns a new connection that the caller must dispose.
            Return New System.Data.SqlServerCe.SqlCeConnection("Data Source=|DataDirectory|\NewsEdit.sdf")
        End Get
    End Property

    Public ReadOnly Property getDb As ADOBase
        Get
            Return New NewsEditDB
        End Get
    End Property

    Public Function getTable(ByVal SQL As String) As ADOTable
        Return getDb.GetTable(SQL)
    End Function

    Public Function getRow(ByVal SQL As String) As ADORow
        Return getDb.GetRow(SQL)
    End Function
    Public Function getOne(ByVal SQL As String) As String
        Return getDb.GetScalar(SQL)
    End Function

    Public Function getRun(ByVal SQL As String) As Boolean
        Return getDb.GetRun(SQL)
    End Function

    Public Function getLastId(ByVal SQL As String) As Integer
        Return getDb.GetLastID(SQL)
    End Function

    Public Function nowTimeStr() As String
        ' Builds the yyyyMMddHHmmss text that Str2Time parses back.
        Return String.Format("{0}{1:00}{2:00}{3:00}{4:00}{5:00}", Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
    End Function

    Public Function Str2Time(ByVal v As String) As String
        ' Empty gives empty; any other text not exactly in yyyyMMddHHmmss form makes ParseExact
        ' throw a FormatException.
        If v = "" Then Return ""
        Return Date.ParseExact(v, "yyyyMMddHHmmss", Nothing).ToString("yyyy.MM.dd HH:mm:ss")
    End Function

    Public Function newsId2Path(ByVal _newsId As Integer) As String
        ' Option Strict Off turns the id into decimal text, which needs at least nine characters
        ' or Substring throws. For example, 123456789 gives "1234\56\789", and characters past the
        ' ninth are dropped.
        Dim sId As String = _newsId
        Return String.Format("{1}\{2}\{3}", 0, sId.Substring(0, 4), sId.Substring(4, 2), sId.Substring(6, 3))
    End Function

    Public Function state2name(ByVal uploadState As Integer) As String
        Select Case uploadState
            Case newsState.None
                Return "未傳送"
            Case newsState.InputDone
                Return "修改未傳"
            Case newsState.Uploaded
                Return "傳送中"
            Case newsState.Uploaded_No_Image
                Return "己傳送"
            Case newsState.UploadFailed
                Return "傳送失敗"
            ' States outside the five handled ones get a fallback label rather than an exception.
            Case Else
                Return "未定義"
        End Select
    End Function

    Public ReadOnly Property getArea As newsArea
        Get
            If area Is Nothing Then area = New newsArea
            Return area
        End Get
    End Property

    Public Function AskBox(ByVal msg As String, ByVal obj As System.Windows.Forms.Control) As Microsoft.VisualBasic.MsgBoxResult
        ' Location is relative to the parent, so a control without a parent throws here.
        Dim objScreenPosition As Point = obj.Parent.PointToScreen(obj.Location)
        Dim frmSize As Size = fmMsgBox.Size
        Dim boxSize As Size = obj.Size
        Dim Margin As Integer = 100
        ' Even calls place the dialog left of the control, bottoms level; odd calls place it
        ' above, right edges level. For a control at (500,400) sized 100x20 and a 300x150 dialog,
        ' even gives (100,270) and odd gives (300,150).
        Select Case askTime Mod 2
            Case 0
                fmMsgBox.Location = New Point(objScreenPosition.X - frmSize.Width - Margin, objScreenPosition.Y - frmSize.Height + boxSize.Height)
            Case 1
                fmMsgBox.Location = New Point(objScreenPosition.X - frmSize.Width + boxSize.Width, objScreenPosition.Y - frmSize.Height - Margin)
        End Select
        askTime += 1
        fmMsgBox.ShowMsg(msg)
        Dim result = fmMsgBox.ShowDialog()
        ' Only OK maps to Yes; any other close returns No.
        If result = Windows.Forms.DialogResult.OK Then
            Return MsgBoxResult.Yes
        End If
        Return MsgBoxResult.No
    End Function

    Public Sub HighDPI()
        Dim g As Graphics = Me.CreateGraphics()
        Dim dpiX As Single, dpiY As Single
        dpiX = g.DpiX
        dpiY = g.DpiY
        g.Dispose()
        Me.AutoScaleDimensions = New SizeF(dpiX, dpiY)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        Me.PerformLayout()
    End Sub

    Private Sub fmBase_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
    End Sub

    Public Function GetNewSize(ByVal f As Size) As Size
        Dim g As Graphics = Me.CreateGraphics()
        Dim dpiX As Single, dpiY As Single
        dpiX = g.DpiX
        dpiY = g.DpiY
        g.Dispose()
        ' Scales a size laid out at 96 DPI, so 200x100 at 144 DPI becomes 300x150.
        Return New Size(f.Width * (dpiX / 96), f.Height * (dpiY / 96))
    End Function

End Class
