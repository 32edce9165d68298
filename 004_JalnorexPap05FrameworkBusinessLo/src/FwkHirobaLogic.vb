Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' Each method is a thin wrapper over a new UserInfoDac. JimushoID comes from the context, while
''' the user ID comes from the method's own argument, so the target user need not be the caller.
''' </summary>
Public Class FwkHirobaLogic
    Inherits BusinessLogicBase

    '広場ログイン設定情報の取得
    Public Function GetLoginSetting(ByVal UserContext As UserContextData, ByVal UserID As String) As HirobaLoginData
        Dim d As UserInfoDac
        d = New UserInfoDac
        ' Returns the HirobaLoginData for the given UserID; SetLoginSetting writes the same type
        ' back.
        Return d.GetHirobaLoginInfo(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
    End Function
    '広場ログイン設定情報の設定

    Public Sub SetLoginSetting(ByVal UserContext As UserContextData, ByVal UserID As String, ByVal HirobaData As HirobaLoginData)
        Dim d As UserInfoDac
        d = New UserInfoDac
        d.SetHirobaLoginInfo(UserContext.JimushoID, UserID, HirobaData, Nothing, Nothing, 0)
    End Sub
    ''' <summary>
    ''' Returns the KomonsakiBox flag as a Boolean; SetKomonsakiBoxMember writes that same flag for
    ''' the given UserID.
    ''' </summary>
    Public Function GetKomonsakiBoxMember(ByVal UserContext As UserContextData, ByVal UserID As String) As Boolean
        Dim d As UserInfoDac
        d = New UserInfoDac
        Return d.GetKomonsakiBoxMember(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
    End Function
    Public Sub SetKomonsakiBoxMember(ByVal UserContext As UserContextData, ByVal UserID As String, ByVal KomonsakiBoxKbn As Boolean)
        Dim d As UserInfoDac
        d = New UserInfoDac
        d.SetKomonsakiBoxMember(UserContext.JimushoID, UserID, KomonsakiBoxKbn, Nothing, Nothing, 0)
    End Sub
End Class
