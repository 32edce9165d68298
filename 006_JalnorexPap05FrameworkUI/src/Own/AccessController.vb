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
    ''' オプションライセンスの利用状況。オプションライセンスを記録する所がこの構成には無いため、常に未契約 (Invalid)
    ''' </summary>
    Public Function HasOptionLicence(ByVal userContext As UserContextData, ByVal subSystemID As String, ByVal version As String) As OptionLicenceData
        Return New OptionLicenceData With {.LicenceState = OptionLicenceKbn.Invalid}
    End Function

End Class

''' <summary>
''' オプションライセンスの利用状況
''' </summary>
Public Class OptionLicenceData
    Public LicenceState As OptionLicenceKbn
    Public ToKigen As Date
End Class
