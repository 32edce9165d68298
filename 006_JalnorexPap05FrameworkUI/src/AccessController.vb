Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst

''' <summary>
''' 利用環境・利用権の判定
''' </summary>
Public Class AccessController

    ''' <summary>
    ''' Created once when the type is initialised; Instance always returns this same object.
    ''' </summary>
    Private Shared ReadOnly m_Instance As New AccessController

    Public Shared ReadOnly Property Instance() As AccessController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>リモートデスクトップのセッションで動いているか</summary>
    Public Function isRemote() As Boolean
        ' True inside a Remote Desktop session, as reported by Windows Forms.
        Return SystemInformation.TerminalServerSession
    End Function

    ''' <summary>クラウド版 (EPAPCLOUD.EXE で起動) か</summary>
    Public Function isCloud() As Boolean
        ' Argument 0 is the executable's path; comparing the upper-cased file name makes the check
        ' case-insensitive, so epapcloud.exe also matches.
        Return IO.Path.GetFileName(Environment.GetCommandLineArgs()(0)).ToUpper() = "EPAPCLOUD.EXE"
    End Function

    ''' <summary>財務サブシステムが財務か経理か (レジストリ SystemInfo\ZaiSystemKbn が 1 なら財務)</summary>
    Public Function isZaimu(ByVal userContext As UserContextData) As ZaiSystemKbn
        ' Any value other than 1 gives isKeiri.
        Return If(Library.RegUtil.GetSettingInteger("ZaiSystemKbn", "SystemInfo") = 1, ZaiSystemKbn.isZaimu, ZaiSystemKbn.isKeiri)
    End Function

    ''' <summary>ユーザーが顧問先ユーザーか</summary>
    Public Function IsKomonsakiUser(ByVal userContext As UserContextData, ByVal userID As String) As Boolean
        ' These three calls each create a new gateway and return its answer unchanged.
        Return New ServiceGateway.FwkAccessControllerLogicGW().IsKomonsakiUser(userContext, userID)
    End Function

    ''' <summary>顧問先・サブシステムにパスワードが設定されているか</summary>
    Public Function IsSubSystemPassword(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal subSystemID As String) As Boolean
        Return New ServiceGateway.FwkAccessControllerLogicGW().IsSubSystemPassword(userContext, komonsakiID, subSystemID)
    End Function

    ''' <summary>ログインユーザーの利用権 (HasAllPermissionDBLess に渡す)</summary>
    Public Function GetHasAllPermissionData(ByVal userContext As UserContextData) As FwkHasAllPermissionData
        Return New ServiceGateway.FwkAccessControllerLogicGW().GetHasAllPermissionData(userContext)
    End Function

    ''' <summary>
    ''' 読み込み済みの利用権で各コントロールの Valid を決める: 機能IDが空か許可されていて、リモート・クラウド・顧問先ユーザーのときはそれぞれ許されていること
    ''' </summary>
    Public Function HasAllPermissionDBLess(ByVal userContext As UserContextData, ByVal infos As AccessControllerInfoCollection, ByVal permission As FwkHasAllPermissionData) As AccessControllerInfoCollection
        ' Sets Valid on each item in place and returns the same collection that was passed in.
        For Each info As AccessControllerInfoData In infos
            ' Every condition must hold: a control with an empty FuncID but IsRemoteEnabled False
            ' is invalid in a remote session and valid otherwise.
            info.Valid = (String.IsNullOrEmpty(info.FuncID) OrElse permission.FuncIDs.Contains(info.FuncID)) AndAlso
                (info.IsRemoteEnabled OrElse Not isRemote()) AndAlso (info.IsCloudEnabled OrElse Not isCloud()) AndAlso
                (info.UseKomonsakiUser OrElse Not permission.IsKomonsakiUser)
        Next
        Return infos
    End Function

    ''' <summary>
    ''' オプションライセンスの利用状況。事務所・サブシステム・バージョンの T_FwkLicense の行で今日が FromKigen～ToKigen に入るものがあれば Available、無ければ Invalid
    ''' </summary>
    Public Function HasOptionLicence(ByVal userContext As UserContextData, ByVal subSystemID As String, ByVal version As String) As OptionLicenceData
        Dim result As New OptionLicenceData With {.LicenceState = OptionLicenceKbn.Invalid}
        ' Filtering by subsystem, version and period happens here, over every row GetLicenseInfo
        ' returns.
        Dim info As LicenseResultData = New ServiceGateway.FwkLicenseLogicGW().GetLicenseInfo(userContext)
        For Each row As DataRow In info.LicenseInfo.Tables(0).Rows
            ' SubSystemID and Version are compared as exact, case-sensitive text; both ends of the
            ' period are inclusive, so a license ending today still counts.
            If row("SubSystemID").ToString() = subSystemID AndAlso row("Version").ToString() = version AndAlso
               CDate(row("FromKigen")) <= Date.Today AndAlso Date.Today <= CDate(row("ToKigen")) Then
                ' The loop does not stop at a match, so with several matching rows ToKigen comes
                ' from the last one in table order.
                result.LicenceState = OptionLicenceKbn.Available
                result.ToKigen = CDate(row("ToKigen"))
            End If
        Next
        ' Without a match, ToKigen keeps the default Date value.
        Return result
    End Function

End Class

''' <summary>
''' オプションライセンスの利用状況
''' </summary>
Public Class OptionLicenceData
    ''' <summary>
    ''' Invalid unless HasOptionLicence found a current matching row.
    ''' </summary>
    Public LicenceState As OptionLicenceKbn
    Public ToKigen As Date
End Class
