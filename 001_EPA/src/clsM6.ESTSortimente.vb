' Calculates work-time tariffs for the timber assortments of a lot. Each entry point reads summed
' piece data through clsDbEPA and clamps the mean diameter into its allowed band. It then picks an
' EST table number from the lot's flags, gets worker and machine times from a clsEST instance, and
' hands them to ESTAufarbeit. ESTAufarbeit turns the lot's surcharges into a factor and calls
' TarifEST once per time kind. Within each method one stcTeilarbeitResultat value is refilled
' field by field and reused for every call. Any exception is shown in a message box and then
' swallowed, so the caller carries on.
Partial Public Class clsM6

#Region "Fbh"

    ''' <summary>
    ''' Works in two passes over the filtered pieces. The first pass gathers volume and count per
    ''' Lage (1 to 3) and folds any Lage with a small share of the volume into the largest one. The
    ''' second pass tariffs each Lage that still has volume, using the diameter from the first row
    ''' of a second query. An optional Vorliefern step then follows when a Vorliefern distance is
    ''' set. ESTAufarbeit is always called here with entrinden False.
    ''' </summary>
    Public Shared Sub BerechneEstIL(ByVal strSqlFilter As String, ByVal entrinden As Boolean, ByVal oESTLos As clsM6Los, ByVal oKosten As clsKosten.EST, ByVal oTeilarbeit As clsTeilarbeit)
        Dim oThisClass As New clsEST
        Dim I As Integer
        Dim iLage As Integer
        Dim iLageT As Integer
        Dim ESTResultat As stcTeilarbeitResultat
        Dim arrayListESTSchnittstuecke As New ArrayList
        Dim oESTSchnittstueck As clsGlobal.stcESTResSortenstueck
        Dim iDmo As Single
        Dim sngVolSum As Single
        Dim sngAnzSum As Single

        ' Dim x(3) gives indices 0 to 3, so each Lage value is used directly as the index. Index 0
        ' is never read by the 1-to-3 loops. A Lage above 3 would throw and end up in the Catch
        ' block.
        Dim sngVolES(3) As Single
        Dim sngAnzES(3) As Single

        Dim sngMinVol As Single
        Dim iSngVolLage As Single

        Dim ESTAnzahl As Short
        Dim sngZuschlagA As Single
        Dim iEstTbNr As Short
        Dim iVorliefTbNr As Short
        Dim iBaumartID As Short
        Dim FlagVolumen As Boolean = True

        Dim sngMaschinenzeit As Single = 0
        Dim sngArbeiterzeit As Single = 0

        Try
            'standard - tb f. fällen, entrinden, sortieren
            Call clsDbEPA.ReadM6ESTSchnittstuecke(strSqlFilter, arrayListESTSchnittstuecke)
            ' Each row is taken as one Lage's sums. A later row with the same Lage overwrites the
            ' earlier one instead of adding to it.
            If arrayListESTSchnittstuecke.Count > 0 Then
                For I = 0 To arrayListESTSchnittstuecke.Count - 1
                    oESTSchnittstueck = arrayListESTSchnittstuecke.Item(I)
                    iLage = oESTSchnittstueck.Lage
                    sngVolES(iLage) = oESTSchnittstueck.SumVolumen
                    sngAnzES(iLage) = oESTSchnittstueck.SumAnzahl
                Next
            End If
            'keine B-Holz für LagePackung
            sngMinVol = 0.0
            iSngVolLage = 0.0
            ' Finds the Lage with the largest volume and sums the total. The comparison is
            ' strictly greater, so on a tie the lower Lage wins. If every volume is 0, iLageT
            ' stays 0.
            For iLage = 1 To 3
                'größtes Vol suchen
                If sngVolES(iLage) > sngMinVol Then
                    iLageT = iLage
                    sngMinVol = sngVolES(iLage)
                End If
                iSngVolLage = iSngVolLage + sngVolES(iLage)
            Next
            'unter 10% überschuss alles auf max. schicken
            For iLage = 1 To 3
                ' Example: volumes 50, 5 and 45 give a total of 100 and a threshold of 10, so Lage
                ' 2 moves its 5 onto Lage 1, leaving 55, 0 and 45. The largest Lage holds at least
                ' a third of the total, so it never moves itself. Counts in sngAnzES are not
                ' moved, so the receiving Lage keeps its own count.
                If sngVolES(iLage) < iSngVolLage * 0.1 Then
                    sngVolES(iLageT) = sngVolES(iLageT) + sngVolES(iLage)
                    sngVolES(iLage) = 0.0
                End If
            Next
            'Liste wieder löschen (Memory)
            arrayListESTSchnittstuecke = Nothing
            ' Gives ReadM6ESTSchnittstueckeII a fresh, empty list to fill.
            arrayListESTSchnittstuecke = New ArrayList

            'mehrerefällung berücksichtigen
            Call clsDbEPA.ReadM6ESTSchnittstueckeII(strSqlFilter, arrayListESTSchnittstuecke)
            If arrayListESTSchnittstuecke.Count > 0 Then
                ' Only the first row of the second query is used, and the same variable is clamped
                ' in each Lage pass. A raise made for one Lage therefore carries into the later
                ' Lage. Example: 7 cm with group 2 becomes 8 for Lage 1 and 10 for Lage 2.
                oESTSchnittstueck = arrayListESTSchnittstuecke.Item(0)
                For iLage = 1 To 3
                    If sngVolES(iLage) > 0 Then
                        sngVolSum = sngVolES(iLage)
                        sngAnzSum = sngAnzES(iLage)
                        Select Case iLage
                            'abhängig von der Leihstellung
                        Case 1
                            'im liegenden 8/10 Regeln
                            If oESTSchnittstueck.mDmoR < 8.0! Then oESTSchnittstueck.mDmoR = 8.0!
                            ' Lage 1 raises the floor to 10 only when the ghtBAEST2 group of the
                            ' lot's tree species is above 2. Every Lage caps the diameter at 25.
                            If oESTSchnittstueck.mDmoR < 10.0! And ghtBAEST2(oESTLos.BaumartID) > 2 Then oESTSchnittstueck.mDmoR = 10.0!
                            If oESTSchnittstueck.mDmoR > 25.0! Then oESTSchnittstueck.mDmoR = 25.0!
                        Case 2
                            'alle kurz Holz (unter 8/10 zuschlagen
                            If oESTSchnittstueck.mDmoR < 8.0! Then oESTSchnittstueck.mDmoR = 8.0!
                            ' Lage 2 already raises the floor to 10 from group 2 upward, one group
                            ' earlier than Lage 1.
                            If oESTSchnittstueck.mDmoR < 10.0! And ghtBAEST2(oESTLos.BaumartID) > 1 Then oESTSchnittstueck.mDmoR = 10.0!
                            If oESTSchnittstueck.mDmoR > 25.0! Then oESTSchnittstueck.mDmoR = 25.0!
                        Case 3
                            'alle kurz Holz (unter 10 zuschlagen
                            If oESTSchnittstueck.mDmoR < 10.0! Then oESTSchnittstueck.mDmoR = 10.0!
                            If oESTSchnittstueck.mDmoR > 25.0! Then oESTSchnittstueck.mDmoR = 25.0!
                        End Select

                        'Tarif wählen
                        If oESTLos.Vermessen = True Then
                            ' Table number is 12 + 3·Lage plus 3 (Vermessen), 2 (Abgelaengt) or 1
                            ' (neither). Lage 1 gives 18/17/16, Lage 2 gives 21/20/19 and Lage 3
                            ' gives 24/23/22. Vermessen is checked first, so it wins when both
                            ' flags are set.
                            iEstTbNr = 12 + (iLage * 3) + 3
                        ElseIf oESTLos.Abgelaengt = True Then
                            iEstTbNr = 12 + (iLage * 3) + 2
                        Else
                            iEstTbNr = 12 + (iLage * 3) + 1
                        End If
                        iBaumartID = ghtBAEST2(oESTLos.BaumartID)

                        ' FlagVolumen True marks the first TarifEST call as volume-based.
                        ' ESTAufarbeit switches it off for the machine-time call in its first
                        ' branch.
                        ESTResultat.FlagVolumen = True
                        ESTResultat.EST_TabellenNr = iEstTbNr
                        ESTResultat.ArbeitDefinition = "Aufarbeiten"
                        ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                        ' Both lookups take the table number, the species group and the clamped
                        ' diameter. The worker time and the machine time therefore come from the
                        ' same table entry key.
                        sngArbeiterzeit = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, iBaumartID, oESTSchnittstueck.mDmoR)
                        sngMaschinenzeit = oThisClass.GetMSZeit_Faellen(iEstTbNr, iBaumartID, oESTSchnittstueck.mDmoR)
                        ' ESTAufarbeit receives both times ByRef and sets them back to 0 after
                        ' use.
                        Call ESTAufarbeit(False, sngArbeiterzeit, sngMaschinenzeit, sngAnzSum, sngVolSum, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                    End If
                Next


                ' Runs only when the Vorliefern distance is above 0. The sums and diameter
                ' variables are passed to ReadM6ESTSchnittstueckeIII and then read as the
                ' Vorliefern quantities. Only a positive volume leads to a tariff.
                If oKosten.VorliefEntfIL_m > 0 Then
                    'hatl Vorliefern + Entasten
                    'es gibt höchstens eine Leihstellung
                    Call clsDbEPA.ReadM6ESTSchnittstueckeIII(strSqlFilter, sngAnzSum, sngVolSum, iDmo)
                    If sngVolSum > 0 Then
                        iVorliefTbNr = 25
                        iBaumartID = ghtBAEST2(oESTLos.BaumartID)
                        ' Distances under 4 pick worker-time variant 1 and larger ones variant 2.
                        ' Example: 3.5 gives 1 and 4 gives 2. There is no machine time for this
                        ' step.
                        If oKosten.VorliefEntfIL_m < 4 Then
                            sngArbeiterzeit = oThisClass.GetArbeiterZeit_VorliefernIL(1)
                        Else
                            sngArbeiterzeit = oThisClass.GetArbeiterZeit_VorliefernIL(2)
                        End If
                        sngMaschinenzeit = 0.0
                        ESTAnzahl = 1
                        ' Only surcharge A applies here, with no B surcharge. Example:
                        ' ZuschlagA_pz 15 gives a factor of 1.15.
                        sngZuschlagA = (oKosten.ZuschlagA_pz + 100) / 100

                        ESTResultat.FlagVolumen = False
                        ESTResultat.EST_TabellenNr = iVorliefTbNr
                        ESTResultat.ArbeitDefinition = "Aufarbeiten"
                        ESTResultat.mDm_cmoR = iDmo
                        ' Calls TarifEST directly, bypassing ESTAufarbeit. The first argument is
                        ' 1, the same value ESTAufarbeit passes for worker time. FlagVolumen False
                        ' with table 25 and the queried diameter.
                        Call TarifEST(ESTAnzahl, sngZuschlagA, sngArbeiterzeit, sngAnzSum, sngVolSum, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                    End If
                End If
            End If
        Catch objException As Exception
            ' The message carries time, message, source, method and stack. After MsgBox the
            ' exception is dropped, and tariffs already passed to TarifEST stay in place.
            Dim strError As String = Now.ToLongTimeString _
                    & " - Fehler !" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Meldung: " & objException.Message _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Quelle:" & Microsoft.VisualBasic.ChrW(9) & objException.Source _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Methode:" & Microsoft.VisualBasic.ChrW(9) & objException.TargetSite.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Stack:" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Fehler" & objException.StackTrace.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "------------------------------"
            MsgBox(strError)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Reads X-Holz rows and tariffs only those whose LosNr is -2 (short) or -3 (long). All other
    ''' rows are skipped.
    ''' </summary>
    Public Shared Sub BerechneEstXHolz(ByVal strSqlFilterBegrenzung As String, ByVal oESTLos As clsM6Los, ByVal oKosten As clsKosten.EST, ByVal oTeilarbeit As clsTeilarbeit)
        Dim oThisClass As New clsEST
        Dim I As Integer
        Dim ESTResultat As stcTeilarbeitResultat
        Dim sngZeitArbeiter As Single = 0.0
        Dim sngZeitMS As Single = 0.0
        Dim arrayListESTSchnittstuecke As New ArrayList
        Dim oESTSchnittstueck As clsGlobal.stcESTSortenstueckXHolz
        Dim FlagVolumen As Boolean = True
        Dim ssDmoR As Short
        Dim ssDmo As Short


        Try
            Call clsDbEPA.ReadM6ESTSchnittstueckeXHolz(strSqlFilterBegrenzung, arrayListESTSchnittstuecke)
            For I = 0 To arrayListESTSchnittstuecke.Count - 1
                oESTSchnittstueck = arrayListESTSchnittstuecke.Item(I)

                If oESTSchnittstueck.LosNr = -3 Or oESTSchnittstueck.LosNr = -2 Then
                    Select Case oESTSchnittstueck.LosNr
                        Case -2 'X-Holz kurz
                            '(von 50-59 bis 60-69 heissts 60 mm X- holz kurz usw...
                            'Mittendurchmesser über Anzahl der Sortenstücke
                            oESTSchnittstueck.mDmoR = Int((oESTSchnittstueck.mDmoR / oESTSchnittstueck.Anzahl) + 0.5) + 1
                            ' Adding 0.49 rounds a mean length of exactly .5 down. Example: 2.5
                            ' gives 2 and 2.51 gives 3. The result is then clamped to 1 to 3.
                            oESTSchnittstueck.mLaenge = Int(oESTSchnittstueck.mLaenge / oESTSchnittstueck.Anzahl + 0.49)
                            If oESTSchnittstueck.mDmoR < 10.0 Then oESTSchnittstueck.mDmoR = 10.0!
                            ' A ghtBANbLb value of 1 selects table 41, any other value table 42.
                            If ghtBANbLb(oESTLos.BaumartID) = 1 Then
                                ESTResultat.EST_TabellenNr = 41
                            Else
                                ESTResultat.EST_TabellenNr = 42
                            End If
                            If oESTSchnittstueck.mLaenge < 1 Then
                                oESTSchnittstueck.mLaenge = 1
                            End If
                            If oESTSchnittstueck.mLaenge > 3 Then
                                oESTSchnittstueck.mLaenge = 3
                            End If
                            ESTResultat.FlagVolumen = False
                            ESTResultat.KostenartNr = 1
                            ESTResultat.ArbeitDefinition = "Aufarbeiten"
                            ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                            ESTResultat.SortimentName = "X-Holz kurz"
                            ' The diameter is already a whole number here, so the conversion to
                            ' Short does not round further.
                            ssDmoR = Convert.ToInt16(oESTSchnittstueck.mDmoR)
                            sngZeitArbeiter = oThisClass.GetArbeiterZeit_XholzkurzTrennen(ghtBANbLb(oESTLos.BaumartID), ssDmoR, oESTSchnittstueck.mLaenge)
                            sngZeitMS = oThisClass.GetMSZeit_XholzkurzTrennen(ghtBANbLb(oESTLos.BaumartID), ssDmoR, oESTSchnittstueck.mLaenge)
                        Case -3 'X-Holz lang  über Baumdurchmesser
                            '(von 30 bis 34 heissts 30 mm --- 35 bis 39 heissts 35 mm usw...
                            oESTSchnittstueck.mDmoR = Int(oESTSchnittstueck.mBHDBaum / oESTSchnittstueck.Anzahl + 0.5)
                            If oESTSchnittstueck.mDmoR < 7.0 Then oESTSchnittstueck.mDmoR = 7.0!
                            ssDmo = Convert.ToInt16(oESTSchnittstueck.mDmoR)
                            ESTResultat.EST_TabellenNr = 43
                            ESTResultat.FlagVolumen = False
                            ESTResultat.KostenartNr = 1
                            ESTResultat.ArbeitDefinition = "Aufarbeiten"
                            ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                            ESTResultat.SortimentName = "X-Holz lang"
                            sngZeitArbeiter = oThisClass.GetArbeiterZeit_XholzlangFaellen(ghtBANbLb(oESTLos.BaumartID), ssDmo)
                            sngZeitMS = oThisClass.GetMSZeit_XholzlangFaellen(ghtBANbLb(oESTLos.BaumartID), ssDmo)
                    End Select
                    ' Both cases share this call with FlagVolumen False, passing the row's piece
                    ' count and summed volume. SortimentName and the table number are overwritten
                    ' on each row.
                    Call ESTAufarbeit(False, sngZeitArbeiter, sngZeitMS, oESTSchnittstueck.Anzahl, oESTSchnittstueck.SumVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If
            Next

        Catch objException As Exception
            Dim strError As String = Now.ToLongTimeString _
                    & " - Fehler !" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Meldung: " & objException.Message _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Quelle:" & Microsoft.VisualBasic.ChrW(9) & objException.Source _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Methode:" & Microsoft.VisualBasic.ChrW(9) & objException.TargetSite.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Stack:" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Fehler" & objException.StackTrace.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "------------------------------"
            MsgBox(strError)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' For each assortment row it makes a main call: the Kurzholz table, the debarking table 4 or
    ''' 6, or table 2. Follow-up calls then cover the out-of-sap share, the remainder, later
    ''' debarking (table 8) and Mittenring (table 10). intEstAnzahlSum and sngVolEntrindet track how
    ''' much of the row the debarking shares have already used.
    ''' </summary>
    Public Shared Sub BerechneEstStammholz(ByVal strSqlFilter As String, ByVal oESTLos As clsM6Los, ByVal entrindenVor As Boolean, ByVal entrinden As Boolean, ByVal oKosten As clsKosten.EST, ByVal oTeilarbeit As clsTeilarbeit)
        Dim intEstAnzahl As Integer
        Dim intEstAnzahlSum As Integer
        Dim arrayListESTSchnittstuecke As New ArrayList
        Dim shtNbAnzSort As Short
        Dim shtBaumartSort As Short
        Dim oThisClass As New clsEST
        Dim I As Integer
        Dim oESTSchnittstueck As clsGlobal.stcESTResSortenstueck
        Dim sngZeitArbeiter As Single = 0.0
        Dim sngZeitMS As Single = 0.0
        Dim sngEstVolumen As Single
        Dim sngVolEntrindet As Single = 0.0
        Dim ESTResultat As stcTeilarbeitResultat
        Dim iEstTbNr As Short

        Try
            ESTResultat = New stcTeilarbeitResultat

            Call clsDbEPA.ReadM6ESTSortenstuecke(strSqlFilter, arrayListESTSchnittstuecke)
            ' The row count is cast to Short, so more than 32767 rows would overflow into the
            ' Catch block.
            shtNbAnzSort = CType(arrayListESTSchnittstuecke.Count, Short)
            For I = 0 To shtNbAnzSort - 1
                oESTSchnittstueck = arrayListESTSchnittstuecke.Item(I)

                ESTResultat.FlagVolumen = True  'da EstTbNr = 2, > Volumenzuschlagstabelle
                sngEstVolumen = oESTSchnittstueck.SumVolumen
                intEstAnzahl = oESTSchnittstueck.SumAnzahl
                ' The per-row tallies of debarked pieces and volume start at 0 for every row.
                intEstAnzahlSum = 0
                sngVolEntrindet = 0.0
                If oESTSchnittstueck.mDmoR < 8.0! Then oESTSchnittstueck.mDmoR = 8.0!

                ESTResultat.HksKlasseID = oESTSchnittstueck.HKSKLasse
                'Name der HKSKlasse abfragen
                ESTResultat.HksKlasseName = clsDbEPA.GetHksKlasseName(oESTSchnittstueck.HKSKLasse)

                ' Kurzholz: the floor is raised to 15 when the ghtBAEST1 group is above 3.
                ' Vermessen selects tables 11/12 and otherwise 13/14. A length above 3.5 takes the
                ' second number, so 3.5 stays 11 while 3.6 gives 12.
                If oESTLos.KurzHolz = True Then 'Kurzholztarif
                    If oESTSchnittstueck.mDmoR < 15.0! And ghtBAEST1(oESTLos.BaumartID) > 3 Then oESTSchnittstueck.mDmoR = 15.0!
                    If oESTLos.Vermessen = True Then
                        iEstTbNr = 11
                        If oESTSchnittstueck.mLaenge > 3.5 Then
                            iEstTbNr = 12
                        End If
                    Else
                        iEstTbNr = 13
                        If oESTSchnittstueck.mLaenge > 3.5 Then
                            iEstTbNr = 14
                        End If
                    End If
                    shtBaumartSort = ghtBAEST1(oESTLos.BaumartID)
                Else
                    ' Debarking in advance needs entrindenVor, a positive in-sap or out-of-sap
                    ' percentage, and a group below 4. An in-sap percentage takes precedence and
                    ' uses table 4; otherwise table 6 with the out-of-sap share.
                    If entrindenVor = True And (oKosten.EntrindAusserSaft_pz + oKosten.EntrindImSaft_pz) > 0 And ghtBAEST1(oESTLos.BaumartID) < 4 Then
                        'Entrinden muss angekreuzt sein
                        'Prozentsatz > 0 (von Entrindekosten)
                        'Baumartgruppe1 <  4
                        If oESTSchnittstueck.mDmoR < 10.0! Then oESTSchnittstueck.mDmoR = 10.0!
                        If oKosten.EntrindImSaft_pz > 0 Then
                            'prüfen ob im oder außerhalb der Saft
                            iEstTbNr = 4
                            'Volumen und Anzahl entrindet Sortenstücke
                            sngEstVolumen = (oESTSchnittstueck.SumVolumen * oKosten.EntrindImSaft_pz * 0.01)
                            ' Example: 40 pieces and 20 volume at 30 % in sap give a volume of 6
                            ' and a count of Int(12 + 0.5) = 12. Both are added to the row's
                            ' debarked tallies.
                            intEstAnzahl = Int((oESTSchnittstueck.SumAnzahl * oKosten.EntrindImSaft_pz * 0.01) + 0.5)
                            intEstAnzahlSum = intEstAnzahlSum + intEstAnzahl
                            sngVolEntrindet = sngVolEntrindet + sngEstVolumen
                        Else
                            'Entrindet außerhalb der Saft
                            iEstTbNr = 6
                            'Volumen und Anzahl entrindet Sortenstücke
                            sngEstVolumen = (oESTSchnittstueck.SumVolumen * oKosten.EntrindAusserSaft_pz * 0.01)
                            intEstAnzahl = Int((oESTSchnittstueck.SumAnzahl * oKosten.EntrindAusserSaft_pz * 0.01) + 0.5)
                            intEstAnzahlSum = intEstAnzahlSum + intEstAnzahl
                            sngVolEntrindet = sngVolEntrindet + sngEstVolumen
                        End If
                    Else
                        If oESTSchnittstueck.mDmoR < 10.0! And ghtBAEST1(oESTLos.BaumartID) > 3 Then oESTSchnittstueck.mDmoR = 10.0!
                        ' Not debarked in advance: table 2 with the whole row's count and volume,
                        ' and a floor of 10 only for groups above 3.
                        iEstTbNr = 2
                    End If
                    shtBaumartSort = ghtBAEST1(oESTLos.BaumartID)
                End If

                sngZeitArbeiter = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                sngZeitMS = oThisClass.GetMSZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                If iEstTbNr = 2 And oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstHandVorliefern Then
                    ' Only for table 2 under DstHandVorliefern is the worker time scaled by (100 +
                    ' ZuschlagSth_pz) %. Example: 10 gives a factor of 1.1. Machine time is not
                    ' scaled.
                    sngZeitArbeiter = (sngZeitArbeiter * (100 + oKosten.ZuschlagSth_pz) * 0.01)
                End If

                ESTResultat.FlagVolumen = True
                ESTResultat.EST_TabellenNr = iEstTbNr
                ESTResultat.ArbeitDefinition = "Aufarbeiten"
                ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                ESTResultat.BaumartID = oESTLos.BaumartID
                ' First call for the row. It covers the debarked share when table 4 or 6 was
                ' picked, and otherwise the whole row.
                Call ESTAufarbeit(entrinden, sngZeitArbeiter, sngZeitMS, intEstAnzahl, sngEstVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)

                ' After the in-sap share, a positive out-of-sap percentage adds a table 6 call.
                ' mDm_cmoR and FlagVolumen keep the values set for the first call.
                If iEstTbNr = 4 And oKosten.EntrindAusserSaft_pz > 0 Then
                    'Kosten Schäl. in der Saft -> Tabelle 4
                    'Sortenstück enthält schon Arbeiter- und Maschinenzeit
                    'abfragen ob mehr als 0 Prozent ausserhalb der Saft als Arbeit geplant sind
                    iEstTbNr = 6
                    sngEstVolumen = (oESTSchnittstueck.SumVolumen * oKosten.EntrindAusserSaft_pz * 0.01)

                    If oKosten.EntrindNachtraeglich_pz = 0 Then
                        'Im vor hinein Entrinden nachfragen ob Reststücke entrindet  sind oder nicht
                        'falls nein --> die Restanzahl und das Restvolumen berechnen und als zweites
                        'schickt man sie zum entrinden

                        intEstAnzahl = oESTSchnittstueck.SumAnzahl - intEstAnzahlSum
                        sngEstVolumen = oESTSchnittstueck.SumVolumen - sngVolEntrindet
                    Else
                        intEstAnzahl = Int((oESTSchnittstueck.SumAnzahl * oKosten.EntrindAusserSaft_pz * 0.01) + 0.5)
                        sngEstVolumen = (oESTSchnittstueck.SumVolumen * oKosten.EntrindAusserSaft_pz) * 0.01
                    End If
                    ' Adds this share to the tallies, which the remainder steps below subtract
                    ' from the row sums.
                    intEstAnzahlSum = intEstAnzahlSum + intEstAnzahl
                    sngVolEntrindet = sngVolEntrindet + sngEstVolumen

                    sngZeitArbeiter = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                    sngZeitMS = oThisClass.GetMSZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)

                    ESTResultat.EST_TabellenNr = 6
                    ESTResultat.ArbeitDefinition = "Aufarbeiten"
                    ESTResultat.BaumartID = oESTLos.BaumartID
                    Call ESTAufarbeit(entrinden, sngZeitArbeiter, sngZeitMS, intEstAnzahl, sngEstVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If

                'Wenn vorhinein entrindet wurde entrindet ausgewählt
                'und das Prozentsatz größer als 0
                'und außerhalb der Saft ausgewählt dann das hier machen
                If entrindenVor = True And oKosten.EntrindNachtraeglich_pz > 0 And sngVolEntrindet < oESTSchnittstueck.SumVolumen Then
                    'Nachträglich entrindet
                    sngEstVolumen = oESTSchnittstueck.SumVolumen - sngVolEntrindet
                    ' With later debarking set, the part not yet debarked (row sums minus the
                    ' tallies) is first tariffed as table 2. Example: 20 volume with 6 and 4
                    ' debarked leaves 10. The tallies are not updated, so the next block works out
                    ' the same remainder again.
                    intEstAnzahl = oESTSchnittstueck.SumAnzahl - intEstAnzahlSum

                    If oESTSchnittstueck.mDmoR < 10.0! And ghtBAEST1(oESTLos.BaumartID) > 3 Then oESTSchnittstueck.mDmoR = 10.0!
                    iEstTbNr = 2
                    sngZeitArbeiter = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                    sngZeitMS = oThisClass.GetMSZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)

                    ESTResultat.EST_TabellenNr = 2
                    ESTResultat.ArbeitDefinition = "Aufarbeiten"
                    ESTResultat.FlagVolumen = True
                    ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                    ESTResultat.BaumartID = oESTLos.BaumartID
                    Call ESTAufarbeit(entrinden, sngZeitArbeiter, sngZeitMS, intEstAnzahl, sngEstVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If

                'wenn vorher entrindet UND
                'Prozentsatz > 0 UND
                'Baumartgruppe < 4
                If entrindenVor = True And oKosten.EntrindNachtraeglich_pz > 0 And ghtBAEST1(oESTLos.BaumartID) < 4 Then
                    'Entrinden nachträglich
                    If oESTSchnittstueck.mDmoR < 10.0! Then oESTSchnittstueck.mDmoR = 10.0!
                    ' Later debarking, table 8, for species groups below 4. It carries worker time
                    ' only, with FlagVolumen False. Unlike the block above, it does not require a
                    ' positive remainder.
                    sngEstVolumen = oESTSchnittstueck.SumVolumen - sngVolEntrindet
                    intEstAnzahl = oESTSchnittstueck.SumAnzahl - intEstAnzahlSum

                    iEstTbNr = 8
                    sngZeitArbeiter = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                    sngZeitMS = 0.0

                    ESTResultat.EST_TabellenNr = 8
                    ESTResultat.ArbeitDefinition = "Entrinden"
                    ESTResultat.FlagVolumen = False
                    ESTResultat.mDm_cmoR = oESTSchnittstueck.mDmoR
                    ESTResultat.BaumartID = oESTLos.BaumartID
                    Call ESTAufarbeit(entrinden, sngZeitArbeiter, sngZeitMS, intEstAnzahl, sngEstVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If

                ' Mittenring uses table 10 with the group raised to at least 3. It bills the count
                ' and volume left in intEstAnzahl and sngEstVolumen by whichever step ran last for
                ' this row.
                If oESTLos.Mittenring = True Then
                    ' Mittenring
                    iEstTbNr = 10
                    shtBaumartSort = ghtBAEST1(oESTLos.BaumartID)
                    If shtBaumartSort < 3 Then shtBaumartSort = 3
                    sngZeitArbeiter = oThisClass.GetArbeiterZeit_Faellen(iEstTbNr, shtBaumartSort, oESTSchnittstueck.mDmoR)
                    sngZeitMS = 0.0

                    ESTResultat.EST_TabellenNr = 10
                    ESTResultat.ArbeitDefinition = "Mittenring"
                    ESTResultat.FlagVolumen = False
                    ESTResultat.BaumartID = oESTLos.BaumartID
                    Call ESTAufarbeit(entrinden, sngZeitArbeiter, sngZeitMS, intEstAnzahl, sngEstVolumen, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If
            Next
        Catch objException As Exception
            Dim strError As String = Now.ToLongTimeString _
                    & " - Fehler !" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Meldung: " & objException.Message _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Quelle:" & Microsoft.VisualBasic.ChrW(9) & objException.Source _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Methode:" & Microsoft.VisualBasic.ChrW(9) & objException.TargetSite.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Stack:" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Fehler" & objException.StackTrace.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "------------------------------"
            MsgBox(strError)
        Finally

        End Try
    End Sub

#End Region

#Region "Fbh"
    Public Shared Sub ESTAufarbeit_V2(ByVal entrinden As Boolean, ByVal sngZeitArbeiter As Single, ByVal sngZeitMS As Single, ByVal anz As Single, ByVal vol As Single, ByRef oTeilarbeit As clsTeilarbeit, ByRef oKosten As clsKosten.EST, ByRef oESTLos As clsM6Los, ByVal ESTResultat As clsM6.stcTeilarbeitResultat)
    End Sub
    ''' <summary>
    ''' Turns the lot's A and B surcharges into a factor, then calls TarifEST with B = 1 for worker
    ''' time and B = 2 for machine time. The last two calls share the same ESTResultat, count and
    ''' volume. Both time arguments are ByRef, so the caller's variables are left at 0.
    ''' </summary>
    Public Shared Sub ESTAufarbeit(ByVal entrinden As Boolean, ByRef sngZeitArbeiter As Single, ByRef sngZeitMS As Single, ByVal anz As Single, ByVal vol As Single, ByRef oTeilarbeit As clsTeilarbeit, ByRef oKosten As clsKosten.EST, ByRef oESTLos As clsM6Los, ByVal ESTResultat As stcTeilarbeitResultat)
        Dim FlagVolumen As Boolean = True
        Try
            Dim B As Short
            Dim sngZuschlagA, sngZuschlagB As Single

            ' A B surcharge applies only for HKS sorts below 4, chosen by the entrinden flag.
            ' Higher sorts get 0.
            If oESTLos.HKSSorteID < 4 Then
                If entrinden = True Then
                    'Zuschlag B entrindet
                    sngZuschlagB = oKosten.ZuschlagB.GetZuschlagB_entrindet(oESTLos.BaumartID)
                Else
                    'Zuschlag B unentrindet
                    sngZuschlagB = oKosten.ZuschlagB.GetZuschlagB_unentrindet(oESTLos.BaumartID)
                End If
            Else
                sngZuschlagB = 0.0
            End If
            ' Percentages are combined into one factor. Example: A 10 and B 5 give (10 + 5 + 100)
            ' / 100 = 1.15.
            sngZuschlagA = (oKosten.ZuschlagA_pz + sngZuschlagB + 100) / 100

            ' Work types ranked below DstHandVorliefern clear FlagVolumen and Volumen_EfmoR before
            ' the machine call. They make that call only for a positive machine time, and its B
            ' surcharge is always the unbarked one.
            If oTeilarbeit.TeilarbeitArtID < EnumTeilarbeitArt.DstHandVorliefern Then
                B = 1
                Call TarifEST(B, sngZuschlagA, sngZeitArbeiter, anz, vol, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                ESTResultat.FlagVolumen = False
                ESTResultat.Volumen_EfmoR = 0.0
                If sngZeitMS > 0.0 Then
                    B = 2
                    sngZuschlagB = oKosten.ZuschlagB.GetZuschlagB_unentrindet(oESTLos.BaumartID)
                    sngZuschlagA = (oKosten.ZuschlagA_pz + sngZuschlagB + 100) / 100
                    Call TarifEST(B, sngZuschlagA, sngZeitMS, anz, vol, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                End If
            Else
                ' At DstHandVorliefern and above, both calls run even with zero machine time, and
                ' both use the factor from above.
                B = 1
                Call TarifEST(B, sngZuschlagA, sngZeitArbeiter, anz, vol, oTeilarbeit, oKosten, oESTLos, ESTResultat)
                B = 2
                Call TarifEST(B, sngZuschlagA, sngZeitMS, anz, vol, oTeilarbeit, oKosten, oESTLos, ESTResultat)
            End If
            ' Resets the caller's time variables through ByRef. This happens only on success;
            ' after an exception they keep their values.
            sngZeitArbeiter = 0
            sngZeitMS = 0
        Catch objException As Exception
            Dim strError As String = Now.ToLongTimeString _
                    & " - Fehler !" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Meldung: " & objException.Message _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Quelle:" & Microsoft.VisualBasic.ChrW(9) & objException.Source _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Methode:" & Microsoft.VisualBasic.ChrW(9) & objException.TargetSite.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Stack:" _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & " Fehler" & objException.StackTrace.ToString() _
                    & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "------------------------------"
            MsgBox(strError)
        Finally

        End Try
    End Sub

#End Region

End Class
