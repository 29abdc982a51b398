' Copies the result volumes of the selected Hieb into its price tables. Result rows from M5ResLos
' and M5ResLosKlasse are read over UserDBConnection1 and merged into the M5Holzpreise and
' M5KLPreise rows, which are loaded over DBConnection1 into the form's dataset dsvork and written
' back through command builders. The button handler runs copyresM4alle and calls loadpreise only
' when it reports success. Both phases share the form fields strsql, sqlCommand, reader and
' intehmenge, and findehmenge is called before a new lot's price row is built.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports tbxeingabecontrol
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports EPA.Utils
Imports EPA.Braum
Imports EPA.Defaults
Imports EPA.clsDbEPA
Imports EPA.CenterEnablerClass
Imports EPA.Rules
Imports EPA.Ba
Imports EPA.EinheitenClass
Imports System.Windows.Forms

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Menues"

    ''' <summary>
    ''' Shows the wait cursor and progress bar for the copy, and the Finally resets both whether the
    ''' copy succeeds, returns False or throws. copyresM4alle catches its own errors and shows their
    ''' text, so a failure there gives two message boxes: that text first, then the generic one
    ''' here.
    ''' </summary>
    Private Sub btncopyLosetbpgvorPreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncopyLosetbpgvorPreis.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            ProgressBar1.Show()
            If copyresM4alle() = False Then
                MsgBox("Kopieren der Lose fehlgeschlagen")
            Else
                loadpreise()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ProgressBar1.Hide()
            Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region

    ' übergebener M4 übergeben
    Private Function copyresM4alle() As Boolean
        ' Returns True unless an exception occurs in either phase, because the result is set to
        ' True first and only the Catch sets it to False. Each phase fills a keyed table, merges
        ' the result rows into it and calls Update before the next phase starts, so a failure in
        ' the second phase leaves the first phase's writes in the database.
        Dim myOleDbDataAdapterM5HolzPreise As System.Data.OleDb.OleDbDataAdapter
        Dim myOleDbDataAdapterM5KLPreise As System.Data.OleDb.OleDbDataAdapter
        Dim gueteDbId As Integer
        Dim mengeDbid As Double

        Dim myoledbcommandbuilder1, myoledbcommandbuilder2 As System.Data.OleDb.OleDbCommandBuilder
        Dim inewrow As Boolean
        Dim drM5HolzPreise, drM5KLPreise As System.Data.DataRow
        Dim HolzPreisePrimaryKeyValues() As Object
        Dim keyValues() As Object
        Try
            copyresM4alle = True
            inewrow = False

            ' Each connection is opened only if it is closed, and the Finally closes only
            ' UserDBConnection1 again.
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            If UserDBConnection1.State = ConnectionState.Closed Then UserDBConnection1.Open()

            ' Clearing first means Fill holds only the current Hieb's rows, so Rows.Find and
            ' Update below see no rows left over from an earlier run.
            If dsvork.Tables.Contains("ZuAbschlag") Then dsvork.Tables("ZuAbschlag").Clear()
            If dsvork.Tables.Contains("ErgM5Holzpreise") Then dsvork.Tables("ErgM5Holzpreise").Clear()
            If dsvork.Tables.Contains("ErgM5KLpreise") Then dsvork.Tables("ErgM5KLpreise").Clear()

            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, EinheitErloesID, " &
                    " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis, OptiDuArtID, Sortiment " &
                    " FROM M5Holzpreise  " &
                    " WHERE (IDHieb = ?)"
            myOleDbDataAdapterM5HolzPreise = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            myOleDbDataAdapterM5HolzPreise.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            ' AddWithKey makes Fill take over the table's primary key, which Rows.Find needs. The
            ' command builder derives the INSERT and UPDATE commands that Update uses.
            myOleDbDataAdapterM5HolzPreise.MissingSchemaAction = MissingSchemaAction.AddWithKey
            myoledbcommandbuilder1 = New OleDb.OleDbCommandBuilder(myOleDbDataAdapterM5HolzPreise)
            myOleDbDataAdapterM5HolzPreise.Fill(dsvork, "ErgM5Holzpreise")

            strsql = " SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSSorteID, Sortimentname, " &
                    " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR, Anzahl " &
                    " FROM M5ResLos WHERE (IDHieb = ?)"
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            reader = sqlCommand.ExecuteReader

            ' losnrDbId holds the lot number of the previous result row, so findehmenge runs only
            ' when the lot number changes between consecutive rows. intehmenge starts at 1 as the
            ' quantity unit for new rows.
            Dim losnrDbId As Integer = 0 ' letzte losnr
            gueteDbId = 0
            mengeDbid = 0
            intehmenge = 1
            If reader.HasRows Then
                While reader.Read
                    ' Column 4 is GueteID: a null counts as grade 0, and rows with grade -1 are
                    ' skipped entirely. Column 7 is Vol_EfmoR, and a null or zero volume also adds
                    ' no price row.
                    If reader.GetValue(4) Is System.DBNull.Value Then
                        gueteDbId = 0
                    Else
                        gueteDbId = reader.GetValue(4)
                    End If
                    If gueteDbId <> -1 Then
                        If reader.GetValue(7) Is System.DBNull.Value Then
                            mengeDbid = 0

                        Else
                            mengeDbid = reader.GetValue(7)
                        End If
                        If mengeDbid <> 0 Then

                            inewrow = False

                            ' Example: lot numbers 7, 7, 8 in reader order call findehmenge for
                            ' the first 7 and for 8 only. Because losnrDbId starts at 0, a first
                            ' row with lot 0 makes no call. losnrDbId is also updated for skipped
                            ' rows, so if a lot's first row is skipped, its later rows make no
                            ' call.
                            If losnrDbId <> reader.GetValue(3) Then
                                findehmenge(reader.GetValue(0), _
                                            reader.GetValue(1), _
                                            reader.GetValue(2), _
                                            reader.GetValue(3))
                            End If

                            ' The lookup key is IDHieb, IDBa, IDKollektiv, IDLosNr and the grade,
                            ' with a null grade already mapped to 0. Its order must match the
                            ' primary key column order taken over by Fill.
                            HolzPreisePrimaryKeyValues = New Object() {reader.GetValue(0), _
                                                                       reader.GetValue(1), _
                                                                       reader.GetValue(2), _
                                                                       reader.GetValue(3), _
                                                                       gueteDbId}
                            drM5HolzPreise = dsvork.Tables("ErgM5HolzPreise").Rows.Find(HolzPreisePrimaryKeyValues)

                            If drM5HolzPreise Is Nothing Then
                                ' A new row gets the lot's identity, the current intehmenge as
                                ' quantity unit, unit 1 for revenue, and False or zero for the
                                ' fixed-price flag, price, discount, VAT and OptiDuArtID.
                                ' Sortiment comes from Sortimentname in column 6.
                                drM5HolzPreise = dsvork.Tables("ErgM5HolzPreise").NewRow
                                inewrow = True
                                drM5HolzPreise.Item("IDHieb") = reader.GetValue(0)
                                drM5HolzPreise.Item("IDBa") = reader.GetValue(1)
                                drM5HolzPreise.Item("IDKollektiv") = reader.GetValue(2)
                                drM5HolzPreise.Item("IDLosNr") = reader.GetValue(3)
                                drM5HolzPreise.Item("EinheitMengeID") = intehmenge
                                drM5HolzPreise.Item("EinheitErloesID") = 1
                                drM5HolzPreise.Item("FlagDPreis") = False
                                drM5HolzPreise.Item("DPreis") = 0
                                drM5HolzPreise.Item("Skonto_pz") = 0
                                drM5HolzPreise.Item("MwSt_pz") = 0

                                drM5HolzPreise.Item("Sortiment") = reader.GetValue(6)

                                drM5HolzPreise.Item("OptiDuArtID") = 0
                            End If

                            ' Volumes and grade are written to found and new rows alike. An
                            ' existing row keeps its price settings but gets this result's
                            ' volumes, and if several result rows share one key, the last one read
                            ' wins.
                            drM5HolzPreise.Item("Vol_EfmoR") = mengeDbid  'suchen wenn nicht vorhanden neue zeile hinzufügen
                            drM5HolzPreise.Item("Vol_EfmmR") = reader.GetValue(8) 'suchen wenn nicht vorhanden neue zeile hinzufügen
                            drM5HolzPreise.Item("IDGuete") = gueteDbId
                            ' The new row is added only after all its fields are set; a found row
                            ' is already in the table and is just modified.
                            If inewrow Then dsvork.Tables("ERgM5Holzpreise").Rows.Add(drM5HolzPreise)
                        End If
                    End If
                    losnrDbId = reader.GetValue(3)
                    ' Progress advances once for every result row read, whether it was used or
                    ' skipped.
                    showprogress()
                End While
            End If

            reader.Close()

            ' Update sends the added and modified rows through the builder's commands, and
            ' AcceptChanges then marks every row of the table as unchanged.
            myOleDbDataAdapterM5HolzPreise.Update(dsvork, "ErgM5Holzpreise")
            dsvork.Tables("ErgM5Holzpreise").AcceptChanges()

            ' M5KLPreise generieren
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis " &
                    "  FROM M5KLPreise " &
                    "  WHERE (IDHieb = ?)"
            ' The class prices follow the same pattern, with the class as a sixth key column and
            ' no per-lot unit lookup.
            myOleDbDataAdapterM5KLPreise = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            myOleDbDataAdapterM5KLPreise.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            myOleDbDataAdapterM5KLPreise.MissingSchemaAction = MissingSchemaAction.AddWithKey
            myoledbcommandbuilder2 = New OleDb.OleDbCommandBuilder(myOleDbDataAdapterM5KLPreise)
            myOleDbDataAdapterM5KLPreise.Fill(dsvork, "ErgM5KLPreise")

            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSKlasseID, Vol_EfmoR, Vol_EfmmR " &
                    "  FROM M5ResLosKlasse WHERE (IDHieb = ?)"
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            reader = sqlCommand.ExecuteReader

            losnrDbId = 0 ' letzte losnr
            gueteDbId = 0
            mengeDbid = 0
            If reader.HasRows Then
                While reader.Read
                    If reader.GetValue(4) Is System.DBNull.Value Then
                        gueteDbId = 0
                    Else
                        gueteDbId = reader.GetValue(4)
                    End If
                    If gueteDbId <> -1 Then

                        If reader.GetValue(6) Is System.DBNull.Value Then
                            mengeDbid = 0
                        Else
                            mengeDbid = reader.GetValue(6)
                        End If
                        If mengeDbid <> 0 Then

                            inewrow = False

                            ' Here the key uses the raw GueteID from column 4, not the null-mapped
                            ' gueteDbId, and adds HKSKlasseID. Its order must match the primary
                            ' key of the filled M5KLPreise table.
                            keyValues = New Object() {reader.GetValue(0), _
                                                      reader.GetValue(1), _
                                                      reader.GetValue(2), _
                                                      reader.GetValue(3), _
                                                      reader.GetValue(4), _
                                                      reader.GetValue(5)}
                            drM5KLPreise = dsvork.Tables("ErgM5KLPreise").Rows.Find(keyValues)

                            If drM5KLPreise Is Nothing Then
                                inewrow = True
                                ' New class rows start with Preis 0, while existing rows keep
                                ' their Preis and only get new volumes.
                                drM5KLPreise = dsvork.Tables("ErgM5KLPreise").NewRow
                                drM5KLPreise.Item("IDHieb") = reader.GetValue(0)
                                drM5KLPreise.Item("IDBa") = reader.GetValue(1)
                                drM5KLPreise.Item("IDKollektiv") = reader.GetValue(2)
                                drM5KLPreise.Item("IDLosNr") = reader.GetValue(3)
                                drM5KLPreise.Item("IDGuete") = reader.GetValue(4)
                                drM5KLPreise.Item("HKSKlID") = reader.GetValue(5)
                                drM5KLPreise.Item("Preis") = 0

                            End If

                            ' Column 6 is Vol_EfmoR and column 7 is Vol_EfmmR here, one position
                            ' lower than in M5ResLos, because this query has no Sortimentname
                            ' column.
                            drM5KLPreise.Item("Vol_EfmoR") = mengeDbid  'suchen wenn nicht vorhanden neue zeile hinzufügen
                            drM5KLPreise.Item("Vol_EfmmR") = reader.GetValue(7) 'suchen wenn nicht vorhanden neue zeile hinzufügen

                            If inewrow Then dsvork.Tables("ErgM5KLPreise").Rows.Add(drM5KLPreise)
                        End If
                    End If
                    showprogress()
                End While
            End If

            reader.Close()

            myOleDbDataAdapterM5KLPreise.Update(dsvork, "ErgM5KLPreise")
            dsvork.Tables("ErgM5KLPreise").AcceptChanges()


        Catch ex As Exception
            ' Any exception in either phase ends here: its message is shown and False is returned,
            ' but rows already sent by a completed Update stay in the database.
            copyresM4alle = False
            MsgBox(ex.Message)
        Finally
            ' Only the user connection is closed, and DBConnection1 stays open.
            If UserDBConnection1.State = ConnectionState.Open Then UserDBConnection1.Close()

        End Try
    End Function

End Class
