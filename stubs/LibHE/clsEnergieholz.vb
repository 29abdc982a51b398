' Stand-in for the outside energy-wood component (clsGlobal.GetEnergieholzKomponente, found by
' its method GetEnergieholzVolumen in strLibHEEnergieholzDLL).
' Whole-tree volume over bark (stem, top and branches, Efm mR) from the merchantable stem volume
' (Vfm) by a diameter-dependent volume expansion factor of the usual declining form
' BEF = 1 + a * exp(-b * d), which tends to 1 for thick trees; a and b for conifers and for
' broadleaves (crown share about 14 % and 31 % at 30 cm). A tree without merchantable wood is
' taken as a whole-tree form factor of 0.5 times the cylinder of its diameter and height.
Public Class clsEnergieholz

    Private Const sngFormzahlBaum As Single = 0.5F

    ''' <summary>Whole-tree volume (m³) for the species group EinheitID (see modGruppe), diameter
    ''' Bhd (cm), height Hoehe (m) and merchantable volume VolVfm (m³); 0 for a diameter of 0.</summary>
    Public Function GetEnergieholzVolumen(ByVal EinheitID As Short, ByVal Bhd As Single, _
                                          ByVal Hoehe As Single, ByVal VolVfm As Single) As Single
        Dim sngA As Single = If(IstLaubholz(EinheitID), 0.9F, 0.55F)
        Dim sngB As Single = If(IstLaubholz(EinheitID), 0.035F, 0.045F)
        If Bhd <= 0 Then Return 0
        If VolVfm <= 0 Then Return CSng(Bhd * Bhd * Math.PI / 40000 * Math.Max(Hoehe, 0.0F) * sngFormzahlBaum)
        Return CSng(VolVfm * (1 + sngA * Math.Exp(-sngB * Bhd)))
    End Function

End Class
