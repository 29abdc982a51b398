' Reads and writes rows of M4, M5 and M6 tables through two shared OLE DB connections kept in
' clsGlobal, cnnDbHieb and cnnDbWork. Each method opens its connection when it is closed and
' leaves it open afterwards. Lookups bind key values to positional ? placeholders and fill a new
' DataTable, which replaces the caller's ByRef table. Writes first run an FnExist check, then
' either load the first matching row, edit it and write it back through an OleDbCommandBuilder,
' or, for Stueckmasse, insert a new record. Most methods catch exceptions and show them in a
' message box rather than rethrowing, so after a failure callers see default or unchanged values.
Option Strict Off

Imports System.Data.OleDb
Imports System.Math


Partial Public Class clsDbEPA

#Region "Declarations"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Overwrites the four per-piece cost columns of the M6Teilarbeit row keyed by the Hieb ID and
    ''' oKosten.Teilarbeit.ID. When the existence check finds no row, nothing is written and no
    ''' insert is made, unlike WriteRecordStueckmasseXHolz. Any error during the load or save is
    ''' shown in a message box and swallowed, so the caller cannot tell whether the update happened.
    ''' </summary>
    Public Shared Sub UpdateM6Teilarbeit(ByVal intHiebID As Integer, ByVal oKosten As clsKosten.Stueck)

        Dim oDataAdapter As OleDbDataAdapter
        Dim oDataRow As DataRow
        Dim oDataSet As DataSet
        Dim oDbCommand As OleDbCommand
        Dim oDbParam As OleDbParameter
        Dim sSQL As String

        Try

            'Have to check if data already exist 
            If FnExistRecordM6Teilarbeit(intHiebID, oKosten.Teilarbeit.ID) Then

                ' The SELECT * defines the row shape from which the command builder derives its
                ' UPDATE statement, so the result must include the table's key columns for the
                ' builder to produce a WHERE clause.
                sSQL = "SELECT * FROM M6Teilarbeit WHERE IDHieb = ? AND IDTeilarbeit = ? ;"

                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

                oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbHieb)

                oDbParam = New OleDbParameter
                ' OLE DB binds ? placeholders by position and ignores the names given here.
                ' Parameters must therefore be added in the order the placeholders appear: Hieb ID
                ' first, then Teilarbeit ID.
                oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
                oDbParam.SourceColumn = "IDHieb"
                oDbParam.Value = intHiebID

                oDbParam = oDbCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                oDbParam.SourceColumn = "IDTeilarbeit"
                oDbParam.Value = oKosten.Teilarbeit.ID

                oDataAdapter = New OleDbDataAdapter(oDbCommand)
                oDataSet = New System.Data.DataSet

                If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                    oDataSet.Clear()
                    oDataAdapter.Fill(oDataSet, "M6Teilarbeit")
                    ' Attaching the builder to the adapter lets the Update call below generate an
                    ' UPDATE from the SELECT command. The builder must exist before Update runs.
                    Dim da As New OleDbCommandBuilder(oDataAdapter)

                    ' Only the first returned row is edited. The existence check above is what
                    ' makes Rows(0) available. If the row vanished in between, the resulting index
                    ' error would be caught and shown by the handler below.
                    oDataRow = oDataSet.Tables("M6Teilarbeit").Rows(0)
                    oDataRow.BeginEdit()
                    oDataRow("StckLohnKosten") = oKosten.LohnKosten
                    oDataRow("StckSachkosten") = oKosten.SachKosten
                    oDataRow("StckAnzahl") = oKosten.Anzahl
                    oDataRow("ZeitStckBezug_Wert") = oKosten.BezugWert
                    oDataRow.EndEdit()
                    ' Update sends only rows whose state is Modified, so this single edited row is
                    ' the only one written back.
                    oDataAdapter.Update(oDataSet, "M6Teilarbeit")

                    da = Nothing

                End If

                oDataAdapter = Nothing
                oDbCommand = Nothing
                oDataSet = Nothing

            End If

        Catch ex As Exception
            ' On failure the method just returns, and any partial edit is lost with the local
            ' DataSet.
            MsgBox("Fehler clsDbEPA.UpdateM6Teilarbeit (oKosten As clsKosten.Stueck): " & ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Saves one Stueckmasse record on cnnDbWork, keyed by IDTeilarbeit and BaumartID. It updates
    ''' the five data columns of an existing row or otherwise inserts through
    ''' InsertRecordStueckmasse. This method has no Try block, so database errors here reach the
    ''' caller. Errors inside FnExistRecordStueckmasse are the exception: that function reports them
    ''' itself and returns False, which sends execution to the insert branch.
    ''' </summary>
    Public Shared Sub WriteRecordStueckmasseXHolz(ByVal oStueckmasse As clsM6.clsStueckmasse)

        ' This check runs on the same key and connection as the SELECT below, so the row it finds
        ' is the one loaded for editing.
        If (FnExistRecordStueckmasse(oStueckmasse.IDTeilarbeit, oStueckmasse.BaumartID)) Then

            'DB refresh data
            'UPDATE Command
            Dim sSQL As String
            Dim oDataAdapter As OleDbDataAdapter
            Dim oDataRow As DataRow
            Dim oDataSet As DataSet
            Dim oDbCommand As OleDbCommand
            Dim oDbParam As OleDbParameter

            ' Same parameter order rule as elsewhere: the IDTeilarbeit value is bound first and
            ' BaumartID second, matching the two placeholders.
            sSQL = "SELECT * FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID = ? ;"
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)

            oDbParam = New OleDbParameter
            oDbParam = oDbCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDTeilarbeit"
            oDbParam.Value = oStueckmasse.IDTeilarbeit

            oDbParam = oDbCommand.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oDbParam.SourceColumn = "BaumartID"
            oDbParam.Value = oStueckmasse.BaumartID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)
            oDataSet = New System.Data.DataSet

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                oDataSet.Clear()
                oDataAdapter.Fill(oDataSet, "M6Stueckmasse")

                ' The builder derives the UPDATE from this SELECT and must be attached before
                ' Update is called.
                Dim da As New OleDbCommandBuilder(oDataAdapter)

                ' Only the first matching row is changed. If several rows share the key, the
                ' others keep their old values.
                oDataRow = oDataSet.Tables("M6Stueckmasse").Rows(0)
                oDataRow.BeginEdit()
                oDataRow("NbLb") = oStueckmasse.NbLb
                oDataRow("SortimentName") = oStueckmasse.SortimentName
                oDataRow("StueckzahlXlang") = oStueckmasse.XlangStueckzahl
                oDataRow("VolumenBaumXlang_EfmoR") = oStueckmasse.XlangVolumenBaum_EfmoR
                oDataRow("BHDXlang_cmmR") = oStueckmasse.XlangBHD_cmmR
                oDataRow.EndEdit()

                ' Only the modified row is written. The DataSet is local and is dropped when the
                ' method ends.
                oDataAdapter.Update(oDataSet, "M6Stueckmasse")

                da = Nothing

            End If

        Else
            ' No matching row exists, so insertion is handed over with the same object.
            InsertRecordStueckmasse(oStueckmasse)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when M6ESTStuecksaetze holds at least one row for the given Hieb ID and
    ''' Teilarbeit ID. The return value is assigned in Finally, so the function returns even after
    ''' an exception. bolExist is set only after a successful read, so an error shown in the message
    ''' box yields False.
    ''' </summary>
    Public Shared Function FnExistM6ESTStuecksaetze(ByVal intHiebID As Integer, ByVal shtTaID As Short) As Boolean

        Dim sSQL As String
        Dim oDbCommand As New OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim oDataReader As OleDbDataReader = Nothing
        Dim bolExist As Boolean = False

        Try

            ' The ? placeholders are filled by position: the Integer Hieb ID first, then the
            ' SmallInt Teilarbeit ID.
            sSQL = "SELECT * FROM M6ESTStuecksaetze WHERE IDHieb = ? AND IDTeilarbeit = ? ;"
            'Nur noch lesend

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            oDbCommand.Connection = clsGlobal.cnnDbHieb
            oDbCommand.CommandText = sSQL

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = intHiebID

            oDbParam = oDbCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDTeilarbeit"
            oDbParam.Value = shtTaID

            ' HasRows answers the question without reading any row data. One match and many
            ' matches both give True.
            oDataReader = oDbCommand.ExecuteReader

            If oDataReader.HasRows = True Then
                bolExist = True
            End If

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.FnExistM6ESTStuecksaetze:" & ex.Message)
        Finally

            ' The reader is closed here because an open reader blocks further commands on the
            ' shared cnnDbHieb connection, which stays open after this function.
            If oDataReader IsNot Nothing AndAlso Not oDataReader.IsClosed Then oDataReader.Close()
            If oDataReader IsNot Nothing Then oDataReader = Nothing

            If oDbParam IsNot Nothing Then oDbParam = Nothing
            If oDbCommand IsNot Nothing Then oDbCommand = Nothing

            ' Assigning to the function name inside Finally sets the return value on both the
            ' success and the error path.
            FnExistM6ESTStuecksaetze = bolExist

        End Try

    End Function

    ''' <summary>
    ''' Returns True when M6Stueckmasse on cnnDbWork holds a row for the IDTeilarbeit and BaumartID
    ''' pair. WriteRecordStueckmasseXHolz uses the result to choose between update and insert. An
    ''' error is shown in a message box and gives False.
    ''' </summary>
    Public Shared Function FnExistRecordStueckmasse(ByVal shtTaID As Short, ByVal shtIdBA As Short) As Boolean

        Dim sSQL As String
        Dim oDbCommand As New OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim oDataReader As OleDbDataReader = Nothing
        Dim bolExist As Boolean = False

        Try

            sSQL = "SELECT * FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID = ? ;"
            'Nur noch lesend

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oDbCommand.Connection = clsGlobal.cnnDbWork
            oDbCommand.CommandText = sSQL

            oDbParam = oDbCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDTeilarbeit"
            oDbParam.Value = shtTaID

            oDbParam = oDbCommand.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oDbParam.SourceColumn = "BaumartID"
            oDbParam.Value = shtIdBA

            ' Only HasRows is read from the result, so the column list of SELECT * has no effect
            ' on the answer.
            oDataReader = oDbCommand.ExecuteReader

            If oDataReader.HasRows = True Then
                bolExist = True
            End If

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.FnExistRecordStueckmasse:" & ex.Message)
        Finally

            ' Closing the reader frees the shared cnnDbWork connection for the next command issued
            ' by the caller.
            If oDataReader IsNot Nothing AndAlso Not oDataReader.IsClosed Then oDataReader.Close()
            If oDataReader IsNot Nothing Then oDataReader = Nothing

            If oDbParam IsNot Nothing Then oDbParam = Nothing
            If oDbCommand IsNot Nothing Then oDbCommand = Nothing

            FnExistRecordStueckmasse = bolExist

        End Try

    End Function

    ''' <summary>
    ''' Loads per-group piece counts and weighted sums from M4Sortenstueck for one Hieb, via
    ''' cnnDbWork. The caller's table is replaced by a new table only when the fill is reached.
    ''' After an earlier error it keeps its previous reference.
    ''' </summary>
    Public Shared Sub ReadM4SortenStueck(ByVal intHiebID As Integer, ByRef tblM4Res As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter


        Try

            'Nur beim lesen auf Work DB
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' Each measurement is weighted by BaumNrAnzahl * AnzahlStueck, so a sum divided by
            ' Stueck gives the piece-weighted mean. For example, rows with weights 2*3=6 at DmoR
            ' 30 and 1*4=4 at DmoR 40 give Stueck 10 and DmoRSum 180+160=340, a mean of 34. HAVING
            ' filters on IDHieb, which is a grouping column, so it acts like a WHERE filter on
            ' whole groups.
            sSQL = "SELECT LosNr, IDBa, IDHieb, IDKollektiv, HKSKlasse, Guete, HksSorteID, SUM(BaumNrAnzahl * AnzahlStueck) AS Stueck, " & _
                  "SUM(DmoR * (BaumNrAnzahl * AnzahlStueck)) AS DmoRSum, " & _
                  "SUM(DmmR * (BaumNrAnzahl * AnzahlStueck)) AS DmmRSum, " & _
                  "SUM(DzmR * (BaumNrAnzahl * AnzahlStueck)) AS DzmRSum, " & _
                  "SUM(DzoR * (BaumNrAnzahl * AnzahlStueck)) AS DzoRSum, " & _
                  "SUM(Laenge * (BaumNrAnzahl * AnzahlStueck)) AS LaengeSum, " & _
                  "SUM(Vol_EfmmR * (BaumNrAnzahl * AnzahlStueck)) AS Volum_mRSum, " & _
                  "SUM(Vol_EfmoR * (BaumNrAnzahl * AnzahlStueck)) AS Volum_oRSum " & _
                  "FROM         M4Sortenstueck GROUP BY LosNr, IDBa, IDHieb, IDKollektiv, HKSKlasse, Guete, HksSorteID HAVING      (IDHieb = ? ) " & _
                  "ORDER BY IDHieb, IDKollektiv, IDBa, LosNr, Guete DESC, HKSKlasse;"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = intHiebID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            ' A new DataTable is created on each call, so rows from earlier calls are never merged
            ' into the result.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Res = New DataTable
                oDataAdapter.Fill(tblM4Res)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4SortenStueck:" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs caller-supplied SQL against cnnDbWork. The text is expected to contain a single ?
    ''' placeholder, which receives intHiebID. Result handling and error reporting match the
    ''' fixed-query overload.
    ''' </summary>
    Public Shared Sub ReadM4SortenStueck(ByVal sSQL As String, ByVal intHiebID As Integer, ByRef tblM4Res As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim oDataAdapter As OleDbDataAdapter


        Try

            'Nur beim lesen auf Work DB
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The SQL is taken as given. Its grouping, filtering and column names decide the shape
            ' of the returned table.
            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = intHiebID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Res = New DataTable
                oDataAdapter.Fill(tblM4Res)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4SortenStueck:" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Loads the M4Los rows for one Hieb and one Ba/Kollektiv pair from cnnDbHieb, with every
    ''' column included.
    ''' </summary>
    Public Shared Sub ReadM4Los(ByVal HiebID As Integer, ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef tblM4Los As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter

        Try

            'Nur lesend auf Hieb
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            ' The placeholder order Hieb, Ba, Kollektiv must match the three Parameters.Add calls
            ' below. Rows come back sorted by lot number within the key.
            sSQL = "SELECT *  FROM M4Los WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ?  ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbHieb)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = HiebID

            oDbParam = oDbCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDBa"
            oDbParam.Value = myBaKoll.Ba

            oDbParam = oDbCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDKollektiv"
            oDbParam.Value = myBaKoll.Kollektiv

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                tblM4Los = New DataTable
                oDataAdapter.Fill(tblM4Los)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4Los (3 Parameter):" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Loads every M4Los row of a Hieb from cnnDbHieb, across all Ba and Kollektiv values, ordered
    ''' so that rows of one species and collective are adjacent.
    ''' </summary>
    Public Shared Sub ReadM4Los(ByVal HiebID As Integer, ByRef tblM4Los As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter

        Try

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            sSQL = "SELECT *  FROM M4Los WHERE IDHieb = ?  ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbHieb)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = HiebID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                tblM4Los = New DataTable
                oDataAdapter.Fill(tblM4Los)
            End If

            If oDbCommand IsNot Nothing Then oDbCommand = Nothing
            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4Los (2 Parameter):" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same query as the HiebID/stcBaKollektiv overload, but takes all three key values
    ''' from a stcKeyKollektiv.
    ''' </summary>
    Public Shared Sub ReadM4Los(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef tblM4Los As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter

        Try

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            ' The IdHieb, IdBa and IdKollektiv fields are bound in this placeholder order below.
            sSQL = "SELECT *  FROM M4Los WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ?  ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbHieb)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = AktuellerKey.IdHieb

            oDbParam = oDbCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDBa"
            oDbParam.Value = AktuellerKey.IdBa

            oDbParam = oDbCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDKollektiv"
            oDbParam.Value = AktuellerKey.IdKollektiv

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                tblM4Los = New DataTable
                oDataAdapter.Fill(tblM4Los)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4Los (2 Parameter):" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Reads a reduced seven-column view of M4Los from cnnDbWork for one Hieb. Only rows with a
    ''' positive lot number are included.
    ''' </summary>
    Public Shared Sub ReadM4LosWork(ByVal HiebID As Integer, ByRef tblM4Los As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter

        Try

            'Für Ranking nur lesend auf Work
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The IDLosNr > 0 condition drops lot numbers 0 and below, which the cnnDbHieb
            ' overloads of ReadM4Los keep.
            sSQL = "SELECT " & _
                    " IDBa, " & _
                    "IDHieb, " & _
                    "IDKollektiv, " & _
                    "IDLosNr, " & _
                    "Sortiment, " & _
                    "GuetevonID, " & _
                    "HKSSorteID " & _
                    "FROM    M4Los " & _
                    "WHERE   (IDHieb = ?) AND (IDLosNr > 0) ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr;"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)
            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = HiebID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Los = New DataTable
                oDataAdapter.Fill(tblM4Los)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4LosWork:" & ex.Message)
        Finally
            If oDbParam IsNot Nothing Then oDbParam = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Like the single-key work variant, but restricted to one Ba/Kollektiv pair. It has no IDLosNr
    ''' condition, so lot number 0 is included here.
    ''' </summary>
    Public Shared Sub ReadM4LosWork(ByVal HiebID As Integer, ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef tblM4Los As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String
        Dim oDataAdapter As OleDbDataAdapter

        Try

            'Für Ranking nur lesend auf Work
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The three placeholders take, in order, HiebID, myBaKoll.Ba and myBaKoll.Kollektiv.
            sSQL = "SELECT " & _
                    " IDBa, " & _
                    "IDHieb, " & _
                    "IDKollektiv, " & _
                    "IDLosNr, " & _
                    "Sortiment, " & _
                    "GuetevonID, " & _
                    "HKSSorteID " & _
                    "FROM    M4Los " & _
                    "WHERE   (IDHieb = ?)  AND IDBa = ? AND IDKollektiv = ?  ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr;"

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)
            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = HiebID

            oDbParam = oDbCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDBa"
            oDbParam.Value = myBaKoll.Ba

            oDbParam = oDbCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDKollektiv"
            oDbParam.Value = myBaKoll.Kollektiv

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Los = New DataTable
                oDataAdapter.Fill(tblM4Los)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM4LosWork (3 Parameter) :" & ex.Message)
        Finally
            If oDbParam IsNot Nothing Then oDbParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads the M5ResLos rows for one Hieb/Ba/Kollektiv key from cnnDbWork, sorted by quality ID.
    ''' </summary>
    Public Shared Sub ReadM5ResLos(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef tblM5ResLos As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDataAdapter As OleDbDataAdapter
        Dim oDbParam As New OleDbParameter
        Dim sSQL As String

        Try
            ' GueteID > -1 keeps IDs of zero and above and excludes negative ones. The ascending
            ' sort returns the lowest GueteID first.
            sSQL = "SELECT    * " &
                    "FROM      M5ResLos " &
                    "WHERE     (IDHieb = ? AND IDBa = ? AND IDKollektiv = ?) AND ( GueteID > -1 ) ORDER BY  GueteID ASC; "

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oDbCommand = New OleDbCommand(sSQL, clsGlobal.cnnDbWork)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = AktuellerKey.IdHieb

            oDbParam = oDbCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDBa"
            oDbParam.Value = AktuellerKey.IdBa

            oDbParam = oDbCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDKollektiv"
            oDbParam.Value = AktuellerKey.IdKollektiv

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            ' The target table is replaced only if the connection is open at this point. Otherwise
            ' the caller's reference stays as it was.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM5ResLos = New DataTable
                oDataAdapter.Fill(tblM5ResLos)
            End If

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM5ResLos (3 Parameter mit odataAdapter):" & ex.Message)
        Finally
            If oDbParam IsNot Nothing Then oDbParam = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs caller-supplied SQL on cnnDbWork with a single Hieb ID placeholder and returns the
    ''' result in a new table.
    ''' </summary>
    Public Shared Sub ReadM5ResLos(ByVal sSql As String, ByVal intHiebID As Integer, ByRef tblM4Res As DataTable)

        Dim oDbCommand As OleDbCommand
        Dim oDbParam As New OleDbParameter
        Dim oDataAdapter As OleDbDataAdapter

        Try

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The text must use exactly the ? placeholders the single parameter below can fill.
            oDbCommand = New OleDbCommand(sSql, clsGlobal.cnnDbWork)

            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = intHiebID

            oDataAdapter = New OleDbDataAdapter(oDbCommand)

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Res = New DataTable
                oDataAdapter.Fill(tblM4Res)
            End If

            If oDataAdapter IsNot Nothing Then oDataAdapter = Nothing

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.ReadM5ResLos (3 Parameter):" & ex.Message)
        Finally

            If oDbParam IsNot Nothing Then oDbParam = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Deletes from the named work table the rows for one tree number under a Hieb/Ba/Kollektiv
    ''' key, limited to HksSorteID 4. Errors are shown in a message box and swallowed.
    ''' </summary>
    Public Shared Sub DeleteWorkM4StueckListenDerbEH(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal strTabellenName As String, ByVal intBaumNr As Integer)

        Try

            Dim strSQL As String
            Dim intAffectedRows As Integer
            Dim oDbCommand As OleDbCommand
            Dim oDbParam As OleDbParameter

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The statement opens with the text in strDelete. The table name is concatenated
            ' rather than bound, because OLE DB parameters can only stand for values, not
            ' identifiers, so strTabellenName has to be a table present in the work database. The
            ' HksSorteID 4 filter is fixed in the text and is not a parameter.
            strSQL = "" & strDelete & " FROM " & strTabellenName & " WHERE " & " (IDHieb = ? ) AND (IDBa = ? ) AND (IDKollektiv = ? ) AND (BaumNr = ? ) AND (HksSorteID = 4)"

            oDbCommand = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)

            oDbParam = New OleDbParameter
            oDbParam = oDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            oDbParam.SourceColumn = "IDHieb"
            oDbParam.Value = Key.IdHieb

            oDbParam = oDbCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDBa"
            oDbParam.Value = Key.IdBa

            oDbParam = oDbCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oDbParam.SourceColumn = "IDKollektiv"
            oDbParam.Value = Key.IdKollektiv

            ' This parameter fills the fourth placeholder, so the add order Hieb, Ba, Kollektiv,
            ' BaumNr must not change.
            oDbParam = oDbCommand.Parameters.Add("@BaumNr", OleDbType.Integer)
            oDbParam.SourceColumn = "BaumNr"
            oDbParam.Value = intBaumNr

            ' ExecuteNonQuery returns the number of deleted rows. Zero matching rows is a valid
            ' outcome and raises no error.
            intAffectedRows = oDbCommand.ExecuteNonQuery

            If oDbParam IsNot Nothing Then oDbParam = Nothing
            If oDbCommand IsNot Nothing Then oDbCommand = Nothing

        Catch ex As Exception
            ' The message names the routine so a failed delete can be told apart from the other
            ' database routines.
            MsgBox("Fehler clsDbEPA.DeleteWorkM4StueckListenDerbEH: " & ex.Message)
        Finally

        End Try

    End Sub
#End Region

End Class
