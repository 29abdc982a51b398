' Validates the inputs for single-species processing on formVork and provides a few related UI
' handlers. Errors and hints are gathered as lines in the shared strings strba and writestr.
' proofhoehe checks the measured heights in M2Hoehe: there must be at least 10, and when the
' diameter range is wide enough, every third of the range needs at least one height.
' proofBHDsingle checks the survey, height, form-class and clear-bole controls, and may ask the
' user to accept default values. btnAnlegen_Click inserts empty diameter rows in steps and reloads
' the M2BHD grid; the other handlers update labels or toggle the error box.
Imports System.Math
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns False if any check fails, but the checks keep running so every failure message is
    ''' appended to strba. DBConnection4 is opened if needed and always closed in Finally, even if
    ''' it was open before the call. The table M2HoehePR in dsvork is reused for every query.
    ''' </summary>
    Private Function proofhoehe(ByVal hiebid As Integer, ByVal baid As Integer, ByVal kollid As Integer, ByVal bhdvon As Integer, ByVal bhdbis As Integer) As Boolean
        Dim daproofh As OleDbDataAdapter
        Dim klassbreite, lastrow As Integer
        Dim resproof As Boolean = True
        Try
            If DBConnection4.State = ConnectionState.Closed Then
                DBConnection4.Open()
            End If
            ' Fill appends to an existing table, so old rows are cleared first; otherwise the row
            ' counts below would include earlier results.
            If dsvork.Tables.Contains("M2HoehePR") = True Then
                dsvork.Tables("M2HoehePR").Clear()
            End If
            strsql = "SELECT * FROM M2Hoehe " & _
                    " WHERE IDHieb  = " & hiebid & _
                    " AND IDBA = " & baid & _
                    " AND IDKollektiv = " & kollid

            daproofh = New OleDbDataAdapter(strsql, DBConnection4)
            daproofh.Fill(dsvork, "M2HoehePR")
            lastrow = dsvork.Tables("M2HoehePR").Rows.Count

            ' With fewer than 10 heights the per-third check is skipped, so only this one error is
            ' reported.
            If dsvork.Tables("M2HoehePR").Rows.Count < 10 Then
                strba &= "FEHLER: Mindestens 10 Höhen erforderlich !" & vbNewLine
                resproof = False
            Else

                ' The range is split into three equal parts, and CInt rounds the width. For
                ' example, 10 to 40 gives 30/3 = 10, so the parts are [10,20), [20,30) and
                ' [30,40]. For 10 to 18, 8/3 = 2.67 rounds to 3, so the parts are [10,13), [13,15)
                ' and [15,18]. The middle part absorbs the rounding because it ends at bhdbis -
                ' klassbreite.
                klassbreite = CInt((bhdbis - bhdvon) / 3)
                ' If the width is 2 or less (a range of at most 7), the per-third coverage check
                ' is not done at all.
                If klassbreite > 2 Then
                    dsvork.Tables("M2HoehePR").Clear()
                    daproofh.Dispose()
                    ' Each part is queried separately, and an empty result is recorded as an
                    ' uncovered diameter range. The Replace call turns a locale comma into the dot
                    ' that the SQL text expects.
                    strsql = "SELECT * FROM M2Hoehe " & _
                           " WHERE (IDHieb  = " & hiebid & ")" & _
                           " AND (IDBA = " & baid & ")" & _
                           " AND IDKollektiv = (" & kollid & ")" & _
                           " AND (BHD_cmmR >= " & bhdvon & ")" & _
                           " AND (BHD_cmmR < " & Replace(CStr(bhdvon + klassbreite), ",", ".") & ")"

                    daproofh = New OleDbDataAdapter(strsql, DBConnection4)
                    daproofh.Fill(dsvork, "M2HoehePR")
                    If dsvork.Tables("M2HoehePR").Rows.Count = 0 Then
                        strba &= "FEHLER: Für den Bereich " & bhdvon & " bis " & bhdvon + klassbreite & vbNewLine &
                                 "ist kein Wert eingegeben"
                        resproof = False
                    End If

                    dsvork.Tables("M2HoehePR").Clear()
                    daproofh.Dispose()
                    strsql = "SELECT * FROM M2Hoehe " & _
                           " WHERE (IDHieb  = " & hiebid & ")" & _
                           " AND (IDBA = " & baid & ")" & _
                           " AND IDKollektiv = (" & kollid & ")" & _
                           " AND (BHD_cmmR >= " & Replace(CStr(bhdvon + klassbreite), ",", ".") & ")" & _
                           " AND (BHD_cmmR < " & Replace(CStr(bhdbis - klassbreite), ",", ".") & ")"

                    daproofh = New OleDbDataAdapter(strsql, DBConnection4)
                    daproofh.Fill(dsvork, "M2HoehePR")
                    If dsvork.Tables("M2HoehePR").Rows.Count = 0 Then
                        strba &= "FEHLER: Für den Bereich " & bhdvon + klassbreite & " bis " & bhdbis - klassbreite & vbNewLine &
                                 "ist kein Wert eingegeben"
                        resproof = False
                    End If

                    dsvork.Tables("M2HoehePR").Clear()
                    daproofh.Dispose()
                    ' The upper part uses <= so that a height recorded exactly at bhdbis still
                    ' counts.
                    strsql = "SELECT * FROM M2Hoehe " & _
                           " WHERE (IDHieb  = " & hiebid & ")" & _
                           " AND (IDBA = " & baid & ")" & _
                           " AND IDKollektiv = (" & kollid & ")" & _
                           " AND (BHD_cmmR >= " & Replace(CStr(bhdbis - klassbreite), ",", ".") & ")" & _
                           " AND (BHD_cmmR <= " & bhdbis & ")"

                    daproofh = New OleDbDataAdapter(strsql, DBConnection4)
                    daproofh.Fill(dsvork, "M2HoehePR")
                    If dsvork.Tables("M2HoehePR").Rows.Count = 0 Then
                        strba &= "FEHLER: Für den Bereich " & bhdbis - klassbreite & " bis " & bhdbis & vbNewLine &
                                 "ist kein Wert eingegeben"
                        resproof = False
                    End If

                End If
            End If
        Catch ex As Exception
            ' An exception is shown and the result is set to False.
            MsgBox(ex.Message)
            ' Any exception, such as a failed Open or Fill, makes the whole check fail after its
            ' message is shown.
            resproof = False
        Finally
            If DBConnection4.State = ConnectionState.Open Then
                DBConnection4.Close()
            End If
        End Try
        Return resproof
    End Function
    ''' <summary>
    ''' Copies the chosen range's BHDVon and BHDBis into the labels. Null values and an empty list
    ''' show 0. If there is no active row, the labels keep their previous values.
    ''' </summary>
    Private Sub ucbBHDBer_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbBHDBer.AfterCloseUp
        If ucbBHDBer.Rows.Count = 0 Then
            lblBHDvon.Text = 0
            lblBHDbis.Text = 0
        Else
            If IsNothing(ucbBHDBer.ActiveRow) Then Exit Sub
            If IsNothing(ucbBHDBer.ActiveRow.Cells("BHDVon").Value) OrElse ucbBHDBer.ActiveRow.Cells("BHDVon").Value Is DBNull.Value Then
                lblBHDvon.Text = 0
            Else
                lblBHDvon.Text = ucbBHDBer.ActiveRow.Cells("BHDVon").Value
            End If
            If IsNothing(ucbBHDBer.ActiveRow.Cells("BHDBis").Value) OrElse ucbBHDBer.ActiveRow.Cells("BHDBis").Value Is DBNull.Value Then
                lblBHDbis.Text = 0
            Else
                lblBHDbis.Text = ucbBHDBer.ActiveRow.Cells("BHDBis").Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts writestr again with a header naming the species. FEHLER entries set the result to
    ''' False; HINWEIS entries are only appended and leave it True.
    ''' </summary>
    Private Function proofBHDsingle() As Boolean
        proofBHDsingle = True
        writestr = "Fehlerliste: Einzelbearbeitung-Baumart: " & vbNewLine &
                   "      " & lblBaumart.Text & vbNewLine & vbNewLine
        Try

            'Prüfung BHD-Bereich:
            If ucbErh.Value = 2 Then
                ' Only a hint, so a missing cutting area does not block processing for this survey
                ' code.
                If IsNothing(nudHbsfl.Value) Or nudHbsfl.Value = 0 Then
                    writestr &= "HINWEIS: Keine Angabe Hiebsfläche bei Stichprobe !" & vbNewLine
                End If
            End If
            If ucbErh.Value = 3 Then
                If IsNothing(ucbSchaetz.Value) Or ucbSchaetz.Value = 0 Then
                    writestr &= "FEHLER: Bei Schätzung - Probestreifen oder Standardverteilung ? " & vbNewLine
                    proofBHDsingle = False
                End If
                ' Schätzung value 2 needs a distribution width, a curve and a mean diameter; each
                ' missing one is a separate error.
                If ucbSchaetz.Value = 2 Then
                    If IsNothing(ucbVertbreit.Value) Or ucbVertbreit.Value = 0 Then
                        writestr &= "FEHLER: Keine Angabe BHD-Bereich ! " & vbNewLine
                        proofBHDsingle = False
                    End If
                    If ucbBHDBer.Value Is DBNull.Value OrElse ucbBHDBer.Value = 0 Then
                        writestr &= "FEHLER: Keine Angabe Kurve ! " & vbNewLine
                        proofBHDsingle = False
                    End If
                    If IsNothing(nudmBHD.Value) Or nudmBHD.Value = 0 Then
                        writestr &= "FEHLER: Keine Angabe mittl. BHD-Bereich ! " & vbNewLine
                        proofBHDsingle = False
                    End If
                End If

                ' The quantity and unit checks form one ElseIf chain. The unit is checked only
                ' when a quantity is given. Accepting the default sets 1000 trees and unit code 4;
                ' declining leaves only a hint.
                If IsNothing(nudAushieb.Value) Or nudAushieb.Value = 0 Then
                    strmessage = "HINWEIS: Keine Geschätzte Menge! " & vbNewLine &
                                   "Modellberechnung auf Basis von 1000 Bäumen ?"
                    msgbres = MsgBox(strmessage, vbYesNo)
                    If msgbres = vbYes Then
                        nudAushieb.Value = 1000
                        ucbEHAusH.Value = 4
                    Else
                        writestr &= "HINWEIS: Keine Geschätzte Menge! " & vbNewLine
                    End If

                ElseIf IsNothing(ucbEHAusH.Value) Or ucbEHAusH.Value = 0 Then
                    writestr &= "FEHLER: Aushiebeinheit fehlt ! " & vbNewLine
                    proofBHDsingle = False

                ElseIf ucbEHAusH.ActiveRow.Cells("ha").Value = True And nudHbsfl.Value = 0 Then
                    ' The unit row is flagged per hectare, but there is no cutting area. On Yes, 1
                    ' ha is written to M1HiebID for the current hieb through a parameterised
                    ' UPDATE and also set in the control. On No, nothing is recorded.
                    ' DBConnection1 is not closed here.
                    strmessage = "HINWEIS: Geschätzter Aushieb pro ha aber keine Angabe der Hiebsfläche! " & vbNewLine &
                                  "Modellberechnung auf Basis von 1 ha?"
                    msgbres = MsgBox(strmessage, vbYesNo)
                    If msgbres = vbYes Then
                        If DBConnection1.State = ConnectionState.Closed Then
                            DBConnection1.Open()
                        End If
                        strsql = "UPDATE M1HiebID SET Hiebsflaeche_ha = 1 " &
                                 "  WHERE IDHieb  = ?"
                        sqlCommand = New OleDbCommand(strsql, DBConnection1)
                        sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                        sqlCommand.ExecuteNonQuery()
                        nudHbsfl.Value = 1
                    End If

                End If

            End If

            'Prüfung Höhen:
            If IsNothing(ucbHoeheart.Value) Or ucbHoeheart.Value = 0 Then
                writestr &= "FEHLER: Keine Höhenart-Angabe " & vbNewLine
                proofBHDsingle = False
            Else
                ' Height type 3 needs a non-zero mean height; values above 50 m or below 3 m only
                ' add hints.
                If ucbHoeheart.Value = 3 Then
                    If IsNothing(nudMHoehe.Value) Then
                        writestr &= "FEHLER: keine mittl. Höhe eingegeben!  " & vbNewLine
                        proofBHDsingle = False
                    ElseIf nudMHoehe.Value = 0 Then
                        writestr &= "FEHLER: mittl. Höhe = 0  " & vbNewLine
                        proofBHDsingle = False
                    Else
                        If nudMHoehe.Value > 50 Then
                            writestr &= "HINWEIS: mittl. Höhe größer 50 m  " & vbNewLine
                        End If
                        If nudMHoehe.Value < 3 Then
                            writestr &= "HINWEIS: mittl. Höhe kleiner 3 m  " & vbNewLine
                        End If
                    End If
                End If
                ' Height type 2 needs a height-step selection.
                If ucbHoeheart.Value = 2 Then
                    If IsNothing(ucbHoehest.Value) Or ucbHoehest.Value = 0 Then
                        writestr &= "FEHLER: Keine Höhenstufen-Angabe  " & vbNewLine
                        proofBHDsingle = False
                    End If
                End If
            End If

            'Prüfung Formigkeitsstufen:
            If IsNothing(ucbFormigkeit.Value) Then
                writestr &= "FEHLER: Keine Formigkeitsstufen-Angabe !" & vbNewLine
                proofBHDsingle = False
            End If

            'Prüfung astfr. Schaftlänge
            If ucbBA.ActiveRow.Cells("Krone").Value = True Then
                ' These checks run only when the selected species row has Krone set. A zero length
                ' is just a hint, but a missing unit is an error.
                If IsNothing(nudSchaftl.Value) Or nudSchaftl.Value = 0 Then
                    writestr &= "HINWEIS: mittl. astfreie Schaftlänge = 0 !" & vbNewLine
                End If

                If IsNothing(ucbEHSchaft.Value) Or ucbEHSchaft.Value = 0 Then
                    writestr &= "FEHLER: keine Einheit zur Schaftlänge angegeben !" & vbNewLine
                    proofBHDsingle = False
                Else
                    ' If the unit row has Proz set, the length may be at most 100; otherwise it
                    ' may be at most 20.
                    If ucbEHSchaft.ActiveRow.Cells("Proz").Value = True And nudSchaftl.Value > 100 Then
                        writestr &= "FEHLER: astfreie Schaftlänge > 100 Prozent!" & vbNewLine
                        proofBHDsingle = False
                    End If
                    If ucbEHSchaft.ActiveRow.Cells("Proz").Value = False And nudSchaftl.Value > 20 Then
                        writestr &= "FEHLER: astfreie Schaftlänge > 20 !" & vbNewLine
                        proofBHDsingle = False
                    End If
                End If

            End If

        Catch ex As Exception
            ' Messages gathered before the exception stay in writestr, and the result becomes
            ' False.
            MsgBox(ex.Message)
            proofBHDsingle = False
        Finally
        End Try
    End Function
    Private Sub btntoggleVork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btntoggleVork.Click
        If rtbError.Visible = True Then
            rtbError.Hide()
        Else
            rtbError.Show()
        End If
    End Sub
    ''' <summary>
    ''' All three of von, bis and step width must be non-zero. Because Exit Sub runs inside Try, the
    ''' Finally block still reloads the grid and resets the cursor on these early exits.
    ''' </summary>
    Private Sub btnAnlegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnlegen.Click
        Dim index As Integer
        Try
            Cursor.Current = Cursors.WaitCursor
            If ucbeBHDvon.Value = 0 Then
                MsgBox("Bitte geben Sie den BHDvon-Wert ein!")
                ucbeBHDvon.Select()
                Exit Sub
            ElseIf ucbeBHDbis.Value = 0 Then
                MsgBox("Bitte geben Sie den BHDbis-Wert ein!")
                ucbeBHDbis.Select()
                Exit Sub
            ElseIf ucbeStufenbr.Value = 0 Then
                MsgBox("Bitte geben Sie die Stufenbreite für die BHD-Anlage ein!")
                ucbeStufenbr.Select()
                Exit Sub
            End If

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            index = ucbeBHDvon.Value
            ' Inserts one row per diameter from von up to and including bis, with clear-bole
            ' length 0 and count 0. For example, 10 to 20 in steps of 4 inserts 10, 14 and 18. An
            ' exception partway through leaves the rows already inserted in place.
            While index <= ucbeBHDbis.Value
                strsql = "INSERT INTO M2BHD ( IDHieb, IDBa, IDKollektiv, BHD_cmmR, AstfreieSL_m, Anzahl )" & _
                        "VALUES(?,?,?,?,0,0)"

                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                sqlCommand.Parameters.AddWithValue("@IDBa", ucbBA.Value)
                ' The collective id is taken from the label text, not from a combo value.
                sqlCommand.Parameters.AddWithValue("@IDKollektiv", lblKollv.Text)
                sqlCommand.Parameters.AddWithValue("@BHD_cmmR", index)
                sqlCommand.ExecuteNonQuery()
                index = index + ucbeStufenbr.Value
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The local table is refilled from the database so that the grid shows the new rows.
            dsvork.Tables("M2BHD").Clear()
            daM2BHD.Fill(dsvork, "M2BHD")
            ugrBHDVert.Refresh()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the quality data, then defaults to the first length-unit row when none is active. If
    ''' that row's Proz value is -1, both length labels show percent; otherwise they show metres.
    ''' </summary>
    Private Sub ugrGute_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrGute.AfterRowActivate
        fillgut()

        If IsNothing(ucbGutLang.ActiveRow) Then
            ucbGutLang.ActiveRow = ucbGutLang.Rows(0)
        End If

        If ucbGutLang.ActiveRow.Cells("Proz").Value = -1 Then
            lbllang1.Text = "Länge (%) :"

            lblLang2.Text = "Länge (%) :"
            Exit Sub
        End If

        lbllang1.Text = "Länge (m) :"

        lblLang2.Text = "Länge (m) :"

    End Sub


#Region "Designer"

#End Region

End Class
