' Reads and writes the OleDb tables behind surcharges and deductions, lot prices, negative lot
' numbers, partial work items, form-factor averages and the M4Sortenstueck work table. Every
' routine opens the shared clsGlobal connection (cnnDbHieb, or cnnDbWork for M4Sortenstueck) only
' when it is closed and leaves it open for later calls. Each binds its values to positional "?"
' markers, then fills a new DataTable through an adapter, walks a data reader into an ArrayList
' the caller passes in, or saves new rows through a command builder. Most routines catch errors
' and show them in a message box, so the caller's argument can stay as it was.
' FnGetIniFormigKeitBaum and GetFormstufeID have no handler, so their errors reach the caller.
Imports System.Data.OleDb


Partial Public Class clsDbEPA

    ''' <summary>
    ''' Fills M5ZuAbschlag with the M5ZuAbschlag rows for one IDHieb/IDBa/IDKollektiv key, lot
    ''' number and grade, each joined to its Def1ZuAbschlagEH entry through IDZuAb and sorted by
    ''' IDZuAb. The joined GueteID is renamed AbZuGuete so it stays apart from M5ZuAbschlag.IDGuete.
    ''' IDZuAb is selected from both tables, so the adapter gives the second copy a numbered column
    ''' name. On error a message box is shown and the caller's table is not replaced.
    ''' </summary>
    Public Shared Sub ReadM5ZuAbschlag(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal IDLosNr As Short, ByVal IDGuete As Short, ByRef M5ZuAbschlag As DataTable)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter = New OleDbParameter

        Try
            ' Only the Closed state triggers Open. In any other state the State = Open check
            ' further down skips the fill.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            Dim strSelect As String = "SELECT " & _
                        "   M5ZuAbschlag.IDBa, M5ZuAbschlag.IDGuete, M5ZuAbschlag.IDHieb, M5ZuAbschlag.IDKollektiv, " & _
                        "          M5ZuAbschlag.IDLosNr, M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag, " & _
                        "          Def1ZuAbschlagEH.IDZuAb, Def1ZuAbschlagEH.EHAbschlagID, Def1ZuAbschlagEH.GueteID As AbZuGuete " & _
                        "FROM      (M5ZuAbschlag INNER JOIN Def1ZuAbschlagEH ON M5ZuAbschlag.IDZuAb = Def1ZuAbschlagEH.IDZuAb) " & _
                        "WHERE     (M5ZuAbschlag.IDHieb = ?) AND " & _
                        "           (M5ZuAbschlag.IDBa = ?) AND " & _
                        "          (M5ZuAbschlag.IDKollektiv = ?) AND " & _
                        "          (M5ZuAbschlag.IDLosNr = ?) AND " & _
                        "          (M5ZuAbschlag.IDGuete = ?) " & _
                        "ORDER BY  M5ZuAbschlag.IDZuAb;"


            dbCmd = New OleDbCommand(strSelect, clsGlobal.cnnDbHieb)

            ' OleDb binds "?" markers by position, not by name. These Adds must stay in
            ' WHERE-clause order: IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete. The "@" names and
            ' SourceColumn values serve only as labels here.
            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = AktuellerKey.IdHieb

            dbPrm = dbCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDBa"
            dbPrm.Value = AktuellerKey.IdBa

            dbPrm = dbCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDKollektiv"
            dbPrm.Value = AktuellerKey.IdKollektiv

            dbPrm = dbCmd.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDLosNr"
            dbPrm.Value = IDLosNr

            dbPrm = dbCmd.Parameters.Add("@IDGuete", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDGuete"
            dbPrm.Value = IDGuete

            Dim dbAdp As OleDbDataAdapter = New OleDbDataAdapter(dbCmd)
            ' If the connection did not open, the ByRef table is left untouched, so the caller
            ' keeps its previous table or Nothing.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                ' A fresh table is assigned on every call, so rows from an earlier call never pile
                ' up in the result.
                M5ZuAbschlag = New DataTable
                dbAdp.Fill(M5ZuAbschlag)
            End If

            ' Setting the local to Nothing only drops the reference. The adapter is not disposed
            ' here.
            If Not dbAdp Is Nothing Then
                dbAdp = Nothing
            End If
        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM5ZuAbschlag:" & ex.Message
            MsgBox(strMessage)
        Finally
            If Not dbPrm Is Nothing Then dbPrm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Lists each distinct IDHieb/IDBa/IDKollektiv/LosNr combination in the work table
    ''' M4Sortenstueck whose LosNr is negative, for one IDHieb. For example, pieces in LosNr -1
    ''' twice and LosNr -2 once for the same key give two rows. The sort puts IDKollektiv before
    ''' IDBa.
    ''' </summary>
    Public Shared Sub ReadM4SortenStueckNegativLos(ByVal intHiebID As Integer, _
                                                ByRef tblNegativLos As DataTable)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter = New OleDbParameter

        Try
            ' This routine uses cnnDbWork, not cnnDbHieb, because M4Sortenstueck is read from the
            ' work database.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            Dim strSelect As String = "SELECT DISTINCT IDHieb, IDBa, IDKollektiv, LosNr " & _
                        "FROM         M4Sortenstueck " & _
                        "WHERE      (IDHieb = ? ) AND (LosNr < 0) " & _
                        "ORDER BY IDHieb, IDKollektiv, IDBa, LosNr;"

            dbCmd = New OleDbCommand(strSelect, clsGlobal.cnnDbWork)
            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = intHiebID

            Dim dbAdp As OleDbDataAdapter = New OleDbDataAdapter(dbCmd)
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblNegativLos = New DataTable
                dbAdp.Fill(tblNegativLos)
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM4SortenStueckNegativLos:" & ex.Message
            MsgBox(strMessage)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Counts rows with a negative IDLosNr in ResSorterloes, grouped by IDBa/IDHieb/IDKollektiv,
    ''' for one IDHieb. COUNT(IDLosNr) counts rows, not distinct lots: three rows all with IDLosNr
    ''' -1 give AnzNegativLos = 3. Groups without any negative lot do not appear at all.
    ''' </summary>
    Public Shared Sub ReadM4ResSortenerloesGroupNegativLose(ByVal intHiebID As Integer, _
                                                ByRef tblM5ResLos As DataTable)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter = New OleDbParameter

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            Dim strSelect As String = "SELECT IDBa, IDHieb, IDKollektiv, COUNT(IDLosNr) AS AnzNegativLos " & _
                        "FROM ResSorterloes " & _
                        "WHERE (IDHieb = ? ) AND (IDLosNr < 0) " & _
                        "GROUP BY IDBa, IDHieb, IDKollektiv;"

            dbCmd = New OleDbCommand(strSelect, clsGlobal.cnnDbHieb)
            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = intHiebID

            Dim dbAdp As OleDbDataAdapter = New OleDbDataAdapter(dbCmd)
            ' As in the other readers, the result table is only replaced when the connection is
            ' open.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                tblM5ResLos = New DataTable
                dbAdp.Fill(tblM5ResLos)
            End If

            If Not dbAdp Is Nothing Then
                dbAdp = Nothing
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM4ResSortenerloesGroupNegativLose:" & ex.Message
            MsgBox(strMessage)
        Finally
            If Not dbPrm Is Nothing Then
                dbPrm = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Runs SQL text supplied by the caller against cnnDbHieb and returns the result as a new
    ''' DataTable. Exactly one value is bound, so sSQL is expected to carry a single "?" marker,
    ''' which receives intHiebID.
    ''' </summary>
    Public Shared Sub ReadM4ResSortenerloes(ByVal sSQL As String, ByVal intHiebID As Integer, _
                                            ByRef tblM5ResLos As DataTable)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter = New OleDbParameter

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            ' The statement text comes straight from sSQL. Only the IDHieb value goes in as a
            ' parameter.
            dbCmd = New OleDbCommand(sSQL, clsGlobal.cnnDbHieb)

            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = intHiebID

            Dim dbAdp As OleDbDataAdapter = New OleDbDataAdapter(dbCmd)
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                tblM5ResLos = New DataTable
                dbAdp.Fill(tblM5ResLos)
            End If

            If Not dbAdp Is Nothing Then
                dbAdp = Nothing
            End If
        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM4ResSortenerloes:" & ex.Message
            MsgBox(strMessage)
        Finally
            If Not dbPrm Is Nothing Then
                dbPrm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a grouped query on M4LosWert_Test for one IDHieb/IDBa/IDKollektiv key and appends one
    ''' stcHolzpreis per result row to arlLosWert. The list must already exist. Items already in it
    ''' are kept, and new ones are added behind them.
    ''' </summary>
    Public Shared Sub ReadM4LosWertLaenge(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef arlLosWert As ArrayList)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter
        Dim dbRdr As OleDbDataReader = Nothing
        dbCmd = New OleDbCommand
        dbPrm = New OleDbParameter

        Try
            Dim strSql As String = "SELECT Laenge_cm, Count(Laenge_cm) AS n FROM M4LosWert_Test " & _
                    "WHERE     (IDHieb = ? AND IDBa = ? AND IDKollektiv = ?) " & _
                    "GROUP BY .Laenge_cm " & _
                    "ORDER BY Laenge_cm DESC; "

            ' The connection is opened before the command is bound to it. A failed Open lands in
            ' the Catch below like any other error.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            dbCmd.Connection = clsGlobal.cnnDbHieb
            dbCmd.CommandText = strSql

            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = AktuellerKey.IdHieb

            dbPrm = dbCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDBa"
            dbPrm.Value = AktuellerKey.IdBa

            dbPrm = dbCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDKollektiv"
            dbPrm.Value = AktuellerKey.IdKollektiv

            ' The reader holds the connection until it is closed in Finally. While it is open, no
            ' other command can run on cnnDbHieb.
            dbRdr = dbCmd.ExecuteReader()

            If dbRdr.HasRows Then
                While dbRdr.Read
                    Dim objHolzPreis As clsGlobal.stcHolzpreis
                    objHolzPreis = New clsGlobal.stcHolzpreis

                    If Not dbRdr.IsDBNull(0) Then objHolzPreis.IDHieb = dbRdr.GetInt32(0)
                    If Not dbRdr.IsDBNull(1) Then objHolzPreis.IDBa = dbRdr.GetInt16(1)
                    If Not dbRdr.IsDBNull(2) Then objHolzPreis.IDKollektiv = dbRdr.GetInt16(2)
                    If Not dbRdr.IsDBNull(3) Then objHolzPreis.IDLosNr = dbRdr.GetInt16(3)
                    If Not dbRdr.IsDBNull(4) Then objHolzPreis.IDGuete = dbRdr.GetInt16(4)
                    If Not dbRdr.IsDBNull(5) Then objHolzPreis.Kaeufer = dbRdr.GetString(5)
                    If Not dbRdr.IsDBNull(6) Then objHolzPreis.EinheitMengeID = dbRdr.GetInt16(6)
                    If Not dbRdr.IsDBNull(7) Then objHolzPreis.EinheitErloesID = dbRdr.GetInt16(7)
                    If Not dbRdr.IsDBNull(8) Then objHolzPreis.FlagDPreis = dbRdr.GetBoolean(8)
                    If Not dbRdr.IsDBNull(9) Then objHolzPreis.DPreis = dbRdr.GetFloat(9)
                    If Not dbRdr.IsDBNull(10) Then objHolzPreis.Skonto_pz = dbRdr.GetFloat(10)
                    If Not dbRdr.IsDBNull(11) Then objHolzPreis.Mwst_pz = dbRdr.GetFloat(11)
                    arlLosWert.Add(objHolzPreis)
                    objHolzPreis = New clsGlobal.stcHolzpreis
                End While
            End If

            ' TrimToSize cuts the list's capacity to its count after all rows are appended. It
            ' also runs when no rows came back.
            arlLosWert.TrimToSize()

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM4LosWert:" & ex.Message
            MsgBox(strMessage)
        Finally
            ' The Finally block closes the reader on both the success and the error path. This
            ' frees the shared connection for the next command.
            If Not dbRdr Is Nothing Then
                If Not dbRdr.IsClosed Then
                    dbRdr.Close()
                End If
                dbRdr = Nothing
            End If
            If Not dbPrm Is Nothing Then dbPrm = Nothing
            If Not dbCmd Is Nothing Then dbCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns a new list with one stcFormStufe per IDBa in IniM0FormigkeitBaum, holding the tree
    ''' count and the mean BHD and FormigkeitZahl. Weighted sums from Gewicht replace the plain
    ''' averages whenever a group's total weight is positive. There is no Try block, so connection
    ''' or query errors go to the caller.
    ''' </summary>
    Public Shared Function FnGetIniFormigKeitBaum() As ArrayList

        Dim arlIniFormstufenMittelWert As New ArrayList

        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter

        Dim dbRdr As OleDbDataReader = Nothing
        dbCmd = New OleDbCommand
        dbPrm = New OleDbParameter

        ' These three locals hold the per-group weighted sums. They are reset on every row, so a
        ' NULL in one group cannot carry over the value from the group before.
        Dim sngBHDsumme As Single
        Dim sngFormzahlSumSAF As Single
        Dim sngGewichtSumme As Single

        ' SummeBHD and SumPro are weighted sums, Gewicht*BHD and Gewicht*FormigkeitZahl.
        ' SumGewicht is their common divisor, used below.
        Dim sqlQuery As String = "SELECT IniM0FormigkeitBaum.IDBa, Avg(IniM0FormigkeitBaum.BHD) AS MittelwertBHD, " &
                                    "Count(IniM0FormigkeitBaum.BHD) AS AnzahlBHD, Sum([Gewicht]*[BHD]) AS SummeBHD, " &
                                    "Avg(IniM0FormigkeitBaum.FormigkeitZahl) AS MittelwertFormigkeitZahl, " &
                                    "Sum([Gewicht]*[FormigkeitZahl]) AS SumPro, Sum(IniM0FormigkeitBaum.Gewicht) AS SumGewicht " &
                                    "FROM(IniM0FormigkeitBaum) " &
                                    "GROUP BY IniM0FormigkeitBaum.IDBa"


        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
        dbCmd.Connection = clsGlobal.cnnDbHieb
        dbCmd.CommandText = sqlQuery

        dbRdr = dbCmd.ExecuteReader()

        If dbRdr.HasRows Then
            While dbRdr.Read

                Dim udtFormstufe As New clsGlobal.stcFormStufe
                sngBHDsumme = 0
                sngFormzahlSumSAF = 0
                sngGewichtSumme = 0

                ' GetValue returns Object, and the assignment converts it implicitly to the
                ' field's type.
                If Not dbRdr.IsDBNull(0) Then udtFormstufe.IdBa = dbRdr.GetValue(0)

                If Not dbRdr.IsDBNull(1) Then udtFormstufe.BHDmittel = dbRdr.GetValue(1)

                If Not dbRdr.IsDBNull(2) Then udtFormstufe.AnzahlBHD = dbRdr.GetValue(2)
                If Not dbRdr.IsDBNull(3) Then sngBHDsumme = dbRdr.GetValue(3)

                If Not dbRdr.IsDBNull(4) Then udtFormstufe.MittlFormigkeitZahl = dbRdr.GetValue(4)
                If Not dbRdr.IsDBNull(5) Then sngFormzahlSumSAF = dbRdr.GetValue(5) 'Sum Formigkeitszahls * stammanzahl: SAF * N
                If Not dbRdr.IsDBNull(6) Then sngGewichtSumme = dbRdr.GetValue(6)
                ' Worked example: two trees, BHD 30 with Gewicht 2 and BHD 40 with Gewicht 1, give
                ' SummeBHD 100 and SumGewicht 3. BHDmittel becomes 33.33 instead of the plain Avg
                ' of 35. If all weights are NULL or zero, the Avg values read above are kept.
                If sngGewichtSumme > 0 Then
                    udtFormstufe.MittlFormigkeitZahl = sngFormzahlSumSAF / sngGewichtSumme
                    udtFormstufe.BHDmittel = sngBHDsumme / sngGewichtSumme
                End If

                arlIniFormstufenMittelWert.Add(udtFormstufe)

            End While
            dbCmd = Nothing
        End If
        ' The reader is closed after the loop whether or not any rows were found.
        dbRdr.Close()

        Return arlIniFormstufenMittelWert

    End Function

    ''' <summary>
    ''' Inserts one row into IniM0FormigkeitStufe through an adapter and command builder. FillSchema
    ''' loads only the column layout and no data rows, so the table holds just the new row, and
    ''' Update sends a single INSERT.
    ''' </summary>
    Public Shared Sub InsertIniM0FormigkeitStufe(ByVal shtIdBa As Short, ByVal intAnzahlBHD As Integer,
                                                ByVal sngBHDmittel As Single, ByVal shtFormstufeID As Short)

        ' SELECT IDBa, Anzahl, mBHD, FormigkeitID FROM IniM0FormigkeitStufe

        Dim dbAdc As OleDbDataAdapter
        Dim dbCmb As OleDbCommandBuilder
        Dim myCmd As OleDbCommand
        Dim strSql As String

        ' This Open sits outside both Try blocks, so a failure to open reaches the caller.
        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

        Dim dtIniM0FormigkeitStufeExists As DataTable = New DataTable
        dbAdc = New OleDbDataAdapter
        Try
            strSql = "SELECT IDBa, Anzahl, mBHD, FormigkeitID FROM IniM0FormigkeitStufe"
            dbAdc.SelectCommand = New OleDbCommand(strSql)
            dbAdc.SelectCommand.Connection = clsGlobal.cnnDbHieb
            dbCmb = New OleDbCommandBuilder(dbAdc)
            ' GetUpdateCommand makes the builder generate its commands now. It throws when the
            ' SELECT returns no key column information, and the Catch below then returns without
            ' inserting anything and without a message.
            myCmd = dbCmb.GetUpdateCommand
            dbAdc.FillSchema(dtIniM0FormigkeitStufeExists, SchemaType.Source)
            Dim drwIniM0FormigkeitStufe As DataRow = dtIniM0FormigkeitStufeExists.NewRow()
            With drwIniM0FormigkeitStufe
                ' ItemArray is positional. The values must follow the SELECT column order: IDBa,
                ' Anzahl, mBHD, FormigkeitID.
                .ItemArray = New Object() {shtIdBa, intAnzahlBHD, sngBHDmittel, shtFormstufeID}
            End With
            dtIniM0FormigkeitStufeExists.Rows.Add(drwIniM0FormigkeitStufe)
        Catch ex As Exception
            ' Any failure while setting up the schema or the row ends the routine silently, with
            ' nothing written.
            Return
        End Try

        Try
            ' Any error from the insert is shown in a message box.
            dbAdc.Update(dtIniM0FormigkeitStufeExists)
        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.InsertIniM0FormigkeitStufe:" & ex.Message
            MsgBox(strMessage)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the IDForm of the DefM2Formigkeit class with the smallest OberGrenze that is at or
    ''' above sngFormzahl. Example: with bounds 0.4, 0.5 and 0.6, a value of 0.45 matches 0.5 and
    ''' 0.6, and the first row in ascending order gives the ID for 0.5. A value equal to a bound
    ''' falls into that class.
    ''' </summary>
    Public Shared Function GetFormstufeID(ByVal sngFormzahl As Single) As Short

        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter

        Dim dbRdr As OleDbDataReader = Nothing
        dbCmd = New OleDbCommand
        dbPrm = New OleDbParameter

        Dim sqlQuery As String = "SELECT DefM2Formigkeit.IDForm FROM DefM2Formigkeit " &
                                    "WHERE (((DefM2Formigkeit.OberGrenze)>= ? )) " &
                                    "ORDER BY DefM2Formigkeit.OberGrenze ASC;"

        ' There is no Try here, so open and query errors go to the caller.
        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
        dbCmd.Connection = clsGlobal.cnnDbHieb
        dbCmd.CommandText = sqlQuery

        dbPrm = dbCmd.Parameters.Add("@OberGrenze", OleDbType.Single)
        dbPrm.SourceColumn = "OberGrenze"
        dbPrm.Value = sngFormzahl

        dbRdr = dbCmd.ExecuteReader()

        ' shtFormID starts at 0. The function returns 0 when no bound reaches sngFormzahl or when
        ' the first matching IDForm is NULL.
        Dim shtFormID As Short

        If dbRdr.HasRows Then
            ' Only the first row is used. Both paths leave the loop after one Read.
            While dbRdr.Read
                If dbRdr.IsDBNull(0) Then
                    Exit While
                End If
                shtFormID = dbRdr.GetValue(0)
                Exit While
            End While
            dbCmd = Nothing
        End If
        dbRdr.Close()

        Return shtFormID

    End Function

    ''' <summary>
    ''' Appends to arlPreise the M5Holzpreise rows for one key and lot whose IDGuete equals the
    ''' requested grade or is -1. ORDER BY IDGuete DESC puts the grade-specific rows first and the
    ''' -1 rows last. For IDGuete 3 that gives the 3 rows, then the -1 rows. For IDGuete -1, only
    ''' the -1 rows come back.
    ''' </summary>
    Public Shared Sub ReadM5Holzpreise(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal IDLosNr As Short, ByVal IDGuete As Short, ByRef arlPreise As ArrayList)
        ' Weitergabeparameter  den aktuellen PrimaryKey in der clsGlobal
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter
        Dim dbRdr As OleDbDataReader = Nothing
        dbCmd = New OleDbCommand
        dbPrm = New OleDbParameter

        Try

            Dim sqlQuery As String = "SELECT    IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Kaeufer, EinheitMengeID, " & _
                        "          EinheitErloesID, FlagDPreis, DPreis, Skonto_pz, MwSt_pz " & _
                        "FROM      M5Holzpreise " & _
                        "WHERE     (IDHieb = ? AND IDBa = ? AND IDKollektiv = ?) " & _
                        "AND (IDLosNr = ? ) " & _
                        "AND (IDGuete = ? OR IDGuete = -1 ) " & _
                        "ORDER BY  IDGuete DESC; "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            dbCmd.Connection = clsGlobal.cnnDbHieb
            dbCmd.CommandText = sqlQuery

            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = AktuellerKey.IdHieb


            dbPrm = dbCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDBa"
            dbPrm.Value = AktuellerKey.IdBa

            dbPrm = dbCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDKollektiv"
            dbPrm.Value = AktuellerKey.IdKollektiv

            dbPrm = dbCmd.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDLosNr"
            dbPrm.Value = IDLosNr

            dbPrm = dbCmd.Parameters.Add("@IDGuete", OleDbType.SmallInt)
            dbPrm.SourceColumn = "IDGuete"
            dbPrm.Value = IDGuete

            ' The reader's column indexes 0 to 11 follow the SELECT list. GetInt16, GetInt32 and
            ' GetFloat do not convert, so each column must have exactly the matching type, for
            ' example Single for DPreis. Otherwise the read throws and the error goes to the
            ' message box.
            dbRdr = dbCmd.ExecuteReader()

            If dbRdr.HasRows Then
                While dbRdr.Read
                    Dim objHolzPreis As clsGlobal.stcHolzpreis
                    objHolzPreis = New clsGlobal.stcHolzpreis

                    If Not dbRdr.IsDBNull(0) Then objHolzPreis.IDHieb = dbRdr.GetInt32(0)
                    If Not dbRdr.IsDBNull(1) Then objHolzPreis.IDBa = dbRdr.GetInt16(1)
                    If Not dbRdr.IsDBNull(2) Then objHolzPreis.IDKollektiv = dbRdr.GetInt16(2)
                    If Not dbRdr.IsDBNull(3) Then objHolzPreis.IDLosNr = dbRdr.GetInt16(3)
                    If Not dbRdr.IsDBNull(4) Then objHolzPreis.IDGuete = dbRdr.GetInt16(4)
                    If Not dbRdr.IsDBNull(5) Then objHolzPreis.Kaeufer = dbRdr.GetString(5)
                    If Not dbRdr.IsDBNull(6) Then objHolzPreis.EinheitMengeID = dbRdr.GetInt16(6)
                    If Not dbRdr.IsDBNull(7) Then objHolzPreis.EinheitErloesID = dbRdr.GetInt16(7)
                    If Not dbRdr.IsDBNull(8) Then objHolzPreis.FlagDPreis = dbRdr.GetBoolean(8)
                    If Not dbRdr.IsDBNull(9) Then objHolzPreis.DPreis = dbRdr.GetFloat(9)
                    If Not dbRdr.IsDBNull(10) Then objHolzPreis.Skonto_pz = dbRdr.GetFloat(10)
                    If Not dbRdr.IsDBNull(11) Then objHolzPreis.Mwst_pz = dbRdr.GetFloat(11)
                    ' Items already in the caller's list are kept, and new prices are added behind
                    ' them in query order.
                    arlPreise.Add(objHolzPreis)
                    objHolzPreis = New clsGlobal.stcHolzpreis
                End While
            End If

            arlPreise.TrimToSize()

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM5Holzpreise:" & ex.Message
            MsgBox(strMessage)
        Finally
            ' Closing the reader in Finally frees cnnDbHieb even when a read in the loop has
            ' failed.
            If Not dbRdr Is Nothing Then
                If Not dbRdr.IsClosed Then
                    dbRdr.Close()
                End If
                dbRdr = Nothing
            End If
            If Not dbPrm Is Nothing Then dbPrm = Nothing
            If Not dbCmd Is Nothing Then dbCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Appends one clsTeilarbeit per M6Teilarbeit row of the given IDHieb to arlTeilarbeit, ordered
    ''' by IDTeilarbeit. The list must already exist.
    ''' </summary>
    Public Shared Sub ReadM6TeilarbeitListe(ByVal intHiebID As Integer, ByRef arlTeilarbeit As ArrayList)
        Dim dbCmd As OleDbCommand
        Dim dbPrm As OleDbParameter
        Dim dbRdr As OleDbDataReader = Nothing
        dbCmd = New OleDbCommand
        dbPrm = New OleDbParameter

        Try
            Dim sqlQuery As String = "SELECT IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, " & _
                " BegrenzungsartID, Begrenzung, BaID, SeilTarifID, StckTarifID, ZeitTarifID, UnternehmerZu_pz, MwSt_pz FROM M6Teilarbeit " & _
                "WHERE (IDHieb = ? ) " & _
                "ORDER BY IDTeilarbeit ; "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            dbCmd.Connection = clsGlobal.cnnDbHieb
            dbCmd.CommandText = sqlQuery

            dbPrm = dbCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            dbPrm.SourceColumn = "IDHieb"
            dbPrm.Value = intHiebID

            dbRdr = dbCmd.ExecuteReader()

            If dbRdr.HasRows Then
                While dbRdr.Read
                    Dim objTeilarbeit As clsTeilarbeit
                    objTeilarbeit = New clsTeilarbeit
                    With objTeilarbeit

                        ' The columns up to ZeitTarifID are read with GetInt16, so each must be a
                        ' 16-bit integer column, including Flaechenanteil_pz and Begrenzung. Any
                        ' other type throws, and the list keeps only the rows read up to that point.
                        If Not dbRdr.IsDBNull(0) Then .ID = dbRdr.GetInt16(0)
                        ' The property names differ from the column names, for example EinsatzID
                        ' goes to EinsatzartID and BaID to BaumartID. Only the index order ties
                        ' each column to its property.
                        If Not dbRdr.IsDBNull(1) Then .TeilarbeitArtID = dbRdr.GetInt16(1)
                        If Not dbRdr.IsDBNull(2) Then .LohnformID = dbRdr.GetInt16(2)
                        If Not dbRdr.IsDBNull(3) Then .EinsatzartID = dbRdr.GetInt16(3)
                        If Not dbRdr.IsDBNull(4) Then .Flaechenanteil_pz = dbRdr.GetInt16(4)
                        If Not dbRdr.IsDBNull(5) Then .BegrenzungArtID = dbRdr.GetInt16(5)
                        If Not dbRdr.IsDBNull(6) Then .BegrenzungWert = dbRdr.GetInt16(6)
                        If Not dbRdr.IsDBNull(7) Then .BaumartID = dbRdr.GetInt16(7)
                        If Not dbRdr.IsDBNull(8) Then .TarifIDSeil = dbRdr.GetInt16(8)
                        If Not dbRdr.IsDBNull(9) Then .TarifIDStueck = dbRdr.GetInt16(9)
                        If Not dbRdr.IsDBNull(10) Then .TarifIDZeit = dbRdr.GetInt16(10)
                        If Not dbRdr.IsDBNull(11) Then .ZuschlagUnternehmer_pz = dbRdr.GetFloat(11)
                        If Not dbRdr.IsDBNull(12) Then .MwSt_pz = dbRdr.GetFloat(12)


                        arlTeilarbeit.Add(objTeilarbeit)
                        ' This clears only the local reference. The list still holds the object,
                        ' and the next row gets a new instance.
                        objTeilarbeit = Nothing
                    End With
                End While
            End If

            arlTeilarbeit.TrimToSize()

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM6Teilarbeit:" & ex.Message
            MsgBox(strMessage)
        Finally
            If Not dbRdr Is Nothing Then
                If Not dbRdr.IsClosed Then
                    dbRdr.Close()
                End If
                dbRdr = Nothing
            End If
            If Not dbPrm Is Nothing Then dbPrm = Nothing
            If Not dbCmd Is Nothing Then dbCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Schreibt einen Array mit Sortenstueckdaten in die M4Sortenstueck: Workertabelle.
    ''' </summary>
    ''' <param name="arlSortenstueck"></param>
    ''' <remarks>Workertabelle ist immer verfügbar.</remarks>
    Public Shared Sub InsertWorkM4SortenStueck(ByVal arlSortenstueck As ArrayList)
        Try
            ' Each element of arlSortenstueck is read as a clsGlobal.stcSortiment. An element of
            ' any other type makes the conversion throw, and the error goes to the message box.
            Dim ee As clsGlobal.stcSortiment

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            ' SELECT * loads every existing row, which gives the command builder the schema it
            ' needs to generate the INSERT command. Rows that are already there are not changed,
            ' because only the newly added rows count as inserts at Update.
            Dim strSelect As String = "SELECT * FROM M4Sortenstueck;"
            Dim dbCmd As OleDbCommand = New OleDbCommand(strSelect, clsGlobal.cnnDbWork)
            Dim dbAdp As OleDbDataAdapter = New OleDbDataAdapter(dbCmd)
            Dim dsd As DataSet = New DataSet

            ' If cnnDbWork did not open, nothing is written and no message is shown.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then

                ' Zunächst ds.Tables("M4Sortenstueck") löschen
                dsd.Clear()

                ' Wieder neu erzeugen
                dbAdp.Fill(dsd, "M4Sortenstueck")
                ' Insert- und update- Kommandos erzeugen
                Dim cb As OleDbCommandBuilder = New OleDbCommandBuilder(dbAdp)

                'Nun alle Daten aus dem Array in die M4Sortenstueck speichern
                Dim i As Integer
                ' An empty list adds no rows, so Update has nothing to send.
                For i = 0 To arlSortenstueck.Count - 1

                    ee = arlSortenstueck.Item(i)

                    Dim drSortenstueck As DataRow = dsd.Tables("M4Sortenstueck").NewRow()

                    drSortenstueck.Item("IDHieb") = ee.IdHieb
                    drSortenstueck.Item("IDBa") = ee.IdBa
                    drSortenstueck.Item("IDKollektiv") = ee.IdKollektiv
                    ' Id is the element's 1-based position in arlSortenstueck. The first element
                    ' always gets 1, whatever rows the table already holds.
                    drSortenstueck.Item("Id") = i + 1
                    drSortenstueck.Item("BaumNr") = ee.BaumNr
                    drSortenstueck.Item("BaumNrAnzahl") = ee.BaumNrAnzahl
                    drSortenstueck.Item("LosNr") = ee.LosNr
                    drSortenstueck.Item("Laenge") = ee.Laenge
                    drSortenstueck.Item("DmmR") = ee.DmmR
                    drSortenstueck.Item("DmoR") = ee.DmoR
                    drSortenstueck.Item("DzmR") = ee.DzmR
                    drSortenstueck.Item("DzoR") = ee.DzoR
                    drSortenstueck.Item("Guete") = ee.Guete
                    drSortenstueck.Item("AnzahlStueck") = ee.AnzahlStueck
                    drSortenstueck.Item("AnzahlStueckLang") = ee.AnzahlStueckLang
                    ' Here, and for HksSorteID below, the column names differ from the structure
                    ' fields (Volumen_mR to Vol_EfmmR, Volumen_oR to Vol_EfmoR, LosSorteID to
                    ' HksSorteID), so each value is placed by explicit column name.
                    drSortenstueck.Item("Vol_EfmmR") = ee.Volumen_mR
                    drSortenstueck.Item("Vol_EfmoR") = ee.Volumen_oR
                    drSortenstueck.Item("ESTKlasse") = ee.ESTKlasse
                    drSortenstueck.Item("HKSKlasse") = ee.HKSKlasse
                    drSortenstueck.Item("Kurzholz") = ee.KurzHolz
                    drSortenstueck.Item("HksSorteID") = ee.LosSorteID
                    drSortenstueck.Item("LosEntrindet") = ee.LosEntrindet
                    drSortenstueck.Item("LosAbgelaengt") = ee.LosAbgelaengt
                    drSortenstueck.Item("OptiWert") = ee.OptiWert
                    drSortenstueck.Item("BaumBHD") = ee.BaumBHD_cm
                    drSortenstueck.Item("BaumHoehe") = ee.BaumHoehe_m
                    drSortenstueck.Item("BaumSL") = ee.BaumSL_m
                    drSortenstueck.Item("BaumHoeheZopf") = ee.BaumHoeheZopf_m
                    drSortenstueck.Item("BaumHoeheDgren") = ee.BaumHoeheDgren_m
                    ' Die neue Zeile einfügen
                    dsd.Tables("M4Sortenstueck").Rows.Add(drSortenstueck)
                Next
                ' Update runs only after every row has been built, so an error inside the loop
                ' writes nothing. During Update the rows are inserted one by one and the first
                ' failing insert stops it, while rows sent before that failure stay in the table.
                dbAdp.Update(dsd, "M4Sortenstueck")
                cb = Nothing
            End If
            dbAdp = Nothing
            dbCmd = Nothing
            dsd = Nothing
        Catch ex As Exception
            ' The message goes to a message box and is not passed on, so the caller cannot tell
            ' whether the rows were saved.
            Dim strMessage As String = "Fehler: clsDbEPA.InsertWorkM4SortenStueck: " & ex.Message
            MsgBox(strMessage)
        End Try
    End Sub


End Class
