''' <summary>
''' Values start at 1, so a default zero matches no member.
''' </summary>
Public Enum YesNo
    Yes = 1
    No = 2
End Enum

''' <summary>
''' SendAll's value equals SendTextOnly Or SendImageOnly.
''' </summary>
Public Enum sendType
    SendTextOnly = 1
    SendImageOnly = 2
    SendAll = 3
End Enum

''' <summary>
''' An article's upload state, as fmBase.state2name names it.
''' </summary>
Public Enum newsState
    None = -1
    InputDone = 1
    Uploaded = 2
    Uploaded_No_Image = 3
    UploadFailed = 4
End Enum
