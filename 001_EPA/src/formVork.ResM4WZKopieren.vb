' Copies the M5ResLos and M5ResLosKlasse rows of the user database into the price tables of the
' Hieb selected in ucbHiebID, taking prices and surcharges from the Vor5 presets. copyresM4WZ
' first loads that Hieb's stored M5Holzpreise, M5ZuAbschlag and M5KLPreise rows into dsvork
' through adapters with command builders. It then walks the result rows and adds each row that is
' not yet present. Presets are read from Vor5Holzpreise and Vor5ZuAbschlag, and through
' findpreisID and findpreis, with findehmenge called whenever the lot number changes. The shared
' clsDbEPA connections, command and reader are reused throughout, and the function returns False
' after a message when a price is missing or an exception occurs.
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region " Anwendungen "

#Region "Anwendung M4 / M5"

    ''' <summary>
    ''' Returns True when every result row was copied or was already present. Returns False after a
    ''' message box when a Vor5 preset is missing for a lot above 0, when a class price comes out as
    ''' 0, or when any exception is raised. Depends on ucbHiebID holding the target Hieb and on
    ''' intvorgsort holding the sorting whose presets apply.
    ''' </summary>
    Private Function copyresM4WZ() As Boolean
        Try
            copyresM4WZ = True

            ' Each connection is opened only if it is closed, so a caller that already opened one
            ' keeps it. UserDBConnection1 is closed again in Finally whatever the outcome.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Closed Then clsDbEPA.UserDBConnection1.Open()

            ' Clearing first keeps rows of a previously processed Hieb out of the tables, so the
            ' Find lookups below see only the current Hieb's stored rows.
            If dsvork.Tables.Contains("ZuAbschlag") Then
                dsvork.Tables("ZuAbschlag").Clear()
            End If
            If dsvork.Tables.Contains("ErgM5Holzpreise") Then
                dsvork.Tables("ErgM5Holzpreise").Clear()
            End If
            If dsvork.Tables.Contains("ErgM5KLpreise") Then
                dsvork.Tables("ErgM5KLpreise").Clear()
            End If

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, " & _
                     "EinheitMengeID, EinheitErloesID, " & _
                     " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis, OptiDuArtID, Sortiment " & _
                     " FROM M5Holzpreise  " & _
                     " WHERE (IDHieb = ?)"

            Dim da As OleDbDataAdapter
            da = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            da.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            ' AddWithKey loads the primary key from the schema. Rows.Find below depends on it and
            ' matches its key array against the key columns in order.
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' The builder is never referenced again, but it must exist: it supplies the insert
            ' commands that da.Update uses to write new rows back.
            Dim dabuild As OleDbCommandBuilder = New OleDbCommandBuilder(da)
            da.Fill(dsvork, "ErgM5Holzpreise")

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, IDZuAb, Abschlag " & _
                     " FROM M5ZuAbschlag  " & _
                     " WHERE (IDHieb = ?)"

            Dim daz As OleDbDataAdapter
            daz = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daz.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daz.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim dazbuild As OleDbCommandBuilder = New OleDbCommandBuilder(daz)
            daz.Fill(dsvork, "ZuAbschlag")

            ' Rows with GueteID -1 are skipped, rows without a quality are kept through the
            ' explicit IS NULL, and only rows with a positive volume are copied.
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSSorteID, Sortimentname, " & _
                     "  Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR, Anzahl " & _
                     " FROM M5ResLos" & _
                     " WHERE ((GueteID <> -1) OR (GueteID IS NULL" & " )) AND (Vol_EfmoR > 0)"

            ' The result rows come from the user database. The shared clsDbEPA.reader stays open
            ' for the whole loop, so the inner queries use their own readers, daerh and dazab.
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.UserDBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            Dim losnr As Integer = 0

            Dim daerh As OleDbDataReader
            Dim dazab As OleDbDataReader

            Dim vorgang As DataRow
            Dim vazeile As DataRow
            Dim key(4) As Object
            Dim key1(5) As Object
            Dim key2(5) As Object

            ' Starts at 1 because findehmenge is called only when the lot number differs from
            ' losnr, which starts at 0. Leading rows with lot 0 therefore get unit 1 without a
            ' call.
            intehmenge = 1

            If clsDbEPA.reader.HasRows Then
                While clsDbEPA.reader.Read
                    ' For example, lots 5, 5, 6 call findehmenge on the first row, skip it on the
                    ' second and call it again on the third, because losnr is set to the row's lot
                    ' at the end of each pass.
                    If losnr <> clsDbEPA.reader.GetValue(3) Then
                        findehmenge(clsDbEPA.reader.GetValue(0), clsDbEPA.reader.GetValue(1), clsDbEPA.reader.GetValue(2), clsDbEPA.reader.GetValue(3))
                    End If

                    'value(0) IDHieb, value(1) IDBa, value(2) IDKollektiv, value(3) IDLosNr
                    'key(0) IDHieb, key(1) IDBa, key(2) IDKollektiv, key(3) IDLosNr
                    key(0) = clsDbEPA.reader.GetValue(0)
                    key(1) = clsDbEPA.reader.GetValue(1)
                    key(2) = clsDbEPA.reader.GetValue(2)
                    key(3) = clsDbEPA.reader.GetValue(3)
                    ' A missing quality is keyed as 0, matching the IDGuete of 0 stored for such
                    ' rows below. For example, Hieb 7, Ba 2, Kollektiv 3 and lot 5 without a
                    ' quality looks up (7, 2, 3, 5, 0).
                    key(4) = If(clsDbEPA.reader.IsDBNull(4), 0, clsDbEPA.reader.GetValue(4))
                    ' Rows that already exist are left untouched, so running the copy again adds
                    ' only results that are new for this Hieb.
                    vorgang = dsvork.Tables("ErgM5HolzPreise").Rows.Find(key)
                    If vorgang Is Nothing Then
                        vorgang = dsvork.Tables("ErgM5HolzPreise").NewRow
                        vorgang.Item("IDHieb") = clsDbEPA.reader.GetValue(0)
                        vorgang.Item("IDBa") = clsDbEPA.reader.GetValue(1)
                        vorgang.Item("IDKollektiv") = clsDbEPA.reader.GetValue(2)
                        vorgang.Item("IDLosNr") = clsDbEPA.reader.GetValue(3)
                        vorgang.Item("Sortiment") = clsDbEPA.reader.GetValue(6)   '  Sortimentname
                        vorgang.Item("Vol_EfmoR") = clsDbEPA.reader.GetValue(7)
                        vorgang.Item("Vol_EfmmR") = clsDbEPA.reader.GetValue(8)
                        ' Defaults for EinheitMengeID, EinheitErloesID and OptiDuArtID. When a
                        ' preset is found, the unit values are overwritten from Vor5Holzpreise.
                        vorgang.Item("EinheitMengeID") = intehmenge
                        vorgang.Item("EinheitErloesID") = 1
                        vorgang.Item("OptiDuArtID") = 0

                        ' Without a quality no preset can be looked up, so price, discount and VAT
                        ' are set to zero and no surcharge rows are created.
                        If clsDbEPA.reader.GetValue(4) Is System.DBNull.Value Then
                            vorgang.Item("IDGuete") = 0
                            vorgang.Item("FlagDPreis") = False
                            vorgang.Item("DPreis") = 0
                            vorgang.Item("Skonto_pz") = 0
                            vorgang.Item("MwSt_pz") = 0
                        Else
                            vorgang.Item("IDGuete") = clsDbEPA.reader.GetValue(4)
                            If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()
                            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then clsDbEPA.DBConnection3.Open()

                            ' The preset is chosen by the sorting in intvorgsort and the row's
                            ' quality, and only the first matching row is read.
                            Lib_global.strsql = " SELECT EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, " & _
                                     " MwSt_pz, Kaeufer, IDPreis, Sortiment" & _
                                     " FROM Vor5Holzpreise " & _
                                     " WHERE (IDsortiment =  " & intvorgsort & ") " & _
                                     "AND (GueteID =  ?) "

                            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection2)
                            clsDbEPA.sqlCommand.Parameters.AddWithValue("@GueteID", clsDbEPA.reader.GetValue(4))
                            daerh = clsDbEPA.sqlCommand.ExecuteReader


                            If daerh.HasRows = True Then
                                daerh.Read()
                                vorgang.Item("EinheitMengeID") = daerh.GetValue(0)
                                vorgang.Item("EinheitErloesID") = daerh.GetValue(1)
                                vorgang.Item("FlagDPreis") = daerh.GetValue(2)
                                ' A null price, discount or VAT in the preset leaves that column
                                ' at its new-row default.
                                If daerh.IsDBNull(3) = False Then
                                    vorgang.Item("DPreis") = daerh.GetValue(3)
                                End If

                                If daerh.IsDBNull(4) = False Then
                                    vorgang.Item("Skonto_pz") = daerh.GetValue(4)
                                End If

                                If daerh.IsDBNull(5) = False Then
                                    vorgang.Item("MwSt_pz") = daerh.GetValue(5)
                                End If
                                vorgang.Item("Kaeufer") = daerh.GetValue(6)
                                vorgang.Item("IDPreis") = daerh.GetValue(7)
                                vorgang.Item("Sortiment") = daerh.GetValue(8)

                                ' Surcharges belonging to the preset's IDPreis are copied as
                                ' ZuAbschlag rows. The query runs on DBConnection3 while daerh on
                                ' DBConnection2 is still open.
                                Lib_global.strsql = "SELECT IDPreis, IDZuAb, Abschlag " & _
                                         " FROM Vor5ZuAbschlag" & _
                                         " WHERE (IDPreis = ?)"

                                clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
                                clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDPreis", daerh.GetValue(7))
                                dazab = clsDbEPA.sqlCommand.ExecuteReader
                                If dazab.HasRows Then
                                    While dazab.Read()
                                        ' The first five key parts come from the outer result row,
                                        ' and the sixth is the surcharge's IDZuAb, so each
                                        ' surcharge is stored once per lot and quality.
                                        key2(0) = clsDbEPA.reader.GetValue(0)
                                        key2(1) = clsDbEPA.reader.GetValue(1)
                                        key2(2) = clsDbEPA.reader.GetValue(2)
                                        key2(3) = clsDbEPA.reader.GetValue(3)
                                        key2(4) = clsDbEPA.reader.GetValue(4)
                                        key2(5) = dazab.GetValue(1)
                                        vazeile = dsvork.Tables("ZuAbschlag").Rows.Find(key2)
                                        If vazeile Is Nothing Then
                                            vazeile = dsvork.Tables("ZuAbschlag").NewRow
                                            vazeile.Item("IDHieb") = clsDbEPA.reader.GetValue(0)
                                            vazeile.Item("IDBa") = clsDbEPA.reader.GetValue(1)
                                            vazeile.Item("IDKollektiv") = clsDbEPA.reader.GetValue(2)
                                            vazeile.Item("IDLosNr") = clsDbEPA.reader.GetValue(3)
                                            vazeile.Item("IDGuete") = clsDbEPA.reader.GetValue(4)
                                            vazeile.Item("IDZuAb") = dazab.GetValue(1)
                                            vazeile.Item("Abschlag") = dazab.GetValue(2)
                                            dsvork.Tables("ZuAbschlag").Rows.Add(vazeile)
                                        End If
                                    End While
                                End If

                                dazab.Close()
                                If clsDbEPA.DBConnection3.State = ConnectionState.Open Then clsDbEPA.DBConnection3.Close()

                            ElseIf clsDbEPA.reader.GetValue(3) > 0 Then
                                copyresM4WZ = False
                                MsgBox("Preisvorgaben für Werteziffersortimente " & _
                                "unvollständig!" & vbCrLf & _
                                "  Bitte in Stammdaten vervollständigen!")
                                daerh.Close()
                                If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()
                                If clsDbEPA.DBConnection3.State = ConnectionState.Open Then clsDbEPA.DBConnection3.Close()
                                ' Exit Function leaves the result False. Rows already written by
                                ' the per-row updates stay in the database.
                                Exit Function
                            End If
                            daerh.Close()

                            If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()
                        End If
                        dsvork.Tables("ErgM5Holzpreise").Rows.Add(vorgang)
                    End If
                    losnr = clsDbEPA.reader.GetValue(3)
                    ' Writing after every result row, whether added or found, saves progress row
                    ' by row. AcceptChanges marks the rows unchanged so the next Update does not
                    ' send them again.
                    da.Update(dsvork, "ErgM5Holzpreise")
                    dsvork.Tables("ErgM5Holzpreise").AcceptChanges()
                    daz.Update(dsvork, "ZuAbschlag")
                    dsvork.Tables("ZuAbschlag").AcceptChanges()
                End While
            End If

            clsDbEPA.reader.Close()

            ' The second phase handles class prices. They are loaded for the same Hieb and merged
            ' the same way, but written back only once, after the loop.
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID," & _
                     " Vol_EfmoR, Vol_EfmmR, Preis " & _
                     "  FROM M5KLPreise  " & _
                     " WHERE (IDHieb = ?)"

            Dim dakl As OleDbDataAdapter
            dakl = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dakl.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            dakl.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim dab As OleDbCommandBuilder = New OleDbCommandBuilder(dakl)

            dakl.Fill(dsvork, "ErgM5KLPreise")

            ' Unlike the first query, rows without a quality drop out here, because NULL <> -1 is
            ' not true in SQL. Lots numbered 0 are excluded as well.
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSKlasseID," & _
                     " Vol_EfmoR, Vol_EfmmR " & _
                     "  FROM M5ResLosKlasse" & _
                     " WHERE (IDLosNr > 0) AND (GueteID <> -1) "

            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.UserDBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            losnr = 0

            Dim preis As Double
            Dim gueteid As Integer
            Dim holzliste As Integer

            If clsDbEPA.reader.HasRows Then
                While clsDbEPA.reader.Read
                    If losnr <> clsDbEPA.reader.GetValue(3) Then
                        findehmenge(clsDbEPA.reader.GetValue(0), clsDbEPA.reader.GetValue(1), clsDbEPA.reader.GetValue(2), clsDbEPA.reader.GetValue(3))
                    End If

                    ' findpreisID runs only when the quality differs from the previous row, so
                    ' holzliste is reused across consecutive rows of one quality. gueteid starts
                    ' at 0 and is updated at the end of each pass.
                    If gueteid <> clsDbEPA.reader.GetValue(4) Then
                        holzliste = findpreisID(intvorgsort, clsDbEPA.reader.GetValue(4))
                    End If

                    ' The class price is looked up in that price list by the row's HKSKlasseID. A
                    ' result of 0 counts as a missing price and stops the copy before any class
                    ' price is written, since the only Update for this table comes after the loop.
                    preis = findpreis(holzliste, clsDbEPA.reader.GetValue(5))
                    If preis = 0 Then
                        copyresM4WZ = False
                        MsgBox("Preisangaben für Los " & clsDbEPA.reader.GetValue(3) & " Sortierung " & intvorgsort & _
                        " unvollständig !" & vbCrLf & _
                        "  Kalkulation wird abgebrochen! ")
                        Exit Function
                    End If

                    'value(0) IDHieb, value(1) IDBa, value(2) IDKollektiv, value(3) IDLosNr
                    'key(0) IDHieb, key(1) IDBa, key(2) IDKollektiv, key(3) IDLosNr
                    key1(0) = clsDbEPA.reader.GetValue(0)
                    key1(1) = clsDbEPA.reader.GetValue(1)
                    key1(2) = clsDbEPA.reader.GetValue(2)
                    key1(3) = clsDbEPA.reader.GetValue(3)
                    key1(4) = clsDbEPA.reader.GetValue(4)
                    key1(5) = clsDbEPA.reader.GetValue(5)
                    ' The key has six values: the five lot and quality parts plus HKSKlID, so each
                    ' class of a lot and quality is stored once.
                    vorgang = dsvork.Tables("ErgM5KLPreise").Rows.Find(key1)

                    If vorgang Is Nothing Then
                        vorgang = dsvork.Tables("ErgM5KLPreise").NewRow
                        vorgang.Item("IDHieb") = clsDbEPA.reader.GetValue(0)
                        vorgang.Item("IDBa") = clsDbEPA.reader.GetValue(1)
                        vorgang.Item("IDKollektiv") = clsDbEPA.reader.GetValue(2)
                        vorgang.Item("IDLosNr") = clsDbEPA.reader.GetValue(3)
                        vorgang.Item("IDGuete") = clsDbEPA.reader.GetValue(4)
                        vorgang.Item("HKSKlID") = clsDbEPA.reader.GetValue(5)
                        vorgang.Item("Vol_EfmoR") = clsDbEPA.reader.GetValue(6)
                        vorgang.Item("Vol_EfmmR") = clsDbEPA.reader.GetValue(7)
                        vorgang.Item("Preis") = preis
                        dsvork.Tables("ErgM5KLPreise").Rows.Add(vorgang)
                    End If

                    losnr = clsDbEPA.reader.GetValue(3)
                    gueteid = clsDbEPA.reader.GetValue(4)

                End While
            End If
            clsDbEPA.reader.Close()
            ' This single Update writes all class price rows added in the loop.
            dakl.Update(dsvork, "ErgM5KLPreise")
            dsvork.Tables("ErgM5KLPreise").AcceptChanges()

        Catch es As Exception
            ' Any failure returns False and closes DBConnection2 and DBConnection3, which a preset
            ' lookup may have left open.
            copyresM4WZ = False
            MsgBox(es.Message)
            If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()
            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then clsDbEPA.DBConnection3.Close()
        Finally
            ' Finally runs on every path, including the early Exit Function returns, so the user
            ' database connection is released whether the copy succeeds or not.
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Open Then clsDbEPA.UserDBConnection1.Close()
        End Try

    End Function

#End Region

#End Region

End Class
