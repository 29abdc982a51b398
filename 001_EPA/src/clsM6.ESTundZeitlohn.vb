' Calculates the costs of a work part (Teilarbeit) from stored lot, assortment and class data,
' either as piece-rate work (EST) or as time wage, and writes results through clsDbEPA. For EST,
' BerechneEST builds an SQL filter from the diameter or class limit and a filter for each lot,
' dispatches by assortment to the stem-wood, long-wood or stacked-wood routines, and then runs
' X-wood and the piece rates once. For time wage, BerechneZeitlohn fills one shared result record
' with header data and picks the volume and piece-count basis from the class flags Vorkalkulation
' and Nachkalkulation. It then calls KalkulationZeit once for each matching row, or hands
' post-calculation in unit 4 to ZeitlohnNK, which writes labour, tool and machine cost rows
' itself. Errors are shown in a message box; BerechneEST and BerechneZeitlohn rethrow them, while
' BerechneStuecksaetze and ZeitlohnNK do not.
Partial Public Class clsM6

#Region "EST"
    ''' <summary>
    ''' Every item of arlESTLosListe is cast to clsM6Los, so any other type throws. The results are
    ''' written by the called Berechne routines. With an empty list the loop is skipped, and
    ''' locM6Los is still Nothing when it is passed to BerechneEstXHolz.
    ''' </summary>
    Public Sub BerechneEST(ByVal oTeilarbeit As clsTeilarbeit, ByRef oKosten As clsKosten.EST, ByVal arlESTLosListe As ArrayList)
        Dim i As Integer
        Dim sSQL As String
        Dim ArbeitEntrinden As Boolean
        Dim BerechnungEntrinden As Boolean

        Dim sArbeitWieGepflanzt As String
        Dim sArbeitEntrindet As String
        Dim locM6Los As clsM6Los = Nothing
        Dim sSQLDimensionen As String = String.Empty

        Try
            Dim sngZuschlagB_entrindet As Single
            Dim sngZuschlagB_unentrindet As Single
            Dim shtLosAnzahl As Short

            'Einschränkung aufgrund des Durchmessers oder der Reifeklasse
            Select Case oTeilarbeit.BegrenzungArtID
                Case 1
                    ' Truncating and then adding 0.99 keeps the whole last diameter step inside
                    ' the limit. For example, a value of 35.4 gives 35.99, so the filter becomes
                    ' BaumBHD <= 35.99. Any value below 1 (0 gives 0.99) is treated as no upper
                    ' limit and becomes 999.
                    Dim sngBHDLimit As Single = CType(Int(oTeilarbeit.BegrenzungWert) + 0.99, Single)
                    If sngBHDLimit < 1 Then
                        sngBHDLimit = 999
                    End If
                    ' InvariantCulture forces a decimal point in the SQL text, whatever the user's
                    ' regional settings. For any BegrenzungArtID other than 1 to 3 the dimension
                    ' filter stays empty, and only the lot filter applies.
                    sSQLDimensionen = " BaumBHD <= " & Convert.ToString(sngBHDLimit, System.Globalization.CultureInfo.InvariantCulture)
                Case 2
                    sSQLDimensionen = " BaumBHD >= " & Convert.ToString(oTeilarbeit.BegrenzungWert, System.Globalization.CultureInfo.InvariantCulture)
                Case 3
                    ' Rows with no quality class at all are kept by the OR branch, so the class
                    ' limit only removes rows that have a higher class.
                    sSQLDimensionen = " (HKSKlasse <= " & Convert.ToString(oTeilarbeit.BegrenzungWert) & " OR HKSKlasse IS NULL )"
            End Select

            ' CShort throws an overflow exception above 32767 lots; the handler below shows it and
            ' rethrows it.
            shtLosAnzahl = CShort(arlESTLosListe.Count)
            For i = 0 To shtLosAnzahl - 1
                ' These three are reset for each lot, so a debarked filter built for the previous
                ' lot cannot trigger the second stem-wood pass for this one.
                sArbeitWieGepflanzt = String.Empty
                sArbeitEntrindet = String.Empty
                sSQL = String.Empty

                locM6Los = CType(arlESTLosListe.Item(i), clsM6Los)

                'Entrindung
                ArbeitEntrinden = locM6Los.Entrindet
                'Abfragen ob die ganze Kalkulation als Ganzes über Entrindung geht
                If oKosten.EntrindManuell = False Then
                    ' When manual debarking is switched off for the whole calculation, it
                    ' overrides the lot's own Entrindet flag.
                    ArbeitEntrinden = False
                End If
                ' BerechnungEntrinden starts equal to ArbeitEntrinden and is only lowered for the
                ' second, debarked stem-wood pass.
                BerechnungEntrinden = ArbeitEntrinden
                sngZuschlagB_entrindet = oKosten.ZuschlagB.GetZuschlagB_entrindet(locM6Los.BaumartID)
                sngZuschlagB_unentrindet = oKosten.ZuschlagB.GetZuschlagB_unentrindet(locM6Los.BaumartID)

                ' The IDs are concatenated as numbers, so this filter limits the rows to one lot,
                ' one tree species and one collective.
                sSQL = " LosNr = " & locM6Los.LosNrID & " AND IDBa = " & locM6Los.BaumartID & " AND IDKollektiv = " & locM6Los.KollektivID

                If sSQLDimensionen <> String.Empty Then
                    sSQL = sSQL & " AND " & sSQLDimensionen
                End If

                ' Only assortments 1, 2 and 3 are calculated here; a lot with any other HKSSorteID
                ' adds no EST result.
                Select Case locM6Los.HKSSorteID
                    Case 1
                        'StammHolz
                        If ArbeitEntrinden = True And oKosten.EntrindAbKlasse <> String.Empty Then
                            'Untersuchung der Auswirkung des Entrindens auf die Teilarbeit
                            sArbeitEntrindet = sSQL & " AND HKSKlasse >= " & oKosten.EntrindAbKlasse
                            ' The lot is split at the debarking class. With EntrindAbKlasse "3",
                            ' classes 3 and up go to the debarked query and classes 1 and 2 go to
                            ' the query without debarking.
                            sArbeitWieGepflanzt = sSQL & " AND HKSKlasse < " & oKosten.EntrindAbKlasse
                        Else
                            ' Without debarking, or with no threshold class set, the whole lot is
                            ' calculated in a single query.
                            sArbeitWieGepflanzt = sSQL
                        End If

                        'Teilarbeit EST ohne Entrindung
                        BerechneEstStammholz(sArbeitWieGepflanzt, locM6Los, BerechnungEntrinden, ArbeitEntrinden, oKosten, oTeilarbeit)

                        ' The second pass runs only when the lot was split. It receives
                        ' BerechnungEntrinden = False while ArbeitEntrinden stays True, and the
                        ' first call has already run with the original value.
                        If sArbeitEntrindet <> String.Empty Then
                            BerechnungEntrinden = False
                            'Teilarbeit EST Entrindung im Winterfällverfahren durchgeführt
                            BerechneEstStammholz(sArbeitEntrindet, locM6Los, BerechnungEntrinden, ArbeitEntrinden, oKosten, oTeilarbeit)
                        End If

                    Case 2
                        'IndustrieLangholz
                        BerechneEstIL(sSQL, ArbeitEntrinden, locM6Los, oKosten, oTeilarbeit)
                    Case 3
                        'IndustrieSchichtholz
                        BerechneEstIS(sSQL, ArbeitEntrinden, locM6Los, oKosten, oTeilarbeit)
                End Select
            Next

            'X-Holz
            BerechneEstXHolz(sSQLDimensionen, locM6Los, oKosten, oTeilarbeit)

            'Stücksätze
            BerechneStuecksaetze(oTeilarbeit, oKosten)

        Catch ex As Exception
            ' The error is shown in a message box and then passed on to the caller.
            Dim Fehler As String = "" & Now.ToLongTimeString & " - Fehler !" & _
                                  vbNewLine & " Meldung: " & ex.Message & _
                                  vbNewLine & " Quelle:	" & ex.Source & _
                                  vbNewLine & " Methode:	" & ex.TargetSite.ToString & _
                                  vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString & "" & _
                                  vbNewLine & "------------------------------"
            ' The caller still receives the exception after the box is closed, because Throw
            ' rethrows it with its stack trace.
            MsgBox(Fehler)
            Throw
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The loop variable result is filled but not handed on; BerechneStuecklohn receives only the
    ''' mapped Stueck entry. Errors are shown but not rethrown, so BerechneEST continues normally
    ''' after a failure here.
    ''' </summary>
    Public Sub BerechneStuecksaetze(ByVal oTeilarbeit As clsTeilarbeit, ByRef oKosten As clsKosten.EST)
        Try
            Dim oStueckDictEntry As DictionaryEntry
            Dim oStueckMapped As clsKosten.Stueck
            Dim result As stcTeilarbeitResultat

            ' The list is enumerated as DictionaryEntry pairs, so the order follows the
            ' dictionary's own enumeration, and each Value must be a clsKosten.Stueck or the cast
            ' throws.
            For Each oStueckDictEntry In oKosten.GetStücksatzListe
                oStueckMapped = CType(oStueckDictEntry.Value, clsKosten.Stueck)
                result = New stcTeilarbeitResultat
                result.ESTSeilZeit_EUR_h = 0
                result.Zeitgrad_pz = 0

                'Lohnberechnung
                result.BezugName = String.Empty

                BerechneStuecklohn(oStueckMapped)
            Next

        Catch ex As Exception
            Dim Fehler As String = "" & Now.ToLongTimeString & " - Fehler !" & _
                                 vbNewLine & " Meldung: " & ex.Message & _
                                 vbNewLine & " Quelle:	" & ex.Source & _
                                 vbNewLine & " Methode:	" & ex.TargetSite.ToString & _
                                 vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString & "" & _
                                 vbNewLine & "------------------------------"
            ' After a failure no further entries are processed, because the loop is left and the
            ' exception is swallowed.
            MsgBox(Fehler)
        Finally
        End Try
    End Sub
