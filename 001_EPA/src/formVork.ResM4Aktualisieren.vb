' Loads the price and class-price rows of the cut selected in ucbHiebID from the main database
' into dsvork, overwrites their volumes with the reserve volumes stored in the user database, and
' writes the changed rows back. It also fills the list of model cuts. Both routines share the
' form's dsvork dataset, strsql, sqlCommand, reader and the two connections. Within updateResM4
' each price table is filled first, then overwritten from a reader, then the reader is closed
' before the table is saved.
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True unless any step throws; in that case the message is shown and False is
    ''' returned. Price rows already saved at that point stay saved.
    ''' </summary>
    Private Function updateResM4() As Boolean
        'ResM4 in Holzpreise evaluieren
        Try
            updateResM4 = True

            Dim KommK As Boolean = False

            ' Only UserDBConnection1 is closed in Finally; DBConnection1 is left open after the
            ' call.
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            If UserDBConnection1.State = ConnectionState.Closed Then UserDBConnection1.Open()

            'Bisherige Abschlagszuweisungen löschen
            If dsvork.Tables.Contains("ZuAbschlag") Then dsvork.Tables("ZuAbschlag").Clear()
            ' Clearing keeps rows of a previously selected cut out of the table. Cleared rows are
            ' removed, not marked deleted, so the later Update issues no deletes for them.
            If dsvork.Tables.Contains("ErgM5Holzpreise") Then dsvork.Tables("ErgM5Holzpreise").Clear()
            If dsvork.Tables.Contains("ErgM5KLpreise") Then dsvork.Tables("ErgM5KLpreise").Clear()

            'Holzpreisdaten lesen 
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, EinheitErloesID, " & _
                     " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis, OptiDuArtID, Sortiment " & _
                     " FROM M5Holzpreise  " & _
                     " WHERE (IDHieb = ?)"
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            da.SelectCommand.Parameters.AddWithValue("?", ucbHiebID.Value)
            ' AddWithKey loads the primary key. Rows.Find below needs that key and must receive
            ' exactly as many values as the key has columns.
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' The builder is never referenced again; creating it gives da the update commands used
            ' by da.Update.
            Dim cb As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(da)

            ' The lookups below spell the table "ErgM5HolzPreise". DataTableCollection matches
            ' names without regard to case when only one table fits, so they find this table.
            da.Fill(dsvork, "ErgM5Holzpreise")

            'Mengen lesen und in Holzpreisen überschreiben
            strsql = " SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSSorteID, Sortimentname, " & _
                      " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR, Anzahl " & _
                      " FROM M5ResLos WHERE (IDHieb = ?)"
            sqlCommand = New OleDb.OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.Parameters.AddWithValue("?", ucbHiebID.Value)

            ' Reserve volumes come from the user database, while the rows they overwrite belong to
            ' DBConnection1.
            reader = sqlCommand.ExecuteReader()
            Dim intLosNr As Integer = 0
            Dim IntGuete As Integer = 0
            Dim dblMenge As Double = 0
            intehmenge = 1
            Dim index() As Object
            Dim row As DataRow
            If reader.HasRows Then
                While reader.Read() 'Reserven lesen
                    ' A null quality is treated as quality 0, both in the -1 test and in the
                    ' lookup key.
                    If reader.GetValue(4) Is DBNull.Value Then
                        IntGuete = 0
                    Else
                        IntGuete = reader.GetValue(4)
                    End If

                    If Not IntGuete = -1 Then
                        If reader.GetValue(7) Is DBNull.Value Then
                            dblMenge = 0
                        Else
                            dblMenge = reader.GetValue(7)
                        End If


                        ' A null or zero volume leaves the price row unchanged, including its
                        ' Vol_EfmmR.
                        If Not dblMenge = 0 Then
                            ' findehmenge runs only when the lot differs from the previous row
                            ' read. For example, lots 3, 3, 5 give two calls. If the first row of
                            ' lot 3 was skipped, the second row of lot 3 gives no call.
                            If intLosNr <> reader.GetValue(3) Then

                                findehmenge(reader.GetValue(0), reader.GetValue(1), reader.GetValue(2), reader.GetValue(3))

                            End If
                            ' The key order is IDHieb, IDBa, IDKollektiv, IDLosNr, quality.
                            index = New Object() {reader.GetValue(0), reader.GetValue(1), reader.GetValue(2), reader.GetValue(3), IntGuete}
                            row = dsvork.Tables("ErgM5HolzPreise").Rows.Find(index)
                            If Not row Is Nothing Then
                                row("Vol_EfmoR") = dblMenge
                                ' Vol_EfmmR is copied as read, so a null stays null.
                                row("Vol_EfmmR") = reader.GetValue(8)
                                row("IDGuete") = IntGuete
                            End If
                        End If
                    End If
                    intLosNr = reader.GetValue(3)

                    showprogress()
                End While
            End If
            reader.Close()
            ' Only rows changed in the loop are written back, through the builder's commands.
            da.Update(dsvork, "ErgM5Holzpreise")
            dsvork.Tables("ErgM5Holzpreise").AcceptChanges()

            'Klassenpreise lesen
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis  " & _
                     " FROM M5KLPreise  " & _
                     " WHERE (IDHieb = ?)"
            Dim daKL As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daKL.SelectCommand.Parameters.AddWithValue("?", ucbHiebID.Value)
            daKL.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim cbKL As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(daKL)

            ' Same pattern as the wood prices. Here the key has six columns, the class id being
            ' the sixth.
            daKL.Fill(dsvork, "ErgM5KLPreise")

            'Mengen lesen und in MKLPreisen überschreiben
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSKlasseID, Vol_EfmoR, Vol_EfmmR  " & _
                      " FROM M5ResLosKlasse WHERE (IDHieb = ?)"
            sqlCommand = New OleDb.OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.Parameters.AddWithValue("?", ucbHiebID.Value)

            reader = sqlCommand.ExecuteReader()
            intLosNr = 0
            IntGuete = 0
            dblMenge = 0

            If reader.HasRows Then
                While reader.Read() 'Reserven lesen
                    If reader.GetValue(4) Is DBNull.Value Then
                        IntGuete = 0
                    Else
                        IntGuete = reader.GetValue(4)
                    End If


                    If Not IntGuete = -1 Then
                        If reader.GetValue(6) Is DBNull.Value Then
                            dblMenge = 0
                        Else
                            dblMenge = reader.GetValue(6)
                        End If

                        If Not dblMenge = 0 Then
                            ' Unlike the first loop, this key uses the raw GueteID, so a null
                            ' quality is passed to Find as DBNull rather than 0.
                            index = New Object() {reader.GetValue(0), reader.GetValue(1), reader.GetValue(2), reader.GetValue(3), reader.GetValue(4), reader.GetValue(5)}
                            Dim rowKL As DataRow
                            rowKL = dsvork.Tables("ErgM5KLPreise").Rows.Find(index)
                            If Not rowKL Is Nothing Then
                                rowKL("Vol_EfmoR") = dblMenge
                                rowKL("Vol_EfmmR") = reader.GetValue(7)
                            End If
                        End If
                    End If
                    showprogress()
                End While
            End If
            reader.Close()
            daKL.Update(dsvork, "ErgM5KLPreise")
            dsvork.Tables("ErgM5KLPreise").AcceptChanges()
        Catch ex As Exception
            updateResM4 = False
            MsgBox(ex.Message)
        Finally
            ' Closing in Finally also runs after an exception, so the user database is released
            ' either way.
            If UserDBConnection1.State = ConnectionState.Open Then UserDBConnection1.Close()
        End Try
    End Function

    ''' <summary>
    ''' Shows the model group, reloads every cut flagged as model into the "Modell" table and binds
    ''' it to ucbModell. Returns False if loading throws.
    ''' </summary>
    Private Function loadModell() As Boolean
        ' Die Modelle für die Auswahl laden
        Try
            loadModell = True
            grpModellCopy.Visible = True

            'Laden des Viewdatensatzes mit den Variantendaten der Ausgangsmodellvariante vorbereiten
            If dsvork.Tables.Contains("Modell") Then
                ' No key is loaded for this table, so Fill would append duplicates without the
                ' Clear.
                dsvork.Tables("Modell").Clear()
                ' The table exists only after an earlier Fill through daModellID, so the old
                ' adapter is disposed before a new one replaces it.
                daModellID.Dispose()
            End If
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            ' Newest year first; within a year, the highest IDHieb first.
            strsql = "SELECT Jahr, IDHieb, IDHerkunft, FaName, IDFBNummer, FbName, Hieb, Variante, VarInfo, " & _
                      "EinKZ, Betriebsklasse, Distr, Abt, Be, Revier, Teilflaeche, IDKalkulationsart, " & _
                      "DringID, NutzartID, Hiebsflaeche_ha, M2_ErhebungsArtID, M2_StichprobeFormID," & _
                      "M2_AnzProbe, M2_Groesse, M4_OptimierungsartID, M4_SortierungsartID, " & _
                      "M4_EnergieHolzFlag, VerfahrensName, Modell, ModellHiebID, ModellKennung, " & _
                      "ModellSortierung, SerieSortKZ FROM M1HiebID WHERE Modell =  " & intTrue & _
                      " ORDER BY Jahr DESC , IDHieb DESC "
            daModellID = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daModellID.Fill(dsvork, "Modell")
            ' The combo both shows and returns IDHieb.
            ucbModell.DataSource = dsvork.Tables("Modell")
            ucbModell.DisplayMember = "IDHieb"
            ucbModell.ValueMember = "IDHieb"

        Catch ex As Exception
            MsgBox(ex.Message)
            loadModell = False
        Finally
        End Try
    End Function

End Class
