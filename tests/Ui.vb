''' <summary>
''' Answers the modal dialogs that a click opens, the way a user would, and makes test photos.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' When a form that fits shows, answer runs on it.
    ''' </summary>
    Public Sub WhenShown(fits As Func(Of Form, Boolean), answer As Action(Of Form), Optional times As Integer = 1)
        Dim t As New Timer With {.Interval = 100}
        Pending.Add(t)
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso fits(x))
                               If f Is Nothing Then Return
                               times -= 1
                               If times = 0 Then t.Dispose()
                               answer(f)
                           End Sub
        t.Start()
    End Sub

    Private ReadOnly Pending As New List(Of Timer)

    ''' <summary>Answers that a test left waiting end with it.</summary>
    Public Sub StopAnswering()
        Pending.ForEach(Sub(t) t.Dispose())
        Pending.Clear()
    End Sub

    ''' <summary>The file dialog shows all files, gets the file's name typed in, and Open pressed.</summary>
    Public Sub ChooseFile(file As String)
        WhenShown(Function(f) f.GetType().Assembly Is GetType(Form).Assembly,
                  Sub(f)
                      Dim all = Controls(f)
                      Dim types = all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList)
                      LetThumbnailsFinish()
                      types.SelectedIndex = types.Items.Count - 1
                      LetThumbnailsFinish()
                      all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                      all.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>
    ''' Mono's file dialog makes the thumbnails of a folder's photos on a thread that holds a lock while it
    ''' waits for this one; a new listing or Open waits for that lock, and hangs if the thread is still at work.
    ''' </summary>
    Private Sub LetThumbnailsFinish()
        Dim waited = Stopwatch.StartNew()
        While waited.ElapsedMilliseconds < 300
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>A click on a control that has no PerformClick.</summary>
    Public Sub ClickOn(c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Raises an event of a control through its protected On… method, as the user's action does.</summary>
    Public Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>fmBase.AskBox's confirm box answers OK, times over.</summary>
    Public Sub ConfirmAsk(times As Integer)
        WhenShown(Function(f) TypeOf f Is fmMsgBox, Sub(f) f.DialogResult = DialogResult.OK, times)
    End Sub

    Private Sub Run(tool As String, args As String)
        Using p = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False})
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    ''' <summary>A plain JPEG; tagged, it carries EXIF camera data and an IPTC caption and keywords.</summary>
    Public Function MakePhoto(path As String, tagged As Boolean) As String
        Run("convert", String.Format("-size 64x48 xc:skyblue ""{0}""", path))
        If tagged Then
            Run("exiftool", String.Format("-q -overwrite_original -Make=Canon -Model=""EOS 5D"" -Orientation#=6 " &
                "-ExposureProgram#=3 -EXIF:Flash#=25 -ISO=400 -FNumber=2.8 -ExposureTime=1/200 -XResolution=300 -YResolution=300 -ResolutionUnit=inches " &
                "-IPTC:CodedCharacterSet=UTF8 -IPTC:Caption-Abstract=台北街頭 -IPTC:Keywords=台北 -IPTC:Keywords=街頭 ""{0}""", path))
        End If
        Return path
    End Function
End Module
