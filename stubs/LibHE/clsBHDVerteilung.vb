' Stand-in for the outside diameter-distribution component (clsGlobal.GetBHDVerteilkomponente,
' found by its method SetBHDVerteilung in strLibHEBhdVerteilDLL).
' Stem counts per 1-cm diameter class from a normal distribution around the mean diameter; the
' class d holds the diameters from d to d + 1 cm (recorded rounded down, as the callipers read).
' The standard deviation is mBHD * (0.05 + 0.05 * k) for curve number k (1 to 9; 0 or less counts
' as 3, i.e. 20 % of the mean), the classes run to 2.5 standard deviations either side and the
' counts are the class shares of 1000 stems, rounded. The normal distribution function uses the
' error-function approximation 7.1.26 of Abramowitz and Stegun (Handbook of Mathematical
' Functions, 1964).
Public Class clsBHDVerteilung

    Private Const intStammzahl As Integer = 1000
    Private marlBhd As New ArrayList
    Private marlAnzahl As New ArrayList

    ''' <summary>Sets the distribution for the mean diameter mBHD (cm) and curve number KurvenNr;
    ''' the species Ba is taken as the callers pass it. No classes for a mean of 0 or less.</summary>
    Public Sub SetBHDVerteilung(ByVal Ba As Short, ByVal mBHD As Single, ByVal KurvenNr As Integer)
        Dim k, d, n As Integer, sngS As Single
        marlBhd = New ArrayList
        marlAnzahl = New ArrayList
        If mBHD <= 0 Then Exit Sub
        k = If(KurvenNr < 1, 3, Math.Min(KurvenNr, 9))
        sngS = mBHD * (0.05F + 0.05F * k)
        For d = CInt(Math.Max(1, Math.Floor(mBHD - 2.5 * sngS))) To CInt(Math.Floor(mBHD + 2.5 * sngS))
            n = CInt(intStammzahl * (Phi((d + 1 - mBHD) / sngS) - Phi((d - mBHD) / sngS)))
            If n > 0 Then
                marlBhd.Add(CSng(d))
                marlAnzahl.Add(n)
            End If
        Next
    End Sub

    ''' <summary>Class diameters (cm), 0-based, ascending.</summary>
    Public Function GetBHDArray() As Single()
        Return CType(marlBhd.ToArray(GetType(Single)), Single())
    End Function

    ''' <summary>Stem counts of the classes, index-aligned with GetBHDArray.</summary>
    Public Function GetAnzahlArray() As Integer()
        Return CType(marlAnzahl.ToArray(GetType(Integer)), Integer())
    End Function

    ''' <summary>The class diameters as a list of Single.</summary>
    Public Function GetBHDArrayList() As ArrayList
        Return CType(marlBhd.Clone(), ArrayList)
    End Function

    ''' <summary>The stem counts as a list of Integer.</summary>
    Public Function GetAnzahlArrayList() As ArrayList
        Return CType(marlAnzahl.Clone(), ArrayList)
    End Function

    ' Standard normal distribution function.
    Private Shared Function Phi(ByVal z As Double) As Double
        Dim x As Double = Math.Abs(z) / Math.Sqrt(2)
        Dim t As Double = 1 / (1 + 0.3275911 * x)
        Dim dblErf As Double = 1 - t * (0.254829592 + t * (-0.284496736 + t * (1.421413741 + t * (-1.453152027 + t * 1.061405429)))) * Math.Exp(-x * x)
        Return 0.5 * (1 + Math.Sign(z) * dblErf)
    End Function

End Class
