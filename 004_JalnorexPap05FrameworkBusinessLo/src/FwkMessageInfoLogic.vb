Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkMessageInfoLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Packs the three positional placeholder/text pairs into an array so that this overload shares
    ''' ReadMessage with the array-based overloads. The userContext argument is not read here.
    ''' </summary>
    Public Function GetMessageInfo(ByVal userContext As UserContextData, ByVal MessageID As String, ByVal MessageParam1 As String, ByVal MessageStr1 As String, ByVal MessageParam2 As String, ByVal MessageStr2 As String, ByVal MessageParam3 As String, ByVal MessageStr3 As String) As MessageInfoData
        Return ReadMessage(New MessageInfoData, MessageID, Pairs(MessageParam1, MessageStr1, MessageParam2, MessageStr2, MessageParam3, MessageStr3))
    End Function

    Public Function GetMessageInfoEX(ByVal userContext As UserContextData, ByVal MessageID As String, ByVal Parameters As MessageParameter()) As MessageInfoData
        Return ReadMessage(New MessageInfoData, MessageID, Parameters)
    End Function

    ''' <summary>
    ''' The arguments are handled as in GetMessageInfo. Because ReadMessage is generic on T
    ''' constrained to MessageInfoData, the MessageInfoData2 instance comes back already typed, so
    ''' no cast is needed.
    ''' </summary>
    Public Function GetMessageInfo2(ByVal userContext As UserContextData, ByVal MessageID As String, ByVal MessageParam1 As String, ByVal MessageStr1 As String, ByVal MessageParam2 As String, ByVal MessageStr2 As String, ByVal MessageParam3 As String, ByVal MessageStr3 As String) As MessageInfoData2
        Return ReadMessage(New MessageInfoData2, MessageID, Pairs(MessageParam1, MessageStr1, MessageParam2, MessageStr2, MessageParam3, MessageStr3))
    End Function

    Public Function GetMessageInfoEX2(ByVal userContext As UserContextData, ByVal MessageID As String, ByVal Parameters As MessageParameter()) As MessageInfoData2
        Return ReadMessage(New MessageInfoData2, MessageID, Parameters)
    End Function

    ''' <summary>
    ''' Reads the values two at a time, taking even indexes as placeholders and odd indexes as their
    ''' replacement text. For example, ("{1}", "A", "{2}", "B") becomes two parameters, {1}→A and
    ''' {2}→B. Callers here always pass six strings, giving three pairs.
    ''' </summary>
    Private Shared Function Pairs(ByVal ParamArray values As String()) As MessageParameter()
        Dim result As New List(Of MessageParameter)
        For i As Integer = 0 To values.Length - 1 Step 2
            result.Add(New MessageParameter With {.MessageParam = values(i), .MessageStr = values(i + 1)})
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' メッセージ MessageID の行を result に入れ、本文の各 MessageParam を MessageStr に置き換える。無ければ Nothing
    ''' </summary>
    Private Shared Function ReadMessage(Of T As MessageInfoData)(ByVal result As T, ByVal MessageID As String, ByVal Parameters As MessageParameter()) As T
        Dim dac As New MessageInfoDac
        Dim ds As DataSet = dac.GetMessageInfo(MessageID)
        ' A missing message ID gives Nothing rather than an empty object, so every caller must
        ' check the result for Nothing before reading it.
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Dim row As DataRow = ds.Tables(0).Rows(0)
        Dim message As String = NullReplace.NStr(row("Message"))
        ' Replacements run in array order, and each one replaces every occurrence. A later pair
        ' therefore also sees text inserted by an earlier one. Example: body "{1} of {2}" with
        ' {1}→"3" and {2}→"5" gives "3 of 5".
        If Parameters IsNot Nothing Then
            For Each p As MessageParameter In Parameters
                ' An empty or Nothing placeholder is skipped because String.Replace throws when
                ' oldValue is empty or Nothing. The replacement text passes through NStr first.
                If Not String.IsNullOrEmpty(p.MessageParam) Then
                    message = message.Replace(p.MessageParam, NullReplace.NStr(p.MessageStr))
                End If
            Next
        End If
        ' Only the message text is rewritten. The other fields are copied from the first row
        ' unchanged, with Icon and Buttons normalised through NInt.
        result.MessageID = NullReplace.NStr(row("MessageID"))
        result.Title = NullReplace.NStr(row("Title"))
        result.Message = message
        result.Icon = NullReplace.NInt(row("Icon"))
        result.Buttons = NullReplace.NInt(row("Buttons"))
        Return result
    End Function

End Class
