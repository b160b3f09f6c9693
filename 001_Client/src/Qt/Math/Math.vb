Namespace Qt.Math
    Public Class Math
        Public Shared Function ChinaRound(ByVal value As Double, ByVal decimals As Integer) As Double
            ' Both signs round half away from zero, so -1.25 gives -1.3 and -1.26 gives -1.3.
            Return System.Math.Round(value, decimals, MidpointRounding.AwayFromZero) '如果想四舍六入五成双，可以改MidpointRounding成ToEven
        End Function

        Public Shared Function Percentage(ByVal values As Integer, ByVal maxvalues As Integer) As Integer
            ' Rounded half away from zero to a whole percent: one-third gives 33 and five of
            ' eight 63. Zero maxvalues throws OverflowException.
            Return Math.ChinaRound(values / maxvalues * 100, 0)
        End Function
    End Class
End Namespace
