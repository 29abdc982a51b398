' Writes the result row of one cut, species and collective into ResBaKollHieb and reads summed
' costs, revenues and volumes back from the work and cut databases. InsertEditResBaKollHieb builds
' the row step by step as menu pages 2 to 5 are processed. The menu-2 call inserts the row, and
' the calls for menus 3, 4 and 5 fetch it as Rows(0) and update their own columns, so menu 2 must
' run first for each key. The cost functions sum Kosten_EUR from M6ResKosten over
' clsGlobal.cnnDbWork. The table functions aggregate ResSorterloes and ResPZZopf over
' clsGlobal.cnnDbHieb. Every method opens its shared connection when it is closed, and on an
' exception it shows a message box and carries on with a zero or empty result instead of
' rethrowing.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDbEPA

#Region "ResBaKollHieb"

    ''' <summary>
    ''' INSERT neu erstellen oder EDIT aktualisieren, um die Hieb-Kollektiv-Ba-Datensätze für eine
    ''' bestimmt Menüeingabe zu berechnen
    ''' </summary>
    ''' <param name="intMenueNr">Nummer der Menüseite, für die der Datensatz bearbeitet wird</param>
    ''' <param name="keyHieb">Schlüssel des zu speichernden Hiebes</param>
    ''' <param name="myBaKoll">BA-Kollektiv-Daten, die auf der Form eingegeben wurden</param>
    Public Shared Sub InsertEditResBaKollHieb(ByVal intMenueNr As Short, _
                                          ByVal keyHieb As clsGlobal.stcKeyKollektiv, _
                                          ByVal myBaKoll As clsGlobal.stcBaKollektiv)

        ' Deklaration der lokalen Variablen
        Dim strSelect As String                 ' SQL-Text als SELECT...WHERE...
        Dim ds As DataSet                       ' lokales ADO-DataSet
        Dim cmd As OleDbCommand                 ' lokales ADO-Command
        Dim da As OleDbDataAdapter              ' lokaler ADO-DataAdapter
        Dim parWhere As OleDbParameter          ' dazugehöriger ADO-Parameter
        ' Both hold late-bound components; because Option Strict is Off, GetHoehenStufe and
        ' GetFormstufe can be called on a plain Object and are resolved only at run time.
        Dim objXControl As Object
        Dim objFormControl As Object = New Object
        Dim s As String
        Dim builder As OleDbCommandBuilder      ' lokaler ADO-Builder

        ' Für den M2-Datensatz
        Dim SumGes_Stck As Integer
        ' Stays 0 unless the height-curve component is present and returns a stage, so 0 is what
        ' ends up in HStufeID when the component is missing.
        Dim HoehenstufeID As Integer

        ' M2-Daten
        Dim newRowM2 As DataRow
        Dim SumVolVorrat_EfmoR As Single
        Dim SumVolDerb_EfmmR As Single
        Dim SumVolDerb_EfmoR As Single
        Dim SumVolBaum_EfmmR As Single
        ' Written to FStufeID only when the form-stage calculation actually ran; otherwise it is
        ' never used.
        Dim intFormzahl As Integer
        Dim SumFormigkeitsZahl As Single

        ' M3-Daten
        Dim UpdateRowM3 As DataRow
        ' Read back from the row stored by menu 2; it stays 0 when that column is DBNull, which
        ' suppresses the menu-4 average.
        Dim Gesamt_Stck As Integer
        ' Passed as the first argument of the category 3 and 4 volume reads; its value is not
        ' written to the row afterwards.
        Dim dblMittlAZopf As Single

        ' Für den M4-Datensatz
        Dim updateRowM4 As DataRow
        Dim SumVolSorte_EfmoR As Single
        Dim SumVolSorte_EfmmR As Single
        Dim SumVolNVDerb_EfmoR As Single
        Dim SumVolNVDerb_EfmmR As Single
        Dim VolEnergieholz_Efmm As Single
        Dim VolEnergieholzRest_Efmm As Single

        ' Für den M5-Datensatz
        Dim updateRowM5 As DataRow
        Dim SumNettoErloes_Euro As Single
        Dim SumBruttoErloes_Euro As Single
        Dim SumMwSt_Euro As Single
        Dim SumSkonto As Single
        Dim SumEHolzNettoErloes_Euro As Single
        Dim SumEHolzBruttoErloes_Euro As Single
        Dim SumEHolzMwSt_Euro As Single
        Dim SumEHolzSkonto As Single

        ' Everything runs in one Try and da.Update is only reached at the end, so a failure
        ' anywhere before it (connection, component, missing row) leaves the table unchanged.
        Try
            ' Falls für eine HöhenKurvenArt kein Schlüssel vorhanden ist, Höhenstufe aus DLL holen,
            ' wenn OK
            If intMenueNr = 2 AndAlso myBaKoll.HoehenArtID <> 2 Then
                ' Only menu 2 needs a computed height stage, and only when HoehenArtID is not 2;
                ' for HoehenArtID 2 the stage entered with the collective is stored instead (see
                ' the HStufeID branch).
                objXControl = New Object
                objXControl = clsGlobal.GetHoehenkurvenKomponente()
                If objXControl IsNot Nothing Then
                    ' The stage is looked up from the species entry ghtBAHoehenstufe(IdBa)
                    ' together with myBaKoll.Dg and the mean height, the same two inputs later
                    ' stored as mBhdGrundfl_cmmR and mHoehe_m.
                    HoehenstufeID = objXControl.GetHoehenStufe(clsGlobal.ghtBAHoehenstufe(keyHieb.IdBa), _
                                                               myBaKoll.Dg, _
                                                               myBaKoll.MittHoehe)
                    objXControl = Nothing
                End If
            End If

            ' Hiebebank öffnen, wenn noch nicht geöffnet
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            ' The cut database is opened above only when closed and is left open afterwards. OleDb
            ' binds the "?" markers by position, not by name, so the parameters below must be
            ' added in the order IDHieb, IDBa, IDKollektiv.
            strSelect = "SELECT * FROM ResBaKollHieb WHERE IDHieb = ? AND IDBa = ? AND " & _
                                                      "IDKollektiv = ? ;"

            cmd = New OleDbCommand(strSelect, clsGlobal.cnnDbHieb)

            parWhere = New OleDbParameter

            ' The "@" names are labels only; SourceColumn ties each parameter to the column of the
            ' same name, which the command builder relies on.
            parWhere = cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            parWhere.SourceColumn = "IDHieb"
            parWhere.Value = keyHieb.IdHieb

            parWhere = cmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            parWhere.SourceColumn = "IDBa"
            parWhere.Value = keyHieb.IdBa

            parWhere = cmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            parWhere.SourceColumn = "IDKollektiv"
            parWhere.Value = keyHieb.IdKollektiv

            ' The adapter wraps the keyed SELECT, so Fill reads only the row for this one key, and
            ' the command builder derives its INSERT and UPDATE statements from this same query.
            da = New OleDbDataAdapter(cmd)
            ds = New DataSet

            ' Datensätze aus der DB einlesen, wenn Hiebe-DB offen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                ' Fill and Update run only on an open connection; if it is not open, the method
                ' ends without writing anything.
                ds.Clear()
                ' Afterwards the table holds no row for a new key, or the row saved by an earlier
                ' menu-2 call.
                da.Fill(ds, "ResBaKollHieb")

                ' The builder attaches generated INSERT/UPDATE commands to the adapter for
                ' da.Update; building the UPDATE needs the selected table to expose a primary key
                ' or unique column.
                builder = New OleDbCommandBuilder(da)

                ' Daten zu dem ResBaKollHieb-Datensatz hinzufügen
                ' (1) M2
                Select Case intMenueNr
                    ' Menu 2 inserts the row and menus 3, 4 and 5 each update their own columns of
                    ' it; menu 6 and any other number change nothing.
                    Case 2
                        ' The totals passed here start at 0 and feed the averages below; while the
                        ' tree count is still 0, the divisions are skipped and those columns stay
                        ' DBNull.
                        Call ReadResBaKollAusM2Modellbaum(keyHieb, _
                                                          SumGes_Stck, _
                                                          SumVolDerb_EfmmR, _
                                                          SumVolDerb_EfmoR, _
                                                          SumVolVorrat_EfmoR, _
                                                          SumVolBaum_EfmmR, _
                                                          SumFormigkeitsZahl)

                        ' Die Kollektiv-Daten und die Daten aus der Modellbaumberechnung speichern
                        newRowM2 = ds.Tables("ResBaKollHieb").NewRow

                        ' PrimKey
                        newRowM2("IDHieb") = keyHieb.IdHieb
                        ' Menu 2 always adds a new row, so it expects that no row with this key
                        ' exists yet; a second menu-2 call for the same key would try to insert
                        ' the same key again.
                        newRowM2("IDBa") = keyHieb.IdBa
                        newRowM2("IDKollektiv") = keyHieb.IdKollektiv

                        ' Rundungsart und damit Rundung/Abrundung auf Dezimeterstufen
                        newRowM2("Stichprobe_Stck") = myBaKoll.M2AnzahlBaumStichprobe
                        newRowM2("Gesamt_Stck") = SumGes_Stck
                        ' BhdRundung 1 stores a correction of 0.5 cm and 2 stores 0; any other
                        ' value leaves BhdKorrektur_cm unset, i.e. DBNull in the new row.
                        If myBaKoll.BhdRundung = 1 Then
                            newRowM2("BhdKorrektur_cm") = 0.5
                        ElseIf myBaKoll.BhdRundung = 2 Then
                            newRowM2("BhdKorrektur_cm") = 0
                        End If

                        newRowM2("mBhdArith_cmmR") = myBaKoll.MittlBHD
                        newRowM2("mBhdGrundfl_cmmR") = myBaKoll.Dg
                        newRowM2("mHoehe_m") = myBaKoll.MittHoehe
                        ' The mean stock volume per tree that follows is written only for a
                        ' positive tree count, e.g. 45.0 over 150 trees gives 0.3; with 0 trees
                        ' the column stays DBNull instead of an infinite Single.
                        newRowM2("mAstfreieSL_m") = myBaKoll.SL

                        ' Mittlerer Vorrat je Bauma bezogen auf die Vorratsfestmeter
                        If SumGes_Stck > 0 Then newRowM2("mVolVorrat_Vfm") = SumVolVorrat_EfmoR / SumGes_Stck
                        ' Gesamt-Vorratsvolumen
                        newRowM2("VolVorrat_Vfm") = SumVolVorrat_EfmoR
                        ' Gesamt-Derbholzvolumen
                        newRowM2("VolDerb_EfmoR") = SumVolDerb_EfmoR
                        ' Derbholzvolumen mit Rinde
                        newRowM2("VolDerb_EfmmR") = SumVolDerb_EfmmR
                        ' Baumvolumen mit Rinde
                        newRowM2("VolBaum_EfmmR") = SumVolBaum_EfmmR

                        ' Höhenstufe, wenn HöhenKurvenart mit Hilfe von Eingabedaten (Dg, mittlHöhe)
                        ' ausgewertet wurde
                        If myBaKoll.HoehenArtID = 2 Then
                            ' HoehenArtID 2 stores the stage entered with the collective; any
                            ' other value stores the stage looked up at the start, or 0 if no
                            ' component was available.
                            newRowM2("HStufeID") = myBaKoll.HoehenStufeID
                        Else
                            newRowM2("HStufeID") = HoehenstufeID
                        End If

                        ' Formstufe, wenn Formstufenberechnung angefordert wurde uns möglich war,
                        ' sonst NULL.
                        If clsGlobal.flagFStufeRechnen Then
                            ' The component is fetched only when the calculation is requested; if
                            ' it is missing or there are no trees, FStufeID is left DBNull.
                            objFormControl = clsGlobal.GetFormQ03Komponente()
                            If objFormControl IsNot Nothing AndAlso SumGes_Stck > 0 Then
                                ' GetFormstufe receives the mean form factor per tree, e.g. summed
                                ' form factors 75 over 150 trees gives 0.5; the same mean is
                                ' stored in FormigkeitsZahl below.
                                intFormzahl = objFormControl.GetFormstufe(SumFormigkeitsZahl / SumGes_Stck)
                                newRowM2("FStufeID") = intFormzahl
                            End If
                        Else
                            ' Without the calculation flag, the form stage entered for the
                            ' collective is stored unchanged, whether or not trees were counted.
                            newRowM2("FStufeID") = myBaKoll.FormStufeID
                        End If

                        ' Formigkeitszahl
                        If SumGes_Stck > 0 Then newRowM2("FormigkeitsZahl") = SumFormigkeitsZahl / SumGes_Stck

                        ' Hinzufügen des neuen Datensatzes in die Tabelle
                        ds.Tables("ResBaKollHieb").Rows.Add(newRowM2)

                    ' Menus 3 to 5 take Rows(0) without checking the count, so they need the row
                    ' written by menu 2; with no row, Rows(0) throws, the message box appears and
                    ' nothing is saved.
                    Case 3
                        ' (2) M3
                        UpdateRowM3 = ds.Tables("ResBaKollHieb").Rows(0)

                        With UpdateRowM3
                            ' BeginEdit/EndEdit group the three assignments, so the row becomes
                            ' Modified once and da.Update sends a single UPDATE for it.
                            .BeginEdit()
                            .Item("mAZopf_cmmR") = myBaKoll.M3_MittlAzopf
                            .Item("VolAZopf_EfmoR") = myBaKoll.M3VolAZopf_EfmoR
                            .Item("VolAZopf_EfmmR") = myBaKoll.M3VolAZopf_EfmmR
                            .EndEdit()
                        End With

                    Case 4
                        ' (3) M4
                        Call ReadSumVolAusResSortErloes(1, keyHieb, SumVolSorte_EfmmR, SumVolSorte_EfmoR)
                        ' The first argument picks the category, 1 to 4; each call gets its own
                        ' pair of locals, which are then copied into the row.
                        Call ReadSumVolAusResSortErloes(2, keyHieb, SumVolNVDerb_EfmmR, SumVolNVDerb_EfmoR)
                        Call ReadSumVolAusResSortErloes(3, keyHieb, dblMittlAZopf, VolEnergieholz_Efmm)
                        Call ReadSumVolAusResSortErloes(4, keyHieb, dblMittlAZopf, VolEnergieholzRest_Efmm)

                        updateRowM4 = ds.Tables("ResBaKollHieb").Rows(0)

                        With updateRowM4
                            .BeginEdit()
                            .Item("VolSorte_EfmoR") = SumVolSorte_EfmmR
                            .Item("VolSorte_EfmmR") = SumVolSorte_EfmoR
                            .Item("VolNVDerb_EfmoR") = SumVolNVDerb_EfmmR
                            .Item("VolNVDerb_EfmmR") = SumVolNVDerb_EfmoR
                            ' Volumen des Energieholzes mit Rinde in Efm
                            .Item("EHolzVol_EfmmR") = VolEnergieholz_Efmm
                            ' Volumen des Energieholzrestes mit Rinde in Efm
                            .Item("EHolzRestVol_EfmmR") = VolEnergieholzRest_Efmm

                            ' Stückzahl gesamt
                            If Not IsDBNull(.Item("Gesamt_Stck")) Then
                                ' The tree count saved by menu 2 is reused here, so the menu-4
                                ' average refers to the same number of trees as the menu-2
                                ' averages.
                                Gesamt_Stck = .Item("Gesamt_Stck")
                            End If
                            ' Mittlerer Volumen je Bauma bezogen auf die Nutzvolumenklasse
                            If Gesamt_Stck > 0 Then
                                ' Example: 30.0 over 120 trees gives 0.25 per tree; with no stored
                                ' count the column keeps its previous value.
                                .Item("mVolNVDerb_EfmoR") = SumVolNVDerb_EfmmR / Gesamt_Stck
                            End If

                            .EndEdit()
                        End With

                    ' Two reads with categories 1 and 2 fill separate sets of locals, so the
                    ' figures of the second read go only into the EHolz columns.
                    Case 5
                        ' (4) M5
                        Call ReadSumErloesAusResSortErloes(1, _
                                                           keyHieb, _
                                                           SumBruttoErloes_Euro, _
                                                           SumMwSt_Euro, _
                                                           SumSkonto, _
                                                           SumNettoErloes_Euro)

                        Call ReadSumErloesAusResSortErloes(2, _
                                                           keyHieb, _
                                                           SumEHolzBruttoErloes_Euro, _
                                                           SumEHolzMwSt_Euro, _
                                                           SumEHolzSkonto, _
                                                           SumEHolzNettoErloes_Euro)

                        updateRowM5 = ds.Tables("ResBaKollHieb").Rows(0)

                        With updateRowM5
                            .BeginEdit()
                            ' Values are stored as the reads left them, without rounding; a local
                            ' the read leaves untouched is stored as 0.
                            .Item("NettoErloes") = SumNettoErloes_Euro
                            .Item("BruttoErloes") = SumBruttoErloes_Euro
                            .Item("MwSt_Euro") = SumMwSt_Euro
                            .Item("Skonto") = SumSkonto
                            .Item("EHolzNettoErloes") = SumEHolzNettoErloes_Euro
                            .Item("EHolzBruttoErloes") = SumEHolzBruttoErloes_Euro
                            .Item("EHolzMwSt") = SumEHolzMwSt_Euro
                            .Item("EHolzSkonto") = SumEHolzSkonto
                            .EndEdit()
                        End With

                    ' This branch is empty, so for menu 6 the Update below finds no changed row
                    ' and writes nothing.
                    Case 6
                        ' (5) M6

                End Select

                ' Sends the added row as an INSERT or the edited row as an UPDATE through the
                ' builder's commands; unchanged rows are skipped.
                da.Update(ds, "ResBaKollHieb")

                builder = Nothing

            End If

            ' Only the references are dropped; the connection stays open for later calls.
            da = Nothing
            cmd = Nothing
            ds = Nothing

        Catch ex As Exception
            ' The exception is shown and swallowed, so the caller cannot tell whether the row was
            ' saved.
            s = "Fehler clsDbEPA.InsertEditResBaKollHieb: " & ex.Message
            MsgBox(s)
        Finally
            ' Drops the form component reference on every path, including after an error.
            If objFormControl IsNot Nothing Then objFormControl = Nothing
        End Try

    End Sub

#End Region

#Region "ResSorterloes"
    ''' <summary>
    ''' Sums Kosten_EUR in M6ResKosten for one species and sort. For sorts below 4 only the given
    ''' lot counts, while sort 4 is summed over all lots. Unless shtOptiArt is 2, only rows of the
    ''' given class or with no class count. The total is rounded to two decimals and is 0 when
    ''' nothing matches or an error occurs.
    ''' </summary>
    Public Shared Function ReadM6ResKostenSum(ByVal shtOptiArt As Short, _
                                              ByVal shtBA As Short, _
                                              ByVal shtHksSorteID As Short, _
                                              ByVal shtLosNrID As Short, _
                                              ByVal shtHKSKlasseID As Short) As Single

        Dim cmdM6SortiLosKlasseKosten As OleDbCommand
        Dim parAnzahl As OleDbParameter
        Dim rdrM6SortiLosKlasseKosten As OleDbDataReader = Nothing
        ' Starts at 0 and stays 0 when the query yields a NULL sum.
        Dim dblLocKosten As Single
        Dim strSQL As String

        cmdM6SortiLosKlasseKosten = New OleDbCommand
        parAnzahl = New OleDbParameter

        Try
            ' With shtHksSorteID 4 the second branch of the OR matches every lot, so the LosNrID
            ' parameter is still bound but has no effect; with 1 to 3 only that lot's rows are
            ' summed.
            strSQL = "SELECT Sum(M6ResKosten.Kosten_EUR) AS SummevonKosten_EUR FROM " & _
                         "M6ResKosten WHERE M6ResKosten.BaumartID= ? AND " & _
                         "M6ResKosten.HksSorteID= ? AND " & _
                         "((M6ResKosten.HksSorteID < 4 AND M6ResKosten.LosNrID= ? ) OR " & _
                         "M6ResKosten.HksSorteID= 4 )"

            ' Nur für Stammholz mit Güteklasse
            If shtOptiArt <> 2 Then
                ' The class filter and its parameter are added under the same condition, which
                ' keeps the number of "?" markers equal to the number of parameters.
                strSQL = strSQL & " AND " & _
                             "(M6ResKosten.HksKlasseID = ? OR M6ResKosten.HksKlasseID IS NULL);"
            End If

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then _
                                           clsGlobal.cnnDbWork.Open()

            cmdM6SortiLosKlasseKosten.Connection = clsGlobal.cnnDbWork
            cmdM6SortiLosKlasseKosten.CommandText = strSQL

            ' The order of the parameters must follow the markers: BaumartID, HksSorteID, LosNrID,
            ' then HksKlasseID when present.
            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "BaumartID"
            parAnzahl.Value = shtBA

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@HksSorteID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "HksSorteID"
            parAnzahl.Value = shtHksSorteID

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@LosNrID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "LosNrID"
            parAnzahl.Value = shtLosNrID

            ' Nur für Stammholz mit Güteklasse
            If shtOptiArt <> 2 Then
                parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@HksKlasseID", OleDbType.SmallInt)
                parAnzahl.SourceColumn = "HksKlasseID"
                parAnzahl.Value = shtHKSKlasseID
            End If

            rdrM6SortiLosKlasseKosten = cmdM6SortiLosKlasseKosten.ExecuteReader

            ' An aggregate without GROUP BY returns one row even when no rows match, with a NULL
            ' sum; the IsDBNull check keeps 0 in that case.
            If rdrM6SortiLosKlasseKosten.HasRows Then
                rdrM6SortiLosKlasseKosten.Read()

                If Not rdrM6SortiLosKlasseKosten.IsDBNull(0) Then
                    ' With Option Strict Off the sum is converted implicitly to Single, so digits
                    ' beyond single precision are lost before rounding.
                    dblLocKosten = rdrM6SortiLosKlasseKosten.GetValue(0)
                End If
            End If

        Catch ex As Exception
            ' After the message is shown the function still returns normally, because the result
            ' is assigned in Finally.
            Dim s As String = "- Fehler !" & vbNewLine & _
                                 " Meldung: " & ex.Message & vbNewLine & _
                                 " Quelle:" & vbTab & ex.Source & vbNewLine & _
                                 " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                                 " Stack:" & vbNewLine & _
                                 " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            ' Das Reader-Objekt schließen
            If rdrM6SortiLosKlasseKosten IsNot Nothing Then
                If rdrM6SortiLosKlasseKosten.IsClosed = False Then _
                                  rdrM6SortiLosKlasseKosten.Close()
                rdrM6SortiLosKlasseKosten = Nothing
            End If
            If parAnzahl IsNot Nothing Then parAnzahl = Nothing
            If cmdM6SortiLosKlasseKosten IsNot Nothing Then cmdM6SortiLosKlasseKosten = Nothing
            ' Runs on every path, so an error returns the rounded 0; Math.Round rounds midpoints
            ' to even by default, e.g. 7.125 becomes 7.12.
            ReadM6ResKostenSum = Math.Round(dblLocKosten, 2)
        End Try

    End Function

    ''' <summary>
    ''' Gesamtkosten für die Energieholzsorte sortiert nach Kostenarten und Bezugseinheiten
    ''' summieren
    ''' </summary>
    ''' <param name="shtBA">BaumartID</param>
    ''' <returns>Die berechneten Kosten in Euro und Pfennig</returns>
    Public Shared Function GetM6ResKostenSumEnergieholz(ByVal shtBA As Short) _
                                                        As Single

        Dim cmdM6SortiLosKlasseKosten As OleDbCommand
        Dim parAnzahl As OleDbParameter
        Dim rdrM6SortiLosKlasseKosten As OleDbDataReader = Nothing
        Dim dblLocKosten As Single
        Dim strSQL As String
        ' The sort is fixed at 5 here, so only species and sort filter the sum; lot and class play
        ' no part, unlike ReadM6ResKostenSum.
        Dim shtHksSorteID As Short

        cmdM6SortiLosKlasseKosten = New OleDbCommand
        parAnzahl = New OleDbParameter

        ' HkSorteID für Energieholz
        shtHksSorteID = 5
        Try
            ' Sums all sort-5 rows of the species across every lot; reading, NULL handling and
            ' rounding work as in ReadM6ResKostenSum.
            strSQL = "SELECT Sum(M6ResKosten.Kosten_EUR) AS SummevonKosten_EUR FROM " & _
                           "M6ResKosten WHERE M6ResKosten.BaumartID= ? AND " & _
                           "M6ResKosten.HksSorteID= ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then _
                clsGlobal.cnnDbWork.Open()

            cmdM6SortiLosKlasseKosten.Connection = clsGlobal.cnnDbWork
            cmdM6SortiLosKlasseKosten.CommandText = strSQL

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "BaumartID"
            parAnzahl.Value = shtBA

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@HksSorteID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "HksSorteID"
            parAnzahl.Value = shtHksSorteID

            rdrM6SortiLosKlasseKosten = cmdM6SortiLosKlasseKosten.ExecuteReader

            If rdrM6SortiLosKlasseKosten.HasRows Then
                rdrM6SortiLosKlasseKosten.Read()

                If Not rdrM6SortiLosKlasseKosten.IsDBNull(0) Then
                    dblLocKosten = rdrM6SortiLosKlasseKosten.GetValue(0)
                End If
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            ' Das Reader-Objekt schließen
            If rdrM6SortiLosKlasseKosten IsNot Nothing Then
                If rdrM6SortiLosKlasseKosten.IsClosed = False Then _
                                  rdrM6SortiLosKlasseKosten.Close()
                rdrM6SortiLosKlasseKosten = Nothing
            End If
            If parAnzahl IsNot Nothing Then parAnzahl = Nothing
            If cmdM6SortiLosKlasseKosten IsNot Nothing Then cmdM6SortiLosKlasseKosten = Nothing
            GetM6ResKostenSumEnergieholz = Math.Round(dblLocKosten, 2)
        End Try

    End Function

    ''' <summary>
    ''' Gesamtkosten für die Energieholzsorte pro Los sortiert nach Kostenarten und 
    ''' Bezugseinheiten summieren
    ''' </summary>
    ''' <param name="shtBA">BaumartID</param>
    ''' <returns>Die berechneten Kosten in Euro und Pfennig</returns>
    Public Shared Function GetM6ResKostenSumEnergieholzProLos(ByVal shtBA As Short, _
                                                              ByVal shtIdLosNr As Short) As Single

        Dim cmdM6SortiLosKlasseKosten As OleDbCommand
        Dim parAnzahl As OleDbParameter
        Dim rdrM6SortiLosKlasseKosten As OleDbDataReader = Nothing
        Dim dblLocKosten As Single
        Dim strSQL As String
        Dim shtHksSorteID As Short

        cmdM6SortiLosKlasseKosten = New OleDbCommand
        parAnzahl = New OleDbParameter

        ' HkSorteID für Energieholz
        shtHksSorteID = 5
        Try
            ' Same as GetM6ResKostenSumEnergieholz, but narrowed to one LosNrID; rows with another
            ' lot, or with a NULL lot, are not counted.
            strSQL = "SELECT Sum(M6ResKosten.Kosten_EUR) AS SummevonKosten_EUR FROM " & _
                           "M6ResKosten WHERE M6ResKosten.BaumartID= ? AND " & _
                           "M6ResKosten.HksSorteID= ? AND " & _
                           "M6ResKosten.LosNrID = ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then _
                                           clsGlobal.cnnDbWork.Open()

            cmdM6SortiLosKlasseKosten.Connection = clsGlobal.cnnDbWork
            cmdM6SortiLosKlasseKosten.CommandText = strSQL

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "BaumartID"
            parAnzahl.Value = shtBA

            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@HksSorteID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "HksSorteID"
            parAnzahl.Value = shtHksSorteID

            ' The third parameter must stay last because it matches the LosNrID marker.
            parAnzahl = cmdM6SortiLosKlasseKosten.Parameters.Add("@LosNrID", OleDbType.SmallInt)
            parAnzahl.SourceColumn = "LosNrID"
            parAnzahl.Value = shtIdLosNr

            rdrM6SortiLosKlasseKosten = cmdM6SortiLosKlasseKosten.ExecuteReader

            If rdrM6SortiLosKlasseKosten.HasRows Then
                rdrM6SortiLosKlasseKosten.Read()

                If Not rdrM6SortiLosKlasseKosten.IsDBNull(0) Then
                    dblLocKosten = rdrM6SortiLosKlasseKosten.GetValue(0)
                End If
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            ' Das Reader-Objekt schließen
            If rdrM6SortiLosKlasseKosten IsNot Nothing Then
                If rdrM6SortiLosKlasseKosten.IsClosed = False Then _
                                 rdrM6SortiLosKlasseKosten.Close()
                rdrM6SortiLosKlasseKosten = Nothing
            End If
            If parAnzahl IsNot Nothing Then parAnzahl = Nothing
            If cmdM6SortiLosKlasseKosten IsNot Nothing Then cmdM6SortiLosKlasseKosten = Nothing
            GetM6ResKostenSumEnergieholzProLos = Math.Round(dblLocKosten, 2)
        End Try

    End Function

    ''' <summary>
    ''' Gibt die Kosten ohne Sorten-/Klassenbezug gruppiert nach Teilarbeit, Tarif, Baumart
    ''' und Kostenart in Tabellenform zurück.
    ''' </summary>
    ''' <returns>Summierte Kosten je Teilarbeit, Baumart und Kostenart</returns>
    Public Shared Function GetM6ResKosten() As DataTable
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim parWhere As OleDbParameter
        Dim strSQL As String
        ' Starts as an empty table without columns, which is what callers get when the query fails
        ' or the connection is not open.
        Dim dtblKosten As New DataTable

        parWhere = New OleDbParameter
        da = Nothing

        Try
            ' Only rows with SorteKlasse = False are grouped. Area, reference unit, reference name
            ' and value are grouping keys, so rows differing in any of them stay separate.
            ' Volumes, costs, pay, pay time and duration are summed, and Zeitgrad_pz is averaged.
            strSQL = "SELECT M6ResKosten.IDTeilarbeit, M6ResKosten.TeilarbeitArtID, " & _
                     "M6ResKosten.TeilarbeitName, M6ResKosten.TarifHerkunftCode, " & _
                     "M6ResKosten.TarifID, M6ResKosten.TarifName, M6ResKosten.BaumartID, " & _
                     "M6ResKosten.BaumartName, M6ResKosten.Rotte, M6ResKosten.NbLb, " & _
                     "M6ResKosten.KostenartID, " & _
                     "Sum(M6ResKosten.TAVolumen_EfmoR) AS SummevonVolumen_EfmoR, " & _
                     "Sum(M6ResKosten.TAVolumen_EfmmR) AS SummevonVolumen_EfmmR, " & _
                     "M6ResKosten.Flaeche_ha, M6ResKosten.BezugEinheitID, " & _
                     "M6ResKosten.BezugName, M6ResKosten.BezugWert, " & _
                     "Sum(M6ResKosten.Kosten_EUR) AS SummevonKosten_EUR, " & _
                     "Sum(M6ResKosten.VerdienstZeit_h) AS SummevonVerdienstZeit_h, " & _
                     "Sum(M6ResKosten.Verdienst_EUR) AS SummevonVerdienst_EUR, " & _
                     "Sum(M6ResKosten.Dauer_h) AS SummevonDauer_h, " & _
                     "Avg(M6ResKosten.Zeitgrad_pz) AS MittelwertvonZeitgrad_pz " & _
                     "FROM (M6ResKosten) WHERE (((M6ResKosten.SorteKlasse) = False)) " & _
                     "GROUP BY M6ResKosten.IDTeilarbeit, M6ResKosten.TeilarbeitArtID, " & _
                     "M6ResKosten.TeilarbeitName, M6ResKosten.TarifHerkunftCode, " & _
                     "M6ResKosten.TarifID, M6ResKosten.TarifName, M6ResKosten.BaumartID, " & _
                     "M6ResKosten.BaumartName, M6ResKosten.Rotte, M6ResKosten.NbLb, " & _
                     "M6ResKosten.KostenartID, M6ResKosten.Flaeche_ha, " & _
                     "M6ResKosten.BezugEinheitID, M6ResKosten.BezugName, " & _
                     "M6ResKosten.BezugWert;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then _
                                           clsGlobal.cnnDbWork.Open()

            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)

            da = New OleDbDataAdapter(cmd)

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                ' A fresh table is filled only on an open connection; Fill creates the columns
                ' from the query's aliases.
                dtblKosten = New DataTable

                da.Fill(dtblKosten)
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            If Not da Is Nothing Then da = Nothing

            ' Returned from Finally, so after an error the caller gets whichever table existed at
            ' that point.
            GetM6ResKosten = dtblKosten
        End Try

    End Function

