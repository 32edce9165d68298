Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkCmmZeimushoLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' isZeimushoNumberKbn なら税務署番号で、でなければ税務署名で引いた税務署の番号。無ければ空文字。
    ''' isNumberEditKbn なら数値に変換する (先頭の 0 を除く)
    ''' </summary>
    Public Function GetZeimushoNumber(ByVal UserContext As UserContextData, ByVal zeimushoName As String, ByVal zeimushoNumber As String, ByVal isZeimushoNumberKbn As Boolean, ByVal isNumberEditKbn As Boolean) As String
        Dim dac As New CmmMasterDac
        Dim ds As DataSet
        ' Searches by exactly one key and passes Nothing for the other, so the flag decides
        ' whether the name or the number argument is ignored.
        If isZeimushoNumberKbn Then
            ds = dac.GetZeimusho(Nothing, NullReplace.NStr(zeimushoNumber))
        Else
            ds = dac.GetZeimusho(NullReplace.NStr(zeimushoName), Nothing)
        End If
        If ds.Tables(0).Rows.Count = 0 Then
            Return String.Empty
        End If
        ' When several offices match, only the first row's number is used.
        Dim number As String = NullReplace.NStr(ds.Tables(0).Rows(0)("ZeimushoNumber"))
        ' IsNumeric keeps CLng from throwing on non-numeric text, which is returned unchanged.
        ' "01234" becomes "1234".
        If isNumberEditKbn AndAlso IsNumeric(number) Then
            number = CLng(number).ToString()
        End If
        Return number
    End Function

    ''' <summary>
    ''' 税務署番号の税務署があれば True。isZeimushoNameKbn なら税務署名も一致すること
    ''' </summary>
    Public Function GetZeimushoNumberKbn(ByVal UserContext As UserContextData, ByVal zeimushoName As String, ByVal zeimushoNumber As String, ByVal isZeimushoNameKbn As Boolean) As Boolean
        Dim dac As New CmmMasterDac
        ' The number is always passed; the name is passed only when isZeimushoNameKbn is set, so
        ' without the flag any office with that number counts as a match.
        Dim ds As DataSet = dac.GetZeimusho(If(isZeimushoNameKbn, NullReplace.NStr(zeimushoName), Nothing), NullReplace.NStr(zeimushoNumber))
        Return ds.Tables(0).Rows.Count > 0
    End Function

End Class
