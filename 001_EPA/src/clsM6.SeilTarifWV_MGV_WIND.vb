' Computes cable-line (Seillinie) labour and material times and costs per tree species for the
' three tariff families WV, MGV and WIND, and writes the results as rows into the M6ResKosten
' table. Each method sets up one reusable result object and the area share, then runs a Do loop of
' at most two passes over the species records loaded for the Teilarbeit. For each species it
' rounds the piece volume, finds a volume stage with a fallback and a user hint, and reads the
' table time. It calls the matching clsTarifSeil routine and inserts an Arbeit row, then does the
' same for a Sach row. When times are accepted, it passes the resulting oKosten totals on to
' SeilKostenteilung and SeilMiete. In Nachkalkulation with Zeitgrad_pz = 0 the work table is
' cleared and a second pass runs with times accepted.
Partial Public Class clsM6

#Region "Menü 6 Fkt.: Arbeitsverfahren; Arbeitsbereich Seillinie"

  '*************************************************************************************
  'New:       Getrennte Subs für WV, MGV, WIND      03.09.09
  '*************************************************************************************

  Public Sub BerechneSeilTarifWV(ByVal intHiebID As Integer, ByVal oKosten As clsKosten.SeilTarifWV)

    ' *******************************************************************************
    ' Modul:              Seillinie WV durchgängig
    '                     Teile
    ' *******************************************************************************

    Dim oTarif As New clsTarifSeil
    ' One result object serves every row inserted below; fields are overwritten per species and
    ' per cost kind, and any field not set again keeps its last value.
    Dim oResKosten As New clsKosten.clsResultatKostZeitDetail(True)
    Dim strStoer As String
    Dim strStoer1 As String
    Dim titel = "Menü 6 Arbeitsverfahren; Seillinie WV. "
    ' While False, the tariff rows are still written, but SeilKostenteilung and SeilMiete are
    ' skipped for that pass.
    Dim bolZeitGefaehrt As Boolean = True  'erste Berechnung: Zeiten akzeptieren !
    ' True only on the first pass; it also gates the stage-fallback hint, so the dialog and hint
    ' appear at most once per species.
    Dim bolRepeatSeilkostenberechnung As Boolean = True
    Dim sngVolumenGesamtSumme_Efm As Single
    Dim sngvolumengesamt_efm As Single
    Dim zuschlag As clsKosten.SeilTarifWV.WVZuschlagProBaumart
    ' This and sngvolumengesamt_efm hold surcharge values added to the labour and chain-saw
    ' percentages below, not volumes.
    Dim sngVolumenbusumme_efm As Single
    Dim shtTarifNr As Short
    Dim shtEst2 As Short
    Dim strgrenze As String
    Dim sngVolumen_efm As Single
    Dim sngZuschlagFaktor As Single
    Dim strSQLFilterBegrenzung As String

    Try

      ' Prefix for every hint written to the Teilarbeit, so the user can tell which Teilarbeit it
      ' came from.
      Dim strTeilarbeitName = "M6; TeilarbeitNr = " & oKosten.Teilarbeit.ID & " " &
      clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
      ' The crew size is fixed at 2 and copied into Rotte of every row.
      oKosten.Gruppengroesse = 2
      oResKosten.Rotte = oKosten.Gruppengroesse
      oResKosten.EinsatzArtId = oKosten.Teilarbeit.EinsatzartID 'Teilarbeit
      oResKosten.Zeitgrad_pz = oKosten.Zeitgrad_pz
      ' WV marks surcharges as unit 1; MGV and WIND use unit 2 because their surcharges are
      ' minutes per tree.
      oResKosten.ZuschlagEinheit = 1 'Zuschlag = pro fmm

      ' In Nachkalkulation without a Zeitgrad, the first pass runs with times not accepted; the
      ' loop end then clears its rows and repeats.
      If Nachkalkulation And oKosten.Zeitgrad_pz = 0 Then bolZeitGefaehrt = False

      Dim sngFlaAnteilPz As Single
      ' Percent to fraction, e.g. 40 becomes 0.4; a value within 0.00001 of zero is treated as the
      ' full area (1.0).
      sngFlaAnteilPz = oKosten.Teilarbeit.Flaechenanteil_pz * 0.01
      If Math.Abs(sngFlaAnteilPz) < 0.00001 Then sngFlaAnteilPz = 1.0!
      ' The area is only set for a positive hectare value; otherwise Flaeche_ha keeps its
      ' constructor value.
      If oKosten.Teilarbeit.Flaechenanteil_ha > 0 Then
        oResKosten.Flaeche_ha = oKosten.Teilarbeit.Flaechenanteil_ha * sngFlaAnteilPz
      End If

      ' The filter is computed once and handed to SeilKostenteilung and SeilMiete for every
      ' species.
      strSQLFilterBegrenzung = GetSQLFilterBegrenzung(oKosten.Teilarbeit)

      ' The loop runs at most twice: Vorkalkulation exits after one pass, and Nachkalkulation
      ' repeats only while bolRepeatSeilkostenberechnung is still True.
      Do 'Nachkalkulation, erster Durchlauf [zweiter je Aufwandsermittlung]
        Dim oSortiment As clsM6.clsStueckmasse
        ' The list stays empty unless Vorkalkulation fills it, so the species loop below then has
        ' no entries.
        Dim arrStueckmasse = New ArrayList 'Vorkalkulation
        'M6Stueckmasse greifbar haben: Vorkalkulation - alle Bea 

        If Vorkalkulation Then
          arrStueckmasse = clsDbEPA.GetM6StueckmasseNotAlleBA(oKosten.Teilarbeit.ID)
        End If
        ' One iteration per species record; each iteration writes one Arbeit row and one Sach row.
        For intStueckmasseIdx As Integer = 0 To arrStueckmasse.Count - 1 'alle BA 
          'Vorkalkulation: auf set aller Baumarten per Schleife und Detailberechnung
          oSortiment = CType(arrStueckmasse(intStueckmasseIdx), clsM6.clsStueckmasse)

          ' Reset per species because the surcharge code below adds to these values with +=.
          sngVolumenbusumme_efm = 0
          sngvolumengesamt_efm = 0

          oResKosten.TeilarbeitID = oKosten.Teilarbeit.ID
          oResKosten.TeilarbeitName =
            clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
          oResKosten.TeilarbeitArtID = oKosten.Teilarbeit.TeilarbeitArtID
          oResKosten.TeilarbeitDefinition = "Baum"
          oResKosten.TarifID = oKosten.TarifID
          oResKosten.TarifName = clsDbEPA.GetDef1TarifSeillinieName(clsGlobal.shtgSprache, oKosten.TarifID)
          oResKosten.BaumartID = oSortiment.BaumartID
          oResKosten.BaumartName = clsDbEPA.FnGetBaumartName(oResKosten.BaumartID, clsDbEPA.strSprache)
          oResKosten.LosID = 0
          oResKosten.HKSSorteID = 0
          oResKosten.HKSSorteName = String.Empty
          oResKosten.SortimentName = String.Empty
          ' The code selects the time and surcharge tables; code 1 combined with tariff 42 or 43
          ' triggers the extra species surcharge below.
          Dim shtNbLbCode As Short = clsDbEPA.FnGetNbLbCode(oSortiment.BaumartID)

          ' Volumes come from the species record only in Vorkalkulation; the utilized volume feeds
          ' the wage and rent share.
          If Vorkalkulation Then
            oResKosten.Anzahl = oSortiment.Stueckzahl
            sngVolumenGesamtSumme_Efm = oSortiment.VolumenVerwertet_EfmoR 'für Lohn-/Mietanteil
            sngVolumen_efm = oSortiment.VolumenBaum_EfmmR
            oResKosten.VolumenGesamt_EfmoR = sngVolumenGesamtSumme_Efm
          End If
          ' BezugWert takes the volume before the three-decimal rounding below.
          oResKosten.BezugWert = sngVolumen_efm

          ' The totals are cleared per species so each tariff call starts from zero.
          oKosten.ZeitGesamt = 0
          oKosten.KostenLohn = 0
          oKosten.KostenSach = 0

          ' Rounds half up to three decimals, e.g. 0.4567 gives Int(456.7 + 0.5) = 457, i.e.
          ' 0.457.
          sngVolumen_efm = CSng(Int(sngVolumen_efm * 1000 + 0.5) * 0.001) 'vollendete 0.0 - 0.999 FmoR
          Dim shtWVStufe As Short = -1
          ' A result of -1 means no stage range contains the volume, which leads to the fallback
          ' below.
          shtWVStufe = clsDbEPA.GetWVStufeID(sngVolumen_efm)

          ' The fallback reads two stage IDs with their ranges through ByRef outputs.
          If shtWVStufe = -1 Then 'Vorgabewert bei unterer Stufengrenze bzw. eindeutig grösser oberer Grenze
            Dim shtWVStufeMinID As Short
            Dim sngWVStufeMaxVon, sngWVStufeMaxBis As Single
            Dim shtWVStufeMaxID As Short
            Dim sngWVStufeMinVon, sngWVStufeMinBis As Single

            clsDbEPA.ReadMinMaxStufeWV(shtWVStufeMinID, sngWVStufeMaxVon, sngWVStufeMaxBis,
                                       shtWVStufeMaxID, sngWVStufeMinVon, sngWVStufeMinBis)
            ' A volume below the second output takes the first returned ID, with the second and
            ' third outputs as range text; any other volume takes the fourth output ID with the
            ' fifth and sixth outputs.
            If sngVolumen_efm < sngWVStufeMaxVon Then
              shtWVStufe = shtWVStufeMinID
              strgrenze = sngWVStufeMaxVon.ToString & " bis " & sngWVStufeMaxBis.ToString
            Else
              shtWVStufe = shtWVStufeMaxID
              strgrenze = sngWVStufeMinVon.ToString & " bis " & sngWVStufeMinBis.ToString
            End If
            ' The hint is shown only on the first pass; answering No leaves the method, and rows
            ' already inserted for earlier species stay in the table.
            If bolRepeatSeilkostenberechnung Then
              strStoer = "Es wird mit den Vorgabezeiten aus Stückvolumenstufe " & strgrenze & " Efm gerechnet" & vbCrLf
              strStoer = strStoer & "(eventuell über Zu-/Abschlag anpassen)."
              If MitBenutzerDialog Then
                strStoer1 = strStoer & " Weiter ? " & vbCrLf
                Dim icc As DialogResult =
                  MessageBox.Show(strStoer1, titel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If icc = DialogResult.No Then Exit Sub
              End If
              ' The hint is recorded whether or not a dialog was shown.
              oKosten.Teilarbeit.HinweisHinzufügen(strTeilarbeitName & vbCrLf & strStoer)
            End If
          End If
          
          'anders als Fkt. WV: Zuschläge je Baumart errechnen und eingeben
          For Each entry As DictionaryEntry In oKosten.GetBAZuschlagListe()
            ' Only entries whose BaumartID matches the current species contribute.
            zuschlag = CType(entry.Value, clsKosten.SeilTarifWV.WVZuschlagProBaumart)
            If zuschlag.BaumartID = oSortiment.BaumartID Then  
              ' Kurzholz assigns rather than adds: row 11 kind 1 for labour and row 11 kind 2 for
              ' saw. A second matching entry would therefore replace earlier values.
              If zuschlag.KurzholzAufgearbeitet Then
                sngVolumenbusumme_efm = clsDbEPA.GetZuschlagWV(shtNbLbCode, _
                                                               11, 1, shtWVStufe)
                sngVolumengesamt_efm = clsDbEPA.GetZuschlagWV(shtNbLbCode, _
                                                               11, 2, shtWVStufe)
              End If
              ' Vermessen adds row 13 to the labour surcharge only; the argument 1 or 2 selects
              ' labour or saw, as in the base-time reads below.
              If zuschlag.Vermessen Then
                sngVolumenbusumme_efm += clsDbEPA.GetZuschlagWV(shtNbLbCode, _
                                                                13, 1, shtWVStufe)
              End If
            End If
          Next

          ' An extra species-dependent surcharge applies only for code 1 and a tariff above 41.
          ' Tariff 42 maps to 121 and 43 to 122; any other tariff above 43 reuses whatever
          ' shtTarifNr held before (0 if never set).
          If shtNbLbCode = 1 And oKosten.TarifID > 41 Then
            If oKosten.TarifID = 42 Then  'Tarif für hochwertig Laubholz
              shtTarifNr = 121
            ElseIf oKosten.TarifID = 43 Then 'Tarif für Fiche
              shtTarifNr = 122
            End If
            ' The species' Est2 value is the extra key for the 42/43 surcharge table.
            shtEst2 = clsDbEPA.FnGetBaumartEST2(oSortiment.BaumartID) 'Baumart Est2
            'Zuschlag mit Baumart und 42/43
            sngVolumenbusumme_efm += clsDbEPA.GetZuschlagWVmitBA(shtNbLbCode, shtTarifNr, 1, _
                                                                 shtEst2, shtWVStufe)
            sngVolumengesamt_efm += clsDbEPA.GetZuschlagWVmitBA(shtNbLbCode, shtTarifNr, 2, _
                                                                 shtEst2, shtWVStufe)
          End If

          ' Only the Arbeit row carries the volume flag; it is cleared again before the Sach row.
          oResKosten.FlagTaVolumen = True
          ' This field receives the rounded piece volume, not a diameter.
          oResKosten.MittlMDu_cmoR = sngVolumen_efm 'Vorgabe Zeit bei stufen-MW, gebe oskosten.
          oResKosten.KostenartID = enuKostenart.Arbeit
          oKosten.KostenartID = enuKostenart.Arbeit
          ' Percent factor, e.g. ZuschlagArbeiter_pz 10 and a table surcharge of 5 give (100 + 10
          ' + 5) * 0.01 = 1.15.
          sngZuschlagFaktor = (100 + oKosten.ZuschlagArbeiter_pz + sngVolumenbusumme_efm) _
            * 0.01
          sngVolumenbusumme_efm = 0
          ' Row 0 holds the base time; kind 1 is labour for the selected stage.
          oResKosten.TabellenZeit_MinpFmRm = clsDbEPA.GetZuschlagWV(shtNbLbCode, _
                                                                     0, 1, shtWVStufe)
          ' TarifWV runs before the insert, so whatever it sets on oResKosten is written in the
          ' Arbeit row.
          clsTarifSeil.TarifWV(bolZeitGefaehrt, sngZuschlagFaktor, sngVolumenGesamtSumme_Efm, _
                               oKosten, oResKosten)
          clsDbEPA.InsertM6ResKosten(oResKosten)
          oResKosten.FlagTaVolumen = False

          ' The same object is reused for the Sach row, so names, counts and volumes carry over
          ' from the Arbeit row.
          oResKosten.KostenartID = enuKostenart.Sach
          oKosten.KostenartID = enuKostenart.Sach
          ' Saw factor, built the same way from ZuschlagMotorsaege_pz and the saw surcharge, e.g.
          ' 0 and 3 give 1.03.
          sngZuschlagFaktor = (100 + oKosten.ZuschlagMotorsaege_pz + sngVolumengesamt_efm) _
            * 0.01
          sngVolumengesamt_efm = 0
          oResKosten.TabellenZeit_MinpFmRm = clsDbEPA.GetZuschlagWV(shtNbLbCode, _
                                                                     0, 2, shtWVStufe)
          clsTarifSeil.TarifWV(bolZeitGefaehrt, sngZuschlagFaktor, sngVolumenGesamtSumme_Efm, _
                               oKosten, oResKosten)
          clsDbEPA.InsertM6ResKosten(oResKosten)

          ' Cost sharing and rent run only once times are accepted, using the KostenLohn,
          ' KostenSach and ZeitGesamt left in oKosten after both tariff calls.
          If bolZeitGefaehrt = True Then
            SeilKostenteilung(oKosten.KostenLohn, oKosten.KostenSach, _
                              oResKosten.BaumartID, strSQLFilterBegrenzung, _
                              sngFlaAnteilPz, sngVolumenGesamtSumme_Efm, oResKosten)
            oResKosten.KostenartID = enuKostenart.Sach  'sachkosten
            oKosten.KostenartID = enuKostenart.Sach
            ' Rent is derived from the machine rate and the total time for this species.
            SeilMiete(oKosten.MietsatzMaschine_EURpMas, oKosten.ZeitGesamt, _
                      oKosten.KostenSach, oSortiment.BaumartID, strSQLFilterBegrenzung, _
                      sngFlaAnteilPz, oResKosten)      'Seilmiete
          End If

        Next

        ' Vorkalkulation needs no second pass.
        If Vorkalkulation Then Exit Sub

        If Nachkalkulation Then
          ' First Nachkalkulation pass without a Zeitgrad: its rows are deleted from the work
          ' table so the repeat with accepted times does not duplicate them.
          If bolRepeatSeilkostenberechnung And oKosten.Zeitgrad_pz = 0 Then
            clsDbEPA.DeleteTabelleWork("M6ResKosten")
            bolRepeatSeilkostenberechnung = False
            bolZeitGefaehrt = True
          Else
            Exit Do
          End If
        End If

      Loop

    Catch myException As Exception
      ' Any exception ends the method with a message box; rows inserted before the failure remain.
      Dim fehler As String = "" & Now.ToLongTimeString & " - " & "Fehler !" & vbCrLf & " Meldung: " & _
      myException.Message & vbCrLf & " Quelle:	" & myException.Source & vbCrLf & _
      " Methode:	" & myException.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & _
         " Fehler" & myException.StackTrace.ToString & vbCrLf & "------------------------------"
      MsgBox(fehler)
    Finally
    End Try

  End Sub

  ''' <summary>
  ''' Same two-pass structure as WV. Here the time table is chosen by a category built from the
  ''' hardwood/conifer code and the tariff, and by a 100 m skidding-distance class. The surcharges
  ''' are absolute minutes per tree instead of percentages.
  ''' </summary>
  Public Sub BerechneSeilTarifMGV(ByVal intHiebID As Integer, ByVal oKosten As clsKosten.SeilTarifMGV)

    ' *******************************************************************************
    ' Modul:              Seillinie MGV durchgängig
    '                     Teile
    ' *******************************************************************************

    Dim oTarif As New clsTarifSeil
    Dim oResKosten As New clsKosten.clsResultatKostZeitDetail(True)

    ' Filled only for an unsupported hardwood tariff, which aborts the whole calculation.
    Dim strFehler As String = String.Empty
    Dim strStoer As String = String.Empty
    Dim titel = "Menü 6 Arbeitsverfahren; Seillinie MGV. "
    Dim strStoer1 As String = String.Empty

    Dim bolRepeatSeilkostenberechnung As Boolean = True
    Dim bolZeitGefaehrt As Boolean = True  'erste Berechnung: Zeiten akzeptieren !

    Dim sngVolumenGesamtSumme_Efm As Single
    Dim sngVolumen_efm As Single

    Dim intRueckeEntfernung As Short
    ' Both arrays hold one base time per volume stage and are indexed with stage − 1.
    Dim sngGrundzeit() As Single
    Dim sngGrundzeit2() As Single 'Grundzeit für Motorsäge
    Dim shtWVStufe As Short

    Dim sngMinVon As Single
    Dim sngMinBis As Single
    Dim sngMaxVon As Single
    Dim sngMaxBis As Single
    Dim sngGrenzeVon As Single
    Dim sngGrenzeBis As Single
    Dim strgrenze As String = String.Empty
    Dim shtMinID As Short
    Dim shtMaxID As Short

    Dim strSQLFilterBegrenzung As String = String.Empty

    Try

      ' Unlike WIND, Rotte is set once before the loop; oKosten.Gruppengroesse is also fixed at 2.
      oResKosten.Rotte = 2
      oKosten.Gruppengroesse = 2
      oResKosten.EinsatzArtId = oKosten.Teilarbeit.EinsatzartID 'Teilart. 
      oResKosten.Zeitgrad_pz = oKosten.Zeitgrad_pz

      Dim strTeilarbeitName = "M6; TeilarbeitNr = " & oKosten.Teilarbeit.ID & " " &
        clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
      If Nachkalkulation And oKosten.Zeitgrad_pz = 0 Then bolZeitGefaehrt = False

      Dim sngFlaAnteilPz As Single
      sngFlaAnteilPz = oKosten.Teilarbeit.Flaechenanteil_pz * 0.01
      ' Here only an exact zero falls back to the full area, not a near-zero value as in WV.
      If sngFlaAnteilPz = 0 Then sngFlaAnteilPz = 1.0!
      If oKosten.Teilarbeit.Flaechenanteil_ha > 0 Then
        oResKosten.Flaeche_ha = oKosten.Teilarbeit.Flaechenanteil_ha * sngFlaAnteilPz
      End If

      ' Unit 2 records that the surcharges below are per tree.
      oResKosten.ZuschlagEinheit = 2 'Zuschlag vermerken zum Resultatvolumen m3o/an pro Baum!?

      strSQLFilterBegrenzung = GetSQLFilterBegrenzung(oKosten.Teilarbeit)

      ' 100 m distance classes: 100 m gives Int(0.99) + 1 = 1, 101 m gives 2 and 250 m gives 3; 0
      ' m gives 0 and is raised to 1, and 600 m gives 6 and is lowered to 5.
      intRueckeEntfernung = CShort(Int((oKosten.RueckeEntfernung_m - 1) * 0.01) + 1)
      If intRueckeEntfernung < 1 Then intRueckeEntfernung = 1 'untere Intervallstufengrenze
      If intRueckeEntfernung > 5 Then intRueckeEntfernung = 5 ' obere Intervallstufengrenze

      'Nachkalkulation, erster Durchlauf [zweiter je Aufwandsermittlung]
      Do
        Dim oSortiment As clsM6.clsStueckmasse
        Dim arrStueckmasse = New ArrayList 'Vorkalkulation
        'M6Stueckmasse greifbar haben: Vorkalkulation - alle Bea 

        If Vorkalkulation Then
          arrStueckmasse = clsDbEPA.GetM6StueckmasseNotAlleBA(oKosten.Teilarbeit.ID)
        End If
        For intStueckmasseIdx As Integer = 0 To arrStueckmasse.Count - 1 'alle BA 
          'Vorkalkulation: auf set aller Baumarten per Schleife und Detailberechnung
          oSortiment = CType(arrStueckmasse(intStueckmasseIdx), clsM6.clsStueckmasse)

          ' ZeitGesamt is cleared here and again with the cost totals further down.
          oKosten.ZeitGesamt = 0

          oResKosten.TeilarbeitID = oKosten.Teilarbeit.ID
          oResKosten.TeilarbeitName = clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
          oResKosten.TeilarbeitArtID = oKosten.Teilarbeit.TeilarbeitArtID
          oResKosten.TeilarbeitDefinition = "Baum"
          oResKosten.TarifID = oKosten.TarifID
          oResKosten.TarifName = clsDbEPA.GetDef1TarifSeillinieName(clsGlobal.shtgSprache, _
                                                                    oKosten.TarifID)

          oResKosten.BaumartID = oSortiment.BaumartID
          oResKosten.BaumartName = clsDbEPA.FnGetBaumartName(oResKosten.BaumartID, _
                                                             clsDbEPA.strSprache)
          oResKosten.LosID = 0
          oResKosten.HKSSorteID = 0
          oResKosten.HKSSorteName = String.Empty
          oResKosten.SortimentName = String.Empty
          'Baumart nach Est und Nb,Lb
          Dim shtNbLbCode As Short = clsDbEPA.FnGetNbLbCode(oSortiment.BaumartID)

          If Vorkalkulation Then
            oResKosten.Anzahl = oSortiment.Stueckzahl
            sngVolumenGesamtSumme_Efm = oSortiment.VolumenVerwertet_EfmoR 'für Lohn-/Mietanteil
            sngVolumen_efm = oSortiment.VolumenBaum_EfmmR
            oResKosten.VolumenGesamt_EfmoR = sngVolumenGesamtSumme_Efm
          End If
          ' BezugWert takes the volume before the rounding below.
          oResKosten.BezugWert = sngVolumen_efm

          oKosten.ZeitGesamt = 0
          oKosten.KostenLohn = 0
          oKosten.KostenSach = 0

          '*************************************************************************************
          'New:       EinsatzartID für Seillinie MGV richtig ermitteln      31.10.14
          '*************************************************************************************
          Dim shtgrundzeitKat_WV As Short
          ' The code comments mark code 2 as conifer, which always uses category 111.
          If shtNbLbCode = 2 Then  'Nadelholz
            shtgrundzeitKat_WV = 111
          Else  'Laubholz
            ' For hardwood, tariff 31 gives 121 and tariff 32 gives 121 + Est2, e.g. Est2 = 2
            ' gives 123.
            Select Case oKosten.TarifID
              Case 31 'Laubholz
                shtgrundzeitKat_WV = 121
              Case 32 'Laubholz nach Est2
                shtgrundzeitKat_WV = 121 + clsDbEPA.FnGetBaumartEST2(oSortiment.BaumartID)
              Case Else
                ' Any other tariff is recorded as an error and ends the method, so no further
                ' species are processed.
                strFehler = "Abbruch: Diese SeiltarifNr (" & oKosten.TarifID.ToString & " ) gilt es nur für Laubholz ! " & _
                           "(hier:" & oKosten.Teilarbeit.BaumartID.ToString & " )"
                If MitBenutzerDialog Then
                  MessageBox.Show(strFehler, titel)
                  oKosten.Teilarbeit.FehlerHinzufügen(strFehler)
                Else
                  oKosten.Teilarbeit.FehlerHinzufügen(strFehler)
                End If
                Exit Sub
            End Select
          End If
          'Kostenkat. Normalwert aus Tabelle 'Grundzeit'
          sngVolumen_efm = CSng(Int(sngVolumen_efm * 1000 + 0.5) * 0.001) '0.0 - 0.999 FmoR vorg.

          shtWVStufe = -1
          ' Same fallback as WV; here the hint text is only prepared, and the dialog comes after
          ' the base-time search.
          shtWVStufe = clsDbEPA.GetMGVStufeID(sngVolumen_efm)
          If shtWVStufe = -1 Then
            'Vorgabewert bei unterer Stufengrenze bzw. eindeutig grösser oberer Grenze
            clsDbEPA.ReadMinMaxStufeMGV(shtMinID, sngMaxVon, sngMaxBis, shtMaxID, sngMinVon, sngMinBis)
            If sngVolumen_efm < sngMaxVon Then
              shtWVStufe = shtMinID
              strgrenze = sngMaxVon.ToString & " bis " & sngMaxBis.ToString
            Else
              shtWVStufe = shtMaxID
              strgrenze = sngMinVon.ToString & " bis " & sngMinBis.ToString
            End If
            ' The message is only built on the first pass, so a repeat pass shows no dialog for
            ' the fallback.
            If bolRepeatSeilkostenberechnung Then
              strStoer = "Es wird mit den Vorgabezeiten aus Stückvolumenstufe " & strgrenze & " Efm gerechnet" & vbCrLf
              strStoer = strStoer & "(eventuell über Zu-/Abschlag anpassen)."
              strStoer = strStoer & " Weiter ? " & vbCrLf
            End If

          End If 'Vorgaben


          ' The ReDim is replaced by the array returned from GetMGVGrundzeit; stage IDs are
          ' 1-based, hence the − 1 offset.
          ReDim sngGrundzeit(24)
          ' Kind 1 labour times depend on the distance class.
          sngGrundzeit = clsDbEPA.GetMGVGrundzeit(shtNbLbCode, shtgrundzeitKat_WV, 1, intRueckeEntfernung)
          oResKosten.TabellenZeit_MinpFmRm = sngGrundzeit(shtWVStufe - 1)
          ' A zero table time moves to a neighbouring stage: below 5 it steps up, otherwise down.
          ' E.g. if stage 2 is zero and stage 3 is not, stage 3 is used.
          If oResKosten.TabellenZeit_MinpFmRm = 0 Then
            '(mehrkosten vs. freifluss!)
            Do Until oResKosten.TabellenZeit_MinpFmRm > 0.0
              If shtWVStufe < 5 Then
                shtWVStufe += 1
              Else
                shtWVStufe -= 1
              End If
              oResKosten.TabellenZeit_MinpFmRm = sngGrundzeit(shtWVStufe - 1)
            Loop
            ' The new stage's range replaces the fallback text, so the second hint supersedes the
            ' first.
            clsDbEPA.GetMGVStufengrenzenVonBis(shtWVStufe, sngGrenzeVon, sngGrenzeBis)
            'Hinweis 2:
            If bolRepeatSeilkostenberechnung Then
              strgrenze = sngGrenzeVon.ToString & " bis " & sngGrenzeBis.ToString
              strStoer = "Es wird mit den Vorgabezeiten aus Stückvolumenstufe " & strgrenze & " Efm gerechnet" & vbCrLf
              strStoer = strStoer & "(eventuell über Zu-/Abschlag anpassen)."
              strStoer = strStoer & vbCrLf & "Weiter ?"
            End If
          End If

          ' Builds one message from the species, the rounded volume and the pending hint, then
          ' clears strStoer so the next species starts without a hint.
          If strStoer <> String.Empty Then
            strStoer1 = strTeilarbeitName & vbCrLf & oResKosten.BaumartName & " Stückvolumen " &
                      sngVolumen_efm.ToString & " Efm außerhalb des Tarifs" & vbCrLf
            strStoer1 = strStoer1 & strStoer
            strStoer = String.Empty
            If MitBenutzerDialog Then
              ' No leaves the method; Yes or no dialog continues, and the hint is recorded either
              ' way.
              Select Case MessageBox.Show(strStoer1, titel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case DialogResult.Yes
                Case DialogResult.No
                  Exit Sub
              End Select
            End If
            oKosten.Teilarbeit.HinweisHinzufügen(strTeilarbeitName & vbCrLf & strStoer1)
          End If

          ' Only the Arbeit row is flagged as a volume-based result.
          oResKosten.FlagTaVolumen = True    'Resultat nach Volumen!


          '(14.11.08): MW Stückvolumenstufe, sonst Differenzen pz mit 3P
          Dim sngMDurchms As Single = sngVolumen_efm
          ' As in WV, this field receives the rounded piece volume.
          oResKosten.MittlMDu_cmoR = sngMDurchms

          oResKosten.KostenartID = enuKostenart.Arbeit
          oKosten.KostenartID = enuKostenart.Arbeit

          '(14.11.08): Zuschlag/Abschlag pro baum "absolut" schlagend INPUT: in Minuten/Baum !
          Dim sngZuschlagser As Single = oKosten.ZuschlagArbeiter_MinproBaum

          ' The labour table time is scaled by KorrFaktSchlepper and doubled, e.g. 4.0 min with
          ' factor 1.1 gives 8.8.
          oResKosten.TabellenZeit_MinpFmRm = oResKosten.TabellenZeit_MinpFmRm * oKosten.KorrFaktSchlepper * 2

          ' The surcharge goes in as absolute minutes per tree, not as a percent factor.
          clsTarifSeil.TarifMGV(bolZeitGefaehrt, sngZuschlagser, sngVolumenGesamtSumme_Efm, _
                                oKosten, oResKosten)

          ' The Arbeit row is written before the object is switched to Sach.
          clsDbEPA.InsertM6ResKosten(oResKosten)
          oResKosten.FlagTaVolumen = False
          oResKosten.KostenartID = enuKostenart.Sach
          oKosten.KostenartID = enuKostenart.Sach

          '(14.11.08): pz raus, Zuschlag pro baum "absolut" schlagend! INPUT: in Minuten/Baum !
          sngZuschlagser = oKosten.ZuschlagMotorsaege_MinproBaum
          ReDim sngGrundzeit2(24)
          ' Saw times use kind 2 and distance 0, i.e. no distance class, but the same stage chosen
          ' above; no zero search follows here.
          sngGrundzeit2 = clsDbEPA.GetMGVGrundzeit(shtNbLbCode, shtgrundzeitKat_WV, 2,0) 'Rückedsata raus für wv
          oResKosten.TabellenZeit_MinpFmRm = sngGrundzeit2(shtWVStufe - 1)

          'Grundzeit ohne Rückedistanz

          clsTarifSeil.TarifMGV(bolZeitGefaehrt, sngZuschlagser, sngVolumenGesamtSumme_Efm, _
                                 oKosten, oResKosten)
          clsDbEPA.InsertM6ResKosten(oResKosten)

          If bolZeitGefaehrt = True Then
            'Kostenanteil Lohn/Sachkosten setzen, zu Sortiment: 
            'In SeilkostenTeilung auf das zugehörige Teilsortiment und Mittenstamm bezogen
            sngVolumenGesamtSumme_Efm = oResKosten.VolumenGesamt_EfmoR
            SeilKostenteilung(oKosten.KostenLohn, oKosten.KostenSach, _
                              oResKosten.BaumartID, strSQLFilterBegrenzung, sngFlaAnteilPz, _
                              sngVolumenGesamtSumme_Efm, oResKosten)
            ' Only oKosten is switched here; oResKosten is already Sach from the saw row.
            oKosten.KostenartID = enuKostenart.Sach  'sachkosten
            'Seilmiete
            SeilMiete(oKosten.MietsatzMaschine_EURpMas, oKosten.ZeitGesamt, oKosten.KostenSach, _
                      oSortiment.BaumartID, strSQLFilterBegrenzung, sngFlaAnteilPz, oResKosten)
          End If

        Next
        ' As in WV: one pass for Vorkalkulation; for Nachkalkulation without a Zeitgrad, clear and
        ' repeat once with times accepted.
        If Vorkalkulation Then Exit Sub

        If Nachkalkulation Then
          If bolRepeatSeilkostenberechnung And oKosten.Zeitgrad_pz = 0 Then
            clsDbEPA.DeleteTabelleWork("M6ResKosten")
            bolRepeatSeilkostenberechnung = False
            bolZeitGefaehrt = True
          Else
            Exit Do
          End If
        End If

      Loop

    Catch myException As Exception
      Dim fehler As String = Now.ToLongTimeString & " - " & "Fehler !" & vbCrLf & " Meldung: " & _
      myException.Message & vbCrLf & " Quelle:	" & myException.Source & vbCrLf & _
      " Methode:	" & myException.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & _
         " Fehler" & myException.StackTrace.ToString & vbCrLf & "------------------------------"
      MsgBox(fehler)
    Finally
    End Try

  End Sub

  ''' <summary>
  ''' Same structure as MGV, but with WIND stage and base-time tables, without a distance class, and
  ''' with the labour time scaled only by KorrFaktSchlepper.
  ''' </summary>
  Public Sub BerechneSeilTarifWIND(ByVal intHiebID As Integer, ByVal oKosten As clsKosten.SeilTarifWIND)

    ' *******************************************************************************
    ' Modul:              Seillinie Wind durchgängig
    '                     Teile
    ' *******************************************************************************

    'Vorgabe: Rückung Volumen

    Dim oResKosten As New clsKosten.clsResultatKostZeitDetail(True)
    Dim strStoer As String = String.Empty
    Dim titel = "Menü 6 Arbeitsverfahren; Seillinie WIND. "
    Dim strStoer1 As String = String.Empty

    Dim bolRepeatSeilkostenberechnung As Boolean = True
    Dim bolZeitGefaehrt As Boolean = True  'erste Berechnung: Zeiten akzeptieren !

    Dim sngVolumenGesamtSumme_Efm As Single
    Dim sngVolumen_efm As Single

    Dim sngGrundzeit() As Single

    ' Declared Single despite the prefix, matching the ByRef outputs of
    ' GetWINDStufengrenzenVonBis.
    Dim intGrenzeVon As Single
    Dim intGrenzeBis As Single
    Dim strgrenze As String = String.Empty

    Dim shtWVStufe As Short
    Dim strSQLFilterBegrenzung As String = String.Empty

    ' Built before the Try, so an exception here is not caught by this method's handler.
    Dim strTeilarbeitName = "M6; TeilarbeitNr = " & oKosten.Teilarbeit.ID & " " &
      clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)

    Try
      oKosten.Gruppengroesse = 2

      oResKosten.EinsatzArtId = oKosten.Teilarbeit.EinsatzartID  'Teilart. 
      oResKosten.Zeitgrad_pz = oKosten.Zeitgrad_pz
      If Nachkalkulation And oKosten.Zeitgrad_pz = 0 Then bolZeitGefaehrt = False

      Dim sngFlaAnteilPz As Single
      sngFlaAnteilPz = oKosten.Teilarbeit.Flaechenanteil_pz * 0.01
      ' Only an exact zero percentage falls back to the full area.
      If sngFlaAnteilPz = 0 Then sngFlaAnteilPz = 1.0!
      If oKosten.Teilarbeit.Flaechenanteil_ha > 0 Then
        oResKosten.Flaeche_ha = oKosten.Teilarbeit.Flaechenanteil_ha * sngFlaAnteilPz
      End If
      strSQLFilterBegrenzung = GetSQLFilterBegrenzung(oKosten.Teilarbeit)

      oResKosten.ZuschlagEinheit = 2 'Zuschlag vermerken zum Resultatvolumen m3o/an pro Baum!?

      'Nachkalkulation, erster Durchlauf [zweiter je Aufwandsermittlung]
      Do
        Dim oSortiment As clsM6.clsStueckmasse
        Dim arrStueckmasse = New ArrayList 'Vorkalkulation
        'M6Stueckmasse greifbar haben: Vorkalkulation - alle Bea 

        If Vorkalkulation Then
          arrStueckmasse = clsDbEPA.GetM6StueckmasseNotAlleBA(oKosten.Teilarbeit.ID)
        End If
        For intStueckmasseIdx As Integer = 0 To arrStueckmasse.Count - 1 'alle BA 
          'Vorkalkulation: auf set aller Baumarten per Schleife und Detailberechnung
          oSortiment = CType(arrStueckmasse(intStueckmasseIdx), clsM6.clsStueckmasse)
          oResKosten.TeilarbeitID = oKosten.Teilarbeit.ID
          oResKosten.TeilarbeitName = clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
          oResKosten.TeilarbeitArtID = oKosten.Teilarbeit.TeilarbeitArtID
          oResKosten.TeilarbeitDefinition = "Baum"
          oResKosten.TarifID = oKosten.TarifID
          oResKosten.TarifName = clsDbEPA.GetDef1TarifSeillinieName(clsGlobal.shtgSprache, _
                                                                    oKosten.TarifID)
          'Baumart nach Est, Nb,Lb
          Dim shtNbLbCode As Short = clsDbEPA.FnGetNbLbCode(oSortiment.BaumartID)
          oResKosten.BaumartID = oSortiment.BaumartID
          oResKosten.BaumartName = clsDbEPA.FnGetBaumartName(oResKosten.BaumartID, clsDbEPA.strSprache)
          oResKosten.LosID = 0
          oKosten.ZeitGesamt = 0
          ' Unlike WV and MGV, the HKS class fields are also cleared per species.
          oResKosten.HKSKlasseName = String.Empty
          oResKosten.HKSKlasseID = 0
          oResKosten.HKSSorteID = 0
          oResKosten.HKSSorteName = String.Empty
          oResKosten.SortimentName = String.Empty
          ' Rotte is set inside the loop for every species.
          oResKosten.Rotte = 2.0F

          If Vorkalkulation Then
            oResKosten.Anzahl = oSortiment.Stueckzahl
            sngVolumenGesamtSumme_Efm = oSortiment.VolumenVerwertet_EfmoR 'für Lohn-/Mietanteil
            sngVolumen_efm = oSortiment.VolumenBaum_EfmmR
            oResKosten.VolumenGesamt_EfmoR = sngVolumenGesamtSumme_Efm
          End If
          oKosten.ZeitGesamt = 0
          oKosten.KostenLohn = 0
          oKosten.KostenSach = 0

          '*************************************************************************************
          'New:       EinsatzartID für Seillinie WIND richtig ermitteln      31.10.14

          '*************************************************************************************
          Dim shtgrundzeitKat_WV As Short
          ' Conifer (code 2) uses category 211.
          If shtNbLbCode = 2 Then  'Nadelholz
            shtgrundzeitKat_WV = 211
          Else  'Laubholz
            Dim shtEST2 As Short = clsDbEPA.FnGetBaumartEST2(oSortiment.BaumartID)

            ' Hardwood: tariff 21 gives 220 + Est2; tariffs 22 to 25 give (222 + Est2) * 10 + 1 to
            ' 4, e.g. Est2 = 1 with tariff 23 gives 223 * 10 + 2 = 2232. Any other tariff assigns
            ' no category here.
            Select Case oKosten.TarifID
              Case 21 : shtgrundzeitKat_WV = 220 + shtEST2
              Case 22 : shtgrundzeitKat_WV = (222 + shtEST2) * 10 + 1
              Case 23 : shtgrundzeitKat_WV = (222 + shtEST2) * 10 + 2
              Case 24 : shtgrundzeitKat_WV = (222 + shtEST2) * 10 + 3
              Case 25 : shtgrundzeitKat_WV = (222 + shtEST2) * 10 + 4
            End Select
          End If

          'Kostenkat. Normalwert aus Tabelle 'Grundzeit', s. Kapitalsubs
          sngVolumen_efm = CSng(Int(sngVolumen_efm * 1000 + 0.5) * 0.001)

          'Vorgabe bei Überschreiten der sind Vorgaben in diesem Intervall vorhanden
          oResKosten.BezugWert = sngVolumen_efm
          ' Unlike WV and MGV, BezugWert was set after rounding; a stage of -1 triggers the same
          ' min/max fallback.
          shtWVStufe = -1
          shtWVStufe = clsDbEPA.GetWINDStufeID(sngVolumen_efm)
          If shtWVStufe = -1 Then
            'Vorgabewert bei unterer Stufengrenze bzw. eindeutig grösser oberer Grenze
            Dim shtMinID As Short
            Dim sngMaxVon, sngMaxBis As Single
            Dim shtMaxID As Short
            Dim sngMinVon, sngMinBis As Single
            clsDbEPA.ReadMinMaxStufeWIND(shtMinID, sngMaxVon, sngMaxBis, shtMaxID, sngMinVon, sngMinBis)
            If sngVolumen_efm < sngMaxVon Then
              shtWVStufe = shtMinID
              strgrenze = sngMaxVon.ToString & " bis " & sngMaxBis.ToString
            Else
              shtWVStufe = shtMaxID
              strgrenze = sngMinVon.ToString & " bis " & sngMinBis.ToString
            End If
          End If
          'Hinweis 1, wird in jedem Fall gezeigt:
          If bolRepeatSeilkostenberechnung Then
            ' On the first pass this hint is built for every species, even when a stage was found;
            ' strgrenze then still holds its earlier value.
            strStoer = "Es wird mit den Vorgabezeiten aus Stückvolumenstufe " & strgrenze & " Efm gerechnet" & vbCrLf
            strStoer = strStoer & "(eventuell über Zu-/Abschlag anpassen)."
            strStoer = strStoer & vbCrLf & "Weiter ?"
          End If

          ' The labour time is read directly for the stage; only a zero value loads the full array
          ' of 16 entries for the search.
          oResKosten.TabellenZeit_MinpFmRm = clsDbEPA.GetGrundzeitWIND(shtNbLbCode, shtgrundzeitKat_WV, 1, shtWVStufe)
          If oResKosten.TabellenZeit_MinpFmRm = 0 Then  'Minuten pro efmM
            ReDim sngGrundzeit(15)
            sngGrundzeit = clsDbEPA.GetWINDGrundzeiten(shtNbLbCode, shtgrundzeitKat_WV, 1)
            'Bei NV, MV= 0 die nächste VorgabeStufe suchen:(mehrkosten vs. freifluss!)
            Do Until oResKosten.TabellenZeit_MinpFmRm > 0.0
              ' The same stepping rule as MGV: at 5 or above step down, otherwise up.
              If shtWVStufe >= 5 Then
                shtWVStufe -= 1
              Else
                shtWVStufe += 1
              End If
              oResKosten.TabellenZeit_MinpFmRm = sngGrundzeit(shtWVStufe - 1)
            Loop
            'neue Grenzen, Infotext anpassen
            clsDbEPA.GetWINDStufengrenzenVonBis(shtWVStufe, intGrenzeVon, intGrenzeBis)
            ' The range text is updated on every pass, the message only on the first.
            strgrenze = intGrenzeVon.ToString & " bis " & intGrenzeBis.ToString
            'Hinweis 2:
            If bolRepeatSeilkostenberechnung Then
              strStoer = "Es wird mit den Vorgabezeiten aus Stückvolumenstufe " & strgrenze & " Efm gerechnet" & vbCrLf
              strStoer = strStoer & "(eventuell über Zu-/Abschlag anpassen)."
              strStoer = strStoer & vbCrLf & "Weiter ?"
            End If
          End If

          ' Combines species, volume and pending hint into one message; strStoer is cleared so the
          ' next species starts empty.
          If strStoer <> String.Empty Then
            strStoer1 = strTeilarbeitName & vbCrLf & oResKosten.BaumartName & " Stückvolumen " &
                        sngVolumen_efm.ToString & " Efm außerhalb des Tarifs" & vbCrLf
            strStoer1 = strStoer1 & strStoer
            strStoer = String.Empty
            If MitBenutzerDialog Then
              ' No leaves the method; otherwise the hint is recorded.
              Select Case MessageBox.Show(strStoer1, titel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case DialogResult.Yes
                Case DialogResult.No
                  Exit Sub
              End Select
            End If
            oKosten.Teilarbeit.HinweisHinzufügen(strTeilarbeitName & vbCrLf & strStoer1)
          End If


          ' Only the Arbeit row is volume-flagged; its table time is multiplied below only by
          ' KorrFaktSchlepper, without the doubling used in MGV.
          oResKosten.FlagTaVolumen = True    'Resultat nach Volumen!
          '(14.11.08): MW Stückvolumenstufe, sonst Differenzen pz mit 3P
          Dim sngMDurchms As Single = sngVolumen_efm
          oResKosten.MittlMDu_cmoR = sngMDurchms
          oResKosten.KostenartID = enuKostenart.Arbeit
          oKosten.KostenartID = enuKostenart.Arbeit

          '(14.11.08): Zuschlag/Abschlag pro baum "absolut" schlagend INPUT: in Minuten/Baum !
          Dim sngZuschlagser As Single = oKosten.ZuschlagArbeiter_MinproBaum

          'In Winddruchfkt. ohne Mästung, mit pz bezogenem Zu-/Abschlag der Grundzeit WV!
          oResKosten.TabellenZeit_MinpFmRm = oResKosten.TabellenZeit_MinpFmRm * oKosten.KorrFaktSchlepper

          ' The labour surcharge goes in as minutes per tree.
          clsTarifSeil.TarifWIND(bolZeitGefaehrt, sngZuschlagser, sngVolumenGesamtSumme_Efm, _
                                 oKosten, oResKosten)
          clsDbEPA.InsertM6ResKosten(oResKosten)

          oResKosten.FlagTaVolumen = False
          oResKosten.KostenartID = enuKostenart.Sach
          oKosten.KostenartID = enuKostenart.Sach
          '(14.11.08): pz raus, Zuschlag pro baum "absolut" schlagend! INPUT: in Minuten/Baum !
          sngZuschlagser = oKosten.ZuschlagMotorsaege_MinproBaum

          ' The saw time is read for the same stage; no zero search is done for it.
          oResKosten.TabellenZeit_MinpFmRm = clsDbEPA.GetGrundzeitWIND(shtNbLbCode, shtgrundzeitKat_WV, 2, shtWVStufe)
          'Grundzeit ohne Rückedistanz       
          clsTarifSeil.TarifWIND(bolZeitGefaehrt, sngZuschlagser, sngVolumenGesamtSumme_Efm, _
                                 oKosten, oResKosten)
          clsDbEPA.InsertM6ResKosten(oResKosten)

          If bolZeitGefaehrt = True Then
            ' As in MGV, the total volume is reloaded from the result object before cost sharing.
            sngVolumenGesamtSumme_Efm = oResKosten.VolumenGesamt_EfmoR
            'In SeilkostenTeilung auf das zugehörige Teilsortiment und Mittenstamm bezogen
            SeilKostenteilung(oKosten.KostenLohn, oKosten.KostenSach, _
                              oResKosten.BaumartID, strSQLFilterBegrenzung, sngFlaAnteilPz, _
                              sngVolumenGesamtSumme_Efm, oResKosten)
            oKosten.KostenartID = enuKostenart.Sach 'sachkosten i.sortali sortbezogen
            'Seilmiete
            oResKosten.KostenartID = enuKostenart.Sach
            ' Rent uses the machine rate and the ZeitGesamt left after both WIND tariff calls.
            SeilMiete(oKosten.MietsatzMaschine_EURpMas, oKosten.ZeitGesamt, oKosten.KostenSach, _
                      oSortiment.BaumartID, strSQLFilterBegrenzung, sngFlaAnteilPz, oResKosten)      'Seilmiete
          End If

        Next
        ' As in WV: Vorkalkulation ends after one pass, and Nachkalkulation without a Zeitgrad
        ' clears the work table and repeats once.
        If Vorkalkulation Then Exit Sub

        If Nachkalkulation Then
          If bolRepeatSeilkostenberechnung And oKosten.Zeitgrad_pz = 0 Then
            clsDbEPA.DeleteTabelleWork("M6ResKosten")
            bolRepeatSeilkostenberechnung = False
            bolZeitGefaehrt = True
          Else
            Exit Do
          End If
        End If

      Loop

    Catch myException As Exception
      ' Any exception inside the Try ends the method with a message box; rows inserted before it
      ' remain.
      Dim fehler As String = Now.ToLongTimeString & " - " & "Fehler !" & vbCrLf & " Meldung: " & _
      myException.Message & vbCrLf & " Quelle:	" & myException.Source & vbCrLf & _
      " Methode:	" & myException.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & _
         " Fehler" & myException.StackTrace.ToString & vbCrLf & "------------------------------"
      MsgBox(fehler)
    Finally
    End Try

  End Sub

#End Region

End Class
