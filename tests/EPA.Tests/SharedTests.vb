''' <summary>
''' Checks shared calculation helpers and small classes: diameter rounding, the top diameter from
''' species coefficients, the crown share read from the NVD data block, the lots of a work step,
''' error lists and rope-crane tariffs. Tests that read the database first call TestDb.Frisch. The
''' others set Shared fields of clsGlobal directly, and the crown test clears its species hashtable
''' in Finally so that later tests do not see its entry. All of these tests depend on Shared state,
''' so they rely on running one at a time.
''' </summary>
Public Class SharedTests

    <Fact>
    Public Sub WaldRundung_DropsBegunCentimetresOnlyForSortsSoldByDiameter()
        TestDb.Frisch()
        Dim ret As Integer
        ' The stem set here, 40.6 cm at 1.3 m for species 1 with height 30, matches the model tree
        ' b, which is the stem FnGetDu works on.
        clsGlobal.libSchaft.SetSchaft(1, 40.6F, 1.3F, 30.0F, 3, 3S, ret)
        Dim b As New clsGlobal.ModellBaum
        b.Ba = 1 : b.Hoehe = 30 : b.HoeheAkt = 1.3F
        ' the diameter at breast height as the lot check of modM4 sees it
        Assert.Equal(40.0F, modM4.FnGetDu(True, True, 0, b, 1))
        ' Only the last argument changes between the two calls. One call cuts 40.6 down to 40, the
        ' other keeps 40.6.
        Assert.Equal(40.6F, modM4.FnGetDu(True, True, 0, b, 5), 3)
        ' 23.99999 rounds up to 24 instead of being cut to 23. With True, a negative diameter
        ' gives 0 and never a negative value.
        Assert.Equal(24.0F, clsGlobal.FnWaldRundung(False, 23.99999F, 2))
        Assert.Equal(0.0F, clsGlobal.FnWaldRundung(True, -1.0F, 0))
    End Sub

    <Fact>
    Public Sub AzopfDu_FromSpeciesCoefficients_NotBelowDerbholzgrenze()
        ' FnGetAzopfDu compares against this Shared limit. The array only covers indices 0 to 2,
        ' so species 5 lies past its end and still gets 7 instead of an error.
        clsGlobal.sngDerbholzgrenze_cmmR = 7
        Dim arrKoeff(2) As clsGlobal.stcKoeffAzopf
        arrKoeff(2).a = 4 : arrKoeff(2).b = 0.2F : arrKoeff(2).c = 0.001F
        ' 4 + 0.2 * 40 + 0.001 * 1600 = 13.6
        Assert.Equal(14S, clsGlobal.FnGetAzopfDu(2, 40, arrKoeff))
        ' 4 + 0.2 * 10 + 0.1 = 6.1 lies below the limit
        Assert.Equal(7S, clsGlobal.FnGetAzopfDu(2, 10, arrKoeff))
        ' species 5 has no coefficients
        Assert.Equal(7S, clsGlobal.FnGetAzopfDu(5, 40, arrKoeff))
    End Sub

    <Fact>
    Public Sub AzopfCoefficients_SpeciesNumberingWithGap_AllRead()
        TestDb.Frisch()
        ' Removing species 5 leaves a gap in IdBa, and index 9 must still be filled after it with
        ' a = 7.
        ChainHieb.Sql("DELETE FROM DefM3KoeffAzopf WHERE IdBa = 5")
        Dim arrKoeff() As clsGlobal.stcKoeffAzopf = Nothing
        ChainHieb.OhneMsgBox(Sub() clsDbEPA.ReadDefM3KoeffAzopf(arrKoeff))
        Assert.Equal(7.0F, arrKoeff(9).a)
    End Sub

    <Fact>
    Public Sub KroneAnteilNV_ReadsTableByGroupTopAndBhd()
        Dim nvd(,,) As Single = clsGlobal.FnGetDatablockNVD()
        Try
            ' Species 12 is mapped to group 2. Species 11 has no entry and is read as group 1.
            clsGlobal.ghtBANVDerbholz(CShort(12)) = CShort(2)
            ' group 1, Azopf 11-12 cm, BHD 25-35 cm: 5 % of 1 Vfm in a crown of 0.2
            Assert.Equal(0.25F, clsGlobal.FnFaktorKroneAnteilNV(nvd, 12, 30, 11, 1, 0.2F), 4)
            ' group 2 (NVDerbholz 2): 6.5 %
            Assert.Equal(0.325F, clsGlobal.FnFaktorKroneAnteilNV(nvd, 12, 30, 12, 1, 0.2F), 4)
            ' the share never exceeds the crown, and no crown has no share
            Assert.Equal(1.0F, clsGlobal.FnFaktorKroneAnteilNV(nvd, 30, 15, 12, 2, 0.1F))
            Assert.Equal(0.0F, clsGlobal.FnFaktorKroneAnteilNV(nvd, 12, 30, 11, 1, 0))
        Finally
            ' Runs even when an assert fails, so the species mapping does not leak into later
            ' tests.
            clsGlobal.DeleteBAHashtables()
        End Try
    End Sub

    <Fact>
    Public Sub Teilarbeit_LotsReadAgain_StayOnceAndInOrder()
        TestDb.Frisch()
        ChainHieb.Sql("INSERT INTO M1HiebID (IDHieb) VALUES (7)")
        ChainHieb.Sql("INSERT INTO M6Teilarbeit (IDHieb, IDTeilarbeit) VALUES (7, 2)")
        ' The lots are inserted in the order 3 then 1. The expected result {1, 3} shows they are
        ' read back sorted by lot number.
        For Each shtLos As Short In New Short() {3, 1}
            ChainHieb.Sql("INSERT INTO M6TeilarbeitLos (IDHieb, IDTeilarbeit, IDBa, IDKollektiv, IDLosNr) VALUES (7, 2, 6, 1, ?)", shtLos)
        Next
        Dim oTeilarbeit As New clsTeilarbeit
        oTeilarbeit.ID = 2
        ' the plausibility check and the cost run both read the lots of the same step
        clsDbEPA.ReadM6TeilarbeitLos(7, oTeilarbeit)
        ' The second read must replace the entries instead of adding them again, or the list would
        ' hold four lots.
        clsDbEPA.ReadM6TeilarbeitLos(7, oTeilarbeit)
        Dim arlLose As New ArrayList
        For Each entry As DictionaryEntry In oTeilarbeit.GetLosListe
            arlLose.Add(CType(entry.Value, clsTeilarbeit.TeilarbeitLos).LosNrID)
        Next
        Assert.Equal(New Object() {1S, 3S}, arlLose.ToArray())
    End Sub

    <Fact>
    Public Sub Teilarbeit_UnknownLimitType_IsAnErrorOfTheStep()
        Dim oTeilarbeit As New clsTeilarbeit
        oTeilarbeit.BegrenzungArtID = 2
        ' Type 2 passes. Type 4 fails, and the check also records an error on the step itself.
        Assert.True(oTeilarbeit.CheckBegrenzungsartOk)
        oTeilarbeit.BegrenzungArtID = 4
        Assert.False(oTeilarbeit.CheckBegrenzungsartOk)
        Assert.True(oTeilarbeit.FehlerVorhanden)
    End Sub

    <Fact>
    Public Sub HEError_KeepsListsAndLastTextsUntilCleared()
        Dim oFehler As IHEErrorList = New clsHEError
        oFehler.FehlerHinzufügen("F1")
        oFehler.FehlerHinzufügen("F2")
        oFehler.HinweisHinzufügen("H1")
        Assert.Equal(2, oFehler.GetFehlerliste.Count)
        Assert.Equal("F2", oFehler.GetTextLetzterFehler)
        Assert.True(oFehler.HinweisVorhanden)
        ' Clearing removes the errors and the last error text but keeps the hint, and
        ' GetTextLetzterHinweis still returns H1.
        oFehler.LoescheFehlerliste()
        Assert.False(oFehler.FehlerVorhanden)
        Assert.Equal(String.Empty, oFehler.GetTextLetzterFehler)
        Assert.Equal("H1", oFehler.GetTextLetzterHinweis)
    End Sub

    <Fact>
    Public Sub TarifWV_TotalsComeBackFromTheByValCall()
        Dim oTeilarbeit As New clsTeilarbeit
        oTeilarbeit.EinsatzartID = 1
        Dim oKosten As New clsKosten.SeilTarifWV(oTeilarbeit)
        oKosten.GeldFaktorArbeiter_CtMin = 50
        oKosten.Zeitgrad_pz = 100
        oKosten.Gruppengroesse = 2
        oKosten.LohnNebenKosten_pz = 20
        Dim result As New clsKosten.clsResultatKostZeitDetail(True)
        result.TabellenZeit_MinpFmRm = 20
        result.KostenartID = enuKostenart.Arbeit
        ' 20 min/Efm * 30 Efm = 10 h at 30 EUR/h = 300 EUR, plus 20 % overheads
        clsTarifSeil.TarifWV(True, 1, 30, oKosten, result)
        Assert.Equal(360.0F, oKosten.KostenLohn, 2)
        Assert.Equal(5.0F, oKosten.ZeitGesamt, 2)
    End Sub

    <Fact>
    Public Sub SeilTarif_ZuschlagB_CountedOnceAndBySpeciesAndBark()
        Dim oKosten As New clsKosten.SeilTarifKSV(New clsTeilarbeit)
        ' The repeated (11, True) entry is counted once, so Anzahl is 2. True and False keep
        ' separate values, 8 and 5, and species 12, which has no entry, gives 0.
        oKosten.ZuschlagB.Hinzufügen(11, True, 1, 8)
        oKosten.ZuschlagB.Hinzufügen(11, False, 1, 5)
        oKosten.ZuschlagB.Hinzufügen(11, True, 1, 8)
        Assert.Equal(2, oKosten.ZuschlagB.Anzahl)
        Assert.Equal(8.0F, oKosten.ZuschlagB.GetZuschlagB_entrindet(11))
        Assert.Equal(5.0F, oKosten.ZuschlagB.GetZuschlagB_unentrindet(11))
        Assert.Equal(0.0F, oKosten.ZuschlagB.GetZuschlagB_unentrindet(12))
    End Sub

    <Fact>
    Public Sub CheckSeillinie_TakesMissingMoneyFactorsFromWageTariff()
        Dim oTeilarbeit As New clsTeilarbeit
        oTeilarbeit.TeilarbeitArtID = eTeilarbeitArt.Seilkran
        oTeilarbeit.EinsatzartID = 1
        Dim oSeil As New clsKosten.SeilTarifMGV(oTeilarbeit)
        oSeil.LohnNebenKosten_pz = 20
        Dim htLohnTarif As New Hashtable
        htLohnTarif.Add(CShort(21), 45.0F)
        htLohnTarif.Add(CShort(22), 40.0F)
        htLohnTarif.Add(CShort(30), 60.0F)
        ' no tariff and no Zeitgrad before the work: errors; factors from the table (tariff > 10)
        Assert.False(oSeil.CheckSeillinie(htLohnTarif, False))
        Assert.Equal(45.0F, oSeil.GeldFaktorArbeiter_CtMin)
        Assert.Equal(60.0F, oSeil.GeldFaktorMotorsaege_CtMin)
        Assert.True(oTeilarbeit.GetHinweisliste.Contains(" Garantielohn = 0 "))
        ' after the work the Zeitgrad is not needed
        oTeilarbeit.TarifIDSeil = 30
        Assert.True(oSeil.CheckSeillinie(htLohnTarif, True))
    End Sub

End Class
