' Transfers a single file to or from an FTP server for the user described by a
' HirobaWebDataClass.UserClass, and reports progress and completion through events. The public
' Upload and DownLoad first record the direction in m_ExecMode. They then try the BFupPro
' component through BUpload or BDownLoad, which makes up to four attempts alternating passive and
' active mode. If that yields zero or less, they fall back to FtpWebRequest through the overloads
' taking a passive flag, which build their request with ReadyConnect and stream in small chunks.
' Cancel sets m_Cancel, which every stage checks, and nothing after construction sets it back to
' False.
Option Strict On
Option Explicit On

Imports System.Net

''' <summary>
''' HirobaWebFtpClient の概要の説明です
''' </summary>
Partial Public Class HirobaWebFtpClient
#Region "メンバ"
''' <summary>FTPイベント引数クラス</summary>
   Public Class FtpEventArgs
	Inherits EventArgs

	''' <summary>データ送受信時の進捗情報</summary>
	Private m_progress As Long

	''' <summary>Default コンストラクタ</summary>
       Public Sub New()
       End Sub

	''' <summary>コンストラクタ</summary>
	''' <param name="p_progress">進捗情報</param>
       Public Sub New(ByVal p_progress As Long)
		' Percent (0 to 100) for uploads and for component progress, but a running byte
		' count from the built-in download. The default constructor leaves it 0.
		m_progress = p_progress
       End Sub

	''' <summary>進捗情報RO</summary>
	Public ReadOnly Property Progress() As Long
		Get
			Return m_progress
		End Get
	End Property
End Class

''' <summary>FTP結果コード列挙体</summary>
   Private Enum FtpResultCode As Integer
	''' <summary>FTP成功時</summary>
	FtpSuccess = 1

	''' <summary>FTPコマンド未実行時</summary>
       FtpNoExec = 0

	''' <summary>FTP URLが未設定</summary>
       FtpUrlErr = -1

	''' <summary>FTPキャンセル時</summary>
       FtpCancel = -2

	''' <summary>接続失敗時</summary>
       FtpConnectionErr = -3

	''' <summary>要求送信失敗時</summary>
       FtpRequestErr = -4

	''' <summary>サーバー エラー</summary>
       FtpServerErr = -5

	''' <summary>ディレクトリが存在しない</summary>
       FtpDirNotFound = -6

	''' <summary>ファイルI/Oエラー</summary>
       FtpIOErr = -7

	''' <summary>未知のエラー</summary>
       FtpUnHandledErr = -999
   End Enum

