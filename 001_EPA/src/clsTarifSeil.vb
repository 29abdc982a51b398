''' <summary>
''' Holds the fixed time tables of the Seil tariffs and turns a table time into rounded hours, wage
''' and cost. Sub New first loads the KSV data through clsDbEPA and then has DatablockTarifSeil
''' write constant minute values into the MGV, WIND and WV arrays, which the Get functions read back
''' by 1-based step indices. The four shared Tarif subs cannot reach those instance arrays. Each one
''' takes a result record whose table time, count and cost type the caller has already set, writes
''' the derived values into it and, when flagNkEndAusw is True, adds to running totals kept in the
''' oKosten object. The subs differ in how the surcharge is applied, which quantity multiplies the
''' time, the default group size and whether the wage is cleared first.
''' </summary>
Public Class clsTarifSeil

    'Zusatzzeiten des Tarif Seil zu Zeitstudien der Seilkörbe
    Private htKSVTabelle As Hashtable
    ''' <summary>
    ''' Minutes per piece for Laubholz Stammholz. This field and the three below are written only by
    ''' the clsDbEPA call in Sub New and are afterwards only read, each through its own read-only
    ''' property.
    ''' </summary>
    Private sngZeitLbhStammholz_MinpStk As Single
    Private sngZeitLbhKranAbgelaengt_MinpStk As Single
    Private sngZeitLbhKranUnvermessen_MinpStk As Single
    ''' <summary>
    ''' Unlike the three Laubholz values above, which are per piece, this extra time is kept per
    ''' tree.
    ''' </summary>
    Private sngZeitGesundschnittNdh_MinpBaum As Single
    ''' <summary>
    ''' Lower and upper D1 limits for Laubholz KSV, followed by the Nadelholz pair. The clsDbEPA
    ''' calls in Sub New set them and the properties expose them unchanged, so the class itself
    ''' never checks a D1 against them.
    ''' </summary>
    Private intKSVLbh_MinD1 As Integer
    Private intKSVLbh_MaxD1 As Integer
    Private intKSVNdH_MinD1 As Integer
    Private intKSVNdH_MaxD1 As Integer


    ''' <summary>
    ''' Row layout for one KSV time entry: a D1 in cm and six minute-per-tree values. Worker and
    ''' Motorsäge time are each split into Laubholz Baum, Laubholz Stammholz and Nadelholz, the same
    ''' three cases as enuTyp_KSVArbeiterMSZeitBaum. Nothing in this class builds or reads it, and
    ''' GetKSVTabelle hands out the Hashtable exactly as loaded.
    ''' </summary>
    Structure stcTarifKSV
        Dim D1_cm As Short
        Dim LbhBaumArbZeit_MinpBaum As Single
        Dim LbhBaumMSZeit_MinpBaum As Single
        Dim LbhSthArbZeit_MinpBaum As Single
        Dim LbhSthMSZeit_MinpBaum As Single
        Dim NdhArbZeit_MinpBaum As Single
        Dim NdhMSZeit_MinpBaum As Single

    End Structure
    ''' <summary>
    ''' Codes 1 to 4 match the second index of WVArb and WVMS. DatablockTarifSeil fills codes 1 and
    ''' 2 for WV tariffs 1 to 3 and codes 3 and 4 for tariffs 4 and 5, so every other pairing reads
    ''' 0.
    ''' </summary>
    Enum enu_BaumartCodeWV
        Laubholz = 1
        Nadelholz = 2
        Fichte = 3
        Kiefer = 4
    End Enum

    ''' <summary>
    ''' The three cases mirror the three worker and Motorsäge time pairs of stcTarifKSV; no code in
    ''' this class switches on them.
    ''' </summary>
    Enum enuTyp_KSVArbeiterMSZeitBaum
        Laubholz_BaumfallendeLänge = 1
        Laubholz_Stammholz = 2
        Nadelholz = 3
    End Enum

    ''' <summary>
    ''' The four cases follow the order of the four extra-time fields at the top of the class: three
    ''' per piece and the last per tree. The class itself does not use them.
    ''' </summary>
    Enum enuTyp_KSVArbeiterZeitStueck
        Laubholz_Stammholz = 1
        Laubholz_KranlängenAbgelängt = 2
        Laubholz_KranlängenUnvermessen = 3
        Nadelholz_Gesundschnitt = 4
    End Enum

    ''' <summary>
    ''' Values 1 to 11 equal the first index of WindArb and WindMS, so a member converted to Short
    ''' can be passed as TarifID to the WIND getters.
    ''' </summary>
    Enum enu_TarifID_WIND
        Tarif211_BaumfallendeLaubholz = 1
        Tarif221_SchichtholzFichte = 2
        Tarif2231_EntastetFichte = 3
        Tarif2232_RauhGezopftFichte = 4
        Tarif2233_RauhEntastetFichte = 5
        Tarif2234_VollbäumeFichte = 6
        Tarif222_SchichtholzKieferLärche = 7
        Tarif2241_EntastetKieferLärche = 8
        Tarif2242_RauhGezopftKieferLärche = 9
        Tarif2243_RauhEntastetKieferLärche = 10
        Tarif2244_VollbäumeKieferLärche = 11
    End Enum

    ''' <summary>
    ''' Values 1 to 5 equal the first index of WVArb and WVMS.
    ''' </summary>
    Enum enu_TarifID_WV
        Tarif_0_Grundrichtwert = 1
        Tarif_11_Kurzholz = 2
        Tarif_13_Vermesssung = 3
        Tarif_121_teilentastet = 4
        Tarif_122_vollentastet = 5
    End Enum
    ''' <summary>
    ''' Values 1 to 11 equal the rows of WVStufeVol and the third index of WVArb and WVMS. Eleven
    ''' steps fill the array's upper bound exactly.
    ''' </summary>
    Enum enu_StufeID_WV
        Mittelstammstufe_01 = 1
        Mittelstammstufe_02 = 2
        Mittelstammstufe_I = 3
        Mittelstammstufe_II = 4
        Mittelstammstufe_III = 5
        Mittelstammstufe_IV = 6
        Mittelstammstufe_V = 7
        Mittelstammstufe_VI = 8
        Mittelstammstufe_VII = 9
        Mittelstammstufe_VIII = 10
        Mittelstammstufe_IX = 11
    End Enum

    ''' <summary>
    ''' Values 1 to 4 equal the first index of MGVArb and MGVMS.
    ''' </summary>
    Enum enuTarifID_MGV
        Laubholz = 1
        Nadelholz_NH_rauh = 2
        Fichte_NH_entastet = 3
        KieferLärche_NH_entastet = 4
    End Enum

    ''' <summary>
    ''' Reads the KSV table, the four extra times and the KSV D1 limits through clsDbEPA, then
    ''' fills the MGV, WIND and WV tables.
    ''' </summary>
    Sub New()
        'KSV-Zusatzkosten
        Me.htKSVTabelle = New Hashtable
        ' The Hashtable created just above is replaced by the one this call returns. GetKSVTabelle
        ' later returns that same reference, so every caller shares, and can change, the loaded
        ' table.
        Me.htKSVTabelle = clsDbEPA.GetDef1TarifTabKSV

        'Zusatzzeiten des Tarif Seil
        clsDbEPA.GetDef1TarifTabKSVZusatz(Me.sngZeitLbhStammholz_MinpStk, Me.sngZeitLbhKranAbgelaengt_MinpStk, Me.sngZeitLbhKranUnvermessen_MinpStk, Me.sngZeitGesundschnittNdh_MinpBaum)

        'KSV-Grenzen für Laubholz und Nadelholz ermitteln 
        clsDbEPA.GetTarifKSVDuGrenzenLaubholz(intKSVLbh_MinD1, intKSVLbh_MaxD1)
        ' The limits are passed in the same way as the extra times. The properties report whatever
        ' the fields hold after these calls, which is the Integer default 0 for any value the
        ' calls leave unset.
        clsDbEPA.GetTarifKSVDuGrenzenNadelholz(intKSVNdH_MinD1, intKSVNdH_MaxD1)

        'Tabellen MGV, WIND und WV füllen
        DatablockTarifSeil()
    End Sub


    ''' <summary>
    ''' These ten arrays are field initializers, so VB.NET allocates them before the body of Sub New
    ''' runs, even though they appear after it; DatablockTarifSeil therefore writes into existing
    ''' arrays. VB bounds are inclusive, so MGVStufeVol(25, 2) spans indices 0 to 25 by 0 to 2. Row
    ''' and column 0 are never filled and read as 0.
    ''' </summary>
    Dim MGVStufeVol(25, 2) As Single
    ''' <summary>
    ''' Five distance steps in metres: column 1 holds the lower bound and column 2 the upper bound.
    ''' </summary>
    Dim MGVStufeEntf(5, 2) As Single
    ''' <summary>
    ''' Indexed by MGV tariff 1 to 4, distance step 1 to 5 and volume step 1 to 25. Tariffs 1 and 2
    ''' stop before step 25, and their cells beyond the last step stay 0.
    ''' </summary>
    Dim MGVArb(4, 5, 25) As Single
    ''' <summary>
    ''' Motorsäge minutes by MGV tariff and volume step only; unlike MGVArb there is no distance
    ''' dimension.
    ''' </summary>
    Dim MGVMS(4, 25) As Single
    ''' <summary>
    ''' Only sixteen volume steps are filled although the array allows 25, so rows 17 to 25 read as
    ''' 0.
    ''' </summary>
    Dim WindStufeVol(25, 2) As Single
    ''' <summary>
    ''' WIND tariff 1 to 11 by volume step. Tariff 1 fills steps 1 to 16, tariffs 2 and 7 fill steps
    ''' 1 to 10, and the rest fill steps 1 to 14. For every tariff but 1, the first and last of
    ''' those steps are set to 0. WindMS has the same layout.
    ''' </summary>
    Dim WindArb(11, 25) As Single
    Dim WindMS(11, 25) As Single
    ''' <summary>
    ''' Eleven WV volume steps that widen toward the top: 0.02 wide up to 0.16, then 0.04, 0.06 and
    ''' 0.08 wide, and finally 0.21 wide.
    ''' </summary>
    Dim WVStufeVol(11, 2) As Single
    ''' <summary>
    ''' WV tariff 1 to 5 by species code 1 to 4 by step 1 to 11. WVMS has no cells set for tariff 3,
    ''' so the Motorsäge getter returns 0 there.
    ''' </summary>
    Dim WVArb(5, 4, 11) As Single
    Dim WVMS(5, 4, 11) As Single

    ''' <summary>
    ''' These eight read-only properties return the constructor's values unchanged. The minute
    ''' values keep the unit of their field names: per piece for the three Laubholz times and per
    ''' tree for Nadelholz Gesundschnitt.
    ''' </summary>
    Public ReadOnly Property KSVzeitNadelholzGesundschnitt_MinproBaum() As Single
        Get
            Return sngZeitGesundschnittNdh_MinpBaum
        End Get
    End Property

    Public ReadOnly Property KSVzeitLaubolzKranlängenUnvermessen_MinproStueck() As Single
        Get
            Return sngZeitLbhKranUnvermessen_MinpStk
        End Get
    End Property

    Public ReadOnly Property KSVzeitLaubolzKranlängenAbgelängt_MinproStueck() As Single
        Get
            Return sngZeitLbhKranAbgelaengt_MinpStk
        End Get
    End Property

    Public ReadOnly Property KSVzeitLaubolzStammholz_MinproStueck() As Single
        Get
            Return sngZeitLbhStammholz_MinpStk
        End Get
    End Property

    Public ReadOnly Property KSVNdH_MinD1() As Integer
        Get
            Return intKSVNdH_MinD1
        End Get
    End Property

    Public ReadOnly Property KSVNdH_MaxD1() As Integer
        Get
            Return intKSVNdH_MaxD1
        End Get
    End Property

    Public ReadOnly Property KSVLbH_MinD1() As Integer
        Get
            Return intKSVLbh_MinD1
        End Get
    End Property

    Public ReadOnly Property KSVLbH_MaxD1() As Integer
        Get
            Return intKSVLbh_MaxD1
        End Get
    End Property


    ''' <summary>
    ''' Every Get function below follows one pattern: a plain array read inside Try. An index
    ''' outside the declared bounds, whether negative or above the upper bound, raises an exception
    ''' and yields -1. An index inside the bounds that DatablockTarifSeil never set yields 0. For
    ''' example, (3, 1) gives 0.12, (3, 3) gives -1 and (0, 1) gives 0. GrenzID 1 selects the lower
    ''' bound and 2 the upper bound.
    ''' </summary>
    Function GetMGVStueckvolumen_EfmoR(ByVal StufeNr As Short, ByVal GrenzID As Short) As Single
        Try
            Return MGVStufeVol(StufeNr, GrenzID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' EntfernungStufeID runs 1 to 5. For example, (2, 1) gives 101 and (2, 2) gives 200, while
    ''' step 6 exceeds the bound and gives -1.
    ''' </summary>
    Function GetMGVEntfernung_m(ByVal EntfernungStufeID As Short, ByVal GrenzID As Short) As Single
        Try
            Return MGVStufeEntf(EntfernungStufeID, GrenzID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Tariff 1 is filled up to volume step 22 and tariff 2 up to step 15. So (2, 3, 20) gives 0
    ''' rather than -1, while (1, 2, 5) gives 6.0. Both 0 and -1 therefore mean that no table time
    ''' is available.
    ''' </summary>
    Function GetMGVArbeiterzeit_MinproBaum(ByVal TarifID As Short, ByVal EntfernungStufeID As Short, ByVal StueckVolumenID As Short) As Single
        Try
            Return MGVArb(TarifID, EntfernungStufeID, StueckVolumenID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Uses the same tariff and volume indices as the worker time, without distance. For example,
    ''' (3, 12) gives 6.4 and (1, 23) gives the explicit 0.
    ''' </summary>
    Function GetMGVMotorsaegezeit_MinproBaum(ByVal TarifID As Short, ByVal StueckVolumenID As Short) As Single
        Try
            Return MGVMS(TarifID, StueckVolumenID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Rows 1 to 16 are filled. Rows 17 to 25 are still in range and give 0; only 26 and above give
    ''' -1.
    ''' </summary>
    Function GetWINDStueckvolumen_EfmoR(ByVal StufeID As Short, ByVal GrenzID As Short) As Single
        Try
            Return WindStufeVol(StufeID, GrenzID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' For example, (3, 2) gives 9.6, and (3, 1) and (3, 14) give the explicit 0. (12, 2) gives -1
    ''' because the TarifID exceeds 11.
    ''' </summary>
    Function GetWINDArbeiterzeit_MinproBaum(ByVal TarifID As Short, ByVal VolumenStufeID As Short) As Single
        Try
            Return WindArb(TarifID, VolumenStufeID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Indexed like the worker time; for example, (6, 4) gives 1.2 and (1, 16) gives 2.7.
    ''' </summary>
    Function GetWINDMotorsaegeZeit_MinproBaum(ByVal TarifID As Short, ByVal VolumenStufeID As Short) As Single
        Try
            Return WindMS(TarifID, VolumenStufeID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The first argument picks the row 1 to 11 that DatablockTarifSeil fills for each volume step,
    ''' and the second picks 1 for the lower bound or 2 for the upper bound. For example, (9, 2)
    ''' gives 0.259 and (9, 3) gives -1.
    ''' </summary>
    Function GetWVStueckvolumen_EfmoR(ByVal TarifID As Short, ByVal StufeID As Short) As Single
        Try
            Return WVStufeVol(TarifID, StufeID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' All three indices are checked only against the array bounds 5, 4 and 11. An unfilled pairing
    ''' such as tariff 1 with species code 3 gives 0. For example, (1, 2, 1) gives 95 and (1, 1, 1)
    ''' gives the explicit 0.
    ''' </summary>
    Function GetWVArbeiterzeit(ByVal TarifID As Short, ByVal WVBaumartID As Short, ByVal StufeID As Short) As Single
        Try
            Return WVArb(TarifID, WVBaumartID, StufeID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Indexed like GetWVArbeiterzeit. Tariff 3 has no Motorsäge entries, so (3, 1, 5) gives 0,
    ''' while (5, 3, 1) gives 195.
    ''' </summary>
    Function GetWVMotorsaegezeit(ByVal TarifID As Short, ByVal WVBaumartID As Short, ByVal StufeID As Short) As Single
        Try
            Return WVMS(TarifID, WVBaumartID, StufeID)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the reference loaded in Sub New, not a copy, so changes a caller makes to the table
    ''' are seen by every later caller.
    ''' </summary>
    Function GetKSVTabelle() As Hashtable
        Return htKSVTabelle
    End Function

    ''' <summary>
    ''' Computes a WIND item. The surcharge is added to the table time as minutes per tree, the
    ''' hours are based on .Anzahl, and a group size of 0 counts as 2. With flagNkEndAusw False only
    ''' the time, rate and base cost are set. With True, paid time, duration, wage with floor and
    ''' cap, and final cost follow, and the totals in oKosten grow.
    ''' </summary>
    Shared Sub TarifWIND(ByVal flagNkEndAusw As Boolean, ByVal zufakt_MinpBaum As Single, ByVal tmpVolumen As Single, ByRef oKosten As clsKosten.SeilTarifWIND, ByRef result As clsKosten.clsResultatKostZeitDetail)
        With result
            ' Only this sub clears wage and paid time first, so a reused record shows wage 0 when
            ' flagNkEndAusw is False instead of an earlier value.
            .Verdienst_EUR = 0
            .Verdienstzeit_h = 0
            .TAVolumen_EfmoR = tmpVolumen
            ' Zuschlag stores the added minutes themselves, not a percentage as TarifWV and
            ' TarifKSV do.
            .Zuschlag = zufakt_MinpBaum
            'MinproFmRm
            .VorgabeZeit = .TabellenZeit_MinpFmRm + zufakt_MinpBaum
            '[min/ha] * [ha]/60 => [Std]
            .KostenZeit_h = .VorgabeZeit * .Anzahl / 60

            ' Int floors, so adding 0.5 after scaling by 100 rounds positive hours half-up to two
            ' decimals. Worked example: 9.6 + 0.4 = 10.0 min, times 50 trees divided by 60 is
            ' 8.3333 h; 833.33 + 0.5 = 833.83, Int gives 833, and the result is 8.33 h.
            .KostenZeit_h = Int(.KostenZeit_h * 100 + 0.5) * 0.01

            ' Verdienstzeit
            .Verdienstzeit_h = .KostenZeit_h

            If .KostenartID = enuKostenart.Arbeit Then
                ' GeldFaktor is in cents per minute. Multiplying by 60 minutes per hour and
                ' dividing by 100 cents per euro gives the factor 0.6, so 30 ct/min becomes 18
                ' EUR/h. Any cost type other than Arbeit takes the Motorsäge factor.
                .KostenOrLohn_EURph = oKosten.GeldFaktorArbeiter_CtMin * 0.6
            Else
                .KostenOrLohn_EURph = oKosten.GeldFaktorMotorsaege_CtMin * 0.6
            End If

            ' This base cost is the rate times the rounded hours, for example 18 × 8.33 = 149.94
            ' EUR. It is the final cost when flagNkEndAusw is False and for non-Arbeit records;
            ' Arbeit records have it recomputed from the wage below.
            .Kosten_EUR = .KostenOrLohn_EURph * .KostenZeit_h

            'Lohnnebenkosten auf Basis Verdienstzeit
            If flagNkEndAusw Then
                ' Only worker time is turned into paid time, duration and wage; Motorsäge cost
                ' only feeds KostenSach.
                If .KostenartID = enuKostenart.Arbeit Then
                    ' Dividing by the Zeitgrad percentage turns table hours into paid hours: 8.33
                    ' h at Zeitgrad 125 gives 6.664 h, and at 100 it stays 8.33 h.
                    .Verdienstzeit_h = .KostenZeit_h * 100 / oKosten.Zeitgrad_pz

                    .Rotte = oKosten.Gruppengroesse
                    ' A group size of 0 is read as 2 here; the other three subs use 1.
                    If .Rotte = 0 Then .Rotte = 2
                    ' The duration is the paid time shared among the group: 6.664 h / 2 = 3.332 h.
                    .TADauer_h = .Verdienstzeit_h / .Rotte
                    ' Tagesdauer durch Vorarbeiter
                    oKosten.ZeitGesamt = oKosten.ZeitGesamt + .TADauer_h
                    ' ZeitGesamt has already received the unrounded 3.332 before this line rounds
                    ' TADauer_h to 3.33, so the total sums unrounded durations.
                    .TADauer_h = Int(.TADauer_h * 100 + 0.5) * 0.01

                    ' The wage comes from the rounded table hours, not the paid hours, so the
                    ' hourly wage implied below equals the rate × Zeitgrad / 100. Worked example:
                    ' 149.94 EUR / 6.664 h = 22.50 EUR/h.
                    .Verdienst_EUR = .KostenOrLohn_EURph * .KostenZeit_h

                    ' The guard skips the hourly check when the paid hours are 0, for example with
                    ' .Anzahl 0, which would otherwise divide 0 by 0.
                    If .Verdienstzeit_h > 0 Then
                        Dim sngLohnProh_EUR As Single
                        sngLohnProh_EUR = .Verdienst_EUR / .Verdienstzeit_h
                        ' A guaranteed wage of 0 or less disables the floor. Otherwise, an hourly
                        ' wage below it is lifted to guarantee × paid hours: 24 EUR/h against
                        ' 22.50 gives 24 × 6.664 = 159.94 EUR.
                        If oKosten.GarantieLohn_EURh > 0 Then
                            If sngLohnProh_EUR < oKosten.GarantieLohn_EURh Then
                                .Verdienst_EUR = oKosten.GarantieLohn_EURh * .Verdienstzeit_h
                            End If
                        End If
                        '8.6.2008 Verdienstgrenze
                        If oKosten.VerdienstGrenze_EURh > 0 Then
                            ' The cap is compared with the same unadjusted hourly wage and applied
                            ' after the floor. If the cap is set below the guarantee and the wage
                            ' lies between them, the cap's value is the one that remains.
                            If sngLohnProh_EUR > oKosten.VerdienstGrenze_EURh Then
                                .Verdienst_EUR = oKosten.VerdienstGrenze_EURh * .Verdienstzeit_h
                            End If
                        End If
                    End If

                    '11.2.09
                    .Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz

                    'Lohnnebenkosten auf Basis Verdienst
                    'Für Werkvertrag keine Lohnnebenkosten 
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        ' Einsatzart 1 adds the Lohnnebenkosten percentage to the wage: 149.94 EUR
                        ' at 80 % gives 269.89 EUR.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        ' Every other Einsatzart adds the entrepreneur surcharge instead, and the
                        ' record's KostenartID becomes 3 whatever type it arrived with.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        .KostenartID = 3
                    End If


                    'Teilarbeit aufsummieren
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' Records whose TeilarbeitDefinition is "X-Holz" are computed in full but
                        ' not added to KostenLohn; ZeitGesamt above has still been increased for
                        ' them.
                        oKosten.KostenLohn = oKosten.KostenLohn + .Kosten_EUR
                    End If
                Else
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' Non-Arbeit cost is added at the base rate, with no Zeitgrad, floor, cap
                        ' or surcharge applied, and "X-Holz" records are again left out of the
                        ' total.
                        oKosten.KostenSach = oKosten.KostenSach + .Kosten_EUR
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Follows the same flow as TarifWIND with three differences. zufakt is a multiplying factor,
    ''' the hours are based on tmpVolumen instead of .Anzahl, and a group size of 0 counts as 1.
    ''' Verdienst_EUR is not cleared first, so with flagNkEndAusw False the record keeps whatever
    ''' wage it already held.
    ''' </summary>
    Shared Sub TarifWV(ByVal flagNkEndAusw As Boolean, ByVal zufakt As Single, ByVal tmpVolumen As Single, ByVal oKosten As clsKosten.SeilTarifWV, ByRef result As clsKosten.clsResultatKostZeitDetail)
        With result
            ' This stored volume is the quantity the hours are computed from below, unlike the
            ' other three subs, which only record it.
            .TAVolumen_EfmoR = tmpVolumen
            'MinproFmRm
            .VorgabeZeit = .TabellenZeit_MinpFmRm * zufakt
            ' The factor is reported as a percentage: zufakt 1.15 gives Zuschlag 15 and turns a 20
            ' min table time into 23 min. zufakt 1 adds nothing, and 0 would zero the time.
            .Zuschlag = (zufakt - 1) * 100
            '[min/ha] * [ha]/60 => [Std]
            .KostenZeit_h = .VorgabeZeit * .TAVolumen_EfmoR / 60
            ' With a volume of 12.5: 23 × 12.5 / 60 = 4.7917, which the same half-up step rounds
            ' to 4.79 h.
            .KostenZeit_h = Int(.KostenZeit_h * 100 + 0.5) * 0.01

            ' Verdienstzeit
            .Verdienstzeit_h = .KostenZeit_h

            ' Uses the same conversion from ct/min to EUR/h by 0.6 as TarifWIND, choosing the
            ' worker or Motorsäge factor by KostenartID.
            If .KostenartID = enuKostenart.Arbeit Then
                .KostenOrLohn_EURph = oKosten.GeldFaktorArbeiter_CtMin * 0.6
            Else
                .KostenOrLohn_EURph = oKosten.GeldFaktorMotorsaege_CtMin * 0.6
            End If
            ' The base cost is the rate times the rounded hours; only Arbeit records with
            ' flagNkEndAusw True get it replaced further down.
            .Kosten_EUR = .KostenOrLohn_EURph * .KostenZeit_h

            'Lohnnebenkosten auf Basis Verdienstzeit
            If flagNkEndAusw Then
                If .KostenartID = enuKostenart.Arbeit Then
                    ' Paid hours equal table hours × 100 / Zeitgrad: 4.79 h at Zeitgrad 125 gives
                    ' 3.832 h.
                    .Verdienstzeit_h = .KostenZeit_h * 100 / oKosten.Zeitgrad_pz

                    .Rotte = oKosten.Gruppengroesse
                    ' The default group size here is 1, so with no group set TADauer_h equals the
                    ' paid hours.
                    If .Rotte = 0 Then .Rotte = 1
                    .TADauer_h = .Verdienstzeit_h / .Rotte
                    ' Tagesdauer durch Vorarbeiter
                    oKosten.ZeitGesamt = oKosten.ZeitGesamt + .TADauer_h
                    ' ZeitGesamt has already received the unrounded duration before this rounding.
                    .TADauer_h = Int(.TADauer_h * 100 + 0.5) * 0.01

                    ' The wage is based on the rounded table hours, so the floor and cap below
                    ' compare the implied hourly rate × Zeitgrad / 100.
                    .Verdienst_EUR = .KostenOrLohn_EURph * .KostenZeit_h
                    ' When the paid hours are 0, for example at volume 0, both the floor and the
                    ' cap are skipped and the wage stays rate × 0 = 0.
                    If .Verdienstzeit_h > 0 Then

                        Dim sngLohnProh_EUR As Single
                        sngLohnProh_EUR = .Verdienst_EUR / .Verdienstzeit_h

                        ''Garantielohn gecheckt für Arbeiter
                        If oKosten.GarantieLohn_EURh > 0 Then
                            If sngLohnProh_EUR < oKosten.GarantieLohn_EURh Then
                                ' The floor replaces the whole wage with guarantee × paid hours;
                                ' the cap check below still sees the original hourly value.
                                .Verdienst_EUR = oKosten.GarantieLohn_EURh * .Verdienstzeit_h
                            End If
                        End If
                        '8.06.08 Verdienstgrenze
                        If oKosten.VerdienstGrenze_EURh > 0 Then
                            If sngLohnProh_EUR > oKosten.VerdienstGrenze_EURh Then
                                ' Because the cap is checked second, it overrides the floor when
                                ' both apply.
                                .Verdienst_EUR = oKosten.VerdienstGrenze_EURh * .Verdienstzeit_h
                            End If
                        End If

                    End If

                    '11.2.09
                    .Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz

                    'Lohnnebenkosten auf Basis Verdienst
                    'Für Werkvertrag keine Lohnnebenkosten 
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        ' Einsatzart 1 adds Lohnnebenkosten; any other value adds
                        ' ZuschlagUnternehmer and sets KostenartID to 3, as in TarifWIND.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        .KostenartID = 3
                    End If
                    'Teilarbeit aufsummieren
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' "X-Holz" is excluded from KostenLohn but has already been counted in
                        ' ZeitGesamt.
                        oKosten.KostenLohn = oKosten.KostenLohn + .Kosten_EUR
                    End If
                Else
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' Non-Arbeit cost reaches KostenSach unchanged from the base cost.
                        oKosten.KostenSach = oKosten.KostenSach + .Kosten_EUR
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Matches TarifWIND in adding the surcharge as minutes and basing the hours on .Anzahl. It
    ''' matches TarifWV in counting a group size of 0 as 1 and in leaving Verdienst_EUR as found
    ''' when flagNkEndAusw is False.
    ''' </summary>
    Shared Sub TarifMGV(ByVal flagNkEndAusw As Boolean, ByVal zufakt As Single, ByVal tmpVolumen As Single, ByVal oKosten As clsKosten.SeilTarifMGV, ByRef result As clsKosten.clsResultatKostZeitDetail)
        With result
            .TAVolumen_EfmoR = tmpVolumen
            'MinproFmRm
            .VorgabeZeit = .TabellenZeit_MinpFmRm + zufakt
            ' Zuschlag holds the added minutes: a table time of 9.9 with zufakt 0.5 gives 10.4
            ' min, and 30 trees give 10.4 × 30 / 60 = 5.2 h.
            .Zuschlag = zufakt
            '[min/ha] * [ha]/60 => [Std]
            .KostenZeit_h = .VorgabeZeit * .Anzahl / 60
            ' Every later step uses these rounded hours, so both the cost and the wage are
            ' multiples of the rate times 0.01 h.
            .KostenZeit_h = Int(.KostenZeit_h * 100 + 0.5) * 0.01

            ' Verdienstzeit
            .Verdienstzeit_h = .KostenZeit_h

            ' The rate is in EUR/h from ct/min × 0.6; the Motorsäge factor is used for every type
            ' other than Arbeit.
            If .KostenartID = enuKostenart.Arbeit Then
                .KostenOrLohn_EURph = oKosten.GeldFaktorArbeiter_CtMin * 0.6
            Else
                .KostenOrLohn_EURph = oKosten.GeldFaktorMotorsaege_CtMin * 0.6
            End If
            .Kosten_EUR = .KostenOrLohn_EURph * .KostenZeit_h
            'Lohnnebenkosten auf Basis Verdienstzeit
            If flagNkEndAusw Then
                If .KostenartID = enuKostenart.Arbeit Then
                    ' Zeitgrad 110 turns 5.2 h into 5.2 × 100 / 110 = 4.727 h of paid time.
                    .Verdienstzeit_h = .KostenZeit_h * 100 / oKosten.Zeitgrad_pz

                    .Rotte = oKosten.Gruppengroesse
                    ' A group size of 0 counts as 1, as in TarifWV and TarifKSV.
                    If .Rotte = 0 Then .Rotte = 1
                    .TADauer_h = .Verdienstzeit_h / .Rotte
                    ' Tagesdauer durch Vorarbeiter
                    oKosten.ZeitGesamt = oKosten.ZeitGesamt + .TADauer_h
                    ' The unrounded duration has already been added to ZeitGesamt before this
                    ' rounding.
                    .TADauer_h = Int(.TADauer_h * 100 + 0.5) * 0.01

                    ' The wage is based on table hours; for example, 18 EUR/h × 5.2 h = 93.60 EUR,
                    ' which is 19.80 EUR per paid hour at Zeitgrad 110.
                    .Verdienst_EUR = .KostenOrLohn_EURph * .KostenZeit_h
                    ' With paid hours of 0 the floor and cap are skipped.
                    If .Verdienstzeit_h > 0 Then

                        Dim sngLohnProh_EUR As Single
                        sngLohnProh_EUR = .Verdienst_EUR / .Verdienstzeit_h

                        ''Garantielohn gecheckt für Arbeiter
                        If oKosten.GarantieLohn_EURh > 0 Then
                            ' Only a positive guarantee acts as a floor, and then only when the
                            ' implied hourly wage falls below it.
                            If sngLohnProh_EUR < oKosten.GarantieLohn_EURh Then
                                .Verdienst_EUR = oKosten.GarantieLohn_EURh * .Verdienstzeit_h
                            End If
                        End If
                        '8.06.08 Verdienstgrenze
                        If oKosten.VerdienstGrenze_EURh > 0 Then
                            ' Only a positive cap applies; because it is checked second, it
                            ' overrides the floor when both apply.
                            If sngLohnProh_EUR > oKosten.VerdienstGrenze_EURh Then
                                .Verdienst_EUR = oKosten.VerdienstGrenze_EURh * .Verdienstzeit_h
                            End If
                        End If

                    End If

                    '11.2.09
                    .Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz
                    'Lohnnebenkosten auf Basis Verdienst
                    'Für Werkvertrag keine Lohnnebenkosten 
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        ' Einsatzart 1 gets Lohnnebenkosten; all others get the entrepreneur
                        ' surcharge plus KostenartID 3.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        .KostenartID = 3
                    End If
                    'Teilarbeit aufsummieren
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' "X-Holz" is left out of KostenLohn, but not out of ZeitGesamt.
                        oKosten.KostenLohn = oKosten.KostenLohn + .Kosten_EUR
                    End If
                Else
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' Non-Arbeit cost is added at the base rate, again without "X-Holz".
                        oKosten.KostenSach = oKosten.KostenSach + .Kosten_EUR
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Multiplies the table time by zufakt like TarifWV but bases the hours on .Anzahl like
    ''' TarifWIND and TarifMGV. A group size of 0 counts as 1, and Verdienst_EUR is not cleared
    ''' first. tmpVolumen is only stored in TAVolumen_EfmoR and takes no part in the time or cost.
    ''' </summary>
    Shared Sub TarifKSV(ByVal flagNkEndAusw As Boolean, ByVal zufakt As Single, ByVal tmpVolumen As Single, ByVal oKosten As clsKosten.SeilTarifKSV, ByRef result As clsKosten.clsResultatKostZeitDetail)
        With result
            .TAVolumen_EfmoR = tmpVolumen
            'MinproFmRm
            .VorgabeZeit = .TabellenZeit_MinpFmRm * zufakt
            ' zufakt 1.2 gives Zuschlag 20 and turns a 5 min table time into 6 min; 40 items then
            ' give 6 × 40 / 60 = 4.0 h.
            .Zuschlag = (zufakt - 1) * 100
            '[min/ha] * [ha]/60 => [Std]
            .KostenZeit_h = .VorgabeZeit * .Anzahl / 60
            ' Rounds half-up to two decimals with the same Int step as the other subs.
            .KostenZeit_h = Int(.KostenZeit_h * 100 + 0.5) * 0.01
            ' Verdienstzeit
            .Verdienstzeit_h = .KostenZeit_h

            ' The factor in ct/min times 0.6 gives EUR/h; only Arbeit uses the worker factor.
            If .KostenartID = enuKostenart.Arbeit Then
                .KostenOrLohn_EURph = oKosten.GeldFaktorArbeiter_CtMin * 0.6
            Else
                .KostenOrLohn_EURph = oKosten.GeldFaktorMotorsaege_CtMin * 0.6
            End If
            ' Without flagNkEndAusw this base cost is the final cost, for example 18 × 4.0 = 72
            ' EUR.
            .Kosten_EUR = .KostenOrLohn_EURph * .KostenZeit_h
            'Lohnnebenkosten auf Basis Verdienstzeit
            If flagNkEndAusw Then
                If .KostenartID = enuKostenart.Arbeit Then
                    ' Zeitgrad 120 gives 4.0 × 100 / 120 = 3.333 h of paid time.
                    .Verdienstzeit_h = .KostenZeit_h * 100 / oKosten.Zeitgrad_pz
                    .Rotte = oKosten.Gruppengroesse
                    ' A group size of 0 counts as 1, so the duration then equals the paid time.
                    If .Rotte = 0 Then .Rotte = 1
                    .TADauer_h = .Verdienstzeit_h / .Rotte
                    ' Tagesdauer durch Vorarbeiter
                    oKosten.ZeitGesamt = oKosten.ZeitGesamt + .TADauer_h
                    ' ZeitGesamt has already received the unrounded duration.
                    .TADauer_h = Int(.TADauer_h * 100 + 0.5) * 0.01
                    ' A wage of 72 EUR over 3.333 paid hours implies 21.60 EUR/h, the value the
                    ' floor and cap test.
                    .Verdienst_EUR = .KostenOrLohn_EURph * .KostenZeit_h
                    ' Zero paid hours skip the floor and cap, avoiding a division by 0.
                    If .Verdienstzeit_h > 0 Then

                        Dim sngLohnProh_EUR As Single
                        sngLohnProh_EUR = .Verdienst_EUR / .Verdienstzeit_h

                        ''Garantielohn gecheckt für Arbeiter
                        If oKosten.GarantieLohn_EURh > 0 Then
                            ' A positive guarantee lifts a lower hourly wage to guarantee × paid
                            ' hours.
                            If sngLohnProh_EUR < oKosten.GarantieLohn_EURh Then
                                .Verdienst_EUR = oKosten.GarantieLohn_EURh * .Verdienstzeit_h
                            End If
                        End If
                        '8.06.08 Verdienstgrenze
                        If oKosten.VerdienstGrenze_EURh > 0 Then
                            ' A positive cap lowers a higher hourly wage to cap × paid hours and,
                            ' being checked last, wins over the floor.
                            If sngLohnProh_EUR > oKosten.VerdienstGrenze_EURh Then
                                .Verdienst_EUR = oKosten.VerdienstGrenze_EURh * .Verdienstzeit_h
                            End If
                        End If

                    End If

                    '11.2.09
                    .Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz
                    'Lohnnebenkosten auf Basis Verdienst
                    'Für Werkvertrag keine Lohnnebenkosten 
                    If oKosten.Teilarbeit.EinsatzartID = 1 Then
                        ' Einsatzart 1 adds the Lohnnebenkosten percentage.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        ' Any other Einsatzart adds the entrepreneur surcharge, and KostenartID is
                        ' then set to 3.
                        .Kosten_EUR = .Verdienst_EUR * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        .KostenartID = 3
                    End If


                    'Teilarbeit aufsummieren
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' "X-Holz" is left out of KostenLohn only.
                        oKosten.KostenLohn = oKosten.KostenLohn + .Kosten_EUR
                    End If
                Else
                    If result.TeilarbeitDefinition <> "X-Holz" Then
                        ' Non-Arbeit cost is added to KostenSach unless the record is "X-Holz".
                        oKosten.KostenSach = oKosten.KostenSach + .Kosten_EUR
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called once from Sub New, and nothing else in the class writes these arrays. Every cell is
    ''' addressed from index 1, so index 0 and any cell not listed stay 0, which the getters return
    ''' as a value, not as -1.
    ''' </summary>
    Private Sub DatablockTarifSeil()
        'Seil MGV
        '******************************************************************
        'Stückvolumen Minimum und Maximum
        'Stückvolumen
        '1.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(1, 1) = 0.08
        ' MGV volume steps are 0.02 wide up to 0.3, 0.05 wide up to 0.5 and 0.1 wide up to 1.5.
        ' Each upper bound lies 0.001 below the next lower bound.
        MGVStufeVol(1, 2) = 0.099
        '2.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(2, 1) = 0.1
        MGVStufeVol(2, 2) = 0.119
        '3.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(3, 1) = 0.12
        MGVStufeVol(3, 2) = 0.139
        '4.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(4, 1) = 0.14
        MGVStufeVol(4, 2) = 0.159
        '5.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(5, 1) = 0.16
        MGVStufeVol(5, 2) = 0.179
        '6.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(6, 1) = 0.18
        MGVStufeVol(6, 2) = 0.199
        '7.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(7, 1) = 0.2
        MGVStufeVol(7, 2) = 0.219
        '8.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(8, 1) = 0.22
        MGVStufeVol(8, 2) = 0.239
        '9.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(9, 1) = 0.24
        MGVStufeVol(9, 2) = 0.259
        '10.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(10, 1) = 0.26
        MGVStufeVol(10, 2) = 0.279
        '11.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(11, 1) = 0.28
        MGVStufeVol(11, 2) = 0.299
        '12.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(12, 1) = 0.3
        MGVStufeVol(12, 2) = 0.349
        '13.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(13, 1) = 0.35
        MGVStufeVol(13, 2) = 0.399
        '14.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(14, 1) = 0.4
        MGVStufeVol(14, 2) = 0.449
        '15.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(15, 1) = 0.45
        MGVStufeVol(15, 2) = 0.499
        '16.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(16, 1) = 0.5
        MGVStufeVol(16, 2) = 0.599
        '17.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(17, 1) = 0.6
        MGVStufeVol(17, 2) = 0.699
        '18.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(18, 1) = 0.7
        MGVStufeVol(18, 2) = 0.799
        '19.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(19, 1) = 0.8
        MGVStufeVol(19, 2) = 0.899
        '20.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(20, 1) = 0.9
        MGVStufeVol(20, 2) = 0.999
        '21.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(21, 1) = 1
        MGVStufeVol(21, 2) = 1.099
        '22.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(22, 1) = 1.1
        MGVStufeVol(22, 2) = 1.199
        '23.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(23, 1) = 1.2
        MGVStufeVol(23, 2) = 1.299
        '24.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(24, 1) = 1.3
        MGVStufeVol(24, 2) = 1.399
        '25.Stufe
        'Minimum und Maximum im EFmoR
        MGVStufeVol(25, 1) = 1.4
        MGVStufeVol(25, 2) = 1.499
        'Entfernung Minimum und Maximum in Meter
        '******************************************************************
        '1.Stufe
        'Minimum und Maximum in Meter
        MGVStufeEntf(1, 1) = 0
        ' Distance steps run from 0 to 100 m, then 101 to 200 m, and so on up to 500 m. The class
        ' only stores these bounds and never picks a step itself.
        MGVStufeEntf(1, 2) = 100
        '2.Stufe
        'Minimum und Maximum in Meter
        MGVStufeEntf(2, 1) = 101
        MGVStufeEntf(2, 2) = 200
        '3.Stufe
        'Minimum und Maximum in Meter
        MGVStufeEntf(3, 1) = 201
        MGVStufeEntf(3, 2) = 300
        '4.Stufe
        'Minimum und Maximum in Meter
        MGVStufeEntf(4, 1) = 301
        MGVStufeEntf(4, 2) = 400
        '5.Stufe
        'Minimum und Maximum in Meter
        MGVStufeEntf(5, 1) = 401
        MGVStufeEntf(5, 2) = 500
        'Arbeiterzeit
        MGVArb(1, 1, 1) = 4.9
        ' This block holds MGV tariff 1 worker times, one run of volume steps per distance step 1
        ' to 5. Every run rises with volume and lies higher for each further distance step.
        MGVArb(1, 1, 2) = 5.2
        MGVArb(1, 1, 3) = 5.4
        MGVArb(1, 1, 4) = 5.6
        MGVArb(1, 1, 5) = 5.8
        MGVArb(1, 1, 6) = 6.0
        MGVArb(1, 1, 7) = 6.2
        MGVArb(1, 1, 8) = 6.4
        MGVArb(1, 1, 9) = 6.7
        MGVArb(1, 1, 10) = 6.9
        MGVArb(1, 1, 11) = 7.1
        MGVArb(1, 1, 12) = 7.5
        MGVArb(1, 1, 13) = 8.0
        MGVArb(1, 1, 14) = 8.5
        MGVArb(1, 1, 15) = 9.1
        MGVArb(1, 1, 16) = 9.9
        MGVArb(1, 1, 17) = 11
        MGVArb(1, 1, 18) = 12.1
        MGVArb(1, 1, 19) = 13.2
        MGVArb(1, 1, 20) = 14.3
        MGVArb(1, 1, 21) = 15.4
        MGVArb(1, 1, 22) = 16.5
        ' Step 23 is set to 0 explicitly, and the unset steps 24 and 25 after it read 0 as well.
        MGVArb(1, 1, 23) = 0
        MGVArb(1, 2, 1) = 5.1
        MGVArb(1, 2, 2) = 5.3
        MGVArb(1, 2, 3) = 5.6
        MGVArb(1, 2, 4) = 5.8
        MGVArb(1, 2, 5) = 6.0
        MGVArb(1, 2, 6) = 6.2
        MGVArb(1, 2, 7) = 6.4
        MGVArb(1, 2, 8) = 6.7
        MGVArb(1, 2, 9) = 6.9
        MGVArb(1, 2, 10) = 7.1
        MGVArb(1, 2, 11) = 7.3
        MGVArb(1, 2, 12) = 7.7
        MGVArb(1, 2, 13) = 8.3
        MGVArb(1, 2, 14) = 8.9
        MGVArb(1, 2, 15) = 9.4
        MGVArb(1, 2, 16) = 10.3
        MGVArb(1, 2, 17) = 11.4
        MGVArb(1, 2, 18) = 12.5
        MGVArb(1, 2, 19) = 13.6
        MGVArb(1, 2, 20) = 14.7
        MGVArb(1, 2, 21) = 15.8
        MGVArb(1, 2, 22) = 16.9
        MGVArb(1, 2, 23) = 0
        MGVArb(1, 3, 1) = 5.5
        MGVArb(1, 3, 2) = 5.8
        MGVArb(1, 3, 3) = 6.0
        MGVArb(1, 3, 4) = 6.2
        MGVArb(1, 3, 5) = 6.5
        MGVArb(1, 3, 6) = 6.7
        MGVArb(1, 3, 7) = 6.9
        MGVArb(1, 3, 8) = 7.1
        MGVArb(1, 3, 9) = 7.4
        MGVArb(1, 3, 10) = 7.6
        MGVArb(1, 3, 11) = 7.8
        MGVArb(1, 3, 12) = 8.2
        MGVArb(1, 3, 13) = 8.8
        MGVArb(1, 3, 14) = 9.4
        MGVArb(1, 3, 15) = 9.9
        MGVArb(1, 3, 16) = 10.8
        MGVArb(1, 3, 17) = 11.9
        MGVArb(1, 3, 18) = 13.0
        MGVArb(1, 3, 19) = 14.1
        MGVArb(1, 3, 20) = 15.2
        MGVArb(1, 3, 21) = 16.3
        MGVArb(1, 3, 22) = 17.4
        MGVArb(1, 3, 23) = 0
        MGVArb(1, 4, 1) = 5.9
        MGVArb(1, 4, 2) = 6.1
        MGVArb(1, 4, 3) = 6.4
        MGVArb(1, 4, 4) = 6.6
        MGVArb(1, 4, 5) = 6.8
        MGVArb(1, 4, 6) = 7.1
        MGVArb(1, 4, 7) = 7.3
        MGVArb(1, 4, 8) = 7.5
        MGVArb(1, 4, 9) = 7.8
        MGVArb(1, 4, 10) = 8.0
        MGVArb(1, 4, 11) = 8.2
        MGVArb(1, 4, 12) = 8.6
        MGVArb(1, 4, 13) = 9.2
        MGVArb(1, 4, 14) = 9.8
        MGVArb(1, 4, 15) = 10.3
        MGVArb(1, 4, 16) = 11.2
        MGVArb(1, 4, 17) = 12.3
        MGVArb(1, 4, 18) = 13.4
        MGVArb(1, 4, 19) = 14.5
        MGVArb(1, 4, 20) = 15.6
        MGVArb(1, 4, 21) = 16.7
        MGVArb(1, 4, 22) = 17.8
        MGVArb(1, 4, 23) = 0
        MGVArb(1, 5, 1) = 6.3
        MGVArb(1, 5, 2) = 6.5
        MGVArb(1, 5, 3) = 6.8
        MGVArb(1, 5, 4) = 7.0
        MGVArb(1, 5, 5) = 7.2
        MGVArb(1, 5, 6) = 7.4
        MGVArb(1, 5, 7) = 7.7
        MGVArb(1, 5, 8) = 7.9
        MGVArb(1, 5, 9) = 8.1
        MGVArb(1, 5, 10) = 8.4
        MGVArb(1, 5, 11) = 8.6
        MGVArb(1, 5, 12) = 9.0
        MGVArb(1, 5, 13) = 9.5
        MGVArb(1, 5, 14) = 10.1
        MGVArb(1, 5, 15) = 10.7
        MGVArb(1, 5, 16) = 11.5
        MGVArb(1, 5, 17) = 12.6
        MGVArb(1, 5, 18) = 13.7
        MGVArb(1, 5, 19) = 14.8
        MGVArb(1, 5, 20) = 15.9
        MGVArb(1, 5, 21) = 17.0
        MGVArb(1, 5, 22) = 18.1
        MGVArb(1, 5, 23) = 0
        'Motorsägenzeit
        MGVMS(1, 1) = 1.2
        ' Motorsäge times for MGV tariff 1 cover steps 1 to 22 with 0 at step 23; steps 6 and 7
        ' share 1.7.
        MGVMS(1, 2) = 1.3
        MGVMS(1, 3) = 1.4
        MGVMS(1, 4) = 1.5
        MGVMS(1, 5) = 1.6
        MGVMS(1, 6) = 1.7
        MGVMS(1, 7) = 1.7
        MGVMS(1, 8) = 1.8
        MGVMS(1, 9) = 1.9
        MGVMS(1, 10) = 2.0
        MGVMS(1, 11) = 2.1
        MGVMS(1, 12) = 2.2
        MGVMS(1, 13) = 2.4
        MGVMS(1, 14) = 2.6
        MGVMS(1, 15) = 2.9
        MGVMS(1, 16) = 3.2
        MGVMS(1, 17) = 3.6
        MGVMS(1, 18) = 4.0
        MGVMS(1, 19) = 4.4
        MGVMS(1, 20) = 4.8
        MGVMS(1, 21) = 5.2
        MGVMS(1, 22) = 5.6
        MGVMS(1, 23) = 0
        'Arbeiterzeit
        MGVArb(2, 1, 1) = 4.9
        ' MGV tariff 2 repeats tariff 1's worker values for steps 1 to 15 in every distance row
        ' and ends with 0 at step 16.
        MGVArb(2, 1, 2) = 5.2
        MGVArb(2, 1, 3) = 5.4
        MGVArb(2, 1, 4) = 5.6
        MGVArb(2, 1, 5) = 5.8
        MGVArb(2, 1, 6) = 6.0
        MGVArb(2, 1, 7) = 6.2
        MGVArb(2, 1, 8) = 6.4
        MGVArb(2, 1, 9) = 6.7
        MGVArb(2, 1, 10) = 6.9
        MGVArb(2, 1, 11) = 7.1
        MGVArb(2, 1, 12) = 7.5
        MGVArb(2, 1, 13) = 8.0
        MGVArb(2, 1, 14) = 8.5
        MGVArb(2, 1, 15) = 9.1
        MGVArb(2, 1, 16) = 0
        MGVArb(2, 2, 1) = 5.1
        MGVArb(2, 2, 2) = 5.3
        MGVArb(2, 2, 3) = 5.6
        MGVArb(2, 2, 4) = 5.8
        MGVArb(2, 2, 5) = 6.0
        MGVArb(2, 2, 6) = 6.2
        MGVArb(2, 2, 7) = 6.4
        MGVArb(2, 2, 8) = 6.7
        MGVArb(2, 2, 9) = 6.9
        MGVArb(2, 2, 10) = 7.1
        MGVArb(2, 2, 11) = 7.3
        MGVArb(2, 2, 12) = 7.7
        MGVArb(2, 2, 13) = 8.3
        MGVArb(2, 2, 14) = 8.9
        MGVArb(2, 2, 15) = 9.4
        MGVArb(2, 2, 16) = 0
        MGVArb(2, 3, 1) = 5.5
        MGVArb(2, 3, 2) = 5.8
        MGVArb(2, 3, 3) = 6.0
        MGVArb(2, 3, 4) = 6.2
        MGVArb(2, 3, 5) = 6.5
        MGVArb(2, 3, 6) = 6.7
        MGVArb(2, 3, 7) = 6.9
        MGVArb(2, 3, 8) = 7.1
        MGVArb(2, 3, 9) = 7.4
        MGVArb(2, 3, 10) = 7.6
        MGVArb(2, 3, 11) = 7.8
        MGVArb(2, 3, 12) = 8.2
        MGVArb(2, 3, 13) = 8.8
        MGVArb(2, 3, 14) = 9.4
        MGVArb(2, 3, 15) = 9.9
        MGVArb(2, 3, 16) = 0
        MGVArb(2, 4, 1) = 5.9
        MGVArb(2, 4, 2) = 6.1
        MGVArb(2, 4, 3) = 6.4
        MGVArb(2, 4, 4) = 6.6
        MGVArb(2, 4, 5) = 6.8
        MGVArb(2, 4, 6) = 7.1
        MGVArb(2, 4, 7) = 7.3
        MGVArb(2, 4, 8) = 7.5
        MGVArb(2, 4, 9) = 7.8
        MGVArb(2, 4, 10) = 8.0
        MGVArb(2, 4, 11) = 8.2
        MGVArb(2, 4, 12) = 8.6
        MGVArb(2, 4, 13) = 9.2
        MGVArb(2, 4, 14) = 9.8
        MGVArb(2, 4, 15) = 10.3
        MGVArb(2, 4, 16) = 0
        MGVArb(2, 5, 1) = 6.3
        MGVArb(2, 5, 2) = 6.5
        MGVArb(2, 5, 3) = 6.8
        MGVArb(2, 5, 4) = 7.0
        MGVArb(2, 5, 5) = 7.2
        MGVArb(2, 5, 6) = 7.4
        MGVArb(2, 5, 7) = 7.7
        MGVArb(2, 5, 8) = 7.9
        MGVArb(2, 5, 9) = 8.1
        MGVArb(2, 5, 10) = 8.4
        MGVArb(2, 5, 11) = 8.6
        MGVArb(2, 5, 12) = 9.0
        MGVArb(2, 5, 13) = 9.5
        MGVArb(2, 5, 14) = 10.1
        MGVArb(2, 5, 15) = 10.7
        MGVArb(2, 5, 16) = 0
        'Motorsägenzeit
        MGVMS(2, 1) = 1.2
        ' These are tariff 1's Motorsäge values for steps 1 to 15, followed by 0 at step 16.
        MGVMS(2, 2) = 1.3
        MGVMS(2, 3) = 1.4
        MGVMS(2, 4) = 1.5
        MGVMS(2, 5) = 1.6
        MGVMS(2, 6) = 1.7
        MGVMS(2, 7) = 1.7
        MGVMS(2, 8) = 1.8
        MGVMS(2, 9) = 1.9
        MGVMS(2, 10) = 2.0
        MGVMS(2, 11) = 2.1
        MGVMS(2, 12) = 2.2
        MGVMS(2, 13) = 2.4
        MGVMS(2, 14) = 2.6
        MGVMS(2, 15) = 2.9
        MGVMS(2, 16) = 0
        'Arbeiterzeit
        MGVArb(3, 1, 1) = 6.4
        ' MGV tariff 3 fills all 25 volume steps for each distance step, and each distance row
        ' lies 0.3 min above the previous one at every step.
        MGVArb(3, 1, 2) = 7.0
        MGVArb(3, 1, 3) = 7.5
        MGVArb(3, 1, 4) = 8.0
        MGVArb(3, 1, 5) = 8.5
        MGVArb(3, 1, 6) = 9.0
        MGVArb(3, 1, 7) = 9.5
        MGVArb(3, 1, 8) = 10.0
        MGVArb(3, 1, 9) = 10.5
        MGVArb(3, 1, 10) = 11.0
        MGVArb(3, 1, 11) = 11.5
        MGVArb(3, 1, 12) = 12.4
        MGVArb(3, 1, 13) = 13.3
        MGVArb(3, 1, 14) = 14.2
        MGVArb(3, 1, 15) = 15
        MGVArb(3, 1, 16) = 15.9
        MGVArb(3, 1, 17) = 17.2
        MGVArb(3, 1, 18) = 18.6
        MGVArb(3, 1, 19) = 19.9
        MGVArb(3, 1, 20) = 21.2
        MGVArb(3, 1, 21) = 22.5
        MGVArb(3, 1, 22) = 23.8
        MGVArb(3, 1, 23) = 25
        MGVArb(3, 1, 24) = 26.2
        MGVArb(3, 1, 25) = 27.3
        MGVArb(3, 2, 1) = 6.7
        MGVArb(3, 2, 2) = 7.3
        MGVArb(3, 2, 3) = 7.8
        MGVArb(3, 2, 4) = 8.3
        MGVArb(3, 2, 5) = 8.8
        MGVArb(3, 2, 6) = 9.3
        MGVArb(3, 2, 7) = 9.8
        MGVArb(3, 2, 8) = 10.3
        MGVArb(3, 2, 9) = 10.8
        MGVArb(3, 2, 10) = 11.3
        MGVArb(3, 2, 11) = 11.8
        MGVArb(3, 2, 12) = 12.7
        MGVArb(3, 2, 13) = 13.6
        MGVArb(3, 2, 14) = 14.5
        MGVArb(3, 2, 15) = 15.3
        MGVArb(3, 2, 16) = 16.2
        MGVArb(3, 2, 17) = 17.5
        MGVArb(3, 2, 18) = 18.9
        MGVArb(3, 2, 19) = 20.2
        MGVArb(3, 2, 20) = 21.5
        MGVArb(3, 2, 21) = 22.8
        MGVArb(3, 2, 22) = 24.1
        MGVArb(3, 2, 23) = 25.3
        MGVArb(3, 2, 24) = 26.5
        MGVArb(3, 2, 25) = 27.6
        MGVArb(3, 3, 1) = 7.0
        MGVArb(3, 3, 2) = 7.6
        MGVArb(3, 3, 3) = 8.1
        MGVArb(3, 3, 4) = 8.6
        MGVArb(3, 3, 5) = 9.1
        MGVArb(3, 3, 6) = 9.6
        MGVArb(3, 3, 7) = 10.1
        MGVArb(3, 3, 8) = 10.6
        MGVArb(3, 3, 9) = 11.1
        MGVArb(3, 3, 10) = 11.6
        MGVArb(3, 3, 11) = 12.1
        MGVArb(3, 3, 12) = 13.0
        MGVArb(3, 3, 13) = 13.9
        MGVArb(3, 3, 14) = 14.8
        MGVArb(3, 3, 15) = 15.6
        MGVArb(3, 3, 16) = 16.5
        MGVArb(3, 3, 17) = 17.8
        MGVArb(3, 3, 18) = 19.2
        MGVArb(3, 3, 19) = 20.5
        MGVArb(3, 3, 20) = 21.8
        MGVArb(3, 3, 21) = 23.1
        MGVArb(3, 3, 22) = 24.4
        MGVArb(3, 3, 23) = 25.6
        MGVArb(3, 3, 24) = 26.8
        MGVArb(3, 3, 25) = 27.9
        MGVArb(3, 4, 1) = 7.3
        MGVArb(3, 4, 2) = 7.9
        MGVArb(3, 4, 3) = 8.4
        MGVArb(3, 4, 4) = 8.9
        MGVArb(3, 4, 5) = 9.4
        MGVArb(3, 4, 6) = 9.9
        MGVArb(3, 4, 7) = 10.4
        MGVArb(3, 4, 8) = 10.9
        MGVArb(3, 4, 9) = 11.4
        MGVArb(3, 4, 10) = 11.9
        MGVArb(3, 4, 11) = 12.4
        MGVArb(3, 4, 12) = 13.3
        MGVArb(3, 4, 13) = 14.2
        MGVArb(3, 4, 14) = 15.1
        MGVArb(3, 4, 15) = 15.9
        MGVArb(3, 4, 16) = 16.8
        MGVArb(3, 4, 17) = 18.1
        MGVArb(3, 4, 18) = 19.5
        MGVArb(3, 4, 19) = 20.8
        MGVArb(3, 4, 20) = 22.1
        MGVArb(3, 4, 21) = 23.4
        MGVArb(3, 4, 22) = 24.7
        MGVArb(3, 4, 23) = 25.9
        MGVArb(3, 4, 24) = 27.1
        MGVArb(3, 4, 25) = 28.2
        MGVArb(3, 5, 1) = 7.6
        MGVArb(3, 5, 2) = 8.2
        MGVArb(3, 5, 3) = 8.7
        MGVArb(3, 5, 4) = 9.2
        MGVArb(3, 5, 5) = 9.7
        MGVArb(3, 5, 6) = 10.2
        MGVArb(3, 5, 7) = 10.7
        MGVArb(3, 5, 8) = 11.2
        MGVArb(3, 5, 9) = 11.7
        MGVArb(3, 5, 10) = 12.2
        MGVArb(3, 5, 11) = 12.7
        MGVArb(3, 5, 12) = 13.6
        MGVArb(3, 5, 13) = 14.5
        MGVArb(3, 5, 14) = 15.4
        MGVArb(3, 5, 15) = 16.2
        MGVArb(3, 5, 16) = 17.1
        MGVArb(3, 5, 17) = 18.4
        MGVArb(3, 5, 18) = 19.8
        MGVArb(3, 5, 19) = 21.1
        MGVArb(3, 5, 20) = 22.4
        MGVArb(3, 5, 21) = 23.7
        MGVArb(3, 5, 22) = 25
        MGVArb(3, 5, 23) = 26.2
        MGVArb(3, 5, 24) = 27.4
        MGVArb(3, 5, 25) = 28.5
        'Motorsägenzeit
        MGVMS(3, 1) = 3.5
        ' Tariff 3 Motorsäge times rise from 3.5 to 13.7 over all 25 steps.
        MGVMS(3, 2) = 3.8
        MGVMS(3, 3) = 4.0
        MGVMS(3, 4) = 4.3
        MGVMS(3, 5) = 4.5
        MGVMS(3, 6) = 4.8
        MGVMS(3, 7) = 5.0
        MGVMS(3, 8) = 5.3
        MGVMS(3, 9) = 5.5
        MGVMS(3, 10) = 5.8
        MGVMS(3, 11) = 6.0
        MGVMS(3, 12) = 6.4
        MGVMS(3, 13) = 6.8
        MGVMS(3, 14) = 7.2
        MGVMS(3, 15) = 7.6
        MGVMS(3, 16) = 8.0
        MGVMS(3, 17) = 8.6
        MGVMS(3, 18) = 9.3
        MGVMS(3, 19) = 10.0
        MGVMS(3, 20) = 10.6
        MGVMS(3, 21) = 11.2
        MGVMS(3, 22) = 11.9
        MGVMS(3, 23) = 12.5
        MGVMS(3, 24) = 13.1
        MGVMS(3, 25) = 13.7
        'Arbeiterzeit
        MGVArb(4, 1, 1) = 4.5
        ' MGV tariff 4 also fills all 25 steps, with the rows rising with distance.
        MGVArb(4, 1, 2) = 4.9
        MGVArb(4, 1, 3) = 5.3
        MGVArb(4, 1, 4) = 5.6
        MGVArb(4, 1, 5) = 6.0
        MGVArb(4, 1, 6) = 6.3
        MGVArb(4, 1, 7) = 6.7
        MGVArb(4, 1, 8) = 7.0
        MGVArb(4, 1, 9) = 7.4
        MGVArb(4, 1, 10) = 7.7
        MGVArb(4, 1, 11) = 8.1
        MGVArb(4, 1, 12) = 8.7
        MGVArb(4, 1, 13) = 9.5
        MGVArb(4, 1, 14) = 10.3
        MGVArb(4, 1, 15) = 11.1
        MGVArb(4, 1, 16) = 12
        MGVArb(4, 1, 17) = 12.9
        MGVArb(4, 1, 18) = 13.9
        MGVArb(4, 1, 19) = 14.9
        MGVArb(4, 1, 20) = 15.9
        MGVArb(4, 1, 21) = 16.9
        MGVArb(4, 1, 22) = 17.9
        MGVArb(4, 1, 23) = 18.8
        MGVArb(4, 1, 24) = 19.7
        MGVArb(4, 1, 25) = 20.5
        MGVArb(4, 2, 1) = 4.8
        MGVArb(4, 2, 2) = 5.2
        MGVArb(4, 2, 3) = 5.6
        MGVArb(4, 2, 4) = 5.9
        MGVArb(4, 2, 5) = 6.3
        MGVArb(4, 2, 6) = 6.6
        MGVArb(4, 2, 7) = 7.0
        MGVArb(4, 2, 8) = 7.3
        MGVArb(4, 2, 9) = 7.7
        MGVArb(4, 2, 10) = 8.0
        MGVArb(4, 2, 11) = 8.4
        MGVArb(4, 2, 12) = 9.0
        MGVArb(4, 2, 13) = 9.8
        MGVArb(4, 2, 14) = 10.6
        MGVArb(4, 2, 15) = 11.4
        MGVArb(4, 2, 16) = 12.3
        MGVArb(4, 2, 17) = 13.2
        MGVArb(4, 2, 18) = 14.2
        MGVArb(4, 2, 19) = 15.2
        MGVArb(4, 2, 20) = 16.2
        MGVArb(4, 2, 21) = 17.2
        MGVArb(4, 2, 22) = 18.2
        MGVArb(4, 2, 23) = 19.1
        MGVArb(4, 2, 24) = 20.0
        MGVArb(4, 2, 25) = 20.8
        MGVArb(4, 3, 1) = 5.1
        MGVArb(4, 3, 2) = 5.5
        MGVArb(4, 3, 3) = 5.9
        MGVArb(4, 3, 4) = 6.2
        MGVArb(4, 3, 5) = 6.6
        MGVArb(4, 3, 6) = 6.8
        MGVArb(4, 3, 7) = 7.3
        MGVArb(4, 3, 8) = 7.6
        MGVArb(4, 3, 9) = 8.0
        MGVArb(4, 3, 10) = 8.3
        MGVArb(4, 3, 11) = 8.7
        MGVArb(4, 3, 12) = 9.3
        MGVArb(4, 3, 13) = 10.1
        MGVArb(4, 3, 14) = 10.9
        MGVArb(4, 3, 15) = 11.7
        MGVArb(4, 3, 16) = 12.6
        MGVArb(4, 3, 17) = 13.5
        MGVArb(4, 3, 18) = 14.5
        MGVArb(4, 3, 19) = 15.5
        MGVArb(4, 3, 20) = 16.5
        MGVArb(4, 3, 21) = 17.5
        MGVArb(4, 3, 22) = 18.5
        MGVArb(4, 3, 23) = 19.4
        MGVArb(4, 3, 24) = 20.3
        MGVArb(4, 3, 25) = 21.1
        MGVArb(4, 4, 1) = 5.4
        MGVArb(4, 4, 2) = 5.8
        MGVArb(4, 4, 3) = 6.2
        MGVArb(4, 4, 4) = 6.5
        MGVArb(4, 4, 5) = 6.9
        MGVArb(4, 4, 6) = 7.2
        MGVArb(4, 4, 7) = 7.6
        MGVArb(4, 4, 8) = 7.9
        MGVArb(4, 4, 9) = 8.3
        MGVArb(4, 4, 10) = 8.6
        MGVArb(4, 4, 11) = 9.0
        MGVArb(4, 4, 12) = 9.6
        MGVArb(4, 4, 13) = 10.4
        MGVArb(4, 4, 14) = 11.2
        MGVArb(4, 4, 15) = 12.0
        MGVArb(4, 4, 16) = 12.9
        MGVArb(4, 4, 17) = 13.8
        MGVArb(4, 4, 18) = 14.8
        MGVArb(4, 4, 19) = 15.8
        MGVArb(4, 4, 20) = 16.8
        MGVArb(4, 4, 21) = 17.8
        MGVArb(4, 4, 22) = 18.8
        MGVArb(4, 4, 23) = 19.7
        MGVArb(4, 4, 24) = 20.6
        MGVArb(4, 4, 25) = 21.4
        MGVArb(4, 5, 1) = 5.7
        MGVArb(4, 5, 2) = 6.1
        MGVArb(4, 5, 3) = 6.5
        MGVArb(4, 5, 4) = 6.8
        MGVArb(4, 5, 5) = 7.2
        MGVArb(4, 5, 6) = 7.5
        MGVArb(4, 5, 7) = 7.9
        MGVArb(4, 5, 8) = 8.2
        MGVArb(4, 5, 9) = 8.6
        MGVArb(4, 5, 10) = 8.9
        MGVArb(4, 5, 11) = 9.3
        MGVArb(4, 5, 12) = 9.9
        MGVArb(4, 5, 13) = 10.7
        MGVArb(4, 5, 14) = 11.5
        MGVArb(4, 5, 15) = 12.3
        MGVArb(4, 5, 16) = 13.2
        MGVArb(4, 5, 17) = 14.1
        MGVArb(4, 5, 18) = 15.1
        MGVArb(4, 5, 19) = 16.1
        MGVArb(4, 5, 20) = 17.1
        MGVArb(4, 5, 21) = 18.1
        MGVArb(4, 5, 22) = 19.1
        MGVArb(4, 5, 23) = 20.0
        MGVArb(4, 5, 24) = 20.9
        MGVArb(4, 5, 25) = 21.7
        'Motorsägenzeit
        MGVMS(4, 1) = 2.5
        ' Tariff 4 Motorsäge times run from 2.5 to 10.3 over 25 steps.
        MGVMS(4, 2) = 2.7
        MGVMS(4, 3) = 2.8
        MGVMS(4, 4) = 3.0
        MGVMS(4, 5) = 3.2
        MGVMS(4, 6) = 3.4
        MGVMS(4, 7) = 3.5
        MGVMS(4, 8) = 3.7
        MGVMS(4, 9) = 3.9
        MGVMS(4, 10) = 4.1
        MGVMS(4, 11) = 4.2
        MGVMS(4, 12) = 4.5
        MGVMS(4, 13) = 4.9
        MGVMS(4, 14) = 5.4
        MGVMS(4, 15) = 5.9
        MGVMS(4, 16) = 6.3
        MGVMS(4, 17) = 6.7
        MGVMS(4, 18) = 7.1
        MGVMS(4, 19) = 7.5
        MGVMS(4, 20) = 7.9
        MGVMS(4, 21) = 8.4
        MGVMS(4, 22) = 8.9
        MGVMS(4, 23) = 9.4
        MGVMS(4, 24) = 9.9
        MGVMS(4, 25) = 10.3
        '****************************************************************************
        'Stückvolumen Minimum und Maximum im EFmoR
        '1.Stufe
        WindStufeVol(1, 1) = 0.08
        ' WIND volume steps repeat the first sixteen MGV steps except for the last upper bound,
        ' which is 0.549 here against 0.599 in MGV step 16.
        WindStufeVol(1, 2) = 0.099
        '2.Stufe
        WindStufeVol(2, 1) = 0.1
        WindStufeVol(2, 2) = 0.119
        '3.Stufe
        WindStufeVol(3, 1) = 0.12
        WindStufeVol(3, 2) = 0.139
        '4.Stufe
        WindStufeVol(4, 1) = 0.14
        WindStufeVol(4, 2) = 0.159
        '5.Stufe
        WindStufeVol(5, 1) = 0.16
        WindStufeVol(5, 2) = 0.179
        '6.Stufe
        WindStufeVol(6, 1) = 0.18
        WindStufeVol(6, 2) = 0.199
        '7.Stufe
        WindStufeVol(7, 1) = 0.2
        WindStufeVol(7, 2) = 0.219
        '8.Stufe
        WindStufeVol(8, 1) = 0.22
        WindStufeVol(8, 2) = 0.239
        '9.Stufe
        WindStufeVol(9, 1) = 0.24
        WindStufeVol(9, 2) = 0.259
        '10.Stufe
        WindStufeVol(10, 1) = 0.26
        WindStufeVol(10, 2) = 0.279
        '11.Stufe
        WindStufeVol(11, 1) = 0.28
        WindStufeVol(11, 2) = 0.299
        '12.Stufe
        WindStufeVol(12, 1) = 0.3
        WindStufeVol(12, 2) = 0.349
        '13.Stufe
        WindStufeVol(13, 1) = 0.35
        WindStufeVol(13, 2) = 0.399
        '14.Stufe
        WindStufeVol(14, 1) = 0.4
        WindStufeVol(14, 2) = 0.449
        '15.Stufe
        WindStufeVol(15, 1) = 0.45
        WindStufeVol(15, 2) = 0.499
        '16.Stufe
        WindStufeVol(16, 1) = 0.5
        WindStufeVol(16, 2) = 0.549
        '***************************************************************************
        'Baumfallende Laubholz
        WindArb(1, 1) = 7.0
        ' WIND tariff 1 is the only WIND tariff with a nonzero time at step 1 or above step 13.
        WindArb(1, 2) = 7.6
        WindArb(1, 3) = 8.0
        WindArb(1, 4) = 8.2
        WindArb(1, 5) = 8.5
        WindArb(1, 6) = 9.0
        WindArb(1, 7) = 9.3
        WindArb(1, 8) = 9.6
        WindArb(1, 9) = 9.9
        WindArb(1, 10) = 10.2
        WindArb(1, 11) = 10.6
        WindArb(1, 12) = 11.2
        WindArb(1, 13) = 11.8
        WindArb(1, 14) = 12.4
        WindArb(1, 15) = 13.1
        WindArb(1, 16) = 13.8
        'Baumfallende Laubholz
        WindMS(1, 1) = 1.2
        ' These Motorsäge times rise by 0.1 min per step, from 1.2 to 2.7.
        WindMS(1, 2) = 1.3
        WindMS(1, 3) = 1.4
        WindMS(1, 4) = 1.5
        WindMS(1, 5) = 1.6
        WindMS(1, 6) = 1.7
        WindMS(1, 7) = 1.8
        WindMS(1, 8) = 1.9
        WindMS(1, 9) = 2.0
        WindMS(1, 10) = 2.1
        WindMS(1, 11) = 2.2
        WindMS(1, 12) = 2.3
        WindMS(1, 13) = 2.4
        WindMS(1, 14) = 2.5
        WindMS(1, 15) = 2.6
        WindMS(1, 16) = 2.7
        '***************************************************************************
        'Schichtholz Fichte
        WindArb(2, 1) = 0.0
        ' Tariffs 2 and 7 hold values for steps 2 to 9 only. Steps 1 and 10 are set to 0 and the
        ' later steps are unset, so all of them read 0.
        WindArb(2, 2) = 11.4
        WindArb(2, 3) = 12.2
        WindArb(2, 4) = 13.1
        WindArb(2, 5) = 13.9
        WindArb(2, 6) = 14.7
        WindArb(2, 7) = 15.5
        WindArb(2, 8) = 16.3
        WindArb(2, 9) = 17.1
        WindArb(2, 10) = 0.0
        ' The Motorsäge row uses the same frame of zeros at steps 1 and 10 as the worker row.
        WindMS(2, 1) = 0.0
        WindMS(2, 2) = 3.4
        WindMS(2, 3) = 3.7
        WindMS(2, 4) = 4.0
        WindMS(2, 5) = 4.2
        WindMS(2, 6) = 4.5
        WindMS(2, 7) = 4.8
        WindMS(2, 8) = 5.0
        WindMS(2, 9) = 5.3
        WindMS(2, 10) = 0.0
        'entastet Fichte
        WindArb(3, 1) = 0.0
        ' Tariffs 3 to 6 and 8 to 11 use steps 2 to 13, framed by 0 at steps 1 and 14.
        WindArb(3, 2) = 9.6
        WindArb(3, 3) = 9.9
        WindArb(3, 4) = 10.3
        WindArb(3, 5) = 10.7
        WindArb(3, 6) = 11.1
        WindArb(3, 7) = 11.5
        WindArb(3, 8) = 11.8
        WindArb(3, 9) = 12.2
        WindArb(3, 10) = 12.7
        WindArb(3, 11) = 13.1
        WindArb(3, 12) = 13.7
        WindArb(3, 13) = 14.5
        WindArb(3, 14) = 0.0
        WindMS(3, 1) = 0.0
        WindMS(3, 2) = 2.6
        WindMS(3, 3) = 2.7
        WindMS(3, 4) = 2.8
        WindMS(3, 5) = 2.9
        WindMS(3, 6) = 3.0
        WindMS(3, 7) = 3.1
        WindMS(3, 8) = 3.2
        WindMS(3, 9) = 3.3
        WindMS(3, 10) = 3.4
        WindMS(3, 11) = 3.4
        WindMS(3, 12) = 3.5
        WindMS(3, 13) = 3.6
        WindMS(3, 14) = 0.0
        'rauh gezopft Fichte
        WindArb(4, 1) = 0.0
        ' Like every framed WIND tariff, this row starts at step 2, so a step-1 lookup gives the
        ' explicit 0.
        WindArb(4, 2) = 6.8
        WindArb(4, 3) = 7.0
        WindArb(4, 4) = 7.3
        WindArb(4, 5) = 7.5
        WindArb(4, 6) = 7.7
        WindArb(4, 7) = 7.9
        WindArb(4, 8) = 8.1
        WindArb(4, 9) = 8.4
        WindArb(4, 10) = 8.7
        WindArb(4, 11) = 9.1
        WindArb(4, 12) = 9.5
        WindArb(4, 13) = 10.3
        WindArb(4, 14) = 0.0
        WindMS(4, 1) = 0.0
        WindMS(4, 2) = 1.7
        WindMS(4, 3) = 1.8
        WindMS(4, 4) = 1.9
        WindMS(4, 5) = 1.9
        WindMS(4, 6) = 2.0
        WindMS(4, 7) = 2.0
        WindMS(4, 8) = 2.1
        WindMS(4, 9) = 2.2
        WindMS(4, 10) = 2.3
        WindMS(4, 11) = 2.3
        WindMS(4, 12) = 2.4
        WindMS(4, 13) = 2.5
        WindMS(4, 14) = 0.0
        'rauh entastet Fichte
        WindArb(5, 1) = 0.0
        ' The worker time rises steeply here, from 9.6 to 22.1 min over steps 2 to 13.
        WindArb(5, 2) = 9.6
        WindArb(5, 3) = 10.6
        WindArb(5, 4) = 11.6
        WindArb(5, 5) = 12.5
        WindArb(5, 6) = 13.5
        WindArb(5, 7) = 14.4
        WindArb(5, 8) = 15.4
        WindArb(5, 9) = 16.3
        WindArb(5, 10) = 17.0
        WindArb(5, 11) = 18.1
        WindArb(5, 12) = 19.6
        WindArb(5, 13) = 22.1
        WindArb(5, 14) = 0.0
        WindMS(5, 1) = 0.0
        WindMS(5, 2) = 2.5
        WindMS(5, 3) = 2.7
        WindMS(5, 4) = 2.9
        WindMS(5, 5) = 3.1
        WindMS(5, 6) = 3.2
        WindMS(5, 7) = 3.4
        WindMS(5, 8) = 3.6
        WindMS(5, 9) = 3.8
        WindMS(5, 10) = 3.9
        WindMS(5, 11) = 4.1
        WindMS(5, 12) = 4.2
        WindMS(5, 13) = 4.4
        WindMS(5, 14) = 0.0
        'Vollbäume Fichte
        WindArb(6, 1) = 0.0
        ' Steps 2 to 13 hold values and the frame of zeros sits at steps 1 and 14.
        WindArb(6, 2) = 5.1
        WindArb(6, 3) = 5.2
        WindArb(6, 4) = 5.4
        WindArb(6, 5) = 5.6
        WindArb(6, 6) = 5.7
        WindArb(6, 7) = 5.8
        WindArb(6, 8) = 6.0
        WindArb(6, 9) = 6.2
        WindArb(6, 10) = 6.3
        WindArb(6, 11) = 6.5
        WindArb(6, 12) = 6.7
        WindArb(6, 13) = 7.0
        WindArb(6, 14) = 0.0
        WindMS(6, 1) = 0.0
        WindMS(6, 2) = 1.2
        WindMS(6, 3) = 1.2
        WindMS(6, 4) = 1.2
        WindMS(6, 5) = 1.3
        WindMS(6, 6) = 1.3
        WindMS(6, 7) = 1.4
        WindMS(6, 8) = 1.4
        WindMS(6, 9) = 1.5
        WindMS(6, 10) = 1.5
        WindMS(6, 11) = 1.5
        WindMS(6, 12) = 1.6
        WindMS(6, 13) = 1.6
        WindMS(6, 14) = 0.0
        'Schichtholz Kiefer-Lärche
        WindArb(7, 1) = 0.0
        ' Tariff 7 uses the short frame of tariff 2: values at steps 2 to 9 and 0 at steps 1 and
        ' 10.
        WindArb(7, 2) = 10.4
        WindArb(7, 3) = 10.9
        WindArb(7, 4) = 11.3
        WindArb(7, 5) = 11.8
        WindArb(7, 6) = 12.3
        WindArb(7, 7) = 12.7
        WindArb(7, 8) = 13.2
        WindArb(7, 9) = 13.7
        WindArb(7, 10) = 0.0
        WindMS(7, 1) = 0.0
        WindMS(7, 2) = 2.7
        WindMS(7, 3) = 2.9
        WindMS(7, 4) = 3.1
        WindMS(7, 5) = 3.3
        WindMS(7, 6) = 3.5
        WindMS(7, 7) = 3.7
        WindMS(7, 8) = 3.9
        WindMS(7, 9) = 4.1
        WindMS(7, 10) = 0.0
        'entastet Kiefer-Lärche
        WindArb(8, 1) = 0.0
        ' Tariffs 8 to 11 return to the longer frame of steps 2 to 13.
        WindArb(8, 2) = 8.8
        WindArb(8, 3) = 8.9
        WindArb(8, 4) = 9.1
        WindArb(8, 5) = 9.3
        WindArb(8, 6) = 9.5
        WindArb(8, 7) = 9.7
        WindArb(8, 8) = 9.9
        WindArb(8, 9) = 10.2
        WindArb(8, 10) = 10.5
        WindArb(8, 11) = 10.9
        WindArb(8, 12) = 11.5
        WindArb(8, 13) = 12.3
        WindArb(8, 14) = 0.0
        WindMS(8, 1) = 0.0
        WindMS(8, 2) = 2.3
        WindMS(8, 3) = 2.3
        WindMS(8, 4) = 2.4
        WindMS(8, 5) = 2.5
        WindMS(8, 6) = 2.5
        WindMS(8, 7) = 2.6
        WindMS(8, 8) = 2.6
        WindMS(8, 9) = 2.7
        WindMS(8, 10) = 2.8
        WindMS(8, 11) = 2.9
        WindMS(8, 12) = 3.0
        WindMS(8, 13) = 3.2
        WindMS(8, 14) = 0.0
        'rauh gezopft Kiefer-Lärche
        WindArb(9, 1) = 0.0
        WindArb(9, 2) = 6.4
        WindArb(9, 3) = 6.6
        WindArb(9, 4) = 6.8
        WindArb(9, 5) = 7.1
        WindArb(9, 6) = 7.3
        WindArb(9, 7) = 7.6
        WindArb(9, 8) = 7.9
        WindArb(9, 9) = 8.2
        WindArb(9, 10) = 8.5
        WindArb(9, 11) = 8.9
        WindArb(9, 12) = 9.5
        WindArb(9, 13) = 10.3
        WindArb(9, 14) = 0.0
        WindMS(9, 1) = 0.0
        WindMS(9, 2) = 1.6
        WindMS(9, 3) = 1.6
        WindMS(9, 4) = 1.6
        WindMS(9, 5) = 1.6
        WindMS(9, 6) = 1.7
        WindMS(9, 7) = 1.7
        WindMS(9, 8) = 1.7
        WindMS(9, 9) = 1.7
        WindMS(9, 10) = 1.8
        WindMS(9, 11) = 1.8
        WindMS(9, 12) = 1.9
        WindMS(9, 13) = 2.0
        WindMS(9, 14) = 0.0
        'rauh entastet Kiefer-Lärche
        WindArb(10, 1) = 0.0
        WindArb(10, 2) = 8.9
        WindArb(10, 3) = 9.6
        WindArb(10, 4) = 10.2
        WindArb(10, 5) = 10.8
        WindArb(10, 6) = 11.4
        WindArb(10, 7) = 12.0
        WindArb(10, 8) = 12.7
        WindArb(10, 9) = 13.3
        WindArb(10, 10) = 13.7
        WindArb(10, 11) = 14.2
        WindArb(10, 12) = 14.8
        WindArb(10, 13) = 15.7
        WindArb(10, 14) = 0.0
        WindMS(10, 1) = 0.0
        WindMS(10, 2) = 2.4
        WindMS(10, 3) = 2.5
        WindMS(10, 4) = 2.6
        WindMS(10, 5) = 2.7
        WindMS(10, 6) = 2.8
        WindMS(10, 7) = 3.0
        WindMS(10, 8) = 3.1
        WindMS(10, 9) = 3.2
        WindMS(10, 10) = 3.3
        WindMS(10, 11) = 3.4
        WindMS(10, 12) = 3.5
        WindMS(10, 13) = 3.7
        WindMS(10, 14) = 0.0
        'Vollbäume Kiefer-Lärche
        WindArb(11, 1) = 0.0
        ' Tariff 11 is the last WIND row, so TarifID 12 in the WIND getters exceeds the bound and
        ' gives -1.
        WindArb(11, 2) = 4.7
        WindArb(11, 3) = 4.7
        WindArb(11, 4) = 4.8
        WindArb(11, 5) = 4.9
        WindArb(11, 6) = 5.0
        WindArb(11, 7) = 5.0
        WindArb(11, 8) = 5.1
        WindArb(11, 9) = 5.2
        WindArb(11, 10) = 5.3
        WindArb(11, 11) = 5.5
        WindArb(11, 12) = 5.8
        WindArb(11, 13) = 6.2
        WindArb(11, 14) = 0.0
        WindMS(11, 1) = 0.0
        WindMS(11, 2) = 1.1
        WindMS(11, 3) = 1.1
        WindMS(11, 4) = 1.1
        WindMS(11, 5) = 1.1
        WindMS(11, 6) = 1.2
        WindMS(11, 7) = 1.2
        WindMS(11, 8) = 1.2
        WindMS(11, 9) = 1.2
        WindMS(11, 10) = 1.3
        WindMS(11, 11) = 1.3
        WindMS(11, 12) = 1.4
        WindMS(11, 13) = 1.5
        WindMS(11, 14) = 0.0
        '******************************************************************
        'WV
        '******************************************************************
        'Stückvolumen
        '1.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(1, 1) = 0.02
        ' WV volume steps start at 0.02, below the 0.08 at which the MGV and WIND steps begin.
        WVStufeVol(1, 2) = 0.039
        '2.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(2, 1) = 0.04
        WVStufeVol(2, 2) = 0.059
        '3.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(3, 1) = 0.06
        WVStufeVol(3, 2) = 0.079
        '4.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(4, 1) = 0.08
        WVStufeVol(4, 2) = 0.099
        '5.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(5, 1) = 0.1
        WVStufeVol(5, 2) = 0.119
        '6.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(6, 1) = 0.12
        WVStufeVol(6, 2) = 0.139
        '7.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(7, 1) = 0.14
        WVStufeVol(7, 2) = 0.159
        '8.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(8, 1) = 0.16
        WVStufeVol(8, 2) = 0.199
        '9.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(9, 1) = 0.2
        WVStufeVol(9, 2) = 0.259
        '10.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(10, 1) = 0.26
        WVStufeVol(10, 2) = 0.339
        '11.Stufe
        'Minimum und Maximum im EFmoR
        WVStufeVol(11, 1) = 0.34
        WVStufeVol(11, 2) = 0.549
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(1, 2, 1) = 95.0
        ' For WV tariff 1 with species code 2, worker times fall as the volume step rises, from 95
        ' to 21.
        WVArb(1, 2, 2) = 81.0
        WVArb(1, 2, 3) = 69.0
        WVArb(1, 2, 4) = 60.0
        WVArb(1, 2, 5) = 54.0
        WVArb(1, 2, 6) = 49.0
        WVArb(1, 2, 7) = 45.0
        WVArb(1, 2, 8) = 39.0
        WVArb(1, 2, 9) = 34.0
        WVArb(1, 2, 10) = 28.0
        WVArb(1, 2, 11) = 21.0
        'Motorsägenzeiten in min/Baum
        WVMS(1, 2, 1) = 59.0
        ' Motorsäge times for the same tariff and species fall from 59 to 8.
        WVMS(1, 2, 2) = 45.0
        WVMS(1, 2, 3) = 35.0
        WVMS(1, 2, 4) = 28.0
        WVMS(1, 2, 5) = 24.0
        WVMS(1, 2, 6) = 22.0
        WVMS(1, 2, 7) = 21.0
        WVMS(1, 2, 8) = 17.0
        WVMS(1, 2, 9) = 15.0
        WVMS(1, 2, 10) = 13.0
        WVMS(1, 2, 11) = 8.0
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(1, 1, 1) = 0.0
        ' Species code 1 has 0 at steps 1 and 2, so the two smallest steps give no time for it;
        ' from step 3 the values fall from 79 to 28.
        WVArb(1, 1, 2) = 0.0
        WVArb(1, 1, 3) = 79.0
        WVArb(1, 1, 4) = 71.0
        WVArb(1, 1, 5) = 64.0
        WVArb(1, 1, 6) = 58.0
        WVArb(1, 1, 7) = 51.0
        WVArb(1, 1, 8) = 46.0
        WVArb(1, 1, 9) = 40.0
        WVArb(1, 1, 10) = 34.0
        WVArb(1, 1, 11) = 28.0
        'Motorsägenzeiten in min/Baum
        WVMS(1, 1, 1) = 0.0
        WVMS(1, 1, 2) = 0.0
        WVMS(1, 1, 3) = 14.0
        WVMS(1, 1, 4) = 12.0
        WVMS(1, 1, 5) = 11.0
        WVMS(1, 1, 6) = 10.0
        WVMS(1, 1, 7) = 9.0
        WVMS(1, 1, 8) = 8.0
        WVMS(1, 1, 9) = 7.0
        WVMS(1, 1, 10) = 6.0
        WVMS(1, 1, 11) = 5.0
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(2, 2, 1) = 10.0
        ' Tariff 2 uses one value per band of steps: steps 1 to 5, 6 and 7, 8 and 9, and 10 and
        ' 11.
        WVArb(2, 2, 2) = 10.0
        WVArb(2, 2, 3) = 10.0
        WVArb(2, 2, 4) = 10.0
        WVArb(2, 2, 5) = 10.0
        WVArb(2, 2, 6) = 13.0
        WVArb(2, 2, 7) = 13.0
        WVArb(2, 2, 8) = 16.0
        WVArb(2, 2, 9) = 16.0
        WVArb(2, 2, 10) = 19.0
        WVArb(2, 2, 11) = 19.0
        'Motorsägenzeit in min/Baum
        WVMS(2, 2, 1) = 16.0
        ' The Motorsäge values follow the same bands: 16, 22, 26 and 30.
        WVMS(2, 2, 2) = 16.0
        WVMS(2, 2, 3) = 16.0
        WVMS(2, 2, 4) = 16.0
        WVMS(2, 2, 5) = 16.0
        WVMS(2, 2, 6) = 22.0
        WVMS(2, 2, 7) = 22.0
        WVMS(2, 2, 8) = 26.0
        WVMS(2, 2, 9) = 26.0
        WVMS(2, 2, 10) = 30.0
        WVMS(2, 2, 11) = 30.0
        'Arbeiterzeit in min/Baum
        WVArb(2, 1, 1) = 0.0
        ' Species code 1 repeats code 2's values from step 3 on, with 0 at steps 1 and 2.
        WVArb(2, 1, 2) = 0.0
        WVArb(2, 1, 3) = 10.0
        WVArb(2, 1, 4) = 10.0
        WVArb(2, 1, 5) = 10.0
        WVArb(2, 1, 6) = 13.0
        WVArb(2, 1, 7) = 13.0
        WVArb(2, 1, 8) = 16.0
        WVArb(2, 1, 9) = 16.0
        WVArb(2, 1, 10) = 19.0
        WVArb(2, 1, 11) = 19.0
        'Motorsägenzeit in min/Baum
        WVMS(2, 1, 1) = 0.0
        ' The Motorsäge row also matches code 2 from step 3 on and is 0 at steps 1 and 2.
        WVMS(2, 1, 2) = 0.0
        WVMS(2, 1, 3) = 16.0
        WVMS(2, 1, 4) = 16.0
        WVMS(2, 1, 5) = 16.0
        WVMS(2, 1, 6) = 22.0
        WVMS(2, 1, 7) = 22.0
        WVMS(2, 1, 8) = 26.0
        WVMS(2, 1, 9) = 26.0
        WVMS(2, 1, 10) = 30.0
        WVMS(2, 1, 11) = 30.0
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(3, 2, 1) = 20.0
        ' Tariff 3 has a flat 20 min at every step and no Motorsäge row, so GetWVMotorsaegezeit
        ' returns 0 for it.
        WVArb(3, 2, 2) = 20.0
        WVArb(3, 2, 3) = 20.0
        WVArb(3, 2, 4) = 20.0
        WVArb(3, 2, 5) = 20.0
        WVArb(3, 2, 6) = 20.0
        WVArb(3, 2, 7) = 20.0
        WVArb(3, 2, 8) = 20.0
        WVArb(3, 2, 9) = 20.0
        WVArb(3, 2, 10) = 20.0
        WVArb(3, 2, 11) = 20.0
        'Arbeiterzeit in min/Baum
        WVArb(3, 1, 1) = 0.0
        ' Species code 1 again reads 0 at steps 1 and 2, then a flat 20.
        WVArb(3, 1, 2) = 0.0
        WVArb(3, 1, 3) = 20.0
        WVArb(3, 1, 4) = 20.0
        WVArb(3, 1, 5) = 20.0
        WVArb(3, 1, 6) = 20.0
        WVArb(3, 1, 7) = 20.0
        WVArb(3, 1, 8) = 20.0
        WVArb(3, 1, 9) = 20.0
        WVArb(3, 1, 10) = 20.0
        WVArb(3, 1, 11) = 20.0
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(4, 3, 1) = 94.0
        ' Tariffs 4 and 5 use species codes 3 and 4 instead of 1 and 2, in three bands: steps 1 to
        ' 5, 6 to 8 and 9 to 11.
        WVArb(4, 3, 2) = 94.0
        WVArb(4, 3, 3) = 94.0
        WVArb(4, 3, 4) = 94.0
        WVArb(4, 3, 5) = 94.0
        WVArb(4, 3, 6) = 69.0
        WVArb(4, 3, 7) = 69.0
        WVArb(4, 3, 8) = 69.0
        WVArb(4, 3, 9) = 50.0
        WVArb(4, 3, 10) = 50.0
        WVArb(4, 3, 11) = 50.0
        'Motorsägenzeit in min/Baum
        WVMS(4, 3, 1) = 74.0
        ' The Motorsäge bands for code 3 are 74, 66 and 59.
        WVMS(4, 3, 2) = 74.0
        WVMS(4, 3, 3) = 74.0
        WVMS(4, 3, 4) = 74.0
        WVMS(4, 3, 5) = 74.0
        WVMS(4, 3, 6) = 66.0
        WVMS(4, 3, 7) = 66.0
        WVMS(4, 3, 8) = 66.0
        WVMS(4, 3, 9) = 59.0
        WVMS(4, 3, 10) = 59.0
        WVMS(4, 3, 11) = 59.0
        'Arbeiterzeit in min/Baum
        WVArb(4, 4, 1) = 37.0
        ' Code 4 has much lower worker times, falling from 37 to 5 and then 2.
        WVArb(4, 4, 2) = 37.0
        WVArb(4, 4, 3) = 37.0
        WVArb(4, 4, 4) = 37.0
        WVArb(4, 4, 5) = 37.0
        WVArb(4, 4, 6) = 5.0
        WVArb(4, 4, 7) = 5.0
        WVArb(4, 4, 8) = 5.0
        WVArb(4, 4, 9) = 2.0
        WVArb(4, 4, 10) = 2.0
        WVArb(4, 4, 11) = 2.0
        'Motorsägenzeit in min/Baum
        WVMS(4, 4, 1) = 42
        ' The Motorsäge bands for code 4 are 42, 24 and 3, using the same step bands as the worker
        ' row.
        WVMS(4, 4, 2) = 42
        WVMS(4, 4, 3) = 42
        WVMS(4, 4, 4) = 42
        WVMS(4, 4, 5) = 42
        WVMS(4, 4, 6) = 24
        WVMS(4, 4, 7) = 24
        WVMS(4, 4, 8) = 24
        WVMS(4, 4, 9) = 3
        WVMS(4, 4, 10) = 3
        WVMS(4, 4, 11) = 3
        '******************************************************************
        'Arbeiterzeit in min/Baum
        WVArb(5, 3, 1) = 148.0
        ' Tariff 5 keeps tariff 4's bands with higher times: 148, 132 and 116 for code 3.
        WVArb(5, 3, 2) = 148.0
        WVArb(5, 3, 3) = 148.0
        WVArb(5, 3, 4) = 148.0
        WVArb(5, 3, 5) = 148.0
        WVArb(5, 3, 6) = 132.0
        WVArb(5, 3, 7) = 132.0
        WVArb(5, 3, 8) = 132.0
        WVArb(5, 3, 9) = 116.0
        WVArb(5, 3, 10) = 116.0
        WVArb(5, 3, 11) = 116.0
        'Motorsägenzeit in min/Baum
        WVMS(5, 3, 1) = 195.0
        ' In this tariff the Motorsäge time exceeds the worker time in every band: 195, 185 and
        ' 170.
        WVMS(5, 3, 2) = 195.0
        WVMS(5, 3, 3) = 195.0
        WVMS(5, 3, 4) = 195.0
        WVMS(5, 3, 5) = 195.0
        WVMS(5, 3, 6) = 185.0
        WVMS(5, 3, 7) = 185.0
        WVMS(5, 3, 8) = 185.0
        WVMS(5, 3, 9) = 170.0
        WVMS(5, 3, 10) = 170.0
        WVMS(5, 3, 11) = 170.0
        'Arbeiterzeit in min/Baum
        WVArb(5, 4, 1) = 86.0
        ' Code 4 under tariff 5 uses the bands 86, 64 and 51.
        WVArb(5, 4, 2) = 86.0
        WVArb(5, 4, 3) = 86.0
        WVArb(5, 4, 4) = 86.0
        WVArb(5, 4, 5) = 86.0
        WVArb(5, 4, 6) = 64.0
        WVArb(5, 4, 7) = 64.0
        WVArb(5, 4, 8) = 64.0
        WVArb(5, 4, 9) = 51.0
        WVArb(5, 4, 10) = 51.0
        WVArb(5, 4, 11) = 51.0
        'Motorsägenzeit in min/Baum
        WVMS(5, 4, 1) = 118.0
        ' The Motorsäge bands for code 4 are 118, 105 and 72, the last cells this method writes.
        WVMS(5, 4, 2) = 118.0
        WVMS(5, 4, 3) = 118.0
        WVMS(5, 4, 4) = 118.0
        WVMS(5, 4, 5) = 118.0
        WVMS(5, 4, 6) = 105.0
        WVMS(5, 4, 7) = 105.0
        WVMS(5, 4, 8) = 105.0
        WVMS(5, 4, 9) = 72.0
        WVMS(5, 4, 10) = 72.0
        WVMS(5, 4, 11) = 72.0

    End Sub

End Class
