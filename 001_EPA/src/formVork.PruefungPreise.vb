' Checks and stores timber prices for the felling chosen in ucbHiebID, and handles the combos that
' pick that felling. proofPreise reads the M5Holzpreise rows for the felling and checks units,
' average prices and class prices, collecting its messages in the shared writestr. The price
' button then shows writestr in rtbError and, if the check passed, runs rechnefva and setEinKZ
' with code 5. copyPreisinVorgabe copies the active grid price row, with its surcharge and
' class-price children, into the Vor5 tables under a new IDPreis; its button first moves the
' selection to the parent row. The combo handlers clear selections and filters when the typed text
' matches no entry, and load details when the felling combo is left.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region " Holzpreise "

    ''' <summary>
    ''' Returns False when any FEHLER is found, when proofOpti fails with ucbDefSort at 2, or on an
    ''' exception; HINWEIS lines only add text to writestr and keep the result True. The outer
    ''' reader stays open on DBConnection1 while the per-row queries run on DBConnection2, as an
    ''' OleDb connection serves one open reader at a time.
    ''' </summary>
    Private Function proofPreise() As Boolean
        loadpreise()
        Dim dHolzPreis As Double
        ' These key fields, together with fSkonto, carry the previous price row's values from one
        ' reader row to the next, so each row can be compared with the row before it for the same
        ' lot.
        Dim intBaID As Integer = 0
        Dim intkollID As Integer = 0
        Dim intLosID As Integer = 0
        Dim intGueteId As Integer = 0
        Dim readerMr As OleDb.OleDbDataReader
        Dim row As DataRow
        Dim fSkonto As Single = 0
        Dim blProof As Boolean = True
        ' With ucbDefSort at 2 the optimisation check runs first and the heading is appended to
        ' writestr, keeping the text already there; otherwise writestr is replaced and starts with
        ' the heading.
        If ucbDefSort.Value = 2 Then
            If Not proofOpti() Then
                blProof = False
            End If
            writestr = writestr & vbNewLine & "Fehlerliste: " & "Holz-Preise" & vbNewLine
        Else
            writestr = "Fehlerliste: " & "Holz-Preise" & vbNewLine
        End If
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If
            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If
            'Sortiment als Key muss gebildet werden wenn Pdurchschnitt-Option wieder zugelassen wird.
            If Me.Text = "Vorkalkulation" Then
                ' Only in the Vorkalkulation mode, each result lot with a positive Vol_EfmoR is
                ' looked up in the loaded M5HolzPreise table; a lot without a price row only adds
                ' a hint, so this part never fails the check.
                strsql = " SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, HKSSorteID, Sortimentname,  " & _
                 " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR, Anzahl, BaumartName, GueteName " & _
                 " FROM M5ResLos WHERE (Vol_EfmoR > 0)"
                sqlCommand = New OleDb.OleDbCommand(strsql, UserDBConnection1)
                reader = sqlCommand.ExecuteReader()
                If reader.HasRows Then
                    Do While reader.Read()
                        Dim pkey(4) As Object
                        pkey(0) = reader.GetValue(0)
                        pkey(1) = reader.GetValue(1)
                        pkey(2) = reader.GetValue(2)
                        pkey(3) = reader.GetValue(3)
                        ' Key order must match the M5HolzPreise primary key used by Rows.Find:
                        ' hieb, species, collective, lot, grade; a null grade is looked up as 0.
                        pkey(4) = If(reader.IsDBNull(4), 0, reader.GetValue(4))
                        row = dsvork.Tables("M5HolzPreise").Rows.Find(pkey)
                        If row Is Nothing Then
                            ' Rows with grade -1 are skipped; for the others the hint is written
                            ' when HKSSorteID is below 4 or equal to 5, so 4 or anything above 5
                            ' adds nothing. The hint repeats once for every lot that matches.
                            If reader.GetValue(4) <> -1 Then
                                If reader.GetValue(5) < 4 Then
                                    writestr = writestr & "HINWEIS : Es sind nicht alle Lose mit fm-Werten kopiert! " & vbNewLine
                                End If
                                If reader.GetValue(5) = 5 Then
                                    writestr = writestr & "HINWEIS : Es sind nicht alle Lose mit fm-Werten kopiert! " & vbNewLine
                                End If
                            End If
                        End If
                    Loop
                End If
                reader.Close()
            End If
            ' Price rows of the felling with a lot number above 0, joined to the species name in
            ' the column named by strSprache and to the grade name. Sorting grades descending puts
            ' a -1 all-grades row after the single-grade rows of the same lot, which the
            ' comparison below relies on.
            strsql = "SELECT M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, " & _
                " M5Holzpreise.IDGuete, M5Holzpreise.EinheitMengeID, M5Holzpreise.Vol_EfmoR, M5Holzpreise.Vol_EfmmR, " & _
                " M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5Holzpreise.MwSt_pz, " & _
                " M5Holzpreise.Skonto_pz, M5Holzpreise.Kaeufer, Def1BaZuordnung." & strSprache & " AS Baumart, Def1Gueteklassen.Guete " & _
                " FROM (Def1Gueteklassen INNER JOIN M5Holzpreise ON Def1Gueteklassen.IDGuete = M5Holzpreise.IDGuete) " & _
                " INNER JOIN Def1BaZuordnung ON M5Holzpreise.IDBa = Def1BaZuordnung.IDBa " & _
                " WHERE ((M5Holzpreise.IDHieb = ?) AND (M5Holzpreise.IDLosNr >0)) " & _
                " ORDER BY M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, " & _
                "M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete desc"
            sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            reader = sqlCommand.ExecuteReader()

            If reader.HasRows Then
                Do While reader.Read()
                    strba = ""      'strba um Meldungen zwischenzuspeichern
                    ' Example: rows for species 3, collective 1, lot 7 with grades 2 then -1 give
                    ' the mixed-grades hint on the -1 row, and a Skonto of 2 after a tracked 3
                    ' gives the Skonto hint. The tracking fields start at 0, so the first row
                    ' matches only when its key is all zeros.
                    If intBaID = reader.GetValue(1) And intkollID = reader.GetValue(2) And intLosID = reader.GetValue(3) Then
                        'Preise für eine Baumart aber teilsweise je Gütenklasse, teilsweise für alle Güten vereint
                        If reader.GetValue(4) <> intGueteId Then
                            If reader.GetValue(4) = -1 Then
                                strba = strba & "HINWEIS : Preise für einzelne Güten und über ALLE Güten hinweg vergeben " & vbNewLine & "Programm verwendet die Preise für Einzel-Güten."
                            End If
                        End If
                        If IIf(reader.IsDBNull(12), 0, reader.GetValue(12)) <> fSkonto Then
                            strba = strba & "HINWEIS : Keine einheitlichen Skonto-% für die verschiedenen Güten " & vbNewLine
                        End If
                    End If

                    ' With FlagDPreis set, only Dpreis must be positive; the unit, lot and
                    ' class-price checks run only for rows without the flag, and only those rows
                    ' update the tracking fields.
                    If reader.GetValue(9) = True Then
                        If reader.GetValue(10) <= 0 Then
                            strba = strba & "FEHLER : Kein Durchschnittspreis erfassst!" & vbNewLine
                            '*** fehler 
                            blProof = False
                        End If
                    Else
                        If reader.GetValue(5) = 0 Then
                            strba = strba & "FEHLER : Keine Masseneinheit!" & vbNewLine
                            blProof = False
                            '*** fehler
                        End If
                        If reader.GetValue(8) = 0 Then
                            strba = strba & "FEHLER : Keine Preiseinheit!" & vbNewLine
                            blProof = False
                            '*** fehler 
                        End If
                        ' Set before the queries below because their WHERE clauses are built from
                        ' these values.
                        intBaID = reader.GetValue(1)
                        intkollID = reader.GetValue(2)
                        intLosID = reader.GetValue(3)
                        intGueteId = reader.GetValue(4)
                        If reader.IsDBNull(12) Then
                            fSkonto = 0
                        Else
                            fSkonto = reader.GetValue(12)
                        End If
                        strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, HKSSorteID " & _
                            " FROM M4Los " & _
                            " WHERE (IDHieb = ?) AND IDBa = (" & intBaID & ") AND IDKollektiv = (" & intkollID & ") AND IDLosNr = (" & intLosID & ")"

                        ' Only the first M4Los row is read, and a lot missing from M4Los skips
                        ' this check without a message.
                        sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection2)
                        sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                        readerMr = sqlCommand.ExecuteReader()
                        If readerMr.HasRows = True Then
                            readerMr.Read()
                            ' Price unit 2 together with an HKSSorteID above 1 is an error and
                            ' fails the check.
                            If reader.GetValue(8) = 2 And readerMr.GetValue(4) > 1 Then
                                strba = strba & "FEHLER : Messzahl nur für Stammholz!" & vbNewLine
                                blProof = False
                            End If
                        End If
                        readerMr.Close()

                        'Holzpreis
                        strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKLID, Preis " & _
                            " FROM M5KLPreise " & _
                            " WHERE (IDHieb = ?) AND IDBa = (" & intBaID & ") AND IDKollektiv = (" & intkollID & ")" & _
                            " AND IDLosNr = (" & intLosID & ") AND IDGuete = (" & intGueteId & ")"
                        ' Every class price of this lot and grade is read; a null price counts as
                        ' 0, and each price of 0 or less adds a hint, not an error, so the result
                        ' stays True.
                        sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection2)
                        sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                        readerMr = sqlCommand.ExecuteReader()
                        If readerMr.HasRows Then
                            Do While readerMr.Read()
                                If readerMr.GetValue(6) Is DBNull.Value Then
                                    dHolzPreis = 0
                                Else
                                    dHolzPreis = readerMr.GetValue(6)
                                End If
                                If dHolzPreis <= 0 Then
                                    strba = strba & "HINWEIS: Holzpreis unvollständig !" & vbNewLine
                                End If
                            Loop
                        End If
                        readerMr.Close()
                    End If      'If reader.GetValue(9) = True Then

                    ' A row's messages are written only when strba is not empty, each block headed
                    ' by that row's species name, collective, lot and grade name.
                    If strba <> "" Then
                        writestr = writestr & vbNewLine & "Baumart : " & reader.GetValue(14) & vbNewLine & _
                              "Kollektiv : " & reader.GetValue(2) & vbNewLine & _
                              "LosNr : " & reader.GetValue(3) & vbNewLine & _
                              "Güte : " & reader.GetValue(15) & vbNewLine & _
                              strba

                    End If
                Loop
            Else
                ' A felling with no price rows only gets a hint and does not fail the check.
                writestr = writestr & "HINWEIS : Keine Holzpreise erfaßt !" & vbNewLine
            End If
            reader.Close()
        Catch ex As Exception
            ' An exception ends the check early. The function then returns False.
            blProof = False
            MsgBox(ex.Message)
        Finally
            ' Closes the reader if the Try block stopped early; DBConnection2 and
            ' UserDBConnection1 are closed here, while DBConnection1 is left as it is.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If

            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If
        End Try
        Return blProof
    End Function

    ''' <summary>
    ''' If the check fails, only the error list is shown and nothing is calculated. If it passes,
    ''' rechnefva and setEinKZ run whether or not hints exist. blnedit is cleared in both cases.
    ''' </summary>
    Private Sub btnbertbpgvorPreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnbertbpgvorPreis.Click
        Cursor.Current = Cursors.WaitCursor
        If Not proofPreise() Then
            rtbError.Show()
            rtbError.Text = writestr
        Else
            ' InStr returns a position, and any non-zero position counts as True. The closing note
            ' is added only when writestr does not yet contain BERECHNUNGEN, so repeated clicks do
            ' not append it twice.
            If InStr(writestr, "HINWEIS") Then
                If InStr(writestr, "BERECHNUNGEN") Then
                Else
                    writestr = writestr & vbNewLine & "BERECHNUNGEN wurden durchgeführt!"
                    writestr = writestr & vbNewLine & "Sie können trotz der Hinweise weiterarbeiten, ohne Einfluß auf die Qualität der Ergebnisse!"
                End If
                rtbError.Show()
                rtbError.Text = writestr
            Else
                rtbError.Text = ""
                rtbError.Hide()
            End If
            rechnefva(inteinkz, 5)
            'eingabe ok - ok-Kennzeichen 5 holzpreise
            Call setEinKZ(Me.ucbHiebID.Value, 5)
        End If
        blnedit = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Needs ugrPreise.ActiveRow to be a price row; the caller checks it for Nothing and moves a
    ''' selected child row to its parent. Any exception shows its message and returns False.
    ''' </summary>
    Private Function copyPreisinVorgabe() As Boolean
        copyPreisinVorgabe = True
        Try
            Dim adVor5Holzpreise As OleDb.OleDbDataAdapter
            Dim cb As OleDb.OleDbCommandBuilder
            Dim intBaID As Integer
            Dim intGueteId As Integer
            Dim intSorteID As Integer
            Dim intLosId As Integer
            Dim intKollID As Integer
            Dim IDHieb As Integer
            Dim newrow As DataRow
            Dim idBest As Integer
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' Clearing first makes the Fill load a fresh copy, so the new row is the only pending
            ' change when Update runs.
            If dsvork.Tables.Contains("Vor5Holzpreise") Then
                dsvork.Tables("Vor5Holzpreise").Clear()
            End If
            strsql = "SELECT IDPreis, HerkunftID, BaID, HKSSorteID, GueteID, Datum, " & _
               " Bemerkung, EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, WZUsed, " & _
               " INAKT, WZPreisKZ, Sortiment, Kaeufer " & _
               " FROM Vor5Holzpreise "
            adVor5Holzpreise = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            ' AddWithKey loads the primary key, and the command builder derives the INSERT that
            ' Update uses for the new row.
            adVor5Holzpreise.MissingSchemaAction = MissingSchemaAction.AddWithKey
            cb = New OleDb.OleDbCommandBuilder(adVor5Holzpreise)
            Call adVor5Holzpreise.Fill(dsvork, "Vor5Holzpreise")
            IDHieb = ugrPreise.ActiveRow.Cells("IDHieb").Value
            intBaID = ugrPreise.ActiveRow.Cells("IDBa").Value
            intKollID = ugrPreise.ActiveRow.Cells("IDKollektiv").Value
            intLosId = ugrPreise.ActiveRow.Cells("IDLosNr").Value
            intSorteID = ugrPreise.ActiveRow.Cells("HKSSorteID").Value
            ' A null grade is stored as 0, the same value proofPreise uses for a null grade in its
            ' key lookup.
            If ugrPreise.ActiveRow.Cells("IDGuete").Value Is DBNull.Value Then
                intGueteId = 0
            Else
                intGueteId = ugrPreise.ActiveRow.Cells("IDGuete").Value
            End If

            newrow = dsvork.Tables("Vor5HolzPreise").NewRow
            ' The new IDPreis is one above the value GetLast returns, and the same value links the
            ' child rows copied below.
            idBest = GetLast("IDPREIS", "Vor5HolzPreise") + 1
            newrow.Item("IDPreis") = idBest
            ' Val reads the leading number of strINIADRID and gives 0 when the text does not start
            ' with digits.
            newrow.Item("HerkunftID") = Val(strINIADRID)
            newrow.Item("BaID") = intBaID
            newrow.Item("HKSSorteID") = intSorteID
            newrow.Item("GueteID") = intGueteId
            newrow.Item("Datum") = strDate
            newrow.Item("Bemerkung") = ""

            newrow.Item("EinheitMengeID") = ugrPreise.ActiveRow.Cells("EinheitMengeID").Value
            newrow.Item("EinheitErloesID") = ugrPreise.ActiveRow.Cells("EinheitErloesID").Value
            newrow.Item("FlagDPreis") = ugrPreise.ActiveRow.Cells("FlagDPreis").Value
            newrow.Item("DPreis") = ugrPreise.ActiveRow.Cells("DPreis").Value
            newrow.Item("Skonto_pz") = ugrPreise.ActiveRow.Cells("Skonto_pz").Value
            newrow.Item("MwSt_pz") = ugrPreise.ActiveRow.Cells("MwSt_pz").Value
            newrow.Item("WZUsed") = False
            newrow.Item("INAKT") = False
            newrow.Item("WZPreisKZ") = False
            newrow.Item("Sortiment") = ugrPreise.ActiveRow.Cells("Sortiment").Text
            newrow.Item("Kaeufer") = ugrPreise.ActiveRow.Cells("Kaeufer").Text
            ' Makes sure DBConnection1 is open for Update and for the INSERT commands below.
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' Update writes the new row to the database; AcceptChanges then marks the local copy
            ' as unchanged.
            dsvork.Tables("Vor5HolzPreise").Rows.Add(newrow)
            adVor5Holzpreise.Update(dsvork, "Vor5HolzPreise")
            dsvork.Tables("Vor5HolzPreise").AcceptChanges()

            'Preis in Vor5Holzpreisen so wie in M5Holzpreisen erfassen
            If ugrPreise.ActiveRow.HasChild Then
                If ugrPreise.ActiveRow.ChildBands("M5HolzpreiseM5ZuAbschlag").Rows.Count > 0 Then
                    strsql = "INSERT INTO Vor5ZuAbschlag ( IDZuAB, Abschlag, IDPreis ) " & _
                        "SELECT M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag, " & idBest & " AS IDPreis FROM M5ZuAbschlag " & _
                        "WHERE ((M5ZuAbschlag.IDHieb= " & IDHieb & ") AND (M5ZuAbschlag.IDBa= " & intBaID & ") AND " & _
                        "(M5ZuAbschlag.IDKollektiv = " & intKollID & ") AND (M5ZuAbschlag.IDLosNr = " & intLosId & ")" & _
                        " AND (M5ZuAbschlag.IDGuete = " & intGueteId & "))"
                    sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
                    sqlCommand.ExecuteNonQuery()

                End If
                If ugrPreise.ActiveRow.ChildBands("M5HolzpreiseM5KlassePreise").Rows.Count > 0 Then
                    'M5 Preis nicht in Ksort/bestellsortiment anlegen sondern in der Vorgabe
                    strsql = "INSERT INTO Vor5KLPreise ( HKSKlID, Preis, IDPreis )" & _
                       "SELECT M5KLPreise.HKSKlID, M5KLPreise.Preis, " & idBest & " AS IDPreis  FROM M5KLPreise " & _
                       "WHERE ((M5KLPreise.IDHieb= " & IDHieb & ") AND (M5KLPreise.IDBa= " & intBaID & ") AND " & _
                       "(M5KLPreise.IDKollektiv = " & intKollID & ") AND (M5KLPreise.IDLosNr = " & intLosId & ")" & _
                       " AND (M5KLPreise.IDGuete = " & intGueteId & "))"
                    sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
                    sqlCommand.ExecuteNonQuery()
                End If
            End If
        Catch ex As Exception
            copyPreisinVorgabe = False
            MsgBox(ex.Message)
        Finally

        End Try

    End Function

    Private Sub btnVorgtbpgvorPreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnVorgtbpgvorPreis.Click

        ' With no active row, nothing is copied.
        If ugrPreise.ActiveRow Is Nothing Then
            MsgBox("Bitte wählen Sie das zu kopierende Los aus!")
            Exit Sub
        End If
        ' When a surcharge or class-price child row is selected, its parent price row is made
        ' active so copyPreisinVorgabe reads the price cells.
        If ugrPreise.ActiveRow.HasParent Then
            ugrPreise.ActiveRow = ugrPreise.ActiveRow.ParentRow
        End If
        ' On success the button is disabled and relabelled, M5Holzpreise is written, and LosPreise
        ' is refilled so ucbVorPreis shows the new entry. On failure the button gets its normal
        ' label and stays enabled.
        If copyPreisinVorgabe() Then
            btnVorgtbpgvorPreis.Text = "Preise gespeichert !"
            btnVorgtbpgvorPreis.Enabled = False
            WriteM5Holzpreise()

            If dsvork.Tables.Contains("LosPReise") Then
                dsvork.Tables("LosPReise").Clear()
            End If
            daPreisAusw.Fill(dsvork, "LosPreise")
            ucbVorPreis.Refresh()
        Else
            btnVorgtbpgvorPreis.Text = "Preisreihe in Vorgabe-Datei ablegen"
            btnVorgtbpgvorPreis.Enabled = True
        End If
    End Sub

