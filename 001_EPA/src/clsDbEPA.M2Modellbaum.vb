' Reads rows and column totals for one harvest key from two shared OleDb connections and hands
' them back to the caller through ByRef arguments instead of return values. cnnDbWork serves the
' M2ModellBaum reads; cnnDbHieb serves the ResSorterloes and M6Teilarbeit reads. Each routine
' opens its connection only if it is closed and leaves it open for later calls. Each one binds the
' three key parts, or the harvest ID plus a sub-task ID, to positional "?" placeholders. Any
' exception is shown in a message box and swallowed, so callers must read the outputs as
' "unchanged" rather than "zero" after a failure or an empty result.
Imports System.Data.OleDb

Imports EPA.clsGlobal

Partial Public Class clsDbEPA

#Region "Tabelle M2ModellBaum: Select, Insert, Update, Delete"

    ''' <summary>
    ''' Appends the model trees of one key to arlModell in ascending diameter, then height order,
    ''' and adds up their tree counts. arlModell is not cleared, so entries already in it stay in
    ''' front of the new ones. BHDmaximum is only ever raised, so the caller's incoming value acts
    ''' as a floor.
    ''' </summary>
    Public Shared Sub ReadM2Modellbaum(ByVal Key As stcKeyKollektiv, ByRef arlModell As ArrayList, ByRef BHDmaximum As Short, ByRef AnzahlStaemme As Integer)

        ' Only the stem count is reset here. If the query fails, AnzahlStaemme still comes back as
        ' 0, while arlModell may already hold the rows added before the failure.
        AnzahlStaemme = 0
        Try

            ' The shared connection is opened on demand and deliberately not closed at the end,
            ' because other routines reuse it.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()

            '-------------------------------------------------------------------------------------------------
            ' Fragen Datenbank ab, um in arlModell abzuspeichern
            Dim strSQL As String = "SELECT * FROM M2ModellBaum " & _
                                    " WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? " & _
                                    "ORDER BY M2_Bhd_cmmR ASC, M2_Hoehe_m ASC"

            ' OleDb ignores parameter names and fills the "?" markers by position, so the three
            ' Add calls below must stay in the same order as IDHieb, IDBa, IDKollektiv in the
            ' WHERE clause.
            Dim NewCommand As New OleDbCommand(strSQL, cnnDbWork)
            Dim NewParameter As New OleDbParameter

            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = Key.IdHieb

            NewParameter = NewCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDBa"
            NewParameter.Value = Key.IdBa

            NewParameter = NewCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDKollektiv"
            NewParameter.Value = Key.IdKollektiv

            Dim NewDataAdapter As New OleDbDataAdapter(NewCommand)
            Dim tabM2 As New DataTable("M2ModellBaum")

            'DataAdapter - Inhalt in DataTable abspeichern:
            If cnnDbWork.State = ConnectionState.Open Then

                NewDataAdapter.Fill(tabM2)

                Dim newRow As DataRow
                Dim eintrag As ModellBaum
                Dim i As Integer

                'Daten aus tabM2 in die ArrayList arlModell übertragen:
                For i = 0 To tabM2.Rows.Count - 1

                    'Daten aus der Tabelle in die Struktur übertragen
                    newRow = tabM2.Rows(i)

                    eintrag = New ModellBaum

                    ' Every column is null-checked on its own; a null column leaves that field at
                    ' whatever a fresh ModellBaum holds.
                    If Not IsDBNull(newRow!ID) Then eintrag.Id = CType(newRow!ID, Integer)
                    If Not IsDBNull(newRow("IDHieb")) Then eintrag.Hieb = CType(newRow("IDHieb"), Integer)
                    If Not IsDBNull(newRow("IDBa")) Then eintrag.Ba = CType(newRow("IDBa"), Short)
                    If Not IsDBNull(newRow("IDKollektiv")) Then eintrag.Kollektiv = CType(newRow("IDKollektiv"), Short)
                    If Not IsDBNull(newRow("M2_Bhd_cmmR")) Then
                        eintrag.Bhd = CType(newRow("M2_Bhd_cmmR"), Single)
                        ' Rounds the diameter to Short when it sets a new maximum. For example,
                        ' with BHDmaximum 0, a diameter of 37.4 gives 37, and a later 37.5 passes
                        ' 37 < 37.5 and becomes 38.
                        If BHDmaximum < eintrag.Bhd Then BHDmaximum = CType(eintrag.Bhd, Short)
                    End If
                    If Not IsDBNull(newRow("M2_Anzahl")) Then eintrag.Anzahl = CType(newRow("M2_Anzahl"), Integer)
                    If Not IsDBNull(newRow("M2_Hoehe_m")) Then eintrag.Hoehe = CType(newRow("M2_Hoehe_m"), Single)
                    If Not IsDBNull(newRow("M2_SL_m")) Then eintrag.SL = CType(newRow("M2_SL_m"), Single)
                    If Not IsDBNull(newRow("M2_VolDerb_EfmmR")) Then eintrag.VolEfmmR = CType(newRow("M2_VolDerb_EfmmR"), Single)
                    If Not IsDBNull(newRow("M2_VolDerb_EfmoR")) Then eintrag.VolEfmoR = CType(newRow("M2_VolDerb_EfmoR"), Single)
                    If Not IsDBNull(newRow("M2_VolVorrat_Vfm")) Then eintrag.VolVfm = CType(newRow("M2_VolVorrat_Vfm"), Single)
                    If Not IsDBNull(newRow("M2_D7_cmmR")) Then eintrag.D7 = CType(newRow("M2_D7_cmmR"), Single)
                    If Not IsDBNull(newRow("M2_VolBaum_EfmmR")) Then eintrag.VolBaumEfmmR = CType(newRow("M2_VolBaum_EfmmR"), Single)
                    If Not IsDBNull(newRow("M2_Formigkeitszahl")) Then eintrag.Formigkeitszahl = CType(newRow("M2_Formigkeitszahl"), Single)

                    ' Each row stands for M2_Anzahl identical trees, so the stem total adds counts
                    ' rather than rows. Rows with counts 3 and 2 give 5 stems from two list
                    ' entries.
                    AnzahlStaemme += eintrag.Anzahl

                    'Der ArrayList zufügen
                    arlModell.Add(eintrag)

                Next

                ' Releases unused capacity once all rows have been added, because the list does
                ' not grow again in this routine.
                arlModell.TrimToSize()

                tabM2 = Nothing
                NewDataAdapter = Nothing
                NewCommand = Nothing
                NewParameter = Nothing

            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.ReadM2Modellbaum: " & ex.Message
            MsgBox(strMsg)
        End Try

    End Sub

    ''' <summary>
    ''' Returns count-weighted totals of the model tree volumes and form factor for one key in a
    ''' single aggregate query. Each output is set only if its column is not null, so a key with no
    ''' model trees leaves every ByRef argument unchanged.
    ''' </summary>
    Public Shared Sub ReadResBaKollAusM2Modellbaum(ByVal AktuellerKey As stcKeyKollektiv, ByRef AnzBaeume As Integer, ByRef SumVolDerb_EfmmR As Single, _
                                                   ByRef SumVolDerb_EfmoR As Single, ByRef SumVolVorrat_Vfm As Single, ByRef SumVolBaum_EfmmR As Single, _
                                                   ByRef SumFormigkeitsZahl As Single)

        Dim Reader As OleDbDataReader = Nothing
        Dim NewCommand As New OleDbCommand
        Dim NewParameter As New OleDbParameter

        Try
            ' Each per-tree value is multiplied by its tree count before summing. Rows (Anzahl 3,
            ' VolDerb 0.5) and (Anzahl 2, VolDerb 1.2) give SumVolDerb_EfmmR = 1.5 + 2.4 = 3.9.
            ' Grouping on the full key and filtering in HAVING yields at most one row.
            Dim sqlStmt As String = "SELECT Sum(M2_Anzahl) AS AnzBaeume, " & _
                                    " Sum(M2_VolDerb_EfmmR * M2_Anzahl) AS SumVolDerb_EfmmR, " & _
                                    " Sum(M2_VolDerb_EfmoR * M2_Anzahl) AS SumVolDerb_EfmoR,  " & _
                                    " Sum(M2_VolVorrat_Vfm * M2_Anzahl) AS SumVolVorrat_Vfm, " & _
                                    " Sum(M2_VolBaum_EfmmR * M2_Anzahl) AS SumVolBaum_EfmmR, " & _
                                    " Sum(M2_FormigkeitsZahl * M2_Anzahl) AS SumFormigkeitsZahl " & _
                                    " FROM(M2ModellBaum) " & _
                                    " GROUP BY IDHieb, M2ModellBaum.IDBa, M2ModellBaum.IDKollektiv " & _
                                    " HAVING (((IDHieb)= ?) AND ((IDBa)= ?) AND ((IDKollektiv)= ?));"

            ' Uses the shared cnnDbWork connection like ReadM2Modellbaum, and leaves it open for
            ' later calls.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()

            NewCommand.Connection = cnnDbWork
            NewCommand.CommandText = sqlStmt

            ' The positional order of these parameters must match the three "?" markers in the
            ' HAVING clause.
            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = AktuellerKey.IdHieb

            NewParameter = NewCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDBa"
            NewParameter.Value = AktuellerKey.IdBa

            NewParameter = NewCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDKollektiv"
            NewParameter.Value = AktuellerKey.IdKollektiv

            Reader = NewCommand.ExecuteReader

            If Reader.HasRows Then

                'Variablen als Rückgabewert setzen:
                While Reader.Read()

                    ' Reader ordinals 0 to 5 follow the column order of the SELECT list.
                    ' Reordering the query without updating these indexes would swap the outputs.
                    If Not Reader.IsDBNull(0) Then AnzBaeume = CType(Reader.GetValue(0), Integer)
                    If Not Reader.IsDBNull(1) Then SumVolDerb_EfmmR = CType(Reader.GetValue(1), Single)
                    If Not Reader.IsDBNull(2) Then SumVolDerb_EfmoR = CType(Reader.GetValue(2), Single)
                    If Not Reader.IsDBNull(3) Then SumVolVorrat_Vfm = CType(Reader.GetValue(3), Single)
                    If Not Reader.IsDBNull(4) Then SumVolBaum_EfmmR = CType(Reader.GetValue(4), Single)
                    If Not Reader.IsDBNull(5) Then SumFormigkeitsZahl = CType(Reader.GetValue(5), Single)

                End While

            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler Routine clsDbEPA.ReadResBaKollAusM2Modellbaum:" & ex.Message
            MsgBox(strMsg)
        Finally
            ' Runs on success and on failure, so the reader never stays open on the shared
            ' connection and block the next command.
            If Not Reader Is Nothing Then
                If Not (Reader.IsClosed) Then Reader.Close()
                Reader = Nothing
            End If
            If Not NewParameter Is Nothing Then NewParameter = Nothing
            If Not NewCommand Is Nothing Then NewCommand = Nothing
        End Try

    End Sub


#End Region

#Region "Tabelle Ressortimente: Input Ressortimente, Sortenerlöse"

    ''' <summary>
    ''' Sums the over-bark and under-bark volumes of sold assortments for one key, restricted to an
    ''' IDLosNr band chosen by shtTyp. The four bands do not overlap: 1 is above 0, 2 is from -3 to
    ''' -1, 3 is -4 or -5, and 4 is -6 or -7. Rows with IDLosNr 0 fall in no band.
    ''' </summary>
    Public Shared Sub ReadSumVolAusResSortErloes(ByVal shtTyp As Short, ByVal AktuellerKey As stcKeyKollektiv, ByRef SumVol_EfmoR As Single, ByRef SumVol_EfmmR As Single)

        Dim sqlStmt As String = String.Empty
        Dim Reader As OleDbDataReader = Nothing
        Dim NewCommand As New OleDbCommand
        Dim NewParameter As New OleDbParameter

        Try
            ' Any shtTyp other than 1 to 4 leaves sqlStmt empty. The command then fails, and that
            ' failure surfaces only as the message box below.
            Select Case shtTyp

                Case 1 'OB gewertet (LosNr > 0)
                    sqlStmt = "SELECT Sum(ResSorterloes.Vol_EfmoR) AS [SumVol_EfmoR], Sum(ResSorterloes.Vol_EfmmR) AS [SumVol_EfmmR] " & _
                                "FROM(ResSorterloes) " & _
                                    "WHERE (((ResSorterloes.IDHieb)= ? ) AND ((ResSorterloes.IDBa)= ? ) " & _
                                         " AND     ((ResSorterloes.IDKollektiv)= ? ) AND ((ResSorterloes.IDLosNr) > 0));"

                ' The open bounds >-4 and <0 select exactly -3, -2 and -1.
                Case 2 'Zwischenlager (LosNr < 0)
                    sqlStmt = "SELECT Sum(ResSorterloes.Vol_EfmoR) AS [SumVol_EfmoR], Sum(ResSorterloes.Vol_EfmmR) AS [SumVol_EfmmR] " & _
                                    " FROM ResSorterloes " & _
                                    " WHERE ((((ResSorterloes.IDLosNr)>-4) And ((ResSorterloes.IDLosNr)<0))) " & _
                                    " AND (((ResSorterloes.IDHieb)= ? ) AND ((ResSorterloes.IDBa)= ? ) " & _
                                    "AND ((ResSorterloes.IDKollektiv)= ? ));"

                Case 3 'Werksbruch (IDLosNr = -4, -5)
                    sqlStmt = "SELECT Sum(ResSorterloes.Vol_EfmoR) AS [SumVol_EfmoR], Sum(ResSorterloes.Vol_EfmmR) AS [SumVol_EfmmR] " & _
                               " FROM ResSorterloes " & _
                              " WHERE ((((ResSorterloes.IDLosNr)= -4) OR ((ResSorterloes.IDLosNr)= -5))) " & _
                                 " AND (((ResSorterloes.IDHieb)= ? ) AND ((ResSorterloes.IDBa)= ? ) " & _
                                 "AND ((ResSorterloes.IDKollektiv)= ? ));"

                Case 4 'Wurzeln (IDLosNr = -6, -7)
                    sqlStmt = "SELECT Sum(ResSorterloes.Vol_EfmoR) AS [SumVol_EfmoR], Sum(ResSorterloes.Vol_EfmmR) AS [SumVol_EfmmR] " & _
                             " FROM ResSorterloes " & _
                           " WHERE ((((ResSorterloes.IDLosNr)= -6) OR ((ResSorterloes.IDLosNr)= -7))) " & _
                              " AND (((ResSorterloes.IDHieb)= ? ) AND ((ResSorterloes.IDBa)= ? ) " & _
                              "AND ((ResSorterloes.IDKollektiv)= ? ));"
            End Select

            ' These revenue and volume tables live behind cnnDbHieb, not the cnnDbWork connection
            ' used for the model trees.
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            NewCommand.Connection = cnnDbHieb
            NewCommand.CommandText = sqlStmt

            ' In every case the three key markers come after the IDLosNr condition or have none
            ' before them, so the same parameter order fits all four statements.
            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = AktuellerKey.IdHieb

            NewParameter = NewCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDBa"
            NewParameter.Value = AktuellerKey.IdBa

            NewParameter = NewCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDKollektiv"
            NewParameter.Value = AktuellerKey.IdKollektiv

            Reader = NewCommand.ExecuteReader

            ' An aggregate query without GROUP BY always returns exactly one row. When no row
            ' matches, both sums are null and the outputs keep their incoming values instead of
            ' becoming 0.
            If Reader.HasRows Then

                'Variablen als Rückgabewert setzen:
                While Reader.Read()
                    If Not Reader.IsDBNull(0) Then SumVol_EfmoR = CType(Reader.GetValue(0), Single)
                    If Not Reader.IsDBNull(1) Then SumVol_EfmmR = CType(Reader.GetValue(1), Single)
                End While

            End If


        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler Routine clsDbEPA.ReadSumVolAusResSortErloes:" & ex.Message
            MsgBox(strMsg)

        Finally
            If Not Reader Is Nothing Then
                If Not (Reader.IsClosed) Then Reader.Close()
                Reader = Nothing
            End If
            If Not NewParameter Is Nothing Then NewParameter = Nothing
            If Not NewCommand Is Nothing Then NewCommand = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sums gross revenue, VAT, discount and net revenue for one key, split by IDLosNr into two
    ''' complementary bands. Type 1 takes values above -4 (including 0 and all positive lot
    ''' numbers), and type 2 takes values below -3. Together the two calls cover every lot exactly
    ''' once.
    ''' </summary>
    Public Shared Sub ReadSumErloesAusResSortErloes(ByVal shtTyp As Short, ByVal AktuellerKey As stcKeyKollektiv, ByRef SumBruttoErloes As Single, _
                          ByRef SumMwSt As Single, ByRef SumSkonto As Single, ByRef SumNettoErloes As Single)
        Dim sqlStmt As String = String.Empty
        Dim Reader As OleDbDataReader = Nothing
        Dim NewCommand As New OleDbCommand
        Dim NewParameter As New OleDbParameter

        Try
            ' Unlike the volume routine, type 1 here also counts the -3 to -1 band, so revenue
            ' type 1 equals the sum of volume types 1 and 2 plus any IDLosNr 0 rows.
            Select Case shtTyp
                Case 1 'Holzverkauf (LosNr > -4)
                    sqlStmt = "SELECT Sum(BruttoErloes) AS [SumBruttoErloes], " & _
                                "Sum(MwSt_Euro) AS [SumMwSt], " & _
                                "Sum(Skonto) AS [SumSkonto], " & _
                                "Sum(NettoErloes) AS [SumNettoErloes] " & _
                                    "FROM (ResSorterloes) " & _
                                    "WHERE (((IDHieb)= ? ) AND ((IDBa)= ? ) AND ((IDKollektiv)= ? ) " & _
                                    " AND ((IDLosNr)>-4));"

                Case 2 'Nebennutzung (LosNr < -3)
                    sqlStmt = "SELECT Sum(BruttoErloes) AS [SumBruttoErloes], " & _
                                "Sum(MwSt_Euro) AS [SumMwSt], " & _
                                "Sum(Skonto) AS [SumSkonto], " & _
                                "Sum(NettoErloes) AS [SumNettoErloes] " & _
                                    "FROM (ResSorterloes) " & _
                                    "WHERE (((IDHieb)= ? ) AND ((IDBa)= ? ) AND ((IDKollektiv)= ? ) " & _
                                    " AND ((IDLosNr)<-3));"
            End Select

            ' The connection stays open after the call, matching the other cnnDbHieb readers.
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            NewCommand.Connection = cnnDbHieb
            NewCommand.CommandText = sqlStmt

            ' The key parameters are the only markers in both statements, so one binding sequence
            ' serves both cases.
            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = AktuellerKey.IdHieb

            NewParameter = NewCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDBa"
            NewParameter.Value = AktuellerKey.IdBa

            NewParameter = NewCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDKollektiv"
            NewParameter.Value = AktuellerKey.IdKollektiv

            Reader = NewCommand.ExecuteReader

            ' As with the volume sums, a key with no revenue rows yields one row of nulls, and the
            ' four outputs stay as the caller passed them.
            If Reader.HasRows Then

                'Variablen als Rückgabewert setzen:
                While Reader.Read()

                    ' Ordinals 0 to 3 map in SELECT order to gross, VAT, discount and net.
                    If Not Reader.IsDBNull(0) Then SumBruttoErloes = CType(Reader.GetValue(0), Single)
                    If Not Reader.IsDBNull(1) Then SumMwSt = CType(Reader.GetValue(1), Single)
                    If Not Reader.IsDBNull(2) Then SumSkonto = CType(Reader.GetValue(2), Single)
                    If Not Reader.IsDBNull(3) Then SumNettoErloes = CType(Reader.GetValue(3), Single)

                End While

            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler Routine clsDbEPA.ReadSumVolAusResSortErloes:" & ex.Message
            MsgBox(strMsg)

        Finally
            If Not Reader Is Nothing Then
                If Not (Reader.IsClosed) Then Reader.Close()
                Reader = Nothing
            End If
            If Not NewParameter Is Nothing Then NewParameter = Nothing
            If Not NewCommand Is Nothing Then NewCommand = Nothing
        End Try
    End Sub

