Namespace Data

    ''' <summary>
    ''' 個人番号の設定情報
    ''' (SettingInfo: 顧問先ID と氏名ごとに、個人番号があれば IsExist と NumberID を返す)
    ''' </summary>
    Public Class CFwkMyNumberSettingInfoData
        Inherits DataSet

        Public Sub New()
            ' The schema is created in the constructor, so rows can be added at once; NumberID is
            ' typed Integer and IsExist Boolean.
            With Me.Tables.Add("SettingInfo").Columns
                .Add("KomonsakiID", GetType(String))
                .Add("Name", GetType(String))
                .Add("NumberID", GetType(Integer))
                .Add("IsExist", GetType(Boolean))
            End With
        End Sub

    End Class

End Namespace