#End Region

#Region "ZeitLohn"
    ''' <summary>
    ''' Post-calculation of time wage in unit 4, called from BerechneZeitlohn. locMasse is the total
    ''' filtered volume and serves as the denominator of each row's share. The same result object is
    ''' reused for every row and every insert, so header fields set by the caller stay in place and
    ''' only cost fields change.
    ''' </summary>
    Private Sub ZeitlohnNK(ByVal intIdHieb As Short, ByVal oKosten As clsKosten.Zeit, ByRef result As clsKosten.clsResultatKostZeitDetail, ByVal locMasse As Single)
        Dim i As Int16
        Dim intIndex As Integer
        Dim sngZwischenwert As Single
        Dim sngGruppenleistung As Single
        Dim sngVerdienstzeit As Single
        Dim sngLohnzeitProKopf As Single
        Dim sSQL As String

        Dim arrStaerken_zaehler As New ArrayList
        Dim arrVD_Staerken As New ArrayList
        Dim arrStueckzahl As New ArrayList
        Dim arrStueckmasse As New ArrayList
        Dim arrSortimentKlasse As New ArrayList
        Dim arrKlasse As New ArrayList
        Dim arrBHDKlasse_vd As New ArrayList
        Dim arrTeilflaeche_pz As New ArrayList
        Dim arrTastueckVolumen_EFMoR As New ArrayList
        Dim arrTastueckVolumen_SrmR As New ArrayList

        Dim sngpzLohnzeit As Single
        Dim sngVdNormalStärkeAnteil As Single
        Dim sngLohnZeitSumme As Single

        Try

            ' Fills two lists that are read by the same index: worker counts and their wage rates.
            ' arrVD_Staerken must hold at least as many entries as arrStaerken_zaehler.
            Call clsDbEPA.ReadM6NkLohn(intIdHieb, oKosten.Teilarbeit.ID, arrStaerken_zaehler, arrVD_Staerken)
            'hier braucht es die Verdienstsumme
            sngLohnZeitSumme = CType(0, Single)
            sngZwischenwert = CType(0, Single)
            sngpzLohnzeit = CType(0, Single)

            ' Forms a count-weighted mean rate. Counts 2 and 3 at rates 30 and 40 give a sum of 5
            ' and a weighted sum of 180, so sngpzLohnzeit is 36. The ArrayList items are Objects,
            ' so the arithmetic is late-bound.
            For i = 0 To arrStaerken_zaehler.Count - 1
                'hier braucht es die Verdienstsumme
                sngLohnZeitSumme = CType(sngLohnZeitSumme + arrStaerken_zaehler.Item(i), Single)
                sngZwischenwert = CType(sngZwischenwert + arrStaerken_zaehler.Item(i) * arrVD_Staerken.Item(i), Single)
            Next

            ' With no rows, or a zero total, the rate stays 0, so Verdienst_EUR is 0 and no labour
            ' row is inserted further down.
            If arrStaerken_zaehler.Count > 0 Then
                If sngLohnZeitSumme > 0 Then
                    sngpzLohnzeit = sngZwischenwert / sngLohnZeitSumme
                End If
            End If

            ' The total worker count replaces any earlier time requirement on oKosten and becomes
            ' the basis of the earned time for each row.
            oKosten.ZeitbedarfArbeiter = sngLohnZeitSumme
            ' As in KalkulationZeit, unit 4 enters the hours: machine hours, or saw hours for manual work.
            sngGruppenleistung = If(oKosten.MotormanuellID = 0, oKosten.ZeitbedarfMotorsaege, oKosten.LeistungMaschine)

            ' Only MotormanuellID -1 derives the group size. For every other value the group size
            ' already stored on oKosten is left unchanged.
            If oKosten.MotormanuellID = -1 Then
                'Gruppe immer 1
                oKosten.Gruppengroesse = 1
                If sngGruppenleistung > 0 Then
                    If oKosten.ZeitbedarfArbeiter > 0 Then
                        ' CType to Short rounds half to even. For example, 10 worker units against
                        ' a machine output of 4 gives 2.5, which becomes a group of 2.
                        oKosten.Gruppengroesse = CType(oKosten.ZeitbedarfArbeiter / sngGruppenleistung, Short)
                    End If
                End If
            End If

            sSQL = GetSQLFilterBaumart_ohneFeldNbLb(oKosten.Teilarbeit, "ResSorterloes") 'Hier sicher
            ' Fills eight parallel lists by row. Only the lot numbers in arrStueckzahl and the
            ' volumes in arrTastueckVolumen_EFMoR are read in the loop below.
            Call clsDbEPA.GetM6KostenZeitNachSorteKlasseNK(sSQL, _
                                                            arrStueckzahl, arrStueckmasse, arrSortimentKlasse, _
                                                            arrKlasse, arrBHDKlasse_vd, arrTeilflaeche_pz, arrTastueckVolumen_EFMoR, arrTastueckVolumen_SrmR)


            With result
                For intIndex = 0 To arrStueckzahl.Count - 1
                    ' A row is skipped unless a post-calculation piece mass record exists for this
                    ' work part and the row's lot.
                    If Not clsDbEPA.ExistLosM6StueckmasseNK(oKosten.Teilarbeit.ID, arrStueckzahl.Item(intIndex)) Then
                        Continue For
                    End If

                    ' This is the row's share of the total volume, for example 30 / 120 = 0.25.
                    ' When locMasse is 0 the share is not recomputed and keeps its value from the
                    ' previous row, or 0 on the first row.
                    If locMasse > 0 Then
                        sngVdNormalStärkeAnteil = arrTastueckVolumen_EFMoR(intIndex) / locMasse
                    End If

                    .VorgabeZeit = 0

                    'Verdienstzeit bei Normalstärke
                    sngVerdienstzeit = Int(oKosten.ZeitbedarfArbeiter * sngVdNormalStärkeAnteil * 100 + 0.5) * 0.01
                    .Verdienstzeit_h = sngVerdienstzeit
                    sngLohnzeitProKopf = sngVerdienstzeit
                    If oKosten.MotormanuellID = 0 Then
                        If oKosten.Gruppengroesse > 0 Then
                            sngLohnzeitProKopf = sngVerdienstzeit / oKosten.Gruppengroesse
                        End If
                    Else
                        If sngGruppenleistung > 0 Then
                            sngLohnzeitProKopf = Int(sngGruppenleistung * sngVdNormalStärkeAnteil * 100 + 0.5) * 0.01
                        End If
                    End If

                    ' The volume flag is True only until the first row is inserted for this
                    ' assortment row; each insert then clears it, so only one stored record
                    ' carries the volume.
                    .FlagTaVolumen = True

                    'VD-Anteil Arbeitsverfahren
                    .KostenOrLohn_EURph = sngpzLohnzeit
                    'Arbeitsentgeld
                    .Verdienst_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h
                    ' The hourly rate is the weighted mean from above, so the wage equals that
                    ' rate times the rounded earned time.
                    .KostenartID = enuKostenart.Arbeit
                    ' Nothing is inserted when the wage is zero. If EinsatzartID is 1, the cost is
                    ' the wage plus ancillary wage costs, so 100 EUR at 25 % gives 125 EUR.
                    ' Otherwise the contractor surcharge is applied and wage and time are zeroed
                    ' before the insert.
                    If .Verdienst_EUR > 0 Then
                        If oKosten.Teilarbeit.EinsatzartID = 1 Then
                            'Lohnarbeit: Arbeitsanteil Unternehmer wie Arbeiter
                            .Kosten_EUR = CType(.Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01), Single)
                        Else
                            'Werkvertrag: alle Kosten Unternehmer
                            .Kosten_EUR = CType(.Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01), Single)
                            .Verdienst_EUR = 0
                            .Verdienstzeit_h = 0
                        End If
                        'insert in database
                        Call clsDbEPA.InsertM6ResKosten(result)
                        .FlagTaVolumen = False
                    End If

                    'Werkzeugkosten pf
                    .KostenartID = enuKostenart.Sach
                    If oKosten.MotormanuellID = 0 Then
                        .KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                        .Kosten_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h
                        If .Kosten_EUR > 0 Then
                            'keine Rechnungen
                            .Verdienst_EUR = 0
                            .Verdienstzeit_h = 0
                            'insert in database
                            Call clsDbEPA.InsertM6ResKosten(result)
                            .FlagTaVolumen = False
                        End If
                    End If


                    'Maschinenkosten pa
                    .Verdienstzeit_h = sngGruppenleistung * sngVdNormalStärkeAnteil
                    If oKosten.MotormanuellID = 0 Then
                        .KostenOrLohn_EURph = oKosten.MotorsaegeSatz_EURh
                        .Kosten_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h
                    Else
                        ' For machine work the hire rate is charged per hour, and the other costs
                        ' are then spread over the rows by the same volume share.
                        .KostenOrLohn_EURph = oKosten.MietsatzMaschine_EURpMas
                        .Kosten_EUR = .KostenOrLohn_EURph * .Verdienstzeit_h
                        'Transportkosten
                        .Kosten_EUR = .Kosten_EUR + (oKosten.SonstigeKosten_EUR * sngVdNormalStärkeAnteil)
                    End If
                    'keine Rechnungen
                    .Verdienst_EUR = 0
                    .Verdienstzeit_h = 0

                    ' The machine row is inserted for every row that passed the lot check, even
                    ' when its cost is zero.
                    Call clsDbEPA.InsertM6ResKosten(result)
                Next
            End With


        Catch ex As Exception
            Dim Fehler As String = "" & Now.ToLongTimeString & " - Fehler !" & _
                                 vbNewLine & " Meldung: " & ex.Message & _
                                 vbNewLine & " Quelle:	" & ex.Source & _
                                 vbNewLine & " Methode:	" & ex.TargetSite.ToString & _
                                 vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString & "" & _
                                 vbNewLine & "------------------------------"
            ' The exception is not rethrown, so BerechneZeitlohn continues as if this step had
            ' succeeded.
            MsgBox(Fehler)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared header fields once and then loads the piece mass totals. It then branches
    ''' on calculation mode, unit and work type, so that KalkulationZeit receives the right volume,
    ''' area share and piece count for each row.
    ''' </summary>
    Public Sub BerechneZeitlohn(ByVal intHiebID As Integer, ByRef oKosten As clsKosten.Zeit)
        Dim sngZuschlag_pz As Single
        Dim sngFilterVolumen_EFMoR As Single
        Dim sngStueckmasse As Single
        Dim intXlangStueckzahl As Integer
        Dim estmTaFlaechenanteil_pz As Single

        Dim result As New clsKosten.clsResultatKostZeitDetail(True)
        Dim intBaumartID As Short
        Dim strFehler As String
        Dim strErr As String = "Menü 6 Arbeitsverfahren; Zeitlohn. "

        Dim stckmass As clsStueckmasse
        Dim arrVolumenVerwertet As ArrayList
        Dim arrBaumartID As ArrayList
        Dim i As Integer
        Dim arrStueckzahl As ArrayList
        Dim arrStueckmasse As ArrayList
        Dim arrSortimentKlasse As ArrayList
        Dim arrKlasse As ArrayList
        Dim arrBHDKlasse_vd As ArrayList
        Dim arrTeilflaeche_pz As ArrayList
        Dim arrTastueckVolumen_EFMoR As ArrayList
        Dim strFilterBaumart As String
        Dim strFilterBegrenzung As String
        Dim blnExist As Boolean
        Dim sngKorrektur_pz As Single
        Dim arrTastueckVolumen_SrmR As ArrayList
        Dim sngBhdMittel_vd As Single
        Dim sngZeitbedarf As Single
        Dim sngZeitbedarfMS As Single
        Dim sngTarifLeistung As Single


        Try

            ' Converts the percentage to a factor, so a 15 % surcharge gives 1.15.
            sngZuschlag_pz = (oKosten.Zuschlag_pz + 100) * 0.01

            intBaumartID = oKosten.Teilarbeit.BaumartID

            With result
                .TeilarbeitID = oKosten.Teilarbeit.ID
                .TeilarbeitName = clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
                ' The label depends on the UI language, the time unit and the manual/machine flag.
                .ESTTabelle = clsDbEPA.GetTextDefM6EinheitZeit(clsGlobal.shtgSprache, oKosten.EinheitID, oKosten.MotormanuellID)
                .KostenOrLohn_EURph = oKosten.Lohn_EURh
                .BezugWert = oKosten.BezugWert
                .BezugEinheitID = oKosten.BezugsEinheitID

                .Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz
                .TeilarbeitDefinition = oKosten.MaschineName

                ' Only when no tariff is set does the machine name stand in as the tariff name;
                ' otherwise TarifName keeps the value set in the constructor.
                If oKosten.TarifID = 0 Then
                    .TarifName = oKosten.MaschineName
                End If

                .Zuschlag = 1
                .MittlMDu_cmoR = 0
                .Rotte = oKosten.Gruppengroesse
                .EinsatzArtId = oKosten.Teilarbeit.EinsatzartID

                .Flaeche_ha = oKosten.Teilarbeit.Flaechenanteil_ha
            End With

            stckmass = New clsStueckmasse
            stckmass.Stueckzahl = -1
            If Vorkalkulation = True Then
                stckmass = clsDbEPA.GetM6StueckmasseGesamt(oKosten.Teilarbeit.ID)
            Else
                stckmass = clsDbEPA.GetM6StueckmasseNKGesamt(oKosten.Teilarbeit.ID)
            End If
            ' A negative piece count means that no piece mass data exists for this work part, so
            ' the method ends without any result.
            If stckmass.Stueckzahl < 0 Then
                Exit Sub
            End If

            ' Work types below 110 use the used volume over bark, or under bark in unit 8. All
            ' other work types use the energy-wood volume in stacked cubic metres.
            sngFilterVolumen_EFMoR = stckmass.VolumenVerwertet_EfmoR
            If oKosten.Teilarbeit.TeilarbeitArtID < 110 Then

                If oKosten.EinheitID = 8 Then sngFilterVolumen_EFMoR = stckmass.VolumenVerwertet_EfmmR
            Else
                sngFilterVolumen_EFMoR = stckmass.VolumenEnergieholz_SrmmR
            End If


            ' Unit 7 in pre-calculation reads the piece count separately. A return of -1 ends the
            ' calculation.
            sngStueckmasse = stckmass.Stueckzahl
            If Vorkalkulation Then
                intXlangStueckzahl = stckmass.XlangStueckzahl
                If oKosten.EinheitID = 7 Then
                    sngStueckmasse = clsDbEPA.GetM6StmasseStueckzahl(oKosten.Teilarbeit.ID)
                    If sngStueckmasse = -1 Then
                        Exit Sub
                    End If
                End If
            End If
            ' In post-calculation the entered quantity Anzahl defines the area share against the
            ' filtered volume, so 50 against 200 gives 0.25. The quantity then replaces the volume
            ' (units 1, 2 and 6) or the piece count (units 3, 5 and 7); the share is computed
            ' before that replacement.
            If Nachkalkulation = True Then
                estmTaFlaechenanteil_pz = 1
                If oKosten.Anzahl > 0 Then

                    If sngFilterVolumen_EFMoR > 0 Then
                        estmTaFlaechenanteil_pz = oKosten.Anzahl / sngFilterVolumen_EFMoR
                    End If


                    If oKosten.EinheitID < 3 Then
                        sngFilterVolumen_EFMoR = oKosten.Anzahl

                    ElseIf oKosten.EinheitID = 3 Or oKosten.EinheitID = 5 Or CInt(oKosten.EinheitID) = 7 Then
                        sngStueckmasse = oKosten.Anzahl

                    ElseIf oKosten.EinheitID = 6 Then
                        ' The forest-metre to stacked-metre factor is looked up by the species'
                        ' broadleaf/conifer group and weight class. Both come from global tables
                        ' keyed by the species ID, so that ID must exist in both.
                        Dim sngFaktor490_531 As Single = clsDbEPA.FnGetUmrechFaktor(EnumBasisEinheit.ForstmeterOR, EnumBasisEinheit.Raummeter, CType(clsGlobal.ghtBANbLb(intBaumartID), Short), CType(clsGlobal.ghtBAGewicht(intBaumartID), Short), 0, 0)

                        sngFilterVolumen_EFMoR = oKosten.Anzahl * sngFaktor490_531

                    End If

                End If

                ' Unit 4 is calculated and written entirely by ZeitlohnNK, using the header
                ' already placed in result. Nothing below runs for it.
                If oKosten.EinheitID = 4 Then
                    Call ZeitlohnNK(CType(intHiebID, Short), oKosten, result, sngFilterVolumen_EFMoR)
                    Exit Sub
                End If

            End If


            ' Unit 5 in post-calculation is calculated once for each tree species. Each pass
            ' overwrites the species and volume in the shared result, and 0 is passed as the area
            ' share.
            If Nachkalkulation = True And oKosten.EinheitID = 5 Then
                'Arbeit motormanuell und nach Bäumen, immer Nachkalkulation
                arrVolumenVerwertet = New ArrayList
                arrBaumartID = New ArrayList
                ' arrBaumartID and arrVolumenVerwertet are read by the same index.
                ' arrVolumenVerwertet must hold at least as many entries as arrBaumartID.
                clsDbEPA.GetM6StmNKEinzelBA(oKosten.Teilarbeit.ID, arrBaumartID, arrVolumenVerwertet)
                For i = 0 To arrBaumartID.Count - 1
                    result.TAVolumen_EfmoR = CType(arrVolumenVerwertet.Item(i), Single)
                    result.BaumartID = CType(arrBaumartID.Item(i), Short)
                    Call KalkulationZeit(oKosten, result, sngFilterVolumen_EFMoR, 0, sngStueckmasse, sngZuschlag_pz)
                Next
                Exit Sub
            End If

            'Begrenzungsfilter
            strFilterBegrenzung = GetSQLFilterBegrenzung(oKosten.Teilarbeit)


            ' The lists are filled in parallel by the query, so index i describes one row in all
            ' of them.
            arrStueckzahl = New ArrayList
            arrStueckmasse = New ArrayList
            arrSortimentKlasse = New ArrayList
            arrKlasse = New ArrayList
            arrBHDKlasse_vd = New ArrayList
            arrTeilflaeche_pz = New ArrayList
            arrTastueckVolumen_EFMoR = New ArrayList
            arrTastueckVolumen_SrmR = New ArrayList


            'No-OS
            If oKosten.Teilarbeit.TeilarbeitArtID < 110 Then
                ' In pre-calculation the limit filter from GetSQLFilterBegrenzung narrows the
                ' query; in post-calculation only the species filter is used.
                If Vorkalkulation = True Then
                    strFilterBaumart = GetSQLFilterBaumart_ohneFeldNbLb(oKosten.Teilarbeit, "M4Sortenstueck")
                    clsDbEPA.GetM6KostenZeitNachSorteKlasseVK(oKosten.Teilarbeit.TeilarbeitArtID, oKosten.EinheitID, strFilterBaumart, strFilterBegrenzung, _
                                                             arrStueckzahl, arrStueckmasse, _
                                                             arrSortimentKlasse, arrKlasse, arrBHDKlasse_vd, arrTeilflaeche_pz, _
                                                             arrTastueckVolumen_EFMoR, arrTastueckVolumen_SrmR)


                ElseIf Nachkalkulation = True Then
                    'nk
                    strFilterBaumart = GetSQLFilterBaumart_ohneFeldNbLb(oKosten.Teilarbeit, "ResSorterloes") 'Hier sicher

                    Call clsDbEPA.GetM6KostenZeitNachSorteKlasseNK(strFilterBaumart, arrStueckzahl, arrStueckmasse, _
                                                                   arrSortimentKlasse, arrKlasse, arrBHDKlasse_vd, _
                                                                   arrTeilflaeche_pz, arrTastueckVolumen_EFMoR, arrTastueckVolumen_SrmR)

                End If
                ' In pre-calculation the lot check is made only when the work part has lots. In
                ' post-calculation it is always made.
                Dim blnLos As Boolean = oKosten.Teilarbeit.GetLosListe.Count > 0
                For i = 0 To arrStueckzahl.Count - 1
                    With result
                        ' The lists are read by position: arrStueckzahl holds the lot number and
                        ' arrStueckmasse the species ID for each row.
                        .LosID = CType(arrStueckzahl.Item(i), Short)
                        .HKSSorteID = CType(arrSortimentKlasse.Item(i), Short)
                        .HKSSorteName = clsDbEPA.FnGetHksSorteName(CType(arrSortimentKlasse.Item(i), Short))
                        .SortimentName = .HKSSorteName
                        sngBhdMittel_vd = CType(arrBHDKlasse_vd.Item(i), Single)
                        .HKSKlasseID = CType(arrKlasse.Item(i), Short)
                        .HKSKlasseName = clsDbEPA.GetHksKlasseName(.HKSKlasseID)
                        .TAVolumen_EfmoR = CType(arrTastueckVolumen_EFMoR.Item(i), Single)
                        .BaumartID = CType(arrStueckmasse.Item(i), Short)
                    End With

                    blnExist = True

                    'Wenn Nachkalkulation muss wieder geschaut werden ob Los bezogen ist
                    If Vorkalkulation = True And blnLos = True Or Nachkalkulation = True Then
                        ' And binds tighter than Or, so this reads as (pre-calculation with lots)
                        ' or post-calculation.
                        blnExist = clsDbEPA.FnExistM6StmLos(Vorkalkulation, oKosten.Teilarbeit.ID, CType(arrStueckzahl.Item(i), Short))
                    End If


                    If blnExist = True Then
                        If Vorkalkulation = True Then
                            ' Pre-calculation scales by the area percentage, so 40 gives 0.4.
                            ' Post-calculation uses the share derived from Anzahl, which is 1 when
                            ' no quantity was entered.
                            sngKorrektur_pz = CType(oKosten.Teilarbeit.Flaechenanteil_pz / 100, Single)
                        ElseIf Nachkalkulation = True Then
                            sngKorrektur_pz = estmTaFlaechenanteil_pz
                        End If

                        ' Late-bound multiplication of an Object item by the correction factor.
                        result.TAVolumen_EfmoR = arrTastueckVolumen_EFMoR.Item(i) * sngKorrektur_pz
                        If oKosten.EinheitID = 8 Then
                            'FM R --> FM mR
                            result.TAVolumen_EfmmR = arrTastueckVolumen_SrmR.Item(i) * sngKorrektur_pz
                        End If

                        'Tarifzeiten rausholen
                        If oKosten.BezugsEinheitID = 3 Then
                            ' The length class depends on the mean diameter. At 6.5 a stem-wood
                            ' row (assortment 1) is long (2), while other assortments are short
                            ' (1). Above 7 every row is long. At 0 or below the class is 0 and the
                            ' label stays empty.
                            result.BezeichnungHolzLang = String.Empty
                            Dim intLangKurz As Integer
                            If sngBhdMittel_vd > 0 Then
                                intLangKurz = 1
                                result.BezeichnungHolzLang = "kurz"
                            End If

                            If result.HKSSorteID = 1 And sngBhdMittel_vd > 6 Then
                                intLangKurz = 2
                                result.BezeichnungHolzLang = "lang"
                            End If

                            If sngBhdMittel_vd > 7 Then
                                intLangKurz = 2
                                result.BezeichnungHolzLang = "lang"
                            End If

                            ' The -1 values mark a missing tariff entry, because the lookup leaves
                            ' them unchanged when no row matches.
                            sngZeitbedarf = -1
                            sngZeitbedarfMS = -1
                            sngTarifLeistung = -1
                            'Hier wird eine Tarifzeit verlangt, was sicherlich Sinn macht.

                            Call clsDbEPA.ReadDef1TarifZeitWert(oKosten.TarifID, result.HKSSorteID, intLangKurz, result.HKSKlasseID, sngZeitbedarf, sngZeitbedarfMS, sngTarifLeistung)

                            ' When all three values are missing, the error is logged on the work
                            ' part, shown only with user dialog, and the whole calculation ends,
                            ' so the remaining rows are not calculated.
                            If sngZeitbedarf < 0 And sngZeitbedarfMS < 0 And sngTarifLeistung < 0 Then
                                'Fehler ins log schreiben, weil nicht vorhanden
                                strFehler = "Teilarbeit-Nr. " & oKosten.Teilarbeit.ID.ToString & "  " & result.HKSSorteName & " " & result.BezeichnungHolzLang & "  " & result.HKSKlasseName & " nicht vorhanden im Tarif-Nr. " & oKosten.TarifID.ToString

                                If MitBenutzerDialog Then
                                    MessageBox.Show(strFehler, strErr)
                                    oKosten.Teilarbeit.FehlerHinzufügen(strFehler)
                                Else
                                    oKosten.Teilarbeit.FehlerHinzufügen(strFehler)
                                End If
                                Exit Sub
                            End If

                            ' The tariff values are stored on oKosten so that the following
                            ' KalkulationZeit call reads the worker and saw times (manual) or the
                            ' machine output.
                            If oKosten.MotormanuellID = 0 Then
                                oKosten.ZeitbedarfArbeiter = sngZeitbedarf
                                oKosten.ZeitbedarfMotorsaege = sngZeitbedarfMS
                                result.TabellenZeit_MinpFmRm = 0
                            Else
                                oKosten.LeistungMaschine = sngTarifLeistung
                                result.TabellenZeit_MinpFmRm = sngTarifLeistung
                            End If
                        End If

                        ' The row's area share from the query is passed together with the filtered
                        ' volume, the piece count and the surcharge factor.
                        Call KalkulationZeit(oKosten, result, sngFilterVolumen_EFMoR, CType(arrTeilflaeche_pz.Item(i), Single), sngStueckmasse, sngZuschlag_pz)


                    End If
                Next
            Else   ' EH, SRM
                ' Energy wood is calculated once for each stored piece mass record, whichever of
                ' the two calculation modes applies.
                Dim arl_stm As New ArrayList
                Dim objStueckmasse As New clsStueckmasse
                If Vorkalkulation = True Then
                    arl_stm = clsDbEPA.GetM6StueckmasseEnergieHolz(oKosten.Teilarbeit.ID)
                Else
                    arl_stm = clsDbEPA.GetM6StueckmasseNKEnergieHolz(oKosten.Teilarbeit.ID)
                End If

                For Each objStueckmasse In arl_stm
                    With result
                        .BaumartID = objStueckmasse.BaumartID
                        .LosID = objStueckmasse.LosNrID
                        .HKSSorteID = objStueckmasse.HksSorteID
                        .HKSSorteName = clsDbEPA.FnGetHksSorteName(objStueckmasse.HksSorteID)
                        .SortimentName = objStueckmasse.SortimentName
                        ' When no assortment name is stored, the assortment ID as text is used as
                        ' the name.
                        If .SortimentName = String.Empty Then
                            .SortimentName = CType(objStueckmasse.HksSorteID, String)
                        End If
                        .TAVolumen_EfmmR = objStueckmasse.VolumenVerwertet_EfmmR
                        .TAVolumenEnergieholz_SrmmR = objStueckmasse.VolumenEnergieholz_SrmmR
                    End With
                    ' Here the record's piece count is passed as the fourth argument, where the
                    ' other branch passes the area share.
                    Call KalkulationZeit(oKosten, result, sngFilterVolumen_EFMoR, objStueckmasse.Stueckzahl, sngStueckmasse, sngZuschlag_pz)
                Next
            End If
        Catch ex As Exception
            Dim Fehler As String = "" & Now.ToLongTimeString & " - Fehler !" & _
                                 vbNewLine & " Meldung: " & ex.Message & _
                                 vbNewLine & " Quelle:	" & ex.Source & _
                                 vbNewLine & " Methode:	" & ex.TargetSite.ToString & _
                                 vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString & "" & _
                                 vbNewLine & "------------------------------"
            MsgBox(Fehler)
            ' Rethrows after the message so that the caller sees the failure.
            Throw
        Finally
        End Try
    End Sub
#End Region
End Class
