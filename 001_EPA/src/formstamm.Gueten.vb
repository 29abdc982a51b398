' Form code for the Vorgabe-Güten tab (master grid ugrGute, edit group grpGutVor, child grid
' ugrGutIL) and the Sortimente tab, switching between a browse mode and an edit mode by toggling
' which buttons are enabled and visible. The blnedit, blnnewgut, blnnewBHD and cbadcell form
' fields carry state between handlers. Deletes cascade by hand along the DataRelations of dsStamm,
' from Vor3GueteQualBA to Vor3GueteIL and Vor3GueteBHD, and from Vor3GueteBHD to Vor3GueteStamm;
' child levels are deleted and written through their own adapters before their parent. The IL grid
' writes every committed row change straight to the database, and proofIL caps the StammAnt_pz
' total.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

#Region "Vorgabe-Güten"

#Region "Bas-Güte-Qual"
    ''' <summary>
    ''' Enters edit mode: the grid is disabled so the selected record cannot change underneath the
    ''' edit panel, BA and Qual are locked so only the BHD can be chosen, and blnedit makes the
    ''' choose button ask before leaving. Even ADMIN users only see delete and new here, disabled.
    ''' </summary>
    Private Sub btnworktbpgBasGtu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnworktbpgBasGtu.Click
        grpGutVor.Enabled = True
        ugrGute.Enabled = False
        btnchoosetbpgbasgut.Enabled = True
        btnExceltbpgbasgut.Enabled = False
        btnPrinttbpgbasgut.Enabled = False
        btnworktbpgBasGtu.Enabled = False
        btnSavetbpgbasgut.Enabled = True

        If strUGRUPPE = "ADMIN" Then
            btnDeltbpgbasgut.Enabled = False
            btnNewtbpgbasgut.Enabled = False
            btnDeltbpgbasgut.Visible = True
            btnNewtbpgbasgut.Visible = True
        Else
            btnDeltbpgbasgut.Enabled = False
            btnNewtbpgbasgut.Enabled = False
            btnDeltbpgbasgut.Visible = False
            btnNewtbpgbasgut.Visible = False
        End If

        ucbGutBA.Enabled = False
        ucbGutQual.Enabled = False
        ucbGutBHD.Focus()

        btnnewBHD.Enabled = True
        btndelBHD.Enabled = True

        blnedit = True


    End Sub
    ''' <summary>
    ''' Deletes the selected BA/Qual record with all dependents, writing each level to the database
    ''' before its parent and using the same open DBConnection1 for every adapter.
    ''' </summary>
    Private Sub btnDeltbpgbasgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeltbpgbasgut.Click
        Dim params() As Object
        Dim dr1, dr2, dr3 As DataRow

        Try
            ' The three-part key is passed to Rows.Find in primary-key column order, with a fixed
            ' 0 first; for example BA 3 and Qual 2 look up (0, 3, 2).
            ReDim params(2)
            params(0) = 0
            params(1) = ucbGutBA.Value
            params(2) = ucbGutQual.Value
            dr1 = dsStamm.Tables("Vor3GueteQualBA").Rows.Find(params)
            If dr1 Is Nothing Then
                MsgBox("Baumart nicht gefunden")
                Exit Sub
            End If

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' Direct IL children go first, so the database never holds IL rows whose parent has
            ' already been deleted.
            childRow = dr1.GetChildRows("Vor3GueteQualBAVor3GueteIL")
            If childRow.Length > 0 Then
                For Each dr2 In childRow
                    dr2.Delete()
                Next
                daGutIL.Update(dsStamm, "Vor3GueteIL")
                dsStamm.Tables("Vor3GueteIL").AcceptChanges()
            End If


            childRow = dr1.GetChildRows("Vor3GueteQualBAVor3GueteBHD")
            If childRow.Length > 0 Then
                For Each dr2 In childRow
                    ' For each BHD row its Stamm rows are deleted and written first, one adapter
                    ' Update per BHD row that has children, before the BHD row itself is marked
                    ' deleted.
                    childRow2 = dr2.GetChildRows("Vor3GueteBHDVor3GueteStamm")
                    If childRow2.Length > 0 Then
                        For Each dr3 In childRow2
                            dr3.Delete()
                        Next
                        daGutST.Update(dsStamm, "Vor3GueteStamm")
                        dsStamm.Tables("Vor3GueteStamm").AcceptChanges()
                    End If

                    dr2.Delete()
                Next
                daucbGutBHD.Update(dsStamm, "Vor3GueteBHD")
                dsStamm.Tables("Vor3GueteBHD").AcceptChanges()

            End If

            dr1.Delete()
            daGutQualBA.Update(dsStamm, "Vor3GueteQualBA")
            dsStamm.Tables("Vor3GueteQualBA").AcceptChanges()

        Catch ex As Exception
            ' RejectChanges only restores rows still pending deletion; levels already written and
            ' accepted before the exception stay deleted in both the database and dsStamm.
            MsgBox(ex.Message)
            dsStamm.Tables("Vor3GueteStamm").RejectChanges()
            dsStamm.Tables("Vor3GueteBHD").RejectChanges()
            dsStamm.Tables("Vor3GueteIL").RejectChanges()
            dsStamm.Tables("Vor3GueteQualBA").RejectChanges()
        Finally
            ' Runs on success, failure and the early not-found exit alike, returning the tab to
            ' browse mode with the first grid row active.
            If ugrGute.Rows.Count > 0 Then
                ugrGute.ActiveRow = ugrGute.Rows(0)
                ugrGute.PerformAction(UltraGridAction.ExitEditMode)
            End If
            grpGutVor.Enabled = False
            ugrGute.Enabled = True
            btnchoosetbpgbasgut.Enabled = True
            btnExceltbpgbasgut.Enabled = False
            btnPrinttbpgbasgut.Enabled = False
            btnworktbpgBasGtu.Enabled = False
            btnSavetbpgbasgut.Enabled = False

            If strUGRUPPE = "ADMIN" Then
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

            blnedit = False
        End Try

    End Sub

    ''' <summary>
    ''' Leaves edit mode. Answering No keeps the user in edit mode; answering Yes clears blnedit and
    ''' reloads the detail through fillgutKoll before the buttons are reset.
    ''' </summary>
    Private Sub btnchoosetbpgbasgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchoosetbpgbasgut.Click
        If blnedit = True Then
            strmessage = " Wollen Sie den Editiervorgang abbrechen ? "
            msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")
            If msgbres = MsgBoxResult.No Then
                Exit Sub
            Else
                blnedit = False
                fillgutKoll()
            End If
        End If
        grpGutVor.Enabled = False
        ugrGute.Enabled = True
        btnchoosetbpgbasgut.Enabled = False
        btnExceltbpgbasgut.Enabled = True
        btnPrinttbpgbasgut.Enabled = True
        btnworktbpgBasGtu.Enabled = True
        If strUGRUPPE = "ADMIN" Then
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

        btnSavetbpgbasgut.Enabled = False
    End Sub

#End Region

#Region "BHD"


    ''' <summary>
    ''' fillgutKoll is only called when both the BA and Qual combos hold a value, so a half-selected
    ''' key never triggers a reload.
    ''' </summary>
    Private Sub ucbGutBHD_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbGutBHD.AfterCloseUp
        If Not ucbGutBA.Value Is Nothing AndAlso Not ucbGutQual.Value Is Nothing Then
            fillgutKoll()
        End If
    End Sub



    ''' <summary>
    ''' Same guard as the BHD close-up: selecting a grid row reloads the detail only when BA and
    ''' Qual are both set.
    ''' </summary>
    Private Sub ugrGute_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrGute.AfterRowActivate
        If Not ucbGutBA.Value Is Nothing AndAlso Not ucbGutQual.Value Is Nothing Then
            fillgutKoll()
        End If
    End Sub
    Private Sub uneBHD_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uneBHD.Enter
        uneBHD.SelectAll()

    End Sub
    ''' <summary>
    ''' Choosing a quality in the new-entry combo unlocks the partial-collection group and the IL
    ''' button that saves the new entry.
    ''' </summary>
    Private Sub ucbgutQualn_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbgutQualn.AfterCloseUp

        grpTeilkoll.Enabled = True
        btnIL.Enabled = True
    End Sub
    ''' <summary>
    ''' Replaces the BHD combo with the numeric editor, preset to 999, and sets blnnewBHD so the
    ''' delete handler reads the BHD from the editor instead of the combo.
    ''' </summary>
    Private Sub btnnewBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnnewBHD.Click
        uneBHD.Show()
        uneBHD.Value = 999
        ucbGutBHD.Hide()
        cleargut(True)
        blnnewBHD = True
        uneBHD.Focus()
    End Sub
    ''' <summary>
    ''' Deletes one BHD row of the current BA/Qual together with its Stamm rows.
    ''' </summary>
    Private Sub btndelBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndelBHD.Click
        Dim params() As Object
        Dim dr1, dr2 As DataRow

        Try

            ' Returns when the editor is empty, even in the branch below that takes the BHD from
            ' the combo.
            If uneBHD.Value Is Nothing Then
                Exit Sub
            End If
            ' The key source depends on the mode: a new entry uses the new-entry combos and the
            ' editor, while an existing entry uses the main combos and the editor or combo
            ' according to blnnewBHD. For example, an existing entry with BA 3, Qual 2 and a new
            ' BHD of 25 looks up (0, 3, 2, 25).
            If blnnewgut Then
                intBA = ucbgutban.Value
                intQual = ucbgutQualn.Value
                intBHD = uneBHD.Value
                ' The editor value has already been copied into intBHD, so resetting it to 999
                ' does not change the lookup.
                uneBHD.Value = 999
            Else
                intBA = ucbGutBA.Value
                intQual = ucbGutQual.Value
                If blnnewBHD Then
                    intBHD = uneBHD.Value
                Else
                    intBHD = ucbGutBHD.Value
                End If

            End If

            ReDim params(3)
            params(0) = 0
            params(1) = intBA
            params(2) = intQual
            params(3) = intBHD
            dr1 = dsStamm.Tables("Vor3GueteBHD").Rows.Find(params)

            If dr1 Is Nothing Then
                MsgBox("Keine BHD's zur Güte-Qualität gefunden!")
                Exit Sub
            End If

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' Stamm children are written before the BHD row for the same parent-before-child
            ' reason as in the full delete.
            childRow = dr1.GetChildRows("Vor3GueteBHDVor3GueteStamm")
            If childRow.Length > 0 Then
                For Each dr2 In childRow
                    dr2.Delete()
                Next
                daGutST.Update(dsStamm, "Vor3GueteStamm")
                dsStamm.Tables("Vor3GueteStamm").AcceptChanges()

            End If
            dr1.Delete()
            daucbGutBHD.Update(dsStamm, "Vor3GueteBHD")
            dsStamm.Tables("Vor3GueteBHD").AcceptChanges()

        Catch ex As Exception
            MsgBox(ex.Message)
            dsStamm.Tables("Vor3GueteStamm").RejectChanges()
            dsStamm.Tables("Vor3GueteBHD").RejectChanges()
        Finally
            cleargut(True)
            ugrGute.PerformAction(UltraGridAction.ExitEditMode)
            ucbGutBHD.Refresh()

        End Try
    End Sub
