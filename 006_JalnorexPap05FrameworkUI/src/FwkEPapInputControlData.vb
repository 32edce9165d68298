' Holds the keyboard input-control settings (NumLock handling, right Ctrl replacement, ten-key
' period replacement) as one shared instance, loaded from and saved to a Shift-JIS XML file.
' GetInstance builds the file path once, deserializes the file if it exists, and then fills the
' option-licence state and expiry from AccessController.HasOptionLicence. If there is no file or
' it fails to load, a default instance is used. Save writes the instance back, but only under
' three named executables. The CanUse methods combine m_isRS, IsReadyConfigRemoteDrive, the
' licence state and the saved settings.
Imports System.IO
Imports System.Xml.Serialization
Imports Infragistics.Win
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.Library.Attribute

<XmlRoot("ePapInputControl")>
<ClassVersion("11.0.0")>
Public NotInheritable Class FwkEPapInputControlData
    Implements IDisposable

    ''' <summary>
    ''' Folder part of the config path, placed between the chosen root and CONFIG_FILE_NAME in
    ''' GetInstance; the trailing backslash is kept by Path.Combine.
    ''' </summary>
    Private Const CONFIG_PATH_WITHOUT_ROOT As String = "JalnorexSoftware\Setting\"
    Private Const CONFIG_FILE_NAME As String = "ePapInputControl.config"
    ''' <summary>
    ''' The one shared instance that GetInstance, Save and the CanUse checks work on; it stays
    ''' Nothing until the first GetInstance call, and Dispose sets it back to Nothing.
    ''' </summary>
    Private Shared m_Instance As FwkEPapInputControlData
    ''' <summary>
    ''' An empty string means the path is not built yet; GetInstance fills it on its first call and
    ''' never changes it after that.
    ''' </summary>
    Private Shared m_fileName As String = String.Empty
    ''' <summary>
    ''' Recomputed from AccessController.Instance.isRemote() on every GetInstance call, including
    ''' every read of Instance; both CanUse methods read it.
    ''' </summary>
    Private Shared m_isRS As Boolean = False
    ''' <summary>
    ''' Changed only through IsReadyConfigRemoteDrive and never read from the file; while it is
    ''' False and m_isRS is True, both CanUse methods return False.
    ''' </summary>
    Private Shared m_isReadyConfigRemoteDrive As Boolean = False
    Public Shared ReadOnly RemoteClientConfigPathRoot As String = "\\tsclient\c\"
    Public Shared ReadOnly LocalClientConfigPathRoot As String = "C:\"

