' Runs delete, read, update and table-building statements on the work and Hieb databases through
' OLE DB, each as a self-contained shared method of clsDbEPA. Most methods open the shared
' clsGlobal connection when it is closed and leave it open afterwards. DeleteHiebRecords instead
' closes the connection it was handed. Parameters use positional ? placeholders, so the order of
' the Parameters.Add calls must match the order of the placeholders in the SQL. Most methods catch
' errors themselves and only show a message box, so callers get no exception and see a default or
' partial result instead.
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Data.OleDb

Partial Public Class clsDbEPA

#Region "Löschfunktionen"
    '*************************************************************
    ' LÖSCHEN alle Datensätze die zum einem EH-Hieb gehören
    '*************************************************************
    Public Shared Sub DeleteM5ResLos(ByVal HiebID As Integer)
        ' Deletes every M5ResLos row of one Hieb from the work database; the connection stays open
        ' afterwards, and a failure only produces a message box.
        Dim strSql As String
        Dim Cmd As OleDbCommand
        Dim param As OleDbParameter
        Dim intAffectedRecords As Integer
        Dim IDHieb As Integer

        Try
            ' The shared connection is opened only when its state is Closed; in any other state it
            ' is used as is, and a command on an unusable connection fails into the catch.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            IDHieb = HiebID
            ' strDelete is placed before the FROM clause; the single ? is filled by position from
            ' the one parameter added below, so the parameter's name plays no part in the binding.
            strSql = strDelete & " FROM M5ResLos WHERE IDHieb = ? "
            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbWork)
            param = New OleDbParameter
            With param
                ' Parameters.Add returns the new parameter, which replaces the object created
                ' above; only the returned one is bound to the command.
                param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
                param.SourceColumn = "IDHieb"
                param.Value = IDHieb
            End With
            ' The affected-row count is kept but not returned; deleting zero rows is not treated
            ' as an error.
            intAffectedRecords = Cmd.ExecuteNonQuery

            If Not param Is Nothing Then
                param = Nothing
            End If
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.DeleteM5ResLos: " & ex.Message
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '*************************************************************
    ' LÖSCHEN aus einer Holzernterelevanten Tabelle alle Datensätze, 
    ' die eine best. TeilarbeitID haben
    '*************************************************************
    Public Shared Sub DeleteWorkStueckmasse(ByVal IDTeilarbeit As Integer)
        ' Removes all M6Stueckmasse rows of one Teilarbeit from the work database, keyed by
        ' IDTeilarbeit rather than by Hieb, with the same open-if-closed and message-box handling
        ' as DeleteM5ResLos.
        Dim strSql As String
        Dim Cmd As OleDbCommand
        Dim param As OleDbParameter
        Dim intAffectedRecords As Integer

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            strSql = strDelete & " FROM M6Stueckmasse WHERE IDTeilarbeit = ? "
            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbWork)

            param = New OleDbParameter
            With param
                param = Cmd.Parameters.Add("@IDTeilarbeit", OleDbType.Integer)
                param.SourceColumn = "IDTeilarbeit"
                param.Value = IDTeilarbeit
            End With
            intAffectedRecords = Cmd.ExecuteNonQuery

            If Not param Is Nothing Then
                param = Nothing
            End If
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.DeleteWorkStueckmasse: " & ex.Message
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '*************************************************************
    ' LÖSCHEN aus einer Holzernterelevanten Tabelle alle Datensätze, 
    ' die eine best. HiebID haben
    '*************************************************************
    Public Shared Sub DeleteHiebRecords(ByVal cnnDb As OleDbConnection, ByVal TabellenName As String, ByVal HiebID As Integer)
        ' Deletes the rows of one Hieb from a table named by the caller, on the connection the
        ' caller passes in; the table needs an IDHieb column, otherwise the command fails and only
        ' a message box appears.
        Dim strSql As String
        Dim Cmd As OleDbCommand
        Dim param As OleDbParameter
        Dim intAffectedRecords As Integer

        Try
            If cnnDb.State = ConnectionState.Closed Then
                cnnDb.Open()
            End If

            ' The table name is joined into the SQL text because a placeholder can only stand for
            ' a value, not for a table name; only IDHieb travels as a parameter.
            strSql = strDelete & " FROM " & TabellenName & " WHERE IDHieb = ? "
            Cmd = New OleDbCommand(strSql, cnnDb)

            param = New OleDbParameter
            With param
                param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
                param.SourceColumn = "IDHieb"
                param.Value = HiebID
            End With
            intAffectedRecords = Cmd.ExecuteNonQuery


            If Not param Is Nothing Then
                param = Nothing
            End If
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.DeleteHiebRecords: " & ex.Message
            MsgBox(strError)
        Finally
            ' Unlike the other delete methods, this one closes the connection whenever it is open
            ' here, even if it was already open on entry, so a caller sharing cnnDb must reopen it
            ' before its next command.
            If cnnDb.State = ConnectionState.Open Then
                cnnDb.Close()
            End If

        End Try

    End Sub
    '***************************************************************************************
    ' löschen aller EHPotential-DatenDatensätze zu einer bestimmten Hieb-ID (IDHieb)
    '***************************************************************************************
    Public Shared Sub DeleteEHPotentialeRecords(ByVal IDHieb As Integer)
        ' Deletes the EHPotentiale rows of one Hieb, on the Hieb database connection rather than
        ' the work database.
        Dim strSql As String
        Dim Cmd As OleDbCommand
        Dim param As OleDbParameter
        Dim intAffectedRecords As Integer

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            ' The bracketed placeholder in this SQL is filled by the one IDHieb parameter added
            ' below.
            strSql = strDelete & " FROM EHPotentiale WHERE (((EHPotentiale.IDHieb)=[?]));"
            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbHieb)

            param = New OleDbParameter
            With param
                param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
                param.SourceColumn = "IDHieb"
                param.Value = IDHieb
            End With
            intAffectedRecords = Cmd.ExecuteNonQuery

            If Not param Is Nothing Then
                param = Nothing
            End If
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.DeleteEHPotentialeRecords: " & ex.Message
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a single M2ModellBaum row with fixed values through a DataSet and a command builder.
    ''' </summary>
    Private Shared Sub InsertTest()
        Dim dbAdapter As OleDbDataAdapter
        Dim MyCmd As OleDbCommand
        Dim strSQLSelect As String
        Dim dataSettmp As DataSet
        Dim MyCmdBuilder As OleDbCommandBuilder
        Dim newRow As DataRow


        strSQLSelect = "SELECT * FROM M2ModellBaum;"
        MyCmd = New OleDbCommand(strSQLSelect, clsGlobal.cnnDbWork)
        dbAdapter = New OleDbDataAdapter(MyCmd)
        dataSettmp = New DataSet

        clsGlobal.cnnDbWork.Open()
        dataSettmp.Clear()
        ' Fill loads the whole M2ModellBaum table so the DataTable has the schema that the new row
        ' is built from.
        dbAdapter.Fill(dataSettmp, "Modellbaum")

        ' The command builder attaches itself to the adapter and produces the INSERT that Update
        ' runs for a row in Added state.
        MyCmdBuilder = New OleDbCommandBuilder(dbAdapter)
        clsGlobal.cnnDbWork.Open()
        newRow = dataSettmp.Tables("Modellbaum").NewRow()
        newRow("Id") = 22
        newRow("IdHieb") = 2
        newRow("IDBa") = 11
        newRow("IDKollektiv") = 1
        dataSettmp.Tables("Modellbaum").Rows.Add(newRow)
        ' Update sends only rows whose state is Added, Modified or Deleted; here that is the one
        ' new row.
        dbAdapter.Update(dataSettmp, "Modellbaum")


    End Sub

#End Region


    '************************************************************************************************
    ' Funktion Ergebnisse: wird bei WinFormModul_3.Form_ResultSelection_Activated aufgerufen
    ' die Kosten Summe über alle Teilarbeiten ohne die Energieholzarbeiten ermitteln 
    ' für eine best. HiebID und eine best. Baumartennr
    '************************************************************************************************
    Public Shared Function GetResKostzeit(ByVal flagEnergieholz As Boolean, ByVal HiebID As Integer, ByVal IdBa As Short) As Single
        ' Returns the summed ResKostzeit.Kosten of one Hieb and one species, limited by
        ' flagEnergieholz to one of two groups of Teilarbeiten, rounded to a whole number; 0 comes
        ' back when nothing matches, when the sum is null or when the query fails.
        Dim objCmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim strSelect As String
        Dim MyReader As OleDbDataReader = Nothing
        Dim result As Single = 0

        Try
            ' The flag splits by TeilarbeitArtID: with False only types below 101 count, with True
            ' only types above 100, so an ID of 100 is summed only for False and 101 only for
            ' True.
            If flagEnergieholz = False Then
                ' The join matches on both IDTeilarbeit and IDHieb, so a cost row only counts
                ' against the Teilarbeit of the same Hieb.
                strSelect = "SELECT Sum(ResKostzeit.Kosten) AS SummevonKosten FROM M6Teilarbeit INNER JOIN ResKostzeit ON (M6Teilarbeit.IDTeilarbeit = ResKostzeit.IDTeilarbeit) " & _
                        "AND (M6Teilarbeit.IDHieb = ResKostzeit.IDHieb) WHERE (((ResKostzeit.IDHieb)= ? ) AND ((ResKostzeit.BaID)= ? ) AND ((M6Teilarbeit.TeilarbeitArtID)<101));"
            Else
                strSelect = "SELECT Sum(ResKostzeit.Kosten) AS SummevonKosten FROM M6Teilarbeit INNER JOIN ResKostzeit ON (M6Teilarbeit.IDTeilarbeit = ResKostzeit.IDTeilarbeit) " & _
                        "AND (M6Teilarbeit.IDHieb = ResKostzeit.IDHieb) WHERE (((ResKostzeit.IDHieb)= ? ) AND ((ResKostzeit.BaID)= ? ) AND ((M6Teilarbeit.TeilarbeitArtID)>100));"
            End If

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            objCmd.Connection = clsGlobal.cnnDbHieb
            objCmd.CommandText = strSelect
            ' The Add calls must stay in the order IDHieb, then BaID, matching the two ? in the
            ' WHERE clause; swapping them would compare the Hieb ID with BaID without any error.
            param = objCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = HiebID
            param = objCmd.Parameters.Add("@BaID", OleDbType.SmallInt)
            param.SourceColumn = "BaID"
            param.Value = IdBa
            MyReader = objCmd.ExecuteReader()

            ' An aggregate without GROUP BY returns one row even when nothing matches, with a null
            ' sum; the IsDBNull check keeps result at 0 in that case.
            If MyReader.HasRows = True Then
                MyReader.Read()
                If MyReader.IsDBNull(0) = False Then
                    ' CSng narrows the database value to Single before rounding, so very large
                    ' sums keep only about seven significant digits.
                    result = CSng(MyReader.GetValue(0))
                End If
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "- Fehler !" & vbCrLf _
                         & " Meldung: " & ex.Message & vbCrLf _
                         & " Quelle:" & vbTab & ex.Source & vbCrLf _
                         & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                         & " Stack:" & vbCrLf _
                         & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
            If Not MyReader Is Nothing Then
                MyReader.Close()
            End If
            ' The return value is set in Finally, so it is also delivered after an error.
            ' Math.Round uses banker's rounding: 1234.5 becomes 1234, 1235.5 becomes 1236 and
            ' 1234.6 becomes 1235.
            GetResKostzeit = CSng(Math.Round(CDbl(result)))

        End Try

    End Function
    '************************************************************************************************
    ' Tabelle ResBaHieb updaten
    '************************************************************************************************
    Public Shared Sub UpdateResBaHiebErloes(ByVal intHiebID As Integer,
                                            ByVal shtIdBa As Short, ByVal ErloesNetto As Single,
                                            ByVal ErloesNettoEH As Single, ByVal Kosten As Single, ByVal KostenEH As Single)
        ' Writes the four revenue and cost figures into the existing ResBaHieb row of one Hieb and
        ' species through a DataAdapter and command builder; no row is ever inserted here.
        Dim strSqlKostzeit As String
        Dim cmdKostzeit As OleDbCommand
        Dim dataKostzeit As OleDbDataAdapter
        Dim dataSet As DataSet
        Dim param As OleDbParameter
        Dim newRow As DataRow

        Dim bldCmd As OleDbCommandBuilder

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            '-------------------------------------------------------------
            strSqlKostzeit = "SELECT * FROM ResBaHieb WHERE IDHieb = ? AND IDBa = ? ;"
            ' The SELECT lists all columns so the command builder can derive the UPDATE from it;
            ' that derivation needs a primary key or unique column of ResBaHieb among the selected
            ' ones.
            cmdKostzeit = New OleDbCommand(strSqlKostzeit, clsGlobal.cnnDbHieb)
            param = New OleDbParameter

            ' IDHieb must be added before IDBa to match the placeholder order in the SELECT.
            param = cmdKostzeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = intHiebID
            param = cmdKostzeit.Parameters.Add("@IDBa", OleDbType.SmallInt)
            param.SourceColumn = "IDBa"
            param.Value = shtIdBa
            dataKostzeit = New OleDbDataAdapter(cmdKostzeit)
            dataSet = New DataSet

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dataSet.Clear()
                dataKostzeit.Fill(dataSet, "ResBaHieb")

                bldCmd = New OleDbCommandBuilder(dataKostzeit)

                ' Only the first matching row is edited. If no row exists, Item(0) throws, the
                ' catch shows the message and nothing is written. If several rows match, the
                ' others keep their old values.
                newRow = dataSet.Tables("ResBaHieb").Rows.Item(0)
                ' The four assignments leave the row in Modified state, so the Update call below
                ' sends one UPDATE built by the command builder.
                newRow.BeginEdit()
                newRow("NettoErloes") = ErloesNetto
                newRow("EHolzNettoErloes") = ErloesNettoEH
                newRow("Kosten") = Kosten
                newRow("EHolzKosten") = KostenEH
                newRow.EndEdit()

                'ready to update
                dataKostzeit.Update(dataSet, "ResBaHieb")
                '---------------------------
                bldCmd = Nothing
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "- Fehler !" & vbCrLf _
                         & " Meldung: " & ex.Message & vbCrLf _
                         & " Quelle:" & vbTab & ex.Source & vbCrLf _
                         & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                         & " Stack:" & vbCrLf _
                         & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '************************************************************************************************
    ' Tabelle ResBaHieb
    '************************************************************************************************
    Public Shared Sub ReadResBaHiebRecords(ByVal intHiebID As Integer, ByRef IDBa As Collections.Hashtable, ByRef NettoErloes As Collections.Hashtable, ByRef EHolzNettoErloes As Collections.Hashtable)
        ' Fills three caller-supplied hashtables with IDBa, NettoErloes and EHolzNettoErloes of
        ' every ResBaHieb row of one Hieb, all keyed by the row's position in IDBa order, starting
        ' at 0.
        Dim strSelect As String
        Dim objCmd As New OleDbCommand
        Dim param As New OleDbParameter
        Dim MyReader As OleDbDataReader = Nothing
        ' i starts at 0 and is a Short, so the keys are boxed Short values; a lookup with an
        ' Integer key such as 0 does not find them, and more than 32767 rows overflow the counter.
        Dim i As Short

        Try
            strSelect = "SELECT IDBa, NettoErloes, EHolzNettoErloes FROM ResBaHieb WHERE IDHieb = ?  ORDER BY IDBa"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            objCmd.Connection = clsGlobal.cnnDbHieb
            objCmd.CommandText = strSelect
            param = objCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = intHiebID
            MyReader = objCmd.ExecuteReader()

            If MyReader.HasRows = True Then
                While MyReader.Read() = True
                    ' A null column skips only that table's entry while i still advances, so the
                    ' key sets can differ: a null NettoErloes in row 2 leaves key 2 out of
                    ' NettoErloes but present in the other two tables.
                    If MyReader.IsDBNull(0) = False Then
                        ' Hashtable.Add throws on an existing key, so tables that still hold keys
                        ' from an earlier call make this fail; the catch then shows a message and
                        ' the tables stay partly filled.
                        IDBa.Add(i, MyReader.GetValue(0))
                    End If
                    If MyReader.IsDBNull(1) = False Then
                        NettoErloes.Add(i, MyReader.GetValue(1))
                    End If
                    If MyReader.IsDBNull(2) = False Then
                        EHolzNettoErloes.Add(i, MyReader.GetValue(2))
                    End If
                    i = i + 1
                End While
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "- Fehler !" & vbCrLf _
                         & " Meldung: " & ex.Message & vbCrLf _
                         & " Quelle:" & vbTab & ex.Source & vbCrLf _
                         & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf _
                         & " Stack:" & vbCrLf _
                         & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
            If Not MyReader Is Nothing Then
                MyReader.Close()
            End If
        End Try

    End Sub
    '************************************************************************************************
    ' Datensätze der Tabelle IniM0FormigkeitBaum laden und per DataAdapter zurückschreiben
    '************************************************************************************************
    Public Shared Sub EditModellbaum(ByRef b As clsGlobal.ModellBaum, ByRef strMsg As String)
        ' Loads all IniM0FormigkeitBaum rows into a DataTable and passes them back through a
        ' command-built adapter; strMsg receives the error text when loading or writing fails, and
        ' the method then returns early.
        Dim i As Integer
        Dim dataTable As DataTable
        Dim row As DataRow
        Dim Cmd As OleDbCommand

        '----------------------------------------------------------------------------------------------
        ' Variante als DataApapter 
        Dim SelectCommand As String
        Dim da As OleDbDataAdapter
        Dim bldCmd As OleDbCommandBuilder
        '---------------------------------------------------------------------------------
        'die Daten aus Tabelle IniM0FormigkeitBaum holen
        SelectCommand = "SELECT IDBa, BHD, D7, H, Bemerkung, EingabeDatum, IDFormigkeit, FormigkeitZahl FROM IniM0FormigkeitBaum ORDER BY IDBa"
        da = New OleDbDataAdapter(SelectCommand, clsGlobal.cnnDbHieb)
        ' The command builder derives UPDATE, INSERT and DELETE from this SELECT when Update runs,
        ' which needs a primary key or unique column among the selected columns.
        bldCmd = New OleDbCommandBuilder(da)
        dataTable = New DataTable
        '------------------------------------------------------------------
        If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
            clsGlobal.cnnDbHieb.Open()
        End If
        If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
            Try
                da.Fill(dataTable)
                For i = 0 To dataTable.Rows.Count - 1
                    row = dataTable.Rows(i)
                    ' BeginEdit followed directly by EndEdit changes no value, so each row keeps
                    ' the state it had after Fill.
                    row.BeginEdit()
                    row.EndEdit()
                Next
            Catch ex As Exception
                strMsg = "Dataset FORMIGKEIT nicht gefüllt. " & ex.Message
                MsgBox(strMsg)
                Exit Sub
            End Try
            If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
                clsGlobal.cnnDbHieb.Open()
            End If

            Try
                ' Update writes only rows whose state is Added, Modified or Deleted; an error here
                ' sets strMsg and leaves the method before GetUpdateCommand.
                da.Update(dataTable)
                '------------------------------------------------------------------------------------------------------
            Catch ex As Exception
                strMsg = "Dataset-Änderungen nicht in DB schreibbar. " & ex.Message
                MsgBox(strMsg)
                Exit Sub
            End Try


            Cmd = bldCmd.GetUpdateCommand()
        End If
    End Sub

#Region "Funktionen von DbEPA abgetrennt"
    '******************************************************************************************************
    ' FUNKTION: Drop eine Work-Tabelle
    '******************************************************************************************************
    Public Shared Sub DropWorkTabelle(ByVal Tabellenname As String)
        ' Drops the named table from the work database; if the table does not exist or is in use,
        ' the statement fails and only a message box appears.
        Dim strSql As String
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim intAffectedRecords As Integer

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            ' A table name cannot be a parameter, so the name goes straight into the SQL text.
            strSql = "DROP TABLE " & Tabellenname

            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbWork)
            intAffectedRecords = Cmd.ExecuteNonQuery
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If
        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.DropWorkTabelle: " & ex.Message
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '*************************************************************
    ' Append Query by Name 
    '*************************************************************
    Public Shared Sub AbfrageExecuteByName(ByVal AbfrageName As String)
        ' Runs a query saved in the work database under the given name;
        ' CommandType.StoredProcedure makes the provider treat the text as that name rather than
        ' as SQL.
        Dim strSql As String
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim intAffectedRecords As Integer

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            strSql = AbfrageName
            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbWork)
            Cmd.CommandType = CommandType.StoredProcedure

            intAffectedRecords = Cmd.ExecuteNonQuery

            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.AbfrageExecuteByName: " & ex.Message
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '*************************************************************
    ' Append Query by Name- Parameter intHiebID
    '*************************************************************
    Public Shared Sub AbfrageExecuteByNamePara(ByVal AbfrageName As String, ByVal intHiebID As Integer)
        ' Works like AbfrageExecuteByName but passes the Hieb ID to the saved query as its one
        ' parameter.
        Dim strSql As String
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim intAffectedRecords As Integer


        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            strSql = AbfrageName
            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbWork)
            Cmd.CommandType = CommandType.StoredProcedure

            ' OLE DB binds by position, so the name @paraHieb is ignored and the value fills the
            ' saved query's first parameter; AddWithValue takes the type Integer from intHiebID.
            Cmd.Parameters.AddWithValue("@paraHieb", intHiebID)
            intAffectedRecords = Cmd.ExecuteNonQuery

            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If

        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.AbfrageExecuteByNamePara: " & ex.Message
            MsgBox(strError)
        Finally
        End Try

    End Sub
    '******************************************************************************************************
    ' FUNKTION: Ermitteln der Holzpreise nach Baumart, Sortiment, Güteklasse, HKS-EKL, HKS-ZKL mit 
    ' allen Differenz-Preisen. 
    ' Erzeugen einer Tabelle Holzpreise in DbWork direkt aus DbHieb 
    '******************************************************************************************************
    Public Shared Sub ErzeugeHolzpreise(ByVal PfadDbWork As String)
        ' Builds the table Holzpreise in the database file at PfadDbWork from the price tables of
        ' the Hieb database, in one make-table statement sent over the Hieb connection.
        Dim strSql As String
        Dim Cmd As OleDbCommand
        Dim intAffectedRecords As Integer


        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            ' SELECT INTO with IN 'path' creates the target table in the external file. Replace
            ' doubles each single quote, so a path such as C:\a'b\work.mdb becomes
            ' C:\a''b\work.mdb and stays one string literal. The RIGHT JOIN to Def1Forstamt keeps
            ' prices without a matching Forstamt. The LEFT JOIN keeps prices without class prices,
            ' leaving HKSKlID, HKSKl and Preis null. A price with several class prices yields one
            ' row per class.
            strSql = "SELECT Vor5Holzpreise.HerkunftID, Def1Forstamt.ForstamtName, Vor5Holzpreise.IDPreis, Vor5Holzpreise.BaID, Def1BaZuordnung.Germ AS Baumart, Vor5Holzpreise.HKSSorteID, DefM4HKSSorte.Germ AS HKSSorte, " & _
                         "Vor5Holzpreise.Sortiment, Vor5Holzpreise.GueteID, Def1Gueteklassen.Guete, Vor5Holzpreise.FlagDPreis, Vor5Holzpreise.Dpreis, Vor5KLPreise.HKSKlID, Def1KlasseHKS.HKSKlName AS HKSKl, " & _
                         "Vor5KLPreise.Preis " & _
                         "INTO Holzpreise IN '" & Replace(PfadDbWork, "'", "''") & "' " & _
                                  "FROM (DefM4HKSSorte INNER JOIN (Def1Gueteklassen INNER JOIN (Def1Forstamt RIGHT JOIN (Def1BaZuordnung INNER JOIN Vor5Holzpreise ON Def1BaZuordnung.IDBa = Vor5Holzpreise.BaID) ON Def1Forstamt.IDHerkunft = Vor5Holzpreise.HerkunftID) ON " & _
                              "Def1Gueteklassen.IDGuete = Vor5Holzpreise.GueteID) ON DefM4HKSSorte.IDHKSSO = Vor5Holzpreise.HKSSorteID) LEFT JOIN (Def1KlasseHKS RIGHT JOIN Vor5KLPreise ON Def1KlasseHKS.IDHKSKl = Vor5KLPreise.HKSKlID) ON Vor5Holzpreise.IDPreis = Vor5KLPreise.IDPreis;"

            Cmd = New OleDbCommand(strSql, clsGlobal.cnnDbHieb)
            intAffectedRecords = Cmd.ExecuteNonQuery()
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If
        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.ErzeugeHolzpreise: " & ex.Message
            MsgBox(strError)
        Finally
        End Try
    End Sub
    '******************************************************************************************************
    ' FUNKTION: beide Versionen d.h. v2 und v3
    ' clsDbWork: Erzeugen Tabelle tmpBHDStufe 
    '****************************************************************************************************** 
    Public Shared Sub ErzeugetmpBHDStufe(ByRef intMenueNr As Short, ByVal intHiebID As Integer)
        ' Creates tmpBHDStufe in the work database from the model trees of one Hieb: menu 2 reads
        ' M2ModellBaum, menu 3 reads M3ModellBaum and also copies its two M3 volume columns.
        Dim strSQLSelect As String = CStr(0)
        Dim Cmd As OleDbCommand
        Dim param As OleDbParameter
        Dim intAffectedRecords As Integer
        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            ' Any menu number other than 2 or 3 leaves the text "0" from the declaration, which
            ' the provider rejects, so only the message box appears.
            Select Case intMenueNr
                Case 2
                    ' Int([M2_Bhd_cmmR] + 0.5) rounds the diameter to a whole number with halves
                    ' going up: 23.5 gives 24 and 23.4 gives 23.
                    strSQLSelect = "SELECT IDHieb, " & _
                       "IDBa, " & _
                       "IDKollektiv, " & _
                       "  Int([M2_Bhd_cmmR] + 0.5) AS BHD, " & _
                       "M2_Anzahl, " & _
                       "M2_Hoehe_m, " & _
                       "M2_SL_m, " & _
                       "M2_VolDerb_EfmmR, " & _
                       "M2_VolDerb_EfmoR, " & _
                       "M2_VolVorrat_Vfm, " & _
                       "M2_D7_cmmR, " & _
                       "M2_VolBaum_EfmmR  " & _
                        "INTO tmpBHDStufe  " & _
                        "FROM M2ModellBaum   " & _
                        "WHERE (((IDHieb)= ? ));"
                Case 3
                    strSQLSelect = "SELECT IDHieb, " & _
                      "IDBa, " & _
                      "IDKollektiv, " & _
                      "  Int([M2_Bhd_cmmR] + 0.5) AS BHD, " & _
                      "M2_Anzahl, " & _
                      "M2_Hoehe_m, " & _
                      "M2_SL_m, " & _
                      "M2_VolDerb_EfmmR, " & _
                      "M2_VolDerb_EfmoR, " & _
                      "M2_VolVorrat_Vfm, " & _
                      "M2_D7_cmmR, " & _
                      "M2_VolBaum_EfmmR,  " & _
                      "M3_VolAZopf_EfmmR, " & _
                      "M3_VolAZopf_EfmoR  " & _
                       "INTO tmpBHDStufe  " & _
                       "FROM M3ModellBaum   " & _
                       "WHERE (((IDHieb)= ? ));"


            End Select
            ' The make-table statement fails while tmpBHDStufe still exists in the work database,
            ' so the table has to be dropped, for example with DropWorkTabelle, before another
            ' run.
            Cmd = New OleDbCommand(strSQLSelect, clsGlobal.cnnDbWork)
            param = New OleDbParameter
            param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = intHiebID
            intAffectedRecords = Cmd.ExecuteNonQuery
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If
            If Not param Is Nothing Then
                param = Nothing
            End If
        Catch ex As Exception
            Dim strError As String
            strError = "Fehler clsDbEPA.ErzeugetmpBHDStufe: " & ex.Message
            MsgBox(strError)
        Finally
        End Try
    End Sub
    '******************************************************************************************************
    ' FUNKTION:  beide Versionen d.h. v2 und v3
    '******************************************************************************************************
    Public Shared Sub ReadtmpBHDStufe(ByVal strSQL As String, ByRef tblRes As DataTable)
        ' Runs a SELECT supplied by the caller on the work database and hands the result back as a
        ' new DataTable through tblRes.
        Dim Cmd As New OleDbCommand

        Dim da As OleDbDataAdapter

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If
            Cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            da = New OleDbDataAdapter(Cmd)
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                ' tblRes is replaced only after the connection is open; if opening or building the
                ' command fails first, the caller keeps its old table, and a failure inside Fill
                ' leaves the new table empty or partly filled.
                tblRes = New DataTable
                ' Fill leaves the connection open because it was already open before the call.
                da.Fill(tblRes)
            End If
            If Not da Is Nothing Then
                da = Nothing
            End If
        Catch ex As Exception
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.ReadtmpBHDStufe:" & ex.Message
            MsgBox(strError)
        Finally
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If
        End Try

    End Sub
#End Region

End Class
