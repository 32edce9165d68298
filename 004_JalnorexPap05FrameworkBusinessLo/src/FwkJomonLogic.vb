Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library


''' <summary>
''' Each method creates its own UserInfoDac. None of the methods read the UserContext passed to
''' them.
''' </summary>
Public Class FwkJomonLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Flattens the stored records into one FingerInfo row per non-empty vein slot. A source row
    ''' with the base column and slots 2 to 10 all filled yields ten rows that share JimushoID,
    ''' UserID and Password. The DAC call receives no JimushoID, so the list is not limited to the
    ''' caller's.
    ''' </summary>
    Public Function GetJomonList(ByVal UserContext As UserContextData) As DataSet

        Dim dac As New UserInfoDac
        Dim dsResultTable As DataTable
        Dim dsJomonList As DataSet
        Dim dsResult As DataSet
        dsJomonList = dac.GetJomonList(Nothing, Nothing, 0)
        dsResult = New DataSet
        ' The table is named FingerInfo and all four columns are strings. GetJomonInfo builds the
        ' same shape, so callers can read both results alike.
        dsResultTable = New DataTable("FingerInfo")

        dsResultTable.Columns.Add("JimushoID", GetType(String))
        dsResultTable.Columns.Add("UserID", GetType(String))
        dsResultTable.Columns.Add("Password", GetType(String))
        dsResultTable.Columns.Add("Informationfingerveins", GetType(String))

        ' An empty source table gives an empty FingerInfo table rather than Nothing. Rows come out
        ' in source-row order.
        For i As Integer = 0 To dsJomonList.Tables(0).Rows.Count - 1
            ' The base slot is handled first. Values that NStr turns into an empty string are
            ' skipped, so empty slots never produce rows.
            If NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins")) <> "" Then
                Dim Data As DataRow = dsResultTable.NewRow
                Data("JimushoID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("JimushoID"))
                Data("UserID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("UserID"))
                Data("Password") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Password"))
                Data("Informationfingerveins") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins"))
                dsResultTable.Rows.Add(Data)
            End If

            ' Slot column names are built by appending j, giving Informationfingerveins2 through
            ' Informationfingerveins10. The source table must contain all nine of them. For
            ' example, a row with only the base column and slot 4 set yields two rows: base first,
            ' then slot 4.
            For j As Integer = 2 To 10
                If NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins" & j)) <> "" Then
                    Dim Data2 As DataRow = dsResultTable.NewRow
                    Data2("JimushoID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("JimushoID"))
                    Data2("UserID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("UserID"))
                    Data2("Password") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Password"))
                    Data2("Informationfingerveins") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins" & j))
                    dsResultTable.Rows.Add(Data2)
                End If
            Next
        Next

        ' The table is attached only after it is filled, so the returned DataSet holds exactly
        ' this one table.
        dsResult.Tables.Add(dsResultTable)

        Return dsResult
    End Function
    ''' <summary>
    ''' Applies the same flattening as GetJomonList, but only for the JimushoID and UserID
    ''' arguments, not those in UserContext. The two loops are copies of each other and must be kept
    ''' in step when either changes.
    ''' </summary>
    Public Function GetJomonInfo(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal UserID As String) As DataSet

        Dim dac As New UserInfoDac
        Dim dsResultTable As DataTable
        Dim dsJomonList As DataSet
        Dim dsResult As DataSet
        ' The DAC is asked for this one user's record, so the loop below normally handles only
        ' that user's rows.
        dsJomonList = dac.GetJomonInfo(JimushoID, UserID, Nothing, Nothing, 0)
        dsResult = New DataSet
        dsResultTable = New DataTable("FingerInfo")


        dsResultTable.Columns.Add("JimushoID", GetType(String))
        dsResultTable.Columns.Add("UserID", GetType(String))
        dsResultTable.Columns.Add("Password", GetType(String))
        dsResultTable.Columns.Add("Informationfingerveins", GetType(String))

        ' Each source row can add up to ten FingerInfo rows, base slot first, then slots 2 to 10.
        For i As Integer = 0 To dsJomonList.Tables(0).Rows.Count - 1
            If NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins")) <> "" Then
                Dim Data As DataRow = dsResultTable.NewRow
                Data("JimushoID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("JimushoID"))
                Data("UserID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("UserID"))
                Data("Password") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Password"))
                Data("Informationfingerveins") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins"))
                dsResultTable.Rows.Add(Data)
            End If

            For j As Integer = 2 To 10
                If NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins" & j)) <> "" Then
                    Dim Data2 As DataRow = dsResultTable.NewRow
                    Data2("JimushoID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("JimushoID"))
                    Data2("UserID") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("UserID"))
                    Data2("Password") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Password"))
                    Data2("Informationfingerveins") = NullReplace.NStr(dsJomonList.Tables(0).Rows(i)("Informationfingerveins" & j))
                    dsResultTable.Rows.Add(Data2)
                End If
            Next
        Next

        dsResult.Tables.Add(dsResultTable)


        Return dsResult
    End Function
    ''' <summary>
    ''' Returns the DAC's DataSet without reshaping it, unlike GetJomonInfo, so callers get the
    ''' DAC's own column layout.
    ''' </summary>
    Public Function SelectJomonInfo(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal UserID As String) As DataSet
        Dim dac As New UserInfoDac
        Return dac.SelectJomonInfo(JimushoID, UserID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' Writes all ten slots and their ten Comments in a single DAC call. Every argument is a
    ''' String, so the order must match the DAC signature position by position: swapping two
    ''' arguments would still compile.
    ''' </summary>
    Public Sub SetJomonInfo(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal UserID As String,
                            ByVal Informationfingerveins As String,
                            ByVal Informationfingerveins2 As String,
                            ByVal Informationfingerveins3 As String,
                            ByVal Informationfingerveins4 As String,
                            ByVal Informationfingerveins5 As String,
                            ByVal Informationfingerveins6 As String,
                            ByVal Informationfingerveins7 As String,
                            ByVal Informationfingerveins8 As String,
                            ByVal Informationfingerveins9 As String,
                            ByVal Informationfingerveins10 As String,
                            ByVal Comments As String,
                            ByVal Comments2 As String,
                            ByVal Comments3 As String,
                            ByVal Comments4 As String,
                            ByVal Comments5 As String,
                            ByVal Comments6 As String,
                            ByVal Comments7 As String,
                            ByVal Comments8 As String,
                            ByVal Comments9 As String,
                            ByVal Comments10 As String
        )
        Dim dac As New UserInfoDac
        dac.SetJomonInfo(JimushoID, UserID, Informationfingerveins, Informationfingerveins2, Informationfingerveins3, Informationfingerveins4, Informationfingerveins5, Informationfingerveins6, Informationfingerveins7, Informationfingerveins8, Informationfingerveins9, Informationfingerveins10, Comments, Comments2, Comments3, Comments4, Comments5, Comments6, Comments7, Comments8, Comments9, Comments10, Nothing, Nothing, 0)
    End Sub
End Class