#Region " プロパティ "

    ''' <summary>利用許諾期間切れの日付</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_licenceExpirationDate As Date = Nothing
    ''' <summary>
    ''' This value is serialized to the file, but after a successful load GetInstance overwrites it
    ''' with licence.ToKigen, so the stored value is replaced.
    ''' </summary>
    Public Property LicenceExpirationDate() As Date
        Get
            Return m_licenceExpirationDate
        End Get
        Set(ByVal value As Date)
            m_licenceExpirationDate = value
        End Set
    End Property

    ''' <summary>NumLockのみ</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>2008/05/16 Windowsの標準モードへの変更を禁止</history>
    Public Enum NumLockSettingStates
        'NumLockのみ
        Windows = 0
        '常に固定
        Fix = 1
        'お知らせ表示
        Notice = 2
    End Enum

    Private m_numLockSettingState As NumLockSettingStates = NumLockSettingStates.Windows
    Public Property NumLockSettingState() As NumLockSettingStates
        Get
            Return m_numLockSettingState
        End Get
        Set(ByVal value As NumLockSettingStates)
            m_numLockSettingState = value
        End Set
    End Property

    ''' <summary>NumLockの状態</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>2008/05/16 Windowsの標準モードへの変更を禁止</history>
    Public Enum NumLockFixTypes
        '指定なし
        NotSetting = 0
        '常にON
        AlwaysOn = 1
        '常にOFF
        AlwaysOff = 2
    End Enum

    Private m_numLockFixType As NumLockFixTypes = NumLockFixTypes.NotSetting
    Public Property NumLockFixType() As NumLockFixTypes
        Get
            Return m_numLockFixType
        End Get
        Set(ByVal value As NumLockFixTypes)
            m_numLockFixType = value
        End Set
    End Property

    ''' <summary>表示するお知らせの種類</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>2008/05/16 Windowsの標準モードへの変更を禁止</history>
    Public Enum NumLockNoticeEventTypes
        '指定なし
        NotSetting = 0
        'ONへの変更
        ChangedOn = 1
        'OFFへの変更
        ChangedOff = 2
        '両方向への変更
        Both = 3
    End Enum

    Private m_numLockNoticeEventType As NumLockNoticeEventTypes = NumLockNoticeEventTypes.NotSetting
    Public Property NumLockNoticeEventType() As NumLockNoticeEventTypes
        Get
            Return m_numLockNoticeEventType
        End Get
        Set(ByVal value As NumLockNoticeEventTypes)
            m_numLockNoticeEventType = value
        End Set
    End Property

    ''' <summary>NumLock置き換えを利用するか</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_isUseNumLockReplace As Boolean = False
    Public Property IsUseNumLockReplace() As Boolean
        Get
            Return m_isUseNumLockReplace
        End Get
        Set(ByVal value As Boolean)
            m_isUseNumLockReplace = value
        End Set
    End Property

    ''' <summary>右CTRL置き換えを利用するか</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_isUseRightControlKeyReplace As Boolean = False
    Public Property IsUseRightControlKeyReplace() As Boolean
        Get
            Return m_isUseRightControlKeyReplace
        End Get
        Set(ByVal value As Boolean)
            m_isUseRightControlKeyReplace = value
        End Set
    End Property

    ''' <summary>
    ''' テンキーピリオド置き換え種別
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Enum TenKeyPadPeriodKeyReplaceTypes
        NotSetting = 0
        ''' <summary>
        ''' These are the only two values that make CanUseTenKeyPadPeriodKeyReplace return True;
        ''' NotSetting, or any undefined number, gives False.
        ''' </summary>
        Hundredfold = 100
        Thousandfold = 1000
    End Enum

    Private m_tenKeyPeriodReplaceType As TenKeyPadPeriodKeyReplaceTypes = TenKeyPadPeriodKeyReplaceTypes.NotSetting
    ''' <summary>
    ''' テンキーピリオド置き換え種別
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TenKeyPadPeriodKeyReplaceType() As TenKeyPadPeriodKeyReplaceTypes
        Get
            Return m_tenKeyPeriodReplaceType
        End Get
        Set(ByVal value As TenKeyPadPeriodKeyReplaceTypes)
            m_tenKeyPeriodReplaceType = value
        End Set
    End Property

    ''' <summary>
    ''' RS時にリモートドライブの設定ファイルが読み込み済みか
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlIgnore()>
    Public Shared Property IsReadyConfigRemoteDrive() As Boolean
        Get
            Return m_isReadyConfigRemoteDrive
        End Get
        Set(value As Boolean)
            m_isReadyConfigRemoteDrive = value
        End Set
    End Property

    ''' <summary>ユーザが契約しているオプションライセンスの利用状況区分(DBにアクセスしに行って設定する)</summary>
    Private m_optionLicenceState As OptionLicenceKbn = OptionLicenceKbn.Invalid
    ''' <summary>
    ''' XmlIgnore keeps the licence state out of the file, so it comes only from the lookup in
    ''' GetInstance and otherwise stays Invalid.
    ''' </summary>
    <XmlIgnore()>
    Private Property OptionLicenceState() As OptionLicenceKbn
        Get
            Return m_optionLicenceState
        End Get
        Set(ByVal value As OptionLicenceKbn)
            m_optionLicenceState = value
        End Set
    End Property
    ''' <summary>ユーザがオプション契約しているかを表す値を返す</summary>
    <XmlIgnore()>
    Private ReadOnly Property HasLicence() As Boolean
        Get
            ' Example: a state of Invalid, or any value other than Available, gives False, and
            ' both CanUse methods then return False.
            Return OptionLicenceState = OptionLicenceKbn.Available
        End Get
    End Property

    ''' <summary>
    ''' Same as GetInstance, so each read also refreshes m_isRS.
    ''' </summary>
    <XmlIgnore()>
    Public Shared ReadOnly Property Instance() As FwkEPapInputControlData
        Get
            Return GetInstance()
        End Get
    End Property
#End Region

#Region "アクセス制御"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        ' These are the same defaults as the field initializers; GetInstance's Finally uses this
        ' instance when there is no file or it fails to load, and no licence lookup is made for
        ' it.
        Me.m_licenceExpirationDate = Nothing
        Me.m_isUseRightControlKeyReplace = False
        Me.m_optionLicenceState = OptionLicenceKbn.Invalid
        Me.m_numLockSettingState = NumLockSettingStates.Windows
        Me.m_numLockFixType = NumLockFixTypes.NotSetting
        Me.m_numLockNoticeEventType = NumLockNoticeEventTypes.NotSetting
        Me.m_isUseNumLockReplace = False
        Me.m_isUseRightControlKeyReplace = False
        Me.m_tenKeyPeriodReplaceType = TenKeyPadPeriodKeyReplaceTypes.NotSetting
        Me.m_optionLicenceState = OptionLicenceKbn.Invalid
        Me.m_licenceExpirationDate = Nothing
    End Sub

    ''' <summary>
    ''' インスタンスを取得する
    ''' </summary>
    ''' <returns>コントロール設定インスタンス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetInstance() As FwkEPapInputControlData

        'RSクライアントによる実行かを判定する
        m_isRS = AccessController.Instance.isRemote()


        ' The root is chosen only on the first call, so a later change in m_isRS does not move the
        ' file.
        If String.Empty.Equals(m_fileName) Then
            If m_isRS Then
                'RSクライアントによる実行ならC:の代わりに\\TSCLIENT\Cを設定ファイルのルートパスとする
                m_fileName = Path.Combine(Path.Combine(RemoteClientConfigPathRoot, CONFIG_PATH_WITHOUT_ROOT), CONFIG_FILE_NAME)
            Else
                m_fileName = Path.Combine(Path.Combine(LocalClientConfigPathRoot, CONFIG_PATH_WITHOUT_ROOT), CONFIG_FILE_NAME)
            End If
        End If

        If m_Instance Is Nothing Then
            Try
                ' With no file, the licence is never looked up, so HasLicence stays False and both
                ' CanUse methods return False.
                If File.Exists(m_fileName) Then
                    ' Shift-JIS must match the encoding that Save writes.
                    Using sr As New StreamReader(m_fileName, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
                        Dim xs As New XmlSerializer(GetType(FwkEPapInputControlData))
                        m_Instance = CType(xs.Deserialize(sr), FwkEPapInputControlData)
                        sr.Close()
                    End Using

                    'デシリアライズできた場合、DBにアクセスしに行って利用状況区分を設定する
                    Dim licence As OptionLicenceData = AccessController.Instance.HasOptionLicence(FormController.Instance.UserContext, "Zai", "Ver27")
                    ' Instance calls GetInstance again, which now finds m_Instance set and returns
                    ' it, so the licence values land on the object that was just deserialized.
                    FwkEPapInputControlData.Instance.m_optionLicenceState = licence.LicenceState
                    FwkEPapInputControlData.Instance.m_licenceExpirationDate = licence.ToKigen
                End If
            Catch ex As Exception
                ' Any exception in the Try, from reading, deserializing or the licence lookup,
                ' clears the file's attributes and deletes it, so the next save writes a new file.
                File.SetAttributes(m_fileName, FileAttributes.Normal)
                File.Delete(m_fileName)
            Finally
                ' Fills in defaults only when deserialization never assigned m_Instance, so
                ' GetInstance does not return Nothing.
                If m_Instance Is Nothing Then
                    m_Instance = New FwkEPapInputControlData()
                End If
            End Try
        End If

        Return m_Instance
    End Function

    ''' <summary>
    ''' 設定値を保存する
    ''' </summary>
    ''' <remarks></remarks>
    ''' <exception cref="Exception"></exception>
    Public Sub Save()

        ' Uses the file name of the first command-line argument, upper-cased, so the comparison
        ' below ignores letter case and folder.
        Dim processName As String = System.IO.Path.GetFileName( _
            System.Environment.GetCommandLineArgs()(0)).ToUpper()

        'Secure方式での起動でなければ保存しない。
        If Not processName.Equals("PAP05.EXE") AndAlso
            Not processName.Equals("EPAPR.EXE") AndAlso
            Not processName.Equals("EPAPCLOUD.EXE") Then
            ' Under any other executable the call returns without error and nothing is written.
            Exit Sub
        End If

        If Not m_Instance Is Nothing Then

            ' Locking on the shared instance makes concurrent Save calls run one at a time;
            ' Dispose does not take this lock.
            SyncLock m_Instance

                Try

                    ' Attributes are reset first so a read-only file can still be deleted.
                    ' Deleting before writing matters because the writer below opens in append
                    ' mode.
                    If File.Exists(m_fileName) Then
                        File.SetAttributes(m_fileName, FileAttributes.Normal)
                        File.Delete(m_fileName)
                    End If

                    Dim dirPath As String = Path.GetDirectoryName(m_fileName)
                    If Not Directory.Exists(dirPath) Then
                        ' Creates the settings folder on first save so the writer does not fail on
                        ' a missing directory.
                        Directory.CreateDirectory(dirPath)
                    End If

                    ' Serializes m_Instance, not Me; the public read/write properties are written
                    ' and the XmlIgnore members are skipped.
                    Using sWriter As New StreamWriter(m_fileName, True, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
                        Dim xs As New XmlSerializer(GetType(FwkEPapInputControlData))
                        xs.Serialize(sWriter, m_Instance)
                        sWriter.Close()
                    End Using

                Catch ex As Exception
                    ' The original exception is kept as InnerException.
                    Throw New Exception("コントロール設定の保存時にエラーが発生しました。", ex)
                End Try
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' 右Ctrlキーの入力制御を行うかを返します。
    ''' </summary>
    ''' <returns>True：行う  False：行わない。</returns>
    ''' <remarks></remarks>
    Public Function CanUseRightControlKeyReplace() As Boolean

        '初期値
        Dim canResult As Boolean = False

        'RS時に設定ファイルが読み込み出来ていなければ利用無効とする
        If m_isRS AndAlso Not IsReadyConfigRemoteDrive Then
            ' Checks run in order: the m_isRS readiness first, then the licence, then the user
            ' setting, so a True setting alone is not enough.
            canResult = False
        ElseIf Not Me.HasLicence Then
            '通常オプションライセンス未契約
            canResult = False
        ElseIf Me.IsUseRightControlKeyReplace Then
            '入力制御を行う。
            canResult = True
        Else
            canResult = False
        End If

        Return canResult
    End Function

    ''' <summary>
    ''' スーパーテンキー機能を使用してテンキー機能が使用できるかを返します。
    ''' </summary>
    ''' <returns>True：使用できる  False：使用できない。</returns>
    ''' <remarks></remarks>
    Public Function CanUseTenKeyPadPeriodKeyReplace() As Boolean

        '初期値
        Dim canResult As Boolean = False

        'RS時に設定ファイルが読み込み出来ていなければ利用無効とする
        If m_isRS AndAlso Not IsReadyConfigRemoteDrive Then
            canResult = False
        ElseIf Not Me.HasLicence Then
            '通常オプションライセンス未契約
            canResult = False
        ElseIf (Me.TenKeyPadPeriodKeyReplaceType = TenKeyPadPeriodKeyReplaceTypes.Hundredfold OrElse _
            Me.TenKeyPadPeriodKeyReplaceType = TenKeyPadPeriodKeyReplaceTypes.Thousandfold) Then
            'テンキーピリオド置き換えが行われている状態。
            canResult = True
        Else
            canResult = False
        End If

        Return canResult
    End Function
#End Region

    ''' <summary>
    ''' Dispose処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the shared reference is cleared; m_fileName stays as it is, so the next GetInstance
        ' reloads the same file and looks up the licence again.
        m_Instance = Nothing
    End Sub

End Class
