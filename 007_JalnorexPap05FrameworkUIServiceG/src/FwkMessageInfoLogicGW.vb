Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Gateway for message text lookup. GetMessageInfo2 and GetMessageInfoEX2 return
''' MessageInfoData2 instead of MessageInfoData.
''' </summary>
Public Class FwkMessageInfoLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' メッセージ情報を取得する。
    ''' </summary>
    ''' <param name="MessageID">処理ID</param>
    ''' <param name="MessageParam1">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr1">置換用パラメータ　初期値""</param>
    ''' <param name="MessageParam2">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr2">置換用パラメータ　初期値""</param>
    ''' <param name="MessageParam3">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr3">置換用パラメータ　初期値""</param>
    ''' <returns>メッセージ情報データ</returns>
    ''' <remarks>関数</remarks>
    Public Function GetMessageInfo(userContext As UserContextData, MessageID As String, Optional ByVal MessageParam1 As String = "", Optional ByVal MessageStr1 As String = "", Optional ByVal MessageParam2 As String = "", Optional ByVal MessageStr2 As String = "", Optional ByVal MessageParam3 As String = "", Optional ByVal MessageStr3 As String = "") As MessageInfoData
        ' All six replacement values are always sent. Unused pairs reach the server as empty
        ' strings unless the caller passes Nothing.
        Return Invoke(userContext, "GetMessageInfo", MessageID, MessageParam1, MessageStr1, MessageParam2, MessageStr2, MessageParam3, MessageStr3)
    End Function

    ''' <summary>
    ''' メッセージ情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="MessageID">処理ID</param>
    ''' <param name="Parameters"></param>
    ''' <returns>メッセージ情報データ</returns>
    ''' <remarks></remarks>
    Public Function GetMessageInfoEX(userContext As UserContextData, MessageID As String, Parameters As MessageParameter()) As MessageInfoData
        ' Takes any number of replacement parameters as an array, instead of the fixed three
        ' pairs of GetMessageInfo.
        Return Invoke(userContext, "GetMessageInfoEX", MessageID, Parameters)
    End Function

    ''' <summary>
    ''' メッセージ情報を取得する。
    ''' </summary>
    ''' <param name="MessageID">処理ID</param>
    ''' <param name="MessageParam1">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr1">置換用パラメータ　初期値""</param>
    ''' <param name="MessageParam2">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr2">置換用パラメータ　初期値""</param>
    ''' <param name="MessageParam3">置換用パラメータ　初期値""</param>
    ''' <param name="MessageStr3">置換用パラメータ　初期値""</param>
    ''' <returns>メッセージ情報データ</returns>
    ''' <remarks>2014/01/05に追加
    ''' MessageInfoData2への対応
    ''' </remarks>
    Public Function GetMessageInfo2(userContext As UserContextData, MessageID As String, Optional ByVal MessageParam1 As String = "", Optional ByVal MessageStr1 As String = "", Optional ByVal MessageParam2 As String = "", Optional ByVal MessageStr2 As String = "", Optional ByVal MessageParam3 As String = "", Optional ByVal MessageStr3 As String = "") As MessageInfoData2
        ' Same arguments as GetMessageInfo; only the server operation and the result type
        ' differ.
        Return Invoke(userContext, "GetMessageInfo2", MessageID, MessageParam1, MessageStr1, MessageParam2, MessageStr2, MessageParam3, MessageStr3)
    End Function


    ''' <summary>
    ''' メッセージ情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="MessageID">処理ID</param>
    ''' <param name="Parameters"></param>
    ''' <returns>メッセージ情報データ</returns>
    ''' <remarks></remarks>
    Public Function GetMessageInfoEX2(userContext As UserContextData, MessageID As String, Parameters As MessageParameter()) As MessageInfoData2
        ' Array form for MessageInfoData2, matching GetMessageInfoEX.
        Return Invoke(userContext, "GetMessageInfoEX2", MessageID, Parameters)
    End Function

End Class
