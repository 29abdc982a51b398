' Computes cable-yarding (KSV tariff) times and costs for each tree species of a work item and
' writes every resulting row to the M6ResKosten table through clsDbEPA.InsertM6ResKosten.
' BerechneSeilTarifKSV walks the species list and picks conifer or broadleaf tariff times by the
' clamped mean diameter. For each time it calls clsTarifSeil.TarifKSV on one shared
' clsResultatKostZeitDetail object, which is refilled and inserted row after row. The labour and
' material totals gathered in oKosten for a species then go to SeilKostenteilung, which splits
' them over the species' assortment pieces by volume, and to SeilMiete, which writes the machine
' rent row and its per-assortment shares. Because every row reuses the same result object, each
' step sets or clears the fields it relies on before inserting, so tags from earlier rows do not
' leak into later ones.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

Partial Public Class clsM6

    ''' <summary>
    ''' Builds all result rows for one work item. intHiebID selects the stand data for the broadleaf
    ''' model-tree and piece-count queries; oKosten brings rates and surcharges in and carries the
    ''' per-species time and cost totals. Answering No to an out-of-range diameter prompt ends the
    ''' whole calculation immediately, and rows already inserted stay in the table.
    ''' </summary>
    Public Sub BerechneSeilTarifKSV(ByVal intHiebID As Integer, _
                ByVal oKosten As clsKosten.SeilTarifKSV)
        'Baumweise Kostenkalkulation
        'FilterBegrenzung 'function 
        '-------------------------------------------'
        'X-Holz Selektion and sub BA			            '
        ' fuer Holzart: A, B nur X-Holz              '
        'EinzelStamm KSV                            '
        '-------------------------------------------'

        Dim oTarif As New clsTarifSeil
        Dim oBA As clsM6.clsStueckmasse
        ' Diameter-keyed table of per-tree tariff times; each species reads one entry by its
        ' clamped mean diameter, passed as a Short key.
        Dim oKSVTabelle As Hashtable = oTarif.GetKSVTabelle

        'HOLZERNTE Seilkran
        Dim oResultZeit As New clsKosten.clsResultatKostZeitDetail(True)

        Dim mstrKommentar As String = String.Empty
        Dim strMsg As String
        Dim strMsgBox As String
        Dim mstrMenueTitel As String = "Menü 6 Arbeitsverfahren; Seillinie KSV. "
        Dim blnHinweis As Boolean = True

        ' Passed to every TarifKSV call; when False, the per-species distribution and rent steps
        ' at the end of the loop are skipped.
        Dim mitStart As Boolean = True

        Try

            ' Group size and Rotte are fixed at 2 for this procedure, whatever the input holds.
            oKosten.Gruppengroesse = 2
            oResultZeit.Rotte = 2.0
            oResultZeit.EinsatzArtId = oKosten.Teilarbeit.EinsatzartID
            oResultZeit.Zeitgrad_pz = oKosten.Zeitgrad_pz
            oResultZeit.ZuschlagEinheit = 1
            ' A follow-up calculation with a zero time grade starts with mitStart off; the restart
            ' at the end of the method switches it back on.
            If Me.Nachkalkulation And oKosten.Zeitgrad_pz = 0 Then
                mitStart = False
            End If

            ' Percent area share as a factor, e.g. 40 % gives 0.4. A share of 0 is treated as the
            ' whole area (factor 1), so counts and volumes are not scaled to zero by a missing
            ' share.
            Dim sngFlaechenanteilFactor As Single = oKosten.Teilarbeit.Flaechenanteil_pz * 0.01
            Dim strselJENadel As String

            If sngFlaechenanteilFactor = 0 Then sngFlaechenanteilFactor = 1
            ' The area is set only when positive, scaled by the same factor, e.g. 5 ha at 40 %
            ' gives 2 ha.
            If oKosten.Teilarbeit.Flaechenanteil_ha > 0 Then oResultZeit.Flaeche_ha = oKosten.Teilarbeit.Flaechenanteil_ha * sngFlaechenanteilFactor

            Dim intMehrfachBaumartCount As Integer
            Dim oMehrfachBaumartList As ArrayList
            '-- ############################
