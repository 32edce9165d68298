Namespace Library

    ''' <summary>
    ''' Decimal の範囲チェックと切り捨て
    ''' </summary>
    Public Class DecimalUtil

        Public Enum checkInfo
            SUCCESS
            OVERFLOW
            UNDERFLOW
        End Enum

        ''' <summary>
        ''' value が maxValue 以下、minValue 以上かを調べる
        ''' </summary>
        Public Shared Function CheckDecimal(ByVal value As Decimal, ByVal maxValue As Decimal, ByVal minValue As Decimal) As checkInfo
            ' OVERFLOW is tested first. So if minValue exceeds maxValue, a value above maxValue
            ' reports OVERFLOW rather than UNDERFLOW.
            If value > maxValue Then
                Return checkInfo.OVERFLOW
            End If
            If value < minValue Then
                Return checkInfo.UNDERFLOW
            End If
            Return checkInfo.SUCCESS
        End Function

        ''' <summary>
        ''' 書式 digit (例 "#,##0.00") の小数桁で切り捨て、maxValue / minValue の範囲に収める
        ''' </summary>
        Public Shared Function CutDecimal(ByVal value As Decimal, ByVal maxValue As Decimal, ByVal minValue As Decimal, ByVal digit As String) As Decimal
            Dim scale As Integer = 0
            If digit IsNot Nothing AndAlso digit.IndexOf(".") >= 0 Then
                ' scale is the number of characters after the first ".", so "#,##0.00" gives 2. A
                ' Nothing digit, or one with no ".", gives 0, which means whole numbers.
                scale = digit.Length - digit.IndexOf(".") - 1
            End If
            Dim factor As Decimal = CDec(Math.Pow(10, scale))
            ' Truncate cuts toward zero: with factor 100, 12.349 becomes 12.34 and -12.349 becomes
            ' -12.34. Clamping to minValue..maxValue happens after the cut.
            value = Decimal.Truncate(value * factor) / factor
            Return Math.Min(maxValue, Math.Max(minValue, value))
        End Function

    End Class

End Namespace
