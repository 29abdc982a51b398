' Reads, for one KennungBestand value, the BaumartID and KollektivID pairs from the external
' series tables and returns them as a SortedList keyed by BaumartID. Each function picks its query
' by ErhebungsartID. Type 1 reads M0SerienExternVoll and type 3 reads M0SerienExternSchaetzung.
' Type 2, or any other value, builds no query and yields an empty list. When a query exists, the
' function opens the connection cnnDbHieb if it is closed, binds the positional parameters in
' order, and turns each grouped row into one key/value entry. An exception is shown in a message
' box instead of being rethrown, and the list built so far is returned.
Imports System.Data.OleDb
Imports EPA.clsGlobal
Imports EPA.clsDbEPAListen


Partial Public Class clsDbEPA

    ''' <summary>
    ''' Takes the key as a string and binds it as OleDbType.Char. The queries filter only on
    ''' KennungBestand, so every series stored under that key contributes pairs.
    ''' </summary>
    Public Shared Function GetBAKollListeSerieExtern(ByVal BestandKennung As String, ByVal ErhebungsartID As Int16) As System.Collections.SortedList

        ' GetValue returns Object, and assigning it to these Int16 variables converts it
        ' implicitly. A stored value outside -32768..32767 raises an OverflowException, which the
        ' Catch reports.
        Dim intBaumartID As Int16
        Dim intKollektivID As Int16

        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmdDb As New OleDb.OleDbCommand
        Dim prmDb As New OleDb.OleDbParameter
        Dim stmpSQL As String = String.Empty
        Dim theBaKollListe As New SortedList

        Try
            ' ErhebungsartID selects the table. A value without a matching Case leaves stmpSQL
            ' empty.
            Select Case ErhebungsartID
                Case 1 ' Vollaufnahme
                    ' GROUP BY on both columns returns each distinct BaumartID/KollektivID pair
                    ' once.
                    stmpSQL = "SELECT " & _
                            "M0SerienExternVoll.BaumartID, " & _
                            "M0SerienExternVoll.KollektivID " & _
                    " FROM " & _
                            "(M0SerienExternVoll) " & _
                    " WHERE" & _
                            "(((M0SerienExternVoll.KennungBestand) = ? )) " & _
                    " GROUP BY M0SerienExternVoll.BaumartID, M0SerienExternVoll.KollektivID ;"
                ' Type 2 sets no query, so the If below is skipped and an empty SortedList is
                ' returned without touching the database.
                Case 2 ' AFP

                Case 3 ' Schätzung
                    stmpSQL = "SELECT " & _
                            "M0SerienExternSchaetzung.BaumartID, " & _
                            "M0SerienExternSchaetzung.KollektivID " & _
                        " FROM " & _
                            "(M0SerienExternSchaetzung) " & _
                        " WHERE" & _
                            "(((M0SerienExternSchaetzung.KennungBestand) = ? )) " & _
                        " GROUP BY M0SerienExternSchaetzung.BaumartID, M0SerienExternSchaetzung.KollektivID ;"
            End Select

            If stmpSQL <> String.Empty Then

                ' The connection is opened only when it is closed and is not closed here, so it
                ' stays open after the call for the next query.
                If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

                cmdDb.Connection = cnnDbHieb
                cmdDb.CommandText = stmpSQL

                ' OleDb matches the ? placeholder by position, not by this name. SourceColumn only
                ' matters for data-adapter updates and has no effect on ExecuteReader.
                prmDb = cmdDb.Parameters.Add("@KennungBestand", OleDbType.Char)
                prmDb.SourceColumn = "KennungBestand"
                prmDb.Value = BestandKennung

                drReader = cmdDb.ExecuteReader()
                ' With no matching rows the loop is skipped and the empty list is returned.
                If drReader.HasRows Then

                    While drReader.Read()

                        ' Baumartid 
                        If Not drReader.IsDBNull(0) Then
                            If Not drReader.IsDBNull(0) Then
                                ' Rows whose BaumartID is NULL are skipped, so only non-null IDs
                                ' become keys.
                                intBaumartID = drReader.GetValue(0)

                                ' KollektivID
                                If Not drReader.IsDBNull(1) Then
                                    intKollektivID = drReader.GetValue(1)
                                Else
                                    ' A NULL KollektivID is stored as 0, so callers see 0 where no
                                    ' KollektivID was recorded.
                                    intKollektivID = 0
                                End If

                                ' SortedList keeps keys ascending. For example, rows (3, 7) and
                                ' (1, NULL) give {1→0, 3→7}, enumerated in that order. Add throws
                                ' an ArgumentException if a BaumartID comes back twice, for
                                ' example with two different KollektivID values. The Catch then
                                ' reports it, and the list keeps only the rows read before that
                                ' point.
                                theBaKollListe.Add(intBaumartID, intKollektivID)
                            End If
                        End If

                    End While

                    drReader.Close()
                    cmdDb = Nothing
                End If

            End If

        Catch ex As Exception
            ' The message combines Message, Source, TargetSite and StackTrace. After MsgBox the
            ' function falls through to Return with whatever entries were already added.
            Dim sMessage As String = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source
            sMessage &= vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString
            sMessage &= vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            MsgBox(sMessage)
        Finally
            ' Closes the reader when an exception interrupted reading, since the normal path
            ' closes it only when rows were found.
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        Return theBaKollListe

    End Function

    ''' <summary>
    ''' Die für die ID Serie und BestandKennung verfügbare Ba-Kollektiv ListeAusgeführt.
    ''' </summary>
    ''' <param name="shtBestandKennung">BestandID.</param>
    ''' <param name="ErhebungsartID">Erhebungsart ID.</param>
    ''' <param name="intIDSerie">Id der Serie.</param>
    ''' <returns>Ba-KollListe.</returns>
    Public Shared Function GetBAKollListeSerieExternEPAneu(ByVal intIDSerie As Integer, ByVal shtBestandKennung As Int16, ByVal ErhebungsartID As Int16, ByVal ModellHiebID As Integer) As System.Collections.SortedList

        ' The read loop matches the other functions. Only the WHERE clause and the bound
        ' parameters differ.
        Dim intBaumartID As Int16
        Dim intKollektivID As Int16

        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmdDb As New OleDb.OleDbCommand
        Dim prmDb As New OleDb.OleDbParameter
        Dim stmpSQL As String = String.Empty
        Dim theBaKollListe As New SortedList

        Try
            Select Case ErhebungsartID
                Case 1 ' Vollaufnahme
                    stmpSQL = "SELECT " & _
                            "M0SerienExternVoll.BaumartID, " & _
                            "M0SerienExternVoll.KollektivID " & _
                    " FROM " & _
                            "(M0SerienExternVoll) " & _
                    " WHERE" & _
                            "(((M0SerienExternVoll.KennungBestand) = ? )) " & _
                            " AND ((M0SerienExternVoll.ModellHiebID) = ? )) " & _
                    " GROUP BY M0SerienExternVoll.BaumartID, M0SerienExternVoll.KollektivID ;"
                Case 2 ' AFP

                ' Besides KennungBestand, type 3 narrows the pairs to one IDSerie and one
                ' ModellHiebID. The three placeholders appear in that order.
                Case 3 ' Schätzung
                    stmpSQL = "SELECT " & _
                            "M0SerienExternSchaetzung.BaumartID, " & _
                            "M0SerienExternSchaetzung.KollektivID " & _
                        "FROM " & _
                            "(M0SerienExternSchaetzung) " & _
                        "WHERE " & _
                            "(((M0SerienExternSchaetzung.KennungBestand) = ? ) " & _
                            "AND ((M0SerienExternSchaetzung.IDSerie) = ? ) " & _
                            "AND ((M0SerienExternSchaetzung.ModellHiebID) = ? )) " & _
                        "GROUP BY M0SerienExternSchaetzung.BaumartID, M0SerienExternSchaetzung.KollektivID ;"

            End Select

            If stmpSQL <> String.Empty Then

                If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

                cmdDb.Connection = cnnDbHieb
                cmdDb.CommandText = stmpSQL

                ' Parameters must be added in placeholder order (KennungBestand, IDSerie,
                ' ModellHiebID) because OleDb ignores the names. Swapping two Add calls would bind
                ' values to the wrong columns without raising an error. Here the key is bound as
                ' SmallInt to match the Int16 argument.
                prmDb = cmdDb.Parameters.Add("@KennungBestand", OleDbType.SmallInt)
                prmDb.SourceColumn = "KennungBestand"
                prmDb.Value = shtBestandKennung

                prmDb = cmdDb.Parameters.Add("@IDSerie", OleDbType.Integer)
                prmDb.SourceColumn = "IDSerie"
                prmDb.Value = intIDSerie

                prmDb = cmdDb.Parameters.Add("@ModellHiebID", OleDbType.Integer)
                prmDb.SourceColumn = "ModellHiebID"
                prmDb.Value = ModellHiebID

                ' Example for type 3: shtBestandKennung 12, intIDSerie 4 and ModellHiebID 2 return
                ' only the pairs from rows holding all three values.
                drReader = cmdDb.ExecuteReader()
                If drReader.HasRows Then

                    While drReader.Read()

                        ' Baumartid 
                        If Not drReader.IsDBNull(0) Then
                            If Not drReader.IsDBNull(0) Then
                                intBaumartID = drReader.GetValue(0)

                                ' KollektivID
                                If Not drReader.IsDBNull(1) Then
                                    intKollektivID = drReader.GetValue(1)
                                Else
                                    intKollektivID = 0
                                End If

                                ' Keys come from distinct grouped pairs, so a duplicate key arises
                                ' only when one BaumartID has several KollektivID values under
                                ' this filter.
                                theBaKollListe.Add(intBaumartID, intKollektivID)
                            End If
                        End If

                    End While

                    drReader.Close()
                    cmdDb = Nothing
                End If

            End If

        Catch ex As Exception
            Dim sMessage As String = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source
            sMessage &= vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString
            sMessage &= vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            ' Reports the error and leaves the function to return the entries collected before the
            ' failure.
            MsgBox(sMessage)
        Finally
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        Return theBaKollListe

    End Function

    ''' <summary>
    ''' Works like GetBAKollListeSerieExternEPAneu but compares the argument with the
    ''' ModellHiebIDPartner column instead of ModellHiebID.
    ''' </summary>
    Public Shared Function GetBAKollListeSerieExternEPAneuPartnerhieb(ByVal intIDSerie As Integer, ByVal shtBestandKennung As Int16, ByVal ErhebungsartID As Int16, ByVal ModellHiebIDPartner As Integer) As System.Collections.SortedList

        Dim intBaumartID As Int16
        Dim intKollektivID As Int16

        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmdDb As New OleDb.OleDbCommand
        Dim prmDb As New OleDb.OleDbParameter
        Dim stmpSQL As String = String.Empty
        Dim theBaKollListe As New SortedList

        Try
            Select Case ErhebungsartID
                Case 1 ' Vollaufnahme
                    stmpSQL = "SELECT " & _
                            "M0SerienExternVoll.BaumartID, " & _
                            "M0SerienExternVoll.KollektivID " & _
                    " FROM " & _
                            "(M0SerienExternVoll) " & _
                    " WHERE" & _
                            "(((M0SerienExternVoll.KennungBestand) = ? )) " & _
                            " AND ((M0SerienExternVoll.ModellHiebIDPartner) = ? )) " & _
                    " GROUP BY M0SerienExternVoll.BaumartID, M0SerienExternVoll.KollektivID ;"
                Case 2 ' AFP

                Case 3 ' Schätzung
                    ' Type 3 filters on KennungBestand, IDSerie and ModellHiebIDPartner, in that
                    ' placeholder order.
                    stmpSQL = "SELECT " & _
                            "M0SerienExternSchaetzung.BaumartID, " & _
                            "M0SerienExternSchaetzung.KollektivID " & _
                        "FROM " & _
                            "(M0SerienExternSchaetzung) " & _
                        "WHERE " & _
                            "(((M0SerienExternSchaetzung.KennungBestand) = ? ) " & _
                            "AND ((M0SerienExternSchaetzung.IDSerie) = ? ) " & _
                            "AND ((M0SerienExternSchaetzung.ModellHiebIDPartner) = ? )) " & _
                        "GROUP BY M0SerienExternSchaetzung.BaumartID, M0SerienExternSchaetzung.KollektivID ;"

            End Select

            If stmpSQL <> String.Empty Then

                If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

                cmdDb.Connection = cnnDbHieb
                cmdDb.CommandText = stmpSQL

                prmDb = cmdDb.Parameters.Add("@KennungBestand", OleDbType.SmallInt)
                prmDb.SourceColumn = "KennungBestand"
                prmDb.Value = shtBestandKennung

                prmDb = cmdDb.Parameters.Add("@IDSerie", OleDbType.Integer)
                prmDb.SourceColumn = "IDSerie"
                prmDb.Value = intIDSerie

                ' This is the third positional value, and it lands on the ModellHiebIDPartner
                ' placeholder only because it is added last.
                prmDb = cmdDb.Parameters.Add("@ModellHiebIDPartner", OleDbType.Integer)
                prmDb.SourceColumn = "ModellHiebIDPartner"
                prmDb.Value = ModellHiebIDPartner

                drReader = cmdDb.ExecuteReader()
                If drReader.HasRows Then

                    While drReader.Read()

                        ' Baumartid 
                        If Not drReader.IsDBNull(0) Then
                            If Not drReader.IsDBNull(0) Then
                                intBaumartID = drReader.GetValue(0)

                                ' KollektivID
                                If Not drReader.IsDBNull(1) Then
                                    intKollektivID = drReader.GetValue(1)
                                Else
                                    intKollektivID = 0
                                End If

                                ' The same null handling applies as elsewhere: a NULL KollektivID
                                ' becomes 0, and a repeated BaumartID makes Add throw into the
                                ' Catch.
                                theBaKollListe.Add(intBaumartID, intKollektivID)
                            End If
                        End If

                    End While

                    drReader.Close()
                    cmdDb = Nothing
                End If

            End If

        Catch ex As Exception
            Dim sMessage As String = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source
            sMessage &= vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString
            sMessage &= vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            MsgBox(sMessage)
        Finally
            ' Closes a reader left open by an exception, so the connection can run later commands.
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        Return theBaKollListe

    End Function

    ''' <summary>
    ''' Runs the same KennungBestand-only queries as GetBAKollListeSerieExtern, but takes an Int16
    ''' key instead of a string.
    ''' </summary>
    Public Shared Function GetBAKollListeSerieExternEPA(ByVal shtBestandKennung As Int16, ByVal ErhebungsartID As Int16) As System.Collections.SortedList

        Dim intBaumartID As Int16
        Dim intKollektivID As Int16

        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmdDb As New OleDb.OleDbCommand
        Dim prmDb As New OleDb.OleDbParameter
        Dim stmpSQL As String = String.Empty
        Dim theBaKollListe As New SortedList

        Try
            Select Case ErhebungsartID
                Case 1 ' Vollaufnahme
                    stmpSQL = "SELECT " & _
                            "M0SerienExternVoll.BaumartID, " & _
                            "M0SerienExternVoll.KollektivID " & _
                    " FROM " & _
                            "(M0SerienExternVoll) " & _
                    " WHERE" & _
                            "(((M0SerienExternVoll.KennungBestand) = ? )) " & _
                    " GROUP BY M0SerienExternVoll.BaumartID, M0SerienExternVoll.KollektivID ;"
                Case 2 ' AFP

                Case 3 ' Schätzung
                    stmpSQL = "SELECT " & _
                            "M0SerienExternSchaetzung.BaumartID, " & _
                            "M0SerienExternSchaetzung.KollektivID " & _
                        " FROM " & _
                            "(M0SerienExternSchaetzung) " & _
                        " WHERE" & _
                            "(((M0SerienExternSchaetzung.KennungBestand) = ? )) " & _
                        " GROUP BY M0SerienExternSchaetzung.BaumartID, M0SerienExternSchaetzung.KollektivID ;"
            End Select

            If stmpSQL <> String.Empty Then

                If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

                cmdDb.Connection = cnnDbHieb
                cmdDb.CommandText = stmpSQL

                ' The single placeholder receives the Int16 key as SmallInt. There is no series or
                ' ModellHieb filter, so all matching rows are grouped together.
                prmDb = cmdDb.Parameters.Add("@KennungBestand", OleDbType.SmallInt)
                prmDb.SourceColumn = "KennungBestand"
                prmDb.Value = shtBestandKennung

                drReader = cmdDb.ExecuteReader()
                If drReader.HasRows Then

                    While drReader.Read()

                        ' Baumartid 
                        If Not drReader.IsDBNull(0) Then
                            If Not drReader.IsDBNull(0) Then
                                intBaumartID = drReader.GetValue(0)

                                ' KollektivID
                                If Not drReader.IsDBNull(1) Then
                                    intKollektivID = drReader.GetValue(1)
                                Else
                                    intKollektivID = 0
                                End If

                                ' Ascending key order and the 0 default for a NULL KollektivID
                                ' match the other functions.
                                theBaKollListe.Add(intBaumartID, intKollektivID)
                            End If
                        End If

                    End While

                    drReader.Close()
                    cmdDb = Nothing
                End If

            End If

        Catch ex As Exception
            Dim sMessage As String = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source
            sMessage &= vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString
            sMessage &= vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            ' Shows the message, then returns the partially or fully built list.
            MsgBox(sMessage)
        Finally
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        ' Returns an empty list for type 2, for an unknown type, when no rows match, or when the
        ' first row fails.
        Return theBaKollListe

    End Function

End Class
