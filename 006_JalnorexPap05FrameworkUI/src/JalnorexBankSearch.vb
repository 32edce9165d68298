' Builds a bank lookup guide: bank and category rows are fetched through
' FwkCmmBankCategoryLogicGW, copied into a five-column GuideInfo table and handed to the
' JalnorexGuide2 base, which opens a JalnorexBankSearchForm. InitializeGuide loads the data, calls
' MakeGuideDS, then sets the column indexes, column formats and guide options that MyDesigner
' hides from the property grid. ShowGuide runs InitializeGuide again on every call, so each
' display uses freshly fetched rows, and then adjusts the opened form. The UserContext passed to
' the service comes from the parent FormBase when one is known.
Imports System.ComponentModel
Imports Jalnorex.Pap05.Framework.Library.Attribute
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 金融機関検索
''' </summary>
''' <remarks></remarks>
<Designer(GetType(JalnorexBankSearch.MyDesigner)), ClassVersionAttribute("10.0.0")> _
Public Class JalnorexBankSearch

    Inherits JalnorexGuide2

#Region "内部変数エリア"
    ''' <summary>ガイドフォーム</summary>
    Private WithEvents myGuideForm As JalnorexBankSearchForm

    ''' <summary>金融機関データセット</summary>
    Private bankDS As DataSet
    ''' <summary>金融機関データビュー</summary>
    Private bankDV As DataView
    ''' <summary>金融機関ガイドデータセット</summary>
    Private guideDS As DataSet

#End Region


#Region "パラメータ"
    ''' <summary>
    ''' ユーザーコンテキスト
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UserContext() As UserContextData
#End Region

