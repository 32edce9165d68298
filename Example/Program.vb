Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI

''' <summary>
''' Example host: plays the part of the program that hosts the libraries. It makes the user context of office
''' Jalnorex00 and opens the main window, or with an argument one screen directly (menu, tree, bank, guide, teishutsusaki,
''' update, qsheet, csv).
''' </summary>
Public Module Program

    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        FormController.Instance.UserContext = New UserContextData With {
            .JimushoID = "Jalnorex00", .SubSystemID = "Fwk",
            .User = New UserContextUserData With {.UserID = "user01"},
            .Komonsaki = New UserContextKomonsakiData With {.KomonsakiID = "000001"}}
        Application.Run(New frmExample With {.StartScreen = args.FirstOrDefault()})
    End Sub

End Module
