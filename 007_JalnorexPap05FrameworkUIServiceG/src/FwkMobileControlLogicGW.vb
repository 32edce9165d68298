Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Gateway for client check-out state and mobile-user checks. Check-out is tracked per client
''' ID, so several clients can be checked out at once.
''' </summary>
Public Class FwkMobileControlLogicGW
    Inherits ServiceGateway.ServiceGatewayBase

    ''' <summary>
    ''' チェックアウトされているかどうかを返す。
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="KomonsakiID">顧問先ID</param>
    ''' <returns>チェックアウトされていればtrue</returns>
    ''' <remarks>2012/10/18 複数顧問先チェックアウト対応</remarks>
    Public Function IsCheckOut(ByVal UserContext As UserContextData, ByVal KomonsakiID As String) As Boolean
        Return Invoke(UserContext, "IsCheckOut", KomonsakiID)
    End Function

    ''' <summary>
    ''' 当年度のみかどうかを返す。
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <returns>当年度のみならtrue</returns>
    ''' <remarks></remarks>
    Public Function IsTounenOnly(userContext As UserContextData, komonsakiID As String) As Boolean
        Return Invoke(userContext, "IsTounenOnly", komonsakiID)
    End Function

    ''' <summary>
    ''' チェックアウト管理を行っているテーブルからチェックアウトされている顧問先を探す(ユーザ毎)
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト</param>
    ''' <param name="CheckOutUserID">ユーザID</param>
    ''' <returns>検索結果</returns>
    ''' <remarks></remarks>
    Public Function GetCheckOutList(UserContext As UserContextData, CheckOutUserID As String) As DataSet
        Return Invoke(UserContext, "GetCheckOutList", CheckOutUserID)
    End Function

    ''' <summary>
    ''' チェックアウト管理を行っているテーブルからチェックアウトされている顧問先を探す
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト</param>
    ''' <returns>検索結果</returns>
    ''' <remarks>業務が一括に渡すためのフレームワークデータセットを返す所</remarks>
    Public Function GetCheckOutListAll(UserContext As UserContextData) As DataSet
        ' Sends no user ID: the server returns the check-outs of all users.
        Return Invoke(UserContext, "GetCheckOutListAll")
    End Function

    ''' <summary>
    ''' チェックアウト管理を行っているテーブルに該当の顧問先が存在した場合、削除、
    ''' 存在しない場合、インサートを行う
    ''' </summary>
    ''' <param name="isTounen">当年度のみの処理で呼ばれる場合true</param>
    ''' <remarks></remarks>
    Public Sub CheckOut(UserContext As UserContextData, CheckOutUserID As String, KomonsakiID As String, isTounen As Boolean)
        ' Because the server deletes an existing record and inserts a missing one, calling
        ' this twice with the same IDs undoes the first call. Check IsCheckOut first when only
        ' one direction is wanted.
        Invoke(UserContext, "CheckOut", CheckOutUserID, KomonsakiID, isTounen)
    End Sub

    ''' <summary>
    ''' 顧問先IDを元にチェックアウト情報から該当レコードを削除する
    ''' </summary>
    ''' <remarks>2012/10/18 複数顧問先チェックアウト対応</remarks>
    Public Sub CheckIn(UserContext As UserContextData, CheckOutUserID As String, KomonsakiID As String)
        ' Both the user ID and the client ID are forwarded to the server.
        Invoke(UserContext, "CheckIn", CheckOutUserID, KomonsakiID)
    End Sub
    ''' <summary>
    ''' DBを参照し、モバイルユーザーであればTrueを返す。
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト</param>
    ''' <param name="JimushoID">事務所ID</param>
    ''' <param name="UserID">ユーザID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsMobileUser(UserContext As UserContextData, JimushoID As String, UserID As String) As Boolean
        ' The office ID and user ID are passed explicitly rather than taken from the context,
        ' so the user checked need not be the one in the context.
        Return Invoke(UserContext, "IsMobileUser", JimushoID, UserID)
    End Function

    ''' <summary>
    ''' マイナンバーを利用できない顧問先かどうかを返す。
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <returns></returns>
    ''' <remarks>20140925 マイナンバー対応</remarks>
    Public Function IsExcludeMyNumber(userContext As UserContextData, komonsakiID As String) As Boolean
        ' Returns whether this client is excluded from personal-number use; the client ID is
        ' sent unchanged.
        Return Invoke(userContext, "IsExcludeMyNumber", komonsakiID)
    End Function
End Class
