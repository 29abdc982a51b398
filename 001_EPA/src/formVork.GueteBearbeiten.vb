' Loads, edits and guards the quality-assortment data on the form's Güte tab. fillgut clears four
' fixed groups of percentage, quality and length controls, then refills them from M3GueteStamm for
' the current Hieb, species, collective and the BHD shown in lblGBHDshow. The ugrGutIL grid writes
' every insert, update and delete straight back through daM3GueteIL. proofIL and the
' Before/KeyUp/MouseUp handlers share the form field cbadcell to block StammAnt_pz edits whose
' total passes 100. The work button switches to edit mode and snapshots ten control values into
' intmerke, which the cancel button restores before calling fillgut and choosegut.
Imports Infragistics.Win

Partial Public Class formVork
	Inherits System.Windows.Forms.Form

#Region "Sorting IL gut Ultragrid"

	Private Sub fillgut()
		Try
			' Reset first so that, when no BHD is shown and the method exits early, intBHD is left
			' at 0 rather than at the previous selection.
			intBHD = 0
			' altes IL löschen ' 
			ucbePr1.Value = 0
			ucbgut11.Text = Nothing
			ucbelang11.Value = 0
			ucbgut12.Text = Nothing
			ucbelang12.Value = 0
			ucbgut13.Text = Nothing
			ucbePr2.Value = 0
			ucbgut21.Text = Nothing
			ucbelang21.Value = 0
			ucbgut22.Text = Nothing
			ucbelang22.Value = 0
			ucbgut23.Text = Nothing
			ucbePr3.Value = 0
			ucbgut31.Text = Nothing
			ucbelang31.Value = 0
			ucbgut32.Text = Nothing
			ucbelang32.Value = 0
			ucbgut33.Text = Nothing
			ucbePr4.Value = 0
			ucbgut41.Text = Nothing
			ucbelang41.Value = 0
			ucbgut42.Text = Nothing
			ucbelang42.Value = 0
			ucbgut43.Text = Nothing
			' altes IL ist gelöscht ' 
			If lblGBHDshow.Text = "" Then
				' An empty label means no BHD is selected, so the four groups stay cleared.
				Exit Sub
			Else
				' If the numeric BHD editor is showing, which happens when the work button found
				' no BHD records, switch back to the read-only label before loading.
				If uneBHD.Visible = True Then
					uneBHD.Hide()
					uneBHD.Enabled = False
					lblGBHDshow.Show()
				End If
				' Non-numeric label text throws here and is reported by the Catch, with the groups
				' already cleared.
				intBHD = Convert.ToInt32(lblGBHDshow.Text)
				If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
					clsDbEPA.DBConnection1.Open()
				End If
				' Only columns 5 to 10 are read below. Ordering by IDGueteKoll decides which row
				' lands in which of the four groups.
				strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 FROM M3GueteStamm" & _
				" WHERE ((IDHieb= ?)" & _
				" AND (IDBa= ?)" & _
				" AND (IDKollektiv = ?)" & _
				" AND (IDBHD= ?))" & _
				" ORDER BY IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll "
				' OleDb binds the ? placeholders by position, so the parameters must be added in
				' the same order as they appear in the WHERE clause; the names are not used for
				' matching.
				clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
				clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
				' Needs a selected species row; if ActiveRow is Nothing the exception is caught
				' and shown.
				clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
				clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", uneKollG.Value)
				clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBHD", intBHD)
				clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
				If clsDbEPA.reader.HasRows Then
					' i is a form-level counter that proofIL also uses.
					i = 0
					Do While clsDbEPA.reader.Read
						i = i + 1
						' Rows fill groups in read order. With three rows, groups 1 to 3 are
						' filled and group 4 keeps the cleared values. Each row past the fourth
						' shows the message once, and the loop keeps reading.
						Select Case i
							Case 1
								ucbePr1.Value = clsDbEPA.reader.GetValue(5)
								ucbgut11.Value = clsDbEPA.reader.GetValue(6)
								ucbelang11.Value = clsDbEPA.reader.GetValue(7)
								ucbgut12.Value = clsDbEPA.reader.GetValue(8)
								ucbelang12.Value = clsDbEPA.reader.GetValue(9)
								ucbgut13.Value = clsDbEPA.reader.GetValue(10)

							Case 2
								ucbePr2.Value = clsDbEPA.reader.GetValue(5)
								ucbgut21.Value = clsDbEPA.reader.GetValue(6)
								ucbelang21.Value = clsDbEPA.reader.GetValue(7)
								ucbgut22.Value = clsDbEPA.reader.GetValue(8)
								ucbelang22.Value = clsDbEPA.reader.GetValue(9)
								ucbgut23.Value = clsDbEPA.reader.GetValue(10)

							Case 3
								ucbePr3.Value = clsDbEPA.reader.GetValue(5)
								ucbgut31.Value = clsDbEPA.reader.GetValue(6)
								ucbelang31.Value = clsDbEPA.reader.GetValue(7)
								ucbgut32.Value = clsDbEPA.reader.GetValue(8)
								ucbelang32.Value = clsDbEPA.reader.GetValue(9)
								ucbgut33.Value = clsDbEPA.reader.GetValue(10)

							Case 4
								ucbePr4.Value = clsDbEPA.reader.GetValue(5)
								ucbgut41.Value = clsDbEPA.reader.GetValue(6)
								ucbelang41.Value = clsDbEPA.reader.GetValue(7)
								ucbgut42.Value = clsDbEPA.reader.GetValue(8)
								ucbelang42.Value = clsDbEPA.reader.GetValue(9)
								ucbgut43.Value = clsDbEPA.reader.GetValue(10)

							Case Else
								MsgBox("Es kann nur vier Teilkollektive geben!")
						End Select
					Loop
				End If
				' Normal close. The Finally block closes the reader again only if an exception
				' left it open.
				clsDbEPA.reader.Close()
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
		Finally
			If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then
				clsDbEPA.reader.Close()
			End If
		End Try
	End Sub
	''' <summary>
	''' Deletions in the grid are saved at once. On failure RejectChanges reverts every pending
	''' change in the M3GueteIL table, which brings the deleted rows back.
	''' </summary>
	Private Sub ugrGutIL_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrGutIL.AfterRowsDeleted
		Try
			If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
				clsDbEPA.DBConnection1.Open()
			End If
			daM3GueteIL.Update(dsvork.Tables("M3GueteIL"))
			If ugrGutIL.Rows.Count > 0 Then
				' Re-activates the first row so that later code reading ActiveRow has a row after
				' the deletion.
				ugrGutIL.ActiveRow = ugrGutIL.Rows(0)
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
			dsvork.Tables("M3GueteIL").RejectChanges()
		Finally
		End Try
	End Sub

	''' <summary>
	''' Saves each committed row edit immediately, then re-applies the band's sort so the changed
	''' row moves to its sorted position.
	''' </summary>
	Private Sub ugrGutIL_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrGutIL.AfterRowUpdate
		Try
			If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
				clsDbEPA.DBConnection1.Open()
			End If
			daM3GueteIL.Update(dsvork.Tables("M3GueteIL"))
			ugrGutIL.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
		Catch ex As Exception
			MsgBox(ex.Message)
			dsvork.Tables("M3GueteIL").RejectChanges()
		Finally
		End Try
	End Sub
	''' <summary>
	''' Sums StammAnt_pz over all grid rows and sets cbadcell only when the total exceeds 100; the
	''' grid handlers below treat a non-null cbadcell as the rejection flag. The check uses the
	''' unrounded total, so 50.4 + 50.4 gives 100.8 and is rejected.
	''' </summary>
	Private Sub proofIL()
		Dim dblsum As Double = 0
		cbadcell = Nothing
		i = 0
		Do While i < ugrGutIL.Rows.Count
			dblsum = dblsum + CDbl(ugrGutIL.Rows(i).Cells("StammAnt_pz").Text)
			i = i + 1
		Loop
		If dblsum > 100 Then
			cbadcell = ugrGutIL.ActiveRow.Cells("StammAnt_pz")
			strmessage = "Die Summe der IL-Prozente ist größer als 100 % !"
			msgbres = MsgBox(strmessage, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Achtung")
			ugrGutIL.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode)
		End If
	End Sub
	''' <summary>
	''' Copies the current Hieb, species and collective into the new row so it belongs to the same
	''' selection. IDGQual falls back to 0 when no quality is chosen, and IDHerkunft is always 0.
	''' </summary>
	Private Sub ugrGutIL_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrGutIL.AfterRowInsert
		Try
			e.Row.Cells("IDHieb").Value = ucbHiebID.Value
			e.Row.Cells("IDBa").Value = ucbGutBA.ActiveRow.Cells("IDBa").Value
			e.Row.Cells("IDKollektiv").Value = uneKollG.Value
			If IsNothing(ucbgutQual.Value) Then
				e.Row.Cells("IDGQual").Value = 0
			Else
				e.Row.Cells("IDGQual").Value = ucbgutQual.Value
			End If
			e.Row.Cells("IDHerkunft").Value = 0
		Catch ex As Exception
			MsgBox(ex.Message)
		Finally
		End Try
	End Sub
	''' <summary>
	''' The sum check runs only while the StammAnt_pz cell is active; edits to other cells are not
	''' checked.
	''' </summary>
	Private Sub ugrGutIL_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles ugrGutIL.BeforeCellUpdate
		If ugrGutIL.ActiveRow.Cells("StammAnt_pz").IsActiveCell Then
			proofIL()
			If cbadcell IsNot Nothing Then
				' Cancelling keeps the cell's previous value. cbadcell stays set, so the row
				' commit and further key and mouse input are also stopped.
				e.Cancel = True
				ugrGutIL.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode, True, True)
			End If
		End If
	End Sub

	''' <summary>
	''' A set flag means proofIL rejected a value. The row commit is cancelled and the flag is
	''' cleared, so the next attempt is checked again.
	''' </summary>
	Private Sub ugrGutIL_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugrGutIL.BeforeRowUpdate
		If cbadcell IsNot Nothing Then
			e.Cancel = True
			cbadcell = Nothing
		End If
	End Sub

	''' <summary>
	''' While a rejection is pending, each key release puts the focus back on the rejected cell and
	''' leaves edit mode.
	''' </summary>
	Private Sub ugrGutIL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ugrGutIL.KeyUp
		If cbadcell IsNot Nothing Then
			e.Handled = True
			ugrGutIL.ActiveCell = cbadcell
			ugrGutIL.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode, True, True)
		End If
	End Sub

	''' <summary>
	''' This does the same as KeyUp for mouse clicks, keeping the user on the rejected cell until
	''' BeforeRowUpdate clears the flag.
	''' </summary>
	Private Sub ugrGutIL_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ugrGutIL.MouseUp
		If cbadcell IsNot Nothing Then
			ugrGutIL.ActiveCell = cbadcell
			ugrGutIL.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode, True, True)
		End If
	End Sub


#End Region

#Region "Steuerung Buttons"
	' Choose and work gut 
	Private Sub choosegut()
		' Browse mode: only the selection grid ugrGute and the work, copy, Excel and print buttons
		' are usable. Every editing group is disabled.
		ucbGutBA.Enabled = False
		ucbgutQual.Enabled = False
		ugrGute.Enabled = True
		grpAushaltung.Enabled = False
		ugrGutIL.Enabled = False
		grpTeilkoll.Enabled = False

		btnSavetbpgvorkgut.Enabled = False
		btnworktbpgVorkGut.Enabled = True
		btnchoosetbpgvorkgut.Enabled = False

		btncopyGuttbpgVork.Enabled = True
		btnExceltbpgvorkgut.Enabled = True
		btnPrinttbpgvorkgut.Enabled = True
	End Sub
	' End Choose and work gut 
	Private Sub workgut()
		ugrGute.Enabled = False
		' A Krone value of 0 disables the crown field and zeroes it. Any other value enables it
		' and resets it to 100, even when an earlier value existed.
		If ucbGutBA.ActiveRow.Cells("Krone").Value = 0 Then
			lblKroneNz.Enabled = False
			ucbeKroneNz.Enabled = False
			ucbeKroneNz.Value = 0
		Else
			lblKroneNz.Enabled = True
			ucbeKroneNz.Enabled = True
			ucbeKroneNz.Value = 100
		End If
		grpAushaltung.Enabled = True
		ugrGutIL.Enabled = True
		grpTeilkoll.Enabled = True

		btnSavetbpgvorkgut.Enabled = True
		btnworktbpgVorkGut.Enabled = False
		btnchoosetbpgvorkgut.Enabled = True

		btncopyGuttbpgVork.Enabled = False
		btnExceltbpgvorkgut.Enabled = False
		btnPrinttbpgvorkgut.Enabled = False

	End Sub
	' End Work gut 
	' Abbrechen Ändern - edit cancel 
	Private Sub btnchoosetbpgvorkgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchoosetbpgvorkgut.Click
		' blnsavegut is False from the moment editing starts until a save. Answering No keeps edit
		' mode, but blnedit is still cleared below.
		If blnsavegut = False Then
			strmessage = " Sie haben Ihre Daten nicht gespeichert ! " & vbNewLine & _
			 "Wollen Sie den Editiervorgang abbrechen ? "
			msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")
			If msgbres = vbYes Then
				' Restores in the same index order used for the snapshot in
				' btnworktbpgVorkGut_Click; the two lists must be changed together.
				ucbexlang.Value = intmerke(0)
				ucbeStpr.Value = intmerke(1)
				ucbeStLang.Value = intmerke(2)
				ucbeKrBr.Value = intmerke(3)
				lblBHDvG.Text = intmerke(4)
				ucbeBHDv.Value = intmerke(5)
				lblBHDbG.Text = intmerke(6)
				ucbeBHDb.Value = intmerke(7)
				ucbeTransl.Value = intmerke(8)
				ucbeKroneNz.Value = intmerke(9)
				' fillgut reloads the saved groups from the database, discarding unsaved group
				' edits, before switching back to browse mode.
				fillgut()
				choosegut()
			End If
		Else
			choosegut()
		End If
		blnedit = False
	End Sub
	' End Abbrechen Ändern - edit cancel 
	' Ändern - edit 
	Private Sub btnworktbpgVorkGut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnworktbpgVorkGut.Click
		Try
			' workgut runs before the snapshot below, so intmerke(9) always holds the 0 or 100
			' that workgut set, not the earlier crown value.
			workgut()
			If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
				clsDbEPA.DBConnection1.Open()
			End If
			' True when M3GueteBHD already has rows for this selection. In that case the existing
			' BHD values are kept, and BHD add and delete are enabled.
			If GetRecord("" & " SELECT IDHieb, IDBa, IDKollektiv FROM M3GueteBHD " & _
						" WHERE((IDHieb= " & ucbHiebID.Value & ")" & _
						" AND (IDBa= " & ucbGutBA.ActiveRow.Cells("IDBa").Value & ")" & _
						" AND (IDKollektiv = " & uneKollG.Value & "))") Then
				ucbgutQual.Enabled = True
				btnnewBHD.Enabled = True
				btndelBHD.Enabled = True
				lblGBHDshow.Show()
				uneBHD.Hide()
				uneBHD.Enabled = False

			Else
				' No BHD rows yet: quality and length get their defaults, and uneBHD is shown with
				' 999. Zero or empty BHD bounds are set to clsGlobal.sngDerbholzgrenze_cmmR.
				ucbgutQual.Enabled = True
				ucbgutQual.Value = intGstand
				ucbGutLang.Value = intGlang
				btnnewBHD.Enabled = False
				btndelBHD.Enabled = False
				lblGBHDshow.Hide()
				uneBHD.Show()
				uneBHD.Enabled = True
				uneBHD.Value = 999
				If ucbeBHDv.Value Is Nothing Or ucbeBHDv.Value = 0 Then
					ucbeBHDv.Value = clsGlobal.sngDerbholzgrenze_cmmR
				End If
				If ucbeBHDb.Value Is Nothing Or ucbeBHDb.Value = 0 Then
					ucbeBHDb.Value = clsGlobal.sngDerbholzgrenze_cmmR
				End If
				If lblGBHDshow.Text = "" Then
					' Each lookup runs only if the one before it returned True. The result of
					' seekBAQualIL is not checked, so fillgutKollVor depends only on seekBAQual
					' and seekBAQualBHD.
					If seekBAQual() = True Then
						seekBAQualIL()
						If seekBAQualBHD() = True Then
							fillgutKollVor()
						End If
					End If
				End If
			End If
			' Bounds are filled only where Val gives 0, which also covers empty text. With ucbErh
			' = 1 they come from the M2BHD minimum and maximum; otherwise they are copied from
			' lblBHDvon and lblBHDbis.
			If ucbErh.Value = 1 Then
				If Val(lblBHDvG.Text) = 0 Then
					lblBHDvG.Text = seekfirstBHD()
				End If
				If Val(lblBHDbG.Text) = 0 Then
					lblBHDbG.Text = seeklastBHD()
				End If
			Else
				If Val(lblBHDvG.Text) = 0 Then
					lblBHDvG.Text = lblBHDvon.Text
				End If
				If Val(lblBHDbG.Text) = 0 Then
					lblBHDbG.Text = lblBHDbis.Text
				End If
			End If
			blnsavegut = False
			' Snapshot taken after all defaults above are applied, so cancelling returns to these
			' defaults rather than to the values from before the work button.
			intmerke(0) = ucbexlang.Value
			intmerke(1) = ucbeStpr.Value
			intmerke(2) = ucbeStLang.Value
			intmerke(3) = ucbeKrBr.Value
			intmerke(4) = lblBHDvG.Text
			intmerke(5) = ucbeBHDv.Value
			intmerke(6) = lblBHDbG.Text
			intmerke(7) = ucbeBHDb.Value
			intmerke(8) = ucbeTransl.Value
			intmerke(9) = ucbeKroneNz.Value
			' The single-record check flag is set only while the error box is hidden.
			If rtbError.Visible = False Then
				blnproofsingle = True
			End If

			setEinKZ(ucbHiebID.Value, 2)
			blnedit = True
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub
#End Region
	Private Sub ucbHB_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
		blnedit = True
	End Sub
	''' <summary>
	''' Entering either numeric control marks the form as being edited.
	''' </summary>
	Private Sub nudHbsfl_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Enter, nudHbsfl.Enter
		blnedit = True
	End Sub
	Private Sub cbWZKZst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		blnedit = True
	End Sub

	''' <summary>
	''' Returns the smallest BHD_cmmR in M2BHD for the current Hieb, species and collective. HAVING
	''' on the grouped key columns leaves at most one group. The result is 0 when no rows match or
	''' when an error is reported.
	''' </summary>
	Private Function seekfirstBHD() As Integer
		Try
			seekfirstBHD = 0
			If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
				clsDbEPA.DBConnection1.Open()
			End If
			strsql = "SELECT IDHieb, IDBa, IDKollektiv, Min(BHD_cmmR) AS Erster " & _
				" FROM M2BHD " & _
				" GROUP BY IDHieb, IDBa, IDKollektiv " & _
				" HAVING((IDHieb= ?)" & _
				" AND (IDBa= ?)" & _
				" AND (IDKollektiv = ?))" & _
				" ORDER BY IDHieb, IDBa, IDKollektiv, Min(BHD_cmmR) "
			clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", uneKollG.Value)
			clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
			If clsDbEPA.reader.HasRows Then
				clsDbEPA.reader.Read()
				seekfirstBHD = clsDbEPA.reader.GetValue(3)
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
		Finally
			clsDbEPA.reader.Close()
		End Try
	End Function
	''' <summary>
	''' Same as seekfirstBHD but with Max, giving the largest BHD_cmmR for the selection, or 0 when
	''' nothing matches or an error occurs.
	''' </summary>
	Private Function seeklastBHD() As Integer
		Try
			seeklastBHD = 0
			If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
				clsDbEPA.DBConnection1.Open()
			End If
			strsql = "SELECT IDHieb, IDBa, IDKollektiv, Max(BHD_cmmR) AS Letzter " & _
				" FROM M2BHD " & _
				" GROUP BY IDHieb, IDBa, IDKollektiv " & _
				" HAVING((IDHieb= ?)" & _
				" AND (IDBa= ?)" & _
				" AND (IDKollektiv = ?))" & _
				" ORDER BY IDHieb, IDBa, IDKollektiv, Max(BHD_cmmR) "
			clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
			clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", uneKollG.Value)
			clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
			If clsDbEPA.reader.HasRows Then
				clsDbEPA.reader.Read()
				seeklastBHD = clsDbEPA.reader.GetValue(3)
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
		Finally
			clsDbEPA.reader.Close()
		End Try
	End Function
End Class
