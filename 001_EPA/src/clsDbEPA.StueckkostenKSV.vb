' Reads the inputs for the piece-rate costing of cable yarding from two shared OleDb connections
' and hands them either to cost objects or to ByRef outputs. The first three subs query
' per-IDHieb, per-Teilarbeit tables on clsGlobal.cnnDbHieb, using the Teilarbeit ID of the passed
' cost object, and push each row into that object. The remaining routines aggregate model-tree
' data from M6Modellbaum, mostly joined with M3Modellbaum, on clsGlobal.cnnDbWork. Every routine
' follows the same steps: open the connection if it is closed, bind positional parameters, read
' through a DataReader, and close the reader in Finally while leaving the connection open. Errors
' are shown in a message box and not rethrown, so callers keep whatever was filled before the
' failure; Option Strict Off lets the Object results of GetValue be assigned implicitly to Short,
' Integer and Single targets.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb


Partial Public Class clsDbEPA

    ''' <summary>
    '''   Stoppzuschlag für Erntebäume für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV lesen
    ''' </summary>
    Public Shared Sub ReadM6ZuschlagBaumESTuKSV(ByVal intHiebID As Integer, ByRef oKosten As clsKosten.SeilTarifKSV)
        ' Loads the stop surcharges per tree species for one IDHieb and for the Teilarbeit of
        ' oKosten, and adds one ZuschlagB entry per row.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        ' Row values live outside the loop, so a NULL column keeps the value from the previous
        ' row, or 0/False on the first row.
        Dim shtID As Short
        Dim strSQL As String                                            'SQL-String
        Dim blnEntrindet As Boolean
        Dim sngHoehenstufe As Single
        Dim shtIDBa As Short
        Dim sngSummeZuschlagB As Single

        Try
            ' The Teilarbeit ID is the second filter value, so oKosten.Teilarbeit must already
            ' refer to the intended partial work before the call.
            shtID = oKosten.Teilarbeit.ID

            ' ORDER BY IDBa makes the entries arrive in ascending species order.
            strSQL = "SELECT IDBa, Entrindet, Hoehenstufe, SummeZuschlagB " & _
                         "FROM   M6ZuschlagBaumESTuKSV " & _
                         "WHERE  (IDHieb = ?  AND IDTeilarbeit = ? ) " & _
                         "ORDER BY IDBa; "

            ' The connection is opened on demand and nothing here closes it, so it stays open for
            ' the following calls.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            cmdImport.Connection = clsGlobal.cnnDbHieb
            cmdImport.CommandText = strSQL

            ' OleDb binds parameters by position, not by name: the first Add fills the first ?, so
            ' the Add order must match the placeholder order; SourceColumn matters only to data
            ' adapters.
            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intHiebID

            parImport = cmdImport.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            parImport.SourceColumn = "IDTeilarbeit"
            parImport.Value = shtID

            ' The shared connection cannot run another command while this reader is open, which is
            ' why Finally always closes it.
            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then
                Do While drImport.Read()


                    If Not drImport.IsDBNull(0) Then shtIDBa = drImport.GetInt16(0)

                    If Not drImport.IsDBNull(1) Then blnEntrindet = drImport.GetBoolean(1)
                    ' Hoehenstufe is read as Int16 into a Single and converted back with CShort
                    ' below, so a whole number round-trips, e.g. 3 → 3.0 → 3; a column of another
                    ' type makes GetInt16 throw, which ends in the message box.
                    If Not drImport.IsDBNull(2) Then sngHoehenstufe = drImport.GetInt16(2)
                    If Not drImport.IsDBNull(3) Then sngSummeZuschlagB = drImport.GetFloat(3)

                    ' One call per row; entries added before an error remain in oKosten.
                    oKosten.ZuschlagB.Hinzufügen(shtIDBa, blnEntrindet, CShort(sngHoehenstufe), sngSummeZuschlagB)

                Loop
            End If

        Catch excNotHandled As Exception
            Dim strMessage As String

            ' The routine name in the message identifies the failing query; execution continues
            ' normally after the box is closed.
            strMessage = "Fehler Routine clsDbEPA.ReadM6ZuschlagBaumESTuKSV:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            ' Runs after success and after errors alike, freeing the connection for the next
            ' command.
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            ' Setting the locals to Nothing only drops references; the connection object is
            ' untouched.
            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try
    End Sub


    ''' <summary>
    '''   Zuschläge für Erntebäume für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV lesen
    ''' </summary>
    Public Shared Sub ReadM6ZuschlagBaumWV(ByVal intHiebID As Integer, ByRef oKosten As clsKosten.SeilTarifWV)
        ' Loads the Kurzholz and Vermessen flags per species for the WV tariff and registers them
        ' via ZuschlagProBArtHinzufügen, one call per row in IDBa order, using the same binding
        ' and cleanup steps as the surcharge reader above.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim shtID As Short
        Dim strSQL As String                                            'SQL-String
        ' As above, a NULL flag carries over the previous row's value, or False on the first row.
        Dim blnKurzholz As Boolean
        Dim blnVermessen As Boolean
        Dim shtIDBa As Short

        Try
            shtID = oKosten.Teilarbeit.ID

            strSQL = "SELECT IDBa, Kurzholz, Vermessen " & _
                         "FROM M6ZuschlagBaumWV " & _
                         "WHERE  (IDHieb = ?  AND IDTeilarbeit = ? ) " & _
                         "ORDER BY IDBa; "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            cmdImport.Connection = clsGlobal.cnnDbHieb
            cmdImport.CommandText = strSQL

            ' IDHieb is bound first and IDTeilarbeit second, matching the two ? placeholders.
            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intHiebID

            parImport = cmdImport.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            parImport.SourceColumn = "IDTeilarbeit"
            parImport.Value = shtID

            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then
                Do While drImport.Read()


                    If Not drImport.IsDBNull(0) Then shtIDBa = drImport.GetInt16(0)

                    If Not drImport.IsDBNull(1) Then blnKurzholz = drImport.GetBoolean(1)
                    If Not drImport.IsDBNull(2) Then blnVermessen = drImport.GetBoolean(2)

                    ' Each row produces one call, even when IDBa repeats.
                    oKosten.ZuschlagProBArtHinzufügen(shtIDBa, blnKurzholz, blnVermessen)

                Loop
            End If

        Catch excNotHandled As Exception
            Dim strMessage As String

            ' Errors stop the loop; rows already registered stay in oKosten.
            strMessage = "Fehler Routine clsDbEPA.ReadM6ZuschlagBaumWV:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try
    End Sub

    ''' <summary>
    '''   Stückkostenkalkulation am Erntebaum ESTuKSV lesen
    ''' </summary>
    Public Shared Sub ReadM6ESTStuecksatz(ByVal intHiebID As Integer, ByRef oKosten As clsKosten.EST)
        ' Builds one clsKosten.Stueck per row of M6ESTStuecksaetze for the IDHieb and Teilarbeit,
        ' fills it from the eleven selected columns and appends it to oKosten in ascending
        ' KostenartID order.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim shtID As Short
        Dim strSQL As String                                            'SQL-String
        Dim oStueck As clsKosten.Stueck

        Try
            shtID = oKosten.Teilarbeit.ID

            ' The column order here fixes the reader indices 0 to 10 below; inserting a column in
            ' the middle shifts every later index.
            strSQL = "SELECT KostenartID, EinheitID, AnzahlEinheit, LohnKosten, " & _
                         " Sachkosten, Zuschlag_pz, MwSt, MwSt_pz, Dauer_h, Rotte, LNK_pz " & _
                         " FROM   M6ESTStuecksaetze " & _
                         " WHERE  (IDHieb = ?  AND IDTeilarbeit = ? ) " & _
                         " ORDER BY KostenartID; "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            cmdImport.Connection = clsGlobal.cnnDbHieb
            cmdImport.CommandText = strSQL

            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intHiebID

            parImport = cmdImport.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            parImport.SourceColumn = "IDTeilarbeit"
            parImport.Value = shtID

            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then
                Do While drImport.Read()

                    ' A fresh object per row, bound to the same Teilarbeit, means a NULL column
                    ' leaves that Stueck's own default instead of the previous row's value.
                    oStueck = New clsKosten.Stueck(oKosten.Teilarbeit)

                    With oStueck
                        ' Mapping by index: Rotte (9) fills Gruppengroesse and LNK_pz (10) fills
                        ' LohnNebenKosten_pz.
                        If Not drImport.IsDBNull(0) Then .KostenartID = drImport.GetInt16(0)
                        If Not drImport.IsDBNull(1) Then .EinheitID = drImport.GetInt16(1)
                        If Not drImport.IsDBNull(2) Then .Anzahl = drImport.GetFloat(2)
                        If Not drImport.IsDBNull(3) Then .LohnKosten = drImport.GetFloat(3)
                        If Not drImport.IsDBNull(4) Then .SachKosten = drImport.GetFloat(4)
                        If Not drImport.IsDBNull(5) Then .Zuschlag_pz = drImport.GetFloat(5)
                        ' MwSt is read as a Boolean into MwSteuerID; the percentage itself comes
                        ' from MwSt_pz at index 7.
                        If Not drImport.IsDBNull(6) Then .MwSteuerID = drImport.GetBoolean(6)
                        If Not drImport.IsDBNull(7) Then .MwSteuer_pz = drImport.GetFloat(7)
                        If Not drImport.IsDBNull(8) Then .Dauer_h = drImport.GetFloat(8)
                        If Not drImport.IsDBNull(9) Then .Gruppengroesse = drImport.GetInt16(9)
                        If Not drImport.IsDBNull(10) Then .LohnNebenKosten_pz = drImport.GetFloat(10)
                    End With
                    ' The object is handed to oKosten and the local cleared, so the next iteration
                    ' cannot alter the entry just added.
                    oKosten.StücksatzHinzufügen(oStueck)
                    oStueck = Nothing

                Loop
            End If

        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.ReadM6ESTStuecksatz:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try
    End Sub

    ''' <summary>
    '''   Anzahl Baumarten lesen für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV
    ''' </summary>
    Public Shared Function GetM6ModellbaumAnzahlBA(ByVal intIdHieb As Integer, ByVal strSQLFilter As String) As Short
        ' Counts the distinct (IdKollektiv, IdBa) combinations among the joined model trees of one
        ' IDHieb, so one species in collectives A and B plus a second species in A gives 3, not 2.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim strSQL As String                                            'SQL-String
        Dim shtAnzahlBA As Short

        ' Starts at 0, which is also the result when nothing matches or the query fails before
        ' reading.
        shtAnzahlBA = 0

        Try
            ' strSQLFilter is inserted verbatim after "IdHieb= ?" inside the parentheses, so it
            ' must be empty or begin with a connector such as " AND ...", and it must not contain
            ' ? placeholders because only one parameter is bound.
            strSQL = "SELECT M6Modellbaum.IdBa, M6Modellbaum.IdKollektiv " & _
                        "FROM M6Modellbaum INNER JOIN M3Modellbaum  " & _
                         "ON (M6Modellbaum.BaumNr = M3Modellbaum.Id)  " & _
                         "AND (M6Modellbaum.IdKollektiv = M3Modellbaum.IDKollektiv)  " & _
                         "AND (M6Modellbaum.IdBa = M3Modellbaum.IDBa)  " & _
                         "AND (M6Modellbaum.IdHieb = M3Modellbaum.IDHieb) " & _
                        "WHERE (M6Modellbaum.IdHieb= ? " & strSQLFilter & ") " & _
                        "GROUP BY M6Modellbaum.IdKollektiv, M6Modellbaum.IdBa;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmdImport.Connection = clsGlobal.cnnDbWork
            cmdImport.CommandText = strSQL

            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intIdHieb

            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then
                Do While drImport.Read()
                    ' Each grouped row read adds one; the rows themselves are not inspected.
                    shtAnzahlBA = shtAnzahlBA + 1
                Loop
            End If
        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.GetM6ModellbaumAnzahlBA:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing

            ' Assigned in Finally, so the function returns the rows counted so far even after an
            ' error.
            GetM6ModellbaumAnzahlBA = shtAnzahlBA
        End Try
    End Function

    ''' <summary>
    '''   Modellbaumdaten für Stückmasse I (ESTuKSV)  lesen für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV
    ''' </summary>
    Public Shared Sub ReadModellbaumForStueckmasseI(ByVal intIdHieb As Integer, ByVal strSQLFilter As String, ByRef shtIdBA() As Short, ByRef SortVol_mitNvD_EfmoR() As Single, ByRef SortVol_ohneNvD_EfmoR() As Single, ByRef SortVol_ohneNvD_EfmmR() As Single, ByRef SumBHD() As Single, ByRef Anzahl() As Short)
        ' Sums, per species, three sorted volumes, diameter times count, and tree count over the
        ' joined model trees, writing result row c into index c of each ByRef array in IdBa order.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim strSQL As String                                            'SQL-String


        Try
            ' The filter goes in verbatim after "IdHieb= ?", with the same rules as in
            ' GetM6ModellbaumAnzahlBA; SumBHD is a count-weighted total, e.g. 3 trees at 30 cm and
            ' 2 at 40 cm give 90 + 80 = 170 with SumAnzahl 5, so SumBHD / Anzahl = 34 cm.
            strSQL = "SELECT M6Modellbaum.IdBa, Sum(M6Modellbaum.SortVol_mitNvD_EfmoR) AS SumSortVol_mitNvD_EfmoR," & _
                            " Sum(M6Modellbaum.SortVol_ohneNvD_EfmoR) AS SumSortVol_ohneNvD_EfmoR," & _
                            " Sum(M6Modellbaum.SortVol_ohneNvD_EfmmR) AS SumSortVol_ohneNvD_EfmmR," & _
                            " Sum([M2_Anzahl]*[M2_Bhd_cmmR]) AS SumBHD," & _
                            " Sum([M2_Anzahl]) AS SumAnzahl " & _
                        "FROM M6Modellbaum INNER JOIN M3Modellbaum  " & _
                            "ON (M6Modellbaum.BaumNr = M3Modellbaum.Id)  " & _
                            "AND (M6Modellbaum.IdKollektiv = M3Modellbaum.IDKollektiv)  " & _
                            "AND (M6Modellbaum.IdBa = M3Modellbaum.IDBa)  " & _
                            "AND (M6Modellbaum.IdHieb = M3Modellbaum.IDHieb) " & _
                        "WHERE (M6Modellbaum.IdHieb= ? " & strSQLFilter & ") " & _
                                "GROUP BY M6Modellbaum.IdBa;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmdImport.Connection = clsGlobal.cnnDbWork
            cmdImport.CommandText = strSQL

            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intIdHieb

            drImport = cmdImport.ExecuteReader()

            ' The caller must allocate every array with at least as many elements as result rows;
            ' arrays sized by GetM6ModellbaumAnzahlBA with the same filter are large enough, since
            ' grouping by IdKollektiv and IdBa never yields fewer rows than grouping by IdBa
            ' alone.
            Dim c As Short = 0
            If drImport.HasRows = True Then
                Do While drImport.Read()
                    ' A row beyond an array's upper bound raises IndexOutOfRangeException, which
                    ' is caught, with earlier rows kept; a NULL leaves that slot at its prior
                    ' value.
                    If Not drImport.IsDBNull(0) Then shtIdBA(c) = drImport.GetValue(0)
                    If Not drImport.IsDBNull(1) Then SortVol_mitNvD_EfmoR(c) = drImport.GetValue(1)
                    If Not drImport.IsDBNull(2) Then SortVol_ohneNvD_EfmoR(c) = drImport.GetValue(2)
                    If Not drImport.IsDBNull(3) Then SortVol_ohneNvD_EfmmR(c) = drImport.GetValue(3)
                    If Not drImport.IsDBNull(4) Then SumBHD(c) = drImport.GetValue(4)
                    If Not drImport.IsDBNull(5) Then Anzahl(c) = drImport.GetValue(5)
                    c = c + 1

                Loop
            End If
        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.ReadModellbaumForStueckmasseI:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try

    End Sub


    ''' <summary>
    '''   Modellbaumdaten für Stückmasse II (Zuschlag Maschinenbedienung)  lesen für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV
    ''' </summary>
    Public Shared Sub ReadModellbaumForStueckmasseII(ByVal intIdHieb As Integer, ByVal strSQLBAFilter As String, ByRef alIdBA As System.Collections.ArrayList, ByRef alAnzahlXlang As System.Collections.ArrayList, ByRef alAvgBHD As System.Collections.ArrayList, ByRef alVolDerb_EfmoR As System.Collections.ArrayList)
        ' Aggregates, per species, only the model trees whose M6 record has XHolzLang = True:
        ' total M2_Anzahl, plain average of M2_Bhd_cmmR and total SumVolDerb_EfmoR, appending one
        ' value per species to each of the four ArrayLists.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim strSQL As String                                            'SQL-String

        Try
            ' Here the filter is a bare condition: a non-blank one is wrapped, e.g. "IDBa = 3"
            ' becomes "AND (IDBa = 3 )", and a blank one adds nothing.
            If strSQLBAFilter.Trim <> String.Empty Then
                strSQLBAFilter = "AND (" & strSQLBAFilter & " )"
            End If

            ' Avg is unweighted over joined rows: rows at 30 cm (count 3) and 40 cm (count 2)
            ' average 35, whereas the weighted mean from ReadModellbaumForStueckmasseI is 34.
            strSQL = "SELECT M3Modellbaum.IDBa, Sum(M3Modellbaum.M2_Anzahl) AS SummevonM2_Anzahl," & _
                                " Avg(M3Modellbaum.M2_Bhd_cmmR) AS MittelwertvonM2_Bhd_cmmR," & _
                                " Sum(M6Modellbaum.SumVolDerb_EfmoR) AS SummevonSumVolDerb_EfmoR " & _
                       "FROM M3Modellbaum INNER JOIN M6Modellbaum" & _
                                " ON (M3Modellbaum.Id = M6Modellbaum.BaumNr) AND (M3Modellbaum.IDKollektiv = M6Modellbaum.IDKollektiv)" & _
                                "  AND (M3Modellbaum.IDBa = M6Modellbaum.IDBa)" & _
                                "  AND (M3Modellbaum.IDHieb = M6Modellbaum.IDHieb)" & _
                       " WHERE ((M3Modellbaum.IDHieb = ? ) AND (M6Modellbaum.XHolzLang = True) " & strSQLBAFilter & ")" & _
                       " GROUP BY M3Modellbaum.IDBa;"


            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmdImport.Connection = clsGlobal.cnnDbWork

            cmdImport.CommandText = strSQL

            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intIdHieb

            drImport = cmdImport.ExecuteReader()

            Dim c As Short = 0
            If drImport.HasRows = True Then
                Do While drImport.Read()
                    ' The lists are appended to, not cleared, so results add to whatever the
                    ' caller passed in; a NULL skips the Add for that list only, so index
                    ' alignment across the four lists holds only when no column is NULL.
                    If Not drImport.IsDBNull(0) Then alIdBA.Add(drImport.GetValue(0))
                    If Not drImport.IsDBNull(1) Then alAnzahlXlang.Add(drImport.GetValue(1))
                    If Not drImport.IsDBNull(2) Then alAvgBHD.Add(drImport.GetValue(2))
                    If Not drImport.IsDBNull(3) Then alVolDerb_EfmoR.Add(drImport.GetValue(3))
                    c += 1

                Loop
            End If
        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.ReadModellbaumForStueckmasseII:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try

    End Sub


    ''' <summary>
    '''   Modellbaumdaten für Stückmasse IIIKSV (Zuschlag Seillängenüberschreitung)  lesen für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV
    ''' </summary>
    Public Shared Sub ReadM6ModellbaumKSV(ByVal intIDHieb As Integer, ByVal shtIDBaumart As Short, _
                                                   ByVal sqlFilter As String, ByVal shtIdBaumfallOderKranLaenge As Short, _
                                                   ByRef Anzahl As Integer, ByRef SortenVolumenOhneNvD_EfmoR As Single)

        ' Returns tree count and volume without NvD for one species and one
        ' IdBaumfallOderKranLaenge value of one IDHieb, optionally narrowed by a further
        ' condition.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim strSQLProDimAux As String

        Try
            ' A non-blank condition is wrapped as "AND (...)" and appended after the three fixed
            ' conditions.
            If sqlFilter.Trim <> String.Empty Then
                sqlFilter = "AND (" & sqlFilter & " )"
            End If

            ' Without GROUP BY the query yields exactly one row even when no tree matches, and
            ' both sums are then NULL.
            strSQLProDimAux = "SELECT  Sum(M6Modellbaum.BaumAnzahl) AS SummevonBaumAnzahl," & _
                                " Sum(M6Modellbaum.SortVol_ohneNvD_EfmoR) AS SummevonSortVol_ohneNvD_EfmoR " & _
                             "FROM M6Modellbaum" & _
                               " WHERE ((M6Modellbaum.IdHieb = ? ) " & _
                               " AND (M6Modellbaum.IdBa = ? ) " & _
                               " AND (M6Modellbaum.IdBaumfallOderKranLaenge = ? ) " & _
                                  sqlFilter & _
                               ") ;"


            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmdImport.Connection = clsGlobal.cnnDbWork

            cmdImport.CommandText = strSQLProDimAux

            ' Three parameters, bound in the order IdHieb, IdBa, IdBaumfallOderKranLaenge to match
            ' the placeholders.
            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intIDHieb

            parImport = cmdImport.Parameters.Add("@IDBa", OleDbType.SmallInt)
            parImport.SourceColumn = "IDBa"
            parImport.Value = shtIDBaumart

            parImport = cmdImport.Parameters.Add("@IdBaumfallOderKranLaenge", OleDbType.SmallInt)
            parImport.SourceColumn = "IdBaumfallOderKranLaenge"
            parImport.Value = shtIdBaumfallOderKranLaenge

            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then

                ' A single Read suffices because the aggregate returns one row.
                drImport.Read()

                ' When no rows matched, the NULL sums leave Anzahl and the volume at the values
                ' the caller passed in, so callers should preset them, e.g. to 0.
                If Not drImport.IsDBNull(0) Then Anzahl = drImport.GetValue(0)
                If Not drImport.IsDBNull(1) Then SortenVolumenOhneNvD_EfmoR = drImport.GetValue(1)
            End If
        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.ReadM6ModellbaumKSV:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try

    End Sub


    ''' <summary>
    '''   Modellbaumdaten für Stückmasse III (Zuschlag Kranlänge)  lesen für Stückkostenkalkulation der Seilung als Tarifvertrag des KSV
    ''' </summary>
    Public Shared Sub ReadModellbaumForStueckmasseIII(ByVal intIdHieb As Integer, ByVal strSQLBAFilter As String, ByRef sngAnzahlXlang As Single, ByRef sngAvgBHD As Single, ByRef sngVolDerb_EfmoR As Single)
        ' Computes one total across all species for the model trees flagged M3_Xlang: tree count,
        ' plain average diameter and volume, returned in three ByRef Singles.
        Dim cmdImport As OleDbCommand = New OleDbCommand()                              'Import-Command
        Dim parImport As OleDbParameter = New OleDbParameter()                          'Import-Parameter
        Dim drImport As OleDbDataReader = Nothing                                       'Import-DataReader

        Dim strSQL As String                                             'SQL-String


        Try
            ' Same wrapping as above; without a filter the totals cover every species of the
            ' IDHieb.
            If strSQLBAFilter.Trim <> String.Empty Then
                strSQLBAFilter = "AND (" & strSQLBAFilter & " )"
            End If

            ' The length flag is taken from M3Modellbaum.M3_Xlang here, whereas
            ' ReadModellbaumForStueckmasseII filters on M6Modellbaum.XHolzLang.
            strSQL = "SELECT Sum(M3Modellbaum.M2_Anzahl) AS SummevonM2_Anzahl," & _
                                " Avg(M3Modellbaum.M2_Bhd_cmmR) AS MittelwertvonM2_Bhd_cmmR," & _
                                " Sum(M6Modellbaum.SumVolDerb_EfmoR) AS SummevonSumVolDerb_EfmoR " & _
                        "FROM M3Modellbaum INNER JOIN M6Modellbaum" & _
                                " ON (M3Modellbaum.Id = M6Modellbaum.BaumNr) AND (M3Modellbaum.IDKollektiv = M6Modellbaum.IDKollektiv)" & _
                                "  AND (M3Modellbaum.IDBa = M6Modellbaum.IDBa)" & _
                                "  AND (M3Modellbaum.IDHieb = M6Modellbaum.IDHieb)" & _
                        " WHERE ((M3Modellbaum.IDHieb = ?) And (M3Modellbaum.M3_Xlang = True) " & _
                             strSQLBAFilter & _
                          ") ;"


            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmdImport.Connection = clsGlobal.cnnDbWork

            cmdImport.CommandText = strSQL

            parImport = cmdImport.Parameters.Add("@IDHieb", OleDbType.Integer)
            parImport.SourceColumn = "IDHieb"
            parImport.Value = intIdHieb

            drImport = cmdImport.ExecuteReader()

            If drImport.HasRows = True Then

                ' One aggregate row always comes back, so a single Read is enough.
                drImport.Read()

                ' When no trees match, all three columns are NULL and the ByRef values keep what
                ' the caller passed in.
                If Not drImport.IsDBNull(0) Then sngAnzahlXlang = drImport.GetValue(0)
                If Not drImport.IsDBNull(1) Then sngAvgBHD = drImport.GetValue(1)
                If Not drImport.IsDBNull(2) Then sngVolDerb_EfmoR = drImport.GetValue(2)
            End If
        Catch excNotHandled As Exception
            Dim strMessage As String

            strMessage = "Fehler Routine clsDbEPA.ReadModellbaumForStueckmasseIII:" & excNotHandled.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly, Nothing)
        Finally
            If (drImport IsNot Nothing) Then
                If Not drImport.IsClosed Then drImport.Close()
                drImport = Nothing
            End If

            If parImport IsNot Nothing Then parImport = Nothing
            If cmdImport IsNot Nothing Then cmdImport = Nothing
        End Try

    End Sub


End Class
