' Declares the contracts that framework controls implement so hosting code can, without knowing
' their concrete type, ask them to build eLTAX or e-Tax data, manage a help cursor and show or
' clear errors, plus two delegate types for browser and notification events.
Option Strict On

Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports System.Windows.Forms

   '-------------------------------------------------------------------------------
   ' インターフェース定義
   '-------------------------------------------------------------------------------

   ''' <summary>
   ''' eLTAX申告データ作成用コントロール
   ''' </summary>
Public Interface IEltaxDataControl
	''' <summary>
	''' kbn is optional and defaults to False, so callers passing only the user context and
	''' submission date get the False path.
	''' </summary>
	Sub EltaxDataMake(ByVal userContext As UserContextData, ByVal teishutsuDate As DateTime, Optional ByVal kbn As Boolean = False)
End Interface

''' <summary>
   ''' イータックス税額データ作成用コントロール
   ''' </summary>
Public Interface IEtaxDataControl
	Sub EtaxDataMake(ByVal userContext As UserContextData)
End Interface

''' <summary>
''' ヘルプカーソル設定用コントロール
''' </summary>
Public Interface IJalnorexHelpControl
	Sub SetHelpControl(ByVal HelpControl As Control)
	Function GetHelpControl() As Control
	Sub SetHelpCursor()
	Sub ClearHelpCursor()
End Interface

   ''' <summary>
   ''' エラー設定用コントロール
   ''' </summary>
   Public Interface IJalnorexErrorControl
       Sub SetError()
       Sub SetError(ByVal ErrorCaption As String, ByVal ErrorText As String)
       Sub ClearError()
       ReadOnly Property IsError() As Boolean
   End Interface

   ''' <summary>
   ''' Friend keeps this interface inside the assembly, while its Public NotificationEventHandler
   ''' delegate still lets outside code write handlers.
   ''' </summary>
   Friend Interface INotificationEvent
       Event NotificationEvent As NotificationEventHandler
   End Interface

   Public Delegate Sub WebBrowserNewWindow3EventHandler(ByVal sender As Object, ByVal e As WebBrowserNewWindow3EventArgs)
   Public Delegate Sub NotificationEventHandler(ByVal sender As Object, ByVal e As QueryNotificationEventArgs)