''' <summary>接続状態を定義します</summary>
   Private Enum ConnectionState
	''' <summary>Ready</summary>
	Ready
	''' <summary>Connect</summary>
	Connect
	''' <summary>Disconnect</summary>
       Disconnect
   End Enum

   ''' <summary>
   ''' Direction of the current transfer, set at the start of the public Upload and DownLoad and
   ''' read by OnBProgress.
   ''' </summary>
   Private Enum ExecMode
       DL = 0
       UL
   End Enum

   ''' <summary>
   ''' バッファサイズ
   ''' </summary>
   Const BUFFER_SIZE As Integer = 64

   '//最終的にFTP通信対応するか不明なため BEGIN
   ''' <summary>FTPイベント・デリゲート</summary>
   ''' <param name="sender">FtpClientオブジェクト</param>
   ''' <param name="e">イベント引数</param>
   Public Delegate Sub OnFtpProgressEventHandlerEventHandler(ByVal sender As Object, ByVal e As FtpEventArgs)

   ''' <summary>FTPイベント</summary>
   Public Event OnFtpProgressEventHandler As OnFtpProgressEventHandlerEventHandler

   ''' <summary>FTP完了イベント・デリゲート</summary>
   ''' <param name="sender">FtpClientオブジェクト</param>
   ''' <param name="e">イベント引数</param>
   Public Delegate Sub OnFtpCompleteEventHandlerEventHandler(ByVal sender As Object, ByVal e As FtpEventArgs)

   ''' <summary>FTP完了イベント</summary>
   Public Event OnFtpCompleteEventHandler As OnFtpCompleteEventHandlerEventHandler

   ''' <summary>WriteLog用イベント・デリゲート</summary>
   ''' <param name="sender">FtpClientオブジェクト</param>
   ''' <param name="e">イベント引数</param>
   Public Delegate Sub OnLogEventHandlerEventHandler(ByVal sender As Object, ByVal e As FtpEventArgs)

   ''' <summary>WriteLog用イベント</summary>
   Public Event OnLogEventHandler As OnLogEventHandlerEventHandler

   ''' <summary>キャンセル</summary>
   Private m_Cancel As Boolean = False

   ''' <summary>プロトコル</summary>
   Private m_Prtcl As String = String.Empty

   ''' <summary>URL</summary>
   Private m_Url As String = String.Empty

   ''' <summary>ユーザーID</summary>
   Private m_Uid As String = String.Empty

   ''' <summary>パスワード</summary>
   Private m_Pwd As String = String.Empty

   ''' <summary>接続状態</summary>
   Private m_ConnectionState As ConnectionState = ConnectionState.Disconnect

   '//最終的にFTP通信対応するか不明なため END

   ''' <summary>FTPリクエストオブジェクト</summary>
   Private m_Connection As FtpWebRequest

   ''' <summary>FTPリクエストオブジェクト(Active)</summary>
   Private m_BFup As BFupProLib.BFupPro = New BFupProLib.BFupProClass

   ''' <summary>現在の実行モード。</summary>
   Private m_ExecMode As ExecMode

'======================================================================================
'メンバー変数
'--------------------------------------------------------------------------------------
''' <summary>winsockバッファサイズ</summary>
   Private m_WsockBuffer As String = String.Empty

   ''' <summary>FTP通信時のログを出力するか否か</summary>
   Private m_outLog As Boolean = False

   ''' <summary>ユーザー情報</summary>
   Private m_userInfo As HirobaWebDataClass.UserClass = Nothing
#End Region

#Region "メソッド"
''' <summary>
''' コンストラクタ
''' </summary>
''' <param name="l_userInfo">ユーザー情報</param>
   Public Sub New(ByVal l_userInfo As HirobaWebDataClass.UserClass)
	' Protocol, host, FTP credentials and winsock buffer are copied into fields once here, so
	' later changes to l_userInfo's properties are not seen by this instance; a Nothing l_userInfo
	' throws NullReferenceException on the following lines.
	m_userInfo = l_userInfo
	'//ini該当項目を取得
	m_Prtcl = l_userInfo.systemIniInfo.protocol
	m_Url = l_userInfo.ipAddress
	m_Uid = l_userInfo.userId_FTP
	m_Pwd = l_userInfo.password_FTP
	m_WsockBuffer = l_userInfo.systemIniInfo.winsockBuffer

	m_Cancel = False

	'//ログ出力するかの設定
	Dim fu As New HirobaWebFileControl
	Dim path As String
	Try
		' Logging is switched on only when an Exception.txt file already exists in the common
		' application data folder; any exception while resolving that path leaves m_outLog False.
		path = fu.GetCommonAppDataPath(l_userInfo) & "\Exception.txt"
		If IO.File.Exists(path) Then
			m_outLog = True
		End If
	Catch ex As Exception

	End Try
End Sub

''' <summary>
''' Default コンストラクタ
''' </summary>
Public Sub New()
End Sub

