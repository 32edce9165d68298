Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' ダウンロード通知とお知らせ
''' </summary>
Public Class FwkDwldNoticeControlLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 通知利用フラグが UseNoticeFlg の、ダウンロード種別 (IsDownloadType2 なら 2、でなければ 1) の通知
    ''' </summary>
    Public Function DwldNoticeControlInfo(ByVal UserContext As UserContextData, ByVal UseNoticeFlg As String, ByVal IsDownloadType2 As Boolean) As DataSet
        ' The download type is sent as the number 2 when IsDownloadType2 is set and 1 otherwise;
        ' UseNoticeFlg is passed through unchanged.
        Return New DwldNoticeControlDac().GetDwldNoticeControl(UseNoticeFlg, If(IsDownloadType2, 2, 1), Nothing, Nothing, 0)
    End Function

    Public Function GetePAPInfo(ByVal UserContext As UserContextData) As DataSet
        ' GetePAPInfo and GetJuyoDispePAPInfo differ only in the Boolean passed to the data access
        ' call, False here and True there.
        Return New DwldNoticeControlDac().GetePAPInfo(False, Nothing, Nothing, 0)
    End Function

    Public Function GetJuyoDispePAPInfo(ByVal UserContext As UserContextData) As DataSet
        Return New DwldNoticeControlDac().GetePAPInfo(True, Nothing, Nothing, 0)
    End Function

End Class
