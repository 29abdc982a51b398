' Copies a chosen lot's results, read through UserDBConnection1, into the per-Hieb price and
' class-price tables on DBConnection1, and keeps the price grid ugrPreise in step with those
' tables. Picking a lot in ucbLosAusw runs copyresM4norm, which merges M5ResLos and M5ResLosKlasse
' rows into ErgM5Holzpreise and ErgM5KLPreise; the grid is then reloaded and findpreise activates
' the copied row. Grid edits and deletions go back either by direct SQL for top-level rows or
' through the daM5KLPreise and daM5ZuAbschlag adapters for child rows. BeforeRowsDeleted records
' in blnugrpreiseparent and ugrpreiseparent which level is being deleted, and AfterRowsDeleted and
' AfterSelectChange read those fields, so the events depend on running in that order. All commands
' and readers go through the shared clsDbEPA.sqlCommand and clsDbEPA.reader objects.
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

 

#Region "Resourcen"

#End Region


#Region "Funktionen allgem."
    ''' <summary>
    ''' Merges the selected lot's results into ErgM5Holzpreise and ErgM5KLPreise and saves both
    ''' tables. It returns False after showing the error when any step throws, and True otherwise.
    ''' Rows already present for the same key keep their price settings and only get new volumes and
    ''' quality.
    ''' </summary>
    Private Function copyresM4norm() As Boolean
        Try
            copyresM4norm = True
            Dim blnneurow As Boolean = False ' = neue row in LosQ-Stamm erzeugen

            ' Both connections are needed: the adapters read and save through DBConnection1, while
            ' the source rows come through UserDBConnection1, which Finally closes again;
            ' DBConnection1 is left open.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.UserDBConnection1.Open()
            End If

            'dsvork löschen
            If dsvork.Tables.Contains("ZuAbschlag") Then
                dsvork.Tables("ZuAbschlag").Clear()
            End If
            If dsvork.Tables.Contains("ErgM5Holzpreise") Then
                dsvork.Tables("ErgM5Holzpreise").Clear()
            End If
            If dsvork.Tables.Contains("ErgM5KLpreise") Then
                dsvork.Tables("ErgM5KLpreise").Clear()
            End If

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, EinheitErloesID, " & _
            " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis, OptiDuArtID, Sortiment " & _
            " FROM M5Holzpreise  " & _
            " WHERE (IDHieb = ?)"
            Dim dahbz As OleDbDataAdapter = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dahbz.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            ' AddWithKey loads the table's primary key, which Rows.Find below needs; the key
            ' arrays there must list the key columns in the table's key order.
            dahbz.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' The command builder gives dahbz the insert and update commands used by Update after
            ' the merge.
            Dim dahbzbuild As OleDbCommandBuilder = New OleDbCommandBuilder(dahbz)
            dahbz.Fill(dsvork, "ErgM5Holzpreise")

            Lib_global.strsql = " SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSSorteID, Sortimentname, " & _
            " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR" & _
            ", Anzahl " & _
            " FROM M5ResLos" & _
            " WHERE (IDHieb = ?" & _
            " AND IDBa = ?" & _
            " AND IDKollektiv = ?" & _
            " AND IDLosNr = ?" & _
            " AND GueteID = ?)"


            ' Reads only the rows of the lot chosen in ucbLosAusw; GueteID of the source ends up
            ' in IDGuete of the price table.
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.UserDBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbLosAusw.ActiveRow.Cells("IDHieb").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbLosAusw.ActiveRow.Cells("IDBa").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", ucbLosAusw.ActiveRow.Cells("IDKollektiv").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDLosNr", ucbLosAusw.ActiveRow.Cells("IDLosNr").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@GueteID", ucbLosAusw.ActiveRow.Cells("GueteID").Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            Dim intlos As Integer = 0
			' Unit default applied to new rows unless findehmenge changes intehmenge.
			intehmenge = 1 ' FM--m3
            Dim dr As System.Data.DataRow
            If clsDbEPA.reader.HasRows = True Then
                While clsDbEPA.reader.Read
                    blnneurow = False
                    ' intlos starts at 0, so findehmenge runs for the first row and again only
                    ' when IDLosNr changes; e.g. IDLosNr 7,7,7 calls it once, while IDLosNr 0
                    ' never calls it and the unit stays 1.
                    If intlos <> clsDbEPA.reader.GetValue(3) Then
                        ' Einheiten festlegen
                        findehmenge(clsDbEPA.reader.GetValue(0), clsDbEPA.reader.GetValue(1), clsDbEPA.reader.GetValue(2), clsDbEPA.reader.GetValue(3))
                    End If
                    ' neuen Satz erzeugen
                    Dim Suchzeile() As Object = {clsDbEPA.reader.GetValue(0), clsDbEPA.reader.GetValue(1), clsDbEPA.reader.GetValue(2), clsDbEPA.reader.GetValue(3), clsDbEPA.reader.GetValue(4)}
                    ' Matching is by IDHieb, IDBa, IDKollektiv, IDLosNr and GueteID; a later
                    ' source row with the same five values finds the row made for an earlier one,
                    ' so its volumes replace the earlier ones.
                    dr = dsvork.Tables("ErgM5HolzPreise").Rows.Find(Suchzeile)
                    If dr Is Nothing Then
                        ' Only new rows get the default pricing fields; an existing row keeps its
                        ' unit, direct price, discount and VAT.
                        dr = dsvork.Tables("ErgM5HolzPreise").NewRow
                        blnneurow = True
                        ' Template zuweisen
                        dr.Item("IDHieb") = clsDbEPA.reader.GetValue(0)
                        dr.Item("IDBa") = clsDbEPA.reader.GetValue(1)
                        dr.Item("IDKollektiv") = clsDbEPA.reader.GetValue(2)
                        dr.Item("IDLosNr") = clsDbEPA.reader.GetValue(3)
                        dr.Item("EinheitMengeID") = intehmenge
                        dr.Item("EinheitErloesID") = 1
                        dr.Item("FlagDPreis") = False
                        dr.Item("DPreis") = 0
                        dr.Item("Skonto_pz") = 0
                        dr.Item("MwSt_pz") = 0
                        ' Column 6 of the reader is Sortimentname.
                        dr.Item("Sortiment") = clsDbEPA.reader.GetValue(6)
                        dr.Item("OptiDuArtID") = 0
                    End If
                    'Daten zuweisen
                    dr.Item("Vol_EfmoR") = clsDbEPA.reader.GetValue(7)
                    dr.Item("Vol_EfmmR") = clsDbEPA.reader.GetValue(8)
                    ' A missing quality is stored as 0 so the key column gets a value.
                    If clsDbEPA.reader.GetValue(4) Is DBNull.Value Then
                        dr.Item("IDGuete") = 0
                    Else
                        dr.Item("IDGuete") = clsDbEPA.reader.GetValue(4)
                    End If
                    ' hinzufügen
                    If blnneurow Then
                        ' Rows.Add is needed only for NewRow rows; found rows are already in the
                        ' table and change in place.
                        dsvork.Tables("ERgM5Holzpreise").Rows.Add(dr)
                    End If
                    intlos = clsDbEPA.reader.GetValue(3) 'neue Losnr
                End While
            End If
            clsDbEPA.reader.Close()

            ' Update writes the added and changed rows through the builder's commands before the
            ' class prices are handled; AcceptChanges leaves the table with no pending changes.
            dahbz.Update(dsvork, "ErgM5Holzpreise")
            dsvork.Tables("ErgM5Holzpreise").AcceptChanges()

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis" & _
            "   FROM M5KLPreise " & _
            "  WHERE (IDHieb = ?)"
            ' Same pattern for class prices, keyed by six columns with the class id HKSKlID as the
            ' sixth.
            Dim daklb As OleDbDataAdapter = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daklb.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daklb.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim daklbbuild As OleDbCommandBuilder = New OleDbCommandBuilder(daklb)
            daklb.Fill(dsvork, "ErgM5KLPreise")


            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSKlasseID, Vol_EfmoR, Vol_EfmmR" & _
            "   FROM M5ResLosKlasse" & _
            " WHERE (IDHieb = ?" & _
            " AND IDBa = ?" & _
            " AND IDKollektiv = ?" & _
            " AND IDLosNr = ?" & _
            " AND GueteID = ?)"

            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.UserDBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbLosAusw.ActiveRow.Cells("IDHieb").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ucbLosAusw.ActiveRow.Cells("IDBa").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", ucbLosAusw.ActiveRow.Cells("IDKollektiv").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDLosNr", ucbLosAusw.ActiveRow.Cells("IDLosNr").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@GueteID", ucbLosAusw.ActiveRow.Cells("GueteID").Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            intlos = 0
            Dim drklb As System.Data.DataRow
            If clsDbEPA.reader.HasRows = True Then
                While clsDbEPA.reader.Read
                    blnneurow = False
                    ' neuen Satz erzeugen
                    Dim Suchklb() As Object = {clsDbEPA.reader.GetValue(0), clsDbEPA.reader.GetValue(1), clsDbEPA.reader.GetValue(2), clsDbEPA.reader.GetValue(3), clsDbEPA.reader.GetValue(4), clsDbEPA.reader.GetValue(5)}
                    drklb = dsvork.Tables("ErgM5KLPreise").Rows.Find(Suchklb)
                    If drklb Is Nothing Then
                        blnneurow = True
                        drklb = dsvork.Tables("ErgM5KLPreise").NewRow
                        ' Template zuweisen
                        drklb.Item("IDHieb") = clsDbEPA.reader.GetValue(0)
                        drklb.Item("IDBa") = clsDbEPA.reader.GetValue(1)
                        drklb.Item("IDKollektiv") = clsDbEPA.reader.GetValue(2)
                        drklb.Item("IDLosNr") = clsDbEPA.reader.GetValue(3)
                        drklb.Item("IDGuete") = clsDbEPA.reader.GetValue(4)
                        drklb.Item("HKSKlID") = clsDbEPA.reader.GetValue(5)
                        ' New class rows start with price 0; existing ones keep their price and
                        ' only get new volumes.
                        drklb.Item("Preis") = 0
                    End If
                    'Daten zuweisen
                    drklb.Item("Vol_EfmoR") = clsDbEPA.reader.GetValue(6)
                    drklb.Item("Vol_EfmmR") = clsDbEPA.reader.GetValue(7)
                    ' hinzufügen
                    If blnneurow Then
                        dsvork.Tables("ErgM5KLPreise").Rows.Add(drklb)
                    End If
                End While
            End If

            clsDbEPA.reader.Close()
            daklb.Update(dsvork, "ErgM5KLPreise")
            dsvork.Tables("ErgM5KLPreise").AcceptChanges()


        Catch ex As Exception
            ' Die aufgetretene Ausnahme anzeigen.
            copyresM4norm = False
            ' Any failure, including one in the second Update, ends here; rows already saved by
            ' the first Update stay in the database.
            MsgBox(ex.Message)
        Finally
            ' Only the user connection is closed; DBConnection1 stays open for the grid adapters.
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Open Then
                clsDbEPA.UserDBConnection1.Close()
            End If

        End Try
    End Function ' copyresM4norm

    ''' <summary>
    ''' Sets both volume columns to 0 in M5Holzpreise and M5KLPreise for every row of the Hieb
    ''' selected in ucbHiebID, leaving prices untouched; errors are only shown.
    ''' </summary>
    Private Sub updnormPreisenull()
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            Lib_global.strsql = " UPDATE M5Holzpreise SET Vol_EfmoR = 0, Vol_EfmmR = 0 " & _
                " WHERE (IDHieb = ?)"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.ActiveRow.Cells("IDHieb").Value)
            clsDbEPA.sqlCommand.ExecuteNonQuery()
            Lib_global.strsql = " UPDATE M5KLPreise SET Vol_EfmoR = 0, Vol_EfmmR = 0 " & _
            " WHERE (IDHieb = ?)"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.ActiveRow.Cells("IDHieb").Value)
            clsDbEPA.sqlCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' Die aufgetretene Ausnahme anzeigen.
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub

#End Region

#Region "Ereignisse"

    ''' <summary>
    ''' Runs when the lot dropdown closes: copies the chosen lot, reloads the prices and puts the
    ''' grid on the copied row.
    ''' </summary>
    Private Sub ucbLosAusw_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLosAusw.AfterCloseUp
        Try
            If ucbLosAusw.ActiveRow Is Nothing Then
                MsgBox("Bitte wählen Sie das zu kopierende Los aus!")
                Exit Sub
            End If
            If copyresM4norm() = False Then
                MsgBox("Kopieren des Loses fehlgeschlagen !")
            Else
                ' loadpreise must run before findpreise, which scans the grid rows present at that
                ' moment.
                loadpreise()
                ' Focus setzen auf neue row
                findpreise(ucbLosAusw.ActiveRow.Cells("IDHieb").Value, _
                         ucbLosAusw.ActiveRow.Cells("IDBa").Value, _
                         ucbLosAusw.ActiveRow.Cells("IDKollektiv").Value, _
                         ucbLosAusw.ActiveRow.Cells("IDLosNr").Value, _
                         ucbLosAusw.ActiveRow.Cells("GueteID").Value)
            End If
            ' The combo is cleared after every attempt, successful or not.
            ucbLosAusw.Value = DBNull.Value


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Scans only the grid's top-level rows and activates the first whose five key cells equal the
    ''' arguments, expanding its child rows; returns False if none matches. Since And does not
    ''' short-circuit, all five cells are read for each row.
    ''' </summary>
    Private Function findpreise(ByVal inthieb As Integer, ByVal intba As Integer, ByVal intkoll As Integer, ByVal intlos As Integer, ByVal intguete As Integer) As Boolean
        Try
            findpreise = False
            Dim i As Integer
            For i = 0 To ugrPreise.Rows.Count - 1
                If ugrPreise.Rows(i).Cells("IDHieb").Value = inthieb And _
                  ugrPreise.Rows(i).Cells("IDBa").Value = intba And _
                  ugrPreise.Rows(i).Cells("IDKollektiv").Value = intkoll And _
                  ugrPreise.Rows(i).Cells("IDLosNr").Value = intlos And _
                  ugrPreise.Rows(i).Cells("IDGuete").Value = intguete Then
                    ugrPreise.Rows(i).Activated = True
                    ugrPreise.ActiveRow.ExpandAll()
                    findpreise = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    
    ''' <summary>
    ''' A newly inserted row takes its five key values from the parent of the active row, tying the
    ''' child row to that parent's price line.
    ''' </summary>
    Private Sub ugrPreise_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrPreise.AfterRowInsert
        ' Defaults zuweisen
        e.Row.Cells("IDHieb").Value = ugrPreise.ActiveRow.ParentRow.Cells("IDHieb").Value
        e.Row.Cells("IDBa").Value = ugrPreise.ActiveRow.ParentRow.Cells("IDBa").Value
        e.Row.Cells("IDKollektiv").Value = ugrPreise.ActiveRow.ParentRow.Cells("IDKollektiv").Value
        e.Row.Cells("IDLosNr").Value = ugrPreise.ActiveRow.ParentRow.Cells("IDLosNr").Value
        e.Row.Cells("IDGuete").Value = ugrPreise.ActiveRow.ParentRow.Cells("IDGuete").Value
    End Sub

    ''' <summary>
    ''' Relies on blnugrpreiseparent set by BeforeRowsDeleted: top-level deletions were already run
    ''' as SQL there, so the grid is only reloaded; child deletions are saved through the two
    ''' adapters.
    ''' </summary>
    Private Sub ugrPreise_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrPreise.AfterRowsDeleted
        Try
            If blnugrpreiseparent Then
                ' Gelöschten Parentrow wiederherstellen und gesamtes Los löschen
                loadpreise()
            Else
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If


                daM5KLPreise.Update(dsvork.Tables("M5KLPreise"))
                daM5ZuAbschlag.Update(dsvork.Tables("M5ZuAbschlag"))

            End If
            ' set Kz. auf "gesichert"
            Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 4)

        Catch ex As Exception
            MsgBox(ex.Message)
            ' RejectChanges brings the deleted rows back into the tables when saving fails.
            dsvork.Tables("M5KLPreise").RejectChanges()
            dsvork.Tables("M5ZuAbschlag").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Top-level row edits are saved by updnormPreise2 using the stored key, child edits through
    ''' the adapters; after either, the Hieb's mark is set.
    ''' </summary>
    Private Sub ugrPreise_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrPreise.AfterRowUpdate
        Try
            If ugrPreise.ActiveRow.HasParent = False Then
                ' IDGuete wurde eingetragen / geändert
                ' The row found by its edited key passes its original key, which the stored row
                ' still has; once saved, the edited key becomes the original one.
                Dim rowPreis As DataRow = dsvork.Tables("M5Holzpreise").Rows.Find(New Object() { _
                            ugrPreise.ActiveRow.Cells("IDHieb").Value, _
                            ugrPreise.ActiveRow.Cells("IDBa").Value, _
                            ugrPreise.ActiveRow.Cells("IDKollektiv").Value, _
                            ugrPreise.ActiveRow.Cells("IDLosNr").Value, _
                            ugrPreise.ActiveRow.Cells("IDGuete").Value})
                ' Example: changing IDGuete from 0 to 2 makes Find use 2, while the row's original
                ' IDGuete is still 0, so updnormPreise2 gets 0; after AcceptChanges the original
                ' becomes 2 for the next edit.
                If updnormPreise2(rowPreis("IDHieb", DataRowVersion.Original), rowPreis("IDBa", DataRowVersion.Original), _
                            rowPreis("IDKollektiv", DataRowVersion.Original), rowPreis("IDLosNr", DataRowVersion.Original), _
                            rowPreis("IDGuete", DataRowVersion.Original)) Then rowPreis.AcceptChanges()
            Else
                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                daM5KLPreise.Update(dsvork.Tables("M5KLPreise"))

                daM5ZuAbschlag.Update(dsvork.Tables("M5ZuAbschlag"))
            End If
            ' set Kz. auf "gesichert"
            Lib_BELDETEC.setEinKZ(ucbHiebID.Value, 4)
        Catch ex As Exception
            MsgBox(ex.Message)
            ' If Find returns Nothing or a save throws, pending edits in all three tables are
            ' undone.
            dsvork.Tables("M5Holzpreise").RejectChanges()
            dsvork.Tables("M5KLPreise").RejectChanges()
            dsvork.Tables("M5ZuAbschlag").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a row active after selection changes: on an empty grid the focus returns to the lot
    ''' combo, otherwise a missing active row is replaced by the parent remembered in
    ''' BeforeRowsDeleted.
    ''' </summary>
    Private Sub ugrPreise_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugrPreise.AfterSelectChange
        If ugrPreise.Rows.Count = 0 Then
            ucbLosAusw.Focus()
        Else
            If ugrPreise.ActiveRow Is Nothing Then
                ugrPreise.ActiveRow = ugrpreiseparent
            End If
            btnVorgtbpgvorPreis.Text = "&Preisreihe in Vorgabe-Datei ablegen"
            btnVorgtbpgvorPreis.Enabled = True
        End If
    End Sub

    Private Sub ugrPreise_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles ugrPreise.BeforeRowsDeleted
        ' The grid's own prompt is replaced by this yes/no question; any answer but Yes cancels
        ' the deletion.
        If e.DisplayPromptMsg Then
            e.DisplayPromptMsg = False
            If MsgBox("Sollen die markierten Zeilen gelöscht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' The level is decided by the active row, not by each row in e.Rows; only when it is a
        ' top-level row are the selected top-level rows deleted from M5Holzpreise right away.
        If ugrPreise.ActiveRow.HasParent = False Then
            ' Ausprägungsreihe wird gelöscht => löscht Preisreihe endgültig
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            ' The statement starts with clsDbEPA.strDelete and is reused for each deleted row with
            ' new parameters.
            Lib_global.strsql = clsDbEPA.strDelete & _
                    " FROM M5Holzpreise " & _
                    "WHERE (IDHieb = ?" & _
                    " AND IDBa = ?" & _
                    " AND IDKollektiv = ?" & _
                    " AND IDLosNr = ?" & _
                    " AND IDGuete = ?)"
            For Each delrow As Infragistics.Win.UltraWinGrid.UltraGridRow In e.Rows
                ' Child rows in the same selection are skipped here.
                If delrow.HasParent = False Then
                    clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", delrow.Cells("IDHieb").Value)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", delrow.Cells("IDBa").Value)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", delrow.Cells("IDKollektiv").Value)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDLosNr", delrow.Cells("IDLosNr").Value)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDGuete", delrow.Cells("IDGuete").Value)
                    clsDbEPA.sqlCommand.ExecuteNonQuery()
                End If
            Next
            ' Tells AfterRowsDeleted to reload the grid instead of saving through the adapters.
            blnugrpreiseparent = True
        Else
            ' Remembered so AfterSelectChange can reactivate the parent once its children are
            ' gone.
            ugrpreiseparent = ugrPreise.ActiveRow.ParentRow
            blnugrpreiseparent = False
        End If

    End Sub
#End Region


End Class