#End Region

#Region "IL"
    ''' <summary>
    ''' Sends all pending changes of Vor3GueteIL, not just the deleted rows; on failure
    ''' RejectChanges puts the deleted rows back into the grid.
    ''' </summary>
    Private Sub ugrGutIL_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrGutIL.AfterRowsDeleted
        Try

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            daGutIL.Update(dsStamm.Tables("Vor3GueteIL"))
            If ugrGutIL.Rows.Count > 0 Then
                ugrGutIL.ActiveRow = ugrGutIL.Rows(0)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            dsStamm.Tables("Vor3GueteIL").RejectChanges()
        Finally
        End Try


    End Sub
    ''' <summary>
    ''' Each committed row edit is saved immediately. The forced re-sort moves an edited row to its
    ''' new sort position.
    ''' </summary>
    Private Sub ugrGutIL_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrGutIL.AfterRowUpdate
        Try

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            daGutIL.Update(dsStamm.Tables("Vor3GueteIL"))

            ugrGutIL.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
        Catch ex As Exception
            MsgBox(ex.Message)

            dsStamm.Tables("Vor3GueteIL").RejectChanges()
        Finally
        End Try

    End Sub

    Private Sub ugrGute_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrGute.InitializePrintPreview
        ' Set FitWidthToPages to 1 and make the width of the printout 
        ' narrow enough so that the grid's columns will fit. 
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1

        ' Change the size of the preview dialog. 
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800

        ' Set the initial zoom to 100 %. 
        e.PrintPreviewSettings.Zoom = 1.0


        ' Set the page header. 
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Vorgabe-Güten am " + strDate
        ' strDate is inserted into the printed header as it stands.
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.Solid

        ' Set the page footer. 
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.Solid

        ' Set the ClippingOverride to Yes.
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = Infragistics.Win.UltraWinGrid.ClippingOverride.Yes

        ' Set the document name. If you do not set the name then the printing 
        ' queue will display the name of the application instead of a file name.
        e.PrintDocument.DocumentName = "Vorgabe-Güten"
    End Sub

    Private Sub btnExceltbpgGut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgbasgut.Click
        Try
            ' The file name is fixed, so every export writes to the same path under
            ' strEXCELExportPath.
            UltraGridExcelExporter1.Export(ugrGute, strEXCELExportPath + "\VorgabeGüten.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try

    End Sub
    Private Sub btnPrinttbpgbasgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgbasgut.Click
        Try
            ' The white background applies only while the preview is open; ResetAppearance in
            ' Finally resets the whole layout appearance, not just BackColor.
            ugrGute.DisplayLayout.Appearance.BackColor = Color.White
            ugrGute.PrintPreview()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ugrGute.DisplayLayout.ResetAppearance()
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the StammAnt_pz text of every IL row. If the total exceeds 100, it records the
    ''' active row's cell in cbadcell, warns the user and re-enters edit mode; the other IL handlers
    ''' test cbadcell to keep the user in that cell.
    ''' </summary>
    Private Sub proofIL()
        ' Cleared first so that a passing check leaves cbadcell as Nothing for the callers.
        cbadcell = Nothing
        intILsum = 0
        i = 0
        While i < ugrGutIL.Rows.Count

            intILsum += ugrGutIL.Rows(i).Cells("StammAnt_pz").Text

            i += 1
        End While
        ' Exactly 100 passes. For example, rows of 60, 30 and 20 sum to 110 and are rejected,
        ' while 60, 30 and 10 pass. An active row is required when the sum is too high.
        If intILsum > 100 Then
            cbadcell = ugrGutIL.ActiveRow.Cells("StammAnt_pz")

            strmessage = "Die Summe der IL-Prozente ist größer als 100 % !"
            msgbres = MsgBox(strmessage, MsgBoxStyle.Critical, "Achtung")

            ugrGutIL.PerformAction(UltraGridAction.EnterEditMode)
        End If
    End Sub
    ''' <summary>
    ''' Fills the key columns of a new IL row from the same combos that the BHD delete would use for
    ''' the current mode. IDHerkunft is fixed to 0, the same value used as the first key part in the
    ''' Find lookups.
    ''' </summary>
    Private Sub ugrGutIL_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrGutIL.AfterRowInsert


        Try

            If blnnewgut Then
                intBA = ucbgutban.Value
                intQual = ucbgutQualn.Value
            Else
                intBA = ucbGutBA.Value
                intQual = ucbGutQual.Value
            End If
            e.Row.Cells("IDHerkunft").Value = 0
            e.Row.Cells("IDBa").Value = intBA
            e.Row.Cells("IDGQual").Value = intQual

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally

        End Try
    End Sub



    Private Sub ugrGutIL_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles ugrGutIL.BeforeCellUpdate
        ' The check runs only when the cell being committed is StammAnt_pz; edits to other cells
        ' go through unchecked.
        If ugrGutIL.ActiveRow.Cells("StammAnt_pz").IsActiveCell Then
            proofIL()

            If Not cbadcell Is Nothing Then

                ' Cancelling keeps the old cell value and returns the user to editing; cbadcell
                ' stays set so that BeforeRowUpdate can block the row commit as well.
                e.Cancel = True
                ugrGutIL.PerformAction(UltraGridAction.EnterEditMode, True, True)


            End If

        End If

    End Sub

    ''' <summary>
    ''' A cbadcell left by a failed check cancels one row commit, so AfterRowUpdate does not save
    ''' it, and is then cleared so the next attempt is checked afresh.
    ''' </summary>
    Private Sub ugrGutIL_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugrGutIL.BeforeRowUpdate

        If Not cbadcell Is Nothing Then
            e.Cancel = True
            cbadcell = Nothing

        End If

    End Sub

    ''' <summary>
    ''' While a failed check is pending, each key release puts focus back into the offending cell in
    ''' edit mode.
    ''' </summary>
    Private Sub ugrGutIL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ugrGutIL.KeyUp
        If Not cbadcell Is Nothing Then
            e.Handled = True
            ugrGutIL.ActiveCell = cbadcell
            ugrGutIL.PerformAction(UltraGridAction.EnterEditMode, True, True)

        End If

    End Sub
    ''' <summary>
    ''' Mouse clicks are handled the same way: the offending cell is reactivated until cbadcell is
    ''' cleared.
    ''' </summary>
    Private Sub ugrGutIL_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ugrGutIL.MouseUp
        If Not cbadcell Is Nothing Then
            ugrGutIL.ActiveCell = cbadcell

            ugrGutIL.PerformAction(UltraGridAction.EnterEditMode, True, True)

        End If

    End Sub
    ''' <summary>
    ''' Saves a new entry as a chain of steps, each returning False to stop. The partial-collection
    ''' sum is checked first, then setprimkey runs before the BA/Qual, BHD and partial-collection
    ''' saves, in that order. An early stop leaves the new-entry controls showing.
    ''' </summary>
    Private Sub btnIL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIL.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            If Not proofsumteilkoll() Then
                Exit Sub
            End If

            setprimkey()
            If Not saveGutQualBA() Then
                Exit Sub
            End If
            If Not saveGutBHD() Then
                Exit Sub
            End If
            If Not saveteilkoll() Then
                Exit Sub
            End If

            ucbGutBA.Show()
            ucbgutban.Hide()
            ucbGutQual.Show()
            ucbgutQualn.Hide()
            ucbGutBHD.Show()
            ugrGutIL.Show()
            ugrGutIL.Focus()
            btnIL.Hide()


            ' Activates the last grid row only when there are two or more rows; with a single row
            ' the current activation is kept.
            If ugrGute.Rows.Count > 1 Then

                rowakt = ugrGute.Rows(ugrGute.Rows.Count - 1)
                ugrGute.ActiveRow = rowakt
                ugrGute.ActiveRow.RefreshSortPosition()

            End If
            fillgutKoll()

            blnnewgut = False
            ucbGutBA.Enabled = False
            ucbGutQual.Enabled = False
            btnnewBHD.Enabled = True
            btndelBHD.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
            ' Set in Finally, so blnILsave becomes True even after an early exit or an exception.
            blnILsave = True

        End Try
    End Sub

#End Region

#End Region
#Region "Sortimente"


    ''' <summary>
    ''' Prepares an empty Sortiment entry in the first sub-tab and precomputes its ID.
    ''' </summary>
    Private Sub btnnewtbpgbassort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnnewtbpgbassort.Click
        Try

            tbctrlsorti.Enabled = True
            tbctrlsorti.SelectedIndex = 0
            blnnewSorti = True
            grpSorti.Enabled = True
            grpDefSort.Enabled = True
            grpBem.Enabled = True
            btnsavetbpgbassort.Enabled = True
            btndeltbpgbassort.Enabled = False
            ucbSorti.Enabled = False

            'Alle Teile clearen
            clearsorti()
            ' The row count of the combo, not of the table, decides emptiness: no rows gives ID 1,
            ' otherwise GetLast plus one, so a last ID of 17 gives 18.
            If ucbSorti.Rows.Count = 0 Then
                intlast = 1
            Else
                intlast = GetLast("IDSortiment", "Vor4Sortimente") + 1
            End If

            txtsortiid.Text = intlast
            intfirstgut = 0
            intlastgut = 0


            txtSorti.Focus()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub


    Private Sub btndeltbpgbassort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndeltbpgbassort.Click
        Dim determine As Boolean = False
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' proofgutex reports whether prices exist for this Sortiment; if so, the delete is
            ' refused with a message.
            determine = proofgutex(txtsortiid.Text)
            If determine Then
                MsgBox("Es sind bereits Preise zum Sortiment angelegt," & Chr(13) & Chr(10) & "eine Löschung ist erst nach Löschung der Preise möglich!")
                Exit Sub
            End If
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' OleDb binds the ? placeholder by position, so the parameter name is not used. The
            ' WZUsed condition removes only rows whose WZUsed equals intFalse, and the
            ' affected-row count is not checked, so the form is cleared either way.
            strsql = strDelete + " FROM Vor4Sortimente WHERE (Vor4Sortimente.IDSortiment = ?) AND (Vor4Sortimente.WZUsed = " + CStr(intFalse) + ")"
            sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDSortiment", CInt(txtsortiid.Text))
            sqlCommand.ExecuteNonQuery()

            ' Both the table and the combo source are cleared and refilled so the deleted ID
            ' disappears from the selection list.
            dsStamm.Tables("Vor4Sortimente").Clear()
            daSorti.Fill(dsStamm, "Vor4Sortimente")

            dsStamm.Tables("SelSortimente").Clear()
            daucbSorti.Fill(dsStamm, "SelSortimente")

            ucbSorti.Refresh()
            clearsorti()
            grpSorti.Enabled = False
            grpDefSort.Enabled = False
            grpBem.Enabled = False
            btnsavetbpgbassort.Enabled = False
            btndeltbpgbassort.Enabled = False
            btnnewtbpgbassort.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            ' Runs on every path, so the Sortiment combo is always re-enabled and focused after a
            ' delete attempt.
            blneditsort = False
            ucbSorti.Enabled = True
            ucbSorti.Focus()
        End Try

    End Sub



#End Region
End Class
