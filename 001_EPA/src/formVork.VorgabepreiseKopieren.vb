' Copies a chosen template price onto the lot selected in the ugrPreise grid and saves it to the
' database through the shared clsDbEPA connection. The template comes from Vor5Holzpreise,
' Vor5ZuAbschlag and Vor5KlPreise by IDPreis, and is written to M5Holzpreise, M5ZuAbschlag and
' M5KLPreise. The combo's close-up handler checks both selections, runs copyVorgPreise, then
' reloads the grid with loadpreise and reselects the lot. copyVorgPreise loads the target rows of
' the current Hieb into dsvork, changes them there and saves each table through a command-builder
' adapter. updnormPreise2 separately writes the active grid row back to M5Holzpreise by the key it
' is given. All queries share Lib_global.strsql, clsDbEPA.sqlCommand and clsDbEPA.reader, which
' each step overwrites.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Excel
Imports Infragistics.Win

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

    ''' <summary>
    ''' Writes the active grid row back to M5Holzpreise; the new values, including the key, are
    ''' taken from the grid cells, and the row is found by the key passed in.
    ''' </summary>
    Private Function updnormPreise2(ByVal inthieb As Integer, ByVal intba As Integer, ByVal intkoll As Integer, ByVal intlos As Integer, _
    ByVal intguete As Integer) As Boolean
        Dim intflagdpreis As Int16
        Try

            ' Opens the shared connection only when it is closed; nothing here closes it again.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            ' FlagDPreis is put into the SQL text as clsDbEPA.intTrue or intFalse rather than as a
            ' parameter, so the statement has nineteen placeholders: fourteen in SET and five in
            ' WHERE.
            If ugrPreise.ActiveRow.Cells("FlagDPreis").Value = True Then
                intflagdpreis = clsDbEPA.intTrue
            Else
                intflagdpreis = clsDbEPA.intFalse
            End If
            Lib_global.strsql = "UPDATE M5Holzpreise SET " & _
            "IDHieb = ?, " & _
            "IDBa = ?, " & _
            "IDKollektiv = ?, " & _
            "IDLosNr = ? , " & _
            "IDGuete = ?, " & _
            "EinheitMengeID = ?, " & _
            "EinheitErloesID = ?, " & _
            "FlagDPreis  = " & intflagdpreis & ", " & _
            " DPreis = ?, " & _
            " Skonto_pz = ?, " & _
            " MwSt_pz = ?, " & _
            " Vol_EfmoR = ?, " & _
            " Vol_EfmmR = ?, " & _
            " Kaeufer = ?, " & _
            "Sortiment = ? " & _
            "WHERE (IDHieb = ? AND IDBa = ?" & _
            " AND IDKollektiv = ? AND IDLosNr = " & _
            "? AND IDGuete = ?)"
            'schreibe Tabelle weg
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            ' OleDb binds ? placeholders by position and ignores these parameter names, so the
            ' AddWithValue calls must stay in exactly the order of the placeholders in the SQL
            ' text.
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ugrPreise.ActiveRow.Cells("IDHieb").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDBa", ugrPreise.ActiveRow.Cells("IDBa").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDKollektiv", ugrPreise.ActiveRow.Cells("IDKollektiv").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDLosNr", ugrPreise.ActiveRow.Cells("IDLosNr").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDGuete", ugrPreise.ActiveRow.Cells("IDGuete").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@EinheitMengeID", ugrPreise.ActiveRow.Cells("EinheitMengeID").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@EinheitErloesID", ugrPreise.ActiveRow.Cells("EinheitErloesID").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@DPreis", ugrPreise.ActiveRow.Cells("DPreis").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@Skonto_pz", ugrPreise.ActiveRow.Cells("Skonto_pz").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@MwSt_pz", ugrPreise.ActiveRow.Cells("MwSt_pz").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@Vol_EfmoR", ugrPreise.ActiveRow.Cells("Vol_EfmoR").Value)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@Vol_EfmmR", ugrPreise.ActiveRow.Cells("Vol_EfmmR").Value)
            ' Kaeufer and Sortiment take the cell's displayed Text rather than its Value.
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@Kaeufer", ugrPreise.ActiveRow.Cells("Kaeufer").Text)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@Sortiment", ugrPreise.ActiveRow.Cells("Sortiment").Text)
            ' The WHERE keys come from the arguments, so the row is found by its original key
            ' even when a key cell was edited.
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@wIDHieb", inthieb)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@wIDBa", intba)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@wIDKollektiv", intkoll)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@wIDLosNr", intlos)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@wIDGuete", intguete)
            clsDbEPA.sqlCommand.ExecuteNonQuery()
            ' The result is True only after the statement ran; on any exception the message is
            ' shown and the function returns its default False.
            updnormPreise2 = True
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Copies the template chosen in ucbVorPreis onto the lot of the active grid row in three
    ''' steps: the base price row, the surcharges and discounts, and the class prices. Each step
    ''' loads the current Hieb's target rows, changes them in dsvork, saves them with its adapter
    ''' and accepts the changes. Returns False only when an exception is caught.
    ''' </summary>
    Private Function copyVorgPreise() As Boolean
        Dim daM5HoPr As OleDbDataAdapter
        Dim daM5KlPr As OleDbDataAdapter
        Dim daM5ZuAb As OleDbDataAdapter
        Dim cmbM5ZuAb As OleDbCommandBuilder
        Dim cmbM5HoPr As OleDbCommandBuilder
        Dim cmbM5KlPr As OleDbCommandBuilder

        Dim intHiebNr As Integer
        Dim intBa As Integer
        Dim intKollektiv As Integer
        Dim intLos As Integer
        Dim intGüte As Integer
        Dim row2() As Object
        Dim rowKL As DataRow
        Dim rowM5ZuAb As DataRow
        Dim rowHP As DataRow
        Dim rowZuAb() As Object
        Dim rowKL2() As Object
        Try
            Dim blnDneu As Boolean = False
            ' The result starts as True and only the Catch block sets it to False, so the early
            ' exit for a missing price row below still reports success.
            copyVorgPreise = True
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            ' The three working tables are emptied before filling, so each call starts from the
            ' current database contents of the selected Hieb.
            If dsvork.Tables.Contains("ZuAbschlag") = True Then
                dsvork.Tables("ZuAbschlag").Clear()
            End If

            'Durchführung der Preiskopierung aus VorM5Holzpreise
            '--------------------------------------------------- 
            'Ziel-Tabelle: M5Holzpreise

            If dsvork.Tables.Contains("ErgM5Holzpreise") = True Then
                dsvork.Tables("ErgM5Holzpreise").Clear()
            End If
            If dsvork.Tables.Contains("ErgM5KLpreise") = True Then
                dsvork.Tables("ErgM5KLpreise").Clear()
            End If

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, EinheitErloesID, " & _
            " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis, OptiDuArtID, Sortiment " & _
            " FROM M5Holzpreise  " & _
            " WHERE (IDHieb = ?)"

            'Adapter anlegen
            daM5HoPr = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM5HoPr.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            ' AddWithKey loads the table's primary key into the DataTable, which the Rows.Find
            ' calls below need.
            daM5HoPr.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' The command builder derives the commands that daM5HoPr.Update uses from this SELECT.
            cmbM5HoPr = New OleDbCommandBuilder(daM5HoPr)
            daM5HoPr.Fill(dsvork, "ErgM5Holzpreise")
            'Durchführung der Preiskopierung aus VorM5ZuAbschlag
            '---------------------------------------------------
            'Ziel-Tabelle: M5ZuAbschlag
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, IDZuAb, Abschlag " & _
            " FROM M5ZuAbschlag  " & _
            " WHERE (IDHieb = ?)"

            'Adapter anlegen
            daM5ZuAb = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM5ZuAb.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daM5ZuAb.MissingSchemaAction = MissingSchemaAction.AddWithKey
            cmbM5ZuAb = New OleDbCommandBuilder(daM5ZuAb)
            daM5ZuAb.Fill(dsvork, "ZuAbschlag")

            intHiebNr = ugrPreise.ActiveRow.Cells("IDHieb").Value
            intBa = ugrPreise.ActiveRow.Cells("IDBa").Value
            intKollektiv = ugrPreise.ActiveRow.Cells("IDKollektiv").Value
            intLos = ugrPreise.ActiveRow.Cells("IDLosNr").Value
            ' A DBNull quality is looked up as IDGuete 0.
            If ugrPreise.ActiveRow.Cells("IDGuete").Value Is System.DBNull.Value Then
                intGüte = 0
            Else
                intGüte = ugrPreise.ActiveRow.Cells("IDGuete").Value
            End If

            ' Find matches these values against the primary key columns in their order; e.g. Hieb
            ' 12, Ba 3, Kollektiv 1, Los 5 and an empty Güte give {12, 3, 1, 5, 0}. The table was
            ' filled as ErgM5Holzpreise, and this spelling still finds it because DataSet table
            ' names match case-insensitively when only one table fits.
            row2 = {intHiebNr, intBa, intKollektiv, intLos, intGüte}
            rowHP = dsvork.Tables("ErgM5HolzPreise").Rows.Find(row2)
            ' No price row is created here: without a matching M5Holzpreise row the copy stops
            ' after the message, before anything is written.
            If rowHP Is Nothing Then
                MsgBox("Fehler, Güte zu Los nicht angelegt in Tabelle M5Holzpreise")
                Exit Try
            End If
            rowHP("IDHieb") = intHiebNr
            rowHP("IDBa") = intBa
            rowHP("IDKollektiv") = intKollektiv
            rowHP("IDLosNr") = intLos
            rowHP("IDGuete") = intGüte
            ' Price, discount and VAT are zeroed first, so a template holding null in these
            ' columns leaves 0 rather than the old values.
            rowHP("DPreis") = 0
            rowHP("Skonto_pz") = 0
            rowHP("MwSt_pz") = 0
            'lese VorM5Holzpreise (satzweise sequentiell lesender Zugriff)
            Lib_global.strsql = " SELECT EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, " & _
            " MwSt_pz, Kaeufer, IDPreis, Sortiment FROM Vor5Holzpreise " & _
            " WHERE (IDPreis =  ?) "
            'SqlCommand anlegen
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDPreis", ucbVorPreis.Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            ' Only the first template row is read. When IDPreis finds none, the row keeps its
            ' other columns, and Update below still saves the zeroed prices.
            If clsDbEPA.reader.HasRows = True Then
                clsDbEPA.reader.Read()
                rowHP("EinheitMengeID") = clsDbEPA.reader.GetValue(0)
                rowHP("EinheitErloesID") = clsDbEPA.reader.GetValue(1)
                rowHP("FlagDPreis") = clsDbEPA.reader.GetValue(2)
                If clsDbEPA.reader.IsDBNull(3) = False Then
                    rowHP("DPreis") = clsDbEPA.reader.GetValue(3)
                End If
                If clsDbEPA.reader.IsDBNull(4) = False Then
                    rowHP("Skonto_pz") = clsDbEPA.reader.GetValue(4)
                End If
                If clsDbEPA.reader.IsDBNull(5) = False Then
                    rowHP("MwSt_pz") = clsDbEPA.reader.GetValue(5)
                End If
                rowHP("Kaeufer") = clsDbEPA.reader.GetValue(6)
                rowHP("IDPreis") = clsDbEPA.reader.GetValue(7)
                ' Sortiment is copied only when the target row has none, so an existing assortment
                ' is kept.
                If rowHP("Sortiment") Is Nothing OrElse IsDBNull(rowHP("Sortiment")) Then
                    rowHP("Sortiment") = clsDbEPA.reader.GetValue(8)
                End If

            End If
            'Reader schließen
            clsDbEPA.reader.Close()
            'UpdateDataset
            daM5HoPr.Update(dsvork, "ErgM5HolzPreise")
            'AcceptChanges
            dsvork.Tables("ErgM5HolzPreise").AcceptChanges()
            'Abschlag
            Lib_global.strsql = "SELECT IDPreis, IDZuAb, Abschlag  FROM Vor5ZuAbschlag" & _
            " WHERE (IDPreis = ?)"

            'SqlCommand anlegen
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDPreis", ucbVorPreis.Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            If clsDbEPA.reader.HasRows = True Then
                Do While clsDbEPA.reader.Read()
                    ' Each template entry is matched by the lot's five-part key plus its IDZuAb
                    ' (column 1). E.g. template entries 3 and 7, where the lot already has 3,
                    ' update the Abschlag of 3 and add a new row for 7. Target entries that are
                    ' not in the template are left unchanged.
                    rowZuAb = {intHiebNr, intBa, intKollektiv, intLos, intGüte, clsDbEPA.reader.GetValue(1)}
                    rowM5ZuAb = dsvork.Tables("ZuAbschlag").Rows.Find(rowZuAb)
                    If rowM5ZuAb Is Nothing Then
                        ' blnDneu marks a row that is not yet in the table; it is reset after the
                        ' Add, so each pass of the loop starts with False.
                        blnDneu = True
                        rowM5ZuAb = dsvork.Tables("ZuAbschlag").NewRow
                        rowM5ZuAb("IDHieb") = intHiebNr
                        rowM5ZuAb("IDBa") = intBa
                        rowM5ZuAb("IDKollektiv") = intKollektiv
                        rowM5ZuAb("IDLosNr") = intLos
                        rowM5ZuAb("IDGuete") = intGüte
                        rowM5ZuAb("IDZuAb") = clsDbEPA.reader.GetValue(1)
                    End If
                    ' Abschlag is set on found and new rows alike. A new row is added only after
                    ' its key columns are filled, since Add checks the primary key.
                    rowM5ZuAb("Abschlag") = clsDbEPA.reader.GetValue(2)
                    If blnDneu = True Then
                        blnDneu = False
                        dsvork.Tables("ZuAbschlag").Rows.Add(rowM5ZuAb)
                    End If

                Loop

            End If
            'Reader schließen
            clsDbEPA.reader.Close()
            'UpdateDataset
            daM5ZuAb.Update(dsvork, "ZuAbschlag")
            'AcceptChanges
            dsvork.Tables("ZuAbschlag").AcceptChanges()

            'Durchführung der Preiskopierung aus VorM5KLPreise
            '---------------------------------------------------
            'Ziel-Tabelle: M5KLPreise
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis  " & _
           " FROM M5KLPreise  " & _
           " WHERE (IDHieb = ?)"
            'Adapter anlegen
            daM5KlPr = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM5KlPr.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daM5KlPr.MissingSchemaAction = MissingSchemaAction.AddWithKey
            cmbM5KlPr = New OleDbCommandBuilder(daM5KlPr)
            ' The class prices follow the same load, match, add and save pattern, keyed by the lot
            ' plus HKSKlID.
            daM5KlPr.Fill(dsvork, "ErgM5KLPreise")

            Lib_global.strsql = "SELECT IDPReis, HKSKlID, Preis  " & _
            " FROM Vor5KlPreise" & _
            " WHERE (IDPreis = ?) "
            clsDbEPA.sqlCommand = New OleDbCommand(Lib_global.strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDPreis", ucbVorPreis.Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            If clsDbEPA.reader.HasRows = True Then

                Do While clsDbEPA.reader.Read()
                    rowKL2 = {intHiebNr, intBa, intKollektiv, intLos, intGüte, clsDbEPA.reader.GetValue(1)}
                    rowKL = dsvork.Tables("ErgM5KLPreise").Rows.Find(rowKL2)
                    If rowKL Is Nothing Then
                        blnDneu = True
                        rowKL = dsvork.Tables("ErgM5KLPreise").NewRow
                        rowKL("IDHieb") = intHiebNr
                        rowKL("IDBa") = intBa
                        rowKL("IDKollektiv") = intKollektiv
                        rowKL("IDLosNr") = intLos
                        rowKL("IDGuete") = intGüte
                        rowKL("HKSKlID") = clsDbEPA.reader.GetValue(1)
                        ' New class rows start with both volumes 0, while existing rows keep their
                        ' volumes and only get the new Preis.
                        rowKL("Vol_EfmoR") = 0
                        rowKL("Vol_EfmmR") = 0

                    End If
                    rowKL("Preis") = clsDbEPA.reader.GetValue(2)
                    If blnDneu = True Then
                        blnDneu = False
                        dsvork.Tables("ErgM5KLPreise").Rows.Add(rowKL)
                    End If

                Loop

            End If
            'Reader schließen
            clsDbEPA.reader.Close()
            'UpdateDataset
            daM5KlPr.Update(dsvork, "ErgM5KLPreise")
            'AcceptChanges
            dsvork.Tables("ErgM5KLPreise").AcceptChanges()

        Catch ex As Exception
            ' No transaction spans the three steps, so rows already saved by an earlier Update
            ' stay in the database. The reader is closed if still open so the shared connection
            ' can serve later commands.
            copyVorgPreise = False
            If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then
                clsDbEPA.reader.Close()
            End If
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Runs the copy when the template combo closes, then reloads the grid and reselects the lot.
    ''' </summary>
    Private Sub ucbVorPreis_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbVorPreis.AfterCloseUp
        Dim row As Integer
        If ucbVorPreis.ActiveRow Is Nothing Then
            MsgBox("Bitte wählen Sie den zu kopierende Preis aus!")
            Exit Sub
        End If
        If ugrPreise.ActiveRow Is Nothing Then
            MsgBox("Bitte markieren Sie in der Tabelle das Los " & vbNewLine & _
             "in das die Preise kopiert werden sollen!")
        ElseIf blnaction = False Then
            blnaction = True
        Else
            If copyVorgPreise() = False Then
                MsgBox("Das Kopieren der Vorgabe-Preise ist fehlgeschlagen!")
            Else
                ' The top-level row's index is kept, taking the parent when a child row is active,
                ' because the row is found again by position after loadpreise reloads the grid.
                ' This relies on the reload returning the rows in the same order.
                If ugrPreise.ActiveRow.HasParent Then
                    row = Val(ugrPreise.ActiveRow.ParentRow.ListIndex.ToString)
                Else
                    row = Val(ugrPreise.ActiveRow.ListIndex.ToString)
                End If

                Call loadpreise()
                ugrPreise.ActiveRow = ugrPreise.Rows(row)
                ugrPreise.ActiveRow.ExpandAll()

            End If
        End If
        ' The combo is cleared on every path except a missing template selection, so each further
        ' copy needs the template to be chosen again.
        ucbVorPreis.Value = System.DBNull.Value
    End Sub
End Class
