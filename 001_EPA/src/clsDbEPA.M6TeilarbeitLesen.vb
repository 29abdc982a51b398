' Loads cost and tariff inputs for one work step of a Hieb from the database into caller-supplied
' objects and variables, and copies a set of work result tables into their "serie" counterparts.
' The reader methods share one pattern. Each opens clsGlobal.cnnDbHieb only if it is closed, binds
' IDHieb and the work-step ID to positional ? placeholders, and reads the first returned row (all
' rows for ReadM6NkLohn). Each assigns only the non-null columns, so fields whose column is NULL
' keep their earlier values. Errors are shown in a message box rather than thrown, the reader is
' closed in Finally, and the shared connection is left open for the next call. The caller must set
' Teilarbeit.ID on the tariff object before calling, because that ID selects the row.
' CopySerienErgebnis works on clsGlobal.cnnDbWork and appends all ten result tables inside one
' transaction, so they succeed or are rolled back together.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDbEPA


#Region "Prozesskosten SEIL"

    ''' <summary>
    ''' Teilarbeit auslesen
    ''' </summary>
    ''' <param name="oWIND">Tarif Seilkraftbringung Wind</param>
    Public Shared Sub ReadM6TeilarbeitSeilWIND(ByVal intHiebID As Integer, _
                                               ByRef oWIND As clsKosten.SeilTarifWIND)
        ' Reads one M6Teilarbeit row, selected by intHiebID and oWIND.Teilarbeit.ID, into twelve
        ' fields of oWIND, then forces a non-positive KorrFaktSchlepper to 1.
        Dim cmdM6Teilarbeit As New OleDbCommand
        Dim prmM6Teilarbeit As New OleDbParameter
        Dim rdrM6Teilarbeit As OleDbDataReader = Nothing

        Dim shtIDTeilarbeit As Short
        Dim strSql As String


        Try
            ' The work-step ID comes from the object itself, so Teilarbeit must be assigned first.
            ' If it is Nothing, this line throws and the Catch below only shows the message.
            shtIDTeilarbeit = oWIND.Teilarbeit.ID

            ' The SELECT order fixes the ordinal indexes used in the With block. Adding or moving
            ' a column here shifts every later GetFloat/GetInt16 index, so both places must change
            ' together.
            strSql = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                        " ESTSeilGarantieLohn_EURh, " & _
                        " ESTSeilVerdienstGrenze_EURh, " & _
                        " ESTSeilGfaktArbeiter_CtMin, " & _
                        " ESTSeilGfaktMS_CtMin, " & _
                        " ESTSeilZeitgrad_pz, " & _
                        " SeilZeitMietsatz_EURMAS, " & _
                        " SeilZuschlagAodArb, " & _
                        " SeilTarifID, " & _
                        " LNK_pz, " & _
                        " SeilZuschlagBodMS, " & _
                        " SeilKorrFakt" & _
                " FROM M6Teilarbeit" & _
                " WHERE (IDHieb = ? " & _
                    " AND IDTeilarbeit = ? ); "

            ' The shared connection is opened on demand and deliberately not closed in Finally, so
            ' several reader calls in a row reuse it.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6Teilarbeit.Connection = clsGlobal.cnnDbHieb
            cmdM6Teilarbeit.CommandText = strSql

            ' OleDb ignores parameter names and fills the ? markers by position. IDHieb must
            ' therefore be added before IDTeilarbeit to match the WHERE clause. SourceColumn only
            ' matters to a DataAdapter and has no effect on ExecuteReader.
            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6Teilarbeit.SourceColumn = "IDHieb"
            prmM6Teilarbeit.Value = intHiebID

            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            prmM6Teilarbeit.SourceColumn = "IDTeilarbeit"
            prmM6Teilarbeit.Value = shtIDTeilarbeit

            rdrM6Teilarbeit = cmdM6Teilarbeit.ExecuteReader

            ' Only the first row is read. When nothing matches, oWIND is left exactly as passed in
            ' and no message appears, so the caller cannot tell a missing row from a loaded one.
            If rdrM6Teilarbeit.HasRows Then
                rdrM6Teilarbeit.Read()

                With oWIND
                    ' Each assignment is guarded by IsDBNull, so a NULL column keeps the object's
                    ' previous value. GetFloat performs no conversion and throws
                    ' InvalidCastException unless the column is single precision.
                    If Not rdrM6Teilarbeit.IsDBNull(0) Then .Werkzeug_EURh = rdrM6Teilarbeit.GetFloat(0)
                    If Not rdrM6Teilarbeit.IsDBNull(1) Then .GarantieLohn_EURh = rdrM6Teilarbeit.GetFloat(1)
                    If Not rdrM6Teilarbeit.IsDBNull(2) Then .VerdienstGrenze_EURh = rdrM6Teilarbeit.GetFloat(2)
                    If Not rdrM6Teilarbeit.IsDBNull(3) Then .GeldFaktorArbeiter_CtMin = rdrM6Teilarbeit.GetFloat(3)
                    If Not rdrM6Teilarbeit.IsDBNull(4) Then .GeldFaktorMotorsaege_CtMin = rdrM6Teilarbeit.GetFloat(4)
                    If Not rdrM6Teilarbeit.IsDBNull(5) Then .Zeitgrad_pz = rdrM6Teilarbeit.GetFloat(5)
                    If Not rdrM6Teilarbeit.IsDBNull(6) Then .MietsatzMaschine_EURpMas = rdrM6Teilarbeit.GetFloat(6)
                    If Not rdrM6Teilarbeit.IsDBNull(7) Then .ZuschlagArbeiter_MinproBaum = rdrM6Teilarbeit.GetFloat(7)
                    ' SeilTarifID must be a 16-bit integer column, because GetInt16 does not widen
                    ' or narrow other integer types.
                    If Not rdrM6Teilarbeit.IsDBNull(8) Then .TarifID = rdrM6Teilarbeit.GetInt16(8)
                    If Not rdrM6Teilarbeit.IsDBNull(9) Then .LohnNebenKosten_pz = rdrM6Teilarbeit.GetFloat(9)
                    If Not rdrM6Teilarbeit.IsDBNull(10) Then .ZuschlagMotorsaege_MinproBaum = rdrM6Teilarbeit.GetFloat(10)
                    If Not rdrM6Teilarbeit.IsDBNull(11) Then .KorrFaktSchlepper = rdrM6Teilarbeit.GetFloat(11)
                    ' Covers both a stored 0 or negative value and a NULL column where the object
                    ' already held 0 or less. For example, 0 becomes 1, while 0.85 is kept
                    ' unchanged.
                    If .KorrFaktSchlepper <= 0 Then .KorrFaktSchlepper = 1
                End With
            End If 'rdr.HasRows

        Catch exp As Exception
            ' Exceptions end here: the message names the routine and is shown modally, nothing is
            ' rethrown, and any fields assigned before the failing column stay set.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitSeilWIND:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' The reader must be closed before another command can run on the same shared
            ' connection. Clearing the parameter and command variables only drops the local
            ' references.
            If Not rdrM6Teilarbeit Is Nothing Then
                If Not rdrM6Teilarbeit.IsClosed Then
                    rdrM6Teilarbeit.Close()
                End If
                rdrM6Teilarbeit = Nothing
            End If

            If Not prmM6Teilarbeit Is Nothing Then
                prmM6Teilarbeit = Nothing
            End If

            If Not cmdM6Teilarbeit Is Nothing Then
                cmdM6Teilarbeit = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Teilarbeit auslesen
    ''' </summary>
    ''' <param name="oMGV">Tarif Seilkraftbringung MGV</param>
    Public Shared Sub ReadM6TeilarbeitSeilMGV(ByVal intHiebID As Integer, _
                                               ByRef oMGV As clsKosten.SeilTarifMGV)
        ' Same read as ReadM6TeilarbeitSeilWIND, plus SeilRueckEntf at index 12 into
        ' RueckeEntfernung_m. All shared columns use the same indexes, so the two SELECTs must
        ' stay aligned.
        Dim cmdM6Teilarbeit As New OleDbCommand
        Dim prmM6Teilarbeit As New OleDbParameter
        Dim rdrM6Teilarbeit As OleDbDataReader = Nothing

        Dim shtIDTeilarbeit As Short
        Dim strSql As String


        Try
            ' The row is selected by oMGV.Teilarbeit.ID, which the caller has to set beforehand.
            shtIDTeilarbeit = oMGV.Teilarbeit.ID

            strSql = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                        " ESTSeilGarantieLohn_EURh, " & _
                        " ESTSeilVerdienstGrenze_EURh, " & _
                        " ESTSeilGfaktArbeiter_CtMin, " & _
                        " ESTSeilGfaktMS_CtMin, " & _
                        " ESTSeilZeitgrad_pz, " & _
                        " SeilZeitMietsatz_EURMAS, " & _
                        " SeilZuschlagAodArb, " & _
                        " SeilTarifID, " & _
                        " LNK_pz, " & _
                        " SeilZuschlagBodMS, " & _
                        " SeilKorrFakt, " & _
                        " SeilRueckEntf" & _
                " FROM M6Teilarbeit" & _
                " WHERE (IDHieb = ? " & _
                    " AND IDTeilarbeit = ? ); "

            ' Opens the shared Hieb connection only when it is closed and leaves it open
            ' afterwards.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6Teilarbeit.Connection = clsGlobal.cnnDbHieb
            cmdM6Teilarbeit.CommandText = strSql

            ' Positional binding: IDHieb first, then the work-step ID, in the order the ? markers
            ' appear.
            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6Teilarbeit.SourceColumn = "IDHieb"
            prmM6Teilarbeit.Value = intHiebID

            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            prmM6Teilarbeit.SourceColumn = "IDTeilarbeit"
            prmM6Teilarbeit.Value = shtIDTeilarbeit

            rdrM6Teilarbeit = cmdM6Teilarbeit.ExecuteReader

            ' With no matching row, oMGV is returned untouched and no message is shown.
            If rdrM6Teilarbeit.HasRows Then
                rdrM6Teilarbeit.Read()

                With oMGV
                    ' Only non-null columns overwrite oMGV fields, and each GetFloat needs a
                    ' single-precision column.
                    If Not rdrM6Teilarbeit.IsDBNull(0) Then .Werkzeug_EURh = rdrM6Teilarbeit.GetFloat(0)
                    If Not rdrM6Teilarbeit.IsDBNull(1) Then .GarantieLohn_EURh = rdrM6Teilarbeit.GetFloat(1)
                    If Not rdrM6Teilarbeit.IsDBNull(2) Then .VerdienstGrenze_EURh = rdrM6Teilarbeit.GetFloat(2)
                    If Not rdrM6Teilarbeit.IsDBNull(3) Then .GeldFaktorArbeiter_CtMin = rdrM6Teilarbeit.GetFloat(3)
                    If Not rdrM6Teilarbeit.IsDBNull(4) Then .GeldFaktorMotorsaege_CtMin = rdrM6Teilarbeit.GetFloat(4)
                    If Not rdrM6Teilarbeit.IsDBNull(5) Then .Zeitgrad_pz = rdrM6Teilarbeit.GetFloat(5)
                    If Not rdrM6Teilarbeit.IsDBNull(6) Then .MietsatzMaschine_EURpMas = rdrM6Teilarbeit.GetFloat(6)
                    If Not rdrM6Teilarbeit.IsDBNull(7) Then .ZuschlagArbeiter_MinproBaum = rdrM6Teilarbeit.GetFloat(7)
                    If Not rdrM6Teilarbeit.IsDBNull(8) Then .TarifID = rdrM6Teilarbeit.GetInt16(8)
                    If Not rdrM6Teilarbeit.IsDBNull(9) Then .LohnNebenKosten_pz = rdrM6Teilarbeit.GetFloat(9)
                    If Not rdrM6Teilarbeit.IsDBNull(10) Then .ZuschlagMotorsaege_MinproBaum = rdrM6Teilarbeit.GetFloat(10)
                    If Not rdrM6Teilarbeit.IsDBNull(11) Then .KorrFaktSchlepper = rdrM6Teilarbeit.GetFloat(11)
                    ' SeilRueckEntf is read with GetInt16, so the column must be a 16-bit integer,
                    ' unlike the Single columns around it.
                    If Not rdrM6Teilarbeit.IsDBNull(12) Then .RueckeEntfernung_m = rdrM6Teilarbeit.GetInt16(12)
                    ' This check runs after all columns are read, so it sees either the stored
                    ' factor or the prior value when the column is NULL. Any value of 0 or less
                    ' becomes 1.
                    If .KorrFaktSchlepper <= 0 Then .KorrFaktSchlepper = 1
                End With
            End If 'rdr.HasRows

        Catch exp As Exception
            ' Failures are reported only by message box; the caller receives no error and oMGV may
            ' be partly filled.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitSeilMGV:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' Closing the reader frees the shared connection for the next command; the connection
            ' itself stays open.
            If Not rdrM6Teilarbeit Is Nothing Then
                If Not rdrM6Teilarbeit.IsClosed Then
                    rdrM6Teilarbeit.Close()
                End If
                rdrM6Teilarbeit = Nothing
            End If

            If Not prmM6Teilarbeit Is Nothing Then
                prmM6Teilarbeit = Nothing
            End If

            If Not cmdM6Teilarbeit Is Nothing Then
                cmdM6Teilarbeit = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' ResBaHieb (Mittelwerte) auslesen
    ''' </summary>
    ''' <param name="shtIDBa">1 Ist-Zustand, 6 Plan-Tarif, 7 Plan-Trieb</param>
    Public Shared Sub ReadM6ResBaHiebMittelwerte(ByVal intHiebID As Integer, _
                                                     ByVal shtIDBa As Short, _
                                                     ByRef Stueck As Integer, _
                                                     ByRef mBHDArith_cmmR As Single, _
                                                     ByRef mVolBaum_EfmmR As Single)
        ' Reads tree count, mean arithmetic diameter and mean tree volume from ResBaHieb for one
        ' Hieb and state, returning them through the three ByRef arguments.
        Dim cmdM6TeilResBaHieb As New OleDbCommand
        Dim prmM6TeilResBaHieb As New OleDbParameter
        Dim rdrM6TeilResBaHieb As OleDbDataReader = Nothing
        Dim strSql As String

        Try
            ' There is no ORDER BY, so if several rows match, which one comes first is up to the
            ' provider.
            strSql = "SELECT Gesamt_Stck, " & _
                                 " mBHDArith_cmmR, " & _
                                 " VolBaum_EfmmR" & _
                         " FROM ResBaHieb" & _
                         " WHERE (IDHieb = ? " & _
                          " AND IDBa = ? ) "

            ' Uses the same shared Hieb connection, opened only when closed.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6TeilResBaHieb.Connection = clsGlobal.cnnDbHieb
            cmdM6TeilResBaHieb.CommandText = strSql

            ' IDHieb is bound before IDBa to match the positional ? markers.
            prmM6TeilResBaHieb = cmdM6TeilResBaHieb.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6TeilResBaHieb.SourceColumn = "IDHieb"
            prmM6TeilResBaHieb.Value = intHiebID

            prmM6TeilResBaHieb = cmdM6TeilResBaHieb.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmM6TeilResBaHieb.SourceColumn = "IDBa"
            prmM6TeilResBaHieb.Value = shtIDBa

            rdrM6TeilResBaHieb = cmdM6TeilResBaHieb.ExecuteReader

            ' With no row, or a NULL column, the matching ByRef argument keeps the value the
            ' caller passed in. Callers should initialise the arguments if they need a defined
            ' result.
            If rdrM6TeilResBaHieb.HasRows Then
                rdrM6TeilResBaHieb.Read()

                ' Gesamt_Stck is read with GetInt32 and the two means with GetFloat. The columns
                ' must be 32-bit integer and single precision, or the read throws and the message
                ' box appears.
                If Not rdrM6TeilResBaHieb.IsDBNull(0) Then Stueck = rdrM6TeilResBaHieb.GetInt32(0)
                If Not rdrM6TeilResBaHieb.IsDBNull(1) Then mBHDArith_cmmR = rdrM6TeilResBaHieb.GetFloat(1)
                If Not rdrM6TeilResBaHieb.IsDBNull(2) Then mVolBaum_EfmmR = rdrM6TeilResBaHieb.GetFloat(2)

            End If 'rdr.HasRows

        Catch exp As Exception
            ' Errors are swallowed after the message; the outputs assigned before the failure
            ' remain changed.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6ResBaHiebMittelwerte:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' Closes the reader so the shared connection can serve later commands.
            If Not rdrM6TeilResBaHieb Is Nothing Then
                If Not rdrM6TeilResBaHieb.IsClosed Then
                    rdrM6TeilResBaHieb.Close()
                End If
                rdrM6TeilResBaHieb = Nothing
            End If

            If Not prmM6TeilResBaHieb Is Nothing Then
                prmM6TeilResBaHieb = Nothing
            End If

            If Not cmdM6TeilResBaHieb Is Nothing Then
                cmdM6TeilResBaHieb = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Teilarbeit auslesen
    ''' </summary>
    ''' <param name="oWV">Tarif Seilkraftbringung WV</param>
    Public Shared Sub ReadM6TeilarbeitSeilWV(ByVal intHiebID As Integer, _
                                               ByRef oWV As clsKosten.SeilTarifWV)
        ' Reads eleven tariff columns for the WV cable variant. Columns 7 and 10 go to the
        ' percentage fields ZuschlagArbeiter_pz and ZuschlagMotorsaege_pz rather than the per-tree
        ' fields used by WIND and MGV. No correction factor is read or defaulted.
        Dim cmdM6Teilarbeit As New OleDbCommand
        Dim prmM6Teilarbeit As New OleDbParameter
        Dim rdrM6Teilarbeit As OleDbDataReader = Nothing

        Dim shtIDTeilarbeit As Short
        Dim strSql As String


        Try
            ' The row is chosen by oWV.Teilarbeit.ID, so the work step must be set on the object
            ' before the call.
            shtIDTeilarbeit = oWV.Teilarbeit.ID

            ' The SELECT order defines the indexes 0 to 10 used below; keep them in step when
            ' changing columns.
            strSql = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                        " ESTSeilGarantieLohn_EURh, " & _
                        " ESTSeilVerdienstGrenze_EURh, " & _
                        " ESTSeilGfaktArbeiter_CtMin, " & _
                        " ESTSeilGfaktMS_CtMin, " & _
                        " ESTSeilZeitgrad_pz, " & _
                        " SeilZeitMietsatz_EURMAS, " & _
                        " SeilZuschlagAodArb, " & _
                        " SeilTarifID, " & _
                        " LNK_pz, " & _
                        " SeilZuschlagBodMS" & _
                " FROM M6Teilarbeit" & _
                " WHERE (IDHieb = ? " & _
                    " AND IDTeilarbeit = ? ); "

            ' Opens the shared connection only if closed; it is left open afterwards.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6Teilarbeit.Connection = clsGlobal.cnnDbHieb
            cmdM6Teilarbeit.CommandText = strSql

            ' Parameter order must follow the ? markers: Hieb ID, then work-step ID.
            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6Teilarbeit.SourceColumn = "IDHieb"
            prmM6Teilarbeit.Value = intHiebID

            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            prmM6Teilarbeit.SourceColumn = "IDTeilarbeit"
            prmM6Teilarbeit.Value = shtIDTeilarbeit

            rdrM6Teilarbeit = cmdM6Teilarbeit.ExecuteReader

            ' Without a matching row the object is left as passed in.
            If rdrM6Teilarbeit.HasRows Then
                rdrM6Teilarbeit.Read()

                With oWV
                    ' NULL columns leave the corresponding field unchanged; each GetFloat expects
                    ' a single-precision column.
                    If Not rdrM6Teilarbeit.IsDBNull(0) Then .Werkzeug_EURh = rdrM6Teilarbeit.GetFloat(0)
                    If Not rdrM6Teilarbeit.IsDBNull(1) Then .GarantieLohn_EURh = rdrM6Teilarbeit.GetFloat(1)
                    If Not rdrM6Teilarbeit.IsDBNull(2) Then .VerdienstGrenze_EURh = rdrM6Teilarbeit.GetFloat(2)
                    If Not rdrM6Teilarbeit.IsDBNull(3) Then .GeldFaktorArbeiter_CtMin = rdrM6Teilarbeit.GetFloat(3)
                    If Not rdrM6Teilarbeit.IsDBNull(4) Then .GeldFaktorMotorsaege_CtMin = rdrM6Teilarbeit.GetFloat(4)
                    If Not rdrM6Teilarbeit.IsDBNull(5) Then .Zeitgrad_pz = rdrM6Teilarbeit.GetFloat(5)
                    If Not rdrM6Teilarbeit.IsDBNull(6) Then .MietsatzMaschine_EURpMas = rdrM6Teilarbeit.GetFloat(6)
                    If Not rdrM6Teilarbeit.IsDBNull(7) Then .ZuschlagArbeiter_pz = rdrM6Teilarbeit.GetFloat(7)
                    If Not rdrM6Teilarbeit.IsDBNull(8) Then .TarifID = rdrM6Teilarbeit.GetInt16(8)
                    If Not rdrM6Teilarbeit.IsDBNull(9) Then .LohnNebenKosten_pz = rdrM6Teilarbeit.GetFloat(9)
                    If Not rdrM6Teilarbeit.IsDBNull(10) Then .ZuschlagMotorsaege_pz = rdrM6Teilarbeit.GetFloat(10)
                End With
            End If 'rdr.HasRows

        Catch exp As Exception
            ' The exception is shown and not rethrown, so the caller continues with whatever was
            ' loaded.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitSeilWV:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' Closes the reader so the shared connection is free again.
            If Not rdrM6Teilarbeit Is Nothing Then
                If Not rdrM6Teilarbeit.IsClosed Then
                    rdrM6Teilarbeit.Close()
                End If
                rdrM6Teilarbeit = Nothing
            End If

            If Not prmM6Teilarbeit Is Nothing Then
                prmM6Teilarbeit = Nothing
            End If

            If Not cmdM6Teilarbeit Is Nothing Then
                cmdM6Teilarbeit = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Appends Zeit_h and Lohn_EURph from every matching M6NkLohn row to the two caller-supplied
    ''' lists. Both lists must already exist; their existing entries are kept.
    ''' </summary>
    Public Shared Sub ReadM6NkLohn(ByVal intHiebID As Integer, _
               ByVal shtIdTeilarbeit As Short, _
               ByRef arlNkZeit_h As ArrayList, _
               ByRef arlNkLohn_EURph As ArrayList)
        Dim cmdReadM6NkLohn As New OleDbCommand
        Dim prmReadNkLohn As New OleDbParameter
        Dim rdrM6NkLohn As OleDbDataReader = Nothing
        Dim strSql As String

        Try

            ' There is no ORDER BY, so the order of the appended values follows whatever order the
            ' provider returns.
            strSql = "SELECT Zeit_h, Lohn_EURph " & _
                     "FROM M6NkLohn " & _
                     "WHERE IDHieb = ? " & _
                     "AND IDTeilarbeit = ? ;"

            ' Opens the shared Hieb connection only when it is closed.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdReadM6NkLohn.Connection = clsGlobal.cnnDbHieb
            cmdReadM6NkLohn.CommandText = strSql

            ' The Hieb ID is bound first and the work-step ID second, matching the ? positions.
            prmReadNkLohn = cmdReadM6NkLohn.Parameters.Add("@IDHieb",
                                   OleDbType.Integer)
            prmReadNkLohn.SourceColumn = "IDHieb"
            prmReadNkLohn.Value = intHiebID

            prmReadNkLohn = cmdReadM6NkLohn.Parameters.Add("@IDTeilarbeit",
                                   OleDbType.SmallInt)
            prmReadNkLohn.SourceColumn = "IDTeilarbeit"
            prmReadNkLohn.Value = shtIdTeilarbeit


            rdrM6NkLohn = cmdReadM6NkLohn.ExecuteReader

            If rdrM6NkLohn.HasRows Then

                ' Unlike the single-row readers, this loop consumes every matching row.
                While rdrM6NkLohn.Read

                    ' Each column is skipped independently when NULL, so the two lists can drift
                    ' apart. For example, rows (2.0, 15) and (NULL, 16) give Zeit [2.0] and Lohn
                    ' [15, 16], and index 0 of each no longer comes from the same row.
                    If Not rdrM6NkLohn.IsDBNull(0) Then
                        ' GetValue stores the provider's boxed type, not a converted number, so
                        ' consumers must cast the ArrayList entries themselves.
                        arlNkZeit_h.Add(rdrM6NkLohn.GetValue(0))
                    End If

                    If Not rdrM6NkLohn.IsDBNull(1) Then
                        arlNkLohn_EURph.Add(rdrM6NkLohn.GetValue(1))
                    End If

                End While

            End If

        Catch exp As Exception
            ' A failure, including a Nothing list passed in, ends here with a message. Values
            ' appended before the failure stay in the lists.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6NkLohn:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' Closes the reader; the shared connection remains open.
            If Not rdrM6NkLohn Is Nothing Then
                If Not rdrM6NkLohn.IsClosed Then
                    rdrM6NkLohn.Close()
                End If
                rdrM6NkLohn = Nothing
            End If

            If Not prmReadNkLohn Is Nothing Then
                prmReadNkLohn = Nothing
            End If

            If Not cmdReadM6NkLohn Is Nothing Then
                cmdReadM6NkLohn = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Calls DeleteTabelleWork for the same ten serie tables that CopySerienErgebnis fills.
    ''' </summary>
    Public Shared Sub DeleteSerienErgebnis()
        DeleteTabelleWork("serieM2Modellbaum")
        DeleteTabelleWork("serieM3Modellbaum")
        DeleteTabelleWork("serieM4Los")
        DeleteTabelleWork("serieM4Schnittstueck")
        DeleteTabelleWork("serieM4Sortenstueck")
        DeleteTabelleWork("serieM5ResLos")
        DeleteTabelleWork("serieM5ResLosKlasse")
        DeleteTabelleWork("serieM6Modellbaum")
        DeleteTabelleWork("serieM6ResKosten")
        DeleteTabelleWork("serieM6ResLos")
    End Sub
    ''' <summary>
    ''' Appends the contents of ten work tables to their serie counterparts on cnnDbWork and returns
    ''' True only when all ten inserts commit.
    ''' </summary>
    Public Shared Function CopySerienErgebnis() As Boolean
        Dim cmdDbWork As OleDbCommand
        Dim strSql As String = Nothing
        Dim blnResult As Boolean = True
        Dim transact As OleDbTransaction


        ' Opening the connection and starting the transaction happen outside the Try, so failures
        ' here reach the caller as exceptions rather than as a False result.
        If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
            clsGlobal.cnnDbWork.Open()
        End If

        ' The single transaction makes the ten inserts all-or-nothing: if the seventh insert
        ' fails, the six earlier ones are rolled back as well.
        transact = clsGlobal.cnnDbWork.BeginTransaction()

        ' One command object is reused for every statement; only CommandText changes between
        ' executions.
        cmdDbWork = clsGlobal.cnnDbWork.CreateCommand

        ' OleDb requires a command on a connection with a pending transaction to carry that
        ' transaction; without this assignment, ExecuteNonQuery throws.
        cmdDbWork.Transaction = transact

        Try

            ' INSERT ... SELECT * pairs columns by position. Each serie table must therefore have
            ' the same column count and a compatible order and types as its source table. Rows are
            ' appended, not replaced.
            strSql = "INSERT INTO serieM2Modellbaum" & _
                        " SELECT *" & _
                        " FROM M2Modellbaum"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM3Modellbaum" & _
                        " SELECT *" & _
                        " FROM M3Modellbaum"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM4Los" & _
                        " SELECT *" & _
                        " FROM M4Los"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM4Schnittstueck" & _
                        " SELECT *" & _
                        " FROM M4Schnittstueck"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM4Sortenstueck" & _
                        " SELECT *" & _
                        " FROM M4Sortenstueck"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM5ResLos" & _
                        " SELECT *" & _
                        " FROM M5ResLos"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM5ResLosKlasse" & _
                        " SELECT *" & _
                        " FROM M5ResLosKlasse"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM6Modellbaum" & _
                        " SELECT *" & _
                        " FROM M6Modellbaum"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM6ResKosten" & _
                        " SELECT *" & _
                        " FROM M6ResKosten"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            strSql = "INSERT INTO serieM6ResLos" & _
                        " SELECT *" & _
                        " FROM M6ResLos"
            cmdDbWork.CommandText = strSql
            cmdDbWork.ExecuteNonQuery()

            ' Commit happens only after all ten inserts succeed; blnResult stays True on this
            ' path.
            transact.Commit()


        Catch exp As Exception
            ' The message is shown before the rollback. Afterwards the serie tables hold what they
            ' held before this call, and the function returns False.
            MsgBox(exp.Message)
            transact.Rollback()
            blnResult = False
        Finally
        End Try

        Return blnResult
    End Function

#End Region

#Region "Prozesskosten"


    ''' <summary>
    ''' Teilarbeit (Zeit) auslesen
    ''' </summary>
    ''' <param name="oZeit">Tarif / teilarbeit Motormanuell</param>
    Public Shared Sub ReadM6TeilarbeitZeit(ByVal intHiebID As Integer, _
                                           ByRef oZeit As clsKosten.Zeit)

        ' Reads the time-based tariff columns for one work step into oZeit, then derives the
        ' machine name, unit IDs, the sign of Zuschlag_pz and the group size from the loaded
        ' values.
        Dim cmdM6Teilarbeit As New OleDbCommand
        Dim prmM6Teilarbeit As New OleDbParameter
        Dim rdrM6Teilarbeit As OleDbDataReader = Nothing

        Dim shtIDTeilarbeit As Short
        Dim strSql As String
        ' A NULL ZeitEinheitID leaves this at 0, and 0 is what is then passed to
        ' ReadDefM6EinheitZeit.
        Dim intIdEinheit As Integer

        Try
            ' The row is selected by oZeit.Teilarbeit.ID, which must be set before the call.
            shtIDTeilarbeit = oZeit.Teilarbeit.ID

            ' Eighteen columns are read by ordinal, so this list and the indexes 0 to 17 below
            ' must change together. ORDER BY BaID decides which row is used when several match,
            ' because only the first row is read.
            strSql = "SELECT ESTSeilZeitWerkzeug_EURh, " & _
                               " ZeitFASproMAS, " & _
                               " ZeitTarifID, " & _
                               " ZeitEinheitID, " & _
                               " ZeitAnzahl, " & _
                               " ZeitLeistungMaschine, " & _
                               " ZeitArbZeit, " & _
                               " ZeitMSZeit, " & _
                               " ZeitESTMSSatz_EURh, " & _
                               " ZeitSonstKosten_EUR, " & _
                               " ZeitESTLohn_EURh, " & _
                               " ZeitStckMaschineID, " & _
                               " SeilZeitMietsatz_EURMAS, " & _
                               " ZeitStckBezugID, " & _
                               " ZeitStckBezug_Wert, " & _
                               " ZeitStckZuschlag_pz, " & _
                               " Rotte, " & _
                               " LNK_pz" & _
                        " FROM M6Teilarbeit" & _
                        " WHERE (IDHieb = ? " & _
                          " AND IDTeilarbeit = ? )" & _
                        " ORDER BY BaID;"

            ' Opens the shared connection only when closed; it remains open afterwards.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6Teilarbeit.Connection = clsGlobal.cnnDbHieb
            cmdM6Teilarbeit.CommandText = strSql

            ' Parameters are bound in ? order: Hieb ID, then work-step ID.
            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6Teilarbeit.SourceColumn = "IDHieb"
            prmM6Teilarbeit.Value = intHiebID

            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            prmM6Teilarbeit.SourceColumn = "IDTeilarbeit"
            prmM6Teilarbeit.Value = shtIDTeilarbeit

            rdrM6Teilarbeit = cmdM6Teilarbeit.ExecuteReader

            ' With no matching row, none of the derivations below run and oZeit keeps its previous
            ' state.
            If rdrM6Teilarbeit.HasRows Then
                rdrM6Teilarbeit.Read()
                With oZeit

                    ' Each field is overwritten only when its column is non-null. GetFloat and
                    ' GetInt16 require exactly Single and Int16 columns.
                    If Not rdrM6Teilarbeit.IsDBNull(0) Then .Werkzeug_EURh = rdrM6Teilarbeit.GetFloat(0)
                    If Not rdrM6Teilarbeit.IsDBNull(1) Then .FASproMAS = rdrM6Teilarbeit.GetFloat(1)
                    If Not rdrM6Teilarbeit.IsDBNull(2) Then .TarifID = rdrM6Teilarbeit.GetInt16(2)
                    If Not rdrM6Teilarbeit.IsDBNull(3) Then intIdEinheit = rdrM6Teilarbeit.GetInt16(3)
                    If Not rdrM6Teilarbeit.IsDBNull(4) Then .Anzahl = rdrM6Teilarbeit.GetFloat(4)
                    If Not rdrM6Teilarbeit.IsDBNull(5) Then .LeistungMaschine = rdrM6Teilarbeit.GetFloat(5)
                    If Not rdrM6Teilarbeit.IsDBNull(6) Then .ZeitbedarfArbeiter = rdrM6Teilarbeit.GetFloat(6)
                    If Not rdrM6Teilarbeit.IsDBNull(7) Then .ZeitbedarfMotorsaege = rdrM6Teilarbeit.GetFloat(7)
                    If Not rdrM6Teilarbeit.IsDBNull(8) Then .MotorsaegeSatz_EURh = rdrM6Teilarbeit.GetFloat(8)
                    If Not rdrM6Teilarbeit.IsDBNull(9) Then .SonstigeKosten_EUR = rdrM6Teilarbeit.GetFloat(9)
                    If Not rdrM6Teilarbeit.IsDBNull(10) Then .Lohn_EURh = rdrM6Teilarbeit.GetFloat(10)
                    If Not rdrM6Teilarbeit.IsDBNull(11) Then .IdMaschine = rdrM6Teilarbeit.GetInt16(11)
                    If Not rdrM6Teilarbeit.IsDBNull(12) Then .MietsatzMaschine_EURpMas = rdrM6Teilarbeit.GetFloat(12)
                    If Not rdrM6Teilarbeit.IsDBNull(13) Then .BezugsEinheitID = rdrM6Teilarbeit.GetInt16(13)
                    If Not rdrM6Teilarbeit.IsDBNull(14) Then .BezugWert = rdrM6Teilarbeit.GetFloat(14)
                    If Not rdrM6Teilarbeit.IsDBNull(15) Then .Zuschlag_pz = rdrM6Teilarbeit.GetFloat(15)
                    If Not rdrM6Teilarbeit.IsDBNull(16) Then .Gruppengroesse = rdrM6Teilarbeit.GetInt16(16)
                    If Not rdrM6Teilarbeit.IsDBNull(17) Then .LohnNebenKosten_pz = rdrM6Teilarbeit.GetFloat(17)

                    ' A machine name is looked up only for IDs of 0 or more, so -1 skips the
                    ' lookup and leaves MaschineName unchanged.
                    If .IdMaschine > -1 Then
                        .MaschineName = GetDef1MaschineName(.IdMaschine)
                    End If

                    ' Passes the raw unit ID read above. The two checks that follow depend on
                    ' MotormanuellID and EinheitID as they stand after this call.
                    ReadDefM6EinheitZeit(intIdEinheit, .MotormanuellID, .EinheitID)

                    ' Sign flip for this combination. For example, a stored Zuschlag_pz of 10
                    ' becomes -10 when MotormanuellID is -1 and EinheitID is 1 or 6; other units
                    ' keep the positive value.
                    If .MotormanuellID = -1 And (.EinheitID = 1 Or .EinheitID = 6) Then
                        .Zuschlag_pz *= -1
                    End If

                    ' In this case the Rotte value read at index 16 is replaced. CShort rounds to
                    ' the nearest integer with ties to even, so FASproMAS 2.5 gives 2 and 3.5
                    ' gives 4. A value outside the Short range throws and ends in the message box.
                    If .MotormanuellID = -1 Then
                        .Gruppengroesse = CShort(.FASproMAS)
                    End If

                    ' Zero is raised to 1; for example, FASproMAS 0.4 rounds to 0 and ends as 1.
                    ' Negative values are not changed here.
                    If .Gruppengroesse = 0 Then
                        .Gruppengroesse = 1
                    End If

                End With
            End If


        Catch exp As Exception
            ' The error is only displayed. Fields and derivations completed before the failure
            ' remain in oZeit.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitZeit:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' Closes the reader so the shared connection is available to later commands.
            If Not rdrM6Teilarbeit Is Nothing Then
                If Not rdrM6Teilarbeit.IsClosed Then
                    rdrM6Teilarbeit.Close()
                End If
                rdrM6Teilarbeit = Nothing
            End If

            If Not prmM6Teilarbeit Is Nothing Then
                prmM6Teilarbeit = Nothing
            End If

            If Not cmdM6Teilarbeit Is Nothing Then
                cmdM6Teilarbeit = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Teilarbeit (Stück) auslesen
    ''' </summary>
    ''' <param name="oStueck">Tarif / Teilarbeit Fremdarbeit</param>
    Public Shared Sub ReadM6TeilarbeitStueck(ByVal intHiebID As Integer, _
                                             ByRef oStueck As clsKosten.Stueck)
        ' Reads the piece-rate tariff columns for one work step into oStueck. The machine name is
        ' resolved in Finally after the read.
        Dim cmdM6Teilarbeit As New OleDbCommand
        Dim prmM6Teilarbeit As New OleDbParameter
        Dim rdrM6Teilarbeit As OleDbDataReader = Nothing

        Dim shtIDTeilarbeit As Short
        Dim strSql As String

        Try
            ' oStueck.Teilarbeit.ID selects the row and must be set by the caller.
            shtIDTeilarbeit = oStueck.Teilarbeit.ID

            ' Fourteen columns are read by ordinal index below. ORDER BY IDTeilarbeit cannot
            ' change which row comes first, because the WHERE clause already fixes IDTeilarbeit.
            strSql = "SELECT ZeitStckMaschineID, " & _
                    " ZeitStckBezugID, " & _
                    " ZeitStckBezug_Wert, " & _
                    " ZeitStckZuschlag_pz, " & _
                    " StckTarifID, " & _
                    " StckEinheitID, " & _
                    " StckAnzahl, " & _
                    " StckLohnKosten, " & _
                    " StckSachkosten, " & _
                    " MwSt, " & _
                    " MwSt_pz, " & _
                    " StckDauer_h, " & _
                    " Rotte, " & _
                    " LNK_pz" & _
                " FROM M6Teilarbeit" & _
                " WHERE (IDHieb = ? " & _
                    " AND IDTeilarbeit = ? )" & _
                " ORDER BY IDTeilarbeit;"

            ' Opens the shared connection only if it is closed.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdM6Teilarbeit.Connection = clsGlobal.cnnDbHieb
            cmdM6Teilarbeit.CommandText = strSql

            ' The ? markers are filled by position: Hieb ID first, then work-step ID.
            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmM6Teilarbeit.SourceColumn = "IDHieb"
            prmM6Teilarbeit.Value = intHiebID

            prmM6Teilarbeit = cmdM6Teilarbeit.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            prmM6Teilarbeit.SourceColumn = "IDTeilarbeit"
            prmM6Teilarbeit.Value = shtIDTeilarbeit

            rdrM6Teilarbeit = cmdM6Teilarbeit.ExecuteReader

            ' If no row matches, the fields keep their previous values, but the name lookup in
            ' Finally still runs.
            If rdrM6Teilarbeit.HasRows Then
                rdrM6Teilarbeit.Read()

                With oStueck
                    ' NULL columns leave the matching field unchanged; the typed getters need the
                    ' exact column types.
                    If Not rdrM6Teilarbeit.IsDBNull(0) Then .IdMaschine = rdrM6Teilarbeit.GetInt16(0)
                    If Not rdrM6Teilarbeit.IsDBNull(1) Then .BezugsEinheitID = rdrM6Teilarbeit.GetInt16(1)
                    If Not rdrM6Teilarbeit.IsDBNull(2) Then .BezugWert = rdrM6Teilarbeit.GetFloat(2)
                    If Not rdrM6Teilarbeit.IsDBNull(3) Then .Zuschlag_pz = rdrM6Teilarbeit.GetFloat(3)
                    If Not rdrM6Teilarbeit.IsDBNull(4) Then .TarifID = rdrM6Teilarbeit.GetInt16(4)
                    If Not rdrM6Teilarbeit.IsDBNull(5) Then .EinheitID = rdrM6Teilarbeit.GetInt16(5)
                    If Not rdrM6Teilarbeit.IsDBNull(6) Then .Anzahl = rdrM6Teilarbeit.GetFloat(6)
                    If Not rdrM6Teilarbeit.IsDBNull(7) Then .LohnKosten = rdrM6Teilarbeit.GetFloat(7)
                    If Not rdrM6Teilarbeit.IsDBNull(8) Then .SachKosten = rdrM6Teilarbeit.GetFloat(8)
                    ' MwSt is read with GetBoolean into MwSteuerID, so the column must be a
                    ' Boolean column; any other type throws.
                    If Not rdrM6Teilarbeit.IsDBNull(9) Then .MwSteuerID = rdrM6Teilarbeit.GetBoolean(9)
                    If Not rdrM6Teilarbeit.IsDBNull(10) Then .MwSteuer_pz = rdrM6Teilarbeit.GetFloat(10)
                    If Not rdrM6Teilarbeit.IsDBNull(11) Then .Dauer_h = rdrM6Teilarbeit.GetFloat(11)
                    If Not rdrM6Teilarbeit.IsDBNull(12) Then .Gruppengroesse = rdrM6Teilarbeit.GetInt16(12)
                    If Not rdrM6Teilarbeit.IsDBNull(13) Then .LohnNebenKosten_pz = rdrM6Teilarbeit.GetFloat(13)

                End With
            End If


        Catch exp As Exception
            ' Errors are reported by message box only, and execution continues into Finally.
            Dim strMsg As String

            strMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitStueck:" & exp.Message
            MsgBox(strMsg)
        Finally
            ' The reader is closed before the name lookup below, so that lookup can use the
            ' connection.
            If Not rdrM6Teilarbeit Is Nothing Then
                If Not rdrM6Teilarbeit.IsClosed Then
                    rdrM6Teilarbeit.Close()
                End If
                rdrM6Teilarbeit = Nothing
            End If

            If Not prmM6Teilarbeit Is Nothing Then
                prmM6Teilarbeit = Nothing
            End If

            If Not cmdM6Teilarbeit Is Nothing Then
                cmdM6Teilarbeit = Nothing
            End If

            ' Because this is in Finally, it runs after a successful read, after an empty result
            ' and after a caught error, using whatever IdMaschine holds, including -1. An
            ' exception thrown here is not caught in this method and reaches the caller.
            oStueck.MaschineName = GetDef1MaschineName(oStueck.IdMaschine)

        End Try

    End Sub

#End Region


End Class
