Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 入力ガイドのデータ
    ''' </summary>
    Public Class GuideDac
        Inherits DacBase

        ''' <summary>
        ''' ガイドビュー guideViewName の行と、isNarrow なら絞込みリスト (テーブル Narrow)
        ''' </summary>
        Public Function GetGuideData(ByVal guideViewName As String, ByVal isNarrow As Boolean) As GuideResultData
            Dim result As New GuideResultData
            ' The guide rows are loaded in every case; NarrowList is only assigned when isNarrow
            ' is True.
            result.GuideView = GetGuideDataSet(guideViewName)
            If isNarrow Then
                ' A view name can't be a parameter, so it is bracketed by QuoteName; the view must
                ' expose NarrowCode and NarrowName, and DISTINCT yields one entry per code and
                ' name pair, ordered by code.
                Dim sql As String = "SELECT DISTINCT NarrowCode, NarrowName FROM " & QuoteName(guideViewName) & " ORDER BY NarrowCode"
                result.NarrowList = ExecSelect(sql, Nothing, Function() NewDataSet("Narrow"), 0)
            End If
            Return result
        End Function

        ''' <summary>
        ''' ガイドビュー guideViewName の行
        ''' </summary>
        Public Function GetGuideDataSet(ByVal guideViewName As String) As DataSet
            ' Returns every column and row of the view, in no set order, in a table named
            ' GuideView; the name is bracketed by QuoteName before being joined into the SQL.
            Dim sql As String = "SELECT * FROM " & QuoteName(guideViewName)
            Return ExecSelect(sql, Nothing, Function() NewDataSet("GuideView"), 0)
        End Function

        ''' <summary>
        ''' 提出先の税目と税務事務所。空の条件は絞り込まない
        ''' </summary>
        Public Function GetTeishutsuZeimokuZeijimushoAll(ByVal jimushoID As String, ByVal chihoKokyoCode As String, ByVal zeimokuKbn As String, ByVal zeimuJimushoCode As String, ByVal toriatsukaiShichoName As String) As DataSet
            Dim pc As New ParameterCollection
            ' Each condition has the form "@X = '' OR column = @X", so an empty argument drops
            ' that filter: with only zeimokuKbn given, rows for every authority and tax office
            ' with that tax kind come back.
            Dim sql As String = "SELECT ChihoKokyoCode, ZeimokuKbn, ZeimuJimushoCode, ToriatsukaiShichoName, ORG2Name, YukoKigenFrom, YukoKigenTo, YukoKigenFromTax, YukoKigenToTax" &
                " FROM M_CmmTeishutsuZeimokuZeijimusho" &
                " WHERE (@ChihoKokyoCode = '' OR ChihoKokyoCode = @ChihoKokyoCode)" &
                " AND (@ZeimokuKbn = '' OR ZeimokuKbn = @ZeimokuKbn)" &
                " AND (@ZeimuJimushoCode = '' OR ZeimuJimushoCode = @ZeimuJimushoCode)" &
                " AND (@ToriatsukaiShichoName = '' OR ToriatsukaiShichoName = @ToriatsukaiShichoName)" &
                " ORDER BY ChihoKokyoCode, ZeimokuKbn, ZeimuJimushoCode"
            ' If(x, "") turns Nothing into an empty string, so Nothing also means no filter; a
            ' NULL parameter would make both sides of the OR unknown and match no row.
            pc.Add("@ChihoKokyoCode", If(chihoKokyoCode, ""))
            pc.Add("@ZeimokuKbn", If(zeimokuKbn, ""))
            pc.Add("@ZeimuJimushoCode", If(zeimuJimushoCode, ""))
            pc.Add("@ToriatsukaiShichoName", If(toriatsukaiShichoName, ""))
            Return ExecSelect(sql, pc, Function() NewDataSet("TeishutsuZeimokuZeijimusho"), 0)
        End Function

        ''' <summary>
        ''' eLTAX の地方公共団体
        ''' </summary>
        Public Function GetEltaxChihoKokyoInfo(ByVal jimushoID As String) As DataSet
            ' Returns the whole list of local authorities ordered by code; no parameter is bound.
            Dim sql As String = "SELECT ChihoKokyoCode, TodofukenCode, ShikuchosonName FROM M_CmmEltaxChihoKokyoInfo ORDER BY ChihoKokyoCode"
            Return ExecSelect(sql, Nothing, Function() NewDataSet("EltaxChihoKokyoInfo"), 0)
        End Function

        ''' <summary>
        ''' 顧問先の情報
        ''' </summary>
        Public Function GetKomonsakiInfo(ByVal jimushoID As String, ByVal naibuID As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' Looks up the client row for one office and internal ID.
            Dim sql As String = "SELECT JimushoID, NaibuID, KomonsakiID, Todofuken FROM M_CmmKomonsakiInfo WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            Return ExecSelect(sql, pc, Function() NewDataSet("KomonsakiInfo"), 0)
        End Function

        ''' <summary>
        ''' 事務所の情報
        ''' </summary>
        Public Function GetJimushoInfo(ByVal jimushoID As String) As DataSet
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT JimushoID, Todofuken FROM M_CmmJimushoInfo WHERE JimushoID = @JimushoID"
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect(sql, pc, Function() NewDataSet("JimushoInfo"), 0)
        End Function

        Private Shared Function QuoteName(ByVal name As String) As String
            ' Wraps the name in square brackets and doubles any closing bracket, so a]b becomes
            ' [a]]b] and stays one identifier; a Nothing name makes Replace throw.
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

    End Class

End Namespace
