' Checks a felling's optimization settings lot by lot and holds the form's handlers for the price
' grid, numeric inputs and deleting a species collective. proofOpti reads each lot row from
' Def1BaZuordnung joined with M4Los. Depending on ucbDefOpt, it checks stem values in M5LosWert or
' prices in M5Holzpreise and M5KLPreise. Messages are gathered per lot in strba and appended to
' the shared writestr. FEHLER messages make the result False, while HINWEIS messages are only
' reported. The price grid handlers lock or unlock the class-price child band by the same
' flat-price flag that the price check reads.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics
Imports Infragistics.Excel


Partial Public Class formVork
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True unless a FEHLER is found or an exception occurs. In either case the report is
    ''' left in writestr. Three connections are needed because reader1 stays open on DBConnection1
    ''' for the whole loop, reader2 runs on DBConnection2 inside it, and reader3 runs on
    ''' DBConnection3 inside that.
    ''' </summary>
    Private Function proofOpti() As Boolean

        proofOpti = True
        Dim dblsum As Double, i As Integer
        Dim lnge, dmengemax, dmengemin As Double
        ' writestr is overwritten here, so each call starts a fresh report with only this header
        ' line.
        writestr = "Fehlerliste: Optimierung " & vbCrLf
        Try
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            If DBConnection2.State = ConnectionState.Closed Then DBConnection2.Open()
            ' The mode comes from ucbDefOpt. 0 skips the value and price checks, a value above 1
            ' selects the stem-value check, and any other nonzero value (1 or a negative) selects
            ' the price check.
            i = ucbDefOpt.Value


            '************ Lesen Definitionstabelle **************

            strsql = "SELECT IDHieb, M4Los.IDBa, IDKollektiv, IDLosNr, Sortiment, " & _
                            " HKSSorteID, Prioritaet, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " & _
                            " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " & _
                            " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " & _
                    " DmDzmRind, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " & _
                    " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, MengeMin, MengeMax, IDSortiment, " & strSprache & " AS Baumart, " & _
                    "NbLb, DfMin_cm, DfMax_cm " & _
                    " FROM " & _
                    " Def1BaZuordnung INNER JOIN M4Los ON " & _
                    "Def1BaZuordnung.IDBa = M4Los.IDBa " & _
                    " WHERE (IDHieb = ?)" & " AND IDLosnr >= 0 " & _
                    " ORDER BY M4Los.IDBa, IDKollektiv, IDLosNr "

            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls must
            ' follow the placeholder order in the SQL.
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            ' reader1 is read by ordinal: 14/15 are the min/max length, 20 the length rounding,
            ' 25/26 the mid diameter, 27/28 the top diameter and 38 the species name. Adding a
            ' column before these shifts every ordinal.
            Dim reader1 As OleDbDataReader = sqlCommand.ExecuteReader()
            If reader1.HasRows Then
                While reader1.Read
                    ' strba collects the messages of the current lot only and is reset for each
                    ' reader1 row.
                    strba = ""
                    'Test Optimierung
                    If i <> 0 Then
                        If i > 1 Then
                            '*************** Stammoptimierung *********************************

                            ' OptiDuArtID (ordinal 9) is the diameter kind of the value row's price row
                            ' (DefM5DurchmesserArt): 2 makes Dmin_mm a top diameter, otherwise a mid diameter.
                            strsql = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, Laenge_cm, IDGuete, Dmin_mm, Dmax_mm, WertOptimierung, " & _
                            "(SELECT OptiDuArtID FROM M5Holzpreise WHERE M5Holzpreise.IDHieb = M5LosWert.IDHieb AND M5Holzpreise.IDBa = M5LosWert.IDBa " & _
                            "AND M5Holzpreise.IDKollektiv = M5LosWert.IDKollektiv AND M5Holzpreise.IDLosNr = M5LosWert.IDLosNr AND M5Holzpreise.IDGuete = M5LosWert.IDGuete) FROM M5LosWert " & _
                            "WHERE (IDHieb = ?)" & " AND (IDBA = ?)" & " AND (IDKollektiv  = ?)" & " AND (IDLosNr = ?)"

                            ' These per-lot commands need DBConnection2 because reader1 is still
                            ' open on DBConnection1.
                            sqlCommand = New OleDbCommand(strsql, DBConnection2)
                            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                            sqlCommand.Parameters.AddWithValue("@IDBA", reader1.GetValue(1))
                            sqlCommand.Parameters.AddWithValue("@IDKollektiv", reader1.GetValue(2))
                            sqlCommand.Parameters.AddWithValue("@IDLosNr", reader1.GetValue(3))
                            Dim reader2 As OleDbDataReader = sqlCommand.ExecuteReader()
                            If reader2.HasRows Then
                                While reader2.Read
                                    'Länge Rest testen!
                                    If reader2.GetValue(4) < Int(reader1.GetValue(14) * 100 + 0.5) Or (reader1.GetValue(15) > 0 And reader2.GetValue(4) > Int((reader1.GetValue(15)) * 100 + 0.5)) Then
                                        strba = strba & "FEHLER: Länge ... m " & vbCrLf : proofOpti = False
                                    End If
                                    'Test Wert
                                    If reader2.GetValue(6) = 0 Or reader2.GetValue(6) = 0 Then
                                        strba = strba & "FEHLER: Zopfdurchmesser angeben " & vbCrLf : proofOpti = False
                                    End If
                                    'Testen %-Durchm.
                                    If Not reader2.IsDBNull(9) AndAlso reader2.GetValue(9) = 2 Then
                                        ' Zopfdurchmesser von - bis
                                        If reader2.GetValue(6) < Int(reader1.GetValue(27) * 10 + 0.5) Or (reader1.GetValue(28) > 0 And reader2.GetValue(6) > Int((reader1.GetValue(28)) * 10 + 0.5)) Then
                                            strba = strba & "HINWEIS: Zopfdurchmesser von " & reader1.GetValue(27) & " bis " & reader1.GetValue(28) & " cm " & vbCrLf
                                        End If
                                    Else
                                        ' Mittendurchmesser von - bis
                                        If reader2.GetValue(6) < Int(reader1.GetValue(25) * 10 + 0.5) Or (reader1.GetValue(26) > 0 And reader2.GetValue(6) > Int((reader1.GetValue(26)) * 10 + 0.5)) Then
                                            strba = strba & "HINWEIS: Mittendurchmesser von " & reader1.GetValue(25) & " bis " & reader1.GetValue(26) & " cm " & vbCrLf
                                        End If
                                    End If
                                    'Testen Wert in €
                                    If reader2.GetValue(8) = 0 Then
                                        strba = strba & "FEHLER: Wert = 0 " & vbCrLf : proofOpti = False
                                    End If

                                End While
                            Else
                                ' A lot with no rows in M5LosWert fails the stem-value check.
                                strba = strba & "FEHLER: Keine Werte eingegeben !" & vbCrLf : proofOpti = False
                            End If
                            ' reader2 must be closed before the next lot, because the next command
                            ' reuses DBConnection2.
                            reader2.Close()
                        Else

                            '*************** Preisoptimierung *********************************
                            strsql = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, MWSt_pz FROM M5Holzpreise " & _
                                     " WHERE ((IDHieb = ?)" & " AND (IDBA = ?)" & " AND (IDKollektiv  = ?)" & " AND (IDLosNr = ?))"
                            sqlCommand = New OleDbCommand(strsql, DBConnection2)
                            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                            sqlCommand.Parameters.AddWithValue("@IDBA", reader1.GetValue(1))
                            sqlCommand.Parameters.AddWithValue("@IDKollektiv", reader1.GetValue(2))
                            sqlCommand.Parameters.AddWithValue("@IDLosNr", reader1.GetValue(3))
                            Dim reader2 As OleDbDataReader = sqlCommand.ExecuteReader()
                            If reader2.HasRows Then
                                While reader2.Read
                                    ' dblsum is reset for each price row (grade), so the class
                                    ' prices of one grade are never added to another.
                                    dblsum = 0
                                    ' With FlagDPreis set, the flat price Dpreis alone counts.
                                    ' Otherwise the class prices for this grade are summed. dblsum
                                    ' is a Double, so a price of 0.4 is kept as 0.4 and not
                                    ' reported as missing.
                                    If reader2.GetValue(8) = True Then
                                        dblsum = reader2.GetValue(9)
                                    Else
                                        ' DBConnection3 is opened and closed around each
                                        ' class-price query, so it is closed again before the next
                                        ' price row opens it.
                                        DBConnection3.Open()
                                        strsql = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, IDGuete, HKSKLID, Preis FROM M5KLPreise " & _
                                             " WHERE (IDHieb = ?)" & " AND (IDBA = ?)" & " AND (IDKollektiv  = ?)" & " AND (IDLosNr = ?)" & "AND (IDGuete = ?)"
                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                                        sqlCommand.Parameters.AddWithValue("@IDBA", reader1.GetValue(1))
                                        sqlCommand.Parameters.AddWithValue("@IDKollektiv", reader1.GetValue(2))
                                        sqlCommand.Parameters.AddWithValue("@IDLosNr", reader1.GetValue(3))
                                        sqlCommand.Parameters.AddWithValue("@IDGuete", reader2.GetValue(4))
                                        Dim reader3 As OleDbDataReader = sqlCommand.ExecuteReader()
                                        If reader3.HasRows Then
                                            While reader3.Read
                                                dblsum += reader3.GetValue(6)
                                            End While
                                        End If
                                        reader3.Close()
                                        DBConnection3.Close()
                                    End If
                                    'Klasse nicht definiert
                                    If dblsum = 0 Then
                                        strba = strba & "FEHLER: Werte zu HKS-Preisen fehlen " & vbCrLf : proofOpti = False
                                    End If
                                End While
                            Else
                                ' A lot with no rows in M5Holzpreise fails the price check.
                                strba = strba & "FEHLER: Keine HKS-Preise eingegeben !" & vbCrLf : proofOpti = False
                            End If
                            reader2.Close()
                        End If
                    End If
                    'Lang, Lokal nicht erlaubt
                    If reader1.GetValue(15) = 0 Or (reader1.GetValue(15) > 10 And reader1.GetValue(15) <> reader1.GetValue(14)) Then
                        strba = strba & "FEHLER: Optimierung bei Langholz nicht möglich !" & vbCrLf
                        proofOpti = False
                    End If

                    dmengemax = 0
                    dmengemin = 0
                    lnge = reader1.GetValue(20)
                    ' A length rounding of 0 is replaced by 0.01 m to avoid dividing by zero. This
                    ' also triggers the hint below: a range of 4 to 6 m then gives 200 possible
                    ' lengths.
                    If lnge = 0 Then lnge = 0.01
                    ' Example: LaengeMax_m 16, LaengeMin_m 4 and a rounding of 0.2 m give Int((16 -
                    ' 4) / 0.2 + 0.5) = 60, so the hint below is shown.
                    dmengemin = Int((reader1.GetValue(15) - reader1.GetValue(14)) / lnge + 0.5)

                    If lnge * 100 < 25 And dmengemin > 10 Then strba = strba & "HINWEIS: Optimierung - Längenrundung < 25 cm " & dmengemin & " mögliche Längen" & vbCrLf

                    ' Only lots with at least one message are written to the report, each headed
                    ' by species, collective and lot number.
                    If strba <> "" Then
                        writestr = writestr & vbCrLf & _
                                  "Baumart : " & reader1.GetValue(38) & vbCrLf & _
                                  "Kollektiv : " & reader1.GetValue(2) & vbCrLf & _
                                  "LosNr : " & reader1.GetValue(3) & vbCrLf & strba
                    End If
                End While
            End If
            reader1.Close()

            ' Exit Function keeps the result already set in proofOpti, and the Finally block still
            ' closes the connections.
            Exit Function
        Catch ex As Exception
            ' On an exception the error is shown and False is returned, so writestr may hold only
            ' a partial report.
            MsgBox(ex.Message)
            Return False
        Finally
            ' Each connection is closed only if it is open, because any of them may still be
            ' closed when an exception occurs.
            If DBConnection1.State = ConnectionState.Open Then DBConnection1.Close()
            If DBConnection2.State = ConnectionState.Open Then DBConnection2.Close()
            If DBConnection3.State = ConnectionState.Open Then DBConnection3.Close()
        End Try

    End Function
    Private Sub ugrPreise_BeforeRowExpanded(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugrPreise.BeforeRowExpanded
        ' Unless print preview is active, all other rows are collapsed so at most one row is
        ' expanded. The expanding row is made active, which runs AfterRowActivate below for it.
        If lib_ultragrid.blnprintpreview = False Then
            ugrPreise.Rows.CollapseAll(True)
            ugrPreise.ActiveRow = e.Row
        End If
    End Sub
    Private Sub ugrPreise_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrPreise.AfterRowActivate
        ' Only top-level price rows switch the child band; activating a child row leaves the band
        ' settings as they are.
        If ugrPreise.ActiveRow.HasParent() = False Then
            ugrPreise.Rows.CollapseAll(True)
            ' Without the flat-price flag, the class-price band is shown and editable. With the
            ' flag, it is hidden and locked, matching proofOpti, which then counts only Dpreis.
            If ugrPreise.ActiveRow.Cells.Item("FlagDPreis").Value = False Then
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
                ugrPreise.DisplayLayout.Bands(1).Hidden = False

            Else
                ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                ugrPreise.DisplayLayout.Bands(1).Hidden = True
            End If
        End If
    End Sub

    Private Sub ucbKoll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbKoll.ValueChanged
    End Sub

    ''' <summary>
    ''' Each of these Leave handlers rounds its control's value to two decimals when focus leaves.
    ''' </summary>
    Private Sub nudSchaftl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSchaftl.Leave
        nudSchaftl.Value = Math.Round(nudSchaftl.Value, 2)
    End Sub

    Private Sub nudAushieb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudAushieb.Leave
        nudAushieb.Value = Math.Round(nudAushieb.Value, 2)
    End Sub

    Private Sub nudMHoehe_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudMHoehe.Leave
        nudMHoehe.Value = Math.Round(nudMHoehe.Value, 2)
    End Sub

    Private Sub nudHbsfl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Leave, nudHbsfl.Leave
        nudHbsfl.Value = Math.Round(nudHbsfl.Value, 2)
    End Sub

    Private Sub btnDelBaKolltbpgBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelBaKolltbpgBHD.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' A species must be selected; otherwise focus returns to the species box and nothing
            ' is deleted.
            If IsNothing(ucbBA.Value) Then
                MsgBox("Bitte wählen sie eine Baumart aus!")
                ucbBA.Focus()
            Else
                If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
                strsql = strDelete & " FROM M2BaKollInfo " & _
                    "WHERE (IDHieb = ?)" & _
                    " AND (IDBa = ?)" & _
                    " AND (IDKollektiv = ?)"

                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                sqlCommand.Parameters.AddWithValue("@IDBa", ucbBA.Value)
                ' The collective number comes from the label text. Text that is not an integer
                ' makes CInt throw, which is handled by the Catch below.
                sqlCommand.Parameters.AddWithValue("@IDKollektiv", CInt(lblKollv.Text))
                sqlCommand.ExecuteNonQuery()
                ' After the collective is deleted, the remaining collectives of this species are
                ' checked. The species row in M2BaInfo is removed only when none are left.
                strsql = "SELECT * FROM M2BaKollInfo WHERE (IDHieb = ?)" & _
                    " AND (IDBa = ?)"
                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                sqlCommand.Parameters.AddWithValue("@IDBa", ucbBA.Value)
                reader = sqlCommand.ExecuteReader
                If reader.HasRows = False Then
                    ' The reader is closed in both branches because DBConnection1 is used again
                    ' for the delete, and later calls may reuse the shared reader field.
                    reader.Close()
                    strsql = strDelete & " FROM M2BaInfo " & _
                        "WHERE (IDHieb = ?)" & _
                        " AND (IDBa = ?)"

                    sqlCommand = New OleDbCommand(strsql, DBConnection1)
                    sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                    sqlCommand.Parameters.AddWithValue("@IDBa", ucbBA.Value)
                    sqlCommand.ExecuteNonQuery()
                Else
                    reader.Close()
                End If
                ' After deleting, the grids are reloaded. The first remaining row is selected and
                ' its details are filled, or the detail fields are cleared when no rows are left.
                loadBHDH()
                ugrBHDVert.Refresh()
                ugrBHDuH.Refresh()
                ugrHoehe.Refresh()
                ugrGute.Refresh()
                If ugrBHDuH.Rows.Count > 0 Then
                    ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)
                    FillBaKollInfo()
                Else
                    clearBABHD()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            ' On an error, pending changes in the three dataset tables are discarded so the grids
            ' do not show edits that were never saved.
            dsvork.Tables("M2BHD").RejectChanges()
            dsvork.Tables("M2Hoehe").RejectChanges()
            dsvork.Tables("M2BaKoll").RejectChanges()
        Finally
            If DBConnection1.State = ConnectionState.Open Then DBConnection1.Close()
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Each of these Leave handlers rejects text that IsNumeric does not accept, including an empty
    ''' field, and moves focus back. The text itself is left unchanged.
    ''' </summary>
    Private Sub ucbeBHDvon_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDvon.Leave
        If Not IsNumeric(ucbeBHDvon.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDvon.Focus()
        End If
    End Sub

    Private Sub ucbeBHDbis_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDbis.Leave
        If Not IsNumeric(ucbeBHDbis.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDbis.Focus()
        End If
    End Sub

    Private Sub ucbeStufenbr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeStufenbr.Leave
        If Not IsNumeric(ucbeStufenbr.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeStufenbr.Focus()
        End If
    End Sub

    Private Sub ucbeBHDb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDb.Leave
        If Not IsNumeric(ucbeBHDb.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDb.Focus()
        End If
    End Sub

    Private Sub ucbeBHDmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDmax.Leave
        If Not IsNumeric(ucbeBHDmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDmax.Focus()
        End If
    End Sub

    Private Sub ucbeBHDmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDmin.Leave
        If Not IsNumeric(ucbeBHDmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDmin.Focus()
        End If
    End Sub

    Private Sub ucbeBHDv_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeBHDv.Leave
        If Not IsNumeric(ucbeBHDv.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeBHDv.Focus()
        End If
    End Sub

    Private Sub ucbeFussmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeFussmax.Leave
        If Not IsNumeric(ucbeFussmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeFussmax.Focus()
        End If
    End Sub

End Class
