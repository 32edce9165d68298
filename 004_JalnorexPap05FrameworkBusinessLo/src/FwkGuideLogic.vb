Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' Each method creates its own GuideDac for the call, so this class keeps no state between calls.
''' Most methods take the JimushoID from the caller's context and pass it to the DAC.
''' </summary>
Public Class FwkGuideLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' The view name and the IsNarrow flag go straight to the DAC, and its GuideResultData is
    ''' returned unchanged. UserContext is accepted but not read.
    ''' </summary>
    Public Function GetGuideData(ByVal UserContext As UserContextData, ByVal GuideViewName As String, ByVal IsNarrow As Boolean) As GuideResultData
        Dim d As GuideDac

        d = New GuideDac
        Return d.GetGuideData(GuideViewName, IsNarrow)
    End Function
    ''' <summary>
    ''' This is the DataSet counterpart of GetGuideData and takes no narrow flag. UserContext is
    ''' again not read.
    ''' </summary>
    Public Function GetGuideDataSet(ByVal UserContext As UserContextData, ByVal GuideViewName As String) As DataSet
        Dim d As GuideDac

        d = New GuideDac
        Return d.GetGuideDataSet(GuideViewName)
    End Function

    ''' <summary>
    ''' The second argument is passed as an empty string here. GetELTaxTeishutsusakiInitValue calls
    ''' the same DAC method with a padded chihoKokyoCode in that position instead.
    ''' </summary>
    Public Function GetTeishutsuZeimokuZeijimushoAll(ByVal userContext As UserContextData) As DataSet

        Dim dac As New GuideDac
        Dim dsTeishutsuZeimokuZeijimusho As DataSet

        dsTeishutsuZeimokuZeijimusho = dac.GetTeishutsuZeimokuZeijimushoAll(userContext.JimushoID, "", "", "", "")

        Return dsTeishutsuZeimokuZeijimusho

    End Function
    Public Function GetEltaxChihoKokyoInfo(ByVal userContext As UserContextData) As DataSet

        Dim dac As New GuideDac

        Dim dsEltaxChihoKokyoInfo As DataSet

        dsEltaxChihoKokyoInfo = dac.GetEltaxChihoKokyoInfo(userContext.JimushoID)
        Return dsEltaxChihoKokyoInfo
    End Function
    ''' <summary>
    ''' Both JimushoID and Komonsaki.NaibuID are read, so userContext.Komonsaki must be set before
    ''' this is called.
    ''' </summary>
    Public Function GetKomonsakiInfo(ByVal userContext As UserContextData) As DataSet
        Dim dac As New GuideDac
        Dim dsKomonsakiInfo As DataSet

        dsKomonsakiInfo = dac.GetKomonsakiInfo(userContext.JimushoID, userContext.Komonsaki.NaibuID)
        Return dsKomonsakiInfo
    End Function
    Public Function GetJimushoInfo(ByVal userContext As UserContextData) As DataSet
        Dim dac As New GuideDac
        Dim dsJimushoInfo As DataSet

        dsJimushoInfo = dac.GetJimushoInfo(userContext.JimushoID)
        Return dsJimushoInfo
    End Function
    ''' <summary>
    ''' Returns a single table with the columns NarrowCode, NarrowName, Code and Name. A row is
    ''' added only when the lookup below settles on exactly one candidate; otherwise the table comes
    ''' back with its columns and no rows.
    ''' </summary>
    Public Function GetELTaxTeishutsusakiInitValue(ByVal userContext As UserContextData, ByVal zeimokuKbn As String, ByVal chihoKokyoCode As String, ByVal teishutsusakiOnPaper As String) As DataSet

        ' The schema is built before any lookup, so callers get the four columns even when nothing
        ' matches.
        Dim dsResult As DataSet = New DataSet()
        With dsResult
            .Tables.Add(New DataTable())
            .Tables(0).Columns.Add("NarrowCode")
            .Tables(0).Columns.Add("NarrowName")
            .Tables(0).Columns.Add("Code")
            .Tables(0).Columns.Add("Name")
        End With

        Dim chihoKokyoCodeTmp As String

        ' A two-character code is padded with "000", so "13" becomes "13000"; codes of any other
        ' length pass through unchanged. The padded value is also what ends up in the result's
        ' Code column.
        chihoKokyoCodeTmp = IIf(chihoKokyoCode.Length = 2, chihoKokyoCode & "000", chihoKokyoCode)

        Dim dac As New GuideDac
        Dim dsTeishutsuZeimokuZeijimushoInitValue As DataSet

        dsTeishutsuZeimokuZeijimushoInitValue = dac.GetTeishutsuZeimokuZeijimushoAll(userContext.JimushoID, chihoKokyoCodeTmp, "", "", "")

        ' The same {0} placeholder is used in all four comparisons, so a row passes only if the
        ' date lies inside both From/To ranges. The comparisons are made against the text of those
        ' columns.
        Dim yukoKigenCondition As String = "YukoKigenFrom<='{0}' and YukoKigenTo>='{0}' and YukoKigenFromTax<='{0}' and YukoKigenToTax>='{0}'"
        ' Today's date is formatted as yyyyMMdd before it is put into the filter.
        Dim yukoKigenFilter As String = String.Format(yukoKigenCondition, DateAndTime.Now().ToString("yyyyMMdd"))

        ' The tax category code is combined with the date filter, so a row must match both.
        Dim filterString As String = String.Format("ZeimokuKbn='{0}' and {1}", zeimokuKbn, yukoKigenFilter)

        ' RowFilter works on a view of the first table and leaves the DataSet unchanged. dv.Count
        ' is the number of rows that pass the filter.
        Dim dv As New DataView(dsTeishutsuZeimokuZeijimushoInitValue.Tables(0))
        dv.RowFilter = filterString

        Dim i As Integer = 0
        Dim zeimusho_narrowCode As String = String.Empty
        ' Only the codes 102, 504, 502 and 513 can produce a row. Any other zeimokuKbn returns the
        ' empty table.
        Select Case zeimokuKbn
            Case "102"
                ' With a single match, that row is used directly: ToriatsukaiShichoName becomes
                ' Name and ZeimuJimushoCode becomes NarrowCode.
                If dv.Count = 1 Then
                    Dim dr As DataRow
                    dr = dsResult.Tables(0).NewRow()
                    dr.Item("Code") = chihoKokyoCodeTmp
                    dr.Item("Name") = dv(0).Item("ToriatsukaiShichoName")
                    dr.Item("NarrowCode") = dv(0).Item("ZeimuJimushoCode")
                    dr.Item("NarrowName") = String.Empty
                    dsResult.Tables(0).Rows.Add(dr)

                ElseIf dv.Count > 1 Then
                    For j As Integer = 0 To dv.Count - 1
                        If NullReplace.NStr(dv(j).Item("ToriatsukaiShichoName")) = teishutsusakiOnPaper Then
                            zeimusho_narrowCode = NullReplace.NStr(dv(j).Item("ZeimuJimushoCode"))
                            i = i + 1
                        End If
                    Next
                    ' A row is written only when exactly one name matched. For example, three
                    ' filtered rows with two equal names give i = 2, and no row is added.
                    If i = 1 Then

                        Dim dr As DataRow
                        dr = dsResult.Tables(0).NewRow()
                        dr.Item("Code") = chihoKokyoCodeTmp
                        dr.Item("Name") = teishutsusakiOnPaper
                        dr.Item("NarrowCode") = zeimusho_narrowCode
                        dr.Item("NarrowName") = String.Empty
                        dsResult.Tables(0).Rows.Add(dr)
                    End If
                End If
            ' For these codes, several matches are not narrowed down by teishutsusakiOnPaper, so
            ' anything other than one match yields no row.
            Case "504", "502", "513"
                If dv.Count = 1 Then
                    Dim dr As DataRow
                    dr = dsResult.Tables(0).NewRow()
                    dr.Item("Code") = chihoKokyoCodeTmp
                    ' Code 513 takes its name from ORG2Name; 504 and 502 use
                    ' ToriatsukaiShichoName.
                    If zeimokuKbn = "513" Then
                        dr.Item("Name") = dv(0).Item("ORG2Name")
                    Else
                        dr.Item("Name") = dv(0).Item("ToriatsukaiShichoName")
                    End If
                    dr.Item("NarrowCode") = dv(0).Item("ZeimuJimushoCode")
                    dr.Item("NarrowName") = String.Empty
                    dsResult.Tables(0).Rows.Add(dr)
                End If

        End Select

        Return dsResult

    End Function
End Class
