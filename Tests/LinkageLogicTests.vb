Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>Linkage settings, downloads, versions, licences and query notification through their gateways.</summary>
Public Class LinkageLogicTests

    ''' <summary>
    ''' Exercises the linkage gateways against a real SQL Server database. Each test creates a
    ''' gateway, writes through it or seeds tables directly with the Sql helper, then reads back
    ''' through the gateway and compares. All tests share one context whose office and user IDs
    ''' carry a random key, so rows left by other runs in the shared database do not collide. The
    ''' notice tables are not filtered by office, so the test that reads them keeps only IDs with
    ''' this key as a prefix. Cs is used only to probe whether SqlDependency can start on the
    ''' server.
    ''' </summary>
    Private Const Cs As String = "Server=(local)\Pap05;Database=Pap05DB;Trusted_Connection=True;"
    ''' <summary>
    ''' Nine hex digits of a new GUID, so the office ID "L" &amp; Key is ten characters; xUnit
    ''' builds a new class instance per test, so each test gets its own key.
    ''' </summary>
    Private ReadOnly Key As String = Guid.NewGuid().ToString("N").Substring(0, 9)
    Private ReadOnly Ctx As New UserContextData With {.JimushoID = "L" & Key, .SubSystemID = "Fwk", .User = New UserContextUserData With {.UserID = "U" & Key}}

    <Fact>
    Public Sub FreeeLoginSettingIsStoredPerUser()
        Dim gw As New FwkFreeeLogicGW
        ' A user with no stored setting still gets an object back, with FreeeID Nothing, so
        ' reading the property does not throw.
        Assert.Null(gw.GetLoginSetting(Ctx, Ctx.User.UserID).FreeeID)
        gw.SetLoginSetting(Ctx, Ctx.User.UserID, New FreeeLoginData With {.FreeeID = "a@example.jp"})
        ' A second save for the same user replaces the first rather than adding a row; the next
        ' assertion expects the last value written.
        gw.SetLoginSetting(Ctx, Ctx.User.UserID, New FreeeLoginData With {.FreeeID = "b@example.jp"})
        Assert.Equal("b@example.jp", gw.GetLoginSetting(Ctx, Ctx.User.UserID).FreeeID)
        ' Another user ID in the same office still reads Nothing, so the setting is keyed per
        ' user, not per office.
        Assert.Null(gw.GetLoginSetting(Ctx, "other").FreeeID)
    End Sub

    <Fact>
    Public Sub YurikagoLoginAndOfficeSettings()
        Dim gw As New FwkYurikagoLogicGW
        gw.SetLoginSetting(Ctx, Ctx.User.UserID, New YurikagoLoginData With {.LoginID = "id1", .Password = "pw1"})
        Dim login As YurikagoLoginData = gw.GetLoginSetting(Ctx, Ctx.User.UserID)
        Assert.Equal({"id1", "pw1"}, {login.LoginID, login.Password})

        ' Before any office-level setter runs, the system-info table has no row and the URL reads
        ' Nothing rather than an empty string.
        Assert.Empty(gw.GetSystemInfo(Ctx).Tables(0).Rows)
        Assert.Null(gw.GetNumberHokankoURL(Ctx))
        ' CType passes the raw value 2, which is later read back from the row as the string "2".
        gw.SetJimushoRenkeiKbn(Ctx, CType(2, JimushoRenkeiKbn))
        gw.SetJimushoRenkeiInfo(Ctx, New YurikagoLoginData With {.LoginID = "office", .Password = "opw"})
        gw.SetNumberHokankoURL(Ctx, "https://hokanko.example/")
        ' Single() fails unless all three setters wrote to the same office row rather than each
        ' inserting its own.
        Dim row As DataRow = gw.GetSystemInfo(Ctx).Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal({"2", "office", "opw"}, {row("JimushoRenkeiKbn").ToString(), row("LoginID"), row("Password")})
        Assert.Equal("https://hokanko.example/", gw.GetNumberHokankoURL(Ctx))
    End Sub

    <Fact>
    Public Sub YurikagoKomonsakiRenkei()
        Dim gw As New FwkYurikagoLogicGW
        ' A client with no linkage row reports None.
        Assert.Equal(KomonsakiRenkeiStatus.None, gw.GetKomonsakiRenkeiStatus(Ctx, "K1"))
        gw.SetKomonsakiRenkeiKbn(Ctx, Ctx.JimushoID, {New KomonsakiRenkeiData With {.KomonsakiID = "K1", .RenkeiKbn = 1}, New KomonsakiRenkeiData With {.KomonsakiID = "K2", .RenkeiKbn = 1}})
        ' The second call lists only K2: K2 changes from 1 to 3, and K1 is still listed
        ' afterwards, so clients missing from the array are left alone.
        gw.SetKomonsakiRenkeiKbn(Ctx, Ctx.JimushoID, {New KomonsakiRenkeiData With {.KomonsakiID = "K2", .RenkeiKbn = 3}})
        ' RenkeiStatus has no setter here, so the test writes 2 directly to check that the status
        ' read returns the stored value.
        Sql("UPDATE T_FwkYurikagoKomonsakiRenkei SET RenkeiStatus = 2 WHERE JimushoID = @p0 AND KomonsakiID = 'K1'", Ctx.JimushoID)
        Assert.Equal(2, CInt(gw.GetKomonsakiRenkeiStatus(Ctx, "K1")))
        Assert.Equal(3, CInt(gw.GetKomonsakiRenkeiInfo(Ctx, "K2").Tables(0).Rows(0)("RenkeiKbn")))
        ' Assert.Equal compares sequences in order, so the list must come back ordered K1, K2.
        Assert.Equal({"K1", "K2"}, gw.GetKomonsakiRenkeiList(Ctx).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("KomonsakiID").ToString()))
        gw.DeleteKomonsakiRenkeiKbn(Ctx, Ctx.JimushoID, "K1")
        Assert.Equal({"K2"}, gw.GetKomonsakiRenkeiList(Ctx).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("KomonsakiID").ToString()))
    End Sub

    <Fact>
    Public Sub YurikagoJournalIsReadAndCleared()
        For Each k As String In {"K1", "K2", "K1"}
            ' K1 is inserted twice, giving three journal rows.
            Sql("INSERT INTO T_FwkYurikagoJournal (JimushoID, KomonsakiID, UpdateDate) VALUES (@p0, @p1, @p2)", Ctx.JimushoID, k, Now)
        Next
        Dim gw As New FwkYurikagoLogicGW
        ' All three rows come back, so duplicate client entries are not merged.
        Assert.Equal(3, gw.GetJournalForAutoUpdate(Ctx).Tables(0).Rows.Count)
        ' Clearing K1 removes both of its rows; Single() on the remainder proves only K2 is left.
        gw.ClearJournal(Ctx, "K1")
        Assert.Equal("K2", gw.GetJournalForAutoUpdate(Ctx).Tables(0).Rows.Cast(Of DataRow).Single()("KomonsakiID"))
        gw.ClearJournalForAutoUpdate(Ctx)
        Assert.Empty(gw.GetJournalForAutoUpdate(Ctx).Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub DownloadControlAndNotices()
        Dim gw As New FwkDwldControlLogicGW
        ' An office with no control row reads as an empty string, not Nothing.
        Assert.Equal("", gw.GetDwldControlInfo(Ctx))
        Sql("INSERT INTO T_FwkDwldControl (JimushoID, DwldControlInfo) VALUES (@p0, 'Nky=1')", Ctx.JimushoID)
        Assert.Equal("Nky=1", gw.GetDwldControlInfo(Ctx))

        Dim insert As String = "INSERT INTO T_FwkDwldNoticeControl (NoticeID, UseNoticeFlg, DownloadType, Title, NoticeDate) VALUES (@p0, @p1, @p2, 't', @p3)"
        ' Row a is enabled with type 2, row b is enabled with type 1, and row c is disabled with
        ' type 2.
        Sql(insert, Key & "a", "1", 2, Now) : Sql(insert, Key & "b", "1", 1, Now) : Sql(insert, Key & "c", "0", 2, Now)
        insert = "INSERT INTO T_FwkePAPInfo (InfoID, Title, JuyoDispFlg, InfoDate) VALUES (@p0, 't', @p1, @p2)"
        Sql(insert, Key & "j", True, Now) : Sql(insert, Key & "n", False, Now)
        ' Keeps only IDs starting with this run's key, dropping rows other runs left in these
        ' shared tables.
        Dim ids = Function(ds As DataSet, col As String) ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(col).ToString()).Where(Function(s) s.StartsWith(Key)).ToArray()
        Dim notice As New FwkDwldNoticeControlLogicGW
        ' With True only a comes back, and with False only b: the flag chooses type 2 or type 1,
        ' and c is dropped because its UseNoticeFlg is "0".
        Assert.Equal({Key & "a"}, ids(notice.DwldNoticeControlInfo(Ctx, "1", True), "NoticeID"))
        Assert.Equal({Key & "b"}, ids(notice.DwldNoticeControlInfo(Ctx, "1", False), "NoticeID"))
        ' Both rows are returned whatever their flag; they are sorted first because the gateway's
        ' order is not part of the check.
        Assert.Equal({Key & "j", Key & "n"}, ids(notice.GetePAPInfo(Ctx), "InfoID").OrderBy(Function(s) s))
        Assert.Equal({Key & "j"}, ids(notice.GetJuyoDispePAPInfo(Ctx), "InfoID"))
    End Sub

    <Fact>
    Public Sub ModuleDownloadSystemInfoAndHistory()
        Dim gw As New FwkModuleDownLoadLogicGW
        Sql("INSERT INTO T_FwkSystemInfo (JimushoID, SubSystemID, SubSystemName, Revision, UpdateNoticeKbn) VALUES (@p0, 'Nky', 'n', '25.1', @p1)", Ctx.JimushoID, False)
        ' The only row so far has UpdateNoticeKbn False; once a second subsystem row has it True,
        ' the office reports True.
        Assert.False(gw.HasUpdateNoticeKbn(Ctx))
        Sql("INSERT INTO T_FwkSystemInfo (JimushoID, SubSystemID, SubSystemName, Revision, UpdateNoticeKbn) VALUES (@p0, 'Zai', 'z', '27.3', @p1)", Ctx.JimushoID, True)
        Assert.True(gw.HasUpdateNoticeKbn(Ctx))
        Assert.Equal({"Nky", "Zai"}, gw.GetSystemInfo(Ctx).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("SubSystemID").ToString()))
        For Each rev As String In {"27.1", "27.2"}
            ' The month comes from the revision's last character: "27.1" gives 2024-01-01 and
            ' "27.2" gives 2024-02-01.
            Sql("INSERT INTO T_FwkUpdateHistory (JimushoID, SubSystemID, Revision, UpdateDate) VALUES (@p0, 'Zai', @p1, @p2)", Ctx.JimushoID, rev, Date.Parse("2024-0" & rev.Last() & "-01"))
        Next
        ' Newest update first, so 27.2 precedes 27.1.
        Assert.Equal({"27.2", "27.1"}, gw.GetUpdateHistory(Ctx, "Zai").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Revision").ToString()))
        Assert.Empty(gw.GetUpdateHistory(Ctx, "Nky").Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub VersionHistoryAndMatchingDataVersion()
        Dim gw As New FwkVersionControlLogicGW
        ' With no history rows the gateway returns Nothing, not an empty collection.
        Assert.Null(gw.GetSubSystemVersionHistory(Ctx, "Nky"))
        Dim insert As String = "INSERT INTO T_FwkVersionHistory (JimushoID, SubSystemID, Revision, DataVersion, FromJigyoNendo, ToJigyoNendo) VALUES (@p0, 'Nky', @p1, @p2, @p3, @p4)"
        Sql(insert, Ctx.JimushoID, "24.2013.1.1", 1, #1/1/2013#, #12/31/2013#)
        Sql(insert, Ctx.JimushoID, "25.2014.1.10", 2, #1/1/2014#, #12/31/2014#)
        ' Inserted after 1.10. A plain string comparison ranks "25.2014.1.9" above "25.2014.1.10",
        ' yet the next assertions expect 1.10 as the maximum.
        Sql(insert, Ctx.JimushoID, "25.2014.1.9", 2, #1/1/2014#, #12/31/2014#)
        Dim history As VersionControlDataCollection = gw.GetSubSystemVersionHistory(Ctx, "Nky")
        Assert.Equal(3, history.Count)
        Assert.Equal("25.2014.1.10", history.MaxVersionData.Revision)
        ' April to June 2014 lies inside the 2014 row, giving data version 2.
        Assert.Equal(2, gw.GetMatchDataVersion(Ctx, "Nky", #4/1/2014#, #6/30/2014#))
        Assert.Equal(1, gw.GetMatchDataVersion(Ctx, "Nky", #1/1/2013#, #3/31/2013#))
        ' December 2013 to March 2014 spans two fiscal-year rows, and 0 is expected when no single
        ' row covers the whole range.
        Assert.Equal(0, gw.GetMatchDataVersion(Ctx, "Nky", #12/1/2013#, #3/31/2014#))
    End Sub

    <Fact>
    Public Sub LicencesAreStoredReportedAndDeletedButStayExpired()
        Dim ds As New DataSet
        With ds.Tables.Add("License")
            .Columns.Add("SubSystemID") : .Columns.Add("Version") : .Columns.Add("LicenseKey")
            .Columns.Add("FromKigen", GetType(Date)) : .Columns.Add("ToKigen", GetType(Date))
            .Rows.Add("Zai", "Ver27", "KEY-1", #4/1/2015#, #3/31/2016#)
            .Rows.Add("Nky", "Ver25", "KEY-2", #4/1/2013#, #3/31/2014#)
        End With
        Dim gw As New FwkLicenseLogicGW
        ' With the flag False, nothing is stored and the count is 0.
        Assert.Equal(0, gw.myLicenseUpdate(Ctx, ds, False))
        Assert.Empty(gw.GetLicenseInfo(Ctx).LicenseInfo.Tables(0).Rows)
        Assert.Equal(2, gw.myLicenseUpdate(Ctx, ds, True))
        ' A second save of the same two licences still reports 2, and only two rows exist
        ' afterwards, so re-saving replaces rather than duplicates.
        Assert.Equal(2, gw.myLicenseUpdate(Ctx, ds, True))
        Dim rows = gw.GetLicenseInfo(Ctx).LicenseInfo.Tables(0).Rows.Cast(Of DataRow).ToArray()
        Assert.Equal({"Nky/Ver25/KEY-2", "Zai/Ver27/KEY-1"}, rows.Select(Function(r) r("SubSystemID") & "/" & r("Version") & "/" & r("LicenseKey")))
        ' Both ToKigen dates are in past years, yet the rows are kept as given.
        Assert.All(rows, Sub(r) Assert.True(CDate(r("ToKigen")) < Today))
        Assert.True(gw.myLicenseDelete(Ctx, "Zai"))
        ' The second delete finds nothing to remove and returns False.
        Assert.False(gw.myLicenseDelete(Ctx, "Zai"))
        Assert.Equal("Nky", gw.GetLicenseInfo(Ctx).LicenseInfo.Tables(0).Rows.Cast(Of DataRow).Single()("SubSystemID"))
        gw.myLicenseDelete(Ctx, "Nky")
    End Sub

    <Fact>
    Public Sub QueryNotificationIsEnabledOnlyWhenTheBrokerStarts()
        ' What SqlDependency.Start finds on this server (the stand-in has no Service Broker).
        Dim brokerStarts As Boolean
        Try
            ' If Start throws SqlException, brokerStarts stays False; otherwise the listener is
            ' stopped again straight away.
            SqlDependency.Start(Cs) : SqlDependency.Stop(Cs) : brokerStarts = True
        Catch ex As SqlException
        End Try
        Using gw As New FwkQueryNotificationLogicGW
            gw.SetBaseCondition(Ctx, Ctx.JimushoID, "1,2")
            gw.SqlDependencyRestart(Ctx, New List(Of Object), "Clear")
            ' After the restart, notification is enabled exactly when the broker could start.
            Assert.Equal(brokerStarts, gw.IsEnabled(Ctx))
            gw.SqlConnection(Ctx, True)
            ' SqlConnection with True turns notification off whether or not the broker works;
            ' False restores the earlier state.
            Assert.False(gw.IsEnabled(Ctx))
            gw.SqlConnection(Ctx, False)
            Assert.Equal(brokerStarts, gw.IsEnabled(Ctx))
            ' Disconnects from the broker before the Using block disposes the gateway.
            gw.BrokerDisconnect(Ctx)
        End Using
    End Sub

End Class
