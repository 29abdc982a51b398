' Handles the estimation side of the harvest form. Closing or leaving either harvest combo reloads
' its data through loadInfo, and changes to the estimation mode switch groups of controls on and
' off. copyMittBHD copies the mBHDArith_cmmR and Gesamt_Stck values of the chosen harvest, per
' IDBa, from ResBaHieb on DBConnection1 into the 'STH/IL' rows of WBSchaetzungGes on
' UserDBConnection1, then refills that table in dsBELDETEC. Price and energy grid events keep
' dependent controls and rows in step, and energy rows are written back as soon as they change.
' The methods share the form fields strsql, sqlCommand and reader and the two connections in
' clsDbEPA.
Imports System.Data
Imports System.Data.OleDb
Imports EPA.clsDbEPA
Imports Infragistics.Win
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both harvest combos pass themselves as sender to loadInfo, so it works on whichever combo
    ''' the user closed; errors are shown in a message box rather than escaping the event.
    ''' </summary>
    Private Sub ucbHieb_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHieb.AfterCloseUp
        Try
            Call Me.loadInfo(CType(sender, UltraWinGrid.UltraCombo))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub ucbHiebID_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHiebID.AfterCloseUp
        Try
            Call Me.loadInfo(CType(sender, UltraWinGrid.UltraCombo))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the ID combo also loads, so an ID typed without opening the dropdown still fills the
    ''' form.
    ''' </summary>
    Private Sub ucbHiebID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHiebID.Leave
        Try
            Call Me.loadInfo(CType(sender, UltraWinGrid.UltraCombo))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Back to choosing a harvest: the address panel usable and the tabs locked on the info tab,
    ''' as a harvest delete leaves the form (a harvest opened fills another tab when it is chosen).
    ''' The harvest lists are read anew, so a harvest chosen again shows what was saved.
    ''' </summary>
    Private Sub btnSelVorK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelVorK.Click
        ' Each table is cleared before Fill, so rows already gone from the database do not linger
        ' and rows are not loaded twice.
        dsvork.Tables("M1HiebSel").Clear()
        daHieb.Fill(dsvork, "M1HiebSel")
        dsvork.Tables("IDHiebSel").Clear()
        daHiebID.Fill(dsvork, "IDHiebSel")
        blnedit = False
        tbctrlVork.SelectedIndex = 0
        tbctrlVork.Enabled = False
        pnlAdr.Enabled = True
        clearVork()
    End Sub

    ''' <summary>
    ''' Returns True unless any step throws, in which case the message is shown and False is
    ''' returned. The reader stays open on DBConnection1 while each UPDATE runs on
    ''' UserDBConnection1. For example, a ResBaHieb row with IDBa 2, mBHDArith_cmmR 34.5 and
    ''' Gesamt_Stck 120 sets DurchBHD 34.5 and Anzahl 120 on the WBSchaetzungGes row with IDBa 2 and
    ''' HKSSorte 'STH/IL'. If no such row exists, nothing changes and no error is raised.
    ''' </summary>
    Private Function copyMittBHD() As Boolean
        Try
            copyMittBHD = True

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Closed Then clsDbEPA.UserDBConnection1.Open()

            ' Cleared first so the Fill below replaces the rows instead of adding them again.
            If dsBELDETEC.Tables.Contains("WBSchaetzungGes") Then dsBELDETEC.Tables("WBSchaetzungGes").Clear()
            strsql = "SELECT IDHieb, IDBa, mBHDArith_cmmR, Gesamt_Stck  FROM ResBaHieb  WHERE" & _
                        "	(IDHieb = ?)"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            ' OleDb binds parameters by position, not by name, so values must be added in the
            ' order of the ? placeholders, as the UPDATE below also does.
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows Then
                Do While reader.Read
                    ' Rows whose mBHDArith_cmmR is NULL are skipped, so the target row keeps its
                    ' previous DurchBHD and Anzahl.
                    If Not reader.IsDBNull(2) Then
                        strsql = "UPDATE WBSchaetzungGes SET  DurchBHD = ?, Anzahl = ? WHERE (HKSSorte = 'STH/IL') AND (IDBa = ?)"
                        sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
                        sqlCommand.Parameters.AddWithValue("@DurchBHD", reader.GetValue(2))
                        sqlCommand.Parameters.AddWithValue("@Anzahl", reader.GetValue(3))
                        sqlCommand.Parameters.AddWithValue("@IDBa", reader.GetValue(1))
                        sqlCommand.ExecuteNonQuery()
                    End If
                Loop
            End If

            strsql = "SELECT * FROM WBSchaetzungGes"
            Dim da As New OleDbDataAdapter(strsql, clsDbEPA.UserDBConnection1)
            Dim cb As New OleDbCommandBuilder(da)
            ' Filled only after all updates have run, so the grid shows the values just written.
            da.Fill(dsBELDETEC, "WBSchaetzungGes")

            reader.Close()

        Catch ex As Exception
            copyMittBHD = False
            MsgBox(ex.Message)
        Finally
            ' The reader is closed here if an exception skipped the earlier Close. Only
            ' UserDBConnection1 is closed; DBConnection1 is left in whatever state it had.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Open Then
                clsDbEPA.UserDBConnection1.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Picks the visible control groups from the estimation mode in ucbSchaetz (0, 1 or 2) and from
    ''' whether ucbErh is 3. Mode 2 with ucbErh 3 is the only case that shows grpMess and hides the
    ''' height combo, grpvorb and ugrBHDVert. Every other case shows those three and enables
    ''' ucbBHDRund. grpvorb is shown only while it is enabled, so a disabled group stays hidden.
    ''' </summary>
    Private Sub setSchaetzDisplay()
        Try
            Const jedeSorteEineSchaetzung As Integer = 0
            Const gesamt As Integer = 1
            Const jedeSorteEinBHD As Integer = 2

            ' An empty value makes CInt throw; the Catch below reports it and leaves the controls
            ' as they were.
            Select Case CInt(ucbSchaetz.Value)
                Case gesamt

                    If ucbErh.Value = 3 Then
                        grpSchaetz.Show()
                    Else
                        grpSchaetz.Hide()
                    End If

                    grpMess.Hide()
                    ucbMessh.Show()
                    lblMessh.Show()
                    If grpvorb.Enabled Then grpvorb.Show()
                    ugrBHDVert.Show()
                    ucbBHDRund.Enabled = True

                Case jedeSorteEinBHD
                    If ucbErh.Value = 3 Then
                        grpMess.Show()
                        ucbMessh.Hide()
                        lblMessh.Hide()
                        grpvorb.Hide()
                        grpSchaetz.Show()
                        ugrBHDVert.Hide()
                        ucbBHDRund.Enabled = False
                    Else
                        grpMess.Hide()
                        If grpvorb.Enabled Then grpvorb.Show()
                        ucbMessh.Show()
                        lblMessh.Show()
                        grpSchaetz.Hide()
                        ugrBHDVert.Show()
                        ucbBHDRund.Enabled = True
                    End If


                ' Covers mode 0 and any value outside 0 to 2.
                Case Else
                    grpMess.Hide()
                    ucbMessh.Show()
                    lblMessh.Show()
                    If grpvorb.Enabled Then grpvorb.Show()
                    grpSchaetz.Hide()
                    ugrBHDVert.Show()
                    ucbBHDRund.Enabled = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every change, so the layout always matches the current mode.
    ''' </summary>
    Private Sub ucbSchaetz_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbSchaetz.ValueChanged
        Call Me.setSchaetzDisplay()
    End Sub

    ''' <summary>
    ''' Only changes to the FlagDPreis cell act. When it is set, the child band 1 is hidden and
    ''' locked against adding, deleting and editing. When it is cleared, the band is shown again
    ''' with an add row at the bottom.
    ''' </summary>
    Private Sub ugrPreise_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugrPreise.AfterCellUpdate
        If e.Cell.Column.Key = "FlagDPreis" Then
            Dim dauertarif As Boolean
            dauertarif = CBool(e.Cell.Value)
            If dauertarif = True Then
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Hidden = True

            Else
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Hidden = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' An empty or zero value clears the three ucbgut1x combos to DBNull and sets both ucbelang1x
    ''' values to 0, so no stale quality or length stays with a removed price. The three handlers
    ''' below do the same for digits 2, 3 and 4.
    ''' </summary>
    Private Sub ucbePr1_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr1.AfterExitEditMode
        If IsNothing(ucbePr1.Value) Or ucbePr1.Value = 0 Then
            ucbgut11.Value = DBNull.Value
            ucbgut12.Value = DBNull.Value
            ucbgut13.Value = DBNull.Value
            ucbelang11.Value = 0
            ucbelang12.Value = 0
        End If
    End Sub
    Private Sub ucbePr2_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr2.AfterExitEditMode
        If IsNothing(ucbePr2.Value) Or ucbePr2.Value = 0 Then
            ucbgut21.Value = DBNull.Value
            ucbgut22.Value = DBNull.Value
            ucbgut23.Value = DBNull.Value
            ucbelang21.Value = 0
            ucbelang22.Value = 0
        End If
    End Sub
    Private Sub ucbePr3_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr3.AfterExitEditMode
        If IsNothing(ucbePr3.Value) Or ucbePr3.Value = 0 Then
            ucbgut31.Value = DBNull.Value
            ucbgut32.Value = DBNull.Value
            ucbgut33.Value = DBNull.Value
            ucbelang31.Value = 0
            ucbelang32.Value = 0
        End If
    End Sub
    Private Sub ucbePr4_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr4.AfterExitEditMode
        If IsNothing(ucbePr4.Value) Or ucbePr4.Value = 0 Then
            ucbgut41.Value = DBNull.Value
            ucbgut42.Value = DBNull.Value
            ucbgut43.Value = DBNull.Value
            ucbelang41.Value = 0
            ucbelang42.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' An empty value or 1 sets ucbDefOpt to 0 and hides and disables it with its label; any other
    ''' value makes both usable again.
    ''' </summary>
    Private Sub ucbDefSort_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbDefSort.ValueChanged
        If ucbDefSort.Value Is DBNull.Value OrElse ucbDefSort.Value = 1 Then
            ucbDefOpt.Value = 0
            ucbDefOpt.Hide()
            lblOpt.Hide()
            ucbDefOpt.Enabled = False
            lblOpt.Enabled = False
        Else
            ucbDefOpt.Show()
            lblOpt.Show()
            ucbDefOpt.Enabled = True
            lblOpt.Enabled = True
        End If
    End Sub

    Private Sub cbEnergie_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEnergie.CheckStateChanged
        If (cbEnergie.Checked = True) Then
            ugrEnergie.Visible = True
        Else
            ugrEnergie.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A new energy row takes the ID of the currently chosen harvest, so it belongs to that harvest
    ''' before it is saved.
    ''' </summary>
    Private Sub ugrEnergie_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrEnergie.AfterRowInsert
        e.Row.Cells("IDHieb").Value = ucbHiebID.Value
    End Sub

    ''' <summary>
    ''' Deletions are saved at once. On failure, RejectChanges restores the deleted rows, and it
    ''' also drops any other unsaved edits in the table.
    ''' </summary>
    Private Sub ugrEnergie_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrEnergie.AfterRowsDeleted
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            daEnergie.Update(dsvork.Tables("M4EnergieholzNutzung"))
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("M4EnergieholzNutzung").RejectChanges()
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Each finished row edit is saved immediately through daEnergie, with the same rollback of the
    ''' whole table if the update fails.
    ''' </summary>
    Private Sub ugrEnergie_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrEnergie.AfterRowUpdate
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            daEnergie.Update(dsvork.Tables("M4EnergieholzNutzung"))
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("M4EnergieholzNutzung").RejectChanges()
        Finally

        End Try
    End Sub
End Class
