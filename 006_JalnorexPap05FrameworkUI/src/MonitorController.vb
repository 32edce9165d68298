''' <summary>
''' モニタ
''' </summary>
Public Class MonitorController

    ''' <summary>コントロールに最も近いモニタ</summary>
    Public Shared Function GetNearestMonitor(ByVal target As Control) As Screen
        ' Screen.FromControl picks the screen holding the largest part of the control.
        Return Screen.FromControl(target)
    End Function

End Class
