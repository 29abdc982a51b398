' Edits assortment records of the Vor4Sortimente table on this form. Closing the ucbSorti dropdown
' finds the chosen row by primary key and copies its columns into the edit controls. The save
' button checks the input, copies the controls back into a new or existing row, writes it through
' daSorti and reloads the SelSortimente list behind ucbSorti. Form-level fields (RowSorti,
' pkeysort, intfirstgut, intlastgut, writestr and the blnnewSorti, blneditsort and
' blnexitsavesorti flags) carry state between these handlers. The handlers for cbB and cbK keep
' those two boxes from both being checked.
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in a fixed order: name, tree species, no grade prices yet, then
    ''' proofLossingle. Each failure shows a message and returns before RowSorti is touched, so a
    ''' rejected save changes no data.
    ''' </summary>
    Private Sub btnsavetbpgbassort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsavetbpgbassort.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If txtSorti.Text Is Nothing Or txtSorti.Text = "" Then
                MsgBox("Bitte geben Sie einen Such- und Sortierbegriff für das Sortiment ein!")
                txtSorti.Focus()
                Exit Sub
            End If
            ' A species value of 0 is treated the same as no selection.
            If IsNothing(ucbBASort.Value) OrElse ucbBASort.Value.Equals(0) Then
                MsgBox("Bitte wählen Sie eine Baumart aus!")
                ucbBASort.Focus()
                Exit Sub
            End If
            ' CInt fails on an empty or non-numeric ID text. That exception goes to the Catch
            ' block, which shows its message and rolls back the table.
            If proofgutex(CInt(txtsortiid.Text)) Then
                MsgBox("Es sind bereits Preise zu Gütestufen angelegt," & vbCrLf & "     keine Änderung mehr möglich!")
                Exit Sub
            End If
            ' proofLossingle reports failure by returning False and leaves its messages in
            ' writestr. They are shown in rtbError, and focus moves to the grade-type combo.
            If proofLossingle() = False Then
                rtbError.Show()
                rtbError.Text = writestr
                ucbHKSSort.Focus()
                Exit Sub
            End If
            ' A passing check can still leave notes marked "HINWEIS" in writestr. These stay
            ' visible but do not stop the save. With no notes, the error box is cleared and
            ' hidden.
            If InStr(writestr, "HINWEIS") <> 0 Then
                'wenn nur Hinweise, trotzdem Abspeichern zulassen
                writestr = writestr & vbCrLf & "Speicherung wird trotz der Hinweise durchgeführt!"
                rtbError.Show()
                rtbError.Text = writestr
            Else
                rtbError.Text = ""
                rtbError.Hide()
            End If
            If blnnewSorti = True Then
                RowSorti = dsStamm.Tables("Vor4Sortimente").NewRow
            Else
                ' The key comes from the selected combo value and falls back to the ID text box
                ' when the combo is empty. Rows.Find needs the table to have a primary key.
                pkeysort = New Object
                pkeysort = ucbSorti.Value
                If IsNothing(pkeysort) Then
                    pkeysort = txtsortiid.Text
                End If
                RowSorti = dsStamm.Tables("Vor4Sortimente").Rows.Find(pkeysort)
            End If
            ' Find returns Nothing when no row has that key, so the save stops here without
            ' writing.
            If RowSorti Is Nothing Then
                MsgBox("Keine Zeile für Update gefunden!")
                Exit Sub
            Else
                ' IDSortiment is written from the text box for existing rows as well as new ones.
                RowSorti.Item("IDSortiment") = txtsortiid.Text
                RowSorti.Item("Sortiment") = txtSorti.Text
                If IsNothing(ucbBASort.Value) Then
                    RowSorti.Item("BaId") = DBNull.Value
                Else
                    RowSorti.Item("BaId") = ucbBASort.Value
                End If
                If IsNothing(udtesorti.Value) Then
                    RowSorti.Item("Datum") = DBNull.Value
                Else
                    ' Only the short date text is stored, so any time of day in the date control
                    ' is dropped.
                    RowSorti.Item("Datum") = udtesorti.DateTime.ToShortDateString
                End If
                ' ZugBezGrID is read from the active row of the grade-type combo, so it always
                ' follows the chosen HKS type.
                If IsNothing(ucbHKSSort.Value) Then
                    RowSorti.Item("HKSSorteID") = DBNull.Value
                    RowSorti.Item("ZugBezgrID") = DBNull.Value
                Else
                    RowSorti.Item("HKSSorteID") = ucbHKSSort.Value
                    RowSorti.Item("ZugBezGrID") = ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value
                End If
                ' Type 1 uses the three STH grade combos (from, to, next section). Every other
                ' type uses the two IL combos, and NaechstAbschnittGute is then left as it was.
                ' intfirstgut and intlastgut record the range, with 0 for an empty combo.
                If ucbHKSSort.Value = 1 Then
                    If IsNothing(ucbgutvSTH.Value) Then
                        RowSorti.Item("GueteVonID") = DBNull.Value
                        intfirstgut = 0
                    Else
                        RowSorti.Item("GueteVonID") = ucbgutvSTH.Value
                        intfirstgut = CInt(ucbgutvSTH.Value)
                    End If
                    If IsNothing(ucbgutbSTH.Value) Then
                        RowSorti.Item("GueteBisID") = DBNull.Value
                        intlastgut = 0
                    Else
                        RowSorti.Item("GueteBisID") = ucbgutbSTH.Value
                        intlastgut = CInt(ucbgutbSTH.Value)
                    End If
                    If IsNothing(ucbgutnSTH.Value) Then
                        RowSorti.Item("NaechstAbschnittGute") = DBNull.Value
                    Else
                        RowSorti.Item("NaechstAbschnittGute") = ucbgutnSTH.Value
                    End If
                Else
                    If IsNothing(ucbgutvIL.Value) Then
                        RowSorti.Item("GueteVonID") = DBNull.Value
                        intfirstgut = 0
                    Else
                        RowSorti.Item("GueteVonID") = ucbgutvIL.Value
                        intfirstgut = ucbgutvIL.Value
                    End If
                    If IsNothing(ucbgutbIL.Value) Then
                        RowSorti.Item("GueteBisID") = DBNull.Value
                        intlastgut = 0
                    Else
                        RowSorti.Item("GueteBisID") = ucbgutbIL.Value
                        intlastgut = CInt(ucbgutbIL.Value)
                    End If
                End If
                ' Checkbox states are stored as booleans without any null case.
                RowSorti.Item("Klammerstamm") = cbKlamm.Checked
                RowSorti.Item("Baumfallende") = cbB.Checked
                RowSorti.Item("KranBaum") = cbK.Checked
                RowSorti.Item("KranWipfel") = cbW.Checked
                If IsNothing(ucbeLMin.Value) Then
                    RowSorti.Item("LaengeMin_m") = DBNull.Value
                Else
                    RowSorti.Item("LaengeMin_m") = ucbeLMin.Value
                End If
                If IsNothing(ucbeLMax.Value) Then
                    RowSorti.Item("LaengeMax_m") = DBNull.Value
                Else
                    RowSorti.Item("LaengeMax_m") = ucbeLMax.Value
                End If
                ' Reference group 2 takes the allowance from ucbeueberm, and any other group takes
                ' it from ucbLaeZu. Both feed the same ZugabeWert column, and loading writes that
                ' column back into both controls.
                If ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value = 2 Then
                    If IsNothing(ucbeueberm.Value) Then
                        RowSorti.Item("ZugabeWert") = DBNull.Value
                    Else
                        RowSorti.Item("ZugabeWert") = ucbeueberm.Value
                    End If
                Else
                    If IsNothing(ucbLaeZu.Value) Then
                        RowSorti.Item("ZugabeWert") = DBNull.Value
                    Else
                        RowSorti.Item("ZugabeWert") = ucbLaeZu.Value
                    End If
                End If
                ' The allowance unit is stored as the label text, which the load step sets from
                ' the same column.
                RowSorti.Item("ZugabeEinheit") = lblEH.Text
                If IsNothing(uneLZugMincm.Value) Then
                    RowSorti.Item("ZugabeMin_cm") = DBNull.Value
                Else
                    RowSorti.Item("ZugabeMin_cm") = uneLZugMincm.Value
                End If
                ' Unlike the other optional fields, an empty rounding length is stored as 0 and an
                ' empty quantity unit as 1, not as DBNull.
                If IsNothing(ucbRund.Value) Then
                    RowSorti.Item("LaengeRund_m") = 0
                Else
                    RowSorti.Item("LaengeRund_m") = ucbRund.Value
                End If
                If IsNothing(ucbEHBegr.Value) Then
                    RowSorti.Item("EinheitMengeID") = 1
                Else
                    RowSorti.Item("EinheitMengeID") = ucbEHBegr.Value
                End If
                If IsNothing(ucbeVolmin.Value) Then
                    RowSorti.Item("BHDMin_cm") = DBNull.Value
                Else
                    RowSorti.Item("BHDMin_cm") = ucbeVolmin.Value
                End If
                If IsNothing(ucbeVolmax.Value) Then
                    RowSorti.Item("BHDMax_cm") = DBNull.Value
                Else
                    RowSorti.Item("BHDMax_cm") = ucbeVolmax.Value
                End If
                RowSorti.Item("DmDzmRind") = cbRind.Checked
                ' The diameter group caption follows the bark flag: "m.R." when checked, "o.R."
                ' otherwise.
                If cbRind.Checked = True Then
                    grpDurchm.Text = "Durchmesser (cm m.R.)"
                Else
                    grpDurchm.Text = "Durchmesser (cm o.R.)"
                End If
                If IsNothing(ucbeFussmin.Value) Then
                    RowSorti.Item("DfMin_cm") = DBNull.Value
                Else
                    RowSorti.Item("DfMin_cm") = ucbeFussmin.Value
                End If
                If IsNothing(ucbeFussmax.Value) Then
                    RowSorti.Item("DfMax_cm") = DBNull.Value
                Else
                    RowSorti.Item("DfMax_cm") = ucbeFussmax.Value
                End If
                If IsNothing(ucbeMittmin.Value) Then
                    RowSorti.Item("DmMin_cm") = DBNull.Value
                Else
                    RowSorti.Item("DmMin_cm") = ucbeMittmin.Value
                End If
                If IsNothing(ucbeMittmax.Value) Then
                    RowSorti.Item("DmMax_cm") = DBNull.Value
                Else
                    RowSorti.Item("DmMax_cm") = ucbeMittmax.Value
                End If
                If IsNothing(ucbeZopfmin.Value) Then
                    RowSorti.Item("DzMin_cm") = DBNull.Value
                Else
                    RowSorti.Item("DzMin_cm") = ucbeZopfmin.Value
                End If
                If IsNothing(ucbeZopfmax.Value) Then
                    RowSorti.Item("DzMax_cm") = DBNull.Value
                Else
                    RowSorti.Item("DzMax_cm") = ucbeZopfmax.Value
                End If
                RowSorti.Item("Entrindet") = cbent.Checked
                RowSorti.Item("Mittenring") = cbMitt.Checked
                RowSorti.Item("Vermessen") = cbverm.Checked
                RowSorti.Item("Abgelaengt") = cbabgelangt.Checked
                RowSorti.Item("Gesetzt") = cbges.Checked
                RowSorti.Item("Abgelegt") = cbabgelegt.Checked
                ' An empty remark is stored as an empty string, never as DBNull.
                If IsNothing(txtBemerk.Text) Then
                    RowSorti.Item("Bemerkung") = ""
                Else
                    RowSorti.Item("Bemerkung") = txtBemerk.Text
                End If
                RowSorti.Item("HerkunftID") = intpbIDFHerkunft
                ' A new row joins the table only after all its columns are set, so a failure above
                ' never leaves a half-filled row in the table.
                If blnnewSorti = True Then
                    dsStamm.Tables("Vor4Sortimente").Rows.Add(RowSorti)
                End If
                ' The connection is opened only when closed and is not closed again here.
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If
                ' Update sends the pending insert or change. AcceptChanges then marks the rows
                ' unchanged, so a later RejectChanges cannot undo this save.
                daSorti.Update(dsStamm, "Vor4Sortimente")
                dsStamm.Tables("Vor4Sortimente").AcceptChanges()
                ' The selection list is emptied before Fill so it holds only freshly read rows,
                ' including a new or renamed assortment.
                dsStamm.Tables("SelSortimente").Clear()
                daucbSorti.Fill(dsStamm, "SelSortimente")
                ucbSorti.Refresh()
                ' Setting the value reselects the saved assortment. The summary labels below read
                ' from its ActiveRow.
                ucbSorti.Value = txtsortiid.Text
                ucbSorti.Text = txtSorti.Text
                lblZBA.Text = ucbSorti.ActiveRow.Cells("Baumart").Text
                lblZHKSSO.Text = ucbSorti.ActiveRow.Cells("HKSSorte").Text
                lblZG1.Text = ucbSorti.ActiveRow.Cells("Guetevon").Text
                lblZG2.Text = ucbSorti.ActiveRow.Cells("Guetebis").Text
                lblZEHM.Text = ucbEHBegr.Text
                btndeltbpgbassort.Enabled = True
                btnnewtbpgbassort.Enabled = True
                ucbSorti.Enabled = True
                ucbSorti.Focus()
                ' Both flags are cleared so the next save treats the selected row as an existing
                ' one.
                blneditsort = False
                blnnewSorti = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            ' RejectChanges undoes every unsaved change in the table, including a new row that was
            ' already added.
            dsStamm.Tables("Vor4Sortimente").RejectChanges()
        Finally
            ' Finally also runs after the early validation exits. When blnexitsavesorti is set,
            ' the form is cleared and locked whatever the outcome, leaving only New and the
            ' selection combo usable.
            If blnexitsavesorti = True Then
                blnexitsavesorti = False
                blneditsort = False
                clearsorti()
                grpSorti.Enabled = False
                grpDefSort.Enabled = False
                grpBem.Enabled = False
                btnsavetbpgbassort.Enabled = False
                btndeltbpgbassort.Enabled = False
                btnnewtbpgbassort.Enabled = True
                ucbSorti.Enabled = True
                ucbSorti.Focus()
            End If
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Whichever of cbB and cbK is checked second gets unchecked again. Setting it back raises this
    ''' event once more, but the box is then unchecked, so no message repeats.
    ''' </summary>
    Private Sub cbB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbB.CheckStateChanged
        If cbB.CheckState = CheckState.Checked AndAlso cbK.CheckState = CheckState.Checked Then
            MsgBox("Baumfallende kann nicht mit Kranlänge Baum kombiniert werden!")
            cbB.CheckState = CheckState.Unchecked
            cbB.Focus()
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Mirror of the cbB check, so the rule holds no matter which box the user checks first.
    ''' </summary>
    Private Sub cbK_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbK.CheckStateChanged
        If cbK.CheckState = CheckState.Checked AndAlso cbB.CheckState = CheckState.Checked Then
            MsgBox("Kranlänge Baum kann nicht mit Baumfallende kombiniert werden!")
            cbK.CheckState = CheckState.Unchecked
            cbK.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Checking disables the diameter group only for HKS type 2 with NbLb text 2. The label text is
    ''' converted for the comparison. Unchecking always enables the group again.
    ''' </summary>
    Private Sub cbW_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbW.CheckStateChanged
        If cbW.CheckState = CheckState.Checked Then
            If ucbHKSSort.Value = 2 And lblNbLb.Text = 2 Then ' Sortiment LVHS, NbL = 2 
                grpDurchm.Enabled = False    ' dann ist der Durchmesser egal, deshalb Feld skippen
            End If
        Else    ' wenn cbW.CheckState = CheckState.UnChecked
            grpDurchm.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Without an active row the handler returns before Try, so the Finally block below does not
    ''' re-enable the controls.
    ''' </summary>
    Private Sub ucbSorti_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbSorti.AfterCloseUp
        If IsNothing(ucbSorti.ActiveRow) Then Exit Sub
        Try
            rtbError.Text = ""
            rtbError.Hide()
            ' A missing selection only resets the grade range. This exit is inside Try, so Finally
            ' still enables the edit groups.
            If ucbSorti.Value Is Nothing Then ''When DBNull.Value wird auch Nothing ausgegeben!!!!!!!!!!!!!!!!!!!!!!!!!
                intfirstgut = 0
                intlastgut = 0
                Exit Sub
            End If
            tbctrlsorti.Enabled = True
            pkeysort = New Object
            pkeysort = ucbSorti.Value
            RowSorti = dsStamm.Tables("Vor4Sortimente").Rows.Find(pkeysort)
            If RowSorti Is Nothing Then
                MsgBox("gewähltes Sortiment nicht gefunden !")
                Exit Sub
            Else
                lblNbLb.Text = ucbSorti.ActiveRow.Cells("NbLb").Value
                txtsortiid.Text = RowSorti.Item("IDSortiment")
                ucbBASort.Value = RowSorti.Item("BaId")
                If IsDBNull(RowSorti.Item("Sortiment")) Then
                    txtSorti.Text = ""
                Else
                    txtSorti.Text = RowSorti.Item("Sortiment")
                End If
                udtesorti.Value = RowSorti.Item("Datum")
                ucbHKSSort.Value = RowSorti.Item("HKSSorteID")
                ' The row's HKS type is set first, so the active row of ucbHKSSort matches it
                ' before showsorti and showlaeng use it.
                showsorti(CInt(ucbHKSSort.Value))
                showlaeng(CInt(ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value)) 'Laengen u. laeZ nur beim 1. Aufruf referesh... passt dann
                lblZugabe.Text = ucbHKSSort.ActiveRow.Cells("ZugabeBez").Text       'bezeichnunggH
                ' An empty upper or next grade is loaded as Nothing, as the checks and the save take
                ' an empty combo.
                If ucbHKSSort.Value = 1 Then
                    ' The lower grade is assigned as stored. Only the upper and next grades turn
                    ' DBNull into Nothing.
                    ucbgutvSTH.Value = RowSorti.Item("GueteVonID")
                    ucbgutbSTH.Value = IIf(IsDBNull(RowSorti.Item("GueteBisID")), Nothing, RowSorti.Item("GueteBisID"))
                    ucbgutnSTH.Value = IIf(IsDBNull(RowSorti.Item("NaechstAbschnittGute")), Nothing, RowSorti.Item("NaechstAbschnittGute"))
                Else
                    ucbgutvIL.Value = RowSorti.Item("GueteVonID")
                    ucbgutbIL.Value = IIf(IsDBNull(RowSorti.Item("GueteBisID")), Nothing, RowSorti.Item("GueteBisID"))
                End If
                cbKlamm.Checked = RowSorti.Item("Klammerstamm")
                ' cbK is cleared first. Otherwise a KranBaum tick left from the previous row would
                ' make the cbB handler reject a loaded Baumfallende value.
                cbK.Checked = False
                cbB.Checked = RowSorti.Item("Baumfallende")
                cbK.Checked = RowSorti.Item("KranBaum")
                cbW.Checked = RowSorti.Item("KranWipfel")
                ucbeLMin.Value = RowSorti.Item("LaengeMin_m")
                ucbeLMax.Value = RowSorti.Item("LaengeMax_m")
                ' The next-section grade is enabled only for HKS type 1 with a maximum length
                ' above 8, and DBNull counts as 0. For example, 10 m enables it, while 8 m or an
                ' empty value disables it.
                If IIf(RowSorti.Item("LaengeMax_m") Is DBNull.Value, 0, RowSorti.Item("LaengeMax_m")) > 8 And ucbHKSSort.Value = 1 Then
                    ucbgutnSTH.Enabled = True
                    lblgutn.Enabled = True
                Else
                    ucbgutnSTH.Enabled = False
                    lblgutn.Enabled = False
                End If
                ' Both allowance controls get the same stored value, because the save picks one by
                ' reference group.
                ucbLaeZu.Value = RowSorti.Item("ZugabeWert")
                ucbeueberm.Value = RowSorti.Item("ZugabeWert")
                lblEH.Text = RowSorti.Item("ZugabeEinheit")
                ' Called directly, as the event is raised only when the text changes.
                lblEH_TextChanged(lblEH, EventArgs.Empty)
                uneLZugMincm.Value = RowSorti.Item("ZugabeMin_cm")
                ucbRund.Value = RowSorti.Item("LaengeRund_m")
                ucbEHBegr.Value = RowSorti.Item("EinheitMengeID")
                cbRind.Checked = RowSorti.Item("DmDzmRind")
                ucbeVolmin.Value = RowSorti.Item("BHDMin_cm")
                ucbeVolmax.Value = RowSorti.Item("BHDMax_cm")
                ucbeFussmin.Value = RowSorti.Item("DfMin_cm")
                ucbeFussmax.Value = RowSorti.Item("DfMax_cm")
                ucbeMittmin.Value = RowSorti.Item("DmMin_cm")
                ucbeMittmax.Value = RowSorti.Item("DmMax_cm")
                ucbeZopfmin.Value = RowSorti.Item("DzMin_cm")
                ucbeZopfmax.Value = RowSorti.Item("DzMax_cm")
                cbent.Checked = RowSorti.Item("Entrindet")
                cbMitt.Checked = RowSorti.Item("Mittenring")
                cbverm.Checked = RowSorti.Item("Vermessen")
                cbabgelangt.Checked = RowSorti.Item("Abgelaengt")
                cbges.Checked = RowSorti.Item("Gesetzt")
                cbabgelegt.Checked = RowSorti.Item("Abgelegt")
                If IsDBNull(RowSorti.Item("Bemerkung")) Then
                    txtBemerk.Text = ""
                Else
                    txtBemerk.Text = RowSorti.Item("Bemerkung")
                End If
                ' The grade range is read from the selection list row, not from RowSorti. DBNull
                ' becomes 0, the same empty value the save uses.
                If IsDBNull(ucbSorti.ActiveRow.Cells("GueteVonID").Value) Then
                    intfirstgut = 0
                Else
                    intfirstgut = ucbSorti.ActiveRow.Cells("GueteVonID").Value
                End If
                If IsDBNull(ucbSorti.ActiveRow.Cells("GueteBisID").Value) Then
                    intlastgut = 0
                Else
                    intlastgut = ucbSorti.ActiveRow.Cells("GueteBisID").Value
                End If
                lblZBA.Text = ucbSorti.ActiveRow.Cells("Baumart").Text
                lblZHKSSO.Text = ucbSorti.ActiveRow.Cells("HKSSorte").Text
                lblZG1.Text = ucbSorti.ActiveRow.Cells("Guetevon").Text
                lblZG2.Text = ucbSorti.ActiveRow.Cells("Guetebis").Text
                lblZEHM.Text = ucbEHBegr.Text
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' These controls are enabled even after an exception or a row that was not found, so
            ' the edit buttons become active again after any selection.
            grpSorti.Enabled = True
            grpDefSort.Enabled = True
            grpBem.Enabled = True
            btnsavetbpgbassort.Enabled = True ' aufgeführt, da bei zweimaligem Editversuch disabled
            btndeltbpgbassort.Enabled = True
            btnnewtbpgbassort.Enabled = True
        End Try
    End Sub

End Class
