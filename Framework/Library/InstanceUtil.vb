Imports System.IO
Imports System.Reflection

Namespace Library

    ''' <summary>
    ''' アセンブリ名とクラス名からインスタンスを生成する
    ''' </summary>
    Public Class InstanceUtil

        Public Enum PathType
            BusinessLogic
        End Enum

        ''' <summary>
        ''' プログラムのフォルダのアセンブリ assemblyFile からクラス className を生成する。無ければ Nothing
        ''' </summary>
        Public Shared Function CreateInstance(ByVal assemblyFile As String, ByVal className As String) As Object
            Dim asm As Assembly = LoadAssembly(assemblyFile)
            If asm Is Nothing Then
                Return Nothing
            End If
            ' Matches on the simple type name without its namespace and takes the first
            ' non-abstract type in GetTypes order. Activator.CreateInstance needs a public
            ' parameterless constructor and throws if there is none.
            For Each t As Type In asm.GetTypes()
                If t.Name = className AndAlso Not t.IsAbstract Then
                    Return Activator.CreateInstance(t)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' CreateInstance と同じ。throwOnError が True なら見つからないとき例外
        ''' </summary>
        ''' <remarks>システム/サブシステムのアセンブリはどちらもプログラムのフォルダに置かれる</remarks>
        Public Shared Function CreateInstance2(ByVal assemblyFile As String, ByVal className As String, ByVal pathType As PathType, ByVal isSystem As Boolean, ByVal throwOnError As Boolean) As Object
            ' A Nothing result from CreateInstance is returned as it is, unless throwOnError is
            ' True. In that case it becomes a Pap05InvalidOperationException naming the class and
            ' the file.
            Dim instance As Object = CreateInstance(assemblyFile, className)
            If instance Is Nothing AndAlso throwOnError Then
                Throw New Pap05InvalidOperationException("クラス " & className & " (" & assemblyFile & ") を生成できません。")
            End If
            Return instance
        End Function

        ''' <summary>
        ''' 読み込み済みの同名アセンブリ、無ければプログラムのフォルダのファイルを読む
        ''' </summary>
        Private Shared Function LoadAssembly(ByVal assemblyFile As String) As Assembly
            Dim name As String = Path.GetFileNameWithoutExtension(assemblyFile)
            ' An assembly that is already loaded wins if its simple name matches, compared
            ' ignoring case, so "Foo.dll" matches a loaded Foo. The file is read only when no such
            ' assembly is loaded.
            For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If String.Equals(asm.GetName().Name, name, StringComparison.OrdinalIgnoreCase) Then
                    Return asm
                End If
            Next
            ' Only the file name part of assemblyFile is kept, so any directory in it is ignored
            ' and the application base directory is searched. A missing file gives Nothing rather
            ' than an exception.
            Dim filePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileName(assemblyFile))
            If Not File.Exists(filePath) Then
                Return Nothing
            End If
            Return Assembly.LoadFrom(filePath)
        End Function

    End Class

End Namespace
