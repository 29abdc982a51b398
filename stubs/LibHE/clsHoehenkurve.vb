' Stand-in for the outside height-curve component (clsGlobal.GetHoehenkurvenKomponente, found by
' its method EinhaengepunktEHK in strLibHEHoehenkurvenDLL). Diameters in cm, heights in m.
' - Unit height curve (Einheitshöhenkurve) of Sloboda, Gaffrey and Matsumura (1993, Allg. Forst-
'   und Jagdzeitung 164), h = 1.3 + (hg - 1.3) * exp(k0 * (1 - dg / d)) * exp(k1 * (1 / dg - 1 / d)),
'   through the mean-basal-area tree (dg, hg); k0, k1 for conifers and broadleaves (species-group
'   code of the curve, see modGruppe). EinhaengepunktEHK fits hg to measured pairs by least
'   squares, with dg their quadratic mean diameter.
' - Individual curve: Michailoff's function (1943) h = 1.3 + a * exp(-b / d), fitted to measured
'   pairs by linear regression of ln(h - 1.3) on 1 / d.
' - Height classes (Höhenstufen) 1 to 4 of a species group: stand curves hg(dg) of Michailoff's
'   form with b = 12 cm and the asymptote a = A * (1 - 0.12 * (class - 1)), A per group
'   (class 1 = tallest).
Public Class clsHoehenkurve

    Private Shared ReadOnly sngHoeheMax() As Single = {44.0F, 42.0F, 36.0F, 38.0F, 46.0F, 40.0F, 36.0F, 34.0F}
    Private Const intAnzahlStufen As Integer = 4
    Private Const sngStufenB As Single = 12.0F

    Private mintArt As Integer
    Private msngDg, msngHg, msngK0, msngK1, msngA, msngB As Single

    ''' <summary>Anchor point (dg, hg) of the unit curve of group BaHk from the measured heights
    ''' hoehen (m) and diameters bhd (cm), both 0-based and index-aligned; pairs with a diameter
    ''' of 0 or a height up to 1.3 m are left out. dg and hg are 0 when no pair is left.</summary>
    Public Sub EinhaengepunktEHK(ByVal BaHk As Short, ByVal hoehen() As Single, ByVal bhd() As Integer, _
                                 ByRef dg As Single, ByRef hg As Single)
        Dim arlPaare As List(Of Single()) = Messpaare(hoehen, bhd)
        Dim p() As Single, dblSumD2, dblSumGH, dblSumGG, dblG As Double
        dg = 0
        hg = 0
        If arlPaare.Count = 0 Then Exit Sub
        For Each p In arlPaare
            dblSumD2 += p(0) * p(0)
        Next
        dg = CSng(Math.Sqrt(dblSumD2 / arlPaare.Count))
        ' With hg - 1.3 = 1 the curve gives each pair's factor g, and hg - 1.3 = sum(g * (h - 1.3)) / sum(g²).
        SetEinheitsHoehenkurve(BaHk, dg, 2.3F)
        For Each p In arlPaare
            dblG = GetHoehe_m(CInt(p(0))) - 1.3
            dblSumGH += dblG * (p(1) - 1.3)
            dblSumGG += dblG * dblG
        Next
        hg = CSng(1.3 + dblSumGH / dblSumGG)
        SetEinheitsHoehenkurve(BaHk, dg, hg)
    End Sub

    ''' <summary>Sets the unit curve of group BaHk through (dg, hg); no curve (heights 0) when dg is
    ''' 0 or less or hg not above 1.3 m.</summary>
    Public Sub SetEinheitsHoehenkurve(ByVal BaHk As Short, ByVal dg As Single, ByVal hg As Single)
        mintArt = If(dg > 0 And hg > 1.3, 1, 0)
        msngDg = dg
        msngHg = hg
        msngK0 = If(IstLaubholz(BaHk), 0.25F, 0.2F)
        msngK1 = If(IstLaubholz(BaHk), 6.0F, 5.5F)
    End Sub

    ''' <summary>Fits the individual curve to the pairs (as in EinhaengepunktEHK). True when at
    ''' least two diameters give a rising curve; otherwise only a is fitted, with b = 12 cm
    ''' (False), or there is no curve when no pair is usable (False).</summary>
    Public Function SetIndividuelleHK(ByVal hoehen() As Single, ByVal bhd() As Integer) As Boolean
        Dim arlPaare As List(Of Single()) = Messpaare(hoehen, bhd)
        Dim p() As Single, n As Integer = arlPaare.Count, x, y, dblSx, dblSy, dblSxx, dblSxy, dblNenner As Double
        mintArt = 0
        If n = 0 Then Return False
        For Each p In arlPaare
            x = 1 / p(0)
            y = Math.Log(p(1) - 1.3)
            dblSx += x
            dblSy += y
            dblSxx += x * x
            dblSxy += x * y
        Next
        mintArt = 2
        dblNenner = n * dblSxx - dblSx * dblSx
        If dblNenner > 0 Then msngB = CSng(-(n * dblSxy - dblSx * dblSy) / dblNenner)
        If dblNenner > 0 And msngB > 0 Then
            msngA = CSng(Math.Exp((dblSy + msngB * dblSx) / n))
            Return True
        End If
        msngB = sngStufenB
        msngA = CSng(Math.Exp((dblSy + msngB * dblSx) / n))
        Return False
    End Function

    ''' <summary>Height (m) of diameter bhd (cm) on the curve set last; 0 without a curve or for a
    ''' diameter of 0 or less.</summary>
    Public Function GetHoehe_m(ByVal bhd As Integer) As Single
        If bhd <= 0 Then Return 0
        Select Case mintArt
            Case 1
                Return CSng(1.3 + (msngHg - 1.3) * Math.Exp(msngK0 * (1 - msngDg / bhd)) * Math.Exp(msngK1 * (1 / msngDg - 1 / bhd)))
            Case 2
                Return CSng(1.3 + msngA * Math.Exp(-msngB / bhd))
        End Select
        Return 0
    End Function

    ''' <summary>hg (m) of height class StufeID (1 to 4) of group Hoehenstufe at dg (cm); 0 for
    ''' another class or a dg of 0 or less.</summary>
    Public Function GetHg_m(ByVal Hoehenstufe As Integer, ByVal dg As Single, ByVal StufeID As Integer) As Single
        If StufeID < 1 Or StufeID > intAnzahlStufen Or dg <= 0 Then Return 0
        Return CSng(1.3 + sngHoeheMax(GruppenIndex(Hoehenstufe)) * (1 - 0.12 * (StufeID - 1)) * Math.Exp(-sngStufenB / dg))
    End Function

    ''' <summary>Height class (1 to 4) of group Hoehenstufe whose hg at dg is nearest to hg; 0 (none)
    ''' for a dg of 0 or less or an hg not above 1.3 m.</summary>
    Public Function GetHoehenStufe(ByVal Hoehenstufe As Integer, ByVal dg As Single, ByVal hg As Single) As Short
        Dim k, intBeste As Integer
        If dg <= 0 Or hg <= 1.3 Then Return 0
        intBeste = 1
        For k = 2 To intAnzahlStufen
            If Math.Abs(hg - GetHg_m(Hoehenstufe, dg, k)) < Math.Abs(hg - GetHg_m(Hoehenstufe, dg, intBeste)) Then intBeste = k
        Next
        Return CShort(intBeste)
    End Function

    ' The usable pairs {diameter, height}: diameter above 0 and height above 1.3 m.
    Private Shared Function Messpaare(ByVal hoehen() As Single, ByVal bhd() As Integer) As List(Of Single())
        Dim arlPaare As New List(Of Single()), i As Integer
        If hoehen Is Nothing Or bhd Is Nothing Then Return arlPaare
        For i = 0 To Math.Min(hoehen.Length, bhd.Length) - 1
            If bhd(i) > 0 And hoehen(i) > 1.3 Then arlPaare.Add(New Single() {bhd(i), hoehen(i)})
        Next
        Return arlPaare
    End Function

End Class
