' Copies lot definitions and lot result summaries into the work database through OleDb data
' adapters. Each method first makes sure the shared clsGlobal.cnnDbWork connection is open. It
' then fills a DataSet with the whole target table, adds one new row per input row, and lets an
' OleDbCommandBuilder-generated insert command write the added rows with Update. InsertWorkM4Los
' copies a caller-supplied table into M4Los, InsertM5ResLos aggregates M4Los joined with
' M4Sortenstueck for one Hieb into per-grade M5ResLos rows, and InsertM5ResLosII reads M5ResLos
' back and adds lot-total rows with grade -1. Because InsertM5ResLosII reads M5ResLos, it finds
' input only once rows have been written there, as InsertM5ResLos does, and every method catches
' its own errors and shows them in a message box instead of raising them.
Partial Public Class clsDbEPA


    ''' <summary>
    ''' Appends every row of tblWorkM4Los as a new M4Los row. IDHieb is copied unconditionally,
    ''' while every other column is copied only when the source value is not null, so skipped
    ''' columns stay at the new row's default value.
    ''' </summary>
    Public Shared Sub InsertWorkM4Los(ByVal tblWorkM4Los As DataTable)

        Try


            ' The connection is shared through clsGlobal; it is opened only when closed and is
            ' left open when the method returns.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            '_______________________________________________________________________________________________
            '
            '   Read M4Los 
            '_______________________________________________________________________________________________
            Dim strSELECT As String = "SELECT * FROM M4Los;"
            Dim objCommand As New OleDb.OleDbCommand(strSELECT, clsGlobal.cnnDbWork)
            Dim objAdapter As New OleDb.OleDbDataAdapter(objCommand)
            Dim dtsProd As New DataSet

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dtsProd.Clear()
                ' Fill loads the whole table so the DataTable has the schema that NewRow needs;
                ' the loaded rows are marked Unchanged, so the later Update sends only the rows
                ' added in the loop.
                objAdapter.Fill(dtsProd, "M4Los")
                ' The command builder derives the INSERT command from the SELECT above; it must
                ' exist before Update is called, or the adapter has no insert command for the
                ' added rows.
                Dim objCommandBuilder As New OleDb.OleDbCommandBuilder(objAdapter)

                Dim rowCurrent As DataRow
                ' An empty input table adds nothing, and Update then sends no commands.
                For i As Integer = 0 To tblWorkM4Los.Rows.Count - 1

                    rowCurrent = tblWorkM4Los.Rows(i)

                    ' NewRow creates a detached row with the M4Los schema; it only joins the table
                    ' through Rows.Add at the end of the loop, which marks it Added for Update.
                    Dim rowI As DataRow = dtsProd.Tables("M4Los").NewRow

                    '______ NOT NULL
                    rowI("IDHieb") = rowCurrent("IDHieb")

                    '______ Read values _________________
                    If Not IsDBNull(rowCurrent("IDBa")) Then _
                        rowI("IDBa") = rowCurrent("IDBa")

                    '______ NOT NULL
                    If Not IsDBNull(rowCurrent("IDKollektiv")) Then _
                        rowI("IDKollektiv") = rowCurrent("IDKollektiv")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("IdLosNr")) Then _
                        rowI("IdLosNr") = rowCurrent("IDLosNr")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Sortiment")) Then _
                        rowI("Sortiment") = rowCurrent("Sortiment")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("HKSSorteID")) Then _
                        rowI("HKSSorteID") = rowCurrent("HKSSorteID")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("GuetevonID")) Then _
                        rowI("GuetevonID") = rowCurrent("GuetevonID")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("GuetebisID")) Then _
                        rowI("GuetebisID") = rowCurrent("GuetebisID")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("GuetevonID")) And _
                        Not IsDBNull(rowCurrent("NaechstAbschnittGute")) Then
                        ' NaechstAbschnittGute is copied only when both it and GuetevonID are set
                        ' and it is strictly greater, e.g. GuetevonID 2 with NaechstAbschnittGute
                        ' 3 is copied, while 3 and 3 or 3 and 2 leave the column unset; the
                        ' comparison is late-bound on the two Object values.
                        If rowCurrent("GuetevonID") < rowCurrent("NaechstAbschnittGute") Then
                            rowI("NaechstAbschnittGute") = rowCurrent("NaechstAbschnittGute")
                        End If
                    End If

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Prioritaet")) Then _
                        rowI("Prioritaet") = rowCurrent("Prioritaet")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("LaengeMin_m")) Then _
                        rowI("LaengeMin_m") = rowCurrent("LaengeMin_m")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("LaengeMax_m")) Then _
                        rowI("LaengeMax_m") = rowCurrent("LaengeMax_m")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("LaengeRund_m")) Then _
                        rowI("LaengeRund_m") = rowCurrent("LaengeRund_m")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("ZugabeWert")) Then _
                        rowI("ZugabeWert") = rowCurrent("ZugabeWert")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("ZugabeMin_cm")) Then _
                        rowI("ZugabeMin_cm") = rowCurrent("ZugabeMin_cm")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("ZugabeEinheit")) Then _
                        rowI("ZugabeEinheit") = rowCurrent("ZugabeEinheit")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Entrindet")) Then _
                        rowI("Entrindet") = rowCurrent("Entrindet")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Mittenring")) Then _
                        rowI("Mittenring") = rowCurrent("Mittenring")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Vermessen")) Then _
                        rowI("Vermessen") = rowCurrent("Vermessen")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Abgelaengt")) Then _
                        rowI("Abgelaengt") = rowCurrent("Abgelaengt")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Gesetzt")) Then _
                        rowI("Gesetzt") = rowCurrent("Gesetzt")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Abgelegt")) Then _
                        rowI("Abgelegt") = rowCurrent("Abgelegt")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Klammerstamm")) Then _
                        rowI("Klammerstamm") = rowCurrent("Klammerstamm")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Baumfallende")) Then _
                        rowI("Baumfallende") = rowCurrent("Baumfallende")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("KranBaum")) Then _
                        rowI("KranBaum") = rowCurrent("KranBaum")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("KranWipfel")) Then _
                        rowI("KranWipfel") = rowCurrent("KranWipfel")

                    '______ Add row M4Los
                    dtsProd.Tables("M4Los").Rows.Add(rowI)

                Next i

                ' Update sends one INSERT per added row without a transaction, so if it fails
                ' partway, rows sent before the failure stay in the database and the error goes to
                ' the catch below.
                objAdapter.Update(dtsProd, "M4Los")

                objCommandBuilder = Nothing

            End If

            objAdapter = Nothing
            objCommand = Nothing
            dtsProd = Nothing

        Catch ex As Exception
            ' Exceptions are shown to the user and swallowed, so the caller cannot tell whether
            ' any rows were inserted.
            Dim strErrorMessage10 As String = "Fehler clsDbEPA.InsertWorkM4Los: " & ex.Message
            MsgBox(strErrorMessage10)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one lot-total row to M5ResLos for each group of existing M5ResLos rows of the given
    ''' Hieb that share IDHieb, IDKollektiv, IDBa, BaumartName, SortimentName, IDLosNr, HKSSorteID
    ''' and HKSSorteName and number more than one.
    ''' </summary>
    Public Shared Sub InsertM5ResLosII(intHiebID As Integer)

        Dim tblAllM4SorteSt As DataTable = Nothing
        Dim rowCurrent As DataRow
        Dim intAnzahlStueck As Integer
        Dim i As Integer

        Try
            '_______________________________________________________________________________________________
            '
            '   Read M5ResLos 
            '_______________________________________________________________________________________________
            Dim strSELECT As String = "SELECT IDHieb, IDKollektiv, IDBa, BaumartName, IDLosNr, COUNT(IDLosNr) AS AnzahlLos, " & _
                "SortimentName, " & _
                " SUM(mDm_cmoR * Anzahl) AS SUMmDm_cmoRmalAnzahl, " & _
                " SUM(mLaenge_m * Anzahl) AS SUMmLaenge_mmalAnzahl, " & _
                " SUM(Anzahl) AS SUMAnzahl, SUM(Vol_EfmmR) AS SUMVol_EfmmR, SUM(Vol_EfmoR) AS SUMVol_EfmoR, HKSSorteID, HKSSorteName " & _
                " FROM   M5ResLos GROUP BY IDHieb, IDKollektiv, IDBa, BaumartName, SortimentName, IDLosNr, HKSSorteID, HKSSorteName" & _
                " HAVING   (COUNT(IDLosNr) > 1) AND (IDHieb = ? );"

            ' The grouping leaves out GueteID, so rows of different grades of the same lot fall
            ' into one group. COUNT(IDLosNr) ignores nulls, so HAVING drops groups whose IDLosNr
            ' is null along with lots that have a single row. The loop needs ReadM5ResLos to have
            ' filled tblAllM4SorteSt; if it stays Nothing, reading Rows throws and the catch
            ' reports it.
            ReadM5ResLos(strSELECT, intHiebID, tblAllM4SorteSt)

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()

            End If

            '_______________________________________________________________________________________________
            '
            '   Write M5ResLos 
            '_______________________________________________________________________________________________
            strSELECT = "SELECT * FROM M5ResLos;"
            Dim objCommand As New OleDb.OleDbCommand(strSELECT, clsGlobal.cnnDbWork)
            Dim objAdapter As New OleDb.OleDbDataAdapter(objCommand)
            Dim dtsProd As New DataSet

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dtsProd.Clear()
                ' The DataSet holds every existing M5ResLos row, but only rows added in the loop
                ' are marked Added, so Update inserts just those.
                objAdapter.Fill(dtsProd, "M5ResLos")
                Dim objCommandBuilder As New OleDb.OleDbCommandBuilder(objAdapter)

                ' Each summary row from the query becomes exactly one new M5ResLos row.
                For i = 0 To tblAllM4SorteSt.Rows.Count - 1

                    rowCurrent = tblAllM4SorteSt.Rows(i)

                    Dim rowI As DataRow = dtsProd.Tables("M5ResLos").NewRow

                    '______ NOT NULL
                    rowI("IDHieb") = rowCurrent("IDHieb")

                    '______ NOT NULL
                    If Not IsDBNull(rowCurrent("IDBa")) Then _
                                        rowI("IDBa") = rowCurrent("IDBa")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("BaumartName")) Then _
                                        rowI("BaumartName") = rowCurrent("BaumartName")

                    '______ NOT NULL	
                    If Not IsDBNull(rowCurrent("IDKollektiv")) Then _
                        rowI("IDKollektiv") = rowCurrent("IDKollektiv")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("IdLosNr")) Then _
                        rowI("IDLosNr") = rowCurrent("IdLosNr")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("SortimentName")) Then _
                        rowI("SortimentName") = rowCurrent("SortimentName")

                    ' GueteID -1 marks the row as a total over all grades of the lot, named with
                    ' whatever FnGetGueteName returns for -1.
                    rowI("GueteID") = -1
                    rowI("GueteName") = FnGetGueteName(-1)

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("HKSSorteID")) Then _
                        rowI("HKSSorteID") = rowCurrent("HKSSorteID")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("HksSorteName")) Then _
                        rowI("HKSSorteName") = rowCurrent("HksSorteName")

                    ' Reset for every row so a null SUMAnzahl gives Anzahl 0 instead of the
                    ' previous row's count.
                    intAnzahlStueck = 0
                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("SUMAnzahl")) Then
                        intAnzahlStueck = rowCurrent("SUMAnzahl")
                    End If
                    rowI("Anzahl") = intAnzahlStueck

                    '______ Gesamte Sorte
                    If intAnzahlStueck > 0 Then
                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SUMmLaenge_mmalAnzahl")) Then
                            ' Weighted mean length: the query summed mLaenge_m times Anzahl, so
                            ' dividing by SUM(Anzahl) gives the mean per piece, e.g. 10 pieces of
                            ' 4 m and 30 of 5 m give (40 + 150) / 40 = 4.75 m; the intAnzahlStueck
                            ' > 0 test keeps this from dividing by zero.
                            rowI("mLaenge_m") = rowCurrent("SUMmLaenge_mmalAnzahl") / rowCurrent("SUMAnzahl")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SUMmDm_cmoRmalAnzahl")) Then
                            ' The mean diameter uses the same count weighting as the length above.
                            rowI("mDm_cmoR") = rowCurrent("SUMmDm_cmoRmalAnzahl") / rowCurrent("SUMAnzahl")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SUMVol_EfmmR")) Then
                            ' Volumes are plain sums, not multiplied by Anzahl, because rows
                            ' written by InsertM5ResLos already hold the volume for their whole
                            ' piece count.
                            rowI("Vol_EfmmR") = rowCurrent("SUMVol_EfmmR")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SUMVol_EfmoR")) Then
                            rowI("Vol_EfmoR") = rowCurrent("SUMVol_EfmoR")
                        End If

                    End If

                    '______ Add row M5ResLos
                    dtsProd.Tables("M5ResLos").Rows.Add(rowI)

                Next i

                ' Inserts the lot-total rows through the generated INSERT command.
                objAdapter.Update(dtsProd, "M5ResLos")

                objCommandBuilder = Nothing

            End If

            tblAllM4SorteSt = Nothing
            objAdapter = Nothing
            objCommand = Nothing
            dtsProd = Nothing

        Catch ex As Exception
            Dim strErrorMessage10 As String = "Fehler clsDbEPA.InsertM5ResLosII: " & ex.Message
            MsgBox(strErrorMessage10)
        End Try

    End Sub

    ''' <summary>
    ''' Builds per-grade result rows for one Hieb: each M4Los lot and grade becomes one M5ResLos row
    ''' with its piece count, mean length and diameter, and total volumes from the matching
    ''' M4Sortenstueck pieces, plus looked-up names for Baumart, grade and HKS Sorte.
    ''' </summary>
    Public Shared Sub InsertM5ResLos(intHiebID As Integer)

        Dim tblAllM4SorteSt As DataTable = Nothing
        Dim rowCurrent As DataRow
        Dim intAnzahlStueck As Integer
        Dim i As Integer

        Try
            '_______________________________________________________________________________________________
            '
            '   Read M4SortenStueck 
            '_______________________________________________________________________________________________
            Dim strSELECT As String = "SELECT   M4Los.IDHieb, M4Los.IDKollektiv, M4Los.IDBa, M4Los.IDLosNr, M4Los.GuetevonID, M4Los.Sortiment, M4Los.HKSSorteID, " & _
                         "         SUM(M4Sortenstueck.Vol_EfmmR * M4Sortenstueck.AnzahlStueck * M4Sortenstueck.BaumNrAnzahl) AS SumVol_mR, " & _
                         "         SUM(M4Sortenstueck.Vol_EfmoR * M4Sortenstueck.AnzahlStueck * M4Sortenstueck.BaumNrAnzahl) AS SumVol_oR, " & _
                         "         SUM(M4Sortenstueck.Laenge * M4Sortenstueck.AnzahlStueck * M4Sortenstueck.BaumNrAnzahl) AS SumLaenge, " & _
                         "         SUM(M4Sortenstueck.DmoR * M4Sortenstueck.AnzahlStueck * M4Sortenstueck.BaumNrAnzahl) AS SumDmoR, " & _
                         "         SUM(M4Sortenstueck.AnzahlStueck * M4Sortenstueck.BaumNrAnzahl) AS Anzahl " & _
             "FROM     (M4Los LEFT OUTER JOIN " & _
                          "         M4Sortenstueck ON M4Los.IDBa = M4Sortenstueck.IDBa AND M4Los.IDHieb = M4Sortenstueck.IDHieb AND " & _
                          "         M4Los.IDKollektiv = M4Sortenstueck.IDKollektiv AND M4Los.IDLosNr = M4Sortenstueck.LosNr AND M4Los.GuetevonID = M4Sortenstueck.Guete)" & _
             "GROUP BY M4Los.IDHieb, M4Los.IDKollektiv, M4Los.IDBa, M4Los.IDLosNr, M4Los.GuetevonID, M4Los.Sortiment, M4Los.HKSSorteID " & _
             " HAVING   (M4Los.IDHieb = ?) " & _
             " ORDER BY M4Los.IDHieb, M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr;"
            ' Pieces match a lot by IDBa, IDHieb, IDKollektiv, lot number and grade, and each
            ' value is weighted by AnzahlStueck * BaumNrAnzahl, so Anzahl is the total piece
            ' count. Because of the LEFT OUTER JOIN, a lot without matching pieces still yields a
            ' row whose sums are null. The loop reads tblAllM4SorteSt, so ReadM4SortenStueck must
            ' fill it.
            ReadM4SortenStueck(strSELECT, intHiebID, tblAllM4SorteSt)

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()

            End If
            ' The Hieb connection is opened here alongside the work connection; both are left open
            ' when the method returns.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()

            End If


            '_______________________________________________________________________________________________
            '
            '   Write M5ResLos 
            '_______________________________________________________________________________________________
            strSELECT = "SELECT * FROM M5ResLos;"
            Dim objCommand As New OleDb.OleDbCommand(strSELECT, clsGlobal.cnnDbWork)
            Dim objAdapter As New OleDb.OleDbDataAdapter(objCommand)
            Dim dtsProd As New DataSet

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dtsProd.Clear()
                ' Only the rows added in the loop are marked Added, so Update inserts just those
                ' and leaves the loaded rows untouched.
                objAdapter.Fill(dtsProd, "M5ResLos")
                Dim objCommandBuilder As New OleDb.OleDbCommandBuilder(objAdapter)

                ' Each query row, that is each lot and grade of the Hieb, becomes exactly one new
                ' M5ResLos row.
                For i = 0 To tblAllM4SorteSt.Rows.Count - 1

                    rowCurrent = tblAllM4SorteSt.Rows(i)
                    Dim rowI As DataRow = dtsProd.Tables("M5ResLos").NewRow

                    '______ NOT NULL
                    rowI("IDHieb") = rowCurrent("IDHieb")

                    '______ Read values _________________
                    If Not IsDBNull(rowCurrent("IDBa")) Then
                        rowI("IDBa") = rowCurrent("IDBa")
                        ' The Baumart name is resolved for the language held in strSprache and
                        ' stored with the ID; when IDBa is null, neither is set.
                        rowI("BaumartName") = FnGetBaumartName(rowCurrent("IDBa"), strSprache)
                    End If

                    '______ NOT NULL
                    If Not IsDBNull(rowCurrent("IDKollektiv")) Then _
                        rowI("IDKollektiv") = rowCurrent("IDKollektiv")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("IdLosNr")) Then _
                        rowI("IDLosNr") = rowCurrent("IdLosNr")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Sortiment")) Then _
                        rowI("SortimentName") = rowCurrent("Sortiment")

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("GuetevonID")) Then
                        ' Grade and HKS Sorte are each stored as ID plus looked-up name, and both
                        ' stay unset when the ID is null.
                        rowI("GueteID") = rowCurrent("GuetevonID")
                        rowI("GueteName") = FnGetGueteName(rowCurrent("GuetevonID"))
                    End If

                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("HKSSorteID")) Then
                        rowI("HKSSorteID") = rowCurrent("HKSSorteID")
                        rowI("HKSSorteName") = FnGetHksSorteName(rowCurrent("HKSSorteID"))
                    End If

                    ' A lot from the left join with no pieces has a null Anzahl, so it ends with
                    ' Anzahl 0 and no length, diameter or volume values.
                    intAnzahlStueck = 0
                    '______ NULL possible
                    If Not IsDBNull(rowCurrent("Anzahl")) Then
                        intAnzahlStueck = rowCurrent("Anzahl")
                    End If
                    rowI("Anzahl") = intAnzahlStueck

                    '______ Gesamte Sorte
                    If intAnzahlStueck > 0 Then

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SUMLaenge")) Then
                            ' Mean length per piece: one piece of 4 m with AnzahlStueck 3 and
                            ' BaumNrAnzahl 2, plus one of 5 m with 2 and 1, sums to 24 + 10 = 34
                            ' over Anzahl 8, giving 4.25 m. The lookup SUMLaenge still finds the
                            ' alias SumLaenge because DataRow column lookup ignores case.
                            rowI("mLaenge_m") = rowCurrent("SUMLaenge") / rowCurrent("Anzahl")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SumDmoR")) Then
                            ' The mean diameter DmoR uses the same weighting and the same divisor
                            ' as the length.
                            rowI("mDm_cmoR") = rowCurrent("SumDmoR") / rowCurrent("Anzahl")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SumVol_mR")) Then
                            ' Volumes are stored as totals, already multiplied by the piece counts
                            ' in the query, and are not divided by Anzahl.
                            rowI("Vol_EfmmR") = rowCurrent("SumVol_mR")
                        End If

                        '______ NULL possible
                        If Not IsDBNull(rowCurrent("SumVol_oR")) Then
                            rowI("Vol_EfmoR") = rowCurrent("SumVol_oR")
                        End If

                    End If


                    '______ Add row M5ResLos
                    dtsProd.Tables("M5ResLos").Rows.Add(rowI)

                Next i

                ' If this Update fails partway, rows sent earlier remain inserted and the message
                ' below is shown.
                objAdapter.Update(dtsProd, "M5ResLos")

                objCommandBuilder = Nothing

            End If

            objAdapter = Nothing
            objCommand = Nothing
            dtsProd = Nothing

        Catch ex As Exception
            Dim strErrorMessage10 As String = "Fehler clsDbEPA.InsertM5ResLos: " & ex.Message
            MsgBox(strErrorMessage10)
        End Try

    End Sub

End Class
