' Runs plausibility checks on one Hieb (IDHieb) across the tables behind its Aushaltung/Güte
' (M2/M3), Lose (M4) and price (M5) input. CheckGueten, CheckLos and CheckPreise each build SQL by
' concatenation and walk the rows with OleDb readers. They append findings per
' Baumart/Kollektiv/Los to a text log field and report them to one shared clsHEError object. They
' return False after an error-level finding or an exception; hints leave the result unchanged.
' Nested queries use DBConnection1, 2 and 3 in turn, because one connection serves one open reader
' at a time. CheckPreise runs CheckOpti first for sorting type 2, and CheckLos calls
' CheckGuetefolge per Los.
Imports System.Data.OleDb
Imports System.String
Imports System.Convert


''' <summary>
''' Apart from the language column, all state here is scratch text (SQL, current block, logs) that
''' each check overwrites, so a check leaves its log only until the next check on the same instance
''' restarts it.
''' </summary>
Public Class clsSerienPlausi

#Region " Klassenvariablen "
    ''' <summary>
    ''' Log of CheckOpti and CheckPreise: CheckOpti restarts it, and CheckPreise either appends its
    ''' own header after CheckOpti or restarts it when CheckOpti does not run.
    ''' </summary>
    Private sLog As String = String.Empty
    ''' <summary>
    ''' Every query assigns this before its command is created, so it only ever holds the most
    ''' recent SQL text.
    ''' </summary>
    Private sSQL As String = String.Empty
    ''' <summary>
    ''' Findings of the current block; CheckGueten starts it with the Baumart name of the row, the
    ''' other checks clear it per row, so there it is non-empty only when something was found.
    ''' </summary>
    Private sBa As String = String.Empty
    ''' <summary>
    ''' Log of CheckGueten and CheckLos, each restarting it with its own header; CheckGuetefolge
    ''' appends to it, so its hints land inside the CheckLos log.
    ''' </summary>
    Private sWriteStr As String = String.Empty
    ''' <summary>
    ''' Inserted unquoted into the SELECT lists and aliased as Baumart, so it must name an existing
    ''' column of Def1BaZuordnung or every query using it fails.
    ''' </summary>
    Private strSprachK As String

    ''' <summary>
    ''' Shared, so every instance adds to the same list; nothing in this class clears it, so
    ''' findings of earlier checks remain alongside new ones.
    ''' </summary>
    Private Shared ErrorListen As New clsHEError

    ''' <summary>
    ''' Only the language column is set; the connections, the command and the reader used by the
    ''' checks are not created by this class.
    ''' </summary>
    Public Sub New(ByVal strSprachKuerzel As String)
        strSprachK = strSprachKuerzel
    End Sub

    ''' <summary>
    ''' Returns the shared list, so the result is the same object whichever instance is asked.
    ''' </summary>
    Public Function GetErrorListObject() As clsHEError
        Return ErrorListen
    End Function

    ''' <summary>
    ''' A new value only affects queries built after the change, since the column name is read when
    ''' each SQL string is assembled.
    ''' </summary>
    Public Property Sprache() As String
        Get
            Return strSprachK
        End Get
        Set(ByVal Value As String)
            strSprachK = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' For each Baumart/Kollektiv row of M2BaKollInfo it checks the Aushaltung limits, crown use,
    ''' X-Holz and Kronenbruch. It then checks the Stammholz grade rows per BHD class (M3GueteBHD,
    ''' then M3GueteStamm) and the Industrieholz shares (M3GueteIL). The outer reader holds
    ''' DBConnection1, BHD and IL rows use DBConnection2, grade rows use DBConnection3. It returns
    ''' True only when no error-level finding and no exception occurred.
    ''' </summary>
    Public Function CheckGueten(ByVal inthieb As Integer) As Boolean

        Dim flag As Boolean
        Dim chkfleg As Boolean
        Dim sumGAnt As Double
        Dim reader3 As OleDbDataReader
        Dim reader4 As OleDbDataReader
        Dim intba As Short
        Dim FehlerQuelle As String = String.Empty
        Dim AktFehler As String = String.Empty
        ' Key text appended to each reported message; only the Hieb here, it is widened per row in
        ' the loop and is what the "no rows at all" error uses.
        Dim strKey As String = " (IDHieb= " & inthieb & ")"
        ' Prefix of every message this method adds to the shared list.
        Dim strMethodenName As String = "M3-Aushaltung/Güte "
        Dim intKoll As Short
        flag = False
        chkfleg = True
        ' Restarting sWriteStr drops whatever a previous CheckLos or CheckGueten run left in it.
        sWriteStr = "Fehlerliste: AushaltungsKriterien und Güte-Ansprache " & vbCrLf

        Try
            ' DBConnection1 is opened when closed and left open after the method; only connections
            ' 2 and 3 are closed in Finally.
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            'Select Baumartdaten for the Hiebort
            sSQL = "SELECT IDHieb, M2BaKollInfo.IDBa, " _
                    & strSprachK & " AS Baumart, Krone, " _
                    & " IDKollektiv, M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, " _
                    & "M3_KbruchAnt_pz, " _
                    & " M3_BHDMin_cmmR, M3_AzopfMin_cmmR, " _
                    & " M3_BHDMax_cmmR, M3_AzopfMax_cmmR, M3_TLaenge_m, " _
                    & "M3_KroneNutz_pz, M3_GueteLaengeID " _
                    & " FROM M2BaKollInfo " _
                    & " INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBA " _
                    & " WHERE (IDHieb = " & inthieb & ") ORDER BY M2BaKollInfo.IDBa, IDKollektiv"

            ' The outer rows stay on the shared reader for the whole loop, which is why every
            ' nested query below runs on a different connection.
            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            reader = sqlCommand.ExecuteReader()
            'read the Baumartdata for the Hiebort
            If reader.HasRows = True Then
                ' Row ordinals: 1 IDBa, 2 Baumart, 3 Krone, 4 IDKollektiv, 5–7 X-Holz
                ' BHD/share/length, 8 Kronenbruch, 9/11 BHD min/max, 10/12 Aufarbeitungszopf
                ' min/max, 14 crown use %.
                Do While reader.Read()
                    ' sBa starts with the Baumart name, so it is never empty; the block at the end
                    ' of the loop is written for every row, and findings follow the name directly.
                    sBa = reader.GetValue(2)
                    ' IDBa and IDKollektiv are kept in Short variables for the nested WHERE
                    ' clauses; a null or a value outside the Short range throws here and ends the
                    ' whole check in the Catch.
                    intba = reader.GetValue(1)
                    flag = reader.GetValue(3)
                    intKoll = reader.GetValue(4)
                    'Fehlervariable muss zum Checken sofort wieder aufgefüllt werden 
                    strKey = " (IDHieb= " & inthieb & ", Baumart= " & sBa & ", Kollektiv= " & intKoll & ") "

                    'Checking the Aufarbeitungszopf
                    If reader.GetValue(10) = 0 Then
                        sBa = sBa & "FEHLER : Aufarbeitungszopf = " & reader.GetValue(10) & vbCrLf
                        chkfleg = False
                        AktFehler = " Aufarbeitungszopf = " & reader.GetValue(10)
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    If reader.GetValue(10) > reader.GetValue(12) Then
                        sBa = sBa & "FEHLER : Aufarbeitungszopf Minimum > Maximum " & vbCrLf
                        chkfleg = False
                        AktFehler = " Aufarbeitungszopf Minimum > Maximum "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    If reader.GetValue(10) > reader.GetValue(9) Then
                        sBa = sBa & "HINWEIS : Aufarbeitungszopf > BHD " & vbCrLf
                        FehlerQuelle = "  Aufarbeitungszopf > BHD "
                        ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                    End If
                    If reader.GetValue(12) > reader.GetValue(11) Then
                        sBa = sBa & "HINWEIS : Aufarbeitungszopf > BHD " & vbCrLf
                        FehlerQuelle = " Aufarbeitungszopf > BHD "
                        ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                    End If
                    ' Crown use is checked only when the Krone column is True and the value is not
                    ' null; the range 0 to 100 is inclusive, so 100 passes and 101 fails.
                    If flag = True Then 'keine Kronen-Ausahltung, Güte-Angabe ist notwendig ----------
                        'Checking the Kronen-Nutzungsgrad
                        If reader.GetValue(14) IsNot DBNull.Value Then
                            If (reader.GetValue(14) < 0 Or reader.GetValue(14) > 100) Then
                                sBa = sBa & "FEHLER : Kronen-Nutzungsgrad < 0 oder > 100 % " & vbCrLf
                                chkfleg = False
                                AktFehler = " Kronen-Nutzungsgrad < 0 oder > 100 % "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                        End If
                    End If '------------------------------------------------------------
                    'Checking the X-Holz
                    If reader.GetValue(5) > reader.GetValue(11) Then
                        sBa = sBa & "HINWEIS : X-Holz-lang BHD  > BHD-Maximum " & vbCrLf
                        FehlerQuelle = " X-Holz-lang BHD  > BHD-Maximum "
                        ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                    End If
                    ' Share limits are inclusive: −1 or 101 fail, 0 and 100 pass this range test.
                    If reader.GetValue(6) < 0 Or reader.GetValue(6) > 100 Then
                        sBa = sBa & "FEHLER : X-Holz-Anteil < 0 oder > 100 %" & vbCrLf
                        chkfleg = False
                        AktFehler = " X-Holz-Anteil < 0 oder > 100 % "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    ' A null X-Holz length is an error; when present, length and share must be
                    ' both zero or both non-zero.
                    If reader.IsDBNull(7) Then 'True
                        sBa = sBa & "FEHLER : Keine X-Holz-Angabe !" & vbCrLf
                        chkfleg = False
                        AktFehler = " Keine X-Holz-Angabe ! "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    Else
                        ' Lengths above 7 m only hint; 7 exactly passes.
                        If reader.GetValue(7) > 7 Then
                            sBa = sBa & "HINWEIS : X-Holz-Länge  > 7 m " & vbCrLf
                            FehlerQuelle = " X-Holz-Länge  > 7 m "
                            ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                        End If
                        ' Example: length 3 m with share 0 gives "X-Holz-Anteil = 0"; length 0
                        ' with share 20 gives "X-Holz-Länge = 0"; both 0 give no finding.
                        If reader.GetValue(7) > 0 Or reader.GetValue(6) > 0 Then
                            If reader.GetValue(6) = 0 Then
                                sBa = sBa & "FEHLER : X-Holz-Anteil = 0" & vbCrLf
                                chkfleg = False
                                AktFehler = " X-Holz-Anteil = 0 "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            If reader.GetValue(7) = 0 Then
                                sBa = sBa & "FEHLER : X-Holz-Länge = 0" & vbCrLf
                                chkfleg = False
                                AktFehler = " X-Holz-Länge = 0 "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                        End If
                    End If
                    'Checking the Kronenbruch
                    If reader.GetValue(8) < 0 Or reader.GetValue(8) > 100 Then
                        sBa = sBa & "FEHLER : Kronenbruch-Anteil < 0 oder > 100 %" & vbCrLf
                        chkfleg = False
                        AktFehler = " Kronenbruch-Anteil < 0 oder > 100 % "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If

                    ' DBConnection2 is opened per outer row because it is closed again after the
                    ' BHD loop and after the IL check.
                    If DBConnection2.State = ConnectionState.Closed Then
                        DBConnection2.Open()
                    End If
                    ' One row per BHD class recorded for this Hieb, Baumart and Kollektiv; each
                    ' class is then checked on its own.
                    sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD FROM M3GueteBHD " _
                        & " WHERE ((IDHieb = " & inthieb & ") AND (IDBa = " & intba & ") AND (IDKollektiv = " & intKoll & "))" _
                        & " ORDER BY IDBa, IDKollektiv"
                    sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                    reader3 = sqlCommand.ExecuteReader

                    'read the BHD-data for the Hiebort
                    If reader3.HasRows = True Then
                        Dim intbhd As Short
                        Do While reader3.Read()
                            intbhd = reader3.GetValue(3)

                            ' DBConnection3 is opened per BHD class and closed once that class's
                            ' grade reader is closed.
                            If DBConnection3.State = ConnectionState.Closed Then
                                DBConnection3.Open()
                            End If
                            'Checking the Guten
                            sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, StammAnt_pz, " _
                                & "GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 FROM M3GueteStamm " _
                                & " WHERE ((IDHieb = " & inthieb & ") AND (IDBa = " & intba & ") AND (IDKollektiv = " & intKoll & ") AND (IDBHD = " & intbhd & ")) " _
                                & "ORDER BY IDBa, IDKollektiv, IDBHD, IDGueteKoll"

                            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection3)
                            reader4 = sqlCommand.ExecuteReader
                            ' The key now names the BHD class too, so grade findings can be
                            ' traced; it is reset without BHD before the IL check.
                            strKey = " (IDHieb= " & inthieb & ", Baumart= " & reader.GetValue(2) & ", Kollektiv= " & intKoll & ", BHD= " & intbhd & " ) "

                            If reader4.HasRows = True Then
                                ' The total restarts per BHD class, so the shares of each class
                                ' must reach 100 on their own.
                                sumGAnt = 0
                                Do While reader4.Read()
                                    sumGAnt = sumGAnt + reader4.GetValue(5)
                                    ' Rule kept here: a row reads grade 1 for length 1, grade 2
                                    ' for length 2, grade 3 as the follow grade; each non-zero
                                    ' length needs its grade and a grade after it, without gaps.
                                    ' This branch handles an empty grade 3.
                                    If reader4.GetValue(10) Is DBNull.Value Then
                                        ' Length 2 set without grade 3 is an error for section 3;
                                        ' sections 2 and 1 are then still checked.
                                        If reader4.GetValue(9) <> 0 Then
                                            sBa = sBa & "FEHLER : Länge ohne Folgegüte beim Güte-Kollektiv " & reader4.GetValue(4) & " Abschnitt 3" & vbCrLf
                                            chkfleg = False
                                            AktFehler = " Länge ohne Folgegüte beim Güte-Kollektiv " & reader4.GetValue(4) & " Abschnitt 3"
                                            ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                            '----------------------------
                                            If reader4.GetValue(8) Is DBNull.Value Then 'güte 2
                                                ' A non-zero length 2 without grade 2 is an error
                                                ' for section 2.
                                                sBa = sBa & "FEHLER : Länge ohne Güte beim Güte-Kollektiv " & reader4.GetValue(4) & " Abschnitt 2" & vbCrLf
                                                chkfleg = False
                                                AktFehler = " Länge ohne Güte beim Güte-Kollektiv " & reader4.GetValue(4) & " Abschnitt 2 "
                                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                            Else
                                                ' With length 1 zero, grade 2 present and grade 1
                                                ' empty, the chain starts with a gap.
                                                If reader4.GetValue(7) = 0 Then     'Abschnitt 2 inkl. Falllänge beim Güte-Kollektiv
                                                    If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1
                                                        sBa = sBa & "FEHLER : GüteEingaben ohne Lücken machen " & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " GüteEingaben ohne Lücken machen "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                Else
                                                    ' Length 1 set but grade 1 empty is an error for
                                                    ' section 1.
                                                    If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1
                                                        sBa = sBa & "FEHLER : Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                End If
                                            End If
                                            '-----------------------------
                                        Else 'Länge 1
                                            ' Length 2 zero and grade 3 empty: with grade 2 also
                                            ' empty only section 1 is described.
                                            If reader4.GetValue(8) Is DBNull.Value Then 'Güte 2 ist leer
                                                ' Example: grade 1 empty, length 1 = 0, grade 2
                                                ' empty gives "Keine GüteEingaben"; a filled grade 1
                                                ' with length 1 = 0 gives no finding.
                                                If reader4.GetValue(7) = 0 Then
                                                    If reader4.GetValue(6) Is DBNull.Value Then 'Güte 1 ist leer
                                                        sBa = sBa & "FEHLER : Keine GüteEingaben beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " Keine GüteEingaben beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                Else
                                                    ' Length 1 set but nothing after it is an error
                                                    ' whether grade 1 is filled or not; e.g. grade 1
                                                    ' set, length 1 = 4, grades 2 and 3 empty.
                                                    sBa = sBa & "FEHLER : Länge ohne Folgegüte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                    chkfleg = False
                                                    AktFehler = " Länge ohne Folgegüte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                End If
                                            Else    'Güte 2 nicht leer, Güte 1 wegen fehlender Länge
                                                ' With grade 2 filled, length 1 must be non-zero,
                                                ' otherwise grade 2 has no section before it.
                                                If reader4.GetValue(7) = 0 Then
                                                    sBa = sBa & "FEHLER : GüteEingaben ohne Lücken machen " & vbCrLf
                                                    chkfleg = False
                                                    AktFehler = " GüteEingaben ohne Lücken machen "
                                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                Else
                                                    If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1
                                                        sBa = sBa & "FEHLER : Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                End If
                                                ' Outside the If/Else above, so an empty grade 1
                                                ' with length 1 set yields both messages. Example
                                                ' without findings: grade 1 set, length 1 = 4, grade
                                                ' 2 set, length 2 = 0, grade 3 empty.
                                                If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1 ist leer, Güte 2 ist ausgefüllt
                                                    sBa = sBa & "FEHLER : Keine Güte-Angabe beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                    chkfleg = False
                                                    AktFehler = " Keine Güte-Angabe beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Grade 3 filled: a non-zero length 2 needs grade 2 and,
                                        ' when length 1 is set, grade 1 as well.
                                        If reader4.GetValue(9) <> 0 Then 'Länge 2 gefüllt,Folgegüte ist in Güte 3
                                            If reader4.GetValue(8) Is DBNull.Value Then     'güte 2
                                                sBa = sBa & "FEHLER : Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 2" & vbCrLf
                                                chkfleg = False
                                                AktFehler = " Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 2 "
                                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                            Else
                                                ' Length 1 zero with grade 1 empty while grade 2 is
                                                ' present leaves a gap before section 2.
                                                If reader4.GetValue(7) = 0 Then
                                                    If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1
                                                        sBa = sBa & "FEHLER : GüteEingaben ohne Lücken machen  beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 2" & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " GüteEingaben ohne Lücken machen  beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 2 "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                Else
                                                    If reader4.GetValue(6) Is DBNull.Value Then     'Güte 1
                                                        sBa = sBa & "FEHLER : Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                                        chkfleg = False
                                                        AktFehler = " Länge ohne Güte beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Grade 3 filled while length 2 is 0 means grade 3 has
                                            ' no section before it, reported as a gap.
                                            sBa = sBa & "FEHLER : GüteEingaben ohne Lücke beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1" & vbCrLf
                                            chkfleg = False
                                            AktFehler = " GüteEingaben ohne Lücke beim Kollektiv " & reader4.GetValue(4) & " Abschnitt 1 "
                                            ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                        End If
                                    End If
                                Loop

                                ' Only a total below 100 is reported here: shares 60 and 30 give
                                ' 90 and an error, while 60 and 50 give 110 and pass this test.
                                If sumGAnt < 100 Then
                                    sBa = sBa & "FEHLER : Stammholz-Stammanteile ergeben nicht 100 %" & vbCrLf
                                    chkfleg = False
                                    AktFehler = " Stammholz-Stammanteile ergeben nicht 100 % "
                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                End If
                            Else
                                'Error: Keine Güten-Angaben!
                                sBa = sBa & "FEHLER : Keine Sth-Güte-Angaben" & vbCrLf
                                ' A BHD class without any grade row is an error for that class.
                                chkfleg = False
                                AktFehler = " Keine Sth-Güte-Angaben "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If

                            ' reader4 is closed before DBConnection3 so the next BHD class can
                            ' reopen the connection and run its own reader.
                            reader4.Close()
                            If DBConnection3.State = ConnectionState.Open Then
                                DBConnection3.Close()
                            End If
                        Loop

                    Else
                        'Error: Keine BHD-Angaben und somit keine Sth-Güte-Angaben
                        sBa = sBa & "FEHLER : Keine BHD-Angaben und somit keine Sth-Güte-Angaben" & vbCrLf
                        ' No BHD class at all means no grade rows were checked for this row; one
                        ' error stands for all of them.
                        chkfleg = False
                        AktFehler = " Keine BHD-Angaben und somit keine Sth-Güte-Angaben "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    reader3.Close()

                    ' Closed and reopened at once so the IL query starts on a connection with no
                    ' reader left from the BHD loop.
                    If DBConnection2.State = ConnectionState.Open Then
                        DBConnection2.Close()
                    End If

                    If DBConnection2.State = ConnectionState.Closed Then
                        DBConnection2.Open()
                    End If

                    ' Key back to Hieb/Baumart/Kollektiv, since IL shares belong to the Kollektiv
                    ' and not to a BHD class.
                    strKey = " (IDHieb= " & inthieb & ", Baumart= " & reader.GetValue(2) & ", Kollektiv= " & intKoll & ") "
                    'Schleife ueber alle Kollektive zur Baumart
                    'Checking the I-guten
                    sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDGuete, STammAnt_pz" _
                        & " FROM M3GueteIL  WHERE ((IDHieb = " & inthieb & ") AND (IDBa = " & intba & ") AND (IDKollektiv = " & intKoll & ")) " _
                        & "ORDER BY IDBa, IDKollektiv"
                    sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                    reader3 = sqlCommand.ExecuteReader
                    If reader3.HasRows = True Then
                        ' IL shares must total exactly 100: 50 + 40 = 90 and 50 + 60 = 110 both
                        ' fail; having no IL rows is a separate error.
                        sumGAnt = 0
                        Do While reader3.Read()
                            sumGAnt = sumGAnt + reader3.GetValue(4)
                        Loop
                        If sumGAnt < 100 Or sumGAnt > 100 Then
                            sBa = sBa & "FEHLER : Industrieholz-Anteile ergeben nicht 100 %" & vbCrLf
                            chkfleg = False
                            AktFehler = " Industrieholz-Anteile ergeben nicht 100 % "
                            ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                        End If
                    Else
                        'Error: Keine IL-Angaben!
                        sBa = sBa & "FEHLER : Keine IL-Güte-Angaben" & vbCrLf
                        chkfleg = False
                        AktFehler = " Keine IL-Güte-Angaben "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If

                    reader3.Close()

                    If DBConnection2.State = ConnectionState.Open Then
                        DBConnection2.Close()
                    End If

                    ' Always true in this method because sBa starts with the Baumart name, so
                    ' every Baumart/Kollektiv gets a block in the log.
                    If sBa <> "" Then
                        sWriteStr = sWriteStr & vbCrLf & "Baumart : " & reader.GetValue(2) & vbCrLf _
                                & "Kollektiv : " & reader.GetValue(4) & vbCrLf _
                                & sBa
                    End If

                Loop
            Else 'keine Aushaltungskriterien!!!
                ' No M2BaKollInfo row for the Hieb is one error reported with the Hieb-only key.
                sWriteStr = sWriteStr & vbCrLf & "FEHLER : Keine AushaltungsKriterien und Güte-Angaben!!" & vbCrLf
                chkfleg = False
                AktFehler = " Keine AushaltungsKriterien und Güte-Angaben!! "
                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
            End If

            reader.Close()

        Catch ex As Exception
            ' An exception stops all remaining rows; findings logged before it stay in sWriteStr
            ' and in the shared list.
            MsgBox(ex.Message)
            chkfleg = False
        Finally
            ' Closes the shared reader if an exception left it open; DBConnection1 itself is left
            ' open.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
            If DBConnection3.State = ConnectionState.Open Then
                DBConnection3.Close()
            End If
        End Try

        ' The Catch shows the message and sets chkfleg to False.
        Return chkfleg

    End Function

    '08.08.07 Optimierung ist nun eine Aufarbeitungs-Option
    Private Function CheckOpti(ByVal intHiebID As Integer) As Boolean
        'Läuft durch M5Lose und prüft, ob
        '   * Optimierungsangaben ok sind
        '   * etc.
        Dim chkfleg As Boolean
        ' Walks every Los with IDLosNr ≥ 0 of the Hieb and checks its M5LosWert value rows or its
        ' M5Holzpreise/M5KLPreise prices by optimisation type, then its length grid. Findings go
        ' to sLog, not sWriteStr. Only CheckPreise calls it.
        Dim readerLos As OleDbDataReader
        Dim reader3 As OleDbDataReader
        Dim reader4 As OleDbDataReader
        Dim FehlerQuelle As String = String.Empty
        Dim AktFehler As String = String.Empty
        Dim strKey As String = String.Empty

        ' sLog restarts here; CheckPreise appends its own list afterwards.
        chkfleg = True
        sLog = "Fehlerliste: Optimierung " & vbCrLf

        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' Both connections are needed: Lose on DBConnection1, value or price rows on
            ' DBConnection2.
            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If

            ' Picks the branch per Los: 0 skips the value, price and Langholz tests; above 1
            ' checks M5LosWert rows; any other non-zero value checks the price rows.
            Dim intOptArt As Integer = GetOptimierungsArt(intHiebID)
            ' Ordinals: 1 IDBa, 2 IDKollektiv, 3 IDLosNr, 14/15 length min/max m, 20 length
            ' rounding m, 25/26 mid diameter min/max cm, 27/28 top diameter min/max cm, 38 Baumart
            ' name.
            sSQL = "SELECT IDHieb, M4Los.IDBa, IDKollektiv, IDLosNr, Sortiment, " _
                    & " HKSSorteID, Prioritaet, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " _
                    & " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " _
                    & " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " _
                    & " DmDzmRind, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " _
                    & " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, MengeMin, MengeMax, IDSortiment, " _
                    & strSprachK & " AS Baumart, NbLb, DfMin_cm, DfMax_cm " _
                    & " FROM  Def1BaZuordnung INNER JOIN M4Los ON Def1BaZuordnung.IDBa = M4Los.IDBa " _
                    & " WHERE (IDHieb = " & intHiebID & ")" _
                    & " AND IDLosnr >= 0 " _
                    & " ORDER BY M4Los.IDBa, IDKollektiv, IDLosNr "

            strKey = "(IdHieb= " & intHiebID & ")"
            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            readerLos = sqlCommand.ExecuteReader
            If readerLos.HasRows = True Then
                Do While readerLos.Read()
                    ' Cleared per Los, so the log block below is written only for Lose with
                    ' findings.
                    sBa = ""
                    ' Key per Los; it stays until the next Los unless the price branch rewrites
                    ' it.
                    strKey = " (IDHieb= " & intHiebID & ", Baumart= " & readerLos.GetValue(38) & ", Kollektiv= " & readerLos.GetValue(2) & ", LosNr= " & readerLos.GetValue(3) & ")"

                    If intOptArt <> 0 Then
                        If intOptArt > 1 Then 'Kürzen
                            ' Ordinal 8 is the value the optimisation uses, 9 the diameter kind of the
                            ' value row's price row (DefM5DurchmesserArt): 2 makes Dmin_mm a top
                            ' diameter, otherwise a mid diameter.
                            sSQL = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, Laenge_cm, IDGuete, Dmin_mm, Dmax_mm, WertOptimierung," _
                                    & " (SELECT OptiDuArtID FROM M5Holzpreise WHERE M5Holzpreise.IDHieb = M5LosWert.IDHieb AND M5Holzpreise.IDBa = M5LosWert.IDBa" _
                                    & " AND M5Holzpreise.IDKollektiv = M5LosWert.IDKollektiv AND M5Holzpreise.IDLosNr = M5LosWert.IDLosNr AND M5Holzpreise.IDGuete = M5LosWert.IDGuete)" _
                                    & " FROM M5LosWert" _
                                    & " WHERE (IDHieb = " & intHiebID & ")" _
                                    & " AND (IDBA = " & readerLos.GetValue(1) & ")" _
                                    & " AND (IDKollektiv  = " & readerLos.GetValue(2) & ")" _
                                    & " AND (IDLosNr = " & readerLos.GetValue(3) & ")"

                            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                            reader3 = sqlCommand.ExecuteReader

                            If reader3.HasRows = True Then
                                Do While reader3.Read
                                    ' Lengths are metres in M4Los and centimetres here: min 4.0
                                    ' gives Int(400.5) = 400, so 390 cm fails. Max 0 means no
                                    ' upper bound, while 6.0 rejects anything above 600.
                                    If reader3.GetValue(4) < Int(readerLos.GetValue(14) * 100 + 0.5) Or _
                                            (readerLos.GetValue(15) > 0 And reader3.GetValue(4) > Int(readerLos.GetValue(15) * 100 + 0.5)) Then
                                        sBa = sBa & "FEHLER: Länge ... m " & vbCrLf
                                        chkfleg = False
                                        ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Länge ... m " & strKey)
                                    End If
                                    ' A zero Dmin_mm is an error; the price-row value is needed
                                    ' for the diameter tests that follow.
                                    If reader3.GetValue(6) = 0 Or reader3.GetValue(6) = 0 Then
                                        sBa = sBa & "FEHLER: Zopfdurchmesser angeben " & vbCrLf
                                        chkfleg = False
                                        ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Zopfdurchmesser angeben " & strKey)
                                    End If
                                    ' Diameters are cm in M4Los and mm here: a top minimum of 14.5
                                    ' gives Int(145.5) = 145, so 140 mm hints. A null kind falls
                                    ' through to the mid-diameter limits.
                                    If Not reader3.IsDBNull(9) AndAlso reader3.GetValue(9) = 2 Then
                                        If reader3.GetValue(6) < Int(readerLos.GetValue(27) * 10 + 0.5) Or _
                                                (readerLos.GetValue(28) > 0 And reader3.GetValue(6) > Int(readerLos.GetValue(28) * 10 + 0.5)) Then
                                            sBa = sBa & "HINWEIS: Zopfdurchmesser von " _
                                                & readerLos.GetValue(27) & " bis " & readerLos.GetValue(28) & " cm " & vbCrLf
                                            FehlerQuelle = "M5-Holzpreise Optimierung: Zopfdurchmesser von " _
                                            & readerLos.GetValue(27) & " bis " & readerLos.GetValue(28) & " cm "
                                            ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                                        End If
                                    Else
                                        ' Mid-diameter limits 25/26 apply whenever the kind is not
                                        ' 2; an upper limit of 0 is not tested, and out-of-range
                                        ' values only hint.
                                        If reader3.GetValue(6) < Int(readerLos.GetValue(25) * 10 + 0.5) Or _
                                                (readerLos.GetValue(26) > 0 And reader3.GetValue(6) > Int(readerLos.GetValue(26) * 10 + 0.5)) Then
                                            sBa = sBa & "HINWEIS: Mittendurchmesser von " _
                                            & readerLos.GetValue(25) & " bis " & readerLos.GetValue(26) & " cm " & vbCrLf
                                            FehlerQuelle = "M5-Holzpreise Optimierung: Mittendurchmesser von " _
                                            & readerLos.GetValue(25) & " bis " & readerLos.GetValue(26) & " cm " & vbCrLf
                                            ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                                        End If
                                    End If
                                    ' A zero optimisation value is an error for that value row.
                                    If reader3.GetValue(8) = 0 Then
                                        sBa = sBa & "FEHLER: Wert = 0 " & vbCrLf
                                        chkfleg = False
                                        ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Wert = 0 " & strKey)
                                    End If
                                Loop
                            Else
                                'Error: Keine Werte eingegeben!
                                sBa = sBa & "FEHLER: Keine Werte eingegeben !" & vbCrLf
                                ' A Los without any value row is an error.
                                chkfleg = False
                                ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Keine Werte eingegeben !" & strKey)
                            End If

                            ' Closed before the common test so DBConnection2 is free for the next
                            ' Los.
                            reader3.Close()

                        Else
                            ' Price branch: each M5Holzpreise row of the Los; ordinals 4 IDGuete,
                            ' 8 FlagDPreis, 9 Dpreis.
                            sSQL = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, IDGuete, " _
                                    & "Kaeufer, EinheitMengeID, EinheitErloesID, FlagDPreis," _
                                    & " Dpreis, Skonto_pz, MWSt_pz, LaengeRund_m" _
                                    & " FROM M5Holzpreise " _
                                    & " WHERE ((IDHieb = " & intHiebID & ")" _
                                    & " AND (IDBA = " & readerLos.GetValue(1) & ")" _
                                    & " AND (IDKollektiv  = " & readerLos.GetValue(2) & ")" _
                                    & " AND (IDLosNr = " & readerLos.GetValue(3) & "))"

                            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                            reader3 = sqlCommand.ExecuteReader

                            If reader3.HasRows = True Then
                                Dim intHKSSumme As Integer
                                Do While reader3.Read
                                    ' The total restarts for each price row, so each grade needs
                                    ' its own price.
                                    intHKSSumme = 0
                                    If reader3.GetValue(8) = True Then 'Durchschnittspreis
                                        ' With the average-price flag that price decides; CInt
                                        ' rounds, so 0.4 becomes 0 and counts as missing, while
                                        ' 45.6 becomes 46.
                                        intHKSSumme = CInt(reader3.GetValue(9))
                                    Else
                                        'SqlQuery um UmrechnungsFaktor verringert.
                                        DBConnection3.Open()
                                        ' DBConnection3 is opened just above without a state
                                        ' check, so it must be closed when this point is reached;
                                        ' it is closed again once the class prices are summed.
                                        sSQL = "SELECT IDHieb, IDBA, IDKollektiv, IDLosNr, IDGuete, " _
                                                & "HKSKLID, Preis" _
                                                & " FROM M5KLPreise " _
                                                & " WHERE (IDHieb = " & intHiebID & ")" _
                                                & " AND (IDBA = " & readerLos.GetValue(1) & ")" _
                                                & " AND (IDKollektiv  = " & readerLos.GetValue(2) & ")" _
                                                & " AND (IDLosNr = " & readerLos.GetValue(3) & ")" _
                                                & " AND (IDGuete = " & reader3.GetValue(4) & "))"
                                        ' Key with the Baumart name from FnGetBaumartName and the
                                        ' grade; it stays in strKey for the rest of this Los's
                                        ' messages.
                                        strKey = " (IDHieb= " & intHiebID & ", Baumart = " & FnGetBaumartName(readerLos.GetValue(1), strSprachK) _
                                                              & ", IDKollektiv  = " & readerLos.GetValue(2) _
                                                              & ", IDLosNr= " & readerLos.GetValue(3) & ")" _
                                                              & ", IDGuete = " & reader3.GetValue(4) & ")"

                                        sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection3)
                                        reader4 = sqlCommand.ExecuteReader

                                        If reader4.HasRows = True Then
                                            Do While reader4.Read
                                                ' Class prices are added up, e.g. 80 + 95 + 0 = 175;
                                                ' only a total of 0, from no rows or all zeros,
                                                ' counts as missing.
                                                intHKSSumme = intHKSSumme + reader4.GetValue(6)
                                            Loop
                                        End If
                                        reader4.Close()
                                        DBConnection3.Close()

                                    End If
                                    ' Also catches the average-price case when Dpreis rounds to 0.
                                    If intHKSSumme = 0 Then
                                        sBa = sBa & "FEHLER: Werte zu HKS-Preisen fehlen " & vbCrLf
                                        chkfleg = False
                                        ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Werte zu HKS-Preisen fehlen !" & strKey)
                                    End If
                                Loop
                            Else
                                'Error: Keine HKS-Preise!
                                sBa = sBa & "FEHLER: Keine HKS-Preise eingegeben !" & vbCrLf
                                chkfleg = False
                                ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Werte zu HKS-Preisen fehlen !" & strKey)
                            End If

                            ' Closed before the common test and before the next Los reuses
                            ' DBConnection2.
                            reader3.Close()
                        End If

                        'Gemeinsame Tests...
                        If readerLos.GetValue(15) = 0 Or (readerLos.GetValue(15) > 10 And readerLos.GetValue(15) <> readerLos.GetValue(14)) Then
                            'Gemeinsames Tun
                            sBa = sBa & "FEHLER: Optimierung bei Langholz nicht möglich !" & vbCrLf
                            chkfleg = False
                            ErrorListen.FehlerHinzufügen("M5-Holzpreise Optimierung: Optimierung bei Langholz nicht möglich !" & strKey)
                        End If
                    End If

                    'Los-Verteilung passt?
                    Dim intLaengeRund As Double = 0
                    Dim intAnzahl As Double = 0
                    intLaengeRund = readerLos.GetValue(20)
                    ' A rounding of 0 becomes 1 cm so the division below cannot be by zero.
                    If intLaengeRund = 0 Then intLaengeRund = 0.01
                    ' Count of possible lengths, rounded half up: min 4, max 6, rounding 0.1 give
                    ' Int(20 + 0.5) = 20; with rounding 0, treated as 1 cm, it would be 200.
                    intAnzahl = Int((readerLos.GetValue(15) - readerLos.GetValue(14)) / intLaengeRund + 1 / 2)
                    ' Hints only when rounding is below 25 cm and more than 10 lengths result; 4–6
                    ' m with rounding 0.2 gives 10 and no hint. This runs for every Los, whatever
                    ' the type.
                    If intLaengeRund * 100 < 25 And intAnzahl > 10 Then
                        sBa = sBa & "HINWEIS: Optimierung" _
                              & " - Längenrundung < 25 cm " & CStr(intAnzahl) & " mögliche Längen" _
                              & vbCrLf
                        FehlerQuelle = "M5-Holzpreise Optimierung" _
                            & " - Längenrundung < 25 cm " & CStr(intAnzahl) & " mögliche Längen"
                        ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                    End If
                    '---------------------------

                    If sBa <> "" Then
                            ' Block per Los with findings; Lose without findings add nothing to
                            ' sLog.
                            sLog = sLog & vbCrLf & "Baumart : " & readerLos.GetValue(38) & vbCrLf _
                              & "Kollektiv : " & readerLos.GetValue(2) & vbCrLf _
                              & "LosNr : " & readerLos.GetValue(3) & vbCrLf _
                              & sBa
                    End If
                Loop
            End If

            readerLos.Close()

        Catch ex As Exception
            ' The message box is the only report of the exception; Lose after the failing one are
            ' not checked.
            MsgBox(ex.Message)
            ' As in CheckGueten and CheckPreise, an exception here makes the result False.
            chkfleg = False
        Finally
            ' DBConnection1 stays open because CheckPreise goes on using it after this call.
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
            If DBConnection3.State = ConnectionState.Open Then
                DBConnection3.Close()
            End If
        End Try

        Return chkfleg

    End Function

    ''' <summary>
    ''' Checks the M5Holzpreise rows of the Hieb. Optionally it first checks that each calculated
    ''' result Los has a price row. Then per price row it checks the average price or the units, the
    ''' Messzahl rule and the class prices. Errors and exceptions clear the result, hints leave it.
    ''' For sorting type 2, CheckOpti runs first and its False result is carried over.
    ''' </summary>
    Public Function CheckPreise(ByVal flagVorkalkulation As Boolean, ByVal intHiebID As Integer) As Boolean
        Dim intOptArt As Short
        Dim performFormelCheck As Boolean

        ' In-memory copy of the price rows, used only for key lookups in the Vorkalkulation check.
        Dim dsHolzPreise As New DataSet()
        Dim daHolzPreise As OleDbDataAdapter = Nothing
        Dim dpPreis As Double
        ' Five key columns, filled in the order the lookup key array must follow.
        Dim pkPreis(4) As DataColumn
        Dim dtrReader As OleDbDataReader
        Dim rowLosPreis As DataRow
        Dim intBa As Short
        Dim intKoll, Inthks, intLos As Integer
        Dim fltSkonto As Single
        Dim FehlerQuelle As String = String.Empty
        Dim AktFehler As String = String.Empty
        Dim strKey As String = String.Empty
        Dim strMethodenName As String = "M5-Holzpreise "

        ' These steps and the Fill below run before the Try, so a failure here reaches the caller
        ' instead of the message box.
        If DBConnection1.State = ConnectionState.Closed Then
            DBConnection1.Open()
        End If

        'Satz aus M5-Holzpreise holen
        sSQL = "SELECT M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, " _
                & " M5Holzpreise.Sortiment, M4Los.HKSSorteID, M5Holzpreise.IDGuete, M5Holzpreise.EinheitMengeID, M5Holzpreise.Vol_EfmoR, " _
                & " M5Holzpreise.Vol_EfmmR, M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, " _
                & " M5Holzpreise.Skonto_pz, M5Holzpreise.MwSt_pz, M5Holzpreise.Kaeufer " _
                & " FROM M4Los INNER JOIN M5Holzpreise ON (M4Los.IDLosNr = M5Holzpreise.IDLosNr) " _
                & " AND (M4Los.IDKollektiv = M5Holzpreise.IDKollektiv) AND (M4Los.IDBa = M5Holzpreise.IDBa) " _
                & " AND (M4Los.IDHieb = M5Holzpreise.IDHieb) " _
                & " WHERE (M5Holzpreise.IDHieb = " & intHiebID & ") ORDER BY M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, " _
                & " M5Holzpreise.IDLosnr, M5Holzpreise.IDGuete "

        strKey = "(IdHieb= " & intHiebID & ")"
        daHolzPreise = New OleDbDataAdapter(sSQL, DBConnection1)
        ' Loads every price row of the Hieb that has a matching M4Los row.
        daHolzPreise.Fill(dsHolzPreise, "M5Holzpreise")

        'Primary Key auf Tabellen-Objekt einstellen
        'Das Falsche Set liefert sonst Fehler...
        pkPreis(0) = dsHolzPreise.Tables("M5Holzpreise").Columns("IDHieb")
        pkPreis(1) = dsHolzPreise.Tables("M5Holzpreise").Columns("IDBa")
        pkPreis(2) = dsHolzPreise.Tables("M5Holzpreise").Columns("IDKollektiv")
        pkPreis(3) = dsHolzPreise.Tables("M5Holzpreise").Columns("IDLosNr")
        pkPreis(4) = dsHolzPreise.Tables("M5Holzpreise").Columns("IDGuete")

        ' Rows.Find in the Vorkalkulation check needs this key; its five values must come in this
        ' column order.
        dsHolzPreise.Tables("M5Holzpreise").PrimaryKey = pkPreis
        daHolzPreise.MissingSchemaAction = MissingSchemaAction.AddWithKey

        'Merker setzen...
        intBa = 0
        ' Remembered Baumart, Kollektiv, Los, grade and Skonto of the last per-grade row; starting
        ' at 0 means the first row never matches, as the query returns only IDLosNr > 0.
        intKoll = 0
        intLos = 0
        Inthks = 0
        fltSkonto = 0.0
        performFormelCheck = True
        ' The returned type decides whether CheckOpti runs; only 2 does.
        intOptArt = GetSortierungsArt(intHiebID)
        If intOptArt = 2 Then
            ' An optimisation error makes the whole price check return False even if the prices
            ' themselves pass.
            If Not CheckOpti(intHiebID) Then 'False 
                performFormelCheck = False
            End If
            ' Appends to the log CheckOpti started, so both lists end up together in sLog.
            sLog = sLog & vbCrLf & "Fehlerliste: Holz-Preise" & vbCrLf
        Else
            ' Without CheckOpti the log restarts with the price header only.
            sLog = "Fehlerliste: Holz-Preise" & vbCrLf
        End If

        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If
            'For Remote UCheckDB
            If UserDBConnection1.State = ConnectionState.Closed Then
                ' The user database holds the calculated results read in the Vorkalkulation check.
                UserDBConnection1.Open()
            End If

            'Komplett-Kopie prüfen!
            If flagVorkalkulation Then
                ' Every result Los with a volume above 0 should have a price row with the same
                ' five key values.
                sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GueteID, " _
                                    & "HKSSorteID, Sortimentname,  " _
                                    & " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDM_cmoR, Anzahl, BaumartName, GueteName " _
                                    & " FROM M5ResLos WHERE (Vol_EfmoR > 0)"

                sqlCommand = New OleDb.OleDbCommand(sSQL, UserDBConnection1)
                reader = sqlCommand.ExecuteReader()
                If reader.HasRows = True Then
                    Do While reader.Read
                        Dim objKey1(4) As Object
                        objKey1(0) = reader.GetValue(0)
                        objKey1(1) = reader.GetValue(1)
                        objKey1(2) = reader.GetValue(2)
                        objKey1(3) = reader.GetValue(3)
                        objKey1(4) = reader.GetValue(4)

                        ' The table lookup by name ignores case, so this finds the table filled as
                        ' M5Holzpreise. Grade −1 result rows are never reported; others only for
                        ' HKSSorteID below 4 or equal to 5, once per missing row.
                        rowLosPreis = dsHolzPreise.Tables("M5HolzPreise").Rows.Find(objKey1)
                        If rowLosPreis Is Nothing AndAlso _
                           reader.GetValue(4) <> -1 Then
                            If reader.GetValue(5) < 4 Then
                                sLog = sLog & "HINWEIS : Es sind nicht alle Lose mit fm-Werten kopiert! " & vbCrLf
                                FehlerQuelle = strMethodenName & ": Es sind nicht alle Lose mit fm-Werten kopiert!"
                                ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                            End If
                            If reader.GetValue(5) = 5 Then
                                sLog = sLog & "HINWEIS : Es sind nicht alle Lose mit fm-Werten kopiert! " & vbCrLf
                                FehlerQuelle = strMethodenName & ": Es sind nicht alle Lose mit fm-Werten kopiert! "
                                ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                            End If
                        End If
                    Loop
                End If
                reader.Close()

            End If

            ' IDLosNr > 0 and IDGuete descending put a Los's grade −1 row after its single-grade
            ' rows. Ordinals: 4 grade, 5 mass unit, 8 price unit, 9 FlagDPreis, 10 Dpreis, 12
            ' Skonto, 14 Baumart, 15 grade name.
            sSQL = "SELECT M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, " _
                    & " M5Holzpreise.IDGuete, M5Holzpreise.EinheitMengeID, M5Holzpreise.Vol_EfmoR, M5Holzpreise.Vol_EfmmR, " _
                    & " M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5Holzpreise.MwSt_pz, " _
                    & " M5Holzpreise.Skonto_pz, M5Holzpreise.Kaeufer, Def1BaZuordnung." & strSprachK & " AS " _
                    & "Baumart, Def1Gueteklassen.Guete " _
                    & " FROM (Def1Gueteklassen INNER JOIN M5Holzpreise ON Def1Gueteklassen.IDGuete = " _
                    & "M5Holzpreise.IDGuete) " _
                    & " INNER JOIN Def1BaZuordnung ON M5Holzpreise.IDBa = Def1BaZuordnung.IDBa " _
                    & " WHERE ((M5Holzpreise.IDHieb = " & intHiebID & ") AND (M5Holzpreise.IDLosNr >0)) " _
                    & " ORDER BY M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete desc"

            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            reader = sqlCommand.ExecuteReader

            If reader.HasRows = True Then

                Do While reader.Read
                    ' Cleared per price row, so only rows with findings get a log block.
                    sBa = ""
                    strKey = " (IDHieb= " & intHiebID & ", Baumart= " & reader.GetValue(14) & ", Kollektiv= " & reader.GetValue(2) _
                            & ", LosNr= " & reader.GetValue(3) & ", Guete= " & reader.GetValue(15) & ")"

                    'jeweils Güte=-1 -> über alles gemeinsam getarnt
                    If intBa = reader.GetValue(1) And intKoll = reader.GetValue(2) And intLos = reader.GetValue(3) Then
                        If reader.GetValue(4) <> Inthks AndAlso (reader.GetValue(4) = -1) Then
                            sBa = sBa & "HINWEIS : Preise für einzelne Güten und über ALLE Güten hinweg vergeben. " & vbCrLf _
                                & "Programm verwendet die Preise für Einzel-Güten."
                            FehlerQuelle = strMethodenName & ": Preise für einzelne Güten und über ALLE Güten hinweg vergeben. " & vbCrLf _
                                          & vbTab & "Programm verwendet die Preise für Einzel-Güten."
                            ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                        End If
                        ' A null Skonto counts as 0, matching how the remembered Skonto is stored
                        ' below.
                        If If(reader.IsDBNull(12), 0, reader.GetValue(12)) <> fltSkonto Then
                            sBa = sBa & "HINWEIS : Keine einheitlichen Skonto-% für die verschiedenen Güten " & vbCrLf
                            FehlerQuelle = strMethodenName & ": Keine einheitlichen Skonto-% für die verschiedenen Güten "
                            ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                        End If
                    End If
                    ' With the average-price flag only Dpreis is checked and must be above 0;
                    ' units and class prices of that row are not checked.
                    If reader.GetValue(9) = True Then
                        If reader.GetValue(10) <= 0 Then
                            sBa = sBa & "FEHLER : Kein Durchschnittspreis erfasst!" & vbCrLf
                            performFormelCheck = False
                            AktFehler = strMethodenName & ": Kein Durchschnittspreis erfasst ! "
                            ErrorListen.FehlerHinzufügen(AktFehler & strKey)
                        End If
                    Else
                        ' Without an average price both the mass unit and the price unit must be
                        ' non-zero.
                        If reader.GetValue(5) = 0 Then
                            sBa = sBa & "FEHLER : Keine Masseneinheit!" & vbCrLf
                            performFormelCheck = False
                            AktFehler = strMethodenName & ": Keine Masseneinheit! "
                            ErrorListen.FehlerHinzufügen(AktFehler & strKey)
                        End If
                        If reader.GetValue(8) = 0 Then
                            sBa = sBa & "FEHLER : Keine Preiseinheit!" & vbCrLf
                            performFormelCheck = False
                            AktFehler = strMethodenName & ": Keine Preiseinheit! "
                            ErrorListen.FehlerHinzufügen(AktFehler & strKey)
                        End If
                        ' These values feed the same-Los comparison for the next row.
                        intBa = reader.GetValue(1)
                        intKoll = reader.GetValue(2)
                        intLos = reader.GetValue(3)
                        Inthks = reader.GetValue(4)
                        If reader.IsDBNull(12) Then
                            fltSkonto = 0.0
                        Else
                            fltSkonto = reader.GetValue(12)
                        End If

                        'Messzahl-Klasse checken.
                        sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, HKSSorteID " _
                            & " FROM M4Los " _
                            & " WHERE (IDHieb = " & intHiebID & ") AND IDBa = ("
                        sSQL = sSQL & intBa & ") AND IDKollektiv = ("
                        sSQL = sSQL & intKoll & ") AND IDLosNr = ("
                        sSQL = sSQL & intLos & ")"
                        ' Reads the Los's HKSSorteID on DBConnection2 while the price reader keeps
                        ' DBConnection1.
                        sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                        dtrReader = sqlCommand.ExecuteReader

                        If dtrReader.HasRows = True Then
                            'only 1 Output-Row possible.
                            dtrReader.Read()
                            ' Price unit 2 is allowed only with HKSSorteID 1 or lower; e.g. unit 2
                            ' with sort 3 is an error.
                            If reader.GetValue(8) = 2 And dtrReader.GetValue(4) > 1 Then
                                sBa = sBa & "FEHLER : Messzahl nur für Stammholz!" & vbCrLf
                                performFormelCheck = False
                                ErrorListen.FehlerHinzufügen(strMethodenName & ": Messzahl nur für Stammholz! " & strKey)
                            End If
                        End If
                        ' Closed before the class-price reader reuses DBConnection2.
                        dtrReader.Close()
                        '---------------------

                        sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, " _
                            & "HKSKLID, Preis " _
                            & " FROM M5KLPreise " _
                            & " WHERE (IDHieb = " & intHiebID & ") AND IDBa = ("
                        sSQL = sSQL & intBa & ") AND IDKollektiv = ("
                        sSQL = sSQL & intKoll & ") AND IDLosNr = ("
                        sSQL = sSQL & intLos & ") AND IDGuete = ("
                        sSQL = sSQL & reader.GetValue(4) & ")"
                        ' Class prices of this grade; each null or non-positive price gives a
                        ' hint, so the hint can repeat once per class.
                        sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                        dtrReader = sqlCommand.ExecuteReader

                        If dtrReader.HasRows = True Then
                            Do While dtrReader.Read
                                If dtrReader.GetValue(6) Is DBNull.Value Then
                                    dpPreis = 0
                                Else
                                    dpPreis = dtrReader.GetValue(6)
                                End If

                                If dpPreis <= 0 Then
                                    sBa = sBa & "HINWEIS: Holzpreis unvollständig !" & vbCrLf
                                    FehlerQuelle = strMethodenName & ": Holzpreis unvollständig ! "
                                    ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
                                End If
                            Loop
                        End If
                        dtrReader.Close()
                    End If

                    'Fehler sind aufgelaufen -> Log
                    If sBa <> "" Then
                        ' The block names Baumart, Kollektiv, Los and grade of the row.
                        sLog = sLog & vbCrLf & "Baumart : " & reader.GetValue(14) & vbCrLf _
                            & "Kollektiv : " & reader.GetValue(2) & vbCrLf _
                            & "LosNr : " & reader.GetValue(3) & vbCrLf _
                            & "Güte : " & reader.GetValue(15) & vbCrLf _
                            & sBa
                    End If

                Loop
            Else
                ' No price row with IDLosNr > 0 only hints and does not change the result.
                sLog = sLog & "HINWEIS : Keine Holzpreise erfaßt !" & vbCrLf
                FehlerQuelle = strMethodenName & ": Keine Holzpreise erfaßt ! "
                ErrorListen.HinweisHinzufügen(FehlerQuelle & strKey)
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            performFormelCheck = False
        Finally
            ' DBConnection2 and the user connection are closed; DBConnection1 stays open.
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If
        End Try

        ' The Catch shows the message and sets the result to False.
        Return performFormelCheck

    End Function


    ''' <summary>
    ''' Checks the Lose of a Hieb: energy-wood shares or the existence of Lose, then per
    ''' Baumart/Kollektiv each Los's length, diameter, IL-B/K/W and volume limits, and finally the
    ''' mix of sorts per Kollektiv. Returns False after any error-level finding or exception; its
    ''' log is sWriteStr.
    ''' </summary>
    Public Function CheckLos(ByVal inthieb As Integer) As Boolean

        Dim flegMwSt, bMStammholz As Boolean
        Dim chkfleg As Boolean
        ' flegkoll is indexed by HKSSorteID 1–4 and flegBKW by the flags at ordinals 11–13; index
        ' 0 of both is never set.
        Dim flegkoll(4), flegBKW(3) As Boolean
        Dim reader3 As OleDbDataReader
        ' Start of the smallest HKS class; it stays 0 when there is none.
        Dim intBHD_Min_MindestMittenDurch As Integer
        Dim FehlerQuelle As String = String.Empty
        Dim AktFehler As String = String.Empty
        Dim strKey As String = " (IDHieb= " & inthieb & ")"
        Dim strMethodenName As String = "M4-Lose "
        chkfleg = True
        ' Restarting sWriteStr drops an earlier CheckGueten log.
        sWriteStr = "Fehlerliste: Lose " & vbCrLf

        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If

            ' The smallest positive vonDM_cm is the minimum mid diameter for sort 1; with no row
            ' it stays 0, and the sort-1 test never fires for non-negative diameters.
            sSQL = "SELECT IDHKSKL, vonDM_cm FROM Def1KlasseHKS WHERE vonDM_cm  > 0 ORDER BY vonDM_cm "
            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            reader = sqlCommand.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                intBHD_Min_MindestMittenDurch = reader.GetValue(1)
            End If
            reader.Close()

            sSQL = "SELECT IDHieb, M4_Energieholzflag, M4_OptimierungsartID, M4_SortierungsartID " _
                & " FROM M1HiebID WHERE IDHieb  = " & inthieb
            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                reader.Read()
                '08.08.07 Opt/Sort neu
                bMStammholz = CBool(reader.GetValue(1))
                If reader.GetValue(1) = True Then
                    'sämtliche Aushaltungskriterien müssen hierfür weg!
                    sSQL = "SELECT IDHieb, IDBAGr, Sum(DerbholzNutz_pz) as SumDerb, Sum(ReisigNutz_pz) as SumReisig " _
                        & " FROM M4EnergieHolzNutzung " _
                        & " GROUP BY IDHieb, IDBaGr HAVING(M4EnergieHolzNutzung.IDHieb = " & inthieb & ") ORDER BY IDHieb, IDBaGr "

                    ' Sums per Baumart group of the Hieb; the HAVING clause limits the groups to
                    ' this Hieb.
                    sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                    reader3 = sqlCommand.ExecuteReader

                    If reader3.HasRows = True Then
                        Do While reader3.Read
                            ' Either sum above 100 is an error, e.g. Derbholz 60 + 50 = 110;
                            ' exactly 100 passes.
                            If reader3.GetValue(2) > 100 Or reader3.GetValue(3) > 100 Then
                                sWriteStr = sWriteStr & "FEHLER: Energieholz-Nutzung > 100 % bei Baumartengruppe " & reader3.GetValue(1)
                                chkfleg = False
                                AktFehler = " Energieholz-Nutzung > 100 % bei Baumartengruppe " & reader3.GetValue(1)
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                        Loop
                    Else
                        'Error: No Los for this Hieb
                        sWriteStr = sWriteStr & "FEHLER: Keine Angabe für Energieholz bei Hieb-ID:  " & inthieb
                        ' A flagged Hieb without energy-wood rows is an error.
                        chkfleg = False
                        AktFehler = " Keine Angabe für Energieholz "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    reader3.Close()
                Else
                    ' Without energy wood the Hieb needs at least one Los.
                    sSQL = "SELECT IDHieb FROM M4Los WHERE IDHieb  = " & inthieb
                    sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                    reader3 = sqlCommand.ExecuteReader

                    ' Rows present means nothing to report, so the Then branch is empty.
                    If reader3.HasRows = True Then
                    Else
                        sWriteStr = sWriteStr & "FEHLER: Keine Lose angelegt und keine Energieholz-Angaben gemacht!"
                        chkfleg = False
                        AktFehler = " Keine Lose angelegt und keine Energieholz-Angaben gemacht! "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                    reader3.Close()
                End If
            End If
            reader.Close()


            ' Outer rows: 1 IDBa, 2 IDKollektiv, 3 minimum Aufarbeitungszopf, 5 Baumart name. They
            ' stay on DBConnection1 while the Lose use DBConnection2 and CheckGuetefolge uses
            ' DBConnection3.
            sSQL = "SELECT IDHieb, M2BaKollInfo.IDBa, IDKollektiv, M3_AzopfMin_cmmR, M3_AzopfMax_cmmR, " _
                & strSprachK & " AS Baumart " _
                & " FROM  Def1BaZuordnung INNER JOIN M2BaKollInfo ON Def1BaZuordnung.IDBa = M2BaKollInfo.IDBa " _
                & " WHERE (IDHieb = " & inthieb & ") " _
                & " ORDER BY M2BaKollInfo.IDBa, IDKollektiv "

            sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                Do While reader.Read()
                    ' All flags restart for each Baumart/Kollektiv, so the sort-mix hints are
                    ' judged per Kollektiv.
                    flegkoll(1) = False
                    flegkoll(2) = False
                    flegkoll(3) = False
                    flegkoll(4) = False
                    flegBKW(1) = False
                    flegBKW(2) = False
                    flegBKW(3) = False
                    Dim intBaumatID As Integer = 0
                    flegMwSt = False

                    ' Same columns and ordinals as the Los query in CheckOpti, limited to this
                    ' Baumart and Kollektiv.
                    sSQL = "SELECT IDHieb, M4Los.IDBa, IDKollektiv, IDLosNr, Sortiment, " _
                    & " HKSSorteID, Prioritaet, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " _
                    & " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " _
                    & " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " _
                    & " DmDzmRind, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " _
                    & " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, MengeMin, MengeMax, IDSortiment, " _
                    & strSprachK & " AS Baumart, NbLb, DfMin_cm, DfMax_cm " _
                    & " FROM  Def1BaZuordnung INNER JOIN M4Los ON Def1BaZuordnung.IDBa = M4Los.IDBa " _
                    & " WHERE (IDHieb = " & inthieb & ") and (M4Los.IDBa = " & reader.GetValue(1) & ")" _
                    & " AND (IDKollektiv = " & reader.GetValue(2) & ")" _
                    & " AND IDLosnr >= 0 " _
                    & " ORDER BY M4Los.IDBa, IDKollektiv, IDLosNr "

                    sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection2)
                    reader3 = sqlCommand.ExecuteReader

                    If reader3.HasRows = True Then
                        Do While reader3.Read()
                            ' Any Los row marks the Kollektiv as having Lose.
                            flegMwSt = True
                            sBa = ""

                            strKey = "(IDHieb= " & inthieb & ", Baumart= " & reader3.GetValue(38) & ", Kollektiv= " & reader3.GetValue(2) & ", LosNr= " & reader3.GetValue(3) & ")"
                            ' NbLb of the row; after the loop it holds the last Los's value, or 0
                            ' if there was none.
                            intBaumatID = reader3.GetValue(39)
                            ' A HKSSorteID outside 0–4 or a null throws here and ends the check in
                            ' the Catch.
                            flegkoll(reader3.GetValue(5)) = True

                            ' For sort 2 the three flags record which of B/K/W occur in any Los of
                            ' the Kollektiv.
                            If reader3.GetValue(5) = 2 Then ' = Type Scheitholz
                                If reader3.GetValue(11) Then
                                    flegBKW(1) = True
                                End If
                                If reader3.GetValue(12) Then
                                    flegBKW(2) = True
                                End If
                                If reader3.GetValue(13) Then
                                    flegBKW(3) = True
                                End If
                            End If


                            'Aushaltungskriterien und Güte ist bereits, jetzt kann gecheckt werden
                            If reader3.GetValue(14) <= 0 Then
                                sBa = sBa & "FEHLER: Länge-Minimum <= 0 " & vbCrLf
                                chkfleg = False
                                AktFehler = " Länge-Minimum <= 0 . "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            If reader3.GetValue(14) > 18 Then
                                sBa = sBa & "HINWEIS: Länge-Minimum > 18 m " & vbCrLf
                                FehlerQuelle = " Länge-Minimum > 18 m . "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            ' A maximum of 0 means no upper bound, so max < min is tested only
                            ' when max > 0; 4–3 m fails, 4–0 passes.
                            If reader3.GetValue(15) > 0 And reader3.GetValue(15) < reader3.GetValue(14) Then
                                sBa = sBa & "FEHLER: Länge (Minimum/Maximum) " & vbCrLf
                                chkfleg = False
                                AktFehler = " Länge (Minimum/Maximum). "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            ' Foot, mid and top diameter pairs follow the same rule: a maximum of
                            ' 0 disables the comparison.
                            If reader3.GetValue(41) > 0 And reader3.GetValue(40) > reader3.GetValue(41) Then
                                sBa = sBa & "FEHLER: Fußdurchmesser Maximum < Minimum" & vbCrLf
                                chkfleg = False
                                AktFehler = " Fußdurchmesser Maximum < Minimum. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            If reader3.GetValue(26) > 0 And reader3.GetValue(25) > reader3.GetValue(26) Then
                                sBa = sBa & "FEHLER: Mittendurchmesser Maximum < Minimum" & vbCrLf
                                chkfleg = False
                                AktFehler = " Mittendurchmesser Maximum < Minimum. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            If reader3.GetValue(28) > 0 And reader3.GetValue(27) > reader3.GetValue(28) Then
                                sBa = sBa & "FEHLER: Zopfdurchmesser Maximum < Minimum" & vbCrLf
                                chkfleg = False
                                AktFehler = " Zopfdurchmesser Maximum < Minimum. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            ' Top against mid diameter comparisons only hint.
                            If reader3.GetValue(25) > 0 And reader3.GetValue(27) > reader3.GetValue(25) Then
                                sBa = sBa & "HINWEIS: Zopfdurchmesser Minimum > Mitten-Durchmesser Minimum" & vbCrLf
                                FehlerQuelle = ": Zopfdurchmesser Minimum > Mitten-Durchmesser Minimum"
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            If reader3.GetValue(26) > 0 And reader3.GetValue(28) > reader3.GetValue(26) Then
                                sBa = sBa & "HINWEIS: Zopfdurchmesser Maximum > Mitten-Durchmesser Maximum" & vbCrLf
                                FehlerQuelle = " Zopfdurchmesser Maximum > Mitten-Durchmesser Maximum "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If

                            ' Diameters are compared with the Kollektiv's minimum
                            ' Aufarbeitungszopf from the outer row, skipping limits of 0; e.g.
                            ' zopf 12 and mid minimum 10 give a hint.
                            If reader3.GetValue(25) > 0 And reader3.GetValue(25) < reader.GetValue(3) Then  'reader=AufarbeitungsZopf
                                sBa = sBa & "HINWEIS: Mittendurchmesser Minimum < Aufarbeitungszopf " & vbCrLf
                                FehlerQuelle = " Mittendurchmesser Minimum < Aufarbeitungszopf. "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            If reader3.GetValue(27) > 0 And reader3.GetValue(27) < reader.GetValue(3) Then 'reader=AufarbeitungsZopf
                                sBa = sBa & "HINWEIS: Zopfdurchmesser Minimum < Aufarbeitungszopf " & vbCrLf _
                                    & "(Aushaltung nur bis Aufarbeitungszopf)" & vbCrLf
                                FehlerQuelle = " Zopfdurchmesser Minimum < Aufarbeitungszopf. "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            If reader3.GetValue(26) > 0 And reader3.GetValue(26) < reader.GetValue(3) Then  'reader=AufarbeitungsZopf
                                sBa = sBa & "HINWEIS: Mittendurchmesser Maximum < Aufarbeitungszopf " & vbCrLf
                                FehlerQuelle = " Mittendurchmesser Maximum < Aufarbeitungszopf "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            If reader3.GetValue(28) > 0 And reader3.GetValue(28) < reader.GetValue(3) Then 'reader=AufarbeitungsZopf
                                sBa = sBa & "HINWEIS: Zopfdurchmesser Maximum < Aufarbeitungszopf " & vbCrLf _
                                    & "(Aushaltung nur bis Aufarbeitungszopf)" & vbCrLf
                                FehlerQuelle = " Zopfdurchmesser Maximum < Aufarbeitungszopf. "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            ' Sort 1 only; e.g. a smallest class start of 20 and a mid minimum of
                            ' 15 give a hint.
                            If reader3.GetValue(5) = 1 And _
                               reader3.GetValue(25) < intBHD_Min_MindestMittenDurch Then 'Stammholz
                                sBa = sBa & "HINWEIS: Mindest-Mittendurchmesser für STH < " _
                                    & intBHD_Min_MindestMittenDurch & vbCrLf
                                FehlerQuelle = " Mindest-Mittendurchmesser für STH < " _
                                 & intBHD_Min_MindestMittenDurch.ToString & " . "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            ' NbLb 2 is not allowed together with Entrindet. The same code 2
                            ' in NbLb is used for the hardwood hint after the loop.
                            If reader3.GetValue(39) = 2 And reader3.GetValue(29) = True Then
                                sBa = sBa & "FEHLER: Entrindung für Laubholz" & vbCrLf
                                chkfleg = False
                                AktFehler = " Entrindung für Laubholz. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            ' A sort-2 Los needs at least one of B/K/W.
                            If reader3.GetValue(5) = 2 And _
                                reader3.GetValue(11) = False And _
                                reader3.GetValue(12) = False And _
                                reader3.GetValue(13) = False Then
                                sBa = sBa & "FEHLER: Keine IL-Angabe B/K/W" & vbCrLf
                                chkfleg = False
                                AktFehler = " Keine IL-Angabe B/K/W. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            ' B and K together are an error, whatever the sort.
                            If reader3.GetValue(11) = True And reader3.GetValue(12) = True Then
                                sBa = sBa & "FEHLER: IL-B und IL-K zusammen nicht möglich" & vbCrLf
                                chkfleg = False
                                AktFehler = " IL-B und IL-K zusammen nicht möglich. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If
                            'MUSS DIE IL_B-Minimum-Länge geprüft werden?
                            If reader3.GetValue(11) = True And reader3.GetValue(13) = False And reader3.GetValue(14) < 3 Then
                                sBa = sBa & "HINWEIS: IL-B Länge-Minimum < 3 m" & vbCrLf
                                FehlerQuelle = " IL-B Länge-Minimum < 3 m. "
                                ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                            End If
                            ' K, or W without B, needs a positive length maximum; K set with max 0
                            ' fails, while B and W without K are not tested.
                            If (reader3.GetValue(12) = True Or (reader3.GetValue(11) = False And reader3.GetValue(13) = True)) And reader3.GetValue(15) <= 0 Then
                                sBa = sBa & "Fehler: IL-K/W Länge-Maximum <= 0" & vbCrLf
                                chkfleg = False
                                AktFehler = " IL-K/W Länge-Maximum <= 0. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If

                            ' A volume limit needs a mass unit above 0; a null and a non-positive
                            ' unit give the same error.
                            If reader3.GetValue(35) > 0 Or reader3.GetValue(36) > 0 Then
                                If reader3.GetValue(21) Is DBNull.Value Then
                                    sBa = sBa & "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbCrLf
                                    chkfleg = False
                                    AktFehler = " Fehlende Mengeneinheit für Volumenbegrenzung. "
                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                ElseIf reader3.GetValue(21) <= 0 Then
                                    sBa = sBa & "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbCrLf
                                    chkfleg = False
                                    AktFehler = " Fehlende Mengeneinheit für Volumenbegrenzung "
                                    ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                                End If
                            End If

                            ' A volume maximum of 0 disables the min > max test.
                            If reader3.GetValue(36) > 0 And reader3.GetValue(35) > reader3.GetValue(36) Then
                                sBa = sBa & "FEHLER: Minimum > Maximum bei Volumen" & vbCrLf
                                chkfleg = False
                                AktFehler = " Minimum > Maximum bei Volumen. "
                                ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                            End If

                            '08.09.07 - verlagert - Checkguetefolge
                            '   NextAbschnitt wird nur gecheckt, wenn folgt ist.
                            If Not reader3.GetValue(9) Is DBNull.Value Then
                                ' Only a positive follow grade is checked.
                                If reader3.GetValue(9) > 0 Then
                                    Dim flegRev As Boolean = False
                                    ' CheckGuetefolge writes its hint straight to sWriteStr and
                                    ' the shared list, so it appears before this Los's block, and
                                    ' it never changes chkfleg.
                                    flegRev = CheckGuetefolge(reader3.GetValue(0), _
                                                              reader3.GetValue(1), _
                                                              reader3.GetValue(2), _
                                                              reader3.GetValue(9), _
                                                              strKey)
                                End If
                            End If

                            ' Block per Los with findings, appended after any hint from
                            ' CheckGuetefolge.
                            If sBa <> "" Then
                                sWriteStr = sWriteStr & vbCrLf & "Baumart : " & reader3.GetValue(38) & vbCrLf _
                                 & "Kollektiv : " & reader3.GetValue(2) & vbCrLf _
                                 & "LosNr : " & reader3.GetValue(3) & vbCrLf _
                                 & sBa
                            End If

                        Loop
                    End If
                    ' Closed before the next Baumart/Kollektiv reuses DBConnection2.
                    reader3.Close()

                    ' Key back to the Hieb only for the per-Kollektiv hints and errors below.
                    strKey = " (IDHieb= " & inthieb & ") "
                    'Check good-mix zur Baumart 
                    If Not bMStammholz Then
                        ' Hint when a Kollektiv has sorts 1 and 2 but no sort 3 and no W flag;
                        ' skipped for energy-wood Hiebe.
                        If flegkoll(1) And flegkoll(2) And _
                            Not flegkoll(3) And Not flegBKW(3) Then
                            sWriteStr = sWriteStr & "HINWEIS: Die Aushaltung von Wipfelstücken ist nicht berücksichtigt " & vbCrLf _
                                            & "         Der Wipfel fällt in das NV-Derbholz. " & vbCrLf _
                                            & "            (IL-Angaben B/K/W nachprüfen )" & vbCrLf
                            FehlerQuelle = " HINWEIS: Die Aushaltung von Wipfelstücken ist nicht berücksichtigt. Der Wipfel fällt in das NV-Derbholz. (IL-Angaben B/K/W nachprüfen ) "
                            ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                        End If
                    End If
                    ' Uses the NbLb of the last Los read and needs sorts 2 and 3 plus the W flag.
                    If intBaumatID = 2 _
                        AndAlso (flegkoll(2) And flegkoll(3) _
                        And flegBKW(3)) Then
                        sWriteStr = sWriteStr & "HINWEIS: Bei Laubholz kann im Kronenbereich   " & vbCrLf _
                                        & "    nur IL oder IS ausgehalten werden " & vbCrLf
                        FehlerQuelle = "Bei Laubholz kann im Kronenbereich nur IL oder IS ausgehalten werden"
                        ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                    End If
                    'Checken ob Stammholz dabei ist
                    If Not flegMwSt And Not bMStammholz Then
                        sWriteStr = sWriteStr & vbCrLf & "FEHLER: Keine Lose zu Baumart - Kollektiv : " _
                                                        & reader.GetValue(5) & " " & reader.GetValue(2) _
                                                        & " angelegt" & vbCrLf
                        chkfleg = False
                        AktFehler = " Keine Lose zu Baumart - Kollektiv : " _
                                                     & reader.GetValue(5) & " " & reader.GetValue(2) _
                                                     & " angelegt. "
                        ErrorListen.FehlerHinzufügen(strMethodenName & AktFehler & strKey)
                    End If
                Loop
            End If
            ' Closes the outer reader; DBConnection1 stays open.
            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
            chkfleg = False
        Finally
            ' DBConnection1 stays open; CheckGuetefolge closes DBConnection3 itself.
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
        End Try

        Return chkfleg

    End Function

    ''' <summary>
    ''' Returns True when some Los of the same Hieb, Baumart and Kollektiv has a
    ''' GuetevonID..GueteBisID range containing intnextguete; 3 matches a Los with range 2–4.
    ''' Otherwise it adds a hint to sWriteStr and the shared list and returns False. It runs on
    ''' DBConnection3 because its caller holds readers on connections 1 and 2.
    ''' </summary>
    Public Function CheckGuetefolge(ByVal inthieb As Integer, ByVal intba As Integer, ByVal intkoll As Integer, ByVal intnextguete As Integer, ByVal strKey As String) As Boolean
        Dim reader2 As OleDbDataReader = Nothing
        Dim flegNextGuete As Boolean
        Dim FehlerQuelle As String = String.Empty
        Dim AktFehler As String = String.Empty
        Dim strMethodenName As String = "M4-Lose "

        Try
            If DBConnection3.State = ConnectionState.Closed Then
                DBConnection3.Open()
            End If

            ' For 0 or below no query runs and the result stays False.
            If intnextguete > 0 Then
                sSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GuetevonID, GueteBisID, NaechstAbschnittGute " _
                    & " FROM M4Los " _
                    & " WHERE ((IDHieb = " & inthieb _
                    & ") AND (IDBa = " & intba _
                    & ") AND (IDKollektiv = " & intkoll _
                    & ") AND (GuetevonID <= " & intnextguete _
                    & ") AND (GueteBisID >= " & intnextguete & "))"

                sqlCommand = New OleDb.OleDbCommand(sSQL, DBConnection3)
                reader2 = sqlCommand.ExecuteReader

                ' Only whether a row exists matters; the rows are not read.
                If reader2.HasRows = True Then
                    flegNextGuete = True
                Else
                    sWriteStr = sWriteStr & "HINWEIS: Nächster Abschnitt soll in Güte " & intnextguete & " fallen  " & vbCrLf _
                        & " aber es gibt kein Folge-Los mit dieser Güte! " & vbCrLf
                    flegNextGuete = False
                    FehlerQuelle = " Nächster Abschnitt soll in Güte " & intnextguete & " fallen, aber es gibt kein Folge-Los mit dieser Güte! "
                    ErrorListen.HinweisHinzufügen(strMethodenName & FehlerQuelle & strKey)
                End If
            End If

            reader2.Close()


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Closed in Finally so the next Los can reopen DBConnection3 from a closed state.
            If DBConnection3.State = ConnectionState.Open Then
                DBConnection3.Close()
            End If
        End Try

        Return flegNextGuete

    End Function

End Class
