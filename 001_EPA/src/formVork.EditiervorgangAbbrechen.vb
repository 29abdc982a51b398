' Reacts to edits on the tree-species part of the form. Picking a species loads its default
' Formigkeit, shows or hides the stem-length inputs and reruns vertbreit(False). The delete button
' removes the species' rows for the selected Hieb and reloads the diameter and height grids.
' bleibimEdit asks whether to cancel editing and then reloads whichever tab page tbpg1 names. All
' database work shares the clsDbEPA connection, command and reader, and each handler opens the
' connection first if it is closed. Changing the diameter or the width selection resets ucbBHDBer
' to 0 before vertbreit runs.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    Private Sub ucbBA_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbBA.AfterCloseUp

        Try
            ' Nothing runs when the dropdown closes without a selection, so closing it empty
            ' leaves every dependent control unchanged.
            If Not IsNothing(ucbBA.Value) Then
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                ' The stem-length inputs are updated before the query so they match the new
                ' species even if the lookup below throws.
                showSchaft()

                strsql = " SELECT IDBA, IDFormigkeit FROM IniM0Formigkeit WHERE IDBA = ?"

                clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
                ' OleDb binds "?" placeholders by position, not by name, so the order of
                ' AddWithValue calls must match the order of the placeholders.
                clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBA", ucbBA.Value)
                clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

                ' Only the first matching row is used. If the species has no entry, ucbFormigkeit
                ' keeps its previous value instead of being reset.
                If clsDbEPA.reader.HasRows Then

                    clsDbEPA.reader.Read()

                    ' Column index 1 is IDFormigkeit, following the order of the SELECT list.
                    ucbFormigkeit.Value = clsDbEPA.reader.GetValue(1)

                End If

                ' The reader is shared through clsDbEPA and must be closed before vertbreit or any
                ' other code runs a new command on the same connection.
                clsDbEPA.reader.Close()

                vertbreit(False)

            End If

        Catch excpt As Exception

            ' Any failure, including a failed connection open, is only shown to the user, and the
            ' handler returns normally.
            MsgBox(excpt.Message)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The stem-length inputs are shown only for species whose "Krone" cell is non-zero.
    ''' </summary>
    Private Sub showSchaft()
        ' The species row is read from ActiveRow, so this assumes the combo box already has an
        ' active row whenever the method is called.
        If Me.ucbBA.ActiveRow.Cells("Krone").Value = 0 Then
            Me.lblSchaft.Hide()
            Me.nudSchaftl.Hide()
            Me.ucbEHSchaft.Hide()

            ' Disabling the controls as well as hiding them keeps them out of keyboard focus and
            ' tab order.
            Me.lblSchaft.Enabled = False
            Me.nudSchaftl.Enabled = False
            Me.ucbEHSchaft.Enabled = False

            Me.ugrBHDVert.DisplayLayout.Bands(0).Columns("AstfreieSL_m").Hidden = True
        Else
            Me.lblSchaft.Show()
            Me.nudSchaftl.Show()
            Me.ucbEHSchaft.Show()

            Me.lblSchaft.Enabled = True
            Me.nudSchaftl.Enabled = True
            Me.ucbEHSchaft.Enabled = True

            Me.ugrBHDVert.DisplayLayout.Bands(0).Columns("AstfreieSL_m").Hidden = True
        End If
    End Sub

    Private Sub btnDeltbpgBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeltbpgBHD.Click

        Try
            ' Without a selected species the WHERE clause would have no IDBa value, so the user is
            ' sent back to the combo box. The Finally block still clears blnedit on this early
            ' exit.
            If IsNothing(ucbBA.Value) Then

                MsgBox("Bitte wählen sie eine Baumart aus!")

                ucbBA.Focus()

                Exit Sub

            End If

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            ' The statement begins with the shared strDelete prefix. Its two positional parameters
            ' restrict the delete to the selected Hieb and species.
            strsql = clsDbEPA.strDelete & " FROM M2BaInfo " _
                    & "WHERE (IDHieb = ?) " _
                    & "AND (IDBa = ?)"

            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbBA.Value)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

            ' After the delete, the grids are reloaded from the database so the removed species
            ' disappears from every grid that shows it.
            loadBHDH()

            Me.ugrBHDVert.Refresh()
            Me.ugrBHDuH.Refresh()
            Me.ugrHoehe.Refresh()
            Me.ugrGute.Refresh()

            ' If species rows remain, the first one becomes active and its collective info is
            ' refilled. Otherwise the input fields go back to their defaults.
            If ugrBHDuH.Rows.Count > 0 Then
                ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)

                FillBaKollInfo()

            Else
                clearBABHD()

            End If

        Catch excpt As Exception

            MsgBox(excpt.Message)
            ' RejectChanges discards pending, unsaved edits in these six dataset tables, so a
            ' partial reload does not leave half-changed rows behind.
            dsvork.Tables("M3GueteStamm").RejectChanges()
            dsvork.Tables("M3GueteBHD").RejectChanges()
            dsvork.Tables("M3GueteIL").RejectChanges()

            dsvork.Tables("M2BHD").RejectChanges()
            dsvork.Tables("M2Hoehe").RejectChanges()
            dsvork.Tables("M2BaKoll").RejectChanges()

        Finally

            ' This runs after success, failure and the early exit, so the form always leaves edit
            ' mode once the delete attempt ends.
            blnedit = False

        End Try

    End Sub

    Private Sub clearBABHD()

        ucbBA.Value = Nothing
        lblBaumart.Text = Nothing
        lblBASch.Text = Nothing

        ' The species labels and inputs go back to fixed defaults or to the int* values held by
        ' the form.
        lblKollv.Text = 0

        ucbKoll.Value = 0

        ucbHoeheart.Value = inthoeheart
        nudmBHD.Value = 10
        nudMHoehe.Value = 0
        nudSchaftl.Value = 0
        ucbEHSchaft.Value = intEHSchaft
        ucbHoehest.Value = inthoehest

        ucbFormigkeit.Value = 10

        ' The two branches differ only in nudAushieb: it gets 1000 when ucbErh is 3 and 0
        ' otherwise.
        If ucbErh.Value = 3 Then
            ucbSchaetz.Value = intschatz
            nudAushieb.Value = 1000
            ucbEHAusH.Value = intEHAushieb
            ucbVertbreit.Value = intvertbreit

        Else
            ucbSchaetz.Value = intschatz
            nudAushieb.Value = 0
            ucbEHAusH.Value = intEHAushieb
            ucbVertbreit.Value = intvertbreit

        End If

        ucbBHDRund.Value = intBHDrund
        ucbBHDBer.Value = 0
        ' The measuring height is reset to 1.3.
        ucbMessh.Value = 1.3

    End Sub

    ''' <summary>
    ''' Returns True when the user answers No and stays in edit mode; in that case the tab control
    ''' is switched back to tbpg1. Returns False after the user confirms cancelling, once the tab
    ''' page has been reloaded.
    ''' </summary>
    Private Function bleibimEdit() As Boolean

        bleibimEdit = True

        strmessage = " Wollen Sie den Editiervorgang abbrechen ? "

        msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")

        If msgbres = MsgBoxResult.Yes Then

            Cursor.Current = Cursors.WaitCursor

            blnedit = False

            bleibimEdit = False

            ' The reload depends on the name of the page held in tbpg1, not on the tab that is
            ' currently selected.
            Select Case tbpg1.Name.ToString

                Case "tbpgvorInfo"

                    loadInfo(Me.ucbHiebID)

                    Me.grpsort.Enabled = True

                    If rtbError.Visible Then

                        rtbError.Hide()

                    End If


                Case "tbpgvorBHD"

                    ' Cancelling on the diameter page re-enables the buttons, the groups and add,
                    ' delete and update on both grids that editing had locked.
                    btnSavetbpgBHD.Enabled = True
                    btnNewtbpgBHD.Enabled = True
                    btnDeltbpgBHD.Enabled = True
                    btnDelBaKolltbpgBHD.Enabled = True

                    grpBA.Enabled = True
                    grpugr.Enabled = True

                    ugrBHDVert.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnBottom

                    ugrBHDVert.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                    ugrBHDVert.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

                    ugrHoehe.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnBottom
                    ugrHoehe.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                    ugrHoehe.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True


                    If ugrBHDuH.Rows.Count > 0 Then
                        ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)
                    End If

                    loadBHDH()
                    FillBaKollInfo()


                Case "tbpgvorGut"


                    ' rechnefva runs only when inteinkz is below the page's stage number: 2 here,
                    ' 3 for Lose, 4 for Preise. For example, with inteinkz = 1 on the Gut page it
                    ' runs as rechnefva(1, 2), and with inteinkz = 2 it is skipped.
                    If inteinkz < 2 Then

                        Me.ProgressBar1.Show()
                        showprogress()

                        ' When rechnefva returns False, the data is reloaded and Exit Select skips
                        ' the rest of this case. The code after End Select still runs.
                        If rechnefva(inteinkz, 2) = False Then

                            loadBHDH()

                            ProgressBar1.Hide()

                            Exit Select

                        End If

                        ProgressBar1.Hide()

                    End If

                    loadBHDH()
                    choosegut()

                    If ugrGutIL.Rows.Count > 0 Then
                        ugrGutIL.ActiveRow = ugrGutIL.Rows(0)
                    End If

                    If ugrGute.Rows.Count > 0 Then
                        ugrGute.ActiveRow = ugrGute.Rows(0)
                        ' AppendRow leaves a new empty row ready for input after the first row has
                        ' been made active.
                        ugrGute.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.AppendRow)
                    End If


                Case "tbpgvorLos"

                    If inteinkz < 3 Then

                        Me.ProgressBar1.Show()

                        showprogress()


                        If rechnefva(inteinkz, 3) = False Then

                            loadLos()

                            ProgressBar1.Hide()

                            Exit Select

                        Else

                            ProgressBar1.Hide()

                        End If

                    End If

                    grpKennLos.Enabled = True
                    grpDefSort.Enabled = True

                    btnSavetbpgvorLos.Enabled = True
                    btnNewtbpgvorLos.Enabled = True
                    btnDeltbpgvorLos.Enabled = True

                    loadLos()
                    ucbVorSort.Show()
                    ucbBaLos.Enabled = False

                    ' When there are no lots, the page switches to new-sort mode. The species
                    ' combo box is unlocked and New and Delete are disabled, because there is no
                    ' existing lot for them to act on.
                    If ugrLose.Rows.Count = 0 Then

                        clearsorti()
                        blnnewsorti = True
                        lbllosNr.Text = "0"
                        ucbBaLos.Enabled = True
                        btnNewtbpgvorLos.Enabled = False
                        btnDeltbpgvorLos.Enabled = False
                        Exit Select

                    Else

                        If IsNothing(ugrLose.ActiveRow) Then
                            ugrLose.ActiveRow = ugrLose.Rows(0)
                        End If

                        ugrLose.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.AppendRow)
                        fillsorti()

                    End If

                Case "tbpgvorPreis"

                    ' The progress bar is shown before the inteinkz check on this page, and each
                    ' exit path hides it again.
                    Me.ProgressBar1.Show()

                    showprogress()

                    If inteinkz < 4 Then

                        If rechnefva(inteinkz, 4) = False Then

                            loadpreise()

                            showprogress()

                            setwzpreiseoptik(False)

                            ProgressBar1.Hide()

                            Exit Select

                        Else

                            showprogress()

                            ' updnormPreisenull runs only when inteinkz is below 5, after
                            ' rechnefva has succeeded.
                            If inteinkz < 5 Then

                                updnormPreisenull()

                            End If

                            showprogress()

                            ' The form title decides which follow-up runs: updateResM4 for
                            ' "Vorkalkulation", otherwise the two insertModellGuete calls for the
                            ' current Hieb ID.
                            If Text = "Vorkalkulation" Then

                                updateResM4()

                            Else

                                insertModellGueteAlle(CInt(ucbHiebID.Value))
                                insertModellGuetevonbis(CInt(ucbHiebID.Value))

                            End If

                            showprogress()

                        End If

                    End If

                    If Text = "Vorkalkulation" Then

                        loadworkLos()

                    End If

                    showprogress()

                    loadpreise()

                    showprogress()

                    setwzpreiseoptik(False)

                    ProgressBar1.Hide()

                    Cursor.Current = Cursors.Default


            End Select

            ' This runs after every case, including those left early with Exit Select, so the
            ' progress bar is hidden and both grids are re-enabled.
            ProgressBar1.Hide()
            ugrBHDuH.Enabled = True
            ugrLose.Enabled = True

        Else

            tbctrlVork.SelectedTab = tbpg1

        End If

        Cursor.Current = Cursors.Default

    End Function

    Private Sub nudmBHD_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudmBHD.Leave

        ' Decimal rounding to even applies here, so 22.5 becomes 22, 23.5 becomes 24 and 23.6
        ' becomes 24.
        nudmBHD.Value = Math.Round(nudmBHD.Value, 0)

        ucbBHDBer.Value = 0

        ' vertbreit is recomputed only when a width (Vertbreit) is selected; a value of 0 skips
        ' it.
        If ucbVertbreit.Value <> 0 Then
            vertbreit(False)
        End If

    End Sub

    Private Sub ucbVertbreit_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbVertbreit.AfterCloseUp

        ucbBHDBer.Value = 0

        ' A missing diameter blocks the recalculation and returns focus to the diameter input;
        ' ucbBHDBer has already been reset to 0 by then.
        If IsNothing(nudmBHD.Value) Then
            MsgBox("Bitte geben Sie einen BHD an!")
            nudmBHD.Focus()

            Exit Sub

        ElseIf ucbVertbreit.Value <> 0 Then

            vertbreit(False)

        End If

    End Sub

End Class
