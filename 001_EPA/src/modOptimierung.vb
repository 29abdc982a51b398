Module modOptimierung
    Public Sub OptimierungBaum(ByVal Key As clsGlobal.stcKeyKollektiv, ByRef obaum As clsGlobal.ModellBaum, ByRef tblOptiAuftrag As DataTable, _
                               ByRef arlSortenstueckListe As ArrayList, ByRef arlSchnittstueckListe As ArrayList, _
                               ByRef sngHoeheAkt_m As Single, ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable, ByRef arlModellM3 As ArrayList, ByRef FlagLosGeloescht As Boolean)
        'Optimierungsmodul für EPA-CAL Harvester
        'Beschreibung
        'Die neue Version des Optimierungsmoduls holt sich die Auftragsliste gleich als Datatable übergeben.
        'Der Optimierter sucht dann -hantzend- die einende Guete aus. Der auftrag kann auch nur eine Guete enthalten. 
        'Wenn Auftrag diese Guete nicht enthält, dann steht im Auftrag nicht mehr die Oberguete, sondern -1.

        'Bestimmung der Optimierung EPA-CAL LUCAS
        'Quelle: LUCAS-FB Optimierung 
        'Optimierung nach dem Baustein: Zerteilung Vollholz
        'Suche einer Zerlegungslösung für einen Stamm

        'Beschreibung der lokalen Variablen
        'arrAuftrag        als Integer: enthält eine mit dem Auftrag identische Achse
        Dim arrAuftrag() As Integer
        'arrDufromm_mm     als Short: enhält den Durchmesser des Stammholz in mmoR
        Dim arrDufromm_mm() As Short = Nothing
        'arrGuete          als Short: enhält die Güte zugeordnet zum Durchmesser 
        Dim arrGuete() As Short = Nothing
        'arrTemp           als Integer: enhält die Schnittstellen des Baumstamms
        Dim arrTemp() As Integer
        '--------------------------------------------------------------------------------
        Dim hstSchnittpositionen As New Hashtable
        Dim intSchnittNummer As Integer
        Dim intAuftragsID As Integer
        Dim sngWert_f As Single
        Dim i, inta, l As Integer
        Dim intDzO As Integer
        Dim lngMaxIndex() As Long
        Dim shtHoeheEnde_cm As Short
        Dim shtEndPositionCm, shtIndex_cm As Short
        Dim sngVolumen_m3 As Single
        Dim sngWertAuftrag_f() As Single
        Dim shtPosition_cm As Short
        Dim intNextIndex_cm As Integer
        Dim lngID_l As Long
        Dim idx_opti_auftrag As Short
        Dim shtMax As Short
        Dim row As DataRow
        Dim lngIndex As Long
        Dim strSelect As String
        Dim strSort As String
        Dim sngAus_m As Single
        Dim foundRows() As DataRow

        Dim i_opti_DzoR As Short
        Dim idx_opti_dm As Short
        Dim idx_opti_dz As Short
        Dim shtDzMin As Short
        Dim shtDzR As Short
        Dim shtLaengeProOpt As Short
        Dim shtZugabe As Short
        Dim shtIDLos As Short
        Dim oLos As DataRow
        Dim stcSort As clsGlobal.stcSortiment
        Dim intModulo As Short


        Try
            'Durchmesser und Güten in Vektoren übertragen
            Call BaumDatenOpti(obaum, arrDufromm_mm, arrGuete)

            ' Heights are handled in whole cm. The run starts at obaum.HoeheAkt, and the end of
            ' the last grade section limits all pieces.
            shtEndPositionCm = obaum.HoeheAkt * 100
            'Nun Begrenzung bilden
            shtHoeheEnde_cm = obaum.Abschnitt(obaum.AnzahlGueteAbschnitte - 1).HoeheEnde * 100

            ' Array arrAuftrag nur mit einem relevanten Auftrag (außerhalb aufgerufen) versehen 
            arrAuftrag = FnGetAuftragLaengenArray(tblOptiAuftrag)

            ' Feldpositionen suchen, ob Auftrag als AchsenspannWert in Stamm vorhanden ist
            arrTemp = FnGetSchnittPositionen(arrAuftrag, shtEndPositionCm, shtHoeheEnde_cm)

            'Stack anlegen, der soviel Zeilen hat wie Punkte da sind
            ReDim lngMaxIndex(shtHoeheEnde_cm)
            ReDim sngWertAuftrag_f(shtHoeheEnde_cm)

            ' Nodes are visited from the top of the stem downward. The best value from a node to
            ' the top is therefore final before the pieces ending there are extended down to their
            ' start node. sngWertAuftrag_f(p) ends up holding the best total value from height p
            ' upward.
            For l = arrTemp.GetLength(0) - 1 To 0 Step -1
                shtIndex_cm = arrTemp(l)
                lngID_l += 1
                For inta = 0 To arrAuftrag.Length() - 1
                    ' Alle Sätze der einzelnen Längen abgrasen.
                    strSelect = "Laenge_cm = " & arrAuftrag(inta).ToString & " and Wert > 0 "
                    strSort = "Wert DESC, GueteBisID ASC, DmMin_mm ASC, DzMin_mm ASC"
                    ' OriginalRows returns unchanged and deleted rows but not rows still in Added
                    ' state. Order rows must therefore be accepted before this point, as
                    ' adp.Update in FnGetAuftragsListe does. Deleted rows come back too and are
                    ' skipped below.
                    foundRows = tblOptiAuftrag.Select(strSelect, strSort, DataViewRowState.OriginalRows)
                    intNextIndex_cm = arrAuftrag(inta)

                    ' Only lengths that fit between the current height and this node are tried, so
                    ' no piece starts below obaum.HoeheAkt.
                    If intNextIndex_cm <= shtIndex_cm - shtEndPositionCm Then
                        ' Möglichen Knoten in Netzwerk finden und Vorgängerknoten setzen und
                        ' gegebenen Wert von ihm aus nach dem Bilanzierungskalkül fortschreiben
                        For Each row In foundRows

                            lngIndex += 1
                            ' Order rows of a removed lot are only marked Deleted and still come
                            ' back from the OriginalRows select. Reading their columns would
                            ' throw, so they are skipped before any item is read.
                            If row.RowState = DataRowState.Deleted Then GoTo nexti

                            shtZugabe = Convert.ToInt16(row.Item("Zugabe_cm"))

                            shtMax = 0
                            ' The highest grade value along the net length must not exceed the
                            ' row's GueteBisID. The scan samples every 10 cm from just above the
                            ' piece start, and the net end is checked separately because the step
                            ' can pass over it. Example: a piece from 0 to 508 cm with 8 cm
                            ' allowance samples 1, 11, ..., 491 and then 500.
                            For idx_opti_auftrag = shtIndex_cm - intNextIndex_cm + 1 To shtIndex_cm - shtZugabe Step 10
                                If arrGuete(idx_opti_auftrag) > shtMax Then
                                    shtMax = arrGuete(idx_opti_auftrag)
                                End If
                            Next
                            If arrGuete(shtIndex_cm - shtZugabe) > shtMax Then
                                shtMax = arrGuete(shtIndex_cm - shtZugabe)
                            End If
                            If shtMax <= Convert.ToInt16(row.Item("GueteBisID")) Then

                                ' The top diameter is read at the end of the net length, below the
                                ' allowance. The mid diameter is read at the centre of the net
                                ' length, rounded half up. Example: node 508 with allowance 8
                                ' gives the top at 500 and the middle at 500 - 250 = 250.
                                idx_opti_dz = shtIndex_cm - shtZugabe
                                intDzO = arrDufromm_mm(idx_opti_dz)
                                idx_opti_dz = Convert.ToInt16(shtIndex_cm - shtZugabe - Int((intNextIndex_cm - shtZugabe) * 0.5 + 0.5))
                                sngAus_m = Convert.ToSingle(arrDufromm_mm(idx_opti_dz))

                                If Not IsDBNull(row.Item("DmMin_mm")) Then
                                    idx_opti_dm = Convert.ToInt16(row.Item("DmMin_mm"))
                                End If
                                If Not IsDBNull(row.Item("DmMax_mm")) Then
                                    intModulo = Convert.ToInt16(row.Item("DmMax_mm"))
                                End If
                                If Not IsDBNull(row.Item("DzMin_mm")) Then
                                    shtDzMin = Convert.ToInt16(row.Item("DzMin_mm"))
                                End If
                                If Not IsDBNull(row.Item("DzMax_mm")) Then
                                    shtDzR = Convert.ToInt16(row.Item("DzMax_mm"))
                                End If

                                ' The mid diameter must lie within DmMin_mm..DmMax_mm and the top
                                ' diameter within DzMin_mm..DzMax_mm, all in mm with both ends
                                ' included.
                                If sngAus_m >= idx_opti_dm And sngAus_m <= intModulo And (intDzO >= shtDzMin And intDzO <= shtDzR) Then

                                    sngAus_m *= 0.1 '' in cm umrechnen

                                    ' Volume from the mid diameter: 0.0000785398151 is pi/40000,
                                    ' which turns a diameter in cm into a cross-section in m². The
                                    ' net length goes from cm to m. Example: 30 cm over 400 cm
                                    ' gives 900 * 0.0000785398 * 4 = 0.283 m³.
                                    sngVolumen_m3 = sngAus_m * sngAus_m * 0.0000785398151 * (intNextIndex_cm - shtZugabe) * 0.01
                                    ' Value is volume times price. A start node is only
                                    ' overwritten when the new total is strictly greater, so on a
                                    ' tie the row met first keeps the node. Rows are sorted by
                                    ' price descending, then by lowest upper grade and diameters.
                                    sngWert_f = sngVolumen_m3 * Convert.ToSingle(row.Item("Wert")) 'aktuellen Wert berechnen

                                    ' Werte des Auftragsteilbaums fortschreiben
                                    If sngWert_f + sngWertAuftrag_f(shtIndex_cm) > sngWertAuftrag_f(shtIndex_cm - intNextIndex_cm) Then 'wenn aktueller Wert + alter Wert größer als Wert des akt. Index dann
                                        'neuer Wertfortschreibung im Netzwerk
                                        sngWertAuftrag_f(shtIndex_cm - intNextIndex_cm) = sngWert_f + sngWertAuftrag_f(shtIndex_cm)
                                        'aktuellen Länge gleich neuen Index setzen 
                                        lngMaxIndex(shtIndex_cm - intNextIndex_cm) = Convert.ToInt32(row.Item("ID"))
                                        intSchnittNummer = shtIndex_cm - intNextIndex_cm
                                        intAuftragsID = Convert.ToInt32(row.Item("ID"))
                                        ' hstSchnittpositionen maps a piece start height in cm to
                                        ' the order row ID chosen there. The entry is replaced
                                        ' whenever a better piece is found for that start.
                                        If hstSchnittpositionen.ContainsKey(intSchnittNummer) Then
                                            hstSchnittpositionen.Remove(intSchnittNummer)
                                            hstSchnittpositionen.Add(intSchnittNummer, intAuftragsID)
                                        Else
                                            hstSchnittpositionen.Add(intSchnittNummer, intAuftragsID)
                                        End If
                                    End If
                                End If

                            End If

