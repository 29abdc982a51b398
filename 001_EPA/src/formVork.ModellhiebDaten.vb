' Checks, clears and prepares per-Hieb model data in an OleDb database, and narrows the
' partner-model combo to match the chosen variant. Every database function shares state: SQL goes
' into Lib_global.strsql, and clsDbEPA.sqlCommand and clsDbEPA.reader are reassigned for each
' statement. proofModellcopy looks for existing rows in fourteen model tables, and deleteTeilDaten
' clears four of them. The two insertModell functions load the Hieb's M5Holzpreise rows into
' dsvork table "ErgM5Holzpreise", add zero-valued price rows for M4Los lots that lack one, and
' write them back. Each function returns True on success, or shows the exception message and
' returns False.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Procedures"

    ''' <summary>
    ''' Starts from True and runs one SELECT per table in a fixed order. The first table holding any
    ''' row for the Hieb ends the function with False, and the remaining tables are not queried. An
    ''' exception also yields False, so callers cannot tell a failed check from existing data. Exit
    ''' Function inside Try still runs Finally, so DBConnection3 is closed on every path.
    ''' </summary>
    Private Function proofModellcopy(ByVal inthiebID As Integer) As Boolean
        Try
            ' nur wenn in allen Tabellen des Modells keine Daten vorhanden sind darf das Modell übertragen werden
            proofModellcopy = True

            ' The connection is opened only from the Closed state. Finally closes it again, so
            ' each call starts and ends with it closed.
            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection3.Open()
            End If
            Dim SQLCommand1 As OleDbCommand = clsDbEPA.DBConnection1.CreateCommand
            Lib_global.strsql = "SELECT * FROM M3GueteBHD WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            ' Only HasRows is tested. The columns that SELECT * returns are never read, so the
            ' first match is enough to decide.
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M3GueteStamm WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M3GueteIL WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M4Los WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M5Holzpreise WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M5KLPreise WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M5LosWert WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M5ZuAbschlag WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6Teilarbeit WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6ESTStuecksaetze WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6TeilarbeitLos WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6ZuschlagBaumESTuKSV WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6ZuschlagBaumWV WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

            Lib_global.strsql = "SELECT * FROM M6NKLohn WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                proofModellcopy = False
                Exit Function
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            proofModellcopy = False
        Finally
            If clsDbEPA.DBConnection3.State = Data.ConnectionState.Open Then
                clsDbEPA.DBConnection3.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes the Hieb's rows from M3GueteBHD, M3GueteIL, M4Los and M6Teilarbeit, in that order.
    ''' This is four of the fourteen tables that proofModellcopy inspects. The statements are not
    ''' wrapped in a transaction: if one throws, the earlier deletes stay applied, the later ones
    ''' are skipped, a message is shown and False is returned.
    ''' </summary>
    Private Function deleteTeilDaten(ByVal inthiebID As Integer) As Boolean
        Try
            deleteTeilDaten = True
            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection3.Open()
            End If

            ' clsDbEPA.strDelete supplies the head of each statement, and " FROM table WHERE" is
            ' appended to it. ExecuteNonQuery's affected-row count is ignored, so a table with no
            ' matching rows is not an error.
            Lib_global.strsql = clsDbEPA.strDelete & " FROM M3GueteBHD WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

            Lib_global.strsql = clsDbEPA.strDelete & " FROM M3GueteIL WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

            Lib_global.strsql = clsDbEPA.strDelete & " FROM M4Los WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

            Lib_global.strsql = clsDbEPA.strDelete & " FROM M6Teilarbeit WHERE (IDHieb = " & inthiebID & ")"
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection3)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            deleteTeilDaten = False
        Finally
            If clsDbEPA.DBConnection3.State = Data.ConnectionState.Open Then
                clsDbEPA.DBConnection3.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Gives each qualifying lot a single catch-all price row, marked by IDGuete -1. A lot
    ''' qualifies when its GuetevonID maps to a Def1Gueteklassen class with IDHKSSO = 1. Steps: fill
    ''' existing prices, read the lots, Find each key, add missing rows with defaults, then Update
    ''' and AcceptChanges. Unlike insertModellGuetevonbis, the Catch here does not call
    ''' RejectChanges. Rows added before a failure therefore stay in the table until the next call
    ''' clears it.
    ''' </summary>
    Private Function insertModellGueteAlle(ByVal inthiebID As Integer) As Boolean
        Try
            Dim adapter As OleDbDataAdapter
            Dim builder As OleDbCommandBuilder
            Dim row As DataRow
            Dim AktBaumartID As Integer, AktkollektivID As Integer, AktHolzqualiID As Integer, AktLosnr As Integer
            Dim keys() As Object
            Try
                insertModellGueteAlle = True
                If clsDbEPA.DBConnection1.State = Data.ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                If clsDbEPA.DBConnection1.State = Data.ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                adapter = New OleDbDataAdapter
                builder = New OleDbCommandBuilder
                AktBaumartID = 0
                AktkollektivID = 0
                AktLosnr = 0
                AktHolzqualiID = 0
                ' Clearing before Fill leaves only this Hieb's rows in the table. Without it, rows
                ' from a previous Hieb or call would remain, and Find could match them.
                If dsvork.Tables.Contains("ErgM5Holzpreise") Then
                    dsvork.Tables("ErgM5Holzpreise").Clear()
                End If
                Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, EinheitMengeID, EinheitErloesID, " & _
                         " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis " & _
                         "  FROM M5Holzpreise  " & _
                         " WHERE (IDHieb = " & inthiebID & ")"
                adapter = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
                ' AddWithKey makes Fill copy the table's primary key into the DataTable. Rows.Find
                ' below depends on that key. The five-value key array must list its values in the
                ' same order as those key columns.
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                ' Constructing the builder on the adapter registers it. adapter.Update can then
                ' generate the INSERT for each added row from this SELECT.
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(dsvork, "ErgM5Holzpreise")

                ' The condition IDHKSSO = 1 in WHERE discards lots whose LEFT JOIN found no class.
                ' Reader columns: 1 IDBa, 2 IDKollektiv, 3 IDLosNr, 5 Sortiment, 6 EinheitMengeID.
                ' Column 4 is not read.
                Lib_global.strsql = "SELECT M4Los.IDHieb, M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr, " & _
                "Def1Gueteklassen.IDHKSSO, M4Los.Sortiment, M4Los.EinheitMengeID " & _
                "FROM M4Los LEFT JOIN Def1Gueteklassen ON (M4Los.GuetevonID = Def1Gueteklassen.IDGuete) " & _
                "WHERE((Def1Gueteklassen.IDHKSSO = 1) And (M4Los.IDHieb = " & inthiebID & "))"
                clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
                clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
                If clsDbEPA.reader.HasRows Then
                    While clsDbEPA.reader.Read
                        ' The Object from GetValue is narrowed implicitly to Integer. A DBNull
                        ' here raises an exception, which ends in the Catch.
                        AktBaumartID = clsDbEPA.reader.GetValue(1)
                        AktkollektivID = clsDbEPA.reader.GetValue(2)
                        AktLosnr = clsDbEPA.reader.GetValue(3)
                        ' Example: Hieb 7, Baumart 3, Kollektiv 2, Los 5 gives the key {7, 3, 2,
                        ' 5, -1}. If Fill already loaded that row, nothing is added, so repeated
                        ' calls create no duplicates. Two reader rows with the same four IDs also
                        ' produce only one new row, because the first one added is found.
                        keys = New Object() {inthiebID, AktBaumartID, AktkollektivID, AktLosnr, -1}
                        row = dsvork.Tables("ErgM5HolzPreise").Rows.Find(keys)
                        If row Is Nothing Then
                            row = dsvork.Tables("ErgM5HolzPreise").NewRow
                            row("IDHieb") = inthiebID
                            row("IDBa") = AktBaumartID
                            row("IDKollektiv") = AktkollektivID
                            row("IDLosNr") = AktLosnr
                            row("IDGuete") = -1

                            row("Sortiment") = clsDbEPA.reader.GetValue(5)
                            row("EinheitMengeID") = clsDbEPA.reader.GetValue(6)
                            ' New rows default to EinheitErloesID 1, with zero price, discount,
                            ' VAT and volumes. FlagDPreis and IDPreis are not assigned.
                            row("EinheitErloesID") = 1
                            row("Dpreis") = 0
                            row("Skonto_pz") = 0
                            row("MwSt_pz") = 0
                            row("Vol_EfmoR") = 0
                            row("Vol_EfmmR") = 0
                            dsvork.Tables("ErgM5HolzPreise").Rows.Add(row)
                        End If
                    End While
                    ' Update sends only rows in the Added state. AcceptChanges then marks them
                    ' Unchanged. Both steps run only when the lot query returned rows.
                    adapter.Update(dsvork, "ErgM5Holzpreise")
                    dsvork.Tables("ErgM5Holzpreise").AcceptChanges()
                End If
                ' Closing the reader frees DBConnection1 for later commands. DBConnection1 itself
                ' stays open after the function, unlike DBConnection3 in the functions above.
                clsDbEPA.reader.Close()

            Catch ex As Exception
                MsgBox(ex.Message)
                insertModellGueteAlle = False
            End Try
        Finally
            ' The outer Finally runs after the inner Catch. The shared reader is therefore closed
            ' on both the success and failure paths.
            If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then
                clsDbEPA.reader.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Creates one price row per lot and quality class. The join pairs each lot with every class
    ''' whose IDGuete lies from GuetevonID to GuetebisID inclusive. Example: a lot with von 2 and
    ''' bis 4, where classes 2, 3 and 4 exist, yields three reader rows. Those give three price rows
    ''' with IDGuete 2, 3 and 4. The flow otherwise matches insertModellGueteAlle: clear, fill,
    ''' Find, add, Update, AcceptChanges.
    ''' </summary>
    Private Function insertModellGuetevonbis(ByVal inthiebID As Integer) As Boolean
        Try
            Dim adapter As OleDbDataAdapter
            Dim builder As OleDbCommandBuilder
            Dim row As DataRow
            Dim AktBaumartID As Integer, AktkollektivID As Integer, AktHolzqualiID As Integer, AktLosnr As Integer
            Dim keys() As Object
            Try
                insertModellGuetevonbis = True
                If clsDbEPA.DBConnection1.State = Data.ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                adapter = New OleDbDataAdapter
                builder = New OleDbCommandBuilder
                AktBaumartID = 0
                AktkollektivID = 0
                AktLosnr = 0
                AktHolzqualiID = 0
                If dsvork.Tables.Contains("ErgM5Holzpreise") Then
                    dsvork.Tables("ErgM5Holzpreise").Clear()
                End If

                Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, EinheitMengeID, EinheitErloesID, " & _
                                " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis " & _
                                "  FROM M5Holzpreise  " & _
                                " WHERE (IDHieb = " & inthiebID & ")"
                adapter = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                builder = New OleDbCommandBuilder(adapter)
                adapter.Fill(dsvork, "ErgM5Holzpreise")

                ' The column positions differ from the other insert query. Index 4 is the class
                ' ID, 5 is GuetevonID, 6 is Sortiment and 7 is EinheitMengeID.
                Lib_global.strsql = "SELECT M4Los.IDHieb, M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr, Def1Gueteklassen.IDGuete, M4Los.GuetevonID, M4Los.Sortiment, " & _
                "M4Los.EinheitMengeID " & _
                "FROM M4Los LEFT JOIN Def1Gueteklassen ON (M4Los.GuetevonID<=Def1Gueteklassen.IDGuete) AND (M4Los.GuetebisID>=Def1Gueteklassen.IDGuete) " & _
                "WHERE ((M4Los.IDHieb)= " & inthiebID & ")"
                clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
                clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
                If clsDbEPA.reader.HasRows Then
                    While clsDbEPA.reader.Read
                        AktBaumartID = clsDbEPA.reader.GetValue(1)
                        AktkollektivID = clsDbEPA.reader.GetValue(2)
                        AktLosnr = clsDbEPA.reader.GetValue(3)
                        ' If no class falls inside the range, the LEFT JOIN still returns the lot
                        ' once, with a null class ID. The lot then keys on its GuetevonID. For
                        ' example, von 9 with bis 8 matches no class, so IDGuete becomes 9.
                        If clsDbEPA.reader.IsDBNull(4) Then
                            AktHolzqualiID = clsDbEPA.reader.GetValue(5)
                        Else
                            AktHolzqualiID = clsDbEPA.reader.GetValue(4)
                        End If
                        keys = New Object() {inthiebID, AktBaumartID, AktkollektivID, AktLosnr, AktHolzqualiID}
                        row = dsvork.Tables("ErgM5HolzPreise").Rows.Find(keys)
                        If row Is Nothing Then
                            row = dsvork.Tables("ErgM5HolzPreise").NewRow
                            row("IDHieb") = inthiebID
                            row("IDBa") = AktBaumartID
                            row("IDKollektiv") = AktkollektivID
                            row("IDLosNr") = AktLosnr
                            row("IDGuete") = AktHolzqualiID

                            row("Sortiment") = clsDbEPA.reader.GetValue(6)
                            row("EinheitMengeID") = clsDbEPA.reader.GetValue(7)
                            row("EinheitErloesID") = 1
                            row("Dpreis") = 0
                            row("Skonto_pz") = 0
                            row("MwSt_pz") = 0
                            row("Vol_EfmoR") = 0
                            row("Vol_EfmmR") = 0
                            dsvork.Tables("ErgM5HolzPreise").Rows.Add(row)
                        End If
                    End While
                    adapter.Update(dsvork, "ErgM5Holzpreise")
                    dsvork.Tables("ErgM5Holzpreise").AcceptChanges()
                End If
                clsDbEPA.reader.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' RejectChanges removes the rows still in the Added state. The table then holds
                ' only what Fill loaded and what Update already accepted.
                dsvork.Tables("ErgM5Holzpreise").RejectChanges()
                insertModellGuetevonbis = False
            End Try
        Finally
            If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then
                clsDbEPA.reader.Close()
            End If
        End Try

    End Function


#End Region

    Private Sub btnBericht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' After the variant dropdown closes, the variant's name, diameter range and top diameter are
    ''' appended to rtbVarInfo, and its name to txtModell. Each close appends again, so both texts
    ''' grow with every selection. ucbPartnerModell is then refiltered to rows whose ID differs from
    ''' the current Hieb and whose DuBereichID equals the variant's IDDuBereich.
    ''' </summary>
    Private Sub ucbVariante_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbVariante.AfterCloseUp
        Dim strTextZV As String
        Try
            If ucbVariante.ActiveRow Is Nothing Then Exit Sub

            strTextZV = vbNewLine & ucbVariante.ActiveRow.Cells("NameVariante").Text & vbNewLine & _
                "vonDu_cm  " & _
                ucbVariante.ActiveRow.Cells("VonDu_cm").Text & "   bisDu_cm  " & _
                ucbVariante.ActiveRow.Cells("BisDu_cm").Text & vbNewLine & _
                "Zopfduchmeser_cm  " & _
                ucbVariante.ActiveRow.Cells("Zopfdurchmesser_cm").Text
            ' Substring(0, TextLength) is the entire existing text, so this line only appends
            ' strTextZV.
            rtbVarInfo.Text = rtbVarInfo.Text.Substring(0, rtbVarInfo.TextLength) & strTextZV
            txtModell.Text = txtModell.Text & " " & ucbVariante.ActiveRow.Cells("NameVariante").Text
            ' Both column filters are cleared before new conditions are added, so conditions from
            ' earlier selections do not pile up.
            ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("DuBereichID").FilterConditions.Clear()
            ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Clear()
            ucbPartnerModell.Text = Nothing
            If ucbVariante.ActiveRow Is Nothing = False Then
                ' This line reads ucbHiebID.ActiveRow. If no Hieb row is active, the resulting
                ' exception is shown by the Catch, and the partner filters stay cleared.
                ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Add(FilterComparisionOperator.NotEquals, ucbHiebID.ActiveRow.Cells("IDHieb").Value)
                ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("DuBereichID").FilterConditions.Add(FilterComparisionOperator.Equals, ucbVariante.ActiveRow.Cells("IDDuBereich").Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ucbVariante_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbVariante.ValueChanged
        ' Keeps the chosen variant's ID. Without an active row the previous ID stays.
        If ucbVariante.ActiveRow IsNot Nothing Then
            intMPVariante = ucbVariante.ActiveRow.Cells("ID").Value
        End If
    End Sub

    Private Sub uceHieb_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uceHieb.ValueChanged

    End Sub

End Class
