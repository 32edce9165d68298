Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkClassInfoLogicGW] クラス情報取得クラス
''' </summary>
''' <remarks>クラス情報の取得処理を行う</remarks>
Public Class FwkClassInfoLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetClassInfoAboutForm] クラス情報(フォーム)を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>クラス情報</returns>
    ''' <remarks>クラス情報(フォーム)を取得する</remarks>
    Public Function GetClassInfoAboutForm(ByVal UserContext As UserContextData) As ClassInfoResultData

        ' DirectCast throws InvalidCastException if the reply is any other type. A Nothing reply
        ' is returned as Nothing.
        Return DirectCast(Me.Invoke(UserContext, "GetClassInfoAboutForm"), ClassInfoResultData)

    End Function

    ''' <summary>
    ''' [GetClassInfoAboutBusinessLogic] クラス情報(ビジネスロジック)を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>クラス情報</returns>
    ''' <remarks>クラス情報(ビジネスロジック)を取得する</remarks>
    Public Function GetClassInfoAboutBusinessLogic(ByVal UserContext As UserContextData) As ClassInfoResultData

        ' The cast rule matches the form variant. The method name is a literal, so renaming this
        ' function leaves the name that is sent unchanged.
        Return DirectCast(Me.Invoke(UserContext, "GetClassInfoAboutBusinessLogic"), ClassInfoResultData)

    End Function

End Class