nexti:                  Next
                    End If
                Next
            Next

            ' Optimierungsschnitte aus Holzstammnetzwerk herausfiltern

            shtPosition_cm = shtEndPositionCm
            For i = shtEndPositionCm To shtHoeheEnde_cm

                If hstSchnittpositionen.ContainsKey(i) Then
                    ' Stückname und verlangte Sortengüte aus Optimierungsauftrag holen

                    Dim sbFilter As New Text.StringBuilder
                    ' The chosen row is looked up by its ID within the current key.
                    sbFilter.Append("ID = " & hstSchnittpositionen(i).ToString)
                    sbFilter.Append(" and ")
                    sbFilter.Append("IDHieb = " & Key.IdHieb.ToString)
                    sbFilter.Append(" and ")
                    sbFilter.Append("IDBa = " & Key.IdBa.ToString)
                    sbFilter.Append(" and ")
                    sbFilter.Append("IDKollektiv = " & Key.IdKollektiv.ToString)
                    Dim strFilter As String
                    strFilter = sbFilter.ToString

                    strSort = "Wert DESC, GueteBisID ASC, DmMin_mm ASC, DzMin_mm ASC"
                    ' Without a row-state argument Select returns only current rows, so an order
                    ' row deleted with its lot is not found here.
                    foundRows = tblOptiAuftrag.Select(strFilter, strSort)
                    If foundRows.Length() <> 0 Then
                        shtLaengeProOpt = Convert.ToInt16(foundRows(0).Item("Laenge_cm"))
                        shtZugabe = Convert.ToInt16(foundRows(0).Item("Zugabe_cm"))
                        ' Durzuschniten und im Stackinhalt auf dem entsprechenden Level sichern
                        shtPosition_cm = i + shtLaengeProOpt

                        shtMax = 0
                        For idx_opti_auftrag = i + 1 To i + shtLaengeProOpt - shtZugabe Step 10
                            If arrGuete(idx_opti_auftrag) > shtMax Then
                                shtMax = arrGuete(idx_opti_auftrag)
                            End If
                        Next
                        If arrGuete(i + shtLaengeProOpt - shtZugabe) > shtMax Then
                            shtMax = arrGuete(i + shtLaengeProOpt - shtZugabe)
                        End If

                        ' The grade booked is the worst grade found along the net length, but
                        ' never below the row's GueteVonID.
                        If shtMax < Convert.ToInt16(foundRows(0).Item("GueteVonID")) Then
                            shtMax = Convert.ToInt16(foundRows(0).Item("GueteVonID"))
                        End If

                        ' sngAus_m here holds the net length in m, gross length minus allowance.
                        sngAus_m = (shtLaengeProOpt - shtZugabe) * 0.01
                        shtIDLos = CShort(foundRows(0).Item("IDLosNr"))
                        i_opti_DzoR = Convert.ToInt16(i + Int((shtLaengeProOpt - shtZugabe) * 0.5 + 0.5))   ' vorzeitige Deklaration auf neues Verfahren. (Stückmitte)
                        i_opti_DzoR = Convert.ToInt16(i + shtLaengeProOpt - shtZugabe)    'Rückänderung

                        oLos = FnGetLosRowAusTable(tblLosListe, Key, shtIDLos)
                        ' A lot removed outside this routine (minimum not reached, or filled by the rule-based
                        ' sorting) keeps its order rows; the rest of the stem is then left to the caller.
                        If oLos Is Nothing Then Exit For

                        ' SetSortiment measures the piece from obaum.HoeheAkt, which is set to the piece's
                        ' start, as a piece can start above the end of the one before. The wood skipped
                        ' below it is cut off as short wood, as Abschnittsrest does.
                        If i * 0.01 > obaum.HoeheAkt + 0.005 Then Call modM4.KurzholzAbschneiden(obaum, i * 0.01 - obaum.HoeheAkt, Key)
                        obaum.HoeheAkt = i * 0.01
                        stcSort = New clsGlobal.stcSortiment()
                        Call modM4.SetSortiment(sngAus_m, shtMax, oLos, obaum, stcSort)

                        stcSort.OptiWert = foundRows(0).Item("Wert")
                        stcSort.KurzHolz = True

                        ' The top diameter is taken at the end of the net length and converted
                        ' from mm to cm, the same point checked during optimization.
                        stcSort.DzoR = arrDufromm_mm(i + shtLaengeProOpt - shtZugabe) * 0.1
                        stcSort.Zugabe_cm = shtZugabe
                        Call SortimentOptiAufStapel(Key, oLos, stcSort, obaum, arlSortenstueckListe, arlSchnittstueckListe, _
                                               slLosVolumenAkt, tblLosListe, foundRows, tblOptiAuftrag, arlModellM3, False, FlagLosGeloescht)
                        stcSort = Nothing
                        ' Booking this piece filled its lot and removed that lot's order rows, so
                        ' the rest of the plan no longer holds. The loop stops here without
                        ' advancing the height for this piece.
                        If FlagLosGeloescht Then
                            Exit For
                        End If

                    End If
                    ' Together with the loop's own step of 1, this moves i to the top end of the
                    ' piece just cut. The walk thus follows the chain of chosen pieces from the
                    ' current height upward.
                    i = i + shtLaengeProOpt - 1
                    obaum.HoeheAkt = shtPosition_cm * 0.01

                End If
            Next
            'Hoehefortschreibung in Ebene drüber
            sngHoeheAkt_m = obaum.HoeheAkt
        Catch ex As Exception
            ' Errors are only shown and never reach the caller, and sngHoeheAkt_m then keeps its
            ' incoming value.
            MsgBox("Fehler Routine modOptimierung.OptimierungBaum: " & ex.Message)
        Finally
            hstSchnittpositionen.Clear()
            hstSchnittpositionen = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns each distinct Laenge_cm of the non-deleted order rows once, in hashtable order,
    ''' which is unspecified. With no rows the result is an empty array.
    ''' </summary>
    Private Function FnGetAuftragLaengenArray(ByRef tblOptiAuftrag As DataTable) As Integer()
        Dim intAuftragsLaenge As Integer
        Dim intTemp_i As Integer
        Dim row As DataRow
        Dim hstAuftragsLaengen As New Hashtable
        Dim i As Integer
        Dim dictentry As DictionaryEntry
        Dim varAuftragsLaengen(0) As Integer

        Try
            For Each row In tblOptiAuftrag.Rows
                ' Reading a column of a deleted row throws, so the state is checked first.
                If row.RowState <> DataRowState.Deleted Then
                    intTemp_i = row.Item("Laenge_cm")
                    intAuftragsLaenge = intTemp_i
                    If Not hstAuftragsLaengen.ContainsKey(intAuftragsLaenge) Then
                        hstAuftragsLaengen.Add(intAuftragsLaenge, intTemp_i)
                    End If
                End If
            Next

            ReDim varAuftragsLaengen(hstAuftragsLaengen.Count - 1)
            For Each dictentry In hstAuftragsLaengen
                varAuftragsLaengen(i) = Convert.ToInt32(dictentry.Value)
                i += 1
            Next

        Catch ex As Exception
            MsgBox("Error: modOptimierung.FnGetAuftragLaengenArray :" & ex.Message.ToString)
        Finally
            FnGetAuftragLaengenArray = varAuftragsLaengen
        End Try
    End Function
    ''' <summary>
    ''' Marks every height reachable from shtHoeheAnfang_cm by sums of the given lengths without
    ''' passing shtHoeheEnde_cm. Example: start 0, end 900 and lengths 400 and 500 give {0, 400,
    ''' 500, 800, 900}. Element 0 is always 0, the reached heights follow in ascending order, and
    ''' the start itself is not listed.
    ''' </summary>
    Public Function FnGetSchnittPositionen(ByVal arrLaenge() As Integer, ByVal shtHoeheAnfang_cm As Short, ByVal shtHoeheEnde_cm As Short) As Integer()
        'Beschreibung der lokalen Varaiblen
        'shtFlagSchnitt as Short: Flag, ob an der Stelle tatsächlich ein Schnitt ist
        'intZaehler as Integer: Anzahl der Schnitte
        'arrSchnitt() as Integer: Enthält die bei der Optimierung auszuführenden Schnitte
        Dim shtFlagSchnitt() As Short ' löst Werte aus, wenn Schnitt
        Dim intZaehler As Integer
        Dim i As Integer
        Dim j As Integer
        Dim intSchnittIndex As Integer
        Dim arrSchnitt(0) As Integer

        Try

            ReDim shtFlagSchnitt(shtHoeheEnde_cm)
            shtFlagSchnitt(shtHoeheAnfang_cm) = 1
            'Prüfen, ob an der Stelle ein Schnitt ist
            For i = shtHoeheAnfang_cm To shtHoeheEnde_cm
                ' Heights are visited in ascending order and positive lengths only add, so a
                ' height marked here is still reached later in this loop.
                If shtFlagSchnitt(i) = 1 Then ' wenn Schnitt
                    For j = 0 To arrLaenge.Length() - 1
                        If i + arrLaenge(j) <= shtHoeheEnde_cm Then
                            If shtFlagSchnitt(i + arrLaenge(j)) = 0 Then
                                shtFlagSchnitt(i + arrLaenge(j)) = 1
                                ' Only newly marked heights are counted, so a height reached by
                                ' several length combinations is listed once.
                                intZaehler += 1
                            End If
                        End If
                    Next
                End If
            Next

            ReDim arrSchnitt(intZaehler)
            For i = shtHoeheAnfang_cm + 1 To shtHoeheEnde_cm
                If shtFlagSchnitt(i) = 1 Then
                    intSchnittIndex = intSchnittIndex + 1
                    arrSchnitt(intSchnittIndex) = i
                End If
            Next i

        Catch ex As Exception
            MsgBox("Fehler Routine modOptimierung.FnGetSchnittPositionen: " & ex.Message)
        Finally
            FnGetSchnittPositionen = arrSchnitt
        End Try
    End Function

    Public Function FnGetAuftragsListe(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal shtHiebOptimierungsArtID As Short) As DataTable

        Dim Over As Boolean
        Dim flagRabatte As Boolean
        Dim i As Integer
        Dim j As Short
        Dim count As Integer
        Dim sngLaenge_m, sngDmin_cm, sngMod As Single
        Dim sngMenge_m As Single
        Dim shtAnzRowsNeu As Short

        Dim DpreisTabel As DataTable = Nothing
        Dim LosWertTabel As DataTable = Nothing
        Dim AuftragTabelle As New DataTable
        Dim selectParams As New OleDb.OleDbParameter()

        Try
            Dim strSQL As String
            strSQL = "SELECT * FROM M5LosWertAuftrag WHERE IDHieb = ? ;"

            Dim cmd As New OleDb.OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            Dim adp As New OleDb.OleDbDataAdapter(cmd)
            Dim cb As New OleDb.OleDbCommandBuilder(adp)


            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' OleDb binds parameters by position, so this fills the single ? in strSQL; its name
            ' has no effect.
            selectParams = cmd.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            selectParams.SourceColumn = "IDHieb"
            selectParams.Value = AktuellerKey.IdHieb
            AuftragTabelle = New DataTable()
            adp.Fill(AuftragTabelle)

            Dim shtIDLos As Short
            Dim shtDmin_mm As Short
            Dim shtDmax_mm As Short
            Dim shtWert As Short
            Dim shtLaenge_cm As Short
            Dim shtGueteId As Short
            Dim shtDmin_cm As Short
            Dim shtDmax_cm As Short
            Dim shtDzMax_mm As Short
            Dim shtDzMin_mm As Short
            Dim LosVonID As Short
            Dim LosBisID As Short

            Select Case shtHiebOptimierungsArtID
                Case 1

                    'OPTIMIERUNG NACH LOSEN


                    Call clsDbEPA.ReadM4Los(AktuellerKey, Nothing)

                    Call clsDbEPA.ReadLosWertnachHKS(AktuellerKey, LosWertTabel)


                    ' IDs start at 1 on every call. OptimierungBaum finds a chosen row again by
                    ' this ID together with IDHieb, IDBa and IDKollektiv.
                    count = 1   'Bug VB.net index zählt von 0 an


                    For i = 0 To LosWertTabel.Rows.Count - 1
                        Over = True
                        Dim oRow As DataRow = LosWertTabel.Rows(i)
                        If Convert.ToInt16(oRow.Item("FlagDPreis")) <> 0 Then
                            flagRabatte = True
                        Else
                            flagRabatte = False
                        End If

                        ' Hier zum aucheinlesen der Daten -> Abfrage auf Vermessung kann hier noch fehlen
                        ' Nicht alles lesen was nicht passt.

                        ' Abgleich zwischen Auftrags und Loswertdurchmesserdaten
                        If Not oRow.IsNull("DmMax_cm") Then
                            ' A maximum of 0 means no upper limit. Unless the row is a discount
                            ' price (FlagDPreis), its diameter class VonDM_cm..BisDm_cm must exist
                            ' (a price row without class prices has none) and lie inside
                            ' DmMin_cm..DmMax_cm, or no order rows are built for it.
                            If oRow.Item("DmMax_cm") = 0 Then
                                oRow.Item("DmMax_cm") = 999
                            End If
                        End If
                        ' Prüfen, ob Durchmesser innerhalb der Spanne
                        If flagRabatte OrElse (Not oRow.IsNull("VonDM_cm") AndAlso oRow.Item("VonDM_cm") >= oRow.Item("DmMin_cm") AndAlso oRow.Item("BisDm_cm") <= oRow.Item("DmMax_cm")) Then

                            ' Abgleich zwischen Auftragsdaten und Loswertdurchmesserdaten           
                            ' SotierungsDatenüber LosID
                            shtGueteId = Convert.ToInt16(oRow.Item("IDGuete"))
                            shtIDLos = Convert.ToInt16(oRow.Item("IDLosNr"))

                            ' Logstufendaten aus Die eigentliche Logstufeninformation
                            ' wird über die Gütetabelle gezogen.

                            ' Auftrag niemals als 1 Satz in M5LosWert eintragen. 

                            Dim oRowLos As DataRow
                            oRowLos = clsDbEPA.FnGetLosRow(AktuellerKey, shtIDLos)

                            ' Lot limits are stored in cm and converted to mm. A maximum of 0 or
                            ' less is treated as open, 9999 mm.
                            shtDmin_mm = oRowLos.Item("DmMin_cm") * 10
                            shtDmax_mm = oRowLos.Item("DmMax_cm") * 10
                            If shtDmax_mm <= 0 Then
                                shtDmax_mm = 9999
                            End If
                            shtDzMin_mm = oRowLos.Item("DzMin_cm") * 10
                            shtDzMax_mm = oRowLos.Item("DzMax_cm") * 10


                            ' For a discount price the lot's own diameter range is used, with the
                            ' upper bound widened by 9 mm.
                            If flagRabatte Then
                                ' shtWert is a Short, so the price is rounded to a whole number
                                ' here and stored that way in Wert.
                                shtWert = Convert.ToSingle(oRow.Item("DPreis"))
                                shtDmin_cm = 0
                                shtDmax_cm = 0
                                If shtDmin_mm > shtDmin_cm Then
                                    shtDmin_cm = shtDmin_mm
                                End If
                                If shtDmax_mm > 0 Then
                                    shtDmax_cm = shtDmax_mm + 9
                                End If

                            Else
                                shtDmin_cm = Convert.ToInt16(oRow.Item("VonDm_cm")) * 10
                                ' The class bounds in cm become mm, and the upper one is widened
                                ' by 9 mm to cover the whole class, so 29 cm gives up to 299 mm.
                                ' The class is then narrowed to the lot's range; if nothing is
                                ' left, Over is cleared and no rows are built.
                                shtDmax_cm = Convert.ToInt16(oRow.Item("BisDm_cm")) * 10 + 9
                                shtWert = Convert.ToSingle(oRow.Item("Preis"))
                                If shtDmin_cm < shtDmin_mm Then
                                    shtDmin_cm = shtDmin_mm
                                End If
                                If shtDmin_cm > shtDmax_cm Then
                                    Over = False
                                End If
                                If shtDmin_cm > shtDmax_mm Then
                                    Over = False
                                End If
                                If shtDmax_cm > shtDmax_mm Then
                                    shtDmax_cm = shtDmax_mm + 9
                                End If
                            End If

                            ' Minimum diameters are raised to clsGlobal.sngDerbholzgrenze_cmmR,
                            ' which is given in cm and compared in mm.
                            If shtDmin_cm < clsGlobal.sngDerbholzgrenze_cmmR * 10 Then
                                shtDmin_cm = clsGlobal.sngDerbholzgrenze_cmmR * 10
                            End If
                            If shtDmax_cm <= 0 Then   ' Wenn 0 (=) 999 setzen
                                shtDmax_cm = 9999
                            End If

                            If shtDzMin_mm < clsGlobal.sngDerbholzgrenze_cmmR * 10 Then
                                shtDzMin_mm = clsGlobal.sngDerbholzgrenze_cmmR * 10
                            End If
                            If shtDzMax_mm <= 0 Then   ' Wenn 0 (=) 999 setzen
                                shtDzMax_mm = 9999
                            End If

                            ' Güte unterhalb DRM suchen
                            LosVonID = shtGueteId
                            LosBisID = shtGueteId

                            ' Grade -1 means the price row names no grade, so the lot's grade
                            ' range is used. GueteBisID falls back to GueteVonID when empty.
                            If shtGueteId = -1 Then

                                ' Nächste Gute checken und in den Auftrag nageln.
                                LosVonID = oRowLos.Item("GueteVonID")
                                If Not IsDBNull(oRowLos.Item("GueteBisID")) Then
                                    LosBisID = oRowLos.Item("GueteBisID")
                                Else
                                    LosBisID = LosVonID
                                End If

                            End If

                            ' LaengeMin_m, LaengeMax_m and LaengeRund_m are converted to cm.
                            ' sngMod holds the maximum length and sngDmin_cm the length step.
                            sngLaenge_m = Convert.ToSingle(oRowLos.Item("LaengeMin_m")) * 100 ' Für den Algo in Cm !!! nicht als Single draufsetzen
                            ' Durch zweimaliges Casten von float auf short und umgekehrt wird mehr daraus.
                            sngMod = Convert.ToSingle(oRowLos.Item("LaengeMax_m")) * 100  ' Harter wert  Modulo in cm
                            sngDmin_cm = Convert.ToSingle(oRowLos.Item("LaengeRund_m")) * 100   ' zweckentfremdung des auftraglänge Feldes

                            'Anzahl der Zeilen berechnen
                            If sngMod > sngLaenge_m Then
                                ' One row per step from minimum to maximum length, both included.
                                ' Example: 3 m to 5 m in 0.5 m steps gives (500 - 300) / 50 + 1 =
                                ' 5 rows, for 300, 350, 400, 450 and 500 cm. Assigning the Single
                                ' to a Short rounds to the nearest whole number.
                                shtAnzRowsNeu = (sngMod - sngLaenge_m) / sngDmin_cm + 1
                            ElseIf sngMod = sngLaenge_m Then
                                shtAnzRowsNeu = 1
                            Else
                                shtAnzRowsNeu = 0
                            End If

                            If shtAnzRowsNeu > 0 And Over Then
                                For j = 1 To shtAnzRowsNeu
                                    sngMod = sngLaenge_m + (j - 1) * sngDmin_cm
                                    sngMenge_m = modM4.FnLaengenZugabe(oRowLos, sngMod * 0.01F) * 100  ' hier Feld Zugabe einsetzen und nicht als 2m Teil behandeln
                                    shtLaenge_cm = Convert.ToInt16(sngMod)  ' Cast von vorher abgeschnittener uninteressanten Kommastelle

                                    Dim row As DataRow
                                    row = AuftragTabelle.NewRow
                                    row.Item("ID") = count  ' zybisynchronen Counter ziehen. 
                                    row.Item("IdHieb") = AktuellerKey.IdHieb
                                    row.Item("IdBa") = AktuellerKey.IdBa
                                    row.Item("IdKollektiv") = AktuellerKey.IdKollektiv
                                    row.Item("IdLosNr") = shtIDLos
                                    ' Laenge_cm is the gross length, nominal plus allowance, and
                                    ' Zugabe_cm is the allowance alone; each is rounded half up on
                                    ' its own. OptimierungBaum subtracts Zugabe_cm again to get
                                    ' the net length. Example: 400 cm with an allowance of 8.4
                                    ' gives 408 and 8.
                                    row.Item("Laenge_cm") = Int(shtLaenge_cm + sngMenge_m + 0.5)
                                    row.Item("Zugabe_cm") = Int(sngMenge_m + 0.5)
                                    row.Item("DmMin_mm") = shtDmin_cm
                                    row.Item("DmMax_mm") = shtDmax_cm
                                    row.Item("DzMin_mm") = shtDzMin_mm
                                    row.Item("DzMax_mm") = shtDzMax_mm
                                    row.Item("GueteVonID") = LosVonID
                                    row.Item("GueteBisID") = LosBisID
                                    row.Item("Wert") = shtWert

                                    AuftragTabelle.Rows.Add(row)
                                    count += 1
                                Next
                            End If
                        End If
                    Next

                    ' Update inserts the new rows and, by default, accepts their changes, so they
                    ' become Unchanged. OptimierungBaum's OriginalRows select depends on that.
                    adp.Update(AuftragTabelle)

                Case 2, 3
                    Call clsDbEPA.ReadM5LosWert(AktuellerKey, DpreisTabel)
                    count = 1   'Bug VB.net index zählt von 0 an
                    For i = 0 To DpreisTabel.Rows.Count - 1

                        Dim oRow As DataRow = DpreisTabel.Rows(i)

                        'Quereinstiegsdurchmesser nach dem sperrigsten Teil
                        shtGueteId = Convert.ToInt16(oRow.Item("IDGuete"))
                        shtIDLos = Convert.ToInt16(oRow.Item("IDLosNr"))
                        shtLaenge_cm = Convert.ToInt16(oRow.Item("Laenge_cm"))
                        shtDmin_mm = Convert.ToInt16(oRow.Item("Dmin_mm"))
                        shtDmax_mm = Convert.ToInt16(oRow.Item("Dmax_mm"))
                        shtWert = Convert.ToSingle(oRow.Item("WertOptimierung"))

                        If shtDmin_mm < clsGlobal.sngDerbholzgrenze_cmmR * 10 Then shtDmin_mm = clsGlobal.sngDerbholzgrenze_cmmR * 10
                        If shtDmax_mm <= 0 Then shtDmax_mm = 9999

                        ' Güte unterhalb DRM suchen
                        LosVonID = shtGueteId
                        LosBisID = shtGueteId

                        Dim oRowLos As DataRow
                        oRowLos = clsDbEPA.FnGetLosRow(AktuellerKey, shtIDLos)

                        If shtGueteId = -1 Then

                            ' Nächste Gute checken und in den Auftrag nageln.
                            LosVonID = oRowLos.Item("GueteVonID")
                            If Not IsDBNull(oRowLos.Item("GueteBisID")) Then
                                LosBisID = oRowLos.Item("GueteBisID")
                            Else
                                LosBisID = LosVonID
                            End If
                        End If

                        shtDmin_cm = oRowLos.Item("DmMin_cm") * 10
                        shtDmax_cm = oRowLos.Item("DmMax_cm") * 10
                        shtDzMin_mm = oRowLos.Item("DzMin_cm") * 10
                        shtDzMax_mm = oRowLos.Item("DzMax_cm") * 10

                        If shtDmin_cm < clsGlobal.sngDerbholzgrenze_cmmR * 10 Then shtDmin_cm = clsGlobal.sngDerbholzgrenze_cmmR * 10
                        If shtDzMin_mm < clsGlobal.sngDerbholzgrenze_cmmR * 10 Then shtDzMin_mm = clsGlobal.sngDerbholzgrenze_cmmR * 10
                        If shtDmax_cm <= 0 Then shtDmax_cm = 9999  ' Wenn 0 (=) 999 setzen
                        If shtDzMax_mm <= 0 Then shtDzMax_mm = 9999  ' Wenn 0 (=) 999 setzen

                        sngLaenge_m = Convert.ToSingle(shtLaenge_cm) ' Für den Algo in Cm 

                        sngMenge_m = modM4.FnLaengenZugabe(oRowLos, sngLaenge_m * 0.01F) * 100        ' hier Feld Zugabe einsetzen und nicht als 2m Teil behandeln

                        Dim ShtQualitaetBis_id As Short
                        ShtQualitaetBis_id = clsDbEPA.FnGetOptiDuArtID(AktuellerKey, shtIDLos, shtGueteId)

                        Dim row As DataRow
                        row = AuftragTabelle.NewRow
                        row.Item("ID") = count
                        row.Item("IdHieb") = AktuellerKey.IdHieb
                        row.Item("IdBa") = AktuellerKey.IdBa
                        row.Item("IdKollektiv") = AktuellerKey.IdKollektiv
                        row.Item("IdLosNr") = shtIDLos
                        row.Item("Laenge_cm") = Int(shtLaenge_cm + sngMenge_m + 0.5)
                        row.Item("Zugabe_cm") = Int(sngMenge_m + 0.5)     ' Vorsicht: muss mit Optimierungs Alg harmonieren
                        ' The value from clsDbEPA.FnGetOptiDuArtID decides which diameter range
                        ' comes from the row and which from the lot. For 2 the mid diameter comes
                        ' from the lot and the top diameter from Dmin_mm..Dmax_mm; for 1, the default
                        ' of DefM5DurchmesserArt, and for a price row without a kind (0) it is the reverse.
                        If ShtQualitaetBis_id = 2 Then                  ' Ausgabe nach Dackelslänge
                            row.Item("DmMin_mm") = shtDmin_cm
                            row.Item("DmMax_mm") = shtDmax_cm
                            row.Item("DzMin_mm") = shtDmin_mm
                            row.Item("DzMax_mm") = shtDmax_mm
                        Else                                            ' Baumeinstellungslänge
                            row.Item("DmMin_mm") = shtDmin_mm
                            row.Item("DmMax_mm") = shtDmax_mm
                            row.Item("DzMin_mm") = shtDzMin_mm
                            row.Item("DzMax_mm") = shtDzMax_mm
                        End If
                        row.Item("GueteVonID") = LosVonID
                        row.Item("GueteBisID") = LosBisID
                        row.Item("Wert") = shtWert
                        AuftragTabelle.Rows.Add(row)

                        count += 1

                    Next

                    adp.Update(AuftragTabelle)

            End Select
        Catch ex As Exception
            MsgBox("Fehler Routine modOptimierung.FnGetAuftragsliste: " & ex.Message)
        Finally
            If selectParams IsNot Nothing Then
                selectParams = Nothing
            End If

            FnGetAuftragsListe = AuftragTabelle
        End Try
    End Function

    ''' <summary>
    ''' Fills per-cm arrays from 0 up to the end of the last grade section with the diameter under
    ''' bark in mm and the grade. Entries below the first section's start stay 0. With no sections,
    ''' or an end below the start, the arrays are left as passed in.
    ''' </summary>
    Public Sub BaumDatenOpti(ByVal oBaum As clsGlobal.ModellBaum, ByRef shtDuProCm_mmoR() As Short, ByRef shtGueteProCm() As Short)
        'Beschreibung der lokalen Varaiblen
        'l as Short: Zähler in cm
        'sngLaenge_m as single: Länge in Metern
        'sngDxmR_cm as single: Durchmesser d(x) mit Rinde an der Stelle sngLaenge
        'sngDxoR_cm as single: Durchmesser d(x) ohne Rinde an der Stelle sngLaenge
        Dim l As Short
        Dim shtDu_mm As Short
        Dim sngDxoR_cm As Single
        Dim sngDxmR_cm As Single
        Dim sngLaenge_m As Single
        Dim shtBaumart As Short
        Dim shtGuete As Short
        Dim shtHoeheAnfang_cm As Short
        Dim shtHoeheEnde_cm As Short
        Dim sngLaenge As Single


        Try

            ' Kronenlinie wird nicht übergeben 

            If oBaum.AnzahlGueteAbschnitte <= 0 Then Exit Sub

            'Prüfen, welchen Raum der Baum einnimmt und beide Punkte mit Durchmessern versehen
            shtHoeheAnfang_cm = oBaum.Abschnitt(0).HoeheAnfang * 100
            shtHoeheEnde_cm = oBaum.Abschnitt(oBaum.AnzahlGueteAbschnitte - 1).HoeheEnde * 100

            ' Prüfung, ob Verdrehung in Ebene vorliegt
            If shtHoeheEnde_cm < shtHoeheAnfang_cm Then
                ' Bei Verdrehungen nix auswerten und abbrechen
                Exit Sub
            End If

            ' Index l holds the values at height l / 100 m.
            ReDim shtDuProCm_mmoR(shtHoeheEnde_cm)
            ReDim shtGueteProCm(shtHoeheEnde_cm)

            For l = shtHoeheAnfang_cm To shtHoeheEnde_cm
                ' Jede Länge durchlaufen:
                shtBaumart = oBaum.Ba
                sngLaenge = Convert.ToSingle(l) * 0.01

                ' Hier die harte Algo-Kante nach cm !!!!
                sngDxmR_cm = clsGlobal.libSchaft.GetSchaftDx(sngLaenge)
                ' The diameter with bark from the stem curve at this height is reduced by the bark
                ' model for the tree species. It is then passed through clsGlobal.FnWaldRundung
                ' before conversion to mm.
                sngDxoR_cm = clsGlobal.libRinde.DuOhneRinde_cm(Convert.ToInt32(clsGlobal.ghtBARinde(shtBaumart)), oBaum.Hoehe, sngLaenge, sngDxmR_cm)
                sngDxoR_cm = clsGlobal.FnWaldRundung(True, sngDxoR_cm, 1)
                ' in mm umrechnen
                shtDu_mm = Convert.ToInt16(sngDxoR_cm * 10)
                shtDuProCm_mmoR(l) = shtDu_mm

                sngLaenge_m = Convert.ToSingle(l) * 0.01
                shtGuete = FnGetGueteByHoehe(oBaum, sngLaenge_m)
                shtGueteProCm(l) = shtGuete
            Next

        Catch ex As Exception
            MsgBox("Fehler Routine modOptimierung.BaumDatenOpti: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the grade of the first section whose range includes the height, both ends included.
    ''' At a shared boundary the section with the lower index wins; the result is 0 when none
    ''' matches.
    ''' </summary>
    Private Function FnGetGueteByHoehe(ByRef oBaum As clsGlobal.ModellBaum, ByVal intHoehe_m As Single) As Short
        Dim shtSearchedGuete As Short
        Try
            Dim shtIdxAbschnitt As Short
            For shtIdxAbschnitt = 0 To oBaum.AnzahlGueteAbschnitte - 1
                If intHoehe_m <= oBaum.Abschnitt(shtIdxAbschnitt).HoeheEnde _
                    AndAlso intHoehe_m >= oBaum.Abschnitt(shtIdxAbschnitt).HoeheAnfang Then
                    shtSearchedGuete = oBaum.Abschnitt(shtIdxAbschnitt).Guete
                    GoTo GetGueteAbschnittLoop_Exit
                End If
            Next
