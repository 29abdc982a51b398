' Lets the user create, edit and view the settings of one tree species and collective on the BHD
' tab, with its diameter and height rows. btnNewtbpgBHD_Click puts the form into new mode
' (blnnewBHD), and ucbkoll_Leave copies the chosen collective into lblKollv. btnSavetbpgBHD_Click
' then builds or edits the M2BaKoll row and writes it through daM2BaKoll. FillBaKollInfo does the
' opposite on each grid selection and filters the M2BHD and M2Hoehe views to that collective. The
' diameter and height grids save each change at once through their own adapters. All database work
' shares the connection, command and reader held in clsDbEPA and the SQL text in
' Lib_global.strsql.
Imports System.Data
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' The key of the saved row is the triple of cut (ucbHiebID), species (ucbBA) and collective
   ''' (the text of lblKollv). The same handler serves both new and edit mode, and blnnewBHD decides
   ''' which one runs.
   ''' </summary>
   Private Sub btnSavetbpgBHD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSavetbpgBHD.Click
      Dim drM2bakoll As DataRow
      Dim aryvorbereitung() As Object
      Try
         ' The wait cursor is reset in Finally, so every early Exit Sub also restores it.
         Cursor.Current = Cursors.WaitCursor

         If IsNothing(Me.ucbBA.Value) Then
            MsgBox("Bitte wählen sie eine Baumart aus!")
            Me.ucbBA.Focus()
            Exit Sub
         End If

         ' When blnproofsingle is set, proofBHDsingle must pass. On failure its message in
         ' Lib_BELDETEC.writestr is shown in rtbError and nothing is saved. On success the box is
         ' emptied and hidden.
         If blnproofsingle Then
            If proofBHDsingle() = False Then
               rtbError.Show()
               rtbError.Text = Lib_BELDETEC.writestr
               Me.ucbBA.Focus()
               Exit Sub
            Else
               rtbError.Text = ""
               rtbError.Hide()
            End If
         End If

         ' The shared connection is opened only when closed and is left open after the save.
         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()

         If blnnewBHD Then
            'Meldung wenn das Kollektiv schon existiert
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv" & _
                                " FROM M2BaKollInfo" & _
                                " WHERE (IDHieb = ?)" & _
                                " AND (IDBa = ?)" & _
                                " AND (IDKollektiv = ?)"

            ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls must
            ' stay in the order of the placeholders in the WHERE clause.
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDHieb", Me.ucbHiebID.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDBa", Me.ucbBA.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDKollektiv", lblKollv.Text)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader()
            ' Any existing row aborts the save. The reader left open here is closed in Finally.
            If clsDbEPA.reader.HasRows Then
               MsgBox("Das Kollektiv zur Baumart existiert bereits !")
               Me.ucbKoll.Focus()
               Exit Sub
            Else
               clsDbEPA.reader.Close()
            End If

            ' The M2BaInfo row per cut and species is inserted only when missing, so a second
            ' collective of the same species reuses it.
            Lib_global.strsql = "SELECT IDHieb, IDBa FROM M2BaInfo" & _
                   " WHERE (IDHieb = ?) AND" & _
                   " (IDBa = ?)"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDHieb", Me.ucbHiebID.Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("IDBa", Me.ucbBA.Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader()

            If clsDbEPA.reader.HasRows Then
               ' The reader is closed in both branches so the shared connection is free for the
               ' next command.
               clsDbEPA.reader.Close()
            Else
               'Tabelle M2BaInfo Update
               clsDbEPA.reader.Close()
               Lib_global.strsql = "INSERT INTO M2BaInfo(IDHieb, IDBa) VALUES(?,?)"
               clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
               clsDbEPA.sqlCommand.Parameters.AddWithValue("IDHieb", Me.ucbHiebID.Value)
               clsDbEPA.sqlCommand.Parameters.AddWithValue("IDBa", Me.ucbBA.Value)
               ' This insert goes straight to the database, so the RejectChanges in the Catch
               ' below does not undo it.
               clsDbEPA.sqlCommand.ExecuteNonQuery()
            End If

            'Baart neu
            'die Baumart wird zu M2Bakoll hinzugefuegt
            drM2bakoll = dsvork.Tables("M2BaKoll").NewRow()
            ' A new collective starts with EKluppe False, while edit mode copies the value from
            ' the grid's active row.
            drM2bakoll("EKluppe") = False
         Else
            'Edit des Datensatzes
            aryvorbereitung = New Object() {Me.ucbHiebID.Value, Me.ucbBA.Value, Me.lblKollv.Text}
            ' Rows.Find matches the array against the primary key columns of M2BaKoll in order, so
            ' the order cut, species, collective must fit that key.
            drM2bakoll = dsvork.Tables("M2BaKoll").Rows.Find(aryvorbereitung)
            drM2bakoll("EKluppe") = Me.ugrBHDuH.ActiveRow.Cells("EKluppe").Value
         End If
         drM2bakoll("IDHieb") = Me.ucbHiebID.Value
         drM2bakoll("IDBa") = Me.ucbBA.Value

         drM2bakoll("IDKollektiv") = lblKollv.Text
         ' Each empty combo is turned into DBNull or a fixed default. The defaults are 0 for
         ' EinheitSLID and KurvenNr, 1.3 for MessHoehe_m, and the form fields intschatz,
         ' intvertbreit and intBHDrund for SchaetzartID, VerteilungsbreiteID and BHDAbrundenID.
         If IsNothing(Me.ucbHoeheart.Value) Then
            drM2bakoll("HoehenArtID") = System.DBNull.Value
         Else
            drM2bakoll("HoehenArtID") = ucbHoeheart.Value
         End If
         drM2bakoll("mBHD_cmmR") = Me.nudmBHD.Value
         drM2bakoll("mHoehe_m") = Me.nudMHoehe.Value
         drM2bakoll("SLaenge") = Me.nudSchaftl.Value
         If IsNothing(Me.ucbEHSchaft.Value) Then
            drM2bakoll("EinheitSLID") = 0
         Else
            drM2bakoll("EinheitSLID") = ucbEHSchaft.Value
         End If
         If IsNothing(Me.ucbHoehest.Value) Then
            drM2bakoll("HStufeID") = System.DBNull.Value
         Else
            drM2bakoll("HStufeID") = ucbHoehest.Value
         End If
         If IsNothing(Me.ucbFormigkeit.Value) Then
            drM2bakoll("FStufeID") = System.DBNull.Value
         Else
            drM2bakoll("FStufeID") = ucbFormigkeit.Value
         End If
         If IsNothing(Me.ucbSchaetz.Value) Then
            drM2bakoll("SchaetzartID") = intschatz
         Else
            drM2bakoll("SchaetzartID") = ucbSchaetz.Value
         End If
         drM2bakoll("Aushieb") = Me.nudAushieb.Value
         If IsNothing(Me.ucbEHAusH.Value) Then
            drM2bakoll("EinheitAushiebID") = System.DBNull.Value
         Else
            drM2bakoll("EinheitAushiebID") = ucbEHAusH.Value
         End If
         If IsNothing(Me.ucbVertbreit.Value) Then
            drM2bakoll("VerteilungsbreiteID") = intvertbreit
         Else
            drM2bakoll("VerteilungsbreiteID") = ucbVertbreit.Value
         End If
         ' Both values come from ucbBHDBer, which vertbreit binds to VertBer. Its display text
         ' (BHDvonBis) goes to BHDVonBis and its value (Kurve) goes to KurvenNr.
         If IsNothing(Me.ucbBHDBer.Value) Then
            drM2bakoll("BHDVonBis") = System.DBNull.Value.ToString()
         Else
            drM2bakoll("BHDVonBis") = Me.ucbBHDBer.Text
         End If
         If IsNothing(Me.ucbBHDBer.Value) Then
            drM2bakoll("KurvenNr") = 0
         Else
            drM2bakoll("KurvenNr") = ucbBHDBer.Value
         End If
         If IsNothing(Me.ucbBHDRund.Value) Then
            drM2bakoll("BHDAbrundenID") = intBHDrund
         Else
            drM2bakoll("BHDAbrundenID") = ucbBHDRund.Value
         End If
         If IsNothing(Me.ucbMessh.Value) Then
            drM2bakoll("MessHoehe_m") = 1.3
         Else
            drM2bakoll("MessHoehe_m") = ucbMessh.Value
         End If
         ' The bounds come from the labels that vertbreit or FillBaKollInfo fill, and an empty
         ' label stores DBNull. When ucbErh is not 1, the M3 minimum and maximum diameters copy
         ' these bounds, or 0 if the label is empty. When it is 1, they stay untouched on edit and
         ' are set to 0 for new rows.
         If Me.lblBHDvon.Text = "" Then
            drM2bakoll("BHDVon") = DBNull.Value
            If Me.ucbErh.Value <> 1 Then drM2bakoll("M3_BHDMin_cmmR") = 0
         Else
            drM2bakoll("BHDVon") = Me.lblBHDvon.Text
            If Me.ucbErh.Value <> 1 Then drM2bakoll("M3_BHDMin_cmmR") = Me.lblBHDvon.Text
         End If
         If Me.lblBHDbis.Text = "" Then
            drM2bakoll("BHDBis") = DBNull.Value
            If Me.ucbErh.Value <> 1 Then drM2bakoll("M3_BHDMax_cmmR") = 0
         Else
            drM2bakoll("BHDBis") = Me.lblBHDbis.Text
            If Me.ucbErh.Value <> 1 Then drM2bakoll("M3_BHDMax_cmmR") = Me.lblBHDbis.Text
         End If

         ' Only a new row gets the remaining M3 columns set to 0 and M3_GueteLaengeID set to 1
         ' before it is added. An edited row keeps its stored values.
         If blnnewBHD Then
            'die restlichen Daten von M2BaKoll werden bei der Neuanlage auf null gesetzt
            drM2bakoll("BaumIDfremd") = 0
            drM2bakoll("M3_XholzBHD_cmmR") = 0
            drM2bakoll("M3_XholzAnteil_pz") = 0
            drM2bakoll("M3_XholzLaenge_m") = 0
            drM2bakoll("M3_KbruchAnt_pz") = 0
            If Me.ucbErh.Value = 1 Then drM2bakoll("M3_BHDMin_cmmR") = 0
            If Me.ucbErh.Value = 1 Then drM2bakoll("M3_BHDMax_cmmR") = 0
            drM2bakoll("M3_AzopfMin_cmmR") = 0
            drM2bakoll("M3_AzopfMax_cmmR") = 0
            drM2bakoll("M3_TLaenge_m") = 0
            drM2bakoll("M3_KroneNutz_pz") = 0
            drM2bakoll("M3_GueteLaengeID") = 1
            dsvork.Tables("M2BaKoll").Rows.Add(drM2bakoll)
         End If

         daM2BaKoll.Update(dsvork, "M2BaKoll")
         ' AcceptChanges after the update marks every M2BaKoll row as unchanged, so a later
         ' RejectChanges cannot roll back what was just saved.
         dsvork.Tables("M2BaKoll").AcceptChanges()

         ' After a first save the form leaves new mode. It reloads BALos, swaps the species and
         ' collective combos for their labels, and makes the last grid row active. It then reloads
         ' the fields from that row through FillBaKollInfo and re-enables the buttons that
         ' btnNewtbpgBHD_Click disabled.
         If blnnewBHD Then
            Me.daBaLos.Fill(dsvork, "BALos")
            Me.ucbBaLos.Refresh()
            Me.ugrBHDuH.Enabled = True

            Me.lblBaumart.Text = ucbBA.ActiveRow.Cells("Baumart").Text
            Me.lblBASch.Text = ucbBA.ActiveRow.Cells("Baumart").Text

            Me.lblBaumart.Show()
            Me.ucbBA.Hide()
            Me.ucbBA.Enabled = False
            Me.lblKollv.Show()
            Me.ucbKoll.Hide()
            Me.ucbKoll.Enabled = False
            If ugrBHDuH.Rows.Count > 0 Then
               ugrBHDuH.ActiveRow = ugrBHDuH.Rows(ugrBHDuH.Rows.Count - 1)
            Else
               ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)
            End If

            Me.grpvorb.Enabled = True
            'hier wird der Bestand gesucht
            FillBaKollInfo()
            ' This is called directly so that showing or hiding the height grid follows the loaded
            ' height type.
            ucbHoeheart_ValueChanged(ucbHoeheart, EventArgs.Empty)

            blnnewBHD = False
            Me.btnNewtbpgBHD.Enabled = True
            Me.btnDeltbpgBHD.Enabled = True
            Me.btnDelBaKolltbpgBHD.Enabled = True
         End If
         ' Lib_BELDETEC.setEinKZ is called with the cut and 1 here only after a successful save.
         ' The grid handlers below call it in Finally, even after a failed update.
         Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 1)
         blnedit = False
      Catch DBCEx As DBConcurrencyException
         ' On a concurrency conflict only the first column of the conflicting row is shown, and
         ' the table is not rolled back.
         MsgBox(DBCEx.Row(0).ToString())

      Catch ex As Exception
         MsgBox(ex.Message)
         ' Any other error reverts all unaccepted changes in M2BaKoll, which also removes a new
         ' row that was added but not saved.
         dsvork.Tables("M2BaKoll").RejectChanges()

      Finally
         clsDbEPA.reader.Close()
         Cursor.Current = Cursors.Default
      End Try
   End Sub

   Private Sub ucbHoeheart_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHoeheart.ValueChanged
            ' Height types 1 and 4 show the height grid, with type 4 asking for at least 10
            ' heights, while 2 and 3 hide it. An empty combo gives CInt(Nothing) = 0, which falls
            ' to Case Else and leaves the grid as it is.
            Select Case CInt(ucbHoeheart.Value)
               Case 1
                  Me.ugrHoehe.Text = "Höhen :"
                  Me.ugrHoehe.Show()
               Case 2
                  Me.ugrHoehe.Hide()
               Case 3
                  Me.ugrHoehe.Hide()
               Case 4
                  Me.ugrHoehe.Text = "Höhen (mind. 10):"
                  Me.ugrHoehe.Show()
               Case Else
            End Select
   End Sub

   ''' <summary>
   ''' The reverse of btnSavetbpgBHD_Click: copies the active row of ugrBHDuH (M2BaKoll) into the
   ''' fields of the BHD tab and shows only that species' and collective's diameters and heights.
   ''' </summary>
   Private Sub FillBaKollInfo()
      Try
         ' With no active row, for example in an empty grid, the fields keep their current values.
         If ugrBHDuH.ActiveRow Is Nothing Then Exit Sub
         With ugrBHDuH.ActiveRow
            Me.ucbBA.Value = .Cells("IDBa").Value
            Me.lblBaumart.Text = Me.ucbBA.Text
            Me.lblBASch.Text = Me.ucbBA.Text
            Me.lblKollv.Text = .Cells("IDKollektiv").Text
            Me.ucbKoll.Value = .Cells("IDKollektiv").Value
            ' DBNull becomes Nothing for the combo and 0 for the numeric fields. The combos below
            ' receive the raw cell value, including DBNull.
            Me.ucbHoeheart.Value = IIf(IsDBNull(.Cells("HoehenArtID").Value), Nothing, .Cells("HoehenArtID").Value)
            Me.nudmBHD.Value = IIf(IsDBNull(.Cells("mBHD_cmmR").Value), 0, .Cells("mBHD_cmmR").Value)
            Me.nudMHoehe.Value = IIf(IsDBNull(.Cells("mHoehe_m").Value), 0, .Cells("mHoehe_m").Value)
            Me.nudSchaftl.Value = IIf(IsDBNull(.Cells("SLaenge").Value), 0, .Cells("SLaenge").Value)
            Me.ucbEHSchaft.Value = .Cells("EinheitSLID").Value
            Me.ucbHoehest.Value = .Cells("HStufeID").Value
            Me.ucbFormigkeit.Value = .Cells("FStufeID").Value
            Me.ucbSchaetz.Value = .Cells("SchaetzartID").Value
            Me.nudAushieb.Value = IIf(IsDBNull(.Cells("Aushieb").Value), 0, .Cells("Aushieb").Value)
            Me.ucbEHAusH.Value = .Cells("EinheitAushiebID").Value
            Me.ucbVertbreit.Value = .Cells("VerteilungsbreiteID").Value
            ' vertbreit(True) lists the curves of the species and selects the stored KurvenNr.
            If Not IsDBNull(.Cells("VerteilungsbreiteID").Value) AndAlso .Cells("VerteilungsbreiteID").Value <> 0 Then vertbreit(True)
            Me.ucbBHDRund.Value = .Cells("BHDAbrundenID").Value
            Me.ucbMessh.Value = .Cells("MessHoehe_m").Value
            Me.lblBHDvon.Text = .Cells("BHDvon").Text
            Me.lblBHDbis.Text = .Cells("BHDbis").Text
            ' The filter is built from the cell values without quotes. For example, species 5 and
            ' collective 2 give "IDBa = 5 AND IDKollektiv = 2", and the height view reuses the
            ' same text.
            dsvork.Tables("M2BHD").DefaultView.RowFilter = "IDBa = " & .Cells("IDBa").Value & " AND IDKollektiv = " & .Cells("IDKollektiv").Value
            dsvork.Tables("M2Hoehe").DefaultView.RowFilter = dsvork.Tables("M2BHD").DefaultView.RowFilter
         End With
         ' These follow-up display routines run after every field is set, so they see the loaded
         ' values.
         showSchaft()
         setSchaetzDisplay()
         ucbHoeheart_ValueChanged(ucbHoeheart, EventArgs.Empty)
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
   End Sub

   Private Sub ugrBHDuH_AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugrBHDuH.AfterSelectChange
      ' Every selection change in the collective grid reloads the tab from the newly active row.
      FillBaKollInfo()
   End Sub

   ''' <summary>
   ''' Fills ucbBHDBer with the distribution curves for the species' BHDKurve and the mean diameter.
   ''' The chosen width (ucbVertbreit) is used as a column name in DefM2Verteilungskurven. For
   ''' example, value 3 reads column [3], and rows where it is nonzero become candidates. With
   ''' blnmitk True the stored KurvenNr is selected. Otherwise the curve whose width column equals
   ''' 11 is preselected and the BHD bound labels are filled.
   ''' </summary>
   Private Sub vertbreit(ByVal blnmitk As Boolean)

      Try
         strcolumn = Me.ucbVertbreit.Value
         ' A width of 0 stops with a message and leaves the previous list in place.
         If Me.ucbVertbreit.Value = 0 Then
            MsgBox("Keine BHD-Verteilung gewählt!")
            Exit Sub
         End If

         ' Old VertBer rows are cleared and the old adapter disposed before the refill, so the
         ' list holds only this query's curves.
         If dsvork.Tables.Contains("VertBer") Then
            dsvork.Tables("VertBer").Clear()
            davertber.Dispose()
         End If


         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()

         ' A column name cannot be a ? parameter, so strcolumn is put into the text, and only IDBa
         ' and mBHD are bound.
         Lib_global.strsql = "SELECT IDBa, mBHD, Kurve, BHDVonBis, " & _
         "DefM2Verteilungskurven.[" & strcolumn & "] AS Breite, BHDvon, BHDbis " & _
         " FROM DefM2Verteilungskurven " & _
         " WHERE ((IDBa= ?)" & _
         " AND (mBHD = ?)" & _
         " AND (" & "DefM2Verteilungskurven.[" & strcolumn & "] <>0))"

         Me.davertber = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
         Me.davertber.SelectCommand.Parameters.AddWithValue("IDBa", Me.ucbBA.ActiveRow.Cells("BHDKurve").Value)
         Me.davertber.SelectCommand.Parameters.AddWithValue("mBHD", Me.nudmBHD.Value)
         ' The first Fill creates the VertBer table in dsvork, and later calls reuse it.
         davertber.Fill(dsvork, "VertBer")

         ucbBHDBer.DataSource = dsvork.Tables("VertBer")
         ucbBHDBer.ValueMember = "Kurve"
         ucbBHDBer.DisplayMember = "BHDvonBis"

         If blnmitk = True Then
            ucbBHDBer.Value = ugrBHDuH.ActiveRow.Cells("KurvenNr").Value
            Exit Sub
         End If
         Lib_global.strsql = "SELECT IDBa, mBHD, Kurve, BHDVonBis, " & _
         "DefM2Verteilungskurven.[" & strcolumn & "] AS Breite, BHDvon, BHDbis " & _
                  " FROM DefM2Verteilungskurven " & _
                  "WHERE ((IDBa= ?)" & _
                  " AND (mBHD = ?)" & _
                  " AND (" & "DefM2Verteilungskurven.[" & strcolumn & "] = 11 ))"

         clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
         clsDbEPA.sqlCommand.Parameters.AddWithValue("IDBa", Me.ucbBA.ActiveRow.Cells("BHDKurve").Value)
         clsDbEPA.sqlCommand.Parameters.AddWithValue("mBHD", Me.nudmBHD.Value)
         clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader()
         If clsDbEPA.reader.HasRows Then
            clsDbEPA.reader.Read()
            ' Only the first matching curve is used, and its columns are read by position in the
            ' SELECT list: 2 Kurve, 3 BHDVonBis, 5 BHDvon, 6 BHDbis. With no match, the previous
            ' selection and labels stay.
            ucbBHDBer.Value = clsDbEPA.reader.GetValue(2)
            ucbBHDBer.Text = clsDbEPA.reader.GetString(3)
            lblBHDvon.Text = clsDbEPA.reader.GetValue(5)
            lblBHDbis.Text = clsDbEPA.reader.GetValue(6)

         End If
         clsDbEPA.reader.Close()

      Catch ex As Exception
         MsgBox(ex.Message)

      Finally
         If Not IsNothing(clsDbEPA.reader) Then clsDbEPA.reader.Close()
      End Try

   End Sub

   ''' <summary>
   ''' Each delete in the diameter grid is written at once through daM2BHD. A failure reverts every
   ''' pending change in M2BHD, not just this delete.
   ''' </summary>
   Private Sub ugrBHDVert_AfterRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugrBHDVert.AfterRowsDeleted

      Try
         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
         daM2BHD.Update(dsvork.Tables("M2BHD"))
      Catch ex As Exception
         MsgBox(ex.Message)
         dsvork.Tables("M2BHD").RejectChanges()

      Finally
         Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 1)
      End Try

   End Sub

   ''' <summary>
   ''' Each finished row edit in the diameter grid is saved the same way, through daM2BHD with
   ''' rollback on failure.
   ''' </summary>
   Private Sub ugrBHDVert_AfterRowUpdate(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrBHDVert.AfterRowUpdate
      Try
         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
         daM2BHD.Update(dsvork.Tables("M2BHD"))

      Catch ex As Exception
         MsgBox(ex.Message)
         dsvork.Tables("M2BHD").RejectChanges()

      Finally
         Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 1)
      End Try
   End Sub

   ''' <summary>
   ''' Deletes in the height grid are saved at once through daM2Hoehe, and a failure rolls back all
   ''' pending changes in M2Hoehe.
   ''' </summary>
   Private Sub ugrHoehe_AfterRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugrHoehe.AfterRowsDeleted
      Try
         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
         daM2Hoehe.Update(dsvork.Tables("M2Hoehe"))
      Catch ex As Exception
         MsgBox(ex.Message)
         dsvork.Tables("M2Hoehe").RejectChanges()

      Finally
         Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 1)
      End Try
   End Sub

   ''' <summary>
   ''' Finished height row edits go through daM2Hoehe with the same rollback and the same setEinKZ
   ''' call.
   ''' </summary>
   Private Sub ugrHoehe_AfterRowUpdate(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrHoehe.AfterRowUpdate

      Try
         If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
         daM2Hoehe.Update(dsvork.Tables("M2Hoehe"))
      Catch ex As Exception
         MsgBox(ex.Message)
         dsvork.Tables("M2Hoehe").RejectChanges()

      Finally
         Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 1)
      End Try

   End Sub

   ''' <summary>
   ''' Each new height row takes the current cut, species and collective as its key. It is numbered
   ''' one past its previous sibling, so after 4 comes 5 and the first row gets 1. Deleting a row
   ''' does not renumber the others.
   ''' </summary>
   Private Sub ugrHoehe_AfterRowInsert(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrHoehe.AfterRowInsert
      e.Row.Cells("IDHieb").Value = ucbHiebID.Value
      e.Row.Cells("IDBa").Value = ucbBA.Value
      e.Row.Cells("IDKollektiv").Value = lblKollv.Text

      'Höhen nummerieren
      If e.Row.HasPrevSibling() Then
         Dim previousSH As UltraGridRow
         previousSH = e.Row.GetSibling(SiblingRow.Previous)
         e.Row.Cells("IDBHD").Value = previousSH.Cells("IDBHD").Value + 1
      Else
         e.Row.Cells("IDBHD").Value = 1
      End If
   End Sub

   ''' <summary>
   ''' New diameter rows get the same key, start with AstfreieSL_m 0 and are not numbered.
   ''' </summary>
   Private Sub ugrBHDVert_AfterRowInsert(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrBHDVert.AfterRowInsert
      e.Row.Cells("IDHieb").Value = ucbHiebID.Value
      e.Row.Cells("IDBa").Value = ucbBA.Value
      e.Row.Cells("IDKollektiv").Value = lblKollv.Text
      e.Row.Cells("AstfreieSL_m").Value = 0

   End Sub

   Private Sub btnNewtbpgBHD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewtbpgBHD.Click

      ' New mode disables the collective grid, so no selection can call FillBaKollInfo. It also
      ' shows the species and collective combos, hides both detail grids, empties the fields
      ' through clearBABHD and locks the buttons until btnSavetbpgBHD_Click completes a save.
      blnnewBHD = True
      Me.ugrBHDuH.Enabled = False

      Me.lblBaumart.Hide()
      Me.ucbBA.Show()
      Me.ucbBA.Enabled = True

      Me.lblKollv.Hide()
      Me.ucbKoll.Show()
      Me.ucbKoll.Enabled = True

      Me.ugrHoehe.Hide()


      clearBABHD()
      Me.ugrBHDVert.Hide()
      Me.grpvorb.Enabled = False

      btnNewtbpgBHD.Enabled = False
      btnDeltbpgBHD.Enabled = False
      Me.btnDelBaKolltbpgBHD.Enabled = False

      Me.ucbBA.Select()
   End Sub

   Private Sub ucbkoll_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbKoll.Leave
      ' The save and the row insert handlers read the collective key from lblKollv, so leaving the
      ' combo must copy its value there.
      Me.lblKollv.Text = ucbKoll.Value
   End Sub

End Class
