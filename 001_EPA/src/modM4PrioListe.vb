''' <summary>
''' Builds the sorting priority list for one harvest. StartM4Prio reads and maps the Guete
''' definitions, reads the harvest's Los rows and passes them to PrepareDatatableM4LosPrioWork,
''' which returns, through a ByRef table, a copy that splits a Guete range into extra single-Guete
''' rows. Only when that table is not Nothing is the work table M4LosPrioritaet deleted.
''' InsertWorkM4LosPrio then filters the prepared rows to one IDBa/IDKollektiv pair, sorts them,
''' numbers them and writes them in one adapter update.
''' </summary>
Module modM4PrioListe


    ''' <summary>
    ''' Start von Modul4 Priotiesierung
    ''' </summary>
    ''' <param name="intHiebID"></param>
    ''' <param name="shtIdBa"></param>
    ''' <param name="shtIdKollektiv"></param>
    ''' <remarks></remarks>

    Public Sub StartM4Prio(ByVal intHiebID As Integer, _
    ByVal shtIdBa As Short, _
    ByVal shtIdKollektiv As Short)
        Dim arlGuetedef As New ArrayList
        Dim intI As Integer
        Dim intAnzGuete As Integer
        Dim intJ As Integer
        Dim shtGueteID_CGW As Short
        Dim stcGueteSearch As stcGueteVorgabe
        Dim stcGuete As stcGueteVorgabe
        Dim slGueteCGW As New SortedList
        Dim slGueteID As New SortedList
        Dim tblM4Los As DataTable
        Dim tblM4LosPrioWork As DataTable

        ' Each definition is paired with a target GueteID. A Sorte 1 entry maps to the first Sorte
        ' 2 entry in list order whose Qualitaet is equal or higher. For example, a Sorte 1 entry
        ' with Qualitaet 3 facing Sorte 2 entries with Qualitaet 2 and then 4 maps to the
        ' Qualitaet 4 entry. Any other entry maps to itself. SortedList.Add throws on a duplicate
        ' GueteID, and with no Try here that exception reaches the caller.
        clsDbEPA.ReadDef1GueteKlassen(arlGuetedef)
        For intI = 1 To arlGuetedef.Count

            stcGuete = arlGuetedef.Item(intI - 1)
            slGueteID.Add(stcGuete.GueteID, stcGuete.Qualitaet)
            For intJ = 1 To arlGuetedef.Count
                stcGueteSearch = arlGuetedef.Item(intJ - 1)
                If stcGuete.Sorte = 1 Then

                    If stcGueteSearch.Sorte = 2 And stcGueteSearch.Qualitaet >= stcGuete.Qualitaet Then
                        shtGueteID_CGW = stcGueteSearch.GueteID
                        Exit For
                    End If
                Else
                    shtGueteID_CGW = stcGuete.GueteID
                End If
            Next intJ
            slGueteCGW.Add(stcGuete.GueteID, shtGueteID_CGW)
        Next intI


        tblM4Los = Nothing

        ' Starts as an empty table. If there is no Los table, preparation hands this empty table
        ' back instead of Nothing, so the old work rows are still deleted and nothing is inserted.
        tblM4LosPrioWork = New DataTable
        Call clsDbEPA.ReadM4Los(intHiebID, tblM4Los)
        Call PrepareDatatableM4LosPrioWork(tblM4Los, arlGuetedef, tblM4LosPrioWork)
        If tblM4LosPrioWork Is Nothing Then Exit Sub

        ' The delete comes before the insert so M4LosPrioritaet holds only this run's rows,
        ' numbered from 1.
        Call clsDbEPA.DeleteTabelleWork("M4LosPrioritaet")
        Call InsertWorkM4LosPrio(shtIdBa, shtIdKollektiv, tblM4LosPrioWork)



    End Sub

    ''' <summary>
    ''' Adds a Boolean KurzHolz column to the caller's tblM4Los itself. A second call with the same
    ''' table therefore fails on the duplicate column name and ends in the catch.
    ''' </summary>
    Private Sub PrepareDatatableM4LosPrioWork(ByVal tblM4Los As DataTable, ByVal arlGueteDef As ArrayList, _
                                              ByRef tblM4LosPrioWork As DataTable)

        Dim rowLos As DataRow
        Dim shtIDLosNr As Short
        Dim shtGuetevonID As Short
        Dim shtGuetebisID As Short
        Dim intI, intY As Integer
        Try

            If Not tblM4Los Is Nothing Then

                ' LosNr soll in die ORdnungspriorität einbezogen werden
                ' Keine Teillose

                Dim clmnKurzH As New DataColumn
                clmnKurzH.ColumnName = "KurzHolz"
                clmnKurzH.DataType = GetType(Boolean)
                tblM4Los.Columns.Add(clmnKurzH)

                ' Copy followed by Clear leaves an empty table with the same columns, KurzHolz
                ' included, so ImportRow keeps every field.
                tblM4LosPrioWork = tblM4Los.Copy
                tblM4LosPrioWork.Clear()
                For intI = 0 To tblM4Los.Rows.Count - 1

                    rowLos = tblM4Los.Rows(intI)
                    ' A null IDLosNr cannot convert to Short, so such a row ends in the catch and
                    ' the whole preparation returns Nothing.
                    shtIDLosNr = rowLos.Item("IDLosNr")

                    ' The row is imported before its range is touched, so this first copy keeps
                    ' GuetevonID and GuetebisID as FnInitM4Los returned them.
                    rowLos = FnInitM4Los(False, rowLos)
                    tblM4LosPrioWork.ImportRow(rowLos)

                    If Not rowLos.IsNull("GuetevonID") Then shtGuetevonID = rowLos.Item("GuetevonID") Else shtGuetevonID = 0
                    If Not rowLos.IsNull("GuetebisID") Then
                        shtGuetebisID = rowLos.Item("GuetebisID")
                        ' Only a real range is expanded. A null, zero or equal GuetebisID leaves
                        ' just the one imported row.
                        If shtGuetebisID <> 0 And shtGuetebisID <> shtGuetevonID Then
                            rowLos.Item("GuetebisID") = DBNull.Value

                            ' Nur die Güten aus den Bereichen ziehen und alle einzeln innerhba des Bereiches
                            ' in die Tabelle eintragen
                            Dim shtGueten() As Short = FnErzeugeGueteIDarray(shtGuetevonID, shtGuetebisID, arlGueteDef)
                            ' Index 0 is skipped. Each later ID adds a copy with that GuetevonID
                            ' and no GuetebisID, so an array {3, 4, 5} adds rows with GuetevonID 4
                            ' and 5.
                            For intY = 1 To shtGueten.GetLength(0) - 1

                                rowLos.BeginEdit()
                                rowLos.Item("GuetevonID") = shtGueten(intY)
                                rowLos.Item("GuetebisID") = DBNull.Value
                                rowLos.EndEdit()
                                tblM4LosPrioWork.ImportRow(rowLos)
                            Next intY
                        End If
                    End If

                Next intI
            End If
        Catch ex As Exception

            MsgBox("Error: modM4PrioListe.PrepareDatatableM4LosPrioWork :" & ex.Message.ToString)
            ' The work table is dropped when an error stops the loop, so the old list is kept.
            tblM4LosPrioWork = Nothing
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Eine Prioritätsliste aufstellen für die Sortierung 
    ''' </summary>
    ''' <param name="shtIdBa"></param>
    ''' <param name="shtIdKollektiv"></param>
    ''' <param name="tblM4LosPrioWork"></param>
    ''' <remarks></remarks>
    Private Sub InsertWorkM4LosPrio(ByVal shtIdBa As Short, ByVal shtIdKollektiv As Short, _
                                       ByVal tblM4LosPrioWork As DataTable)
        Dim scmdbWork As OleDb.OleDbCommand = Nothing
        Dim sdadbWork As OleDb.OleDbDataAdapter = Nothing
        Dim dsetDbWork As DataSet = Nothing
        Dim sstrSql As String
        Try

            Dim rowNew As DataRow
            Dim rowLosPrio As DataRow
            Dim strFilter As String
            Dim strSort As String
            Dim rowsSelect() As DataRow
            Dim shtIDNr As Short

            ' Rows with a null or non-positive IDLosNr fail the > 0 test and are never written.
            ' Rows of any other IDBa or IDKollektiv are also left out.
            strFilter = "IDLosNr" & " > 0" & _
                        " AND IDBa" & " = " & shtIdBa & _
                        " AND IDKollektiv" & " = " & shtIdKollektiv

            ' Prioritaet decides first. Within equal keys, larger diameters and lengths come
            ' first, and IDLosNr breaks the remaining ties so the order is repeatable. This order
            ' becomes Sortiernummer.
            strSort = "Prioritaet" & " Asc" & _
                      ", HKSSorteID" & " ASC" & _
                        ", GuetevonID" & " ASC" & _
                        ", GueteBisID" & " ASC" & _
                        ", DmMax_cm" & " DESC" & _
                        ", DmMin_cm" & " DESC" & _
                        ", LaengeMax_m" & " DESC" & _
                        ", LaengeMin_m" & " DESC" & _
                        ", DzMax_cm" & " DESC" & _
                        ", DzMin_cm" & " DESC" & _
                        ", IDLosNr ASC"

            rowsSelect = tblM4LosPrioWork.Select(strFilter, strSort)

            ' The shared connection is opened when needed and is left open afterwards.
            If cnnDbWork.State = ConnectionState.Closed Then
                cnnDbWork.Open()
            End If

            sstrSql = "SELECT * FROM M4LosPrioritaet"
            scmdbWork = New OleDb.OleDbCommand(sstrSql, cnnDbWork)
            sdadbWork = New OleDb.OleDbDataAdapter(scmdbWork)

            dsetDbWork = New DataSet
            With dsetDbWork
                If cnnDbWork.State = ConnectionState.Open Then
                    dsetDbWork.Clear()

                    ' Fill loads the table's current rows and schema. After the caller's delete
                    ' the table is normally empty, but the schema still gives NewRow its columns.
                    sdadbWork.Fill(dsetDbWork, "M4LosPrioritaet")

                    ' The builder derives from the SELECT * text the INSERT command that Update
                    ' needs for the added rows.
                    Dim cb As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(sdadbWork)
                    shtIDNr = 0
                    For Each row As DataRow In rowsSelect
                        rowLosPrio = row
                        rowNew = .Tables("M4LosPrioritaet").NewRow
                        ' The third selected row gets Sortiernummer 3. The counter is a Short, so
                        ' more than 32767 rows raise an overflow, the catch runs and Update is
                        ' never reached.
                        shtIDNr = shtIDNr + 1 'Ordnung in der Tabelle, kann vom Endbenutzer geändert werden

                        rowNew.Item("IDHieb") = rowLosPrio.Item("IDHieb")
                        ' Null source values are skipped, so those columns keep the new row's
                        ' defaults.
                        If Not IsDBNull(rowLosPrio.Item("IDBa")) Then
                            rowNew.Item("IDBa") = rowLosPrio.Item("IDBa")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("IDKollektiv")) Then
                            rowNew.Item("IDKollektiv") = rowLosPrio.Item("IDKollektiv")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("IdLosNr")) Then
                            rowNew.Item("IdLosNr") = rowLosPrio.Item("IDLosNr")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("Sortiment")) Then
                            rowNew.Item("Sortiment") = rowLosPrio.Item("Sortiment")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("HKSSorteID")) Then
                            rowNew.Item("HKSSorteID") = rowLosPrio.Item("HKSSorteID")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("Prioritaet")) Then
                            rowNew.Item("Prioritaet") = rowLosPrio.Item("Prioritaet")
                        End If


                        If Not IsDBNull(rowLosPrio.Item("GuetevonID")) Then
                            rowNew.Item("GuetevonID") = rowLosPrio.Item("GuetevonID")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("GuetebisID")) Then
                            rowNew.Item("GuetebisID") = rowLosPrio.Item("GuetebisID")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("LaengeMin_m")) Then
                            rowNew.Item("LaengeMin_m") = rowLosPrio.Item("LaengeMin_m")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("LaengeMax_m")) Then
                            rowNew.Item("LaengeMax_m") = rowLosPrio.Item("LaengeMax_m")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("DmMin_cm")) Then
                            rowNew.Item("DmMin_cm") = rowLosPrio.Item("DmMin_cm")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("DmMax_cm")) Then
                            rowNew.Item("DmMax_cm") = rowLosPrio.Item("DmMax_cm")
                        End If

                        If Not IsDBNull(rowLosPrio.Item("DzMin_cm")) Then
                            rowNew.Item("DzMin_cm") = rowLosPrio.Item("DzMin_cm")
                        End If
                        If Not IsDBNull(rowLosPrio.Item("DzMax_cm")) Then
                            rowNew.Item("DzMax_cm") = rowLosPrio.Item("DzMax_cm")
                        End If

                        rowNew.Item("Sortiernummer") = shtIDNr
                        .Tables("M4LosPrioritaet").Rows.Add(rowNew)
                    Next row

                    ' All added rows go to the database in this one call. With default adapter
                    ' settings, a failing row stops Update and the rows sent before it stay
                    ' inserted.
                    sdadbWork.Update(dsetDbWork, "M4LosPrioritaet")

                    cb = Nothing
                End If
            End With

            sdadbWork = Nothing
            scmdbWork = Nothing
            dsetDbWork = Nothing

        Catch ex As Exception
            ' The error is only shown. StartM4Prio is not told, and its earlier delete of
            ' M4LosPrioritaet is not undone.
            Dim strErrorMsg As String
            strErrorMsg = "Fehler clsDbEPA.InsertWorkM4LosPrio: " & ex.Message
            MsgBox(strErrorMsg)
        Finally
        End Try
    End Sub

End Module
