' Copies the data of a chosen model harvest into the harvest currently selected on the form when
' the copy button is clicked. The handler first checks that the target harvest has species
' collectives in M2BaKollInfo and that at least one of them has rows in the model's M3GueteBHD.
' When proofModellcopy returns False, it asks before deleting the target's existing data. It then
' runs INSERT ... SELECT statements that copy model rows under the target harvest ID, with three
' harvest-wide tables copied once and the rest per collective, all inside one transaction on
' DBConnection1. Afterwards it reloads the grids and sets the harvest's entry status.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Class formVork
    Inherits System.Windows.Forms.Form

#Region "Click-EventProzeduren"
    ''' <summary>
    ''' A Return before the Try leaves every connection untouched, while a Return inside the Try
    ''' still passes through Finally, so DBConnection2 and DBConnection3 are closed on each of those
    ''' paths.
    ''' </summary>
    Private Sub btncopyModell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncopyModell.Click
        ' ID of the model harvest that every INSERT ... SELECT below reads from; the target
        ' harvest ID goes into inthieb.
        Dim inthiebModell As Integer

        Dim drd As OleDbDataReader
        Dim bTf As OleDbTransaction
        ' Counts target collectives that have M3GueteBHD rows in the model; only zero versus
        ' nonzero is used.
        Dim zaehler As Integer

        ' A selection value of 0 counts as no model chosen, and the method stops before any
        ' connection is opened.
        If ucbModell.Value = 0 Then
            MsgBox("Bitte zu kopierenden Modell-Hieb auswählen!")
            Return
        End If
        inthiebModell = ucbModell.Value
        ' inthieb, strsql, reader, sqlCommand, intBA and intKoll are not declared in this method,
        ' so their values stay set after it returns; inthieb is written into the IDHieb column of
        ' every copied row.
        inthieb = ucbHiebID.Value

        ' Three connections are used because an open OleDb data reader blocks other commands on
        ' its connection. DBConnection2 holds the collective reader, DBConnection3 the per-row
        ' probe, and DBConnection1 does all inserts. A connection that is already open is left as
        ' is.
        If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
        If DBConnection2.State = ConnectionState.Closed Then DBConnection2.Open()
        If DBConnection3.State = ConnectionState.Closed Then DBConnection3.Open()
        ' incommand exists before any transaction; it is attached to one only after the checks and
        ' the optional delete have passed.
        Dim incommand As OleDbCommand = DBConnection1.CreateCommand
        Try
            ' This first pass over the target's collectives only validates; it writes no rows.
            strsql = "SELECT IDHieb, IDBA, IDKollektiv FROM M2BaKollInfo " _
            & " WHERE (IDHieb = " & inthieb & ")"
            sqlCommand = New OleDbCommand(strsql, DBConnection2)
            reader = sqlCommand.ExecuteReader()
            If reader.HasRows Then 'für das HB sind Kollektive vorhanden
                zaehler = 0
                ' Each target pair of species (IDBA) and collective (IDKollektiv) is looked up in
                ' the model's M3GueteBHD. Example: the target has pairs (1,1) and (2,1) and the
                ' model has rows only for species 1, so zaehler ends at 1, the copy proceeds, and
                ' the later inserts for species 2 select nothing.
                Do While reader.Read
                    intBA = reader.GetValue(1)
                    intKoll = reader.GetValue(2)
                    strsql = "SELECT * FROM M3GueteBHD WHERE ((M3GueteBHD.IDHieb = " & inthiebModell _
                        & ") AND (M3GueteBHD.IDBa= " & intBA _
                        & ") AND (M3GueteBHD.IDKollektiv = " & intKoll & "))"
                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                    ' drd is opened and closed within one iteration, so DBConnection3 holds at
                    ' most one open reader at a time.
                    drd = sqlCommand.ExecuteReader()
                    drd.Read()
                    ' HasRows reports whether the result contains any row at all, regardless of
                    ' the preceding Read.
                    If drd.HasRows Then
                        zaehler = zaehler + 1
                    End If 'has row
                    drd.Close()
                Loop 'reader.read
                ' The first reader is closed before the prompt and the delete, which frees
                ' DBConnection2 for the second query.
                reader.Close()
                If zaehler = 0 Then 'keine passende BA im Modellhieb
                    ' Returning here still runs Finally, so the reader connections get closed.
                    MsgBox("Keine passenden Baumarten im gewählten Modellhieb vorhanden " + vbCrLf + "                -> es werden keine Daten kopiert! ")
                    Return
                End If
            Else 'keine Kollektiv-Infos
                ' With no collectives for the target, nothing is copied and the entry status is
                ' left unchanged.
                reader.Close()
                MsgBox("Für die Kopie von Modell-Daten müssen Baumart-Kollektive erfasst sein! ")
                Return
            End If 'has rows

            ' A False result leads to a Yes/No prompt. Only Yes continues, and deleteTeilDaten
            ' must then report success before any insert runs.
            If Not proofModellcopy(inthieb) Then
                strmessage = "        Zu diesem Hieb sind bereits weitere Daten erfaßt worden! " & vbCrLf & _
                "    Für eine Kopie aus den Modell-Daten müssen diese gelöscht werden. " & vbCrLf & _
                "  Bitte beachten: aus dem Modellhieb werden nur gleiche Baumarten kopiert " & vbCrLf & _
                "        Baumart-Daten die bereits manuell zum Hieb angegeben wurden,  " & vbCrLf & _
                "                                      gehen verloren!" & vbCrLf & vbCrLf & _
                "                        Sollen die Daten gelöscht werden ? "

                msgbres = MsgBox(strmessage, vbYesNo, "Achtung")

                If msgbres = vbYes Then
                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    ' The delete runs before the transaction is begun, so the Rollback in Finally
                    ' cannot restore the rows it removed.
                    If Not deleteTeilDaten(inthieb) Then
                        MsgBox("Beim Löschen der Daten ist ein Fehler aufgetreten! " & vbCrLf _
                        & "Modell-Hieb-Daten konnten nicht kopiert werden! ", MsgBoxStyle.Exclamation)
                        Return
                    End If
                Else
                    ' Answering No keeps the target's data and copies nothing.
                    Return
                End If
            End If  'proofModellcopy

            '... für das HB sind Kollektive vorhanden
            strsql = "SELECT IDHieb, IDBA, IDKollektiv FROM M2BaKollInfo " _
            & " WHERE (IDHieb = " & inthieb & ")"
            ' The collectives are queried again because the first reader was consumed and closed;
            ' this second pass drives the per-collective inserts.
            sqlCommand = New OleDbCommand(strsql, DBConnection2)
            reader = sqlCommand.ExecuteReader()
            If reader.HasRows Then 'für das HB sind Kollektive vorhanden
                ' The transaction covers only the inserts made through incommand, after the checks
                ' and the delete above. On an exception, the rollback in Finally undoes all of them.
                bTf = DBConnection1.BeginTransaction
                incommand.Transaction = bTf

                'importiere Teilarbeiten und Sortimentsinfo
                '______________________________________________
                strsql = "INSERT INTO M6Teilarbeit ( IDHieb, IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung, BaID, LNK_pz, Rotte, UnternehmerZu_pz, MwSt_pz, ESTSeilZeitWerkzeug_EURh, ESTSeilGarantieLohn_EURh, ESTSeilVerdienstGrenze_EURh, ESTSeilGfaktArbeiter_CtMin, ESTSeilGfaktMS_CtMin, ESTSeilZeitgrad_pz, SeilZeitMietsatz_EURMAS, ZeitStckMaschineID, ZeitStckBezugID, ZeitStckBezug_Wert, ZeitStckZuschlag_pz, ESTSockellohn_EURh, ESTZuschlagA_pz, ESTVorliefEntfIL_m, ESTVorliefEntfIS_m, ESTStosslaengeIS_m, ESTEntrindetManuell, ESTEntrindAbKlasseID, ESTEntrindimSaft_pz, ESTEntrindausserSaft_pz, ESTEntrindnachtraeglich_pz, ESTZuschlagSth_pz, SeilTarifID, SeilRueckEntf, SeilKorrFakt, SeilZuschlagAodArb, SeilZuschlagBodMS, StckTarifID, StckEinheitID, StckAnzahl, StckLohnKosten, StckSachkosten, MwSt, StckDauer_h, ZeitFASproMAS, ZeitTarifID, ZeitEinheitID, ZeitAnzahl, ZeitLeistungMaschine, ZeitArbZeit, ZeitMSZeit, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh, ZeitSonstKosten_EUR ) " _
                    & "SELECT " & inthieb & ", " _
                     & "M6Teilarbeit.IDTeilarbeit, M6Teilarbeit.TeilarbeitArtID, M6Teilarbeit.LohnformID, M6Teilarbeit.EinsatzID, M6Teilarbeit.Flaechenanteil_pz, M6Teilarbeit.BegrenzungsartID, M6Teilarbeit.Begrenzung, M6Teilarbeit.BaID, M6Teilarbeit.LNK_pz, M6Teilarbeit.Rotte, M6Teilarbeit.UnternehmerZu_pz, M6Teilarbeit.MwSt_pz, M6Teilarbeit.ESTSeilZeitWerkzeug_EURh, M6Teilarbeit.ESTSeilGarantieLohn_EURh, M6Teilarbeit.ESTSeilVerdienstGrenze_EURh, M6Teilarbeit.ESTSeilGfaktArbeiter_CtMin, M6Teilarbeit.ESTSeilGfaktMS_CtMin, M6Teilarbeit.ESTSeilZeitgrad_pz, M6Teilarbeit.SeilZeitMietsatz_EURMAS, M6Teilarbeit.ZeitStckMaschineID, M6Teilarbeit.ZeitStckBezugID, M6Teilarbeit.ZeitStckBezug_Wert, M6Teilarbeit.ZeitStckZuschlag_pz, M6Teilarbeit.ESTSockellohn_EURh, M6Teilarbeit.ESTZuschlagA_pz, M6Teilarbeit.ESTVorliefEntfIL_m, M6Teilarbeit.ESTVorliefEntfIS_m, M6Teilarbeit.ESTStosslaengeIS_m, M6Teilarbeit.ESTEntrindetManuell, M6Teilarbeit.ESTEntrindAbKlasseID, M6Teilarbeit.ESTEntrindimSaft_pz, M6Teilarbeit.ESTEntrindausserSaft_pz, M6Teilarbeit.ESTEntrindnachtraeglich_pz, M6Teilarbeit.ESTZuschlagSth_pz, M6Teilarbeit.SeilTarifID, M6Teilarbeit.SeilRueckEntf, M6Teilarbeit.SeilKorrFakt, M6Teilarbeit.SeilZuschlagAodArb, M6Teilarbeit.SeilZuschlagBodMS, M6Teilarbeit.StckTarifID, M6Teilarbeit.StckEinheitID, M6Teilarbeit.StckAnzahl, M6Teilarbeit.StckLohnKosten, M6Teilarbeit.StckSachkosten, M6Teilarbeit.MwSt, M6Teilarbeit.StckDauer_h, M6Teilarbeit.ZeitFASproMAS, M6Teilarbeit.ZeitTarifID, M6Teilarbeit.ZeitEinheitID, M6Teilarbeit.ZeitAnzahl, M6Teilarbeit.ZeitLeistungMaschine, M6Teilarbeit.ZeitArbZeit, M6Teilarbeit.ZeitMSZeit, M6Teilarbeit.ZeitESTLohn_EURh, M6Teilarbeit.ZeitESTMSSatz_EURh, M6Teilarbeit.ZeitSonstKosten_EUR" _
                        & " FROM M6Teilarbeit" _
                        & " WHERE ((M6Teilarbeit.IDHieb) = " & inthiebModell & ")"
                ' Each INSERT ... SELECT keeps every copied column and replaces only IDHieb with
                ' the literal target ID. M6Teilarbeit, M6ESTStuecksaetze and M4EnergieHolzNutzung
                ' are filtered by harvest alone, so they run once here; inside the loop their rows
                ' would be inserted once per collective.
                incommand.CommandText = strsql
                incommand.ExecuteNonQuery()

                strsql = "INSERT INTO M6ESTStuecksaetze ( IDHieb, IDTeilarbeit, KostenartID, EinheitID, AnzahlEinheit, LohnKosten, Sachkosten, Zuschlag_pz, MwSt, MwSt_pz, Dauer_h, Rotte, LNK_pz )" _
                & " SELECT " & inthieb & ", M6ESTStuecksaetze.IDTeilarbeit, M6ESTStuecksaetze.KostenartID, M6ESTStuecksaetze.EinheitID, M6ESTStuecksaetze.AnzahlEinheit, M6ESTStuecksaetze.LohnKosten, M6ESTStuecksaetze.Sachkosten, M6ESTStuecksaetze.Zuschlag_pz, M6ESTStuecksaetze.MwSt, M6ESTStuecksaetze.MwSt_pz, M6ESTStuecksaetze.Dauer_h, M6ESTStuecksaetze.Rotte, M6ESTStuecksaetze.LNK_pz" _
                & " FROM M6ESTStuecksaetze" _
                & " WHERE ((M6ESTStuecksaetze.IDHieb) = " & inthiebModell & ")"
                incommand.CommandText = strsql
                incommand.ExecuteNonQuery()

                strsql = "INSERT INTO M4EnergieHolzNutzung ( IDHieb, IDBaGr, DerbholzNutz_pz, ReisigNutz_pz, Dmax_cmmR )" _
                    & " SELECT " & inthieb & ", M4EnergieHolzNutzung.IDBaGr, M4EnergieHolzNutzung.DerbholzNutz_pz, M4EnergieHolzNutzung.ReisigNutz_pz, M4EnergieHolzNutzung.Dmax_cmmR" _
                    & " FROM M4EnergieHolzNutzung" _
                    & " WHERE ((M4EnergieHolzNutzung.IDHieb) = " & inthiebModell & ")"
                incommand.CommandText = strsql
                incommand.ExecuteNonQuery()

                ' Records the species whose two surcharge tables have already been copied.
                ' Example: for target pairs (3,1) and (3,2), the first iteration copies species 3
                ' and adds it to the list, and the second skips that block.
                Dim baZuschlag As New System.Collections.Generic.List(Of Integer)
                ' Each iteration copies one species/collective pair from nine tables, M3GueteBHD
                ' through M6TeilarbeitLos, all through incommand and therefore inside the
                ' transaction.
                While reader.Read
                    intBA = reader.GetValue(1)
                    intKoll = reader.GetValue(2)

                    strsql = "INSERT INTO M3GueteBHD ( IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual )" _
                        & " SELECT " & inthieb & ", M3GueteBHD.IDBa, M3GueteBHD.IDKollektiv, M3GueteBHD.IDBHD, M3GueteBHD.IDHerkunft, M3GueteBHD.IDGQual" _
                        & " FROM M3GueteBHD" _
                        & " WHERE ((M3GueteBHD.IDHieb = " & inthiebModell & ") AND (M3GueteBHD.IDBa= " & intBA & ") AND (M3GueteBHD.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    ' A pair without model rows inserts zero rows here and raises no error, so the
                    ' loop simply continues.
                    incommand.ExecuteNonQuery()

                    'importiere Stammzahlen - Güteinfo Stämme
                    '______________________________________________
                    strsql = "INSERT INTO M3GueteStamm ( IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 )" _
                        & " SELECT  " & inthieb & ",  M3GueteStamm.IDBa, M3GueteStamm.IDKollektiv, M3GueteStamm.IDBHD, M3GueteStamm.IDGueteKoll, M3GueteStamm.StammAnt_pz" _
                        & ", M3GueteStamm.GueteID1, M3GueteStamm.Laenge1_m, M3GueteStamm.GueteID2, M3GueteStamm.Laenge2_m, M3GueteStamm.GueteID3" _
                        & " FROM M3GueteStamm" _
                        & " WHERE ((M3GueteStamm.IDHieb = " & inthiebModell & ") AND (M3GueteStamm.IDBa= " & intBA & ") AND (M3GueteStamm.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere IndustrieLangholz - Güteinfo Stämme
                    '______________________________________________
                    strsql = "INSERT INTO M3GueteIL ( IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, IDHerkunft, IDGQual )" _
                        & " SELECT  " & inthieb & ", M3GueteIL.IDBa, M3GueteIL.IDKollektiv, M3GueteIL.IDGuete, M3GueteIL.StammAnt_pz, M3GueteIL.IDHerkunft, M3GueteIL.IDGQual" _
                        & " FROM M3GueteIL" _
                        & " WHERE ((M3GueteIL.IDHieb = " & inthiebModell & ") AND (M3GueteIL.IDBa= " & intBA & ") AND (M3GueteIL.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere Sortimentsinfo
                    '______________________________________________
                    strsql = "INSERT INTO M4Los ( IDHieb, IDBa, IDKollektiv, IDLosNr, Sortiment, HKSSorteID, Prioritaet, GuetevonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende," _
                        & " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezGrID, ZugabeWert, ZugabeEinheit, ZugabeMin_cm, LaengeRund_m, BHDMin_cm, BHDMax_cm, DmDzmRind, DfMin_cm, DfMax_cm," _
                        & " DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, EinheitMengeID, MengeMin, MengeMax, IDSortiment )" _
                        & " SELECT " & inthieb & ", M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr, M4Los.Sortiment, M4Los.HKSSorteID, M4Los.Prioritaet, M4Los.GuetevonID, M4Los.GueteBisID" _
                        & ", M4Los.NaechstAbschnittGute, M4Los.Klammerstamm, M4Los.Baumfallende, M4Los.KranBaum, M4Los.KranWipfel, M4Los.LaengeMin_m, M4Los.LaengeMax_m, M4Los.ZugBezGrID, M4Los.ZugabeWert" _
                        & ", M4Los.ZugabeEinheit, M4Los.ZugabeMin_cm, M4Los.LaengeRund_m, M4Los.BHDMin_cm, M4Los.BHDMax_cm, M4Los.DmDzmRind, M4Los.DfMin_cm, M4Los.DfMax_cm, M4Los.DmMin_cm, M4Los.DmMax_cm" _
                        & ", M4Los.DzMin_cm, M4Los.DzMax_cm, M4Los.Entrindet, M4Los.Mittenring, M4Los.Vermessen, M4Los.Abgelaengt, M4Los.Gesetzt, M4Los.Abgelegt, M4Los.EinheitMengeID, M4Los.MengeMin, M4Los.MengeMax, M4Los.IDSortiment" _
                        & " FROM M4Los" _
                        & " WHERE ((M4Los.IDHieb = " & inthiebModell & ") AND (M4Los.IDBa= " & intBA & ") AND (M4Los.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    ' IDLosNr is copied unchanged, so the price, value, surcharge and
                    ' M6TeilarbeitLos rows copied below still refer to the same lot numbers within
                    ' the target harvest.
                    incommand.ExecuteNonQuery()

                    'importiere Holzpreise
                    '______________________________________________
                    strsql = "INSERT INTO M5Holzpreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, Kaeufer, EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis )" _
                          & " SELECT " & inthieb & ", M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete, M5Holzpreise.Sortiment, M5Holzpreise.Kaeufer, M5Holzpreise.EinheitMengeID, M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5Holzpreise.Skonto_pz, M5Holzpreise.MwSt_pz, M5Holzpreise.Vol_EfmoR, M5Holzpreise.Vol_EfmmR, M5Holzpreise.IDPreis" _
                        & " FROM M5Holzpreise" _
                        & " WHERE ((M5Holzpreise.IDHieb = " & inthiebModell & ") AND (M5Holzpreise.IDBa= " & intBA & ") AND (M5Holzpreise.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere Holzpreise HKSKL
                    '______________________________________________
                    strsql = "INSERT INTO M5KLPreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis )" _
                        & " SELECT " & inthieb & ", M5KLPreise.IDBa, M5KLPreise.IDKollektiv, M5KLPreise.IDLosNr, M5KLPreise.IDGuete, M5KLPreise.HKSKlID, M5KLPreise.Vol_EfmoR, M5KLPreise.Vol_EfmmR, M5KLPreise.Preis" _
                        & " FROM M5KLPreise" _
                        & " WHERE ((M5KLPreise.IDHieb = " & inthiebModell & ") AND (M5KLPreise.IDBa= " & intBA & ") AND (M5KLPreise.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere Wertdaten
                    '______________________________________________
                    strsql = "INSERT INTO M5LosWert ( IDHieb, IDBa, IDKollektiv, IDGuete, Laenge_cm, Dmin_mm, Dmax_mm, WertOptimierung )" _
                        & " SELECT " & inthieb & ", M5LosWert.IDBa, M5LosWert.IDKollektiv, M5LosWert.IDGuete, M5LosWert.Laenge_cm, M5LosWert.Dmin_mm, M5LosWert.Dmax_mm, M5LosWert.WertOptimierung" _
                        & " FROM M5LosWert" _
                        & " WHERE ((M5LosWert.IDHieb = " & inthiebModell & ") AND (M5LosWert.IDBa= " & intBA & ") AND (M5LosWert.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere Zu-Abschlagsdaten
                    '______________________________________________
                    strsql = "INSERT INTO M5ZuAbschlag ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, IDZuAb, Abschlag )" _
                        & " SELECT " & inthieb & ", M5ZuAbschlag.IDBa, M5ZuAbschlag.IDKollektiv, M5ZuAbschlag.IDLosNr, M5ZuAbschlag.IDGuete, M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag" _
                        & " FROM M5ZuAbschlag" _
                        & " WHERE ((M5ZuAbschlag.IDHieb = " & inthiebModell & ") AND (M5ZuAbschlag.IDBa= " & intBA & ") AND (M5ZuAbschlag.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere TArbeitLOS
                    '______________________________________________
                    strsql = "INSERT INTO M6TeilarbeitLos ( IDHieb, IDTeilarbeit, IDBa, IDKollektiv, IDLosNr )" _
                        & " SELECT " & inthieb & ", M6TeilarbeitLos.IDTeilarbeit, M6TeilarbeitLos.IDBa, M6TeilarbeitLos.IDKollektiv, M6TeilarbeitLos.IDLosNr" _
                        & " FROM M6TeilarbeitLos" _
                        & " WHERE ((M6TeilarbeitLos.IDHieb = " & inthiebModell & ") AND (M6TeilarbeitLos.IDBa = " & intBA & ") AND (M6TeilarbeitLos.IDKollektiv = " & intKoll & "))"
                    incommand.CommandText = strsql
                    ' IDTeilarbeit is copied unchanged as well, so these links match the
                    ' M6Teilarbeit rows copied before the loop.
                    incommand.ExecuteNonQuery()

                    'importiere Zuschläge Bäume Seile direkt
                    '______________________________________________
                    If Not baZuschlag.Contains(intBA) Then
                    strsql = "INSERT INTO M6ZuschlagBaumESTuKSV ( IDHieb, IDTeilarbeit, IDBa, Entrindet, Hoehenstufe, SummeZuschlagB )" _
                    & " SELECT " & inthieb & ", M6ZuschlagBaumESTuKSV.IDTeilarbeit, M6ZuschlagBaumESTuKSV.IDBa, M6ZuschlagBaumESTuKSV.Entrindet, M6ZuschlagBaumESTuKSV.Hoehenstufe, M6ZuschlagBaumESTuKSV.SummeZuschlagB" _
                    & " FROM M6ZuschlagBaumESTuKSV" _
                    & " WHERE ((M6ZuschlagBaumESTuKSV.IDHieb = " & inthiebModell & ") AND (M6ZuschlagBaumESTuKSV.IDBa= " & intBA & "))"
                    ' This table is filtered by harvest and species only, not by collective. If
                    ' the target has two collectives of the same species, the rows are
                    ' inserted only for the first of them.
                    incommand.CommandText = strsql
                    incommand.ExecuteNonQuery()

                    'importiere Zuschläge Bäume WvL
                    '______________________________________________
                    strsql = "INSERT INTO M6ZuschlagBaumWV ( IDHieb, IDTeilarbeit, IDBa, Kurzholz, Vermessen )" _
                    & " SELECT " & inthieb & ", M6ZuschlagBaumWV.IDTeilarbeit, M6ZuschlagBaumWV.IDBa,  M6ZuschlagBaumWV.Kurzholz, M6ZuschlagBaumWV.Vermessen" _
                    & " FROM M6ZuschlagBaumWV" _
                    & " WHERE ((M6ZuschlagBaumWV.IDHieb = " & inthiebModell & ") AND (M6ZuschlagBaumWV.IDBa = " & intBA & "))"
                    incommand.CommandText = strsql
                    ' M6ZuschlagBaumWV is also filtered by species only, which is why it sits in
                    ' the same once-per-species block.
                    incommand.ExecuteNonQuery()
                    ' The species is recorded only after both inserts have run; any later
                    ' collective of that species skips this block.
                    baZuschlag.Add(intBA)
                    End If

                End While 'Reader
                reader.Close()
                ' Commit comes only after the loop ends, so the rows of all collectives are
                ' committed together or, on an error, not at all.
                bTf.Commit()
                ' Clearing the reference keeps the Rollback in Finally from running against the
                ' already committed transaction.
                bTf = Nothing

                'Anzeige neu laden und im Load die Daten sichern
                '__________________________________________________
                loadBHDH()
                ugrGute.Refresh()
                loadEnergieholz()
                loadLos()

            Else  'keine Kollektive vorhanden
                ' No copy happens in this branch, yet the status lines below still run.
                reader.Close()
            End If
            ' Reached after either outcome of the second query. It is skipped on every early
            ' Return, and also after an exception because control then jumps to Catch.
            inteinkz = 2
            setEinKZ(inthieb, 2)
            blnedit = False

        Catch ex As Exception
            ' The error is only shown to the user. Control then continues into Finally, where any
            ' uncommitted inserts are rolled back.
            MsgBox(ex.Message)
        Finally
            ' The reader is closed first so that DBConnection2 can be closed below.
            If Not reader.IsClosed Then reader.Close()
            ' A transaction left uncommitted by an error is undone here.
            If bTf IsNot Nothing Then bTf.Rollback()
            ' Only the reader connections are closed here.
            If DBConnection2.State = ConnectionState.Open Then DBConnection2.Close()
            If DBConnection3.State = ConnectionState.Open Then DBConnection3.Close()
        End Try

    End Sub
#End Region
End Class