#End Region

#Region "ResPZZopf"

    ''' <summary>
    ''' Die Schröpfzopfaufarbeitung zu einem bestimmten Hieb abrufen
    ''' </summary>
    ''' <param name="intHiebID">Schlüssel des Hiebes</param>
    ''' <returns>DataTable mit Ergebnissen</returns>
    Public Shared Function GetM6ResPzZopfByLos(ByVal intHiebID As Integer) As DataTable
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim parWhere As OleDbParameter
        Dim strSQL As String
        ' Stays empty without columns when the query fails or the connection is not open.
        Dim dtblSchroepfzopf As New DataTable

        parWhere = New OleDbParameter
        da = Nothing

        Try
            ' HAVING tests IDHieb, which is a grouping column, so it keeps the same rows a WHERE
            ' would. The result is one row per collective, species, lot, quality and sort of this
            ' cut, with summed count, volumes and net revenue.
            strSQL = "SELECT ResPZZopf.IDHieb, ResPZZopf.IDKollektiv, ResPZZopf.IDBa, " & _
                            " ResPZZopf.IDLosNr, ResPZZopf.HKSGueteID, ResPZZopf.HKSSorteID, " & _
                            "Sum(ResPZZopf.Anzahl) AS SummevonAnzahl, " & _
                            "Sum(ResPZZopf.Vol_EfmoR) AS SummevonVol_EfmoR, " & _
                            "Sum(ResPZZopf.Vol_EfmmR) AS SummevonVol_EfmmR, " & _
                            "Sum(ResPZZopf.NettoErloes) AS SummevonNettoErloes " & _
                     "FROM (ResPZZopf) " & _
                     "GROUP BY ResPZZopf.IDHieb, ResPZZopf.IDKollektiv, ResPZZopf.IDBa, ResPZZopf.IDLosNr, ResPZZopf.HKSGueteID, ResPZZopf.HKSSorteID " & _
                     "HAVING (ResPZZopf.IDHieb) = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then _
                          clsGlobal.cnnDbHieb.Open()
            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)

            ' Binds the single marker in the HAVING clause to the cut key.
            parWhere = cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            parWhere.SourceColumn = "IDHieb"
            parWhere.Value = intHiebID

            da = New OleDbDataAdapter(cmd)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dtblSchroepfzopf = New DataTable
                da.Fill(dtblSchroepfzopf)
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            If Not da Is Nothing Then da = Nothing

            GetM6ResPzZopfByLos = dtblSchroepfzopf
        End Try

    End Function

#End Region

#Region "ResSorterloes"
    ''' <summary>
    ''' Returns summed count, volumes and revenues of ResSorterloes for one cut, grouped by species,
    ''' lot, collective, class and sort, and leaves out sort IDs of 5 and higher.
    ''' </summary>
    Public Shared Function GetM6ResSorterloesByLosKlasse(ByVal intHiebID As Integer) As DataTable
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim parWhere As OleDbParameter
        Dim strSQL As String
        Dim dtblErloes As New DataTable
        Dim shtHKSSorteID As Short

        parWhere = New OleDbParameter
        da = Nothing

        ' Energieholz ist Hksortiment = 5
        shtHKSSorteID = 5

        ' The sort bound is 5 and is compared with "<", so only sort IDs below 5 enter the sums.
        Try
            ' IDHieb is filtered in WHERE before grouping and is not a grouping key, so every row
            ' of the result belongs to the requested cut.
            strSQL = "SELECT ResSorterloes.IDBa, ResSorterloes.IDKollektiv, " & _
                            "ResSorterloes.IDLosNr, ResSorterloes.HKSKlasseID, " & _
                            "ResSorterloes.HKSSorteID, " & _
                            "Sum(ResSorterloes.Anzahl) AS SummevonAnzahl, " & _
                            "Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR, " & _
                            "Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, " & _
                            "Sum(ResSorterloes.NettoErloes) AS SummevonNettoErloes, " & _
                            "Sum(ResSorterloes.BruttoErloes) AS SummevonBruttoErloes " & _
                     "FROM (ResSorterloes) " & _
                     "WHERE (((ResSorterloes.IDHieb)= ? ) AND " & _
                               "((ResSorterloes.HKSSorteID) < ? )) " & _
                     "GROUP BY ResSorterloes.IDBa, ResSorterloes.IDLosNr, " & _
                              "ResSorterloes.IDKollektiv, ResSorterloes.HKSKlasseID, " & _
                              "ResSorterloes.HKSSorteID;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then _
                          clsGlobal.cnnDbHieb.Open()
            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)

            parWhere = cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            parWhere.SourceColumn = "IDHieb"
            parWhere.Value = intHiebID

            ' The second marker is the sort bound; both parameters follow the order of the markers
            ' in the WHERE clause.
            parWhere = cmd.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
            parWhere.SourceColumn = "HKSSorteID"
            parWhere.Value = shtHKSSorteID

            da = New OleDbDataAdapter(cmd)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dtblErloes = New DataTable
                da.Fill(dtblErloes)
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            If Not da Is Nothing Then da = Nothing

            GetM6ResSorterloesByLosKlasse = dtblErloes
        End Try

    End Function

#End Region

#Region "Schätzer.mdb, Tabelle Gesamtderbholz"

    ''' <summary>
    ''' Einlesen des Volumens des gesamten Derbholzes zu einem Hieb in der Tabelle ResSorterloes, 
    ''' d.h. aller verkauften und im Wald verbleibenden Derbholzanteile zu einem Hieb
    ''' </summary>
    ''' <param name="intHiebID">Hiebeschlüssel</param>
    ''' <returns>DataTable mit dem Gesamtderbholzvolumen je Baumart und Kollektiv</returns>
    Public Shared Function GetGesamtderbholz(ByVal intHiebID As Integer) _
                                                                    As DataTable

        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim parWhere As OleDbParameter
        Dim strSQL As String
        Dim dtblResGesamtderbholz As New DataTable

        parWhere = New OleDbParameter
        da = Nothing

        Try
            ' Sums Vol_EfmoR over every sort and class in ResSorterloes, with no sort filter,
            ' unlike GetM6ResSorterloesByLosKlasse. The result is one row per species and
            ' collective of the cut, ordered by its keys.
            strSQL = "SELECT IDHieb, IDBa, IDKollektiv, " & _
                            "Sum(ResSorterloes.Vol_EfmoR) AS VolGesamtderbholz_EfmoR " & _
                     "FROM(ResSorterloes) " & _
                     "GROUP BY IDHieb, IDBa, IDKollektiv " & _
                     "HAVING ((IDHieb= ? )) " & _
                     "ORDER BY IDHieb, IDBa, IDKollektiv;"


            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then _
                          clsGlobal.cnnDbHieb.Open()
            cmd = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)

            parWhere = cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            parWhere.SourceColumn = "IDHieb"
            parWhere.Value = intHiebID

            ' Gesamtderbholz berechnen und einlesen
            da = New OleDbDataAdapter(cmd)

            ' Filled only on an open connection; otherwise the empty table created above is
            ' returned.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dtblResGesamtderbholz = New DataTable
                da.Fill(dtblResGesamtderbholz)
            End If

        Catch ex As Exception
            Dim s As String = "- Fehler !" & vbNewLine & _
                              " Meldung: " & ex.Message & vbNewLine & _
                              " Quelle:" & vbTab & ex.Source & vbNewLine & _
                              " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                              " Stack:" & vbNewLine & _
                              " Fehler" & ex.StackTrace.ToString
            MsgBox(s)
        Finally
            ' Returned from Finally, so an error or a closed connection yields an empty table
            ' rather than an exception.
            GetGesamtderbholz = dtblResGesamtderbholz
        End Try


    End Function
#End Region

End Class
