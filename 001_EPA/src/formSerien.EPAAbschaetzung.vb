' Runs the EPA estimate for the series selected in ucbSerienNr. It reads cost, price,
' EV-percentage and distance parameters from that combo's active row, then walks the hieb IDs
' returned by clsDbEPA.GetSerienHiebIdListeEPA. For each hieb it gathers per-hieb settings and
' builds one EHPotentiale row per geodata object, writing each row at once through an
' OleDbDataAdapter. Each row carries technical potential through successive reductions (stand
' area, area without Bio, care factor, EV percentages) and then derives productivities, supply
' costs, margins per price level and economic potential. After the loop, per-object sums are
' rebuilt by two aggregate queries, and the reloaded results are bound to four grids; progress is
' appended to tbStatus throughout.
Imports System.Windows.Forms
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid

Imports System.Data.OleDb
Imports EPA.clsDbEPA
Imports Infragistics.Win.UltraWinEditors


Partial Public Class formSerien
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs an active row in ucbSerienNr whose parameter cells all hold values, and relies on the
    ''' form-level DataSet ds and on clsDbEPA.DBConnection1, which it opens when closed. Output goes
    ''' to the database row by row inside the loop, so a failure partway leaves earlier rows
    ''' written. That is why both the missing-geodata path and the Catch call
    ''' DeleteTabelleEPASerienHiebe for the series.
    ''' </summary>
    Public Sub StartEPAAbschaetzung()
        Dim ArrayEPAHiebe As ArrayList
        Dim da As New OleDbDataAdapter
        Dim cb As New OleDbCommandBuilder
        Dim mydtGeodaten, dtEHPotentiale, dtEHZwischenergebnis As DataTable

        Dim Serien_ID, hiebid, ModellhiebID, Hiebskennung, BestockungsnummerNeu, DuBereich, Gestehung_TechPot_DH_NH_nachEV_ha, Gestehung_TechPot_DH_LH_nachEV_ha, Gestehung_TechPot_NDH_NH_nachEV_ha, Gestehung_TechPot_NDH_LH_nachEV_ha, EV_Distanz_DH_NH, EV_Distanz_DH_LH, EV_Distanz_NDH_NH, EV_Distanz_NDH_LH As Integer
        Dim KostenFaellVollBaum_EURpMAS, KostenHackTeilBaum_EURpMAS, KostenHackVollBaum_EURpMAS, KostenRueckSeil_EURpMAS, KostenRueckTrag_EURpMAS, KostenTransport_EURpMAS, MpsHoch_EURpEfm, MpsMittel_EURpEfm, MpsNiedrig_EURpEfm As Integer
        Dim row, rowEHPot, rowhilf As DataRow
        Dim EV_DH_LH_Prozent, EV_DH_NH_Prozent, EV_NDH_LH_Prozent, EV_NDH_NH_Prozent, NH_Bestockungsfl, AusgangsFlaeche, AusgangsFlaecheohneBio, AushiebBHD As Single
        'array wird gefüllt in Methode GetSerienHiebIdListeEPA
        'array wird über schlaufe durchlaufen
        'innerhalb schlaufe werden EV_Distanzen, Qualitäten, Modellhiebe etc. einzeln hiebweise gesammelt
        'in Funktion GetEHPotentialealle werden Berechnungen analog mit ABUG durchgeführt
        'Funktion arbeitet momentan NICHT mehr mit Datenstzutktren sondern mit datenrows und  datatables
        Dim i, j, myIDSerie, myHiebID, ModelHiebID, FaSoNr, NoHpHhsParMDH, AnzBestockNpHhsParMDH, Track, pPartieBaum, AnzBestockIdent, AnzBestock1Aushieb, LorenzDurchm4Karotten, LorenzDurchm4KarottenFehlt, Reihe, AnzPos2Auspfl, Alpha, Zopfdurchmesser_cm, Hangneigung, BHID As Integer
        Dim IDSerie, IDHieb, IDObjekt, IDTypVariante, Zopfdurchmesser_Egger_cm, STH_NH_ha, STH_LH_ha, IH_NH_ha, IH_LH_ha, EH_DH_NH_ha, EH_DH_LH_ha, RH_DH_NH_ha, RH_DH_LH_ha, EH_R_NH_ha, EH_R_LH_ha, RH_R_NH_ha, RH_R_LH_ha, STH_NH_Bestand, STH_LH_Bestand, IH_NH_Bestand, IH_LH_Bestand, EH_DH_NH_Bestand, EH_DH_LH_Bestand, RH_DH_NH_Bestand, RH_DH_LH_Bestand, EH_R_NH_Bestand, EH_R_LH_Bestand, RH_R_NH_Bestand, RH_R_LH_Bestand, TechPot_DH_NH, TechPot_DH_LH, TechPot_NDH_NH, TechPot_NDH_LH, TechPot_DH_NH_nachBio, TechPot_DH_LH_nachBio, TechPot_NDH_NH_nachBio, TechPot_NDH_LH_nachBio, TechPot_Gesamt_nachBio, TechPot_DH_NH_nachPfleg, TechPot_DH_LH_nachPfleg, TechPot_NDH_NH_nachPfleg, TechPot_NDH_LH_nachPfleg, TechPot_Gesamt_nachPfleg, TechPot_DH_NH_nachEV, TechPot_DH_LH_nachEV, TechPot_NDH_NH_nachEV, TechPot_NDH_LH_nachEV, TechPot_Gesamt_nachEV, TechPot_DH_NH_nachEV_ha, TechPot_DH_LH_nachEV_ha, TechPot_NDH_NH_nachEV_ha, TechPot_NDH_LH_nachEV_ha, TechPot_Gesamt_nachEV_ha, ProduktivitaetHackVollBaum, ProduktivitaetHackTeilBaum, ProduktivitaetRueckTrag, ProduktivitaetRueckSeil, ProduktivitaetTransport, BereitstellungRueckTrag, BereitstellungRueckSeil, BereitstellungHack, BereitstellungTransport, BereitstellungGesamt, ErfolgMpsHoch, ErfolgMpsMittel, ErfolgMpsNiedrig As Integer
        Dim mBHDBereich, WirtPot_MpsHoch, WirtPot_MpsMittel, WirtPot_MpsNiedrig, Bestockungsfl, AnfallNH, AnfallLH, Anfall, AusholzungNH, AusholzungLH, AntAushiebe, AnteilExploitierbar, EVQualitaet, EVAbstand, Stockumtriebszeit_MPS_Gesamt, Stockumtriebszeit_MPS_Dickung, Stockumtriebszeit_MPS_Läuterung, Stockumtriebszeit_MPS_Durchf, Stockumtriebszeit_MPS_Verj, Stockumtriebszeit_MPS_Nutz, WespenentachungAblMDH_cm, WespenentachungkeinFlecht_ha, AuszeigenAblMDH_cm, AnfallWoche_DH_m3, AnfallWoche_NDH_m3, AnfallWoche_DH_BAT, AnfallWoche_NDH_BAT, AnfallAnteil_STH As Single
        'aa Alpha des anteils wird referenziert in InsertEHBehandlungsTypen
        ' Delete Before Insert all ergebisse eines serienaufrufs fehlen
        Dim OldAnzBestockNpHhsParMDH As Double, intTypVariante As Integer
        Dim Zopfdurchmesser_EggerMin, Zopfdurchmesser_EggerMax As Integer
        Dim HMGH As Single
        Dim strsqlobjsum As String
        OldAnzBestockNpHhsParMDH = 0
        Hangneigung = 0
        pPartieBaum = 0
        AnzBestockIdent = 0
        AusgangsFlaeche = 0
        AusgangsFlaecheohneBio = 0
        AushiebBHD = 0
        Anfall = 0
        Zopfdurchmesser_EggerMin = 0
        Zopfdurchmesser_EggerMax = 0
        da = New OleDbDataAdapter
        cb = New OleDbCommandBuilder
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try


            ' If ActiveRow is Nothing or any of these cells cannot be converted, control jumps to
            ' the Catch before Serien_ID is set. The delete call there then receives the Integer
            ' default 0.
            Serien_ID = CType(Me.ucbSerienNr.ActiveRow.Cells("IDSerie").Value, System.Int32)

            ' The EV percentages stay Single, so fractional percentages survive. They are applied
            ' later as a factor 1 - p/100; for example, 20 gives 0.8.
            EV_DH_NH_Prozent = CType(Me.ucbSerienNr.ActiveRow.Cells("EV_DH_NH_Prozent").Value, System.Single)
            EV_DH_LH_Prozent = CType(Me.ucbSerienNr.ActiveRow.Cells("EV_DH_LH_Prozent").Value, System.Single)
            EV_NDH_NH_Prozent = CType(Me.ucbSerienNr.ActiveRow.Cells("EV_NDH_NH_Prozent").Value, System.Single)
            EV_NDH_LH_Prozent = CType(Me.ucbSerienNr.ActiveRow.Cells("EV_NDH_LH_Prozent").Value, System.Single)
            ' Only this one distance is read, and it feeds ProduktivitaetTransport for every row
            ' of every hieb regardless of the wood class.
            EV_Distanz_DH_NH = CType(Me.ucbSerienNr.ActiveRow.Cells("TransportEntfer_km").Value, System.Int32)
            ' Costs and prices are stored as Integer. CType rounds any fractional value to the
            ' nearest whole number, with halves going to even (12.5 → 12, 13.5 → 14), so all cost
            ' divisions below work on whole euros.
            KostenFaellVollBaum_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenFaellVollBaum").Value, System.Int32)
            KostenRueckTrag_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenRueckTrag_EURpMAS").Value, System.Int32)
            KostenRueckSeil_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenRueckSeil_EURpMAS").Value, System.Int32)
            KostenHackTeilBaum_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenHackTeilBaum_EURpMAS").Value, System.Int32)
            KostenHackVollBaum_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenHackVollBaum_EURpMAS").Value, System.Int32)
            KostenTransport_EURpMAS = CType(Me.ucbSerienNr.ActiveRow.Cells("KostenTransport_EURpMAS").Value, System.Int32)
            MpsHoch_EURpEfm = CType(Me.ucbSerienNr.ActiveRow.Cells("MpsHoch_EURpEfm").Value, System.Int32)
            MpsMittel_EURpEfm = CType(Me.ucbSerienNr.ActiveRow.Cells("MpsMittel_EURpEfm").Value, System.Int32)
            MpsNiedrig_EURpEfm = CType(Me.ucbSerienNr.ActiveRow.Cells("MpsNiedrig_EURpEfm").Value, System.Int32)
            'REVISION 19.04.05
            Me.tbStatus.Text = tbStatus.Text & "Berechnungsstart EPA - " & vbCrLf
            ' The calculation runs synchronously on the UI thread. DoEvents lets the status box
            ' repaint, and other queued UI input is processed at the same moment.
            Application.DoEvents()
            ' With an empty list the loop body never runs, and the code goes straight to
            ' rebuilding the summaries from whatever EHPotentiale already holds for the series.
            ArrayEPAHiebe = clsDbEPA.GetSerienHiebIdListeEPA(Serien_ID) 'array mit hiebsidbs für alle hiebe mit 
            For i = 0 To ArrayEPAHiebe.Count - 1
                ' HiebID and the hiebid written into the row later are the same variable, because
                ' Visual Basic names are not case-sensitive.
                HiebID = CInt(ArrayEPAHiebe.Item(i))
                Me.tbStatus.Text = tbStatus.Text & "Berechnung für HiebID " & HiebID & " von insgesamt " & ArrayEPAHiebe.Count & " Hieben" & vbCrLf
                Application.DoEvents()

                ' These lookups chain: the model hieb comes from the hieb, the aushieb count from
                ' series plus model, and AushiebBHD from all three. AushiebBHD later decides
                ' whether hack productivity is nonzero and feeds the logarithm in the RueckTrag
                ' productivity.
                ModellhiebID = clsDbEPA.FnGetModellhiebID(HiebID)
                AnzBestock1Aushieb = clsDbEPA.FnSumAushieb(Serien_ID, ModellhiebID) 'summe aushieb bestockungen
                AushiebBHD = clsDbEPA.FnGetmBHDBereich(Serien_ID, ModellhiebID, AnzBestock1Aushieb) 'Im modell hieb wird aushiebd e mittelB0 ein feldobjekte abgelegt

                ' rowhilf supplies the per-ha values (STH, IH, EH and RH by NH/LH) that are copied
                ' into, and scaled for, every object row of this hieb.
                rowhilf = clsDbEPA.InsertEHBehandlungsTypen(HiebID)
                Hiebskennung = clsDbEPA.FnGetHiebskennung(HiebID)
                ' intTypVariante selects the TechPot_DH formula. Zopfdurchmesser_EggerMax is
                ' stored per row and enters the RueckTrag productivity. DuBereich, together with
                ' each object's BHID and slope class, selects the care factor.
                intTypVariante = clsDbEPA.FnGetEHVariantenTyp(HiebID) 'fn
                Zopfdurchmesser_EggerMax = clsDbEPA.FnGetEHVariantenZopf(HiebID)
                DuBereich = clsDbEPA.FnGetEHDuBereichHieb(HiebID)
                ' Returns one row per geodata object. Area_ha, AreaohneBio_ha, BHTID,
                ' Hangneigungsklasse and IDObjekt are read from each row below.
                mydtGeodaten = clsEPA.GetDataGeoDaten(Serien_ID, Hiebskennung)
                ' A hieb without geodata aborts the whole run, not just this hieb. Rows written
                ' for earlier hiebs have already gone through Update, hence the delete call. Exit
                ' Sub still runs the Finally block, so the end status line appears.
                If mydtGeodaten Is Nothing Then
                    MsgBox("Keine Geodaten zu " & Serien_ID & " Hiebskennung " & Hiebskennung & vbCrLf & "Berechnung wird abgebrochen!" & vbCrLf & "Alle Berechnungsdaten werden gelöscht!")
                    DeleteTabelleEPASerienHiebe(Serien_ID)
                    Exit Sub
                End If
                ' An adapter that finds its connection already open leaves it open, so the Fill
                ' and Update calls below do not reopen and close it for each row.
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                ' Clear empties only the in-memory table before the refill; rows already stored in
                ' the database are untouched.
                If ds.Tables.Contains("EHPotentiale") Then ds.Tables("EHPotentiale").Clear()
                Lib_global.strsql = "SELECT IDSerie, IDHieb, IDObjekt, IDTypVariante, Zopfdurchmesser_cm, STH_NH_ha, STH_LH_ha, IH_NH_ha, IH_LH_ha, EH_DH_NH_ha, EH_DH_LH_ha, RH_DH_NH_ha, RH_DH_LH_ha, EH_R_NH_ha, EH_R_LH_ha, RH_R_NH_ha, RH_R_LH_ha, STH_NH_Bestand, STH_LH_Bestand, IH_NH_Bestand, IH_LH_Bestand, EH_DH_NH_Bestand, EH_DH_LH_Bestand, RH_DH_NH_Bestand, RH_DH_LH_Bestand, EH_R_NH_Bestand, EH_R_LH_Bestand, RH_R_NH_Bestand, RH_R_LH_Bestand, TechPot_DH_NH, TechPot_DH_LH, TechPot_NDH_NH, TechPot_NDH_LH, TechPot_DH_NH_nachBio, TechPot_DH_LH_nachBio, TechPot_NDH_NH_nachBio, TechPot_NDH_LH_nachBio, TechPot_Gesamt_nachBio, TechPot_DH_NH_nachPfleg, TechPot_DH_LH_nachPfleg, TechPot_NDH_NH_nachPfleg, TechPot_NDH_LH_nachPfleg, TechPot_Gesamt_nachPfleg, TechPot_DH_NH_nachEV, TechPot_DH_LH_nachEV, TechPot_NDH_NH_nachEV, TechPot_NDH_LH_nachEV, TechPot_Gesamt_nachEV, TechPot_DH_NH_nachEV_ha, TechPot_DH_LH_nachEV_ha, TechPot_NDH_NH_nachEV_ha, TechPot_NDH_LH_nachEV_ha, TechPot_Gesamt_nachEV_ha, ProduktivitaetHackVollBaum, ProduktivitaetHackTeilBaum, ProduktivitaetRueckTrag, ProduktivitaetRueckSeil, ProduktivitaetTransport, BereitstellungRueckTrag, BereitstellungRueckSeil, BereitstellungHack, BereitstellungTransport, BereitstellungGesamt, ErfolgMpsHoch, ErfolgMpsMittel, ErfolgMpsNiedrig, mBHDBereich, WirtPot_MpsHoch, WirtPot_MpsMittel, WirtPot_MpsNiedrig FROM EHPotentiale "
                ' A new adapter and command builder are made for each hieb. AddWithKey brings the
                ' primary key into the schema, which the command builder needs to derive the
                ' insert command that Update uses.
                da = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
                da.MissingSchemaAction = MissingSchemaAction.AddWithKey
                cb = New OleDbCommandBuilder(da)
                da.Fill(ds, "EHPotentiale")
                ' One EHPotentiale row is produced for each geodata object of the hieb.
                For Each rowEHPot In mydtGeodaten.Rows
                    ' Area_ha is the full area used to turn per-ha values into stand totals, and
                    ' AreaohneBio_ha is the reduced area used in the Bio step. A DBNull in any of
                    ' these four columns makes the conversion throw into the Catch.
                    AusgangsFlaeche = CType(rowEHPot.Item("Area_ha"), System.Single)
                    AusgangsFlaecheohneBio = CType(rowEHPot.Item("AreaohneBio_ha"), System.Single)
                    BHID = CType(rowEHPot.Item("BHTID"), System.Int32)
                    Hangneigung = CType(rowEHPot.Item("Hangneigungsklasse"), System.Int32)

                    ' NewRow takes its columns from the schema loaded by Fill, so every column
                    ' named below must be in the SELECT.
                    row = ds.Tables("EHPotentiale").NewRow()
                    row("IDSerie") = Serien_ID
                    row("IDHieb") = hiebid
                    row("IDObjekt") = rowEHPot.Item("IDObjekt")
                    ' Every object of the same hieb gets the same Zopf diameter, mBHD value and
                    ' variant type.
                    row("Zopfdurchmesser_cm") = Zopfdurchmesser_EggerMax
                    row("mBHDBereich") = AushiebBHD
                    row("IDTypVariante") = intTypVariante

                    '//////////////Variablen zum Relativieren und Holen der korrekten Daten aus Ergebnissen////////////////////
                    row("STH_NH_ha") = rowhilf("STH_NH_ha")
                    row("STH_LH_ha") = rowhilf("STH_LH_ha")
                    row("IH_NH_ha") = rowhilf("IH_NH_ha")
                    row("IH_LH_ha") = rowhilf("IH_LH_ha")
                    row("EH_DH_NH_ha") = rowhilf("EH_DH_NH_ha")
                    row("EH_DH_LH_ha") = rowhilf("EH_DH_LH_ha")
                    row("RH_DH_NH_ha") = rowhilf("RH_DH_NH_ha")
                    row("RH_DH_LH_ha") = rowhilf("RH_DH_LH_ha")
                    row("EH_R_NH_ha") = rowhilf("EH_R_NH_ha")
                    row("EH_R_LH_ha") = rowhilf("EH_R_LH_ha")
                    row("RH_R_NH_ha") = rowhilf("RH_R_NH_ha")
                    row("RH_R_LH_ha") = rowhilf("RH_R_LH_ha")
                    'Formeln

                    row("STH_NH_Bestand") = rowhilf("STH_NH_ha") * AusgangsFlaeche
                    ' Each Bestand column is its per-ha value times Area_ha, for example 10 per ha
                    ' on 2.5 ha gives 25. This holds for all twelve STH, IH, EH and RH columns.
                    row("STH_LH_Bestand") = rowhilf("STH_LH_ha") * AusgangsFlaeche
                    row("IH_NH_Bestand") = rowhilf("IH_NH_ha") * AusgangsFlaeche
                    row("IH_LH_Bestand") = rowhilf("IH_LH_ha") * AusgangsFlaeche
                    row("EH_DH_NH_Bestand") = rowhilf("EH_DH_NH_ha") * AusgangsFlaeche
                    row("EH_DH_LH_Bestand") = rowhilf("EH_DH_LH_ha") * AusgangsFlaeche
                    row("RH_DH_NH_Bestand") = rowhilf("RH_DH_NH_ha") * AusgangsFlaeche
                    row("RH_DH_LH_Bestand") = rowhilf("RH_DH_LH_ha") * AusgangsFlaeche
                    row("EH_R_NH_Bestand") = rowhilf("EH_R_NH_ha") * AusgangsFlaeche
                    row("EH_R_LH_Bestand") = rowhilf("EH_R_LH_ha") * AusgangsFlaeche
                    row("RH_R_NH_Bestand") = rowhilf("RH_R_NH_ha") * AusgangsFlaeche
                    row("RH_R_LH_Bestand") = rowhilf("RH_R_LH_ha") * AusgangsFlaeche

                    'Variablen zum Anzeigen
                    ' 12.3.2006 TechPot einfügen nur nutzung asu DH (Dyn) bei 1ab bei allen muss infos aeut STH auch dabei sein
                    If intTypVariante = 1 Then ' dyn only
                        ' For variant type 1, the DH needle potential is EH plus RH Bestand only;
                        ' for example, 25 + 10 = 35.
                        row("TechPot_DH_NH") = row("EH_DH_NH_Bestand") + row("RH_DH_NH_Bestand")
                    Else '//// alle hiebe mit STH
                        row("TechPot_DH_NH") = row("EH_DH_NH_Bestand") + row("IH_NH_ha")
                        ' For every other variant, the IH Bestand is added as well; for example,
                        ' 25 + 10 + 5 = 40.
                        row("TechPot_DH_NH") = row("EH_DH_NH_Bestand") + row("RH_DH_NH_Bestand") + row("IH_NH_Bestand")
                    End If
                    If intTypVariante = 1 Then 'dyn only
                        ' The same split by variant type applies to broadleaf: EH plus RH for type
                        ' 1, and EH plus RH plus IH otherwise.
                        row("TechPot_DH_LH") = row("EH_DH_LH_Bestand") + row("RH_DH_LH_Bestand")
                    Else 'alle hiebe mit sth
                        row("TechPot_DH_LH") = row("EH_DH_LH_Bestand") + row("IH_LH_ha")
                        row("TechPot_DH_LH") = row("EH_DH_LH_Bestand") + row("RH_DH_LH_Bestand") + row("IH_LH_Bestand")
                    End If

                    ' The NDH potentials come from the EH_R and RH_R Bestand columns alone,
                    ' whatever the variant type.
                    row("TechPot_NDH_NH") = row("EH_R_NH_Bestand") + row("RH_R_NH_Bestand")
                    row("TechPot_NDH_LH") = row("EH_R_LH_Bestand") + row("RH_R_LH_Bestand")
                    '//////////////////////////////////


                    '//////////////Nach Bio///////////////////////////////////////////////////////////////////////////////////
                    'Formeln
                    If AusgangsFlaeche <= 0 Then
                        ' With zero or negative area, all four values are set to zero instead of
                        ' dividing by the area.
                        row("TechPot_DH_NH_nachBio") = 0
                        row("TechPot_DH_LH_nachBio") = 0
                        row("TechPot_NDH_NH_nachBio") = 0
                        row("TechPot_NDH_LH_nachBio") = 0
                    Else
                        ' Dividing by the full area and multiplying by the area without Bio scales
                        ' the potential by their ratio; for example, 40 / 2.5 × 2 = 32.
                        row("TechPot_DH_NH_nachBio") = (row("TechPot_DH_NH") / AusgangsFlaeche) * AusgangsFlaecheohneBio
                        row("TechPot_DH_LH_nachBio") = (row("TechPot_DH_LH") / AusgangsFlaeche) * AusgangsFlaecheohneBio
                        row("TechPot_NDH_NH_nachBio") = (row("TechPot_NDH_NH") / AusgangsFlaeche) * AusgangsFlaecheohneBio
                        row("TechPot_NDH_LH_nachBio") = (row("TechPot_NDH_LH") / AusgangsFlaeche) * AusgangsFlaecheohneBio
                    End If

                    'Variablen zum Anzeigen
                    row("TechPot_Gesamt_nachBio") = row("TechPot_DH_NH_nachBio") + row("TechPot_DH_LH_nachBio") + row("TechPot_NDH_NH_nachBio") + row("TechPot_NDH_LH_nachBio")
                    '//////////////////////////////////
                    '//////////////Nach Pflege////////////////////////////////////////////////////////////////////////////////
                    'Formeln

                    '' pflegecode 70% NH-DH im Dialog eingegeben ab 8.3.2006

                    '6=jung nutzung Fi, 8== schlecht nugnszustand Fi
                    'PflegeCode
                    'NH 1 einschichtig
                    'NH 2 zweischichtig / Buchenvoranbau
                    'NH 4 zweischicht / schlechter NUZSTAND Fi
                    '// alle nh-dh kleiner 1 addieren zu den zustand der flaeche??
                    '// siehe KBT-EPA Hierarchisches Konzept.doc
                    '// vor anwendung konzenpt nutzung 1=70: 2=30%

                    If (BHID = 1 Or BHID = 4 Or BHID = 5) And DuBereich = 3 Then
                        ' The care factor applies only to BHID 1, 4 or 5 combined with DuBereich
                        ' 3. Slope class 1 keeps 70 % and any other class keeps 30 %, so 32
                        ' becomes 22.4 or 9.6.
                        If Hangneigung = 1 Then ' leicht/mittel
                            row("TechPot_DH_NH_nachPfleg") = row("TechPot_DH_NH_nachBio") * 0.7 ' *0.7
                            row("TechPot_DH_LH_nachPfleg") = row("TechPot_DH_LH_nachBio") * 0.7 ' *0.7
                            row("TechPot_NDH_NH_nachPfleg") = row("TechPot_NDH_NH_nachBio") * 0.7 ' *0.7
                            row("TechPot_NDH_LH_nachPfleg") = row("TechPot_NDH_LH_nachBio") * 0.7 '*0.7
                        Else 'steil
                            row("TechPot_DH_NH_nachPfleg") = row("TechPot_DH_NH_nachBio") * 0.3 '*0.3
                            row("TechPot_DH_LH_nachPfleg") = row("TechPot_DH_LH_nachBio") * 0.3 '*0.3
                            row("TechPot_NDH_NH_nachPfleg") = row("TechPot_NDH_NH_nachBio") * 0.3 '*0.3
                            row("TechPot_NDH_LH_nachPfleg") = row("TechPot_NDH_LH_nachBio") * 0.3 '*0.3
                        End If
                    Else
                        ' All other combinations pass the Bio-stage values through unchanged.
                        row("TechPot_DH_NH_nachPfleg") = row("TechPot_DH_NH_nachBio") * 1
                        row("TechPot_DH_LH_nachPfleg") = row("TechPot_DH_LH_nachBio") * 1
                        row("TechPot_NDH_NH_nachPfleg") = row("TechPot_NDH_NH_nachBio") * 1
                        row("TechPot_NDH_LH_nachPfleg") = row("TechPot_NDH_LH_nachBio") * 1
                    End If
                    'Variablen zum Anzeigen
                    row("TechPot_Gesamt_nachPfleg") = row("TechPot_DH_NH_nachPfleg") + row("TechPot_DH_LH_nachPfleg") + row("TechPot_NDH_NH_nachPfleg") + row("TechPot_NDH_LH_nachPfleg")
                    '//////////////////////////////////
                    '//////////////Nach EV////////////////////////////////////////////////////////////////////////////////////
                    'Formeln
                    row("TechPot_DH_NH_nachEV") = row("TechPot_DH_NH_nachPfleg") * (1 - EV_DH_NH_Prozent / 100)
                    ' Each class is reduced by its own EV percentage; for example, 22.4 with 20 %
                    ' gives 22.4 × 0.8 = 17.92. A percentage above 100 would make the value
                    ' negative.
                    row("TechPot_DH_LH_nachEV") = row("TechPot_DH_LH_nachPfleg") * (1 - EV_DH_LH_Prozent / 100)
                    row("TechPot_NDH_NH_nachEV") = row("TechPot_NDH_NH_nachPfleg") * (1 - EV_NDH_NH_Prozent / 100)
                    row("TechPot_NDH_LH_nachEV") = row("TechPot_NDH_LH_nachPfleg") * (1 - EV_NDH_LH_Prozent / 100)
                    'Variablen zum Anzeigen
                    row("TechPot_Gesamt_nachEV") = row("TechPot_DH_NH_nachEV") + row("TechPot_DH_LH_nachEV") + row("TechPot_NDH_NH_nachEV") + row("TechPot_NDH_LH_nachEV")
                    '//////////////////////////////////
                    '////////////// in ha ////////////////////////////////////////////////////////////////////////////////////
                    'Formeln
                    If AusgangsFlaecheohneBio <= 0 Then
                        ' With no area left after Bio, all per-ha values, the total included, are
                        ' set to zero instead of dividing.
                        row("TechPot_DH_NH_nachEV_ha") = 0
                        row("TechPot_DH_LH_nachEV_ha") = 0
                        row("TechPot_NDH_NH_nachEV_ha") = 0
                        row("TechPot_NDH_LH_nachEV_ha") = 0
                        row("TechPot_Gesamt_nachEV_ha") = 0
                    Else
                        ' The per-ha values are taken relative to the area without Bio, not the
                        ' full area; for example, 17.92 / 2 = 8.96.
                        row("TechPot_DH_NH_nachEV_ha") = row("TechPot_DH_NH_nachEV") / AusgangsFlaecheohneBio
                        row("TechPot_DH_LH_nachEV_ha") = row("TechPot_DH_LH_nachEV") / AusgangsFlaecheohneBio
                        row("TechPot_NDH_NH_nachEV_ha") = row("TechPot_NDH_NH_nachEV") / AusgangsFlaecheohneBio
                        row("TechPot_NDH_LH_nachEV_ha") = row("TechPot_NDH_LH_nachEV") / AusgangsFlaecheohneBio
                        row("TechPot_Gesamt_nachEV_ha") = row("TechPot_Gesamt_nachEV") / AusgangsFlaecheohneBio
                    End If

                    '//////////////////////////////////
                    '//////////////Produktivitäten////////////////////////////////////////////////////////////////////////////
                    'Formeln

                    row("ProduktivitaetHackVollBaum") = 0
                    ' RueckSeil productivity is fixed at 0 here, so the ≤ 0 guard below always
                    ' sets BereitstellungRueckSeil to 0 in this method.
                    row("ProduktivitaetRueckSeil") = 0
                    If AushiebBHD > 0 Then 'nur dann ist Aushiebsbhd gleich NoHpHhsParMDH = Anzahl bestockungen 1 aushieb
                        ' Hack productivity is a constant 17.44 whenever AushiebBHD is positive.
                        ' Otherwise it is 0, which leads to BereitstellungHack = 0.
                        row("ProduktivitaetHackTeilBaum") = 17.44
                    Else
                        row("ProduktivitaetHackTeilBaum") = 0
                    End If


                    ' The AushiebBHD > 0 condition keeps Math.Log defined, since the log of 0 is
                    ' negative infinity and of a negative number is NaN. Visual Basic's And
                    ' evaluates both sides here.
                    If row("TechPot_Gesamt_nachEV") > 0 And AushiebBHD > 0 Then '12.5.2006 TechPot Muss grösser null sein ansonsten fehler weil Produkivität zu negtiven loagrime führt
                        ' This is a natural logarithm. For example, AushiebBHD 20, per-ha sum 100
                        ' and Zopf 10 give 6.171 × 2.996 + 2.1 + 2.68 − 15.586 ≈ 7.68.
                        row("ProduktivitaetRueckTrag") = 6.171 * Math.Log(AushiebBHD) + 0.021 * (row("TechPot_DH_NH_nachEV_ha") + row("TechPot_DH_LH_nachEV_ha") + row("TechPot_NDH_NH_nachEV_ha") + row("TechPot_NDH_LH_nachEV_ha")) + 0.268 * Zopfdurchmesser_EggerMax - 15.586
                    Else
                        ' A zero productivity here also makes BereitstellungRueckTrag zero below.
                        row("ProduktivitaetRueckTrag") = 0
                    End If
                    ' The quadratic in distance d never reaches zero: its lowest value is about
                    ' 4.37, near d ≈ 54. For example, d = 20 gives 1.64 − 8.81 + 16.2 = 9.03.
                    row("ProduktivitaetTransport") = 0.0041 * EV_Distanz_DH_NH * EV_Distanz_DH_NH - 0.4405 * EV_Distanz_DH_NH + 16.2

                    '///////////////////////////////////
                    '//////////////Bereitstellung///////////////////////////////////////////////////////////////////////////
                    'Formeln
                    'wird nur berechnet wenn gesamt > 0 ist ansonsten kein rechenpotetnial und kein wrikpotential
                    If row("TechPot_Gesamt_nachEV") > 0 Then
                        ' The formula can still come out negative. For example, AushiebBHD 5,
                        ' per-ha sum 10 and Zopf 0 give about 9.93 + 0.21 − 15.586 ≈ −5.4, and
                        ' such a value yields a cost of 0 rather than a negative cost.
                        If row("ProduktivitaetRueckTrag") <= 0 Then
                            row("BereitstellungRueckTrag") = 0
                        Else
                            ' The cost per unit is the machine cost divided by productivity; for
                            ' example, 100 / 7.68 ≈ 13.02.
                            row("BereitstellungRueckTrag") = KostenRueckTrag_EURpMAS / row("ProduktivitaetRueckTrag")
                        End If

                        If row("ProduktivitaetRueckSeil") <= 0 Then
                            row("BereitstellungRueckSeil") = 0
                        Else
                            row("BereitstellungRueckSeil") = KostenRueckSeil_EURpMAS / row("ProduktivitaetRueckSeil")
                        End If

                        If row("ProduktivitaetHackTeilBaum") <= 0 Then
                            row("BereitstellungHack") = 0
                        Else
                            ' For example, a hack cost of 174 gives 174 / 17.44 ≈ 9.98.
                            row("BereitstellungHack") = KostenHackTeilBaum_EURpMAS / row("ProduktivitaetHackTeilBaum")
                        End If

                        If row("ProduktivitaetTransport") <= 0 Then
                            row("BereitstellungTransport") = 0
                        Else
                            ' For example, a transport cost of 90 at productivity 9.03 gives about
                            ' 9.97.
                            row("BereitstellungTransport") = KostenTransport_EURpMAS / row("ProduktivitaetTransport")
                        End If

                        ' Since RueckSeil is always 0 here, the total is RueckTrag plus Hack plus
                        ' Transport, e.g. 13.02 + 9.98 + 9.97 ≈ 33.
                        row("BereitstellungGesamt") = row("BereitstellungRueckTrag") + row("BereitstellungRueckSeil") + row("BereitstellungHack") + row("BereitstellungTransport")
                        ' Each margin is its price level minus the total cost; for example, 60 −
                        ' 33 = 27. A margin goes negative when the costs exceed the price.
                        row("ErfolgMpsHoch") = MpsHoch_EURpEfm - row("BereitstellungGesamt")
                        row("ErfolgMpsMittel") = MpsMittel_EURpEfm - row("BereitstellungGesamt")
                        row("ErfolgMpsNiedrig") = MpsNiedrig_EURpEfm - row("BereitstellungGesamt")
                    Else
                        ' Without technical potential, every cost and margin is zero, so all three
                        ' economic potentials below also come out zero.
                        row("BereitstellungRueckTrag") = 0
                        row("BereitstellungRueckSeil") = 0
                        row("BereitstellungHack") = 0
                        row("BereitstellungTransport") = 0
                        row("BereitstellungGesamt") = 0
                        row("ErfolgMpsHoch") = 0
                        row("ErfolgMpsMittel") = 0
                        row("ErfolgMpsNiedrig") = 0
                    End If


                    '//////////////////////////////////
                    '//////////////Wirtschaftliches Potential///////////////////////////////////////////////////////////////
                    'Formeln

                    row("WirtPot_MpsHoch") = IIf(row("ErfolgMpsHoch") > 0, row("TechPot_Gesamt_nachEV"), 0)
                    ' The economic potential is all or nothing: the full TechPot_Gesamt_nachEV
                    ' counts when the margin is strictly positive, and 0 otherwise. For example, a
                    ' margin of 27 counts 17.92 in full, while a margin of 0 counts nothing.
                    row("WirtPot_MpsMittel") = IIf(row("ErfolgMpsMittel") > 0, row("TechPot_Gesamt_nachEV"), 0)
                    row("WirtPot_MpsNiedrig") = IIf(row("ErfolgMpsNiedrig") > 0, row("TechPot_Gesamt_nachEV"), 0)

                    '//////////////////////////////////

                    ds.Tables("EHPotentiale").Rows.Add(row)
                    ' Updating after each Add inserts just this row. Rows sent earlier are marked
                    ' unchanged after their update and are not sent again.
                    da.Update(ds, "EHPotentiale")
                Next

            Next i

            ' The summaries are built only after all hiebs are written, since the queries below
            ' aggregate the whole series' EHPotentiale rows. DeleteEHResObjektSummen runs before
            ' both inserts.
            DeleteEHResObjektSummen(Serien_ID)

            ' NICHT verändern und log weg lassen für EPA-resultate
            ' 6.171 * Log mBHD + 0.021 * GesTechPot_nachEV_m2 + 0.268 * Zopfdurchmesser_EggerMin - 15.586
            strsqlobjsum = "SELECT EHDefTypVariante.IDTypVariante, EHGeodaten.IDSerie, EHPotentiale.IDObjekt, Sum(EHPotentiale.TechPot_DH_NH_nachEV_ha) AS SummevonTechPot_DH_NH_nachEV_ha, Sum(EHPotentiale.TechPot_DH_LH_nachEV_ha) AS SummevonTechPot_DH_LH_nachEV_ha, Sum(EHPotentiale.TechPot_NDH_NH_nachEV_ha) AS SummevonTechPot_NDH_NH_nachEV_ha, Sum(EHPotentiale.TechPot_NDH_LH_nachEV_ha) AS SummevonTechPot_NDH_LH_nachEV_ha, FIRST(EHPotentiale.BereitstellungRueckSeil) AS FIRSTvonBereitstellungRueckSeil, FIRST(EHPotentiale.BereitstellungHack) AS FIRSTvonBereitstellungHack, FIRST(EHPotentiale.BereitstellungTransport) AS FIRSTvonBereitstellungTransport, Sum(EHPotentiale.TechPot_Gesamt_nachEV) AS SummevonTechPot_Gesamt_nachEV, EHDefHiebskennung.IDHiebskennung, EHDefBehandlungseinheiten.BHEBezeichnung, Min(EHPotentiale.Zopfdurchmesser_cm) AS MinvonZopfdurchmesser_cm, Avg(EHPotentiale.mBHDBereich) AS MittelwertvonmBHDBereich, 6.171*Log([MittelwertvonmBHDBereich]) + 0.021*([SummevonTechPot_DH_NH_nachEV_ha] + [SummevonTechPot_DH_LH_nachEV_ha] + [SummevonTechPot_NDH_NH_nachEV_ha] + [SummevonTechPot_NDH_LH_nachEV_ha]) + 0.268 * [MinvonZopfdurchmesser_cm] - 15.586 AS ProduktivitaetRueckTrag FROM (EHDefTypVariante INNER JOIN EHDefVariante  ON EHDefTypVariante.IDTypVariante = EHDefVariante.TypVarianteID)  INNER JOIN (EHDefForstamt98 INNER JOIN (EHDefBehandlungseinheiten INNER JOIN  (((((EHGeodaten INNER JOIN EHPotentiale ON EHGeodaten.IDObjekt = EHPotentiale.IDObjekt)  INNER JOIN EHDefHiebskennung ON EHGeodaten.HiebskennungID = EHDefHiebskennung.IDHiebskennung)  INNER JOIN EHDefBehandlungstyp ON EHGeodaten.BHTID = EHDefBehandlungstyp.IDBHT)  INNER JOIN M0SerienZuordnung ON (EHPotentiale.IDHieb = M0SerienZuordnung.HiebIDNeuPartner)  AND (EHGeodaten.IDSerie = M0SerienZuordnung.IDSerie))  INNER JOIN M1HiebID ON M0SerienZuordnung.HiebIDNeuPartner = M1HiebID.IDHieb)  ON EHDefBehandlungseinheiten.IDBHE = EHGeodaten.BHEID) ON EHDefForstamt98.IDFoA98 = EHGeodaten.FoA98ID)  ON EHDefVariante.IDEHVariante = M1HiebID.Variante GROUP BY EHDefTypVariante.IDTypVariante,  EHGeodaten.IDSerie,  EHPotentiale.IDObjekt,  EHDefHiebskennung.IDHiebskennung,  EHDefBehandlungseinheiten.BHEBezeichnung HAVING (((EHGeodaten.IDSerie)= ? ));"
            ' This query groups by variant type, series, object, hieb code and BHE name, and links
            ' hiebs through M0SerienZuordnung.HiebIDNeuPartner. The single ? is the series filter
            ' in HAVING. It recomputes RueckTrag productivity from the average mBHD, the summed
            ' per-ha potentials and the minimum Zopf.
            InsertEHResObjektsumme(Serien_ID, strsqlobjsum, KostenRueckTrag_EURpMAS, MpsHoch_EURpEfm, MpsMittel_EURpEfm, MpsNiedrig_EURpEfm)

            ' This second query repeats the first but links through M0SerienZuordnung.HiebIDNeu.
            ' It also returns LOGBHD, which is the plain average of mBHDBereich.
            strsqlobjsum = "SELECT EHDefTypVariante.IDTypVariante, EHGeodaten.IDSerie, EHPotentiale.IDObjekt, Sum(EHPotentiale.TechPot_DH_NH_nachEV_ha) AS SummevonTechPot_DH_NH_nachEV_ha, Sum(EHPotentiale.TechPot_DH_LH_nachEV_ha) AS SummevonTechPot_DH_LH_nachEV_ha, Sum(EHPotentiale.TechPot_NDH_NH_nachEV_ha) AS SummevonTechPot_NDH_NH_nachEV_ha, Sum(EHPotentiale.TechPot_NDH_LH_nachEV_ha) AS SummevonTechPot_NDH_LH_nachEV_ha, FIRST(EHPotentiale.BereitstellungRueckSeil) AS FIRSTvonBereitstellungRueckSeil, FIRST(EHPotentiale.BereitstellungHack) AS FIRSTvonBereitstellungHack, FIRST(EHPotentiale.BereitstellungTransport) AS FIRSTvonBereitstellungTransport, Sum(EHPotentiale.TechPot_Gesamt_nachEV) AS SummevonTechPot_Gesamt_nachEV, EHDefHiebskennung.IDHiebskennung, EHDefBehandlungseinheiten.BHEBezeichnung, Min(EHPotentiale.Zopfdurchmesser_cm) AS MinvonZopfdurchmesser_cm, Avg(EHPotentiale.mBHDBereich) AS MittelwertvonmBHDBereich, Avg(([mBHDBereich])) AS LOGBHD, 6.171*Log([MittelwertvonmBHDBereich])+0.021*([SummevonTechPot_DH_NH_nachEV_ha]+[SummevonTechPot_DH_LH_nachEV_ha]+[SummevonTechPot_NDH_NH_nachEV_ha]+[SummevonTechPot_NDH_LH_nachEV_ha])+0.268*[MinvonZopfdurchmesser_cm]-15.586 AS ProduktivitaetRueckTrag FROM (EHDefTypVariante INNER JOIN EHDefVariante ON EHDefTypVariante.IDTypVariante = EHDefVariante.TypVarianteID)  INNER JOIN (EHDefForstamt98 INNER JOIN (EHDefBehandlungseinheiten  INNER JOIN (((((EHGeodaten INNER JOIN EHPotentiale ON EHGeodaten.IDObjekt = EHPotentiale.IDObjekt)  INNER JOIN EHDefHiebskennung ON EHGeodaten.HiebskennungID = EHDefHiebskennung.IDHiebskennung)  INNER JOIN EHDefBehandlungstyp ON EHGeodaten.BHTID = EHDefBehandlungstyp.IDBHT)  INNER JOIN M0SerienZuordnung ON (EHGeodaten.IDSerie = M0SerienZuordnung.IDSerie)  AND (EHPotentiale.IDHieb = M0SerienZuordnung.HiebIDNeu))  INNER JOIN M1HiebID ON M0SerienZuordnung.HiebIDNeu = M1HiebID.IDHieb)  ON EHDefBehandlungseinheiten.IDBHE = EHGeodaten.BHEID) ON EHDefForstamt98.IDFoA98 = EHGeodaten.FoA98ID)  ON EHDefVariante.IDEHVariante = M1HiebID.Variante GROUP BY EHDefTypVariante.IDTypVariante, EHGeodaten.IDSerie, EHPotentiale.IDObjekt,  EHDefHiebskennung.IDHiebskennung, EHDefBehandlungseinheiten.BHEBezeichnung HAVING (((EHGeodaten.IDSerie)= ? ));"
            InsertEHResObjektsumme(Serien_ID, strsqlobjsum, KostenRueckTrag_EURpMAS, MpsHoch_EURpEfm, MpsMittel_EURpEfm, MpsNiedrig_EURpEfm)

            ' If dtEHPotentiale is Nothing, the method leaves before any grid is rebound, so the
            ' grids keep their previous data; the Finally block still writes the end line.
            dtEHPotentiale = clsEPA.GetEHPotentialealleNEU(Serien_ID)
            dtEHZwischenergebnis = clsEPA.GetDataErgebnisSummen(Serien_ID)
            If dtEHPotentiale Is Nothing Then Exit Sub

            ' All four grids share one DataTable instance, so they show the same rows and a change
            ' made through one grid is visible in the others.
            Me.ugrEHPoteniale.DataSource = dtEHPotentiale
            Me.ugrEHWirtschaft.DataSource = dtEHPotentiale
            Me.ugrEHTechnisch.DataSource = dtEHPotentiale
            Me.ugrEHTheorie.DataSource = dtEHPotentiale

            Me.ZeigeErgebnisSummen(dtEHZwischenergebnis)
        Catch ex As Exception
            ' The full exception text is shown, and the series cleanup is called as on the
            ' missing-geodata path, because rows already saved by Update stay in the database.
            MsgBox(ex.ToString)
            DeleteTabelleEPASerienHiebe(Serien_ID)
        Finally
            ' Finally runs on every exit, including both Exit Sub paths and the Catch, so the end
            ' time is always appended.
            Me.tbStatus.Text = tbStatus.Text & "Berechnungsende EPA-Daten - " & Now.ToLongTimeString & vbCrLf
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

End Class
