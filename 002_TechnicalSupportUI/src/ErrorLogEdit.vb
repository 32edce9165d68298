''' <summary>
''' Writes one error-log page onto form CORTELOG: the exception text and the office name from row 0 of the
''' "ErrorData" table.
''' </summary>
Public Class ErrorLogEdit
    Inherits Jalnorex.Pap05.Framework.Report.Engine.EditBase

    ''' <summary>
    ''' PDF作成
    ''' </summary>
    Public Overrides Sub OutputEdit(ByVal Report As Jalnorex.Pap05.Framework.Report.Engine.EngineBase, ByVal info As Jalnorex.Pap05.Framework.Report.Engine.OutputInfoItem)

        Report.FormOpen("CORTELOG", True)
        Report.LayerSet("A,B")

        With info.Data.Tables("ErrorData").Rows(0)
            ' 事務所名
            Report.Text("Zimusyo", .Item("Zimusyo"))
            ' エラーログ
            Report.Text("ErrorLog", .Item("ErrorLog"))
        End With

        Report.FormClose()

    End Sub

End Class
