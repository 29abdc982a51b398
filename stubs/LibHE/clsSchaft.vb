' Stand-in for the outside stem-taper component (loaded by clsGlobal as libSchaft from
' strLibHESchaftDLL, by its method SetSchaft). SetSchaft sets one tree; the Get* calls that
' follow answer for that tree. Heights in m, diameters in cm, volumes in m³.
' Taper curve: Ormerod's bole model (D. W. Ormerod 1973, "A simple bole model", Forestry
' Chronicle 49), d(h) = D * ((H - h) / (H - hm))^p, through the diameter D at the measuring
' height hm and the tree height H. The exponent p is set so that the curve has the form
' quotient q0.3 = d(0.3 * H) / d(1.3) (Schiffel): p = ln q / ln(0.7 * H / (H - 1.3)); q is the
' centre of the stand's form class (FormStufeID), else of the species' Formigkeit, else a default
' per taper group (Schaftform, see modGruppe). Form factors come out at about 0.33 to 0.52.
' Volumes: Vfm = merchantable wood over bark from the ground to the diameter limit, by numeric
' integration (midpoint rule, 0.1 m steps); Efm = the harvested part from the stump (1 % of the
' tree height) up, measured in sections of at most 2 m by Huber's formula with the middle
' diameters rounded down to whole cm, with bark (mR) or without bark (oR, through clsRinde).
Public Class clsSchaft

    Private Shared ReadOnly sngQ03Standard() As Single = {0.78F, 0.8F, 0.76F, 0.74F, 0.78F, 0.8F, 0.76F, 0.76F}
    Private Const sngSektionMax_m As Single = 2.0F
    Private Const sngSchritt_m As Single = 0.1F

    Private ReadOnly mRinde As New clsRinde
    Private mblnGesetzt As Boolean
    Private msngD As Single
    Private msngHm As Single
    Private msngH As Single
    Private msngP As Single

    ''' <summary>
    ''' Sets the tree: diameter Bhd (cm) at MessHoehe (m, 1.3 when 0 or less) and height Hoehe (m).
    ''' ret is 0, or -1 when Bhd is 0 or less or the tree is not taller than the measuring height
    ''' (then every query answers 0).
    ''' </summary>
    Public Sub SetSchaft(ByVal Schaftform As Integer, ByVal Bhd As Single, ByVal MessHoehe As Single, _
                         ByVal Hoehe As Single, ByVal Formigkeit As Integer, ByVal FormStufeID As Short, _
                         ByRef ret As Integer)
        Dim sngQ, sngHq As Single
        If MessHoehe <= 0 Then MessHoehe = 1.3F
        mblnGesetzt = Bhd > 0 And Hoehe > MessHoehe
        ret = If(mblnGesetzt, 0, -1)
        If Not mblnGesetzt Then Exit Sub
        sngQ = clsFormstufe.Stufenmitte(FormStufeID)
        If sngQ = 0 Then sngQ = clsFormstufe.Stufenmitte(Formigkeit)
        If sngQ = 0 Then sngQ = sngQ03Standard(GruppenIndex(Schaftform))
        msngD = Bhd
        msngHm = MessHoehe
        msngH = Hoehe
        ' q0.3 is met at the tree's own height from 15 m up; lower trees keep the exponent of a
        ' 15 m tree (below about 4.3 m the height 0.3 * H lies under 1.3 m).
        sngHq = Math.Max(Hoehe, 15.0F)
        msngP = CSng(Math.Log(sngQ) / Math.Log(0.7 * sngHq / (sngHq - 1.3)))
    End Sub

    ''' <summary>Diameter over bark (cm) at height h (m); 0 at and above the tree top.</summary>
    Public Function GetSchaftDx(ByVal h As Single) As Single
        If Not mblnGesetzt OrElse h >= msngH Then Return 0
        Return CSng(msngD * ((msngH - Math.Max(h, 0.0F)) / (msngH - msngHm)) ^ msngP)
    End Function

    ''' <summary>Height (m) at which the diameter over bark is d (cm): 0 when d is not below the
    ''' diameter at the ground, the tree height when d is 0 or less.</summary>
    Public Function GetSchaftHx(ByVal d As Single) As Single
        If Not mblnGesetzt Then Return 0
        If d <= 0 Then Return msngH
        If d >= GetSchaftDx(0) Then Return 0
        Return CSng(msngH - (msngH - msngHm) * (d / msngD) ^ (1 / msngP))
    End Function

    ''' <summary>Height (m) at which the diameter without bark of bark type RindeTyp is d (cm),
    ''' found by bisection; limits as in the form over bark.</summary>
    Public Function GetSchaftHx(ByVal RindeTyp As Integer, ByVal d As Single) As Single
        Dim hU, hO, hM As Single, i As Integer
        If Not mblnGesetzt Then Return 0
        If d <= 0 Then Return msngH
        If d >= DxOhneRinde(RindeTyp, 0) Then Return 0
        hO = msngH
        For i = 1 To 40
            hM = (hU + hO) / 2
            If DxOhneRinde(RindeTyp, hM) > d Then hU = hM Else hO = hM
        Next
        Return (hU + hO) / 2
    End Function

    ''' <summary>Vfm: volume over bark from the ground up to the diameter limit dgrenze (cm).</summary>
    Public Function GetSchaftVolSekVfm(ByVal dgrenze As Single) As Single
        Return Volumen(False, 0, GetSchaftHx(dgrenze), 0, False, False)
    End Function

    ''' <summary>Efm mR: sections over bark from the stump up to the diameter limit dgrenze.</summary>
    Public Function GetSchaftVolSekEfmmR(ByVal dgrenze As Single) As Single
        Return Volumen(False, 0, GetSchaftHx(dgrenze), msngH * 0.01F, True, True)
    End Function

    ''' <summary>Efm oR: as Efm mR with the section diameters without bark; the limit dgrenze stays
    ''' a diameter over bark.</summary>
    Public Function GetSchaftVolSekEfmoR(ByVal RindeTyp As Integer, ByVal dgrenze As Single) As Single
        Return Volumen(True, RindeTyp, GetSchaftHx(dgrenze), msngH * 0.01F, True, True)
    End Function

    ''' <summary>Volume over bark between the heights hUnten and hOben (m); 0 when hOben is not
    ''' above hUnten. Sektion: sections of at most 2 m (else numeric integration); Waldrundung:
    ''' section diameters rounded down to whole cm.</summary>
    Public Function GetSchaftVolSekTeilEfmmR(ByVal hOben As Single, ByVal hUnten As Single, _
                                             ByVal Sektion As Boolean, ByVal Waldrundung As Boolean) As Single
        Return Volumen(False, 0, hOben, hUnten, Sektion, Waldrundung)
    End Function

    ''' <summary>As GetSchaftVolSekTeilEfmmR, without bark of bark type RindeTyp.</summary>
    Public Function GetSchaftVolSekTeilEfmoR(ByVal RindeTyp As Integer, ByVal hOben As Single, ByVal hUnten As Single, _
                                             ByVal Sektion As Boolean, ByVal Waldrundung As Boolean) As Single
        Return Volumen(True, RindeTyp, hOben, hUnten, Sektion, Waldrundung)
    End Function

    ''' <summary>Cylinder volume (m³) of length L_m (m) and middle diameter Dm_cm (cm).</summary>
    Public Function GetSchaftVolumen(ByVal L_m As Single, ByVal Dm_cm As Single) As Single
        Return CSng(Dm_cm * Dm_cm * Math.PI / 40000 * L_m)
    End Function

    ''' <summary>
    ''' Zahl: form quotient q0.3 of the tree set last; Typ: its form class (clsFormstufe). Both are
    ''' -1 when no tree is set. Formigkeit is taken as the callers pass it.
    ''' </summary>
    Public Sub Formigkeitszahl(ByVal Formigkeit As Integer, ByRef Typ As Integer, ByRef Zahl As Single)
        Dim sngD13 As Single = GetSchaftDx(1.3F)
        Typ = -1
        Zahl = -1
        If sngD13 <= 0 Then Exit Sub
        Zahl = GetSchaftDx(0.3F * msngH) / sngD13
        Typ = New clsFormstufe().GetFormstufe(Zahl)
    End Sub

    Private Function DxOhneRinde(ByVal RindeTyp As Integer, ByVal h As Single) As Single
        Return mRinde.DuOhneRinde_cm(RindeTyp, msngH, h, GetSchaftDx(h))
    End Function

    ' Sums middle-diameter cylinders between hUnten and hOben (clipped to the stem).
    Private Function Volumen(ByVal OhneRinde As Boolean, ByVal RindeTyp As Integer, ByVal hOben As Single, _
                             ByVal hUnten As Single, ByVal Sektion As Boolean, ByVal Waldrundung As Boolean) As Single
        Dim n, i As Integer, sngL, sngHm, sngD As Single, dblV As Double
        If Not mblnGesetzt Then Return 0
        hUnten = Math.Max(hUnten, 0.0F)
        hOben = Math.Min(hOben, msngH)
        If hOben <= hUnten Then Return 0
        n = CInt(Math.Ceiling((hOben - hUnten) / If(Sektion, sngSektionMax_m, sngSchritt_m)))
        sngL = (hOben - hUnten) / n
        For i = 0 To n - 1
            sngHm = hUnten + (i + 0.5F) * sngL
            sngD = If(OhneRinde, DxOhneRinde(RindeTyp, sngHm), GetSchaftDx(sngHm))
            If Sektion And Waldrundung Then sngD = CSng(Math.Floor(sngD))
            dblV += GetSchaftVolumen(sngL, sngD)
        Next
        Return CSng(dblV)
    End Function

End Class
