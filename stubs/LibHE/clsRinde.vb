' Stand-in for the outside bark component (loaded by clsGlobal as libRinde from
' strLibHESchaftDLL, by its method DuOhneRinde_cm).
' Bark is taken off with a linear double-bark-thickness function of the diameter over bark,
' 2r [mm] = a0 + a1 * d [cm], the usual form of bark-deduction functions; a0 and a1 per bark type
' (species-group code, see modGruppe) are set so that the bark share of the volume is about
' 6 % (Buche), 9-10 % (Fichte, Tanne) and 15-20 % (Kiefer, Lärche, Douglasie, Eiche).
Public Class clsRinde

    Private Shared ReadOnly sngA0_mm() As Single = {4.0F, 4.0F, 6.0F, 8.0F, 6.0F, 3.0F, 6.0F, 4.0F}
    Private Shared ReadOnly sngA1_mmprocm() As Single = {0.35F, 0.4F, 0.6F, 0.6F, 0.7F, 0.2F, 0.8F, 0.4F}

    ''' <summary>
    ''' Diameter without bark (cm) for the diameter over bark DmR_cm of bark type RindeTyp. The
    ''' tree and measuring heights are taken as the callers pass them; the function depends on the
    ''' diameter alone. 0 for a diameter of 0 or less.
    ''' </summary>
    Public Function DuOhneRinde_cm(ByVal RindeTyp As Integer, ByVal BaumHoehe_m As Single, _
                                   ByVal MessHoehe_m As Single, ByVal DmR_cm As Single) As Single
        Dim i As Integer = GruppenIndex(RindeTyp)
        If DmR_cm <= 0 Then Return 0
        Return Math.Max(0.0F, DmR_cm - (sngA0_mm(i) + sngA1_mmprocm(i) * DmR_cm) * 0.1F)
    End Function

End Class
