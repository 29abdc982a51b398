' Edits the rows of the Vor6Teilarbeit table that belong to the record selected in ugrVerf, with
' ugrTA listing those rows and the form's controls holding one row at a time. Selecting in ugrVerf
' sets the shared key fields intVerfHerkunft and intVerf, and selecting in ugrTA calls fillTA.
' Saving either fills a new row (when blnnewTA is set by the new-row path) or finds the existing
' row by its three-part key, copies every control into it, and writes it back through
' daVor6Teilarbeit. Deleting runs a direct OleDb command and then reloads the whole table. The
' dropdown handlers filter dependent dropdowns by the chosen tariff and copy default values into
' the fields the save reads.
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

#Region " Teilarbeiten "

    ''' <summary>
    ''' blnnewTA decides between insert and update; on update the row is looked up by
    ''' intVerfHerkunft, intVerf and intTA, so these must already hold the current row's key.
    ''' </summary>
    Private Sub btnSavetbpgArbeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetbpgArbeit.Click
        Try
            Dim ia1() As Object
            Dim rowFin As DataRow

            Cursor.Current = Cursors.WaitCursor
            If blnnewTA = True Then 'add New Row to Table
                RowTA = dsStamm.Tables("Vor6Teilarbeit").NewRow
            Else 'find Row to update
                ' Rows.Find with an object array needs the table's primary key to be set, with the
                ' values in the same column order as the key; otherwise it throws and the Catch
                ' below reports it.
                ia1 = New Object(2) {intVerfHerkunft, intVerf, intTA}
                RowTA = dsStamm.Tables("Vor6Teilarbeit").Rows.Find(ia1)
            End If
            ' Only the update path can get here with Nothing, because NewRow always returns a row.
            If RowTA Is Nothing Then
                MsgBox("Keine Zeile für Update gefunden!")
            Else
                'Fill Row
                RowTA("IDHerkunft") = intVerfHerkunft
                RowTA("IDVerfahren") = intVerf
                RowTA("IDTeilarbeit") = intTA
                ' An empty dropdown falls back to a fixed ID, e.g. no work type gives
                ' TeilarbeitArtID 1 and no wage form gives LohnformID 3.
                If IsNothing(ucbTA.Value) Then
                    RowTA("TeilarbeitArtID") = 1
                Else
                    RowTA("TeilarbeitArtID") = ucbTA.Value
                End If
                If IsNothing(ucbEinsatz.Value) Then
                    RowTA("EinsatzID") = 1
                Else
                    RowTA("EinsatzID") = ucbEinsatz.Value
                End If
                If IsNothing(ucbLohnform.Value) Then
                    RowTA("LohnformID") = 3
                Else
                    RowTA("LohnformID") = ucbLohnform.Value
                End If
                RowTA("Flaechenanteil_pz") = nudFLAnt.Value

                ' fill Begranzung
                If IsNothing(ucbBegr.Value) Then
                    RowTA("BegrenzungsartID") = 0
                Else
                    RowTA("BegrenzungsartID") = ucbBegr.Value
                End If
                If IsNothing(ucbHKSB.Value) AndAlso ucbBegr.Value = 3 Then
                    RowTA("Begrenzung") = 0
                Else
                    ' The limit value comes from ucbHKSB only when limit type 3 is chosen,
                    ' otherwise from nudBHD. When type 3 is chosen and ucbHKSB is empty, the
                    ' value is 0.
                    If ucbBegr.Value = 3 Then
                        RowTA("Begrenzung") = ucbHKSB.Value
                    Else
                        RowTA("Begrenzung") = nudBHD.Value
                    End If
                End If
                RowTA("ESTSeilGfaktMS_CtMin") = uneESTSeilGSach.Value
                If IsNothing(ucbBauB.Value) Then
                    ' BaID uses -3 as its fallback, unlike the 0 or 1 used for the other empty
                    ' dropdowns.
                    RowTA("BaID") = -3
                Else
                    RowTA("BaID") = ucbBauB.Value
                End If

                'Ab hier GrpEST
                If grpEST.Visible = True Then
                    RowTA("ESTSeilZeitWerkzeug_EURh") = uneESTWZGFakt.Value
                    RowTA("ZeitESTMSSatz_EURh") = uneESTMSSatz.Value
                Else
                    RowTA("ESTSeilZeitWerkzeug_EURh") = uneWZGFakt.Value
                    RowTA("ZeitESTMSSatz_EURh") = uneMSSatz.Value
                End If
                If grpSachMot.Visible = True Then
                    RowTA("SeilZeitMietsatz_EURMAS") = ucbZTMietsatz.Text
                Else
                    RowTA("SeilZeitMietsatz_EURMAS") = uneMietsatz.Value
                End If
                RowTA("ESTSeilGfaktArbeiter_CtMin") = uneESTSeilG.Value
                'Ab hier Grp Stückzeitlohn
                If grpStckLohn.Visible = True Then
                    ' With the piece-rate panel shown the hourly wage is stored as the constant 1.
                    ' In the other branches the combo text is converted to Single, and text that
                    ' is not numeric throws, which sends control to the Catch and rolls the table
                    ' back.
                    RowTA("ZeitESTLohn_EURh") = 1
                    RowTA("LNK_pz") = nudStLNK.Value
                ElseIf grpEST.Visible = True Then
                    RowTA("ZeitESTLohn_EURh") = CType(ucbLohnEST.Text, Single)
                    RowTA("LNK_pz") = nudESTLNKPZ.Value
                Else
                    RowTA("ZeitESTLohn_EURh") = CType(ucbLohn.Text, Single)
                    RowTA("LNK_pz") = nudLNKPZ.Value
                End If
                RowTA("ESTSeilGarantieLohn_EURh") = uneGarantieLohn.Value
                RowTA("ESTSeilVerdienstGrenze_EURh") = uneVerdienstGr.Value
                RowTA("ESTSockellohn_EURh") = uneSockel.Value
                RowTA("ESTSeilZeitgrad_pz") = nudZeitgrad.Value
                RowTA("ESTZuschlagA_pz") = uneZuAbA.Value
                RowTA("ESTZuschlagSth_pz") = nudStammhp.Value
                RowTA("ESTVorliefEntfIL_m") = nudVorliefentfIL.Value
                RowTA("ESTVorliefEntfIS_m") = nudVorliefentfIS.Value
                RowTA("ESTStosslaengeIS_m") = nudStossl.Value
                ' intchecked is a shared field that is reused below for the VAT flag, so each
                ' assignment must be written to its column before the field is set again.
                If cbHandentr.Checked = True Then
                    intchecked = intTrue
                Else
                    intchecked = intFalse
                End If
                RowTA("ESTEntrindetManuell") = intchecked
                If IsNothing(ucbHeKlasse.Value) Then
                    RowTA("ESTEntrindAbKlasseID") = 0
                Else
                    RowTA("ESTEntrindAbKlasseID") = ucbHeKlasse.Value
                End If
                RowTA("ESTEntrindimSaft_pz") = nudImSaft.Value
                RowTA("ESTEntrindausserSaft_pz") = nudaSaft.Value
                RowTA("ESTEntrindnachtraeglich_pz") = nudnach.Value
                RowTA("UnternehmerZu_pz") = nudUZ.Value
                If grpUnternehmer.Visible = True Then
                    If cbUMwSt.Checked = True Then
                        intchecked = intTrue
                    Else
                        intchecked = intFalse
                    End If
                    RowTA("MwSt_pz") = uneMWST.Value
                Else
                    If cbMwSt.Checked = True Then
                        intchecked = intTrue
                    Else
                        intchecked = intFalse
                    End If
                    RowTA("MwSt_pz") = ucbStMwSt.Text
                End If
                ' Receives whichever VAT checkbox was read in the branch above: cbUMwSt when
                ' grpUnternehmer is shown, otherwise cbMwSt.
                RowTA("MwSt") = intchecked
                If grpDuV.Visible = True Then
                    RowTA("Rotte") = nudStGrp.Value
                Else
                    RowTA("Rotte") = nudGruppe.Value
                End If

                ' Machine, reference unit and surcharge come from the piece-rate controls or the
                ' time-wage controls, chosen in the same way as the wage above; with no active
                ' tariff row the reference ID is 0.
                If grpStckLohn.Visible = True Then
                    RowTA("ZeitStckMaschineID") = ucbStMasch.Value
                    If Not IsNothing(ucbStTarif.ActiveRow) Then
                        RowTA("ZeitStckBezugID") = ucbStTarif.ActiveRow.Cells("EinheitBezugID").Value
                    Else
                        RowTA("ZeitStckBezugID") = 0
                    End If
                    RowTA("ZeitStckZuschlag_pz") = nudStZuAbschl.Value
                Else
                    RowTA("ZeitStckMaschineID") = ucbMasch.Value
                    If Not IsNothing(ucbLZ.ActiveRow) Then
                        RowTA("ZeitStckBezugID") = ucbLZ.ActiveRow.Cells("EinheitBezugID").Value
                    Else
                        RowTA("ZeitStckBezugID") = 0
                    End If
                    RowTA("ZeitStckZuschlag_pz") = nudLZuAb.Value
                End If
                RowTA("ZeitFASproMAS") = nudFaktMas.Value

                'Ab hier Seil
                If IsNothing(ucbTarif.Value) Then
                    RowTA("SeilTarifID") = 0
                Else
                    RowTA("SeilTarifID") = ucbTarif.Value
                End If
                RowTA("SeilRueckEntf") = nudEntf.Value
                RowTA("SeilKorrFakt") = nudSeilKorr.Value
                ' The first enabled control in the order nud30, nudArb, nudArbp supplies the
                ' value; with none enabled the surcharge is 0. The same rule applies to nudMSm and
                ' nudMSp below.
                If nud30.Enabled = True Then
                    RowTA("SeilZuschlagAodArb") = nud30.Value
                ElseIf nudArb.Enabled = True Then
                    RowTA("SeilZuschlagAodArb") = nudArb.Value
                ElseIf nudArbp.Enabled = True Then
                    RowTA("SeilZuschlagAodArb") = nudArbp.Value
                Else
                    RowTA("SeilZuschlagAodArb") = 0
                End If
                If nudMSm.Enabled = True Then
                    RowTA("SeilZuschlagBodMS") = nudMSm.Value
                ElseIf nudMSp.Enabled = True Then
                    RowTA("SeilZuschlagBodMS") = nudMSp.Value
                Else
                    RowTA("SeilZuschlagBodMS") = 0
                End If

                'Sachkosten
                If IsNothing(ucbStTarif.ActiveRow) Then
                    RowTA("StckTarifID") = 0
                Else
                    RowTA("StckTarifID") = ucbStTarif.ActiveRow.Cells("IDTarifNr").Value
                End If
                If IsNothing(ucbStEh.Value) Then
                    RowTA("StckEinheitID") = 0
                Else
                    RowTA("StckEinheitID") = ucbStEh.Value
                End If
                ' The count columns StckAnzahl and ZeitAnzahl are always saved as 0, whatever the
                ' form shows.
                RowTA("StckAnzahl") = 0
                If IsNothing(ucbStLK.Value) Then
                    RowTA("StckLohnKosten") = 0
                Else
                    RowTA("StckLohnKosten") = ucbStLK.Value
                End If
                RowTA("StckSachkosten") = uneStSachkost.Value
                RowTA("StckDauer_h") = nudDauer.Value

                'Lohnzeit.
                If IsNothing(ucbLZ.ActiveRow) Then
                    RowTA("ZeitTarifID") = 0
                Else
                    RowTA("ZeitTarifID") = ucbLZ.ActiveRow.Cells("IDTarifNr").Value
                End If
                If IsNothing(ucbLEH.Value) Then
                    RowTA("ZeitEinheitID") = 0
                Else
                    RowTA("ZeitEinheitID") = ucbLEH.Value
                End If
                RowTA("ZeitAnzahl") = 0
                If IsNothing(ucbArbeiter.Value) Then
                    RowTA("ZeitArbZeit") = 0
                Else
                    RowTA("ZeitArbZeit") = ucbArbeiter.Value
                End If
                RowTA("ZeitMSZeit") = uneMS.Value
                If IsNothing(ucbAnzahl.Value) Then
                    RowTA("ZeitLeistungMaschine") = 0
                Else
                    RowTA("ZeitLeistungMaschine") = ucbAnzahl.Value
                End If
                RowTA("ZeitSonstKosten_EUR") = nudSoKo.Value
                ' The row is added only after every column is filled, because Rows.Add checks the
                ' table's constraints, such as the primary key, at that moment.
                If blnnewTA = True Then
                    dsStamm.Tables("Vor6Teilarbeit").Rows.Add(RowTA)
                End If

                ' The connection is opened only when closed, and it stays open after this handler.
                If DBConnection1.State = ConnectionState.Closed Then
                    DBConnection1.Open()
                End If

                ' Update sends the new or changed row to the database. AcceptChanges then marks
                ' every row of the table as unchanged, so the next save does not send it again.
                daVor6Teilarbeit.Update(dsStamm, "Vor6Teilarbeit")
                dsStamm.Tables("Vor6Teilarbeit").AcceptChanges()
                If blnnewTA = True Then
                    blnnewTA = False
                    ' After the first successful save of a new row, the buttons and both grids
                    ' that the new-row path disabled are enabled again, and blnnewTA is cleared so
                    ' the next save updates.
                    btnNewtbpgArbeit.Enabled = True
                    btnDeltbpgArbeit.Enabled = True
                    btnPrinttbpgArbeit.Enabled = True
                    btnExceltbpgArbeit.Enabled = True

                    ' The last grid row is made active, on the assumption that the new row lands
                    ' at the end before the sort is refreshed. With no rows, no row is
                    ' activated.
                    If ugrTA.Rows.Count > 0 Then
                        rowakt = ugrTA.Rows(ugrTA.Rows.Count - 1)
                        ugrTA.ActiveRow = rowakt
                        ugrTA.ActiveRow.RefreshSortPosition()
                    End If
                    ugrTA.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                    ugrTA.Enabled = True
                    ugrVerf.Enabled = True
                End If
            End If
        Catch ex As Exception
            ' RejectChanges undoes every pending change in the table, and it removes a new row if
            ' that row was already added. blnnewTA stays set, so the next save tries the insert
            ' again.
            MsgBox(ex.Message)
            dsStamm.Tables("Vor6Teilarbeit").RejectChanges()
        Finally
            Cursor.Current = Cursors.Default

            ' Runs on every outcome, including when no row was found to update.
            blnedit = False

        End Try
    End Sub

    ''' <summary>
    ''' Both grids are locked so the selection cannot move while a new row is pending; the save path
    ''' unlocks them.
    ''' </summary>
    Private Sub btnNewtbpgArbeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewtbpgArbeit.Click
        ugrVerf.Enabled = False
        ugrTA.Enabled = False
        setNewTA()

    End Sub

    ''' <summary>
    ''' Nothing happens unless a row is active in ugrTA. The key combines the parent record fields
    ''' with the IDTeilarbeit of the active grid row.
    ''' </summary>
    Private Sub btnDeltbpgArbeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeltbpgArbeit.Click
        Try
            If Not IsNothing(ugrTA.ActiveRow) Then
                If DBConnection1.State = ConnectionState.Closed Then
                    DBConnection1.Open()
                End If
                'Delete Teilarbeit
                strsql = strDelete & " FROM Vor6Teilarbeit WHERE ((IDHerkunft = ?)" & _
                        " AND (IDVerfahren = ?)" & _
                        " AND (IDTeilarbeit = ?))"

                ' OleDb binds ? placeholders by position, so the three parameters must be added in
                ' the same order as they appear in the WHERE clause; their names are ignored.
                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                sqlCommand.Parameters.AddWithValue("IDHerkunft", intVerfHerkunft)
                sqlCommand.Parameters.AddWithValue("IDVerfahren", intVerf)
                sqlCommand.Parameters.AddWithValue("IDTeilarbeit", ugrTA.ActiveRow.Cells("IDTeilarbeit").Value)
                sqlCommand.ExecuteNonQuery()
                ' The table is cleared and refilled from the database instead of removing one row
                ' locally, so grid and database agree afterwards.
                dsStamm.Tables("Vor6Teilarbeit").Clear()
                daVor6Teilarbeit.Fill(dsStamm, "Vor6Teilarbeit")
                ugrTA.Refresh()
                ' After the reload the first row is loaded into the form, or with no rows left the
                ' form switches to new-row mode through setNewTA.
                If ugrTA.Rows.Count > 0 Then ' anzi nach fill positionieren (neuer index)
                    ugrTA.ActiveRow = ugrTA.Rows(0)
                    fillTA()
                Else
                    setNewTA()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            blnedit = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads the form from ugrTA only when a row is active, so clearing the selection keeps the
    ''' current form contents.
    ''' </summary>
    Private Sub ugrTA_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugrTA.AfterSelectChange
        If Not IsNothing(ugrTA.ActiveRow) Then
            fillTA()
        End If
    End Sub

    Private Sub ugrVerf_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugrVerf.AfterSelectChange

        ' With no parent row selected, the key falls back to intpbIDFHerkunft with IDVerfahren 1.
        If Not IsNothing(ugrVerf.ActiveRow) Then
            intVerfHerkunft = ugrVerf.ActiveRow.Cells("IDHerkunft").Value
            intVerf = ugrVerf.ActiveRow.Cells("IDVerfahren").Value
        Else
            intVerfHerkunft = intpbIDFHerkunft
            intVerf = 1
        End If

        ' The first ugrTA row is loaded if there is one, and the buttons are enabled; with an
        ' empty grid the form switches to new-row mode instead.
        If ugrTA.Rows.Count > 0 Then
            ugrTA.ActiveRow = ugrTA.Rows(0)
            fillTA()
            btnDeltbpgArbeit.Enabled = True
            btnNewtbpgArbeit.Enabled = True
            btnExceltbpgArbeit.Enabled = True
            btnPrinttbpgArbeit.Enabled = True
            blnnewTA = False
        Else
            setNewTA()
        End If

    End Sub

    ''' <summary>
    ''' Copies the chosen machine's rent rate into ucbZTMietsatz, whose text the save writes to
    ''' SeilZeitMietsatz_EURMAS when grpSachMot is visible.
    ''' </summary>
    Private Sub ucbMasch_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbMasch.AfterCloseUp
        If Not IsNothing(ucbMasch.ActiveRow) Then
            ucbZTMietsatz.Value = ucbMasch.ActiveRow.Cells("Mietsatz").Value
        End If

    End Sub


    ''' <summary>
    ''' Old filters are cleared first so conditions from earlier tariffs do not pile up. With no
    ''' active tariff row the first row is taken, and then ucbArbeiter and ucbAnzahl show only rows
    ''' whose IDTarifNr matches that tariff.
    ''' </summary>
    Private Sub ucbLZ_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLZ.ValueChanged
        ucbArbeiter.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Clear()
        ucbAnzahl.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Clear()
        If IsNothing(ucbLZ.ActiveRow) Then
            If ucbLZ.Rows.Count > 0 Then
                ucbLZ.ActiveRow = ucbLZ.Rows(0)
            End If
        End If
        If Not IsNothing(ucbLZ.ActiveRow) Then
            ucbArbeiter.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Add(FilterComparisionOperator.Equals, ucbLZ.ActiveRow.Cells("IDTarifNr").Value)
            ucbAnzahl.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Add(FilterComparisionOperator.Equals, ucbLZ.ActiveRow.Cells("IDTarifNr").Value)
            lblBezug.Text = ucbLZ.ActiveRow.Cells("BezugEinheit").Value
            ' Setting ucbLEH raises ucbLEH_ValueChanged when the value changes, which switches
            ' between the worker and the output fields.
            ucbLEH.Value = ucbLZ.ActiveRow.Cells("EinheitZeitID").Value
        End If
    End Sub

    Private Sub ucbLEH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLEH.ValueChanged
        If Not IsNothing(ucbLEH.ActiveRow) Then
            ' A unit whose IDMotormanuell equals intFalse shows the output count and hides the
            ' worker time; any other value does the reverse. The save still reads both dropdowns
            ' whatever is shown.
            If ucbLEH.ActiveRow.Cells("IDMotormanuell").Value = intFalse Then
                lblArbeiter.Visible = False
                ucbArbeiter.Visible = False
                lblAnzahl.Visible = True
                ucbAnzahl.Visible = True
            Else
                lblArbeiter.Visible = True
                ucbArbeiter.Visible = True
                lblAnzahl.Visible = False
                ucbAnzahl.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like ucbLZ_ValueChanged for piece-rate tariffs: it filters ucbStLK by IDTarifNr and
    ''' copies the unit, VAT flag and VAT rate from the tariff row.
    ''' </summary>
    Private Sub ucbStTarif_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbStTarif.ValueChanged
        ucbStLK.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Clear()
        If IsNothing(ucbStTarif.ActiveRow) Then
            If ucbStTarif.Rows.Count > 0 Then
                ucbStTarif.ActiveRow = ucbStTarif.Rows(0)
            End If
        End If
        If Not IsNothing(ucbStTarif.ActiveRow) Then
            ucbStLK.DisplayLayout.Bands(0).ColumnFilters("IDTarifNr").FilterConditions.Add(FilterComparisionOperator.Equals, ucbStTarif.ActiveRow.Cells("IDTarifNr").Value)
            lblStBezText.Text = ucbStTarif.ActiveRow.Cells("BezugEinheit").Value
            ucbStEh.Value = ucbStTarif.ActiveRow.Cells("EinheitStueckID").Value
            cbMwSt.Checked = ucbStTarif.ActiveRow.Cells("MwSt").Value

            ' A DBNull VAT rate is shown as "0". This text is saved to MwSt_pz when grpUnternehmer
            ' is hidden.
            If IsDBNull(ucbStTarif.ActiveRow.Cells("MwSt_pz").Value) Then
                ucbStMwSt.Text = "0"
            Else
                ucbStMwSt.Text = ucbStTarif.ActiveRow.Cells("MwSt_pz").Value.ToString
            End If
        End If

    End Sub

    Private Sub ucbStLK_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbStLK.ValueChanged
        If Not IsNothing(ucbStLK.ActiveRow) Then
            ' The material cost of the chosen wage-cost row lands in uneStSachkost, which the save
            ' writes to StckSachkosten.
            uneStSachkost.Value = ucbStLK.ActiveRow.Cells("Sachkosten").Value
        End If
    End Sub

    Private Sub ucbArbeiter_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbArbeiter.AfterCloseUp
        If Not IsNothing(ucbArbeiter.ActiveRow) Then
            ' The chainsaw value of the chosen worker row lands in uneMS, which the save writes to
            ' ZeitMSZeit.
            uneMS.Value = ucbArbeiter.ActiveRow.Cells("WertMSaege").Value
        End If
    End Sub

#End Region

#Region "Print Teilarbeiten"
    Private Sub btnExceltbpgArbeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgArbeit.Click
        Try
            ' The file name is fixed, so each export overwrites the previous file in
            ' strEXCELExportPath. Errors such as a missing folder are only shown in a message box.
            UltraGridExcelExporter1.Export(ugrVerf, strEXCELExportPath & "\" & "VorgabeArbeitsverfahren.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub btnPrinttbpgArbeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgArbeit.Click
        Try
            ' The white background applies only for the preview. ResetAppearance in Finally
            ' restores the default layout appearance, not any value set before, so other custom
            ' appearance settings are cleared as well.
            ugrVerf.DisplayLayout.Appearance.BackColor = Color.White
            ugrVerf.PrintPreview()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ugrVerf.DisplayLayout.ResetAppearance()
        End Try
    End Sub

#End Region

End Class
