''' <summary>
''' メニュー画面のボタン (処理番号、開く画面、利用権の判定に使う機能ID と利用できる環境)
''' </summary>
Public Class JalnorexMenuButton
    Inherits JalnorexButton

    ''' <summary>このボタンで開く画面のフォームID</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue("")>
    Public Property FormID As String = ""

    ''' <summary>処理番号 (2 桁。メニューの処理選択に入力して Enter で押される)</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue("")>
    Public Property MenuNumber As String = ""

    ''' <summary>利用権の機能ID (空なら利用権を問わない)</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue("")>
    Public Property FunctionID As String = ""

    ''' <summary>リモートデスクトップで使えるか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(True)>
    Public Property IsRemoteEnabled As Boolean = True

    ''' <summary>顧問先ユーザーが使えるか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(True)>
    Public Property UseKomonsakiUser As Boolean = True

    ''' <summary>クラウド版で使えるか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(True)>
    Public Property IsCloudEnabled As Boolean = True

End Class
