' Rules of the database scripts (001_EPA/db) that jobs rest on, checked through the data layer on fresh databases.
Public Class SchemaTests

    <Fact>
    Public Sub YesNoColumn_NullWrittenReadsAsNo()
        TestDb.Frisch()
        Dim result As New clsKosten.clsResultatKostZeitDetail(True)
        result.TeilarbeitID = 1
        result.KostenartID = 1
        result.Kosten_EUR = 10
        ' InsertM6ResKosten writes a False SeilSorteKlasse as DBNull; GetM6ResKosten selects SorteKlasse = False.
        clsDbEPA.InsertM6ResKosten(result)

        Dim dtKosten As DataTable = clsDbEPA.GetM6ResKosten()
        Assert.Equal(1, dtKosten.Rows.Count)
        Assert.Equal(10.0F, CSng(dtKosten.Rows(0)("SummevonKosten_EUR")))
    End Sub

    <Fact>
    Public Sub UnitConversion_EndsForEverySpeciesGroup()
        TestDb.Frisch()
        ' Pairs without a row are derived from the Efm m.R. -> t atro row of the group, which each group needs.
        For shtGruppe As Short = 0 To 2
            Dim sngTatro As Single = clsDbEPA.FnGetUmrechFaktor(6, 4, shtGruppe, 1, 0, 0)
            Assert.True(sngTatro > 0)
            Assert.Equal(sngTatro * 100 / 85, clsDbEPA.FnGetUmrechFaktor(6, 5, shtGruppe, 1, 50, 15), 4)
        Next
        Assert.Equal(1 / 1.43F, clsDbEPA.FnGetUmrechFaktor(2, 1, 1, 1, 0, 0), 4)
    End Sub

    <Fact>
    Public Sub DiameterDistribution_EveryWidthAtBothEndsOfTheRange()
        TestDb.Frisch()
        For shtKurve As Short = 1 To 2
            For shtBreite As Short = 1 To 5
                For Each shtBHD As Short In {7S, 80S}
                    Dim shtNr, shtVon, shtBis As Short, strVonBis As String = Nothing
                    clsDbEPA.GetDataBhdVerteilung(shtKurve, shtBreite, shtBHD, shtNr, shtVon, shtBis, strVonBis)
                    Assert.Equal(CShort(2 * shtBreite - 1), shtNr)
                    Assert.True(shtVon < shtBHD And shtBHD < shtBis)
                    Assert.Equal(shtVon & " - " & shtBis, strVonBis)
                Next
            Next
        Next
    End Sub

End Class
