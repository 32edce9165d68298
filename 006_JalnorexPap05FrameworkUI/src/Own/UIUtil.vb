Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 画面共通処理
''' </summary>
Public Class UIUtil

    ''' <summary>エラーメッセージを表示する (writeLog なら Pap05.log にも書く)</summary>
    Public Shared Function ShowErrorMessage(ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal writeLog As Boolean) As DialogResult
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Warning, message)
        Return MessageBox.Show(message, "エラー", buttons, icon)
    End Function

    ''' <summary>例外つきのエラーメッセージを表示する (writeLog なら例外も Pap05.log に書く)</summary>
    Public Shared Function ShowErrorMessage(ByVal message As String, ByVal ex As Exception, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal writeLog As Boolean) As DialogResult
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Warning, message & vbCrLf & ex.ToString())
        Return MessageBox.Show(message & vbCrLf & ex.Message, "エラー", buttons, icon)
    End Function

    ''' <summary>案内メッセージを表示する (writeLog なら Pap05.log にも書く)</summary>
    Public Shared Function ShowInfomationMessage(ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, Optional ByVal writeLog As Boolean = False) As DialogResult
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Info, message)
        Return MessageBox.Show(message, "確認", buttons, icon)
    End Function

    ''' <summary>名前でコントロールを探す (子孫も含む。無ければ Nothing)</summary>
    Public Shared Function FindControl(ByVal parent As Control, ByVal name As String) As Control
        Dim found As Control() = parent.Controls.Find(name, True)
        Return If(found.Length = 0, Nothing, found(0))
    End Function

End Class
