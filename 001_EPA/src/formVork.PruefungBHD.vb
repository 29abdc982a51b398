' Checks the diameter (BHD) distribution and height data entered for the harvest selected in
' ucbHiebID. It collects German error (FEHLER) and notice (HINWEIS) lines in the shared writestr,
' and the result turns False on an error. proofBHD first reads the harvest row from M1HiebID. It
' then walks each species linked to the harvest and, inside that, each of the species' collectives
' in M2BaKollInfo. For each collective it checks the collective's own fields and, when the form
' caption is "Vorkalkulation", its rows in M2BHD and M2Hoehe. Three connections let readers stay
' open while nested queries run: DBConnection1 for species, DBConnection2 for collectives, and
' DBConnection3 for per-collective lookups and for updates the user accepts in Yes/No prompts.
Imports System.Data.OleDb

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when no check recorded an error; notices alone leave the result True.
    ''' bVorh starts True and every failing check only sets it to False, so a later passing check
    ''' never undoes an earlier error. Callers read writestr after the call to show the list.
    ''' </summary>
    Private Function proofBHD() As Boolean
        ' neu 26.10.2011
        Dim bAstfrei, bAusH, bVorh As Boolean
        ' Survey type, read once from the harvest row and used for every collective; it stays 0
        ' when no harvest row matches, so neither the sample branch (2) nor the estimation branch
        ' (3) runs.
        Dim ErhebArt As Integer = 0
        Dim iBaID As Integer = 0
        ' Harvest area from Hiebsflaeche_ha; it also stays 0 when no harvest row matches.
        Dim i As Double = 0
        Dim iHiebID As Integer = 0
        bAusH = False
        bAstfrei = False
        bVorh = True
        ' Assigning rather than appending drops the messages of any earlier run, so every line
        ' below belongs to this call.
        writestr = "Fehlerliste: BHD-Verteilung und Höhe" & vbNewLine
        Try
            ' Each connection is opened only when closed, so one that the caller already opened is
            ' reused as is.
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            If DBConnection2.State = ConnectionState.Closed Then DBConnection2.Open()
            If DBConnection3.State = ConnectionState.Closed Then DBConnection3.Open()
            ' The harvest ID is converted to Integer once and concatenated into every query of
            ' this method.
            iHiebID = CInt(ucbHiebID.Value)
            ' Erhebungsart | Anzahl Probe | Hiebsfläche (Angaben in Tabelle M1HiebID)
            strsql = "SELECT M2_ErhebungsartID, M2_AnzProbe, M2_StichprobeFormID, M2_Groesse, Hiebsflaeche_ha " & _
                       " FROM M1HiebID WHERE IDHieb  = " & iHiebID
            ' Only the first matching row is read.
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                ErhebArt = CType(reader.GetValue(0), Integer)
                ' The harvest area keeps its fraction here; an empty field counts as no area in
                ' the per-hectare check further down.
                If reader.GetValue(4) Is System.DBNull.Value Then i = 0 Else i = CType(reader.GetValue(4), Double)
                ' The three sample fields are tested in order and only the first empty or zero one
                ' is reported, as all three branches write the same text. A missing area is only a
                ' notice and leaves the result as it is.
                If ErhebArt = 2 Then ' d.h. Stichprobe !
                    If IsNothing(reader.GetValue(1)) Or reader.GetValue(1) = 0 Then
                        writestr &= "FEHLER: Probefläche-Angaben unvollständig " & vbNewLine & "keine Angaben in AnzahlProbe; StichprobeForm; Groesse" & vbNewLine
                        bVorh = False
                    ElseIf IsNothing(reader.GetValue(2)) Or reader.GetValue(2) = 0 Then
                        writestr &= "FEHLER: Probefläche-Angaben unvollständig " & vbNewLine & "keine Angaben in AnzahlProbe; StichprobeForm; Groesse" & vbNewLine
                        bVorh = False
                    ElseIf IsNothing(reader.GetValue(3)) Or reader.GetValue(3) = 0 Then
                        writestr &= "FEHLER: Probefläche-Angaben unvollständig " & vbNewLine & "keine Angaben in AnzahlProbe; StichprobeForm; Groesse" & vbNewLine
                        bVorh = False
                    End If
                    If reader.GetValue(4) Is System.DBNull.Value OrElse reader.GetValue(4) = 0 Then
                        writestr &= "HINWEIS: Keine Angabe Hiebsfläche bei Stichprobe !" & vbNewLine
                    End If
                End If
            End If
            ' Closed here because DBConnection1 carries the next reader, the species query.
            reader.Close()

            ' alle Baumarten der Tabelle DEF1BAZUORDNUNG anzeigen
            strsql = "SELECT IDHieb, M2BaInfo.IDBA, " & strSprache & " AS Baumart, Krone FROM M2BaInfo " & _
                       " INNER JOIN Def1BaZuordnung ON M2BaInfo.IDBa = Def1BaZuordnung.IDBA " & _
                       " WHERE (IDHieb = " & iHiebID & ")"

            ' Outer loop, one row per species. Column 2 holds the species name from the column
            ' named by strSprache and is used only in the message heading.
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows Then
                While reader.Read()  'alle Baumart durch lesen
                    iBaID = CType(reader.GetValue(1), Integer)
                    ' Krone decides whether the clear-bole-length section runs for every
                    ' collective of this species.
                    bAusH = CType(reader.GetValue(3), Boolean)
                    ' alle Kollektive pro BaumartID durchlesen
                    strsql = "SELECT IDKollektiv, SchaetzartID, KurvenNr, VerteilungsbreiteID, mBHD_cmmR, " & _
                               "HoehenArtID, HStufeID, mHoehe_m, FStufeID, EinheitAushiebID, Aushieb, SLaenge, EinheitSLID, " & _
                               "BHDVon, BHDBis,   " & _
                               "DefM2EinheitAushieb.ha, DefM2EinheitSL.Proz  " & _
                               "FROM DefM2EinheitSL INNER JOIN (DefM2EinheitAushieb INNER JOIN M2BaKollInfo ON " & _
                               "DefM2EinheitAushieb.IDEHAus  = M2BaKollInfo.EinheitAushiebID) ON DefM2EinheitSL.IDEHSL = " & _
                               "M2BaKollInfo.EinheitSLID  WHERE IDHieb  = " & iHiebID & _
                               " AND M2BaKollInfo.IDBA = " & iBaID

                    ' Column indexes used below follow the SELECT list: 0 IDKollektiv, 1
                    ' SchaetzartID, 3 VerteilungsbreiteID, 4 mBHD_cmmR, 5 HoehenArtID, 6 HStufeID,
                    ' 7 mHoehe_m, 8 FStufeID, 9 EinheitAushiebID, 10 Aushieb, 11 SLaenge, 12
                    ' EinheitSLID, 13 BHDVon, 14 BHDBis, 15 the removal unit's ha flag, 16 the
                    ' bole-length unit's Proz flag.
                    sqlCommand = New OleDbCommand(strsql, DBConnection2)
                    ' This reader runs on DBConnection2 because the species reader still holds
                    ' DBConnection1 open for the whole loop.
                    Dim readerinner As OleDbDataReader
                    readerinner = sqlCommand.ExecuteReader
                    If readerinner.HasRows Then
                        While readerinner.Read 'alle Kollektive durchlesen
                            ' Messages are gathered per collective in strba, so that they can be
                            ' printed under one heading naming the species and the collective.
                            strba = ""
                            bAstfrei = False

                            ' Checks for estimated harvests only. SchaetzartID 2 also needs
                            ' VerteilungsbreiteID and mBHD_cmmR to be set.
                            If ErhebArt = 3 Then ' d.h. Schätzung
                                If IsNothing(readerinner.GetValue(1)) Or readerinner.GetValue(1) = 0 Then 'Schätzart
                                    strba &= "FEHLER: Bei Schätzung - Probestreifen oder Standardverteilung ! " & vbNewLine
                                    bVorh = False
                                End If
                                If readerinner.GetValue(1) = 2 Then 'Probestreifen
                                    If IsNothing(readerinner.GetValue(3)) Or readerinner.GetValue(3) = 0 Then 'BHD_V
                                        strba &= "FEHLER: Keine Angabe BHD-Bereich ! " & vbNewLine
                                        bVorh = False
                                    End If
                                    If IsNothing(readerinner.GetValue(4)) Or readerinner.GetValue(4) = 0 Then 'BHD_B
                                        strba &= "FEHLER: Keine Angabe mittl. BHD-Bereich ! " & vbNewLine
                                        bVorh = False
                                    End If
                                End If
                                ' An empty Aushieb and a zero Aushieb lead to the same Yes/No
                                ' prompt. The DBNull test comes first in its own branch, so the
                                ' comparison with 0 only runs on a real value. Answering No leaves
                                ' the data and the result unchanged.
                                If readerinner.GetValue(10) Is System.DBNull.Value Then ' 24.06.09 Bugfix 146
                                    strmessage = "HINWEIS: Keine Geschätzte Menge! " & vbNewLine & "Modellberechnung auf Basis von 1000 Bäumen ?"
                                    msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo)
                                    If msgbres = MsgBoxResult.Yes Then
                                        ' On Yes the collective row gets EinheitAushiebID 4 and
                                        ' Aushieb 1000 on DBConnection3. readerinner keeps the
                                        ' values it read before, so the unit check below still
                                        ' sees the old EinheitAushiebID.
                                        strsql = "UPDATE M2BAKollInfo SET EinheitAushiebID = 4 , Aushieb = 1000 " & _
                                                    "WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & " AND IDKollektiv = " & readerinner.GetValue(0)

                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        sqlCommand.ExecuteNonQuery()
                                        ' The form controls are set as well; if several
                                        ' collectives get a Yes, the last one sets them.
                                        nudAushieb.Value = 1000
                                        ucbEHAusH.Value = 4
                                    End If
                                ElseIf readerinner.GetValue(10) = 0 Then
                                    strmessage = "HINWEIS: Keine Geschätzte Menge! " & vbNewLine & "Modellberechnung auf Basis von 1000 Bäumen ?"
                                    msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo)
                                    If msgbres = MsgBoxResult.Yes Then
                                        strsql = "UPDATE M2BAKollInfo SET EinheitAushiebID = 4 , Aushieb = 1000 " & _
                                                    "WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & " AND IDKollektiv = " & readerinner.GetValue(0)

                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        sqlCommand.ExecuteNonQuery()
                                        nudAushieb.Value = 1000
                                        ucbEHAusH.Value = 4
                                    End If
                                End If
                                ' A missing removal unit is an error. Otherwise, a unit whose ha
                                ' flag is set while the area read earlier is 0 leads to a prompt
                                ' offering 1 ha.
                                If IsNothing(readerinner.GetValue(9)) Or readerinner.GetValue(9) = 0 Then 'AushiebID
                                    strba &= "FEHLER: Aushiebeinheit fehlt ! " & vbNewLine
                                    bVorh = False
                                ElseIf readerinner.GetValue(15) = True And i = 0 Then
                                    strmessage = "HINWEIS: Geschätzter Aushieb pro ha aber keine Angabe der Hiebsfläche! " & vbNewLine & "Modellberechnung auf Basis von 1 ha?"
                                    msgbres = MsgBox(strmessage, MsgBoxStyle.YesNo)
                                    If msgbres = MsgBoxResult.Yes Then
                                        ' On Yes only the database row and nudHbsfl change. The
                                        ' variable i stays 0, so another per-hectare collective in
                                        ' the same run prompts again.
                                        strsql = "UPDATE M1HiebID SET Hiebsflaeche_ha = 1   WHERE IDHieb  = " & iHiebID
                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        sqlCommand.ExecuteNonQuery()
                                        nudHbsfl.Value = 1
                                    End If

                                End If
                            End If 'Ende Abprüfung ohne Modell und Bearbeitung

                            ' Height checks run for every survey type. With HoehenArtID 3, a mean
                            ' height of 0 is an error, while above 50 m or below 3 m is only a
                            ' notice; for example 2.5 gives a notice and the result stays True.
                            ' HoehenArtID 2 needs a height class.
                            If IsNothing(readerinner.GetValue(5)) Or readerinner.GetValue(5) = 0 Then ' ohne Höhe
                                strba &= "FEHLER: Keine Höhenart-Angabe " & vbNewLine
                                bVorh = False
                            Else
                                If readerinner.GetValue(5) = 3 Then
                                    If IsNothing(readerinner.GetValue(7)) Then 'a Höhe_m
                                        strba &= "FEHLER: keine mittl. Höhe eingegeben!  " & vbNewLine
                                        bVorh = False
                                    Else
                                        If readerinner.GetValue(7) = 0 Then
                                            strba &= "FEHLER: mittl. Höhe = 0  " & vbNewLine 'a Höhe_m 
                                            bVorh = False
                                        End If
                                        If readerinner.GetValue(7) > 50 Then 'a Höhe_m
                                            strba &= "HINWEIS: mittl. Höhe größer 50 m  " & vbNewLine
                                        End If
                                        If readerinner.GetValue(7) < 3 Then 'a Höhe_m
                                            strba &= "HINWEIS: mittl. Höhe kleiner 3 m  " & vbNewLine
                                        End If
                                    End If
                                End If
                                If readerinner.GetValue(5) = 2 Then
                                    If IsNothing(readerinner.GetValue(6)) Or readerinner.GetValue(6) = 0 Then  ' Höhenstufe
                                        strba &= "FEHLER: Keine Höhenstufen-Angabe  " & vbNewLine
                                        bVorh = False
                                    End If
                                End If
                            End If
                            ' Only an empty form class is reported here; a stored 0 passes this
                            ' test.
                            If readerinner.GetValue(8) Is System.DBNull.Value Then ' FStufeID (Formigkeitsstufe)
                                strba &= "FEHLER: Keine Formigkeitsstufen-Angabe !" & vbNewLine
                                bVorh = False
                            End If
                            '---------------Schaftlänge-------------------------------------------
                            If bAusH = True Then
                                ' An empty or zero SLaenge sets bAstfrei. That skips the
                                ' collective-level range checks below and instead starts the
                                ' per-row M2BHD bole-length checks. It counts as an error by
                                ' itself only for estimation with SchaetzartID 2.
                                If readerinner.GetValue(11) Is System.DBNull.Value OrElse readerinner.GetValue(11) = 0 Then
                                    bAstfrei = True
                                    If ErhebArt = 3 And readerinner.GetValue(1) = 2 Then
                                        strba &= "FEHLER: mittl. astfreie Schaftlänge = 0 !" & vbNewLine
                                        bVorh = False
                                    End If
                                End If
                                If IsNothing(readerinner.GetValue(12)) Or readerinner.GetValue(12) = 0 Then
                                    strba &= "FEHLER: keine Einheit zur Schaftlänge angegeben !" & vbNewLine
                                    bVorh = False
                                Else 'EinheitSLID 
                                    ' The limit depends on the unit's Proz flag: up to 100 as a
                                    ' percentage, up to 20 as metres. For example, SLaenge 35
                                    ' passes as percent but is an error as metres.
                                    If Not bAstfrei AndAlso (readerinner.GetValue(16) = True And readerinner.GetValue(11) > 100) Then 'a Proz

                                        strba &= "FEHLER: astfreie Schaftlänge > 100 Prozent!" & vbNewLine 'a Proz
                                        bVorh = False
                                    End If
                                    If Not bAstfrei AndAlso (readerinner.GetValue(16) = False And readerinner.GetValue(11) > 20) Then 'a SLaenge
                                        strba &= "FEHLER: astfreie Schaftlänge > 20 Meter!" & vbNewLine 'a SLaenge
                                        bVorh = False
                                    End If
                                End If
                            End If
                            '--------------------------------------------------------

                            If Me.Text = "Vorkalkulation" Then
                                ' The distribution and height-table checks run only under the
                                ' caption "Vorkalkulation"; under any other caption a collective
                                ' is judged by its own fields alone.
                                Dim reader2 As OleDbDataReader
                                ' When the collective has no mean bole length, its M2BHD rows are
                                ' checked instead. Any row with AstfreieSL_m 0 is an error. Rows
                                ' over the unit's limit are an error in the percent case and only
                                ' a notice in the metre case.
                                If bAstfrei Then
                                    strsql = "SELECT * FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                      " AND IDKollektiv = " & readerinner.GetValue(0) & " AND AstfreieSL_m = 0 "
                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        strba &= "FEHLER: mittl. astfreie Schaftlänge = 0 !" & vbNewLine
                                        strba &= "FEHLER: mittl. astfreie Schaftlänge = 0 in BHD-Verteilung!" & vbNewLine
                                        bVorh = False 'HINWEIS bei BHD-Verteilung, FEHLER bei Hiebserfassung
                                    End If
                                    reader2.Close()
                                    If readerinner.GetValue(16) = True Then
                                        strsql = "SELECT * FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                                 " AND IDKollektiv = " & readerinner.GetValue(0) & " AND AstfreieSL_m > 100 "
                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        reader2 = sqlCommand.ExecuteReader
                                        If reader2.HasRows Then
                                            strba &= "FEHLER: astfreie Schaftlänge-Anteil > 100 Prozent bei BHD!" & vbNewLine
                                            bVorh = False
                                        End If
                                        reader2.Close()
                                    Else
                                        strsql = "SELECT * FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                              " AND IDKollektiv = " & readerinner.GetValue(0) & " AND AstfreieSL_m > 20 "
                                        sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                        reader2 = sqlCommand.ExecuteReader
                                        If reader2.HasRows Then
                                            strba &= "HINWEIS: astfreie Schaftlänge > 20 m bei BHD!" & vbNewLine
                                        End If
                                        reader2.Close()
                                    End If
                                End If
                                'a Anzahl <> 0  

                                strsql = "SELECT * FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                      " AND IDKollektiv = " & readerinner.GetValue(0)
                                ' Existence is tested first, so that an empty distribution and a
                                ' distribution whose Anzahl sums to 0 get different messages. For
                                ' estimation with SchaetzartID 2, both cases pass without a
                                ' message.
                                sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                reader2 = sqlCommand.ExecuteReader
                                If reader2.HasRows Then
                                    ' Closed before the sum query, because DBConnection3 carries
                                    ' only one open reader at a time.
                                    reader2.Close()
                                    strsql = "SELECT Sum(M2BHD.Anzahl) AS Gesamt FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                      " AND IDKollektiv = " & readerinner.GetValue(0)
                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        reader2.Read()
                                        If reader2.GetValue(0) = 0 Then
                                            If ErhebArt = 3 And readerinner.GetValue(1) = 2 Then ' d.h. Schätzung mit BHD-Verteilung

                                            Else
                                                strba &= "FEHLER: Anzahl der Bäume = 0 !" & vbNewLine       ' FEHLER, jetzt NEU 
                                                bVorh = False
                                            End If
                                        End If
                                    End If
                                    reader2.Close()
                                Else
                                    If ErhebArt = 3 And readerinner.GetValue(1) = 2 Then ' d.h. Schätzung mit BHD-Verteilung
                                    Else
                                        strba &= "FEHLER: Keine BHD-Angaben !" & vbNewLine       ' FEHLER 
                                        bVorh = False
                                    End If
                                    reader2.Close()
                                End If
                                ' Diameters above 120 are only a notice and never change the
                                ' result.
                                strsql = "SELECT * FROM M2BHD  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                       " AND IDKollektiv = " & readerinner.GetValue(0) & " AND BHD_cmmR > 120 "
                                sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                reader2 = sqlCommand.ExecuteReader
                                If reader2.HasRows Then
                                    strba &= "HINWEIS: BHD größer 120 cm" & vbNewLine
                                End If
                                reader2.Close()

                                '!!! Höhen infragestellen
                                If readerinner.GetValue(5) = 1 Or readerinner.GetValue(5) = 4 Then ' d.h. Durchfärstung

                                    ' HoehenArtID 1 or 4 needs height rows in M2Hoehe, and having
                                    ' none is an error. Diameters above 120 and heights above 50 m
                                    ' or below 3 m in those rows are only notices.
                                    strsql = "SELECT * FROM M2Hoehe  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                           " AND IDKollektiv = " & readerinner.GetValue(0)

                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                    Else
                                        strba &= "FEHLER: Keine Höhenangaben!" & vbNewLine       ' FEHLER 
                                        bVorh = False
                                    End If
                                    reader2.Close()
                                    strsql = "SELECT * FROM M2Hoehe  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                           " AND IDKollektiv = " & readerinner.GetValue(0) & " AND BHD_cmmR > 120 "
                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        strba &= "HINWEIS: BHD größer 120 cm!" & vbNewLine
                                    End If
                                    reader2.Close()
                                    strsql = "SELECT * FROM M2Hoehe  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                          " AND IDKollektiv = " & readerinner.GetValue(0) & " AND Hoehe_m > 50 "
                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        strba &= "HINWEIS: Höhe größer 50 m!" & vbNewLine
                                    End If
                                    reader2.Close()
                                    strsql = "SELECT * FROM M2Hoehe  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                        " AND IDKollektiv = " & readerinner.GetValue(0) & " AND Hoehe_m < 3 "
                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        strba &= "HINWEIS: Höhe kleiner 3 m!" & vbNewLine
                                    End If
                                    reader2.Close()
                                End If
                                If readerinner.GetValue(5) = 4 Then '07.12.2010 wegen Schätzung mit + ohne Höhenmodell
                                    ' With HoehenArtID 4 every height tree must lie inside
                                    ' BHDVon..BHDBis. The full filter is repeated on both sides of
                                    ' OR because AND binds tighter, so each half selects rows of
                                    ' this collective only. For example, with a range of 20 to 40,
                                    ' a height tree at 18 or 45 returns rows and is an error.
                                    strsql = "SELECT * FROM M2Hoehe  WHERE IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                        " AND IDKollektiv = " & readerinner.GetValue(0) & " AND BHD_cmmR < " & readerinner.GetValue(13) _
                                        & " OR IDHieb  = " & iHiebID & " AND IDBA = " & iBaID & _
                                          " AND IDKollektiv = " & readerinner.GetValue(0) & " AND BHD_cmmR > " & readerinner.GetValue(14)

                                    sqlCommand = New OleDbCommand(strsql, DBConnection3)
                                    reader2 = sqlCommand.ExecuteReader
                                    If reader2.HasRows Then
                                        strba &= "FEHLER: BHD des Höhenmessbaumes außerhalb des BHD-Bereichs!" & vbNewLine
                                        bVorh = False
                                    End If
                                    reader2.Close()
                                    ' proofhoehe gets the raw combo value together with species,
                                    ' collective and range. A False result counts as an error, but
                                    ' no line is added to strba for it.
                                    If proofhoehe(ucbHiebID.Value, iBaID, readerinner.GetValue(0), readerinner.GetValue(13), readerinner.GetValue(14)) = False Then
                                        bVorh = False    ' FEHLER
                                    End If
                                End If
                            End If
                            ' A collective's messages are added to writestr under any form
                            ' caption.
                            If Not strba = "" Then
                                ' The heading reads the species name from the outer reader, which
                                ' stays on the current species row while the inner loop runs.
                                writestr &= vbNewLine & "Baumart : " & reader.GetValue(2) & vbNewLine & "Kollektiv : " & readerinner.GetValue(0) & vbNewLine & strba
                            End If
                        End While
                    End If
                    ' Closed per species, so that DBConnection2 is free for the next species'
                    ' collective query.
                    readerinner.Close()
                End While
            Else
                ' A harvest without any species rows is an error by itself.
                writestr &= vbNewLine & "FEHLER : Keine Baumarten-Angaben!!" & vbNewLine
                bVorh = False
            End If
            ' Closed on the normal path; the Finally block covers the case where an exception left
            ' it open.
            reader.Close()
        Catch ex As Exception
            ' After an exception the message is shown, and the data counts as not usable.
            MsgBox(ex.Message)
            bVorh = False
        Finally
            ' DBConnection1 is not closed here and stays open after the call; connections 2 and 3
            ' are closed whatever the outcome.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            If DBConnection2.State = ConnectionState.Open Then DBConnection2.Close()
            If DBConnection3.State = ConnectionState.Open Then DBConnection3.Close()
        End Try
        ' False if any error line was written, proofhoehe failed or an exception occurred.
        Return bVorh
    End Function

End Class
