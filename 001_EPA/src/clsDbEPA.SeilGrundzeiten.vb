' Looks up tariff values (step IDs for a piece-measure value, per-step base times and surcharges,
' and per-tree-species attributes) from an OLE DB database through the shared connection
' clsGlobal.cnnDbHieb. Each method opens that connection if it is closed and leaves it open for
' later calls. Each builds its own command with positional "?" parameters, reads the first row of
' the result and closes the reader in Finally. On any exception the method shows a MsgBox and
' returns its default instead of throwing. The defaults are 0, -1, Nothing or a zero-filled array,
' so callers must tell "not found" apart from a real value themselves.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class clsDbEPA

    ''' <summary>
    ''' Returns one WIND base time for the given NbLb, TarifNr and ArbMSNr, read from the column
    ''' that StufeID selects. The result is 0 when no row matches, the cell is NULL, StufeID is
    ''' outside 1 to 16, or any error occurs.
    ''' </summary>
    Public Shared Function GetGrundzeitWIND(ByVal NbLbID As Short, ByVal TarifNr As Short, ByVal ArbMSNr As Short, ByVal StufeID As Short) As Single
        Dim singResults As Single
        Dim singGrundzeit(24) As Single
        Dim strStufeFeldname As String
        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim prmThis As OleDbParameter
        Dim drThis As OleDbDataReader = Nothing
        Dim daThis As OleDbDataAdapter

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand
        prmThis = New OleDbParameter
        strStufeFeldname = String.Empty

        Try
            ' Maps StufeID 1 to 16 onto the column names Stufe01 to Stufe16. For example, StufeID
            ' 9 selects "Stufe09". Any other value leaves the name empty and is rejected below.
            Select Case StufeID
                Case 1
                    strStufeFeldname = "Stufe01"
                Case 2
                    strStufeFeldname = "Stufe02"
                Case 3
                    strStufeFeldname = "Stufe03"
                Case 4
                    strStufeFeldname = "Stufe04"
                Case 5
                    strStufeFeldname = "Stufe05"
                Case 6
                    strStufeFeldname = "Stufe06"
                Case 7
                    strStufeFeldname = "Stufe07"
                Case 8
                    strStufeFeldname = "Stufe08"
                Case 9
                    strStufeFeldname = "Stufe09"
                Case 10
                    strStufeFeldname = "Stufe10"
                Case 11
                    strStufeFeldname = "Stufe11"
                Case 12
                    strStufeFeldname = "Stufe12"
                Case 13
                    strStufeFeldname = "Stufe13"
                Case 14
                    strStufeFeldname = "Stufe14"
                Case 15
                    strStufeFeldname = "Stufe15"
                Case 16
                    strStufeFeldname = "Stufe16"
            End Select

            ' The column name has to be concatenated into the SQL because parameters cannot name
            ' columns. This guard ensures that only the sixteen fixed literals above ever reach
            ' the statement text.
            If Not String.IsNullOrEmpty(strStufeFeldname) Then

                strSQL = "SELECT " & strStufeFeldname & " FROM Def1TarifTabWIND WHERE NbLb = ?  AND TarifNr = ?  AND ArbMSNr = ? ;"

                'Datenbank öffnen
                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    ' The connection is shared by all methods of the class and is never closed
                    ' here, so the next lookup reuses it.
                    clsGlobal.cnnDbHieb.Open()
                End If

                cmdThis.Connection = clsGlobal.cnnDbHieb
                cmdThis.CommandText = strSQL

                ' OLE DB ignores parameter names and binds strictly by position. The Add calls
                ' must therefore follow the order of the "?" markers in the SQL: NbLb, then
                ' TarifNr, then ArbMSNr.
                prmThis = cmdThis.Parameters.Add("@NbLb", OleDbType.SmallInt)
                prmThis.SourceColumn = "NbLb"
                prmThis.Value = NbLbID

                prmThis = cmdThis.Parameters.Add("@TarifNr", OleDbType.SmallInt)
                prmThis.SourceColumn = "TarifNr"
                prmThis.Value = TarifNr

                prmThis = cmdThis.Parameters.Add("@ArbMSNr", OleDbType.SmallInt)
                prmThis.SourceColumn = "ArbMSNr"
                prmThis.Value = ArbMSNr

                drThis = cmdThis.ExecuteReader

                ' Only the first matching row is read. If the table held several rows for the same
                ' key, the others would be ignored.
                If drThis.HasRows Then
                    drThis.Read()
                    ' With Option Strict Off the Object from GetValue is converted implicitly to
                    ' Single. A NULL cell leaves singResults at its initial 0.
                    If Not drThis.IsDBNull(0) Then singResults = drThis.GetValue(0)
                End If
            Else
                Dim strError As String = " Stufenname (Spaltenname Tabelle Def1TarifTabWIND) konnte nicht ermittelt werden"
                ' This exception is caught by the local Catch just below. The caller therefore
                ' only sees a message box and a return value of 0.
                Throw New ApplicationException(strError)
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetGrundzeitWIND:" & ex.Message
            ' Errors are reported to the user and swallowed, so execution continues with the
            ' default result.
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            ' The return value is set in Finally so that the success path and the error path both
            ' hand back singResults.
            GetGrundzeitWIND = singResults
        End Try
    End Function


    ''' <summary>
    ''' Returns the WV surcharge for the given NbLb, tree species (Ba), TarifNr and ArbMSNr from the
    ''' column that StufeID selects. It falls back to 0 in the same cases as GetGrundzeitWIND, with
    ''' StufeID valid only from 1 to 11.
    ''' </summary>
    Public Shared Function GetZuschlagWVmitBA(ByVal NbLbID As Short, ByVal TarifNr As Short, ByVal ArbMSNr As Short, ByVal BaumartID As Short, ByVal StufeID As Short) As Single
        Dim singResults As Single
        Dim singGrundzeit(24) As Single
        Dim strStufeFeldname As String
        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim prmThis As OleDbParameter
        Dim drThis As OleDbDataReader = Nothing
        Dim daThis As OleDbDataAdapter

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand
        prmThis = New OleDbParameter
        strStufeFeldname = String.Empty

        Try
            ' The WV columns are named differently from the WIND columns. Steps 1 and 2 map to
            ' Stufe_01 and Stufe_02, and StufeID n from 3 upward maps to the Roman numeral n-2.
            ' For example, 7 maps to Stufe_V and 11 maps to Stufe_IX.
            Select Case StufeID
                Case 1
                    strStufeFeldname = "Stufe_01"
                Case 2
                    strStufeFeldname = "Stufe_02"
                Case 3
                    strStufeFeldname = "Stufe_I"
                Case 4
                    strStufeFeldname = "Stufe_II"
                Case 5
                    strStufeFeldname = "Stufe_III"
                Case 6
                    strStufeFeldname = "Stufe_IV"
                Case 7
                    strStufeFeldname = "Stufe_V"
                Case 8
                    strStufeFeldname = "Stufe_VI"
                Case 9
                    strStufeFeldname = "Stufe_VII"
                Case 10
                    strStufeFeldname = "Stufe_VIII"
                Case 11
                    strStufeFeldname = "Stufe_IX"
            End Select

            If Not String.IsNullOrEmpty(strStufeFeldname) Then

                ' The WHERE clause lists NbLb, Ba, TarifNr and ArbMSNr in this order. The
                ' parameters below are added in exactly the same order, because binding is
                ' positional.
                strSQL = "SELECT " & strStufeFeldname & " FROM Def1TarifTabWV " & _
                         " WHERE NbLb = ?  AND Ba = ?  AND TarifNr = ?  AND ArbMSNr = ? ;"

                'Datenbank öffnen
                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                    clsGlobal.cnnDbHieb.Open()
                End If

                cmdThis.Connection = clsGlobal.cnnDbHieb
                cmdThis.CommandText = strSQL

                ' If the Ba parameter were moved after TarifNr, the tree-species value would be
                ' compared against TarifNr without any error being raised.
                prmThis = cmdThis.Parameters.Add("@NbLb", OleDbType.SmallInt)
                prmThis.SourceColumn = "NbLb"
                prmThis.Value = NbLbID

                prmThis = cmdThis.Parameters.Add("@Ba", OleDbType.SmallInt)
                prmThis.SourceColumn = "Ba"
                prmThis.Value = BaumartID

                prmThis = cmdThis.Parameters.Add("@TarifNr", OleDbType.SmallInt)
                prmThis.SourceColumn = "TarifNr"
                prmThis.Value = TarifNr

                prmThis = cmdThis.Parameters.Add("@ArbMSNr", OleDbType.SmallInt)
                prmThis.SourceColumn = "ArbMSNr"
                prmThis.Value = ArbMSNr

                drThis = cmdThis.ExecuteReader

                If drThis.HasRows Then
                    drThis.Read()
                    If Not drThis.IsDBNull(0) Then singResults = drThis.GetValue(0)
                End If
            Else
                Dim strError As String = " Stufenname (Spaltenname Tabelle Def1TarifTabWV) konnte nicht ermittelt werden"
                Throw New ApplicationException(strError)

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetZuschlagWVmitBA:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            GetZuschlagWVmitBA = singResults
        End Try
    End Function


    ''' <summary>
    ''' Fills the six ByRef arguments with the first and last step ID and the smallest and largest
    ''' range bounds of the WV step table. Arguments whose aggregate is NULL keep the values the
    ''' caller passed in.
    ''' </summary>
    Public Shared Sub ReadMinMaxStufeWV(ByRef StufeIDFirst As Short, ByRef MinStueckmassVon_EfmoR As Single, ByRef MinStueckmassBis_EfmoR As Single, ByRef StufeIDLast As Short, ByRef MaxStueckmassVon_EfmoR As Single, ByRef MaxStueckmassBis_EfmoR As Single)
        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim drThis As OleDbDataReader = Nothing

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand

        Try
            ' First and Last are Access (Jet/ACE) aggregates that take IDStufe from the first and
            ' last record in the order the engine reads the table. Min and Max are computed
            ' separately per column, so MinVon and MinBis can come from different rows.
            strSQL = "SELECT First(Def1TarifTabWVStufe.IDStufe) AS ErsterWertvonStufe, Min(Def1TarifTabWVStufe.StueckmassVon_EfmoR) AS MinvonStueckmassVon_EfmoR, Min(Def1TarifTabWVStufe.StueckmassBis_EfmoR) AS MinvonStueckmassBis_EfmoR, Last(Def1TarifTabWVStufe.IDStufe) AS LetzterWertvonStufe, Max(Def1TarifTabWVStufe.StueckmassVon_EfmoR) AS MaxvonStueckmassVon_EfmoR, Max(Def1TarifTabWVStufe.StueckmassBis_EfmoR) AS MaxvonStueckmassBis_EfmoR FROM Def1TarifTabWVStufe;"

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb
            cmdThis.CommandText = strSQL

            drThis = cmdThis.ExecuteReader

            ' An aggregate query without GROUP BY returns one row even for an empty table. In that
            ' case every column is NULL and all outputs stay unchanged.
            If drThis.HasRows Then

                drThis.Read()

                ' Each output is written only when its column is not NULL. Callers should
                ' therefore preset the arguments to recognisable defaults before the call.
                If Not drThis.IsDBNull(0) Then StufeIDFirst = drThis.GetValue(0)
                If Not drThis.IsDBNull(1) Then MinStueckmassVon_EfmoR = drThis.GetValue(1)
                If Not drThis.IsDBNull(2) Then MinStueckmassBis_EfmoR = drThis.GetValue(2)
                If Not drThis.IsDBNull(3) Then StufeIDLast = drThis.GetValue(3)
                If Not drThis.IsDBNull(4) Then MaxStueckmassVon_EfmoR = drThis.GetValue(4)
                If Not drThis.IsDBNull(5) Then MaxStueckmassBis_EfmoR = drThis.GetValue(5)

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.ReadMinMaxStufeWV:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Same logic as ReadMinMaxStufeWV, but it reads the WIND step table, so the outputs describe
    ''' the WIND step ranges.
    ''' </summary>
    Public Shared Sub ReadMinMaxStufeWIND(ByRef StufeIDFirst As Short, ByRef MinStueckmassVon_EfmoR As Single, ByRef MinStueckmassBis_EfmoR As Single, ByRef StufeIDLast As Short, ByRef MaxStueckmassVon_EfmoR As Single, ByRef MaxStueckmassBis_EfmoR As Single)
        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim drThis As OleDbDataReader = Nothing

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand

        Try
            ' The query has the same shape as the WV version: First/Last for the step IDs and
            ' independent Min/Max for each bound column.
            strSQL = "SELECT First(Def1TarifTabWINDStufe.IDStufe) AS ErsterWertvonStufe, Min(Def1TarifTabWINDStufe.StueckmassVon_EfmoR) AS MinvonStueckmassVon_EfmoR, Min(Def1TarifTabWINDStufe.StueckmassBis_EfmoR) AS MinvonStueckmassBis_EfmoR, Last(Def1TarifTabWINDStufe.IDStufe) AS LetzterWertvonStufe, Max(Def1TarifTabWINDStufe.StueckmassVon_EfmoR) AS MaxvonStueckmassVon_EfmoR, Max(Def1TarifTabWINDStufe.StueckmassBis_EfmoR) AS MaxvonStueckmassBis_EfmoR FROM Def1TarifTabWINDStufe;"

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb
            cmdThis.CommandText = strSQL

            drThis = cmdThis.ExecuteReader

            If drThis.HasRows Then

                drThis.Read()

                If Not drThis.IsDBNull(0) Then StufeIDFirst = drThis.GetValue(0)
                If Not drThis.IsDBNull(1) Then MinStueckmassVon_EfmoR = drThis.GetValue(1)
                If Not drThis.IsDBNull(2) Then MinStueckmassBis_EfmoR = drThis.GetValue(2)
                If Not drThis.IsDBNull(3) Then StufeIDLast = drThis.GetValue(3)
                If Not drThis.IsDBNull(4) Then MaxStueckmassVon_EfmoR = drThis.GetValue(4)
                If Not drThis.IsDBNull(5) Then MaxStueckmassBis_EfmoR = drThis.GetValue(5)

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.ReadMinMaxStufeWIND:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Finds the MGV step whose range contains shtStm and returns its IDStufe. It returns -1 when
    ''' no range matches, the ID is NULL, or an error occurs.
    ''' </summary>
    Public Shared Function GetMGVStufeID(ByVal shtStm As Single) As Short
        ' -1 serves as the "no step found" marker because it is kept whenever no row is read.
        Dim shtResult As Short = -1

        Dim drThis As OleDbDataReader = Nothing

        Dim cmdThis As New OleDbCommand
        Dim prmThis As New OleDbParameter

        Dim strSQL As String

        Try
            ' Ranges are half-open, with Von inclusive and Bis exclusive. With rows 0.1–0.2 and
            ' 0.2–0.3, a value of 0.2 falls into the second row only, and a value at or above the
            ' largest Bis matches nothing.
            strSQL = "SELECT Def1TarifTabMGVStufe.IDStufe " & _
                     "FROM (Def1TarifTabMGVStufe)  " & _
                     "WHERE (((Def1TarifTabMGVStufe.StueckmassVon_EfmoR) <= ? ) " & _
                     " AND ((Def1TarifTabMGVStufe.StueckmassBis_EfmoR) > ? )); "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb

            cmdThis.CommandText = strSQL

            ' The same measure is bound twice because each "?" marker needs its own positional
            ' parameter, one for the lower bound and one for the upper bound.
            prmThis = cmdThis.Parameters.Add("@StueckmassVon_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassVon_EfmoR"
            prmThis.Value = shtStm

            prmThis = cmdThis.Parameters.Add("@StueckmassBis_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassBis_EfmoR"
            prmThis.Value = shtStm

            drThis = cmdThis.ExecuteReader

            ' There is no ORDER BY. If ranges overlapped, whichever matching row the engine
            ' returns first would decide the step.
            If drThis.HasRows Then

                drThis.Read()
                If Not drThis.IsDBNull(0) Then
                    shtResult = drThis.GetValue(0)
                End If

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetMGVStufeID:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            GetMGVStufeID = shtResult
        End Try
    End Function

    ''' <summary>
    ''' Same half-open range lookup as GetMGVStufeID, run against the WV step table. It returns -1
    ''' when shtStm falls outside every range.
    ''' </summary>
    Public Shared Function GetWVStufeID(ByVal shtStm As Single) As Short
        Dim shtResult As Short = -1

        Dim drThis As OleDbDataReader = Nothing

        Dim cmdThis As New OleDbCommand
        Dim prmThis As New OleDbParameter

        Dim strSQL As String

        Try
            strSQL = "SELECT Def1TarifTabWVStufe.IDStufe " & _
                     "FROM (Def1TarifTabWVStufe)  " & _
                     "WHERE (((Def1TarifTabWVStufe.StueckmassVon_EfmoR) <= ? ) " & _
                     " AND ((Def1TarifTabWVStufe.StueckmassBis_EfmoR) > ? )); "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb

            cmdThis.CommandText = strSQL

            prmThis = cmdThis.Parameters.Add("@StueckmassVon_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassVon_EfmoR"
            prmThis.Value = shtStm

            prmThis = cmdThis.Parameters.Add("@StueckmassBis_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassBis_EfmoR"
            prmThis.Value = shtStm

            drThis = cmdThis.ExecuteReader

            If drThis.HasRows Then

                drThis.Read()
                If Not drThis.IsDBNull(0) Then
                    shtResult = drThis.GetValue(0)
                End If

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetWVStufeID:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            GetWVStufeID = shtResult
        End Try
    End Function

    ''' <summary>
    ''' Same half-open range lookup as GetMGVStufeID, run against the WIND step table. It returns -1
    ''' when shtStm falls outside every range.
    ''' </summary>
    Public Shared Function GetWINDStufeID(ByVal shtStm As Single) As Short
        Dim shtResult As Short = -1

        Dim drThis As OleDbDataReader = Nothing

        Dim cmdThis As New OleDbCommand
        Dim prmThis As New OleDbParameter

        Dim strSQL As String

        Try
            strSQL = "SELECT Def1TarifTabWINDStufe.IDStufe " & _
                     "FROM (Def1TarifTabWINDStufe)  " & _
                     "WHERE (((Def1TarifTabWINDStufe.StueckmassVon_EfmoR) <= ? ) " & _
                     " AND ((Def1TarifTabWINDStufe.StueckmassBis_EfmoR) > ? )); "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb

            cmdThis.CommandText = strSQL

            prmThis = cmdThis.Parameters.Add("@StueckmassVon_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassVon_EfmoR"
            prmThis.Value = shtStm

            prmThis = cmdThis.Parameters.Add("@StueckmassBis_EfmoR", OleDbType.Single)
            prmThis.SourceColumn = "StueckmassBis_EfmoR"
            prmThis.Value = shtStm

            drThis = cmdThis.ExecuteReader

            If drThis.HasRows Then

                drThis.Read()
                If Not drThis.IsDBNull(0) Then
                    shtResult = drThis.GetValue(0)
                End If

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetWINDStufeID:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            GetWINDStufeID = shtResult
        End Try
    End Function


    ''' <summary>
    ''' Returns all sixteen WIND base times (Stufe01 to Stufe16) for one NbLb, TarifNr and ArbMSNr
    ''' key as one array. It returns Nothing when no row matches, so callers must check for Nothing
    ''' before indexing.
    ''' </summary>
    Public Shared Function GetWINDGrundzeiten(ByVal NbLbID As Short, ByVal TarifNr As Short, ByVal ArbMSNr As Short) As Single()
        Dim singResults() As Single = Nothing
        ' The upper bound 15 gives 16 elements. Index i holds column Stufe(i+1), so
        ' singGrundzeit(0) is Stufe01 and singGrundzeit(15) is Stufe16.
        Dim singGrundzeit(15) As Single
        Dim intFND As Integer

        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim prmThis As OleDbParameter
        Dim drThis As OleDbDataReader = Nothing
        Dim daThis As OleDbDataAdapter

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand
        prmThis = New OleDbParameter

        Try

            strSQL = "SELECT Stufe01, Stufe02, Stufe03, Stufe04, Stufe05, Stufe06, Stufe07, " & _
            "Stufe08, Stufe09, Stufe10, Stufe11, Stufe12, Stufe13, Stufe14, Stufe15, " & _
            "Stufe16 " & _
            "FROM Def1TarifTabWIND " & _
            "WHERE NbLb = ?  AND TarifNr = ?  AND ArbMSNr = ? "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb
            cmdThis.CommandText = strSQL

            prmThis = cmdThis.Parameters.Add("@NbLb", OleDbType.SmallInt)
            prmThis.SourceColumn = "NbLb"
            prmThis.Value = NbLbID

            prmThis = cmdThis.Parameters.Add("@TarifNr", OleDbType.SmallInt)
            prmThis.SourceColumn = "TarifNr"
            prmThis.Value = TarifNr

            prmThis = cmdThis.Parameters.Add("@ArbMSNr", OleDbType.SmallInt)
            prmThis.SourceColumn = "ArbMSNr"
            prmThis.Value = ArbMSNr

            drThis = cmdThis.ExecuteReader

            If drThis.HasRows Then

                drThis.Read()
                ' The reader ordinals follow the SELECT list order, so ordinal intFND maps
                ' directly to array slot intFND. NULL cells stay 0.
                For intFND = 0 To 15 Step 1
                    If Not drThis.IsDBNull(intFND) Then singGrundzeit(intFND) = drThis.GetValue(intFND)
                Next intFND
            Else
                ' Returning Nothing, rather than a zero-filled array, is how this method signals
                ' that no row was found.
                singGrundzeit = Nothing
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetMGVGrundzeiten:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            ' On an exception during reading, the partly filled array is still returned, with
            ' zeros in the slots that were not read.
            GetWINDGrundzeiten = singGrundzeit
        End Try
    End Function

    ''' <summary>
    ''' Returns the 25 MGV base times (Stufe01 to Stufe25) for one NbLb, TarifNr, ArbMSNr and
    ''' EntfStufe combination. Unlike GetWINDGrundzeiten, it returns a zero-filled array rather than
    ''' Nothing when no row matches.
    ''' </summary>
    Public Shared Function GetMGVGrundzeit(ByVal NbLbID As Short, ByVal TarifNr As Short, ByVal ArbMSNr As Short, ByVal EntfStufe As Short) As Single()
        Dim singResults() As Single = Nothing
        ' The upper bound 24 gives 25 elements, one for each of the Stufe01 to Stufe25 columns in
        ' the SELECT below.
        Dim singGrundzeit(24) As Single
        Dim intFND As Integer

        Dim strSQL As String
        Dim cmdThis As OleDbCommand
        Dim prmThis As OleDbParameter
        Dim drThis As OleDbDataReader = Nothing
        Dim daThis As OleDbDataAdapter

        'Bilden SQL_Befehl
        cmdThis = New OleDbCommand
        prmThis = New OleDbParameter

        Try

            ' EntfStufe is the fourth key column here. Its parameter is added last so that it
            ' binds to the fourth "?" marker.
            strSQL = "SELECT Stufe01, Stufe02, Stufe03, Stufe04, Stufe05, Stufe06, Stufe07, " & _
                     "Stufe08, Stufe09, Stufe10, Stufe11, Stufe12, Stufe13, Stufe14, Stufe15, " & _
                     "Stufe16, Stufe17, Stufe18, Stufe19, Stufe20, Stufe21, Stufe22, Stufe23, " & _
                     "Stufe24, Stufe25 " & _
                     "FROM Def1TarifTabMGV " & _
                     "WHERE NbLb = ?  AND TarifNr = ?  AND ArbMSNr = ?  AND EntfStufe = ? ;"

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdThis.Connection = clsGlobal.cnnDbHieb
            cmdThis.CommandText = strSQL

            prmThis = cmdThis.Parameters.Add("@NbLb", OleDbType.SmallInt)
            prmThis.SourceColumn = "NbLb"
            prmThis.Value = NbLbID

            prmThis = cmdThis.Parameters.Add("@TarifNr", OleDbType.SmallInt)
            prmThis.SourceColumn = "TarifNr"
            prmThis.Value = TarifNr

            prmThis = cmdThis.Parameters.Add("@ArbMSNr", OleDbType.SmallInt)
            prmThis.SourceColumn = "ArbMSNr"
            prmThis.Value = ArbMSNr

            prmThis = cmdThis.Parameters.Add("@EntfStufe", OleDbType.SmallInt)
            prmThis.SourceColumn = "EntfStufe"
            prmThis.Value = EntfStufe

            drThis = cmdThis.ExecuteReader

            If drThis.HasRows Then

                drThis.Read()
                ' Ordinals 0 to 24 match the 25 selected columns. For example, ordinal 24 is
                ' Stufe25, which is stored in singGrundzeit(24).
                For intFND = 0 To 24 Step 1
                    If Not drThis.IsDBNull(intFND) Then singGrundzeit(intFND) = drThis.GetValue(intFND)
                Next intFND

            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetMGVGrundzeit:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drThis Is Nothing AndAlso Not drThis.IsClosed Then drThis.Close()
            If Not drThis Is Nothing Then drThis = Nothing
            If Not prmThis Is Nothing Then prmThis = Nothing
            If Not cmdThis Is Nothing Then cmdThis = Nothing
            GetMGVGrundzeit = singGrundzeit
        End Try
    End Function

    ''' <summary>
    ''' Returns the EST2 value from Def1BaZuordnung for tree species shtIDBa. It returns -1 when the
    ''' species has no row, the value is NULL, or an error occurs.
    ''' </summary>
    Public Shared Function FnGetBaumartEST2(ByVal shtIDBa As Short) As Short
        Dim shtResult As Short = -1
        Dim drBA As OleDbDataReader = Nothing

        Dim strSQL As String
        Dim cmdBA As New OleDbCommand
        Dim prmBA As New OleDbParameter

        Try
            strSQL = "SELECT EST2 FROM Def1BaZuordnung WHERE IDBa = ? "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdBA.Connection = clsGlobal.cnnDbHieb
            cmdBA.CommandText = strSQL
            prmBA = cmdBA.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmBA.SourceColumn = "IDBa"
            prmBA.Value = shtIDBa
            drBA = cmdBA.ExecuteReader

            If drBA.HasRows Then
                ' Every matching row is read, and each non-NULL value overwrites the previous one,
                ' so the last non-NULL row wins. For rows 3, NULL, 5 the method returns 5, and for
                ' a single NULL row it returns -1.
                Do While drBA.Read
                    If Not drBA.IsDBNull(0) Then
                        shtResult = drBA.GetValue(0)
                    End If
                Loop
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.FnGetBaumartEST2:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drBA Is Nothing AndAlso Not drBA.IsClosed Then drBA.Close()
            If Not drBA Is Nothing Then drBA = Nothing
            If Not prmBA Is Nothing Then prmBA = Nothing
            If Not cmdBA Is Nothing Then cmdBA = Nothing

            FnGetBaumartEST2 = shtResult
        End Try

    End Function

    ''' <summary>
    ''' Returns the Hoehenstufe value from Def1BaZuordnung for tree species shtIDBa. It uses the
    ''' same -1 fallback as FnGetBaumartEST2.
    ''' </summary>
    Public Shared Function FnGetBaumartHoehenstufe(ByVal shtIDBa As Short) As Short
        Dim shtResult As Short = -1
        Dim drBA As OleDbDataReader = Nothing

        Dim strSQL As String
        Dim cmdBA As New OleDbCommand
        Dim prmBA As New OleDbParameter

        Try
            strSQL = "SELECT Hoehenstufe FROM Def1BaZuordnung WHERE IDBa = ? "

            'Datenbank öffnen
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdBA.Connection = clsGlobal.cnnDbHieb
            cmdBA.CommandText = strSQL
            prmBA = cmdBA.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmBA.SourceColumn = "IDBa"
            prmBA.Value = shtIDBa
            drBA = cmdBA.ExecuteReader

            If drBA.HasRows Then
                ' As in FnGetBaumartEST2, the last non-NULL row wins if the species appears more
                ' than once in the table.
                Do While drBA.Read
                    If Not drBA.IsDBNull(0) Then
                        shtResult = drBA.GetValue(0)
                    End If
                Loop
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.FnGetBaumartHoehenstufe:" & ex.Message
            MsgBox(strError)
        Finally
            If Not drBA Is Nothing AndAlso Not drBA.IsClosed Then drBA.Close()
            If Not drBA Is Nothing Then drBA = Nothing
            If Not prmBA Is Nothing Then prmBA = Nothing
            If Not cmdBA Is Nothing Then cmdBA = Nothing

            ' Assigned in Finally, so -1 is returned after a caught error as well as when nothing
            ' was found.
            FnGetBaumartHoehenstufe = shtResult
        End Try

    End Function

End Class
