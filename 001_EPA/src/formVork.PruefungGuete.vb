' Checks the cutting criteria and quality grading stored for the harvest selected in ucbHiebID,
' and collects error (FEHLER) and hint (HINWEIS) messages into writestr. proofGut walks the
' species and collective rows of M2BaKollInfo on DBConnection1 and checks each row's own limits.
' For each row it then runs nested readers on DBConnection2 and DBConnection3 for the diameter
' classes, their stem-grade rows and the industrial-wood shares. Messages for one species and
' collective are gathered in strba and appended under a heading only when there are any. The
' Boolean result turns False once any error is recorded or an exception occurs; hints alone leave
' it True.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "Control for Data validate and save"
#Region "AushaltungsKriterien and Güte-Ansprache"
    ''' <summary>
    ''' Returns True when the selected harvest has no errors. Every check adds its message to strba,
    ''' but only FEHLER entries clear blnStart, so a run that records only HINWEIS entries still
    ''' returns True while writestr is not empty. The three query levels each run on their own
    ''' connection because the outer readers stay open while the inner ones execute.
    ''' </summary>
    Private Function proofGut() As Boolean

        ' Takes the Boolean from the Krone column (index 3) of each row; it decides whether the
        ' crown-use percentage is checked.
        Dim xHolzAnteil As Boolean = False
        ' Running total of percentage shares, reset before each diameter class's stem grades and
        ' again before the industrial-wood sum.
        Dim dblISum As Double
        ' Starts True and is only ever set to False, so one error anywhere makes the whole result
        ' False.
        Dim blnStart As Boolean = True


        ' Assigning rather than appending discards any earlier report; everything below appends
        ' with &=.
        writestr = "Fehlerliste: AushaltungsKriterien und Güte-Ansprache " & vbNewLine

        Try
            ' Opened only when closed and never closed in this function, so it stays open after
            ' the call.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            ' The species-name column is chosen at run time from clsDbEPA.strSprache. The checks
            ' below read by index: 9 and 11 are the diameter minimum and maximum, 10 and 12 the
            ' top-diameter minimum and maximum, 5 the X-wood diameter, 6 and 7 the X-wood share
            ' and length, 8 the crown-break share, 14 the crown use. Sorting by species then
            ' collective fixes the order of the report sections.
            strsql = "SELECT IDHieb, M2BaKollInfo.IDBa, " & clsDbEPA.strSprache & " AS Baumart, Krone, " & _
                   " IDKollektiv, M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, M3_KbruchAnt_pz, " & _
                   " M3_BHDMin_cmmR, M3_AzopfMin_cmmR, " & _
                   " M3_BHDMax_cmmR, M3_AzopfMax_cmmR, M3_TLaenge_m, M3_KroneNutz_pz, M3_GueteLaengeID " & _
                   " FROM M2BaKollInfo " & _
                   " INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBA " & _
                   " WHERE (IDHieb = ?)" & _
                   " ORDER BY M2BaKollInfo.IDBa, IDKollektiv"

            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection1)
            ' OleDb binds parameters by position to the ? marker, so the name given here is not
            ' what matches it.
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            ' The outer reader stays open for the whole loop and is read again at the end of each
            ' row for the section heading (columns 2 and 4).
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader()

            If clsDbEPA.reader.HasRows Then
                While clsDbEPA.reader.Read
                    ' Emptied per row so that messages of one species and collective never appear
                    ' under the next heading.
                    strba = ""
                    ' intBA and intKoll are kept for the nested queries below, where they are
                    ' written straight into the SQL text.
                    intBA = clsDbEPA.reader.GetValue(1)
                    xHolzAnteil = clsDbEPA.reader.GetValue(3)
                    intKoll = clsDbEPA.reader.GetValue(4)

                    'Fehlerprüfungen - aufgeteilt weil unterschiedliche Bedingungen
                    'When Aufarbeitung Z. = 0 --> Error
                    'vor der Version 3.0.0.0
                    If clsDbEPA.reader.GetValue(10) = 0 Then
                        ' A zero minimum top diameter is an error and clears the result.
                        strba = strba & "FEHLER : Aufarbeitungszopf = " & clsDbEPA.reader.GetValue(10) & vbNewLine
                        blnStart = False
                    End If

                    'if Aufarbeitungszopf Min > Max --> Error
                    If clsDbEPA.reader.GetValue(10) > clsDbEPA.reader.GetValue(12) Then
                        ' A minimum above the maximum, e.g. minimum 12 and maximum 10, is an
                        ' error.
                        strba = strba & "FEHLER : Aufarbeitungszopf Minimum > Maximum " & vbNewLine
                        blnStart = False
                    End If

                    'when Aufarbeitung > als Minimal BHD --> Hinweis
                    '25.01.2008
                    If clsDbEPA.reader.GetValue(10) > clsDbEPA.reader.GetValue(9) Then
                        ' Compares the minimum top diameter with the minimum diameter; this is
                        ' only a hint and leaves blnStart unchanged.
                        strba = strba & "HINWEIS : Aufarbeitungszopf > BHD " & vbNewLine
                    End If

                    'when Aufarbeitung > als Maximale BHD --> Hinweis
                    '25.01.2008
                    If clsDbEPA.reader.GetValue(12) > clsDbEPA.reader.GetValue(11) Then
                        ' Same message text as the hint above, but it compares the maximum top
                        ' diameter (12) with the maximum diameter (11), so the report does not
                        ' tell the two apart.
                        strba = strba & "HINWEIS : Aufarbeitungszopf > BHD " & vbNewLine
                    End If

                    'checking if Kronennutzung is < 0 or > 100 % --> Error
                    If xHolzAnteil Then
                        ' Checked only when the Krone flag is set, and a NULL crown use passes;
                        ' AndAlso keeps the range test from running on NULL. Example: 120 fails,
                        ' while 0 and 100 pass.
                        If Not clsDbEPA.reader.IsDBNull(14) AndAlso _
                            (clsDbEPA.reader.GetValue(14) < 0 Or clsDbEPA.reader.GetValue(14) > 100) Then
                            strba = strba & "FEHLER : Kronen-Nutzungsgrad < 0 oder > 100 % " & vbNewLine
                            blnStart = False
                        End If
                    End If

                    'when X-Holz-lang > BHD-Maximum --> Hinweis
                    If clsDbEPA.reader.GetValue(5) > clsDbEPA.reader.GetValue(11) Then
                        ' An X-wood diameter above the maximum diameter is only a hint.
                        strba = strba & "HINWEIS : X-Holz-lang BHD  > BHD-Maximum " & vbNewLine
                    End If

                    'when X-Holz-Anteil < 0 or > 100 % --> Error
                    If clsDbEPA.reader.GetValue(6) < 0 Or clsDbEPA.reader.GetValue(6) > 100 Then
                        ' Bounds are inclusive: 0 and 100 are accepted.
                        strba = strba & "FEHLER : X-Holz-Anteil < 0 oder > 100 %" & vbNewLine
                        blnStart = False
                    End If

                    'when X-Holz-Länge null ist --> Error
                    If clsDbEPA.reader.IsDBNull(7) Then
                        ' A NULL X-wood length is an error on its own; the range and consistency
                        ' tests in the Else branch are skipped for it.
                        strba = strba & "FEHLER : Keine X-Holz-Angabe !" & vbNewLine
                        blnStart = False
                    Else
                        'when X-Holz-Länge > als 7 --> Hinweis
                        '03.03.2008
                        If clsDbEPA.reader.GetValue(7) > 7 Then
                            ' Lengths above 7 m are hinted at, not rejected.
                            strba = strba & "HINWEIS : X-Holz-Länge  > 7 m " & vbNewLine
                        End If


                        ' X-wood share and length must be both zero (no X-wood) or both non-zero.
                        ' Example: length 3 with share 0 gives "X-Holz-Anteil = 0", share 20 with
                        ' length 0 gives "X-Holz-Länge = 0", and 0 with 0 gives nothing.
                        If clsDbEPA.reader.GetValue(7) > 0 Or clsDbEPA.reader.GetValue(6) > 0 Then
                            If clsDbEPA.reader.GetValue(6) = 0 Then
                                strba = strba & "FEHLER : X-Holz-Anteil = 0" & vbNewLine
                                blnStart = False
                            End If
                            If clsDbEPA.reader.GetValue(7) = 0 Then
                                strba = strba & "FEHLER : X-Holz-Länge = 0" & vbNewLine
                                blnStart = False
                            End If
                        End If
                    End If

                    'when Kronenbruch-Anteil < 0 oder > 100 % --> Error
                    If clsDbEPA.reader.GetValue(8) < 0 Or clsDbEPA.reader.GetValue(8) > 100 Then
                        ' Same inclusive 0 to 100 rule as for the X-wood share.
                        strba = strba & "FEHLER : Kronenbruch-Anteil < 0 oder > 100 %" & vbNewLine
                        blnStart = False
                    End If

                    'Start die Prefungen der Güte-Tabelle

                    'Stamm-Güte-Ansprache
                    If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()

                    ' One row per diameter class (IDBHD) of this species and collective. Each
                    ' class gets its own stem-grade check below, on DBConnection2 because
                    ' DBConnection1 is busy with the outer reader.
                    strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD FROM M3GueteBHD " & _
                     " WHERE ((IDHieb = ?)" & _
                     " AND (IDBa = " & intBA & ")" & _
                     " AND (IDKollektiv = " & intKoll & "))" & _
                     " ORDER BY IDBa, IDKollektiv"

                    clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection2)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                    ' Held open while the loop below queries DBConnection3, which is why a third
                    ' connection is needed.
                    Dim readerintern2 As OleDb.OleDbDataReader = clsDbEPA.sqlCommand.ExecuteReader()

                    If readerintern2.HasRows Then

                        While readerintern2.Read
                            ' intBHD narrows the stem-grade query to this diameter class.
                            intBHD = readerintern2.GetValue(3)
                            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then clsDbEPA.DBConnection3.Open()

                            ' Index map for the checks below: 4 grade collective, 5 stem share, 6
                            ' and 7 first grade and its length, 8 and 9 second grade and its
                            ' length, 10 third grade.
                            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, " & _
                                     "StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 FROM M3GueteStamm " & _
                                     " WHERE ((IDHieb = ?)" & _
                                     " AND (IDBa = " & intBA & ")" & _
                                     " AND (IDKollektiv = " & intKoll & ") AND (IDBHD = " & intBHD & "))" & _
                                     " ORDER BY IDBa, IDKollektiv, IDBHD, IDGueteKoll"

                            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection3)
                            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                            Dim readerintern3 As OleDb.OleDbDataReader = clsDbEPA.sqlCommand.ExecuteReader()

                            'Die Güte prefung am Stamm
                            If readerintern3.HasRows Then
                                ' The share total is kept per diameter class.
                                dblISum = 0
                                While readerintern3.Read

                                    ' Adds this row's stem share to the class total that is
                                    ' checked after the loop.
                                    dblISum = dblISum + readerintern3.GetValue(5)

                                    'Wenn es keine Folgegüte gibt, dann müssen diese beiden NULL sein
                                    If readerintern3.GetValue(10) Is DBNull.Value Then

                                        'Wenn es keine Folgegüte gibt, dann darf die Länge nicht nur bei der ersten Zeile gefüllt sein
                                        If readerintern3.GetValue(9) <> 0 Then
                                            ' With no third grade, a second length is always an
                                            ' error. The tests that follow only add more precise
                                            ' messages for the same row, so one row can produce
                                            ' two errors.
                                            strba = strba & "FEHLER : Länge ohne Folgegüte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 3" & vbNewLine
                                            blnStart = False

                                            'Wenn es keine Folgegüte gibt, dann muss es eine Güte geben
                                            If readerintern3.GetValue(8) Is DBNull.Value Then
                                                strba = strba & "FEHLER : Länge ohne Güte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 2" & vbNewLine
                                                blnStart = False
                                            Else 'Wenn es keine Folgegüte gibt, dann darf auch die Güte-3 nicht die Länge tragen
                                                ' Whatever the first length, a missing first grade
                                                ' is an error here; the length only decides which
                                                ' message is written.
                                                If readerintern3.GetValue(7) = 0 Then
                                                    'Wenn es keine Folgegüte gibt, und folge-guete-länge = 0, 
                                                    'dann müssen die Folge-Gütenummer und die Folge-Güte-länge weggelassen werden
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : GüteEingaben ohne Lücken machen " & vbNewLine
                                                        blnStart = False
                                                    End If
                                                Else
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : Länge ohne Güte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                        blnStart = False
                                                    End If
                                                End If
                                            End If
                                        Else
                                            'Wenn es keine Länge gibt, dann darf die Güte nicht eingegeben werden
                                            If readerintern3.GetValue(8) Is DBNull.Value Then
                                                'Controll of Güte 1 and Länge wide over Full Pack
                                                If readerintern3.GetValue(7) = 0 Then
                                                    ' Here at most the first grade is entered, and with
                                                    ' length 0 it covers the whole stem and must exist.
                                                    ' Example: a grade with length 0 passes, no grade
                                                    ' with length 0 fails.
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : Keine GüteEingaben beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                        blnStart = False
                                                    End If
                                                Else
                                                    ' A first length without a second grade leaves the
                                                    ' rest of the stem without a grade.
                                                    strba = strba & "FEHLER : Länge ohne Folgegüte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                    blnStart = False
                                                End If
                                            Else
                                                ' A second grade with first length 0 is always a gap
                                                ' error, even when the first grade is present.
                                                If readerintern3.GetValue(7) = 0 Then
                                                    'Controll of Güte 1 and Länge wide over Full Pack
                                                    strba = strba & "FEHLER : GüteEingaben ohne Lücken machen " & vbNewLine
                                                    blnStart = False
                                                Else
                                                    ' With a first length set, the first grade must
                                                    ' exist.
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : Länge ohne Güte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                        blnStart = False
                                                    End If
                                                End If

                                                'Baumart Alle
                                                If readerintern3.GetValue(6) Is DBNull.Value Then
                                                    ' Repeats the first-grade test for every case with a
                                                    ' present second grade, so a row with a first length
                                                    ' and no first grade gets two messages.
                                                    strba = strba & "FEHLER : Keine Güte-Angabe beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                    blnStart = False
                                                End If

                                            End If
                                        End If
                                    Else

                                        'Wenn es eine Länge gibt, dann MUSS die Güte eingegeben werden

                                        If readerintern3.GetValue(9) <> 0 Then

                                            ' A third grade with a second length needs a second
                                            ' grade. When that exists, the first grade is required
                                            ' whatever the first length, as in the branch above.
                                            If readerintern3.GetValue(8) Is DBNull.Value Then
                                                strba = strba & "FEHLER : Länge ohne Güte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 2" & vbNewLine
                                                blnStart = False
                                            Else
                                                If readerintern3.GetValue(7) = 0 Then
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : GüteEingaben ohne Lücken machen  beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 2" & vbNewLine
                                                        blnStart = False
                                                    End If
                                                Else
                                                    If readerintern3.GetValue(6) Is DBNull.Value Then
                                                        strba = strba & "FEHLER : Länge ohne Güte beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                                        blnStart = False
                                                    End If
                                                End If
                                            End If

                                        Else
                                            ' A third grade with second length 0 is always an
                                            ' error. Together with the branch above, the second
                                            ' length must be non-zero exactly when a third grade
                                            ' is given. Example: three grades with lengths 4 and 3
                                            ' pass, and the same row with second length 0 fails
                                            ' here.
                                            strba = strba & "FEHLER : GüteEingaben ohne Lücke beim Kollektiv " & readerintern3.GetValue(4) & " Abschnitt 1" & vbNewLine
                                            blnStart = False
                                        End If
                                    End If
                                End While

                                'Nur JWuchs Tabele über 100 % Stammverteilung hinaus
                                'Nicht nur items can be bigger than 100 %
                                If dblISum < 100 Then
                                    ' Only a total below 100 fails; more than 100 is accepted.
                                    ' Example: shares 60 and 30 give 90 and fail, while 60 and 50
                                    ' give 110 and pass.
                                    strba = strba & "FEHLER : Stammholz-Stammanteile ergeben nicht 100 %" & vbNewLine
                                    blnStart = False
                                End If
                            Else
                                ' A diameter class with no stem-grade rows is an error for that
                                ' class.
                                strba = strba & "FEHLER : Keine Sth-Güte-Angaben" & vbNewLine
                                blnStart = False
                            End If
                            ' The inner reader is closed before DBConnection3 is closed, and the
                            ' open check at the top of the loop reopens the connection for the
                            ' next diameter class.
                            readerintern3.Close()

                            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then clsDbEPA.DBConnection3.Close()
                        End While
                    Else
                        'Wenn es keine Stammzahlen gibt, dann gibt es auch keine Gütekenngrößen!
                        strba = strba & "FEHLER : Keine BHD-Angaben und somit keine Sth-Güte-Angaben" & vbNewLine
                        ' Without diameter classes nothing can be graded, so this alone counts as
                        ' an error.
                        blnStart = False
                    End If
                    ' Closed before the same variable is reused for the industrial-wood query
                    ' below.
                    readerintern2.Close()


                    If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()

                    If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()
                    'Industrieholz Güte-Ansprache
                    strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDGuete, STammAnt_pz FROM M3GueteIL " & _
                              " WHERE ((IDHieb = ?)" & _
                              " AND (IDBa = " & intBA & ")" & _
                              " AND (IDKollektiv = " & intKoll & "))" & _
                              " ORDER BY IDBa, IDKollektiv"

                    ' Industrial-wood rows for the same species and collective; only their share
                    ' column (index 4) is used.
                    clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection2)
                    clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
                    readerintern2 = clsDbEPA.sqlCommand.ExecuteReader()

                    'Güte Prüfung beim Industriesortiment
                    If readerintern2.HasRows Then
                        dblISum = 0
                        While readerintern2.Read
                            ' Sums all industrial shares of this species and collective.
                            dblISum = dblISum + readerintern2.GetValue(4)
                        End While

                        'summary of industrial items have to be 100%
                        If dblISum < 100 Or dblISum > 100 Then
                            ' Unlike the stem shares, this total must be exactly 100. Example: 40
                            ' and 60 pass, while 40 and 70 (110) fail.
                            strba = strba & "FEHLER : Industrieholz-Anteile ergeben nicht 100 %" & vbNewLine
                            blnStart = False
                        End If
                    Else
                        ' Missing industrial rows are an error even when the stem grades are
                        ' complete.
                        strba = strba & "FEHLER : Keine IL-Güte-Angaben" & vbNewLine
                        blnStart = False
                    End If
                    readerintern2.Close()

                    ' Closed after each species and collective row and opened again for the next
                    ' one.
                    If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()

                    'Wenn in einer Baumart und Kollektiv Kriterien eine Meldung auftritt gib diese aus
                    If strba <> "" Then
                        ' The heading is read from the outer reader, which is still on this row; a
                        ' row that produced no messages adds nothing to writestr.
                        writestr &= vbNewLine & "Baumart : " & clsDbEPA.reader.GetValue(2) & vbNewLine & _
                             "Kollektiv : " & clsDbEPA.reader.GetValue(4) & vbNewLine & strba
                    End If
                End While
            Else
                ' With no criteria rows at all there is nothing else to check, so this single
                ' message is written and no species headings follow.
                writestr &= vbNewLine & "FEHLER : Keine AushaltungsKriterien und Güte-Angaben!!" & vbNewLine
                blnStart = False
            End If
            ' Closed here on the normal path; the Finally block closes it only when an exception
            ' left it open.
            clsDbEPA.reader.Close()

        Catch ex As Exception
            ' On any exception the message is shown and the function returns False, because the
            ' check did not complete.
            MsgBox(ex.Message)
            blnStart = False
        Finally
            ' The nested connections and the outer reader are closed here. DBConnection1 itself
            ' is left as it is on the exception path.
            If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then clsDbEPA.reader.Close()
            If clsDbEPA.DBConnection2.State = ConnectionState.Open Then clsDbEPA.DBConnection2.Close()
            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then clsDbEPA.DBConnection3.Close()
        End Try

        ' True only when no FEHLER was recorded and no exception occurred.
        Return blnStart

    End Function
#End Region
#End Region

End Class
