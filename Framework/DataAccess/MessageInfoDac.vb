Namespace DataAccess

    ''' <summary>
    ''' メッセージ (M_FwkMessageInfo)
    ''' </summary>
    Public Class MessageInfoDac
        Inherits DacBase

        ''' <summary>
        ''' Looks up one message definition (title, text, icon and buttons) by MessageID, using the
        ''' ExecSelect overload that takes no caller connection or transaction, with a timeout
        ''' argument of 0.
        ''' </summary>
        Public Function GetMessageInfo(ByVal messageID As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@MessageID", messageID)
            Return ExecSelect("SELECT MessageID, Title, Message, Icon, Buttons FROM M_FwkMessageInfo WHERE MessageID = @MessageID", pc, Function() NewDataSet("M_FwkMessageInfo"), 0)
        End Function

    End Class

End Namespace
