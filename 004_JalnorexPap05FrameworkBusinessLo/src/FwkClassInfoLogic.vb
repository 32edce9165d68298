Imports System.IO
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' クラス情報の取得。プログラムのフォルダの Registry\ClassInfo.tsv
''' (種別, クラス名, アセンブリ, SubSystemVersion, IsSystem) を読む
''' </summary>
Public Class FwkClassInfoLogic
    Inherits BusinessLogicBase

    Public Function GetClassInfoAboutForm(ByVal UserContext As UserContextData) As ClassInfoResultData
        ' The context is not used; the method returns the "Form" rows of the file.
        Return GetClassInfo("Form")
    End Function

    Public Function GetClassInfoAboutBusinessLogic(ByVal UserContext As UserContextData) As ClassInfoResultData
        ' The context is not used; the method returns the "BusinessLogic" rows of the file.
        Return GetClassInfo("BusinessLogic")
    End Function

    ''' <summary>
    ''' 種別 kind の行を SubSystemVersion の昇順で返す
    ''' </summary>
    Private Function GetClassInfo(ByVal kind As String) As ClassInfoResultData
        Dim result As New ClassInfoResultData
        ' The path is built from the application domain's base directory, not the current working
        ' directory.
        Dim filePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Registry", "ClassInfo.tsv")
        If Not File.Exists(filePath) Then
            ' A missing file is reported through Code -1 and a message; ClassInfoDatas is not
            ' assigned in this case.
            result.Code = -1
            result.Message = filePath & " がありません。"
            Return result
        End If

        Dim list As New List(Of ClassInfoData)
        For Each line As String In File.ReadAllLines(filePath)
            Dim items() As String = line.Split(ControlChars.Tab)
            ' Lines with fewer than five tab-separated fields, such as blank lines, are skipped,
            ' as are rows of another kind; fields after the fifth are ignored.
            If items.Length < 5 OrElse items(0) <> kind Then
                Continue For
            End If
            Dim data As New ClassInfoData
            data.ClassName = items(1)
            data.AssemblyFile = items(2)
            ' CInt and CBool throw on text they cannot convert, which ends the whole read. CBool
            ' accepts True/False text or a number, where any nonzero value is True.
            data.SubSystemVersion = CInt(items(3))
            data.IsSystem = CBool(items(4))
            list.Add(data)
        Next
        ' OrderBy is stable, so rows with equal versions keep their file order: versions 3, 1, 3
        ' come out as 1, 3, 3.
        result.ClassInfoDatas = list.OrderBy(Function(d) d.SubSystemVersion).ToArray()
        Return result
    End Function

End Class