GetGueteAbschnittLoop_Exit:
        Catch ex As Exception
            MsgBox("Error: modOptimierung.FnGetGueteByHoehe :" & ex.Message.ToString)
        Finally
            FnGetGueteByHoehe = shtSearchedGuete
        End Try
    End Function

    ''' <summary>
    ''' Books one piece: fills key and lot data, charges its volume to the lot and adds it to the
    ''' piece lists. If the lot cannot take it, the tree group is split and the lot is removed along
    ''' with its order rows.
    ''' </summary>
    Private Sub SortimentOptiAufStapel(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef oLos As DataRow, ByRef oSort As clsGlobal.stcSortiment, _
                                        ByRef oBaum As clsGlobal.ModellBaum, ByRef arlSortenstueckListe As ArrayList, ByRef arlSchnittstueckListe As ArrayList, _
                                        ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable, ByRef rowAuftrag() As DataRow, ByRef tblOptiAuftrag As DataTable, _
                                        ByRef arlModellM3 As ArrayList, ByVal FlagKronenstueck As Boolean, ByRef FlagLosGeloescht As Boolean)
        'Füllt das Sortiment auf dem Stapel 
        'wenn Menge größer als Los-Restmenge, dann Los entfernen und Modellbaum aufteilen
        '
        Dim intMenge_mOhneZugabe As Integer
        Dim flagLosVoll As Boolean = False
        Dim sngLosRestMenge_mR As Single
        Dim sngMenge_m As Single
        Dim shtLosNr As Short
        Dim sngLosMaxMenge_m As Single
        Dim intAnzahlSortimente As Integer
        Dim ModellTempNachLos As clsGlobal.ModellBaum
        Dim ModellTempVorLos As clsGlobal.ModellBaum
        Dim oSortVorher As clsGlobal.stcSortiment
        Dim FlagKlammerstamm As Boolean

        Try

            'Key-Infos wegsichern
            oSort.IdHieb = AktuellerKey.IdHieb
            oSort.IdBa = AktuellerKey.IdBa
            oSort.IdKollektiv = AktuellerKey.IdKollektiv

            If Not IsNothing(oLos) Then
                oSort.LosSorteID = oLos.Item("HKSSorteID")
                oSort.LosEntrindet = oLos.Item("Entrindet")
                oSort.LosAbgelaengt = oLos.Item("Abgelaengt")
                oSort.LosVermessen = oLos.Item("Vermessen")
            End If

            ' Volume is charged for every piece of every tree in the group, AnzahlStueck times
            ' BaumNrAnzahl times Volumen_oR.
            intAnzahlSortimente = oSort.AnzahlStueck * oSort.BaumNrAnzahl
            With oSort
                .Laenge = Math.Round(.Laenge, 2)
                .DmmR = Math.Round(.DmmR, 2)
                .DmoR = Math.Round(.DmoR, 2)
                .DzmR = Math.Round(.DzmR, 2)
                .DzoR = Math.Round(.DzoR, 2)
            End With

            ' Nur Auswerten, wenn Los vorhanden ist. Bei Restholz wurstig.
            If Not IsNothing(oLos) Then

                shtLosNr = oSort.LosNr
                sngLosMaxMenge_m = oLos.Item("MengeMax")
                sngMenge_m = (intAnzahlSortimente * oSort.Volumen_oR)
                sngLosRestMenge_mR = oLos.Item("MengeMax") - slLosVolumenAkt.Item(shtLosNr)
                FlagKlammerstamm = oLos.Item("Klammerstamm")

                If sngMenge_m > sngLosRestMenge_mR Then
                    ' This is the number of whole trees whose pieces still fit into the lot's
                    ' remaining volume. Example: MengeMax 10 m³ with 9.2 m³ booked, 0.3 m³ per
                    ' piece and 1 piece per tree gives Int(0.8 / 0.3) = 2 trees. With oBaum.Anzahl
                    ' 5, the other 3 trees go into a second model.
                    intMenge_mOhneZugabe = Int(sngLosRestMenge_mR / (oSort.Volumen_oR * oSort.AnzahlStueck))
                    If intMenge_mOhneZugabe >= 1 Then
                        ' intAnzahlSortimente now counts the trees that did not fit, and both
                        ' models are added to arlModellM3.
                        intAnzahlSortimente = oBaum.Anzahl - intMenge_mOhneZugabe
                        oBaum.Anzahl = intMenge_mOhneZugabe
                        oSort.BaumNrAnzahl = intMenge_mOhneZugabe

                        ModellTempNachLos = New clsGlobal.ModellBaum
                        ModellTempNachLos = oBaum
                        ModellTempNachLos.HoeheAkt += (oSort.Laenge + oSort.Zugabe_cm * 0.01)
                        arlModellM3.Add(ModellTempNachLos)
                        ModellTempVorLos = New clsGlobal.ModellBaum
                        ModellTempVorLos = oBaum
                        ModellTempVorLos.Anzahl = intAnzahlSortimente
                        arlModellM3.Add(ModellTempVorLos)
                    Else
                        flagLosVoll = True

                        ModellTempVorLos = New clsGlobal.ModellBaum
                        ModellTempVorLos = oBaum

                        arlModellM3.Add(ModellTempVorLos)
                    End If
                    ' The lot is removed in both cases, and the flag makes OptimierungBaum stop
                    ' cutting this stem.
                    FlagLosGeloescht = True
                    Call modM4.LosEntfernen(shtLosNr, slLosVolumenAkt, tblLosListe)
                    Call LosAuftragEntfernen(shtLosNr, slLosVolumenAkt, tblOptiAuftrag, rowAuftrag)
                Else
                    slLosVolumenAkt.Item(shtLosNr) += (oSort.AnzahlStueck * oSort.BaumNrAnzahl * oSort.Volumen_oR)
                End If
            End If

            ' If not even one tree fits, the piece is not stacked.
            If Not flagLosVoll Then
                ' Lagestatus für die Lage in der Kronen ändert sich
                If oSort.LosSorteID = 1 Then
                    oBaum.FlagSTHStueck = True
                ElseIf oSort.LosSorteID = 2 Then
                    oBaum.FlagILStueck = True
                    ' Lage depends on pieces already booked for this tree, so pieces are booked
                    ' from the lower end upward, as OptimierungBaum does. A sort 2 piece up to 7 m
                    ' gets 3 after a sort 1 piece and 2 otherwise, and a longer one gets 1. A sort
                    ' 3 piece gets 3 after any sort 1 or 2 piece. Sort 1 leaves Lage as it is.
                    If oSort.Laenge <= 7 Then
                        If oBaum.FlagSTHStueck Then
                            oSort.Lage = 3
                        Else
                            oSort.Lage = 2
                        End If
                    Else
                        oSort.Lage = 1
                    End If
                ElseIf oSort.LosSorteID = 3 Then
                    If oBaum.FlagSTHStueck Or oBaum.FlagILStueck Then
                        oSort.Lage = 3
                    Else
                        'Stockstücke in der ersten Lage Siehe ST Programm
                        oSort.Lage = 2
                    End If
                End If

                oBaum.AnzahlSortimentAkt += oSort.AnzahlStueck
                oBaum.AnzahlStammholz += oSort.AnzahlStueck

                arlSortenstueckListe.Add(oSort)
                arlSortenstueckListe.TrimToSize()


                ' For a Klammerstamm lot, consecutive pieces of the same tree and lot are merged
                ' into one entry of arlSchnittstueckListe. arlSortenstueckListe always keeps the
                ' single pieces.
                If Not FlagKlammerstamm Then
                    arlSchnittstueckListe.Add(oSort)
                    arlSchnittstueckListe.TrimToSize()
                Else
                    'Mit dem letzten Sortiment vergleichen
                    oSortVorher = arlSchnittstueckListe(arlSchnittstueckListe.Count - 1)

                    'Wenn Sortiment mit vorher in der Klammer die gleiche Baumnummer und die gleiche LosNr hat 
                    'und zur Kronenlinie gleich liegt, dann Sortimente zusammenfassen
                    If oSort.BaumNr = oSortVorher.BaumNr And oSort.LosNr = oSortVorher.LosNr And Not FlagKronenstueck Then
                        'ownen letzen in der Liste enternen
                        arlSchnittstueckListe.RemoveAt(arlSchnittstueckListe.Count - 1)

                        'neuen bilden
                        oSortVorher.Volumen_mR += oSort.Volumen_mR
                        oSortVorher.Volumen_oR += oSort.Volumen_oR
                        oSortVorher.Laenge += oSort.Laenge
                        'lasse Zugabe stehen
                        oSortVorher.DmmR = Math.Sqrt(oSortVorher.Volumen_mR / oSortVorher.Laenge / 0.0000785398151)
                        oSortVorher.DmoR = Math.Sqrt(oSortVorher.Volumen_oR / oSortVorher.Laenge / 0.0000785398151)
                        oSortVorher.DzmR = oSort.DzmR
                        oSortVorher.DzoR = oSort.DzoR

                        If oSortVorher.Guete <> oSort.Guete Then
                            oSortVorher.Guete = -1
                        End If

                        arlSchnittstueckListe.Add(oSortVorher)

                        arlSchnittstueckListe.TrimToSize()

                    Else
                        arlSchnittstueckListe.Add(oSort)
                        arlSchnittstueckListe.TrimToSize()
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Error: modOptimierung.SortimentOptiAufStapel (10 Parameter):" & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Marks every order row of the lot as deleted. Rows that were already accepted, as adp.Update
    ''' does, are only marked by Delete and stay in the table. That keeps the For Each valid and is
    ''' why OptimierungBaum checks RowState.
    ''' </summary>
    Public Sub LosAuftragEntfernen(ByVal LosNr As Short, ByRef slLosVolumenAkt As SortedList, ByRef tblLosAuftrag As DataTable, ByRef rowAuftrag() As DataRow)
        Dim oLos_Auftrag As DataRow
        Try
            For Each oLos_Auftrag In tblLosAuftrag.Rows
                If oLos_Auftrag.RowState <> DataRowState.Deleted AndAlso oLos_Auftrag.Item("IDLosNr") = LosNr Then
                    oLos_Auftrag.Delete()
                End If
            Next
        Catch ex As Exception
            MsgBox("Error: modOptimierung.LosAuftragEntfernen :" & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first lot row for the key and lot number, or Nothing when none matches. If
    ''' Select itself fails, the preset one-element array yields Nothing.
    ''' </summary>
    Public Function FnGetLosRowAusTable(ByRef tblLos As DataTable, ByRef Key As clsGlobal.stcKeyKollektiv, ByVal shtLosNr As Short) As DataRow
        'beschreibung der lokalen Variablen
        'row() As DataRow: enthält die gefundene Zeile der Datatable
        'sbFilter as System.Text.StringBuilder: Zum Bilden des SuchStrings

        Dim strFilter As String
        Dim row() As DataRow = New DataRow(0) {}
        Dim sbFilter As New System.Text.StringBuilder

        Try

            sbFilter.Append("IDHieb = " & Key.IdHieb.ToString)
            sbFilter.Append(" and ")
            sbFilter.Append("IDBa = " & Key.IdBa.ToString)
            sbFilter.Append(" and ")
            sbFilter.Append("IDKollektiv = " & Key.IdKollektiv.ToString)
            sbFilter.Append(" and ")
            sbFilter.Append("IDLosNr = " & shtLosNr.ToString)
            strFilter = sbFilter.ToString

            row = tblLos.Select(strFilter, Nothing)

        Catch ex As Exception
            MsgBox("Fehler Routine clsDbEPA.FnGetLosRowAusTable: " & ex.Message)
        Finally
            If row.Length > 0 Then FnGetLosRowAusTable = row(0)
        End Try
    End Function
End Module
