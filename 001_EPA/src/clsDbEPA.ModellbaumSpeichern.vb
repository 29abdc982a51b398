' Writes lists of model records and computed result rows into tables of an OleDb database. Each
' Insert method opens its connection if it is closed, loads the target table into a DataSet to get
' its column layout, lets an OleDbCommandBuilder derive the INSERT, appends one DataRow per input
' item and sends the new rows with one DataAdapter.Update. InsertM2Modellbaum also returns the
' smallest and largest BHD of the models it receives through ByRef arguments, and
' EditM2BaKollInfoBHDMinMax writes such a BHD range, plus two further bounds, into M2BaKollInfo
' with one parameterised UPDATE on clsGlobal.cnnDbHieb. Every method catches all exceptions, shows
' the text in a MsgBox and returns normally, so a caller cannot tell from the call whether
' anything was written. Only InsertM4LosNegativ closes the connection it uses; the others leave
' their connection open for later calls.
Partial Public Class clsDbEPA

#Region "Subs"

    ''' <summary>
    ''' Sub zum Speichern der Schnittstuecke in der DB
    ''' </summary>
    ''' <remarks>Call InsertWorkM4Schnittstueck</remarks>
    Public Shared Sub InsertWorkM4SchnittStueck(ByVal arlSchnittstueck As ArrayList)

        Dim intRowCnt As Integer
        Dim stcSortiment As clsGlobal.stcSortiment
        Dim strCommand As String
        Dim dsSchnittstueck As DataSet
        Dim cmdSchnittstueck As OleDb.OleDbCommand
        Dim dapSchnittstueck As OleDb.OleDbDataAdapter
        Dim cmbSchnittstueck As OleDb.OleDbCommandBuilder

        Dim datNewRow As DataRow

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            ' The whole table is selected only so Fill can supply the column layout and the
            ' CommandBuilder can derive an INSERT from this single-table SELECT; the existing rows
            ' come back Unchanged, so Update sends only the rows added below.
            strCommand = "SELECT * FROM M4Schnittstueck;"

            cmdSchnittstueck = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbWork)
            dapSchnittstueck = New OleDb.OleDbDataAdapter(cmdSchnittstueck)

            dsSchnittstueck = New DataSet
            ' If opening did not leave the connection Open, for example when it is in a Broken
            ' state, nothing is written and no message is shown.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dsSchnittstueck.Clear()
                dapSchnittstueck.Fill(dsSchnittstueck, "M4Schnittstueck")
                ' The builder must exist before Update is called; it generates the INSERT command
                ' from the adapter's SELECT when Update needs it.
                cmbSchnittstueck = New OleDb.OleDbCommandBuilder(dapSchnittstueck)

                For intRowCnt = 0 To arlSchnittstueck.Count - 1
                    ' Each list entry must be a clsGlobal.stcSortiment; an entry of any other type
                    ' makes CType throw, the Catch shows the message, and because Update is never
                    ' reached none of this call's rows are stored.
                    stcSortiment = CType(arlSchnittstueck.Item(intRowCnt), clsGlobal.stcSortiment)

                    ' NewRow takes the columns of the filled table, so every column name assigned
                    ' below must exist in M4Schnittstueck or the assignment throws.
                    datNewRow = dsSchnittstueck.Tables("M4Schnittstueck").NewRow()
                    datNewRow.Item("IDHieb") = stcSortiment.IdHieb
                    datNewRow.Item("IDBa") = stcSortiment.IdBa
                    datNewRow.Item("IDKollektiv") = stcSortiment.IdKollektiv
                    ' Id is the 1-based position in this list and restarts at 1 on every call:
                    ' three entries get Id 1, 2 and 3, no matter which rows already exist in the
                    ' table.
                    datNewRow.Item("Id") = intRowCnt + 1
                    datNewRow.Item("BaumNr") = stcSortiment.BaumNr
                    datNewRow.Item("BaumNrAnzahl") = stcSortiment.BaumNrAnzahl
                    datNewRow.Item("LosNr") = stcSortiment.LosNr
                    datNewRow.Item("Laenge") = stcSortiment.Laenge
                    datNewRow.Item("DmmR") = stcSortiment.DmmR
                    datNewRow.Item("DmoR") = stcSortiment.DmoR
                    datNewRow.Item("DzmR") = stcSortiment.DzmR
                    datNewRow.Item("DzoR") = stcSortiment.DzoR
                    datNewRow.Item("Guete") = stcSortiment.Guete
                    datNewRow.Item("AnzahlStueck") = stcSortiment.AnzahlStueck
                    datNewRow.Item("AnzahlStueckLang") = stcSortiment.AnzahlStueckLang
                    ' Property and column names differ here: Volumen_mR and Volumen_oR go into
                    ' Vol_EfmmR and Vol_EfmoR, and LosSorteID goes into HksSorteID.
                    datNewRow.Item("Vol_EfmmR") = stcSortiment.Volumen_mR
                    datNewRow.Item("Vol_EfmoR") = stcSortiment.Volumen_oR
                    datNewRow.Item("ESTKlasse") = stcSortiment.ESTKlasse
                    datNewRow.Item("HKSKlasse") = stcSortiment.HKSKlasse
                    datNewRow.Item("Kurzholz") = stcSortiment.KurzHolz
                    datNewRow.Item("HksSorteID") = stcSortiment.LosSorteID
                    datNewRow.Item("LosEntrindet") = stcSortiment.LosEntrindet
                    datNewRow.Item("LosAbgelaengt") = stcSortiment.LosAbgelaengt
                    datNewRow.Item("LosVermessen") = stcSortiment.LosVermessen
                    datNewRow.Item("Lage") = stcSortiment.Lage
                    datNewRow.Item("BaumBHD") = stcSortiment.BaumBHD_cm
                    datNewRow.Item("BaumHoehe") = stcSortiment.BaumHoehe_m
                    datNewRow.Item("BaumSL") = stcSortiment.BaumSL_m
                    datNewRow.Item("BaumHoeheZopf") = stcSortiment.BaumHoeheZopf_m
                    datNewRow.Item("BaumHoeheDgren") = stcSortiment.BaumHoeheDgren_m
                    dsSchnittstueck.Tables("M4Schnittstueck").Rows.Add(datNewRow)
                Next
                ' DataAdapter.Update sends the added rows one at a time without a transaction; if
                ' one is rejected, for example by a duplicate key, the exception ends the loop and
                ' rows already sent stay written.
                dapSchnittstueck.Update(dsSchnittstueck, "M4Schnittstueck")
                cmbSchnittstueck = Nothing
            End If
            ' Only the local references are dropped; the shared Work connection stays open.
            dapSchnittstueck = Nothing
            cmdSchnittstueck = Nothing
            dsSchnittstueck = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.InsertWorkM4Schnittstueck: " & ex.Message
            MsgBox(strMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern des Resultates der Tabelle M6ResKosten in der DB
    ''' </summary>
    ''' <remarks>Call InsertWorkM6ResKostenEST</remarks>
    Public Shared Sub InsertWorkM6ResKostenEST(ByVal oESTResultat As clsM6.stcTeilarbeitResultat, _
                                                    ByVal oTeilarbeit As clsTeilarbeit)

        Dim strCommand As String
        Dim dsResKosten As DataSet
        Dim cmdResKosten As OleDb.OleDbCommand
        Dim dapResKosten As OleDb.OleDbDataAdapter
        Dim cmdBResKosten As OleDb.OleDbCommandBuilder
        Dim datNewRow As DataRow

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            strCommand = "SELECT * FROM M6ResKosten;"

            cmdResKosten = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbWork)
            dapResKosten = New OleDb.OleDbDataAdapter(cmdResKosten)

            dsResKosten = New DataSet
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dsResKosten.Clear()
                dapResKosten.Fill(dsResKosten, "M6ResKosten")
                cmdBResKosten = New OleDb.OleDbCommandBuilder(dapResKosten)

                ' Exactly one row is written per call; if oTeilarbeit is Nothing the With block
                ' throws and the Catch reports it with nothing stored.
                datNewRow = dsResKosten.Tables("M6ResKosten").NewRow()
                With oTeilarbeit
                    datNewRow.Item("IDTeilarbeit") = .ID
                    datNewRow.Item("TeilarbeitArtID") = .TeilarbeitArtID
                End With
                ' SorteKlasse is False for every row written by this Sub.
                datNewRow.Item("SorteKlasse") = False
                datNewRow.Item("BaumartID") = oESTResultat.BaumartID
                datNewRow.Item("FlagVolumen") = oESTResultat.FlagVolumen
                datNewRow.Item("LosNrID") = oESTResultat.LosNrID
                datNewRow.Item("HksSorteID") = oESTResultat.HksSorteID
                datNewRow.Item("Zeitgrad_pz") = oESTResultat.Zeitgrad_pz
                datNewRow.Item("Rotte") = oESTResultat.Rotte
                ' Empty names are not assigned, so those columns keep DBNull in the new row
                ' instead of holding an empty string.
                If oESTResultat.SortimentName <> String.Empty Then datNewRow.Item("SortimentName") = oESTResultat.SortimentName
                If oESTResultat.TeilarbeitName <> String.Empty Then datNewRow.Item("TeilarbeitName") = oESTResultat.TeilarbeitName
                datNewRow.Item("HksKlasseName") = oESTResultat.HksKlasseName
                datNewRow.Item("HksKlasseID") = oESTResultat.HksKlasseID
                datNewRow.Item("TarifName") = oESTResultat.TarifName
                datNewRow.Item("BaumartName") = oESTResultat.BaumartName
                datNewRow.Item("Flaeche_ha") = oESTResultat.FlaecheBearbeitet_ha
                datNewRow.Item("ArbeitDef") = oESTResultat.ArbeitDefinition
                datNewRow.Item("NbLb") = oESTResultat.NbLbHolzart
                datNewRow.Item("mDm_cmoR") = oESTResultat.mDm_cmoR
                datNewRow.Item("Volumen_EfmoR") = oESTResultat.Volumen_EfmoR
                datNewRow.Item("Volumen_EfmmR") = oESTResultat.Volumen_EfmmR

                datNewRow.Item("Dauer_h") = oESTResultat.Dauer_h
                ' The sort name is looked up from HksSorteID through FnGetHksSorteName rather than
                ' taken from the result structure.
                datNewRow.Item("HksSorteName") = FnGetHksSorteName(oESTResultat.HksSorteID)
                datNewRow.Item("Anzahl") = oESTResultat.AnzahlBaumOderSorte
                datNewRow.Item("ESTTabellenNr") = oESTResultat.EST_TabellenNr
                datNewRow.Item("Tabellenzeit") = oESTResultat.ESTSeil_Vorgabezeit
                datNewRow.Item("Zuschlag_pz") = oESTResultat.Zuschlag_pz
                datNewRow.Item("VorgabeZeit") = oESTResultat.ESTSeil_Vorgabezeit
                datNewRow.Item("KostenZeit_h") = oESTResultat.KostenZeit_h
                datNewRow.Item("EUR_Std") = oESTResultat.ESTSeilZeit_EUR_h
                datNewRow.Item("KostenartID") = oESTResultat.KostenartNr
                datNewRow.Item("Kosten_EUR") = oESTResultat.Kosten

                ' For KostenartNr 1 the paid time starts as Dauer_h times Rotte, e.g. 2.5 and 3
                ' give 7.5; when the Teilarbeit's EinsatzartID is also 1 that value is replaced by
                ' VerdienstZeit, and Verdienst_EUR is filled only when VerdienstZeit is above 0,
                ' otherwise it stays DBNull.
                If oESTResultat.KostenartNr = 1 Then 'Kostenart EUR (Art = 1)
                    datNewRow.Item("VerdienstZeit_h") = oESTResultat.Dauer_h * oESTResultat.Rotte
                    datNewRow.Item("Lohnnebenkosten_pz") = oESTResultat.Lohnnebenkosten_pz
                    If oTeilarbeit.EinsatzartID = 1 Then
                        datNewRow.Item("VerdienstZeit_h") = oESTResultat.VerdienstZeit
                        If oESTResultat.VerdienstZeit > 0 Then datNewRow.Item("Verdienst_EUR") = oESTResultat.Verdienst
                    End If
                Else
                    ' Any other cost type stores explicit zeros in all three wage columns instead
                    ' of leaving them DBNull.
                    datNewRow.Item("Verdienst_EUR") = 0
                    datNewRow.Item("VerdienstZeit_h") = 0
                    datNewRow.Item("Lohnnebenkosten_pz") = 0
                End If

                ' BezugName is optional like the names above; an empty value leaves the column
                ' DBNull.
                If oESTResultat.BezugName <> String.Empty Then
                    datNewRow.Item("BezugName") = oESTResultat.BezugName
                End If
                dsResKosten.Tables("M6ResKosten").Rows.Add(datNewRow)
                dapResKosten.Update(dsResKosten, "M6ResKosten")
                cmdBResKosten = Nothing
            End If
            dapResKosten = Nothing
            cmdResKosten = Nothing
            dsResKosten = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.InsertWorkM6ResKostenEST: " & ex.Message
            MsgBox(strMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern der M2Modellbaeume in die DB
    ''' </summary>
    ''' <remarks>Call InsertM2Modellbaum</remarks>
    Public Shared Sub InsertM2Modellbaum(ByVal Key As clsGlobal.stcKeyKollektiv, _
                                                ByVal arlModell As ArrayList, _
                                                ByVal AnzModellbaum As Integer, _
                                                ByRef shtBHDmin As Short, _
                                                ByRef shtBHDmax As Short, _
                                                ByRef sngBHDmax As Single)

        Dim Modell As clsGlobal.ModellBaum
        Dim intModRow As Integer
        Dim sngBHD As Single
        Dim strCommand As String
        Dim dsModellbaum As DataSet
        Dim cmdModellbaum As OleDb.OleDbCommand
        Dim dapModellbaum As OleDb.OleDbDataAdapter
        Dim cmbModellbaum As OleDb.OleDbCommandBuilder

        Dim datNewRow As DataRow

        Try
            ' The Short bounds are reset on every call, min to 999 and max to 0, so an empty list
            ' returns exactly 999 and 0; sngBHDmax is not reset and starts from whatever the
            ' caller passed, only ever growing.
            shtBHDmin = 999
            shtBHDmax = 0
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            strCommand = "SELECT * FROM M2ModellBaum;"

            cmdModellbaum = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbWork)
            dapModellbaum = New OleDb.OleDbDataAdapter(cmdModellbaum)

            dsModellbaum = New DataSet
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dsModellbaum.Clear()
                dapModellbaum.Fill(dsModellbaum, "M2ModellBaum")
                cmbModellbaum = New OleDb.OleDbCommandBuilder(dapModellbaum)

                For intModRow = 0 To arlModell.Count - 1
                    Modell = CType(arlModell.Item(intModRow), clsGlobal.ModellBaum)

                    datNewRow = dsModellbaum.Tables("M2ModellBaum").NewRow()
                    ' Ids continue after the AnzModellbaum count given by the caller: with
                    ' AnzModellbaum 10 the entries get 11, 12 and so on, and the counter also
                    ' advances for models skipped below, so stored Ids can have gaps.
                    datNewRow.Item("Id") = AnzModellbaum + intModRow + 1
                    ' Only IdHieb is taken from Key; IDBa and IDKollektiv come from each model.
                    datNewRow.Item("IdHieb") = Key.IdHieb
                    datNewRow.Item("IDBa") = Modell.Ba
                    datNewRow.Item("IDKollektiv") = Modell.Kollektiv
                    datNewRow.Item("M2_Bhd_cmmR") = Modell.Bhd
                    datNewRow.Item("M2_Anzahl") = Modell.Anzahl
                    datNewRow.Item("M2_Hoehe_m") = Modell.Hoehe
                    datNewRow.Item("M2_SL_m") = Modell.SL
                    datNewRow.Item("M2_VolDerb_EfmmR") = Modell.VolEfmmR
                    datNewRow.Item("M2_VolDerb_EfmoR") = Modell.VolEfmoR
                    datNewRow.Item("M2_VolVorrat_Vfm") = Modell.VolVfm
                    datNewRow.Item("M2_D7_cmmR") = Modell.D7
                    datNewRow.Item("M2_VolBaum_EfmmR") = Modell.VolBaumEfmmR
                    datNewRow.Item("M2_Formigkeitszahl") = Modell.Formigkeitszahl
                    ' If Bhd is fractional, Convert.ToInt16 rounds it to the nearest whole number
                    ' with ties to the even neighbour, e.g. 27.6 gives 28 and 32.5 gives 32; a
                    ' value outside the Short range throws and ends the call before Update.
                    sngBHD = Convert.ToInt16(Modell.Bhd)
                    ' sngBHDmax follows the unrounded value, while the two Short bounds use the
                    ' rounded one.
                    If sngBHDmax < Modell.Bhd Then sngBHDmax = Modell.Bhd
                    If shtBHDmax < sngBHD Then shtBHDmax = CShort(sngBHD)
                    ' The bounds include models with Anzahl 0, even though their rows are not
                    ' stored.
                    If shtBHDmin > sngBHD Then shtBHDmin = CShort(sngBHD)

                    ' Models with Anzahl 0 or less are not inserted; the row built for them is
                    ' discarded.
                    If Modell.Anzahl > 0 Then dsModellbaum.Tables("M2ModellBaum").Rows.Add(datNewRow)
                Next
                dapModellbaum.Update(dsModellbaum, "M2ModellBaum")
                cmbModellbaum = Nothing
            End If
            dapModellbaum = Nothing
            cmdModellbaum = Nothing
            dsModellbaum = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.ReadM2Modellbaum: " & ex.Message
            MsgBox(strMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern der Min/Max BHD's der M2BaKollInfo-Tabelle
    ''' </summary>
    ''' <remarks>Call EditM2BaKollInfoBHDMinMax</remarks>
    Public Shared Sub EditM2BaKollInfoBHDMinMax(ByVal Key As clsGlobal.stcKeyKollektiv, _
                                                       ByVal shtBhdMin As Short, _
                                                       ByVal shtBhdMax As Short, _
                                                       ByVal shtAzMin As Short, _
                                                       ByVal shtAzMax As Short)

        Dim strCommand As String
        Dim intRowsAffected As Integer = 0
        Dim cmdBaKollAdjust As OleDb.OleDbCommand
        Dim prmParameter As OleDb.OleDbParameter

        Try
            ' This Sub works on clsGlobal.cnnDbHieb, not on the Work connection of the Insert
            ' methods, and leaves it open.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            ' The four bounds are Shorts, so they enter the SQL text as plain integer literals
            ' such as 12 or 58 with no decimal separator; only the three keys are bound as
            ' parameters.
            strCommand = "UPDATE M2BaKollInfo " & _
                         "SET  M3_BHDMin_cmmR = " & shtBhdMin & ", " & _
                         "M3_BHDMax_cmmR = " & shtBhdMax & ", " & _
                         "M3_AzopfMin_cmmR = " & shtAzMin & ", " & _
                         "M3_AzopfMax_cmmR = " & shtAzMax & _
                         " WHERE IDHieb = ?  " & _
                         "AND IDBa = ?  " & _
                         "AND IDKollektiv = ? ;"

            cmdBaKollAdjust = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbHieb)
            prmParameter = New OleDb.OleDbParameter

            ' OleDb binds the ? placeholders by position and ignores the @ names, so these three
            ' Add calls must stay in the order IDHieb, IDBa, IDKollektiv of the WHERE clause, and
            ' each key must fit its Integer or SmallInt type.
            prmParameter = cmdBaKollAdjust.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmParameter.SourceColumn = "IDHieb"
            prmParameter.Value = Key.IdHieb

            prmParameter = cmdBaKollAdjust.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmParameter.SourceColumn = "IDBa"
            prmParameter.Value = Key.IdBa

            prmParameter = cmdBaKollAdjust.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmParameter.SourceColumn = "IDKollektiv"
            prmParameter.Value = Key.IdKollektiv

            ' If no M2BaKollInfo row matches the three keys, the UPDATE changes nothing and the
            ' Sub still ends without any message.
            intRowsAffected = cmdBaKollAdjust.ExecuteNonQuery()

            If cmdBaKollAdjust IsNot Nothing Then cmdBaKollAdjust = Nothing
            If prmParameter IsNot Nothing Then prmParameter = Nothing

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler clsDbEPA.EditM2BaKollInfoBHDMinMax: " & ex.Message
            MsgBox(strMsg)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern der M3 Modellbaeume in der DB
    ''' </summary>
    ''' <remarks>Call InsertM3Modellbaum</remarks>
    Public Shared Sub InsertM3Modellbaum(ByVal Key As clsGlobal.stcKeyKollektiv, _
                                                ByVal arlModell As ArrayList, _
                                                ByVal AnzModellbaum As Integer)
        Dim strCommand As String
        Dim dsModellbaum As DataSet
        Dim cmdModellbaum As OleDb.OleDbCommand
        Dim dapModellbaum As OleDb.OleDbDataAdapter
        Dim cmbModellbaum As OleDb.OleDbCommandBuilder

        Dim Modell As clsGlobal.ModellBaum
        Dim intModRow As Integer
        Dim datNewRow As DataRow
        Dim intAnzahl As Integer
        Dim sngVolEfmoR As Single

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
            strCommand = "SELECT * FROM M3ModellBaum;"

            cmdModellbaum = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbWork)
            dapModellbaum = New OleDb.OleDbDataAdapter(cmdModellbaum)

            dsModellbaum = New DataSet
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dsModellbaum.Clear()
                dapModellbaum.Fill(dsModellbaum, "M3ModellBaum")
                cmbModellbaum = New OleDb.OleDbCommandBuilder(dapModellbaum)

                ' Unlike InsertM2Modellbaum, every model is inserted here, including those with
                ' Anzahl 0, so the Ids run without gaps.
                For intModRow = 0 To arlModell.Count - 1
                    Modell = CType(arlModell.Item(intModRow), clsGlobal.ModellBaum)

                    datNewRow = dsModellbaum.Tables("M3ModellBaum").NewRow()
                    datNewRow.Item("IdHieb") = Key.IdHieb
                    datNewRow.Item("IDBa") = Modell.Ba
                    datNewRow.Item("IDKollektiv") = Modell.Kollektiv
                    ' Id uses the same offset scheme as the M2 table: AnzModellbaum 4 and three
                    ' models give Ids 5, 6 and 7.
                    datNewRow.Item("Id") = AnzModellbaum + intModRow + 1
                    ' The M2_ columns repeat the model's base values; the M3_ columns that follow
                    ' carry the further ModellBaum fields of the same entry.
                    datNewRow.Item("M2_Bhd_cmmR") = Modell.Bhd
                    datNewRow.Item("M2_Anzahl") = Modell.Anzahl
                    datNewRow.Item("M2_Hoehe_m") = Modell.Hoehe
                    datNewRow.Item("M2_SL_m") = Modell.SL
                    datNewRow.Item("M2_VolDerb_EfmmR") = Modell.VolEfmmR
                    datNewRow.Item("M2_VolDerb_EfmoR") = Modell.VolEfmoR
                    datNewRow.Item("M2_VolVorrat_Vfm") = Modell.VolVfm
                    datNewRow.Item("M2_D7_cmmR") = Modell.D7
                    datNewRow.Item("M2_VolBaum_EfmmR") = Modell.VolBaumEfmmR
                    datNewRow.Item("M2_Formigkeitszahl") = Modell.Formigkeitszahl
                    datNewRow.Item("M3_Azopf_cm") = Modell.Azopf
                    datNewRow.Item("M3_HoeheAZopf_m") = Modell.HoeheAzopf
                    datNewRow.Item("M3_HoeheDerbholz_m") = Modell.HoeheDerbholz
                    datNewRow.Item("M3_VolAzopf_EfmmR") = Modell.VolAzopfmR
                    datNewRow.Item("M3_VolAzopf_EfmoR") = Modell.VolAzopfoR
                    datNewRow.Item("M3_GueteIL") = Modell.GueteIL
                    datNewRow.Item("M3_BaumNr") = Modell.BaumNr
                    datNewRow.Item("M3_Xlang") = Modell.Xlang
                    datNewRow.Item("M3_XholzLaenge_m") = Modell.XholzLaenge
                    datNewRow.Item("M3_Kronenbruch") = Modell.Kronenbruch
                    datNewRow.Item("M3_Guete_1") = Modell.Guete_1
                    datNewRow.Item("M3_Laenge_1") = Modell.Laenge_1
                    datNewRow.Item("M3_Guete_2") = Modell.Guete_2
                    datNewRow.Item("M3_Laenge_2") = Modell.Laenge_2
                    datNewRow.Item("M3_Guete_3") = Modell.Guete_3
                    datNewRow.Item("M3_KronenNutzungsGrad") = Modell.KronenNutzungsGrad

                    intAnzahl = intAnzahl + Modell.Anzahl
                    sngVolEfmoR += (Modell.VolEfmoR * Modell.Anzahl)
                    dsModellbaum.Tables("M3ModellBaum").Rows.Add(datNewRow)
                Next
                dapModellbaum.Update(dsModellbaum, "M3ModellBaum")
                cmbModellbaum = Nothing
            End If
            dapModellbaum = Nothing
            cmdModellbaum = Nothing
            dsModellbaum = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.InsertM3Modellbaum: " & ex.Message
            MsgBox(strMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern der M6Modellbaeume in der DB
    ''' </summary>
    ''' <remarks>Call M6ModellBaum</remarks>
    Public Shared Sub InsertM6Modellbaum(ByVal arlM6ModellBaum As ArrayList)
        Dim strCommand As String
        Dim dsM6ModellBaum As DataSet
        Dim cmdM6ModellBaum As OleDb.OleDbCommand
        Dim dapM6ModellBaum As OleDb.OleDbDataAdapter
        Dim cmbM6ModellBaum As OleDb.OleDbCommandBuilder

        Dim stcM6Modell As clsGlobal.stcM6ModellBaum
        Dim intModRow As Integer
        Dim datNewRow As DataRow

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
            strCommand = "SELECT * FROM M6ModellBaum;"

            cmdM6ModellBaum = New OleDb.OleDbCommand(strCommand, clsGlobal.cnnDbWork)
            dapM6ModellBaum = New OleDb.OleDbDataAdapter(cmdM6ModellBaum)

            dsM6ModellBaum = New DataSet
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dsM6ModellBaum.Clear()
                dapM6ModellBaum.Fill(dsM6ModellBaum, "M6ModellBaum")
                cmbM6ModellBaum = New OleDb.OleDbCommandBuilder(dapM6ModellBaum)

                ' Each entry carries its own IdHieb, IdBA and IdKollektiv, so one call can write
                ' rows for several keys; no Id column is assigned in this Sub.
                For intModRow = 0 To arlM6ModellBaum.Count - 1
                    stcM6Modell = CType(arlM6ModellBaum.Item(intModRow), clsGlobal.stcM6ModellBaum)

                    datNewRow = dsM6ModellBaum.Tables("M6ModellBaum").NewRow()
                    datNewRow.Item("IdHieb") = stcM6Modell.IdHieb
                    datNewRow.Item("IdBa") = stcM6Modell.IdBA
                    datNewRow.Item("IdKollektiv") = stcM6Modell.IdKollektiv
                    datNewRow.Item("BaumNr") = stcM6Modell.BaumNr
                    datNewRow.Item("BaumAnzahl") = stcM6Modell.BaumAnzahl
                    ' The field IdLaenge_BaumfallOderKran is stored in the column
                    ' IdBaumfallOderKranLaenge, whose name orders the parts differently.
                    datNewRow.Item("IdBaumfallOderKranLaenge") = stcM6Modell.IdLaenge_BaumfallOderKran
                    datNewRow.Item("KSV_StueckzahlKranAbgelaengt") = stcM6Modell.KSV_StueckzahlKranAbgelaengt
                    datNewRow.Item("KSV_StueckzahlKranUnvermessen") = stcM6Modell.KSV_StueckzahlKranUnvermessen
                    datNewRow.Item("KSV_StueckzahlSTH") = stcM6Modell.KSV_StueckzahlSTH
                    datNewRow.Item("SortVol_mitNvD_EfmoR") = stcM6Modell.SortVol_mitNvD_EfmoR
                    datNewRow.Item("SortVol_ohneNvD_EfmmR") = stcM6Modell.SortVol_ohneNvD_EfmmR
                    datNewRow.Item("SortVol_ohneNvD_EfmoR") = stcM6Modell.SortVol_ohneNvD_EfmoR
                    datNewRow.Item("SumVolAzopf_EfmoR") = stcM6Modell.SumVolAzopf_EfmoR
                    datNewRow.Item("SumVolBaum_EfmmR") = stcM6Modell.SumVolBaum_EfmmR
                    datNewRow.Item("SumVolDerb_EfmoR") = stcM6Modell.SumVolDerb_EfmoR
                    datNewRow.Item("SumVolVorrat_Vfm") = stcM6Modell.SumVolVorrat_Vfm
                    datNewRow.Item("BaumBHD") = stcM6Modell.BaumBHD
                    datNewRow.Item("HksKlasse") = stcM6Modell.HksKlasse
                    datNewRow.Item("XHolzLang") = stcM6Modell.XHolzLang
                    dsM6ModellBaum.Tables("M6ModellBaum").Rows.Add(datNewRow)
                Next
                dapM6ModellBaum.Update(dsM6ModellBaum, "M6ModellBaum")
                cmbM6ModellBaum = Nothing
            End If
            dapM6ModellBaum = Nothing
            cmdM6ModellBaum = Nothing
            dsM6ModellBaum = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.InsertM6Modellbaum: " & ex.Message
            MsgBox(strMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Sub zum Speichern des Inhaltes der Schnittstueckmengen (Negativ-Sortimente). 
    ''' </summary>
    ''' <remarks>Call InsertM4LosNegativ</remarks>
    Public Shared Sub InsertM4LosNegativ(ByVal cnnDb As OleDb.OleDbConnection, _
                                         ByVal intHiebID As Integer)

        Dim intRowCnt As Integer
        Dim dtbLosNegativ As DataTable = Nothing
        Dim drwLosNegativ As DataRow
        Dim strTxt As String = String.Empty
        Dim shtHKSSorteID As Short
        Dim strCommand As String
        Dim prmParameter As New OleDb.OleDbParameter()
        Try
            'Schnittstueckmenge lesen
            ReadM4SortenStueckNegativLos(intHiebID, dtbLosNegativ)
            'die Negativ-Sortimente in die DB speichern
            'neu in der Tabelle "M4Los" alle neuen Negativsortimente (ausser die bereits in der jeweiligen Tabelle vorhandenen) speichern
            'die schon vorhandenen (z.B. Restderbholz) ausscheiden
            Dim dsLosNegativ As DataSet
            Dim cmdLosNegativ As OleDb.OleDbCommand
            Dim dapLosNegativ As OleDb.OleDbDataAdapter
            Dim cmbLosNegativ As OleDb.OleDbCommandBuilder

            Dim datNewRow As DataRow

            ' The passed connection, not the shared Work one, is used for reading and writing
            ' M4Los, and Finally closes it on every path.
            If cnnDb.State = ConnectionState.Closed Then cnnDb.Open()
            ' Only the M4Los rows of this IDHieb are loaded; they give the CommandBuilder its
            ' columns and leave Update with only the rows added below.
            strCommand = "SELECT * FROM M4Los WHERE IDHieb = ? ;"

            cmdLosNegativ = New OleDb.OleDbCommand(strCommand, cnnDb)

            ' The single ? placeholder is bound by position to intHiebID.
            prmParameter = cmdLosNegativ.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmParameter.SourceColumn = "IDHieb"
            prmParameter.Value = intHiebID

            dapLosNegativ = New OleDb.OleDbDataAdapter(cmdLosNegativ)

            dsLosNegativ = New DataSet
            If cnnDb.State = ConnectionState.Open Then
                dsLosNegativ.Clear()
                dapLosNegativ.Fill(dsLosNegativ, "M4Los")
                ' Closing right after Fill does not block the insert: DataAdapter.Update opens a
                ' closed connection itself and closes it again afterwards.
                cnnDb.Close()
                cmbLosNegativ = New OleDb.OleDbCommandBuilder(dapLosNegativ)

                ' dtbLosNegativ is read directly here; if the read above left it Nothing, this
                ' line throws and the Catch reports it with nothing stored.
                For intRowCnt = 0 To dtbLosNegativ.Rows.Count - 1
                    drwLosNegativ = dtbLosNegativ.Rows(intRowCnt)
                    ' Lots for which FnLosNegSchonDa returns True are skipped; rows added earlier
                    ' in this loop reach the database only when Update runs after the loop.
                    If Not FnLosNegSchonDa(cnnDb, drwLosNegativ) Then
                        datNewRow = dsLosNegativ.Tables("M4Los").NewRow()
                        datNewRow.Item("IDHieb") = drwLosNegativ.Item("IDHieb")
                        datNewRow.Item("IDBa") = drwLosNegativ.Item("IDBa")
                        datNewRow.Item("IDKollektiv") = drwLosNegativ.Item("IDKollektiv")
                        ' The source row's LosNr becomes IdLosNr and is also the negative code
                        ' that selects the text and sort id below.
                        datNewRow.Item("IdLosNr") = drwLosNegativ.Item("LosNr")

                        ' Each code maps to a fixed text and sort id: -1 to -3 give HKSSorteID 4,
                        ' -4 and -5 give 5, -6 and -7 give 6, e.g. -4 yields the Derbholz energy
                        ' text with 5; a code outside -1 to -7 matches no case and keeps the
                        ' previous row's text and id, or String.Empty and 0 on the first row, and
                        ' a DBNull LosNr makes CType throw.
                        Select Case CType(drwLosNegativ.Item("LosNr"), Short)
                            Case -1
                                strTxt = "NvD: X-Holz lang"
                                shtHKSSorteID = 4
                            Case -2
                                strTxt = "NvD: X-Holz kurz"
                                shtHKSSorteID = 4
                            Case -3
                                strTxt = "NvD: Restderbholz"
                                shtHKSSorteID = 4
                            Case -4
                                strTxt = "Energieholz: Derbholz"
                                shtHKSSorteID = 5
                            Case -5
                                strTxt = "Energieholz: Reisig"
                                shtHKSSorteID = 5
                            Case -6
                                strTxt = "Restholz: übriges Derbholz-Energieholz"
                                shtHKSSorteID = 6
                            Case -7
                                strTxt = "Restholz: übriges Reisig-Energieholz"
                                shtHKSSorteID = 6
                        End Select
                        datNewRow.Item("Sortiment") = strTxt
                        datNewRow.Item("HKSSorteID") = shtHKSSorteID
                        ' The remaining columns get the same fixed values for every negative lot,
                        ' independent of the source row.
                        datNewRow.Item("Prioritaet") = 0
                        datNewRow.Item("GuetevonID") = 0
                        datNewRow.Item("GuetebisID") = 0
                        datNewRow.Item("Klammerstamm") = 0
                        datNewRow.Item("Baumfallende") = False
                        datNewRow.Item("Kranbaum") = False
                        datNewRow.Item("Kranwipfel") = False
                        datNewRow.Item("LaengeMin_m") = 0
                        datNewRow.Item("LaengeMax_m") = 0
                        datNewRow.Item("ZugBezGrID") = 1
                        datNewRow.Item("ZugabeWert") = 1
                        datNewRow.Item("ZugabeEinheit") = "%"
                        datNewRow.Item("ZugabeMin_cm") = 0
                        datNewRow.Item("DmDzmRind") = False
                        datNewRow.Item("LaengeRund_m") = 0
                        datNewRow.Item("BhdMin_cm") = 0
                        datNewRow.Item("BhdMax_cm") = 0
                        datNewRow.Item("DmMin_cm") = 0
                        datNewRow.Item("DmMax_cm") = 0
                        datNewRow.Item("DzMin_cm") = 0
                        datNewRow.Item("DzMax_cm") = 0
                        datNewRow.Item("EinheitMengeID") = 1
                        datNewRow.Item("MengeMin") = 0
                        datNewRow.Item("MengeMax") = 0
                        dsLosNegativ.Tables("M4Los").Rows.Add(datNewRow)
                    End If
                Next
                ' Update inserts only the new rows, reopening the connection that was closed after
                ' Fill.
                dapLosNegativ.Update(dsLosNegativ, "M4Los")
                cmbLosNegativ = Nothing
            End If
            dapLosNegativ = Nothing
            cmdLosNegativ = Nothing
            dsLosNegativ = Nothing
        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler clsDbEPA.InsertM4LosNegativ: " & ex.Message
            MsgBox(strMsg)
        Finally
            If prmParameter IsNot Nothing Then prmParameter = Nothing
            ' Closing here also covers the Catch path, so the passed connection is left closed
            ' after both normal and failed runs.
            If cnnDb.State = ConnectionState.Open Then cnnDb.Close()
        End Try
    End Sub

#End Region

End Class