#Region "コンストラクタ"
    ''' <summary>コンストラクタ</summary>
    Public Sub New()

        MyBase.New()

        'UfpContextの生成
        Me.UserContext = New UserContextData

    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="container">呼び出し元フォーム</param>
    Public Sub New(ByVal container As System.Windows.Forms.ContainerControl)

        MyBase.New()

        ' A FormBase container is itself the owner form, and a TreePageBase2 supplies its
        ' ParentForm.
        Dim ownerForm As Form
        'UfpContextの生成
        Me.UserContext = New UserContextData

        '親フォームをセットする
        If TypeOf container Is FormBase Then
            ownerForm = CType(container, Form)
        ElseIf TypeOf container Is TreePageBase2 Then
            ownerForm = CType(container, TreePageBase2).ParentForm
        End If

        Me.ParentForm = CType(ownerForm, FormBase)
        ' Replaces the UserContext created at the start of this constructor with the parent
        ' form's, so the service call in InitializeGuide runs with the caller's context. The CType
        ' above throws if the owner is a Form that is not a FormBase.
        Me.UserContext = Me.ParentForm.UserContext

        'ガイドの初期化
        Call Me.InitializeGuide()
    End Sub
#End Region


#Region "ガイドの初期化"
    ''' <summary>
    ''' ガイドの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeGuide()


        '金融機関検索　マッピングデータ取得
        Dim service As FwkCmmBankCategoryLogicGW = New FwkCmmBankCategoryLogicGW
        ' Runs from the container constructor and again from every ShowGuide. Each run fetches the
        ' data anew and replaces bankDS, bankDV and guideDS.
        bankDS = service.GetCategoryAndBankData(UserContext)

        ' Commits the fetched rows so none of them remain in the Added state.
        bankDS.AcceptChanges()
        ' MakeGuideDS reads this view, so the guide rows follow the current order of the
        ' M_CmmBankCategory view.
        bankDV = bankDS.Tables("M_CmmBankCategory").DefaultView

        'ガイドデータセット生成処理
        Call Me.MakeGuideDS()

        '絞込コード列番号
        DataIndexNarrowCode = 0
        '絞込名称列番号
        DataIndexNarrowName = 1
        'コード列番号
        DataIndexTargetCode = 2
        '名称列番号
        DataIndexTargetName = 3

        'ガイドリスト書式
        ColumnFormats = New JalnorexGuide2.GuideColumnFormat(4) {}
        ' ColumnFormats(4) allocates five entries, indexes 0 to 4, one for each GuideInfo column
        ' in the order MakeGuideDS adds them. The DataIndex values above point at the same
        ' columns: NarrowCode 0, NarrowName 1, Code 2 and Name 3. Only Code (width 70) and the
        ' bank name (width 200) are shown. Columns 0, 1 and 4 stay hidden at zero width but remain
        ' in the data.
        ColumnFormats(0).Name = ""
        ColumnFormats(0).ColumnWidth = 0
        ColumnFormats(0).Visible = False
        ColumnFormats(1).Name = ""
        ColumnFormats(1).ColumnWidth = 0
        ColumnFormats(1).Visible = False
        ColumnFormats(2).Name = "コード"
        ColumnFormats(2).ColumnWidth = 70
        ColumnFormats(2).Visible = True
        ColumnFormats(3).Name = "銀行名"
        ColumnFormats(3).ColumnWidth = 200
        ColumnFormats(3).Visible = True
        ColumnFormats(4).Name = "銀行コード"
        ColumnFormats(4).ColumnWidth = 0
        ColumnFormats(4).Visible = False

        'ガイドの種類
        GuideFormType = Me.GetType().Assembly.GetType("Jalnorex.Pap05.Framework.UI.JalnorexBankSearchForm")
        ' IsAddGuide is False, which matches btnAddGuide being hidden in
        ' JalnorexBankSearchForm.
        GuideTitle = "銀行検索"
        ' IsNarrow is set together with the narrow indexes 0 and 1, which hold the category number
        ' and category name.
        IsNarrow = True
        NarrowLock = False
        IsAddGuide = False
    End Sub
#End Region

#Region "ガイドDS生成処理"
    ''' <summary>
    ''' ガイドDS生成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeGuideDS()
        '金融機関ビューがない場合、終了
        If bankDV Is Nothing Then
            ' With no view there is no data. guideDS is then left as it was, which is Nothing
            ' until a first successful build.
            Exit Sub
        ElseIf MyBase.DesignMode Then
            ' At design time no guide table is built either.
            Exit Sub
        End If

        '金融機関ガイドデータセットの生成
        guideDS = New DataSet("GuideDS")
        ' A new DataSet is created on each call, so repeated ShowGuide calls never stack rows from
        ' earlier loads. The column order here must match the DataIndex and ColumnFormats indexes
        ' set in InitializeGuide.
        guideDS.Tables.Add("GuideInfo")
        guideDS.Tables("GuideInfo").Columns.Add("NarrowCode", GetType(String))
        guideDS.Tables("GuideInfo").Columns.Add("NarrowName", GetType(String))
        guideDS.Tables("GuideInfo").Columns.Add("Code", GetType(String))
        guideDS.Tables("GuideInfo").Columns.Add("Name", GetType(String))
        guideDS.Tables("GuideInfo").Columns.Add("BankCode", GetType(String))

        'ガイド情報データテーブルに、情報をセット。
        Dim drRow As DataRow
        Dim drvow As DataRowView
        ' Each view row becomes one GuideInfo row. CategoryNumber, BankCategory, DisplayNumber,
        ' BankName and BankKyodoCode map to NarrowCode, NarrowName, Code, Name and BankCode. An
        ' empty view yields an empty table.
        For Each drvow In bankDV
            drRow = guideDS.Tables("GuideInfo").NewRow()
            drRow.Item("NarrowCode") = drvow.Item("CategoryNumber")     '業態コード
            drRow.Item("NarrowName") = drvow.Item("BankCategory")       '業態名
            drRow.Item("Code") = drvow.Item("DisplayNumber")            '銀行コード
            drRow.Item("Name") = drvow.Item("BankName")                 '銀行名
            drRow.Item("BankCode") = drvow.Item("BankKyodoCode")        '金融機関コード

            guideDS.Tables("GuideInfo").Rows.Add(drRow)
        Next
        ' Commits the added rows so the table reaches DisplayGuide with no pending changes.
        guideDS.AcceptChanges()
    End Sub
#End Region

#Region "ガイドを表示する"
    ''' <summary>
    ''' ガイドを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowGuide()
        '項目ヘルプモードなら処理終了
        If HelpController.Instance.IsItemHelp Then
            ' In item help mode this call is for help, so no guide opens.
            Exit Sub
        End If

        '今までのフォームを消す
        MyBase.DeleteGuide()
        ' Covers the parameterless constructor, whose fresh UserContext has an empty JimushoID. In
        ' that case the parent form's context is used, so ParentForm must already be set.
        If UserContext.JimushoID = "" Then
            Me.UserContext = Me.ParentForm.UserContext
        End If
        ' DeleteGuide has already discarded the previous form. This call rebuilds guideDS from a
        ' fresh service call before DisplayGuide uses it.
        Me.InitializeGuide()

        'ガイドフォームの生成
        MyBase.DisplayGuide(guideDS)
        ' GuideFormType names JalnorexBankSearchForm, so m_GuideForm is expected to be that
        ' type. Any other type makes CType throw.
        myGuideForm = CType(m_GuideForm, JalnorexBankSearchForm)
        ' A big guide hides the category label on the form.
        If MyBase.IsBigGuide = True Then
            myGuideForm.lblBankCategory.Visible = False
        End If
        Dim vewNarrow As DataView = CType(myGuideForm.cmbNarrow.DataSource, DataView)
        ' Deletes the first row of the DataView bound to cmbNarrow, so the narrow combo no longer
        ' offers that entry. The deletion acts on the table under the view.
        vewNarrow.Delete(0)
    End Sub
#End Region

#Region "デザイナー"
    ''' <summary>デザイナー</summary>
    Friend Class MyDesigner
        Inherits System.ComponentModel.Design.ComponentDesigner

        ''' <summary>
        ''' Removes the guide configuration properties from the designer's property grid, because
        ''' InitializeGuide sets them in code and overwrites them each time the guide initializes.
        ''' The base PostFilterProperties runs after the removals.
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal properties As System.Collections.IDictionary)

            properties.Remove("GuideTitle")
            properties.Remove("ColumnFormats")
            properties.Remove("DataIndexTargetCode")
            properties.Remove("DataIndexTargetName")
            properties.Remove("DataIndexNarrowCode")
            properties.Remove("DataIndexNarrowName")
            properties.Remove("GuideViewName")
            properties.Remove("IsAddGuide")
            properties.Remove("IsBigGuide")
            properties.Remove("IsNarrow")
            properties.Remove("IsViewConnect")
            properties.Remove("NarrowControl")
            properties.Remove("NarrowLock")
            properties.Remove("NarrowMRowSheet")
            properties.Remove("NarrowMRowSheetPosition")
            properties.Remove("NarrowWorkSheet")
            properties.Remove("NarrowWorkSheetPosition")

            MyBase.PostFilterProperties(properties)

        End Sub

        ''' <summary>
        ''' Keeps only the base defaults and adds no component defaults.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
        End Sub

    End Class
#End Region

End Class
