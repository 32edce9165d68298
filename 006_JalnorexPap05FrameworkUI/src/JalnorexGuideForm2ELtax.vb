''' <summary>
''' JalnorexGuide2ELtax の入力ガイド。一覧に無い提出先は「提出先が一覧にない場合」の提出先追加画面で選ぶ
''' </summary>
Public Class JalnorexGuideForm2ELtax
    Inherits JalnorexGuideForm2

    ''' <summary>税目区分</summary>
    Public Property ZeimokuKbn As String = String.Empty
    ''' <summary>地方公共団体コード</summary>
    Public Property ChihoKokyoCode As String = String.Empty
    ''' <summary>電子申告地方税納付なら True</summary>
    Public Property IsDssNofu As Boolean = False
    ''' <summary>提出先追加画面で選んで閉じたら True</summary>
    Public isAddGuideSelected As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on btnAddSelect_Click below is bound to this
    ''' button's Click event.
    ''' </summary>
    Friend WithEvents btnAddSelect As JalnorexButton

    Public Sub New()
        MyBase.New()
        btnAddSelect = New JalnorexButton()
        ' Bottom and Left anchoring keeps the button on the bottom-left edge as the form resizes,
        ' level with OK.
        btnAddSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        ' Takes the reset label's left edge and OK's top and height, and stretches to 8 pixels
        ' short of OK; for example, lblReset.Left 12 and btnOK.Left 300 give a width of 280.
        btnAddSelect.Bounds = New Rectangle(lblReset.Left, btnOK.Top, btnOK.Left - lblReset.Left - 8, btnOK.Height)
        btnAddSelect.Text = "提出先が一覧にない場合"
        ' The reset label is hidden because the button now sits where it was.
        lblReset.Visible = False
        Controls.Add(btnAddSelect)
    End Sub

    Public Sub New(ByVal ParentComponent As JalnorexGuide2ELtax, ByVal InitText As String, ByVal InitNarrowText As String, Optional ByVal IsVisible As Boolean = True)
        ' Runs the parameterless constructor first so the extra button exists before InitGuide
        ' sets the guide up; Nothing fills InitGuide's fourth argument.
        Me.New()
        InitGuide(ParentComponent, InitText, InitNarrowText, Nothing, IsVisible)
    End Sub

    ''' <summary>提出先追加画面で選んだ提出先 (Code: 地方公共団体コード、Name: 提出先名称、NarrowCode: 税務事務所コード) で OK</summary>
    Private Sub btnAddSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSelect.Click
        Dim dialog As New frmFwkDssELtaxTeishutsusakiSelect()
        dialog.ZeimokuKbn = ZeimokuKbn
        dialog.ChihoKokyoCode = ChihoKokyoCode
        dialog.IsDssNofu = IsDssNofu
        dialog.UserContext = m_Component.ParentForm.UserContext
        ' Shown modally through FormController with this guide's owner; any result but OK leaves
        ' the guide open and isAddGuideSelected unchanged.
        If FormController.Instance.ShowDialog(dialog, Me.Owner, Nothing) = DialogResult.OK Then
            Dim ds As New DataSet("GuideData")
            Dim table As DataTable = ds.Tables.Add("GuideData")
            ' Builds a one-row table with the four column names the guide's list data uses, so
            ' RaiseOkClose receives the added destination in that shape.
            For Each name As String In New String() {"NarrowCode", "NarrowName", "Code", "Name"}
                table.Columns.Add(name)
            Next
            ' The values follow the column order NarrowCode, NarrowName, Code, Name: tax office
            ' code, an empty narrow name, local-government code and destination name.
            table.Rows.Add(dialog.ZeimuJimushoCode, "", dialog.ChihoKokyoCode, dialog.TeishutsusakiName)
            ' Set before RaiseOkClose so the flag is already True when the OK close is raised.
            isAddGuideSelected = True
            RaiseOkClose(ds)
        End If
    End Sub

End Class
