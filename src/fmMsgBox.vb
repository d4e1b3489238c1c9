''' <summary>
''' The confirm box that fmBase.AskBox places beside a control: OK answers Yes, cancel answers No.
''' </summary>
Public Class fmMsgBox
    Public Sub ShowMsg(ByVal msg As String)
        lbMsg.Text = msg
    End Sub
End Class
