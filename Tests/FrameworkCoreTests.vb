Imports System.Reflection
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.Library.Strings
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

Public Class FrameworkCoreTests

    ''' <summary>A gateway whose logic class the registry does not hold.</summary>
    Private Class FwkUnregisteredLogicGW
        Inherits ServiceGatewayBase

        ''' <summary>
        ''' Calls Invoke by method name like a real gateway; the registry holds no logic class for
        ''' this gateway, so Invoke throws Pap05InvalidOperationException.
        ''' </summary>
        Public Function GetData(ByVal userContext As UserContextData) As Object
            Return Invoke(userContext, "GetData")
        End Function
    End Class

    ''' <summary>
    ''' JimushoID and SubSystemID are fixed; only the version varies, and it decides whether a
    ''' registry entry applies.
    ''' </summary>
    Private Shared Function NewContext(ByVal subSystemVersion As Integer) As UserContextData
        Return New UserContextData With {.JimushoID = "Jalnorex00", .SubSystemID = "Fwk", .SubSystemVersion = subSystemVersion}
    End Function

    <Fact>
    Public Sub GatewayReachesLogicThroughRegistry()
        ' The logic is reached through reflection, so its own argument error comes back wrapped in
        ' TargetInvocationException; the Nothing help ID raises it.
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() Call New FwkHelpLogicGW().GetHelpContext(NewContext(0), Nothing, "btnOK"))
        Dim inner = Assert.IsType(Of Pap05ArgumentException)(ex.InnerException)
        Assert.Equal("HelpID は必須です。", inner.Message)
    End Sub

    <Fact>
    Public Sub ClassNotInRegistryOrOnlyForLaterVersionIsRefused()
        Assert.Throws(Of Pap05InvalidOperationException)(Sub() Call New FwkUnregisteredLogicGW().GetData(NewContext(0)))
        ' FwkHelpLogic is registered from SubSystemVersion 0 on, so a context before it finds no entry.
        Assert.Throws(Of Pap05InvalidOperationException)(Sub() Call New FwkHelpLogicGW().GetHelpContext(NewContext(-1), Nothing, "btnOK"))
    End Sub

    <Fact>
    Public Sub MidB2NeverSplitsDoubleByteCharacters()
        Dim pieces As New List(Of String)
        ' NextByte is a 1-based byte position and comes back as -1 once the string is used up,
        ' which ends the loop.
        Dim result As New MidB2Result With {.NextByte = 1}
        Do
            ' With a 3-byte window and 2-byte kana: "a"+"あ" fills bytes 1 to 3, then "い"+"b" fills
            ' 4 to 6; no piece ends inside a character.
            result = MidB2("aあいb", result.NextByte, 3)
            pieces.Add(result.Value)
        Loop While result.NextByte <> -1
        Assert.Equal({"aあ", "いb"}, pieces)

        ' Bytes 1 to 2 would end inside "あ" (bytes 2 to 3), so only "a" is taken and the next read
        ' starts at byte 2.
        result = MidB2("aあいb", 1, 2)
        Assert.Equal("a", result.Value)
        Assert.Equal(2, result.NextByte)
    End Sub

    <Fact>
    Public Sub StringDividePadsToCount()
        ' Seven characters cut in threes give abc, def, g, padded with "" up to 5 pieces; with a
        ' count of 2 the result stops after two pieces.
        Assert.Equal({"abc", "def", "g", "", ""}, StringDivide("abcdefg", 5, 3))
        Assert.Equal({"ab", "cd"}, StringDivide("abcdefg", 2, 2))
    End Sub

End Class
