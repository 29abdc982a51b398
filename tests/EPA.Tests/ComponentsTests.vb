Imports System.Data.Common

''' <summary>
''' The M2 model-tree steps as the program runs them, through the calculation components that
''' clsGlobal loads from LibHE.dll (stem taper, bark, height curve, diameter distribution,
''' energy wood).
''' </summary>
Public Class ComponentsTests

    ' Fresh databases, the species settings and the merchantable-wood limit, as formVork and
    ' clsSerieEPA set them before the models run.
    Private Shared Sub Starten()
        TestDb.Frisch()
        clsGlobal.DeleteBAHashtables()
        clsDbEPA.ReadDef1BaZuordnung()
        clsGlobal.sngDerbholzgrenze_cmmR = clsDbEPA.GetDerbholzGrenzeStandard()
        ' without the components the models end in a message box, which would block the run
        Assert.NotNull(clsGlobal.libSchaft)
        Assert.NotNull(clsGlobal.GetBHDVerteilkomponente())
    End Sub

    Private Shared Function Kollektiv(ByVal shtBa As Short) As clsGlobal.stcBaKollektiv
        Dim myBaKoll As New clsGlobal.stcBaKollektiv
        myBaKoll.Ba = shtBa
        myBaKoll.Kollektiv = 1
        myBaKoll.BhdRundung = 2
        myBaKoll.BHDMessHoehe = 1.3F
        myBaKoll.FormStufeID = 3
        Return myBaKoll
    End Function

    ' One model tree per {diameter cm, height m}.
    Private Shared Function Baeume(ByVal shtBa As Short, ParamArray arrBaum()() As Single) As ArrayList
        Dim arlModell As New ArrayList
        For Each arrWerte As Single() In arrBaum
            Dim myBaum As New clsGlobal.ModellBaum
            myBaum.Ba = shtBa
            myBaum.Anzahl = 1
            myBaum.Bhd = arrWerte(0)
            myBaum.Hoehe = arrWerte(1)
            arlModell.Add(myBaum)
        Next
        Return arlModell
    End Function

    Private Shared Function Baum(ByVal arlModell As ArrayList, ByVal i As Integer) As clsGlobal.ModellBaum
        Return CType(arlModell(i), clsGlobal.ModellBaum)
    End Function

    <Fact>
    Public Sub Volumen_GrowsWithDiameterAndHeight()
        Starten()
        Dim arlModell As ArrayList = Baeume(1, {20, 25}, {30, 25}, {40, 25}, {30, 20}, {30, 30})
        modM2.Volumen(Kollektiv(1), arlModell)

        Assert.True(Baum(arlModell, 0).VolVfm < Baum(arlModell, 1).VolVfm)
        Assert.True(Baum(arlModell, 1).VolVfm < Baum(arlModell, 2).VolVfm)
        Assert.True(Baum(arlModell, 3).VolVfm < Baum(arlModell, 1).VolVfm)
        Assert.True(Baum(arlModell, 1).VolVfm < Baum(arlModell, 4).VolVfm)
        ' 30 cm and 25 m: the merchantable form factor of a spruce lies about 0.4 to 0.5
        Assert.InRange(Baum(arlModell, 1).VolVfm / (0.3 * 0.3 * Math.PI / 4 * 25), 0.38, 0.5)
        For i As Integer = 0 To arlModell.Count - 1
            Dim myBaum As clsGlobal.ModellBaum = Baum(arlModell, i)
            ' harvested volume lies below the standing volume, and without bark below that
            Assert.InRange(myBaum.VolEfmmR, myBaum.VolVfm * 0.85F, myBaum.VolVfm)
            Assert.InRange(myBaum.VolEfmoR, myBaum.VolEfmmR * 0.8F, myBaum.VolEfmmR)
            Assert.InRange(myBaum.D7, myBaum.Bhd * 0.6F, myBaum.Bhd)
            Assert.InRange(myBaum.Formigkeitszahl, 0.76F, 0.8F)
        Next
    End Sub

    <Fact>
    Public Sub HoehenBerechnen_CurveThroughMeasuredOrGivenHeights()
        Starten()
        Dim myHieb As New clsGlobal.stcHieb
        myHieb.HiebID = 1
        ' HoehenArtID 1: the unit curve hung into the measured heights of the group (below its harvest and species-collective)
        For Each strSql As String In {"INSERT INTO M1HiebID (IDHieb) VALUES (1)", "INSERT INTO M2BaInfo (IDHieb, IDBa) VALUES (1, 1)",
                                      "INSERT INTO M2BaKollInfo (IDHieb, IDBa, IDKollektiv) VALUES (1, 1, 1)"}
            ChainHieb.Sql(strSql)
        Next
        For Each arrPaar As Single() In {New Single() {18, 21}, New Single() {26, 25}, New Single() {34, 28}}
            ChainHieb.Sql("INSERT INTO M2Hoehe (IDHieb, IDBa, IDKollektiv, IDBHD, BHD_cmmR, Hoehe_m) VALUES (1, 1, 1, ?, ?, ?)",
                          CShort(arrPaar(0)), CShort(arrPaar(0)), arrPaar(1))
        Next
        Dim myBaKoll As clsGlobal.stcBaKollektiv = Kollektiv(1)
        myBaKoll.HoehenArtID = 1
        Dim arlModell As ArrayList = Baeume(1, {18, 0}, {26, 0}, {34, 0})
        modM2.HoehenBerechnen(myHieb, myBaKoll, arlModell)
        Assert.Equal(Math.Sqrt((18 * 18 + 26 * 26 + 34 * 34) / 3), myBaKoll.Dg, 3)
        Assert.InRange(Baum(arlModell, 0).Hoehe, 20, 22)
        Assert.InRange(Baum(arlModell, 1).Hoehe, 24, 26)
        Assert.InRange(Baum(arlModell, 2).Hoehe, 27, 29)

        ' HoehenArtID 3: the given mean height at the group's Dg, lower below it and higher above
        myBaKoll.HoehenArtID = 3
        myBaKoll.MittHoehe = 26
        arlModell = Baeume(1, {20, 0}, {30, 0}, {40, 0})
        modM2.HoehenBerechnen(myHieb, myBaKoll, arlModell)
        Assert.Equal(Math.Sqrt(2900 / 3), myBaKoll.Dg, 3)
        Assert.True(Baum(arlModell, 0).Hoehe < Baum(arlModell, 1).Hoehe)
        Assert.InRange(Baum(arlModell, 1).Hoehe, 24, 26)
        Assert.True(Baum(arlModell, 2).Hoehe > 26)

        ' HoehenArtID 2: height class I gives taller trees than class IV
        myBaKoll.HoehenArtID = 2
        Dim sngHoehe(1) As Single
        For Each shtStufe As Short In {1S, 4S}
            myBaKoll.HoehenStufeID = shtStufe
            arlModell = Baeume(1, {30, 0})
            modM2.HoehenBerechnen(myHieb, myBaKoll, arlModell)
            sngHoehe(If(shtStufe = 1, 0, 1)) = Baum(arlModell, 0).Hoehe
        Next
        Assert.True(sngHoehe(0) > sngHoehe(1) + 5)
    End Sub

    <Fact>
    Public Sub Standardverteilung_SpreadsTheStemsAroundTheMeanByCurveWidth()
        Starten()
        Dim intKlassen(1) As Integer
        For Each shtKurve As Short In {1S, 5S}
            Dim myBaKoll As clsGlobal.stcBaKollektiv = Kollektiv(1)
            myBaKoll.MittlBHD = 30
            myBaKoll.KurvenNr = shtKurve
            Dim arlModell As New ArrayList, intStueck As Integer = 0
            modM2.Standardverteilung(myBaKoll, arlModell, intStueck)
            Dim dblSumme As Double = 0
            For i As Integer = 0 To arlModell.Count - 1
                dblSumme += Baum(arlModell, i).Bhd * Baum(arlModell, i).Anzahl
            Next
            ' 1000 stems with diameters rounded down to whole cm: the mean lies half a cm below
            Assert.InRange(intStueck, 970, 1010)
            Assert.Equal(29.5, dblSumme / intStueck, 0)
            intKlassen(If(shtKurve = 1, 0, 1)) = arlModell.Count
        Next
        Assert.True(intKlassen(1) > 2 * intKlassen(0))
    End Sub

    <Fact>
    Public Sub EHVolumen_WholeTreeAboveStemVolume_MoreCrownInBroadleaves()
        Starten()
        Dim sngAnteil(1) As Single
        For Each shtBa As Short In {1S, 6S}
            Dim myBaKoll As clsGlobal.stcBaKollektiv = Kollektiv(shtBa)
            myBaKoll.MittlBHD = 30
            Dim arlModell As ArrayList = Baeume(shtBa, {30, 25})
            modM2.Volumen(myBaKoll, arlModell)
            modM2.EHVolumen(myBaKoll, arlModell)
            sngAnteil(If(shtBa = 1, 0, 1)) = Baum(arlModell, 0).VolBaumEfmmR / Baum(arlModell, 0).VolVfm
        Next
        Assert.InRange(sngAnteil(0), 1.05F, 1.3F)
        Assert.True(sngAnteil(1) > sngAnteil(0))
    End Sub

End Class