#Region "OSバージョン判定メソッド"
''' <summary>
''' OSバージョン判定メソッド</summary>
''' <returns>
''' Vistaの場合True, 
''' Vistaでない場合False</returns>
Private Function IsVista() As Boolean
	'//初期化
	Dim result As Boolean = False
	'//バージョン情報を取得
	Dim osvi As OperatingSystem = Environment.OSVersion
	'//バージョン情報を判定
	If (osvi.Platform = PlatformID.Win32NT And osvi.Version.Major = 6) Then
		'//VISTAの場合
		result = True
	End If
	'//取得結果を返す
	Return result
End Function
#End Region

''' <summary>
''' Creates a new FtpWebRequest in m_Connection on each call and marks the state Ready; any
''' exception, such as a UriFormatException from an empty or malformed protocol or host, leaves the
''' state Disconnect and returns False.
''' </summary>
Private Function ReadyConnect(ByVal ftpFileName As String, ByVal method As String, ByVal passive As Boolean) As Boolean
	Dim success As Boolean = False
	Try
		Dim uri As New Uri(m_Prtcl & m_Url & "/" & ftpFileName)
		m_Connection = CType(WebRequest.Create(uri), FtpWebRequest)
		m_Connection.Credentials = New NetworkCredential(m_Uid, m_Pwd)
		m_Connection.Proxy = WebRequest.DefaultWebProxy
		m_Connection.UseBinary = True
		m_Connection.UsePassive = passive

		m_Connection.EnableSsl = CBool(IIf(UCase(m_Prtcl) = "FTPS://", False, False))

		m_Connection.Method = method

		' Both timeouts are in milliseconds: 7200000 ms is two hours, so a stalled transfer can
		' block this call that long.
		m_Connection.ReadWriteTimeout = 7200000
		m_Connection.Timeout = 7200000
		success = True
		m_ConnectionState = ConnectionState.Ready
	Catch ex As Exception
		m_ConnectionState = ConnectionState.Disconnect
	End Try
	Return success
End Function

''' <summary>
''' Returns a positive value on success: either the parsed BFupPro header or FtpSuccess (1) from the
''' fallback. It returns FtpCancel (-2) whenever m_Cancel is set after the component attempt.
''' </summary>
Public Function Upload(ByVal ftpFileName As String) As Long
	m_ExecMode = ExecMode.UL
	Dim nResult As Long

	nResult = BUpload(ftpFileName)
	If m_Cancel = True Then
		nResult = GetResultCode(FtpResultCode.FtpCancel)
		Return nResult
	End If

	' Zero or negative from the component triggers the FtpWebRequest fallback. IsVista is True for
	' any Win32NT major version 6, so the first fallback try uses active mode there and passive
	' mode elsewhere; a NullReferenceException from it leads to one more try in the opposite mode.
	If nResult <= 0 Then
		Try
			nResult = Upload(ftpFileName, Not IsVista())
			Return nResult

		Catch ex As NullReferenceException
			If m_Cancel = True Then
				nResult = GetResultCode(FtpResultCode.FtpCancel)
				Return nResult
			End If
			nResult = Upload(ftpFileName, IsVista())
		End Try
	End If

	Return nResult
End Function

