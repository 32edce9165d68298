' Dialog for choosing where a filing for one tax kind is sent: a prefecture, optionally a local
' public body within it, and a tax office or similar destination under that body. The caller sets
' ZeimokuKbn, IsDssNofu and any preselected codes before showing the form. Load reads two
' destination tables once into fields and uses them to decide which of the two lower panels are
' needed. It then selects the starting prefecture, which cascades through the SelectedIndexChanged
' handlers into SetChihoKokyoCombo and SetZeimuJimushoCombo. The local-body and office lists are
' limited to rows whose four validity-date columns bracket today, and on OK the chosen codes and
' destination name are written back to the public properties for the caller to read.
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway
Imports Jalnorex.Pap05.Framework.Data
Imports GrapeCity.Win.Input

Public Class frmFwkDssELtaxTeishutsusakiSelect

#Region " 変数宣言 "
    ''' <summary>
    ''' Input and output: Load reads it to preselect the local body, and when it has at least two
    ''' characters its first two give the starting prefecture; btnOK_Click overwrites it.
    ''' </summary>
    Private _ChihoKokyoCode As String = String.Empty
    ''' <summary>
    ''' Input and output: Load uses it to preselect the office entry; on OK it is replaced, and set
    ''' to empty when no office is selected.
    ''' </summary>
    Private _ZeimuJimushoCode As String = String.Empty
    ''' <summary>
    ''' Output only: set on OK from the selected office item's Description, or to empty when nothing
    ''' is selected.
    ''' </summary>
    Private _TeishutsusakiName As String = String.Empty
    ''' <summary>
    ''' Tax kind code used in every row filter and to choose how office entries are labelled; this
    ''' form reads it but never changes it.
    ''' </summary>
    Private _ZeimokuKbn As String = String.Empty
    ''' <summary>
    ''' Chooses which name column labels the office entries for kinds 102, 502 and 504.
    ''' </summary>
    Private _IsDssNofu As Boolean = False

    ''' <summary>
    ''' Cleared in Load when every valid row for the kind is prefecture-level; while False the
    ''' local-body combo is never rebuilt.
    ''' </summary>
    Private useChihoKokyo As Boolean = True
    ''' <summary>
    ''' Cleared in Load when no local body has more than one valid office row and the kind is not
    ''' 502; while False the office combo is never rebuilt.
    ''' </summary>
    Private useZeimuJimusho As Boolean = True
    ''' <summary>
    ''' Filter expression limiting rows to those valid today, built at the start of Load because the
    ''' later filters concatenate it. Comparing yyyyMMdd strings gives date order because the width
    ''' is fixed.
    ''' </summary>
    Private yukoKigenFilter As String = String.Empty
    ''' <summary>
    ''' Digits typed into the prefecture combo since focus, since a selection change, or since the
    ''' last two-digit lookup.
    ''' </summary>
    Private todofukenKeyCache As String = String.Empty

    ''' <summary>
    ''' All destination rows, loaded once in Load; the source for both the local-body codes and the
    ''' office lists.
    ''' </summary>
    Private teishutsuZeimokuData As DataSet
    ''' <summary>
    ''' Local-body master rows with prefecture code, body code and name, used to label the
    ''' local-body entries.
    ''' </summary>
    Private chihoKokyoInfoData As DataSet

#End Region

#Region "Publicプロパティ定義"
    ''' <summary>
    ''' 地方公共団体コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ChihoKokyoCode() As String
        Get
            Return Me._ChihoKokyoCode
        End Get
        Set(ByVal value As String)
            Me._ChihoKokyoCode = value
        End Set
    End Property

    ''' <summary>
    ''' 税務事務所コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZeimuJimushoCode() As String
        Get
            Return Me._ZeimuJimushoCode
        End Get
        Set(ByVal value As String)
            Me._ZeimuJimushoCode = value
        End Set
    End Property

    ''' <summary>
    ''' 提出先名称
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property TeishutsusakiName As String
        Get
            Return Me._TeishutsusakiName
        End Get
        Set(ByVal value As String)
            Me._TeishutsusakiName = value
        End Set
    End Property

    ''' <summary>
    ''' 税目区分
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZeimokuKbn As String
        Get
            Return Me._ZeimokuKbn
        End Get
        Set(ByVal value As String)
            Me._ZeimokuKbn = value
        End Set
    End Property

    ''' <summary>
    ''' 電子納付ならtrue。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDssNofu As Boolean
        Get
            Return Me._IsDssNofu
        End Get
        Set(ByVal value As Boolean)
            Me._IsDssNofu = value
        End Set
    End Property

