' Creates, saves and deletes lot rows of the M4Los table held in the form's shared DataSet dsvork,
' and loads the quality-class list for the lot selected in the grid. Saving checks the selection
' first and can run proofLossingle. It then takes a new detached row, or finds the existing one by
' its four key values, copies every input control into it and writes it back through daSorti. The
' New button sets blnnewsorti, which the first successful save clears again, and both save and
' delete reset blnedit when they finish. Deleting runs a parameterized OLE DB statement directly
' and then reloads the whole table, while losguete builds a query whose quality range comes from
' the active grid row.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each validation failure shows a message and leaves with Exit Sub, and the Finally block
    ''' still resets the cursor and blnedit in that case. Any exception calls RejectChanges on the
    ''' whole M4Los table, so pending changes in other rows are rolled back as well, not only this
    ''' lot.
    ''' </summary>
    Private Sub btnSavetbpgvorLos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetbpgvorLos.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty collective label means no tree-species collective has been picked from the
            ' species list yet, so nothing is saved.
            If lblKollNr.Text = "" Or IsNothing(lblKollNr.Text) Then
                MsgBox("Bitte wählen Sie über die Baumartenliste," + vbCrLf + " ein Baumarten-Kollektiv aus!")
                Exit Sub
            End If
            ' The label shows "0" until a lot number is chosen, so focus is sent to the lot editor
            ' ucbeLos.
            If lbllosNr.Text = "0" Or IsNothing(lbllosNr.Text) Then
                MsgBox("Bitte wählen Sie eine LosNummer > 0 aus !")
                ucbeLos.Focus()
                Exit Sub
            End If
            If ucbHKSSort.Value Is DBNull.Value Then
                MsgBox("Bitte wählen Sie eine HKS-Sorte aus!")
                Exit Sub
            End If
            ' When blnproofsingle is set, proofLossingle checks the lot and leaves its text in
            ' writestr. A False result shows that text and stops before any row is touched. A True
            ' result still shows the text if it contains "HINWEIS", adding that the save went
            ' ahead; otherwise the error box is cleared and hidden.
            If blnproofsingle = True Then
                If proofLossingle() = False Then
                    rtbError.Show()
                    rtbError.Text = writestr
                    ucbHKSSort.Focus()
                    Exit Sub
                Else
                    If InStr(writestr, "HINWEIS") <> 0 Then
                        writestr = writestr + vbCrLf + "Speicherung wurde durchgeführt!" + vbCrLf + _
                            "Sie können trotz der Hinweise weiterarbeiten, ohne Einfluß auf die Qualität der Ergebnisse!"
                        rtbError.Show()
                        rtbError.Text = writestr
                    Else
                        rtbError.Text = ""
                        rtbError.Hide()
                    End If
                End If
            End If
            ' A new lot gets a detached row from NewRow, which is added to the table only after
            ' all columns are filled. An existing lot is looked up with Rows.Find, which depends
            ' on the table's primary key being these four values in this order: hieb, species,
            ' collective, lot number.
            If blnnewsorti = True Then
                rowsorti = dsvork.Tables("M4Los").NewRow
            Else
                Dim obj(3) As Object
                obj(0) = ucbHiebID.Value
                obj(1) = ucbBaLos.Value
                obj(2) = lblKollNr.Text
                obj(3) = lbllosNr.Text
                rowsorti = dsvork.Tables("M4Los").Rows.Find(obj)
            End If
            ' Find returns Nothing when no row has this key combination, and the save stops
            ' without changing anything.
            If rowsorti Is Nothing Then
                MsgBox("Keine Zeile für Update gefunden!")
                Exit Sub
            Else
                rowsorti.Item("IDHieb") = ucbHiebID.Value
                If IsNothing(ucbBaLos.Value) Then
                    rowsorti.Item("IDBa") = DBNull.Value
                Else
                    rowsorti.Item("IDBa") = ucbBaLos.Value
                End If
                ' The key columns are filled from label text, so the DataRow converts these
                ' strings to the column types when they are assigned.
                rowsorti.Item("IDKollektiv") = lblKollNr.Text
                rowsorti.Item("IDLosNr") = lbllosNr.Text
                rowsorti.Item("Prioritaet") = ucbePrio.Value
                rowsorti.Item("Sortiment") = txtSorti.Text
                If IsNothing(ucbHKSSort.Value) Then
                    rowsorti.Item("HKSSorteID") = DBNull.Value
                    rowsorti.Item("ZugBezgrID") = DBNull.Value
                Else
                    rowsorti.Item("HKSSorteID") = ucbHKSSort.Value
                    ' ZugBezGrID is read from the combo's active row, so that row has to be the
                    ' one that belongs to the chosen HKS sort.
                    rowsorti.Item("ZugBezGrID") = ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value
                End If
                ' HKS sort 1 fills the quality range from the three STH combos, including the
                ' next-section quality. Every other sort uses the two IL combos and never writes
                ' NaechstAbschnittGute, so an edited row keeps its old value in that column.
                If ucbHKSSort.Value = 1 Then
                    If IsNothing(ucbgutvSTH.Value) Then
                        rowsorti.Item("GueteVonID") = DBNull.Value
                    Else
                        rowsorti.Item("GueteVonID") = ucbgutvSTH.Value
                    End If
                    If IsNothing(ucbgutbSTH.Value) Then
                        rowsorti.Item("GueteBisID") = DBNull.Value
                    Else
                        rowsorti.Item("GueteBisID") = ucbgutbSTH.Value
                    End If
                    If IsNothing(ucbgutnSTH.Value) Then
                        rowsorti.Item("NaechstAbschnittGute") = DBNull.Value
                    Else
                        rowsorti.Item("NaechstAbschnittGute") = ucbgutnSTH.Value
                    End If
                Else
                    If IsNothing(ucbgutvIL.Value) Then
                        rowsorti.Item("GueteVonID") = DBNull.Value
                    Else
                        rowsorti.Item("GueteVonID") = ucbgutvIL.Value
                    End If
                    If IsNothing(ucbgutbIL.Value) Then
                        rowsorti.Item("GueteBisID") = DBNull.Value
                    Else
                        rowsorti.Item("GueteBisID") = ucbgutbIL.Value
                    End If
                End If
                ' Every checkbox goes through the shared field clsDbEPA.intchecked, which is set
                ' to intTrue or intFalse and copied into the column right away, so the order of
                ' set and copy matters for each flag.
                If cbKlamm.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Klammerstamm") = clsDbEPA.intchecked
                If cbB.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Baumfallende") = clsDbEPA.intchecked
                If cbK.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("KranBaum") = clsDbEPA.intchecked
                If cbW.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("KranWipfel") = clsDbEPA.intchecked
                If IsNothing(ucbeLMin.Value) Then
                    rowsorti.Item("LaengeMin_m") = DBNull.Value
                Else
                    rowsorti.Item("LaengeMin_m") = ucbeLMin.Value
                End If
                If IsNothing(ucbeLMax.Value) Then
                    rowsorti.Item("LaengeMax_m") = DBNull.Value
                Else
                    rowsorti.Item("LaengeMax_m") = ucbeLMax.Value
                End If
                ' ZugBezGrID 2 takes the allowance value from ucbeueberm; any other group takes it
                ' from ucbLaeZu. Both write to the same ZugabeWert column, so only one of the two
                ' is stored.
                If ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value = 2 Then
                    If IsNothing(ucbeueberm.Value) Then
                        rowsorti.Item("ZugabeWert") = DBNull.Value
                    Else
                        rowsorti.Item("ZugabeWert") = ucbeueberm.Value
                    End If
                ElseIf IsNothing(ucbLaeZu.Value) Then
                    rowsorti.Item("ZugabeWert") = DBNull.Value
                Else
                    rowsorti.Item("ZugabeWert") = ucbLaeZu.Value
                End If

                rowsorti.Item("ZugabeEinheit") = lblEH.Text
                If IsNothing(uneLZugMincm.Value) Then
                    rowsorti.Item("ZugabeMin_cm") = DBNull.Value
                Else
                    rowsorti.Item("ZugabeMin_cm") = uneLZugMincm.Value
                End If
                ' The rounding length is stored from the combo's text, and 0 is written when that
                ' text is Nothing. The quantity unit below falls back to ID 1 when none is chosen.
                If IsNothing(ucbRund.Text) Then
                    rowsorti.Item("LaengeRund_m") = 0
                Else
                    rowsorti.Item("LaengeRund_m") = ucbRund.Text
                End If
                If IsNothing(ucbEHBegr.Value) Then
                    rowsorti.Item("EinheitMengeID") = 1
                Else
                    rowsorti.Item("EinheitMengeID") = ucbEHBegr.Value
                End If
                If IsNothing(ucbeBHDmin.Value) Then
                    rowsorti.Item("BHDMin_cm") = DBNull.Value
                Else
                    rowsorti.Item("BHDMin_cm") = ucbeBHDmin.Value
                End If
                If IsNothing(ucbeBHDmax.Value) Then
                    rowsorti.Item("BHDMax_cm") = DBNull.Value
                Else
                    rowsorti.Item("BHDMax_cm") = ucbeBHDmax.Value
                End If
                If cbRind.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("DmDzmRind") = clsDbEPA.intchecked
                ' The diameter group caption is switched to match the bark checkbox as part of the
                ' save.
                If cbRind.Checked = True Then
                    grpDurchm.Text = "Durchmesser (cm m.R.)"
                Else
                    grpDurchm.Text = "Durchmesser (cm o.R.)"
                End If

                If IsNothing(ucbeFussmin.Value) Then
                    rowsorti.Item("DfMin_cm") = DBNull.Value
                Else
                    rowsorti.Item("DfMin_cm") = ucbeFussmin.Value
                End If
                If IsNothing(ucbeFussmax.Value) Then
                    rowsorti.Item("DfMax_cm") = DBNull.Value
                Else
                    rowsorti.Item("DfMax_cm") = ucbeFussmax.Value
                End If
                If IsNothing(ucbeMittmin.Value) Then
                    rowsorti.Item("DmMin_cm") = DBNull.Value
                Else
                    rowsorti.Item("DmMin_cm") = ucbeMittmin.Value
                End If
                If IsNothing(ucbeMittmax.Value) Then
                    rowsorti.Item("DmMax_cm") = DBNull.Value
                Else
                    rowsorti.Item("DmMax_cm") = ucbeMittmax.Value
                End If
                If IsNothing(ucbeZopfmin.Value) Then
                    rowsorti.Item("DzMin_cm") = DBNull.Value
                Else
                    rowsorti.Item("DzMin_cm") = ucbeZopfmin.Value
                End If
                If IsNothing(ucbeZopfmax.Value) Then
                    rowsorti.Item("DzMax_cm") = DBNull.Value
                Else
                    rowsorti.Item("DzMax_cm") = ucbeZopfmax.Value
                End If
                If cbent.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Entrindet") = clsDbEPA.intchecked
                If cbMitt.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Mittenring") = clsDbEPA.intchecked
                If cbverm.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Vermessen") = clsDbEPA.intchecked
                If cbabgelangt.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Abgelaengt") = clsDbEPA.intchecked
                If cbges.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Gesetzt") = clsDbEPA.intchecked
                If cbabgelegt.Checked Then
                    clsDbEPA.intchecked = clsDbEPA.intTrue
                Else
                    clsDbEPA.intchecked = clsDbEPA.intFalse
                End If
                rowsorti.Item("Abgelegt") = clsDbEPA.intchecked

                If IsNothing(ucbeVolmin.Value) Then
                    rowsorti.Item("MengeMin") = DBNull.Value
                Else
                    rowsorti.Item("MengeMin") = ucbeVolmin.Value
                End If
                If IsNothing(ucbeVolmax.Value) Then
                    rowsorti.Item("MengeMax") = DBNull.Value
                Else
                    rowsorti.Item("MengeMax") = ucbeVolmax.Value
                End If
                ' The new row joins the table only here, after every column is set, so the table
                ' never contains a half-filled new row.
                If blnnewsorti = True Then
                    dsvork.Tables("M4Los").Rows.Add(rowsorti)
                End If
                ' The shared connection is opened if it is closed. Update sends the insert or
                ' update, and AcceptChanges then marks the table's rows as unchanged.
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If
                daSorti.Update(dsvork, "M4Los")
                dsvork.Tables("M4Los").AcceptChanges()
                ' After the first save of a new lot the form leaves new mode: the grid and the
                ' New/Delete buttons are enabled again, the species combo is locked, and the lot
                ' editor is swapped back for the lot label.
                If blnnewsorti = True Then
                    blnnewsorti = False
                    ugrLose.Enabled = True
                    btnNewtbpgvorLos.Enabled = True
                    btnDeltbpgvorLos.Enabled = True
                    ucbBaLos.Enabled = False
                    ucbeLos.Hide()
                    lbllosNr.Show()
                    ' The last grid row is treated as the lot just saved. It is activated, moved
                    ' to its sorted place and expanded. With no rows, no row is activated.
                    If ugrLose.Rows.Count > 0 Then
                        rowakt = ugrLose.Rows(ugrLose.Rows.Count - 1)
                        ugrLose.ActiveRow = rowakt
                        ugrLose.ActiveRow.RefreshSortPosition()
                        rowakt.Expanded = True
                    End If
                    ' Band 0 is sorted again after the grid has changed.
                    Me.ugrLose.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                End If
                ' setEinKZ is called with the hieb ID and 3 after every successful save, and the
                ' New and Delete handlers make the same call.
                setEinKZ(ucbHiebID.Value, 3)
            End If

        Catch exc As Exception
            MsgBox(exc.Message)
            ' If Update fails after a new row was added, this also removes that row from the
            ' table.
            dsvork.Tables("M4Los").RejectChanges()
        Finally
            Cursor.Current = Cursors.Default
            blnedit = False
        End Try
    End Sub

    ''' <summary>
    ''' Starts new-lot mode. The species combo is unlocked, and the grid and the New/Delete buttons
    ''' stay disabled until a save succeeds. clearsorti empties the inputs, and blnnewsorti makes
    ''' the next save create a row instead of looking one up.
    ''' </summary>
    Private Sub btnNewtbpgvorLos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewtbpgvorLos.Click
        ucbBaLos.Enabled = True
        ugrLose.Enabled = False
        clearsorti()
        blnnewsorti = True
        blnedit = True
        btnNewtbpgvorLos.Enabled = False
        btnDeltbpgvorLos.Enabled = False
        setEinKZ(ucbHiebID.Value, 3)
    End Sub

    ''' <summary>
    ''' Deletes the lot matching the same four values the save uses for Find. OLE DB binds ?
    ''' placeholders by position, so the parameters must be added in the WHERE order; their names
    ''' play no part in binding.
    ''' </summary>
    Private Sub btnDeltbpgvorLos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeltbpgvorLos.Click
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            strsql = clsDbEPA.strDelete & " FROM M4Los" & _
                " WHERE ((IDHieb = ?)" & _
                " AND (IDBa = ?)" & _
                " AND (IDKollektiv = ?)" & _
                " AND  (IDLosNr = ?))"

            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDBa", ucbBaLos.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDKollektiv", lblKollNr.Text)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDLosNr", lbllosNr.Text)
            clsDbEPA.sqlCommand.ExecuteNonQuery()
            ' The whole M4Los table is cleared and refilled from daSorti rather than removing one
            ' row, which also throws away unsaved edits in other rows. Afterwards the first row is
            ' selected and loaded with fillsorti, or the inputs are cleared when no rows are left.
            dsvork.Tables("M4Los").Clear()
            daSorti.Fill(dsvork, "M4Los")
            ugrLose.Refresh()
            If ugrLose.Rows.Count > 0 Then
                ugrLose.ActiveRow = ugrLose.Rows(0)
                fillsorti()
            Else
                clearsorti()
            End If
            setEinKZ(ucbHiebID.Value, 3)

        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            ' blnedit is reset here whether or not the delete succeeded.
            blnedit = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills the uddallguete dropdown with the quality classes allowed for the active grid lot, so
    ''' ugrLose needs an active row. Any earlier table is cleared and the old adapter disposed
    ''' first, because Fill would otherwise add rows to the previous results.
    ''' </summary>
    Private Sub losguete()
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            If dsvork.Tables.Contains("Def1GueteAlle") Then
                dsvork.Tables("Def1GueteAlle").Clear()
                daucbGut.Dispose()
            End If

            Dim lstParam As New List(Of Object)
            ' The row with IDGuete -1 is always included. Other rows must be at least GuetevonID,
            ' and at most GueteBisID only when that is not DBNull and greater than 0. Example:
            ' from 2 to 4 gives -1, 2, 3 and 4; an upper bound of 0 or null gives -1 and every ID
            ' from 2 up. The text column is chosen by clsDbEPA.strSprache and returned as
            ' Bemerkung.
            strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & _
                clsDbEPA.strSprache & " AS Bemerkung" & _
                " FROM Def1Gueteklassen" & _
                " WHERE (IDGuete = -1) OR (IDGuete >= ?"
            lstParam.Add(ugrLose.ActiveRow.Cells("GuetevonID").Value)

            If Not ugrLose.ActiveRow.Cells("GueteBisID").Value Is DBNull.Value Then
                If ugrLose.ActiveRow.Cells("GueteBisID").Value > 0 Then
                    strsql += " AND IDGuete <= ?"
                    lstParam.Add(ugrLose.ActiveRow.Cells("GueteBisID").Value)
                End If
            End If

            ' This closing parenthesis ends the group opened before "IDGuete >= ?", so the
            ' optional upper bound sits inside the OR branch.
            strsql += ") ORDER BY IDGuete "

            daucbGut = New OleDb.OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            ' Parameters are named p0, p1 and so on from the running count. Only their order
            ' matters, and it matches the order of the ? placeholders in strsql.
            For Each objParam As Object In lstParam
                daucbGut.SelectCommand.Parameters.AddWithValue("p" & daucbGut.SelectCommand.Parameters.Count, objParam)
            Next
            ' The new adapter fills the same table name every time, so the dropdown is rebound to
            ' the refreshed Def1GueteAlle table with ID as value and Guete as display text.
            dcbGut = New OleDb.OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsvork, "Def1GueteAlle")
            uddallguete.DataSource = dsvork.Tables("Def1GueteAlle")
            uddallguete.ValueMember = "IDGuete"
            uddallguete.DisplayMember = "Guete"
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally

        End Try

    End Sub

End Class
