' Reads and updates harvest-planning records through the shared OleDb connection
' clsGlobal.cnnDbHieb, which each method opens when it finds it closed and leaves open afterwards.
' The SQL uses ? placeholders, and OleDb binds them by position, so each method adds its
' parameters in the same order as the ? marks appear; the parameter names and SourceColumn values
' play no part in binding. Most readers use only the first returned row and hand results back
' through ByRef arguments or the function value. GetDataSchaetzungExternEPA returns its errors as
' text, GetDerbholzgrenze has no handler, and the other methods show caught errors in a message
' box and return their default values.
Partial Public Class clsDbEPA

#Region "Get Data "


    ''' <summary>
    ''' Looks up one external estimate row for a series, model cut, stand code, tree species and
    ''' collective. It copies mean diameter, mean height, cut quantity and area into the ByRef
    ''' arguments, and a NULL column leaves the caller's value unchanged. If no row matches, all
    ''' four outputs keep the values they had on entry. Fehlertext is empty when zero or one row
    ''' matches. It describes the duplicate when two or more rows match, and it holds the exception
    ''' details when the query fails.
    ''' </summary>
    Public Shared Sub GetDataSchaetzungExternEPA(ByVal intSerie As Integer, _
                                                 ByVal intModellHiebID As Integer, _
                                                  ByVal shtBestandKennung As Int16, _
                                                 ByVal ExternBaumartID As Int16, _
                                                 ByVal ExternKollektivID As Int16, _
                                                 ByRef mBHD As Single, _
                                                 ByRef mHoehe As Single, _
                                                 ByRef MengeAushieb As Integer, _
                                                 ByRef Fehlertext As String, _
                                                 ByRef Flaeche_ha As Single)

        ' Collects the error text and is copied to Fehlertext in the Finally block, so the caller
        ' gets a value on both the success path and the exception path.
        Dim strFehler As String = String.Empty

        Dim sqlReaderM0SerienExtern As OleDb.OleDbDataReader = Nothing
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim sqlParameterM0SerienExtern As New OleDb.OleDbParameter
        Dim count As Integer = 0
        Dim strSql As String = String.Empty

        Dim slSchaetzung As New SortedList

        ' The five parameters below must be added in the same order as the five ? marks in the
        ' WHERE clause.
        Try
            strSql = "SELECT MittlBHD_cm, MittlHoehe_m, MengeAushieb, Flaeche_ha " & _
                     " FROM (M0SerienExternSchaetzung) " & _
                     " WHERE ((IDSerie = ? ) AND (ModellHiebID = ? ) " & _
                     " AND (KennungBestand = ? ) " & _
                     " AND (BaumartID = ? )  AND (KollektivID = ? ));"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            sqlParameterM0SerienExtern = sqlCommand.Parameters.Add("@IDSerie", OleDb.OleDbType.Integer)
            sqlParameterM0SerienExtern.SourceColumn = "IDSerie"
            sqlParameterM0SerienExtern.Value = intSerie

            sqlParameterM0SerienExtern = sqlCommand.Parameters.Add("@ModellHiebID", OleDb.OleDbType.Integer)
            sqlParameterM0SerienExtern.SourceColumn = "ModellHiebID"
            sqlParameterM0SerienExtern.Value = intModellHiebID

            sqlParameterM0SerienExtern = sqlCommand.Parameters.Add("@KennungBestand", OleDb.OleDbType.SmallInt)
            sqlParameterM0SerienExtern.SourceColumn = "KennungBestand"
            sqlParameterM0SerienExtern.Value = shtBestandKennung

            sqlParameterM0SerienExtern = sqlCommand.Parameters.Add("@BaumartID", OleDb.OleDbType.SmallInt)
            sqlParameterM0SerienExtern.SourceColumn = "BaumartID"
            sqlParameterM0SerienExtern.Value = ExternBaumartID

            sqlParameterM0SerienExtern = sqlCommand.Parameters.Add("@KollektivID", OleDb.OleDbType.SmallInt)
            sqlParameterM0SerienExtern.SourceColumn = "KollektivID"
            sqlParameterM0SerienExtern.Value = ExternKollektivID

            sqlReaderM0SerienExtern = sqlCommand.ExecuteReader

            If sqlReaderM0SerienExtern.HasRows = True Then
                While sqlReaderM0SerienExtern.Read

                    ' count separates the first row, which supplies the outputs, from any further
                    ' rows, which are treated as duplicates.
                    count = count + 1

                    If count = 1 Then
                        If sqlReaderM0SerienExtern.IsDBNull(0) = False Then
                            mBHD = CType(sqlReaderM0SerienExtern.GetValue(0), Single)
                        End If
                        If sqlReaderM0SerienExtern.IsDBNull(1) = False Then
                            mHoehe = CType(sqlReaderM0SerienExtern.GetValue(1), Single)
                        End If

                        If sqlReaderM0SerienExtern.IsDBNull(2) = False Then
                            MengeAushieb = CType(sqlReaderM0SerienExtern.GetValue(2), Integer)
                        End If
                        If sqlReaderM0SerienExtern.IsDBNull(3) = False Then
                            Flaeche_ha = CType(sqlReaderM0SerienExtern.GetValue(3), Single)
                        End If

                    Else
                        ' strFehler is assigned afresh here, so if there are several duplicate
                        ' rows only the message for the last one remains. The values in the
                        ' message are the ones already taken from the first row, because later
                        ' rows are never read into the outputs.
                        strFehler = "Fehler : Baumart " _
                                    & ExternBaumartID & " tritt für Bestandeskennung " _
                                    & shtBestandKennung.ToString & " mehrfach für gleichen Hieb bzw. Modellhieb auf " & _
                                    "(Importdaten Bestandeskennung korrigieren). " & vbNewLine

                        strFehler = strFehler + " Dieser Importdatensatz wird nicht verarbeitet: " + _
                                    "Kennung=" + shtBestandKennung.ToString + _
                                    ", ID-Baumart=" + ExternBaumartID.ToString + _
                                    ", mBHD=" + mBHD.ToString + _
                                    ", mHoehe=" + mHoehe.ToString + _
                                    ", MengeAushieb=" + MengeAushieb.ToString + _
                                    ", Fläche=" + Flaeche_ha.ToString
                    End If

                End While
                ' The reader is closed here only when rows existed; the Finally block closes it in
                ' every other case.
                sqlReaderM0SerienExtern.Close()

                sqlCommand = Nothing

            End If

        Catch ex As Exception
            ' Builds the message from the exception's message, source, target method and stack
            ' trace, with blank lines between the parts. It replaces any duplicate message
            ' collected earlier.
            strFehler = "Fehler !" _
                       & vbNewLine & vbNewLine _
                       & "Meldung: " & ex.Message _
                       & vbNewLine & vbNewLine _
                       & "Quelle:" & Chr(9) & ex.Source _
                       & vbNewLine & vbNewLine _
                       & "Methode:" & Chr(9) & ex.TargetSite.ToString _
                       & vbNewLine & vbNewLine _
                       & "Stack:" & vbNewLine _
                       & "Fehler" & ex.StackTrace.ToString
        Finally
            Fehlertext = strFehler
            ' Closes the reader if it was opened but not yet closed, for example when Read or a
            ' type conversion threw part way through.
            If sqlReaderM0SerienExtern Is Nothing = False AndAlso sqlReaderM0SerienExtern.IsClosed = False Then
                sqlReaderM0SerienExtern.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the diameter-distribution curve for a species and a mean diameter, and returns the
    ''' curve number, the lower and upper diameter and their text form. Only the first matching row
    ''' is used. A NULL column, a missing row or an error leaves that output unchanged.
    ''' </summary>
    Public Shared Sub GetDataBhdVerteilung(ByVal IdBaumartBHDKurve As Int16, _
                                           ByVal VerteilungsbreiteID As Int16, _
                                           ByVal MittlBHD As Int16, _
                                           ByRef BhdVertKurveNr As Int16, _
                                           ByRef BHDVon As Int16, _
                                           ByRef BHDbis As Int16, _
                                           ByRef strBHDVonBis As String)

        Dim SqlReader As OleDb.OleDbDataReader = Nothing
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim sqlParameter As New OleDb.OleDbParameter
        Dim strSql As String

        Try
            ' The species ID is bound as a parameter, while the mean diameter and the width column
            ' test are written into the SQL text as literals.
            strSql = "SELECT Kurve, BHDvon, BHDbis, BHDVonBis " & _
                     "FROM DefM2Verteilungskurven " & _
                     "WHERE IDBa = ? "
            ' VerteilungsbreiteID values 1 to 5 select the curve-table column of the same name,
            ' for example 3 gives [DefM2Verteilungskurven].[3]=11. Any other value adds no filter
            ' at all, so the query then matches on species alone and mBHD is ignored as well.
            Select Case VerteilungsbreiteID
                Case 1
                    strSql = strSql & " AND mBHD=" & MittlBHD & _
                    " AND [DefM2Verteilungskurven].[1]=11 ;"
                Case 2
                    strSql = strSql & " AND mBHD=" & MittlBHD & _
                    " AND [DefM2Verteilungskurven].[2]=11 ;"
                Case 3
                    strSql = strSql & " AND mBHD=" & MittlBHD & _
                    " AND [DefM2Verteilungskurven].[3]=11 ;"
                Case 4
                    strSql = strSql & " AND mBHD=" & MittlBHD & _
                    " AND [DefM2Verteilungskurven].[4]=11 ;"
                Case 5
                    strSql = strSql & " AND mBHD=" & MittlBHD & _
                    " AND [DefM2Verteilungskurven].[5]=11 ;"
            End Select

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            ' This is the only parameter, and it matches the single ? placed before the literal
            ' conditions.
            sqlParameter = sqlCommand.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            sqlParameter.SourceColumn = "IDBa"
            sqlParameter.Value = IdBaumartBHDKurve

            SqlReader = sqlCommand.ExecuteReader

            If SqlReader.HasRows = True Then
                SqlReader.Read()
                If SqlReader.IsDBNull(0) = False Then
                    BhdVertKurveNr = CType(SqlReader.GetValue(0), Int16)
                End If
                If SqlReader.IsDBNull(1) = False Then
                    BHDVon = CType(SqlReader.GetValue(1), Int16)
                End If
                If SqlReader.IsDBNull(2) = False Then
                    BHDbis = CType(SqlReader.GetValue(2), Int16)
                End If
                If SqlReader.IsDBNull(3) = False Then
                    strBHDVonBis = CType(SqlReader.GetValue(3), String)
                End If

            End If

        Catch ex As Exception
            Dim strFehler As String = "Fehler Routine clsDbEPA.GetDataBhdVerteilung:" & ex.Message
            MsgBox(strFehler)
        Finally

            If SqlReader Is Nothing = False AndAlso SqlReader.IsClosed = False Then
                SqlReader.Close()
            End If
            If SqlReader Is Nothing = False Then
                SqlReader = Nothing
            End If
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Updates the M2BaKollInfo row identified by cut, species and collective with the estimate
    ''' values. It returns the number of affected rows, which is 0 when nothing matched or an error
    ''' was shown.
    ''' </summary>
    Public Shared Function UpdateDataM2BaKollInfo(ByVal HiebID As Integer, ByVal BaumartID As Int16, _
                                                  ByVal KollektivID As Int16, ByVal mBHD As Int16, _
                                                  ByVal mHoehe As Single, ByVal Aushieb As Single, _
                                                  ByVal EinheitAushiebID As Int16, ByVal SchaetzArtID As Int16, _
                                                  ByVal HoehenArtID As Int16, ByVal VerteilungsbreiteID As Int16, _
                                                  ByVal KurveNr As Int16, ByVal BHDVon As Int16, _
                                                  ByVal BHDBis As Int16, ByVal strBHDVonBis As String) As Integer

        Dim intErgebnis As Integer = 0
        Dim strSqlKomplettRef As String
        Dim strFehler As String


        Try

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            ' Most values are written into the SQL as text, some inside quotes. BHDVonBis is the
            ' first ? because the string is passed as a parameter.
            strSqlKomplettRef = "UPDATE " & _
                              "M2BaKollInfo SET mBHD_cmmR = '" & _
                              mBHD & "', " & _
                             "Aushieb = '" & Aushieb & "', " & _
                             "EinheitAushiebID = " & EinheitAushiebID & ", " & _
                             "SchaetzArtID = " & SchaetzArtID & ", " & _
                             "VerteilungsbreiteID = " & VerteilungsbreiteID & ", " & _
                             "KurvenNr = " & KurveNr & ", " & _
                             "BHDVon = '" & BHDVon & "', " & _
                             "BHDBis = '" & BHDBis & "', " & _
                             "BHDVonBis = ? "

            ' Height and height type are written only when mHoehe is above zero. For example,
            ' mHoehe = 0 keeps the stored mHoehe_m and HoehenArtID as they are. This optional
            ' clause has no placeholder, so the parameter order stays unchanged.
            If mHoehe > 0 Then
                strSqlKomplettRef = strSqlKomplettRef & ", " & _
                                 "mHoehe_m = '" & mHoehe & "', " & _
                                 "HoehenArtID = " & HoehenArtID
            End If

            ' The WHERE placeholders follow the BHDVonBis placeholder, giving the fixed order
            ' BHDVonBis, IDHieb, IDBa, IDKollektiv.
            strSqlKomplettRef = strSqlKomplettRef & _
                                " WHERE ((IDHieb = ? ) AND " & _
                                "(IDBa = ? ) " & _
                                "AND (IDKollektiv = ? ))"

            Dim sqlCommand As New OleDb.OleDbCommand(strSqlKomplettRef, clsGlobal.cnnDbHieb)

            Dim sqlParameter As New OleDb.OleDbParameter
            ' Added first to match the first ? in the SET list. A Nothing string is sent as an
            ' empty string.
            sqlParameter = sqlCommand.Parameters.Add("@BHDVonBis", OleDb.OleDbType.VarWChar)
            sqlParameter.SourceColumn = "BHDVonBis"
            sqlParameter.Value = If(strBHDVonBis Is Nothing, String.Empty, strBHDVonBis)
            sqlParameter = sqlCommand.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            sqlParameter.SourceColumn = "IDHieb"
            sqlParameter.Value = HiebID
            sqlParameter = sqlCommand.Parameters.Add("@BaumartID", OleDb.OleDbType.SmallInt)
            sqlParameter.SourceColumn = "BaumartID"
            sqlParameter.Value = BaumartID
            sqlParameter = sqlCommand.Parameters.Add("@KollektivID", OleDb.OleDbType.SmallInt)
            sqlParameter.SourceColumn = "KollektivID"
            sqlParameter.Value = KollektivID

            intErgebnis = sqlCommand.ExecuteNonQuery()

            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If

        Catch ex As Exception
            strFehler = "Fehler clsDbEPA.UpdateDataM2BaKollInfo: " + ex.Message
            MsgBox(strFehler)

        Finally
            ' Assigning the function result in Finally returns intErgebnis on both paths, so it
            ' stays 0 when an exception occurs before ExecuteNonQuery finishes.
            UpdateDataM2BaKollInfo = intErgebnis
        End Try


    End Function

    ''' <summary>
    ''' Reads the stand code and the with-grades flag that M0SerienZuordnung assigns to a new cut
    ''' ID, using the first matching row.
    ''' </summary>
    Public Shared Sub ReadM0SerienZuordnung(ByVal HiebIDneu As Integer, _
                                            ByRef KennungBestand As String, _
                                            ByRef FlagMitGueten As Boolean)

        Dim sqlReaderM0SerienZuordnung As OleDb.OleDbDataReader = Nothing

        'Definition von Command- und Parameterobjekt
        Dim sqlCommand As New OleDb.OleDbCommand()
        Dim sqlParameterM0SerienZuordnung As New OleDb.OleDbParameter()

        ' The outputs are reset before the query, so the caller gets an empty string and False
        ' when no row exists, the column is NULL or the query fails.
        KennungBestand = String.Empty
        FlagMitGueten = False

        Try
            Dim strGetM0SerienZuordnung As String = _
                                "SELECT Kennung, FlagMitGueten " & _
                                "FROM M0SerienZuordnung " & _
                                "WHERE HiebIdNeu = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strGetM0SerienZuordnung

            sqlParameterM0SerienZuordnung = sqlCommand.Parameters.Add("@HiebIdNeu", OleDb.OleDbType.Integer)
            sqlParameterM0SerienZuordnung.SourceColumn = "HiebIdNeu"
            sqlParameterM0SerienZuordnung.Value = HiebIDneu

            sqlReaderM0SerienZuordnung = sqlCommand.ExecuteReader

            If sqlReaderM0SerienZuordnung.HasRows = True Then
                sqlReaderM0SerienZuordnung.Read()

                If sqlReaderM0SerienZuordnung.IsDBNull(0) = False Then
                    KennungBestand = CType(sqlReaderM0SerienZuordnung.GetValue(0), String)
                End If
                If sqlReaderM0SerienZuordnung.IsDBNull(1) = False Then
                    ' GetBoolean needs the column to hold a Boolean value; any other stored type
                    ' throws and ends up in the message box.
                    FlagMitGueten = sqlReaderM0SerienZuordnung.GetBoolean(1)
                End If

            End If
        Catch ex As Exception
            Dim strFehler As String = "Fehler Routine clsDbEPA.ReadM0SerienZuordnung:" & ex.Message
            MsgBox(strFehler)
        Finally
            If sqlReaderM0SerienZuordnung Is Nothing = False Then
                If sqlReaderM0SerienZuordnung.IsClosed = False Then
                    sqlReaderM0SerienZuordnung.Close()
                End If
                sqlReaderM0SerienZuordnung = Nothing
            End If

            If sqlParameterM0SerienZuordnung Is Nothing = False Then
                sqlParameterM0SerienZuordnung = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the ID of the country row flagged as standard and passes it as a string to
    ''' FnReadDerbholzGrenze, returning that result. When no such row exists, it returns 0. This
    ''' method has no Try block, so database errors propagate to the caller.
    ''' </summary>
    Public Function GetDerbholzgrenze() As Single
        Dim sngDerbholzgrenze As Single

        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
        End If

        ' intTrue is written directly into the SQL text as the value compared with Standard.
        Lib_global.strsql = "SELECT IDStaat from DEF1Staat where Standard = " & intTrue
        sqlCommand = New OleDb.OleDbCommand(Lib_global.strsql, clsGlobal.cnnDbHieb)
        reader = sqlCommand.ExecuteReader

        If reader.HasRows = True Then
            reader.Read()
            sngDerbholzgrenze = FnReadDerbholzGrenze(CStr(reader.GetValue(0)))

        End If
        ' The reader is closed before returning; an exception raised earlier skips this line.
        reader.Close()
        Return sngDerbholzgrenze
    End Function

    ''' <summary>
    ''' Returns the sorting-type ID stored for a cut in M1HiebID. It returns 0 when the cut is
    ''' missing, the column is NULL or an error is shown.
    ''' </summary>
    Public Shared Function GetSortierungsArt(ByVal intHiebID As Integer) As Int16
        Dim sqlParameter As New OleDb.OleDbParameter
        Dim sqlReader As OleDb.OleDbDataReader = Nothing
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim strSql As String
        Dim intSortierungsArt As Int16 = 0

        Try
            strSql = "SELECT M4_SortierungsartID " & _
                        "FROM M1HiebID " & _
                        "WHERE IDHieb = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            sqlParameter = sqlCommand.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            sqlParameter.SourceColumn = "IDHieb"
            sqlParameter.Value = intHiebID

            sqlReader = sqlCommand.ExecuteReader

            If sqlReader.HasRows = True Then
                sqlReader.Read()
                If sqlReader.IsDBNull(0) = False Then
                    intSortierungsArt = CType(sqlReader.GetValue(0), Int16)
                End If
            End If

        Catch ex As Exception
            ' The message starts with the current time, followed by the exception message, source,
            ' target method and stack trace.
            Dim strFehler As String = Now.ToLongTimeString & " - " & "Fehler !" _
                                       & vbNewLine & " Meldung: " & ex.Message _
                                       & vbNewLine & " Quelle:" & Chr(9) & ex.Source _
                                       & vbNewLine & " Methode:" & Chr(9) & ex.TargetSite.ToString _
                                       & vbNewLine & " Stack:" & vbNewLine _
                                       & " Fehler" & ex.StackTrace.ToString
            MsgBox(strFehler)
        Finally
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
            If sqlReader Is Nothing = False AndAlso sqlReader.IsClosed = False Then
                sqlReader.Close()
            End If
            ' Set in Finally so the function yields intSortierungsArt on both the normal path and
            ' the exception path.
            GetSortierungsArt = intSortierungsArt
        End Try
    End Function

    ''' <summary>
    ''' Returns True when EHDefHiebskennung contains at least one row whose Hiebskennung equals the
    ''' given code. It returns False when there is no such row or the query fails.
    ''' </summary>
    Public Shared Function CheckHiebKennungGegenEHDefHiebskennung(ByVal shtKennungEPA As Int16) As Boolean

        Dim sqlReader As OleDb.OleDbDataReader = Nothing
        Dim sqlParameter As New OleDb.OleDbParameter
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim blnList As Boolean = False

        Try
            Dim strSql As String = _
                        "SELECT EHDefHiebskennung.IDHiebskennung " & _
                        "FROM EHDefHiebskennung " & _
                        "WHERE EHDefHiebskennung.Hiebskennung= ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            ' The name and SourceColumn differ from the queried column, but the value is still
            ' bound to the single ? by position.
            sqlParameter = sqlCommand.Parameters.Add("@IDTeilarbeit", OleDb.OleDbType.SmallInt)
            sqlParameter.SourceColumn = "IDTeilarbeit"
            sqlParameter.Value = shtKennungEPA

            sqlReader = sqlCommand.ExecuteReader
            ' Only the presence of rows matters, so no row is read.
            blnList = sqlReader.HasRows

        Catch ex As Exception
            Dim strFehler As String = "Fehler Routine CheckHiebKennungGegenEHDefHiebskennung:" & ex.Message
            MsgBox(strFehler)
        Finally
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
            If sqlReader Is Nothing = False AndAlso sqlReader.IsClosed = False Then
                sqlReader.Close()
            End If
            CheckHiebKennungGegenEHDefHiebskennung = blnList
        End Try
    End Function

#Region "Get Datarow"


    ''' <summary>
    ''' Loads the M5Holzpreise rows for a five-part key and returns the first one, or Nothing if an
    ''' error was shown. If the key matches no row, Rows(0) throws, the message box appears, and the
    ''' function still returns Nothing.
    ''' </summary>
    Public Shared Function GetM5HolzpreiseRow(ByVal pKeyPreis As Object) As DataRow
        Dim strSql As String
        Dim sqlDataTableM5Holzpreise As DataTable
        Dim sqlDataAdapterM5Holzpreise As OleDb.OleDbDataAdapter

        'Definition von Command- und Parameterobjekt
        Dim sqlCommand As New OleDb.OleDbCommand()
        Dim sqlParameterM5Holzpreise As New OleDb.OleDbParameter()

        Dim row As DataRow = Nothing

        Try
            strSql =
                "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, Kaeufer, EinheitMengeID,  " & _
                "EinheitErloesID, FlagDPreis, DPreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, " & _
                "IDPreis, OptiDuArtID " & _
                "FROM  M5Holzpreise " & _
                "WHERE (IDHieb = ? AND IDBa = ? " & _
                "AND IDKollektiv = ? AND IDLosNr = ? AND IDGuete = ?) ORDER BY IDGuete DESC; "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            ' pKeyPreis is indexed 0 to 4 as IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete.
            ' DirectCast needs each element to be boxed as exactly that type: Integer for the
            ' first, Int16 for the others. Otherwise an InvalidCastException reaches the catch
            ' block.
            sqlParameterM5Holzpreise = sqlCommand.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            sqlParameterM5Holzpreise.SourceColumn = "IDHieb"
            sqlParameterM5Holzpreise.Value = DirectCast(pKeyPreis(0), Integer)

            sqlParameterM5Holzpreise = sqlCommand.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            sqlParameterM5Holzpreise.SourceColumn = "IDBa"
            sqlParameterM5Holzpreise.Value = DirectCast(pKeyPreis(1), Int16)

            sqlParameterM5Holzpreise = sqlCommand.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            sqlParameterM5Holzpreise.SourceColumn = "IDKollektiv"
            sqlParameterM5Holzpreise.Value = DirectCast(pKeyPreis(2), Int16)

            sqlParameterM5Holzpreise = sqlCommand.Parameters.Add("@IDLosNr", OleDb.OleDbType.SmallInt)
            sqlParameterM5Holzpreise.SourceColumn = "IDLosNr"
            sqlParameterM5Holzpreise.Value = DirectCast(pKeyPreis(3), Int16)

            sqlParameterM5Holzpreise = sqlCommand.Parameters.Add("@IDGuete", OleDb.OleDbType.SmallInt)
            sqlParameterM5Holzpreise.SourceColumn = "IDGuete"
            sqlParameterM5Holzpreise.Value = DirectCast(pKeyPreis(4), Int16)

            'Instanzierung des Datadapters
            sqlDataAdapterM5Holzpreise = New OleDb.OleDbDataAdapter(sqlCommand)

            ' Fills the table only when the connection is open, which it normally is after the
            ' check above. If it is not open, row stays Nothing.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                sqlDataTableM5Holzpreise = New DataTable
                sqlDataAdapterM5Holzpreise.Fill(sqlDataTableM5Holzpreise)

                ' Einen Satz in Row kopieren, um darüber wieder auf die Spalte die akt Preisversion zuzugreifen.

                row = sqlDataTableM5Holzpreise.Rows(0)

            End If

        Catch ex As Exception
            Dim strFehler As String = "Fehler Routine clsDbEPA.ReadM5Holzpreise:" & ex.Message
            MsgBox(strFehler)
        Finally
            If sqlParameterM5Holzpreise Is Nothing = False Then
                sqlParameterM5Holzpreise = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
        End Try
        Return row

    End Function

