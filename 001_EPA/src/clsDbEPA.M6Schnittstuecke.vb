Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

Imports TVasps

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Lesen der Sortimentsmassen nach der Sorterung
    ''' </summary>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Baumarten und/oder Lose selektieren zu können</param>
    ''' <returns>arlSortimentsmasse:  mit Sortimentsmassen</returns>
    ''' <remarks>zugewiesene ID's Vol_EFmR und Vol_SrmnmR</remarks>
    Public Shared Function GetM6StueckmasseListeEnergieholz(ByVal strSQLFilter As String) As ArrayList
        'Returncode definieren
        GetM6StueckmasseListeEnergieholz = Nothing

        ' The Finally block returns this list, so the function never returns Nothing. It returns
        ' an empty list when no row matches, and a possibly partial list after an error.
        Dim arlSortimentsmasse As New ArrayList

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String


        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        Try
            '(2) Sortimentsmasse auslesen, dazu WHERE-Filter definen und zuweisen
            If strSQLFilter <> String.Empty Then
                ' The trailing AND joins the caller's filter to the fixed HKSSorteID = 5
                ' condition. An empty filter selects HKSSorteID 5 alone.
                strSQLFilter = strSQLFilter & " AND "
            End If


            'SQL-Selectstring bilden
            strSQL = "SELECT ResSorterloes.IDBa, ResSorterloes.HKSSorteID, Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_SrmmR) AS SummevonVol_SrmmR" & _
                " FROM  ResSorterloes WHERE (" & strSQLFilter & " HKSSorteID = 5 ) GROUP BY ResSorterloes.IDHieb, ResSorterloes.IDBa, ResSorterloes.HKSSorteID "

            ' The shared connection is opened on first use and left open for later routines. These
            ' routines never close it.
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()
            sqlCmdTable.Connection = cnnDbHieb


            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()


            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                'Daten sind da
                'Verarbeitung des Readers beginnen
                Dim objStueckmasse As clsM6.clsStueckmasse

                While sqlDRTable.Read()
                    'ein neues Sortimentsmass instanzieren
                    objStueckmasse = New clsM6.clsStueckmasse
                    With objStueckmasse
                        ' A NULL column leaves that property at its default, so the object is
                        ' still added to the list.
                        If Not sqlDRTable.IsDBNull(0) Then .BaumartID = CShort(sqlDRTable.GetValue(0)) 'als Short casten, da sonst Fehler bei Mischoperationen in CalcEFM
                        If Not sqlDRTable.IsDBNull(1) Then .HksSorteID = CShort(sqlDRTable.GetValue(1)) 'als Short casten, da sonst Fehler bei Mischoperationen
                        ' The sums are narrowed to Single, which holds about seven significant
                        ' digits.
                        If Not sqlDRTable.IsDBNull(2) Then .VolumenVerwertet_EfmmR = CSng(sqlDRTable.GetValue(2))
                        If Not sqlDRTable.IsDBNull(3) Then .VolumenEnergieholz_SrmmR = CSng(sqlDRTable.GetValue(3))
                    End With
                    'jeden Datensatz/try Fkt. zu der Arrayliste zufügen
                    arlSortimentsmasse.Add(objStueckmasse)
                    'Variablen freigeben bzw. löschen
                    objStueckmasse = Nothing
                End While

                'ArrayList kürzen
                arlSortimentsmasse.TrimToSize()

            End If

        Catch ex As Exception
            ' Errors are shown and not rethrown, so callers carry on with whatever was read before
            ' the failure.
            strMsg = "Fehler Routine clsDbEPA.GetM6StueckmasseListeEnergieholz:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally
            'Return-Wert 
            GetM6StueckmasseListeEnergieholz = arlSortimentsmasse

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                ' The reader is closed in Finally so that it is also released after an error. The
                ' shared connection stays open and is reused by the next routine.
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try


    End Function


    ''' <summary>
    ''' Lesen der Längen und DMO <> 0 für den Startwert und die Alphabestimmung
    ''' </summary>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Baumarten und/oder Lose selektieren zu können</param>
    ''' <remarks>rechte Seite</remarks>
    Public Shared Sub ReadM6ESTSchnittstueckeIII(ByVal strSQLFilter As String, _
                                               ByRef sngAnzahl As Single, _
                                               ByRef sngVolumen As Single, _
                                               ByRef mDmoR As Single)
        'mit ByRef Variabeln kann ein Return-Wert definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        ' The ByRef outputs are written only from non-NULL columns. A failed query leaves them
        ' exactly as passed in.
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        ' Every sum weights a row by AnzahlStueck * BaumNrAnzahl. Example: a row with 2 pieces and
        ' 3 trees counts as 6 pieces, and a DmoR of 12 adds 72 to SumDmoR.
        Try

            '(1) Schnittstückliste auslesen, dazu WHERE-Filter definiert zuweisen
            'SQL-Selectstring bilden, es dürfen nur Stockabschnitt, Resabschnitte aufgrund des Scanners FKL27ff bis L47ff
            'sortiert werden
            strSQL = "SELECT " _
                        & " Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " _
                        & " Sum(DmoR * AnzahlStueck * BaumNrAnzahl) AS SumDmoR, " _
                        & " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol" _
                        & " FROM  " _
                        & " M4Schnittstueck" _
                        & " WHERE ( " & strSQLFilter & " AND DmoR < 14 AND Lage > 1);"

            ' strSQLFilter is required here. With an empty filter the WHERE clause starts with "(
            ' AND", the statement fails, and the outputs stay unchanged after the message box.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            sqlCmdTable.Connection = cnnDbWork

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                sqlDRTable.Read() 'geht nur für ErsatzDB da nur 1 Datensatz vorhanden

                ' An aggregate without GROUP BY always returns exactly one row. When no piece
                ' matches, all three sums are NULL, so the ByRef arguments keep whatever the
                ' caller passed in. Callers must set them beforehand.
                If Not sqlDRTable.IsDBNull(0) Then sngAnzahl = CSng(sqlDRTable.GetValue(0))
                If Not sqlDRTable.IsDBNull(1) Then mDmoR = CSng(sqlDRTable.GetValue(1))
                If Not sqlDRTable.IsDBNull(2) Then sngVolumen = CSng(sqlDRTable.GetValue(2))

                'da der mittlere DMO zu groß ist, gleich runden
                If sngAnzahl > 0 Then
                    ' Int(x + 0.5) rounds the weighted mean half up. Example: SumDmoR 250 over 20
                    ' pieces gives 12.5, so Int(13.0) = 13. With a count of 0, mDmoR keeps the raw
                    ' weighted sum and is not divided.
                    mDmoR = Int(mDmoR / sngAnzahl + 0.5)
                End If

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ESTSchnittstueckeIII:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally
            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Lesen der Längen und DMO > 13 cm für den Wert 3 bei der Verteilung
    ''' </summary>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Baumarten und/oder Lose selektieren zu können</param>
    ''' <remarks>rechte Seite, Dmo mind. 14</remarks>
    Public Shared Sub ReadM6ESTSchnittstueckeII(ByVal strSQLFilter As String, _
                                                ByRef arlSchnittstueckListeEST As ArrayList)
        'mit ByRef Variabeln kann ein Return-Wert definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        ' On error the list keeps whatever it held before the call plus any entries added before
        ' the failure.
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        Try

            '(1) Schnittstückliste auslesen, dazu WHERE-Filter definiert zuweisen
            'SQL-Selectstring bilden, es dürfen nur Stockabschnitt, Resabschnitte aufgrund des Scanners FKL27ff bis L47ff
            'sortiert werden
            strSQL = "SELECT " _
                        & " Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " _
                        & " Sum(DmoR * AnzahlStueck * BaumNrAnzahl) AS SumDmoR, " _
                        & " Sum(Laenge * AnzahlStueck * BaumNrAnzahl) AS SumLaenge, " _
                        & " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol" _
                        & " FROM  " _
                        & " M4Schnittstueck" _
                        & " WHERE ( " & strSQLFilter & ");"

            ' strSQLFilter must not be empty, because "WHERE ( )" does not run. The query has no
            ' diameter or Lage condition of its own, so any such restriction must come from the
            ' filter.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            sqlCmdTable.Connection = cnnDbWork

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then

                Dim oSchnittstueck As clsGlobal.stcESTResSortenstueck
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    ' The aggregate gives a single row, so this loop runs once. A struct is added
                    ' only when the piece count is above 0, so no match leaves the list unchanged.
                    ' The caller's list is appended to, not cleared, and must not be Nothing.
                    oSchnittstueck = New clsGlobal.stcESTResSortenstueck
                    If Not sqlDRTable.IsDBNull(0) Then oSchnittstueck.SumAnzahl = CSng(sqlDRTable.GetValue(0))
                    If Not sqlDRTable.IsDBNull(1) Then oSchnittstueck.mDmoR = CSng(sqlDRTable.GetValue(1))
                    If Not sqlDRTable.IsDBNull(2) Then oSchnittstueck.mLaenge = CSng(sqlDRTable.GetValue(2))
                    If Not sqlDRTable.IsDBNull(3) Then oSchnittstueck.SumVolumen = CSng(sqlDRTable.GetValue(3))

                    'Längen und DMO mitteln, anschliessend hinzufügen
                    If oSchnittstueck.SumAnzahl > 0 Then
                        'Eingabelängen mitteln
                        oSchnittstueck.mDmoR = Int(oSchnittstueck.mDmoR / oSchnittstueck.SumAnzahl + 0.5)
                        ' The length is averaged without rounding, unlike the diameter. Example:
                        ' SumLaenge 84 over 20 pieces gives 4.2.
                        oSchnittstueck.mLaenge = oSchnittstueck.mLaenge / oSchnittstueck.SumAnzahl

                        'jeden Datensatz zu der Arrayliste zufügen
                        arlSchnittstueckListeEST.Add(oSchnittstueck)

                        'Variablen freigeben bzw. löschen
                        oSchnittstueck = New clsGlobal.stcESTResSortenstueck
                    End If
                End While

                'ArrayList kürzen
                arlSchnittstueckListeEST.TrimToSize()

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ESTSchnittstueckeII:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally
            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub



    ''' <summary>
    ''' Lesen der Anzahl Stock- und Nachschnittstücke bei Schichtholz
    ''' </summary>
    ''' <param name="intIDHieb">IDHieb des selektierten losen  Holzes</param>
    ''' <param name="shtBaumartID">Baumart des selektierten losen Holzes</param>
    ''' <param name="sqlFilter">SQLFilter</param>
    ''' <returns>Anzahl Stück Stockwerkschnittstücke</returns>
    ''' <remarks> </remarks>
    Public Shared Function GetM6KSVAnzahlSchnittStkII(ByVal intIDHieb As Integer, _
                                                    ByVal shtBaumartID As Short, _
                                                    ByVal sqlFilter As String, _
                                                    ByVal FlagAbgelaengt As Boolean) As Integer

        'Returncode definieren
        GetM6KSVAnzahlSchnittStkII = 0  ' da als Anzahl definiert

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        'Parameter-Command für Übergabe an SQL-Befehlssätze instanzieren
        Dim sqlPrmSourceTable As OleDb.OleDbParameter = New System.Data.OleDb.OleDbParameter

        ' Returns 0 when no piece matches, because the Sum is NULL. It also returns 0 after any
        ' error, so the caller cannot tell the two apart.
        Try
            'ist sqlfilter definiert, runde Klammer schreiben
            If sqlFilter.Trim <> String.Empty Then
                ' The parentheses keep an OR inside the caller's filter from escaping the fixed
                ' AND conditions. A blank filter adds nothing, and a filter of Nothing throws on
                ' Trim, which ends in the message box with a result of 0.
                sqlFilter = "AND (" & sqlFilter & " )"
            End If


            '(1) alle Sorten des losen Holzes selektieren
            'SQL-Selectstring bilden
            strSQL = "SELECT Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl" & _
                     " FROM   M4Schnittstueck" & _
                     " WHERE ((IdHieb = ? )" & _
                            " AND (IdBa = ? )AND (LosAbgelaengt = ?)" & _
                            " AND (HksSorteID = 2) AND (Lage > 1 ) " & sqlFilter & ") ;"

            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            ' OleDb binds ? placeholders by position, not by parameter name. The parameters must
            ' be added in the order IdHieb, IdBa, LosAbgelaengt to match the WHERE clause.
            sqlCmdTable.Connection = cnnDbWork


            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            'Parameterübergaben
            'SourceColumn = Spaltenname material aus der Abfrage (AS ...)
            '(0) IDHieb (ANr) - vorher fixiert
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDHieb", System.Data.OleDb.OleDbType.Integer)
            ' SourceColumn is only used by data adapters and has no effect on ExecuteReader.
            sqlPrmSourceTable.SourceColumn = "IDHieb"
            sqlPrmSourceTable.Value = intIDHieb

            '(1) IDBa (ART) - Baumart übergeben
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDBa", System.Data.OleDb.OleDbType.SmallInt)
            sqlPrmSourceTable.SourceColumn = "IDBa"
            sqlPrmSourceTable.Value = shtBaumartID

            '(1) FlagAbgelaengt 
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@LosAbgelaengt", System.Data.OleDb.OleDbType.Boolean)
            sqlPrmSourceTable.SourceColumn = "LosAbgelaengt"
            sqlPrmSourceTable.Value = FlagAbgelaengt

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                'ja
                'Verarbeitung des ersten Records beginnen
                sqlDRTable.Read()
                'Daten prüfen, auf nicht Null setzen und Variabeln zuweisen
                'Reihenfolge des Strings orientiert sich an SELECT- Select Satz festlegen
                If Not sqlDRTable.IsDBNull(0) Then GetM6KSVAnzahlSchnittStkII = CInt(sqlDRTable.GetValue(0))

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.GetM6KSVAnzahlSchnittStkII:" _
                     & ex.Message
            MsgBox(strMsg)
        Finally
            'Return-Wert definiert bereits oben zu ganz Beginn !!!!!!!!!

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Lesen der Anzahl Stock- und Nachschnittstücke bei Schichtholz
    ''' </summary>
    ''' <param name="intIDHieb">IDHieb des selektierten losen  Holzes</param>
    ''' <param name="shtBaumartID">Baumart des selektierten losen Holzes</param>
    ''' <param name="sqlFilter">SQLFilter</param>
    ''' <returns>Anzahl Stück Stockwerkschnittstücke</returns>
    ''' <remarks> </remarks>
    Public Shared Function GetM6KSVAnzahlSchnittstk(ByVal intIDHieb As Integer, _
                                                    ByVal shtBaumartID As Short, _
                                                    ByVal sqlFilter As String) As Integer

        'Returncode definieren
        GetM6KSVAnzahlSchnittstk = 0  ' da als Anzahl definiert

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        'Parameter-Command für Übergabe an SQL-Befehlssätze instanzieren
        Dim sqlPrmSourceTable As OleDb.OleDbParameter = New System.Data.OleDb.OleDbParameter

        ' As in GetM6KSVAnzahlSchnittStkII, 0 is both the empty result and the error result.
        Try
            'ist sqlfilter definiert, runde Klammer schreiben
            If sqlFilter.Trim <> String.Empty Then
                ' The parentheses keep an OR in the filter inside the fixed conditions. A filter
                ' of Nothing throws on Trim and yields 0.
                sqlFilter = "AND (" & sqlFilter & " )"
            End If


            '(1) alle Sorten des losen Holzes selektieren
            'SQL-Selectstring bilden
            strSQL = "SELECT Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl" & _
                     " FROM   M4Schnittstueck" & _
                     " WHERE ((IdHieb = ? )" & _
                            " AND (IdBa = ? )" & _
                            " AND (HksSorteID = 1) " & sqlFilter & ") ;"

            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            ' Positional binding applies here as well: IdHieb first, then IdBa. Unlike
            ' GetM6KSVAnzahlSchnittStkII, this counts HksSorteID 1 with no Lage or LosAbgelaengt
            ' condition.
            sqlCmdTable.Connection = cnnDbWork


            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            'Parameterübergaben
            'SourceColumn = Spaltenname material aus der Abfrage (AS ...)
            '(0) IDHieb (ANr) - vorher fixiert
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDHieb", System.Data.OleDb.OleDbType.Integer)
            sqlPrmSourceTable.SourceColumn = "IDHieb"
            sqlPrmSourceTable.Value = intIDHieb

            '(1) IDBa (ART) - Baumart übergeben
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDBa", System.Data.OleDb.OleDbType.SmallInt)
            sqlPrmSourceTable.SourceColumn = "IDBa"
            sqlPrmSourceTable.Value = shtBaumartID

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                'ja
                'Verarbeitung des ersten Records beginnen
                sqlDRTable.Read()
                'Daten prüfen, auf nicht Null setzen und Variabeln zuweisen
                'Reihenfolge des Strings orientiert sich an SELECT- Select Satz festlegen
                If Not sqlDRTable.IsDBNull(0) Then GetM6KSVAnzahlSchnittstk = CInt(sqlDRTable.GetValue(0))

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.GetM6KSVAnzahlSchnittstk:" _
                     & ex.Message
            MsgBox(strMsg)
        Finally
            'Return-Wert definiert bereits oben zu ganz Beginn !!!!!!!!!

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Function


    ''' <summary>
    ''' Lesen der Längen und DMO <> 0 für den Startwert und die Alphabestimmung
    ''' </summary>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Baumarten und/oder Lose selektieren zu können</param>
    ''' <remarks>rechte Seite</remarks>
    Public Shared Sub ReadM6ESTSchnittstuecke(ByVal strSQLFilter As String, _
                                                ByRef arlSchnittstueckListeEST As ArrayList)
        'mit ByRef Variabeln kann ein Return-Wert definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        Try

            '(1) Schnittstückliste auslesen, dazu WHERE-Filter definiert zuweisen
            'SQL-Selectstring bilden, es dürfen nur Stockabschnitt, Resabschnitte aufgrund des Scanners FKL27ff bis L47ff
            'sortiert werden
            strSQL = "SELECT Lage," _
                        & " Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " _
                        & " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol" _
                        & " FROM  " _
                        & " M4Schnittstueck" _
                        & " WHERE ( " & strSQLFilter & ") GROUP BY Lage; "

            ' strSQLFilter must not be empty, because the WHERE clause has no condition of its
            ' own. One row comes back per Lage value, and rows with NULL Lage fall into one group.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            sqlCmdTable.Connection = cnnDbWork

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then

                Dim oSchnittstueck As clsGlobal.stcESTResSortenstueck
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    oSchnittstueck = New clsGlobal.stcESTResSortenstueck
                    ' GetInt16 does not convert. Lage must be a 16-bit integer column, or an
                    ' InvalidCastException stops the loop and leaves the list partly filled.
                    ' Unlike the other readers, entries with a count of 0 are added too.
                    If Not sqlDRTable.IsDBNull(0) Then oSchnittstueck.Lage = sqlDRTable.GetInt16(0)
                    If Not sqlDRTable.IsDBNull(1) Then oSchnittstueck.SumAnzahl = CSng(sqlDRTable.GetValue(1))
                    If Not sqlDRTable.IsDBNull(2) Then oSchnittstueck.SumVolumen = CSng(sqlDRTable.GetValue(2))

                    'jeden Datensatz/try Fkt. zu der Arrayliste zufügen
                    arlSchnittstueckListeEST.Add(oSchnittstueck)

                    'Variablen freigeben bzw. löschen
                    oSchnittstueck = New clsGlobal.stcESTResSortenstueck

                End While

                'ArrayList kürzen
                arlSchnittstueckListeEST.TrimToSize()

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ESTSchnittstuecke:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally
            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Lesen der Sortimentsmassezu einer Baumartnummer zum Box inspizieren
    ''' </summary>
    ''' <param name="shtBaumartID">Baumart</param>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Lose zu selektieren</param>
    ''' <param name="arlSortenstueckListe">Arraylist mit den Sortenstücken, die reingelesen werden soll</param>
    ''' <remarks>clsKSVSortenstueck</remarks>
    Public Shared Sub ReadM6SortenstueckeSeil(ByVal shtBaumartID As Short, _
                                              ByVal strSQLFilter As String, _
                                              ByRef arlSortenstueckListe As ArrayList)

        'mit ByRef Variabeln kann ein Return-Wert basierend auf Datasets definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlPrmSourceTable As System.Data.OleDb.OleDbParameter   'Spaltenwert
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New OleDb.OleDbCommand
        sqlPrmSourceTable = New System.Data.OleDb.OleDbParameter


        ' HksSorteID < 4 keeps every sort ID below 4. LosNr is in GROUP BY, so the same species
        ' and sort appear once per lot.
        Try
            'prüfen, SQL-Filter zugewiesen wurde
            If strSQLFilter.Trim <> String.Empty Then
                strSQLFilter = "AND (" & strSQLFilter & " )"
            End If

            '(1) Sortenstückliste auslesen, dazu WHERE-Filter definiert zuweisen
            'SQL-Selectstring bilden
            strSQL = "SELECT LosNr, IDBa, HksSorteID, HKSKlasse, " _
                            & " Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " _
                            & " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol" _
                            & " FROM  " _
                            & " M4Sortenstueck" _
                            & " WHERE ((IdBa = ? )" _
                            & " AND (HksSorteID < 4) " & strSQLFilter & ") GROUP BY IDBa, LosNr, HksSorteID, HKSKlasse ;"

            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            ' The single ? is bound by position to the IDBa parameter added below. The filter text
            ' is concatenated after it, not parameterised.
            sqlCmdTable.Connection = cnnDbWork

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            'Baumart Parameter übergeben
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDBa", System.Data.OleDb.OleDbType.SmallInt)
            sqlPrmSourceTable.SourceColumn = "IDBa"
            sqlPrmSourceTable.Value = shtBaumartID

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then

                Dim objstrKSVSort As clsGlobal.stcKSVSortenstueck
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    'neues KSV Sortenstueck instanzieren
                    objstrKSVSort = New clsGlobal.stcKSVSortenstueck
                    ' LosNr, IDBa and HksSorteID are read with GetInt16 and must be 16-bit integer
                    ' columns. HKSKlasse goes through CShort and so accepts any numeric type that
                    ' fits.
                    If Not sqlDRTable.IsDBNull(0) Then objstrKSVSort.LosNr = sqlDRTable.GetInt16(0)
                    If Not sqlDRTable.IsDBNull(1) Then objstrKSVSort.IDBa = sqlDRTable.GetInt16(1)
                    If Not sqlDRTable.IsDBNull(2) Then objstrKSVSort.HksSorteID = sqlDRTable.GetInt16(2)
                    If Not sqlDRTable.IsDBNull(3) Then objstrKSVSort.HKSKLasse = CShort(sqlDRTable.GetValue(3))
                    If Not sqlDRTable.IsDBNull(4) Then objstrKSVSort.Anzahl = CSng(sqlDRTable.GetValue(4))
                    If Not sqlDRTable.IsDBNull(5) Then objstrKSVSort.SumVol_EfmoR = CSng(sqlDRTable.GetValue(5))

                    ' The name is looked up from HksSorteID after the reads. When that column is
                    ' NULL, the struct's default value is passed.
                    objstrKSVSort.SortimentName = FnGetHksSorteName(objstrKSVSort.HksSorteID)

                    'jeden Datensatz zu der Arrayliste zufügen
                    arlSortenstueckListe.Add(objstrKSVSort)

                    'Variablen freigeben bzw. löschen
                    objstrKSVSort = New clsGlobal.stcKSVSortenstueck

                End While

                'ArrayList kürzen
                arlSortenstueckListe.TrimToSize()

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6SortenstueckeSeil:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If

            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Lesen der Sortimentsmasse bei EST
    ''' </summary>
    ''' <param name="strSQLFilter">Filter, um die entsprechenden Baumarten und/oder Lose selektieren zu können</param>
    ''' <remarks>zugewiesene ID's Vol_EFmR und Vol_SrmnmR</remarks>
    Public Shared Sub ReadM6ESTSortenstuecke(ByVal strSQLFilter As String, _
                                            ByRef arlSortenstueckListeEST As ArrayList)
        'mit ByRef Variabeln kann ein Return-Wert definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New System.Data.OleDb.OleDbCommand

        Try

            '(1) Sortimentsmasse auslesen, dazu WHERE-Filter definiert zuweisen
            'SQL-Selectstring bilden, es dürfen nur Stockabschnitt, Resabschnitte aufgrund des Scanners FKL27ff bis L47ff
            'sortiert werden
            strSQL = "SELECT ESTKlasse, HKSKlasse, Guete, " _
                        & " Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " _
                        & " Sum(DmoR * AnzahlStueck * BaumNrAnzahl) AS SumDmoR, " _
                        & " Sum(Laenge * AnzahlStueck * BaumNrAnzahl) AS SumLaenge, " _
                        & " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol" _
                        & " FROM  " _
                        & " M4Sortenstueck" _
                        & " WHERE ( " & strSQLFilter & ") GROUP BY ESTKlasse, HKSKlasse, Guete; "

            ' strSQLFilter must not be empty. One row comes back per ESTKlasse, HKSKlasse and
            ' Guete combination, and groups whose count is NULL or 0 are dropped below.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            sqlCmdTable.Connection = cnnDbWork

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then

                Dim objSortenstueck As clsGlobal.stcESTResSortenstueck
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    'ein neues Sortenstueck instanzieren
                    objSortenstueck = New clsGlobal.stcESTResSortenstueck
                    If Not sqlDRTable.IsDBNull(0) Then objSortenstueck.ESTKLasse = sqlDRTable.GetInt16(0)
                    If Not sqlDRTable.IsDBNull(1) Then objSortenstueck.HKSKLasse = sqlDRTable.GetInt16(1)
                    If Not sqlDRTable.IsDBNull(2) Then objSortenstueck.Guete = sqlDRTable.GetInt16(2)
                    If Not sqlDRTable.IsDBNull(3) Then objSortenstueck.SumAnzahl = CSng(sqlDRTable.GetValue(3))
                    If Not sqlDRTable.IsDBNull(4) Then objSortenstueck.mDmoR = CSng(sqlDRTable.GetValue(4))
                    If Not sqlDRTable.IsDBNull(5) Then objSortenstueck.mLaenge = CSng(sqlDRTable.GetValue(5))
                    If Not sqlDRTable.IsDBNull(6) Then objSortenstueck.SumVolumen = CSng(sqlDRTable.GetValue(6))

                    'mDMO und Länge mitteln, anschliessend hinzufügen
                    If objSortenstueck.SumAnzahl > 0 Then
                        ' The mean diameter is truncated here, not rounded half up as in
                        ' ReadM6ESTSchnittstueckeII and III. Example: SumDmoR 250 over 20 pieces
                        ' gives 12.5, which is stored as 12 here but as 13 there.
                        objSortenstueck.mDmoR = Int(objSortenstueck.mDmoR / objSortenstueck.SumAnzahl)
                        objSortenstueck.mLaenge = objSortenstueck.mLaenge / objSortenstueck.SumAnzahl

                        'jeden Datensatz/try Fkt. zu der Arrayliste zufügen
                        arlSortenstueckListeEST.Add(objSortenstueck)

                        'Variablen freigeben bzw. löschen
                        objSortenstueck = New clsGlobal.stcESTResSortenstueck

                    End If
                End While

                'ArrayList kürzen
                arlSortenstueckListeEST.TrimToSize()

            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ESTSortenstuecke:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally
            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Lesen des indirekt und des direkt zugeordneten Zuschlag zur Baumartenebene (z.B. Aufteilung Wildholz, Pauschalen, etc.)
    ''' </summary>
    ''' <param name="intHiebID">ID des Hiebes</param>
    ''' <remarks>M6ZuschlagBaumESTuKSV</remarks>
    Public Shared Sub ReadM6ZuschlagB(ByVal intHiebID As Integer, _
                                      ByRef oKosten As clsKosten.SeilTarifKSV)
        'Ablauf
        '(1) Kosten der Baumartenebene lesen
        '(2) Kosten auf Sortenebene disaggregieren und zufügen


        'mit ByRef Variabeln kann ein Return-Wert basierend auf Datasets definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlPrmSourceTable As System.Data.OleDb.OleDbParameter   'Spaltenwert
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New OleDb.OleDbCommand
        sqlPrmSourceTable = New System.Data.OleDb.OleDbParameter

        Try
            ' The Teilarbeit ID of oKosten selects which surcharges are read. It is taken inside
            ' Try, so a failure there also ends in the message box with nothing added.
            Dim shtTAID As Short = oKosten.Teilarbeit.ID

            'SQL Select-String bilden
            strSQL = "SELECT IDBa, Entrindet, Hoehenstufe, SummeZuschlagB" & _
                        " FROM M6ZuschlagBaumESTuKSV" & _
                            " WHERE (IDHieb = ? " & _
                            " AND IDTeilarbeit = ? )" & _
                            " ORDER BY IDBa, Entrindet; "
            ' cnnDbHieb ist die korrekte Verbindungsklasse
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()
            ' This routine reads from cnnDbHieb, not cnnDbWork. The ? placeholders bind by
            ' position, so IDHieb must be added before IDTeilarbeit.
            sqlCmdTable.Connection = cnnDbHieb

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(3) Parameter übergeben
            'Hieb
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDHieb", System.Data.OleDb.OleDbType.Integer)
            sqlPrmSourceTable.SourceColumn = "IDHieb"
            sqlPrmSourceTable.Value = intHiebID

            'Teilarbeit
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDTeilarbeit", System.Data.OleDb.OleDbType.SmallInt)
            sqlPrmSourceTable.SourceColumn = "IDTeilarbeit"
            sqlPrmSourceTable.Value = shtTAID

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                Dim oZschlB As clsKosten.clsZuschlagB
                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    'Baumart definieren (vor allem auch dadurch ist klar, dass der Zuschlag auf Baumartebene definiert wurde)
                    oZschlB = New clsKosten.clsZuschlagB
                    With oZschlB
                        ' A NULL column leaves the new object's default in place, so the object is
                        ' still added.
                        If Not sqlDRTable.IsDBNull(0) Then .BaumartID = sqlDRTable.GetInt16(0)
                        If Not sqlDRTable.IsDBNull(1) Then .Entrindet = sqlDRTable.GetBoolean(1)
                        If Not sqlDRTable.IsDBNull(2) Then .HoehenStufe = sqlDRTable.GetInt16(2)
                        ' GetBoolean and GetFloat do not convert. Entrindet must be a Boolean
                        ' column and SummeZuschlagB a single-precision column, or the read fails
                        ' with an InvalidCastException.
                        If Not sqlDRTable.IsDBNull(3) Then .SummeZuschlag_pz = sqlDRTable.GetFloat(3)
                    End With
                    ' Entries are added in the ORDER BY sequence, by species first and then by
                    ' Entrindet.
                    oKosten.ZuschlagB.Hinzufügen(oZschlB)
                End While
            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ZuschlagB:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlPrmSourceTable Is Nothing Then
                sqlPrmSourceTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub

    'Baumart bei ident. Sorte und Art wird nur 1x zugewiesen
    ''' <summary>
    ''' Lesen des direkt zugeordneten Zuschlag zur Baumartenebene (z.B. Aufteilung Wildholz, Pauschalen, etc.)
    ''' </summary>
    ''' <param name="intHiebID">ID des Hiebes</param>
    ''' <remarks>M6ZuschlagBaumESTuKSV</remarks>
    Public Shared Sub ReadM6ZuschlagBaumESTuKSV(ByVal intHiebID As Integer, _
                                      ByRef oKosten As clsKosten.EST)
        'Ablauf
        '(1) Kosten der Baumartenebene lesen
        '(2) Kosten auf Sortenebene disaggregieren und zufügen


        'mit ByRef Variabeln kann ein Return-Wert basierend auf Datasets definiert werden
        'wenn eine FUNCTION definiert wird: also Funktion Return-Wert = ... Exit Function
        'bei einer SUBROUTINE immer in Variabel schreiben

        Dim sqlCmdTable As System.Data.OleDb.OleDbCommand
        Dim sqlPrmSourceTable As System.Data.OleDb.OleDbParameter   'Spaltenwert
        Dim sqlDRTable As System.Data.OleDb.OleDbDataReader = Nothing

        '(0) die einzelnen SQL's schreiben
        Dim strSQL As String
        Dim strMsg As String

        'SQL-Command instanzieren für Abruf der Baumdaten einer Losnummer
        sqlCmdTable = New OleDb.OleDbCommand
        sqlPrmSourceTable = New System.Data.OleDb.OleDbParameter

        Try
            Dim shtTAID As Short = oKosten.Teilarbeit.ID

            'SQL Select-String bilden
            strSQL = "SELECT IDBa, Entrindet, Hoehenstufe, SummeZuschlagB" & _
                        " FROM   M6ZuschlagBaumESTuKSV" & _
                        " WHERE  (IDHieb = ? " & _
                        " AND IDTeilarbeit = ? )" & _
                        " ORDER BY IDBa; "

            ' cnnDbHieb ist die korrekte Verbindungsklasse
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()
            ' Same connection and parameter order as in ReadM6ZuschlagB: IDHieb first, then
            ' IDTeilarbeit.
            sqlCmdTable.Connection = cnnDbHieb

            '(3) Befehlszeichenfolge
            sqlCmdTable.CommandText = strSQL

            '(3) Parameter übergeben
            'Hieb
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDHieb", System.Data.OleDb.OleDbType.Integer)
            sqlPrmSourceTable.SourceColumn = "IDHieb"
            sqlPrmSourceTable.Value = intHiebID

            'Teilarbeit
            sqlPrmSourceTable = sqlCmdTable.Parameters.Add("@IDTeilarbeit", System.Data.OleDb.OleDbType.SmallInt)
            sqlPrmSourceTable.SourceColumn = "IDTeilarbeit"
            sqlPrmSourceTable.Value = shtTAID

            '(4) Übermittlung der Daten
            'Reader zuweisen (Readonly = rein lesender Zugriff)
            sqlDRTable = sqlCmdTable.ExecuteReader()

            '(5) Ergebnis auslesen
            'prüfen, ob die SQL Daten geliefert hat
            If sqlDRTable.HasRows Then
                ' These four locals are declared once outside the loop and are reset to their
                ' type defaults at the start of each row. A NULL column therefore passes the
                ' type default to Hinzufügen.
                Dim shtBaID As Short
                Dim sngSummeZschlB_pz As Single
                Dim blnEntrindet As Boolean
                Dim sht_Hoehenstufe As Short

                'Daten sind da
                'Verarbeitung des Readers beginnen
                'von mir daher auf .NET Stil umgestellt
                While sqlDRTable.Read()
                    'Baumart definieren (vor allem auch dadurch ist klar, dass der Zuschlag auf Baumartebene definiert wurde)
                    shtBaID = 0
                    blnEntrindet = False
                    sht_Hoehenstufe = 0
                    sngSummeZschlB_pz = 0
                    If Not sqlDRTable.IsDBNull(0) Then shtBaID = sqlDRTable.GetInt16(0)
                    If Not sqlDRTable.IsDBNull(1) Then blnEntrindet = sqlDRTable.GetBoolean(1)
                    If Not sqlDRTable.IsDBNull(2) Then sht_Hoehenstufe = sqlDRTable.GetInt16(2)
                    ' GetFloat requires SummeZuschlagB to be a single-precision column, as in
                    ' ReadM6ZuschlagB.
                    If Not sqlDRTable.IsDBNull(3) Then sngSummeZschlB_pz = sqlDRTable.GetFloat(3)

                    'erst Zuschlagbetrag zufügen, dieser wird über Uniqueitem geprüft und so nur 1 mal zugewiesen
                    oKosten.ZuschlagB.Hinzufügen(shtBaID, blnEntrindet, sht_Hoehenstufe, sngSummeZschlB_pz)

                End While
            End If

        Catch ex As Exception
            strMsg = "Fehler Routine clsDbEPA.ReadM6ZuschlagBaumESTuKSV:" _
                     & ex.Message
            MsgBox(strMsg)

        Finally

            'Variablen freigeben bzw. löschen
            If Not sqlDRTable Is Nothing Then
                If Not sqlDRTable.IsClosed Then
                    sqlDRTable.Close()
                End If
                sqlDRTable = Nothing
            End If
            If Not sqlPrmSourceTable Is Nothing Then
                sqlPrmSourceTable = Nothing
            End If
            If Not sqlCmdTable Is Nothing Then
                sqlCmdTable = Nothing
            End If

        End Try

    End Sub

End Class
