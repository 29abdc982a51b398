' Shared database routines that build and read per-felling results and lot data for clsDbEPA.
' InsertResBhdVolumen aggregates tmpBHDStufe rows through ReadtmpBHDStufe and appends one
' ResBhdVolumen row per group, while DeleteResBhdVolumen removes all rows for an IDHieb. Because
' the insert only appends, rows already stored for that IDHieb stay unless the delete ran first.
' The read routines fill DataTables or ByRef arguments, or return values, keyed by a
' stcKeyKollektiv and sometimes narrowed by lot number and grade. All but ReadAuftragLaengen use
' clsGlobal.cnnDbHieb, opening it when closed and never closing it. Every routine catches its own
' exceptions and shows them in a MsgBox instead of rethrowing.
Imports System.Data.OleDb

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Writes the diameter-class summary for one felling: intMenueNr picks the aggregation query,
    ''' ReadtmpBHDStufe runs it into tblSum, and each tblSum row becomes a new ResBhdVolumen row
    ''' saved through a command-builder INSERT.
    ''' </summary>
    Public Shared Sub InsertResBhdVolumen(ByVal intMenueNr As Short, ByVal intHiebID As Integer)
        Dim i As Integer
        Dim cmdToDo As OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter
        Dim objBhdStufeRow As DataRow
        Dim strSql As String
        Dim strFilter As String
        ' The loop below reads tblSum.Rows, so tblSum must hold a table once ReadtmpBHDStufe
        ' returns.
        Dim tblSum As DataTable = Nothing

        strFilter = String.Empty

        Try
            Select Case intMenueNr
                Case 2
                    ' Groups tmpBHDStufe by felling, IDBa, IDKollektiv and BHD; n is the tree
                    ' count and every other sum weights a per-tree value by M2_Anzahl. Example:
                    ' two rows with BHD 30, counts 2 and 3 and heights 20 and 25 give n = 5 and
                    ' SumH = 2*20 + 3*25 = 115.
                    strFilter = "SELECT IDHieb, IDBa, IDKollektiv, BHD, " _
                                    & "Sum(M2_Anzahl) AS n, " _
                                    & "Sum([M2_Hoehe_m]*[M2_Anzahl]) AS SumH, " _
                                    & "Sum([M2_SL_m]*[M2_anzahl]) AS SumSL, " _
                                    & "Sum(M2_VolDerb_EfmmR*[M2_Anzahl]) AS VolDerbmR, " _
                                    & "Sum(M2_VolDerb_EfmoR*[M2_Anzahl]) AS VolDerboR, " _
                                    & "Sum(M2_VolVorrat_Vfm*[M2_Anzahl]) AS VolVorrat, " _
                                    & "Sum(M2_VolBaum_EfmmR*[M2_Anzahl]) AS VolBaum " _
                                    & "FROM(tmpBHDStufe) " _
                                    & "GROUP BY IDHieb, IDBa, IDKollektiv, BHD;"

                Case 3
                    ' Same grouping as menu 2 plus the two M3 VolAZopf sums, which are also
                    ' weighted by M2_Anzahl; only this query yields the VolAZopfoR and VolAZopfmR
                    ' columns read in the loop.
                    strFilter = "SELECT IDHieb, IDBa, IDKollektiv, BHD, " _
                                    & "Sum(M2_Anzahl) AS n, " _
                                    & "Sum([M2_Hoehe_m]*[M2_Anzahl]) AS SumH, " _
                                    & "Sum([M2_SL_m]*[M2_anzahl]) AS SumSL, " _
                                    & "Sum(M2_VolDerb_EfmmR*[M2_Anzahl]) AS VolDerbmR, " _
                                    & "Sum(M2_VolDerb_EfmoR*[M2_Anzahl]) AS VolDerboR, " _
                                    & "Sum(M2_VolVorrat_Vfm*[M2_Anzahl]) AS VolVorrat, " _
                                    & "Sum(M2_VolBaum_EfmmR*[M2_Anzahl]) AS VolBaum, " _
                                    & "Sum(M3_VolAZopf_EfmoR*[M2_Anzahl]) AS VolAZopfoR, " _
                                    & "Sum(M3_VolAZopf_EfmmR*[M2_Anzahl]) AS VolAZopfmR " _
                                    & "FROM(tmpBHDStufe) " _
                                    & "GROUP BY IDHieb, IDBa, IDKollektiv, BHD;"

            End Select

            'lese aktuelle Auswertung 
            Call ReadtmpBHDStufe(strFilter, tblSum)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            ' Loading the stored rows of this IDHieb gives the DataSet the ResBhdVolumen schema
            ' and lets the command builder derive the INSERT; the loaded rows are never changed,
            ' so the new rows are added next to them.
            strSql = "SELECT * FROM ResBhdVolumen WHERE IDHieb = ? ;"

            cmdToDo = New OleDb.OleDbCommand(strSql, clsGlobal.cnnDbHieb)
            ' OleDb binds parameters by position, so the name is only a label and the value fills
            ' the single ? mark.
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = intHiebID

            Dim adpToDo As New OleDb.OleDbDataAdapter(cmdToDo)
            Dim dstToDo As New DataSet
            Dim cmbToDo As OleDb.OleDbCommandBuilder
            Dim objNewRow As DataRow

            ' With the connection not open, nothing is written and no message is shown.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                dstToDo.Clear()
                adpToDo.Fill(dstToDo, "ResBhdVolumen")
                ' The builder derives the INSERT from the SELECT of adpToDo, and Update uses it
                ' for each row added in the loop.
                cmbToDo = New OleDb.OleDbCommandBuilder(adpToDo)

                For i = 0 To tblSum.Rows.Count - 1

                    objBhdStufeRow = tblSum.Rows(i)

                    objNewRow = dstToDo.Tables("ResBhdVolumen").NewRow

                    objNewRow("IDHieb") = objBhdStufeRow("IDHieb")
                    objNewRow("IDBa") = objBhdStufeRow("IDBa")
                    objNewRow("IDKollektiv") = objBhdStufeRow("IDKollektiv")
                    objNewRow("BhdStufe_cmmR") = objBhdStufeRow("Bhd")

                    ' Per-class means rounded to one decimal as Int(x * 10 + 0.5) * 0.1. Example:
                    ' SumSL = 23 and n = 3 give 76.67 + 0.5 = 77.17, Int gives 77, so the mean is
                    ' 7.7 m; the height above is computed the same way, so SumH = 115 and n = 5
                    ' give 23.0.
                    objNewRow("mAstfreieSL_m") = Int(objBhdStufeRow("SumSL") * 10 / objBhdStufeRow("n") + 0.5) * 0.1
                    objNewRow("mHoehe_m") = Int(objBhdStufeRow("SumH") * 10 / objBhdStufeRow("n") + 0.5) * 0.1

                    objNewRow("Anzahl") = objBhdStufeRow("n")
                    objNewRow("VolVorrat_Vfm") = objBhdStufeRow("VolVorrat")
                    objNewRow("VolDerb_EfmoR") = objBhdStufeRow("VolDerboR")
                    objNewRow("VolDerb_EfmmR") = objBhdStufeRow("VolDerbmR")
                    objNewRow("VolBaum_EfmmR") = objBhdStufeRow("VolBaum")
                    ' The VolAZopf columns exist in tblSum only for menu 3, so for menu 2 these
                    ' fields of the new row keep their default.
                    If intMenueNr = 3 Then
                        objNewRow("VolAZopf_EfmoR") = objBhdStufeRow("VolAZopfoR")
                        objNewRow("VolAZopf_EfmmR") = objBhdStufeRow("VolAZopfmR")
                    End If

                    dstToDo.Tables("ResBhdVolumen").Rows.Add(objNewRow)
                Next

                ' Only rows in the Added state are sent, so this issues one INSERT per tblSum row
                ' and leaves the earlier stored rows alone.
                adpToDo.Update(dstToDo, "ResBhdVolumen")

                If IsNothing(cmbToDo) = False Then
                    cmbToDo = Nothing
                End If
                If IsNothing(adpToDo) = False Then
                    adpToDo = Nothing
                End If
                If IsNothing(dstToDo) = False Then
                    dstToDo = Nothing
                End If
            End If

            Exit Sub

        Catch ex As Exception
            ' Any exception, including one from ReadtmpBHDStufe or Update, ends the routine after
            ' the message box, and the caller receives no signal that the insert did not complete.
            Dim strMsg As String = "Fehler clsDbEPA.InsertM2ResBhdVolumen: " & ex.Message
            MsgBox(strMsg)
            Exit Sub
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Deletes every ResBhdVolumen row of one felling, which is needed before InsertResBhdVolumen
    ''' when a felling's results are rebuilt rather than added to.
    ''' </summary>
    Public Shared Sub DeleteResBhdVolumen(ByVal HiebID As Integer)
        Try
            Dim cmdToDo As OleDb.OleDbCommand
            Dim prmToDo As New OleDb.OleDbParameter
            Dim strSql As String

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            ' The statement is strDelete followed by the FROM and WHERE clause; its single ? mark
            ' is bound to HiebID below.
            strSql = strDelete & " FROM ResBhdVolumen WHERE IDHieb = ? "

            cmdToDo = New OleDb.OleDbCommand(strSql, clsGlobal.cnnDbHieb)
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            ' ExecuteNonQuery returns the count of deleted rows into i, which is not evaluated, so
            ' zero matching rows ends without any message.
            prmToDo.Value = HiebID

            'Lösche Datensatz
            Dim i As Integer = cmdToDo.ExecuteNonQuery

            If IsNothing(prmToDo) = False Then
                prmToDo = Nothing
            End If
            If IsNothing(cmdToDo) = False Then
                cmdToDo = Nothing
            End If

            Exit Sub

        Catch ex As System.Exception
            Dim strMsg As String = "Fehler clsDbEPA.DeleteResBhdVolumen: " & ex.Message
            MsgBox(strMsg)
            Exit Sub
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Reads the lots of one collective with their grade prices: M4Los is inner-joined, so only
    ''' price rows whose lot exists in M4Los appear, while M5KLPreise and Def1KlasseHKS are
    ''' left-joined, so Preis, VonDM_cm and BisDm_cm are DBNull where no class price exists. A price
    ''' row with several class prices yields one result row per class.
    ''' </summary>
    Public Shared Sub ReadLosWertnachHKS(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, _
                                         ByRef tblLosWertHKS As DataTable)
        Dim cmdToDo As OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter
        Dim adpToDo As OleDb.OleDbDataAdapter
        Dim strSQl As String

        Try

            strSQl = "SELECT M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, " _
                     & "M5Holzpreise.IDGuete, " _
                     & " M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5KLPreise.Preis, Def1KlasseHKS.VonDM_cm, Def1KlasseHKS.BisDm_cm, " _
                     & " M4Los.DmMin_cm, M4Los.DmMax_cm " _
                     & " FROM M4Los INNER JOIN ((M5Holzpreise LEFT JOIN M5KLPreise ON (M5Holzpreise.IDGuete = M5KLPreise.IDGuete) AND " _
                     & " (M5Holzpreise.IDLosNr = M5KLPreise.IDLosNr) AND (M5Holzpreise.IDKollektiv = M5KLPreise.IDKollektiv) AND " _
                     & " (M5Holzpreise.IDBa = M5KLPreise.IDBa) AND (M5Holzpreise.IDHieb = M5KLPreise.IDHieb)) " _
                     & " LEFT JOIN Def1KlasseHKS ON M5KLPreise.HKSKlID = Def1KlasseHKS.IDHKSKl) " _
                     & " ON (M4Los.IDLosNr = M5Holzpreise.IDLosNr) AND (M4Los.IDKollektiv = M5Holzpreise.IDKollektiv) " _
                     & " AND (M4Los.IDBa = M5Holzpreise.IDBa) AND (M4Los.IDHieb = M5Holzpreise.IDHieb) " _
                     & "WHERE (M5Holzpreise.IDHieb = ? AND M5Holzpreise.IDBa = ? AND M5Holzpreise.IDKollektiv = ?) " _
                     & "ORDER BY M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdToDo = New OleDb.OleDbCommand(strSQl, clsGlobal.cnnDbHieb)

            'Selektionsparameter übergeben
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            ' The parameters are added in the order of the ? marks in the WHERE clause (IDHieb,
            ' IDBa, IDKollektiv), because OleDb matches them by position.
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = AktuellerKey.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = AktuellerKey.IdBa

            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = AktuellerKey.IdKollektiv

            'DataAdapter erzeugen
            adpToDo = New OleDb.OleDbDataAdapter(cmdToDo)

            ' tblLosWertHKS is replaced only when the connection is open; otherwise, or on an
            ' error before this point, the caller's table is kept.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then

                tblLosWertHKS = New DataTable

                ' If Fill throws, tblLosWertHKS already points to the new table and may be empty
                ' or partly filled when the error message appears.
                adpToDo.Fill(tblLosWertHKS)

            End If

        Catch ex As Exception

            Dim strMsg As String = "Fehler Routine clsDbEPA.ReadLosWertnachHKS " & ex.Message
            MsgBox(strMsg)

        Finally

            If IsNothing(prmToDo) = False Then
                prmToDo = Nothing
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Fills tblM5LosWert with all M5LosWert rows of one collective, sorted by lot, grade, length,
    ''' diameter range and WertOptimierung, so rows of the same lot and grade come together.
    ''' </summary>
    Public Shared Sub ReadM5LosWert(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef tblM5LosWert As DataTable)
        Dim cmdToDo As OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter
        Dim adpToDo As OleDb.OleDbDataAdapter
        Dim strSQl As String

        Try


            ' The parameters below follow the ? order IDHieb, IDBa, IDKollektiv.
            strSQl = "SELECT * FROM M5LosWert WHERE (IDHieb = ? AND IDBa = ? AND IDKollektiv = ?) " _
                     & " ORDER BY  IDLosNr, IDGuete, Laenge_cm, Dmin_mm, Dmax_mm, WertOptimierung; "


            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdToDo = New OleDb.OleDbCommand(strSQl, clsGlobal.cnnDbHieb)

            'Selektionsparameter übergeben
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = AktuellerKey.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = AktuellerKey.IdBa

            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = AktuellerKey.IdKollektiv

            'DataAdapter erzeugen
            adpToDo = New OleDb.OleDbDataAdapter(cmdToDo)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then

                ' A new table is assigned only on an open connection; otherwise the caller's table
                ' is left as it was.
                tblM5LosWert = New DataTable
                adpToDo.Fill(tblM5LosWert)

            End If

        Catch ex As Exception

            Dim strMsg As String = "Fehler Routine clsDbEPA.ReadM5LosWert " & ex.Message
            MsgBox(strMsg)

        Finally

            If IsNothing(prmToDo) = False Then
                prmToDo = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the grade range (GueteVonID to GueteBisID) of one lot from M4Los through the ByRef
    ''' arguments; with no row, a DBNull column or an error, the argument keeps the value the caller
    ''' passed, so callers should preset both.
    ''' </summary>
    Public Shared Sub ReadLosGueten(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal shtLosNr As Short, ByRef shtGueteVon As Short, ByRef shtGueteBis As Short)
        Dim rdrToDo As OleDb.OleDbDataReader = Nothing
        Dim cmdToDo As New OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter

        Dim strSQl As String
        Dim sngWert As Single = 0

        Try

            strSQl = "SELECT GueteVonID, GueteBisID FROM " _
                & "  M4Los WHERE " _
                & " (IDHieb = ? ) " _
                & "AND (IDKollektiv = ? ) " _
                & "AND (IDBa = ? ) " _
                & "AND (IDLosNr = ? )"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            'DataReader erzeugen
            cmdToDo.Connection = clsGlobal.cnnDbHieb
            cmdToDo.CommandText = strSQl


            ' Here the SQL lists IDKollektiv before IDBa, so the parameters are added in that
            ' order to match the positional ? marks.
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = Key.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = Key.IdKollektiv

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = Key.IdBa

            prmToDo = cmdToDo.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDLosNr"
            prmToDo.Value = shtLosNr

            rdrToDo = cmdToDo.ExecuteReader

            If rdrToDo.HasRows Then

                ' Only the first matching row is read; further rows are ignored.
                rdrToDo.Read()

                If Not rdrToDo.IsDBNull(0) Then
                    ' GetInt16 requires a 16-bit integer column; any other stored type throws,
                    ' which ends up in the message box and leaves both arguments unchanged.
                    shtGueteVon = rdrToDo.GetInt16(0)
                End If

                If Not rdrToDo.IsDBNull(1) Then
                    shtGueteBis = rdrToDo.GetInt16(1)
                End If

            End If

        Catch ex As Exception
            Dim strMsg As String = "Fehler Routine clsDbEPA.ReadLosGueten:" & ex.Message
            MsgBox(strMsg)

        Finally
            ' Closing the reader in Finally frees the shared connection for the next command even
            ' when an error occurred.
            If IsNothing(rdrToDo) = False AndAlso rdrToDo.IsClosed = False Then rdrToDo.Close()
            If IsNothing(rdrToDo) = False Then rdrToDo = Nothing
            If IsNothing(prmToDo) = False Then prmToDo = Nothing
            If IsNothing(cmdToDo) = False Then cmdToDo = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Returns the distinct order lengths of one collective from the work database, longest first.
    ''' Example: stored lengths 400, 500 and 400 group to 500 and 400, so arrLaengen becomes {500,
    ''' 400}.
    ''' </summary>
    Public Shared Sub ReadAuftragLaengen(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef arrLaengen As Integer())
        Dim cmdToDo As New OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter
        Dim strSQl As String
        Dim adpToDo As OleDb.OleDbDataAdapter = Nothing
        Dim rowDataRow As DataRow
        Dim i As Integer
        Try

            strSQl = "SELECT Laenge_cm FROM M5LosWertAuftrag WHERE (IDHieb = ? AND IDBa = ? AND IDKollektiv = ? )" _
                     & "GROUP BY Laenge_cm ORDER BY Laenge_cm DESC;"


            ' Unlike the other routines here, this reads from clsGlobal.cnnDbWork, which is opened
            ' if closed.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            cmdToDo = New OleDb.OleDbCommand(strSQl, clsGlobal.cnnDbWork)

            'Selektionsparameter übergeben
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = AktuellerKey.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = AktuellerKey.IdBa

            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = AktuellerKey.IdKollektiv

            'DataAdapter erzeugen
            adpToDo = New OleDb.OleDbDataAdapter(cmdToDo)


            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                Dim tblToDo = New DataTable
                adpToDo.Fill(tblToDo)

                ' With no rows this is ReDim arrLaengen(-1), an empty array; if the connection is
                ' not open or an error occurs, the caller's array is left unchanged.
                ReDim arrLaengen(tblToDo.Rows.Count - 1)

                For Each rowDataRow In tblToDo.Rows
                    ' i starts at 0 and moves once per row, so the array keeps the descending
                    ' order of the query.
                    arrLaengen(i) = Convert.ToInt32(rowDataRow.Item("Laenge_cm"))
                    i = i + 1
                Next

            End If

            Exit Sub

        Catch ex As Exception

            Dim strMsg As String = "Fehler Routine clsDbEPA.ReadAuftragLaengen " & ex.Message
            MsgBox(strMsg)

        Finally
            If IsNothing(prmToDo) = False Then
                prmToDo = Nothing
            End If

            If IsNothing(cmdToDo) = False Then
                cmdToDo = Nothing
            End If

            If IsNothing(adpToDo) = False Then
                adpToDo = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns OptiDuArtID of M5HolzPreise for one lot and grade of a collective; with no row, a
    ''' DBNull value or any error the result is 0.
    ''' </summary>
    Public Shared Function FnGetOptiDuArtID(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal shtIDLosNr As Short, ByVal shtIDGuete As Short) As Short
        Dim rdrToDo As OleDb.OleDbDataReader = Nothing
        Dim cmdToDo As New OleDb.OleDbCommand
        Dim prmToDo As New OleDb.OleDbParameter

        Dim strSQl As String
        Dim sngWert As Short

        Try

            strSQl = "SELECT OptiDuArtID FROM M5HolzPreise " _
                        & "WHERE IDHieb = ? " _
                        & "AND IDBa = ? " _
                        & "AND IDKollektiv = ? " _
                        & "AND IDLosNr = ? " _
                        & " AND IDGuete = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            'DataReader erzeugen
            cmdToDo.Connection = clsGlobal.cnnDbHieb
            cmdToDo.CommandText = strSQl

            'Selektionsparameter übergeben
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = AktuellerKey.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = AktuellerKey.IdBa

            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = AktuellerKey.IdKollektiv

            prmToDo = cmdToDo.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDLosNr"
            prmToDo.Value = shtIDLosNr

            prmToDo = cmdToDo.Parameters.Add("@IDGuete", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDGuete"
            prmToDo.Value = shtIDGuete


            ' The five parameters were added in the same order as the ? marks; only the first row
            ' is used if several match.
            rdrToDo = cmdToDo.ExecuteReader

            If rdrToDo.HasRows Then
                rdrToDo.Read()
                If Not rdrToDo.IsDBNull(0) Then
                    sngWert = rdrToDo.GetInt16(0)

                End If

            End If

        Catch ex As Exception
            Dim strMsg As String = "Fehler Routine clsDbEPA.FnGetOptiDuArtID:" & ex.Message
            MsgBox(strMsg)

        Finally
            If IsNothing(rdrToDo) = False AndAlso rdrToDo.IsClosed = False Then rdrToDo.Close()
            If IsNothing(rdrToDo) = False Then rdrToDo = Nothing
            If IsNothing(prmToDo) = False Then prmToDo = Nothing
            If IsNothing(cmdToDo) = False Then cmdToDo = Nothing

            ' Assigning the result in Finally makes every path, including the error path, return
            ' sngWert, which stays 0 unless a value was read.
            FnGetOptiDuArtID = sngWert

        End Try

    End Function

    ''' <summary>
    ''' Returns the first M4Los row of one lot in a fresh local DataTable; the row stays usable
    ''' after return because it keeps a reference to that table.
    ''' </summary>
    Public Shared Function FnGetLosRow(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal shtIDLosNr As Short) As DataRow
        Dim prmToDo As New OleDb.OleDbParameter
        Dim cmdToDo As OleDb.OleDbCommand
        Dim adpToDo As OleDb.OleDbDataAdapter
        Dim strSql As String

        ' The default result Nothing is kept when the connection is not open or an error occurs.
        FnGetLosRow = Nothing

        Try

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            strSql = "SELECT * FROM M4Los WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? AND IDLosNr = ? ;"

            cmdToDo = New OleDb.OleDbCommand(strSql, clsGlobal.cnnDbHieb)

            'Selektionsparameter übergeben
            prmToDo = cmdToDo.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmToDo.SourceColumn = "IDHieb"
            prmToDo.Value = Key.IdHieb

            prmToDo = cmdToDo.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDBa"
            prmToDo.Value = Key.IdBa


            prmToDo = cmdToDo.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDKollektiv"
            prmToDo.Value = Key.IdKollektiv

            prmToDo = cmdToDo.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            prmToDo.SourceColumn = "IDLosNr"
            prmToDo.Value = shtIDLosNr


            adpToDo = New OleDb.OleDbDataAdapter(cmdToDo)
            If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                Dim tblToDo = New DataTable
                adpToDo.Fill(tblToDo)

                ' With no matching lot Rows(0) throws, so the caller gets a message box and
                ' Nothing rather than an empty row.
                FnGetLosRow = tblToDo.Rows(0)

            End If

            If IsNothing(cmdToDo) = False Then
                cmdToDo = Nothing
            End If
            If IsNothing(adpToDo) = False Then
                adpToDo = Nothing
            End If

            Exit Function

        Catch ex As Exception
            Dim strMsg As String = "Fehler Routine clsDbEPA.FnGetLosRow: " & ex.Message
            MsgBox(strMsg)
            Exit Function
        Finally

            If IsNothing(prmToDo) = False Then
                prmToDo = Nothing
            End If


        End Try
    End Function


    ''' <summary>
    ''' Builds a comma-separated list of IdBa values from Def1BaZuordnung where NbLb = 1 and IdBa
    ''' &gt; 0, for example "1,5,7"; no rows gives an empty string. shtBaumartID is not part of the
    ''' query.
    ''' </summary>
    Public Shared Function FnGetNadelBaumartListe(ByVal shtBaumartID As Short) As String
        Dim rdrToDo As OleDb.OleDbDataReader
        Dim cmdToDo As OleDb.OleDbCommand
        Dim strSql As String
        Dim strList As String = String.Empty
        Dim i As Integer

        rdrToDo = Nothing
        cmdToDo = New OleDb.OleDbCommand
        i = 0

        Try

            strSql = "SELECT IdBa FROM Def1BaZuordnung WHERE IdBa >0 AND  NbLb = 1"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            'DataReader erzeugen
            cmdToDo.Connection = clsGlobal.cnnDbHieb
            cmdToDo.CommandText = strSql

            rdrToDo = cmdToDo.ExecuteReader

            If rdrToDo.HasRows Then
                Do While rdrToDo.Read()

                    ' A comma goes before every entry except the first, since i counts all rows
                    ' read.
                    If i > 0 Then
                        strList = strList & ","
                    End If
                    If Not rdrToDo.IsDBNull(0) Then
                        strList = strList & Convert.ToString(rdrToDo.GetInt16(0))
                    End If
                    i = i + 1

                Loop

            End If

        Catch ex As Exception
            Dim strMsg As String = "Fehler Routine clsDbEPA.FnGetNadelBaumartListe:" & ex.Message
            MsgBox(strMsg)

        Finally
            If IsNothing(rdrToDo) = False Then
                If rdrToDo.IsClosed = False Then rdrToDo.Close()

                rdrToDo = Nothing
            End If

            If IsNothing(cmdToDo) = False Then cmdToDo = Nothing

            ' Setting the result in Finally returns the list built so far even when an error
            ' interrupts the loop.
            FnGetNadelBaumartListe = strList

        End Try
    End Function

    ''' <summary>
    ''' Builds the same kind of comma-separated IdBa list as FnGetNadelBaumartListe, but for rows
    ''' with NbLb = 2; no rows gives an empty string.
    ''' </summary>
    Public Shared Function FnGetLaubBaumartListe(ByVal shtBaumartID As Short) As String
        Dim rdrToDo As OleDb.OleDbDataReader
        Dim cmdToDo As OleDb.OleDbCommand
        Dim strSql As String
        Dim strList As String = String.Empty
        Dim i As Integer

        rdrToDo = Nothing
        cmdToDo = New OleDb.OleDbCommand
        i = 0

        Try

            ' NbLb > 0 is already implied by NbLb = 2; unlike the NbLb = 1 query, IdBa is not
            ' filtered here.
            strSql = "SELECT IdBa FROM Def1BaZuordnung WHERE NbLb >0 AND  NbLb = 2"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            'DataReader erzeugen
            cmdToDo.Connection = clsGlobal.cnnDbHieb
            cmdToDo.CommandText = strSql

            rdrToDo = cmdToDo.ExecuteReader

            If rdrToDo.HasRows Then
                Do While rdrToDo.Read()

                    If i > 0 Then
                        strList = strList & ","
                    End If
                    ' A DBNull IdBa still received its comma above, so it leaves an empty entry
                    ' such as "3,,8".
                    If Not rdrToDo.IsDBNull(0) Then
                        strList = strList & Convert.ToString(rdrToDo.GetInt16(0))
                    End If
                    i = i + 1

                Loop

            End If

        Catch ex As Exception
            Dim strMsg As String = "Fehler Routine clsDbEPA.FnGetLaubBaumartListe:" & ex.Message
            MsgBox(strMsg)

        Finally
            If IsNothing(rdrToDo) = False Then
                If rdrToDo.IsClosed = False Then rdrToDo.Close()

                rdrToDo = Nothing
            End If

            If IsNothing(cmdToDo) = False Then cmdToDo = Nothing

            ' The result is set in Finally, so an error mid-loop still returns the entries read
            ' before it.
            FnGetLaubBaumartListe = strList

        End Try
    End Function

End Class
