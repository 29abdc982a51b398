' Computes piece-rate and time-based cost rows for a Teilarbeit and writes each row through
' clsDbEPA.InsertM6ResKosten. BerechneStuecklohn loads the step's mass totals and walks the rows
' of lots, species and sorts (or energy wood, or per-species lists in Nachkalkulation). For each
' row it fills one shared result object and hands it to KalkulationStueck, which derives the row's
' share factor and emits wage and material rows, using KostenBerechnung to scale tariff values by
' the unit's quantity. KalkulationZeit does the same for time-based costs, from minutes per unit
' and hourly rates. Because the result object is passed ByRef and reused, fields left by one
' insert carry into the next, so the order of assignments before each insert matters.
' InitStueckmasse clears the M6Stueckmasse work table, reads the step's lots and then rebuilds
' that table.
Partial Public Class clsM6

    ''' <summary>
    ''' Expects result to already hold the row's volumes and species; locMasse is the step's total
    ''' mass used as denominator of the share factor, locStueckzahl the piece count used in
    ''' Vorkalkulation, locZufakt a multiplier on every minutes-per-unit value. Up to four rows may
    ''' be inserted: wage, tools, chainsaw (manual) or one machine rental row (motor-manual).
    ''' </summary>
    Private Sub KalkulationZeit(ByVal oKosten As clsKosten.Zeit, ByRef result As clsKosten.clsResultatKostZeitDetail, _
                    ByVal locMasse As Single, ByVal locAnzahl As Single, ByVal locStueckzahl As Single, ByVal locZufakt As Single)
        'Macht die Kalkulation nur für Zeitbezogenen Lohn und Zeitbezogene Sachkosten
        Dim locFaktor, locFaktorUmrech, locEinsatzdauer, locMPFrm, locLeistung As Single
        Dim shtbaumartID As Short
        Dim locZufktGeneral As Single

        shtbaumartID = oKosten.Teilarbeit.BaumartID

        Try

            With result

                'MPFrm
                If oKosten.Teilarbeit.TeilarbeitArtID < 110 Then
                    ' Work types below 110 are measured in EfmoR, the others in energy wood SrmmR;
                    ' locMPFrm is both the base quantity for volume units and the numerator of the
                    ' share factor below.
                    locMPFrm = .TAVolumen_EfmoR
                Else
                    locMPFrm = .TAVolumenEnergieholz_SrmmR
                End If
                '-----------------------------------

                'nach Los nur Summe ausgeben. locVolumenlosAnzahl
                If oKosten.EinheitID = 5 Then
                    ' With unit 5 the row is written as one summed entry, not per lot: LosID -1
                    ' and a fixed sort and name replace whatever the caller set.
                    .LosID = -1
                    .HKSSorteID = 4
                    .HKSSorteName = "NV-Derbholz"
                    .SortimentName = "X-Holz"
                    .HKSKlasseName = String.Empty
                    .HKSKlasseID = 0
                End If

                ' The species name is looked up from result.BaumartID, while the NbLb code and the
                ' conversion lookups below use the Teilarbeit's BaumartID.
                .BaumartName = clsDbEPA.FnGetBaumartName(result.BaumartID, clsDbEPA.strSprache)
                .HolzartNbLbID = clsDbEPA.FnGetNbLbCode(shtbaumartID)


                'Berechnung Zeit
                'Anzahl muss bei Vorkal generel mal Anteil von Durchschnitt der Baumart (nicht von der Mehrbaum) bereicjnet werden um prozentual umverteilt zu werden

                If locMasse > 0 Then
                    ' Share of this row in the total mass, e.g. 30 of 120 gives 0.25; with no
                    ' total mass the full value (1) is used.
                    locFaktor = locMPFrm / locMasse
                Else
                    locFaktor = 1
                End If

                ' In Vorkalkulation the count is the piece total times the share (200 × 0.25 =
                ' 50), except unit 5 where the passed count stays; in Nachkalkulation the entered
                ' count is scaled only when it is positive, otherwise the passed value is kept.
                If Vorkalkulation Then
                    If oKosten.EinheitID <> 5 Then
                        locAnzahl = locStueckzahl * locFaktor 'baumartDurchschnitt
                    End If
                Else
                    If oKosten.Anzahl > 0 Then
                        locAnzahl = oKosten.Anzahl * locFaktor
                    End If
                End If

                ' Manual work: worker minutes set VorgabeZeit, while chainsaw minutes are held in
                ' locLeistung for the separate chainsaw cost row further down.
                If oKosten.MotormanuellID = 0 Then 'manuell
                    .VorgabeZeit = oKosten.ZeitbedarfArbeiter * locZufakt
                    locLeistung = oKosten.ZeitbedarfMotorsaege * locZufakt
                Else 'motormanuell
                    ' For units 1 and 6, LeistungMaschine is output per hour and is turned into
                    ' minutes per unit: 12 per hour gives 60/12 = 5 min, times locZufakt 1.1 =
                    ' 5.5. With zero output VorgabeZeit keeps its earlier value; other units take
                    ' LeistungMaschine directly as minutes.
                    If oKosten.EinheitID = 1 Or oKosten.EinheitID = 6 Then
                        If oKosten.LeistungMaschine > 0 Then
                            .VorgabeZeit = 60 / oKosten.LeistungMaschine * locZufakt
                        End If
                    Else
                        .VorgabeZeit = oKosten.LeistungMaschine * locZufakt
                    End If
                End If

                ' Converts minutes per unit into hours by multiplying with the unit's quantity:
                ' 5.5 min × 30 Efm / 60 = 2.75 h. Case 4 only multiplies by the share factor,
                ' without /60; a unit with no case leaves the duration at 0.
                Select Case oKosten.EinheitID
                    Case 1, 2, 9 'efm ohne rinde, Masse ohne RIndene
                        locEinsatzdauer = .VorgabeZeit * locMPFrm / 60
                    Case 8 'Masse mit Rinde
                        locEinsatzdauer = .VorgabeZeit * .TAVolumen_EfmmR / 60
                    Case 6 'Xlang
                        ' Xlang units first convert the volume with the species' NbLb code and
                        ' weight via FnGetUmrechFaktor before applying the minutes.
                        locFaktorUmrech = clsDbEPA.FnGetUmrechFaktor(1, 2, ghtBANbLb(shtbaumartID), ghtBAGewicht(shtbaumartID), 0, 0)
                        locEinsatzdauer = .VorgabeZeit * locMPFrm * locFaktorUmrech / 60
                    Case 3, 5, 7
                        locEinsatzdauer = .VorgabeZeit * locAnzahl / 60
                    Case 4
                        locEinsatzdauer = .VorgabeZeit * locFaktor
                End Select


                ' locZufktGeneral keeps the gross hours before they are split per worker; it
                ' becomes KostenZeit_h and the basis of the material rows.
                locZufktGeneral = locEinsatzdauer
                ' Manual: paid hours equal the gross hours and the step duration is shared by the
                ' group (2.75 h / 2 workers = 1.375 h). Motor-manual: the machine runs the full
                ' duration and every group member is paid for it (2.75 × 2 = 5.5 h).
                If oKosten.MotormanuellID = 0 Then
                    'manuell

                    .Verdienstzeit_h = locEinsatzdauer
                    locEinsatzdauer = locEinsatzdauer / oKosten.Gruppengroesse

                Else
                    'motormanuell
                    .Verdienstzeit_h = locEinsatzdauer * oKosten.Gruppengroesse
                End If

                ' Only the first inserted row carries the volume flag; it is reset after the wage
                ' insert so later rows of the same call do not count the volume again.
                .FlagTaVolumen = True 'für Select erforderlich

                ' A wage row is written only when both paid hours and hourly wage are positive,
                ' e.g. 40 EUR/h × 2.75 h = 110 EUR earnings.
                If .Verdienstzeit_h > 0 And oKosten.Lohn_EURh > 0 Then
                    .KostenartID = enuKostenart.Arbeit          'Eigener Lohn
                    .KostenOrLohn_EURph = oKosten.Lohn_EURh
                    .Verdienst_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h

                    'Unternehmer oder Staat
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        ' EinsatzartID 1 adds Lohnnebenkosten (110 × 1.5 = 165 at 50 %); any other
                        ' Einsatzart adds the contractor surcharge (110 × 1.2 = 132 at 20 %) and
                        ' clears earnings and paid hours, since no own wage is paid.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        .Verdienst_EUR = 0
                        .Verdienstzeit_h = 0
                    End If

                    ' KostenZeit_h holds the gross hours, TADauer_h the per-worker duration
                    ' computed above.
                    .KostenZeit_h = locZufktGeneral
                    .TADauer_h = locEinsatzdauer
                    clsDbEPA.InsertM6ResKosten(result)
                    .FlagTaVolumen = False  'Default setzen
                End If


                ' The tool row uses Verdienstzeit_h as the wage block left it: when the contractor
                ' branch ran it was set to 0, so tool costs become 0 and no tool row is written.
                If oKosten.MotormanuellID = 0 Then
                    ' manuell
                    .KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                    .KostenartID = enuKostenart.Sach

                    .Kosten_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h
                    If .Kosten_EUR > 0 Then
                        .Verdienst_EUR = 0
                        .Verdienstzeit_h = 0
                        .KostenZeit_h = locZufktGeneral
                        clsDbEPA.InsertM6ResKosten(result)
                        .FlagTaVolumen = False  'Default setzen
                    End If

                    ' Chainsaw hours are recomputed from chainsaw minutes per unit with the same
                    ' unit rules as the working time above.
                    Select Case oKosten.EinheitID
                        Case 1, 2, 9 'efm/Masse ohne Rinde
                            locZufktGeneral = locLeistung * locMPFrm / 60
                        Case 8 'Masse mit Rinde
                            locZufktGeneral = locLeistung * result.TAVolumen_EfmmR / 60
                        Case 3, 5, 7
                            'Minuten
                            locZufktGeneral = locLeistung * locAnzahl / 60
                        Case 6 'Xlang
                            'Faktor hier gefährlich, nur im Fall Mehrbaum X-Lang ist tvolumen XLang - beim normalfall aber das rohholzvolumen Fm
                            locFaktorUmrech = clsDbEPA.FnGetUmrechFaktor(1, 2, ghtBANbLb(shtbaumartID), ghtBAGewicht(shtbaumartID), 0, 0)
                            locZufktGeneral = locLeistung * locMPFrm * locFaktorUmrech / 60
                        Case 4 ' Einstellung
                            'Faktor hier gefährlich, nur im Fall Mehrbaum X-Lang ist tvolumen XLang - beim normalfall aber das rohholzvolumen Fm
                            locZufktGeneral = locLeistung * locFaktor
                    End Select

                    ' VorgabeZeit is overwritten with the chainsaw minutes so the inserted row
                    ' shows the rate its costs are based on.
                    .VorgabeZeit = locLeistung
                    .KostenOrLohn_EURph = oKosten.MotorsaegeSatz_EURh
                    .KostenartID = enuKostenart.Sach
                    .Kosten_EUR = .KostenOrLohn_EURph * locZufktGeneral

                    .KostenZeit_h = locZufktGeneral

                    If .Kosten_EUR > 0 Then
                        .Verdienst_EUR = 0
                        .Verdienstzeit_h = 0
                        clsDbEPA.InsertM6ResKosten(result)
                    End If

                Else  'Motormanuell, z.B. Bagger,Browning
                    'locLohnnebenkostenproz als Kostenart 2 eintragen'
                    If oKosten.MietsatzMaschine_EURpMas > 0 Then
                        ' Machine rent is charged on the machine's duration (not multiplied by the
                        ' group), plus other costs scaled by the share factor: 80 EUR/h × 2.75 h +
                        ' 40 EUR × 0.25 = 230 EUR.
                        .KostenartID = enuKostenart.Sach
                        .KostenOrLohn_EURph = oKosten.MietsatzMaschine_EURpMas
                        .KostenZeit_h = locEinsatzdauer
                        .Kosten_EUR = oKosten.MietsatzMaschine_EURpMas * locEinsatzdauer
                        .Kosten_EUR = .Kosten_EUR + oKosten.SonstigeKosten_EUR * locFaktor
                        .Verdienst_EUR = 0
                        .Verdienstzeit_h = 0
                        clsDbEPA.InsertM6ResKosten(result)
                    End If

                End If 'output Table: ohne Zwischensumen je TA,Tarif,Kostenart,Tarif,Kostensatz,
                'Sorte,Klasse,Vol_EfmoR,Kosten/once,kostenart,&TAVolumen_EfmoR&

            End With

        Catch ex As Exception
            ' Errors are shown in a message box and swallowed; no exception reaches the caller,
            ' which carries on with whatever result already holds.
            Dim exMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf _
                    & " Meldung: " & ex.Message & vbCrLf _
                    & " Quelle:" & vbTab & ex.Source & vbCrLf _
                    & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                    & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf _
                    & "------------------------------"
            MsgBox(exMessage)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Entry point for piece-rate costs of one Teilarbeit: sets the common result fields, loads
    ''' mass totals, then calls KalkulationStueck once per row of the chosen data source. It ends
    ''' early without rows when the mass data reports a negative count or a tariff entry is missing.
    ''' </summary>
    Public Sub BerechneStuecklohn(ByRef oKosten As clsKosten.Stueck)
        Dim locMasse As Single
        Dim locMittellaenge As Single
        Dim locGrossPiece As Integer  'bei normalholz die Bezeichnungder Masse (kurz,lang)  0(=alles) , 1(kurz), 2(lang)
        ' One result object serves every row; fields not reset per row keep the previous row's
        ' value.
        Dim oResult As New clsKosten.clsResultatKostZeitDetail(True)
        Dim tmpMsgText As String
        Dim MsgBoxTitelText As String = "Menü 6 Arbeitsverfahren; Stücklohn. "

        Dim locLohnkosten, locSachkosten As Single
        Dim Stueck As clsKosten.Stueck
        Dim Masse As clsM6.clsStueckmasse

        Dim locArrayBaumart As ArrayList
        Dim locArrayBaumartDummy As ArrayList

        Dim locArrayLos As ArrayList
        Dim locArraySorteNr, locArrayKlasseNr As ArrayList
        Dim locArrayStueckzahl As ArrayList
        Dim locArrayStMittellaenge, locArrayVolumen, locArrayVolumenMm As ArrayList
        Dim locSQLFilterBaumart As String
        Dim locSQLFilterBegrenzungen As String
        Dim flagMehrBaum As Boolean
        Dim flagInsert As Boolean

        Dim strTarifName As String
        Dim shtTarifID As Short
        Dim locXlang As Integer       'bei norlmalholz muss die anzahl der Langstämme versandt werden, für die Kalkulation
        Dim locStueckG As Single

        Dim locEstNkAnzahl As Single

        Try

            Stueck = oKosten
            oResult.TeilarbeitID = Stueck.Teilarbeit.ID
            oResult.TeilarbeitArtID = Stueck.Teilarbeit.TeilarbeitArtID
            oResult.TeilarbeitName = clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)

            ' A positive entered count switches KostenBerechnung to count-based quantities instead
            ' of area-based ones.
            locEstNkAnzahl = Stueck.Anzahl

            oResult.Lohnnebenkosten_pz = Stueck.LohnNebenKosten_pz

            ' Work types 1 and 2 are described by their Kostenart text, and TarifID holds the
            ' Kostenart ID; they have no reference unit or rate.
            If Stueck.Teilarbeit.TeilarbeitArtID = 1 Or Stueck.Teilarbeit.TeilarbeitArtID = 2 Then
                oResult.TeilarbeitDefinition = clsDbEPA.GetTextKostenart(shtgSprache, Stueck.KostenartID)
                oResult.TarifID = Stueck.KostenartID
                oResult.TarifName = oResult.TeilarbeitDefinition
                oResult.BezugEinheitID = 0
                oResult.BezugText = String.Empty
                oResult.KostenOrLohn_EURph = 0
                oResult.Zeitgrad_pz = 0
            Else
                oResult.TeilarbeitDefinition = Stueck.MaschineName
                shtTarifID = Stueck.TarifID
                strTarifName = clsDbEPA.GetDef1TarifStueck_TarifName(Stueck.TarifID)
                ' Tariff 0 is a special tariff named after the machine.
                If Stueck.TarifID = 0 Then
                    'Spezialtarif
                    strTarifName = Stueck.MaschineName
                End If
                'read from definitions.mdb

                oResult.BezugEinheitID = Stueck.BezugsEinheitID
                ' The reference unit decides below whether the length-classed tariff table is
                ' consulted (unit 3).
                oResult.BezugText = clsDbEPA.GetDefM6EinheitStueck_BezugName(Stueck.BezugsEinheitID)

            End If

            Masse = New clsM6.clsStueckmasse

            ' Vorkalkulation reads the planned piece mass totals, Nachkalkulation the recorded
            ' ones.
            If Vorkalkulation Then
                Masse = clsDbEPA.GetM6StueckmasseGesamt(Stueck.Teilarbeit.ID)
            Else
                Masse = clsDbEPA.GetM6StueckmasseNKGesamt(Stueck.Teilarbeit.ID)
            End If

            ' A negative count ends the method without writing any rows.
            If Masse.Stueckzahl < 0 Then
                Exit Sub
            Else
                ' locMasse is the denominator of every share factor: EfmoR by default, EfmmR for
                ' unit 8, and energy wood SrmmR for work types from 110 up.
                locMasse = Masse.VolumenVerwertet_EfmoR
                If Stueck.Teilarbeit.TeilarbeitArtID < 110 Then
                    If Stueck.EinheitID = 8 Then
                        locMasse = Masse.VolumenVerwertet_EfmmR
                    End If
                Else
                    locMasse = Masse.VolumenEnergieholz_SrmmR

                End If
            End If
            'jetzt in oResult.TAVolumen_EfmoR berechnen , wenn vorhanden !

            If Vorkalkulation Then
                ' Vorkalkulation takes the Xlang count and the total pieces from the mass; unit 7
                ' uses a separate piece count, where -1 ends the method.
                locXlang = Masse.XlangStueckzahl

                locStueckG = Masse.Stueckzahl  'bei Mehrbaum ohne Nachkalkulation Volumen je stück massemittel !!!! kommt nciht vor !!!!!!!!!!
                If Stueck.EinheitID = 7 Then 'anzahl Stk
                    locStueckG = clsDbEPA.GetM6StmasseStueckzahl(Stueck.Teilarbeit.ID)
                    If locStueckG = -1 Then
                        Exit Sub
                    End If
                End If
            Else
                If Stueck.EinheitID = 6 Then
                    ' In Nachkalkulation the entered count becomes the Xlang count; CInt rounds to
                    ' the nearest integer, halves to even (12.5 gives 12).
                    locXlang = CInt(Stueck.Anzahl)

                End If
            End If

            ' Table time, standard time, mean diameter and surcharge are reset so KostenBerechnung
            ' applies no surcharge unless set later.
            oResult.TabellenZeit_MinpFmRm = 0
            oResult.VorgabeZeit = 0  'min/m3

            'Ab hier greifen diese zwei Zuschläge, etwas ähnliches! Minuten- und Mittelmassenzuschlag
            oResult.MittlMDu_cmoR = 0
            oResult.Zuschlag = 0

            'gibt es ein los in m6stueckmasse, nicht weil vielleicht ein los in M4 gekuppelt ist
            ' mit Schreckstamm und Baumart
            'hier ist ein Filter auf arbeiten ohne Begrenzung, losbezogen möglich !!!

            If Nachkalkulation And Stueck.EinheitID = 6 Then  'M100
                'Nachkalkulation Mehrbaum
                locArrayBaumartDummy = New ArrayList
                ' Nachkalkulation with Xlang: two parallel lists are filled, species IDs and their
                ' volumes, matched by index; each pair becomes one KalkulationStueck call.
                locArrayBaumart = New ArrayList
                clsDbEPA.GetM6StmNKEinzelBA(Stueck.Teilarbeit.ID, locArrayBaumart, locArrayBaumartDummy)
                For i As Integer = 0 To locArrayBaumart.Count - 1
                    oResult.TAVolumen_EfmoR = CSng(locArrayBaumartDummy.Item(i))
                    oResult.BaumartID = CShort(locArrayBaumart.Item(i))
                    KalkulationStueck(oKosten, oResult, locMasse, locXlang, locLohnkosten, locSachkosten, locStueckG, locEstNkAnzahl)
                Next ' locBaumart
            Else  'Vorkal oder NK mit Liste StmBaumartNK

                'für alle baumarten im filter muss gelten, vorausgesetzt weil identisch !, dass unter arbeiten ohne Begrenzungen ebenfalls keine begrenzung ausgewählt wurde
                locSQLFilterBegrenzungen = GetSQLFilterBegrenzung(Stueck.Teilarbeit)

                ' Eight parallel lists are filled by the same query; index i of each describes one
                ' lot/species/sort/class row, so they must stay equal in length.
                locArrayLos = New ArrayList
                locArrayBaumart = New ArrayList
                locArraySorteNr = New ArrayList
                locArrayKlasseNr = New ArrayList
                locArrayStMittellaenge = New ArrayList
                locArrayStueckzahl = New ArrayList
                locArrayVolumen = New ArrayList
                locArrayVolumenMm = New ArrayList

                If Stueck.Teilarbeit.TeilarbeitArtID < 110 Then

                    If Vorkalkulation Then
                        ' Vorkalkulation reads the rows for the unit, filtered by species (against
                        ' M4Sortenstueck) and by the work's limits.
                        locSQLFilterBaumart = GetSQLFilterBaumart_ohneFeldNbLb(Stueck.Teilarbeit, "M4Sortenstueck")
                        clsDbEPA.GetM6KostenStueckNachSorteKlasseVK(Stueck.EinheitID, locSQLFilterBaumart, locSQLFilterBegrenzungen, locArrayLos, locArrayBaumart, locArraySorteNr, locArrayKlasseNr, locArrayStMittellaenge, locArrayStueckzahl, locArrayVolumen, locArrayVolumenMm)
                    ElseIf Nachkalkulation Then
                        locSQLFilterBaumart = GetSQLFilterBaumart_ohneFeldNbLb(Stueck.Teilarbeit, "ResSorterloes") 'noch das Feld nicht da, aber das hier noch verwenden, kein Mist weil auch Vol resSorterloes da !
                    End If

                    ' The step counts as multi-species when it has lots assigned.
                    flagMehrBaum = Stueck.Teilarbeit.GetLosListe.Count > 0
                    For i As Integer = 0 To locArrayLos.Count - 1
                        With oResult
                            ' Copies row i into the result; sort and class names are looked up,
                            ' and the sort name doubles as sortiment name.
                            .LosID = CShort(locArrayLos.Item(i))
                            .HKSSorteID = CShort(locArraySorteNr.Item(i))
                            .HKSSorteName = clsDbEPA.FnGetHksSorteName(CShort(locArraySorteNr.Item(i)))
                            .SortimentName = .HKSSorteName
                            locMittellaenge = CSng(locArrayStMittellaenge.Item(i))
                            .HKSKlasseID = CShort(locArrayKlasseNr.Item(i))
                            .HKSKlasseName = clsDbEPA.GetHksKlasseName(.HKSKlasseID)
                            .TAVolumen_EfmoR = CSng(locArrayVolumen.Item(i))
                            .BaumartID = CShort(locArrayBaumart.Item(i))


                        End With
                        flagInsert = True
                        ' And binds tighter than Or, so the lot check applies to Vorkalkulation
                        ' with lots, or to any Nachkalkulation; otherwise every row is inserted.
                        If Vorkalkulation And flagMehrBaum Or Nachkalkulation Then
                            flagInsert = clsDbEPA.FnExistM6StmLos(Vorkalkulation, Stueck.Teilarbeit.ID, CShort(locArrayLos.Item(i)))
                        End If

                        If flagInsert Then
                            'Vorkalkulation oder Nachkalkulation, bei Nachkalkulation wird nur 1x aufgerufen, weil kein Mehrbaum möglich
                            If Vorkalkulation Then
                                ' Vorkalkulation scales count and volume by the step's area share:
                                ' 200 pieces at 40 % gives 80, 50 Efm gives 20.
                                oResult.Anzahl = CSng(locArrayStueckzahl.Item(i) * (Stueck.Teilarbeit.Flaechenanteil_pz / 100))
                                oResult.TAVolumen_EfmoR = CSng(locArrayVolumen.Item(i) * (Stueck.Teilarbeit.Flaechenanteil_pz / 100))
                                If Stueck.EinheitID = 8 Then
                                    oResult.TAVolumen_EfmmR = CSng(locArrayVolumenMm.Item(i) * (Stueck.Teilarbeit.Flaechenanteil_pz / 100))
                                End If
                            ElseIf Nachkalkulation Then
                            End If
                            ' Xlang rows are written as one fixed X-Holz entry, as in
                            ' KalkulationZeit.
                            If Stueck.EinheitID = 6 Then
                                'Sortiment Liste
                                oResult.LosID = -1
                                oResult.HKSSorteID = 4
                                oResult.HKSSorteName = "NV-Derbholz"
                                oResult.SortimentName = "X-Holz"
                                oResult.HKSKlasseName = String.Empty
                                oResult.HKSKlasseID = 0
                            End If
                            'Prüfung Tarif und locmittellaenge

                            If oKosten.BezugsEinheitID = 3 Then
                                ' For reference unit 3 the mean length picks the tariff column:
                                ' any positive length is short (1); length over 6 in sort 1 or
                                ' over 7 in any sort is long (2). Sort 1 at 6.5 m is long, sort 2
                                ' at 6.5 m short, 7.5 m long for all.
                                oResult.BezeichnungHolzLang = String.Empty
                                If locMittellaenge > 0 Then
                                    locGrossPiece = 1
                                    oResult.BezeichnungHolzLang = "kurz"
                                End If
                                If oResult.HKSSorteID = 1 And locMittellaenge > 6 Then
                                    locGrossPiece = 2
                                    oResult.BezeichnungHolzLang = "lang"
                                End If
                                If locMittellaenge > 7 Then
                                    locGrossPiece = 2
                                    oResult.BezeichnungHolzLang = "lang"
                                End If

                                ' -1 marks "not found"; the lookup overwrites each value only when
                                ' the tariff has a matching entry.
                                locLohnkosten = -1
                                locSachkosten = -1

                                clsDbEPA.ReadDef1TarifStueckWert(oKosten.TarifID, oResult.HKSSorteID, locGrossPiece, oResult.HKSKlasseID, locLohnkosten, locSachkosten)

                                ' Missing wage and material values stop the whole calculation: the
                                ' message is shown if dialogs are on, recorded on the Teilarbeit,
                                ' and remaining rows are skipped.
                                If locLohnkosten < 0 And locSachkosten < 0 Then
                                    tmpMsgText = "Teilarbeit-Nr. " & oKosten.Teilarbeit.ID.ToString & "  " & oResult.HKSSorteName & " " & oResult.BezeichnungHolzLang & "  " & oResult.HKSKlasseName & " nicht vorhanden im Tarif-Nr. " & oKosten.TarifID.ToString
                                    If MitBenutzerDialog Then
                                        MessageBox.Show(tmpMsgText, MsgBoxTitelText)
                                    End If
                                    oKosten.Teilarbeit.FehlerHinzufügen(tmpMsgText)
                                    Exit Sub
                                End If
                            End If

                            ' Wage and material values are passed by value; where no tariff lookup
                            ' ran they stay at their prior value (0 at first), and
                            ' KalkulationStueck writes wage or material rows only for positive
                            ' values.
                            KalkulationStueck(oKosten, oResult, locMasse, locXlang, locLohnkosten, locSachkosten, locStueckG, locEstNkAnzahl)
                        End If
                    Next
                Else  'Energieholz
                    ' Energy wood rows come as a list of mass objects, one per species/lot/sort.
                    Dim locArrayEnergieholz As New ArrayList
                    Dim Energieholz As New clsM6.clsStueckmasse

                    If Vorkalkulation Then
                        locArrayEnergieholz = clsDbEPA.GetM6StueckmasseEnergieHolz(Stueck.Teilarbeit.ID)
                    Else
                        locArrayEnergieholz = clsDbEPA.GetM6StueckmasseNKEnergieHolz(Stueck.Teilarbeit.ID)
                    End If
                    For Each Energieholz In locArrayEnergieholz
                        oResult.BaumartID = Energieholz.BaumartID
                        oResult.LosID = Energieholz.LosNrID
                        oResult.HKSSorteID = Energieholz.HksSorteID
                        oResult.HKSSorteName = clsDbEPA.FnGetHksSorteName(Energieholz.HksSorteID)
                        oResult.SortimentName = Energieholz.SortimentName
                        ' An empty sortiment name falls back to the sort ID.
                        If oResult.SortimentName = String.Empty Then
                            oResult.SortimentName = Energieholz.HksSorteID
                        End If

                        oResult.TAVolumenEnergieholz_SrmmR = Energieholz.VolumenEnergieholz_SrmmR
                        oResult.TAVolumen_EfmmR = Energieholz.VolumenVerwertet_EfmmR

                        'Nachkalkulation 
                        If Nachkalkulation Then
                            ' Nachkalkulation replaces the volume with the recorded energy wood
                            ' volume.
                            oResult.TAVolumen_EfmmR = Energieholz.NkVolumenEnergieholz_EfmmR
                        End If

                        ' The row's piece count is used by KostenBerechnung for piece units when
                        ' no count was entered.
                        oResult.Anzahl = Energieholz.Stueckzahl

                        KalkulationStueck(oKosten, oResult, locMasse, locXlang, locLohnkosten, locSachkosten, locStueckG, locEstNkAnzahl)
                    Next
                End If
            End If 'Vorkal.
            Stueck = Nothing
        Catch ex As Exception
            Dim exMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf _
                    & " Meldung: " & ex.Message & vbCrLf _
                    & " Quelle:" & vbTab & ex.Source & vbCrLf _
                    & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                    & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf _
                    & "------------------------------"
            MsgBox(exMessage)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Splits the step's duration by this row's share and writes the tariff values as cost rows: on
    ''' EinsatzartID 1 one wage row and one material row, otherwise one combined row of Kostenart 3.
    ''' Each tariff value is scaled by KostenBerechnung before insert.
    ''' </summary>
    Public Sub KalkulationStueck(ByVal oKosten As clsKosten.Stueck, ByRef result As clsKosten.clsResultatKostZeitDetail, _
                    ByVal locMasse As Single, ByVal locXlang As Integer, ByVal locLohnkosten As Single, ByVal locSachkosten As Single, _
                    ByVal locStueckG As Single, ByVal locEstNkAnzahl As Single)

        'Macht die Kalkulation nur für Zeitbezogenen Lohn und Zeitbezogene Sachkosten

        Dim locFaktor As Single
        ' locDauerZeitbezug is the row's share of the step duration; locKostenZeitbezug the same
        ' value used for paid and step hours.
        Dim locDauerZeitbezug, locKostenZeitbezug As Single             'Wert K oder T
        Dim shtZaehler As Short

        '-------------------------------------------

        Try

            With result
                'nur eine Baumart je Durchlauf, beim Energieholz ist die Summe vom Energieholz
                .HolzartNbLbID = clsDbEPA.FnGetNbLbCode(result.BaumartID)
                .BaumartName = clsDbEPA.FnGetBaumartName(result.BaumartID, clsDbEPA.strSprache)


                'Berechnung Volumen, wenn die Fläche verwendet wird !!!!!! 14.06.2013
                If Vorkalkulation And oKosten.EinheitID = 6 And locXlang > 0 Then 'keine Fläche bei NK Mehrbaum
                    ' Vorkalkulation Xlang rows share by pieces (80 of 200 gives 0.4); otherwise
                    ' by volume over the step's mass, or 1 when there is no mass.
                    locFaktor = .Anzahl / locXlang
                ElseIf locMasse > 0 Then
                    locFaktor = .TAVolumen_EfmoR / locMasse
                Else
                    locFaktor = 1
                End If

                'Berechnung Zeitbedarf
                locDauerZeitbezug = oKosten.Dauer_h * locFaktor
                locKostenZeitbezug = locDauerZeitbezug
                ' Paid hours count every group member: 10 h × 0.4 = 4 h, times 3 workers = 12 h.
                .Verdienstzeit_h = locKostenZeitbezug * oKosten.Gruppengroesse

                .KostenZeit_h = locDauerZeitbezug

                .TADauer_h = locKostenZeitbezug
                ' Pass 1 writes wage, pass 2 material; the loop stops once the counter exceeds 2.
                shtZaehler = 1

                'Zuerst den Lohn berechnen und in die Tabelle schreiben, dann gleich die Sachkosten
                Do
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        'Staatswald

                        If shtZaehler = 1 Then
                            'nur beim  Lohn flagtavolumen =true setzen
                            .FlagTaVolumen = True
                            ' Wage pass: the tariff value is written as table time and as a
                            ' per-unit cost that KostenBerechnung scales by quantity and
                            ' surcharge.
                            .KostenartID = enuKostenart.Arbeit 'Lohn
                            If locLohnkosten > 0 Then
                                .TabellenZeit_MinpFmRm = locLohnkosten   'Minuten
                                .Kosten_EUR = locLohnkosten
                                KostenBerechnung(result, oKosten.EinheitID, locFaktor, locStueckG, locEstNkAnzahl)
                                If oKosten.Teilarbeit.TeilarbeitArtID = 1 Or oKosten.Teilarbeit.TeilarbeitArtID = 2 Then
                                    ' Only work types 1 and 2 add Lohnnebenkosten on top of the
                                    ' scaled cost.
                                    .Kosten_EUR = .Kosten_EUR * (1 + .Lohnnebenkosten_pz * 0.01)
                                End If
                                ' Earnings back the Lohnnebenkosten out of the cost: 150 EUR at 50
                                ' % gives 100 EUR; for other types the tariff cost is taken as
                                ' already including them.
                                .Verdienst_EUR = .Kosten_EUR / (1 + .Lohnnebenkosten_pz * 0.01)

                                clsDbEPA.InsertM6ResKosten(result)
                                .FlagTaVolumen = False  'Default setzen
                            End If

                        Else
                            ' Material pass clears the wage fields left in result from pass 1 so
                            ' the material row carries no earnings.
                            .KostenartID = enuKostenart.Sach
                            If locSachkosten > 0 Then
                                .Verdienstzeit_h = 0
                                .Verdienst_EUR = 0
                                .TabellenZeit_MinpFmRm = locSachkosten   'Minuten
                                .Kosten_EUR = locSachkosten
                                KostenBerechnung(result, oKosten.EinheitID, locFaktor, locStueckG, locEstNkAnzahl)
                                clsDbEPA.InsertM6ResKosten(result)
                            End If
                        End If
                    Else  'Privatwald => Kostenart 3, keine Zeit-kostenberechnung
                        .FlagTaVolumen = True
                        ' Kostenart 3 holds wage plus material in one row; setting the counter to
                        ' 3 ends the loop after this single pass.
                        .KostenartID = 3
                        shtZaehler = 3
                        .TabellenZeit_MinpFmRm = locLohnkosten + locSachkosten   'Minuten
                        .Kosten_EUR = locLohnkosten + locSachkosten   'Minuten

                        If oKosten.Teilarbeit.TeilarbeitArtID = 1 Or oKosten.Teilarbeit.TeilarbeitArtID = 2 Then
                            ' Work types 1 and 2 add the contractor surcharge here instead of
                            ' Lohnnebenkosten.
                            .Kosten_EUR = .Kosten_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        End If
                        KostenBerechnung(result, oKosten.EinheitID, locFaktor, locStueckG, locEstNkAnzahl)

                        clsDbEPA.InsertM6ResKosten(result)

                    End If
                    shtZaehler = shtZaehler + 1

                Loop Until shtZaehler > 2
            End With

        Catch ex As Exception
            Dim exMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf _
                    & " Meldung: " & ex.Message & vbCrLf _
                    & " Quelle:" & vbTab & ex.Source & vbCrLf _
                    & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                    & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf _
                    & "------------------------------"
            MsgBox(exMessage)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Turns a per-unit value already in result.Kosten_EUR into the row's total: chooses the
    ''' quantity by unit, multiplies, then applies the row's surcharge. AnteilBAodSorte is the row's
    ''' share factor; a positive locEstNkAnzahl first replaces volume, count or area with
    ''' count-based values.
    ''' </summary>
    Public Sub KostenBerechnung(ByRef result As clsKosten.clsResultatKostZeitDetail, ByVal shtKostenEinheitID As Short, _
                    ByVal AnteilBAodSorte As Single, ByVal locStueckG As Single, ByVal locEstNkAnzahl As Single)
        ' beim fällen nur die Kosten für die Gesamtmenge errechnen
        Dim locMasse As Single
        Dim flaeche_ha As Single
        Dim basAnzahl As Single
        Dim shtBaumartID As Short
        Dim faktor As Single

        '-------------------------------------------

        flaeche_ha = result.Flaeche_ha
        ' Species ID drives the Xlang conversion lookups; basAnzahl starts at the row's count and
        ' ends as the stored count.
        shtBaumartID = result.BaumartID
        basAnzahl = result.Anzahl

        Try
            'Berechnung des Volumen, wenn keine Fläche verwendet wird, sondern die Anzahl 14.06.2013
            If locEstNkAnzahl > 0 Then
                ' With an entered count, quantities come from count × share instead of area or
                ' measured volume.
                Select Case shtKostenEinheitID
                    Case 1, 2, 8, 9   'umrechnungen
                        ' Volume units take count × share as volume (50 × 0.4 = 20) and store no
                        ' piece count.
                        result.TAVolumen_EfmoR = locEstNkAnzahl * AnteilBAodSorte
                        basAnzahl = 0
                    Case 3, 7
                        ' Piece units use count × share as the piece count and do not carry
                        ' volume.
                        result.FlagTaVolumen = False
                        basAnzahl = locEstNkAnzahl * AnteilBAodSorte
                    Case 4
                        ' Unit 4 treats the entered count as the area and clears volume and count.
                        result.FlagTaVolumen = False
                        'locfaktor sicherung falls Teilarbeitsfläche nicht vorhanden'
                        flaeche_ha = locEstNkAnzahl
                        basAnzahl = 0
                        result.TAVolumen_EfmoR = 0
                    Case 6
                        ' Xlang (6) uses count × share as count and clears the volume.
                        result.FlagTaVolumen = False
                        'nvderbholz
                        basAnzahl = locEstNkAnzahl * AnteilBAodSorte
                        result.TAVolumen_EfmoR = 0
                End Select

            End If

            ' Multiplies the per-unit value by the unit's quantity; a unit with no case leaves the
            ' value unscaled.
            Select Case shtKostenEinheitID
                Case 1, 9   'festmeter, Masse ohne Rinde
                    result.Kosten_EUR = result.Kosten_EUR * result.TAVolumen_EfmoR
                Case 8   'mit Rinde
                    result.Kosten_EUR = result.Kosten_EUR * result.TAVolumen_EfmmR
                Case 2   'Xlangholz
                    ' Unit 2 with an entered count charges on the count-based volume and stores it
                    ' converted with factor (2,1); otherwise the measured volume is converted with
                    ' (1,2) for charging.
                    If locEstNkAnzahl > 0 Then
                        locMasse = result.TAVolumen_EfmoR
                        faktor = clsDbEPA.FnGetUmrechFaktor(2, 1, ghtBANbLb(shtBaumartID), ghtBAGewicht(shtBaumartID), 0, 0)
                        result.TAVolumen_EfmoR = result.TAVolumen_EfmoR * faktor
                    Else
                        faktor = clsDbEPA.FnGetUmrechFaktor(1, 2, ghtBANbLb(shtBaumartID), ghtBAGewicht(shtBaumartID), 0, 0)
                        locMasse = result.TAVolumen_EfmoR * faktor
                    End If
                    result.Kosten_EUR = result.Kosten_EUR * locMasse

                Case 3, 7  'Stueck
                    'Anzahl wird in der Routine KalkulationStueck bestimmt
                    If locEstNkAnzahl = 0 Then
                        ' Without an entered count the piece quantity is the step's pieces times
                        ' the share (200 × 0.4 = 80).
                        basAnzahl = locStueckG * AnteilBAodSorte
                    End If
                    result.Kosten_EUR = result.Kosten_EUR * basAnzahl

                Case 4   ' Einstellung
                    ' Unit 4 charges per hectare of area times the share.
                    result.Kosten_EUR = result.Kosten_EUR * flaeche_ha * AnteilBAodSorte
                Case 5   'ganzeheit'
                    ' Unit 5 charges the whole value once, scaled only by the share.
                    result.Kosten_EUR = result.Kosten_EUR * AnteilBAodSorte
                Case 6   ' Einstellung
                    result.FlagTaVolumen = False
                    result.Kosten_EUR = result.Kosten_EUR * basAnzahl
            End Select

            'Zuschlaege beruecksichtigen'
            Dim locFaktorZuschlag As Single = (result.Zuschlag + 100) * 0.01
            ' The surcharge is a percentage on top: 15 gives factor 1.15, 0 leaves the cost
            ' unchanged. The count chosen above is then stored as the row's count.
            result.Kosten_EUR = result.Kosten_EUR * locFaktorZuschlag

            'berechnete anzahl
            result.Anzahl = basAnzahl
        Catch ex As Exception
            ' Errors are only shown; result keeps whatever was computed before the failure.
            Dim exMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf _
                    & " Meldung: " & ex.Message & vbCrLf _
                    & " Quelle:" & vbTab & ex.Source & vbCrLf _
                    & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                    & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf _
                    & "------------------------------"
            MsgBox(exMessage)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the piece mass for a cut: clears the M6Stueckmasse work table, reads the
    ''' Teilarbeit's lots and then computes the table. The order matters, since the table is emptied
    ''' before it is rebuilt.
    ''' </summary>
    Public Shared Sub InitStueckmasse(ByVal intHiebID As Integer, ByVal oTeilarbeit As clsTeilarbeit)
        Try
            clsDbEPA.DeleteTabelleWork("M6Stueckmasse")
            ' Lots are read into the Teilarbeit before the mass calculation uses them.
            clsDbEPA.ReadM6TeilarbeitLos(intHiebID, oTeilarbeit)

            BerechneStueckmasse(intHiebID, oTeilarbeit) 'Create Table M6Stueckmasse;    
        Catch ex As Exception
            Dim exMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf _
                    & " Meldung: " & ex.Message & vbCrLf _
                    & " Quelle:" & vbTab & ex.Source & vbCrLf _
                    & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                    & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf _
                    & "------------------------------"
            MsgBox(exMessage)
        Finally
        End Try
    End Sub


End Class
