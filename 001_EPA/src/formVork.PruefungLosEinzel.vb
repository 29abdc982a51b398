' Validates the inputs for saving a single lot and keeps the WZUsed flag of the assortments linked
' to the current cut (ucbHiebID) in step. proofLossingle first reads the smallest positive
' diameter-class boundary from Def1KlasseHKS. It then checks the grade, length, diameter, volume
' and IL inputs, appending FEHLER lines (which make the result False) and HINWEIS lines (warnings
' only) to the shared writestr. delwzused resets WZUsed for assortments used by only one lot of
' the cut, and setwzused sets it for every assortment of the cut. All three share clsDbEPA's
' connections, command and reader and the form field strsql, and each call overwrites them.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "globale Variablen"

#Region "--- Vorbereitung"

    '--- DataSet

    '--- DataAdapter

#End Region

#End Region

#Region "--- Fertigstellung"

    ''' <summary>
    ''' Returns True only when no FEHLER line was added; HINWEIS lines never change the result.
    ''' Afterwards writestr holds the heading plus one line per triggered rule.
    ''' </summary>
    Private Function proofLossingle() As Boolean

        '-- Function: prüft Eingaben für Los- Speicherung

        Dim lotval As Boolean
        ' Stays 0 when the query returns no rows, so the STH mid-diameter hint at the end can then
        ' only fire for a negative minimum.
        Dim minvon As Integer

        lotval = True

        ' Resetting writestr here keeps messages from an earlier check out of this list.
        writestr = "Fehlerliste: Los - Speicherung" & ControlChars.CrLf & ControlChars.CrLf

        Try
            '--- DB öffnen
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            '--- 
            strsql = "SELECT IDHKSKL, vonDM_cm  FROM Def1KlasseHKS WHERE vonDM_cm  > 0 ORDER By vonDM_cm "

            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)

            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            If clsDbEPA.reader.HasRows Then
                clsDbEPA.reader.Read()
                ' Only the first row is read; because of the ORDER BY this is the lowest positive
                ' boundary, e.g. boundaries 8, 15 and 20 give minvon = 8.
                minvon = clsDbEPA.reader.GetValue(1)
            End If

            clsDbEPA.reader.Close()


            '--- HKS/IL Sortierung
            If ucbHKSSort.Value = 1 Then    'Güte-Sort.

                '--- Güte-Von
                If IsNothing(ucbgutvSTH.Value) Then

                    '--- Güte-Bis
                    If IsNothing(ucbgutbSTH.Value) Then

                        '--- nächste Güte
                        If IsNothing(ucbgutnSTH.Value) Then

                            ' HKS sorting: all three grade fields are empty.
                            writestr = writestr & "FEHLER: " & "Sie haben keine Güte-Eingabe gemacht! " & ControlChars.CrLf
                            lotval = False

                        Else

                            ' A next grade on its own, with neither Von nor Bis, is rejected.
                            writestr = writestr & "FEHLER: " & "Einen nächste Güte Wert ohne Güte-Von und " _
                                                 & ControlChars.CrLf & "Güte-Bis Wert kann es nicht geben!" _
                                                 & ControlChars.CrLf
                            lotval = False

                        End If   'If IsNothing(ucbgutnSTH.Value) Then

                    Else

                        ' Bis without Von gives this single message whatever the next-grade field
                        ' holds.
                        writestr = writestr & "FEHLER: " & "Einen Güte-Bis Wert ohne Güte-Von Wert kann es nicht geben!" _
                                            & ControlChars.CrLf
                        lotval = False

                    End If   'If IsNothing(ucbgutbSTH.Value) Then

                Else

                    ' With Von set, an empty Bis leaves no room for a next grade. A set Bis must
                    ' be at least Von, and a non-zero next grade must exceed Bis. For example, Von
                    ' 2 and Bis 4 reject a next grade of 4 and accept 5; a next grade of 0 counts
                    ' as not given.
                    If IsNothing(ucbgutbSTH.Value) Then

                        '--- Güte nächst ohne Güte-Bis
                        If Not ucbgutnSTH.Value Is Nothing Then

                            writestr = writestr & "FEHLER: " & "Einen nächste Güte Wert ohne Güte-Bis Wert kann es nicht geben!" _
                                                & ControlChars.CrLf
                            lotval = False

                        End If

                    Else

                        '--- Kontrolle Güte-Bis < Güte-Von
                        If ucbgutbSTH.Value < ucbgutvSTH.Value Then

                            writestr = writestr & "FEHLER: " & "Der Güte-Bis Wert ist kleiner dem Güte-Von Wert!" _
                                                & ControlChars.CrLf
                            lotval = False

                        Else

                            '--- Kontrolle Güte-nächst
                            If Not ucbgutnSTH.Value Is Nothing And ucbgutnSTH.Value <> 0 Then

                                '--- Güte-nächst <= Güte-Bis
                                If ucbgutnSTH.Value <= ucbgutbSTH.Value Then

                                    writestr = writestr & "FEHLER: " & "Der nächste-Güte Wert ist gleich oder kleiner dem Güte-bis Wert!" _
                                                        & ControlChars.CrLf
                                    lotval = False

                                End If

                            End If   '--- Kontrolle Güte-nächst

                        End If   '--- Kontrolle Güte-Bis < Güte-von

                    End If   '--- If IsNothing(ucbgutbSTH.Value) Then

                End If   '--- If IsNothing(ucbgutvSTH.Value) Then

            Else   '--- IL-Sortierung

                '--- Güte-Von
                If IsNothing(ucbgutvIL.Value) Then

                    '--- Güte-Bis
                    If IsNothing(ucbgutbIL.Value) Then

                        '--- Güte fehlt
                        writestr = writestr & "FEHLER: " & "Güte fehlt! " _
                                            & ControlChars.CrLf
                        ' IL sorting has no next-grade field, so only Von and Bis are checked
                        ' here.
                        lotval = False

                    Else

                        '--- Kontrolle Güte-Bis fehlt, Güte-Von fehlt

                        writestr = writestr & "FEHLER: " & "Einen Güte-Bis Wert ohne Güte-Von Wert kann es nicht geben! " _
                                                    & ControlChars.CrLf
                        lotval = False

                    End If   '--- IsNothing(ucbgutbIL).Value

                Else

                    '--- prüfen, Güte-Bis exakt 0 oder leer???
                    If IsNothing(ucbgutbIL.Value) Or ucbgutbIL.Value = 0 Then

                    Else

                        '--- prüfen Güte-Bis <= Güte-Von

                        If ucbgutbIL.Value <= ucbgutvIL.Value Then

                            ' An empty or zero Bis means no upper grade and is accepted. Otherwise
                            ' Bis must be strictly above Von, so Von 3 with Bis 3 fails here,
                            ' while the HKS branch accepts equal values.
                            writestr = writestr & "FEHLER: " & "Der Güte-Bis Wert ist gleich oder kleiner dem Güte-Von Wert! " _
                                                            & ControlChars.CrLf
                            lotval = False

                        End If   '--- Güte-Bis <= Güte-von

                    End If   '--- von Nothing oder gleich 0 des Güte-Bis abweichend

                End If   '--- IsNothing(ucbgutvIL.Value)
            End If   '--- unterschiedliche Güte-Muster  If ucbHKSSort.Value = 1

            '--- Länge
            If ucbeLMin.Value <= 0 Then
                ' A minimum length of zero or less blocks saving; above 18 m it only produces a
                ' hint.
                writestr = writestr & "FEHLER: " & "Länge-Minimum <= 0 " _
                                    & ControlChars.CrLf
                lotval = False
            End If

            If ucbeLMin.Value > 18 Then
                writestr = writestr & "HINWEIS: " & "Länge-Minimum > 18 m " _
                                    & ControlChars.CrLf
            End If

            ' A maximum of 0 or less stands for no upper limit, so min/max is compared only for a
            ' positive maximum: min 5 with max 0 passes, min 5 with max 4 fails. The diameter and
            ' volume checks below follow the same pattern.
            If ucbeLMax.Value > 0 And ucbeLMax.Value < ucbeLMin.Value Then
                writestr = writestr & "FEHLER: " & "Länge (Minimum/Maximum) " _
                                    & ControlChars.CrLf
                lotval = False
            End If

            '--- FussDurchmesser
            If ucbeFussmax.Value > 0 And ucbeFussmin.Value > ucbeFussmax.Value Then
                writestr = writestr & "FEHLER: " & "Fussdurchmesser Maximum < Minimum" _
                                    & ControlChars.CrLf
                lotval = False
            End If

            '--- Mittendurchmesser
            If ucbeMittmax.Value > 0 And ucbeMittmin.Value > ucbeMittmax.Value Then
                writestr = writestr & "FEHLER: " & "Mittendurchmesser Maximum < Minimum" _
                                    & ControlChars.CrLf
                lotval = False
            End If

            '--- Zopfdurchmesser
            If ucbeZopfmax.Value > 0 And ucbeZopfmin.Value > ucbeZopfmax.Value Then
                writestr = writestr & "FEHLER: " & "Zopfdurchmesser Maximum < Minimum" _
                                    & ControlChars.CrLf
                lotval = False
            End If

            '--- Kontrolle Fuss, Mitte, Zopf
            If ucbeFussmin.Value > 0 And ucbeMittmin.Value > ucbeFussmin.Value Then
                ' These four checks only warn when diameters do not fall from foot to mid to top.
                ' Each applies only if the reference value is positive.
                writestr = writestr & "HINWEIS: " & "Mittendurchmesser Minimum > Fuss-Durchmesser Minimum" _
                                    & ControlChars.CrLf
            End If
            If ucbeFussmax.Value > 0 And ucbeMittmax.Value > ucbeFussmax.Value Then
                writestr = writestr & "HINWEIS: " & "Mittendurchmesser Maximum > Fuss-Durchmesser Maximum" _
                                    & ControlChars.CrLf
            End If
            If ucbeMittmin.Value > 0 And ucbeZopfmin.Value > ucbeMittmin.Value Then
                writestr = writestr & "HINWEIS: " & "Zopfdurchmesser Minimum > Mitten-Durchmesser Minimum" _
                                    & ControlChars.CrLf
            End If
            If ucbeMittmax.Value > 0 And ucbeZopfmax.Value > ucbeMittmax.Value Then
                writestr = writestr & "HINWEIS: " & "Zopfdurchmesser Maximum > Mitten-Durchmesser Maximum" _
                                    & ControlChars.CrLf
            End If
            ' Applies only under HKS sorting (value 1): a minimum mid diameter below minvon, the
            ' lowest class boundary, is a hint, not an error.
            If ucbHKSSort.Value = 1 And ucbeMittmin.Value < minvon Then
                writestr = writestr & "HINWEIS: " & "Mindest-Mittendurchmesser für STH < " & minvon _
                                    & ControlChars.CrLf
            End If

            '--- Laubholz enrinden?
            If lblNbLb.Text = "2" And cbent.Checked = True Then
                ' Bark removal combined with lblNbLb showing "2" (the case the code comment calls
                ' hardwood) is rejected.
                writestr = writestr & "FEHLER: " & "Entrindung für Laubholz" _
                                    & ControlChars.CrLf
                lotval = False
            End If

            '--- IL - Längen, Mengeneinheiten
            If ucbHKSSort.Value = 2 And cbK.Checked = False And cbW.Checked = False And cbB.Checked = False Then
                ' IL sorting (value 2) needs at least one of B, K or W. The B-with-K rule below
                ' applies under either sorting.
                writestr = writestr & "FEHLER: " & "Keine IL-Angabe B/K/W" _
                                                    & ControlChars.CrLf
                lotval = False
            End If
            If cbB.Checked = True And cbK.Checked = True Then
                writestr = writestr & "FEHLER: " & "IL-B und IL-K zusammen nicht möglich" _
                                                    & ControlChars.CrLf
                lotval = False
            End If
            If cbB.Checked = True And cbK.Checked = False And ucbeLMin.Value < 3 Then
                ' Only a hint, and only for B without K.
                writestr = writestr & "HINWEIS: " & "IL-B Länge-Minimum < 3 m" _
                                                        & ControlChars.CrLf
            End If
            If (cbK.Checked = True Or cbW.Checked = True) And ucbeLMax.Value <= 0 Then
                ' K or W without a positive maximum length only warns.
                writestr = writestr & "HINWEIS: " & "IL-K/W Länge-Maximum <= 0" _
                                                        & ControlChars.CrLf
            End If

            '--- Volumen / Mengeneinheit
            If ucbeVolmin.Value > 0 Or ucbeVolmax.Value > 0 Then
                ' A volume limit needs a unit in ucbEHBegr. DBNull and values of zero or less give
                ' the same message; the DBNull test comes first so the numeric comparison is
                ' reached only with a value.
                If ucbEHBegr.Value Is DBNull.Value Then
                    writestr = writestr & "FEHLER: " & "Fehlende Mengeneinheit für Volumenbegrenzung" _
                                & ControlChars.CrLf
                    lotval = False
                ElseIf ucbEHBegr.Value <= 0 Then
                    writestr = writestr & "FEHLER: " & "Fehlende Mengeneinheit für Volumenbegrenzung" _
                                & ControlChars.CrLf
                    lotval = False
                End If
            End If

            '--- Kontrolle Maximum < Minimum
            If ucbeVolmax.Value > 0 And ucbeVolmin.Value > ucbeVolmax.Value Then
                ' Only an error when a positive maximum is below the minimum.
                writestr = writestr & "FEHLER: " & "Minimum > Maximum bei Volumen" _
                                & ControlChars.CrLf
                lotval = False

            End If

        Catch ex As Exception

            ' The exception is shown and the lot is treated as invalid.
            MsgBox(ex.Message)
            ' Any exception, such as a database failure or an unconvertible control value, yields
            ' False; writestr may then hold only part of the list.
            lotval = False

        Finally

            '--- Verbindung schließen
            If clsDbEPA.DBConnection2.State = ConnectionState.Open Then
                clsDbEPA.DBConnection2.Close()
            End If

        End Try

        Return lotval

    End Function

    ''' <summary>
    ''' For each lot of the current cut, counts the M4Los rows that use its assortment and sets
    ''' WZUsed to intFalse when that count is exactly one, i.e. only this cut's lot uses it. The
    ''' reader stays open on DBConnection1 while the adapter and updates run on DBConnection2, which
    ''' is why both connections are opened. Returns True unless an exception occurs.
    ''' </summary>
    Private Function delwzused() As Boolean

        '--- standardisierte Löschung eines WZused Zugriffes Sortiment        

        Try

            '--- Vorbereitung
            delwzused = True

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection2.Open()
            End If

            ' OleDb binds ? placeholders by position, so the parameter name below is only a label
            ' and the order of AddWithValue calls is what counts.
            strsql = "SELECT IDSortiment, IDHieb FROM M4Los  WHERE(IDHieb = ?) "

            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader

            If clsDbEPA.reader.HasRows Then

                While clsDbEPA.reader.Read

                    ' Lots without an assortment are skipped.
                    If clsDbEPA.reader.GetValue(0) IsNot DBNull.Value Then

                        '--- Inhalte eliminieren
                        If dsvork.Tables.Contains("wzused") Then
                            '--- Eliminierung von Daten
                            dsvork.Tables("wzused").Clear()
                            '--- Eliminierung der dort zugeordneten Data Adapter
                            daWZused.Dispose()
                        End If

                        '--- suche alle Tabelleneinträge
                        strsql = "SELECT IDSortiment, IDHieb FROM M4Los  WHERE(IDSortiment = ?) "
                        ' The wzused table was cleared above, so this Fill starts empty; without
                        ' the Clear, rows from earlier loop passes would add to the count.
                        daWZused = New OleDbDataAdapter(strsql, clsDbEPA.DBConnection2)
                        daWZused.SelectCommand.Parameters.AddWithValue("@IDSortiment", clsDbEPA.reader.GetValue(0))
                        daWZused.Fill(dsvork, "wzused")

                        ' Example: an assortment whose only lot is in this cut gives 1 row and its
                        ' flag is reset; if another lot also uses it, 2 rows keep the flag.
                        If dsvork.Tables("wzused").Rows.Count = 1 Then
                            ' intFalse is written into the SQL text, while the assortment ID is
                            ' passed as a parameter.
                            strsql = " UPDATE Vor4Sortimente SET Vor4Sortimente.WZUsed = " & clsDbEPA.intFalse _
                                    & " WHERE (IDSortiment =  ?)"
                            ' Reassigning the shared command does not affect the reader, which
                            ' still iterates the first query.
                            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection2)
                            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDSortiment", clsDbEPA.reader.GetValue(0))
                            clsDbEPA.sqlCommand.ExecuteNonQuery()
                        End If

                    End If

                End While

            End If

            ' Reached only on success; the Catch block closes the reader on the error path.
            clsDbEPA.reader.Close()

        Catch ex As Exception

            If clsDbEPA.reader IsNot Nothing AndAlso Not clsDbEPA.reader.IsClosed Then
                clsDbEPA.reader.Close()
            End If
            MsgBox(ex.Message)
            ' On error the result is False and the message box is the only report.
            delwzused = False

        Finally

            '--- Verbindung schließen
            If clsDbEPA.DBConnection2.State = ConnectionState.Open Then
                clsDbEPA.DBConnection2.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Sets WZUsed for every assortment that any lot of the current cut refers to. Errors are only
    ''' shown in a message box; the caller gets no result.
    ''' </summary>
    Private Sub setwzused()

        '--- standardisiertes Setzen eines WZused Zugriffes Sortiment
        '--- öffnen des Verbindungsaufbaus

        Try

            '--- Vorbereitung
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            ' The Access branch uses an UPDATE with INNER JOIN and intTrue. The other branch
            ' selects the assortments through an IN subquery and writes the literal 1.
            If clsDbEPA.strDBArt = "Access" Then

                '--- Joinlösung
                strsql = " UPDATE Vor4Sortimente INNER JOIN M4Los ON Vor4Sortimente.IDSortiment = M4Los.IDSortiment " _
                        & " SET Vor4Sortimente.WZUsed = " & clsDbEPA.intTrue _
                        & " WHERE (M4Los.IDHieb =  ?)"

            Else

                '--- PostgreSQL
                strsql = "UPDATE Vor4Sortimente SET Vor4Sortimente.WZUsed = 1 " _
                       & "WHERE Vor4Sortimente.IDSortiment IN ( SELECT M4Los.IDSortiment from M4Los where M4Los.IDHieb = ?)"


            End If

            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            ' Both SQL variants have a single placeholder, so one parameter serves either branch.
            clsDbEPA.sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            clsDbEPA.sqlCommand.ExecuteNonQuery()

        Catch ex As Exception

            MsgBox(ex.Message)

        Finally

        End Try


    End Sub

#End Region

End Class