#End Region

    ''' <summary>
    ''' Finds the standard model cut whose diameter range contains the given breast-height diameter.
    ''' It returns that cut's IDHieb and its ModellPartner value, or 0 for both when nothing
    ''' matches, a column is NULL or an error occurs.
    ''' </summary>
    Public Shared Sub FnGetModellhiebDuBereich(ByVal sngBHD As Single, _
                                               ByRef intModellhieb1 As Integer, _
                                               ByRef intModellhieb2 As Integer)

        Dim sqlReader As OleDb.OleDbDataReader = Nothing
        Dim sqlParameter As New OleDb.OleDbParameter
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim intStandard As Int16 = -1

        Try
            Dim strSqlDuPos As String

            ' The outputs are reset inside the Try block, so they are already 0 if anything later
            ' fails.
            intModellhieb1 = 0
            intModellhieb2 = 0

            ' The range is half-open: VonDu_cm <= BHD < BisDu_cm. For example, a BHD of 30 matches
            ' a range from 25 to 35, but not a range from 20 to 30. The join links each diameter
            ' range to its variant and then to the cuts with that variant. The filter keeps only
            ' cuts marked as model and as model standard.
            strSqlDuPos = "SELECT EHDef1DuBereichModellhieb.IDDuBereich, EHDef1DuBereichModellhieb.VonDu_cm, " & _
                                "EHDef1DuBereichModellhieb.BisDu_cm, EHDefVariante.IDEHVariante, M1HiebID.IDHieb, M1HiebID.Modell, " & _
                                " M1HiebID.ModellStandard, M1HiebID.ModellKennung, M1HiebID.ModellPartner " & _
                           " FROM (EHDef1DuBereichModellhieb INNER JOIN EHDefVariante ON " & _
                                " EHDef1DuBereichModellhieb.IDDuBereich = EHDefVariante.DuBereichID) INNER JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante " & _
                           " WHERE (((EHDef1DuBereichModellhieb.VonDu_cm)<= [?]) " & _
                                " AND ((EHDef1DuBereichModellhieb.BisDu_cm) > [?]) " & _
                                " AND ((M1HiebID.Modell)= " & intTrue & " ) " & _
                                "AND ((M1HiebID.ModellStandard)= " & intTrue & "))"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSqlDuPos
            ' Both placeholders receive the same diameter, first for the lower bound and then for
            ' the upper bound.
            sqlParameter = sqlCommand.Parameters.Add("@BHDvon", OleDb.OleDbType.Single)
            sqlParameter.SourceColumn = "EHDef1DuBereichModellhieb.VonDu_cm"
            sqlParameter.Value = sngBHD

            sqlParameter = sqlCommand.Parameters.Add("@BHDbis", OleDb.OleDbType.Single)
            sqlParameter.SourceColumn = "EHDef1DuBereichModellhieb.BisDu_cm"
            sqlParameter.Value = sngBHD

            sqlReader = sqlCommand.ExecuteReader

            If sqlReader.HasRows = True Then
                sqlReader.Read()
                ' Column 4 is M1HiebID.IDHieb and column 8 is M1HiebID.ModellPartner in the SELECT
                ' list. Only the first row is used if several ranges or cuts match.
                If sqlReader.IsDBNull(4) = False Then
                    intModellhieb1 = CType(sqlReader.GetValue(4), Integer)
                End If
                If sqlReader.IsDBNull(8) = False Then
                    intModellhieb2 = CType(sqlReader.GetValue(8), Integer)
                End If
            End If

        Catch ex As Exception
            Dim strFehler As String = "Fehler Routine FnGetModellhiebDuBereich:" & ex.Message
            MsgBox(strFehler)
        Finally
            If sqlReader Is Nothing = False AndAlso sqlReader.IsClosed = False Then
                sqlReader.Close()
            End If
            If sqlReader Is Nothing = False Then
                sqlReader = Nothing
            End If
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the SQL text exactly as the caller passes it and returns True if it yields at least one
    ''' row. It returns False when there are no rows or the statement fails.
    ''' </summary>
    Public Shared Function ProofID(ByVal SQLStr As String) As Boolean


        'SQLStr: String, der in die Routine übergeben wird.
        'Der Parameter SQLStr enthält die IDs zu Holzart und Sortiment
        '< Return: Boolean

        Dim sqlReader As OleDb.OleDbDataReader = Nothing
        Dim sqlParameter As New OleDb.OleDbParameter
        Dim sqlCommand As New OleDb.OleDbCommand
        Dim strSql As String
        Dim blnList As Boolean = False

        Try
            ' No parameters are added, so any values in the statement must already be written into
            ' the string.
            strSql = SQLStr

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            sqlCommand.Connection = clsGlobal.cnnDbHieb
            sqlCommand.CommandText = strSql

            sqlReader = sqlCommand.ExecuteReader
            If sqlReader.HasRows = True Then

                blnList = True

            End If

        Catch ex As Exception
            ' The failing SQL text is included in the message directly before the exception
            ' message.
            Dim strFehler As String = "Fehler Routine Prüfe Übereinstimmung : " & SQLStr & "" & ex.Message
            MsgBox(strFehler)
        Finally
            If sqlReader Is Nothing = False AndAlso sqlReader.IsClosed = False Then
                sqlReader.Close()
            End If
            If sqlReader Is Nothing = False Then
                sqlReader = Nothing
            End If
            If sqlParameter Is Nothing = False Then
                sqlParameter = Nothing
            End If
            If sqlCommand Is Nothing = False Then
                sqlCommand = Nothing
            End If
            ' Set in Finally so the result is also returned, as False, after an error.
            ProofID = blnList
        End Try
    End Function

End Class
