Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' Each method creates a new KaiseiSplashDac and passes it the whole UserContext together with
''' DataVersion. Any per-user or per-JimushoID scoping therefore happens inside the DAC.
''' </summary>
Public Class FwkKaiseiSplashLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' The DAC's Boolean is returned unchanged. SetNotDisplaySplash takes the same UserContext and
    ''' DataVersion pair.
    ''' </summary>
    Public Function IsDisplaySplash(ByVal UserContext As UserContextData, ByVal DataVersion As Integer) As Boolean
        Dim d As KaiseiSplashDac
        d = New KaiseiSplashDac
        Return d.IsDisplaySplash(UserContext, DataVersion)
    End Function

    Public Sub SetNotDisplaySplash(ByVal UserContext As UserContextData, ByVal DataVersion As Integer)
        Dim d As KaiseiSplashDac
        d = New KaiseiSplashDac
        d.SetNotDisplaySplash(UserContext, DataVersion)
    End Sub
    ''' <summary>
    ''' Returns the DAC's DataSet for the given DataVersion without changing it.
    ''' </summary>
    Public Function GetSplashInfo(ByVal UserContext As UserContextData, ByVal DataVersion As Integer) As DataSet
        Dim d As KaiseiSplashDac
        d = New KaiseiSplashDac
        Return d.GetSplashInfo(UserContext, DataVersion)
    End Function

End Class   'CLASS END
