' Checks the form's entries and reacts to edits on its fields. proofLossingle checks grades,
' lengths, diameters, the B/K/W flags and volume limits against each other. Each finding is
' appended as a FEHLER or HINWEIS line to the shared writestr, and the function returns False if
' any FEHLER was found. One threshold, the smallest positive vonDM_cm, is read from the database.
' The event handlers reject non-numeric text, clear a row's dependent fields when its ucbePr value
' is empty or zero, remember the last validated tab and give new ugrForst rows their IDHerkunft
' key.
Imports System.Data.OleDb

Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

#Region "E_Vorsortierung"

    '******************************************************************************************
    ' Anfang Speichern und Check der Losdaten 
    '******************************************************************************************
    Private Function proofLossingle() As Boolean
        ' Stays 0 when the query below returns no rows, so the STH diameter hint near the end can
        ' then only fire for a negative ucbeMittmin.
        Dim maxstth As Integer
        'Anfangswerte 
        Dim lb_POSkein0 As Boolean = True
        ' Assigning rather than appending resets writestr, so findings from an earlier call are
        ' discarded; callers read it only after this function returns.
        writestr = "Fehlerliste: Los - Speicherung" & vbNewLine & vbNewLine
        Try
            ' The connection is opened here if needed but not closed again in this function, so it
            ' stays open for later callers.
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            'Holz der Klasse 1a
            strsql = "SELECT IDHKSKL, vonDM_cm  FROM Def1KlasseHKS WHERE vonDM_cm  > 0 ORDER By vonDM_cm "
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            ' Only the first row is read; e.g. stored values 0, 20 and 35 yield maxstth = 20,
            ' because 0 is filtered out by the WHERE clause.
            If reader.HasRows Then
                reader.Read()
                maxstth = CInt(reader.GetValue(1))
            End If
            ' The reader is closed before any further command can use the same connection.
            reader.Close()

            ' Value 1 selects the three-field STH grade check (von, bis, next). Any other value,
            ' not just 2, falls to the two-field IL check in the Else branch.
            If ucbHKSSort.Value = 1 Then
                ' Without a von value, every combination is an error, and the message names
                ' whichever later field was filled, checking bis before next.
                If IsNothing(ucbgutvSTH.Value) Then
                    If IsNothing(ucbgutbSTH.Value) Then
                        If IsNothing(ucbgutnSTH.Value) Then
                            writestr &= "FEHLER: Sie haben keine Güte-Eingabe gemacht! " & vbNewLine
                            lb_POSkein0 = False
                        Else
                            writestr = writestr & "FEHLER: Einen nächste Güte Wert ohne Güte-Von und " + vbNewLine + "Güte-Bis Wert kann es nicht geben!" & vbNewLine
                            lb_POSkein0 = False
                        End If
                    Else
                        writestr &= "FEHLER: Einen Güte-Bis Wert ohne Güte-Von Wert kann es nicht geben!" & vbNewLine
                        lb_POSkein0 = False
                    End If
                Else ' wenn GuetevonSTH
                    ' With von set and bis empty, only a filled next value is an error; von alone
                    ' is accepted.
                    If IsNothing(ucbgutbSTH.Value) Then
                        If ucbgutnSTH.Value IsNot Nothing Then
                            writestr &= "FEHLER: Einen nächste Güte Wert ohne Güte-Bis Wert kann es nicht geben!" & vbNewLine
                            lb_POSkein0 = False
                        End If
                    Else ' wenn GuetebisSTH
                        ' Both bounds present: bis must be strictly greater than von, e.g. von 3
                        ' and bis 3 fails. The next value is only compared when this first test
                        ' passes.
                        If ucbgutbSTH.Value <= ucbgutvSTH.Value Then
                            writestr &= "FEHLER: Der Güte-Bis Wert ist gleich oder kleiner dem Güte-Von Wert!" & vbNewLine
                            lb_POSkein0 = False
                        ElseIf Not IsNothing(ucbgutnSTH.Value) Then
                            ' next must in turn exceed bis, so the valid chain is von < bis <
                            ' next, e.g. 2, 4, 5.
                            If ucbgutnSTH.Value <= ucbgutbSTH.Value Then
                                writestr &= "FEHLER: Der nächste-Güte Wert ist gleich oder kleiner dem Güte-bis Wert!" & vbNewLine
                                lb_POSkein0 = False
                            End If
                        End If
                    End If
                End If
            Else ' wenn IL
                ' The IL check has no next field. von missing is always an error. With von set, an
                ' empty bis is accepted and a filled one must exceed von.
                If IsNothing(ucbgutvIL.Value) Then
                    If IsNothing(ucbgutbIL.Value) Then
                        writestr &= "FEHLER: Sie haben keine Güte-Eingabe gemacht! " & vbNewLine
                        lb_POSkein0 = False
                    Else
                        writestr &= "FEHLER: Einen Güte-Bis Wert ohne Güte-Von Wert kann es nicht geben! " & vbNewLine
                        lb_POSkein0 = False
                    End If
                ElseIf Not IsNothing(ucbgutbIL.Value) Then 'wenn VonIL
                    If ucbgutbIL.Value <= ucbgutvIL.Value Then
                        writestr &= "FEHLER: Der Güte-Bis Wert ist gleich oder kleiner dem Güte-Von Wert! " + vbNewLine
                        lb_POSkein0 = False
                    End If
                End If
            End If

            ' HINWEIS lines are only informational: this one adds text but leaves lb_POSkein0
            ' unchanged.
            If ucbeLMin.Value > 18 Then
                writestr &= "HINWEIS: Länge-Minimum > 18 m " & vbNewLine
            End If

            ' A maximum of 0 or less means no maximum, so the ordering is only checked when one is
            ' set; e.g. min 10 and max 8 fails, min 10 and max 0 passes.
            If (ucbeLMax.Value > 0) And (ucbeLMax.Value < ucbeLMin.Value) Then
                writestr &= "FEHLER: Länge (Minimum/Maximum) " & vbNewLine
                lb_POSkein0 = False
            End If

            ' Same rule as for length: with max 0 the minimum is unbounded above, and equal min
            ' and max are allowed.
            If (ucbeMittmax.Value > 0) And (ucbeMittmin.Value > ucbeMittmax.Value) Then
                writestr &= "FEHLER: Mittendurchmesser Maximum < Minimum" & vbNewLine
                lb_POSkein0 = False
            End If

            If (ucbeZopfmax.Value > 0) And (ucbeZopfmin.Value > ucbeZopfmax.Value) Then
                writestr &= "FEHLER: Zopfdurchmesser Maximum < Minimum" & vbNewLine
                lb_POSkein0 = False
            End If

            ' Zopf and Mitte are only compared as hints. A Zopf minimum above the Mitte minimum is
            ' noted but still accepted, and only when a Mitte minimum is set.
            If (ucbeMittmin.Value > 0) And (ucbeZopfmin.Value > ucbeMittmin.Value) Then
                writestr &= "HINWEIS: Zopfdurchmesser Minimum > Mitten-Durchmesser Minimum" & vbNewLine
            End If

            If (ucbeMittmax.Value > 0) And (ucbeZopfmax.Value > ucbeMittmax.Value) Then
                writestr &= "HINWEIS: Zopfdurchmesser Maximum > Mitten-Durchmesser Maximum" & vbNewLine
            End If

            ' Uses maxstth from the query. With maxstth 20, an STH lot with a Mitte minimum of 15
            ' gets this hint. Unlike the other lines, it appends no line break.
            If (ucbHKSSort.Value = 1) And (ucbeMittmin.Value < maxstth) Then
                writestr &= "HINWEIS: Mindest-Mittendurchmesser für STH < " & maxstth
            End If
            ' The label text is compared as a string, so the test matches only when lblNbLb shows
            ' exactly "2".
            If (lblNbLb.Text = "2") And (cbent.Checked = True) Then
                writestr &= "FEHLER: Entrindung für Laubholz" & vbNewLine
                lb_POSkein0 = False
            End If
            ' An IL lot (value 2) needs at least one of the B, K or W boxes ticked.
            If (ucbHKSSort.Value = 2) And (cbK.Checked = False) And (cbW.Checked = False) And (cbB.Checked = False) Then
                writestr &= "FEHLER: Keine IL-Angabe B/K/W" & vbNewLine

                lb_POSkein0 = False
            End If

            ' This test runs whatever ucbHKSSort is, so B and K ticked together always fail.
            If (cbB.Checked = True And cbK.Checked = True) Then
                writestr &= "FEHLER: IL-B und IL-K zusammen nicht möglich" & vbNewLine
                lb_POSkein0 = False
            End If

            ' Applies only to B without K, since B with K is already an error above; a minimum of
            ' 6 gives this hint, 7 does not.
            If (cbB.Checked = True And cbK.Checked = False) And (ucbeLMin.Value < 7) Then
                writestr &= "HINWEIS: IL-B Länge-Minimum < 7 m" & vbNewLine
            End If

            ' Covers K, or W without B. With B ticked the following check on B's maximum applies
            ' instead. A maximum of 0 or less here means no limit, which is only hinted.
            If ((cbK.Checked = True Or (cbB.Checked = False And cbW.Checked = True)) And ucbeLMax.Value <= 0) Then
                writestr &= "HINWEIS: IL-K/W Länge-Maximum <= 0" & vbNewLine
            End If

            ' A maximum of exactly 7 also triggers the hint, although the message says < 7.
            If (cbB.Checked = True) And (ucbeLMax.Value > 0) And (ucbeLMax.Value <= 7) Then
                writestr &= "HINWEIS: IL-B Länge-Maximum < 7 m" & vbNewLine
            End If

            ' Any volume limit needs a quantity unit, which must be neither DBNull nor 0 or less.
            ' The two branches separate the DBNull case from the numeric comparison.
            If (ucbeVolmin.Value > 0) Or (ucbeVolmax.Value > 0) Then
                If ucbEHBegr.Value Is DBNull.Value Then
                    writestr &= "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbNewLine
                    lb_POSkein0 = False
                ElseIf ucbEHBegr.Value <= 0 Then
                    writestr &= "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbNewLine
                    lb_POSkein0 = False
                End If
            End If
            ' Same pattern as the other ranges: only checked when a maximum above 0 is set.
            If (ucbeVolmax.Value > 0) And (ucbeVolmin.Value > ucbeVolmax.Value) Then
                writestr &= "FEHLER: Minimum > Maximum bei Volumen" & vbNewLine
                lb_POSkein0 = False
            End If

        Catch ex As Exception
            ' Any failure, such as the connection or the query, ends the checks early; the
            ' findings collected until then stay in writestr.
            MsgBox(ex.Message)
            lb_POSkein0 = False
        Finally
        End Try
        ' True only if no FEHLER line was added. HINWEIS lines go into writestr but leave the
        ' result True. If an exception is raised, it is shown and the result is False.
        Return lb_POSkein0
    End Function


