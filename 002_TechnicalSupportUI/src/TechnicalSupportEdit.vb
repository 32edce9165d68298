' Fills one page of the report form "CORTEQST" from the screen's input values. OutputEdit opens
' the form and sets its layers, then reads the first row of the "InputDatas" table. It copies the
' text columns into named fields and uses each check-box column to show or hide a circle mark. It
' then stamps today's date and closes the form, so every field write falls between FormOpen and
' FormClose on the same Report object.
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.UI.Form

''' <summary>
''' Overrides only OutputEdit from EditBase and keeps no state of its own, so the data reaches the
''' layout only through the info argument of each call.
''' </summary>
Public Class TechnicalSupportEdit
    Inherits Jalnorex.Pap05.Framework.Report.Engine.EditBase

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        'noop
    End Sub

#End Region

#Region "PDF作成"

    ''' <summary>
    ''' PDF作成
    ''' </summary>
    ''' <param name="Report">PDFライター用レポートパラメタ</param>
    ''' <param name="info">出力情報オブジェクト</param>
    Public Overrides Sub OutputEdit(ByVal Report As Jalnorex.Pap05.Framework.Report.Engine.EngineBase, ByVal info As Jalnorex.Pap05.Framework.Report.Engine.OutputInfoItem)

        'フォームID宣言
        Report.FormOpen("CORTEQST", True)

        ' Both layers are passed as one comma-separated string. The call comes after FormOpen and
        ' before any field is written, so it applies to the form that was just opened.
        Report.LayerSet("A,B")

        '画面項目編集
        With info.Data.Tables("InputDatas").Rows(0)

            ' 会社名
            Report.Text("Name", .Item("txtName"))
            ' ユーザーコード
            Report.Text("UserCode", .Item("txtCode"))
            ' 事務所名
            Report.Text("Zimusyo", .Item("txtZimusyo"))
            ' 郵便番号
            Report.Text("ZipCode", .Item("txtZipCode"))
            ' 住所1
            Report.Text("Address1", .Item("txtZyusyo1"))
            ' 住所2
            Report.Text("Address2", .Item("txtZyusyo2"))
            ' TEL
            Report.Text("Tel", .Item("txtTel"))
            ' FAX
            Report.Text("Fax", .Item("txtFax"))
            ' E-MAIL
            Report.Text("eMail", .Item("txteMail"))
            ' 機種1
            Report.Text("MachineType1", .Item("txtModel1"))
            ' 機種2
            Report.Text("MachineType2", .Item("txtModel2"))
            ' 機種3
            Report.Text("MachineType3", .Item("txtModel3"))
            ' 機種4
            Report.Text("MachineType4", .Item("txtModel4"))
            ' 機種5
            Report.Text("MachineType5", .Item("txtModel5"))
            ' 機種6
            Report.Text("MachineType6", .Item("txtModel6"))
            ' 機種7
            Report.Text("MachineType7", .Item("txtModel7"))
            ' 機種8
            Report.Text("MachineType8", .Item("txtModel8"))
            ' 機種9
            Report.Text("MachineType9", .Item("txtModel9"))
            ' 機種10
            Report.Text("MachineType10", .Item("txtModel10"))

            '〇対象システム
            ' 財務
            Report.Visible("CircleZai", .Item("chkZaimu"))
            ' 原価
            Report.Visible("CircleGsk", .Item("chkGenka"))
            ' 管庶
            Report.Visible("CircleKus", .Item("chkKanjo"))
            ' 事業
            Report.Visible("CircleJgs", .Item("chkJigyo"))
            ' 配当機能
            Report.Visible("CircleHcsHaito", .Item("chkHaito"))
            ' 法人地方
            Report.Visible("CircleHts", .Item("chkHojinChiho"))
            ' 消費
            Report.Visible("CircleShz", .Item("chkSyohi"))
            ' 年末
            Report.Visible("CircleNen", .Item("chkNenmatu"))
            ' 支払調書
            Report.Visible("CircleHcs", .Item("chkShiharai"))
            ' 給与
            Report.Visible("CircleKyu", .Item("chkKyuyo"))
            ' 確定申告
            Report.Visible("CircleKkt", .Item("chkKakute"))
            ' 個人入力
            Report.Visible("CircleKoj", .Item("chkKojin"))
            ' 相続
            Report.Visible("CircleSzk", .Item("chkSozoku"))
            ' ○印字機能
            Report.Visible("circlePrinter", .Item("chkMachine"))
            ' ○その他
            Report.Visible("CircleSonota", .Item("chkSOthers"))
            ' ○その他テキスト
            Report.Text("SubSystemName", .Item("txtSOthers"))

            '〇一時ファイル
            ' ハードコピー
            Report.Visible("CircleTempHardCopy", .Item("chkDispCopy"))
            ' 帳票ファイル
            Report.Visible("CircleTempChohyo", .Item("chkLedger"))
            ' エラーログファイル
            Report.Visible("CircleTempLogFile", .Item("chkErrorLog"))
            '〇その他
            Report.Visible("CircleTempSonota", .Item("chkQOthers"))
            '〇その他テキスト
            Report.Text("TempuLogFileName", .Item("txtQOthers"))

            '質問内容
            Report.Text("Question", .Item("mtxtQuestion"))
            'プログラムＩＤ
            Report.Text("FormID", .Item("txtPrgName"))
            '機能バーション
            Report.Text("DisplayVersion", .Item("txtRivision"))

        End With

        ' 日付
        Report.Text("Hiduke", Format(Date.Now, "yyyy年MM月dd日"))

        ' Closes the form only after the date has been written. Every column read through Rows(0)
        ' must exist and the table must have at least one row; otherwise an exception stops the
        ' method before it gets here. The checkbox columns go straight to Visible with no
        ' conversion, so their stored values must be ones Visible accepts. The date uses a
        ' zero-padded year, month and day with the Japanese 年, 月 and 日 markers.
        Report.FormClose()


    End Sub

#End Region


End Class
