' Reads rows of M2Hoehe, M3GueteIL and M3GueteStamm for one combination of IDHieb, IDBa and
' IDKollektiv into arrays and ArrayLists the caller supplies. It also writes one default row into
' M3GueteBHD, M3GueteIL or M3GueteStamm when a key has no rows there, and loads Def1BaZuordnung
' into shared hashtables keyed by IDBa. Every method works on the shared connection cnnDbHieb,
' opens it if it is closed and leaves it open. ReadM3GueteStammIDBhd returns the distinct IDBHD
' values that ReadM3GueteStamm filters on one at a time. No method rethrows an error: each shows a
' MsgBox and returns, so callers get whatever was filled before the failure.
Imports System.Data.OleDb

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Fills two parallel arrays from M2Hoehe, ordered by IDBHD: bhd(i) takes BHD_cmmR and hoe(i)
    ''' takes Hoehe_m from the same row. Both ByRef arrays are replaced, not appended to, but only
    ''' when the query succeeds. If an exception occurs before the ReDim, the caller's arrays stay
    ''' unchanged.
    ''' </summary>
    Public Shared Sub ReadM2Hoehe(ByVal HiebID As Integer, _
                                  ByVal myBaKoll As clsGlobal.stcBaKollektiv, _
                                  ByRef bhd() As Integer, _
                                  ByRef hoe() As Single)
        Dim dtrTable As OleDbDataReader = Nothing
        Dim cmdData As New OleDb.OleDbCommand
        Dim prmData As New OleDb.OleDbParameter()
        Dim arlHoeList As New ArrayList()
        Dim lngLaufIndex As Integer
        Dim strsql As String
        Try
            ' OleDb ignores parameter names and binds parameters to the ? placeholders by
            ' position. The three Parameters.Add calls below must therefore stay in the order
            ' IDHieb, IDBa, IDKollektiv.
            strsql = "SELECT BHD_cmmR, Hoehe_m" & _
                     " FROM M2Hoehe" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ?" & _
                     " ORDER BY IDBHD"
            ' The connection is shared by the whole class and is only opened here, never closed,
            ' so later calls reuse it.
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdData.Connection = cnnDbHieb
            cmdData.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdData.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            ' SourceColumn only matters when a DataAdapter maps parameters to DataRow columns;
            ' this command is run through a reader, so only Value counts.
            prmData.SourceColumn = "IDHieb"
            prmData.Value = HiebID
            ' Parameter für IDBA
            prmData = cmdData.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = myBaKoll.Ba
            ' Parameter Kollektiv
            prmData = cmdData.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = myBaKoll.Kollektiv

            ' Open the table.
            dtrTable = cmdData.ExecuteReader()
            With dtrTable
                ' GetInt16 and GetFloat need the columns to be stored as 16-bit integer and single
                ' precision. Any other stored type raises an InvalidCastException, which the Catch
                ' below reports.
                If .HasRows Then
                    Do While .Read()
                        Dim stcHoeInfo As New clsGlobal.stcHoehenListe
                        ' A NULL column leaves the field of the new structure at its default of 0,
                        ' so a row with NULL height still adds an entry with hoe = 0.
                        If Not .IsDBNull(0) Then
                            stcHoeInfo.BHDcmmR = .GetInt16(0)
                        End If
                        If Not .IsDBNull(1) Then
                            stcHoeInfo.Hoehe = .GetFloat(1)
                        End If
                        ' The structure is boxed into the ArrayList, so setting the local to
                        ' Nothing afterwards does not affect the stored copy.
                        arlHoeList.Add(stcHoeInfo)
                        stcHoeInfo = Nothing
                    Loop
                End If
            End With

            ' Speicherplatz anpassen an Anzahl Items
            arlHoeList.TrimToSize()
            ' Array X und Y Achsen initialisieren
            ReDim bhd(arlHoeList.Count - 1)
            ' With no matching rows Count is 0, so both ReDim statements give empty arrays with
            ' upper bound -1. The copy loop then does not run, and callers get zero-length arrays
            ' rather than Nothing.
            ReDim hoe(arlHoeList.Count - 1)
            For lngLaufIndex = 0 To arlHoeList.Count - 1
                ' The cast unboxes a copy. Both arrays get their values from the same list entry,
                ' so index i in bhd and hoe always refers to one database row.
                Dim stcHoeInfo As clsGlobal.stcHoehenListe = CType(arlHoeList.Item(lngLaufIndex), clsGlobal.stcHoehenListe)
                bhd(lngLaufIndex) = stcHoeInfo.BHDcmmR
                hoe(lngLaufIndex) = stcHoeInfo.Hoehe
            Next

            ' Exit Sub inside Try still runs the Finally block, so the reader is closed on the
            ' success path too.
            Exit Sub
        Catch exc As Exception
            ' The error is shown to the user and swallowed. The caller cannot tell a failed read
            ' from an empty result except by the message box.
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.ReadM2Hoehe:" + exc.Message
            MsgBox(strMessage)
        Finally
            ' Close the reader.
            If Not dtrTable Is Nothing Then
                ' Closing the reader matters because cnnDbHieb stays open and is shared. An open
                ' reader on it would make the next command on the same connection fail.
                If Not dtrTable.IsClosed Then
                    dtrTable.Close()
                End If
                dtrTable = Nothing
            End If
            If Not prmData Is Nothing Then
                prmData = Nothing
            End If
            If Not cmdData Is Nothing Then
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends the IDGuete and StammAnt_pz rows of M3GueteIL to the caller's list, ordered by
    ''' IDGuete. The list is not cleared first, so entries from an earlier call stay in front. The
    ''' list must already exist; if it is Nothing, the Add raises and the error is shown as a
    ''' message.
    ''' </summary>
    Public Shared Sub ReadM3GueteIL(ByVal HiebID As Integer, _
                                    ByVal myBaKoll As clsGlobal.stcBaKollektiv, _
                                    ByRef arlGueteIL As ArrayList)
        Dim dtrTable As OleDbDataReader = Nothing
        Dim cmdData As New OleDb.OleDbCommand
        Dim prmData As New OleDb.OleDbParameter()
        Dim strsql As String
        Try
            strsql = "SELECT IDGuete, StammAnt_pz" & _
                     " FROM M3GueteIL" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ?" & _
                     " ORDER BY IDGuete"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdData.Connection = cnnDbHieb
            cmdData.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdData.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = HiebID
            ' Parameter für IDBA
            prmData = cmdData.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = myBaKoll.Ba
            ' Parameter Kollektiv
            prmData = cmdData.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = myBaKoll.Kollektiv

            ' Open the table.
            dtrTable = cmdData.ExecuteReader()
            With dtrTable
                If .HasRows Then
                    Do While .Read()
                        ' Werte auslassen, wo kein StammAnteil
                        Dim stcGuete As New stcGueteIL
                        If Not .IsDBNull(0) Then
                            stcGuete.GueteID = .GetInt16(0)
                        End If
                        If Not .IsDBNull(1) Then
                            stcGuete.StammAnteil = .GetFloat(1)
                        End If
                        ' A row is kept only when StammAnt_pz is present and greater than 0. For
                        ' example, shares 60, 0 and NULL for three grades leave one entry with
                        ' share 60. A NULL IDGuete alone does not exclude a row; it is stored as
                        ' grade 0.
                        If Not .IsDBNull(1) AndAlso stcGuete.StammAnteil > 0 Then
                            arlGueteIL.Add(stcGuete)
                        End If
                        stcGuete = Nothing
                    Loop
                End If
            End With

            ' Speicherplatz anpassen an Anzahl Items
            arlGueteIL.TrimToSize()

            ' TrimToSize above only shrinks the list's capacity; the entries and their order are
            ' unchanged.
            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.ReadM3GueteIL:" + exc.Message
            MsgBox(strMessage)
        Finally
            ' Close the reader.
            If Not dtrTable Is Nothing Then
                If Not dtrTable.IsClosed Then
                    dtrTable.Close()
                End If
                dtrTable = Nothing
            End If
            If Not prmData Is Nothing Then
                prmData = Nothing
            End If
            If Not cmdData Is Nothing Then
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure M3GueteBHD holds at least one row for the key in keyHieb. If the key has no rows,
    ''' it inserts one with IDBHD 999, IDHerkunft 0 and IDGQual from GetStandardQualitaet().
    ''' Existing rows are never changed, so repeated calls insert at most one row per key.
    ''' </summary>
    Public Shared Sub CheckSerieM3GueteBHD(ByVal keyHieb As clsGlobal.stcKeyKollektiv)
        Dim cmdBHD As OleDbCommand
        Dim strsql As String
        Dim prmData As New OleDb.OleDbParameter()
        Dim dtBHD As DataTable = Nothing
        Try
            ' Verbindung öffnen
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            ' SQL Statement für BHD
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual " & _
                     " FROM M3GueteBHD" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ? "
            ' The connection was already opened above, so this second check has no effect unless
            ' something closes the connection in between.
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdBHD = New OleDbCommand(strsql, cnnDbHieb)
            cmdBHD.Connection = cnnDbHieb
            cmdBHD.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdBHD.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = keyHieb.IdHieb
            ' Parameter für IDBA
            prmData = cmdBHD.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = keyHieb.IdBa
            ' Parameter Kollektiv
            prmData = cmdBHD.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = keyHieb.IdKollektiv
            ' The adapter uses cmdBHD as its SelectCommand, so the same three positional
            ' parameters both narrow the fill and give the command builder its table and column
            ' list.
            Dim d As OleDb.OleDbDataAdapter
            Dim myDataSet As DataSet
            d = New OleDb.OleDbDataAdapter(cmdBHD)
            myDataSet = New DataSet
            ' Opendatabase
            If cnnDbHieb.State = ConnectionState.Open Then
                myDataSet.Clear()
                ' Even when the query returns no rows, Fill creates the M3GueteBHD DataTable with
                ' the selected columns. The NewRow call below depends on that schema.
                d.Fill(myDataSet, "M3GueteBHD")
                Dim myCmdBuilder As OleDbCommandBuilder
                ' The builder must exist before Update. It attaches to the adapter and generates
                ' the INSERT for the added row from the SELECT text. Without it, Update would have
                ' no InsertCommand for the new row.
                myCmdBuilder = New OleDbCommandBuilder(d)
                ' The default row is added only when the key has no rows at all. A key with one or
                ' more rows is left as it is.
                If myDataSet.Tables("M3GueteBHD").Rows.Count <= 0 Then
                    Dim drBhd As DataRow
                    drBhd = myDataSet.Tables("M3GueteBHD").NewRow
                    ' IDHieb
                    drBhd.Item("IDHieb") = keyHieb.IdHieb
                    ' IDBa
                    drBhd.Item("IDBa") = keyHieb.IdBa
                    ' IDKollektiv
                    drBhd.Item("IDKollektiv") = keyHieb.IdKollektiv
                    ' BHD Grenze
                    drBhd.Item("IDBHD") = 999
                    ' Herkunft
                    drBhd.Item("IDHerkunft") = 0
                    ' Güte
                    drBhd.Item("IDGQual") = GetStandardQualitaet()
                    ' Rows.Add puts the row in the Added state, and that state is the only thing
                    ' Update writes back to the database here.
                    myDataSet.Tables("M3GueteBHD").Rows.Add(drBhd)
                    '
                    ' Update the database.
                    '
                    d.Update(myDataSet, "M3GueteBHD")
                    ' Setting locals to Nothing only drops references; no object here is disposed,
                    ' and the shared connection stays open.
                    myCmdBuilder = Nothing

                End If
                d = Nothing
                cmdBHD = Nothing
                prmData = Nothing
                myDataSet = Nothing
            End If
            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.CheckSerieM3GueteBHD:" + exc.Message
            MsgBox(strMessage)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as CheckSerieM3GueteBHD, for M3GueteIL. An empty key gets one row with IDGuete
    ''' from GetStandardGueteklasseIL() and StammAnt_pz 100. IDHerkunft and IDGQual are selected but
    ''' not set, so the inserted row leaves them to the column defaults of the database table.
    ''' </summary>
    Public Shared Sub CheckSerieM3GueteIL(ByVal keyHieb As clsGlobal.stcKeyKollektiv)
        Dim cmdIL As OleDbCommand
        Dim strsql As String
        Dim prmData As New OleDb.OleDbParameter()
        Dim dtIL As DataTable = Nothing
        Try
            ' Verbindung öffnen
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            ' SQL Statement für IL
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, IDHerkunft, IDGQual " & _
                     " FROM M3GueteIL" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ? " & _
                     " ORDER BY IDGuete"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdIL = New OleDbCommand(strsql, cnnDbHieb)
            cmdIL.Connection = cnnDbHieb
            cmdIL.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdIL.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = keyHieb.IdHieb
            ' Parameter für IDBA
            prmData = cmdIL.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = keyHieb.IdBa
            ' Parameter Kollektiv
            prmData = cmdIL.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = keyHieb.IdKollektiv
            Dim d As OleDb.OleDbDataAdapter
            Dim myDataSet As DataSet
            d = New OleDb.OleDbDataAdapter(cmdIL)
            myDataSet = New DataSet
            ' Opendatabase
            If cnnDbHieb.State = ConnectionState.Open Then
                myDataSet.Clear()
                d.Fill(myDataSet, "M3GueteIL")
                Dim myCmdBuilder As OleDbCommandBuilder
                myCmdBuilder = New OleDbCommandBuilder(d)
                ' Because one seeded row carries a share of 100, a later ReadM3GueteIL for this
                ' key returns exactly that one entry. It passes the StammAnteil > 0 filter there.
                If myDataSet.Tables("M3GueteIL").Rows.Count <= 0 Then
                    Dim drIL As DataRow
                    drIL = myDataSet.Tables("M3GueteIL").NewRow
                    ' IDHieb
                    drIL.Item("IDHieb") = keyHieb.IdHieb
                    ' IDBa
                    drIL.Item("IDBa") = keyHieb.IdBa
                    ' IDKollektiv
                    drIL.Item("IDKollektiv") = keyHieb.IdKollektiv
                    ' IDGuete
                    drIL.Item("IDGuete") = GetStandardGueteklasseIL()
                    ' StammAnte_pz
                    drIL.Item("StammAnt_pz") = 100
                    ' Update sends only the added row through the builder-generated INSERT. On
                    ' failure the Catch shows the message, and nothing is written for this key.
                    myDataSet.Tables("M3GueteIL").Rows.Add(drIL)
                    '
                    ' Update the database.
                    '
                    d.Update(myDataSet, "M3GueteIL")
                    myCmdBuilder = Nothing
                End If
                d = Nothing
                cmdIL = Nothing
                prmData = Nothing
                myDataSet = Nothing
            End If
            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.CheckSerieM3GueteIL:" + exc.Message
            MsgBox(strMessage)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern again, for M3GueteStamm. An empty key gets one row with IDBHD 999, IDGueteKoll
    ''' 1, StammAnt_pz 100 and GueteID1 from GetStandardGueteklasseSTH(). GueteID2, GueteID3 and
    ''' both lengths stay unset, so the seeded row describes a single grade over the whole stem.
    ''' </summary>
    Public Shared Sub CheckSerieM3GueteStamm(ByVal keyHieb As clsGlobal.stcKeyKollektiv)
        Dim cmdSTH As OleDbCommand
        Dim strsql As String
        Dim prmData As New OleDb.OleDbParameter()
        Dim dtSTH As DataTable = Nothing
        Try
            ' Verbindung öffnen
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBhd, IDGueteKoll,  " & _
                     "StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, " & _
                     "GueteID3 " & _
                     "FROM M3GueteStamm" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ? " & _
                     " ORDER BY IDGueteKoll, IDBhd"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdSTH = New OleDbCommand(strsql, cnnDbHieb)
            cmdSTH.Connection = cnnDbHieb
            cmdSTH.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdSTH.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = keyHieb.IdHieb
            ' Parameter für IDBA
            prmData = cmdSTH.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = keyHieb.IdBa
            ' Parameter Kollektiv
            prmData = cmdSTH.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = keyHieb.IdKollektiv
            Dim d As OleDb.OleDbDataAdapter
            Dim myDataSet As DataSet
            d = New OleDb.OleDbDataAdapter(cmdSTH)
            myDataSet = New DataSet
            ' Opendatabase
            If cnnDbHieb.State = ConnectionState.Open Then
                myDataSet.Clear()
                d.Fill(myDataSet, "M3GueteStamm")
                Dim myCmdBuilder As OleDbCommandBuilder
                myCmdBuilder = New OleDbCommandBuilder(d)
                ' Column names in DataRow.Item are matched without regard to case when there is no
                ' ambiguity. The "IDBHD" used below therefore finds the column selected as IDBhd.
                If myDataSet.Tables("M3GueteStamm").Rows.Count <= 0 Then
                    Dim drSTH As DataRow
                    drSTH = myDataSet.Tables("M3GueteStamm").NewRow
                    ' IDHieb
                    drSTH.Item("IDHieb") = keyHieb.IdHieb
                    ' IDBa
                    drSTH.Item("IDBa") = keyHieb.IdBa
                    ' IDKollektiv
                    drSTH.Item("IDKollektiv") = keyHieb.IdKollektiv
                    ' IDBhd
                    drSTH.Item("IDBHD") = 999
                    ' IDGueteKoll
                    drSTH.Item("IDGueteKoll") = 1
                    ' StammAnteil
                    drSTH.Item("StammAnt_pz") = 100
                    ' Only the first grade is filled. When ReadM3GueteStamm reads this row, the
                    ' second and third grades come back as 0, and its normalisation rules clear
                    ' the remaining length fields.
                    drSTH.Item("GueteID1") = GetStandardGueteklasseSTH()
                    myDataSet.Tables("M3GueteStamm").Rows.Add(drSTH)
                    '
                    ' Update the database.
                    '
                    d.Update(myDataSet, "M3GueteStamm")
                    myCmdBuilder = Nothing
                End If
                d = Nothing
                cmdSTH = Nothing
                prmData = Nothing
                myDataSet = Nothing
            End If
            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.CheckSerieM3GueteStamm:" + exc.Message
            MsgBox(strMessage)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Appends the M3GueteStamm rows for one IDBhd value of the key to the caller's list, ordered
    ''' by IDGueteKoll. Each row's three grades and two lengths are first normalised so that no
    ''' grade repeats the one before it. The filter is equality on IDBhd, so the caller passes one
    ''' of the values that ReadM3GueteStammIDBhd returns. Rows whose share is not positive are
    ''' dropped.
    ''' </summary>
    Public Shared Sub ReadM3GueteStamm(ByVal HiebID As Integer, _
                                       ByVal myBaKoll As clsGlobal.stcBaKollektiv, _
                                       ByVal IdBhdGrenze As Int16, _
                                       ByRef arlGueteKoll As ArrayList)
        Dim dtrTable As OleDbDataReader = Nothing
        Dim cmdData As New OleDb.OleDbCommand
        Dim prmData As New OleDb.OleDbParameter()
        Dim strsql As String
        Try
            strsql = "SELECT IDBhd, IDGueteKoll, StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 " & _
                     "FROM M3GueteStamm" & _
                     " WHERE IDHieb = ?" & _
                     " AND IDBa = ?" & _
                     " AND IDKollektiv = ?" & _
                     " AND IDBhd = ? " & _
                     " ORDER BY IDGueteKoll"

            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdData.Connection = cnnDbHieb
            cmdData.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdData.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = HiebID
            ' Parameter für IDBA
            prmData = cmdData.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = myBaKoll.Ba
            ' Parameter Kollektiv
            prmData = cmdData.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = myBaKoll.Kollektiv
            ' Parameter BHD Upto
            prmData = cmdData.Parameters.Add("@IDbisBhd_cm", OleDb.OleDbType.SmallInt)
            ' This fourth parameter fills the fourth ? (IDBhd), so it must stay after the three
            ' key parameters.
            prmData.SourceColumn = "IDBhd"
            prmData.Value = IdBhdGrenze

            ' Open the table.
            dtrTable = cmdData.ExecuteReader()
            ' Columns read as NULL leave their fields at 0. The rules below treat grade 0 as "no
            ' grade", so a row with only GueteID1 set passes through with grades 2 and 3 at 0.
            With dtrTable
                If .HasRows Then
                    Do While .Read()
                        Dim stcGueteInfo As New stcGueteKoll
                        If Not .IsDBNull(0) Then
                            stcGueteInfo.IDbhd = .GetInt16(0)
                        End If
                        If Not .IsDBNull(1) Then
                            stcGueteInfo.IDGueteKoll = .GetInt16(1)
                        End If
                        If Not .IsDBNull(2) Then
                            stcGueteInfo.StammAnteil = .GetFloat(2)
                        End If
                        If Not .IsDBNull(3) Then
                            stcGueteInfo.Guete_1 = .GetInt16(3)
                        End If
                        If Not .IsDBNull(4) Then
                            stcGueteInfo.Laenge_1 = .GetFloat(4)
                        End If
                        If Not .IsDBNull(5) Then
                            stcGueteInfo.Guete_2 = .GetInt16(5)
                        End If
                        If Not .IsDBNull(6) Then
                            stcGueteInfo.Laenge_2 = .GetFloat(6)
                        End If
                        If Not .IsDBNull(7) Then
                            stcGueteInfo.Guete_3 = .GetInt16(7)
                        End If

                        ' Güte 1 = Güte2 = Güte3
                        If stcGueteInfo.Guete_2 = stcGueteInfo.Guete_1 _
                            And stcGueteInfo.Guete_3 = stcGueteInfo.Guete_2 Then
                            ' All three grades equal: grade 2 and grade 3 are cleared and Laenge_1
                            ' is set to 0. For example G1=G2=G3=5 ends as G1=5 with both lengths
                            ' 0, because the last rule also clears Laenge_2. This rule also fires
                            ' when all three grades are 0.
                            stcGueteInfo.Laenge_1 = 0
                            stcGueteInfo.Guete_2 = 0
                            stcGueteInfo.Guete_3 = 0
                        End If

                        ' Güte 1 = Güte2 und Güte3 = Null
                        If stcGueteInfo.Guete_2 = stcGueteInfo.Guete_1 _
                            And stcGueteInfo.Guete_3 = 0 Then
                            ' Grades 1 and 2 equal, and there is no third grade: the second
                            ' section is dropped and Laenge_1 is kept. For example G1=3 L1=4, G2=3
                            ' L2=2, G3=0 becomes G1=3 L1=4 with the rest 0.
                            stcGueteInfo.Laenge_2 = 0
                            stcGueteInfo.Guete_2 = 0
                            stcGueteInfo.Guete_3 = 0
                        End If

                        ' Güte 1 = Güte 2 und Güte 3 <> 0, Güte wird neu Güte 3, Länge wird Länge 1 + Länge 2
                        If stcGueteInfo.Guete_2 = stcGueteInfo.Guete_1 _
                            And stcGueteInfo.Guete_3 > 0 Then
                            ' Grades 1 and 2 equal and a third grade present: the two first
                            ' sections are merged and grade 3 moves up to second place. For
                            ' example G1=3 L1=4, G2=3 L2=2, G3=7 becomes G1=3 L1=6, G2=7, G3=0,
                            ' L2=0. The rules run in this fixed order, so a row changed here is
                            ' checked again by the next rule.
                            stcGueteInfo.Laenge_1 = stcGueteInfo.Laenge_1 + stcGueteInfo.Laenge_2
                            stcGueteInfo.Guete_2 = stcGueteInfo.Guete_3
                            stcGueteInfo.Guete_3 = 0
                            stcGueteInfo.Laenge_2 = 0
                        End If

                        ' Güte 3 = Güte 2
                        If stcGueteInfo.Guete_3 = stcGueteInfo.Guete_2 Then
                            ' Grades 2 and 3 equal: the third grade is dropped and Laenge_2 is
                            ' reset. For example G1=3 L1=4, G2=5 L2=2, G3=5 becomes G1=3 L1=4,
                            ' G2=5. Because 0 = 0 also matches, any row left with neither a second
                            ' nor a third grade gets Laenge_2 = 0.
                            stcGueteInfo.Guete_3 = 0
                            stcGueteInfo.Laenge_2 = 0
                        End If

                        ' Nur hinzufügen wenn Stammzahl > 0
                        If stcGueteInfo.StammAnteil > 0 Then
                            ' Rows with a share of 0, or a NULL share read as 0, are skipped after
                            ' normalisation, so they never reach the caller's list.
                            arlGueteKoll.Add(stcGueteInfo)
                        End If
                        stcGueteInfo = Nothing
                    Loop
                End If
            End With

            ' Speicherplatz anpassen an Anzahl Items
            arlGueteKoll.TrimToSize()

            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.ReadM3GueteStamm:" + exc.Message
            MsgBox(strMessage)
        Finally
            ' Close the reader.
            If Not dtrTable Is Nothing Then
                If Not dtrTable.IsClosed Then
                    dtrTable.Close()
                End If
                dtrTable = Nothing
            End If
            If Not prmData Is Nothing Then
                prmData = Nothing
            End If
            If Not cmdData Is Nothing Then
                cmdData = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Appends each distinct non-NULL IDBHD of M3GueteStamm for the key to the caller's list in
    ''' ascending order. These are the values ReadM3GueteStamm takes as its IdBhdGrenze filter.
    ''' </summary>
    Public Shared Sub ReadM3GueteStammIDBhd(ByVal HiebID As Integer, _
                                            ByVal myBaKoll As clsGlobal.stcBaKollektiv, _
                                            ByRef arlIdBhdGrenze As ArrayList)

        Dim dtrTable As OleDbDataReader = Nothing
        Dim cmdData As New OleDb.OleDbCommand
        Dim prmData As New OleDb.OleDbParameter()
        Dim strsql As String
        Try

            strsql = "SELECT DISTINCT IDBHD " & _
                     "FROM M3GueteStamm " & _
                     "WHERE IDHieb = ? " & _
                     "AND IDBa = ? " & _
                     "AND IDKollektiv = ? " & _
                     "ORDER BY IDBHD"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdData.Connection = cnnDbHieb
            cmdData.CommandText = strsql
            ' Parameter für IDHiebl
            prmData = cmdData.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmData.SourceColumn = "IDHieb"
            prmData.Value = HiebID
            ' Parameter für IDBA
            prmData = cmdData.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDBa"
            prmData.Value = myBaKoll.Ba
            ' Parameter Kollektiv
            prmData = cmdData.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            prmData.SourceColumn = "IDKollektiv"
            prmData.Value = myBaKoll.Kollektiv
            ' Open the table.
            dtrTable = cmdData.ExecuteReader()
            With dtrTable
                If .HasRows Then
                    Do While .Read()
                        ' Declared as Int32, so each list entry is a boxed Int32 although the
                        ' column is read with GetInt16. Comparisons such as ArrayList.Contains
                        ' must use Int32 values, because a boxed Int16 does not equal a boxed
                        ' Int32.
                        Dim myIdBhdGrenze As Int32 = Nothing
                        If Not .IsDBNull(0) Then
                            myIdBhdGrenze = .GetInt16(0)
                            ' A NULL IDBHD adds nothing, so the list holds only real values, and
                            ' its count can be smaller than the number of rows read.
                            arlIdBhdGrenze.Add(myIdBhdGrenze)
                        End If
                        myIdBhdGrenze = Nothing
                    Loop
                End If
            End With
            ' Speicherplatz anpassen an Anzahl Items
            arlIdBhdGrenze.TrimToSize()

            Exit Sub
        Catch exc As Exception
            Dim strMessage As String
            strMessage = "Fehler Routine clsDbEPA.ReadM3GueteStammIDBhd:" + exc.Message
            MsgBox(strMessage)
        Finally
            ' Close the reader.
            If Not dtrTable Is Nothing Then
                If Not dtrTable.IsClosed Then
                    dtrTable.Close()
                End If
                dtrTable = Nothing
            End If
            If Not prmData Is Nothing Then
                prmData = Nothing
            End If
            If Not cmdData Is Nothing Then
                cmdData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest IDBA in Def1BaZuordnung. It returns 0 when the table is empty, because
    ''' MAX then yields NULL. It also returns 0 when the query fails, since intMaxCode keeps its
    ''' default.
    ''' </summary>
    Public Shared Function GetBACodeHolzernteMax() As Int16
        Dim intMaxCode As Int16
        Dim cmdData As New OleDb.OleDbCommand
        Dim dtrTable As OleDbDataReader = Nothing
        Dim strsql As String
        Try

            ' The aggregate always produces exactly one row, so HasRows below is true even for an
            ' empty table, and the NULL check does the real work.
            strsql = "SELECT MAX(IDBA) FROM Def1BaZuordnung"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdData.Connection = cnnDbHieb
            cmdData.CommandText = strsql
            dtrTable = cmdData.ExecuteReader()

            ' Falls ein Eintrag existiert gibt es ein Result
            If dtrTable.HasRows Then
                dtrTable.Read()
                ' GetInt16 needs the provider to return MAX as a 16-bit integer; any other type
                ' raises an error, which the Catch reports, and 0 is returned.
                If Not dtrTable.IsDBNull(0) Then
                    intMaxCode = dtrTable.GetInt16(0)
                End If
            End If

        Catch excDB As Exception
            Dim strMessage As String
            strMessage = "- Fehler !" & vbNewLine & _
                         " Meldung: " & excDB.Message & vbNewLine & _
                         " Quelle:" & vbTab & excDB.Source & vbNewLine & _
                         " Methode:" & vbTab & excDB.TargetSite.ToString & vbNewLine & _
                         " Stack:" & vbNewLine & " Fehler" & excDB.StackTrace.ToString & vbNewLine & _
                         "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Close the reader.
            If Not dtrTable Is Nothing Then
                If Not dtrTable.IsClosed Then
                    dtrTable.Close()
                End If
                dtrTable = Nothing
            End If
            If Not cmdData Is Nothing Then
                cmdData = Nothing
            End If
            ' The return value is assigned in Finally, so the function returns a value on both the
            ' success and the error path, after the reader has been closed.
            GetBACodeHolzernteMax = intMaxCode
        End Try
    End Function

    ' ********************************************************************
    ' Liest die Definitionstabelle der Baumarten- zur Einheimischengruppenzuordnung
    ' in die Hashtables ein
    ' ********************************************************************
    Public Shared Sub ReadDef1BaZuordnung()
        ' Hashtable mit den BA Einheimischen Gruppen füllen
        ' Zugriff auf Schlüssel über die Einheimischengruppen-ID
        Dim strSQL As String
        Dim strMessage As String
        Dim myDataTable As System.Data.DataTable
        Dim myDataSet As DataSet
        Dim myDataAdapter As OleDbDataAdapter
        Dim myBACodeRow As DataRow
        Dim intRowIndex As Integer
        Dim intIdBa As Int16

        Try
            ' Reads every IDBa row of Def1BaZuordnung with its language names and species
            ' parameters. Each column goes into its own shared Hashtable keyed by IDBa.
            strSQL = "SELECT IDBa, Germ, Franz, Engl, NbLb , Krone, " & _
                    "BDAT, Hoehenkurve, BHDKurve, Messzahl, EST1, EST2, " & _
                    "Gewicht, mRdmBHD, EHolz, Formigkeit, Schaftform, " & _
                    "AufarbeitungZopf, NVDerbholz, Astdurchmesser, " & _
                    "Hoehenstufe, Rinde, WassergehaltLutro_PZ, WassergehaltFrisch_PZ " & _
                    "FROM Def1BaZuordnung " & _
                    "ORDER BY IDBa"
            ' The adapter is given the shared connection and the SQL text. It builds its own
            ' SelectCommand without parameters.
            myDataAdapter = New OleDbDataAdapter(strSQL, cnnDbHieb)
            myDataSet = New DataSet("BACodes")
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            If cnnDbHieb.State = ConnectionState.Open Then
                Try
                    ' A failing Fill is reported here and execution continues. The BACodes table
                    ' is then missing, so the access to its rows raises again and the outer Catch
                    ' shows a second message.
                    myDataAdapter.Fill(myDataSet, "BACodes")
                Catch excOleDB As Exception
                    strMessage = "Dataset BACODES nicht gefüllt. " + excOleDB.Message
                    MsgBox(strMessage)
                End Try
            End If
            ' Tabelle in die Hashtables einlesen
            myDataTable = myDataSet.Tables("BACodes")
            ' Rows come in IDBa order, but hashtables keep no order, so callers must look values
            ' up by key rather than enumerate in sequence.
            For intRowIndex = 0 To myDataTable.Rows.Count - 1
                myBACodeRow = myDataTable.Rows(intRowIndex)
                ' Keys are boxed Int16. A lookup with an Integer holding the same number does not
                ' match, because Int16.Equals returns False for an Int32 argument.
                intIdBa = CType(myBACodeRow.Item("IDBa"), Int16)
                ' Hashtable.Add throws on a key that is already present. A second call without
                ' clearing the tables, or a duplicate IDBa, stops the loop at that row. The outer
                ' Catch reports it, and the hashtables stay partly filled. Values are stored as
                ' the raw row items, so NULL columns are stored as DBNull.Value, not Nothing.
                ghtBAGerm.Add(intIdBa, myBACodeRow.Item("Germ"))
                ghtBAFranz.Add(intIdBa, myBACodeRow.Item("Franz"))
                ghtBAEngl.Add(intIdBa, myBACodeRow.Item("Engl"))
                ghtBANbLb.Add(intIdBa, myBACodeRow.Item("NbLb"))
                ghtBAKrone.Add(intIdBa, myBACodeRow.Item("Krone"))
                ghtBABDAT.Add(intIdBa, myBACodeRow.Item("BDAT"))
                ghtBAHoehenkurve.Add(intIdBa, myBACodeRow.Item("Hoehenkurve"))
                ghtBABHDKurve.Add(intIdBa, myBACodeRow.Item("BHDKurve"))
                ghtBAMesszahl.Add(intIdBa, myBACodeRow.Item("Messzahl"))
                ghtBAEST1.Add(intIdBa, myBACodeRow.Item("EST1"))
                ghtBAEST2.Add(intIdBa, myBACodeRow.Item("EST2"))
                ghtBAGewicht.Add(intIdBa, myBACodeRow.Item("Gewicht"))
                ghtBAmRdmBHD.Add(intIdBa, myBACodeRow.Item("mRdmBHD"))
                ghtBAEHolz.Add(intIdBa, myBACodeRow.Item("EHolz"))
                ghtBAFormigkeit.Add(intIdBa, myBACodeRow.Item("Formigkeit"))
                ghtBASchaftform.Add(intIdBa, myBACodeRow.Item("Schaftform"))
                ghtBAAufarbeitungsZopf.Add(intIdBa, myBACodeRow.Item("AufarbeitungZopf"))
                ghtBANVDerbholz.Add(intIdBa, myBACodeRow.Item("NVDerbholz"))
                ghtBAAstdurchmesser.Add(intIdBa, myBACodeRow.Item("Astdurchmesser"))
                ghtBAHoehenstufe.Add(intIdBa, myBACodeRow.Item("Hoehenstufe"))
                ghtBARinde.Add(intIdBa, myBACodeRow.Item("Rinde"))
                ghtBAH2oGehaltLutro.Add(intIdBa, myBACodeRow.Item("WassergehaltLutro_PZ"))
                ghtBAH2oGehaltFrisch.Add(intIdBa, myBACodeRow.Item("WassergehaltFrisch_PZ"))

            Next
        Catch exc As Exception
            strMessage = "Fehler Routine clsDbEPA.ReadDef1BaZuordnung:" + exc.Message
            MsgBox(strMessage)
        End Try
    End Sub

End Class