#End Region

#Region "Gütenübernahme"
    '****************************************************************************************************************************
    '--------------------------------------------------------- Gueteübernahme ------------------------------------------------------------------
    '*****************************************************************************************************************************
    Private Sub ucbePr1_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr1.AfterExitEditMode
        ' Runs when editing of ucbePr1 ends. An empty or zero value clears the three grade fields
        ' of row 1 to DBNull and its two length fields to 0. The handlers for rows 2 to 4 below do
        ' the same for their own fields.
        If IsNothing(ucbePr1.Value) Or ucbePr1.Value = 0 Then
            ucbgut11.Value = DBNull.Value
            ucbgut12.Value = DBNull.Value
            ucbgut13.Value = DBNull.Value
            ucbelang11.Value = 0
            ucbelang12.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Same reset as for row 1, applied to the row 2 fields.
    ''' </summary>
    Private Sub ucbePr2_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr2.AfterExitEditMode
        If IsNothing(ucbePr2.Value) Or ucbePr2.Value = 0 Then
            ucbgut21.Value = DBNull.Value
            ucbgut22.Value = DBNull.Value
            ucbgut23.Value = DBNull.Value
            ucbelang21.Value = 0
            ucbelang22.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Same reset as for row 1, applied to the row 3 fields.
    ''' </summary>
    Private Sub ucbePr3_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr3.AfterExitEditMode
        If IsNothing(ucbePr3.Value) Or ucbePr3.Value = 0 Then
            ucbgut31.Value = DBNull.Value
            ucbgut32.Value = DBNull.Value
            ucbgut33.Value = DBNull.Value
            ucbelang31.Value = 0
            ucbelang32.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Same reset as for row 1, applied to the row 4 fields.
    ''' </summary>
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
    ''' Runs when ucbeLMax loses focus; non-numeric text shows a message and puts the focus back on
    ''' the field. IsNumeric returns False for an empty string, so a cleared field is rejected too.
    ''' The Leave handlers that follow all use this same pattern.
    ''' </summary>
    Private Sub ucbeLMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.Leave
        If Not IsNumeric(ucbeLMax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMax.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same numeric check on leaving, for the first length field of row 1.
    ''' </summary>
    Private Sub ucbelang11_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang11.Leave
        If Not IsNumeric(ucbelang11.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang11.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang12_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang12.Leave
        If Not IsNumeric(ucbelang12.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang12.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang21_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang21.Leave
        If Not IsNumeric(ucbelang21.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang21.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang22_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang22.Leave
        If Not IsNumeric(ucbelang22.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang22.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang31_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang31.Leave
        If Not IsNumeric(ucbelang31.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang31.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang32_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang32.Leave
        If Not IsNumeric(ucbelang32.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang32.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The length fields of rows 1 to 4 are checked one by one, since each field has its own
    ''' handler.
    ''' </summary>
    Private Sub ucbelang41_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang41.Leave
        If Not IsNumeric(ucbelang41.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang41.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbelang42_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang42.Leave
        If Not IsNumeric(ucbelang42.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang42.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' ucbeLMin is tested by proofLossingle against 18 m, 7 m and the maximum; this check keeps its
    ''' text numeric.
    ''' </summary>
    Private Sub ucbeLMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMin.Leave
        If Not IsNumeric(ucbeLMin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMin.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbeMittmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeMittmax.Leave
        If Not IsNumeric(ucbeMittmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeMittmax.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbeMittmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeMittmin.Leave
        If Not IsNumeric(ucbeMittmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeMittmin.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' This Leave check runs alongside the AfterExitEditMode reset for the same field, which
    ''' handles the empty and zero cases.
    ''' </summary>
    Private Sub ucbePr1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr1.Leave
        If Not IsNumeric(ucbePr1.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr1.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbePr2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr2.Leave
        If Not IsNumeric(ucbePr2.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr2.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbePr3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr3.Leave
        If Not IsNumeric(ucbePr3.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr3.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbePr4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr4.Leave
        If Not IsNumeric(ucbePr4.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr4.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same numeric check on leaving, applied to ucbeueberm.
    ''' </summary>
    Private Sub ucbeueberm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeueberm.Leave
        If Not IsNumeric(ucbeueberm.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeueberm.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The volume fields feed the volume range and unit checks in proofLossingle.
    ''' </summary>
    Private Sub ucbeVolmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeVolmax.Leave
        If Not IsNumeric(ucbeVolmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeVolmax.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbeVolmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeVolmin.Leave
        If Not IsNumeric(ucbeVolmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeVolmin.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The Zopf fields are compared with each other and with the Mitte fields in proofLossingle.
    ''' </summary>
    Private Sub ucbeZopfmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeZopfmax.Leave
        If Not IsNumeric(ucbeZopfmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeZopfmax.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbeZopfmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeZopfmin.Leave
        If Not IsNumeric(ucbeZopfmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeZopfmin.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The Fuss fields get the numeric check too, though proofLossingle does not use them.
    ''' </summary>
    Private Sub ucbeFussmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeFussmax.Leave
        If Not IsNumeric(ucbeFussmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeFussmax.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub ucbeFussmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeFussmin.Leave
        If Not IsNumeric(ucbeFussmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeFussmin.Focus()
            Exit Sub
        End If
    End Sub
#End Region

#Region "Register"
    '****************************************************************************************************************************
    '*********************************** Merken des aktiven Registers
    '*****************************************************************************************************************************
    Private Sub tbpgbasadr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgbasadr.Validated
        ' Each Validated handler stores the tab currently selected in its own tab control: tbpg1
        ' for tbctrlstamm and tbpg3 for tbctrlsorti.
        tbpg1 = tbctrlstamm.SelectedTab
    End Sub
    Private Sub tbpgbaspreis_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgbaspreis.Validated
        tbpg1 = tbctrlstamm.SelectedTab
    End Sub
    Private Sub tbpgbassort_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgbassort.Validated
        tbpg1 = tbctrlstamm.SelectedTab
    End Sub
    Private Sub tbpgbasgut_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgbasgut.Validated
        tbpg1 = tbctrlstamm.SelectedTab
    End Sub
    ''' <summary>
    ''' This page belongs to tbctrlsorti, so it updates tbpg3 rather than tbpg1.
    ''' </summary>
    Private Sub tbpgsortsorti_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgsortsorti.Validated
        tbpg3 = tbctrlsorti.SelectedTab
    End Sub
    ''' <summary>
    ''' Entering any of the three sort groups sets blneditsort and locks both the new button and
    ''' ucbSorti. Nothing here unlocks them again, so that must happen elsewhere.
    ''' </summary>
    Private Sub grpSorti_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpSorti.Enter
        blneditsort = True
        btnnewtbpgbassort.Enabled = False
        Me.ucbSorti.Enabled = False
    End Sub
    Private Sub grpDefSort_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpDefSort.Enter
        blneditsort = True
        btnnewtbpgbassort.Enabled = False
        Me.ucbSorti.Enabled = False
    End Sub
    Private Sub grpBem_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpBem.Enter
        blneditsort = True
        btnnewtbpgbassort.Enabled = False
        Me.ucbSorti.Enabled = False
    End Sub
#End Region
#Region "Ultrawingrid Event Methods"
    Private Sub ugrForst_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrForst.AfterRowInsert
        ' The band is told apart by its ToString text, so a renamed band would match neither
        ' branch and its new row would get no key.
        If e.Row.Band.ToString = "Def1Forstamt" Then
            ' A new Def1Forstamt row gets one more than the value from Lib_global.GetLast, e.g. 41
            ' gives 42. intlast is reset to 0 afterwards.
            intlast = Lib_global.GetLast("IDHerkunft", "Def1Forstamt") + 1
            e.Row.Cells("IDHerkunft").Value = intlast
            intlast = 0
        ElseIf e.Row.Band.ToString = "Def1Forstbetrieb" Then
            ' A Def1Forstbetrieb row copies IDHerkunft from its parent row, which links it to that
            ' parent.
            e.Row.Cells("IDHerkunft").Value = e.Row.ParentRow.Cells("IDHerkunft").Value
        End If


    End Sub
#End Region
End Class
