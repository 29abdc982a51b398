' Event handlers of the formVork form that work on the record selected in ucbHiebID. They copy the
' default quality templates onto it, show the lot-priority grid, delete it, and prepare the form
' for entering a new record or a copy. The database work goes through DBConnection1, DBConnection2
' and UserDBConnection1 and the dataset dsvork. The handlers share form-level state: flags such as
' blnedit, blnaction, blncopyHieb and blnnewHieb, the working IDs inthieb, intBA and intKoll, and
' tbpg1. The copy handler writes everything in one transaction and then reloads the view through
' loadBHDH.
Imports System.Data.OleDb
Imports System.Math
Imports System.Resources
Imports System.Windows.Forms
Imports System.Data
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Shared


Partial Public Class formVork 'Declarations

    Inherits System.Windows.Forms.Form
#Region "Form-Variablendeklaration"

#End Region

#Region "Button Kopieren von Hieb Gütestruktur auf anderen Hieb"
    ''' <summary>
    ''' After the user confirms, deletes the existing M3GueteBHD and M3GueteIL rows for the selected
    ''' IDHieb. Then, for each species and collective row in M2BaKollInfo, it derives the BHD range
    ''' and crown-use percentage and writes them into M2BaKollInfo. It also inserts template rows
    ''' from Vor3GueteIL, Vor3GueteBHD and Vor3GueteStamm, filtered by species, intherkunft and
    ''' intGstand. All writes share the transaction trans on DBConnection2.
    ''' </summary>
    Private Sub btncopyGuttbpgVork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncopyGuttbpgVork.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            strmessage = "Mit dieser Aktion werden alle bisher eingegebenen Güten zum Hieb gelöscht und " + Chr(13) + Chr(10) _
                         + "die Standard-Vorgabe-Güten zu den entsprechenden Baumarten kopiert !"
            ' On Cancel every database step is skipped, but the code after the If block still
            ' runs, so connections are closed, loadBHDH reloads and blnedit is set to True either
            ' way.
            msgbres = MsgBox(strmessage, MsgBoxStyle.OkCancel, "Achtung")

            If msgbres = MsgBoxResult.Ok Then
                ' The outer reader over M2BaKollInfo uses DBConnection1 and stays open for the
                ' whole loop. All lookups and writes inside the loop run on DBConnection2 while
                ' that reader is open.
                If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
                If DBConnection2.State = ConnectionState.Closed Then DBConnection2.Open()
                Dim rsn As OleDbDataReader
                ' A command on a connection with a pending local transaction fails unless its
                ' Transaction property is set. That is why each command on DBConnection2 below is
                ' assigned trans before it executes.
                Dim trans As OleDbTransaction = DBConnection2.BeginTransaction()
                'Löschen der bisher vorhandenen Güten
                strsql = strDelete & " FROM M3GueteBHD " & " WHERE (IDHieb = ?)"
                sqlCommand = New OleDbCommand(strsql, DBConnection2)
                sqlCommand.Transaction = trans
                ' OleDb binds parameters by position to the ? placeholders, so the parameter name
                ' only serves as a label.
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                sqlCommand.ExecuteNonQuery()

                strsql = strDelete & " FROM M3GueteIL " & " WHERE (IDHieb = ?)"
                sqlCommand = New OleDbCommand(strsql, DBConnection2)
                sqlCommand.Transaction = trans
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                sqlCommand.ExecuteNonQuery()

                ' intBa1 receives the minimum and intHiebKoll the maximum BHD_cmmR of the current
                ' species and collective. Both are written into M2BaKollInfo further down.
                Dim intBa1, intHiebKoll As Integer

                strsql = "SELECT IDHieb, IDBa, IDKollektiv FROM M2BaKollInfo " & _
                         "  WHERE (IDHieb= ?) "
                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                reader = sqlCommand.ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' inthieb, intBA and intKoll are not declared in this method. Their values
                        ' stay set after the handler finishes and are concatenated into every SQL
                        ' text in this loop.
                        inthieb = reader.GetValue(0)
                        intBA = reader.GetValue(1)
                        intKoll = reader.GetValue(2)
                        ' Resetting the three values for each row makes a missing M2BHD group or
                        ' Def1BaZuordnung entry write 0 instead of the previous row's value.
                        intBa1 = 0
                        intHiebKoll = 0
                        intKrNutzPr = 0

                        ' Nächster Schritt Ermittlung der Minimaldurchmesser und Maximaldurchmesser
                        Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, Min(BHD_cmmR) AS Erster " _
                                            & " FROM M2BHD " _
                                            & " GROUP BY IDHieb, IDBa, IDKollektiv " _
                                            & " HAVING((IDHieb= " & inthieb & ") AND (IDBa= " & intBA & ") AND (IDKollektiv = " & intKoll & ")) " _
                                            & "ORDER BY IDHieb, IDBa, IDKollektiv, Min(BHD_cmmR) "
                        ' Example: if M2BHD holds BHD_cmmR values 18, 25 and 40 for IDHieb 5, IDBa
                        ' 2 and IDKollektiv 1, this query yields 18 for intBa1 and the next one
                        ' yields 40 for intHiebKoll.
                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        rsn = sqlCommand.ExecuteReader
                        If rsn.HasRows Then
                            rsn.Read()
                            ' The HAVING clause fixes all three IDs, so there is at most one group
                            ' and one Read is enough. If the species or collective has no M2BHD
                            ' rows, intBa1 stays 0.
                            intBa1 = rsn.GetValue(3)

                        End If
                        rsn.Close()

                        Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, Max(BHD_cmmR) AS Letzter " _
                                            & " FROM M2BHD " _
                                            & " GROUP BY IDHieb, IDBa, IDKollektiv " _
                                            & " HAVING((IDHieb= " & inthieb & ") AND (IDBa= " & intBA & ") AND (IDKollektiv = " & intKoll & ")) " _
                                            & "ORDER BY IDHieb, IDBa, IDKollektiv, Max(BHD_cmmR) "
                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        rsn = sqlCommand.ExecuteReader
                        If rsn.HasRows Then
                            rsn.Read()
                            ' As with the minimum, a missing group leaves intHiebKoll at 0.
                            intHiebKoll = rsn.GetValue(3)
                        End If
                        rsn.Close()

                        Lib_global.strsql = "SELECT Def1BaZuordnung.IDBa, Def1BaZuordnung.Krone  FROM Def1BaZuordnung WHERE (((Def1BaZuordnung.IDBa)= " & intBA & "))"
                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        rsn = sqlCommand.ExecuteReader
                        If rsn.HasRows Then
                            rsn.Read()
                            ' A species marked with Krone gets 100 percent crown use, otherwise 0.
                            ' A species missing from Def1BaZuordnung also gets 0.
                            If rsn.GetValue(1) = True Then
                                intKrNutzPr = 100
                            Else
                                intKrNutzPr = 0
                            End If
                        End If
                        rsn.Close()

                        ' Writes the derived range into M3_BHDMin_cmmR and M3_BHDMax_cmmR and sets
                        ' both top-diameter limits to sngDerbholzgrenze_cmmR. It stores the
                        ' crown-use percentage, zeros the extra-wood, breakage and length fields
                        ' and sets M3_GueteLaengeID to 1. The statement targets only the row the
                        ' outer reader is on.
                        Lib_global.strsql = "UPDATE M2BaKollInfo " & _
                                            " SET M3_XholzBHD_cmmR  =  0 ," _
                                            & " M3_XholzAnteil_pz  =  0 ," _
                                            & " M3_XholzLaenge_m  = 0 ," _
                                            & " M3_KbruchAnt_pz  =  0 ," _
                                            & " M3_BHDMin_cmmR  = " & intBa1 & ", " _
                                            & " M3_AzopfMin_cmmR  = " & sngDerbholzgrenze_cmmR & ", " _
                                            & " M3_BHDMax_cmmR  = " & intHiebKoll & ", " _
                                            & " M3_AzopfMax_cmmR  = " & sngDerbholzgrenze_cmmR & ", " _
                                            & " M3_TLaenge_m  =  0 ," _
                                            & " M3_KroneNutz_pz  =  " & intKrNutzPr & ", " _
                                            & " M3_GueteLaengeID  =  1 " _
                                            & "WHERE (IDHieb = " & inthieb & " AND IDBa = " & intBA & " AND IDKollektiv = " & intKoll & ")"

                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        sqlCommand.ExecuteNonQuery()

                        ' Template rows keep their species, quality and origin columns, while
                        ' IDHieb and IDKollektiv are replaced by the current values. Example: a
                        ' species with two collectives in M2BaKollInfo gets the same Vor3GueteIL
                        ' rows inserted twice, once under each IDKollektiv.
                        Lib_global.strsql = "INSERT INTO M3GueteIL ( IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, IDHerkunft, IDGQual ) " _
                                       & " SELECT " & inthieb & " AS IDHIEB, Vor3GueteIL.IDBa, " & intKoll & " AS IDKoll, " _
                                       & " Vor3GueteIL.IDGuete, Vor3GueteIL.StammAnt_pz, Vor3GueteIL.IDHerkunft, Vor3GueteIL.IDGQual " _
                                       & " FROM Vor3GueteIL" _
                                       & " WHERE (((Vor3GueteIL.IDBa)= " & intBA & ") AND ((Vor3GueteIL.IDHerkunft)= " & intherkunft & ") AND ((Vor3GueteIL.IDGQual)=" & intGstand & "))"

                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        sqlCommand.ExecuteNonQuery()

                        ' Same pattern for the BHD class assignments; only Vor3GueteBHD rows
                        ' matching the species, intherkunft and intGstand are copied.
                        Lib_global.strsql = "INSERT INTO M3GueteBHD ( IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual )" _
                                        & "SELECT " & inthieb & " AS IDHIEB, Vor3GueteBHD.IDBa, " & intKoll & " AS IDKoll, " _
                                        & "Vor3GueteBHD.IDBHD, Vor3GueteBHD.IDHerkunft, Vor3GueteBHD.IDGQual " _
                                        & "FROM Vor3GueteBHD" _
                                        & " WHERE (((Vor3GueteBHD.IDBa)=" & intBA & ") AND ((Vor3GueteBHD.IDHerkunft)=" & intherkunft & ") AND ((Vor3GueteBHD.IDGQual)=" & intGstand & "))"

                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        sqlCommand.ExecuteNonQuery()

                        ' Stem-section templates (up to three quality IDs with two lengths) are
                        ' copied the same way. Here the filter lists IDHerkunft before IDBa, which
                        ' does not change the result.
                        Lib_global.strsql = "INSERT INTO M3GueteStamm ( IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, " _
                                            & " StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 ) " _
                                            & "SELECT " & inthieb & " AS IDHIEB, Vor3GueteStamm.IDBa, " & intKoll & " AS IDKoll, " _
                                            & " Vor3Guetestamm.IDBHD , Vor3GueteStamm.IDGueteKoll, Vor3GueteStamm.StammAnt_pz, " _
                                            & " Vor3GueteStamm.GueteID1,  Vor3GueteStamm.Laenge1_m, Vor3GueteStamm.GueteID2, Vor3GueteStamm.Laenge2_m, Vor3GueteStamm.GueteID3 " _
                                            & " FROM Vor3GueteStamm " _
                                            & " WHERE (((Vor3GueteStamm.IDHerkunft) = " & intherkunft & ") AND ((Vor3GueteStamm.IDBa)=" & intBA & ") AND ((Vor3GueteStamm.IDGQual)=" & intGstand & "))"

                        sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection2)
                        sqlCommand.Transaction = trans
                        sqlCommand.ExecuteNonQuery()

                    Loop
                End If
                ' die DB wieder schließen
                reader.Close()
                ' Commit runs only after every row has been processed. If any statement throws,
                ' the Catch block closes DBConnection2 with the transaction still pending, and
                ' closing rolls it back, so none of the deletes, updates or inserts persist.
                trans.Commit()
            End If
            If DBConnection1.State = ConnectionState.Open Then DBConnection1.Close()
            If DBConnection2.State = ConnectionState.Open Then DBConnection2.Close()
            ' loadBHDH runs after both connections are closed, and also after Cancel.
            loadBHDH()

            ' Selecting the first row gives the quality grid an active row whenever it has data;
            ' an empty grid is left without one.
            If ugrGute.Rows.Count > 0 Then
                ugrGute.ActiveRow = ugrGute.Rows(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            If DBConnection1.State = ConnectionState.Open Then DBConnection1.Close()
            If DBConnection2.State = ConnectionState.Open Then DBConnection2.Close()
        Finally
            Cursor.Current = Cursors.Default
            ' blnedit ends up True whether the copy ran, was cancelled or failed.
            blnedit = True
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Advances the progress bar by 10 and wraps to 0 once it has reached Maximum. Example with
    ''' Maximum 100: after ten calls the value is 100, and the next call resets it to 0 and then
    ''' sets 10. Application.DoEvents lets the form repaint during a long caller loop.
    ''' </summary>
    Private Sub showprogress()
        Cursor.Current = Cursors.WaitCursor

        'Progressbar erzeugen ' beim Start
        If ProgressBar1.Value = ProgressBar1.Maximum Then ProgressBar1.Value = 0
        ProgressBar1.Value = ProgressBar1.Value + 10

        Application.DoEvents()
    End Sub

    '--------------------------------------------------------------------------
    ' Eingabe dezimalwert im Eingabefeld Bestandesrundung
    Private Sub ucbRund_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbRund.Leave
        ' Non-numeric text, including an empty field, keeps the user in the combo: focus returns
        ' and the list drops open so a valid entry can be picked.
        If Not IsNumeric(ucbRund.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbRund.Focus()
            ucbRund.PerformAction(UltraWinGrid.UltraComboAction.Dropdown)
            Exit Sub
        End If '  Not IsNumeric Then
    End Sub
    ' Eingabe dezimalwert im Eingabefeld Messhöhe bei EstSTD-Durchmesser
    Private Sub ucbMessh_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbMessh.Leave
        ' Same check as ucbRund, applied to the measurement-height combo.
        If Not IsNumeric(ucbMessh.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbMessh.Focus()
            ucbMessh.PerformAction(UltraWinGrid.UltraComboAction.Dropdown)
            Exit Sub
        End If '  Not IsNumeric Then
    End Sub

#Region "Ultra-Combo Button Los-Priorität einblenden"
    ''' <summary>
    ''' The button caption is the toggle state: one exact caption shows the grid and any other
    ''' caption hides it. Changing either caption string here breaks the toggle.
    ''' </summary>
    Private Sub btnLosPrio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLosPrio.Click

        Try
            If btnLosPrio.Text = "Los-Priorität einblenden" Then

                Cursor.Current = Cursors.WaitCursor
                ' lblKollNr.Text is converted implicitly to Int16. Non-numeric text throws, and
                ' the Catch block shows the message.
                Dim intba1, intkoll1 As Int16
                intba1 = ucbBaLos.Value
                intkoll1 = lblKollNr.Text

                ' StartM4Prio receives the record, species and collective before the table is
                ' read. The SELECT that follows has no WHERE clause, so the grid shows every
                ' M4LosPrioritaet row ordered by Sortiernummer.
                StartM4Prio(ucbHiebID.Value, intba1, intkoll1)

                ' Fill appends to an existing DataTable, so the old rows are cleared first to
                ' avoid duplicates when the grid is shown repeatedly.
                If dsvork.Tables.Contains("LosPrio") Then dsvork.Tables("LosPrio").Clear()
                strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, Sortiment, HKSSorteID, Prioritaet, GuetevonID,  " _
                    & " GueteBisID, LaengeMin_m, LaengeMax_m, DmMin_cm, DmMax_cm, DzMax_cm, Sortiernummer " _
                    & " FROM M4LosPrioritaet " _
                    & " ORDER BY Sortiernummer "

                daPrio = New OleDbDataAdapter(strsql, UserDBConnection1)
                daPrio.Fill(dsvork, "LosPrio")
                UgrPrio.DataSource = dsvork.Tables("LosPrio")
                UgrPrio.Show()

                btnLosPrio.Text = "Los-Priorität ausblenden"
            Else
                btnLosPrio.Text = "Los-Priorität einblenden"
                UgrPrio.Hide()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Escape sets blnaction to False and any other key sets it to True, so blnaction reflects the
    ''' last key pressed in ucbVorPreis.
    ''' </summary>
    Private Sub ucbVorPreis_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ucbVorPreis.KeyPress
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            blnaction = False
            Exit Sub
        Else
            blnaction = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the ResModellBaum and then the M1HiebID rows for the selected IDHieb on
    ''' DBConnection1, with no transaction and no confirmation prompt. It then refills the three
    ''' lookup tables so the combos stop listing the deleted record. The Finally block resets the
    ''' form even when a delete fails.
    ''' </summary>
    Private Sub btnDeltbpgVorkInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeltbpgVorkInfo.Click
        Try

            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open() ' die DB Verbindung öffnen
            ' löschen der Bäume 
            strsql = strDelete & " FROM ResModellBaum " & _
                                    "WHERE ((IDHieb = ?))"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            sqlCommand.ExecuteNonQuery()

            strsql = strDelete & " FROM M1HiebID " & _
                                    "WHERE ((IDHieb = ?))"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            sqlCommand.ExecuteNonQuery()

            ' Each table is cleared before Fill for the same reason as in the lot-priority grid:
            ' Fill would otherwise append to the rows already there.
            dsvork.Tables("M1HiebSel").Clear()
            daHieb.Fill(dsvork, "M1HiebSel")
            ucbHieb.Refresh()

            dsvork.Tables("IDHiebSel").Clear()
            daHiebID.Fill(dsvork, "IDHiebSel")
            ucbHiebID.Refresh()

            dsvork.Tables("ModellPartner").Clear()
            daEHModellPartner.Fill(dsvork, "ModellPartner")
            ucbPartnerModell.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If DBConnection1.State = ConnectionState.Open Then DBConnection1.Close() 'Falls geöffnet, DB Verbindung schließen
            blnedit = False
            ' Disabling the tab control and enabling pnlAdr puts the form back into
            ' record-selection mode.
            tbctrlVork.Enabled = False
            pnlAdr.Enabled = True
            clearVork()
        End Try

    End Sub

#Region "Tab-Pages make variable tbpg1"

    ''' <summary>
    ''' Each Validated handler stores tbctrlVork.SelectedTab in tbpg1 when its page finishes
    ''' validating.
    ''' </summary>
    Private Sub tbpgvorInfo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgvorInfo.Validated
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

    Private Sub tbpgvorBHD_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgvorBHD.Validated
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

    Private Sub tbpgvorGut_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgvorGut.Validated
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

    Private Sub tbpgvorLos_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgvorLos.Validated
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

    Private Sub tbpgvorPreis_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgvorPreis.Validated
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it only runs if attached with AddHandler.
    ''' </summary>
    Private Sub tbpgvorflur_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        tbpg1 = tbctrlVork.SelectedTab
    End Sub

#End Region

#Region "Gruppen make variable blnedit"
    ''' <summary>
    ''' Entering any of these groups sets blnedit to True; grpugr also enables the BHD save button.
    ''' </summary>
    Private Sub grpBA_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpBA.Enter
        blnedit = True
    End Sub

    Private Sub grpugr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpugr.Enter
        blnedit = True
        btnSavetbpgBHD.Enabled = True
    End Sub


    Private Sub grpKennLos_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpKennLos.Enter
        blnedit = True
    End Sub

    Private Sub grpDefSort_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpDefSort.Enter
        blnedit = True
    End Sub

    Private Sub grpLosWahl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpLosWahl.Enter
        blnedit = True
    End Sub
#End Region

    'Formatnachbereitung (Días aus - Error Nachricht aus)
    Private Sub formVork_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The error box stays hidden until something shows it.
        rtbError.Hide()
    End Sub

#Region "Hieb kopieren btncopyHieb_Click"
    ''' <summary>
    ''' Prepares the form to enter a copy of the selected record. It swaps the selection combos for
    ''' free-entry fields, clears the address fields and proposes a new ID. The source ID is kept in
    ''' intcopyhieb and blncopyHieb is set.
    ''' </summary>
    Private Sub btncopyHieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncopyVork.Click
        ' A value of 0 counts as no selection, and the handler stops before changing any state.
        If ucbHiebID.Value = 0 Then
            MsgBox("Bitte zu kopierenden Hieb auswählen!")
            Exit Sub
        End If

        blncopyHieb = True
        btnSelVorK.Enabled = False
        btnclearVork.Enabled = False
        btnNewVork.Enabled = False
        btnworkVork.Text = "  anlegen"
        btncopyVork.Enabled = False
        ' The year field defaults to the year of Lib_global.dtakt.
        txtJahr.Text = Lib_global.dtakt.Year.ToString

        ' Unlike the new-record handler, a copy clears the address and forest-district fields
        ' rather than presetting ucbAdr.
        ucbAdr.Value = DBNull.Value
        ucbAdr.Text = Nothing
        ucbFB.Text = Nothing
        ucbHieb.Text = Nothing
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHieb.Enabled = False
        ucbHieb.Hide()
        uceHieb.Show()
        uceHieb.Enabled = True
        ' intcopyhieb is read from ucbHiebID before its text is cleared on the next line.
        intcopyhieb = ucbHiebID.Value
        ucbHiebID.Text = Nothing
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.Enabled = False
        ucbHiebID.Hide()
        txtIDHieb.Show()

        ' The proposed ID is GetLast's result plus one; if GetLast returns 41, txtIDHieb shows 42.
        intlast = GetLast("IDHieb", "M1HiebID")
        intlast = intlast + 1
        txtIDHieb.Text = intlast

        txtJahr.Focus()
    End Sub
#End Region
#Region "Ersterfassung Vorkalkulationsprojekt"
    ''' <summary>
    ''' Prepares the form for a brand-new record. It sets blnnewHieb and blnnewBHD, presets ucbAdr
    ''' to intpbIDFHerkunft, switches to the free-entry fields and proposes the next ID, just as the
    ''' copy handler does.
    ''' </summary>
    Private Sub btnNewVork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewVork.Click
        blnnewHieb = True
        blnnewBHD = True
        btnSelVorK.Enabled = False
        btnclearVork.Enabled = False
        btnNewVork.Enabled = False
        btnworkVork.Text = "  anlegen"
        btncopyVork.Enabled = False
        txtJahr.Text = Lib_global.dtakt.Year.ToString

        ucbAdr.Value = intpbIDFHerkunft
        ucbHieb.Text = Nothing
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHieb.Enabled = False
        ucbHieb.Hide()
        uceHieb.Show()
        uceHieb.Enabled = True
        ucbHiebID.Text = Nothing
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.Enabled = False
        ucbHiebID.Hide()
        txtIDHieb.Show()

        intlast = GetLast("IDHieb", "M1HiebID")
        intlast = intlast + 1
        txtIDHieb.Text = intlast

        txtJahr.Focus()

        ' The form caption decides the mode: with the caption "Vorkalkulation" cbModell is
        ' unchecked, and with any other caption it is checked.
        If Me.Text = "Vorkalkulation" Then
            cbModell.Checked = intFalse
        Else
            cbModell.Checked = intTrue
        End If

    End Sub

    ''' <summary>
    ''' Closing the ucbErh dropdown counts as an edit.
    ''' </summary>
    Private Sub ucbErh_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbErh.AfterCloseUp
        blnedit = True
    End Sub
#End Region

    ''' <summary>
    ''' Clears the address, district and record combos and removes their IDHerkunft and IDFBNummer
    ''' column filters, so the full lists are visible again. Focus ends on ucbHiebID; the delete
    ''' handler calls this from its Finally block.
    ''' </summary>
    Private Sub clearVork()
        btnSelVorK.Enabled = False
        ucbAdr.Value = DBNull.Value
        ucbAdr.Text = Nothing
        ucbFB.Value = DBNull.Value
        ucbFB.Text = Nothing
        ucbHieb.Text = Nothing
        ucbHieb.Value = Nothing
        ucbHiebID.Text = Nothing
        ucbHiebID.Value = Nothing
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.Focus()
    End Sub

End Class
