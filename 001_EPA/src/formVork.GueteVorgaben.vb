' Loads preset grade data for the chosen tree type and quality into the shared dataset dsvork over
' DBConnection1, and deletes a stored BHD entry together with its stem rows. Picking a quality
' runs a chain of lookups: seekBAQual fixes a single IDHerkunft in intherkunft, seekBAQualIL
' copies IL rows into M3GueteIL, seekBAQualBHD settles the BHD step in intBHD, and fillgutKollVor
' shows up to four sub-collective rows in the form controls. The form-level fields intherkunft,
' intBHD, inthieb, intBA, intKoll, strsql and i pass state between these methods, so seekBAQual
' must succeed before the others are queried. When several BHD steps exist, the chain pauses and
' resumes in ucbGutBHDVor_AfterCloseUp.
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the M3GueteBHD row keyed by hieb, BA, collective and BHD, plus its child rows in
    ''' M3GueteStamm, and writes both deletions to the database.
    ''' </summary>
    Private Sub btndelBHD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btndelBHD.Click
        Try
            ' Exit Sub inside the Try still runs the Finally block, so cleargut and fillgut
            ' refresh the view even on this early exit.
            If lblGBHDshow.Text = "" Then Exit Sub
            inthieb = ucbHiebID.Value
            intBA = ucbGutBA.ActiveRow.Cells("IDBA").Value
            intKoll = uneKollG.Value
            ' The BHD comes from the editor when it is enabled, otherwise from the label text.
            ' Non-numeric label text makes Convert.ToInt32 throw, which the Catch below reports.
            If uneBHD.Enabled = True Then
                intBHD = uneBHD.Value
            Else
                intBHD = Convert.ToInt32(lblGBHDshow.Text)
            End If
            ' Rows.Find matches these values against M3GueteBHD's primary key columns in order, so
            ' the array order must follow that key.
            Dim objKey As Object() = {inthieb, intBA, intKoll, intBHD}
            Dim foundRow As DataRow = dsvork.Tables("M3GueteBHD").Rows.Find(objKey)
            If foundRow Is Nothing Then
                MsgBox("Keine BHD's zur Güte-Qualität gefunden!")
                ' Hiding and disabling the editor makes the next attempt read the BHD from the
                ' label instead.
                uneBHD.Hide()
                uneBHD.Enabled = False
                lblGBHDshow.Show()
                Exit Sub
            Else
                If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
                dsvork.Relations("M3GueteBHDM3GueteStamm").RelationName.ToString()
                childrow = foundRow.GetChildRows("M3GueteBHDM3GueteStamm")
                ' The child stem rows are deleted and saved before the parent BHD row is deleted
                ' and saved.
                If childrow.Length > 0 Then
                    For Each row As DataRow In childrow
                        row.Delete()
                    Next
                    daM3GueteStamm.Update(dsvork, "M3GueteStamm")
                    dsvork.Tables("M3GueteStamm").AcceptChanges()
                End If
                foundRow.Delete()
                daM3GueteBHD.Update(dsvork, "M3GueteBHD")
                dsvork.Tables("M3GueteBHD").AcceptChanges()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Rolling back both tables puts pending deletions back into the dataset after a failed
            ' Update, so the displayed rows stay consistent with what was loaded.
            dsvork.Tables("M3GueteBHD").RejectChanges()
            dsvork.Tables("M3GueteStamm").RejectChanges()
        Finally
            cleargut()
            blnsavegut = True
            fillgut()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when Vor3GueteQualBA holds exactly one row for the active BA and quality,
    ''' and stores that row's IDHerkunft in intherkunft. Zero or several rows show a message and
    ''' return False. An exception also returns False, because the result is set to False at the
    ''' start.
    ''' </summary>
    Private Function seekBAQual() As Boolean
        Try
            seekBAQual = False
            ' Resetting to 0 keeps a failed lookup from leaving the origin of an earlier selection
            ' in place.
            intherkunft = 0
            ' Clearing before refilling makes Rows.Count reflect only this query. A new adapter is
            ' built on each call, so the old one is disposed.
            If dsvork.Tables.Contains("Vor3GueteQualBA") Then
                dsvork.Tables("Vor3GueteQualBA").Clear()
                daGutQualBA.Dispose()
            End If
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            ' OleDb binds the ? placeholders by position, so parameters must be added in the order
            ' they appear here; the @ names play no part in matching.
            strsql = "SELECT IDHerkunft, IDBa, IDGQual  FROM Vor3GueteQualBA " & _
                 " WHERE ((IDBa= ?) AND (IDGQual = ?))"
            daGutQualBA = New OleDbDataAdapter(strsql, DBConnection1)
            daGutQualBA.SelectCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
            daGutQualBA.SelectCommand.Parameters.AddWithValue("@IDGQual", ucbgutQual.ActiveRow.Cells("IDGQual").Value)
            ' AddWithKey loads the primary key, so a later Fill into the same table merges rows by
            ' key instead of appending duplicates.
            daGutQualBA.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbGutQualBA = New OleDbCommandBuilder(daGutQualBA)
            daGutQualBA.Fill(dsvork, "Vor3GueteQualBA")
            If dsvork.Tables("Vor3GueteQualBA").Rows.Count > 0 Then
                If dsvork.Tables("Vor3GueteQualBA").Rows.Count = 1 Then
                    seekBAQual = True
                    intherkunft = dsvork.Tables("Vor3GueteQualBA").Rows(0)("IDHerkunft")
                Else
                    MsgBox("Für die gewählte Baumart, gibt es für eine Qualität " & vbNewLine & _
                       "mehrere Definitionen mit unterschiedlicher Herkunft. " & vbNewLine & _
                       "   Bitte wählen sie die gewünschte aus! ", MsgBoxStyle.Information)
                    seekBAQual = False
                End If
            Else
                MsgBox("Für die gewählte Baumart, sind keine Vorgabe-Qualitäten erfaßt! " & vbNewLine & _
                     "     Legen Sie diese in den Stammdaten an! ", MsgBoxStyle.Information)
                seekBAQual = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Copies the Vor3GueteIL rows for intherkunft, BA and quality into M3GueteIL under the current
    ''' hieb, BA and collective, one row per IDGuete, then saves them with one Update. It depends on
    ''' intherkunft having been set by seekBAQual.
    ''' </summary>
    Private Function seekBAQualIL() As Boolean
        Try
            seekBAQualIL = False
            ' msgbres starts as No, so the overwrite question appears at the first already
            ' existing row. After a Yes, later existing rows are overwritten without asking again.
            msgbres = MsgBoxResult.No
            If dsvork.Tables.Contains("Vor3GueteIL") Then
                dsvork.Tables("Vor3GueteIL").Clear()
                daGutIL.Dispose()
            End If
            inthieb = ucbHiebID.ActiveRow.Cells("IDHieb").Value
            intBA = ucbGutBA.ActiveRow.Cells("IDBa").Value
            intKoll = uneKollG.Value
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            strsql = " SELECT IDHerkunft, IDBa, IDGQual, IDGuete, StammAnt_pz " & _
                 "  FROM Vor3GueteIL " & _
                 " WHERE ((IDHerkunft = ?) AND (IDBa= ?) AND (IDGQual = ?)) " & _
                 " ORDER BY IDHerkunft, IDBa, IDGQual, IDGuete "

            daGutIL = New OleDbDataAdapter(strsql, DBConnection1)
            daGutIL.SelectCommand.Parameters.AddWithValue("@IDHerkunft", intherkunft)
            daGutIL.SelectCommand.Parameters.AddWithValue("@IDBa", intBA)
            daGutIL.SelectCommand.Parameters.AddWithValue("@IDGQual", ucbgutQual.ActiveRow.Cells("IDGQual").Value)
            daGutIL.MissingSchemaAction = MissingSchemaAction.AddWithKey
            daGutIL.Fill(dsvork, "Vor3GueteIL")
            If dsvork.Tables("Vor3GueteIL").Rows.Count > 0 Then
                ' i counts from 1, so rows are read at i - 1. With three preset rows, i runs 1, 2,
                ' 3 and reads rows 0, 1, 2.
                i = 1
                While i <= dsvork.Tables("Vor3GueteIL").Rows.Count
                    Dim objKey As Object() = {inthieb, intBA, intKoll, dsvork.Tables("Vor3GueteIL").Rows(i - 1) _
                      ("IDGuete")}
                    Dim foundRow As DataRow = dsvork.Tables("M3GueteIL").Rows.Find(objKey)
                    ' A detached NewRow is flagged through blnnewGut and added only after its
                    ' fields are set. Existing rows are edited in place.
                    If foundRow Is Nothing Then
                        blnnewGut = True
                        foundRow = dsvork.Tables("M3GueteIL").NewRow()
                    Else
                        If msgbres = MsgBoxResult.No Then
                            strmessage = " IL-Güten wurden schon erfaßt! " & vbNewLine & _
                                " Mit Vorgaben überschreiben ? "
                            msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo, "Achtung")
                            If msgbres = MsgBoxResult.No Then
                                seekBAQualIL = False
                                ' Declining discards every pending change in M3GueteIL, including
                                ' rows added earlier in this loop, and nothing is written.
                                dsvork.Tables("M3GueteIL").RejectChanges()
                                Exit Function
                            End If
                        End If
                    End If
                    foundRow("IDHieb") = inthieb
                    foundRow("IDBa") = intBA
                    foundRow("IDKollektiv") = intKoll
                    foundRow("IDGuete") = dsvork.Tables("Vor3GueteIL").Rows(i - 1)("IDGuete")
                    foundRow("StammAnt_pz") = dsvork.Tables("Vor3GueteIL").Rows(i - 1)("StammAnt_pz")
                    foundRow("IDHerkunft") = intherkunft
                    foundRow("IDGQual") = ucbgutQual.ActiveRow.Cells("IDGQual").Value
                    If blnnewGut = True Then
                        dsvork.Tables("M3GueteIL").Rows.Add(foundRow)
                        blnnewGut = False
                    End If
                    i = i + 1
                End While
                daM3GueteIL.Update(dsvork, "M3GueteIL")
                dsvork.Tables("M3GueteIL").AcceptChanges()
                seekBAQualIL = True
            Else
                MsgBox("Für die gewählte Baumart-Qualität, sind keine IL-Vorgaben erfaßt! " & vbNewLine & _
                     "     Legen Sie diese in den Stammdaten an! ", MsgBoxStyle.Information)
                seekBAQualIL = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            dsvork.Tables("M3GueteIL").RejectChanges()
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads the BHD steps in Vor3GueteBHD for intherkunft, BA and quality. With one step it sets
    ''' uneBHD and intBHD and returns True. With several, it binds them to ucbGutBHDVor and returns
    ''' False, so the chain continues only after the user picks a step.
    ''' </summary>
    Private Function seekBAQualBHD() As Boolean
        Try
            seekBAQualBHD = False
            If dsvork.Tables.Contains("Vor3GueteBHD") Then
                dsvork.Tables("Vor3GueteBHD").Clear()
                daucbGutBHD.Dispose()
            End If
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            strsql = " SELECT IDHerkunft, IDBa, IDGQual, IDBHD " & _
                 " FROM Vor3GueteBHD " & _
                 " WHERE ((IDHerkunft = ?) AND (IDBa= ?) AND (IDGQual = ?)) " & _
                  " ORDER BY IDHerkunft, IDBa, IDGQual, IDBHD "
            daucbGutBHD = New OleDbDataAdapter(strsql, DBConnection1)
            daucbGutBHD.SelectCommand.Parameters.AddWithValue("@IDHerkunft", intherkunft)
            daucbGutBHD.SelectCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
            daucbGutBHD.SelectCommand.Parameters.AddWithValue("@IDGQual", ucbgutQual.ActiveRow.Cells("IDGQual").Value)
            daucbGutBHD.MissingSchemaAction = MissingSchemaAction.AddWithKey
            daucbGutBHD.Fill(dsvork, "Vor3GueteBHD")
            If dsvork.Tables("Vor3GueteBHD").Rows.Count > 0 Then
                If dsvork.Tables("Vor3GueteBHD").Rows.Count = 1 Then
                    seekBAQualBHD = True
                    uneBHD.Value = dsvork.Tables("Vor3GueteBHD").Rows(0)("IDBHD")
                    intBHD = dsvork.Tables("Vor3GueteBHD").Rows(0)("IDBHD")
                Else
                    MsgBox("Für die gewählte Baumart, gibt es für eine Qualität " & vbNewLine & _
                       "mehrere BHD-Stufen. Bitte wählen sie die Gewünschte aus! ", MsgBoxStyle.Information)
                    ' ValueMember and DisplayMember are both IDBHD, so the chooser shows and
                    ' returns the raw step value that AfterCloseUp then copies.
                    ucbGutBHDVor.DataSource = dsvork.Tables("Vor3GueteBHD")
                    ucbGutBHDVor.SyncWithCurrencyManager = True
                    ucbGutBHDVor.ValueMember = "IDBHD"
                    ucbGutBHDVor.DisplayMember = "IDBHD"
                    ucbGutBHDVor.Show()
                    ucbGutBHDVor.Enabled = True
                    seekBAQualBHD = False
                End If
            Else
                MsgBox("Für die gewählte Baumart, sind keine BHD-Stufen erfaßt! " & vbNewLine & _
                     "     Legen Sie diese in den Stammdaten an! ", MsgBoxStyle.Information)
                seekBAQualBHD = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Finishes the several-step case: the chosen IDBHD goes into intBHD, the editor and the label,
    ''' then the chooser is hidden and the sub-collectives for that step are loaded.
    ''' </summary>
    Private Sub ucbGutBHDVor_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbGutBHDVor.AfterCloseUp
        intBHD = ucbGutBHDVor.Value
        uneBHD.Value = ucbGutBHDVor.Value
        lblGBHDshow.Text = ucbGutBHDVor.Value
        ucbGutBHDVor.Hide()
        ucbGutBHDVor.Enabled = False
        uneBHD.Show()

        fillgutKollVor()
    End Sub

    ''' <summary>
    ''' Clears the four rows of sub-collective controls, then reads Vor3GueteStamm for intherkunft,
    ''' BA, quality and intBHD. Each record fills one control row in IDGueteKoll order.
    ''' </summary>
    Private Sub fillgutKollVor()
        Try
            ' Clearing first means a step with fewer than four records leaves the remaining rows
            ' empty rather than showing values from the previous step.
            ucbePr1.Value = 0 : ucbgut11.Text = Nothing : ucbelang11.Value = 0
            ucbgut12.Text = Nothing : ucbelang12.Value = 0
            ucbgut13.Text = Nothing
            ucbePr2.Value = 0 : ucbgut21.Text = Nothing : ucbelang21.Value = 0
            ucbgut22.Text = Nothing : ucbelang22.Value = 0
            ucbgut23.Text = Nothing
            ucbePr3.Value = 0 : ucbgut31.Text = Nothing : ucbelang31.Value = 0
            ucbgut32.Text = Nothing : ucbelang32.Value = 0
            ucbgut33.Text = Nothing
            ucbePr4.Value = 0 : ucbgut41.Text = Nothing : ucbelang41.Value = 0
            ucbgut42.Text = Nothing : ucbelang42.Value = 0
            ucbgut43.Text = Nothing
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            strsql = " SELECT IDHerkunft, IDBa, IDGQual, IDBHD, IDGueteKoll, " & _
                 "StammAnt_PZ, " & _
                 " GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 " & _
                 " FROM Vor3GueteStamm " & _
                 " WHERE ((IDHerkunft = ?) AND (IDBa= ?) AND (IDGQual = ?)" & _
                 " AND (IDBHD = ?)) " & _
                 " ORDER BY IDHerkunft, IDBa, IDGQual, IDBHD, IDGueteKoll "
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDHerkunft", intherkunft)
            sqlCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
            sqlCommand.Parameters.AddWithValue("@IDGQual", ucbgutQual.ActiveRow.Cells("IDGQual").Value)
            sqlCommand.Parameters.AddWithValue("@IDBHD", intBHD)
            reader = sqlCommand.ExecuteReader
            ' GetValue indices follow the SELECT order. Column 5 is StammAnt_PZ, and 6 to 10 are
            ' GueteID1, Laenge1_m, GueteID2, Laenge2_m and GueteID3; columns 0 to 4 only filter
            ' and sort. For example, the second record fills ucbePr2 and ucbgut21 through
            ' ucbgut23.
            If reader.HasRows = True Then
                i = 0
                Do While reader.Read
                    i = i + 1
                    Select Case i
                        Case 1
                            ucbePr1.Value = reader.GetValue(5)
                            ucbgut11.Value = reader.GetValue(6)
                            ucbelang11.Value = reader.GetValue(7)
                            ucbgut12.Value = reader.GetValue(8)
                            ucbelang12.Value = reader.GetValue(9)
                            ucbgut13.Value = reader.GetValue(10)
                        Case 2
                            ucbePr2.Value = reader.GetValue(5)
                            ucbgut21.Value = reader.GetValue(6)
                            ucbelang21.Value = reader.GetValue(7)
                            ucbgut22.Value = reader.GetValue(8)
                            ucbelang22.Value = reader.GetValue(9)
                            ucbgut23.Value = reader.GetValue(10)
                        Case 3
                            ucbePr3.Value = reader.GetValue(5)
                            ucbgut31.Value = reader.GetValue(6)
                            ucbelang31.Value = reader.GetValue(7)
                            ucbgut32.Value = reader.GetValue(8)
                            ucbelang32.Value = reader.GetValue(9)
                            ucbgut33.Value = reader.GetValue(10)
                        Case 4
                            ucbePr4.Value = reader.GetValue(5)
                            ucbgut41.Value = reader.GetValue(6)
                            ucbelang41.Value = reader.GetValue(7)
                            ucbgut42.Value = reader.GetValue(8)
                            ucbelang42.Value = reader.GetValue(9)
                            ucbgut43.Value = reader.GetValue(10)
                        ' Each record beyond the fourth triggers this message and is not shown.
                        Case Else
                            MsgBox("Es kann nur vier Teilkollektive geben!")
                    End Select
                Loop
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Covers the path where an exception skips the Close above, so the reader is not left
            ' open on the shared connection.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Chains the lookups when a quality is picked: IL and BHD queries run only after a unique
    ''' origin is found. The IL result is not checked, so the BHD lookup runs whether or not the IL
    ''' copy took place.
    ''' </summary>
    Private Sub ucbgutQual_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbgutQual.AfterCloseUp
        If seekBAQual() = True Then
            seekBAQualIL()
            If seekBAQualBHD() = True Then
                fillgutKollVor()
            End If
        End If
    End Sub

End Class