#End Region
#Region " FB-Selection "
    ''' <summary>
    ''' Text that matches no felling ID clears the address, FB and felling combos. It also removes
    ''' the IDHerkunft and IDFBNummer filters from both felling combos, so their full lists show
    ''' again.
    ''' </summary>
    Private Sub ucbHiebID_ItemNotInList(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) _
    Handles ucbHiebID.ItemNotInList
        ucbAdr.Value = DBNull.Value
        ucbAdr.Text = Nothing
        ucbFB.Text = Nothing
        ucbHieb.Text = Nothing
        ucbHiebID.Text = Nothing
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
    End Sub

    ''' <summary>
    ''' Same reset as for ucbHiebID, here for text that matches no felling name.
    ''' </summary>
    Private Sub ucbHieb_ItemNotInList(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) _
    Handles ucbHieb.ItemNotInList
        ucbAdr.Value = DBNull.Value
        ucbAdr.Text = Nothing
        ucbFB.Text = Nothing
        ucbHieb.Text = Nothing
        ucbHiebID.Text = Nothing
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHieb.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDHerkunft").FilterConditions.Clear()
        ucbHiebID.DisplayLayout.Bands(0).ColumnFilters("IDFBNummer").FilterConditions.Clear()
    End Sub

    Private Sub ucbHieb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ucbHieb.Leave

        Try
            ' loadInfo runs only when both Text and Value are set; And evaluates both tests. Any
            ' exception from loadInfo is shown in a message box and goes no further.
            If Not ucbHieb.Text Is Nothing And Not ucbHieb.Value Is Nothing Then
                Call loadInfo(sender)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

End Class
