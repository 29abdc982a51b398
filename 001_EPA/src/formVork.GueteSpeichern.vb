' Saves the values entered on the form for one combination of IDHieb, IDBa, IDKollektiv and IDBHD
' into three tables, and prepares the form for entering a new IDBHD value. The save button
' validates first, then copies the key values into the form fields inthieb, intBA, intKoll and
' intBHD. It then calls savegutAushieb (a direct UPDATE of M2BaKollInfo), saveGutBHD (one row of
' M3GueteBHD through daM3GueteBHD) and saveteilkoll (up to four rows of M3GueteStamm through
' daM3GueteStamm) in that order, and stops at the first one that returns False. All three share
' those key fields, the flag blnnewGut, DBConnection1 and the DataSet dsvork, so the keys must be
' set before any of them runs. btnNewBHD_Click and cleargut reset the editors for a new entry, and
' the save button's Finally block uses the row index they store.
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Shared
Imports Infragistics

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region " Methods_Part "


    ''' <summary>
    ''' Each exit from this handler goes through Finally, including the early Exit Try paths, so
    ''' blnedit is cleared and the grid position restored whether or not anything was saved.
    ''' </summary>
    Private Sub btnSavetbpgvorkgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetbpgvorkgut.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            'Einträge in den jeweiligen Tabellen speichern
            If blnproofsingle = True Then
                ' proofGutSingle is only consulted when blnproofsingle is set. Its message text
                ' comes from writestr. Exit Try skips all three saves, but the Finally block still
                ' runs.
                If proofGutSingle() = False Then
                    rtbError.Show()
                    rtbError.Text = writestr
                    ucbeBHDv.Focus()
                    Exit Try
                Else
                    rtbError.Text = ""
                    rtbError.Hide()
                End If
            End If

            ' The save functions take their keys from these fields, not from the controls, so they
            ' must be read first. intBA needs an active row in ucbGutBA. The diameter class comes
            ' from the editor while a new one is entered, else from the label, as in btndelBHD_Click.
            inthieb = Me.ucbHiebID.Value
            ' If ucbGutBA has no active row, this line throws a NullReferenceException. The Catch
            ' shows the message and nothing is written to any table.
            intBA = Me.ucbGutBA.ActiveRow.Cells("IdBa").Value
            intKoll = Me.uneKollG.Value
            If uneBHD.Enabled = True Then
                intBHD = Me.uneBHD.Value
            Else
                ' Val returns 0 for a label that holds no number (for example an empty label).
                ' intBHD = 0 makes savegutAushieb return False without a message, so the whole
                ' save stops silently.
                intBHD = Val(lblGBHDshow.Text)
            End If

            'Aushiebsdaten speichern
            If Me.savegutAushieb() = False Then
                Exit Try
            End If

            'Gütenbasisdaten speichern
            If Me.saveGutBHD() = False Then
                Exit Try
            End If

            'Gütentabelle speichern
            If Me.saveteilkoll() = False Then
                Exit Try
            End If

            ' This line is reached only when all three saves returned True. The grid is then
            ' rebuilt by choosegut, and setEinKZ is called with the current IDHieb and 2.
            blnsavegut = True
            choosegut()

            Call setEinKZ(ucbHiebID.Value, 2)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' blnnewBHD and intgutrow are set by btnNewBHD_Click. The bounds check is needed
            ' because choosegut may have reloaded the grid with fewer rows than when the index was
            ' taken.
            If blnnewBHD = True Then
                blnnewBHD = False
                If intgutrow < ugrGute.Rows.Count Then
                    ugrGute.ActiveRow = ugrGute.Rows(intgutrow)
                    ugrGute.PerformAction(UltraGridAction.LastRowInBand)
                End If
            End If
            ' Clearing blnedit on every path ensures that a failed save does not leave the form
            ' marked as editing.
            blnedit = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns True even when no row matches the three keys: ExecuteNonQuery then affects 0 rows,
    ''' its result is not checked, and no INSERT is made. It returns False without a message when
    ''' intBHD is 0, and with a message on any exception.
    ''' </summary>
    Private Function savegutAushieb() As Boolean
        Try
            If intBHD = 0 Then
                savegutAushieb = False
                Exit Function
            End If
            ' The connection is opened here if needed but is not closed by this method. saveGutBHD
            ' and saveteilkoll reuse it.
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' OleDb binds parameters by position to the ? markers. The names passed to
            ' AddWithValue below are ignored, so the order of the AddWithValue calls must match
            ' the order of the columns and then the three WHERE keys.
            strsql = "UPDATE M2BaKollInfo " & _
           " SET M3_XholzBHD_cmmR  = ?, " & _
           "M3_XholzAnteil_pz  = ?, " & _
           "M3_XholzLaenge_m  = ?, " & _
           "M3_KbruchAnt_pz  = ?, " & _
           "M3_BHDMin_cmmR  = ?, " & _
           "M3_AzopfMin_cmmR  = ?, " & _
           "M3_BHDMax_cmmR  = ?, " & _
           "M3_AzopfMax_cmmR  = ?, " & _
           "M3_TLaenge_m  = ?, " & _
           "M3_KroneNutz_pz  = ?, " & _
           "M3_GueteLaengeID  = ?" & _
           " WHERE (IDHieb = ?" & " AND IDBa = ?" & _
           " AND IDKollektiv = ?" & ")"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@XholzBHD", Me.ucbexlang.Value)
            sqlCommand.Parameters.AddWithValue("@XholzAnteil", Me.ucbeStpr.Value)
            sqlCommand.Parameters.AddWithValue("@XholzLaenge", Me.ucbeStLang.Value)
            sqlCommand.Parameters.AddWithValue("@KbruchAnt", Me.ucbeKrBr.Value)
            ' BHDMin and BHDMax are taken from label text, so they are passed as strings. The
            ' other values are the editors' Value objects, and the provider converts each one to
            ' its column type.
            sqlCommand.Parameters.AddWithValue("@BHDMin", Me.lblBHDvG.Text)
            sqlCommand.Parameters.AddWithValue("@AzopfMin", Me.ucbeBHDv.Value)
            sqlCommand.Parameters.AddWithValue("@BHDMax", Me.lblBHDbG.Text)
            sqlCommand.Parameters.AddWithValue("@AzopfMax", Me.ucbeBHDb.Value)
            sqlCommand.Parameters.AddWithValue("@TLaenge", Me.ucbeTransl.Value)
            sqlCommand.Parameters.AddWithValue("@KroneNutz", Me.ucbeKroneNz.Value)
            sqlCommand.Parameters.AddWithValue("@GueteLaengeID", Me.ucbGutLang.Value)
            sqlCommand.Parameters.AddWithValue("@IDHieb", inthieb)
            sqlCommand.Parameters.AddWithValue("@IDBa", intBA)
            sqlCommand.Parameters.AddWithValue("@IDKollektiv", intKoll)
            sqlCommand.ExecuteNonQuery()
            savegutAushieb = True
        Catch ex As Exception
            MsgBox(ex.Message)
            savegutAushieb = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Builds or updates the single M3GueteBHD row for the four keys, writes it with daM3GueteBHD,
    ''' and returns True on success.
    ''' </summary>
    Private Function saveGutBHD() As Boolean
        Dim dr As DataRow
        saveGutBHD = True
        blnnewGut = False
        Try
            If intBHD = 0 Then
                saveGutBHD = False
                Exit Function
            End If
            ' Rows.Find requires M3GueteBHD to have a primary key made of these four columns,
            ' given in this order. For example, keys {5, 2, 1, 30} find the row with IDHieb 5,
            ' IDBa 2, IDKollektiv 1 and IDBHD 30.
            Dim obj() As Object
            obj = New Object() {inthieb, intBA, intKoll, intBHD}
            dr = dsvork.Tables("M3GueteBHD").Rows.Find(obj)
            ' A row made by NewRow stays detached until Rows.Add. blnnewGut records that the row
            ' must be added, otherwise Update would not see it.
            If dr Is Nothing Then
                blnnewGut = True
                dr = dsvork.Tables("M3GueteBHD").NewRow
            End If
            dr("IDHieb") = inthieb
            dr("IDBa") = intBA
            dr("IDKollektiv") = intKoll
            dr("IDBHD") = intBHD
            dr("IDHerkunft") = intherkunft
            ' An empty quality combo is stored as 0 rather than DBNull.
            If Not ucbgutQual.Value Is Nothing Then
                dr("IDGQual") = ucbgutQual.Value
            Else
                dr("IDGQual") = 0
            End If

            If blnnewGut = True Then
                dsvork.Tables("M3GueteBHD").Rows.Add(dr)
                blnnewGut = False
            End If
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' The quality combo's binding leaves the row in edit, which Update would skip.
            dr.EndEdit()
            daM3GueteBHD.Update(dsvork, "M3GueteBHD")
            ' If the update fails, RejectChanges below reverts every pending change in M3GueteBHD,
            ' not only this row.
            dsvork.Tables("M3GueteBHD").AcceptChanges()
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("M3GueteBHD").RejectChanges()
            saveGutBHD = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Handles four fixed sub-collectives (IDGueteKoll 1 to 4) with the same pattern in each block.
    ''' The block finds the row by the five keys. If that block's percentage editor is empty or 0,
    ''' it deletes the row; otherwise it fills the row from its grade and length editors. Each block
    ''' calls Update immediately, so blocks that finished before a failing block stay saved.
    ''' </summary>
    Private Function saveteilkoll() As Boolean
        Dim dr As DataRow
        saveteilkoll = True
        blnnewGut = False
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            Dim obj() As Object

            'Gütenkollektiv 1
            Try
                intGueteKoll = 1
                obj = New Object() {inthieb, intBA, intKoll, intBHD, intGueteKoll}
                dr = dsvork.Tables("M3GueteStamm").Rows.Find(obj)
                If dr Is Nothing Then
                    ' A new row is created only for a non-zero percentage. With no stored row and
                    ' a percentage of 0, dr stays Nothing, the delete branch skips it, and Update
                    ' has nothing to send.
                    If ucbePr1.Value IsNot Nothing And ucbePr1.Value <> 0 Then
                        blnnewGut = True
                        dr = dsvork.Tables("M3GueteStamm").NewRow
                    End If
                End If

                ' Setting a percentage to 0 deletes an existing row. For example, a stored row
                ' with StammAnt_pz 30 is removed from the database by the Update below once the
                ' editor holds 0.
                If ucbePr1.Value Is Nothing = True Or ucbePr1.Value = 0 Then
                    If dr IsNot Nothing Then
                        dr.Delete()
                    End If
                Else
                    dr("IDHieb") = inthieb
                    dr("IDBa") = intBA
                    dr("IDKollektiv") = intKoll
                    dr("IDBHD") = intBHD
                    dr("IDGueteKoll") = intGueteKoll
                    dr("StammAnt_pz") = ucbePr1.Value

                    ' The first grade is required in block 1. RejectChanges undoes any edits
                    ' already made in the table, and Exit Try leaves only this inner block. The
                    ' check of saveteilkoll after it then ends the method.
                    If IsNothing(ucbgut11.Value) Then
                        MsgBox("Bitte geben Sie eine Güteklasse ein!")
                        ucbgut11.Focus()
                        saveteilkoll = False
                        dsvork.Tables("M3GueteStamm").RejectChanges()
                        Exit Try
                    Else
                        dr("GueteID1") = ucbgut11.Value
                    End If

                    If IsNothing(ucbelang11.Value) Then
                        ' Empty lengths are stored as 0, while empty second and third grades are
                        ' stored as DBNull.
                        dr("Laenge1_m") = 0
                    Else
                        dr("Laenge1_m") = ucbelang11.Value
                    End If
                    If IsNothing(ucbgut12.Value) Then
                        dr("GueteID2") = DBNull.Value
                    Else
                        dr("GueteID2") = ucbgut12.Value
                    End If

                    If IsNothing(ucbelang12.Value) Then
                        dr("Laenge2_m") = 0
                    Else
                        dr("Laenge2_m") = ucbelang12.Value
                    End If

                    If IsNothing(ucbgut13.Value) Then
                        dr("GueteID3") = DBNull.Value
                    Else
                        dr("GueteID3") = ucbgut13.Value
                    End If
                End If

                If blnnewGut = True Then
                    dsvork.Tables("M3GueteStamm").Rows.Add(dr)
                    blnnewGut = False
                End If
                ' Update sends an INSERT, UPDATE or DELETE for each changed row of M3GueteStamm.
                ' AcceptChanges then marks the table clean for the next block.
                daM3GueteStamm.Update(dsvork, "M3GueteStamm")
                dsvork.Tables("M3GueteStamm").AcceptChanges()
            Catch ex As Exception
                MsgBox(ex.Message)
                dsvork.Tables("M3GueteStamm").RejectChanges()
                blnnewGut = False
                saveteilkoll = False
            Finally
            End Try
            ' This flag check stops the later blocks from running after a validation failure or an
            ' exception in block 1.
            If saveteilkoll = False Then
                Exit Try
            End If

            'Gütenkollektiv 2
            Try
                ' Same as block 1, using ucbePr2 and the editors ucbgut21 to ucbgut23 and
                ' ucbelang21 to ucbelang22.
                intGueteKoll = 2
                obj = New Object() {inthieb, intBA, intKoll, intBHD, intGueteKoll}
                dr = dsvork.Tables("M3GueteStamm").Rows.Find(obj)
                If dr Is Nothing Then
                    If ucbePr2.Value IsNot Nothing And ucbePr2.Value <> 0 Then
                        blnnewGut = True
                        dr = dsvork.Tables("M3GueteStamm").NewRow
                    End If
                End If

                If ucbePr2.Value Is Nothing = True Or ucbePr2.Value = 0 Then
                    If dr IsNot Nothing Then
                        dr.Delete()
                    End If
                Else
                    dr("IDHieb") = inthieb
                    dr("IDBa") = intBA
                    dr("IDKollektiv") = intKoll
                    dr("IDBHD") = intBHD
                    dr("IDGueteKoll") = intGueteKoll
                    dr("StammAnt_pz") = ucbePr2.Value
                    ' Unlike block 1, a missing first grade here only moves focus to the combo and
                    ' returns False, without showing a message box.
                    If IsNothing(ucbgut21.Value) Then
                        dr("GueteID1") = DBNull.Value
                        ucbgut21.Focus()
                        saveteilkoll = False
                        dsvork.Tables("M3GueteStamm").RejectChanges()
                        Exit Try
                    Else
                        dr("GueteID1") = ucbgut21.Value
                    End If

                    If IsNothing(ucbelang21.Value) Then
                        dr("Laenge1_m") = 0
                    Else
                        dr("Laenge1_m") = ucbelang21.Value
                    End If
                    If IsNothing(ucbgut22.Value) Then
                        dr("GueteID2") = DBNull.Value
                    Else
                        dr("GueteID2") = ucbgut22.Value
                    End If

                    If IsNothing(ucbelang22.Value) Then
                        dr("Laenge2_m") = 0
                    Else
                        dr("Laenge2_m") = ucbelang22.Value
                    End If

                    If IsNothing(ucbgut23.Value) Then
                        dr("GueteID3") = DBNull.Value
                    Else
                        dr("GueteID3") = ucbgut23.Value
                    End If
                End If

                If blnnewGut = True Then
                    dsvork.Tables("M3GueteStamm").Rows.Add(dr)
                    blnnewGut = False
                End If
                daM3GueteStamm.Update(dsvork, "M3GueteStamm")
                dsvork.Tables("M3GueteStamm").AcceptChanges()
            Catch ex As Exception
                MsgBox(ex.Message)
                dsvork.Tables("M3GueteStamm").RejectChanges()
                blnnewGut = False
                saveteilkoll = False
            Finally
            End Try
            If saveteilkoll = False Then
                Exit Try
            End If


            'Gütenkollektiv 3
            Try
                ' Same pattern for sub-collective 3, using ucbePr3 and its ucbgut3x and ucbelang3x
                ' editors. A missing first grade again fails without a message.
                intGueteKoll = 3
                obj = New Object() {inthieb, intBA, intKoll, intBHD, intGueteKoll}
                dr = dsvork.Tables("M3GueteStamm").Rows.Find(obj)
                If dr Is Nothing Then
                    If ucbePr3.Value IsNot Nothing And ucbePr3.Value <> 0 Then
                        blnnewGut = True
                        dr = dsvork.Tables("M3GueteStamm").NewRow
                    End If
                End If

                If ucbePr3.Value Is Nothing = True Or ucbePr3.Value = 0 Then
                    If dr IsNot Nothing Then
                        dr.Delete()
                    End If
                Else
                    dr("IDHieb") = inthieb
                    dr("IDBa") = intBA
                    dr("IDKollektiv") = intKoll
                    dr("IDBHD") = intBHD
                    dr("IDGueteKoll") = intGueteKoll
                    dr("StammAnt_pz") = ucbePr3.Value
                    If IsNothing(ucbgut31.Value) Then
                        dr("GueteID1") = DBNull.Value
                        ucbgut31.Focus()
                        saveteilkoll = False
                        dsvork.Tables("M3GueteStamm").RejectChanges()
                        Exit Try
                    Else
                        dr("GueteID1") = ucbgut31.Value
                    End If

                    If IsNothing(ucbelang31.Value) Then
                        dr("Laenge1_m") = 0
                    Else
                        dr("Laenge1_m") = ucbelang31.Value
                    End If
                    If IsNothing(ucbgut32.Value) Then
                        dr("GueteID2") = DBNull.Value
                    Else
                        dr("GueteID2") = ucbgut32.Value
                    End If

                    If IsNothing(ucbelang32.Value) Then
                        dr("Laenge2_m") = 0
                    Else
                        dr("Laenge2_m") = ucbelang32.Value
                    End If

                    If IsNothing(ucbgut33.Value) Then
                        dr("GueteID3") = DBNull.Value
                    Else
                        dr("GueteID3") = ucbgut33.Value
                    End If
                End If

                If blnnewGut = True Then
                    dsvork.Tables("M3GueteStamm").Rows.Add(dr)
                    blnnewGut = False
                End If
                daM3GueteStamm.Update(dsvork, "M3GueteStamm")
                dsvork.Tables("M3GueteStamm").AcceptChanges()
            Catch ex As Exception
                MsgBox(ex.Message)
                dsvork.Tables("M3GueteStamm").RejectChanges()
                blnnewGut = False
                saveteilkoll = False
            Finally
            End Try
            If saveteilkoll = False Then
                Exit Try
            End If

            'Gütenkollektiv 4
            Try
                ' Last block, for sub-collective 4. Its result is what the method returns when
                ' blocks 1 to 3 succeeded.
                intGueteKoll = 4
                obj = New Object() {inthieb, intBA, intKoll, intBHD, intGueteKoll}
                dr = dsvork.Tables("M3GueteStamm").Rows.Find(obj)
                If dr Is Nothing Then
                    If ucbePr4.Value IsNot Nothing And ucbePr4.Value <> 0 Then
                        blnnewGut = True
                        dr = dsvork.Tables("M3GueteStamm").NewRow
                    End If
                End If

                If ucbePr4.Value Is Nothing = True Or ucbePr4.Value = 0 Then
                    If dr IsNot Nothing Then
                        dr.Delete()
                    End If
                Else
                    dr("IDHieb") = inthieb
                    dr("IDBa") = intBA
                    dr("IDKollektiv") = intKoll
                    dr("IDBHD") = intBHD
                    dr("IDGueteKoll") = intGueteKoll
                    dr("StammAnt_pz") = ucbePr4.Value
                    If IsNothing(ucbgut41.Value) Then
                        dr("GueteID1") = DBNull.Value
                        ucbgut41.Focus()
                        saveteilkoll = False
                        dsvork.Tables("M3GueteStamm").RejectChanges()
                        Exit Try
                    Else
                        dr("GueteID1") = ucbgut41.Value
                    End If

                    If IsNothing(ucbelang41.Value) Then
                        dr("Laenge1_m") = 0
                    Else
                        dr("Laenge1_m") = ucbelang41.Value
                    End If
                    If IsNothing(ucbgut42.Value) Then
                        dr("GueteID2") = DBNull.Value
                    Else
                        dr("GueteID2") = ucbgut42.Value
                    End If

                    If IsNothing(ucbelang42.Value) Then
                        dr("Laenge2_m") = 0
                    Else
                        dr("Laenge2_m") = ucbelang42.Value
                    End If

                    If IsNothing(ucbgut43.Value) Then
                        dr("GueteID3") = DBNull.Value
                    Else
                        dr("GueteID3") = ucbgut43.Value
                    End If
                End If

                If blnnewGut = True Then
                    dsvork.Tables("M3GueteStamm").Rows.Add(dr)
                    blnnewGut = False
                End If
                daM3GueteStamm.Update(dsvork, "M3GueteStamm")
                dsvork.Tables("M3GueteStamm").AcceptChanges()
            Catch ex As Exception
                MsgBox(ex.Message)
                dsvork.Tables("M3GueteStamm").RejectChanges()
                blnnewGut = False
                saveteilkoll = False
            Finally
            End Try
        Catch ex As Exception
            ' This outer handler catches failures outside the four blocks, such as a connection
            ' that cannot be opened.
            MsgBox(ex.Message)
            dsvork.Tables("M3GueteStamm").RejectChanges()
            saveteilkoll = False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Sums the four percentage editors and rejects a total above 100. For example, 40 + 30 + 20 +
    ''' 15 = 105 shows the message, focuses ucbePr1 and returns False, while a total of exactly 100
    ''' passes.
    ''' </summary>
    Private Function proofsumteilkoll() As Boolean
        proofsumteilkoll = True
        intkollsum = ucbePr1.Value + ucbePr2.Value + ucbePr3.Value + ucbePr4.Value
        If intkollsum > 100 Then
            MsgBox("Die Summe der Teilkollektiv-Prozente darf 100 % nicht überschreiten!")
            ucbePr1.Focus()
            proofsumteilkoll = False
        End If

    End Function
    ''' <summary>
    ''' Keeps intBHD and the label in step with the editor. The save button reads the label whenever
    ''' the editor is disabled.
    ''' </summary>
    Private Sub uneBHD_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uneBHD.Leave
        intBHD = Me.uneBHD.Value
        Me.lblGBHDshow.Text = uneBHD.Text
    End Sub
    ''' <summary>
    ''' Switches the form into entry of a new IDBHD value: the editor is shown with a starting value
    ''' of 999, the label is hidden and all sub-collective editors are cleared. It also records the
    ''' grid row to return to after saving.
    ''' </summary>
    Private Sub btnNewBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnnewBHD.Click
        uneBHD.Show()
        uneBHD.Enabled = True
        uneBHD.Value = 999
        lblGBHDshow.Hide()
        Call cleargut()
        uneBHD.Focus()
        blnnewBHD = True
        intgutrow = 0
        If ugrGute.ActiveRow IsNot Nothing Then
            ' When a child row is active, the index of its parent row is stored instead. The save
            ' handler's Finally block uses this index to reselect the row in the top-level band.
            If ugrGute.ActiveRow.HasParent() Then
                intgutrow = ugrGute.ActiveRow.ParentRow.Index
            Else
                intgutrow = ugrGute.ActiveRow.Index
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets all sub-collective editors for a new entry. Percentages and lengths become 0 and
    ''' grade combos are emptied, except ucbgut11, which receives intGutstandSTH as its default. If
    ''' these values are saved unchanged, the 0 percentages create no M3GueteStamm rows.
    ''' </summary>
    Private Sub cleargut()
        ucbePr1.Value = 0
        ucbePr2.Value = 0
        ucbePr3.Value = 0
        ucbePr4.Value = 0
        ucbgut11.Value = intGutstandSTH
        ucbgut12.Text = Nothing
        ucbgut13.Text = Nothing
        ucbgut21.Text = Nothing
        ucbgut22.Text = Nothing
        ucbgut23.Text = Nothing
        ucbgut31.Text = Nothing
        ucbgut32.Text = Nothing
        ucbgut33.Text = Nothing
        ucbgut41.Text = Nothing
        ucbgut42.Text = Nothing
        ucbgut43.Text = Nothing
        ucbelang11.Value = 0
        ucbelang12.Value = 0
        ucbelang21.Value = 0
        ucbelang22.Value = 0
        ucbelang31.Value = 0
        ucbelang32.Value = 0
        ucbelang41.Value = 0
        ucbelang42.Value = 0
    End Sub


#End Region


End Class
