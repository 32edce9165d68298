Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst

''' <summary>
''' 利用環境・利用権の判定
''' </summary>
Public Class AccessController

    Private Shared ReadOnly m_Instance As New AccessController

    Public Shared ReadOnly Property Instance() As AccessController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>リモートデスクトップのセッションで動いているか</summary>
    Public Function isRemote() As Boolean
        Return SystemInformation.TerminalServerSession
    End Function

    ''' <summary>
    ''' オプションライセンスの利用状況。事務所・サブシステム・バージョンの T_FwkLicense の行で今日が FromKigen～ToKigen に入るものがあれば Available、無ければ Invalid
    ''' </summary>
    Public Function HasOptionLicence(ByVal userContext As UserContextData, ByVal subSystemID As String, ByVal version As String) As OptionLicenceData
        Dim result As New OptionLicenceData With {.LicenceState = OptionLicenceKbn.Invalid}
        Dim info As LicenseResultData = New ServiceGateway.FwkLicenseLogicGW().GetLicenseInfo(userContext)
        For Each row As DataRow In info.LicenseInfo.Tables(0).Rows
            If row("SubSystemID").ToString() = subSystemID AndAlso row("Version").ToString() = version AndAlso
               CDate(row("FromKigen")) <= Date.Today AndAlso Date.Today <= CDate(row("ToKigen")) Then
                result.LicenceState = OptionLicenceKbn.Available
                result.ToKigen = CDate(row("ToKigen"))
            End If
        Next
        Return result
    End Function

End Class

''' <summary>
''' オプションライセンスの利用状況
''' </summary>
Public Class OptionLicenceData
    Public LicenceState As OptionLicenceKbn
    Public ToKigen As Date
End Class
