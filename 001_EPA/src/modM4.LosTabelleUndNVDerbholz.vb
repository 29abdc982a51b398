' Prepares lot definitions for the M4 step and splits the Derbholz part of a model tree into
' assortment entries. PrepareDatatableM4Los and PrepareDatatableM4LosNEU add a KurzHolz column to
' the lot table and normalise each row with FnInitM4Los. They register each lot number in
' slLosVolumenAkt with volume 0 and copy the rows into tblLosTemp, adding one more row per further
' grade that FnErzeugeGueteIDarray returns for a von–bis grade range. NVDerbholz works from the
' tree's current and Derbholz heights and pushes entries through SortimentaufStapel and KroneIL.
' Errors are shown with MsgBox and not rethrown.
Partial Module modM4
    '''' <summary>
    '''' Erstellt anhand von Arraymitgliedern (short) ein Array mit den IDs der zu verwendenden Güten
    '''' </summary>
    '''' <param name="shtVonGuete">von Gütenummer</param>
    '''' <param name="shtBisGuete">Bis Gütenummer</param>
    '''' <param name="arlGueteDef">Array mit Güten aus dem M3-EPA Fenster</param>
    '''' <remarks>neue Version</remarks>
    Public Function FnErzeugeGueteIDarray(ByVal shtVonGuete As Short, ByVal shtBisGuete As Short, ByVal arlGueteDef As ArrayList) As Short()
        Dim intAnzahl As Integer
        Dim i As Integer
        Dim stcGueteVorgabe As modM3.stcGueteVorgabe

        ' With an empty arlGueteDef this two-element default is returned unchanged, so a caller
        ' looping from index 1 sees exactly one ID, 0.
        Dim shtGueteID() As Short = {-1000, 0}

        If arlGueteDef.Count > 0 Then
            ' Sized to the full list as an upper bound and trimmed after the loop to the number of
            ' matches.
            ReDim shtGueteID(arlGueteDef.Count - 1)
            Try
                For i = 0 To arlGueteDef.Count - 1
                    stcGueteVorgabe = New modM3.stcGueteVorgabe
                    ' Every item must be a modM3.stcGueteVorgabe; any other item throws here, and
                    ' the catch then returns the array untrimmed, with zeros in the unfilled
                    ' slots.
                    stcGueteVorgabe = CType(arlGueteDef.Item(i), modM3.stcGueteVorgabe)

                    ' Inclusive range, kept in list order: with von 2, bis 4 and IDs 1, 2, 3, 5 in
                    ' the list, the result is {2, 3}.
                    If stcGueteVorgabe.GueteID >= shtVonGuete And stcGueteVorgabe.GueteID <= shtBisGuete Then
                        shtGueteID(intAnzahl) = stcGueteVorgabe.GueteID
                        intAnzahl = intAnzahl + 1
                    End If
                Next i

                ' With no match intAnzahl is 0, and ReDim to upper bound -1 yields an empty array,
                ' so the caller's loop from index 1 does nothing.
                ReDim Preserve shtGueteID(intAnzahl - 1)

            Catch ex As Exception
                MsgBox("Error: modM4.FnErzeugeGueteIDarray :" & ex.Message.ToString)
            End Try
        End If

        Return shtGueteID

    End Function
    ''' <summary>
    ''' Bereitet die LosTable für M4-Bedarf auf, d.h. wenn im Los ein Sortiment von und bis Güte definiert ist, wird für jede Güte ein kompletter Satz erstellt
    ''' </summary>
    ''' <param name="tblM4Los">Tabelle mit den Geschäftsfall-Los-Definitionen</param>
    ''' <param name="arlGueteDef">Array mit den in den M3-EPA-Modellen angeforderten Gütendefinitionen</param>
    ''' <param name="slLosVolumenAkt">Hilfstabelle, die die Anteil bereits erfüllter Mengen eines Loses zwischenspeichert</param>
    ''' <param name="tblLosTemp">die fertige Tabelle mit entsprechend erweiterten Losdefinitionen</param>
    Public Sub PrepareDatatableM4Los(ByVal tblM4Los As DataTable, _
                                      ByVal arlGueteDef As ArrayList, _
                                      ByRef slLosVolumenAkt As SortedList, _
                                      ByRef tblLosTemp As DataTable)

        Dim shtLosNr, shtGuteVon, shtGuteBis, shtGueteID() As Short
        Dim booKlammerstamm As Boolean
        Dim i, l As Integer
        Dim rowLos As DataRow
        Dim col As DataColumn
        Dim ok As Boolean

        Try

            If Not tblM4Los Is Nothing Then
                ' Adding a column whose name already exists throws, and the catch then stops all
                ' processing, so tblM4Los must not already have KurzHolz when this runs.
                col = New DataColumn
                col.ColumnName = "KurzHolz"
                col.DataType = GetType(Boolean)
                tblM4Los.Columns.Add(col)

                ' Copy then Clear keeps the schema, including the new KurzHolz column, without
                ' rows. Because the parameter is ByRef, the caller's reference is replaced by this
                ' new table.
                tblLosTemp = tblM4Los.Copy
                tblLosTemp.Clear()

                For i = 0 To tblM4Los.Rows.Count - 1
                    rowLos = tblM4Los.Rows(i)
                    shtLosNr = CType(rowLos.Item("IDLosNr"), Short)
                    ' Add throws on a repeated IDLosNr, which ends the loop through the catch with
                    ' only the earlier rows imported. Keys are boxed Short, so later lookups in
                    ' this SortedList need Short keys as well, since comparing an Int16 with
                    ' another numeric type throws.
                    slLosVolumenAkt.Add(shtLosNr, 0.0F)

                    ok = False
                    ok = slLosVolumenAkt.ContainsKey(shtLosNr)

                    ' Normalises the row in place with FlagPreis False, so KurzHolz is set, before
                    ' the copy is taken.
                    rowLos = FnInitM4Los(False, rowLos)

                    ' ImportRow copies the row's current values, so the edits to rowLos below do
                    ' not reach this first copy. The first copy keeps both GuetevonID and
                    ' GuetebisID.
                    tblLosTemp.ImportRow(rowLos)

                    ' Rows marked Klammerstamm are imported once and never expanded by grade.
                    If Not rowLos.IsNull("Klammerstamm") Then
                        booKlammerstamm = CBool(rowLos.Item("Klammerstamm"))
                    Else
                        booKlammerstamm = False
                    End If

                    If Not booKlammerstamm Then

                        If Not rowLos.IsNull("GuetevonID") Then
                            shtGuteVon = CShort(rowLos.Item("GuetevonID"))
                        Else
                            shtGuteVon = 0
                        End If
                        If Not rowLos.IsNull("GuetebisID") Then
                            shtGuteBis = CShort(rowLos.Item("GuetebisID"))

                            ' Expansion happens only for a real range. Example: von 2, bis 5, list
                            ' IDs 2, 3, 4 give {2, 3, 4}; the first copy keeps von 2 and bis 5,
                            ' and the loop adds rows with von 3 and von 4 and an empty bis.
                            If shtGuteBis <> 0 And shtGuteBis <> shtGuteVon Then

                                ' This edits the source row in tblM4Los itself, not only the
                                ' copies that follow.
                                rowLos("GuetebisID") = DBNull.Value
                                shtGueteID = FnErzeugeGueteIDarray(shtGuteVon, shtGuteBis, arlGueteDef)
                                ' Starts at index 1, so the first ID returned does not get a row
                                ' of its own; the copy imported above stands for the start of the
                                ' range.
                                For l = 1 To shtGueteID.GetLength(0) - 1

                                    ' Each pass overwrites the same source row and imports a new
                                    ' snapshot of it, so every added row differs only in
                                    ' GuetevonID.
                                    rowLos.BeginEdit()
                                    rowLos("GuetevonID") = shtGueteID(l)
                                    rowLos("GuetebisID") = DBNull.Value
                                    rowLos.EndEdit()
                                    tblLosTemp.ImportRow(rowLos)
                                Next
                            End If

                        End If
                    End If
                Next

                ' Only shrinks capacity; the keys and values stay as registered.
                slLosVolumenAkt.TrimToSize()
            End If

        Catch ex As Exception
            ' The failure is only shown; tblLosTemp and slLosVolumenAkt keep whatever was added
            ' before the error.
            MsgBox("Error: modM4.PrepareDatatableM4Los :" & ex.Message.ToString)
        End Try

    End Sub
    '''' <summary>
    '''' Bereitet die LosTable für M4-Bedarf auf, d.h. wenn im Los ein Sortiment von und bis Güte definiert ist, wird für jede Güte ein kompletter Satz erstellt
    '''' </summary>
    '''' <param name="tblM4Los">Tabelle mit den Geschäftsfall-Los-Definitionen</param>
    '''' <param name="arlGueteDef">Array mit den in den M3-EPA-Modellen angeforderten Gütendefinitionen</param>
    '''' <param name="slLosVolumenAkt">Hilfstabelle, die die Anteil bereits erfüllter Mengen eines Loses zwischenspeichert</param>
    '''' <param name="tblLosTemp">die fertige Tabelle mit entsprechend erweiterten Losdefinitionen</param>
    Public Sub PrepareDatatableM4LosNEU(ByVal tblM4Los As DataTable, _
                                      ByVal arlGueteDef As ArrayList, _
                                      ByRef slLosVolumenAkt As SortedList, _
                                      ByRef tblLosTemp As DataTable)

        Dim shtLosNr, shtGuteVon, shtGuteBis, shtGueteID() As Short
        Dim booKlammerstamm As Boolean
        Dim i, l As Integer
        Dim rowLos As DataRow
        Dim col As DataColumn
        Dim ok As Boolean

        Try

            If Not tblM4Los Is Nothing Then
                ' Follows the same steps as PrepareDatatableM4Los. Both add KurzHolz to tblM4Los,
                ' so only one of the two can run on a given table.
                col = New DataColumn
                col.ColumnName = "KurzHolz"
                col.DataType = GetType(Boolean)
                tblM4Los.Columns.Add(col)

                tblLosTemp = tblM4Los.Copy
                tblLosTemp.Clear()

                For i = 0 To tblM4Los.Rows.Count - 1
                    rowLos = tblM4Los.Rows(i)
                    shtLosNr = CType(rowLos.Item("IDLosNr"), Short)
                    ' As above, a repeated lot number throws here and ends the loop through the
                    ' catch.
                    slLosVolumenAkt.Add(shtLosNr, 0.0F)

                    ok = False
                    ok = slLosVolumenAkt.ContainsKey(shtLosNr)

                    rowLos = FnInitM4Los(False, rowLos)

                    tblLosTemp.ImportRow(rowLos)

                    If Not rowLos.IsNull("Klammerstamm") Then
                        booKlammerstamm = CBool(rowLos.Item("Klammerstamm"))
                    End If

                    If Not booKlammerstamm Then

                        If Not rowLos.IsNull("GuetevonID") Then
                            shtGuteVon = CShort(rowLos.Item("GuetevonID"))
                        End If
                        If Not rowLos.IsNull("GuetebisID") Then
                            shtGuteBis = CShort(rowLos.Item("GuetebisID"))

                            If shtGuteBis <> 0 And shtGuteBis <> shtGuteVon Then

                                rowLos("GuetebisID") = DBNull.Value
                                shtGueteID = FnErzeugeGueteIDarray(shtGuteVon, shtGuteBis, arlGueteDef)
                                ' As above, index 0 of the returned IDs gets no row of its own.
                                For l = 1 To shtGueteID.GetLength(0) - 1

                                    rowLos.BeginEdit()
                                    rowLos("GuetevonID") = shtGueteID(l)
                                    rowLos("GuetebisID") = DBNull.Value
                                    rowLos.EndEdit()
                                    tblLosTemp.ImportRow(rowLos)
                                Next
                            End If

                        End If
                    End If
                Next

                slLosVolumenAkt.TrimToSize()
            End If

        Catch ex As Exception
            MsgBox("Error: modM4.PrepareDatatableM4Los :" & ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Kontrolliert die Logik aller Werte einer M4-Los-Definition. Wenn Eintrag unsinnig oder unvollständig ist, wird er ausgebessert
    ''' </summary>
    ''' <param name="FlagPreis">Flag, sodass alle Preisabrechnungstabellen und loskriterien gleich behandelt werden:
    ''' Für Masseabgabe sind MengeMin vorgesehen und kein Kurzholz
    ''' für Werteabgabe gibt es keinen Mindestmengeninhalt (wertemässig?? schwierig) und es kann Kurzholz entstehen. </param>
    ''' <param name="rowLos">die Datazeile, die editiert werden soll.</param>
    Public Function FnInitM4Los(ByVal FlagPreis As Boolean, ByVal rowLos As DataRow) As DataRow


        Dim shtDfMin As Short
        Dim shtDfMax As Short
        Dim shtDmMin As Short
        Dim shtDmMax As Short
        Dim shtDzMin As Short
        Dim shtDzMax As Short
        Dim sinLängenMin As Single
        Dim sinLängenMax As Single
        Dim sinLängeR As Single
        Dim shtHKS As Short
        Dim sinMengeMin As Single
        Dim sinMengeMax As Single
        Dim shtAnzahlMin As Short
        Dim sinVolumen As Single
        Dim shtBHDMin As Short
        Dim shtBHDMax As Short
        Dim shtPrio As Short
        Dim sinUmrechnung As Single

        Dim shtBa As Short
        Dim shtEinheitsID As Short
        Dim shtBaAnbruch As Short = 1
        Dim shtBaNbLb As Short
        Dim shtBaGewicht As Short
        Dim shtBaH2oFrisch As Short
        Dim shtBaH2oLutro As Short

        Dim shtNaechsterAbschnittGuete As Short


        '-----------------------------------------------------------------------------------------

        Try
            ' Null fields leave the local at 0; the zero handling below then treats 0 as unset.
            If Not rowLos.IsNull("DfMin_cm") Then shtDfMin = CType(rowLos.Item("DfMin_cm"), Short)
            If Not rowLos.IsNull("DfMax_cm") Then shtDfMax = CType(rowLos.Item("DfMax_cm"), Short)
            If Not rowLos.IsNull("DmMin_cm") Then shtDmMin = CType(rowLos.Item("DmMin_cm"), Short)
            If Not rowLos.IsNull("DmMax_cm") Then shtDmMax = CType(rowLos.Item("DmMax_cm"), Short)
            If Not rowLos.IsNull("DzMin_cm") Then shtDzMin = CType(rowLos.Item("DzMin_cm"), Short)
            If Not rowLos.IsNull("DzMax_cm") Then shtDzMax = CType(rowLos.Item("DzMax_cm"), Short)
            If Not rowLos.IsNull("LaengeMin_m") Then sinLängenMin = CType(rowLos.Item("LaengeMin_m"), Single)
            If Not rowLos.IsNull("LaengeMax_m") Then sinLängenMax = CType(rowLos.Item("LaengeMax_m"), Single)
            If Not rowLos.IsNull("Prioritaet") Then shtPrio = CType(rowLos.Item("Prioritaet"), Short)
            If Not rowLos.IsNull("HKSSorteID") Then shtHKS = CType(rowLos.Item("HKSSorteID"), Short)
            If Not rowLos.IsNull("MengeMin") Then sinMengeMin = CType(rowLos.Item("MengeMin"), Single)
            If Not rowLos.IsNull("MengeMax") Then sinMengeMax = CType(rowLos.Item("MengeMax"), Single)
            If Not rowLos.IsNull("LaengeRund_m") Then sinLängeR = CType(rowLos.Item("LaengeRund_m"), Single)
            If Not rowLos.IsNull("BHDMin_cm") Then shtBHDMin = CType(rowLos.Item("BHDMin_cm"), Short)
            If Not rowLos.IsNull("BHDMax_cm") Then shtBHDMax = CType(rowLos.Item("BHDMax_cm"), Short)
            If Not rowLos.IsNull("NaechstAbschnittGute") Then shtNaechsterAbschnittGuete = CType(rowLos.Item("NaechstAbschnittGute"), Short)

            rowLos.BeginEdit()

            ' The min fields are written back, so after this call they are never null, only 0 or
            ' their value.
            rowLos.Item("DzMin_cm") = shtDzMin
            rowLos.Item("DmMin_cm") = shtDmMin
            rowLos.Item("BHDMin_cm") = shtBHDMin
            rowLos.Item("LaengeMin_m") = sinLängenMin
            rowLos.Item("NaechstAbschnittGute") = shtNaechsterAbschnittGuete

            ' For HKSSorteID 1 the mid diameter is at least 10 cm. The local is updated too, so
            ' the next comparison uses 10.
            If shtHKS = 1 And shtDmMin < 10 Then rowLos.Item("DmMin_cm") = 10 : shtDmMin = 10
            ' Only the row gets DzMin here; the local shtDmMin keeps its old value.
            If shtDmMin < shtDzMin Then rowLos.Item("DmMin_cm") = shtDzMin

            ' An unset DzMax takes DmMax. If DmMax is also 0, the line for both being 0 below
            ' turns it into 999.
            If shtDzMax = 0 Then rowLos.Item("DzMax_cm") = shtDmMax
            ' Example: DmMax 40 and DzMax 45 give DzMax 40.
            If shtDmMax > 0 And shtDzMax > shtDmMax Then
                rowLos.Item("DzMax_cm") = shtDmMax
            End If
            ' The local is also set to 99, so the KurzHolz test below treats a missing max length
            ' as long wood.
            If sinLängenMax = 0 Then rowLos.Item("LaengeMax_m") = 99 : sinLängenMax = 99
            ' A zero in these fields means no limit, and each is replaced by an open bound so
            ' later range tests pass; an empty DzMax keeps the DmMax copied above when DmMax is set.
            If shtDfMax = 0 Then rowLos.Item("DfMax_cm") = 999
            If shtDmMax = 0 Then rowLos.Item("DmMax_cm") = 999
            If shtDzMax = 0 And shtDmMax = 0 Then rowLos.Item("DzMax_cm") = 999
            If shtPrio = 0 Then rowLos.Item("Prioritaet") = 999
            ' An unset rounding length becomes 0.01 m instead of 0.
            If sinLängeR = 0 Then rowLos.Item("LaengeRund_m") = 0.01
            If shtBHDMax = 0 Then rowLos.Item("BhdMax_cm") = 999

            'Umrechnungsfaktor ermitteln
            If Not rowLos.IsNull("EinheitMengeID") Then
                ' Without EinheitMengeID the unit ID passed on stays 0.
                shtEinheitsID = CType(rowLos.Item("EinheitMengeID"), Short)
            End If
            ' Without IDBa, sinUmrechnung stays 0, so the scaling below sets MengeMin, and any
            ' MengeMax below the cap, to 0.
            If Not rowLos.IsNull("IDBa") Then
                shtBa = CType(rowLos.Item("IDBa"), Short)
                ' The tree-species tables are indexed by the IDBa value. The Anbruch argument is
                ' always 1 here.
                sinUmrechnung = clsDbEPA.FnGetUmrechFaktor(shtEinheitsID, shtBaAnbruch, _
                                                           CShort(clsGlobal.ghtBANbLb(shtBa)), _
                                                           CShort(clsGlobal.ghtBAGewicht(shtBa)), _
                                                           CShort(clsGlobal.ghtBAH2oGehaltFrisch(shtBa)), _
                                                           CShort(clsGlobal.ghtBAH2oGehaltLutro(shtBa)))
            End If

            If Not rowLos.IsNull("MengeMin") Then sinMengeMin = CType(rowLos.Item("MengeMin"), Single)
            If Not rowLos.IsNull("MengeMax") Then sinMengeMax = CType(rowLos.Item("MengeMax"), Single)

            ' An unset MengeMax is written as 999999999. The local becomes 1000000000, so the next
            ' line leaves that cap unscaled.
            If sinMengeMax = 0 Then rowLos.Item("MengeMax") = 999999999 : sinMengeMax = 1000000000
            ' Example: MengeMax 50 with factor 0.8 is stored as 40; values of 1000000000 or more
            ' are kept as read.
            If sinMengeMax < 1000000000 Then rowLos.Item("MengeMax") = sinMengeMax * sinUmrechnung
            ' MengeMin is always scaled, so an unset MengeMin stays 0.
            rowLos.Item("MengeMin") = sinMengeMin * sinUmrechnung

            'Für die Preisabrechnung spielen Kurzholz und Mindestmengen keine Rolle
            If Not FlagPreis Then
                ' The short-wood limit is 8 m for HKSSorteID 1 and 7 m otherwise. Example: HKS 2
                ' with LaengeMax 7 is KurzHolz, with 7.5 it is not. With FlagPreis True, KurzHolz
                ' is left untouched.
                If shtHKS = 1 Then
                    If sinLängenMax > 8 Then rowLos.Item("KurzHolz") = False Else rowLos.Item("KurzHolz") = True
                Else
                    If sinLängenMax > 7 Then rowLos.Item("KurzHolz") = False Else rowLos.Item("KurzHolz") = True
                End If
            End If


            rowLos.EndEdit()

        Catch ex As Exception
            ' Errors are only shown; the changes made before the failing step stay in the row.
            MsgBox("Error: modM4.FnInitM4Los :" & ex.Message.ToString)
        Finally
            ' Set in Finally, so the same row instance is returned in every case, including after
            ' an error.
            FnInitM4Los = rowLos
        End Try


    End Function
    ''' <summary>
    ''' Handles the stem part between the tree's current height and its Derbholz height. Without a
    ''' crown flag it creates one assortment entry; otherwise it splits the crown volume by grade
    ''' share through KroneIL and adds a fallback or a top-end entry.
    ''' </summary>
    Public Sub NVDerbholz(ByRef rowsLos() As DataRow, _
                            ByRef b As clsGlobal.ModellBaum, _
                            ByRef slLosVolumenAkt As SortedList, _
                            ByRef tblLosListe As DataTable, _
                            ByRef arlModellM3 As ArrayList)
        Dim shtGuete As Short
        Dim sinLaengeJeKlotz As Single
        Dim shtAnzahlStueck As Short

        Dim sinDmmR As Single
        Dim sinDmoR As Single
        Dim sinDmmD As Single
        Dim sinDmoD As Single
        Dim sinDzmD As Single
        Dim sinDzoD As Single

        Dim sinVolumenm As Single
        Dim sinVolumeno As Single
        Dim rowLos As DataRow

        Dim sinVolistG As Single = 0
        Dim sinVolistALL As Single = 0
        Dim sinVolSoll As Single = 0
        Dim sinBarkeDerbholz As Single = 0

        Dim sinVolTeilm As Single
        Dim sinVoloTeil As Single
        Dim sinVoloRest As Single

        Dim shtBaum As Short
        Dim shtRinde As Short
        Dim sinVolKrone As Single
        Dim sinVolKronem As Single
        Dim sinVolKroneo As Single

        Dim sinVolKroneGesamtm As Single
        Dim sinVolKroneGesamto As Single

        Dim sinDueDerbholz As Single
        Dim sinHoeheDerbholz As Single
        Dim sinKroneAnteil As Single
        Dim booKrone As Boolean
        Dim sinHoeheAkt As Single

        Dim sinHoeheTeil As Single

        Dim stcSortiment As clsGlobal.stcSortiment

        Dim sinDmo As Single
        Dim sinDmm As Single
        Dim sinDzo As Single
        Dim sinDzm As Single

        Dim sinVolo As Single
        Dim sinVolmR As Single
        Dim sinVolm As Single
        Dim sinHoehe As Single
        Dim sinVolDerbholz As Single
        Dim sinLaengeB As Single
        Dim sinVolKroneBloch As Single

        Dim stcSort As clsGlobal.stcSortiment

        Try

            shtBaum = b.Ba
            ' The bark setting for the species comes from the global table, indexed by b.Ba.
            shtRinde = CType(clsGlobal.ghtBARinde(shtBaum), Short)
            ' Length of the remaining Derbholz piece in metres, used as cylinder length below.
            sinHoeheTeil = b.HoeheDerbholz - b.HoeheAkt
            sinHoehe = b.HoeheAkt
            sinHoeheAkt = b.HoeheAkt

            sinHoeheDerbholz = b.HoeheDerbholz
            ' Volumes with bark (mR) and without bark (oR) of the section from HoeheAkt up to
            ' HoeheDerbholz.
            sinVolmR = CType(clsGlobal.libSchaft.GetSchaftVolSekTeilEfmmR(sinHoeheDerbholz, sinHoeheAkt, True, False), Single)
            sinVolo = CType(clsGlobal.libSchaft.GetSchaftVolSekTeilEfmoR(clsGlobal.ghtBARinde(shtBaum), sinHoeheDerbholz, sinHoeheAkt, True, False), Single)

            ' sinDmm and sinDmo are still 0 when passed here; they are only set further down.
            sinKroneAnteil = KroneILAnteilGueteD(b, sinDmm, sinDmo, sinVolo, sinVolmR)

            Dim dftolerance As Single = 0.001

            ' If the section has no bark-free volume, nothing is added for this tree.
            If sinVolo > 0 Then
                booKrone = CBool(clsGlobal.ghtBAKrone(shtBaum))
                If booKrone = False Then
                    ' Cylinder diameter in cm from volume in m³ and length in m, since 7.854E-05
                    ' is π/4 divided by 10000. Example: 0.5 m³ over 10 m gives sqrt(0.5 /
                    ' 0.000785) ≈ 25.2 cm.
                    sinDmo = CType(System.Math.Sqrt(sinVolo / (7.85398151E-05 * sinHoeheTeil)), Single)
                    sinDmm = CType(System.Math.Sqrt(sinVolmR / (7.85398151E-05 * sinHoeheTeil)), Single)

                    'grundsätzlich ist M3 ein Sortiment "Durchforstung" ohne Las-Anbindung, also fast so, wie ein ursprlgl Restsortiment
                    'wenn nur Vom+Vol angegeben sind, wird der Dm aber über den ganzen Derbholzstamm berechnet


                    stcSort = New clsGlobal.stcSortiment
                    ' The whole section goes into one entry with grade 0, LosNr -3, LosSorteID 4
                    ' and KurzHolz True, with no lot assigned.
                    stcSort.LosNr = -3
                    stcSort.LosSorteID = 4
                    stcSort.AnzahlStueck = 1
                    stcSort.Guete = 0
                    stcSort.Laenge = sinHoeheTeil
                    stcSort.AnzahlStueckLang = 1
                    stcSort.KurzHolz = True
                    stcSort.DmoR = sinDmo
                    stcSort.DmmR = sinDmm
                    stcSort.Volumen_oR = sinVolo
                    stcSort.Volumen_mR = sinVolmR
                    stcSort.BaumNr = b.BaumNr
                    stcSort.BaumNrAnzahl = b.Anzahl
                    stcSort.LosSorteID = 4
                    SortimentaufStapel(stcSort, b, AktuellerKey)
                    stcSort = Nothing
                Else

                    ' If the current height is within 1 mm of the Derbholz height, there is no
                    ' piece left to split.
                    If b.HoeheAkt + dftolerance >= b.HoeheDerbholz Then
                        Exit Sub
                    End If

                    ' The species flag picks KroneNb when it equals 1 and KroneLb otherwise. The
                    ' crown volumes and diameters used afterwards are read after this call.
                    If clsGlobal.ghtBANbLb(shtBaum) = 1 Then
                        KroneNb(sinVolmR, sinVolo, sinVolKronem, sinVolKroneo, sinDzoD, sinDzmD, sinDmoD, sinDmoR, sinDueDerbholz, sinDmmR, b, sinVolKroneBloch)
                    Else
                        KroneLb(sinVolmR, sinVolo, sinVolKronem, sinVolKroneo, sinDzoD, sinDzmD, sinDmoD, sinDmoR, sinDueDerbholz, sinDmmR, b, sinVolKroneBloch)
                    End If


                    ' Shares of 0.01 or less are treated as no separate grade part.
                    If sinKroneAnteil > 0.01 Then
                        ' Example: crown volume 2.0 m³ with share 0.25 gives 1.5 m³ here and 0.5
                        ' m³ for the grade part below.
                        sinVolm = sinVolKronem - (sinVolKronem * sinKroneAnteil)
                        sinVoloRest = sinVolKroneo - (sinVolKroneo * sinKroneAnteil)

                        If sinVolm > 0 Then
                            sinDmo = sinDmoD
                            sinDmm = sinDueDerbholz
                            ' Length of a cylinder with diameter sinDmo holding that volume.
                            ' Example: 0.5 m³ at 20 cm gives 0.5 / 0.0314 ≈ 15.9 m.
                            sinLaengeJeKlotz = CType((sinVolm / (sinDmo * sinDmo * 7.85398151E-05)), Single)
                            ' For KroneIL, the with-bark share goes into the sinVolo slot and the
                            ' bark-free share into sinVolmR.
                            sinVolo = sinVolm
                            sinVolmR = sinVoloRest
                            KroneIL(rowsLos, b, sinVolKroneBloch, sinLaengeJeKlotz, sinDmm, sinDmo, _
                                      sinVolo, sinVolmR, slLosVolumenAkt, tblLosListe, arlModellM3, _
                                      False)
                        End If

                        ' The grade share of the crown volume, passed to KroneIL with the last
                        ' argument True; the remaining part above was passed with False.
                        sinVolTeilm = sinVolKronem * sinKroneAnteil
                        sinVoloTeil = sinVolKroneo * sinKroneAnteil

                        If sinVolTeilm > 0 Then
                            sinDmo = sinDmoD
                            sinDmm = sinDueDerbholz
                            sinLaengeJeKlotz = CType((sinVolTeilm / (sinDmo * sinDmo * 7.85398151E-05)), Single)
                            sinVolo = sinVolTeilm
                            sinVolmR = sinVoloTeil
                            KroneIL(rowsLos, b, sinVolKroneBloch, sinLaengeJeKlotz, sinDmm, sinDmo, _
                                     sinVolo, sinVolmR, slLosVolumenAkt, tblLosListe, arlModellM3, _
                                     True)
                        End If

                    Else

                        ' Without a grade share, the whole crown volume goes in one KroneIL call
                        ' with False.
                        If sinVolKronem > 0 Then
                            sinDmo = sinDmoD
                            sinDmm = sinDueDerbholz
                            sinLaengeJeKlotz = CType((sinVolKronem / (sinDmo * sinDmo * 7.85398151E-05)), Single)
                            sinVolo = sinVolKronem
                            sinVolmR = sinVolKroneo
                            KroneIL(rowsLos, b, sinVolKroneBloch, sinLaengeJeKlotz, sinDmm, sinDmo, _
                                               sinVolo, sinVolmR, slLosVolumenAkt, tblLosListe, arlModellM3, _
                                               False)
                        End If
                    End If


                    ' If no assortment was recorded on the tree yet, the tree's remaining volumes
                    ' become a single entry with LosNr -1. The method then returns, so the top-end
                    ' entry below is not added.
                    If b.AnzahlSortimentAkt = 0 Then
                        sinVolmR = b.VolEfmmR
                        sinVolo = b.VolEfmoR

                        ' sinHoehe holds HoeheAkt as it was on entry, so this is the full
                        ' remaining Derbholz length.
                        sinLaengeJeKlotz = b.HoeheDerbholz - sinHoehe
                        ' Both checks keep the square root and the division below from seeing zero
                        ' or negative values.
                        If sinVolo > 0 And sinLaengeJeKlotz > 0 Then
                            sinDmo = CType(System.Math.Sqrt(sinVolo / (7.85398151E-05 * sinLaengeJeKlotz)), Single)
                            stcSort = New clsGlobal.stcSortiment
                            stcSort.LosNr = -1
                            stcSort.Laenge = sinLaengeJeKlotz
                            stcSort.Guete = 0
                            stcSort.AnzahlStueck = 1
                            stcSort.AnzahlStueckLang = 1
                            stcSort.KurzHolz = False
                            stcSort.DmoR = sinDmo
                            stcSort.Volumen_mR = sinVolmR
                            stcSort.Volumen_oR = sinVolo
                            stcSort.BaumNr = b.BaumNr
                            stcSort.BaumNrAnzahl = b.Anzahl
                            stcSort.LosSorteID = 4
                            SortimentaufStapel(stcSort, b, AktuellerKey)
                            stcSort = Nothing
                        End If

                        Exit Sub
                    End If

                    ' A positive top-end volume adds an entry with LosNr -3, length 0, no long
                    ' pieces and KurzHolz True.
                    If sinDzoD > 0 Then
                        stcSortiment = New clsGlobal.stcSortiment
                        stcSortiment.BaumNr = b.BaumNr
                        stcSortiment.BaumNrAnzahl = b.Anzahl
                        stcSortiment.LosNr = -3
                        stcSortiment.LosSorteID = 4
                        stcSortiment.Laenge = 0.0
                        stcSortiment.DmmR = sinDmmR
                        stcSortiment.DmoR = sinDmoR
                        stcSortiment.Guete = 0
                        stcSortiment.AnzahlStueck = 1
                        stcSortiment.AnzahlStueckLang = 0
                        stcSortiment.Volumen_oR = sinDzoD
                        stcSortiment.Volumen_mR = sinDzmD
                        stcSortiment.KurzHolz = True
                        SortimentaufStapel(stcSortiment, b, AktuellerKey)
                        stcSortiment = Nothing
                    End If
                End If


            End If
        Catch ex As Exception
            ' Errors are only shown; entries pushed before the failure stay on the stack.
            MsgBox("Error: modM4.NvDerbholz :" & ex.Message.ToString)
        End Try

    End Sub
End Module
