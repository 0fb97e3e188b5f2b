''' <summary>
''' الأيقونة التى تظهر بجانب نص الرسالة
''' </summary>
Public Enum ArbicMsgBoxIcon
    None
    [Error]
    Exclamation
    Information
    Question
End Enum
''' <summary>
''' مجموعة الأزرار التى تظهر أسفل الرسالة
''' </summary>
Public Enum ArbicMsgBoxButtons
    OkOnly
    OkCancel
    AbortRetryIgnore
    YesNoCancel
    YesNo
    RetryCancel
End Enum