#End Region

#Region " フォームロード "
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmFwkDssELtaxTeishutsusakiSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Any exception stops the load at the failing step and is reported through UIUtil.
        Try
            '有効期限のフィルター
            Me.yukoKigenFilter = String.Format("YukoKigenFrom<='{0}' and YukoKigenTo>='{0}' and YukoKigenFromTax<='{0}' and YukoKigenToTax>='{0}'", Now.ToString("yyyyMMdd"))

            Dim guideLogicGW As New FwkGuideLogicGW

            '地方公共団体コードがnullの場合
            If ChihoKokyoCode Is Nothing Then
                ChihoKokyoCode = String.Empty
            End If

            ' Prefecture code taken from the preset local-body code, e.g. "12345" gives "12". A
            ' one-character or empty code gives empty, which triggers the fallbacks below.
            Dim rootTodofukenCode As String = If(ChihoKokyoCode.Length > 1, ChihoKokyoCode.Substring(0, 2), String.Empty)

            '都道府県コンボボックスにSETする都道府県情報取得処理
            Dim todofukenCodeData As FwkCmmTodofukenCodeData = New FwkCmmTodofukenCodeLogicGW().GetData(UserContext)

            '都道府県コンボボックスの生成
            For Each dr As DataRow In todofukenCodeData.CmmTodofukenCodeDs.Tables("M_CmmTodofukenCode").Rows
                ' Each entry shows the prefecture name and carries its code as Value, which the
                ' FindStringExact calls below match against.
                Me.cboTodofuken.Items.Add(New ComboItem With {.Content = NullReplace.NStr(dr.Item("TodofukenName")), _
                                                              .Value = NullReplace.NStr(dr.Item("TodofukenCode"))})
            Next

            '根っこの都道府県コードの初期設定
            Dim chihoKokyoRoot As String = String.Empty
            ' With no preset code, the prefecture comes from the client-info record, then from the
            ' office-info record. Both hold a prefecture name, so it is mapped to a code through
            ' the prefecture table. If neither yields a match, the first prefecture is used below.
            If rootTodofukenCode = String.Empty Then

                Dim komonsakiInfoDs As DataSet
                Dim jimushoInfoDs As DataSet
                komonsakiInfoDs = guideLogicGW.GetKomonsakiInfo(UserContext)
                If komonsakiInfoDs.Tables(0).Rows.Count > 0 AndAlso NullReplace.NStr(komonsakiInfoDs.Tables(0).Rows(0).Item("Todofuken")).Length > 0 Then
                    ' Name lookup in the prefecture table; the first matching row wins.
                    Dim rows As DataRow() = todofukenCodeData.CmmTodofukenCodeDs.Tables("M_CmmTodofukenCode").Select(String.Format("TodofukenName = '{0}'", NullReplace.NStr(komonsakiInfoDs.Tables(0).Rows(0).Item("Todofuken"))))
                    If rows.Length > 0 Then
                        rootTodofukenCode = NullReplace.NStr(rows(0).Item("TodofukenCode"))
                    End If
                End If
                ' Consulted only when the client record gave no usable prefecture.
                If rootTodofukenCode = String.Empty Then

                    jimushoInfoDs = guideLogicGW.GetJimushoInfo(UserContext)
                    If jimushoInfoDs.Tables(0).Rows.Count > 0 AndAlso NullReplace.NStr(jimushoInfoDs.Tables(0).Rows(0).Item("Todofuken")).Length > 0 Then
                        Dim rows As DataRow() = todofukenCodeData.CmmTodofukenCodeDs.Tables("M_CmmTodofukenCode").Select(String.Format("TodofukenName = '{0}'", NullReplace.NStr(jimushoInfoDs.Tables(0).Rows(0).Item("Todofuken"))))
                        If rows.Length > 0 Then
                            rootTodofukenCode = NullReplace.NStr(rows(0).Item("TodofukenCode"))
                        End If
                    End If
                End If

            End If

            '初期選択表示用のコンボボックス表示値をセット
            Me.teishutsuZeimokuData = guideLogicGW.GetTeishutsuZeimokuZeijimushoAll(UserContext)
            ' Both tables must be loaded before SelectedIndex is assigned below, because that
            ' assignment raises the handler that builds the combos from them.
            Me.chihoKokyoInfoData = guideLogicGW.GetEltaxChihoKokyoInfo(UserContext)

            '引数で渡された税目区分とフィルター
            Dim filter As String = String.Format("ZeimokuKbn='{0}' and {1}", ZeimokuKbn, Me.yukoKigenFilter)
            ' A separate DataView, so the table's DefaultView, which SetZeimuJimushoCombo filters,
            ' is left untouched here.
            Dim dv As New DataView(Me.teishutsuZeimokuData.Tables(0))
            ' Counts rows whose code ends in 000. This form treats such a code as
            ' prefecture-level, matching how btnOK_Click builds a prefecture code plus "000".
            dv.RowFilter = "ChihoKokyoCode like'%000' and " & filter
            Dim todofukenCodeCount As Integer = dv.Count
            dv.RowFilter = filter
            Dim chihoKokyoCodeCount As Integer = dv.Count
            '地方公共団体コードの件数と都道府県コードの件数が一致する場合
            If todofukenCodeCount = chihoKokyoCodeCount Then
                ' Equal counts mean no valid row for this kind is below prefecture level. For
                ' example, 47 rows all ending in 000 give 47 and 47, while one extra municipal row
                ' would give 47 and 48 and keep the panel.
                Me.useChihoKokyo = False
                '地方公共団体パネルを非表示にする
                Me.pnlChihoKokyo.Visible = False
            End If
            ' Compares distinct codes with all codes under the full filter set just above. Codes
            ' A, B, C give 3 and 3, so each body has a single office row and the office choice is
            ' hidden; A, A, B give 2 and 3 and keep it. Kind 502 keeps the panel in every case.
            If dv.ToTable(True, "ChihoKokyoCode").Rows.Count = dv.ToTable(False, "ChihoKokyoCode").Rows.Count AndAlso ZeimokuKbn <> "502" Then
                Me.useZeimuJimusho = False
                '税務事務所パネルを非表示にする
                Me.pnlZeimuJimusho.Visible = False
            End If

            '根っこ都道府県コードがあればセット
            Dim iRow As Integer = 0
            If rootTodofukenCode <> String.Empty Then
                ' Matches against the code in Value, not the displayed name; an unknown code falls
                ' back to the first prefecture.
                iRow = Me.cboTodofuken.FindStringExact(rootTodofukenCode, -1, TargetMember.Value)

                If iRow = -1 Then
                    iRow = 0
                End If
            End If

            ' Raises cboTodofuken_SelectedIndexChanged, which fills the lower combos according to
            ' the two flags, so the flags must be decided before this line.
            Me.cboTodofuken.SelectedIndex = iRow

            '地方公共団体コンボボックスの初期選択はコードの一致するものにする
            iRow = 0
            If Me.useChihoKokyo AndAlso Me.ChihoKokyoCode <> String.Empty Then
                ' The local-body combo was filled by the assignment above. Selecting here raises
                ' its handler, which rebuilds the office combo for that body before the office
                ' preselection below.
                iRow = Me.cboChihoKokyo.FindStringExact(Me.ChihoKokyoCode, -1, TargetMember.Value)
                If iRow = -1 Then
                    iRow = 0
                End If
                ' Assigning index 0 to an empty list would throw, hence the count check.
                If cboChihoKokyo.Items.Count <> 0 Then
                    Me.cboChihoKokyo.SelectedIndex = iRow
                End If

            End If
            '税務事務所等コンボボックスの初期選択はコードの一致するものにする
            iRow = 0
            If Me.useZeimuJimusho AndAlso Me.ZeimuJimushoCode <> String.Empty Then
                ' An unknown office code falls back to the first entry.
                iRow = Me.cboZeimuJimusho.FindStringExact(Me.ZeimuJimushoCode, -1, TargetMember.Value)
                If iRow = -1 Then
                    iRow = 0
                End If

                '税目区分により、コンボ設定でエラーにならないよう修正
                '納付の場合
                '地方公共団体別での税務署設定を実施していない場合、
                'コンボボックスには値が存在しないため、設定を行わない

                If cboZeimuJimusho.Items.Count <> 0 Then
                    Me.cboZeimuJimusho.SelectedIndex = iRow
                End If

            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("画面ロード時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 都道府県コンボフォーカス "
    ''' <summary>
    ''' 都道府県コンボフォーカス時テキストクリア処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTodofuken_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTodofuken.Enter
        Try
            ' Entering the combo starts a fresh two-digit sequence.
            todofukenKeyCache = String.Empty
        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("都道府県コンボボックスフォーカス時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 都道府県コンボキー押下"
    ''' <summary>
    ''' 都道府県コンボキー押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTodofuken_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTodofuken.KeyPress
        Try
            ' Typing two digits jumps to the prefecture whose code equals them, e.g. "2" then "7"
            ' looks up Value "27", and any non-digit restarts the sequence. The key is not marked
            ' handled, so the combo still receives it.
            If Char.IsDigit(e.KeyChar) Then
                '数字の場合
                todofukenKeyCache = todofukenKeyCache & e.KeyChar

                '2文字入力された場合
                If todofukenKeyCache.Length = 2 Then
                    Dim selectIndex As Integer = cboTodofuken.FindStringExact(todofukenKeyCache, -1, TargetMember.Value)
                    If selectIndex <> -1 Then
                        cboTodofuken.SelectedIndex = selectIndex
                    End If
                    ' Cleared whether or not a prefecture matched, so the next two digits form a
                    ' new code.
                    todofukenKeyCache = String.Empty
                End If

            Else
                '数字以外の場合
                todofukenKeyCache = String.Empty
            End If
        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("都道府県コンボボックスキー押下時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 都道府県コンボ選択変更 "
    ''' <summary>
    ''' 都道府県コンボ選択変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTodofuken_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTodofuken.SelectedIndexChanged
        Try

            ' Also clears the typed digits after any selection change, including one made by the
            ' key lookup.
            todofukenKeyCache = String.Empty

            'コンボ操作による都道府県コード変更にてリストの再設定
            If Me.useChihoKokyo Then
                ' SetChihoKokyoCombo selects its first entry, and that entry's handler already
                ' rebuilds the office combo; the call below rebuilds it again. Each rebuild clears
                ' first, so the result is the list for the current selection. The second call also
                ' covers the case where the local-body combo is not in use.
                Me.SetChihoKokyoCombo()
            End If

            '税務事務所等コンボボックスの設定
            If Me.useZeimuJimusho Then
                Me.SetZeimuJimushoCombo()
            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("都道府県コンボボックス選択変更時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 地方公共団体選択変更 "
    ''' <summary>
    ''' 地方公共団体コンボ選択変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboChihoKokyo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChihoKokyo.SelectedIndexChanged
        Try
            If Me.cboChihoKokyo.SelectedItem Is Nothing Then
                Me.txtChihoKokyoCode.Text = String.Empty
            Else
                ' Mirrors the selected body's code into the text box; an empty list clears it.
                Me.txtChihoKokyoCode.Text = Me.cboChihoKokyo.SelectedItem.Value.ToString
            End If
            '税務事務所等コンボボックスの設定
            If Me.useZeimuJimusho Then
                ' The office list depends on the chosen local body.
                Me.SetZeimuJimushoCombo()
            End If
        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("地方公共団体コンボボックス選択変更時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 税務事務所等コンボ選択変更 "
    ''' <summary>
    ''' 税務事務所コンボ選択変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboZeimuJimusho_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZeimuJimusho.SelectedIndexChanged
        Try
            If Me.cboZeimuJimusho.SelectedItem Is Nothing Then
                Me.txtZeimuJimushoCode.Text = String.Empty
            Else
                ' Mirrors the selected office code, or clears the box when nothing is selected.
                Me.txtZeimuJimushoCode.Text = Me.cboZeimuJimusho.SelectedItem.Value.ToString
            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("区・事務所等コンボボックス選択変更時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 地方公共団体コンボ表示変更 "
    ''' <summary>
    ''' 地方公共団体コンボ表示時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlChihoKokyo_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlChihoKokyo.VisibleChanged
        Try
            ' A hidden panel clears its code box so it shows no stale code.
            If pnlChihoKokyo.Visible = False Then
                '地方公共団体コードを空に
                Me.txtChihoKokyoCode.Text = String.Empty
            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("地方公共団体コンボボックス表示変更時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 税務事務所等コンボ表示変更 "
    ''' <summary>
    ''' 税務事務所コンボ表示時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlZeimuJimusho_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlZeimuJimusho.VisibleChanged
        Try
            ' Same rule for the office code box. SetZeimuJimushoCombo hides this panel when its
            ' list is empty, which lands here.
            If pnlZeimuJimusho.Visible = False Then
                '税務事務所コードを空に
                Me.txtZeimuJimushoCode.Text = String.Empty
            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("区・事務所等コンボボックス表示変更時処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region " 開始ボタンクリック "
    ''' <summary>
    ''' 開始ボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            '地方公共団体コードの設定
            If pnlChihoKokyo.Visible = False Then
                ' With the local-body panel hidden, the code is the prefecture code plus "000",
                ' e.g. "12" gives "12000".
                ChihoKokyoCode = Me.cboTodofuken.SelectedItem.Value.ToString & "000"
            Else
                ChihoKokyoCode = Me.cboChihoKokyo.SelectedItem.Value.ToString
            End If

            ' No selected office yields an empty code and name, as when the office list is empty
            ' or unused. The name returned is the item's Description; for kind 504 without
            ' IsDssNofu that is only ToriatsukaiShichoName, although the list shows both names.
            If Me.cboZeimuJimusho.SelectedItem Is Nothing Then
                ZeimuJimushoCode = String.Empty
                TeishutsusakiName = String.Empty
            Else
                '税務事務所等コードの設定
                ZeimuJimushoCode = Me.cboZeimuJimusho.SelectedItem.Value.ToString

                '税務事務所等の名称を設定
                TeishutsusakiName = Me.cboZeimuJimusho.SelectedItem.Description.ToString
            End If

        Catch ex As Exception
            '予期せぬエラー
            UIUtil.ShowErrorMessage("開始ボタン押下時に例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
    End Sub
#End Region

#Region "Private関数定義"

    ''' <summary>
    ''' 提出先地方公共団体コンボボックス作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetChihoKokyoCombo()
        ' List and code box are emptied before rebuilding from the selected prefecture.
        cboChihoKokyo.Items.Clear()
        Me.txtChihoKokyoCode.Text = String.Empty

        If Me.cboTodofuken.SelectedItem IsNot Nothing Then

            '提出先としてあるコードのリスト
            Dim chihoKokyoCodeList As New List(Of String)
            ' Codes of valid rows for this prefecture and kind. The prefecture code has two
            ' characters, so GetTeishutsuZeimokuData applies a prefix match.
            For Each dr As DataRow In Me.GetTeishutsuZeimokuData(NullReplace.NStr(Me.cboTodofuken.SelectedItem.Value), Me.ZeimokuKbn)
                chihoKokyoCodeList.Add(CStr(dr.Item("ChihoKokyoCode")))
            Next

            '有効期限
            Dim yukoKigen As String = Now.ToString("yyyyMMdd")
            ' Entries follow the order of the master rows for the prefecture; a body is added only
            ' if it appears among the valid destination rows.
            For Each codeRow As DataRow In chihoKokyoInfoData.Tables(0).Select(String.Format("TodofukenCode='{0}'", NullReplace.NStr(Me.cboTodofuken.SelectedItem.Value), "ChihoKokyoCode"))
                If chihoKokyoCodeList.Contains(NullReplace.NStr(codeRow.Item("ChihoKokyoCode"))) Then
                    ' Repeats the row filter in memory to find the first valid destination row for
                    ' this body, and that row's office code is kept in Description.
                    Dim targetRow As DataRow = teishutsuZeimokuData.Tables(0).AsEnumerable. _
                                            Where(Function(r) _
                                                     NullReplace.NStr(r.Item("ChihoKokyoCode")) = NullReplace.NStr(codeRow.Item("ChihoKokyoCode")) AndAlso _
                                                     NullReplace.NStr(r.Item("ZeimokuKbn")).Equals(Me.ZeimokuKbn) AndAlso _
                                                     NullReplace.NStr(r.Item("YukoKigenFrom")) <= yukoKigen AndAlso _
                                                     NullReplace.NStr(r.Item("YukoKigenTo")) >= yukoKigen AndAlso _
                                                     NullReplace.NStr(r.Item("YukoKigenFromTax")) <= yukoKigen AndAlso _
                                                     NullReplace.NStr(r.Item("YukoKigenToTax")) >= yukoKigen).FirstOrDefault

                    Dim param As ComboItem = New ComboItem
                    param.Content = NullReplace.NStr(codeRow.Item("ShikuchosonName"))
                    param.Value = NullReplace.NStr(codeRow.Item("ChihoKokyoCode"))
                    param.Description = NullReplace.NStr(targetRow.Item("ZeimuJimushoCode"))

                    Me.cboChihoKokyo.Items.Add(param)
                End If
            Next
        End If

        ' Selecting the first entry raises cboChihoKokyo_SelectedIndexChanged, which fills the
        ' code box and the office combo.
        If Me.cboChihoKokyo.Items.Count <> 0 Then
            Me.cboChihoKokyo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' 提出先コンボボックス作成
    ''' </summary>
    Private Sub SetZeimuJimushoCombo()
        ' List and code box are emptied first; if no target code is found, they stay empty.
        cboZeimuJimusho.Items.Clear()
        Me.txtZeimuJimushoCode.Text = String.Empty
        Dim targetChihoKokyoCode As String = String.Empty

        ' The target is the selected local body when its panel shows; otherwise it is the
        ' prefecture-level code, the prefecture code plus "000".
        If Me.pnlChihoKokyo.Visible Then
            If Me.cboChihoKokyo.SelectedItem IsNot Nothing Then
                targetChihoKokyoCode = NullReplace.NStr(Me.cboChihoKokyo.SelectedItem.Value)
            End If
        Else
            If Me.cboTodofuken.SelectedItem IsNot Nothing Then
                targetChihoKokyoCode = NullReplace.NStr(Me.cboTodofuken.SelectedItem.Value) & "000"
            End If
        End If

        If targetChihoKokyoCode <> String.Empty Then
            ' Uses the table's DefaultView, so this filter and sort remain on that view after the
            ' method returns.
            Dim zeimuJimushoDV As DataView = teishutsuZeimokuData.Tables(0).DefaultView
            ' Exact body, kind and today's validity, sorted by office code so entries appear in
            ' that order.
            zeimuJimushoDV.RowFilter = String.Format("ChihoKokyoCode='{0}' and ZeimokuKbn='{1}' and {2}", targetChihoKokyoCode, ZeimokuKbn, Me.yukoKigenFilter)
            zeimuJimushoDV.Sort = "ZeimuJimushoCode"

            ' Labels depend on kind and IsDssNofu. Kinds 102 and 502 use ORG2Name when IsDssNofu
            ' is set and ToriatsukaiShichoName otherwise. Kind 504 uses ORG2Name, or without
            ' IsDssNofu both names joined by a separator. Kind 513 uses ORG2Name either way. Any
            ' other kind adds nothing, leaving the list empty.
            Select Case ZeimokuKbn
                Case "102", "502"
                    If Me.IsDssNofu Then
                        For Each rowData As DataRowView In zeimuJimushoDV
                            Dim param As ComboItem = New ComboItem()
                            param.Content = NullReplace.NStr(rowData.Item("ORG2Name"))
                            param.Value = NullReplace.NStr(rowData.Item("ZeimuJimushoCode"))
                            param.Description = NullReplace.NStr(rowData.Item("ORG2Name"))
                            Me.cboZeimuJimusho.Items.Add(param)
                        Next
                    Else
                        For Each rowData As DataRowView In zeimuJimushoDV
                            Dim param As ComboItem = New ComboItem()
                            param.Content = NullReplace.NStr(rowData.Item("ToriatsukaiShichoName"))
                            param.Value = NullReplace.NStr(rowData.Item("ZeimuJimushoCode"))
                            param.Description = NullReplace.NStr(rowData.Item("ToriatsukaiShichoName"))
                            Me.cboZeimuJimusho.Items.Add(param)
                        Next
                    End If

                Case "504"
                    If Me.IsDssNofu Then
                        For Each rowData As DataRowView In zeimuJimushoDV
                            Dim param As ComboItem = New ComboItem()
                            param.Content = NullReplace.NStr(rowData.Item("ORG2Name"))
                            param.Value = NullReplace.NStr(rowData.Item("ZeimuJimushoCode"))
                            param.Description = NullReplace.NStr(rowData.Item("ORG2Name"))
                            Me.cboZeimuJimusho.Items.Add(param)
                        Next
                    Else
                        For Each rowData As DataRowView In zeimuJimushoDV
                            Dim param As ComboItem = New ComboItem()
                            param.Content = String.Concat(NullReplace.NStr(rowData.Item("ORG2Name")), "　｜　", NullReplace.NStr(rowData.Item("ToriatsukaiShichoName")))
                            param.Value = NullReplace.NStr(rowData.Item("ZeimuJimushoCode"))
                            param.Description = NullReplace.NStr(rowData.Item("ToriatsukaiShichoName"))
                            Me.cboZeimuJimusho.Items.Add(param)
                        Next
                    End If

                Case "513"
                    For Each rowData As DataRowView In zeimuJimushoDV
                        Dim param As ComboItem = New ComboItem()

                        param.Content = NullReplace.NStr(rowData.Item("ORG2Name"))
                        param.Value = NullReplace.NStr(rowData.Item("ZeimuJimushoCode"))
                        param.Description = NullReplace.NStr(rowData.Item("ORG2Name"))
                        Me.cboZeimuJimusho.Items.Add(param)
                    Next
            End Select
        End If
        ' Selecting the first entry raises the office handler, which fills txtZeimuJimushoCode.
        If Me.cboZeimuJimusho.Items.Count <> 0 Then
            Me.cboZeimuJimusho.SelectedIndex = 0
        End If

        '地方公共団体パネルが未表示の場合
        If Me.useChihoKokyo = False Then
            ' When the local-body combo is not used, the office panel stays shown even if its list
            ' is empty. Otherwise it appears only when offices exist, and hiding it clears the
            ' code box through pnlZeimuJimusho_VisibleChanged.
            Me.pnlZeimuJimusho.Visible = True
        Else
            '税務署データが取得で出来た時のみ表示するようにする
            Me.pnlZeimuJimusho.Visible = cboZeimuJimusho.Items.Count > 0
        End If


    End Sub

    ''' <summary>
    ''' Returns today's valid rows for a kind under a code, sorted by office code. A five-character
    ''' code matches exactly; any other length becomes a prefix, e.g. "12" gives "ChihoKokyoCode
    ''' like '12%'", and an empty code matches every code.
    ''' </summary>
    Private Function GetTeishutsuZeimokuData(ByVal targetChihoKokyoCode As String, ByVal targetZeimokuKbn As String) As DataRow()
        Dim filter As String = String.Empty

        If targetChihoKokyoCode.Length = 5 Then
            filter = String.Format("ChihoKokyoCode='{0}'", targetChihoKokyoCode)
        Else
            filter = String.Format("ChihoKokyoCode like '{0}%'", targetChihoKokyoCode)
        End If

        Return Me.teishutsuZeimokuData.Tables(0).Select(String.Format("{0} and ZeimokuKbn='{1}' and {2}", filter, targetZeimokuKbn, Me.yukoKigenFilter), "ZeimuJimushoCode")
    End Function
#End Region

End Class
