' Lookup helpers that read single values from definition tables and work tables through shared
' OleDb connections. Each method opens cnnDbHieb or cnnDbWork only when it is closed and leaves it
' open afterward. Each binds its arguments to the positional ? marks and reads every returned row,
' so the last non-null value wins, then closes the reader in Finally. Errors are shown in a
' message box and not thrown. Callers therefore get the method's start value, or their own ByRef
' values, and cannot tell an error from a missing row.
Imports System.Data.OleDb
Imports System.Math

Partial Public Class clsDbEPA

#Region "Def1BaZuordnung - Namensbezeichnung"

    ''' <summary>
    ''' Returns the NbLb value of the Def1BaZuordnung row for species id shtIDBa. It returns -1 when
    ''' no row matches, the column is null or the query fails. The -1 start value keeps "not found"
    ''' apart from a stored 0, unlike FnGetNbLbCode below, which returns 0 in those cases.
    ''' </summary>
    Public Shared Function FnGetBaumartNbLb(ByVal shtIDBa As Short) As Short

        Dim mySelectQuery As String = "SELECT NbLb FROM Def1BaZuordnung " &
                                      "WHERE IDBa = ? "

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim retValue As Short = -1

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            ' OleDb binds parameters by position, not by name, so the order of the Parameters.Add
            ' calls must match the order of the ? marks. The name and SourceColumn serve only as
            ' labels when the command is run directly.
            prmSelect = cmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = shtIDBa

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' GetValue returns an Object that is converted to Short on assignment. When
                    ' several rows match, the last one read decides the result.
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetValue(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetBaumartEST2:" & ex.Message
            MsgBox(strMessage)
        Finally
            ' The reader is closed here because cnnDbHieb stays open and is reused by the next
            ' lookup, and the connection stays busy while a reader on it is open.
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            ' The result is assigned in Finally, so it is returned even after an exception has
            ' been caught and reported, and a failure yields the initial -1.
            FnGetBaumartNbLb = retValue
        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as FnGetBaumartNbLb but starts from 0, so a missing row, a null value or
    ''' an error all return 0.
    ''' </summary>
    Public Shared Function FnGetNbLbCode(ByVal shtIDBa As Short) As Short

        Dim mySelectQuery As String = "SELECT NbLb FROM Def1BaZuordnung " &
                                      "WHERE IDBa = ? "

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim intNbLbCode As Short

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            prmSelect = cmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = shtIDBa

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' GetInt16 does no conversion, so the column must hold a 16-bit integer. Any
                    ' other type throws, which ends in the message box and a result of 0.
                    If Not readerAbtlg.IsDBNull(0) Then intNbLbCode = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetNbLbCode:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetNbLbCode = intNbLbCode
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Counts the distinct species ids in M6Modellbaum for cut intIdHieb, reading the work
    ''' database, not the definition database. For example, rows with IdBa 1, 1 and 5 give two
    ''' distinct rows and a result of 2, and no rows give 0. A null IdBa comes back as its own
    ''' distinct row and is counted as well.
    ''' </summary>
    Public Shared Function FnGetAnzahlBaumartenM6(ByVal intIdHieb As Short) As Short

        Dim mySelectQuery As String = "SELECT DISTINCT M6Modellbaum.IdBa FROM M6Modellbaum " &
                                      " WHERE (M6Modellbaum.IdHieb= ? ) "

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Dim shtAnzahl As Short
        Dim shtIDBa As Short

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()

            cmdSelect.Connection = cnnDbWork
            cmdSelect.CommandText = mySelectQuery

            ' The parameter is declared as a 32-bit integer while the argument is a Short, which
            ' widens without loss.
            prmSelect = cmdSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmSelect.SourceColumn = "IDHieb"
            prmSelect.Value = intIdHieb

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                shtAnzahl = 0
                Do While readerAbtlg.Read()
                    ' One is added per row the reader returns, which is one per distinct IdBa
                    ' value.
                    shtAnzahl += 1
                    If Not readerAbtlg.IsDBNull(0) Then shtIDBa = readerAbtlg.GetValue(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetAnzahlBaumartenM6:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            ' An error part-way through the read returns the count reached so far.
            FnGetAnzahlBaumartenM6 = shtAnzahl
        End Try

    End Function

    ''' <summary>
    ''' Fills the three ByRef time values from Def1TarifZeitWert for a tariff, sort, assortment and
    ''' class. It returns nothing itself, so the outputs are the only result.
    ''' </summary>
    Public Shared Sub ReadDef1TarifZeitWert(shtTarifID As Short, shtHKSSorteID As Short, intSortimentID As Integer, shtHKSKlasseID As Short, ByRef WertArbeiter As Single, ByRef WertMSaege As Single, ByRef WertLeistungMaschine As Single)

        ' Every matching row is read in ORDER BY SortimentID, HKSKlasseID order, and each row
        ' overwrites the outputs. Empty values sort first, so a row that names the given
        ' assortment or class is read after a row that leaves it empty and decides the values;
        ' moving or dropping the ORDER BY changes which row that is.
        Dim mySelectQuery As String = "SELECT WertArbeiter, WertMSaege, WertLeistungMaschine " &
                                      " FROM Def1TarifZeitWert " &
                                      " WHERE IDTarifNr = ? " &
                                        " AND HKSSorteID = ? " &
                                        " AND (SortimentID = ? " &
                                        " OR SortimentID Is Null ) AND (HKSKlasseID = ? OR HKSKlasseID Is Null )" &
                                        " ORDER BY SortimentID, HKSKlasseID;"

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            ' Four positional parameters fill the ? marks in order: tariff, sort, assortment and
            ' class. The assortment and class values each appear once, in their equality tests
            ' beside the Is Null alternatives.
            prmSelect = cmdSelect.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDTarifNr"
            prmSelect.Value = shtTarifID

            prmSelect = cmdSelect.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "HKSSorteID"
            prmSelect.Value = shtHKSSorteID

            prmSelect = cmdSelect.Parameters.Add("@SortimentID", OleDbType.Char)
            prmSelect.SourceColumn = "SortimentID"
            prmSelect.Value = intSortimentID

            prmSelect = cmdSelect.Parameters.Add("@HKSKlasseID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "HKSKlasseID"
            prmSelect.Value = shtHKSKlasseID

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' Each output is overwritten only by a non-null value. A null in a later, more
                    ' specific row therefore leaves the value from an earlier row in place. If no
                    ' row matches, the caller's values stay unchanged.
                    If Not readerAbtlg.IsDBNull(0) Then WertArbeiter = readerAbtlg.GetValue(0)
                    If Not readerAbtlg.IsDBNull(1) Then WertMSaege = readerAbtlg.GetValue(1)
                    If Not readerAbtlg.IsDBNull(2) Then WertLeistungMaschine = readerAbtlg.GetValue(2)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadDef1TarifZeitWert:" & ex.Message
            ' After an error the outputs hold whatever the rows read before the failure set, or
            ' else the values the caller passed in.
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Fills the ByRef cost values from Def1TarifStueckWert for a tariff, sort, assortment and
    ''' class.
    ''' </summary>
    Public Shared Sub ReadDef1TarifStueckWert(shtTarifID As Short, shtHKSSorteID As Short, intSortimentID As Integer, shtHKSKlasseID As Short, ByRef Lohnkosten As Single, ByRef Sachkosten As Single)

        ' This uses the same row-selection rule as ReadDef1TarifZeitWert: rows are read in
        ' SortimentID, HKSKlasseID order and the last non-null value per column wins.
        Dim mySelectQuery As String = "SELECT Lohnkosten, Sachkosten" &
                                      " FROM Def1TarifStueckWert " &
                                      " WHERE IDTarifNr = ? " &
                                        " AND HKSSorteID = ? " &
                                        " AND (SortimentID = ? " &
                                        " OR SortimentID Is Null ) AND (HKSKlasseID = ? OR HKSKlasseID Is Null )" &
                                        " ORDER BY SortimentID, HKSKlasseID;"

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            ' The Add order must follow the ? marks: tariff, sort, assortment, class.
            prmSelect = cmdSelect.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDTarifNr"
            prmSelect.Value = shtTarifID

            prmSelect = cmdSelect.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "HKSSorteID"
            prmSelect.Value = shtHKSSorteID

            prmSelect = cmdSelect.Parameters.Add("@SortimentID", OleDbType.Integer)
            prmSelect.SourceColumn = "SortimentID"
            prmSelect.Value = intSortimentID

            prmSelect = cmdSelect.Parameters.Add("@HKSKlasseID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "HKSKlasseID"
            prmSelect.Value = shtHKSKlasseID

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' Outputs that no row sets keep the values the caller passed in. A caller that
                    ' reuses its variables across calls can therefore receive the costs from a
                    ' previous call.
                    If Not readerAbtlg.IsDBNull(0) Then Lohnkosten = readerAbtlg.GetValue(0)
                    If Not readerAbtlg.IsDBNull(1) Then Sachkosten = readerAbtlg.GetValue(1)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadDef1TarifStueckWert:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns the Germ column of DefM4HKSSorte for sort id shtIDHKSSO. A missing row, a null value
    ''' or an error all return an empty string.
    ''' </summary>
    Public Shared Function FnGetHksSorteName(shtIDHKSSO As Short) As String

        Dim strName As String = String.Empty

        Dim mySelectQuery As String = "SELECT Germ FROM DefM4HKSSorte WHERE IDHKSSO = ? "

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            prmSelect = cmdSelect.Parameters.Add("@IDHKSSO", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDHKSSO"
            prmSelect.Value = shtIDHKSSO

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    If Not readerAbtlg.IsDBNull(0) Then strName = readerAbtlg.GetString(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetHksSorteName:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetHksSorteName = strName
        End Try

    End Function
    ''' <summary>
    ''' Picks the name column by language: IDSprache 1 reads Germ, 2 reads Franz and 3 reads Engl,
    ''' and any other value keeps the default Germ. For example, IDSprache 2 with IDBezug 5 runs
    ''' SELECT Franz FROM DefM6EinheitBezug WHERE IDEHBezug = ? with 5 bound.
    ''' </summary>
    Public Shared Function GetDefM6EinheitBezugName(ByVal IDSprache As Short, ByVal IDBezug As Short) As String

        Dim strName As String = "Germ"
        Dim strSQL As String = String.Empty
        Dim strRetValue As String = String.Empty

        Dim readerAbtlg As OleDbDataReader = Nothing
        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Try

            Select Case IDSprache
                Case 1
                    strName = "Germ"
                Case 2
                    strName = "Franz"
                Case 3
                    strName = "Engl"
            End Select

            ' The column name is concatenated into the SQL because a column cannot be a parameter.
            ' Only the three fixed names from the Select Case reach this string, and IDBezug still
            ' goes through a parameter.
            strSQL = "SELECT " & strName & " FROM DefM6EinheitBezug WHERE IDEHBezug = ? "

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = strSQL

            prmSelect = cmdSelect.Parameters.Add("@IDEHBezug", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDEHBezug"
            prmSelect.Value = IDBezug

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' A missing row or a null in the chosen language column gives an empty string,
                    ' and no other language column is tried.
                    If Not readerAbtlg.IsDBNull(0) Then strRetValue = readerAbtlg.GetString(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetDefM6EinheitBezugName:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            GetDefM6EinheitBezugName = strRetValue
        End Try

    End Function

    ''' <summary>
    ''' Looks up HKSKlName in Def1KlasseHKS for class id shtIdHKSKlasse. A missing row, a null value
    ''' or an error all give an empty string.
    ''' </summary>
    Public Shared Function GetHksKlasseName(shtIdHKSKlasse As Short) As String

        Dim strName As String = String.Empty

        Dim strSQL As String = "SELECT HKSKlName FROM Def1KlasseHKS WHERE IDHKSKl = ? "

        Dim readerAbtlg As OleDbDataReader = Nothing
        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Try

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = strSQL

            prmSelect = cmdSelect.Parameters.Add("@IDHKSKl", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDHKSKl"
            prmSelect.Value = shtIdHKSKlasse

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    If Not readerAbtlg.IsDBNull(0) Then strName = readerAbtlg.GetString(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetHksKlasseName:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            GetHksKlasseName = strName
        End Try

    End Function

    ''' <summary>
    ''' Returns the IdAZopf of the DefM0Aufarbeitungszopf row marked Standard, or 0 when no row is
    ''' marked. The query has no ORDER BY, so if several rows are marked, the row read last wins and
    ''' the database decides which one that is.
    ''' </summary>
    Public Shared Function FnGetIdAzopf() As Short

        Dim strSQL As String = "SELECT IdAZopf FROM DefM0Aufarbeitungszopf WHERE (Standard = True);"

        Dim readerAbtlg As OleDbDataReader = Nothing
        Dim cmdSelect As New OleDbCommand

        Dim sngAZopf As Single

        Try

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = strSQL

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' The column is read with GetInt16, so it must be a 16-bit integer; the value
                    ' widens to Single and is converted back to Short on return.
                    If Not readerAbtlg.IsDBNull(0) Then sngAZopf = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetIdAzopf:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetIdAzopf = sngAZopf
        End Try

    End Function

    ''' <summary>
    ''' Reads DerbholzZopf_cmmR from Def1Staat for country strIDStaat. A missing row, a null, a
    ''' zero, a negative value or an error all lead to 7.0, applied in Finally after the reader is
    ''' closed. For example, a stored 8 returns 8.0, while a stored 0 or an unknown country returns
    ''' 7.0.
    ''' </summary>
    Public Shared Function FnReadDerbholzGrenze(strIDStaat As String) As Single

        Dim mySelectQuery As String = "SELECT DerbholzZopf_cmmR FROM Def1Staat " &
                                      "WHERE IDStaat = ? "
        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Dim readerAbtlg As OleDbDataReader = Nothing
        Dim retValue As Single

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            ' The country id is bound as a character parameter, matching the string argument.
            prmSelect = cmdSelect.Parameters.Add("@IDStaat", OleDbType.Char)
            prmSelect.SourceColumn = "IDStaat"
            prmSelect.Value = strIDStaat

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' GetInt16 requires a 16-bit integer column, and the Short widens to Single.
                    ' Any other column type throws, and the 7.0 fallback is returned.
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnReadDerbholzGrenze:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            If retValue <= 0 Then retValue = 7.0
            FnReadDerbholzGrenze = retValue
        End Try

    End Function
    ''' <summary>
    ''' Uses the same read and the same 7.0 fallback as FnReadDerbholzGrenze. It selects the row
    ''' whose Standard column equals intTrue, which is concatenated into the SQL and not bound. With
    ''' several standard rows and no ORDER BY, the row read last decides.
    ''' </summary>
    Public Shared Function GetDerbholzGrenzeStandard() As Single

        Dim mySelectQuery As String = "SELECT DerbholzZopf_cmmR FROM Def1Staat " &
                                      "WHERE Standard = " & intTrue

        Dim cmdSelect As New OleDbCommand

        Dim readerAbtlg As OleDbDataReader = Nothing
        Dim retValue As Single

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnReadDerbholzGrenzeStandard:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            If retValue <= 0 Then retValue = 7.0
            GetDerbholzGrenzeStandard = retValue
        End Try

    End Function

    ''' <summary>
    ''' Returns Messzahl from Def1Messzahl for a species and class pair, or 0 when no row matches.
    ''' The species id is not matched directly: it is first passed through ghtBAMesszahl, and that
    ''' result is compared with IDBaMZ.
    ''' </summary>
    Public Shared Function FnGetMesszahl(shtIDBa As Short, shtHKSKlasseID As Short) As Short

        Dim mySelectQuery As String = "SELECT Messzahl FROM Def1Messzahl " &
                                      "WHERE IDBaMZ = ? AND HKSKlID = ? "

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim retValue As Short
        Dim shtIDBaMZ As Short

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            ' If ghtBAMesszahl throws, the Catch shows the message and 0 is returned without any
            ' query being run.
            shtIDBaMZ = ghtBAMesszahl(shtIDBa)

            ' The parameters are attached before the connection is opened, which works because
            ' nothing is sent until ExecuteReader. The Add order must still follow the ? marks:
            ' IDBaMZ, then HKSKlID.
            prmSelect = cmdSelect.Parameters.Add("@IDBaMZ", OleDbType.Integer)
            prmSelect.SourceColumn = "IDBaMZ"
            prmSelect.Value = shtIDBaMZ

            prmSelect = cmdSelect.Parameters.Add("@HKSKlID", OleDbType.Integer)
            prmSelect.SourceColumn = "HKSKlID"
            prmSelect.Value = shtHKSKlasseID

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetMesszahl:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetMesszahl = retValue
        End Try

    End Function

    ''' <summary>
    ''' Finds the IDGuete for the quality name strGueteName. Rows come sorted by IDGuete and each
    ''' one overwrites the result, so a duplicate name yields the highest id: a name stored on ids 3
    ''' and 7 returns 7. No match gives 0.
    ''' </summary>
    Public Shared Function FnGetGueteIDbyName(strGueteName As String) As Short

        Dim mySelectQuery As String = "SELECT IDGuete FROM Def1GueteKlassen WHERE Guete = ?  " &
                                      " ORDER BY IDGuete"

        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim retValue As Short

        Dim readerAbtlg As OleDbDataReader = Nothing

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmdSelect.Connection = cnnDbHieb
            cmdSelect.CommandText = mySelectQuery

            prmSelect = cmdSelect.Parameters.Add("@Guete", OleDbType.Char)
            prmSelect.SourceColumn = "Guete"
            prmSelect.Value = strGueteName

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetInt16(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetGueteIDbyName:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetGueteIDbyName = retValue
        End Try

    End Function

    ''' <summary>
    ''' Sums Vol_EfmmR over the M4Sortenstueck pieces of one tree whose HksSorteID is 4 and whose
    ''' DmmR is at most sngDmmR, reading the work database. The tree is identified by the cut,
    ''' collective and species in Key plus intBaumNr. For example, pieces with DmmR 5, 8 and 12 and
    ''' volumes 0.1, 0.2 and 0.4 give 0.3 when sngDmmR is 10.
    ''' </summary>
    Public Shared Function FnGetEnergieholzVolumen(Key As clsGlobal.stcKeyKollektiv, intBaumNr As Integer, sngDmmR As Single) As Single

        Dim mySelectQuery As String
        Dim cmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim retValue As Single = 0
        Dim readerAbtlg As OleDbDataReader = Nothing

        Try

            ' HksSorteID 4 is fixed in the SQL text. Only the other five values are parameters,
            ' bound below in the order of the ? marks.
            mySelectQuery = "SELECT SUM(Vol_EfmmR) as VolumenEH FROM M4Sortenstueck" & _
                            " WHERE (IDHieb = ? )" & _
                            " AND (IDKollektiv = ? )" & _
                            " AND (IDBa = ? )" & _
                            " AND (BaumNr = ? )" & _
                            " AND (DmmR <= ? )" & _
                            " AND (HksSorteID = 4)"

            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()

            cmdSelect.Connection = cnnDbWork
            cmdSelect.CommandText = mySelectQuery

            prmSelect = cmdSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmSelect.SourceColumn = "IDHieb"
            prmSelect.Value = Key.IdHieb

            prmSelect = cmdSelect.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDKollektiv"
            prmSelect.Value = Key.IdKollektiv

            prmSelect = cmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = Key.IdBa

            prmSelect = cmdSelect.Parameters.Add("@BaumNr", OleDbType.SmallInt)
            prmSelect.SourceColumn = "BaumNr"
            prmSelect.Value = intBaumNr

            prmSelect = cmdSelect.Parameters.Add("@DmmR", OleDbType.Single)
            prmSelect.SourceColumn = "DmmR"
            prmSelect.Value = sngDmmR

            readerAbtlg = cmdSelect.ExecuteReader()

            If readerAbtlg.HasRows Then
                Do While readerAbtlg.Read()
                    ' An aggregate without GROUP BY returns exactly one row, whose value is null
                    ' when no piece matches, so retValue stays 0. GetDouble requires the sum to
                    ' arrive as a Double, which is then narrowed to Single.
                    If Not readerAbtlg.IsDBNull(0) Then retValue = readerAbtlg.GetDouble(0)
                Loop
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.FnGetEnergieholzVolumen:" & ex.Message
            MsgBox(strMessage)
        Finally
            If readerAbtlg IsNot Nothing AndAlso Not readerAbtlg.IsClosed Then readerAbtlg.Close()
            If Not readerAbtlg Is Nothing Then readerAbtlg = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not cmdSelect Is Nothing Then cmdSelect = Nothing

            FnGetEnergieholzVolumen = retValue
        End Try

    End Function

End Class
