Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' 共通マスタ: 金融機関 (M_CmmBank)、税務署 (M_CmmZeimusho)、郵便番号 (M_CmmZipCode)
    ''' </summary>
    Public Class CmmMasterDac
        Inherits DacBase

        Public Function GetBank() As DataSet
            ' There is no filter, so every bank is returned. The order matches
            ' GetCategoryAndBank's bank order.
            Dim sql As String = "SELECT BankKyodoCode, CategoryNumber, DisplayNumber, BankName FROM M_CmmBank ORDER BY CategoryNumber, DisplayNumber"
            Return ExecSelect(sql, Nothing, Function() NewDataSet("M_CmmBank"), 0)
        End Function

        ''' <summary>
        ''' 税務署。Nothing の条件は絞り込まない
        ''' </summary>
        Public Function GetZeimusho(ByVal zeimushoName As String, ByVal zeimushoNumber As String) As DataSet
            Dim pc As New ParameterCollection
            ' WHERE 1 = 1 lets each optional filter be appended as " AND ...". When both arguments
            ' are Nothing, every office is returned.
            Dim sql As String = "SELECT ZeimushoNumber, ZeimushoName FROM M_CmmZeimusho WHERE 1 = 1"
            ' Only Nothing skips a filter. An empty string still filters, for names equal to "".
            If zeimushoName IsNot Nothing Then
                sql &= " AND ZeimushoName = @ZeimushoName"
                pc.Add("@ZeimushoName", zeimushoName)
            End If
            If zeimushoNumber IsNot Nothing Then
                sql &= " AND ZeimushoNumber = @ZeimushoNumber"
                pc.Add("@ZeimushoNumber", zeimushoNumber)
            End If
            ' Parameters are added only for the filters actually used, so the SQL and pc stay in
            ' step.
            Return ExecSelect(sql & " ORDER BY ZeimushoNumber", pc, Function() NewDataSet("M_CmmZeimusho"), 0)
        End Function

        ''' <summary>
        ''' 都道府県 (空なら全国) の、郵便番号・市区町村・町域に searchWord を含む郵便番号
        ''' </summary>
        Public Function SearchZipCode(ByVal prefecture As String, ByVal searchWord As String) As DataSet
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT ZipCode, ShikuchosonKbn, ShikuchosonCode, Todofuken, Shikuchoson, Choiki FROM M_CmmZipCode" &
                " WHERE (@Todofuken = '' OR Todofuken = @Todofuken)" &
                " AND (ZipCode LIKE @Word OR Shikuchoson LIKE @Word OR Choiki LIKE @Word)" &
                " ORDER BY ZipCode, ShikuchosonCode"
            ' The value passes through NullReplace.NStr before it is compared to ''.
            pc.Add("@Todofuken", NullReplace.NStr(prefecture))
            ' The word is wrapped in % for a contains search, so "abc" becomes "%abc%". An empty
            ' word gives "%%", which matches every non-null value. Any %, _ or [ in searchWord is
            ' not escaped, so it acts as a LIKE wildcard.
            pc.Add("@Word", "%" & NullReplace.NStr(searchWord) & "%")
            ' The same @Word parameter is used for all three LIKE tests. A hit on any one of them
            ' returns the row.
            Return ExecSelect(sql, pc, Function() NewDataSet("M_CmmZipCode"), 0)
        End Function

        ''' <summary>
        ''' 郵便番号と市区町村区分の市区町村コード。無ければ空文字
        ''' </summary>
        Public Function GetShikuchosonCode(ByVal zipCode As String, ByVal shikuchosonKbn As String) As String
            Dim pc As New ParameterCollection
            ' ORDER BY makes the first row the one with the smallest ShikuchosonCode when several
            ' rows share the zip code and kbn.
            Dim sql As String = "SELECT ShikuchosonCode FROM M_CmmZipCode WHERE ZipCode = @ZipCode AND ShikuchosonKbn = @ShikuchosonKbn ORDER BY ShikuchosonCode"
            pc.Add("@ZipCode", zipCode)
            pc.Add("@ShikuchosonKbn", shikuchosonKbn)
            Dim ds As DataSet = ExecSelect(sql, pc, Function() NewDataSet("M_CmmZipCode"), 0)
            ' If no row matches, the method returns an empty string instead of throwing.
            If ds.Tables(0).Rows.Count = 0 Then
                Return String.Empty
            End If
            ' Only the first row is read, and any further matches are ignored.
            Return NullReplace.NStr(ds.Tables(0).Rows(0)("ShikuchosonCode"))
        End Function

    End Class

End Namespace