#End Region

#Region "Tabelle M6Teilarbeit (: ReadM6TeilarbeitEST), (: ReadM6TeilarbeitSeilKSV)"

    ''' <summary>
    ''' Fills the piecework cost object oEST from the M6Teilarbeit row of one harvest and the
    ''' sub-task ID already stored in oEST.Teilarbeit.ID. Only the first row is read; the ORDER BY
    ''' BaID makes that the row with the lowest BaID when several match. Fields whose column is
    ''' null, or all fields when no row matches, keep their previous values.
    ''' </summary>
    Public Shared Sub ReadM6TeilarbeitEST(ByVal intHiebID As Integer, ByRef oEST As clsKosten.EST)
        Dim Reader As OleDbDataReader = Nothing
        Dim NewCommand As New OleDbCommand
        Dim NewParameter As New OleDbParameter

        Try
            ' The sub-task ID must be set on the object before this call, because it is the second
            ' query key.
            Dim shtTeilarbeitID As Short = oEST.Teilarbeit.ID

            Dim sqlStmt As String = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                                   " ESTSeilGarantieLohn_EURh, " & _
                                   " ESTSeilVerdienstGrenze_EURh, " & _
                                   " ESTSeilGfaktArbeiter_CtMin, " & _
                                   " ESTSeilGfaktMS_CtMin, " & _
                                   " ESTSeilZeitgrad_pz, " & _
                                   " ESTSockellohn_EURh, " & _
                                   " ESTZuschlagA_pz, " & _
                                   " ESTVorliefEntfIL_m, " & _
                                   " ESTVorliefEntfIS_m, " & _
                                   " ESTStosslaengeIS_m, " & _
                                   " ESTEntrindetManuell, " & _
                                   " ESTEntrindAbKlasseID, " & _
                                   " ESTEntrindimSaft_pz, " & _
                                   " ESTEntrindausserSaft_pz, " & _
                                   " ESTEntrindnachtraeglich_pz, " & _
                                   " ESTZuschlagSth_pz, " & _
                                   " LNK_pz, " & _
                                   " Rotte, " & _
                                   " ZeitESTLohn_EURh, " & _
                                   " ZeitESTMSSatz_EURh " & _
                          "FROM M6Teilarbeit WHERE (IDHieb = ?  AND IDTeilarbeit = ? ) ORDER BY BaID;"

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            NewCommand.Connection = cnnDbHieb
            NewCommand.CommandText = sqlStmt

            ' IDHieb is bound first and IDTeilarbeit second, matching the order of the two "?"
            ' markers.
            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = intHiebID
            NewParameter = NewCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDTeilarbeit"
            NewParameter.Value = shtTeilarbeitID

            Reader = NewCommand.ExecuteReader

            ' HasRows guards the single Read, so no field is touched when the harvest has no such
            ' sub-task.
            If Reader.HasRows Then
                Reader.Read()

                With oEST
                    ' The typed getters do not convert, so GetFloat needs single-precision columns
                    ' and GetInt16 needs short integer columns. A type change in the table raises
                    ' an exception here, reported through the message box, and the fields already
                    ' assigned stay set.
                    If Not Reader.IsDBNull(0) Then .Werkzeug_EURh = Reader.GetFloat(0)
                    If Not Reader.IsDBNull(1) Then .GarantieLohn_EURh = Reader.GetFloat(1)
                    If Not Reader.IsDBNull(2) Then .VerdienstGrenze_EURh = Reader.GetFloat(2)
                    If Not Reader.IsDBNull(3) Then .GeldFaktorArbeiter_CtMin = Reader.GetFloat(3)
                    If Not Reader.IsDBNull(4) Then .GeldFaktorMotorsaege_CtMin = Reader.GetFloat(4)
                    If Not Reader.IsDBNull(5) Then .Zeitgrad_pz = Reader.GetFloat(5)
                    If Not Reader.IsDBNull(6) Then .Sockellohn_EURh = Reader.GetFloat(6)
                    If Not Reader.IsDBNull(7) Then .ZuschlagA_pz = Reader.GetFloat(7)
                    If Not Reader.IsDBNull(8) Then .VorliefEntfIL_m = Reader.GetFloat(8)
                    If Not Reader.IsDBNull(9) Then .VorliefEntfIS_m = Reader.GetFloat(9)
                    If Not Reader.IsDBNull(10) Then .StosslaengeIS_m = Reader.GetFloat(10)

                    If Not Reader.IsDBNull(11) Then .EntrindManuell = Reader.GetBoolean(11)
                    ' The debarking class is stored as a number and converted to its decimal text
                    ' form, so a value of 3 becomes "3".
                    If Not Reader.IsDBNull(12) Then .EntrindAbKlasse = CType(Reader.GetInt16(12), String)
                    If Not Reader.IsDBNull(13) Then .EntrindImSaft_pz = Reader.GetInt16(13)
                    If Not Reader.IsDBNull(14) Then .EntrindAusserSaft_pz = Reader.GetInt16(14)
                    If Not Reader.IsDBNull(15) Then .EntrindNachtraeglich_pz = Reader.GetInt16(15)
                    If Not Reader.IsDBNull(16) Then .ZuschlagSth_pz = Reader.GetFloat(16)

                    ' Column 17 (LNK_pz) feeds the labour overhead percentage, and column 18
                    ' (Rotte) supplies the group size.
                    If Not Reader.IsDBNull(17) Then .LohnNebenKosten_pz = Reader.GetFloat(17)
                    If Not Reader.IsDBNull(18) Then .Gruppengroesse = Reader.GetInt16(18)

                    If Not Reader.IsDBNull(19) Then .Lohn_EURh = Reader.GetFloat(19)
                    If Not Reader.IsDBNull(20) Then .MSSatz_EURh = Reader.GetFloat(20)
                End With

            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitEST:" & ex.Message
            MsgBox(strMsg)

        Finally
            If Not Reader Is Nothing Then
                If Not (Reader.IsClosed) Then Reader.Close()
                Reader = Nothing
            End If
            If Not NewParameter Is Nothing Then NewParameter = Nothing
            If Not NewCommand Is Nothing Then NewCommand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills the cable-yarding tariff object oKSV from the M6Teilarbeit row of one harvest and
    ''' oKSV.Teilarbeit.ID. It reads the same first six rate columns as the piecework routine, plus
    ''' machine rent, allowance, tariff ID, overhead and group size. There is no ORDER BY, so when
    ''' several rows match, which one is read is left to the database.
    ''' </summary>
    Public Shared Sub ReadM6TeilarbeitSeilKSV(ByVal intHiebID As Integer, ByRef oKSV As clsKosten.SeilTarifKSV)
        Dim Reader As OleDbDataReader = Nothing
        Dim NewCommand As New OleDbCommand
        Dim NewParameter As New OleDbParameter

        Try
            Dim shtTeilarbeitID As Short = oKSV.Teilarbeit.ID
            Dim sqlStmt As String = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                                   " ESTSeilGarantieLohn_EURh, " & _
                                   " ESTSeilVerdienstGrenze_EURh, " & _
                                   " ESTSeilGfaktArbeiter_CtMin, " & _
                                   " ESTSeilGfaktMS_CtMin, " & _
                                   " ESTSeilZeitgrad_pz, " & _
                                   " SeilZeitMietsatz_EURMAS, " & _
                                   " SeilZuschlagAodArb, " & _
                                   " SeilTarifID, " & _
                                   " LNK_pz, " & _
                                   " Rotte " & _
                          "FROM M6Teilarbeit WHERE (IDHieb = ?  AND IDTeilarbeit = ? ) ;"

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            NewCommand.Connection = cnnDbHieb
            NewCommand.CommandText = sqlStmt

            ' Positional binding again: harvest ID first, then the sub-task ID taken from the
            ' object.
            NewParameter = NewCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
            NewParameter.SourceColumn = "IDHieb"
            NewParameter.Value = intHiebID
            NewParameter = NewCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            NewParameter.SourceColumn = "IDTeilarbeit"
            NewParameter.Value = shtTeilarbeitID

            Reader = NewCommand.ExecuteReader

            If Reader.HasRows Then
                Reader.Read()

                With oKSV
                    ' Ordinals 0 to 10 follow the SELECT list. Column 7 (SeilZuschlagAodArb) fills
                    ' ZuschlagA_pz, and column 10 (Rotte) fills Gruppengroesse.
                    If Not Reader.IsDBNull(0) Then .Werkzeug_EURh = Reader.GetFloat(0)
                    If Not Reader.IsDBNull(1) Then .GarantieLohn_EURh = Reader.GetFloat(1)
                    If Not Reader.IsDBNull(2) Then .VerdienstGrenze_EURh = Reader.GetFloat(2)
                    If Not Reader.IsDBNull(3) Then .GeldFaktorArbeiter_CtMin = Reader.GetFloat(3)
                    If Not Reader.IsDBNull(4) Then .GeldFaktorMotorsaege_CtMin = Reader.GetFloat(4)
                    If Not Reader.IsDBNull(5) Then .Zeitgrad_pz = Reader.GetFloat(5)
                    If Not Reader.IsDBNull(6) Then .MietsatzMaschine_EURpMas = Reader.GetFloat(6)
                    If Not Reader.IsDBNull(7) Then .ZuschlagA_pz = Reader.GetFloat(7)
                    ' TarifID must be a short integer column, because GetInt16 does not convert
                    ' other numeric types.
                    If Not Reader.IsDBNull(8) Then .TarifID = Reader.GetInt16(8)
                    If Not Reader.IsDBNull(9) Then .LohnNebenKosten_pz = Reader.GetFloat(9)
                    If Not Reader.IsDBNull(10) Then .Gruppengroesse = Reader.GetInt16(10)

                End With

            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitSeilKSV:" & ex.Message
            MsgBox(strMsg)

        Finally
            ' Closing the reader in Finally frees cnnDbHieb for the next command even after an
            ' exception.
            If Not Reader Is Nothing Then
                If Not (Reader.IsClosed) Then Reader.Close()
                Reader = Nothing
            End If
            If Not NewParameter Is Nothing Then NewParameter = Nothing
            If Not NewCommand Is Nothing Then NewCommand = Nothing
        End Try
    End Sub

#End Region

End Class
