Imports Microsoft.Win32

Namespace Library

    ''' <summary>
    ''' 製品のレジストリキー (HKEY_LOCAL_MACHINE\SOFTWARE\Jalnorex\Pap05) の設定値を読む
    ''' </summary>
    Public Class RegUtil

        Public Const ProductKey As String = "SOFTWARE\Jalnorex\Pap05"

        ''' <summary>
        ''' サブキー subKey の値 name を返す。無ければ Nothing
        ''' </summary>
        Public Shared Function GetSettingString(ByVal name As String, ByVal subKey As String) As String
            ' Any registry value type is turned into text with ToString; a missing key or value
            ' gives Nothing.
            Dim value As Object = GetSetting(name, subKey)
            If value Is Nothing Then
                Return Nothing
            End If
            Return value.ToString()
        End Function

        ''' <summary>
        ''' サブキー subKey の値 name を整数で返す。無ければ 0
        ''' </summary>
        Public Shared Function GetSettingInteger(ByVal name As String, ByVal subKey As String) As Integer
            Dim value As Object = GetSetting(name, subKey)
            ' A missing value and a non-numeric value both give 0, so a stored 0 cannot be told
            ' apart from no value.
            If value Is Nothing OrElse Not IsNumeric(value) Then
                Return 0
            End If
            Return CInt(value)
        End Function

        Private Shared Function GetSetting(ByVal name As String, ByVal subKey As String) As Object
            Dim path As String = ProductKey
            ' A Nothing or empty subKey reads values directly under ProductKey. Otherwise, for
            ' example, subKey "Setting" reads ProductKey\Setting.
            If Not String.IsNullOrEmpty(subKey) Then
                path &= "\" & subKey
            End If
            ' OpenSubKey opens the key read-only and returns Nothing for a missing key. GetValue
            ' returns Nothing for a missing value, and Using closes the key afterwards.
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(path)
                If key Is Nothing Then
                    Return Nothing
                End If
                Return key.GetValue(name)
            End Using
        End Function

    End Class

End Namespace
