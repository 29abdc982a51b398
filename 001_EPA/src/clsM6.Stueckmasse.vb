' Computes the piece-mass rows (piece count, volume, mean diameter) for one work part of a harvest
' and writes them through clsDbEPA. It also estimates worker and machine times for processing,
' forwarding, stacking and laying down the pieces of one lot. BerechneStueckmasse clears the
' part's work rows and turns the area share into a factor that scales every count and volume it
' writes. It then writes rows in blocks (per species from model trees, extra length, weighted
' total, per lot and assortment with a lot total, energy wood, a final extra-length total), each
' gated by TeilarbeitArtID and by whether the part has its own lot list. BerechneEstIS derives a
' mean diameter and length class from cut pieces, clamps them, picks a tariff index and feeds the
' resulting times to ESTAufarbeit and TarifEST through one shared result structure.
Partial Public Class clsM6

    ''' <summary>
    ''' The result goes only to the database; nothing is returned. Each block that writes rows
    ''' depends on dteFaktor and on the filter strings built at the start. Any exception ends the
    ''' whole calculation at the failing step. Rows inserted before that point stay in the table.
    ''' </summary>
    Public Shared Sub BerechneStueckmasse(ByVal intHiebID As Integer, ByVal oTeilarbeit As clsTeilarbeit)

        '03.08.2009
        'Prozedur ist total überarbeitet worden. Stückzahl konnte geändert werden weil ein "falscher Faktor"in einigen Abfragen eingebaut war.
        'Faktor hätte als Integer (anstatt Single) sein müssen da bei Pz unter 100% 0.2 Stück ausgewiesen worden sind als Basis. Es ist nicht so dass 20% der Stämme zb
        'in Sortiment gefallen sind. Wäre dann aber ja ok.
        'Die Stückzahl an KH wird als 0.2 ausgwiesen. Lässt man stückzahlmässig dann 0.2 in ein sorimentsvolumen fallen, ist das Volumen gleich gross wie wenn man reell 0.2 Stamm verarbeitet hät.
        'Deshalb der höchst komplizierte Code unten. An vielen Orten wird abgerundetes Volumen als Stückzahl ausgwiesen.
        '-----------------------------------------

        '13.11.2008
        'Stückmassenzeilen schreiben (Tabelle M6Stueckmasse)

        '07.01.2005
        'Durchforstungsmasse berechnen und in die Tabelle WorkStueckmasse schreiben.
        'Lose die keine Durchf- und Kurzholzmasse enthalten sollen, werden von der Prozedur nicht berücksichtigt.
        'Periodische Eingriffe haben keine Stückmasse. (Da mehr als 1 Eingriff pro Baumart, sonst nicht zu verstehen)

        '31.12.2004
        'Enthäld die Berechnung der Stückmassen für Durchforstung. 
        'Stückmasse wird über die SortIDs berechnet (Sortimentsort mit B13,B23....)
        'KH und Enegieholzmasse zusätzlich über Teilabschnitt würde sich auswirken, auch auf Roh und Stückholzstatistik.
        'Auf dem Ausdruck aber nicht, da bei der Stückmasse ist das " alt ist " über eine andere Anzahl von Stämmen.
        'Auf Jahresstatistik aber nicht nötig, geht alles über SortimentID

        'Die Faktoren um auf Jahresholzmasse zu kommen, sind verheerend einfach:
        'Anzahl PZ / 100 * Volumen...
        'Bei KH und EN aber erst nachdem abgedreht wurde und das passiert erst durch die Funktion des Bildschirmes, fehlende Zeile muss also erst noch erzeugt werden.
        '------------
        Dim dteSumVolmR_K As Single = 0
        ' Unscaled running totals over all species rows. The weighted total row is built from them
        ' after the species loop.
        Dim dteSumVolmR_EF As Single = 0
        Dim dteSumVolmR_Verw_EF_Est As Single = 0
        Dim dteSumVolmR_K_Est As Single = 0
        Dim dteSumBHDmR_0 As Single = 0
        Dim dteSumAnzahl As Single = 0
        Dim dteFaktor As Single = 0
        Dim dtePZ As Single = 0
        ' Lot volume sums collect unscaled assortment volumes. They are multiplied by dteFaktor
        ' once, when the lot total row is built. As Single they start at 0.
        Dim dteSumLosVolmR_EF_Est As Single
        Dim dteSumLosVolmR_K_Est As Single
        ' Declared Integer, so each Single piece count added to it is converted implicitly before
        ' summing.
        Dim intSumStueckLose As Integer
        Dim sngTmpAnzahlVerw As Single
        Dim sngTmpVolumenEf As Single
        Dim dteVol5erProz As Single

        Try
            'Alle Masseneinträge löschen 
            'Nur Holzernte wird in dieser Pozedur berechnet
            '----------------------
            clsDbEPA.DeleteWorkStueckmasse(oTeilarbeit.ID)
            ' Loop variable shared by both lot-selection loops further down.
            Dim oLos As clsM6.clsM6Los


            'Normalfall: 
            'Aktuelle Baumart wird mit %Flächenanteil gewichtet 
            'und direkt als Stückmasse eingetragen
            '--------------------------------------------------

            dteFaktor = oTeilarbeit.Flaechenanteil_pz * 0.01
            ' A zero share is treated as the full area. Without this, every scaled count and
            ' volume would become 0.
            If dteFaktor = 0 Then dteFaktor = 1

            ' Builds a filter from the species condition and the limitation condition.
            Dim strTeilabschnitt As String = GetSQLFilterBaumart_ohneFeldNbLb(oTeilarbeit, "M6Modellbaum")
            Dim strTmpBegrenzung As String = GetSQLFilterBegrenzung(oTeilarbeit)
            ' The two conditions are joined with AND only when both are non-empty. Otherwise plain
            ' concatenation yields whichever one exists, or an empty string.
            If strTeilabschnitt <> String.Empty And strTmpBegrenzung <> String.Empty Then
                strTmpBegrenzung = strTeilabschnitt & " AND " & strTmpBegrenzung
            Else
                strTmpBegrenzung = strTeilabschnitt & strTmpBegrenzung
            End If

            ' Receives the result lots of this harvest, filtered by species including the NbLb
            ' field. Both lot-selection loops read from it.
            Dim lstM6Lose As New ArrayList
            Dim strFilterBaumart As String = ""
            strFilterBaumart = GetSQLFilterBaumart_mitFeldNbLb(oTeilarbeit, "M6ResLos")
            clsDbEPA.ReadM6ResLos(intHiebID, strFilterBaumart, lstM6Lose)

            ' Sized only after the lots are known. It ends up holding the LosNrID values chosen
            ' for the assortment rows.
            Dim lngLosNummern() As Short

            'Masse nach Sortimenten
            '-----------------------------------

            If Not (oTeilarbeit.TeilarbeitArtID = 80 And oTeilarbeit.BegrenzungArtID = 3) And Not oTeilarbeit.TeilarbeitArtID > 100 Then
                ' Only model trees with a positive volume count. The condition starts with AND, so
                ' it follows a condition built by the reader.
                Dim strTmpBegrenzung3 As String = " AND M6Modellbaum.SortVol_ohneNvD_EfmoR > 0"
                If strTmpBegrenzung <> String.Empty Then
                    strTmpBegrenzung3 = strTmpBegrenzung3 & " AND " & strTmpBegrenzung
                End If
                ' The species count sizes all parallel arrays. When it is 0, the upper bound -1
                ' gives empty arrays and the loop below does not run.
                Dim intAnzahlBaumart As Short = clsDbEPA.GetM6ModellbaumAnzahlBA(intHiebID, strTmpBegrenzung3)

                Dim lngBaumart(intAnzahlBaumart - 1) As Short
                Dim sngAnzahl_PZ_raus(intAnzahlBaumart - 1), sngVol_mR_ohneNvD_Efm_o(intAnzahlBaumart - 1), sngVol_mR_ohneNvD_Efm_m(intAnzahlBaumart - 1), sngSum_DmR(intAnzahlBaumart - 1) As Single
                Dim intAnzahl_HksId(intAnzahlBaumart - 1) As Short
                Dim blnKurzholz(intAnzahlBaumart - 1), blnVermessen(intAnzahlBaumart - 1) As Boolean
                Dim Lage As Short
                ' Fills the parallel arrays, so index Lage refers to the same species in each of
                ' them.
                clsDbEPA.ReadModellbaumForStueckmasseI(intHiebID, strTmpBegrenzung3, lngBaumart, sngAnzahl_PZ_raus, sngVol_mR_ohneNvD_Efm_o, sngVol_mR_ohneNvD_Efm_m, sngSum_DmR, intAnzahl_HksId)
                For Lage = 0 To intAnzahlBaumart - 1
                    blnKurzholz(Lage) = clsDbEPA.FnExistM6ResLosKurzholz(intHiebID, lngBaumart(Lage))
                    blnVermessen(Lage) = clsDbEPA.FnExistM6ResLosVermessen(intHiebID, lngBaumart(Lage))
                    ' Scaled tree count, rounded half up. Example: 7 trees at factor 0.4 give 2.8,
                    ' plus 0.5 is 3.3, which Int turns into 3.
                    Dim tmpTimasAlleAnzahl As Single = Int(intAnzahl_HksId(Lage) * dteFaktor + 0.5)

                    Dim oStueckmasse As New clsM6.clsStueckmasse
                    With oStueckmasse
                        .BaumartID = lngBaumart(Lage)
                        .NbLb = clsDbEPA.FnGetNbLbCode(lngBaumart(Lage))
                        .IDTeilarbeit = oTeilarbeit.ID
                        .Kurzholz = clsDbEPA.FnExistM6ResLosKurzholz(intHiebID, .BaumartID)
                        .Vermessen = clsDbEPA.FnExistM6ResLosVermessen(intHiebID, .BaumartID)
                        .SortimentName = "Alle"
                        .Stueckzahl = tmpTimasAlleAnzahl
                        ' Scales the volume and rounds it to two decimals. Example: 12.345 times
                        ' 0.4 is 4.938, times 100 is 493.8, plus 0.5 is 494.3, which Int turns
                        ' into 494, giving 4.94.
                        .VolumenVerwertet_EfmoR = Int(dteFaktor * sngVol_mR_ohneNvD_Efm_o(Lage) * 100 + 0.5) * 0.01
                        .VolumenVerwertet_EfmmR = Int(dteFaktor * sngVol_mR_ohneNvD_Efm_m(Lage) * 100 + 0.5) * 0.01
                        ' Per-tree volumes divide the scaled volume by the scaled count. The guard
                        ' avoids a division by zero when the rounded count is 0.
                        If tmpTimasAlleAnzahl > 0 Then
                            .VolumenBaum_EfmmR = Int(dteFaktor * sngVol_mR_ohneNvD_Efm_m(Lage) / tmpTimasAlleAnzahl * 100 + 0.5) * 0.01
                            .VolumenBaum_EfmoR = Int(dteFaktor * sngVol_mR_ohneNvD_Efm_o(Lage) / tmpTimasAlleAnzahl * 100 + 0.5) * 0.01
                        End If
                        ' The mean diameter is not scaled and is truncated by Int. Example: 305 cm
                        ' summed over 10 trees gives 30.
                        If intAnzahl_HksId(Lage) > 0 Then .BHD_cmmR = Int(sngSum_DmR(Lage) / intAnzahl_HksId(Lage))
                    End With

                    Call clsDbEPA.InsertRecordStueckmasse(oStueckmasse)
                    ' Totals are accumulated unscaled. The total row applies dteFaktor only once,
                    ' so scaling here would apply it twice.
                    dtePZ += sngAnzahl_PZ_raus(Lage)
                    dteSumVolmR_EF += sngVol_mR_ohneNvD_Efm_o(Lage)
                    dteSumVolmR_K += sngVol_mR_ohneNvD_Efm_m(Lage)
                    dteSumAnzahl += intAnzahl_HksId(Lage)
                    dteSumBHDmR_0 += sngSum_DmR(Lage)
                Next


                'XLÄNGE Modellbaum
                '==============================================
                If Not (oTeilarbeit.GetLosListe.Count > 0 Or oTeilarbeit.TeilarbeitArtID = 80) Then
                    Dim lstXlang_Anzahl_pz_raus As New ArrayList
                    Dim lstXlang_Vol_mR_ohneNvD_Efm As New ArrayList
                    Dim lstXlang_sumDmR As New ArrayList
                    Dim lstXlang_BaumartID As New ArrayList
                    Dim strFilter_PurB As String = String.Empty
                    strFilter_PurB = strTeilabschnitt
                    ' Fills four parallel lists. The arguments come in the order species, count,
                    ' diameter sum, volume, which differs from the order in which the lists are
                    ' declared.
                    clsDbEPA.ReadModellbaumForStueckmasseII(intHiebID, strFilter_PurB, lstXlang_BaumartID, lstXlang_Anzahl_pz_raus, lstXlang_sumDmR, lstXlang_Vol_mR_ohneNvD_Efm)
                    For i As Integer = 0 To lstXlang_BaumartID.Count - 1
                        Dim oStueckmasse As New clsM6.clsStueckmasse
                        With oStueckmasse
                            .IDTeilarbeit = oTeilarbeit.ID
                            .BaumartID = CType(lstXlang_BaumartID.Item(i), Short)
                            .NbLb = clsDbEPA.FnGetNbLbCode(.BaumartID)
                            .SortimentName = "Alle"
                            ' The extra-length count is taken unscaled, unlike the counts in the
                            ' species rows above.
                            .XlangStueckzahl = lstXlang_Anzahl_pz_raus.Item(i)
                            ' Per-tree volume is computed from unscaled volume and count, rounded
                            ' to two decimals.
                            .XlangVolumenBaum_EfmoR = Int(CType(lstXlang_Vol_mR_ohneNvD_Efm.Item(i), Single) / .XlangStueckzahl * 100 + 0.5) * 0.01
                            ' The diameter value is only rounded to a whole number, not divided by
                            ' the count.
                            .XlangBHD_cmmR = Int(CType(lstXlang_sumDmR.Item(i), Single) + 0.5)

                        End With
                        clsDbEPA.WriteRecordStueckmasseXHolz(oStueckmasse)
                    Next
                End If
                '==============================================


                If dteSumAnzahl > 0 Then
                    Dim oStueckmasse As New clsM6.clsStueckmasse
                    With oStueckmasse
                        ' Math.Round rounds halves to even, so 2.5 gives 2. Elsewhere this
                        ' procedure uses Int(x + 0.5), which would give 3.
                        .Stueckzahl = Math.Round(dteSumAnzahl * dteFaktor)
                        ' Holds the scaled diameter sum first. It becomes a mean once it is
                        ' divided by the scaled count below. Example: 300 cm at factor 0.5 is 150,
                        ' and 150 over 5 trees is 30.
                        .BHD_cmmR = Int(dteSumBHDmR_0 * dteFaktor + 0.5)
                        ' The scaled volume estimates are kept in procedure variables and reused
                        ' for the per-tree values and the utilised volume.
                        dteSumVolmR_Verw_EF_Est = dteSumVolmR_EF * dteFaktor
                        dteSumVolmR_K_Est = dteSumVolmR_K * dteFaktor
                        .VolumenVerwertet_EfmmR = Int(dteSumVolmR_K * dteFaktor * 100 + 0.5) * 0.01
                        ' The per-tree values and the mean diameter are only computed for a
                        ' positive rounded count. Otherwise BHD_cmmR keeps the scaled sum.
                        If .Stueckzahl > 0 Then
                            .VolumenBaum_EfmoR = Int(dteSumVolmR_Verw_EF_Est / .Stueckzahl * 100 + 0.5) * 0.01
                            .VolumenBaum_EfmmR = Int(dteSumVolmR_K_Est / .Stueckzahl * 100 + 0.5) * 0.01
                            .BHD_cmmR = Int(.BHD_cmmR / .Stueckzahl + 0.5)
                        End If
                        .IDTeilarbeit = oTeilarbeit.ID
                        ' The total row carries BaumartID -3 instead of a real species. The NbLb
                        ' code and the short-wood and measured flags are looked up for that value.
                        .BaumartID = -3
                        .NbLb = clsDbEPA.FnGetNbLbCode(.BaumartID)
                        .SortimentName = "Alle"
                        .VolumenVerwertet_EfmoR = Int(dteSumVolmR_Verw_EF_Est * 100 + 0.5) * 0.01
                        .Kurzholz = clsDbEPA.FnExistM6ResLosKurzholz(intHiebID, .BaumartID)
                        .Vermessen = clsDbEPA.FnExistM6ResLosVermessen(intHiebID, .BaumartID)
                        ' Marks this row as the current mass row.
                        .AktMasseFlag = True
                    End With
                    Call clsDbEPA.InsertRecordStueckmasse(oStueckmasse)
                End If
            End If


            'Masse nach Losen
            '--------------------------
            '(sortimentsspezifische mit FlaechenAnteil gewichtete Aufteilung in der Prozedur "TarifM6ASortimentsmassen")
            '---------------------------------------------------------
            ReDim lngLosNummern(lstM6Lose.Count)
            Dim iLos As Integer = 0
            ' Lot rows are built only for TeilarbeitArtID from 10 up to 100 that is not Seilkran.
            If oTeilarbeit.TeilarbeitArtID >= 10 And Not oTeilarbeit.TeilarbeitArtID = eTeilarbeitArt.Seilkran And Not oTeilarbeit.TeilarbeitArtID > 100 Then

                ' Without an own lot list, every lot read above is a candidate. Otherwise only
                ' lots that appear in the part's list and among the read lots are taken.
                If oTeilarbeit.GetLosListe.Count <= 0 Then
                    '21.07.2015 -
                    ' Nur Total Lose speichern und nicht mit entrindet/unentrindet aufteilen
                    '---------------

                    For Each oLos In lstM6Lose
                        ' For TeilarbeitArtID 80, lots that are not debarked are skipped entirely.
                        If (oTeilarbeit.TeilarbeitArtID = 80 And oLos.Entrindet = False) Then Continue For
                        lngLosNummern(iLos) = oLos.LosNrID
                        iLos += 1
                    Next

                Else
                    Dim LosEntry As DictionaryEntry
                    Dim Los As clsTeilarbeit.TeilarbeitLos
                    ' Each lot of the part is looked up among the read lots. The inner search
                    ' stops at the first match, so each part lot is recorded at most once.
                    For Each LosEntry In oTeilarbeit.GetLosListe
                        Los = CType(LosEntry.Value, clsTeilarbeit.TeilarbeitLos)
                        For Each oLos In lstM6Lose
                            If Los.LosNrID = oLos.LosNrID Then

                                '21.07.2015 -
                                ' Nur Total Lose speichern und nicht mit entrindet/unentrindet aufteilen
                                '---------------
                                If (oTeilarbeit.TeilarbeitArtID = 80 And oLos.Entrindet = False) Then Exit For

                                lngLosNummern(iLos) = Los.LosNrID
                                iLos += 1
                                Exit For
                            End If
                        Next
                    Next
                End If

                ' ix is the number of lots actually recorded.
                Dim ix As Integer = iLos
                ' ReDim Preserve with upper bound ix keeps ix + 1 slots. The loop below reads only
                ' indexes 0 to ix - 1.
                ReDim Preserve lngLosNummern(ix)

                'Sortimentsmassen (total Durchforstung)
                '==============================================
                Dim strFilterPUB As String = GetSQLFilterBaumart_ohneFeldNbLb(oTeilarbeit, "M4Schnittstueck")
                Dim strTmpBegrenzungPUB As String = GetSQLFilterBegrenzung(oTeilarbeit)
                'Feldnamen anpassen
                If strTmpBegrenzungPUB.Contains("HKSKlasse") Then strTmpBegrenzungPUB = strTmpBegrenzungPUB.Replace("HKSKlasse", "M4Schnittstueck.HKSKlasse")
                If strTmpBegrenzungPUB.Contains("M2_Bhd_cmmR") Then strTmpBegrenzungPUB = strTmpBegrenzungPUB.Replace("M2_Bhd_cmmR", "M4Schnittstueck.BaumBHD")
                ' Same joining rule as the model-tree filter: AND only when both parts are
                ' non-empty.
                If strFilterPUB <> String.Empty And strTmpBegrenzungPUB <> String.Empty Then
                    strTmpBegrenzungPUB = strFilterPUB & " AND " & strTmpBegrenzungPUB
                Else
                    strTmpBegrenzungPUB = strFilterPUB & strTmpBegrenzungPUB
                End If

                Dim oSort As clsM6.clsStueckmasse
                ' Each assortment row carries a LosNrID. It is written only when that lot is among
                ' those selected, and at most once.
                Dim subStueckmasseListe As ArrayList = clsDbEPA.GetM6StueckMasseListeV(strTmpBegrenzungPUB)
                For Each oSort In subStueckmasseListe
                    For j As Integer = 0 To ix - 1 ' Array wird immer ohne Rekord am oberen Ende aufgebaut. Der imaginäre Wert würde nicht stimmen
                        If oSort.LosNrID = lngLosNummern(j) Then
                            oSort.IDTeilarbeit = oTeilarbeit.ID
                            ' Lot totals add the unscaled volumes before the row object is
                            ' overwritten with scaled values.
                            dteSumLosVolmR_EF_Est += oSort.VolumenVerwertet_EfmoR
                            dteSumLosVolmR_K_Est += oSort.VolumenVerwertet_EfmmR
                            sngTmpVolumenEf = oSort.VolumenVerwertet_EfmoR
                            ' The piece count is derived from volume for some assortments, because
                            ' stored counts can be fractional. Example for Kurzholz: 1.0 divided
                            ' by 0.3 is 3.33, plus 0.5 is 3.83, which Int turns into 3. The result
                            ' is capped at the stored Stueckzahl.
                            Select Case oSort.HksSorteID
                                Case 3  'Kurzholz
                                    sngTmpAnzahlVerw = Int(oSort.VolumenVerwertet_EfmoR / 0.3 + 0.5)
                                    If sngTmpAnzahlVerw > oSort.Stueckzahl Then sngTmpAnzahlVerw = oSort.Stueckzahl
                                Case 2  'Schwellen
                                    sngTmpAnzahlVerw = Int(oSort.VolumenVerwertet_EfmoR / 0.05 + 0.5)
                                    If sngTmpAnzahlVerw > oSort.Stueckzahl Then sngTmpAnzahlVerw = oSort.Stueckzahl
                                Case 1  'Alle Sorten
                                    ' For all other sorts the stored count is used as it is.
                                    sngTmpAnzahlVerw = oSort.Stueckzahl
                            End Select
                            ' The count never drops below 1. This also keeps the per-piece volume
                            ' below from dividing by zero.
                            If sngTmpAnzahlVerw < 1 Then sngTmpAnzahlVerw = 1
                            intSumStueckLose += sngTmpAnzahlVerw
                            ' Per-piece volume from unscaled values, rounded to two decimals.
                            ' Example: 0.9 over 3 pieces gives 0.30.
                            dteVol5erProz = Int(sngTmpVolumenEf / sngTmpAnzahlVerw * 100 + 0.5) * 0.01

                            ' The scaled volumes and count replace the read values in the same
                            ' object just before it is inserted.
                            Dim tmpSingleRealisierungsgrad As Single = Int(oSort.VolumenVerwertet_EfmoR * dteFaktor * 100 + 0.5) * 0.01
                            Dim tmpSingleRealisierungsgrad_Efmm As Single = Int(oSort.VolumenVerwertet_EfmmR * dteFaktor * 100 + 0.5) * 0.01

                            oSort.VolumenVerwertet_EfmoR = tmpSingleRealisierungsgrad
                            oSort.VolumenVerwertet_EfmmR = tmpSingleRealisierungsgrad_Efmm
                            oSort.Stueckzahl = Int(sngTmpAnzahlVerw * dteFaktor + 0.5)
                            oSort.VolumenSorten_EfmoR = dteVol5erProz
                            Call clsDbEPA.InsertRecordStueckmasse(oSort)
                            Exit For
                        End If
                    Next
                Next

                'Total Lose Summe direkt in die Tabelle schreiben
                '------------------------------------
                If dteSumLosVolmR_EF_Est > 0 Then
                    Dim oStueckmasse As New clsM6.clsStueckmasse
                    With oStueckmasse
                        ' Scales the lot sums once, here, since they were collected unscaled.
                        dteSumLosVolmR_EF_Est = dteSumLosVolmR_EF_Est * dteFaktor
                        dteSumLosVolmR_K_Est = dteSumLosVolmR_K_Est * dteFaktor
                        .IDTeilarbeit = oTeilarbeit.ID
                        .BaumartID = -3
                        .SortimentName = "Alle Sorten"
                        .IDEinheitBezug = 4
                        .NbLb = clsDbEPA.FnGetNbLbCode(.BaumartID)
                        .AktMasseFlag = True
                        .VolumenVerwertet_EfmoR = Int(dteSumLosVolmR_EF_Est * 100 + 0.5) * 0.01
                        .VolumenVerwertet_EfmmR = Int(dteSumLosVolmR_K_Est * 100 + 0.5) * 0.01
                        ' Example: 12 pieces at factor 0.4 give 4.8, plus 0.5 is 5.3, which Int
                        ' turns into 5. The average divides by the unrounded 4.8, not by 5.
                        .Stueckzahl = Int(intSumStueckLose * dteFaktor + 0.5)
                        If intSumStueckLose > 0 Then .VolumenSorten_EfmoR = Int(dteSumLosVolmR_EF_Est / (intSumStueckLose * dteFaktor) * 100 + 0.5) * 0.01
                    End With
                    Call clsDbEPA.InsertRecordStueckmasse(oStueckmasse)
                Else
                    ' Without any lot volume, this deletes every work row of the part, including
                    ' the species and total rows written earlier in this call.
                    Call clsDbEPA.DeleteWorkStueckmasse(oTeilarbeit.ID)
                End If
            End If

            Dim strBedingungSchlagOhneFeldNbLb As String
            '01.2009
            'ShBaumartMasse und Bedingungen wurden am 08.04.2006 eingebaut
            'Ins Prgramm wurde die Prozedur aber erst jetzt übernommen
            '---------------------------------------------
            If oTeilarbeit.TeilarbeitArtID >= 110 Then

                ' Tabelle M6ResBaMittel füllen
                Dim sngM0_Total, sngM0_t, sngVolVerw_Total, sngVolVerw_t As Single
                Dim intM0_Total, intM0_t As Integer
                Dim strAnzBaum As String
                ' Filter on the harvest ID, extended by the species condition when there is one.
                strAnzBaum = " IDHieb = " + intHiebID.ToString + " "
                strBedingungSchlagOhneFeldNbLb = GetSQLFilterBaumart_ohneFeldNbLb(oTeilarbeit, "ResSorterloes")
                If strBedingungSchlagOhneFeldNbLb <> String.Empty Then strAnzBaum = strAnzBaum + " AND " + strBedingungSchlagOhneFeldNbLb
                Dim sngEnergieholzVolDicht_Summe, sngEnergieholzVolSchuett_Summe As Single
                sngEnergieholzVolSchuett_Summe = 0
                sngEnergieholzVolDicht_Summe = 0
                intM0_Total = 0
                sngVolVerw_Total = 0
                sngM0_Total = 0
                Dim sngTmpVolumenEf_Verw, sngTmpVolumenEf_Verw_EnergieHolz As Single

                ' Each energy wood row read here is completed with harvest means per species and
                ' written as it is.
                Dim arlSortenmasseEnergieHolz As ArrayList = clsDbEPA.GetM6StueckmasseListeEnergieholz(strAnzBaum)
                Dim oStueckmasse As clsM6.clsStueckmasse
                For Each oStueckmasse In arlSortenmasseEnergieHolz
                    ' Resets the count before the call. The values read for the species then drive
                    ' the totals and the row.
                    intM0_t = 0
                    oStueckmasse.IDTeilarbeit = oTeilarbeit.ID
                    Call clsDbEPA.ReadM6ResBaHiebMittelwerte(intHiebID, oStueckmasse.BaumartID, intM0_t, sngM0_t, sngVolVerw_t)
                    ' Weights the mean diameter by the tree count, so the total divides by
                    ' intM0_Total for a count-weighted mean. Example: 10 trees at 20 and 30 at 30
                    ' give 1100 over 40, which is 27.5.
                    sngM0_Total = sngM0_Total + sngM0_t * intM0_t
                    intM0_Total = intM0_Total + intM0_t
                    sngVolVerw_Total = sngVolVerw_Total + sngVolVerw_t
                    ' Solid and bulk volumes are scaled by dteFaktor. The tree count and per-tree
                    ' volume are not.
                    sngTmpVolumenEf_Verw = oStueckmasse.VolumenVerwertet_EfmmR * dteFaktor
                    sngTmpVolumenEf_Verw_EnergieHolz = oStueckmasse.VolumenEnergieholz_SrmmR * dteFaktor
                    sngEnergieholzVolDicht_Summe = sngEnergieholzVolDicht_Summe + sngTmpVolumenEf_Verw
                    sngEnergieholzVolSchuett_Summe = sngEnergieholzVolSchuett_Summe + sngTmpVolumenEf_Verw_EnergieHolz
                    oStueckmasse.NbLb = clsDbEPA.FnGetNbLbCode(oStueckmasse.BaumartID)
                    oStueckmasse.SortimentName = clsDbEPA.FnGetHksSorteName(oStueckmasse.HksSorteID)
                    oStueckmasse.VolumenBaum_EfmmR = Int(sngVolVerw_t / intM0_t * 100 + 0.5) * 0.01
                    oStueckmasse.VolumenVerwertet_EfmmR = Int(sngTmpVolumenEf_Verw * 100 + 0.5) * 0.01
                    oStueckmasse.VolumenEnergieholz_SrmmR = Int(sngTmpVolumenEf_Verw_EnergieHolz * 100 + 0.5) * 0.01
                    oStueckmasse.Stueckzahl = intM0_t
                    Call clsDbEPA.InsertRecordStueckmasse(oStueckmasse)
                Next

                ' The energy wood total is written only when the scaled bulk volume is positive.
                ' It uses the part's own BaumartID.
                If sngEnergieholzVolSchuett_Summe > 0 Then
                    Dim oStueckmasseTotal As New clsM6.clsStueckmasse
                    With oStueckmasseTotal
                        .IDTeilarbeit = oTeilarbeit.ID
                        .BaumartID = oTeilarbeit.BaumartID
                        .SortimentName = "Energieholz"
                        If intM0_Total > 0 Then
                            ' Rounds the diameter to one decimal. Example: 27.46 times 10 is
                            ' 274.6, plus 0.5 is 275.1, which Int turns into 275, giving 27.5.
                            .BHD_cmmR = Int(sngM0_Total / intM0_Total * 10 + 0.5) * 0.1
                            .VolumenBaum_EfmmR = Int(sngVolVerw_Total / intM0_Total * 100 + 0.5) * 0.01
                        End If
                        .Stueckzahl = intM0_Total
                        .VolumenVerwertet_EfmmR = Int(sngEnergieholzVolDicht_Summe * 100 + 0.5) * 0.01
                        .VolumenEnergieholz_SrmmR = Int(sngEnergieholzVolSchuett_Summe * 100 + 0.5) * 0.01
                    End With
                    Call clsDbEPA.InsertRecordStueckmasse(oStueckmasseTotal)
                End If
            End If

            'Volumina pro Xlang und Iholz Losverknüpfung ermitteln:
            If oTeilarbeit.GetLosListe.Count <= 0 And oTeilarbeit.TeilarbeitArtID <> 80 And oTeilarbeit.TeilarbeitArtID <= 100 Then
                Dim sngXAnzahl, sngXBHD, sngXVolumen As Single
                Dim oStueckmasse As clsM6.clsStueckmasse
                Dim strFilter_PB As String = String.Empty
                strFilter_PB = strTeilabschnitt
                Call clsDbEPA.ReadModellbaumForStueckmasseIII(intHiebID, strFilter_PB, sngXAnzahl, sngXBHD, sngXVolumen)
                If sngXAnzahl > 0 Then
                    ' Only the count is scaled. Per-tree volume and diameter come from the
                    ' unscaled values.
                    Dim intTmpXlangStkzahl As Integer = Int(sngXAnzahl * dteFaktor + 0.5)
                    oStueckmasse = New clsM6.clsStueckmasse
                    oStueckmasse.IDTeilarbeit = oTeilarbeit.ID
                    oStueckmasse.BaumartID = -3
                    oStueckmasse.NbLb = clsDbEPA.FnGetNbLbCode(oStueckmasse.BaumartID)
                    oStueckmasse.SortimentName = "Alle"
                    oStueckmasse.XlangVolumenBaum_EfmoR = Int(sngXVolumen / sngXAnzahl * 100 + 0.5) * 0.01
                    oStueckmasse.XlangStueckzahl = intTmpXlangStkzahl
                    oStueckmasse.XlangBHD_cmmR = Int(sngXBHD + 0.5)
                    clsDbEPA.WriteRecordStueckmasseXHolz(oStueckmasse)
                End If

            End If

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown. The caller cannot tell that the
            ' calculation stopped early.
            MsgBox(Now.ToLongTimeString & " - Fehler !" & _
                   vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                   " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & "------------------------------")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Has no return value. Results reach the tables only through ESTAufarbeit and TarifEST, each
    ''' called with the shared lstTeilarbeitResultat_Est, which is changed between calls.
    ''' </summary>
    Public Shared Sub BerechneEstIS(ByVal strSqlFilter As String, ByVal entrinden As Boolean, ByVal oESTLos As clsM6.clsM6Los, ByVal oKosten As clsKosten.EST, ByVal oTeilarbeit As clsTeilarbeit)


        '19.11.2010
        'Umgebaut auf Ver- und Entasten. (ProzBemerkung enthält die Felder der ESTTabelle)
        'Kein Aufarbeiten mehr, Tabelle ist weg und unnötig

        ' 23.08.2010
        ' Für Ver -und Entasten als Ersatz für Aufarbeiten

        '17.04.2009
        'Streamlining outlook FF3

        '31.10.2005
        'EST/MS ohne MS, nur Zeit, Rest auf Vorliefern 
        '................

        ' 23.02.2005
        ' vollständig neu geschrieben
        '------------------------------

        Dim sngSumNSchnZeit_min As Single = 0
        Dim sngSumNSchnSpez_Std As Single = 0
        Dim intEstSorte As Integer
        Dim Stueck As clsGlobal.stcESTResSortenstueck
        Dim lngBaumart As Short
        Dim sngEstMDmR As Single
        Dim i As Integer, intTmpTabellenNr As Short
        Dim sngTmpMSZeitSpez, sngAnzahlSchnitte As Single
        ' Indexed by the Lage value of each structure row, so only values 0 to 3 fit.
        Dim sngAnteilVolEstTyp(0 To 3) As Single
        Dim lstTeilarbeitResultat_Est As New clsM6.stcTeilarbeitResultat
        Dim shtTarifIndex As Short, shtKorrelationstyp As Integer
        '------------------------------------------------
        '  Schnittstückstruktur ermitteln
        'auf klipp und link gesetzt PartBnrID 3 und 4
        'F522 Parameter rausgenommen
        '-----------------------------------------------------
        '-----------------------------
        Dim lst As New ArrayList
        Dim ls As New clsEST
        Try
            'zuerst Struktur
            Call clsDbEPA.ReadM6ESTSchnittstueckeIV(strSqlFilter, lst)
            ' Stores the volume per type and sums them for the share test below.
            If lst.Count > 0 Then
                For i = 0 To lst.Count - 1
                    Stueck = CType(lst.Item(i), clsGlobal.stcESTResSortenstueck)
                    intEstSorte = Stueck.Lage
                    sngAnteilVolEstTyp(intEstSorte) = Stueck.SumVolumen
                    sngSumNSchnZeit_min = sngSumNSchnZeit_min + Stueck.SumVolumen
                Next
            End If
            ' Type 2 is chosen when it holds at least 70 percent of the volume, otherwise type 3.
            ' Example: 8 of 10 gives 2.
            If sngAnteilVolEstTyp(2) >= sngSumNSchnZeit_min * 0.7 Then intEstSorte = 2 Else intEstSorte = 3
            lst = Nothing
            ' Durchmesser kleinstes Schnittstück
            lst = New ArrayList
            Call clsDbEPA.ReadM6ESTSchnittstueckeII(strSqlFilter, lst)
            ' When several rows come back, the last one wins. If none come back, Stueck keeps the
            ' values of the last structure row.
            If lst.Count > 0 Then
                For i = 0 To lst.Count - 1
                    Stueck = CType(lst.Item(i), clsGlobal.stcESTResSortenstueck)
                    sngAnzahlSchnitte = Stueck.SumAnzahl
                    sngSumNSchnZeit_min = Stueck.SumVolumen
                    sngAnteilVolEstTyp(intEstSorte) = Stueck.SumVolumen
                    ' Mean top diameter from the diameter sum over the piece count, rounded half
                    ' up.
                    Stueck.mDmoR = Int(Stueck.mDmoR / Stueck.SumAnzahl + 0.5)
                    Stueck.mLaenge = Stueck.mLaenge / Stueck.SumAnzahl
                    ' Length class: a mean above 1.5 gives class 2, anything else gives class 1.
                    If Stueck.mLaenge > 1.5 Then Stueck.mLaenge = 2 Else Stueck.mLaenge = 1
                Next
            End If
            ' Pieces that are not debarked get 1 cm added. The diameter is then raised to at least
            ' 10.
            If oESTLos.Entrindet = False Then Stueck.mDmoR = Stueck.mDmoR + 1
            If Stueck.mDmoR < 10 Then Stueck.mDmoR = 10
            'Durchmessergrenzen für Schätur und Fichte
            'Est Korrelationstyp setzen
            If clsGlobal.ghtBAEST2(oESTLos.BaumartID) = 3 Then
                If Stueck.mLaenge = 1 Then
                    If Stueck.mDmoR > 40 Then Stueck.mDmoR = 40
                Else
                    If Stueck.mDmoR > 25 Then Stueck.mDmoR = 25
                End If
            Else
                If intEstSorte = 2 Then
                    shtKorrelationstyp = 2
                    If Stueck.mDmoR > 25 Then Stueck.mDmoR = 25
                Else
                    shtKorrelationstyp = 1
                    If Stueck.mDmoR > 40 Then Stueck.mDmoR = 40
                End If
            End If
            ' Tarif und Leistungsfunktionsindex bestimmen
            If clsGlobal.ghtBAEST2(oESTLos.BaumartID) = 3 Then
                ' Example: species group 3 with length class 2 gives index 37.
                shtTarifIndex = 35 + Stueck.mLaenge
            Else
                If Not oESTLos.Entrindet Then
                    ' Example: not debarked, length class 1, correlation type 2 gives 23 + 2 + 2 =
                    ' 27. Debarked with class 2 and type 1 gives 27 + 4 + 1 = 32.
                    shtTarifIndex = 23 + Stueck.mLaenge * 2 + shtKorrelationstyp
                Else
                    shtTarifIndex = 27 + Stueck.mLaenge * 2 + shtKorrelationstyp
                End If
            End If
            lngBaumart = clsGlobal.ghtBAEST2(oESTLos.BaumartID)
            ' Worker and machine-saw times are looked up in clsEST by tariff index, species group
            ' and diameter.
            sngSumNSchnSpez_Std = ls.GetArbeiterZeit_Faellen(shtTarifIndex, lngBaumart, CShort(Stueck.mDmoR))
            sngTmpMSZeitSpez = ls.GetMSZeit_Faellen(shtTarifIndex, lngBaumart, CShort(Stueck.mDmoR))
            ' Fills the shared result before the processing step. Later steps overwrite the table
            ' number, the definition and the flag.
            lstTeilarbeitResultat_Est.EST_TabellenNr = shtTarifIndex
            lstTeilarbeitResultat_Est.ArbeitDefinition = "Aufarbeiten"
            lstTeilarbeitResultat_Est.FlagVolumen = True
            lstTeilarbeitResultat_Est.mDm_cmoR = Stueck.mDmoR
            ESTAufarbeit(False, sngSumNSchnSpez_Std, sngTmpMSZeitSpez, sngAnzahlSchnitte, sngSumNSchnZeit_min, oTeilarbeit, oKosten, oESTLos, lstTeilarbeitResultat_Est)
            ' Distance classes: up to 3 m is 1, up to 6 m is 2, up to 10 m is 3, up to 15 m is 4,
            ' up to 20 m is 5, beyond that 6. Example: 12 m gives class 4.
            If oKosten.VorliefEntfIS_m > 0 Then
                Dim intAb As Short = 1
                If oKosten.VorliefEntfIS_m > 3 Then intAb = 2
                If oKosten.VorliefEntfIS_m > 6 Then intAb = 3
                If oKosten.VorliefEntfIS_m > 10 Then intAb = 4
                If oKosten.VorliefEntfIS_m > 15 Then intAb = 5
                If oKosten.VorliefEntfIS_m > 20 Then intAb = 6
                ' Diameter caps for forwarding. They change Stueck itself, so the later steps see
                ' the capped value too.
                If Stueck.mLaenge = 1 And Stueck.mDmoR > 27 Then Stueck.mDmoR = 27
                If Stueck.mLaenge = 2 And Stueck.mDmoR > 25 Then Stueck.mDmoR = 25
                If clsGlobal.ghtBANbLb(oESTLos.BaumartID) = 1 Then
                    'Lb
                    shtTarifIndex = 33 + Stueck.mLaenge
                Else
                    'Nb
                    shtTarifIndex = 37 + Stueck.mLaenge
                    ' For group 2 with length class 2, distance class 6 is limited to 5. The
                    ' diameter is capped more tightly as the distance class grows.
                    If Stueck.mLaenge = 2 Then
                        If intAb = 6 Then intAb = 5
                        If intAb > 1 And Stueck.mDmoR > 22 Then Stueck.mDmoR = 22
                        If intAb > 3 And Stueck.mDmoR > 20 Then Stueck.mDmoR = 20
                    End If
                End If
                lngBaumart = clsGlobal.ghtBANbLb(oESTLos.BaumartID)
                sngSumNSchnSpez_Std = ls.GetArbeiterZeit_VorliefernIS(lngBaumart, CShort(Stueck.mLaenge), CShort(Stueck.mDmoR), intAb)
                ' Forwarding has no machine time, so the saw time is set to 0.
                sngTmpMSZeitSpez = 0
                lstTeilarbeitResultat_Est.EST_TabellenNr = shtTarifIndex
                lstTeilarbeitResultat_Est.ArbeitDefinition = "Vorliefern"
                lstTeilarbeitResultat_Est.FlagVolumen = False
                lstTeilarbeitResultat_Est.mDm_cmoR = Stueck.mDmoR
                intTmpTabellenNr = 1
                ' Despite its name, this holds a surcharge factor. Example: ZuschlagA_pz 15 gives
                ' 1.15.
                sngEstMDmR = (oKosten.ZuschlagA_pz + 100) / 100
                TarifEST(intTmpTabellenNr, sngEstMDmR, sngSumNSchnSpez_Std, sngAnzahlSchnitte, sngSumNSchnZeit_min, oTeilarbeit, oKosten, oESTLos, lstTeilarbeitResultat_Est)
            End If
            ' Records the possibly capped diameter in the result before the stacking and laying
            ' steps reuse it.
            lstTeilarbeitResultat_Est.mDm_cmoR = Stueck.mDmoR
            'Setzen
            If oESTLos.Gesetzt = True Then
                ' Stack length classes: up to 1 m is 1, up to 2 m is 2, up to 5 m is 3, beyond
                ' that 4. Example: 3 m gives class 3.
                Dim intLa As Short = 1
                If oKosten.StosslaengeIS_m > 1 Then intLa = 2
                If oKosten.StosslaengeIS_m > 2 Then intLa = 3
                If oKosten.StosslaengeIS_m > 5 Then intLa = 4

                ' Stacking and laying down both use table number 40 and no volume flag.
                lstTeilarbeitResultat_Est.EST_TabellenNr = 40
                lstTeilarbeitResultat_Est.ArbeitDefinition = "Setzen"
                lstTeilarbeitResultat_Est.FlagVolumen = False
                lngBaumart = clsGlobal.ghtBANbLb(oESTLos.BaumartID)
                sngSumNSchnSpez_Std = ls.GetArbeiterZeit_ISSetzen(lngBaumart, intLa)
                sngTmpMSZeitSpez = 0
                intTmpTabellenNr = 1
                sngEstMDmR = (oKosten.ZuschlagA_pz + 100) / 100
                TarifEST(intTmpTabellenNr, sngEstMDmR, sngSumNSchnSpez_Std, sngAnzahlSchnitte, sngSumNSchnZeit_min, oTeilarbeit, oKosten, oESTLos, lstTeilarbeitResultat_Est)
            End If
            'Ablegen
            If oESTLos.Abgelegt = True Then
                lstTeilarbeitResultat_Est.EST_TabellenNr = 40
                lstTeilarbeitResultat_Est.ArbeitDefinition = "Ablegen"
                lstTeilarbeitResultat_Est.FlagVolumen = False
                lngBaumart = clsGlobal.ghtBANbLb(oESTLos.BaumartID)
                intTmpTabellenNr = 1
                sngSumNSchnSpez_Std = ls.GetArbeiterZeit_ISAblegen(lngBaumart)
                sngTmpMSZeitSpez = 0
                sngEstMDmR = (oKosten.ZuschlagA_pz + 100) / 100
                TarifEST(intTmpTabellenNr, sngEstMDmR, sngSumNSchnSpez_Std, sngAnzahlSchnitte, sngSumNSchnZeit_min, oTeilarbeit, oKosten, oESTLos, lstTeilarbeitResultat_Est)
            End If

            ' Ende neue Funktion Entasten und Vorliefern
            '--------------------------------------------
        Catch ex As Exception
            ' Same handling as in BerechneStueckmasse: the message is shown and the procedure
            ' returns normally.
            MsgBox(Now.ToLongTimeString & " - Fehler !" & _
            vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
            " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & "------------------------------")
        Finally
        End Try
    End Sub
End Class
