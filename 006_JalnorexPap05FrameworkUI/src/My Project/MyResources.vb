Namespace My.Resources

    ''' <summary>
    ''' プロジェクトの画像リソース (My Project/Resources.resx)
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Created on first use and kept for every later lookup.
        ''' </summary>
        Private m_ResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If m_ResourceManager Is Nothing Then
                    ' The base name and this assembly locate the embedded resource table on first
                    ' access.
                    m_ResourceManager = New Global.System.Resources.ResourceManager("Jalnorex.Pap05.Framework.UI.Resources", GetType(Resources).Assembly)
                End If
                Return m_ResourceManager
            End Get
        End Property

        ''' <summary>機能強化ポイントのマーク</summary>
        Friend ReadOnly Property チェック_ポイント() As Global.System.Drawing.Bitmap
            Get
                ' GetObject gives Nothing for a missing name, which CType passes through as
                ' Nothing; an entry that is not a bitmap makes the cast throw.
                Return CType(ResourceManager.GetObject("チェック_ポイント"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
