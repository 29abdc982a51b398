' Derives per-species summary figures for a harvest and writes them back to result tables through
' the shared OLE DB connection `clsGlobal.cnnDbHieb`, which each method opens when it finds it
' closed. `InsertEditResBaHieb` walks the aggregated species rows from `ReadResBaKollHieb`. Its
' menu number decides whether it creates the `ResBaHieb` row (means, volumes, height and form
' stage) or fills volume or revenue columns into that row. Because steps 3 to 5 edit the first
' loaded row, step 2 must already have run for the harvest and species. `GetErntekostenEHolz` and
' `ReadBAKollektive` read values, and `EditResSorterloes` turns lot volumes into percentage
' shares. Errors are shown in a message box instead of being passed to the caller.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Reporting.WinForms

Partial Public Class clsDbEPA

    ''' <summary>
    ''' `intMenueNr` picks the step: 2 inserts a new row per species, 3, 4 and 5 edit an existing
    ''' one, and any other value changes nothing. The Try wraps the whole loop, so the first failing
    ''' species ends the run, while species handled before it have already been written by their own
    ''' Update.
    ''' </summary>
    Public Shared Sub InsertEditResBaHieb(ByVal intMenueNr As Short, ByVal intHiebID As Integer)
        Dim intAuswIndex As Integer
        Dim strsql As String
        Dim row As DataRow
        Dim shtBaID As Short
        Dim DT As DataTable
        Dim DS As DataSet
        Dim Cmd As OleDbCommand
        Dim AdpObj As OleDbDataAdapter
        Dim param As OleDbParameter
        Dim Builder As OleDbCommandBuilder
        Dim intAnzStamm As Integer
        Dim rowNew As DataRow
        Dim sngVol As Double
        Dim objHoehenKurvenKomponente As Object
        Dim objFormqzKomponente As Object
        Dim rowExisting As DataRow
        Dim sngVolEHolz As Single
        Dim shtNbLb As Short
        Dim shtGewicht As Short
        Dim shtH2oGehaltFrisch As Short
        Dim shtH2oGehaltLutro As Short
        Dim strError As String
        Try
            DT = Nothing
            ' `DT` is filled by the call; if it stays Nothing, `DT.Rows` below throws and the
            ' handler reports it.
            ReadResBaKollHieb(intHiebID, DT)

            'Anhand der Sortenliste die vorhandenen Baumarten der SpsStk aufnehmen
            'Dazu wird ein Datatable erstellt
            For intAuswIndex = 0 To DT.Rows.Count - 1
                ' Checked inside the loop so each species finds the connection open even if
                ' something closed it between iterations.
                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    clsGlobal.cnnDbHieb.Open()
                End If
                row = DT.Rows(intAuswIndex)
                shtBaID = CShort(row.Item("IDBa"))
                ' OLE DB placeholders are positional, so the two parameters must be added in the
                ' same order as the question marks.
                strsql = "SELECT * FROM ResBaHieb WHERE IDHieb = ? AND IDBa = ? ;"
                Cmd = New OleDbCommand(strsql, clsGlobal.cnnDbHieb)
                param = New OleDbParameter
                param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
                param.SourceColumn = "IDHieb"
                param.Value = intHiebID
                param = Cmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
                param.SourceColumn = "IDBa"
                param.Value = shtBaID
                AdpObj = New OleDbDataAdapter(Cmd)
                DS = New DataSet
                If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                    Call DS.Clear()
                    Call AdpObj.Fill(DS, "ResBaHieb")

                    ' The builder derives insert and update commands from the SELECT * query,
                    ' which the Update at the end of the loop needs; this works only when the
                    ' selected table exposes a key column.
                    Builder = New OleDbCommandBuilder(AdpObj)
                    Select Case intMenueNr
                        Case 2
                            ' Neuen Datensatz der Tabelle hinzufügen
                            rowNew = DS.Tables("ResBaHieb").NewRow
                            rowNew.Item("IDHieb") = intHiebID
                            rowNew.Item("IDBa") = row.Item("IDBa")
                            rowNew.Item("Stichprobe_Stck") = row.Item("SumStichprobe_Stck")
                            ' The aggregated columns hold sums, and dividing by the stem count
                            ' gives means: a diameter sum of 300 over 10 stems gives 30.0, and
                            ' `mBHDGrundfl` takes the square root of the mean, so 9000 over 10
                            ' stems gives 30.0 as well.
                            intAnzStamm = CInt(row.Item("SumGesamt_Stck"))
                            rowNew.Item("Gesamt_Stck") = intAnzStamm
                            ' With zero stems the mean columns stay unset in the new row, which
                            ' avoids a division by zero.
                            If intAnzStamm > 0 Then
                                sngVol = CDbl(row.Item("mBHDArith"))
                                rowNew.Item("mBhdArith_cmmR") = Math.Round(row.Item("mBHDArith") / intAnzStamm, 1)
                                rowNew.Item("mBhdGrundfl_cmmR") = Math.Round(Math.Sqrt(row.Item("mBHDGrundfl") / intAnzStamm), 1)
                                rowNew.Item("mHoehe_m") = Math.Round(row.Item("mHoehe") / intAnzStamm, 1)
                                rowNew.Item("mAstfreieSL_m") = Math.Round(row.Item("mAstfreieSL") / intAnzStamm, 1)
                                rowNew.Item("mVolVorrat_Vfm") = Math.Round(row.Item("SumVolVorrat_Vfm") / intAnzStamm, 2)
                            End If
                            rowNew.Item("VolVorrat_Vfm") = row.Item("SumVolVorrat_Vfm")
                            rowNew.Item("VolDerb_EfmoR") = row.Item("SumVolDerb_EfmoR")
                            rowNew.Item("VolDerb_EfmmR") = row.Item("SumVolDerb_EfmmR")
                            rowNew.Item("VolBaum_EfmmR") = row.Item("SumVolBaum_EfmmR")
                            ' With exactly one collective the stored height stage is copied.
                            ' Otherwise a late-bound component derives it from the species height
                            ' table plus the mean diameter and height just computed. If the
                            ' component is unavailable, `HStufeID` stays unset.
                            If row.Item("AnzKoll") = 1 Then
                                rowNew.Item("HStufeID") = row.Item("IdHStufe")
                            Else
                                objHoehenKurvenKomponente = New Object
                                objHoehenKurvenKomponente = clsGlobal.GetHoehenkurvenKomponente()
                                If Not (objHoehenKurvenKomponente Is Nothing) Then
                                    rowNew.Item("HStufeID") = objHoehenKurvenKomponente.GetHoehenStufe(clsGlobal.ghtBAHoehenstufe(shtBaID), rowNew("mBhdGrundfl_cmmR"), rowNew("mHoehe_m"))
                                    objHoehenKurvenKomponente = Nothing
                                End If
                            End If
                            If row.Item("AnzKoll") = 1 Then
                                rowNew.Item("FStufeID") = row.Item("IdFStufe")
                            Else
                                ' The form stage comes from the mean form factor and is only
                                ' looked up when there are stems to divide by.
                                objFormqzKomponente = clsGlobal.GetFormQ03Komponente()
                                If Not (objFormqzKomponente Is Nothing) AndAlso intAnzStamm > 0 Then
                                    rowNew.Item("FStufeID") = objFormqzKomponente.GetFormstufe(row.Item("SumFormigkeitsZahl") / intAnzStamm)
                                End If
                            End If
                            If intAnzStamm > 0 Then
                                rowNew.Item("FormigkeitsZahl") = row.Item("SumFormigkeitsZahl") / intAnzStamm
                            End If
                            ' The row is only added to the in-memory table here; the adapter's
                            ' Update inserts it into the database.
                            DS.Tables("ResBaHieb").Rows.Add(rowNew)
                        Case 3 ' AZopf in ResBaHieb schreiben.
                            ' Steps 3 to 5 take the first matching row; with no row yet, `Rows(0)`
                            ' throws and the loop stops at this species.
                            rowExisting = DS.Tables("ResBaHieb").Rows(0)
                            rowExisting.BeginEdit()
                            ' Both the DBNull test and the positive check guard the division; for
                            ' example, a top-diameter sum of 150 over 10 stems stores 15.00.
                            If Not TypeOf (row.Item("SumGesamt_Stck")) Is System.DBNull Then
                                If row.Item("SumGesamt_Stck") > 0 Then
                                    rowExisting.Item("mAZopf_cmmR") = Math.Round(row.Item("mAZopf") / row.Item("SumGesamt_Stck"), 2)
                                End If
                            End If
                            rowExisting.Item("VolAZopf_EfmoR") = row.Item("SumVolAZopf_EfmoR")
                            rowExisting.Item("VolAZopf_EfmmR") = row.Item("SumVolAZopf_EfmmR")
                            rowExisting.EndEdit()
                        Case 4
                            rowExisting = DS.Tables("ResBaHieb").Rows(0)
                            rowExisting.BeginEdit()
                            rowExisting.Item("VolSorte_EfmoR") = row.Item("SumVolSorte_EfmoR")
                            rowExisting.Item("VolSorte_EfmmR") = row.Item("SumVolSorte_EfmmR")
                            rowExisting.Item("VolNVDerb_EfmoR") = row.Item("SumVolNVDerb_EfmoR")
                            rowExisting.Item("VolNVDerb_EfmmR") = row.Item("SumVolNVDerb_EfmmR")
                            rowExisting.Item("EHolzVol_EfmmR") = row.Item("SumEHolzVol_EfmmR")
                            rowExisting.Item("EHolzRestVol_EfmmR") = row.Item("SumEHolzRestVol_EfmmR")
                            ' Species-specific values come from global tables keyed by species ID.
                            ' The conversion factor they produce turns the solid energy-wood
                            ' volume into the stacked measure, so 10 multiplied by a factor of 1.4
                            ' stores 14.
                            shtNbLb = clsGlobal.ghtBANbLb.Item(shtBaID)
                            shtGewicht = clsGlobal.ghtBAGewicht.Item(shtBaID)
                            shtH2oGehaltFrisch = clsGlobal.ghtBAH2oGehaltFrisch.Item(shtBaID)
                            shtH2oGehaltLutro = clsGlobal.ghtBAH2oGehaltLutro.Item(shtBaID)
                            sngVolEHolz = FnGetUmrechFaktor(6, 7, shtNbLb, shtGewicht, shtH2oGehaltFrisch, shtH2oGehaltLutro)
                            rowExisting.Item("EHolzVol_SrmmR") = row.Item("SumEHolzVol_EfmmR") * sngVolEHolz
                            rowExisting.EndEdit()
                        Case 5
                            rowExisting = DS.Tables("ResBaHieb").Rows(0)
                            rowExisting.BeginEdit()
                            ' Revenue and tax sums are copied unchanged from the aggregated row.
                            rowExisting.Item("NettoErloes") = row.Item("SumNettoErloes")
                            rowExisting.Item("BruttoErloes") = row.Item("SumBruttoErloes")
                            rowExisting.Item("MwSt_Euro") = row.Item("SumMwSt")
                            rowExisting.Item("Skonto") = row.Item("SumSkonto")
                            rowExisting.Item("EHolzNettoErloes") = row.Item("SumEHolzNettoErloes")
                            rowExisting.Item("EHolzBruttoErloes") = row.Item("SumEHolzBruttoErloes")
                            rowExisting.Item("EHolzMwSt") = row.Item("SumEHolzMwSt")
                            rowExisting.Item("EHolzSkonto") = row.Item("SumEHolzSkonto")
                            rowExisting.EndEdit()
                        ' Step 6 edits nothing, so the Update that follows finds no changed rows.
                        Case 6
                    End Select

                    ' Runs once per species, so each species is a separate database round-trip.
                    Call AdpObj.Update(DS, "ResBaHieb")
                    Builder = Nothing
                End If
                AdpObj = Nothing
                Cmd = Nothing
                DS = Nothing
            Next intAuswIndex
        Catch ex As Exception
            strError = "Fehler clsDbEPA.InsertEditResBaHieb: " & ex.Message
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sums the cost of a harvest's sub-tasks whose type ID is above 100, restricted to one
    ''' species. It returns 0 when no row matches, when the sum is NULL, or when an error occurs.
    ''' </summary>
    Public Shared Function GetErntekostenEHolz(ByVal intHiebID As Integer, ByVal shtBaID As Short) As Single
        Dim cmdObj As OleDbCommand
        Dim sngErnteKosten As Single
        Dim prmObj As New OleDbParameter
        Dim rdrObj As OleDbDataReader = Nothing

        sngErnteKosten = 0

        Try

            'Kursumstellung 2019 - Raumholz Basis
            Dim strsql As String = "SELECT Sum(ResKostzeit.Kosten) AS SummevonKosten FROM M6Teilarbeit " &
            "INNER JOIN (ResKostzeit INNER JOIN Def1BaZuordnung ON ResKostzeit.BaID = Def1BaZuordnung.IDBa) ON " &
            "(M6Teilarbeit.IDTeilarbeit = ResKostzeit.IDTeilarbeit) AND (M6Teilarbeit.IDHieb = ResKostzeit.IDHieb) " &
            "WHERE (((M6Teilarbeit.IDHieb)=?) AND ((M6Teilarbeit.TeilarbeitArtID)>100) AND ((ResKostzeit.BaID)=?)) " &
            "GROUP BY Def1BaZuordnung.Germ, ResKostzeit.BaID;"
            ' The query joins sub-tasks to cost-time rows on both task and harvest ID, and only
            ' the first result row is read.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            cmdObj = New OleDbCommand(strsql, clsGlobal.cnnDbHieb)
            prmObj = cmdObj.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmObj.SourceColumn = "IDHieb"
            prmObj.Value = intHiebID
            prmObj = cmdObj.Parameters.Add("@BaID", OleDbType.SmallInt)
            prmObj.SourceColumn = "BaID"
            prmObj.Value = shtBaID
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                ' Sets the same connection and text the constructor already gave the command.
                cmdObj.Connection = clsGlobal.cnnDbHieb
                cmdObj.CommandText = strsql
                rdrObj = cmdObj.ExecuteReader
                If rdrObj.Read() AndAlso Not rdrObj.IsDBNull(0) Then
                    ' `GetValue` returns an Object; Option Strict Off lets it convert implicitly
                    ' to Single.
                    sngErnteKosten = rdrObj.GetValue(0)

                End If
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.ReadErntekosten :" & ex.Message
            MsgBox(strError)

        Finally
            ' Assigned in Finally so the caller still receives the value, 0 after a failure.
            GetErntekostenEHolz = sngErnteKosten
            If Not (rdrObj Is Nothing) Then
                rdrObj.Close()
            End If
            If Not (prmObj Is Nothing) Then
                prmObj = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Appends to the caller's lists without clearing them, so both must already exist. A DBNull in
    ''' one column skips only that list, so after such a row the two lists no longer match by index.
    ''' </summary>
    Public Shared Sub ReadBAKollektive(ByVal HiebID As Integer, ByRef arlBaumart As ArrayList, ByRef arlKollektiv As ArrayList)
        Dim Reader As OleDbDataReader = Nothing
        Dim Cmd As New OleDbCommand
        Dim Param As New OleDbParameter
        Dim sql As String

        Try
            sql = "SELECT IDBa, IDKollektiv  FROM M2BaKollInfo WHERE IDHieb = ? "
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            Cmd.Connection = clsGlobal.cnnDbHieb
            Cmd.CommandText = sql
            Param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            Param.SourceColumn = "IDHieb"
            Param.Value = HiebID
            Reader = Cmd.ExecuteReader
            If Reader.HasRows = True Then
                While Reader.Read
                    If Not Reader.IsDBNull(0) Then
                        ' `GetInt16` requires a 16-bit integer column and throws on any other
                        ' type.
                        arlBaumart.Add(Reader.GetInt16(0))
                    End If
                    If Not Reader.IsDBNull(1) Then
                        arlKollektiv.Add(Reader.GetInt16(1))
                    End If
                End While
            End If
        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.ReadBAKollektive:" & ex.Message
            MsgBox(strError)
        Finally
            If Not Reader Is Nothing Then
                ' Nothing compared as a Boolean is False, so this closes the reader only while it
                ' is still open.
                If Reader.IsClosed = Nothing Then
                    Reader.Close()
                End If
                Reader = Nothing
            End If
            If Not Param Is Nothing Then
                Param = Nothing
            End If
            If Not Cmd Is Nothing Then
                Cmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' For each stored lot row of the harvest, computes its volume as a percentage of the lot total
    ''' and of the whole large-timber volume for the same species and collective. For example, 20 of
    ''' a lot total of 80 gives 25.
    ''' </summary>
    Public Shared Sub EditResSorterloes(ByVal intHiebID As Integer)
        Dim shtBaID As Short
        Dim shtKollektivID As Short
        Dim strsql As String
        Dim DS As DataSet
        Dim Cmd As OleDbCommand
        Dim AdpObj As OleDbDataAdapter
        Dim param As OleDbParameter
        Dim dtGesamt As DataTable
        Dim dtVolSorte As DataTable
        Dim Builder As OleDbCommandBuilder
        Dim rowExist As DataRow
        Dim rowsVolSorte() As DataRow
        Dim rowsVolGesamt() As DataRow
        Dim shtLosNr As Short
        Dim strFilterExpress As String
        Dim strFilterGesamt As String
        Dim sngVolSorte As Single
        Dim sngVolGesamt As Single
        Dim strError As String

        Try
            ' Both lookup tables are loaded before the connection check and are filtered in memory
            ' for every row.
            dtGesamt = GetGesamtderbholz(intHiebID)
            dtVolSorte = GetLosVolumenEfmoR(intHiebID)
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            strsql = "SELECT * FROM ResSorterloes WHERE IDHieb = ? ;"
            Cmd = New OleDbCommand(strsql, clsGlobal.cnnDbHieb)
            param = New OleDbParameter
            param = Cmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = intHiebID
            AdpObj = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                Call DS.Clear()
                Call AdpObj.Fill(DS, "ResSorterloes")
                Builder = New OleDbCommandBuilder(AdpObj)
                For Each rowExist In DS.Tables("ResSorterloes").Rows
                    sngVolSorte = 0
                    sngVolGesamt = 0
                    ' The ID variables are not reset per row, so a DBNull ID keeps the value from
                    ' the previous row.
                    If Not IsDBNull(rowExist.Item("IDBa")) Then
                        shtBaID = CShort(rowExist.Item("IDBa"))
                    End If
                    If Not IsDBNull(rowExist.Item("IDKollektiv")) Then
                        shtKollektivID = CShort(rowExist.Item("IDKollektiv"))
                    End If
                    If Not IsDBNull(rowExist.Item("IDLosNr")) Then
                        shtLosNr = CShort(rowExist.Item("IDLosNr"))
                    End If

                    ' The IDs are numeric, so the filter values need no quoting.
                    strFilterExpress = "IDBa=" & CStr(shtBaID) & " AND IDKollektiv=" & CStr(shtKollektivID) & " AND IDLosNr=" & shtLosNr

                    ' `(0)` assumes at least one match; with none, the index throws and the
                    ' remaining rows are left unprocessed.
                    rowsVolSorte = dtVolSorte.Select(strFilterExpress)
                    If Not IsDBNull(rowsVolSorte(0).Item("SummevonVol_EfmoR")) Then
                        sngVolSorte = rowsVolSorte(0).Item("SummevonVol_EfmoR")
                    End If
                    strFilterGesamt = "IDBa=" & CStr(shtBaID) & " AND IDKollektiv=" & CStr(shtKollektivID)
                    rowsVolGesamt = dtGesamt.Select(strFilterGesamt)
                    If Not IsDBNull(rowsVolGesamt(0).Item("VolGesamtderbholz_EfmoR")) Then
                        sngVolGesamt = rowsVolGesamt(0).Item("VolGesamtderbholz_EfmoR")
                    End If
                    rowExist.BeginEdit()
                    ' A zero or missing total leaves the existing percentage untouched instead of
                    ' dividing by zero.
                    If sngVolSorte <> 0 Then
                        rowExist.Item("SortenAnteilLos_pz") = 100 * rowExist.Item("Vol_EfmoR") / sngVolSorte
                    End If
                    If sngVolGesamt <> 0 Then
                        rowExist.Item("SortenAnteilGesamt_pz") = 100 * rowExist.Item("Vol_EfmoR") / sngVolGesamt
                    End If
                    rowExist.EndEdit()
                    ' Saving after each row means rows handled before a later failure stay
                    ' written.
                    Call AdpObj.Update(DS, "ResSorterloes")
                Next rowExist
                Builder = Nothing
            End If
            AdpObj = Nothing
            Cmd = Nothing
            DS = Nothing
        Catch ex As Exception
            strError = "Fehler clsDbEPA.EditResSorterloes: " & ex.Message
            MsgBox(strError)
        Finally
        End Try
    End Sub


End Class
