Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>The existing logic classes through their gateways, against the SQL Server stand-in.</summary>
Public Class StandInLogicTests

    ''' <summary>
    ''' A new instance is built for each test, so each test gets its own 9-character hex Key and its
    ''' inserted rows cannot collide with those of another test or run.
    ''' </summary>
    Private ReadOnly Key As String = Guid.NewGuid().ToString("N").Substring(0, 9)
    ''' <summary>
    ''' All three IDs come from Key, each with its own one-letter prefix. For example, Key
    ''' "3fa9c01b2" gives office "J3fa9c01b2", subsystem "S3fa9c01b2" and user "U3fa9c01b2".
    ''' </summary>
    Private ReadOnly Ctx As New UserContextData With {.JimushoID = "J" & Key, .SubSystemID = "S" & Key, .User = New UserContextUserData With {.UserID = "U" & Key}}

    Private Sub AddUser()
        ' The literal password 'pw' is what FingerVeinTwoTemplatesGiveTwoRows expects to find
        ' joined onto each template row.
        Sql("INSERT INTO M_FwkUserInfo (JimushoID, UserID, Password) VALUES (@p0, @p1, 'pw')", Ctx.JimushoID, Ctx.User.UserID)
    End Sub

    <Fact>
    Public Sub GuideDataWithAndWithoutNarrowingAndELTaxInitValue()
        ' The prefecture code is the first two hex characters of Key, such as "3f". Only 256 such
        ' codes exist, so rows left by earlier runs are deleted first and the counts below see
        ' only this test's rows.
        Dim pref As String = Key.Substring(0, 2)
        Sql("DELETE FROM M_CmmEltaxChihoKokyoInfo WHERE TodofukenCode = @p0", pref)
        ' Two municipalities, pref & "001" and pref & "002", sit under one prefecture code. The
        ' plain guide must show both under that NarrowCode, and the narrowed list must show it
        ' once.
        Sql("INSERT INTO M_CmmEltaxChihoKokyoInfo VALUES (@p0, @p1, 'A市'), (@p2, @p1, 'B町')", pref & "001", pref, pref & "002")
        Dim gw As New FwkGuideLogicGW
        Dim plain As GuideResultData = gw.GetGuideData(Ctx, "V_FwkGuideEltaxChihoKokyo", False)
        ' Without narrowing there is no narrow list at all: Nothing rather than an empty set.
        Assert.Null(plain.NarrowList)
        Assert.Equal(2, plain.GuideView.Tables(0).Select("NarrowCode = '" & pref & "'").Length)
        Dim narrow As GuideResultData = gw.GetGuideData(Ctx, "V_FwkGuideEltaxChihoKokyo", True)
        Assert.Single(narrow.NarrowList.Tables("Narrow").Select("NarrowCode = '" & pref & "'"))

        ' The office row's code is pref & "000", which is the value the initial-value lookup below
        ' must return as Code. The wide 20000101–29991231 pairs keep the row in range on any run
        ' date.
        Sql("DELETE FROM M_CmmTeishutsuZeimokuZeijimusho WHERE ChihoKokyoCode = @p0", pref & "000")
        Sql("INSERT INTO M_CmmTeishutsuZeimokuZeijimusho VALUES (@p0, '504', 'Z1', '県税事務所', 'ORG', '20000101', '29991231', '20000101', '29991231')", pref & "000")
        ' The lookup is by item '504' and prefecture. The empty last argument still yields exactly
        ' the one row inserted above.
        Dim init As DataTable = gw.GetELTaxTeishutsusakiInitValue(Ctx, "504", pref, "").Tables(0)
        Assert.Single(init.Rows)
        Assert.Equal({"Z1", pref & "000", "県税事務所"}, {init.Rows(0)("NarrowCode"), init.Rows(0)("Code"), init.Rows(0)("Name")})
    End Sub

    <Fact>
    Public Sub HelpTextAndVersionList()
        ' Both help rows share one screen key. The second has an empty control name, and it is the
        ' one returned when the control argument is Nothing.
        Sql("INSERT INTO M_FwkHelp VALUES (@p0, 'btnOK', 'OKボタンのヘルプ'), (@p0, '', '画面のヘルプ')", "H" & Key)
        ' The rows are inserted B before A, but GetVersion must return A first, so the order comes
        ' from the query and not from insertion.
        Sql("INSERT INTO T_FwkVersionControl VALUES (@p0, 'B', '1.2.0'), (@p0, 'A', '3.0.1')", Ctx.JimushoID)
        Dim gw As New FwkHelpLogicGW
        Assert.Equal("OKボタンのヘルプ", gw.GetHelpContext(Ctx, "H" & Key, "btnOK").HelpContext)
        Assert.Equal("画面のヘルプ", gw.GetHelpContext(Ctx, "H" & Key, Nothing).HelpContext)
        Dim rows As DataRowCollection = gw.GetVersion(Ctx).Tables(0).Rows
        Assert.Equal({"A", "3.0.1", "B", "1.2.0"}, {rows(0)("SubSystemID"), rows(0)("Revision"), rows(1)("SubSystemID"), rows(1)("Revision")})
    End Sub

    <Fact>
    Public Sub FeatureMarkFlagsTemporaryOnesDeleted()
        Dim gw As New FwkHelpLogicGW
        ' Each Set reports one row. Setting btnA a second time does not add a row, since only two
        ' rows exist before the delete.
        Assert.Equal(1, gw.SetKinoKyokaDispManageInfo(Ctx, "Fwk", 1, 2, 3, "frmA", "btnA", True))
        Assert.Equal(1, gw.SetKinoKyokaDispManageInfo(Ctx, "Fwk", 1, 2, 3, "frmA", "btnB", False))
        Assert.Equal(1, gw.SetKinoKyokaDispManageInfo(Ctx, "Fwk", 1, 2, 3, "frmA", "btnA", True))
        Assert.Equal(2, gw.GetKinoKyokaDispManageInfo(Ctx).Tables(0).Rows.Count)
        ' Only the rows whose last Set argument was True are removed. Here that is one row, btnA,
        ' leaving btnB with IchijiHihyojiFlg False.
        Assert.Equal(1, gw.DeleteKinoKyokaDispManageInfoByIchiji(Ctx))
        Dim rows As DataRowCollection = gw.GetKinoKyokaDispManageInfo(Ctx).Tables(0).Rows
        Assert.Equal({"btnB", "False"}, {rows(0)("ControlName"), rows(0)("IchijiHihyojiFlg").ToString()})
        Assert.Equal(1, rows.Count)
    End Sub

    <Fact>
    Public Sub HirobaLoginSettingAndClientBoxMembership()
        AddUser()
        Dim gw As New FwkHirobaLogicGW
        ' The settings belong to the user row AddUser inserted. The set-then-get round trip must
        ' return all three fields unchanged.
        gw.SetLoginSetting(Ctx, Ctx.User.UserID, New HirobaLoginData With {.HirobaUserID = "hu1", .HirobaPassword = "hp1", .HirobaMemberSetting = "1"})
        Dim got As HirobaLoginData = gw.GetLoginSetting(Ctx, Ctx.User.UserID)
        Assert.Equal({"hu1", "hp1", "1"}, {got.HirobaUserID, got.HirobaPassword, got.HirobaMemberSetting})
        ' A new user starts as not a member, and the setter's True is then read back.
        Assert.False(gw.GetKomonsakiBoxMember(Ctx, Ctx.User.UserID))
        gw.SetKomonsakiBoxMember(Ctx, Ctx.User.UserID, True)
        Assert.True(gw.GetKomonsakiBoxMember(Ctx, Ctx.User.UserID))
    End Sub

    <Fact>
    Public Sub FingerVeinTwoTemplatesGiveTwoRows()
        AddUser()
        Dim gw As New FwkJomonLogicGW
        Dim e As String = ""
        ' The positional arguments are two templates, eight empty values, the comments "右" and
        ' "左", then eight more empty values.
        gw.SetJomonInfo(Ctx, Ctx.JimushoID, Ctx.User.UserID, "T1", "T2", e, e, e, e, e, e, e, e, "右", "左", e, e, e, e, e, e, e, e)
        Dim rows As DataRowCollection = gw.GetJomonInfo(Ctx, Ctx.JimushoID, Ctx.User.UserID).Tables("FingerInfo").Rows
        ' Each non-empty template becomes its own FingerInfo row, in argument order.
        Assert.Equal({"T1", "T2"}, {rows(0)("Informationfingerveins"), rows(1)("Informationfingerveins")})
        Assert.Equal({"pw", "pw"}, {rows(0)("Password"), rows(1)("Password")})
        ' SelectJomonInfo gives the second comment back in Comments2 of its first row.
        Assert.Equal("左", gw.SelectJomonInfo(Ctx, Ctx.JimushoID, Ctx.User.UserID).Tables(0).Rows(0)("Comments2"))
    End Sub

    <Fact>
    Public Sub TaxReformSplashShownUntilSetNotDisplay()
        ' Splash rows are keyed by the context's subsystem, with numbers 5 and 6.
        Sql("INSERT INTO M_FwkKaiseiSplash VALUES (@p0, 5, '改正内容'), (@p0, 6, '次の改正')", Ctx.SubSystemID)
        Dim gw As New FwkKaiseiSplashLogicGW
        Assert.True(gw.IsDisplaySplash(Ctx, 5))
        ' Number 4 has no row, so no splash is shown for it.
        Assert.False(gw.IsDisplaySplash(Ctx, 4))
        Assert.Equal("改正内容", gw.GetSplashInfo(Ctx, 5).Tables(0).Rows(0)("Contents"))
        gw.SetNotDisplaySplash(Ctx, 5)
        Assert.False(gw.IsDisplaySplash(Ctx, 5))
        ' SetNotDisplaySplash affected only number 5; number 6 is still shown.
        Assert.True(gw.IsDisplaySplash(Ctx, 6))
    End Sub

End Class
