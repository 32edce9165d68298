Namespace Data

    ''' <summary>
    ''' UIUtil.ShowCustomButtonMessage2 で押されたボタン (Button1 が右端。閉じただけなら None)
    ''' </summary>
    Public Enum MessageDialogResult2
        None
        Button1
        Button2
        Button3
        Button4
        Button5
        Button6
        Button7
    End Enum

End Namespace
