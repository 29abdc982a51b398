Imports System.Linq
Imports System.Reflection

' Rules of the database scripts (001_EPA/db) that jobs rest on, checked through the data layer on fresh databases.
Public Class SchemaTests

    <Fact>
    Public Sub YesNoColumn_NullWrittenReadsAsNo()
        TestDb.Frisch()
        Dim result As New clsKosten.clsResultatKostZeitDetail(True)
        result.TeilarbeitID = 1
        result.KostenartID = enuKostenart.Arbeit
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
        Assert.Equal(1 / 1.43F, clsDbEPA.FnGetUmrechFaktor(EnumBasisEinheit.Raummeter, EnumBasisEinheit.ForstmeterOR, 1, 1, 0, 0), 4)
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

    <Fact>
    Public Sub HarvestDeletedInFormVork_ItsRowsGoAlong()
        ChainHieb.Speichern()
        ChainHieb.Sql("INSERT INTO M4EnergieHolzNutzung (IDHieb, IDBaGr, DerbholzNutz_pz) VALUES (1, 1, 50)")
        ChainHieb.Sql("INSERT INTO M6ESTStuecksaetze (IDHieb, IDTeilarbeit, KostenartID) VALUES (1, 1, 1)")
        Using frm As New formVork
            frm.Text = "Vorkalkulation"
            ChainHieb.OhneMsgBox(Sub()
                                     frm.Show()
                                     frm.ucbHiebID.Value = ChainHieb.HiebID
                                     GetType(formVork).GetMethod("ucbHiebID_AfterCloseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm.ucbHiebID, EventArgs.Empty})
                                     frm.btnworkVork.PerformClick()
                                     frm.btnDeltbpgVorkInfo.PerformClick()
                                 End Sub)
        End Using
        ' the form deletes the harvest row (and its model trees) only: the database takes the rest along,
        ' so a new harvest that gets its ID starts empty
        For Each strTabelle As String In {"M1HiebID", "M2BaInfo", "M2BaKollInfo", "M2BHD", "M2Hoehe", "M3GueteBHD", "M3GueteStamm", "M3GueteIL",
                                          "M4EnergieHolzNutzung", "M4Los", "M5Holzpreise", "M5KLPreise", "M5ZuAbschlag", "M6Teilarbeit",
                                          "M6TeilarbeitLos", "M6ESTStuecksaetze"}
            Assert.True(CInt(ChainHieb.Wert("SELECT COUNT(*) FROM " & strTabelle & " WHERE IDHieb = 1")) = 0, strTabelle)
        Next
    End Sub

    <Fact>
    Public Sub DefaultProcedure_StepsTimedAsTheirKindAndUnitAsk()
        ChainHieb.Speichern()
        ' the harvest's work steps are those of the default procedure, for all its lots
        Dim strSpalten As String = String.Join(", ", ChainHieb.Zeilen("SELECT * FROM M6Teilarbeit")(0).Table.Columns.Cast(Of DataColumn)().Skip(1).Select(Function(c) c.ColumnName))
        ChainHieb.Sql("DELETE FROM M6Teilarbeit")
        ChainHieb.Sql("INSERT INTO M6Teilarbeit (IDHieb, " & strSpalten & ") SELECT 1, " & strSpalten & " FROM Vor6Teilarbeit WHERE IDHerkunft = 1 AND IDVerfahren = 1")
        ChainHieb.Sql("INSERT INTO M6TeilarbeitLos SELECT 1, t.IDTeilarbeit, l.IDBa, l.IDKollektiv, l.IDLosNr FROM M6Teilarbeit t, M4Los l")
        ChainHieb.RechnenMitPlausi()
        ' felling by the worker minutes of time tariff 1 (24 per Efm above 0.7 Efm a tree), forwarding by the
        ' machine output of time tariff 2 (12 Efm an hour above 0.5 Efm) at 100 EUR an hour
        Dim dblVol As Double = CDbl(ChainHieb.Wert("SELECT SUM(Volumen_EfmoR) FROM M6ResKosten WHERE IDTeilarbeit = 1 AND KostenartID = 1", True))
        Assert.Equal(dblVol * 24 / 60, CDbl(ChainHieb.Wert("SELECT SUM(KostenZeit_h) FROM M6ResKosten WHERE IDTeilarbeit = 1 AND KostenartID = 1", True)), 1)
        Assert.Equal(dblVol / 12 * 100, CDbl(ChainHieb.Wert("SELECT SUM(Kosten_EUR) FROM M6ResKosten WHERE IDTeilarbeit = 2", True)), 0)
        Assert.Equal(0, ChainHieb.Zeilen("SELECT * FROM M6ResKosten WHERE Kosten_EUR < 0 OR KostenZeit_h < 0", True).Count)
    End Sub

End Class
