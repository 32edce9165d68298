Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' ログイン
''' </summary>
Public Class FwkLoginLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' DacBase が使うデータベースサーバー、データベース名、ログイン、タイムアウトを設定する
    ''' </summary>
    Public Sub SetCloudServerConfiguration(ByVal usercontext As UserContextData,
                                           ByVal dbServer As String,
                                           ByVal pap05DbName As String,
                                           ByVal pap05LogDbName As String,
                                           ByVal nmDbName As String,
                                           ByVal nmLogDbName As String,
                                           ByVal shareDbName As String,
                                           ByVal dbUserID As String,
                                           ByVal dbPassword As String,
                                           ByVal timeout As Integer)
        DacBase.DBServer = dbServer
        DacBase.Pap05DBName = pap05DbName
        DacBase.Pap05LogDBName = pap05LogDbName
        DacBase.NMDBName = nmDbName
        DacBase.NMLogDBName = nmLogDbName
        DacBase.ShareDBName = shareDbName
        DacBase.DBUserID = dbUserID
        DacBase.DBPassword = dbPassword
        DacBase.CommandTimeout = timeout
    End Sub

End Class
