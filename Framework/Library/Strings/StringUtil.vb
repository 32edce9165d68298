Imports System.Text

Namespace Library.Strings

    ''' <summary>
    ''' MidB2 の結果
    ''' </summary>
    Public Class MidB2Result
        ''' <summary>切り出した文字列</summary>
        Public Value As String
        ''' <summary>次の開始バイト位置 (1 始まり)。末尾まで切り出したときは -1</summary>
        Public NextByte As Integer
    End Class

    ''' <summary>
    ''' 文字列操作
    ''' </summary>
    Public Module StringUtil

        ''' <summary>
        ''' Shift-JIS で startByte バイト目 (1 始まり) から最大 byteLength バイトを切り出す。
        ''' 2 バイト文字は分割せず、収まらなければ次回に回す。
        ''' </summary>
        Public Function MidB2(ByVal value As String, ByVal startByte As Integer, ByVal byteLength As Integer) As MidB2Result
            Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
            Dim result As New MidB2Result
            Dim sb As New StringBuilder
            ' pos counts the Shift-JIS bytes of every character passed so far, and used counts the
            ' bytes of the characters already taken.
            Dim pos As Integer = 0
            Dim used As Integer = 0
            For Each c As Char In If(value, String.Empty)
                Dim size As Integer = enc.GetByteCount(c.ToString())
                ' A character is taken only if it starts at or after startByte. If startByte falls
                ' inside a double-byte character, that character is skipped.
                If pos + 1 >= startByte Then
                    If used + size > byteLength Then
                        ' Leaving here keeps pos at the start of the character that did not fit,
                        ' so NextByte points at that character.
                        Exit For
                    End If
                    sb.Append(c)
                    used += size
                End If
                pos += size
            Next
            result.Value = sb.ToString()
            ' Example: "aあb" is 4 bytes. With startByte 2 and byteLength 2, the loop takes "あ",
            ' stops before "b" with pos 3, and gives NextByte 4.
            If pos >= enc.GetByteCount(If(value, String.Empty)) Then
                result.NextByte = -1
            Else
                result.NextByte = pos + 1
            End If
            Return result
        End Function

        ''' <summary>
        ''' 文字列を最大 length 文字ずつ count 個に分ける。足りない分は空文字、あふれた分は捨てる。
        ''' </summary>
        Public Function StringDivide(ByVal value As String, ByVal count As Integer, ByVal length As Integer) As String()
            ' A count of 0 gives an empty array. For example, "abcdefghij" with count 3 and length
            ' 4 gives "abcd", "efgh", "ij"; with count 2, "ij" is dropped.
            Dim result(count - 1) As String
            For i As Integer = 0 To count - 1
                Dim start As Integer = i * length
                If value Is Nothing OrElse start >= value.Length Then
                    result(i) = String.Empty
                Else
                    result(i) = value.Substring(start, Math.Min(length, value.Length - start))
                End If
            Next
            Return result
        End Function

    End Module

End Namespace
