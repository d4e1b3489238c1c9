''' <summary>
''' Asked before a post while photos wait: text only answers Yes, photos only No, both OK.
''' </summary>
Public Class fmSendType
End Class
