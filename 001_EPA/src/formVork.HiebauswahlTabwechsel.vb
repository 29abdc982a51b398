' Drives the harvest selection and tab switching of the calculation form. The year, forestry
' office and authority combos narrow the rows offered in ucbHieb and ucbHiebID, which are always
' filtered together. btnworkVork_Click validates the selection, inserts or copies a harvest record
' when blnnewHieb or blncopyHieb is set, refills both combos, and then loads the dependent data.
' tbctrlVork_SelectedIndexChanged reads the harvest's stage value through seekEinKZ and calls
' rechnefva to bring the calculation up to the chosen tab before that tab is prepared. The
' handlers share the blnedit, blnnewHieb and blncopyHieb flags, inthieb, dsvork and the connection
' clsDbEPA.DBConnection1, which is opened when closed and left open.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports System.Data
Partial Public Class formVork
    Inherits System.Windows.Forms.Form
#Region "Button"

    ''' <summary>
    ''' Both branches run the same teardown, but in edit mode it runs only when bleibimEdit returns
    ''' False. Otherwise the form stays open.
    ''' </summary>
    Private Sub btnZurVork_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZurVork.Click
        Try
            If blnedit = True Then
                If bleibimEdit() = False Then
                    ' Writes stage 0 for the current HiebID. If seekEinKZ later returns this 0,
                    ' tabs 2, 3 and 4 each pass their inteinkz check and call rechnefva again.
                    setEinKZ(ucbHiebID.Value, 0)
                    rtbError.Text = ""
                    rtbError.Hide()
                    Me.blnproofsingle = True
                    clsGlobal.DeleteBAHashtables()
                    form1HE.ModelldefinitionEPAToolStripMenuItem.Enabled = True
                    Me.Close()
                End If
            Else
                setEinKZ(ucbHiebID.Value, 0)
                rtbError.Text = ""
                rtbError.Hide()
                Me.blnproofsingle = True
                clsGlobal.DeleteBAHashtables()
                form1HE.ModelldefinitionEPAToolStripMenuItem.Enabled = True
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs on every exit, including a refused close or an exception, so a pending
            ' new-harvest state never outlives this click.
            If blnnewHieb = True Then
                blnnewHieb = False
            End If
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Each change rebuilds the Jahr filter from scratch on both combos, so the filters never pile
    ''' up. Empty text leaves the year unfiltered.
    ''' </summary>
    Private Sub txtJahr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJahr.TextChanged
        Try
            ucbHieb.DisplayLayout.Bands(0).ColumnFilters("Jahr").FilterConditions.Clear()
            ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("Jahr").FilterConditions.Clear()
            If String.IsNullOrEmpty(txtJahr.Text) = False Then
                ucbHieb.DisplayLayout.Bands(0).ColumnFilters("Jahr").FilterConditions.Add(FilterComparisionOperator.Equals, txtJahr.Text)
                ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("Jahr").FilterConditions.Add(FilterComparisionOperator.Equals, txtJahr.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Both the office and the authority filters are cleared, because an authority filter from the
    ''' previous office would leave no rows. The year filter is kept. With no active row, both
    ''' combos stay unfiltered by place.
    ''' </summary>
    Private Sub ucbAdr_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbAdr.AfterCloseUp
        Try
            ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
            ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
            ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
            ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
            ucbHieb.Text = Nothing
            ucbHiebID.Text = Nothing
            If ucbAdr.ActiveRow Is Nothing = False Then
                ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Add(FilterComparisionOperator.Equals, ucbAdr.ActiveRow.Cells("IDHerkunft").Value)
                ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Add(FilterComparisionOperator.Equals, ucbAdr.ActiveRow.Cells("IDHerkunft").Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Setting ucbAdr.Value keeps the office combo matched to the authority's IDHerkunft. Only the
    ''' IDFBNummer filter is replaced here.
    ''' </summary>
    Private Sub ucbFB_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbFB.AfterCloseUp
        Try
            ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
            ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
            If ucbFB.ActiveRow Is Nothing = False Then
                ucbAdr.Value = ucbFB.ActiveRow.Cells("IDHerkunft").Value
                ucbHieb.Text = Nothing
                ucbHiebID.Text = Nothing
                ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Add(FilterComparisionOperator.Equals, ucbFB.ActiveRow.Cells("IDFBNummer").Value)
                ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Add(FilterComparisionOperator.Equals, ucbFB.ActiveRow.Cells("IDFBNummer").Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' An office must be chosen before an authority. Focus is moved back to ucbAdr instead of
    ''' letting the authority combo open.
    ''' </summary>
    Private Sub ucbFB_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbFB.Enter
        If ucbAdr.Value Is Nothing = True Then
            MsgBox("Bitte wählen Sie zuerst ein Forstamt aus!")
            ucbAdr.Focus()
        End If
    End Sub

    Private Sub btnclearVork_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnclearVork.Click
        clearVork()
    End Sub
    ''' <summary>
    ''' Writes all pending VorflurTA changes through daTeilarbeitFL. On failure, RejectChanges
    ''' reverts every uncommitted change in the table, not only the deleted rows.
    ''' </summary>
    Private Sub ugrTeilarbeitFL_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daTeilarbeitFL.Update(dsvork.Tables("VorflurTA"))
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("VorflurTA").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same write-back as after a delete. The cursor is reset before the message box so it does not
    ''' stay a wait cursor while the error is shown.
    ''' </summary>
    Private Sub ugrTeilarbeitFL_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs)
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daTeilarbeitFL.Update(dsvork.Tables("VorflurTA"))

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message)
            dsvork.Tables("VorflurTA").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Baumart counterpart of the Teilarbeit handlers. It uses daBazu and table VorflurBA, with the
    ''' same reject-all rollback on failure.
    ''' </summary>
    Private Sub ugrBaumartFL_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daBazu.Update(dsvork.Tables("VorflurBA"))

        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("VorflurBA").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Saves an edited Baumart row at once. A failed save discards all unsaved VorflurBA edits.
    ''' </summary>
    Private Sub ugrBaumartFL_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs)
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daBazu.Update(dsvork.Tables("VorflurBA"))
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("VorflurBA").RejectChanges()
        Finally
        End Try
    End Sub
    Private Sub btnworkVork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnworkVork.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Checks run in the order year, office, authority. The first one missing shows its
            ' message and exits, and Finally still resets the cursor.
            If String.IsNullOrEmpty(txtJahr.Text) = True Then
                MsgBox("Bitte geben Sie ein Forstwirtschaftsjahr ein!")
                Exit Sub
            ElseIf ucbAdr.Value Is Nothing = True Then
                MsgBox("Bitte wählen Sie ein Forstamt aus!")
                Exit Sub
            ElseIf ucbFB.Value Is Nothing = True Then
                MsgBox("Bitte wählen Sie eine Forstbehörde aus!")
                Exit Sub
            Else
                ' The ID of any harvest created or copied by this click comes from intlast.
                inthieb = intlast
                ' New or copied harvests are written first. Otherwise an existing harvest name and
                ' ID must already be selected.
                If blnnewHieb = True Or blncopyHieb = True Then

                    If blnnewHieb = True Then
                        If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                            clsDbEPA.DBConnection1.Open()
                        End If
                        ' IDHieb and the lookup IDs are concatenated as numbers, while the
                        ' user-entered values use ? placeholders. OleDb binds these by position,
                        ' so the AddWithValue calls below must stay in the order Jahr, IDHerkunft,
                        ' IDFBNummer, FaName, FbName, Hieb, UID, Datenstand. Variante is fixed at
                        ' 1, Varinfo is empty, and WZKZ and M4_EnergieHolzFlag get intFalse.
                        strsql = "INSERT INTO M1HiebID (IDHieb, Jahr, IDHerkunft, IDFBNummer, FaName, FbName, Hieb, Variante, " _
                     & "Varinfo,  IDKalkulationsart, DringID, NutzartID, M2_ErhebungsartID, M2_StichprobeformID, " _
                     & "M4_OptimierungsartID,  M4_SortierungsartID, StatusID, UID, Datenstand, WZKZ, M4_EnergieHolzFlag, Modell ) " _
                     & "SELECT  " & inthieb & ", ?, ?, ?, ?, ?, ?, 1,'', " & intKalk & ", " & intDring & ", " & intNutz & ", " & intErh & ", " & intStich & ", " & intOpt & ", " & intSort & ", " & intStatus & ", ?, ?," & clsDbEPA.intFalse & "," & clsDbEPA.intFalse & ","
                        ' The last selected value, Modell, depends on the form caption: intTrue
                        ' under "Modelldefinition", intFalse otherwise.
                        If Me.Text = "Modelldefinition" Then
                            strsql = strsql & clsDbEPA.intTrue
                        Else
                            strsql = strsql & clsDbEPA.intFalse
                        End If
                        clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@Jahr", txtJahr.Text)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHerkunft", ucbAdr.Value)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDFBNummer", ucbFB.Value)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@FaName", ucbAdr.Text)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@FbName", ucbFB.Text)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@Hieb", uceHieb.Value)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@UID", clsDbEPA.strUSER)
                        clsDbEPA.sqlCommand.Parameters.AddWithValue("@Datenstand", strDate)
                        clsDbEPA.sqlCommand.ExecuteNonQuery()

                    End If

                    ' If both flags are set, the insert above runs and then the copy. When
                    ' copyhieb returns False, the method exits before the controls are switched
                    ' and before the flags are cleared.
                    If blncopyHieb = True Then
                        If copyhieb(intcopyhieb, intlast) = False Then
                            Exit Sub
                        End If
                    End If

                    btnSelVorK.Enabled = True
                    btnclearVork.Enabled = True
                    btnNewVork.Enabled = True
                    btncopyVork.Enabled = True

                    ' Place filters are dropped so the refilled combos can show the new ID. The
                    ' year filter from txtJahr stays in effect.
                    ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
                    ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
                    ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
                    ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
                    txtIDHieb.Hide()

                    ' The ID combo is refilled from the database before inthieb is selected, so
                    ' the new row is in its list. The text-entry controls txtIDHieb and uceHieb
                    ' are hidden in favour of the combos.
                    daHiebID.Fill(dsvork, "IDHiebSel")
                    ucbHiebID.Value = inthieb
                    ucbHiebID.Enabled = True
                    ucbHiebID.Show()

                    uceHieb.Hide()
                    uceHieb.Enabled = False
                    daHieb.Fill(dsvork, "M1HiebSel")
                    ' The name typed into uceHieb before it was hidden becomes the selected
                    ' harvest name.
                    ucbHieb.Value = uceHieb.Value
                    ucbHieb.Enabled = True
                    ucbHieb.Show()

                    btnworkVork.Text = "   &bearbeiten"

                    Call loadInfo(ucbHiebID)

                Else
                    If ucbHieb.Value Is Nothing = True Then
                        MsgBox("Bitte wählen Sie einen Hieb aus!")
                        Exit Sub
                    ElseIf ucbHiebID.Value Is Nothing = True Then
                        MsgBox("Bitte wählen Sie eine HiebID aus!")
                        Exit Sub
                    End If
                End If

                ' In "Modelldefinition" mode a harvest whose cbModell state equals intFalse is
                ' refused. The Boolean-to-integer comparison relies on Option Strict Off. Locking
                ' cbModell keeps the model flag fixed while the harvest is open.
                If Me.Text = "Modelldefinition" Then
                    grpModell.Visible = True
                    If cbModell.Checked = clsDbEPA.intFalse Then
                        MsgBox("Bitte wählen Sie einen Modellhieb zur Bearbeitung aus!")
                        Exit Sub
                    Else
                        cbModell.Enabled = False
                    End If
                Else
                    grpModell.Visible = False
                End If

                ' Only a successful loadBHDH opens the tabs and locks the address panel. blnedit
                ' becomes True only for a freshly created harvest, not for a copy or an existing
                ' one.
                If loadBHDH() = True Then
                    pnlAdr.Enabled = False
                    tbctrlVork.Enabled = True
                    tbpgvorInfo.Enabled = True
                    If blnnewHieb = True Then
                        blnedit = True
                    Else
                        blnedit = False
                    End If
                    loadLos()
                    loadpreise()
                    Call setwzpreiseoptik(False)
                    ' The stage is reset to 0 after loading, so every calculation tab recomputes
                    ' on first visit.
                    setEinKZ(ucbHiebID.Value, 0)

                End If

                ' These lines run whether or not loadBHDH succeeded. The harvest exists now, so the
                ' next click opens it instead of creating or copying it again.
                btnSelVorK.Enabled = True

                ' Clearing both flags routes later clicks to the select-existing branch.
                blnfirstload = True
                blnnewHieb = False
                blncopyHieb = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' A new Baumart row takes IDADR and IDFlurst from the authority row active at the time of
    ''' insertion.
    ''' </summary>
    Private Sub ugrBaumartFL_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs)
        e.Row.Cells("IDADR").Value = ucbFB.ActiveRow.Cells("IDADR").Value
        e.Row.Cells("IDFlurst").Value = ucbFB.ActiveRow.Cells("IDFlurst").Value
    End Sub

    ''' <summary>
    ''' New Teilarbeit rows get the same two keys from the active authority row.
    ''' </summary>
    Private Sub ugrTeilarbeitFL_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs)
        e.Row.Cells("IDADR").Value = ucbFB.ActiveRow.Cells("IDADR").Value
        e.Row.Cells("IDFlurst").Value = ucbFB.ActiveRow.Cells("IDFlurst").Value
    End Sub

    ''' <summary>
    ''' In edit mode, leaving tbpg1 only calls bleibimEdit, whose result is ignored, and none of the
    ''' per-tab setup runs.
    ''' </summary>
    Private Sub tbctrlVork_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbctrlVork.SelectedIndexChanged
        Try
            Cursor.Current = Cursors.WaitCursor
            If blnedit = True Then
                If Not tbctrlVork.SelectedTab.Name = tbpg1.Name Then
                    bleibimEdit()

                End If
            Else
                ' The stage is read once per switch. Each case compares it with its own index to
                ' decide whether rechnefva must run first.
                inteinkz = seekEinKZ(ucbHiebID.Value)
                Select Case tbctrlVork.SelectedIndex
                    Case 0
                        If rtbError.Visible = True Then
                            rtbError.Hide()
                        End If
                        tbpgvorInfo.Enabled = True
                    ' Tab 1 unlocks add, delete and update on the diameter and height grids and
                    ' activates the first summary row. Under the "Vorkalkulation" caption it also
                    ' loads the model.
                    Case 1
                        btnSavetbpgBHD.Enabled = True
                        btnNewtbpgBHD.Enabled = True
                        btnDeltbpgBHD.Enabled = True
                        btnDelBaKolltbpgBHD.Enabled = True
                        grpBA.Enabled = True
                        grpugr.Enabled = True
                        ugrBHDVert.DisplayLayout.Override.AllowAddNew = AllowAddNew.Yes
                        ugrBHDVert.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                        ugrBHDVert.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
                        ugrHoehe.DisplayLayout.Override.AllowAddNew = AllowAddNew.Yes
                        ugrHoehe.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                        ugrHoehe.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
                        If ugrBHDuH.Rows.Count > 0 Then
                            ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)
                            ugrBHDuH.ActiveRow.Selected = True
                        End If
                        FillBaKollInfo()
                        If Me.Text = "Vorkalkulation" Then
                            loadModell()

                        End If

                    ' Tab 2 needs stage 2. For example, with stage 0 this calls rechnefva(0, 2)
                    ' and then reloads the diameter and height data. With stage 2 or higher, the
                    ' calculation is skipped.
                    Case 2
                        If inteinkz < 2 Then
                            ProgressBar1.Show()
                            showprogress()
                            If rechnefva(inteinkz, 2) = False Then
                                ProgressBar1.Hide()
                                ' Exit Sub still passes through Finally, which hides the progress
                                ' bar again and resets the cursor.
                                Exit Sub
                            Else
                                loadBHDH()
                                ProgressBar1.Hide()
                            End If

                        End If

                        ' The first rows of both quality grids are activated so the detail views
                        ' have a current row.
                        choosegut()
                        If ugrGutIL.Rows.Count > 0 Then
                            ugrGutIL.ActiveRow = ugrGutIL.Rows(0)
                        End If
                        If ugrGute.Rows.Count > 0 Then
                            ugrGute.ActiveRow = ugrGute.Rows(0)
                            ugrGute.PerformAction(UltraGridAction.ActivateCell)
                        End If

                    ' Tab 3 computes up to stage 3 when the stage is below 3. Unlike tab 2, it
                    ' does not reload the BHDH data afterwards.
                    Case 3
                        If inteinkz < 3 Then
                            ProgressBar1.Show()
                            showprogress()
                            If rechnefva(inteinkz, 3) = False Then
                                ProgressBar1.Hide()
                                Exit Sub
                            Else
                                ProgressBar1.Hide()
                            End If

                        End If
                        grpKennLos.Enabled = True
                        grpDefSort.Enabled = True
                        btnSavetbpgvorLos.Enabled = True
                        btnNewtbpgvorLos.Enabled = True
                        btnDeltbpgvorLos.Enabled = True
                        ucbVorSort.Show()
                        ucbBaLos.Enabled = False
                        ' With no lots, an empty lot numbered 0 is prepared in new-sort mode, with
                        ' tree species selectable and new and delete disabled until it is saved.
                        ' Otherwise the active lot, or else the first one, fills the sort fields.
                        If ugrLose.Rows.Count = 0 Then
                            clearsorti()

                            blnnewsorti = True
                            lbllosNr.Text = "0"
                            ucbBaLos.Enabled = True
                            btnNewtbpgvorLos.Enabled = False
                            btnDeltbpgvorLos.Enabled = False
                        Else
                            If IsNothing(ugrLose.ActiveRow) Then
                                ugrLose.ActiveRow = ugrLose.Rows(0)
                            End If

                            ugrLose.PerformAction(UltraGridAction.ActivateCell)
                            fillsorti()
                        End If
                    ' The progress bar is shown before the stage check, so it appears even when no
                    ' calculation is needed.
                    Case 4
                        ProgressBar1.Show()
                        showprogress()
                        If inteinkz < 4 Then
                            ' If the calculation fails, prices are still reloaded and displayed,
                            ' but loadworkLos is skipped.
                            If rechnefva(inteinkz, 4) = False Then
                                loadpreise()
                                showprogress()
                                Call setwzpreiseoptik(False)
                                ProgressBar1.Hide()

                                Exit Sub
                            Else
                                showprogress()
                                If inteinkz < 5 Then
                                    updnormPreisenull()
                                End If
                                showprogress()
                                ' After a successful calculation, "Vorkalkulation" updates the M4
                                ' results, while model definition inserts the model quality rows
                                ' for the current HiebID.
                                If Me.Text = "Vorkalkulation" Then
                                    updateResM4()
                                Else
                                    insertModellGueteAlle(ucbHiebID.Value)
                                    insertModellGuetevonbis(ucbHiebID.Value)
                                End If
                                showprogress()
                            End If
                        End If

                        ' Lots and prices are reloaded on every visit to tab 4, whether or not a
                        ' calculation ran.
                        loadworkLos()
                        showprogress()
                        loadpreise()
                        showprogress()
                        Call setwzpreiseoptik(False)
                        ProgressBar1.Hide()
                        Cursor.Current = Cursors.Default

                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            ' Runs on every exit path, including the early Exit Sub cases in tabs 2 to 4, so the
            ' progress bar and wait cursor never stay visible.
            ProgressBar1.Hide()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
