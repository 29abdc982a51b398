' Event handlers of this form part drive the assortment entry fields and the wood price grid.
' Choosing a main class in ucbHKSSort clears its check boxes and then calls showsorti and
' showlaeng to show, hide or enable field groups. It then fills the surcharge fields from the
' chosen row, and lblEH_TextChanged shows or hides the minimum cm entry to match the unit. In
' ugrPreise, parent rows of Vor5Holzpreise decide through FlagDPreis whether child band 1 may be
' edited. Row updates and deletions write Vor5ZuAbschlag, Vor5KLPreise and Vor5Holzpreise back in
' that order through the shared clsDbEPA connection, and a failure rolls back all three tables.
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports System.Data.OleDb
Imports System
Imports System.Data
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Non-numeric text keeps the focus in the field; otherwise ucbgutnSTH and its label are
    ''' enabled only for class 1 with a maximum length above 8, so 10 enables them and 8 does not.
    ''' </summary>
    Private Sub ucbeLMax_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.AfterCloseUp

        If Not IsNumeric(ucbeLMax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMax.Focus()
        Else
            ' This narrows what showsorti does for class 1, where ucbgutnSTH is enabled whatever
            ' the length.
            If ucbeLMax.Value > 8 And ucbHKSSort.Value = 1 Then
                ucbgutnSTH.Enabled = True
                lblgutn.Enabled = True
            Else
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False
            End If
        End If
    End Sub
    ''Vergleich zuz min und zuz max
    Private Sub ucbeLMax_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.AfterExitEditMode
        If Not IsNumeric(ucbeLMax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMax.Focus()

        Else
            If ucbeLMax.Value > 8 And ucbHKSSort.Value = 1 Then
                ucbgutnSTH.Enabled = True
                lblgutn.Enabled = True
            Else
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False
            End If

            ' A maximum of 0 counts as no limit and is never compared: with minimum 5, a maximum
            ' of 3 brings the message and 0 does not.
            If ucbeLMax.Value > 0 And ucbeLMax.Value < ucbeLMin.Value Then
                MsgBox("Der Maximal-Längenwert ist kleiner als das Minimum!")
                ucbeLMax.Focus()
            End If
        End If
    End Sub

    Private Sub ucbBASort_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbBASort.AfterCloseUp
        If IsNothing(ucbBASort.ActiveRow) Then Exit Sub

        ' showsorti reads this label for class 3, and the value 2 there disables the diameter
        ' group, so the tree species should be chosen before the class.
        lblNbLb.Text = ucbBASort.ActiveRow.Cells("NbLb").Value

    End Sub

    Private Sub ucbHKSSort_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHKSSort.AfterCloseUp
        If IsNothing(ucbHKSSort.ActiveRow) Then Exit Sub
        ' All six boxes are cleared before showsorti runs, so none keeps a value from the previous
        ' class, including boxes that the new class disables.
        cbent.Checked = False
        cbMitt.Checked = False
        cbverm.Checked = False
        cbabgelangt.Checked = False
        cbges.Checked = False
        cbabgelegt.Checked = False

        ' The combo value is taken as the class number; values other than 1, 2 or 3 leave every
        ' enabled state as it was.
        showsorti(ucbHKSSort.Value)
        ' A ZugBezGrID of 1 shows the surcharge combo ucbLaeZu with its minimum cm entry, and any
        ' other ID shows ucbeueberm instead.
        showlaeng(ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value)
        lblZugabe.Text = ucbHKSSort.ActiveRow.Cells("ZugabeBez").Text
        ' ZugabeWert goes into both ucbLaeZu and ucbeueberm, so whichever field showlaeng leaves
        ' visible holds the value.
        ucbLaeZu.Value = ucbHKSSort.ActiveRow.Cells("ZugabeWert").Value
        uneLZugMincm.Value = ucbHKSSort.ActiveRow.Cells("ZugabeMin_cm").Text
        ucbeueberm.Value = ucbHKSSort.ActiveRow.Cells("ZugabeWert").Value
        lblEH.Text = ucbHKSSort.ActiveRow.Cells("ZugabeEinheit").Text
        ' Called directly, as the event is raised only when the text changes.
        lblEH_TextChanged(lblEH, EventArgs.Empty)
    End Sub

    Private Sub ucbLaeZu_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLaeZu.AfterCloseUp
        If IsNothing(ucbLaeZu.ActiveRow) Then Exit Sub

        ' The chosen row's Wert, unit and minimum cm replace the values taken from the class row;
        ' setting lblEH.Text raises lblEH_TextChanged when the unit differs.
        ucbLaeZu.Value = ucbLaeZu.ActiveRow.Cells("Wert").Value
        lblEH.Text = ucbLaeZu.ActiveRow.Cells("Einheit").Value
        uneLZugMincm.Value = ucbLaeZu.ActiveRow.Cells("MindestWert_cm").Value


    End Sub
    Private Sub ucbLaeZu_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLaeZu.Leave
        If IsNothing(ucbLaeZu.ActiveRow) Then Exit Sub
        ucbLaeZu.Value = ucbLaeZu.ActiveRow.Cells("Wert").Value
        ' A missing or DBNull unit falls back to "%", the same default clearsorti sets.
        If IsNothing(ucbLaeZu.ActiveRow.Cells("Einheit").Value) OrElse IsDBNull(ucbLaeZu.ActiveRow.Cells("Einheit").Value) Then
            lblEH.Text = "%"
        Else
            lblEH.Text = ucbLaeZu.ActiveRow.Cells("Einheit").Value
        End If
        uneLZugMincm.Value = ucbLaeZu.ActiveRow.Cells("MindestWert_cm").Value
    End Sub

    Private Sub tbctrlsorti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbctrlsorti.SelectedIndexChanged
        ' While an assortment is being edited, leaving tbpg3 asks whether to abort; No switches
        ' back to tbpg3, which raises this event again and then does nothing because tbpg3 is
        ' selected.
        If blneditsort Then
            If tbctrlsorti.SelectedTab.Name = tbpg3.Name Then
            Else
                strmessage = " Wollen Sie den Editiervorgang abbrechen? "
                msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")
                If msgbres = MsgBoxResult.Yes Then
                    btnnewtbpgbassort.Enabled = True
                    blneditsort = False
                    ucbSorti.Enabled = True
                    ucbSorti.Focus()
                    ' An aborted new assortment also disables the whole tab control, so its pages
                    ' stay closed until editing starts again.
                    If blnnewSorti Then
                        tbctrlsorti.Enabled = False
                        blnnewSorti = False
                    End If
                Else
                    tbctrlsorti.SelectedTab = tbpg3
                End If
            End If
        Else
            ' Outside edit mode only tabs 0 and 1 re-enable the new button; other tabs leave it as
            ' it is.
            Select Case tbctrlsorti.SelectedIndex
                Case 0
                    btnnewtbpgbassort.Enabled = True
                Case 1
                    btnnewtbpgbassort.Enabled = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Puts every assortment field back to its default: IDs and numbers to 0, unit "%", ucbEHBegr
    ''' to 1 and the date to now; no class is selected, so showsorti is not called here.
    ''' </summary>
    Private Sub clearsorti()
        ucbSorti.Value = ""
        ucbgutnSTH.Enabled = False
        lblgutn.Enabled = False
        txtsortiid.Text = 0
        txtSorti.Text = Nothing
        lblZBA.Text = Nothing
        lblZHKSSO.Text = Nothing
        lblZG1.Text = Nothing
        lblZG2.Text = Nothing
        lblZEHM.Text = Nothing
        udtesorti.Value = Now
        cbRind.Checked = False
        ucbBASort.Value = 0
        ucbHKSSort.Text = Nothing
        ucbgutvSTH.Text = Nothing
        ucbgutbSTH.Text = Nothing
        ucbgutnSTH.Text = Nothing
        ucbgutvIL.Text = Nothing
        ucbgutbIL.Text = Nothing
        cbKlamm.Checked = False
        cbB.Checked = False
        cbK.Checked = False
        cbW.Checked = False
        ucbeLMin.Value = 0
        ucbeLMax.Value = 0
        ucbLaeZu.Value = 0
        ucbeueberm.Value = 0
        lblEH.Text = "%"
        uneLZugMincm.Value = 0
        ucbRund.Value = 0
        ucbEHBegr.Value = 1
        ucbeVolmin.Value = 0
        ucbeVolmax.Value = 0
        ucbeMittmin.Value = 0
        ucbeMittmax.Value = 0
        ucbeZopfmin.Value = 0
        ucbeZopfmax.Value = 0
        cbent.Checked = False
        cbMitt.Checked = False
        cbverm.Checked = False
        cbabgelangt.Checked = False
        cbges.Checked = False
        cbabgelegt.Checked = False
        txtBemerk.Text = ""
    End Sub


    ''' <summary>
    ''' Class 1 shows the STH combos and disables the IL group; class 2 shows the IL combos and
    ''' enables the IL group; class 3 shows the IL combos too, but disables rounding and enables
    ''' only the last two check boxes.
    ''' </summary>
    Private Sub showsorti(ByVal intHKS As Integer)
        Select Case intHKS

            Case 1
                ucbgutvIL.Hide()
                ucbgutbIL.Hide()
                ucbgutvSTH.Show()
                ucbgutbSTH.Show()
                lblKlamm.Enabled = True
                cbKlamm.Enabled = True
                grpIL.Enabled = False
                grpDurchm.Enabled = True
                ucbRund.Enabled = True
                lblRund.Enabled = True
                lblent.Enabled = True
                cbent.Enabled = True
                lblMitte.Enabled = True
                cbMitt.Enabled = True
                lblverm.Enabled = True
                cbverm.Enabled = True
                lblabgelangt.Enabled = True
                cbabgelangt.Enabled = True
                lblges.Enabled = False
                cbges.Enabled = False
                lblabgelegt.Enabled = False
                cbabgelegt.Enabled = False
                ucbgutnSTH.Enabled = True
                lblgutn.Enabled = True
            Case 2
                ucbgutvIL.Show()
                ucbgutbIL.Show()
                ucbgutvSTH.Hide()
                ucbgutbSTH.Hide()
                lblKlamm.Enabled = False
                cbKlamm.Enabled = False
                grpIL.Enabled = True
                grpDurchm.Enabled = True
                ucbRund.Enabled = True
                lblRund.Enabled = True
                lblent.Enabled = False
                cbent.Enabled = False
                lblMitte.Enabled = False
                cbMitt.Enabled = False
                lblverm.Enabled = True
                cbverm.Enabled = True
                lblabgelangt.Enabled = True
                cbabgelangt.Enabled = True
                lblges.Enabled = False
                cbges.Enabled = False
                lblabgelegt.Enabled = False
                cbabgelegt.Enabled = False
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False
            Case 3
                ucbgutvIL.Show()
                ucbgutbIL.Show()
                ucbgutvSTH.Hide()
                ucbgutbSTH.Hide()
                lblKlamm.Enabled = False
                cbKlamm.Enabled = False
                grpIL.Enabled = False
                ' lblNbLb.Text holds the NbLb value written by ucbBASort_AfterCloseUp for the
                ' chosen species.
                If lblNbLb.Text = 2 Then
                    grpDurchm.Enabled = False
                Else
                    grpDurchm.Enabled = True
                End If
                ucbRund.Enabled = False
                lblRund.Enabled = False
                lblent.Enabled = False
                cbent.Enabled = False
                lblMitte.Enabled = False
                cbMitt.Enabled = False
                lblverm.Enabled = False
                cbverm.Enabled = False
                lblabgelangt.Enabled = False
                cbabgelangt.Enabled = False
                lblges.Enabled = True
                cbges.Enabled = True
                lblabgelegt.Enabled = True
                cbabgelegt.Enabled = True
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Editing FlagDPreis on a price row locks or unlocks the child band at once: true allows
    ''' adding, deleting and changing detail rows; false blocks them and leaves only the add
    ''' template at the bottom.
    ''' </summary>
    Private Sub ugrPreise_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugrPreise.AfterCellUpdate
        If e.Cell.Column.Key = "FlagDPreis" Then
            Dim blnDetailPreis As Boolean
            blnDetailPreis = e.Cell.Value
            If blnDetailPreis Then
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = AllowAddNew.Yes
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.True
            Else
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = AllowAddNew.TemplateOnBottom
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.False
            End If
        End If
    End Sub

    Private Sub ugrPreise_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrPreise.AfterRowInsert
        ' Only new parent price rows get an ID here: one above what GetLast returns, so 41 gives
        ' 42, with HerkunftID 0 and date dtakt.
        If e.Row.Band.ToString = "Vor5Holzpreise" Then

            intlast = GetLast("IDPreis", "Vor5Holzpreise") + 1
            e.Row.Cells("IDPreis").Value = intlast
            e.Row.Cells("HerkunftID").Value = 0
            e.Row.Cells("Datum").Value = dtakt
            ' intlast is reset so the next insert does not reuse this value.
            intlast = 0
        End If
    End Sub
    Private Sub ugrPreise_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrPreise.AfterRowsDeleted
        Try

            ' The connection is opened only when closed and is left open for later calls.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            ' The child tables are saved before Vor5Holzpreise, so their changes reach the
            ' database before the parent rows they belong to.
            daZuAbschlag.Update(dsStamm, "Vor5ZuAbschlag")

            daKLpreis.Update(dsStamm, "Vor5KLPreise")

            daHolzpreis.Update(dsStamm, "Vor5Holzpreise")
            ' The database deleted the price's class prices and surcharges with it; they are read
            ' anew, so a new price with the same number does not show them.
            dsStamm.Tables("Vor5KLPreise").Clear()
            daKLpreis.Fill(dsStamm, "Vor5KLPreise")
            dsStamm.Tables("Vor5ZuAbschlag").Clear()
            daZuAbschlag.Fill(dsStamm, "Vor5ZuAbschlag")
        Catch ex As Exception


            MsgBox(ex.Message)


            ' Changes still pending in the three tables are discarded, so the grid falls back to
            ' the last accepted state rather than keeping rows that could not be saved.
            dsStamm.Tables("Vor5ZuAbschlag").RejectChanges()
            dsStamm.Tables("Vor5KLPreise").RejectChanges()
            dsStamm.Tables("Vor5Holzpreise").RejectChanges()

        Finally

        End Try


    End Sub
    ''' <summary>
    ''' Each finished row edit is saved at once in the same child-before-parent order as a deletion,
    ''' but the child tables are not read again.
    ''' </summary>
    Private Sub ugrPreise_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrPreise.AfterRowUpdate
        Try

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            daZuAbschlag.Update(dsStamm, "Vor5ZuAbschlag")

            daKLpreis.Update(dsStamm, "Vor5KLPreise")

            daHolzpreis.Update(dsStamm, "Vor5Holzpreise")
        Catch ex As Exception


            MsgBox(ex.Message)


            dsStamm.Tables("Vor5ZuAbschlag").RejectChanges()
            dsStamm.Tables("Vor5KLPreise").RejectChanges()
            dsStamm.Tables("Vor5Holzpreise").RejectChanges()

        Finally

        End Try
    End Sub
    Private Sub ugrPreise_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrPreise.BeforeRowActivate
        ' A new parent row starts with WZPreisKZ set to False.
        If e.Row.IsAddRow Then
            If e.Row.Band.ToString = "Vor5Holzpreise" Then
                e.Row.Cells("WZPreisKZ").Value = False
            End If
        Else
            Dim blnDetailPreis As Boolean
            If e.Row.Band.ToString = "Vor5Holzpreise" Then
                ' Parent rows carry FlagDPreis themselves, while child rows take it from their
                ' parent price, so the lock on band 1 always follows the price being worked on.
                blnDetailPreis = e.Row.Cells("FlagDPreis").Value
            Else
                blnDetailPreis = e.Row.ParentRow.Cells("FlagDPreis").Value
            End If

            If blnDetailPreis Then
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = AllowAddNew.Yes
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.True
            Else
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = AllowAddNew.TemplateOnBottom
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.False
            End If
        End If
    End Sub


    Private Sub btnExceltbpgbaspreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgbaspreis.Click
        Try
            ' The export always writes VorgabePreise.xls into the folder held in
            ' clsDbEPA.strEXCELExportPath.
            UltraGridExcelExporter1.Export(ugrPreise, clsDbEPA.strEXCELExportPath & "\VorgabePreise.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub btnPrinttbpgbaspreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgbaspreis.Click
        Try
            ' The grid is printed on a white background; Finally resets the layout appearance
            ' whether or not the preview fails.
            ugrPreise.DisplayLayout.Appearance.BackColor = Color.White

            ugrPreise.PrintPreview()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ugrPreise.DisplayLayout.ResetAppearance()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the assortment has at least one price row that is active, unused and
    ''' marked WZPreisKZ, with the flags compared against clsDbEPA.intFalse and intTrue.
    ''' </summary>
    Private Function proofgutex(ByVal sortid As Integer) As Boolean
        Try

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            strsql = "SELECT IDSortiment, INAKT, WZPreisKZ, WZUSED FROM Vor5Holzpreise " _
               & " WHERE ((IDSortiment = " & sortid & ") AND (INAKT = " & clsDbEPA.intFalse & ") AND (WZUSED = " & clsDbEPA.intFalse & ") " _
               & " AND (WZPreisKZ = " & clsDbEPA.intTrue & "))"
            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then

                Return True
            End If
            ' After an exception the message is shown and the function ends without a Return, so
            ' the caller gets False.
            Return False
        Catch ex As Exception

            MsgBox(ex.Message)

        Finally
            ' The reader is a shared field of clsDbEPA and is closed on every path, so the next
            ' query on the same connection can open its own.
            clsDbEPA.reader.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns True when any class price row exists for the given price ID, and False when none
    ''' exists or the query fails.
    ''' </summary>
    Private Function proofpreise(ByVal preisid As Integer) As Boolean
        Try

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            strsql = "SELECT * FROM Vor5KLPreise  WHERE (IDPreis = " & preisid & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then

                Return True
            End If
            Return False
        Catch ex As Exception

            MsgBox(ex.Message)

        Finally
            clsDbEPA.reader.Close()
        End Try
    End Function
    ''' <summary>
    ''' A reference group of 1 shows the surcharge combo with its minimum cm entry and any other
    ''' value shows ucbeueberm; lblEH_TextChanged can hide the cm entry again afterwards.
    ''' </summary>
    Private Sub showlaeng(ByVal Bezgr As Integer)
        If Bezgr = 1 Then
            ucbLaeZu.Show()
            lblZmincm.Show()
            uneLZugMincm.Show()
            ucbeueberm.Hide()
        Else
            ucbLaeZu.Hide()
            lblZmincm.Hide()
            uneLZugMincm.Hide()
            ucbeueberm.Show()
        End If

    End Sub

    Private Sub ucbHKSSort_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbHKSSort.Enter

        ' Without a chosen tree species the focus goes back to ucbBASort, because showsorti needs
        ' the species value in lblNbLb.
        If IsNothing(ucbBASort.Value) Then
            MsgBox("Bitte wählen Sie eine Baumart aus!")
            ucbBASort.Focus()
            Exit Sub
        End If

    End Sub



    Private Sub lblEH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEH.TextChanged

        ' A changed lblEH.Text raises this, and a newly set unit calls it. The cm unit hides the
        ' minimum cm entry, and every other unit shows it.
        If lblEH.Text = "cm" Then
            uneLZugMincm.Hide()
            lblZmincm.Hide()
            lblzugmin.Hide()

        Else
            uneLZugMincm.Show()
            lblZmincm.Show()
            lblzugmin.Show()

        End If

    End Sub

    ''' <summary>
    ''' The diameter group title follows the check box, switching between the m.R. and o.R. labels.
    ''' </summary>
    Private Sub cbRind_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRind.CheckedChanged
        If cbRind.Checked Then
            grpDurchm.Text = "Durchmesser (cm m.R.)"
        Else
            grpDurchm.Text = "Durchmesser (cm o.R.)"
        End If
    End Sub

    ''' <summary>
    ''' The warning appears only while the IL group is enabled, as showsorti does for class 2, and
    ''' when none of B, K and W is checked; it blocks nothing and returns no result.
    ''' </summary>
    Private Sub Checkcb()
        If grpIL.Enabled Then
            If Not cbK.Checked And Not cbW.Checked And Not cbB.Checked Then
                MsgBox("Keine IL-Angaben B/K/W !")

            Else

            End If
        Else

        End If

    End Sub
End Class
