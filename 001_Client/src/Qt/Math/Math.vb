Namespace Qt.Math
    Public Class Math
        Public Shared Function ChinaRound(ByVal value As Double, ByVal decimals As Integer) As Double
            ' Negative values are shifted first, for example by 0.05 when decimals is 1.
            If value < 0 Then
                Return System.Math.Round(value + 5 / (10 ^ (decimals + 1)), decimals, MidpointRounding.AwayFromZero) '如果想四舍六入五成双，可以改MidpointRounding成ToEven
            Else
                Return System.Math.Round(value, decimals, MidpointRounding.AwayFromZero)
            End If
        End Function

        Public Shared Function Percentage(ByVal values As Integer, ByVal maxvalues As Integer) As Integer
            ' One-third gives 33.3, which is stored as 33. Zero maxvalues throws
            ' OverflowException.
            Return Math.ChinaRound(values / maxvalues * 100, 1)
        End Function
    End Class
End Namespace
