' Maps each gateway type to a business-logic class and calls one of its public methods by
' reflection. Invoke and GetInstance both load the class-info table into a shared field when it is
' still empty, strip a trailing "GW" from the runtime type name, pick an entry for the caller's
' subsystem version, and create an instance from its assembly file. Invoke builds a new instance
' on every call, while ReuseInvoke keeps the first instance in m_inst until Dispose clears it.
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.BusinessLogic

Public Class ServiceGatewayBase
    Implements IDisposable

#Region "IDisposable Support"

    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' Shared by all gateway subclasses and filled on the first Invoke or GetInstance with that
    ''' caller's context; the code here only loads it while it is Nothing.
    ''' </summary>
    Protected Shared m_ClassInfoDatas As ClassInfoData()

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' A second Dispose skips the release step; only the ReuseInvoke instance is dropped,
        ' because Invoke keeps no instance.
        If Not Me.disposedValue Then
            If disposing Then
                Me.m_inst = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Sub New()
    End Sub

    Protected Function Invoke(ByVal userContext As UserContextData, ByVal methodName As String, ByVal ParamArray params() As Object) As Object
        If m_ClassInfoDatas Is Nothing Then
            Dim logic As New FwkClassInfoLogic()
            Dim retData = logic.GetClassInfoAboutBusinessLogic(userContext)
            If retData.Code <> 0 Then
                Throw New Pap05Exception("クラス情報が取得できません。(" & retData.Code.ToString() & ":" & retData.Message & ")")
            End If
            m_ClassInfoDatas = retData.ClassInfoDatas
        End If

        Dim className As String = Me.GetType.Name
        ' Example: FwkSaibanLogicGW becomes FwkSaibanLogic, while a type without the suffix is
        ' looked up under its full name.
        If className.EndsWith("GW") Then
            className = className.Substring(0, className.Length - 2)
        End If

        Dim classInfoData As ClassInfoData = Nothing
        For Each data As ClassInfoData In m_ClassInfoDatas
            ' Keeps the last entry in array order whose version is at or below the caller's, not
            ' necessarily the highest one: entries with versions 3 then 2 and a context version of
            ' 4 yield the version-2 entry.
            If data.ClassName = className AndAlso data.SubSystemVersion <= userContext.SubSystemVersion Then
                classInfoData = data
            End If
        Next
        If classInfoData Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス情報が見つかりませんでした。クラス名 : " & className & " / 年度 : " & userContext.SubSystemVersion.ToString)
        End If

        Dim instance = InstanceUtil.CreateInstance2(classInfoData.AssemblyFile, classInfoData.ClassName, InstanceUtil.PathType.BusinessLogic, classInfoData.IsSystem, False)
        If instance Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス名 : " & className & " が見つかりませんでした。")
        End If

        ' GetMethod by name alone finds public methods only, and an overloaded name makes it throw
        ' AmbiguousMatchException instead of returning Nothing.
        Dim mi As Reflection.MethodInfo = instance.GetType().GetMethod(methodName)
        If mi Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス """ & instance.GetType.FullName & """ にメソッド """ & methodName & """ が見つかりませんでした。")
        End If

        ' Dim param(params.Length) declares params.Length + 1 slots: with two caller arguments,
        ' param has three, with userContext at index 0 and the arguments at 1 and 2.
        Dim param(params.Length) As Object
        param(0) = userContext
        Array.Copy(params, 0, param, 1, params.Length)

        ' Exceptions raised inside the logic method arrive wrapped in TargetInvocationException;
        ' the calling gateway casts the returned Object.
        Return mi.Invoke(instance, param)
    End Function

    Private m_inst As Object = Nothing

    Protected Function ReuseInvoke(ByVal userContext As UserContextData, ByVal methodName As String, ByVal ParamArray params() As Object) As Object
        ' The instance is created once per gateway object with the first call's context, and later
        ' calls with a different SubSystemVersion still use it.
        If m_inst Is Nothing Then
            m_inst = GetInstance(userContext)
        End If

        Dim mi As Reflection.MethodInfo = m_inst.GetType().GetMethod(methodName)
        If mi Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス """ & m_inst.GetType.FullName & """ にメソッド """ & methodName & """ が見つかりませんでした。")
        End If

        ' Uses the same argument layout as Invoke: userContext first, then the caller's arguments
        ' in their order.
        Dim args As New ArrayList
        args.Add(userContext)
        args.AddRange(params)

        Return mi.Invoke(m_inst, args.ToArray)
    End Function

    ''' <summary>
    ''' Repeats Invoke's lookup but returns the instance without calling anything, so ReuseInvoke
    ''' can cache it.
    ''' </summary>
    Private Function GetInstance(ByVal userContext As UserContextData) As Object
        If m_ClassInfoDatas Is Nothing Then
            Dim logic As New FwkClassInfoLogic()
            Dim retData = logic.GetClassInfoAboutBusinessLogic(userContext)
            If retData.Code <> 0 Then
                Throw New Pap05Exception("クラス情報が取得できません。(" & retData.Code.ToString() & ":" & retData.Message & ")")
            End If
            m_ClassInfoDatas = retData.ClassInfoDatas
        End If

        Dim className As String = Me.GetType.Name
        If className.EndsWith("GW") Then
            className = className.Substring(0, className.Length - 2)
        End If

        Dim classInfoData As ClassInfoData = Nothing
        For Each data As ClassInfoData In m_ClassInfoDatas
            If data.ClassName = className AndAlso data.SubSystemVersion <= userContext.SubSystemVersion Then
                classInfoData = data
            End If
        Next
        If classInfoData Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス情報が見つかりませんでした。クラス名 : " & className & " / 年度 : " & userContext.SubSystemVersion.ToString)
        End If

        Dim instance = InstanceUtil.CreateInstance2(classInfoData.AssemblyFile, classInfoData.ClassName, InstanceUtil.PathType.BusinessLogic, classInfoData.IsSystem, False)
        If instance Is Nothing Then
            Throw New Pap05InvalidOperationException("クラス名 : " & className & " が見つかりませんでした。")
        End If

        Return instance
    End Function

End Class
