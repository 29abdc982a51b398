' Handles closing the form, switching between its tab pages while an edit is pending, and saving a
' Güte record with its tree-species, quality and BHD keys. Tab switching reads the form-level
' flags blnedit and blneditsort and asks whether to abandon the edit. A No answer sends the user
' back to tbpg1, and the kept msgbres value suppresses loading on tabs 1 and 4. Saving validates
' the Teilkollektiv percentages, and setprimkey fills intBA, intQual and intBHD. The save
' functions then read those fields and write Vor3GueteQualBA, Vor3GueteBHD and the Teilkollektive
' in that order, stopping at the first one that returns False.
Imports System.Windows.Forms
Imports System.Data.OleDb
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    'TabPage

    Private Sub btnZurtbctrlStamm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZurtbctrlStamm.Click
        Lib_BELDETEC.seekWZoPa()
        Lib_BELDETEC.seekWZPreis()
        ' The Stammdaten menu entry on form1HE is re-enabled just before this form closes, after
        ' the two library lookups have run.
        form1HE.StammdatenToolStripMenuItem.Enabled = True
        Me.Close()
    End Sub

    Private Sub tbctrlstamm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tbctrlstamm.SelectedIndexChanged
        Try
            Cursor.Current = Cursors.WaitCursor
            ' While editing, the answer No is kept for the return to tbpg1 below.
            If blnedit = False And blneditsort = False Then msgbres = MsgBoxResult.Ok
            If blnedit = True Or blneditsort = True Then
                ' Only leaving tbpg1 triggers the prompt, so selecting tbpg1 itself never asks.
                If tbctrlstamm.SelectedTab.Name <> tbpg1.Name Then
                    strmessage = " Wollen Sie den Editiervorgang abbrechen ? "
                    msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")
                    ' Only one edit flag is cleared. If both are set, blneditsort takes precedence
                    ' and blnedit stays True.
                    If msgbres = MsgBoxResult.Yes Then
                        'Sortimentstabellen
                        If blneditsort = True Then
                            btnnewtbpgbassort.Enabled = True
                            ucbSorti.Enabled = True
                            blneditsort = False
                            ' Stammdaten
                        Else
                            blnedit = False
                        End If
                    Else
                        ' Every index from 0 to 4 leads back to tbpg1. Assigning SelectedTab
                        ' raises this handler again for tbpg1, where the name check above prevents
                        ' a second prompt.
                        Select Case tbctrlstamm.SelectedIndex
                            Case 0
                                tbctrlstamm.SelectedTab = tbpg1
                            Case 1
                                tbctrlstamm.SelectedTab = tbpg1
                            Case 2
                                tbctrlstamm.SelectedTab = tbpg1
                            Case 3
                                tbctrlstamm.SelectedTab = tbpg1
                            Case 4
                                tbctrlstamm.SelectedTab = tbpg1
                        End Select
                    End If
                End If
            End If

            Select Case tbctrlstamm.SelectedIndex
                Case 0
                Case 1
                    If msgbres = MsgBoxResult.No Then
                    Else
                        ' The grid is reloaded and the tab is put into browse mode: editing
                        ' controls are locked and save is disabled. Delete and new are shown and
                        ' enabled only for the ADMIN user group.
                        fillgutKoll()
                        grpGutVor.Enabled = False
                        ugrGute.Enabled = True
                        btnchoosetbpgbasgut.Enabled = False
                        btnExceltbpgbasgut.Enabled = True
                        btnPrinttbpgbasgut.Enabled = True
                        btnworktbpgBasGtu.Enabled = True
                        btnSavetbpgbasgut.Enabled = False
                        If clsDbEPA.strUGRUPPE = "ADMIN" Then
                            btnDeltbpgbasgut.Enabled = True
                            btnNewtbpgbasgut.Enabled = True
                            btnDeltbpgbasgut.Visible = True
                            btnNewtbpgbasgut.Visible = True
                        Else
                            btnDeltbpgbasgut.Enabled = False
                            btnNewtbpgbasgut.Enabled = False
                            btnDeltbpgbasgut.Visible = False
                            btnNewtbpgbasgut.Visible = False
                        End If
                    End If
                Case 2
                    ' blnfirstsort is set after the first visit and is not reset here, so the sort
                    ' tab is cleared and reset only once.
                    If blnfirstsort = False Then
                        clearsorti()
                        btnnewtbpgbassort.Enabled = True
                        tbctrlsorti.Enabled = False
                        tbctrlsorti.SelectedIndex = 0
                        tbctrlsorti.Focus()
                        blnfirstsort = True
                    End If
                Case 3
                Case 4
                    If msgbres = MsgBoxResult.No Then
                        'nothing
                    Else
                        ' With an empty grid, a new Teilarbeit is started with intArbID 1.
                        ' Otherwise an active row is ensured, and its IDTeilarbeit is loaded
                        ' through fillTA.
                        If ugrTA.Rows.Count > 0 Then
                            If ugrTA.ActiveRow Is Nothing Then
                                ugrTA.ActiveRow = ugrTA.Rows(0)
                            ElseIf blnnewTA = True Then
                                blnnewTA = False
                                btnNewtbpgArbeit.Enabled = True
                                btnDeltbpgArbeit.Enabled = True
                                btnPrinttbpgArbeit.Enabled = True
                                btnExceltbpgArbeit.Enabled = True
                                ' With exactly one row, that row is already active. With more
                                ' rows, the last row (assumed to be the newest) becomes active,
                                ' and RefreshSortPosition moves it to its sorted place.
                                If ugrTA.Rows.Count > 1 Then
                                    rowakt = ugrTA.Rows(ugrTA.Rows.Count - 1)
                                    ugrTA.ActiveRow = rowakt
                                    ugrTA.ActiveRow.RefreshSortPosition()
                                End If

                                ugrTA.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                                ugrTA.Enabled = True
                                ugrVerf.Enabled = True
                            End If
                            intTA = ugrTA.ActiveRow.Cells("IDTeilarbeit").Value
                            fillTA()
                        Else
                            intArbID = 1
                            setNewTA()
                        End If
                    End If
            End Select

        Catch ex As Exception
            ' Shows the full exception text, including the stack trace, unlike the save handler,
            ' which shows only the message.
            MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub btnSavetbpgbasgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
               Handles btnSavetbpgbasgut.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' With blnILsave set, validation and all three table writes are skipped. Only the flag
            ' is cleared before the controls are updated.
            If blnILsave = True Then
                blnILsave = False
            Else
                ' An Exit Sub here still runs Finally, so blnedit is cleared even when validation
                ' or a save fails.
                If proofsumteilkoll() = False Then Exit Sub
                setprimkey()
                If saveGutQualBA() = False Then Exit Sub
                ' saveGutBHD returns False when intBHD is 0, so in that case saveteilkoll does not
                ' run and the controls are not switched back.
                If saveGutBHD() = False Then Exit Sub
                If saveteilkoll() = False Then Exit Sub
            End If
            ' A BHD value typed into uneBHD is copied into the combo, and the editor is swapped
            ' back. Band 2 of the grid is then re-sorted. The browse-mode reset in the Else branch
            ' does not happen in this case.
            If blnnewBHD = True Then
                blnnewBHD = False
                ucbGutBHD.Value = uneBHD.Value
                ucbGutBHD.Refresh()
                uneBHD.Hide()
                ucbGutBHD.Show()
                ugrGute.DisplayLayout.Bands(2).SortedColumns.RefreshSort(True)
            Else
                grpGutVor.Enabled = False
                ugrGute.Enabled = True
                btnchoosetbpgbasgut.Enabled = False
                btnExceltbpgbasgut.Enabled = True
                btnPrinttbpgbasgut.Enabled = True
                btnworktbpgBasGtu.Enabled = True
                btnSavetbpgbasgut.Enabled = False
                If clsDbEPA.strUGRUPPE = "ADMIN" Then
                    btnDeltbpgbasgut.Enabled = True
                    btnNewtbpgbasgut.Enabled = True
                    btnDeltbpgbasgut.Visible = True
                    btnNewtbpgbasgut.Visible = True
                Else
                    btnDeltbpgbasgut.Enabled = False
                    btnNewtbpgbasgut.Enabled = False
                    btnDeltbpgbasgut.Visible = False
                    btnNewtbpgbasgut.Visible = False
                End If

            End If

            ' After a new Güte is saved, the free-entry controls are swapped back to the combos.
            ' The last grid row is taken as the new record and scrolled to its sorted position.
            If blnnewgut = True Then
                ucbGutBA.Show()
                ucbgutban.Hide()
                ucbGutQual.Show()
                ucbgutQualn.Hide()
                ucbGutBHD.Show()
                ugrGutIL.Show()
                btnIL.Hide()
                If ugrGute.Rows.Count > 1 Then
                    rowakt = ugrGute.Rows(ugrGute.Rows.Count - 1)
                    ugrGute.ActiveRow = rowakt
                    ugrGute.ActiveRow.RefreshSortPosition()
                End If
                blnnewgut = False
            End If
            ' The reload runs on every path that reaches this point, including the blnILsave path.
            fillgutKoll()
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            Cursor.Current = Cursors.Default
            blnedit = False
        End Try

    End Sub
    Private Function proofsumteilkoll() As Boolean
        proofsumteilkoll = True
        ' Example: 30 + 40 + 20 + 15 = 105 is rejected, while a sum of exactly 100 passes. No
        ' lower bound is checked.
        intkollsum = ucbePr1.Value + ucbePr2.Value + ucbePr3.Value + ucbePr4.Value
        If intkollsum > 100 Then
            MsgBox("Die Summe der Teilkollektiv-Prozente darf 100 % nicht überschreiten!")
            ucbePr1.Focus()
            proofsumteilkoll = False
        End If
    End Function
    ''' <summary>
    ''' The key values come from the free-entry controls for a new Güte, and from the combos
    ''' otherwise. For an existing Güte, the BHD comes from uneBHD only while a new BHD is being
    ''' entered.
    ''' </summary>
    Private Sub setprimkey()
        If blnnewgut = True Then
            intBA = ucbgutban.Value
            intQual = ucbgutQualn.Value
            intBHD = uneBHD.Value
        Else
            intBA = ucbGutBA.Value
            intQual = ucbGutQual.Value
            If blnnewBHD = True Then
                intBHD = uneBHD.Value
            Else
                intBHD = ucbGutBHD.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' The key array order (IDHerkunft fixed at 0, IDBa, IDGQual) must match the table's PrimaryKey
    ''' columns for Rows.Find. An existing row is rewritten with the same values, and a missing row
    ''' is created.
    ''' </summary>
    Private Function saveGutQualBA() As Boolean 'schreibt den Datensatz in die Tabelle Vor3GueteQualBA
        saveGutQualBA = True

        Dim LoginRow As DataRow
        Dim primkey(2) As Object

        Try
            primkey(0) = 0
            primkey(1) = intBA
            primkey(2) = intQual


            LoginRow = dsStamm.Tables("Vor3GueteQualBA").Rows.Find(primkey)
            If LoginRow Is Nothing Then
                ' The flag tells the step below to add the new row. It is reset after Add or on
                ' failure so the next call starts clean.
                blnnewGutQualBA = True
                LoginRow = dsStamm.Tables("Vor3GueteQualBA").NewRow
            End If
            LoginRow("IDHerkunft") = 0
            LoginRow("IDBa") = intBA
            LoginRow("IDGQual") = intQual

            If blnnewGutQualBA = True Then
                dsStamm.Tables("Vor3GueteQualBA").Rows.Add(LoginRow)
                blnnewGutQualBA = False
            End If

            ' The shared connection is opened when closed and is left open afterwards.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            daGutQualBA.Update(dsStamm, "Vor3GueteQualBA")

            ' After a successful Update, AcceptChanges marks the rows unchanged. On failure,
            ' RejectChanges discards every pending change in the table, not just this row.
            dsStamm.Tables("Vor3GueteQualBA").AcceptChanges()
        Catch ex As Exception
            MsgBox(ex.Message)
            dsStamm.Tables("Vor3GueteQualBA").RejectChanges()
            blnnewGutQualBA = False
            saveGutQualBA = False
        End Try

    End Function
    Private Function saveGutBHD() As Boolean 'schreibt den Datensatz in die Tabelle Vor3GueteBHD
        saveGutBHD = True
        Dim LoginRow As DataRow
        Dim primkey(3) As Object
        Try

            'Datensatz wird nur gespeichert, wenn auch ein BHD vorhanden ist (Waldbauverfahren ohne Angabe BHD)
            If intBHD = 0 Then
                saveGutBHD = False
                Exit Function
            End If

            primkey(0) = 0
            primkey(1) = intBA
            primkey(2) = intQual
            ' The four-part key (IDHerkunft, IDBa, IDGQual, IDBHD) extends the Vor3GueteQualBA key
            ' by the BHD.
            primkey(3) = intBHD

            LoginRow = dsStamm.Tables("Vor3GueteBHD").Rows.Find(primkey)
            If LoginRow Is Nothing Then
                blnnewGutBHD = True
                LoginRow = dsStamm.Tables("Vor3GueteBHD").NewRow
            End If

            LoginRow("IDHerkunft") = 0
            LoginRow("IDBa") = intBA
            LoginRow("IDGQual") = intQual
            LoginRow("IDBHD") = intBHD
            If blnnewGutBHD = True Then
                dsStamm.Tables("Vor3GueteBHD").Rows.Add(LoginRow)
                blnnewGutBHD = False
            End If
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            daucbGutBHD.Update(dsStamm, "Vor3GueteBHD")
            dsStamm.Tables("Vor3GueteBHD").AcceptChanges()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Rolls back all pending changes in Vor3GueteBHD. A Vor3GueteQualBA row already
            ' written by saveGutQualBA stays in the database.
            dsStamm.Tables("Vor3GueteBHD").RejectChanges()
            blnnewGutBHD = False
            saveGutBHD = False
        End Try

    End Function

End Class