ReStart:    'Mehrfachbaumarten Resultat löschen

            'ReInitialize arrMehrfachBaumart
            oMehrfachBaumartList = New ArrayList
            '---------------------------------------------------------------
            'Mehrfachbaumarten ermitteln

            If Me.Vorkalkulation Then
                ' Only the pre-calculation loads species records; on any other pass the list stays
                ' empty, the loop does not run and no rows are written.
                oMehrfachBaumartList = clsDbEPA.GetM6StueckmasseNotAlleBA(oKosten.Teilarbeit.ID)
            ElseIf Nachkalkulation Then
            End If

            ' Each species is processed on its own, but its rows share oResultZeit, so the
            ' descriptive fields are rewritten at the start of every pass.
            For intMehrfachBaumartCount = 0 To oMehrfachBaumartList.Count - 1
                oBA = CType(oMehrfachBaumartList(intMehrfachBaumartCount), clsM6.clsStueckmasse)

                oResultZeit.TeilarbeitID = oKosten.Teilarbeit.ID
                oResultZeit.TeilarbeitName = clsDbEPA.GetDef1TeilarbeitName(oKosten.Teilarbeit.TeilarbeitArtID)
                oResultZeit.TeilarbeitArtID = oKosten.Teilarbeit.TeilarbeitArtID
                oResultZeit.TeilarbeitDefinition = "Baum"
                oResultZeit.TarifID = oKosten.TarifID
                oResultZeit.TarifName = clsDbEPA.GetDef1TarifSeillinieName(clsGlobal.shtgSprache, oKosten.TarifID)
                oResultZeit.BaumartID = oBA.BaumartID
                oResultZeit.BaumartName = clsDbEPA.FnGetBaumartName(oResultZeit.BaumartID, clsDbEPA.strSprache)
                ' Lot and assortment fields are cleared so species-level rows do not carry an
                ' assortment left over from the previous species.
                oResultZeit.LosID = 0
                oResultZeit.HKSSorteID = 0
                oResultZeit.HKSSorteName = String.Empty
                oResultZeit.SortimentName = String.Empty

                ' Code 1 takes the conifer branch and code 2 the broadleaf branch; any other code
                ' writes no tariff rows for the species but still reaches the distribution and
                ' rent steps.
                Dim shtNbLbCode As Short = clsDbEPA.FnGetNbLbCode(oBA.BaumartID)

                If Me.Vorkalkulation Then

                    ' In pre-calculation, count, mean diameter and usable volume come straight
                    ' from the species record, unscaled by the area factor.
                    oResultZeit.Anzahl = oBA.Stueckzahl
                    oResultZeit.MittlMDu_cmoR = oBA.BHD_cmmR

                    oResultZeit.VolumenGesamt_EfmoR = oBA.VolumenVerwertet_EfmoR

                ElseIf Nachkalkulation Then
                End If

                ' The species' total volume and its mean diameter in cm.
                Dim sngVolumen_EfmoR As Single = oResultZeit.VolumenGesamt_EfmoR
                ' The mean diameter selects the tariff row; the volume is what TarifKSV receives
                ' for the first rows of each branch.
                Dim sngMittlD1_cm As Single = oResultZeit.MittlMDu_cmoR

                ' Totals restart at zero per species, so the amounts that SeilKostenteilung and
                ' SeilMiete split at the end of this pass include this species only; the tool
                ' costs below add to KostenSach.
                oKosten.ZeitGesamt = 0
                oKosten.KostenLohn = 0
                oKosten.KostenSach = 0

                ' The reference value stored on these rows is the species' diameter.
                oResultZeit.BezugWert = oBA.BHD_cmmR
                oResultZeit.FlagTaVolumen = True

                If shtNbLbCode = 1 Then                               '=Nadelholz

                    'Nadelholz
                    Dim shtFmd1 As Short = System.Convert.ToInt16(sngMittlD1_cm)
                    ' Convert.ToInt16 rounds to the nearest whole cm, with halves going to the
                    ' even value (24.5 gives 24, 25.5 gives 26). A diameter below the conifer
                    ' minimum is raised to it without any notice.
                    If shtFmd1 < oTarif.KSVNdH_MinD1 Then
                        shtFmd1 = oTarif.KSVNdH_MinD1
                    End If

                    If shtFmd1 > oTarif.KSVNdH_MaxD1 Then
                        ' The note is built, shown, stored on the work item via HinweisHinzufügen,
                        ' and the diameter capped, only while blnHinweis is True; e.g. 72 cm
                        ' against a maximum of 60 uses the 60 cm row.
                        If blnHinweis Then
                            strMsg = oResultZeit.BaumartName & " mittl. D1= " & shtFmd1.ToString() & " cm außerhalb des Tarifs. Es wird mit den Vorgabezeiten aus mittl. D1= " & oTarif.KSVNdH_MaxD1.ToString() & " cm gerechnet (eventuell über Zu-/Abschlag anpassen)." & vbCrLf
                            If Me.MitBenutzerDialog Then
                                strMsgBox = strMsg & " Weiter ? " & vbCrLf
                                ' With the user dialog enabled the user may abort: No leaves the
                                ' method at once, skipping the rest of this species and all later
                                ' ones.
                                Dim erg As DialogResult = MessageBox.Show(strMsgBox, mstrMenueTitel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If erg = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                            oKosten.Teilarbeit.HinweisHinzufügen(strMsg)
                            shtFmd1 = oTarif.KSVNdH_MaxD1
                        End If
                    End If


                    ' Surcharge B is taken for the work item's species rather than oBA, so every
                    ' species in the loop gets the same B value.
                    Dim ZuschlagB As Single = oKosten.ZuschlagB.GetZuschlagB_unentrindet(oKosten.Teilarbeit.BaumartID)
                    ' Combined surcharge factor, e.g. A = 10 % and B = 5 % give (100 + 10 + 5) /
                    ' 100 = 1.15; despite its prefix it is a Single.
                    Dim mintFaktorZuschlag As Single = (100 + oKosten.ZuschlagA_pz + ZuschlagB) / 100

                    oResultZeit.KostenartID = enuKostenart.Arbeit
                    oKosten.KostenartID = enuKostenart.Arbeit

                    Dim oTabelleZeit As New clsTarifSeil.stcTarifKSV
                    ' The Hashtable returns Object; with Option Strict Off it is converted to the
                    ' structure at run time.
                    oTabelleZeit = oKSVTabelle(shtFmd1)

                    ' Labour row from the conifer per-tree working time; TarifKSV fills time and
                    ' cost on oResultZeit, which is inserted right after.
                    oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.NdhArbZeit_MinpBaum  'Arbeitszeit

                    clsTarifSeil.TarifKSV( _
                        mitStart, _
                        mintFaktorZuschlag, _
                        sngVolumen_EfmoR, _
                        oKosten, _
                        oResultZeit)
                    clsDbEPA.InsertM6ResKosten(oResultZeit)

                    ' Only the first row of each tariff block is written with FlagTaVolumen set;
                    ' the rows that follow carry it False.
                    oResultZeit.FlagTaVolumen = False
                    ' Tool cost row: the hourly tool rate times the hours the preceding TarifKSV
                    ' call left in KostenZeit_h, e.g. 3 EUR/h × 2.5 h = 7.50 EUR. It is added to
                    ' the species' material total and written as a material row.
                    If oKosten.Werkzeug_EURh > 0 Then
                        oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                        oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                        oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                        oResultZeit.KostenartID = enuKostenart.Sach
                        oKosten.KostenartID = enuKostenart.Sach
                        clsDbEPA.InsertM6ResKosten(oResultZeit)
                    End If

                    ' The MS time row is written as material cost whether or not a tool row was
                    ' written before it.
                    oResultZeit.KostenartID = enuKostenart.Sach
                    oKosten.KostenartID = enuKostenart.Sach

                    oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.NdhMSZeit_MinpBaum     'MSZeit

                    clsTarifSeil.TarifKSV( _
                        mitStart, _
                        mintFaktorZuschlag, _
                        sngVolumen_EfmoR, _
                        oKosten, _
                        oResultZeit)
                    clsDbEPA.InsertM6ResKosten(oResultZeit)

                    mintFaktorZuschlag = 1 'Keine Zuschläge für Sortimente

                    '--------------------------------------------
                    '---- Nadelholz, NVD, Xholz
                    '--------------------------------------------

                    If Me.Vorkalkulation Then
                        ' The filter from GetSQLFilterBegrenzung stays in mstrKommentar and is
                        ' reused by SeilKostenteilung and SeilMiete at the end of this pass.
                        mstrKommentar = GetSQLFilterBegrenzung(oKosten.Teilarbeit)
                        ' Limits the X-Holz piece query to the current species by concatenating
                        ' its numeric ID into the condition.
                        strselJENadel = " M4Schnittstueck.IDBa = " & Convert.ToString(oBA.BaumartID)
                        oResultZeit.Anzahl = clsDbEPA.GetM6AnzahlSchnittstueckXHolzKurz(mstrKommentar, strselJENadel)
                        ' Count scaled by the area factor and rounded half up, e.g. 37 pieces at
                        ' 0.4 give Int(14.8 + 0.5) = 15.
                        oResultZeit.Anzahl = Int((oResultZeit.Anzahl * sngFlaechenanteilFactor) + 0.5)
                    ElseIf Nachkalkulation Then
                    End If

                    ' A count that rounds to 0 skips the X-Holz rows entirely.
                    If oResultZeit.Anzahl > 0 Then
                        oResultZeit.HKSSorteID = 4
                        oResultZeit.HKSSorteName = "NV-Derbholz"
                        oResultZeit.SortimentName = "NV-Derbholz:X-Holz"

                        ' Per-piece rows carry no volume or diameter; their time is the fixed
                        ' conifer per-tree value from clsTarifSeil, with surcharges already reset
                        ' to factor 1.
                        sngVolumen_EfmoR = 0
                        oResultZeit.MittlMDu_cmoR = 0
                        oResultZeit.TabellenZeit_MinpFmRm = oTarif.KSVzeitNadelholzGesundschnitt_MinproBaum
                        oResultZeit.TeilarbeitDefinition = "X-Holz"

                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        clsTarifSeil.TarifKSV( _
                            mitStart, _
                            mintFaktorZuschlag, _
                            sngVolumen_EfmoR, _
                            oKosten, _
                            oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)


                        oResultZeit.KostenartID = enuKostenart.Sach
                        oKosten.KostenartID = enuKostenart.Sach

                        clsTarifSeil.TarifKSV( _
                            mitStart, _
                            mintFaktorZuschlag, _
                            sngVolumen_EfmoR, _
                            oKosten, _
                            oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        ' Assortment tags are reset after the X-Holz rows so the species'
                        ' following rows are not tagged NV-Derbholz.
                        oResultZeit.LosID = 0
                        oResultZeit.HKSSorteID = 0
                        oResultZeit.HKSSorteName = String.Empty
                        oResultZeit.SortimentName = String.Empty
                    End If

                ElseIf shtNbLbCode = 2 Then
                    'Laubholz
                    Dim ZuschlagB As Single
                    ' The broadleaf branch uses the same surcharge factor as the conifer branch,
                    ' again based on the work item's species.
                    ZuschlagB = oKosten.ZuschlagB.GetZuschlagB_unentrindet(oKosten.Teilarbeit.BaumartID)
                    Dim mintFaktorZuschlag As Single = (100 + oKosten.ZuschlagA_pz + ZuschlagB) / 100

                    Dim shtFmd1 As Short
                    ' The same half-to-even rounding as in the conifer branch applies here.
                    shtFmd1 = System.Convert.ToInt16(sngMittlD1_cm)

                    ' In this branch a diameter below the minimum also raises the notice and
                    ' prompt; the notice is only shown, not stored on the work item. The clamp to
                    ' the minimum or maximum is applied whatever blnHinweis holds.
                    If shtFmd1 < oTarif.KSVLbH_MinD1 Then
                        If blnHinweis Then
                            strMsg = oResultZeit.BaumartName & " mittl. D1= " & shtFmd1.ToString() & " cm außerhalb des Tarifs. Es wird mit den Vorgabezeiten aus mittl. D1= " & oTarif.KSVLbH_MinD1.ToString() & " cm gerechnet (eventuell über Zu-/Abschlag anpassen)." & vbCrLf
                            If Me.MitBenutzerDialog Then
                                strMsgBox = strMsg & " Weiter ? " & vbCrLf
                                Dim erg As DialogResult = MessageBox.Show(strMsgBox, mstrMenueTitel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If erg = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                        End If
                        shtFmd1 = oTarif.KSVLbH_MinD1
                    End If

                    If shtFmd1 > oTarif.KSVLbH_MaxD1 Then
                        If blnHinweis Then
                            strMsg = oResultZeit.BaumartName & " mittl. D1= " & shtFmd1.ToString() & " cm außerhalb des Tarifs. Es wird mit den Vorgabezeiten aus mittl. D1= " & oTarif.KSVLbH_MaxD1.ToString() & " cm gerechnet (eventuell über Zu-/Abschlag anpassen)." & vbCrLf
                            If Me.MitBenutzerDialog Then
                                strMsgBox = strMsg & " Weiter ? " & vbCrLf
                                Dim erg As DialogResult = MessageBox.Show(strMsgBox, mstrMenueTitel, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If erg = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                        End If
                        shtFmd1 = oTarif.KSVLbH_MaxD1
                    End If

                    '----- 2014-09-11
                    If Vorkalkulation Then
                        Dim intSchnittstueckStueckAnzahl As Integer = 0
                        Dim intSchnittstueckM3OR As Single = 0.0
                        mstrKommentar = GetSQLFilterBegrenzung(oKosten.Teilarbeit)
                        ' Mode 1 returns a piece count and a volume through the last two ByRef
                        ' arguments for the Baum rows below; both are then scaled by the area
                        ' factor, the count rounded half up.
                        clsDbEPA.ReadM6ModellbaumKSV(intHiebID, oBA.BaumartID, mstrKommentar, 1, intSchnittstueckStueckAnzahl, intSchnittstueckM3OR)

                        oResultZeit.Anzahl = Int((intSchnittstueckStueckAnzahl * sngFlaechenanteilFactor) + 0.5)
                        ' The model-tree volume replaces the species volume for these tariff rows;
                        ' VolumenGesamt_EfmoR stays as it is for the distribution at the end.
                        sngVolumen_EfmoR = intSchnittstueckM3OR * sngFlaechenanteilFactor
                    ElseIf Nachkalkulation Then
                    End If
                    'end -- 2014-09-11

                    Dim oTabelleZeit As New clsTarifSeil.stcTarifKSV
                    ' One table entry, looked up after the first read, serves both the Baum and
                    ' the Sth blocks.
                    oTabelleZeit = oKSVTabelle(shtFmd1)

                    'KSVLbH_MinD1
                    '-- Baumartweise Kosten

                    If oResultZeit.Anzahl > 0 Then
                        ' Baum block: labour time, optional tool cost and MS time, in the same
                        ' order as the conifer branch.
                        oResultZeit.FlagTaVolumen = True
                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.LbhBaumArbZeit_MinpBaum   'Faktor A + B

                        clsTarifSeil.TarifKSV( _
                           mitStart, _
                           mintFaktorZuschlag, _
                           sngVolumen_EfmoR, _
                           oKosten, _
                           oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        oResultZeit.FlagTaVolumen = False
                        If oKosten.Werkzeug_EURh > 0 Then
                            oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                            oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                            oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                            oResultZeit.KostenartID = enuKostenart.Sach
                            oKosten.KostenartID = enuKostenart.Sach
                            clsDbEPA.InsertM6ResKosten(oResultZeit)
                        End If

                        oResultZeit.KostenartID = enuKostenart.Sach
                        oKosten.KostenartID = enuKostenart.Sach

                        oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.LbhBaumMSZeit_MinpBaum     'MSZeit

                        clsTarifSeil.TarifKSV( _
                           mitStart, _
                           mintFaktorZuschlag, _
                           sngVolumen_EfmoR, _
                           oKosten, _
                           oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)
                        ' The volume is cleared after the block so it does not carry into the next
                        ' one.
                        sngVolumen_EfmoR = 0
                    End If
                    '----- 2014-09-11
                    If Vorkalkulation Then
                        Dim intSchnittstueckStueckAnzahl As Integer
                        Dim intSchnittstueckM3OR As Single

                        ' Mode 2 reuses the filter set before the first read; its count and volume
                        ' drive the Sth rows.
                        clsDbEPA.ReadM6ModellbaumKSV(intHiebID, oBA.BaumartID, mstrKommentar, 2, intSchnittstueckStueckAnzahl, intSchnittstueckM3OR)

                        oResultZeit.Anzahl = Int((intSchnittstueckStueckAnzahl * sngFlaechenanteilFactor) + 0.5)
                        sngVolumen_EfmoR = intSchnittstueckM3OR * sngFlaechenanteilFactor
                    ElseIf Nachkalkulation Then
                    End If
                    'end -- 2014-09-11

                    'KSVLbH_MinD1
                    If oResultZeit.Anzahl > 0 Then
                        'Faktor A + B
                        oResultZeit.FlagTaVolumen = True
                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        ' Sth block: same sequence as the Baum block but with the tariff entry's
                        ' Sth times.
                        oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.LbhSthArbZeit_MinpBaum   'Faktor A + B

                        clsTarifSeil.TarifKSV( _
                           mitStart, _
                           mintFaktorZuschlag, _
                           sngVolumen_EfmoR, _
                           oKosten, _
                           oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        oResultZeit.FlagTaVolumen = False
                        If oKosten.Werkzeug_EURh > 0 Then
                            oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                            oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                            oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                            oResultZeit.KostenartID = enuKostenart.Sach
                            oKosten.KostenartID = enuKostenart.Sach
                            clsDbEPA.InsertM6ResKosten(oResultZeit)
                        End If

                        oResultZeit.KostenartID = enuKostenart.Sach
                        oKosten.KostenartID = enuKostenart.Sach

                        oResultZeit.TabellenZeit_MinpFmRm = oTabelleZeit.LbhSthMSZeit_MinpBaum     'MSZeit

                        clsTarifSeil.TarifKSV( _
                           mitStart, _
                           mintFaktorZuschlag, _
                           sngVolumen_EfmoR, _
                           oKosten, _
                           oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)
                        sngVolumen_EfmoR = 0
                    End If

                    '------------------------------------------------------------------------
                    'HOLZERNTE Seilkran      'Laubholzsortiment Stammholzschnitt
                    '------------------------------------------------------------------------

                    If Me.Vorkalkulation Then
                        ' Each of the three assortment blocks below gets its piece count from its
                        ' own query and runs only if that scaled count is positive.
                        oResultZeit.Anzahl = clsDbEPA.GetM6KSVAnzahlSchnittstk(intHiebID, oBA.BaumartID, mstrKommentar)
                        oResultZeit.Anzahl = Int((oResultZeit.Anzahl * sngFlaechenanteilFactor) + 0.5)
                    ElseIf Nachkalkulation Then
                    End If

                    If oResultZeit.Anzahl > 0 Then
                        sngVolumen_EfmoR = 0
                        ' Volume 0 and a fixed per-piece time from clsTarifSeil; the surcharge
                        ' factor here is the broadleaf one, not 1.
                        oResultZeit.TabellenZeit_MinpFmRm = oTarif.KSVzeitLaubolzStammholz_MinproStueck
                        oResultZeit.TeilarbeitDefinition = "Sorten STH"

                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        clsTarifSeil.TarifKSV( _
                            mitStart, _
                            mintFaktorZuschlag, _
                            sngVolumen_EfmoR, _
                            oKosten, _
                            oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        ' The assortment blocks write one labour row and at most one tool row; no
                        ' MS time row follows them.
                        If oKosten.Werkzeug_EURh > 0 Then
                            oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                            oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                            oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                            oResultZeit.KostenartID = enuKostenart.Sach
                            oKosten.KostenartID = enuKostenart.Sach
                            clsDbEPA.InsertM6ResKosten(oResultZeit)
                        End If
                    End If
                    '------------------------------------------------------------------------
                    'HOLZERNTE Seilkran      'Laubholzsortiment Stammholzschnitt
                    '------------------------------------------------------------------------

                    If Me.Vorkalkulation Then
                        ' The flag True counts the pieces written as Sorten K-abg.
                        oResultZeit.Anzahl = clsDbEPA.GetM6KSVAnzahlSchnittStkII(intHiebID, oBA.BaumartID, mstrKommentar, True)
                        oResultZeit.Anzahl = Int((oResultZeit.Anzahl * sngFlaechenanteilFactor) + 0.5)
                    ElseIf Nachkalkulation Then
                    End If

                    If oResultZeit.Anzahl > 0 Then
                        sngVolumen_EfmoR = 0
                        oResultZeit.TabellenZeit_MinpFmRm = oTarif.KSVzeitLaubolzKranlängenAbgelängt_MinproStueck
                        oResultZeit.TeilarbeitDefinition = "Sorten K-abg"

                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        clsTarifSeil.TarifKSV( _
                            mitStart, _
                            mintFaktorZuschlag, _
                            sngVolumen_EfmoR, _
                            oKosten, _
                            oResultZeit)
                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        If oKosten.Werkzeug_EURh > 0 Then
                            oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                            oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                            oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                            oResultZeit.KostenartID = enuKostenart.Sach
                            oKosten.KostenartID = enuKostenart.Sach
                            clsDbEPA.InsertM6ResKosten(oResultZeit)
                        End If
                    End If

                    If Me.Vorkalkulation Then
                        ' The flag False counts the pieces written as Sorten K-unv.
                        oResultZeit.Anzahl = clsDbEPA.GetM6KSVAnzahlSchnittStkII(intHiebID, oBA.BaumartID, mstrKommentar, False)
                        oResultZeit.Anzahl = Int((oResultZeit.Anzahl * sngFlaechenanteilFactor) + 0.5)
                    ElseIf Nachkalkulation Then
                    End If

                    If oResultZeit.Anzahl > 0 Then
                        sngVolumen_EfmoR = 0
                        oResultZeit.TabellenZeit_MinpFmRm = oTarif.KSVzeitLaubolzKranlängenUnvermessen_MinproStueck
                        oResultZeit.TeilarbeitDefinition = "Sorten K-unv"

                        oResultZeit.KostenartID = enuKostenart.Arbeit
                        oKosten.KostenartID = enuKostenart.Arbeit

                        clsTarifSeil.TarifKSV( _
                            mitStart, _
                            mintFaktorZuschlag, _
                            sngVolumen_EfmoR, _
                            oKosten, _
                            oResultZeit)

                        clsDbEPA.InsertM6ResKosten(oResultZeit)

                        If oKosten.Werkzeug_EURh > 0 Then
                            oResultZeit.KostenOrLohn_EURph = oKosten.Werkzeug_EURh
                            oResultZeit.Kosten_EUR = oKosten.Werkzeug_EURh * oResultZeit.KostenZeit_h
                            oKosten.KostenSach = oKosten.KostenSach + oResultZeit.Kosten_EUR
                            oResultZeit.KostenartID = enuKostenart.Sach
                            oKosten.KostenartID = enuKostenart.Sach
                            clsDbEPA.InsertM6ResKosten(oResultZeit)
                        End If
                    End If

                End If

                ' Distribution and rent run once per species, after all its tariff rows, using the
                ' species' total volume rather than the model-tree volumes.
                If (mitStart) Then

                    sngVolumen_EfmoR = oResultZeit.VolumenGesamt_EfmoR

                    oResultZeit.TeilarbeitDefinition = "Fällen/Aufarbeiten"
                    ' Passes the species' labour and material totals by value, so the helper
                    ' cannot change oKosten.
                    Me.SeilKostenteilung( _
                        oKosten.KostenLohn, _
                        oKosten.KostenSach, _
                        oBA.BaumartID, _
                        mstrKommentar, _
                        sngFlaechenanteilFactor, _
                        sngVolumen_EfmoR, _
                        oResultZeit)

                    ' The rent rows that follow are material cost.
                    oResultZeit.KostenartID = enuKostenart.Sach
                    oKosten.KostenartID = enuKostenart.Sach

                    ' Rent is charged on the species' accumulated total hours from
                    ' oKosten.ZeitGesamt.
                    Me.SeilMiete( _
                        oKosten.MietsatzMaschine_EURpMas, _
                        oKosten.ZeitGesamt, _
                        oKosten.KostenSach, _
                        oBA.BaumartID, _
                        mstrKommentar, _
                        sngFlaechenanteilFactor, _
                        oResultZeit)

                End If
            Next
            ' Pre-calculation ends after one pass. A follow-up calculation with a zero time grade
            ' clears the M6ResKosten work table and runs once more with mitStart on; clearing
            ' blnHinweis stops a third pass and silences the diameter notices on the second.
            If Vorkalkulation Then
            ElseIf Nachkalkulation Then
                If blnHinweis And oKosten.Zeitgrad_pz = 0 Then
                    clsDbEPA.DeleteTabelleWork("M6ResKosten")
                    blnHinweis = False
                    mitStart = True
                    GoTo ReStart
                End If
            Else
                GoTo ReStart
            End If

        Catch ex As Exception
            ' Any exception ends the calculation with a message box showing time, message, source,
            ' method and stack. Rows inserted before the failure stay in the table, and the caller
            ' receives no error.
            Dim Msg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine & _
                 "------------------------------"
            MsgBox(Msg)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes the machine rent for one species: one total row, then one row per assortment group
    ''' with its volume share of time and cost. The numeric parameters are ByVal, so only the shared
    ''' result object is changed.
    ''' </summary>
    Private Sub SeilMiete(ByVal MietsatzMaschine_EURpMas As Single, _
                                ByVal ZeitGesamt As Single, _
                                ByVal KostenSach As Single, _
                                ByVal shtBaumartID As Short, _
                                ByVal sqlFilterBegrenzung As String, _
                                ByVal FaktorFlaechenanteil As Single, _
                                ByRef result As clsKosten.clsResultatKostZeitDetail)

        'Sortimentweise Kostenkalkulation Forstseilkran für Nadelholz HKS

        'FilterBegrenzung 'function 
        Dim arrM6MieteSortenstueck As New ArrayList

        Try
            ' The total row goes first, untagged: assortment and class fields are cleared before
            ' it.
            result.SeilSorteKlasse = False
            result.LosID = 0
            result.HKSSorteID = 0
            result.HKSSorteName = String.Empty
            result.SortimentName = String.Empty
            result.HKSKlasseName = String.Empty
            result.HKSKlasseID = 0

            'Ausklammern der ArbeitszeitRaupe 'Arbeit wurde Raupenkosten verrechnet !!!!
            '------------------------------------
            '----  Kosten Arbeit FR Raupe --------
            '------------------------------------
            result.TabellenZeit_MinpFmRm = 0
            ' Rent rows carry no tariff or standard time.
            result.VorgabeZeit = 0

            '------------------------------------
            '----  Kosten Sach FR Raupe --------
            '------------------------------------

            result.TeilarbeitDefinition = "Maschine"
            result.KostenOrLohn_EURph = MietsatzMaschine_EURpMas
            result.Anzahl = 0
            ' The total row uses the species' whole volume and its total hours.
            result.TAVolumen_EfmoR = result.VolumenGesamt_EfmoR
            result.KostenZeit_h = ZeitGesamt
            ' Rounded to cents, e.g. 2.4 h × 33.33 EUR/h = 79.992, Int(7999.2 + 0.5) × 0.01 =
            ' 79.99.
            result.Kosten_EUR = Int((ZeitGesamt * MietsatzMaschine_EURpMas * 100) + 0.5) * 0.01
            ' The ByVal KostenSach now holds only this rent cost, so the shares below split the
            ' rent alone; the caller's material total is untouched.
            KostenSach = result.Kosten_EUR
            clsDbEPA.InsertM6ResKosten(result)

            ' SeilSorteKlasse marks the following rows as assortment rows until it is reset after
            ' the loop.
            result.SeilSorteKlasse = True
            If Me.Vorkalkulation Then
                ' The reader fills the list passed in; outside pre-calculation it stays empty and
                ' only the total row is written.
                clsDbEPA.ReadM6SortenstueckeSeil(shtBaumartID, sqlFilterBegrenzung, arrM6MieteSortenstueck)

            ElseIf Nachkalkulation Then
            End If

            For Each sortimentStk As clsGlobal.stcKSVSortenstueck In arrM6MieteSortenstueck
                result.LosID = sortimentStk.LosNr
                result.HKSSorteID = sortimentStk.HksSorteID
                result.HKSSorteName = sortimentStk.SortimentName
                result.HKSKlasseID = sortimentStk.HKSKLasse
                result.HKSKlasseName = clsDbEPA.GetHksKlasseName(sortimentStk.HKSKLasse)
                result.SortimentName = sortimentStk.SortimentName
                result.Anzahl = 0
                result.TAVolumen_EfmoR = sortimentStk.SumVol_EfmoR

                If Me.Vorkalkulation Then
                    ' In pre-calculation the assortment volume is scaled by the area factor, e.g.
                    ' 20 m³ at 0.4 gives 8 m³.
                    result.TAVolumen_EfmoR = sortimentStk.SumVol_EfmoR * FaktorFlaechenanteil
                End If

                ' Rows are written only with a nonzero total volume, which avoids a division by
                ' zero. Shares are rounded to 0.01, e.g. 10 h with 12 of 40 m³ gives 3.00 h, and
                ' 400 EUR gives 120.00 EUR.
                If result.VolumenGesamt_EfmoR <> 0 Then
                    result.KostenZeit_h = Int((ZeitGesamt * result.TAVolumen_EfmoR / result.VolumenGesamt_EfmoR * 100) + 0.5) * 0.01
                    result.Kosten_EUR = Int((KostenSach * result.TAVolumen_EfmoR / result.VolumenGesamt_EfmoR * 100) + 0.5) * 0.01
                    clsDbEPA.InsertM6ResKosten(result)
                End If
            Next
            ' Clears the assortment mark so the caller's next rows are species-level again.
            result.SeilSorteKlasse = False

        Catch ex As Exception
            Dim Msg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
               " Meldung: " & ex.Message & vbNewLine & _
               " Quelle:" & vbTab & ex.Source & vbNewLine & _
               " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
               " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine & _
                "------------------------------"
            MsgBox(Msg)
        Finally
        End Try
    End Sub

    Public Sub NKZeitgradKosten()

    End Sub

    ''' <summary>
    ''' Splits one species' labour and material totals across its assortment groups by volume share,
    ''' writing at most one labour and one material row per group.
    ''' </summary>
    Private Sub SeilKostenteilung(ByVal KostenLohn As Single, _
                ByVal KostenSach As Single, _
                ByVal shtBaumartID As Short, _
                ByVal sqlFilterBegrenzung As String, _
                ByVal FaktorFlaechenanteil As Single, _
                ByVal tmpVolumen As Single, _
                ByRef result As clsKosten.clsResultatKostZeitDetail)

        'Sortimentweise Kostenkalkulation Forstseilkran für Nadelholz HKS

        'FilterBegrenzung 'function 
        Dim arrM6MieteSortenstueck As New ArrayList

        Try
            '------------------------------------
            '----  Kosten Arbeit FR Raupe --------
            '------------------------------------
            result.TabellenZeit_MinpFmRm = 0
            result.VorgabeZeit = 0
            ' These rows carry cost only, so all time fields are zeroed first.
            result.KostenZeit_h = 0

            '------------------------------------
            '----  Kosten Sach FR Raupe --------
            '------------------------------------
            result.FlagTaVolumen = False
            result.SeilSorteKlasse = True

            If Me.Vorkalkulation Then
                ' Uses the filter and species the caller used for its piece counts; outside
                ' pre-calculation no groups are read and nothing is written.
                clsDbEPA.ReadM6SortenstueckeSeil(shtBaumartID, sqlFilterBegrenzung, arrM6MieteSortenstueck)

            ElseIf Nachkalkulation Then
            End If


            For Each sortimentStk As clsGlobal.stcKSVSortenstueck In arrM6MieteSortenstueck
                result.LosID = sortimentStk.LosNr
                result.HKSSorteID = sortimentStk.HksSorteID
                result.HKSSorteName = sortimentStk.SortimentName
                result.SortimentName = sortimentStk.SortimentName
                result.HKSKlasseID = sortimentStk.HKSKLasse
                result.HKSKlasseName = clsDbEPA.GetHksKlasseName(sortimentStk.HKSKLasse)
                result.TAVolumen_EfmoR = sortimentStk.SumVol_EfmoR
                ' The group's piece count goes on the row; in pre-calculation it is scaled by the
                ' area factor like the volume.
                result.Anzahl = sortimentStk.Anzahl

                If Me.Vorkalkulation Then
                    result.TAVolumen_EfmoR = sortimentStk.SumVol_EfmoR * FaktorFlaechenanteil
                    result.Anzahl = sortimentStk.Anzahl * FaktorFlaechenanteil
                End If

                ' A labour row is written only when the species has labour cost. Its cost is the
                ' unrounded volume share, e.g. 500 EUR × 15 / 60 = 125 EUR; with a zero reference
                ' volume the row is still written with 0 EUR.
                If KostenLohn > 0 Then
                    result.KostenartID = enuKostenart.Arbeit
                    If tmpVolumen <> 0 Then
                        result.Kosten_EUR = KostenLohn * result.TAVolumen_EfmoR / tmpVolumen
                    Else
                        result.Kosten_EUR = 0
                    End If
                    clsDbEPA.InsertM6ResKosten(result)
                End If


                ' The material share follows the same rule; it includes the tool costs the caller
                ' added to KostenSach.
                If KostenSach > 0 Then
                    result.KostenartID = enuKostenart.Sach
                    If tmpVolumen <> 0 Then
                        result.Kosten_EUR = KostenSach * result.TAVolumen_EfmoR / tmpVolumen
                    Else
                        result.Kosten_EUR = 0
                    End If
                    clsDbEPA.InsertM6ResKosten(result)
                End If
            Next
            ' Resets the mark and the assortment tags so the caller's next rows on the shared
            ' result object start untagged.
            result.SeilSorteKlasse = False
            result.LosID = 0
            result.HKSSorteID = 0
            result.HKSSorteName = String.Empty
            result.HKSKlasseID = 0
            result.HKSKlasseName = String.Empty
            result.SortimentName = String.Empty

        Catch ex As Exception
            ' Errors are reported the same way as in the other methods, and the rows already
            ' written stay in the table.
            Dim Msg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine & _
                "------------------------------"
            MsgBox(Msg)
        Finally
        End Try
    End Sub

End Class