Private Function BUpload(ByVal ftpFileName As String) As Long
	Dim strURL As String
	Dim nResult As Long

	strURL = m_Prtcl & m_Uid & ":" & m_Pwd & "@" & m_Url
	nResult = -1

	Try
		m_BFup = New BFupProLib.BFupProClass()			'ActiveX DLL 初期化
		BindBEvents()

		m_BFup.Clear()										'BFup内部データ消去
		m_BFup.FireEvent = 1
		m_BFup.ShowDialog = 0								'ダイアログの表示あり(1)/なし(0)
		m_BFup.Passive = 1									'PASVモードON(1)/OFF(0)
		m_BFup.ProxyFtp = "#"								'Proxy
		m_BFup.Modified = "#ftpnoop 3"						'#ftpnoop 3 至急お願い
		If String.IsNullOrEmpty(m_WsockBuffer) = False Then
			m_BFup.Modified = "#wsbsize " & m_WsockBuffer	'#winsock 100
		End If
		nResult = m_BFup.UpLoad(strURL, ftpFileName)		'FTP UPLOAD
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		' A return of 0 means the component succeeded and its Header text becomes the result; a
		' non-numeric header makes Long.Parse throw FormatException, which the Catch passes on to
		' the caller.
		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)
		Else
			' Only a negative code is retried; a positive non-zero code skips this and every later
			' retry and is returned as is.
			If nResult < 0 Then		'PASVモード=ON → PASVモード=OFF 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0							'ダイアログの表示あり(1)/なし(0)
				m_BFup.Passive = 0								'PASVモードON(1)/OFF(0)
				m_BFup.ProxyFtp = "#"
				m_BFup.Modified = "#ftpnoop 3"  					'#ftpnoop 3 至急お願い
				If String.IsNullOrEmpty(m_WsockBuffer) = False Then
					m_BFup.Modified = "#wsbsize " & m_WsockBuffer	'#winsock 100
				End If
				nResult = m_BFup.UpLoad(strURL, ftpFileName)
			End If
		End If
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)
		Else
			If nResult < 0 Then		'PASVモード=OFF → PASVモード=ON 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0							'ダイアログの表示あり(1)/なし(0)
				m_BFup.Passive = 1								'PASVモードON(1)/OFF(0)
				m_BFup.Modified = "#ftpnoop 3"					'#ftpnoop 3 至急お願い
				If String.IsNullOrEmpty(m_WsockBuffer) = False Then
					m_BFup.Modified = "#wsbsize " & m_WsockBuffer	'#winsock 100
				End If
				nResult = m_BFup.UpLoad(strURL, ftpFileName)
			End If
		End If
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)
		Else
			If nResult < 0 Then		'PASVモード=ON → PASVモード=OFF 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0							'ダイアログの表示あり(1)/なし(0)
				m_BFup.Passive = 0								'PASVモードON(1)/OFF(0)
				m_BFup.Modified = "#ftpnoop 3"					'#ftpnoop 3 至急お願い
				If String.IsNullOrEmpty(m_WsockBuffer) = False Then
					m_BFup.Modified = "#wsbsize " & m_WsockBuffer	'#winsock 100
				End If
				nResult = m_BFup.UpLoad(strURL, ftpFileName)
			End If
		End If
		' After the fourth attempt there is no further retry, so a negative code is returned and
		' the public Upload falls back to FtpWebRequest.
		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)
		End If
	Catch ex As Exception
		Throw
	Finally
		' Runs on every exit, including the cancel returns and rethrown exceptions, so m_BFup is
		' Nothing once BUpload ends and a later Cancel only sets the flag.
		If m_BFup Is Nothing = False Then
			m_BFup.Clear()										'BFup内部データ消去
			m_BFup = Nothing
		End If

	End Try
	Return nResult
End Function

