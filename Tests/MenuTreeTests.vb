Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.UI

''' <summary>Menus, tree pages, update dialog and input-control settings as a program hosts them (Xvfb).</summary>
Public Class MenuTreeTests

    <Fact>
    Public Sub UpdateDialogEnablesUpdateButtonByLocalType()
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Jalnorex\Pap05\SystemInfo")
            Dim saved As Object = k.GetValue("LocalType")
            Try
                ' There are three local types: two named ones and the plain value 3. The update
                ' button is expected to be enabled for the first two and disabled for 3.
                For Each t In {CInt(LocalType.HonsyaSingle), CInt(LocalType.ShitenSingle), 3}
                    k.SetValue("LocalType", t)
                    Using f As New frmUpdateInfo
                        f.Show()
                        ' Lets pending messages run after Show before the button's state is read.
                        Application.DoEvents()
                        Assert.Equal(t <> 3, f.Controls.Find("btnUpdateOpen", True)(0).Enabled)
                    End Using
                Next
            Finally
                ' A value that did not exist before is removed again after the loop.
                If saved Is Nothing Then k.DeleteValue("LocalType") Else k.SetValue("LocalType", saved)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub InputControlSettingsLoadDefaultsAndStayBehindOptionLicence()
        ' The office ID is "L" plus 8 hex digits of a fresh GUID, so no stored settings exist for
        ' it.
        Dim ctx As New UserContextData With {.JimushoID = "L" & Guid.NewGuid().ToString("N").Substring(0, 8)}
        FormController.Instance.UserContext = ctx
        ' The singleton is disposed before the first read and again at the end, so the asserts see
        ' the defaults for this office.
        FwkEPapInputControlData.Instance.Dispose()
        FwkEPapInputControlData.Instance.IsUseRightControlKeyReplace = True
        Assert.Equal(FwkEPapInputControlData.TenKeyPadPeriodKeyReplaceTypes.NotSetting, FwkEPapInputControlData.Instance.TenKeyPadPeriodKeyReplaceType)
        ' Even with the flag set, the replacement is expected to be unusable because the office
        ' has no valid option licence.
        Assert.False(FwkEPapInputControlData.Instance.CanUseRightControlKeyReplace())
        Assert.Equal(OptionLicenceKbn.Invalid, AccessController.Instance.HasOptionLicence(ctx, "Zai", "Ver27").LicenceState)
        ' The licence ran from 30 days ago to yesterday, so it has expired, and the next assert
        ' still expects Invalid.
        Sql("INSERT INTO T_FwkLicense (JimushoID, SubSystemID, Version, FromKigen, ToKigen) VALUES (@p0, 'Zai', 'Ver27', @p1, @p2)", ctx.JimushoID, Date.Today.AddDays(-30), Date.Today.AddDays(-1))
        Assert.Equal(OptionLicenceKbn.Invalid, AccessController.Instance.HasOptionLicence(ctx, "Zai", "Ver27").LicenceState)
        ' No row exists for Ver26, which is also Invalid.
        Assert.Equal(OptionLicenceKbn.Invalid, AccessController.Instance.HasOptionLicence(ctx, "Zai", "Ver26").LicenceState)
        FwkEPapInputControlData.Instance.Dispose()
    End Sub

End Class
