' Reads and updates the model-tree tables of external survey series through OleDb, using the
' shared connections cnnDbHieb and cnnDbWork from clsGlobal. The query routines open their
' connection when they find it closed and leave it open afterwards, so one open connection is
' shared across calls. They either fill a DataTable through an adapter or walk a DataReader to
' build a list of ModellBaum objects, a Boolean flag or a comma-separated list of BaumartID
' values. They report errors in a message box and still return whatever they had built by then.
' Formzahlberechnung is the only routine that writes back: it computes form values row by row and
' sends them through a CommandBuilder-generated UPDATE, reporting problems through strMsg instead.
' GetConnectionUDL and GetConnectionMDB only build connections; they do not open them.
Imports System.Data.OleDb

Partial Public Class clsDbEPA

#Region "übergreifende Routinen"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Berechnet die Formigkeitszahlen von Abschnitten! 
    ''' Überschreibt die Daten von Datenfeld IDFormigkeit und FormigkeitZahl!  
    ''' </summary>
    ''' <param name="strMsg"></param>
    ''' <remarks></remarks>
    ''' <history> erstellt           03.05.06
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Shared Sub Formzahlberechnung(ByRef strMsg As String)

        Dim IDBa, Gewicht, IDFormigkeit As Integer
        Dim BHD, D7, H, FormigkeitZahl As Single
        Dim lngJahr As Long

        Dim FormigkeitZahlAlt As Single

        ' When clsGlobal.libSchaft is Nothing the routine does nothing and strMsg keeps the
        ' caller's value; strMsg is only written for an empty table or an exception, so an
        ' unchanged strMsg after a run with data means no error was caught.
        If Not clsGlobal.libSchaft Is Nothing Then

            ' Only a Closed connection is opened here; a connection in any other state is used as
            ' it is.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            Dim intAnzahlZeilen As Integer
            Dim intZeile As Integer
            Dim D7Alt As Single

            'Variablendefinition Datenzugriff
            Dim tbl As DataTable = New DataTable
            Dim dta As OleDbDataAdapter = New OleDbDataAdapter
            Dim strSQL As String
            Dim row As DataRow
            Dim dcb As OleDbCommandBuilder
            Dim x As Exception
            Dim y As Exception

            Try
                'Kommando zur Auswahl aller Datensätze ohne Datenfelder IDKollektiv , FormigkeitBaum, SortenDef2
                strSQL = "SELECT IDBa, BHD, D7, H, Gewicht, EingabeDatum, IDFormigkeit, FormigkeitZahl " &
                         "FROM IniM0FormigkeitBaum ORDER BY IDBa, BHD, D7, H"

                ' The select list must contain the key columns of IniM0FormigkeitBaum so the
                ' CommandBuilder can build the UPDATE; calling GetUpdateCommand right after
                ' creating the builder makes a table without a usable key throw inside this Try,
                ' ending in the FORMIGKEIT message before anything is computed.
                dta.SelectCommand = New OleDbCommand(strSQL)

                'Setzen des Connection-Objects 
                dta.SelectCommand.Connection = clsGlobal.cnnDbHieb

                'Erstellung des CommandBuilder-Objects 
                dcb = New OleDbCommandBuilder(dta)

                'Die GetUpdateCommand-Methode liefert das dynamisch generierte UPDATE-Kommando  
                dcb.GetUpdateCommand()

                'Abholen des Schemas und der Daten
                dta.FillSchema(tbl, SchemaType.Source)
                ' FillSchema before Fill gives tbl the source column types and primary key, so
                ' values assigned to IDFormigkeit and FormigkeitZahl are checked against those
                ' types when they are set.
                dta.Fill(tbl)

                'Wurden Daten gefunden, dann die Formigkeit einsetzen, 
                'ansonsten abbrechen. 
                If tbl.Rows.Count > 0 Then

                    'Initialisierung der Laufvariablen
                    intAnzahlZeilen = 0
                    D7Alt = 0.0
                    lngJahr = 0
                    FormigkeitZahlAlt = 0.0

                    'Durchlaufen der Tabelle 
                    For intZeile = 0 To tbl.Rows.Count - 1

                        row = tbl.Rows(intZeile)

                        ' IDBa, BHD, D7 and H are assigned without a DBNull check, so a NULL in
                        ' any of them raises a cast error that ends the whole run through the
                        ' first Catch, before any row is written.
                        IDBa = row.Item("IDBa")

                        BHD = row.Item("BHD")
                        D7 = row.Item("D7")
                        H = row.Item("H")

                        ' A NULL weight is taken as 0.
                        If IsDBNull(row.Item("Gewicht")) = False Then
                            Gewicht = row.Item("Gewicht")
                        Else
                            Gewicht = 0
                        End If

                        ' RechneFormigkeitBaum gets IDBa, BHD, D7 and H, and its results are read
                        ' from IDFormigkeit and FormigkeitZahl right after the call.
                        clsGlobal.RechneFormigkeitBaum(IDBa, BHD, D7, H, IDFormigkeit, FormigkeitZahl)

                        ' When either output is -1 the row is not edited, so it keeps its stored
                        ' form values and is left out of the later UPDATE.
                        If FormigkeitZahl <> -1 And IDFormigkeit <> -1 Then
                            ' BeginEdit and EndEdit group both assignments into one edit, so the
                            ' row is marked modified once and constraints are checked at EndEdit.
                            row.BeginEdit()
                            row.Item("IDFormigkeit") = IDFormigkeit
                            row.Item("FormigkeitZahl") = FormigkeitZahl
                            row.EndEdit()
                        End If

                    Next 'Datensätze in der Tabelle 

                Else
                    ' With no rows the routine leaves before the Update step, so nothing is
                    ' written.
                    strMsg = "keine Daten zur Ermittlung von Formigkeitsdaten in Tabelle netHieb.IniM0FormigkeitBaum"
                    Exit Sub
                End If 'Wurden überhaupt Daten gefunden ?

            Catch x
                ' All edits so far exist only in tbl, so leaving here writes none of them, not
                ' even rows computed before the failing one.
                strMsg = "Dataset FORMIGKEIT nicht gefüllt. " & x.Message
                Exit Sub
            End Try

            ' Update sends one UPDATE per modified row; on the first failing row it throws, and
            ' rows sent before it stay written in the database.
            Try
                'buchen der Änderungen per update 
                dta.Update(tbl)
            Catch y
                strMsg = "Dataset-Änderungen nicht in DB schreibbar. " & y.Message
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Stellt eine Datenverbindung zu einem Welt-Test
    ''' über eine UDL-Datei her
    ''' </summary>
    ''' <param name="Filename">UDL-Datei Pfad in Voll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>24.05.06, erstellt</history>
    Public Shared Function GetConnectionUDL(ByVal Filename As String) As OleDb.OleDbConnection

        ' The connection is only configured here; the caller opens it and is responsible for
        ' closing it.
        Dim cn As New OleDb.OleDbConnection
        Dim ConnectionString As New Data.OleDb.OleDbConnectionStringBuilder

        Try
            ' FileName sets the File Name keyword, which makes the OLE DB provider read provider
            ' and data source from the UDL file when the connection is opened, so a bad path
            ' surfaces at Open rather than here.
            ConnectionString.FileName = Filename
            cn.ConnectionString = ConnectionString.ConnectionString

        Catch ex As Exception
            ' After this message the connection is still returned, without a connection string.
            MsgBox("Öffnen einer Datenverbindung mittels UDL-Datei schlug fehl: " & _
                     "UDL-Dateiname: " & Filename)
        End Try

        Return cn
    End Function

    ''' <summary>
    ''' Liefert eine Datatable mit externen Modellbäumen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>24.07.06 erstellt</history>
    Public Shared Function GetTableM0SerienExternVoll() As DataTable

        Dim cmd As OleDbCommand
        Dim strSQL As String
        Dim dt As New DataTable

        Try

            ' M0SerienExternVoll is read through cnnDbWork here, unlike the routines that use
            ' cnnDbHieb.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            ' One row per pair of KennungBestand and ModellHiebID: the Access aggregate Last()
            ' takes Beschreibung from the last row of each group, and GueteIdAbschnitt1 is summed,
            ' e.g. three rows of one pair with values 1, 2 and 0 give one row with 3.
            strSQL = "SELECT KennungBestand, ModellHiebID, Last(Beschreibung) AS LetzterWertvonBeschreibung, " & _
                                "       Sum(M0SerienExternVoll.GueteIdAbschnitt1) AS SummevonGueteIdAbschnitt1 " & _
                                " FROM (M0SerienExternVoll) " & _
                                "GROUP BY KennungBestand, ModellHiebID;"

            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            Dim da As New OleDb.OleDbDataAdapter(cmd)

            'Ausführung der SelectMethode des DataAdapters
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dt = New DataTable
                da.Fill(dt)
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetTableM0SerienExternVoll:" & ex.Message
            Call MsgBox(strMessage)
        Finally
            ' Assigning in Finally makes every path return dt, so after an error the caller gets
            ' an empty table, or whatever Fill had loaded before failing, rather than Nothing.
            GetTableM0SerienExternVoll = dt
        End Try

    End Function

    ''' <summary>
    ''' Liefert eine Datatable mit externen Modellbäumen einer Erhebungsserie
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>24.07.06 erstellt
    ''' 18.08.2011 angepasst: cnnDBWork --> cnnDBHieb
    ''' </history>
    Public Shared Function GetTableM0SerienExternSchaetzung(ByVal IDSerie As Integer) As DataTable

        Dim cmd As OleDbCommand
        Dim strSQL As String
        Dim dt As New DataTable

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            ' Grouping by all four selected columns yields each distinct combination once, and
            ' HAVING keeps only the requested series; IDSerie is an Integer, so its text is digits
            ' with an optional minus, e.g. 7 gives "HAVING (IDSerie= 7 )".
            strSQL = "SELECT IDSerie, KennungBestand, ModellHiebID, ModellHiebIDPartner " & _
                     "FROM M0SerienExternSchaetzung " & _
                     "GROUP BY IDSerie, KennungBestand, ModellHiebID, ModellHiebIDPartner " & _
                     "HAVING (IDSerie= " & IDSerie & " ) " & _
                     "ORDER BY IDSerie, KennungBestand, ModellHiebID"

            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
            Dim da As New OleDb.OleDbDataAdapter(cmd)

            'Ausführung der SelectMethode des DataAdapters
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dt = New DataTable
                da.Fill(dt)
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetTableM0SerienExternSchaetzung:" & ex.Message
            Call MsgBox(strMessage)
        Finally
            ' On any failure the empty or partly filled dt is returned.
            GetTableM0SerienExternSchaetzung = dt
        End Try

    End Function


    ''' <summary>
    ''' Liefert eine Datatable mit Baumarten Zuordnung und zugehöriger Germ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>20.03.2009 erstellt
    ''' mit Ergänzung der Baumart in Tabelle M0SerienExternSchaetzung prüfen, 
    ''' ob diese defniert ist,
    ''' selects: GetTableBaumartName, GetBAListeCSV(Ergänzung Sql Cmd.Text)
    ''' </history>
    Public Shared Function GetTableBaumartName() As DataTable

        Dim cmd As OleDbCommand
        Dim strSQL As String
        Dim dt As New DataTable

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            ' Reads the whole assignment table unfiltered, one row per IDBa with its Germ text,
            ' sorted by IDBa.
            strSQL = "SELECT IDBa, Germ FROM Def1BaZuordnung ORDER BY IDBa"

            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
            Dim da As New OleDb.OleDbDataAdapter(cmd)

            'Ausführung der SelectMethode des DataAdapters
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dt = New DataTable
                da.Fill(dt)
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetTableM0SerienExternVoll:" & ex.Message
            Call MsgBox(strMessage)
        Finally
            GetTableBaumartName = dt
        End Try

    End Function

    ''' <summary>
    ''' GetFlagD7ausExternVoll, Ermittelt ob in externen Modelldaten
    ''' D7 mit Werten ausgefüllt ist
    ''' </summary>
    ''' <param name="KennungBestandExtern">externe BestandsKennung</param>
    ''' <param name="ExternBaumartID"></param>
    ''' <param name="ExternKollektivID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>29.07.06 erstellt</history>
    Public Shared Function GetFlagD7ausExternVoll(ByVal KennungBestandExtern As String, ByVal ExternBaumartID As Short, ByVal ExternKollektivID As Short) As Boolean

        ' The reader starts as Nothing so that the Finally block can tell whether ExecuteReader
        ' was ever reached.
        Dim cmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim flag As Boolean = False

        Try

            ' The sum runs over all matching rows and comes back as a single row. It is NULL
            ' when no matching row holds a D7 value, and the flag then stays False.
            strSQL = "SELECT Sum(D7_cm) AS SummeD7 " & _
                                 "FROM (M0SerienExternVoll) " & _
                                 "WHERE(((KennungBestand) = ? ) " & _
                                 " And ((BaumartID) = ?) " & _
                                 " And ((KollektivID) = ?) " & _
                                 " And ((BHD_cm) > 0) " & _
                                 " And ((Hoehe_m) > 0) " & _
                                 " And ((Anzahl) > 0)) " & _
                                 " ;"

            ' The flag is read from cnnDbWork, which this routine opens when closed.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            ' OleDb binds "?" placeholders by position, not by name, so the parameters must be
            ' added in the order KennungBestand, BaumartID, KollektivID; names and SourceColumn
            ' play no part when the command is executed directly.
            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            param = cmd.Parameters.Add("@KennungBestand", OleDbType.Char)
            param.SourceColumn = "KennungBestand"
            param.Value = KennungBestandExtern
            param = cmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            param.SourceColumn = "BaumartID"
            param.Value = ExternBaumartID
            param = cmd.Parameters.Add("@KollektivID", OleDbType.SmallInt)
            param.SourceColumn = "KollektivID"
            param.Value = ExternKollektivID

            dr = cmd.ExecuteReader
            ' An aggregate query without GROUP BY returns exactly one row, so HasRows is true even
            ' when no record matches; the NULL check below covers that case.
            If dr.HasRows Then

                dr.Read()

                If Not dr.IsDBNull(0) Then
                    ' The comparison is late-bound on the returned sum: D7 values 0 and 0 give 0
                    ' and False, a single 12.5 gives True, and a negative sum also gives False.
                    flag = (dr.GetValue(0) > 0)
                End If

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetFlagD7ausExternVoll:" & ex.Message
            Call MsgBox(strMessage)
        Finally
            ' Closing the reader here covers both the normal and the error path; the connection
            ' itself stays open.
            If dr IsNot Nothing Then dr.Close()
            'return-Wert gleichsetzen
            GetFlagD7ausExternVoll = flag
        End Try

    End Function

    ''' <summary>
    ''' GetModellbaumAusExternVoll Liefert eine ArrayList von Modellbäumen
    ''' </summary>
    ''' <param name="KennungBestandExtern">externe BestandsKennung</param>
    ''' <param name="ExternBaumartID"></param>
    ''' <param name="ExternKollektivID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>26.09.06 ergängt mit Mittengüte und nur lesen wenn entsprechendes Flag True</history>
    ''' <history>29.07.06 erstellt</history>
    Public Shared Function GetModellbaumAusExternVoll(ByVal KennungBestandExtern As String, _
                                                      ByVal ExternBaumartID As Short, _
                                                      ByVal ExternKollektivID As Short, _
                                                      ByVal FlagMitGueten As Boolean _
                                                    ) As ArrayList

        Dim cmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim MdBa As ClsGlobal.ModellBaum
        Dim list As New ArrayList

        Try

            ' Rows that agree on every grouped column are merged and their Anzahl summed, e.g. two
            ' records with BHD 30 cm, height 25 m and identical other values, one with Anzahl 2
            ' and one with 3, give one tree with 5; KollektivID is grouped but fixed by the WHERE
            ' clause.
            strSQL = _
                    "SELECT BHD_cm, Hoehe_m, AstfreieSchaftlaenge_m, Sum(Anzahl) AS SummevonAnzahl, " & _
                    "D7_cm, Kronenbruch, XHolzLaenge_m, GueteIdAbschnitt1, LaengeAbschnitt1_m, " & _
                    "GueteIdAbschnitt2, LaengeAbschnitt2_m, GueteIdAbschnitt3 " & _
                    "FROM (M0SerienExternVoll) " & _
                    "WHERE(((KennungBestand) = ? ) " & _
                    " And ((BaumartID) = ?) " & _
                    " And ((KollektivID) = ?) " & _
                    " And ((BHD_cm) > 0) " & _
                    " And ((Hoehe_m) > 0) " & _
                    " And ((Anzahl) > 0)) " & _
                    "GROUP BY KollektivID, BHD_cm, Hoehe_m, " & _
                    " AstfreieSchaftlaenge_m, Kronenbruch, XHolzLaenge_m, " & _
                    " GueteIdAbschnitt1, LaengeAbschnitt1_m, " & _
                    " GueteIdAbschnitt2, LaengeAbschnitt2_m, " & _
                    " GueteIdAbschnitt3, D7_cm ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            ' Same positional binding as in GetFlagD7ausExternVoll: the order of Add calls must
            ' follow the order of the "?" marks.
            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            param = cmd.Parameters.Add("@KennungBestand", OleDbType.Char)
            param.SourceColumn = "KennungBestand"
            param.Value = KennungBestandExtern
            param = cmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            param.SourceColumn = "BaumartID"
            param.Value = ExternBaumartID
            param = cmd.Parameters.Add("@KollektivID", OleDbType.SmallInt)
            param.SourceColumn = "KollektivID"
            param.Value = ExternKollektivID

            dr = cmd.ExecuteReader
            If dr.HasRows Then
                ' The reader indexes follow the SELECT list: 0 BHD_cm, 1 Hoehe_m, 2
                ' AstfreieSchaftlaenge_m, 3 the summed Anzahl, 4 D7_cm, 5 Kronenbruch, 6
                ' XHolzLaenge_m, 7 to 10 grade and length of sections one and two, 11 grade of
                ' section three; changing the SELECT means changing these indexes.
                Do While dr.Read()

                    ' Each row gets a fresh ModellBaum, so a NULL column leaves that field at
                    ' whatever the constructor set.
                    MdBa = New ClsGlobal.ModellBaum

                    'initialisieren der Baumdaten
                    If Not dr.IsDBNull(0) Then
                        ' GetFloat only accepts a column stored as Single; any other type throws,
                        ' ends the loop in the Catch, and the caller receives the trees read
                        ' before that row.
                        MdBa.Bhd = dr.GetFloat(0)
                    End If
                    If Not dr.IsDBNull(1) Then
                        MdBa.Hoehe = dr.GetFloat(1)
                    End If
                    If Not dr.IsDBNull(2) Then
                        MdBa.SL = dr.GetFloat(2)
                    End If
                    If Not dr.IsDBNull(3) Then
                        ' GetValue is used because the type of Sum(Anzahl) is chosen by the
                        ' database, not by the column.
                        MdBa.Anzahl = dr.GetValue(3)
                    End If
                    If Not dr.IsDBNull(4) Then
                        MdBa.D7 = dr.GetFloat(4)
                    End If
                    ' Without FlagMitGueten only dimensions and count are filled, and all grade
                    ' and length fields keep their initial values.
                    If FlagMitGueten Then
                        If Not dr.IsDBNull(5) Then
                            MdBa.Kronenbruch = dr.GetBoolean(5)
                        End If
                        If Not dr.IsDBNull(6) Then
                            MdBa.XholzLaenge = dr.GetFloat(6)
                        End If

                        If Not dr.IsDBNull(7) Then
                            ' GetInt16 requires the grade columns to be 16-bit integers, Access
                            ' type Integer.
                            MdBa.Guete_1 = dr.GetInt16(7)
                        End If
                        If Not dr.IsDBNull(8) Then
                            MdBa.Laenge_1 = dr.GetFloat(8)
                        End If

                        If Not dr.IsDBNull(9) Then
                            MdBa.Guete_2 = dr.GetInt16(9)
                        End If
                        If Not dr.IsDBNull(10) Then
                            MdBa.Laenge_2 = dr.GetFloat(10)
                        End If

                        If Not dr.IsDBNull(11) Then
                            MdBa.Guete_3 = dr.GetInt16(11)
                        End If

                        ' die Laufzahl der Güten y als Interger
                        If MdBa.Guete_1 = 0 Then
                            ' A first-section grade of 0 after reading is replaced by 40; sections
                            ' two and three get no such replacement, and it only happens when
                            ' grades are read at all.
                            MdBa.Guete_1 = 40
                        End If


                    End If

                    ' Ba and Kollektiv are taken from the arguments, not from the row; the WHERE
                    ' clause limits the rows to these two values.
                    MdBa.Ba = ExternBaumartID
                    MdBa.Kollektiv = ExternKollektivID

                    ' ArrayList holds Object, so callers must cast elements back to ModellBaum.
                    list.Add(MdBa)

                    MdBa = New ClsGlobal.ModellBaum

                Loop
            End If

            'Trimmt die ArrayList auf den Anzahl der Elemente
            list.TrimToSize()

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetModellbaumAusExternVoll:" & ex.Message
            Call MsgBox(strMessage)
        Finally
            ' After an error the returned list holds the trees added before the failure;
            ' TrimToSize is then skipped.
            If dr IsNot Nothing Then dr.Close()
            'return-Wert gleichsetzen
            GetModellbaumAusExternVoll = list
        End Try

    End Function


    '''<summary>
    '''Stellt eine Access Datenverbindung zu einer MDB-Datei her
    ''' </summary>
    ''' <param name="Filename">MDB Pfad in Voll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>06.08.2009 erstellt
    ''' 06.08.2009 angepasst:
    ''' cnStr.ConnectionString = OleDb.OleDbConnection()
    ''' 
    ''' </history>
    Public Shared Function GetConnectionMDB(ByVal Filename As String) As OleDb.OleDbConnection

        ' The connection is only configured, not opened.
        Dim cn As New OleDb.OleDbConnection
        Dim ConnectionString As New Data.OleDb.OleDbConnectionStringBuilder

        Try
            ConnectionString.DataSource = Filename
            ' The Jet 4.0 provider opens Access .mdb files and is available only to 32-bit
            ' processes, so the caller must run as 32-bit to open this connection.
            ConnectionString.Provider = "Microsoft.Jet.OLEDB.4.0"
            cn.ConnectionString = ConnectionString.ConnectionString
        Catch ex As Exception
            MsgBox("Öffnen einer MS Access Datenverbindung schlug fehl: " & _
                                 "Datenbank-Dateiname: " & Filename)
        End Try

        Return cn
    End Function

    ''' <summary>
    ''' Liefert eine Datatable von Baumarten und Modellen einer Erhebungsserie
    ''' </summary>
    ''' <param name="IDSerie"></param>
    ''' <param name="FlagKollektiv">Flag, ob auch das Kollektiv zu liefern ist</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>07.10.2009, mit Bedingung GROUP BY M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ, M2BaKollInfo.IDKollektiv
    ''' </history>
    Public Shared Function GetDataBaumartenModelle(ByVal IDSerie As Integer _
                                                  , ByVal FlagKollektiv As Boolean _
                                                    ) As DataTable

        Dim cmd As OleDbCommand
        Dim strSQL As String
        Dim dt As DataTable = Nothing
        Try
            ' Path of the join: series assignment to model Hieb IDs in M1HiebID, then to species
            ' and collective info in M2BaKollInfo, then to the species name in Def1BaZuordnung;
            ' grouping by all selected columns makes each combination appear once, ordered by
            ' IDHieb.
            strSQL = "SELECT M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ " & _
                     "FROM ((M0SerienZuordnung INNER JOIN M1HiebID ON M0SerienZuordnung.ModellHiebID = M1HiebID.IDHieb) " & _
                     "INNER JOIN M2BaKollInfo ON M1HiebID.IDHieb = M2BaKollInfo.IDHieb) " & _
                     " INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa " & _
                     "WHERE(((M0SerienZuordnung.IDSerie) = ? )) " & _
                     " GROUP BY M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ " & _
                     "ORDER BY M2BaKollInfo.IDHieb;"
            ' The query with IDKollektiv replaces the first one, giving one row per collective,
            ' e.g. a Hieb with species 1 in collectives 1 and 2 yields two rows instead of one.
            If FlagKollektiv Then
                strSQL = "SELECT M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ, M2BaKollInfo.IDKollektiv " & _
                         "FROM ((M0SerienZuordnung INNER JOIN M1HiebID ON M0SerienZuordnung.ModellHiebID = M1HiebID.IDHieb) " & _
                         " INNER JOIN M2BaKollInfo ON M1HiebID.IDHieb = M2BaKollInfo.IDHieb) " & _
                         " INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa " & _
                         "WHERE(((M0SerienZuordnung.IDSerie) = ? )) " & _
                         " GROUP BY M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ, M2BaKollInfo.IDKollektiv " & _
                         "ORDER BY M2BaKollInfo.IDHieb;"
            End If

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
            Dim param As New OleDbParameter
            ' The single "?" in either query is bound to this parameter.
            param = cmd.Parameters.Add("@IDSerie", OleDbType.Integer)
            param.SourceColumn = "IDSerie"
            param.Value = IDSerie

            Dim da As New OleDb.OleDbDataAdapter(cmd)

            'Ausführung der SelectMethode des DataAdapters
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dt = New DataTable
                da.Fill(dt)
            End If

        Catch ex As Exception
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
                                         & " Meldung: " & ex.Message & vbNewLine _
                                         & " Quelle:" & vbTab & ex.Source & vbNewLine _
                                         & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
                                         & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString & vbNewLine _
                                         & "------------------------------"
            Call MsgBox(strMessage)
        Finally
            ' Callers must handle a result of Nothing as well as an empty table.
            GetDataBaumartenModelle = dt
        End Try

    End Function


    ''' <summary>
    ''' Liefert die Baumartenkennungen einer Schätzungserhebung in CSV-Form
    ''' </summary>
    ''' <param name="BestandKennung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>17.03.06 erstellt</history>
    ''' <history>20.03.2009 ergänzt mit BaumartenNrummer, die durch die definierte 
    ''' Zuordnung vorgegeben wird(mit Ergänzung der Baumart in Tabelle 
    ''' M0SerienExternSchaetzung prüfen, ob diese defniert ist)
    ''' selects: GetTableBaumartName, GetBAListeCSV(Ergänzung Sql Cmd.Text)</history>
    ''' <history>18.08.2011 angepasst: ConnectionCheck</history>
    Public Shared Function GetBAListeCSV(ByVal BestandKennung As String, ByVal ErhebungsartID As Short) As String

        Dim cmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim sBaL As String = String.Empty
        Dim i As Integer = 0
        Dim Cmd_text As String = String.Empty

        Try

            ' Kind 1 reads the full survey table, kind 3 the estimate table; kind 2 and every
            ' other value leave Cmd_text empty.
            Select Case ErhebungsartID

                Case 1
                    Cmd_text = "SELECT BaumartID FROM M0SerienExternVoll WHERE (((KennungBestand)= ? )) GROUP BY BaumartID;"

                Case 2
                    'kein zugeordnetes Erhebungsart-Modul vorhanden

                Case 3
                    Cmd_text = "SELECT BaumartID FROM M0SerienExternSchaetzung " & _
                                                "WHERE (((KennungBestand)= ? )) GROUP BY BaumartID;"
            End Select

            ' Cmd_text still holds its initial String.Empty reference when no case assigned it, so
            ' the query is skipped and an empty string is returned without touching the
            ' connection.
            If Cmd_text IsNot String.Empty Then

                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    clsGlobal.cnnDbHieb.Open()
                End If

                cmd.Connection = clsGlobal.cnnDbHieb
                cmd.CommandText = Cmd_text

                ' The stand key is bound as text to the single "?".
                param = cmd.Parameters.Add("@KennungBestand", OleDbType.Char)
                param.SourceColumn = "KennungBestand"
                param.Value = BestandKennung

                dr = cmd.ExecuteReader
                ' i counts only non-NULL values, so NULL rows add no separator, e.g. NULL, 3, 5
                ' gives "3, 5".
                If dr.HasRows Then

                    Do While dr.Read


                        If Not dr.IsDBNull(0) Then
                            If i = 0 Then
                                ' GROUP BY BaumartID yields each ID once, so the result is a
                                ' distinct list such as "3, 5, 12".
                                sBaL = CStr(dr.GetValue(0))
                            Else
                                sBaL = sBaL & ", " & dr.GetValue(0)
                            End If
                            i = i + 1
                        End If


                    Loop

                    'Schließt DataReader für cmd
                    dr.Close()

                    'Command Object freigeben
                    cmd = Nothing
                End If

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler !" & vbNewLine _
                                        & vbNewLine & "Meldung: " & ex.Message _
                                        & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source _
                                        & vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString _
                                        & vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            Call MsgBox(strMessage)
        Finally
            ' The reader may already have been closed inside the loop block; it is closed here as
            ' well so that the error path also releases it.
            If dr IsNot Nothing Then dr.Close()
            GetBAListeCSV = sBaL
        End Try

    End Function

    ''' <summary>
    ''' Builds the same comma-separated list as GetBAListeCSV, further limited to one ModellHiebID,
    ''' and for kind 3 also to one series.
    ''' </summary>
    Public Shared Function GetBAListeCSV_EPA(ByVal intIdSerie As Integer, ByVal ErhebungsartID As Short, ByVal BestandKennung As String, ByVal ModellHiebID As Integer) As String

        Dim cmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim sBaL As String = String.Empty
        Dim i As Integer = 0
        Dim Cmd_text As String = String.Empty

        Try

            Select Case ErhebungsartID

                Case 1
                    Cmd_text = "SELECT M0SerienExternVoll.BaumartID " &
                                        "FROM(M0SerienExternVoll) " &
                                        "WHERE (((M0SerienExternVoll.KennungBestand) = ? ) AND ((M0SerienExternVoll.ModellHiebID) = ? )) " &
                                        "GROUP BY M0SerienExternVoll.BaumartID;"

                Case 2

                Case 3
                    Cmd_text = "SELECT M0SerienExternSchaetzung.BaumartID " &
                                        "FROM (M0SerienExternSchaetzung) " &
                                        "WHERE (((M0SerienExternSchaetzung.KennungBestand) = ? ) AND " &
                                        "((M0SerienExternSchaetzung.IDSerie) = ? ) AND " &
                                        "((M0SerienExternSchaetzung.ModellHiebID) = ? )) " &
                                        "GROUP BY M0SerienExternSchaetzung.BaumartID;"
            End Select

            ' Kinds other than 1 and 3 leave Cmd_text at its initial reference, so an empty string
            ' is returned.
            If Cmd_text IsNot String.Empty Then

                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    clsGlobal.cnnDbHieb.Open()
                End If

                cmd.Connection = clsGlobal.cnnDbHieb
                cmd.CommandText = Cmd_text

                ' The stand key fills the first "?" in both queries.
                param = cmd.Parameters.Add("@KennungBestand", OleDbType.Char)
                param.SourceColumn = "KennungBestand"
                param.Value = BestandKennung

                'IDSerie ist nur in der Abfrage der Schätzungserhebung enthalten
                If ErhebungsartID = 3 Then
                    param = cmd.Parameters.Add("@IDSerie", OleDbType.Integer)
                    param.SourceColumn = "IDSerie"
                    param.Value = intIdSerie
                End If

                ' ModellHiebID is added last because it is the last "?" in both queries: kind 1
                ' binds stand key and ModellHiebID, kind 3 binds stand key, IDSerie and
                ' ModellHiebID.
                param = cmd.Parameters.Add("@ModellHiebID", OleDbType.Integer)
                param.SourceColumn = "ModellHiebID"
                param.Value = ModellHiebID

                dr = cmd.ExecuteReader
                If dr.HasRows Then

                    Do While dr.Read


                        If Not dr.IsDBNull(0) Then
                            If i = 0 Then
                                sBaL = CStr(dr.GetValue(0))
                            Else
                                sBaL = sBaL & ", " & dr.GetValue(0)
                            End If
                        End If

                        i = i + 1

                    Loop

                    'Schließt DataReader für cmd
                    dr.Close()

                    'Command Object freigeben
                    cmd = Nothing
                End If

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler !" & vbNewLine _
                                        & vbNewLine & "Meldung: " & ex.Message _
                                        & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source _
                                        & vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString _
                                        & vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            Call MsgBox(strMessage)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ' On every path the list built so far is returned, an empty string when nothing was
            ' read.
            GetBAListeCSV_EPA = sBaL
        End Try

    End Function

    ''' <summary>
    ''' Same queries and result format as GetBAListeCSV, but the stand key is passed as a Short.
    ''' </summary>
    Public Shared Function GetBAListeCsvEPA(ByVal shtBestandKennung As Short, ByVal ErhebungsartID As Short) As String

        Dim cmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim sBaL As String = String.Empty
        Dim i As Integer = 0
        Dim Cmd_text As String = String.Empty

        Try

            Select Case ErhebungsartID

                Case 1
                    Cmd_text = "SELECT BaumartID FROM M0SerienExternVoll WHERE (((KennungBestand)= ? )) GROUP BY BaumartID;"

                Case 2
                    'kein zugeordnetes Erhebungsart-Modul vorhanden

                Case 3
                    Cmd_text = "SELECT BaumartID FROM M0SerienExternSchaetzung " & _
                                                "WHERE (((KennungBestand)= ? )) GROUP BY BaumartID;"
            End Select

            If Cmd_text IsNot String.Empty Then

                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    clsGlobal.cnnDbHieb.Open()
                End If

                cmd.Connection = clsGlobal.cnnDbHieb
                cmd.CommandText = Cmd_text

                ' The key is bound as SmallInt here, where GetBAListeCSV binds it as Char.
                param = cmd.Parameters.Add("@KennungBestand", OleDbType.SmallInt)
                param.SourceColumn = "KennungBestand"
                param.Value = shtBestandKennung

                dr = cmd.ExecuteReader
                If dr.HasRows Then

                    Do While dr.Read


                        If Not dr.IsDBNull(0) Then
                            If i = 0 Then
                                sBaL = CStr(dr.GetValue(0))
                            Else
                                sBaL = sBaL & ", " & dr.GetValue(0)
                            End If
                        End If

                        i = i + 1

                    Loop

                    'Schließt DataReader für cmd
                    dr.Close()

                    'Command Object freigeben
                    cmd = Nothing
                End If

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler !" & vbNewLine _
                                        & vbNewLine & "Meldung: " & ex.Message _
                                        & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source _
                                        & vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString _
                                        & vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            Call MsgBox(strMessage)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ' On an error the list built up to the failing row is returned.
            GetBAListeCsvEPA = sBaL
        End Try

    End Function

#End Region

End Class