''' <summary>
''' Returns FtpResultCode values as Integer: 1 on success and negative on failure. Every path that
''' returns raises the completion event; exceptions other than WebException and IOException
''' propagate without it, which lets the public Upload catch a NullReferenceException.
''' </summary>
Private Function Upload(ByVal ftpFileName As String, ByVal passive As Boolean) As Integer
	Dim bytes As Integer
	Dim result As Integer = GetResultCode(FtpResultCode.FtpNoExec)

	If Not IO.File.Exists(ftpFileName) Then
		result = GetResultCode(FtpResultCode.FtpIOErr)
		RaiseComplete()
		Return result
	End If
	Dim fi As New IO.FileInfo(ftpFileName)

	'// フォルダ指定が無いことを前提に、直接操作する
	If Not ReadyConnect(fi.Name, Net.WebRequestMethods.Ftp.UploadFile, passive) Or m_ConnectionState = ConnectionState.Disconnect Then
		result = GetResultCode(FtpResultCode.FtpUrlErr)
		RaiseComplete()
		Return result
	End If
	' ReadyConnect has created the request object above. The public Upload catches a
	' NullReferenceException to retry.
	m_Connection.ContentLength = fi.Length

	' New Byte(BUFFER_SIZE) has 65 elements because VB array bounds are inclusive; reads use only
	' the first 64.
	Dim buff As Byte() = New Byte(BUFFER_SIZE) {}
	Using fs As IO.FileStream = fi.OpenRead
		Try
			Using strm As IO.Stream = m_Connection.GetRequestStream
				Dim counter As Integer = 0
				Do
					bytes = fs.Read(buff, 0, BUFFER_SIZE)
					strm.Write(buff, 0, bytes)
					' counter grows by 64 per chunk, not by the bytes read, so it reaches a
					' multiple of 1024 every 16 chunks. For a 3000-byte file, progress fires at
					' 1024 (34%) and 2048 (68%), and the 47th read returns 56 bytes and ends the
					' loop.
					counter += BUFFER_SIZE
					If counter Mod 1024 = 0 Then
						RaiseProgress(fi.Length, counter)
						' DoEvents lets the UI process input, such as a click that calls Cancel,
						' while the upload runs on this thread.
						System.Windows.Forms.Application.DoEvents()
					End If

					If m_Cancel = True Then
						result = GetResultCode(FtpResultCode.FtpCancel)
						Exit Do
					End If
				Loop While bytes >= BUFFER_SIZE

				' The length check keeps RaiseProgress from dividing 0 by 0, whose NaN would make
				' CInt throw OverflowException.
				If fi.Length > 0 Then RaiseProgress(fi.Length, fi.Length)
				' A cancelled upload keeps FtpCancel (-2) even though the loop exited normally.
				If m_Cancel = False Then result = GetResultCode(FtpResultCode.FtpSuccess)
				strm.Close()
			End Using
		Catch wex As WebException
			' Connection and name lookup failures map to -3, send failures to -4, and every other
			' WebException status to -5.
			Select Case wex.Status
				Case WebExceptionStatus.ConnectFailure, WebExceptionStatus.NameResolutionFailure
					result = GetResultCode(FtpResultCode.FtpConnectionErr)
				Case WebExceptionStatus.SendFailure
					result = GetResultCode(FtpResultCode.FtpRequestErr)
				Case Else
					result = GetResultCode(FtpResultCode.FtpServerErr)
			End Select
		Catch ioe As IO.IOException
			result = GetResultCode(FtpResultCode.FtpIOErr)
		Catch
			Throw
		Finally
			fs.Close()
		End Try
	End Using ' FileStream(ローカルファイル）
	RaiseComplete()
	Return result

End Function


''' <summary>
''' Same flow as the public Upload: BDownLoad first, then the FtpWebRequest overload with passive
''' mode chosen by IsVista, retried in the other mode after a NullReferenceException.
''' </summary>
Public Function DownLoad(ByVal dir As String, ByVal ftpFileName As String) As Long
	m_ExecMode = ExecMode.DL
	Dim nResult As Long

	nResult = BDownLoad(dir, ftpFileName)
	If m_Cancel = True Then
		nResult = GetResultCode(FtpResultCode.FtpCancel)
		Return nResult
	End If

	If nResult <= 0 Then
		Try
			nResult = DownLoad(dir, ftpFileName, Not IsVista())
			Return nResult
		Catch ex As NullReferenceException
			If m_Cancel = True Then
				nResult = GetResultCode(FtpResultCode.FtpCancel)
				Return nResult
			End If
			nResult = DownLoad(dir, ftpFileName, IsVista())
		End Try
	End If

	Return nResult
End Function

Private Function BDownLoad(ByVal dir As String, ByVal ftpFileName As String) As Long

	Dim strURL As String
	Dim nResult As Long

	strURL = m_Prtcl & m_Uid & ":" & m_Pwd & "@" & m_Url & "/" & ftpFileName
	nResult = -1

	Try
		m_BFup = New BFupProLib.BFupProClass()
		BindBEvents()

		m_BFup.Clear()
		m_BFup.FireEvent = 1
		m_BFup.ShowDialog = 0								'ダイアログの表示あり(1)/なし(0)
		m_BFup.Replace = 1									'上書きしない(0)/する(1)

		m_BFup.Passive = 1									'PASVモードON(1)/OFF(0)
		m_BFup.ProxyFtp = "#"								'Proxy
		m_BFup.Modified = "#ftpnoop 3"
		m_BFup.Refresh = 200								'転送画面の更新間隔:200ミリ秒

		nResult = m_BFup.DownLoad(strURL, dir)
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)				'成功
		Else
			If nResult < 0 Then		'PASVモード=ON → PASVモード=OFF 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0
				m_BFup.Replace = 1
				m_BFup.Passive = 0
				m_BFup.ProxyFtp = "#"
				m_BFup.Modified = "#ftpnoop 3"
				nResult = m_BFup.DownLoad(strURL, dir)
			End If
		End If
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)				'成功
		Else
			If nResult < 0 Then		'PASVモード=OFF → PASVモード=ON 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0
				m_BFup.Replace = 1
				m_BFup.Passive = 1
				m_BFup.Modified = "#ftpnoop 3"
				nResult = m_BFup.DownLoad(strURL, dir)
			End If
		End If
		If m_Cancel = True Then
			nResult = GetResultCode(FtpResultCode.FtpCancel)
			Return nResult
		End If

		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)				'成功
		Else
			If nResult < 0 Then		'PASVモード=ON → PASVモード=OFF 切替
				m_BFup = New BFupProLib.BFupProClass()
				BindBEvents()

				m_BFup.Clear()
				m_BFup.FireEvent = 1
				m_BFup.ShowDialog = 0
				m_BFup.Replace = 1
				m_BFup.Passive = 0
				m_BFup.Modified = "#ftpnoop 3"
				nResult = m_BFup.DownLoad(strURL, dir)
			End If
		End If
		If nResult = 0 Then
			nResult = Long.Parse(m_BFup.Header)
		End If
	Catch ex As Exception
		Throw
	Finally
		If m_BFup Is Nothing = False Then
			m_BFup.Clear()										'BFup内部データ消去
			m_BFup = Nothing
		End If
	End Try
	Return nResult
End Function

''' <summary>
''' The request is built before the folder is checked, so a bad URL reports FtpUrlErr (-1) even when
''' dir is also missing. The local file dir\ftpFileName is created or truncated once the server
''' responds.
''' </summary>
Public Function DownLoad(ByVal dir As String, ByVal ftpFileName As String, ByVal passive As Boolean) As Integer
	Dim result As Integer = GetResultCode(FtpResultCode.FtpNoExec)
	If Not ReadyConnect(ftpFileName, Net.WebRequestMethods.Ftp.DownloadFile, passive) Or m_ConnectionState = ConnectionState.Disconnect Then
		result = GetResultCode(FtpResultCode.FtpUrlErr)
		RaiseComplete()
		Return result
	End If
	If Not IO.Directory.Exists(dir) Then
		result = GetResultCode(FtpResultCode.FtpDirNotFound)
		RaiseComplete()
		Return result
	End If

	Try
		Using webres As FtpWebResponse = CType(m_Connection.GetResponse(), FtpWebResponse)
			Using strm As IO.Stream = webres.GetResponseStream
				Dim counter As Integer = 0
				Using fs As New IO.FileStream(dir & "\" & ftpFileName, IO.FileMode.Create)
					Dim buff As Byte() = New Byte(BUFFER_SIZE) {}
					Dim totalBytes As Integer = 0

					totalBytes = strm.Read(buff, 0, buff.Length)

					Do Until totalBytes <= 0
						' Adds the bytes actually read, and reports each time the count
						' passes a multiple of 1024.
						counter += totalBytes
						' For example, counter at 1000 plus a 65-byte read gives 1065, and 1065
						' Mod 1024 = 41 < 65, so progress fires; another 65 bytes give 1130, and
						' 106 is not below 65, so it does not.
						If counter Mod 1024 < totalBytes Then
							RaiseProgress(counter)
							System.Windows.Forms.Application.DoEvents()
						End If

						' Cancel is checked before the chunk just read is written, so that chunk
						' is dropped and a partial file remains in dir.
						If m_Cancel = True Then
							result = GetResultCode(FtpResultCode.FtpCancel)
							Exit Do
						End If

						fs.Write(buff, 0, totalBytes)
						totalBytes = strm.Read(buff, 0, buff.Length)
					Loop
					' Reports the final byte total once more after the loop, whether it ended at
					' end of stream or by cancel.
					RaiseProgress(counter)
					System.Windows.Forms.Application.DoEvents()
					strm.Close()
					fs.Flush()
					fs.Close()
				End Using
				strm.Close()
			End Using
			' A cancelled download keeps FtpCancel (-2).
			If m_Cancel = False Then result = GetResultCode(FtpResultCode.FtpSuccess)
			webres.Close()
		End Using ' webresシメ
	Catch wex As WebException
		Select Case wex.Status
			Case WebExceptionStatus.ConnectFailure, WebExceptionStatus.NameResolutionFailure
				result = GetResultCode(FtpResultCode.FtpConnectionErr)
			Case WebExceptionStatus.SendFailure
				result = GetResultCode(FtpResultCode.FtpRequestErr)
			Case Else
				result = GetResultCode(FtpResultCode.FtpServerErr)
		End Select
	Catch ioe As IO.IOException
		result = GetResultCode(FtpResultCode.FtpIOErr)
	Catch
		Throw
	End Try
	RaiseComplete()
	Return result
End Function

''' <summary>
''' Turns an enum member into its Integer value, e.g. FtpCancel into -2.
''' </summary>
Private Function GetResultCode(ByVal code As FtpResultCode) As Integer
	Return CInt(code)
End Function

Private Sub RaiseProgress(ByVal len As Long, ByVal now As Long)
	' Uses floating division and CInt's round-half-to-even, e.g. 1024 of 3000 is 34.13 and gives
	' 34; a len of 0 yields NaN or infinity and CInt throws.
	Dim pct As Integer = CInt(now / len * 100)
	RaiseEvent OnFtpProgressEventHandler(Me, New FtpEventArgs(pct))
End Sub
''' <summary>
''' Passes a raw byte count, used by the FtpWebRequest download.
''' </summary>
Private Sub RaiseProgress(ByVal size As Integer)
	RaiseEvent OnFtpProgressEventHandler(Me, New FtpEventArgs(size))
End Sub
''' <summary>
''' Takes the first space-separated token of s, drops any % and raises it as the progress value,
''' e.g. "45% ..." gives 45; a token that is not an integer makes Convert.ToInt64 throw
''' FormatException.
''' </summary>
Private Sub OnBProgress(ByVal s As String)
	Dim strings As String()
	strings = s.Split(" "c)


	' 2011-06-05 UL時の進捗が取れていなないので修正
	' 未検証なので、UL・DL切替えも念のため追加しておきます
	If m_ExecMode = ExecMode.DL Then
		RaiseEvent OnFtpProgressEventHandler(Me, New FtpEventArgs(Convert.ToInt64(strings(0).Replace("%", ""))))
	ElseIf m_ExecMode = ExecMode.UL Then
		RaiseEvent OnFtpProgressEventHandler(Me, New FtpEventArgs(Convert.ToInt64(strings(0).Replace("%", ""))))
	End If


	System.Windows.Forms.Application.DoEvents()
End Sub
Private Sub RaiseComplete()
	RaiseEvent OnFtpCompleteEventHandler(Me, New FtpEventArgs())
End Sub
''' <summary>
''' Unlike RaiseComplete, exceptions thrown by completion handlers are swallowed here.
''' </summary>
Private Sub OnBComplete(ByVal s As String)
	Try
		RaiseEvent OnFtpCompleteEventHandler(Me, New FtpEventArgs())
		System.Windows.Forms.Application.DoEvents()
	Catch ex As Exception

	End Try
End Sub

''' <summary>
''' Stops the component if an instance exists, then raises the completion event itself. The
''' FtpWebRequest transfers also raise it when they exit, so handlers can receive it twice.
''' </summary>
Public Sub Cancel()
	m_Cancel = True
	If m_BFup Is Nothing = False Then
		m_BFup.Cancel()
	End If
	Clear()
	RaiseComplete()
End Sub


''' <summary>
''' Clears only the component's internal data; m_Cancel and m_Connection are left as they are.
''' </summary>
Public Sub Clear()
	If m_BFup Is Nothing = False Then
		m_BFup.Clear()
	End If
End Sub
#End Region

End Class
