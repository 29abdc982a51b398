' Stores and reads rows of the M6StueckMasse table over the shared clsGlobal.cnnDbWork OleDb
' connection; each method opens that connection if it is closed and leaves it open afterwards. The
' two write methods copy a clsM6.clsStueckmasse into a DataRow, turning -1 values and empty
' strings into DBNull, and save it through a data adapter whose command builder derives the INSERT
' and UPDATE statements from the SELECT. The three read methods use parameterised readers: one
' fills a clsStueckmasse from the first matching row, one tests whether rows exist for a lot, and
' one reads the piece count of the BaumartID -3 row. Every method catches its own exceptions and
' shows them in a message box, so callers receive default values instead of an exception.
Imports System.Data.OleDb

Partial Public Class clsDbEPA 

#Region "Class EPA - Mengenermittlung"

#Region "M6 Stueckmasse Funktionen"

    ''' <summary>
    ''' Insert EditRecord M6Stueckmasse 
    ''' </summary>
    ''' <param name="oStm"></param>
    ''' <remarks></remarks>
    Public Shared Sub InsertEditRecordStueckmasse(ByVal oStm As clsM6.clsStueckmasse)
        ' Insert-or-update keyed on IDTeilarbeit plus BaumartID: the first matching row is changed
        ' in place, otherwise a new row is added, and the adapter then sends an UPDATE or an
        ' INSERT to match.
        Dim oAdapter As OleDbDataAdapter
        Dim oDataset As DataSet
        Dim oParam As OleDbParameter = New OleDbParameter()
        Dim oCmdBuilder As OleDbCommandBuilder = New OleDbCommandBuilder()
        Dim oRowStueckmasse As DataRow
        Dim strSQL As String
        Dim oCmdSel As OleDbCommand
        Dim strErrMsg As String

        Try
            ' Only the Closed state triggers Open; in any other state that is not Open, the check
            ' further down skips the whole write without a message.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' SELECT * returns every column, which gives the filled DataTable its schema and lets
            ' the command builder generate INSERT and UPDATE commands from this statement.
            strSQL = "SELECT * FROM M6StueckMasse WHERE IDTeilarbeit = ? AND BaumartID = ? ;"

            oCmdSel = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)

            ' OleDb binds "?" placeholders by position, not by name, so the Add calls must stay in
            ' the same order as the placeholders in the SQL text.
            oParam = oCmdSel.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oParam.SourceColumn = "IDTeilarbeit"
            oParam.Value = oStm.IDTeilarbeit

            ' The parameter name and SourceColumn do not matter for this query; only its position
            ' counts, and the value bound here is BaumartID for the second placeholder.
            oParam = oCmdSel.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oParam.SourceColumn = "IDBa"
            oParam.Value = oStm.BaumartID

            oAdapter = New OleDbDataAdapter(oCmdSel)
            oDataset = New DataSet()

            ' Guards against a connection that did not reach the Open state; in that case nothing
            ' is read or written.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                oDataset.Clear()

                oAdapter.Fill(oDataset, "M6StueckMasse")

                ' The builder attaches itself to the adapter and supplies the commands used by
                ' oAdapter.Update below; without it, Update has no command for added or modified
                ' rows.
                oCmdBuilder = New OleDbCommandBuilder(oAdapter)

                ' If several rows match, only Rows(0) is edited and the other rows stay untouched.
                If oDataset.Tables("M6StueckMasse").Rows.Count <= 0 Then
                    oRowStueckmasse = oDataset.Tables("M6StueckMasse").NewRow
                Else
                    oRowStueckmasse = oDataset.Tables("M6StueckMasse").Rows(0)
                    ' BeginEdit holds the assignments as proposed values until EndEdit further
                    ' down commits them and marks the row Modified.
                    oRowStueckmasse.BeginEdit()
                End If

                With oStm
                    oRowStueckmasse("IDTeilarbeit") = .IDTeilarbeit
                    ' The -1 value means "no value" and is stored as NULL, so a LosNrID of -1 is
                    ' written as DBNull while a LosNrID of 5 is written as 5; the same rule
                    ' applies to the other -1 checks in this block.
                    oRowStueckmasse("LosNrID") = (IIf(.LosNrID = -1, System.DBNull.Value, .LosNrID))
                    oRowStueckmasse("NbLb") = (IIf(.NbLb = -1, System.DBNull.Value, .NbLb))
                    oRowStueckmasse("BaumartID") = .BaumartID
                    ' BaumartName is looked up again on every write from BaumartID and strSprache,
                    ' so the stored name follows the lookup at save time.
                    oRowStueckmasse("BaumartName") = FnGetBaumartName(.BaumartID, strSprache)
                    oRowStueckmasse("HksSorteID") = (IIf(.HksSorteID = -1, System.DBNull.Value, .HksSorteID))
                    ' IIf evaluates both branches, so FnGetHksSorteName is called even when
                    ' HksSorteID is -1; only the stored value becomes DBNull.
                    oRowStueckmasse("HksSorteName") = (IIf(.HksSorteID = -1, System.DBNull.Value, FnGetHksSorteName(.HksSorteID)))
                    ' An empty SortimentName is stored as NULL rather than as an empty string.
                    oRowStueckmasse("SortimentName") = (IIf(.SortimentName = String.Empty, System.DBNull.Value, .SortimentName))
                    oRowStueckmasse("Bhd_cmmR") = (IIf(.BHD_cmmR = -1.0, System.DBNull.Value, .BHD_cmmR))
                    oRowStueckmasse("Stueckzahl") = (IIf(.Stueckzahl = -1.0, System.DBNull.Value, .Stueckzahl))
                    oRowStueckmasse("VolumenVerwertet_EfmoR") = (IIf(.VolumenVerwertet_EfmoR = -1.0, System.DBNull.Value, .VolumenVerwertet_EfmoR))
                    oRowStueckmasse("VolumenVerwertet_EfmmR") = (IIf(.VolumenVerwertet_EfmmR = -1.0, System.DBNull.Value, .VolumenVerwertet_EfmmR))
                    oRowStueckmasse("VolumenEnergieholz_SrmmR") = (IIf(.VolumenEnergieholz_SrmmR = -1.0, System.DBNull.Value, .VolumenEnergieholz_SrmmR))
                    oRowStueckmasse("VolumenBaum_EfmoR") = (IIf(.VolumenBaum_EfmoR = -1.0, System.DBNull.Value, .VolumenBaum_EfmoR))
                    oRowStueckmasse("VolumenBaum_EfmmR") = (IIf(.VolumenBaum_EfmmR = -1.0, System.DBNull.Value, .VolumenBaum_EfmmR))
                    oRowStueckmasse("VolumenSorten_EfmoR") = (IIf(.VolumenSorten_EfmoR = -1.0, System.DBNull.Value, .VolumenSorten_EfmoR))
                    oRowStueckmasse("BHDXlang_cmmR") = (IIf(.XlangBHD_cmmR = -1.0, System.DBNull.Value, .XlangBHD_cmmR))
                    oRowStueckmasse("StueckzahlXlang") = (IIf(.XlangStueckzahl = -1, System.DBNull.Value, .XlangStueckzahl))
                    oRowStueckmasse("VolumenBaumXlang_EfmoR") = (IIf(.XlangVolumenBaum_EfmoR = -1.0, System.DBNull.Value, .XlangVolumenBaum_EfmoR))
                    oRowStueckmasse("Kurzholz") = .Kurzholz
                    oRowStueckmasse("Vermessen") = .Vermessen
                    oRowStueckmasse("IDEHBezug") = (IIf(.IDEinheitBezug = -1, System.DBNull.Value, .IDEinheitBezug))
                    ' The flag is derived, not copied: a VolumenSorten_EfmoR of 0.0 gives True,
                    ' and a value of -1.0 gives False with NULL in the volume column;
                    ' GetM6StueckmasseRecord and GetM6StmasseStueckzahl filter on this flag.
                    oRowStueckmasse("SortenVolumenFlag") = (IIf(.VolumenSorten_EfmoR > -1.0, True, False))
                    oRowStueckmasse("AktMasseFlag") = .AktMasseFlag
                    ' Datenstand is set to the local current time on every insert and every
                    ' update.
                    oRowStueckmasse("Datenstand") = System.DateTime.Now
                End With

                ' The count is still zero for a new row because NewRow does not attach it to the
                ' table; Rows.Add marks it Added, so Update issues an INSERT for it.
                If oDataset.Tables("M6StueckMasse").Rows.Count <= 0 Then
                    oDataset.Tables("M6StueckMasse").Rows.Add(oRowStueckmasse)
                Else
                    ' EndEdit commits the proposed values; Update then sends an UPDATE for this
                    ' row.
                    oRowStueckmasse.EndEdit()
                End If

                '** update Typtabelle
                oAdapter.Update(oDataset, "M6StueckMasse")

            End If

        Catch ex As Exception
            ' The error is only shown to the user and is not rethrown, so the caller cannot tell
            ' whether the row was saved.
            strErrMsg = "Fehler clsDbEPA.InsertEditRecordStueckmasse: " & ex.Message
            MsgBox(strErrMsg)

        Finally
            ' Setting these locals to Nothing releases only the references; the shared connection
            ' stays open for later calls.
            If oParam IsNot Nothing Then oParam = Nothing
            If oCmdBuilder IsNot Nothing Then oCmdBuilder = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Insert Record M6Stueckmasse 
    ''' </summary>
    ''' <param name="oStm"></param>
    ''' <remarks></remarks>
    Public Shared Sub InsertRecordStueckmasse(ByVal oStm As clsM6.clsStueckmasse)
        ' Always appends a new row, even when rows for the same IDTeilarbeit and BaumartID already
        ' exist; duplicates are prevented only if the database rejects them, which ends in the
        ' message box.
        Dim oAdapter As OleDbDataAdapter
        Dim oDataset As DataSet
        Dim oParam As OleDbParameter = New OleDbParameter()
        Dim oCmdBuilder As OleDbCommandBuilder = New OleDbCommandBuilder()
        Dim oRowStueckmasse As DataRow
        Dim strSQL As String
        Dim oCmdSel As OleDbCommand
        Dim strErrMsg As String

        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The filter uses IDTeilarbeit only; the fill supplies the table schema and the
            ' command builder's source, and the loaded rows stay unchanged, so Update sends only
            ' the INSERT for the new row.
            strSQL = "SELECT * FROM M6StueckMasse WHERE IDTeilarbeit = ? ;"

            oCmdSel = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)

            oParam = oCmdSel.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oParam.SourceColumn = "IDTeilarbeit"
            oParam.Value = oStm.IDTeilarbeit

            oAdapter = New OleDbDataAdapter(oCmdSel)
            oDataset = New DataSet()

            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                oDataset.Clear()

                oAdapter.Fill(oDataset, "M6StueckMasse")

                oCmdBuilder = New OleDbCommandBuilder(oAdapter)

                ' The field mapping below mirrors InsertEditRecordStueckmasse, including the -1 to
                ' DBNull rule and the derived SortenVolumenFlag, and the two blocks must be
                ' changed together.
                oRowStueckmasse = oDataset.Tables("M6StueckMasse").NewRow

                With oStm
                    oRowStueckmasse("IDTeilarbeit") = .IDTeilarbeit
                    oRowStueckmasse("LosNrID") = (IIf(.LosNrID = -1, System.DBNull.Value, .LosNrID))
                    oRowStueckmasse("NbLb") = (IIf(.NbLb = -1, System.DBNull.Value, .NbLb))
                    oRowStueckmasse("BaumartID") = .BaumartID
                    oRowStueckmasse("BaumartName") = FnGetBaumartName(.BaumartID, strSprache)
                    oRowStueckmasse("HksSorteID") = (IIf(.HksSorteID = -1, System.DBNull.Value, .HksSorteID))
                    oRowStueckmasse("HksSorteName") = (IIf(.HksSorteID = -1, System.DBNull.Value, FnGetHksSorteName(.HksSorteID)))
                    oRowStueckmasse("SortimentName") = (IIf(.SortimentName = String.Empty, System.DBNull.Value, .SortimentName))
                    oRowStueckmasse("Bhd_cmmR") = (IIf(.BHD_cmmR = -1.0, System.DBNull.Value, .BHD_cmmR))
                    oRowStueckmasse("Stueckzahl") = (IIf(.Stueckzahl = -1.0, System.DBNull.Value, .Stueckzahl))
                    oRowStueckmasse("VolumenVerwertet_EfmoR") = (IIf(.VolumenVerwertet_EfmoR = -1.0, System.DBNull.Value, .VolumenVerwertet_EfmoR))
                    oRowStueckmasse("VolumenVerwertet_EfmmR") = (IIf(.VolumenVerwertet_EfmmR = -1.0, System.DBNull.Value, .VolumenVerwertet_EfmmR))
                    oRowStueckmasse("VolumenEnergieholz_SrmmR") = (IIf(.VolumenEnergieholz_SrmmR = -1.0, System.DBNull.Value, .VolumenEnergieholz_SrmmR))
                    oRowStueckmasse("VolumenBaum_EfmoR") = (IIf(.VolumenBaum_EfmoR = -1.0, System.DBNull.Value, .VolumenBaum_EfmoR))
                    oRowStueckmasse("VolumenBaum_EfmmR") = (IIf(.VolumenBaum_EfmmR = -1.0, System.DBNull.Value, .VolumenBaum_EfmmR))
                    oRowStueckmasse("VolumenSorten_EfmoR") = (IIf(.VolumenSorten_EfmoR = -1.0, System.DBNull.Value, .VolumenSorten_EfmoR))
                    oRowStueckmasse("BHDXlang_cmmR") = (IIf(.XlangBHD_cmmR = -1.0, System.DBNull.Value, .XlangBHD_cmmR))
                    oRowStueckmasse("StueckzahlXlang") = (IIf(.XlangStueckzahl = -1, System.DBNull.Value, .XlangStueckzahl))
                    oRowStueckmasse("VolumenBaumXlang_EfmoR") = (IIf(.XlangVolumenBaum_EfmoR = -1.0, System.DBNull.Value, .XlangVolumenBaum_EfmoR))
                    oRowStueckmasse("Kurzholz") = .Kurzholz
                    oRowStueckmasse("Vermessen") = .Vermessen
                    oRowStueckmasse("IDEHBezug") = (IIf(.IDEinheitBezug = -1, System.DBNull.Value, .IDEinheitBezug))
                    oRowStueckmasse("SortenVolumenFlag") = (IIf(.VolumenSorten_EfmoR > -1.0, True, False))
                    oRowStueckmasse("AktMasseFlag") = .AktMasseFlag
                    oRowStueckmasse("Datenstand") = System.DateTime.Now
                End With

                '** insert Typtabelle
                oDataset.Tables("M6StueckMasse").Rows.Add(oRowStueckmasse)
                ' Update writes only rows whose state is Added or Modified, which here is just the
                ' new row.
                oAdapter.Update(oDataset, "M6StueckMasse")

            End If

        Catch ex As Exception
            strErrMsg = "Fehler clsDbEPA.InsertRecordStueckmasse: " & ex.Message
            MsgBox(strErrMsg)

        Finally
            If oParam IsNot Nothing Then oParam = Nothing
            If oCmdBuilder IsNot Nothing Then oCmdBuilder = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Finde Record M6Stueckmasse
    ''' </summary>
    ''' <param name="shtTaID"></param>
    ''' <param name="shtIdBA">Baumart (-3=Kraft Menge)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetM6StueckmasseRecord(ByVal shtTaID As Short, _
                                                  ByVal shtIdBA As Short, _
                                                  ByVal flagSortenvolumen As Boolean) As clsM6.clsStueckmasse
        ' Looks up one row by IDTeilarbeit, BaumartID and SortenvolumenFlag and copies its
        ' non-NULL columns into a new clsStueckmasse.
        Dim oCmd As OleDbCommand = New OleDbCommand()
        Dim oParam As OleDbParameter = New OleDbParameter()
        Dim oReader As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim strErrMsg As String
        ' The result object is created before the query, so when no row matches or an error occurs
        ' the caller still receives an object with the class's default values.
        Dim oStueckmasse As clsM6.clsStueckmasse = New clsM6.clsStueckmasse()

        Try
            ' The reader indexes 0 to 18 further down depend on this column order;
            ' VolumenBaum_EfmoR is last at index 18. VolumenEnergieholz_SrmmR, BaumartName,
            ' HksSorteName and AktMasseFlag are not selected and keep their defaults.
            strSQL = "SELECT IDTeilarbeit, " & _
                            " LosNrID, " & _
                            "NbLb, " & _
                            "BaumartID, " & _
                            "HksSorteID, " & _
                            " SortimentName, " & _
                            "Bhd_cmmR, " & _
                            "Stueckzahl, " & _
                            "VolumenVerwertet_EfmoR, " & _
                            " VolumenVerwertet_EfmmR, " & _
                            "VolumenBaum_EfmmR, " & _
                            "VolumenSorten_EfmoR, " & _
                            "BHDXlang_cmmR, " & _
                            " StueckzahlXlang, " & _
                            "VolumenBaumXlang_EfmoR, " & _
                            "Kurzholz, " & _
                            "Vermessen, " & _
                            "IDEHBezug, " & _
                            "VolumenBaum_EfmoR " & _
                    " FROM M6Stueckmasse " & _
                    "WHERE IDTeilarbeit = ? " & _
                    "AND BaumartID = ? " & _
                    "AND SortenvolumenFlag = ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oCmd.Connection = clsGlobal.cnnDbWork
            oCmd.CommandText = strSQL

            oParam = oCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oParam.SourceColumn = "IDTeilarbeit"
            oParam.Value = shtTaID

            oParam = oCmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oParam.SourceColumn = "BaumartID"
            oParam.Value = shtIdBA

            ' flagSortenvolumen chooses between rows saved with a VolumenSorten_EfmoR value (True)
            ' and rows saved without one (False), matching how the write methods derive
            ' SortenVolumenFlag.
            oParam = oCmd.Parameters.Add("@Sortenvolumen", OleDbType.Boolean)
            oParam.SourceColumn = "flagSortenvolumen"
            oParam.Value = flagSortenvolumen

            oReader = oCmd.ExecuteReader()

            ' Only the first matching row is read; any further rows are ignored.
            If oReader.HasRows Then
                oReader.Read()

                With oStueckmasse
                    ' A NULL column leaves the property at its default instead of restoring the -1
                    ' that the write methods turned into NULL, so the round trip depends on the
                    ' class's default values.
                    If Not oReader.IsDBNull(0) Then .IDTeilarbeit = CType(oReader.GetValue(0), Short)            'select type cast from M6Stueckmasse
                    If Not oReader.IsDBNull(1) Then .LosNrID = CType(oReader.GetValue(1), Short)
                    If Not oReader.IsDBNull(2) Then .NbLb = CType(oReader.GetValue(2), Short)
                    If Not oReader.IsDBNull(3) Then .BaumartID = CType(oReader.GetValue(3), Short)
                    If Not oReader.IsDBNull(4) Then .HksSorteID = CType(oReader.GetValue(4), Short)
                    If Not oReader.IsDBNull(5) Then .SortimentName = CType(oReader.GetValue(5), String)
                    If Not oReader.IsDBNull(6) Then .BHD_cmmR = CType(oReader.GetValue(6), Single)
                    If Not oReader.IsDBNull(7) Then .Stueckzahl = CType(oReader.GetValue(7), Single)
                    If Not oReader.IsDBNull(8) Then .VolumenVerwertet_EfmoR = CType(oReader.GetValue(8), Single)
                    If Not oReader.IsDBNull(9) Then .VolumenVerwertet_EfmmR = CType(oReader.GetValue(9), Single)
                    If Not oReader.IsDBNull(10) Then .VolumenBaum_EfmmR = CType(oReader.GetValue(10), Single)
                    If Not oReader.IsDBNull(11) Then .VolumenSorten_EfmoR = CType(oReader.GetValue(11), Single)
                    If Not oReader.IsDBNull(12) Then .XlangBHD_cmmR = CType(oReader.GetValue(12), Single)
                    ' StueckzahlXlang is read as Integer while Stueckzahl at index 7 is read as
                    ' Single, matching the types of the two properties.
                    If Not oReader.IsDBNull(13) Then .XlangStueckzahl = CType(oReader.GetValue(13), Integer)
                    If Not oReader.IsDBNull(14) Then .XlangVolumenBaum_EfmoR = CType(oReader.GetValue(14), Single)
                    If Not oReader.IsDBNull(15) Then .Kurzholz = CType(oReader.GetValue(15), Boolean)
                    If Not oReader.IsDBNull(16) Then .Vermessen = CType(oReader.GetValue(16), Boolean)
                    If Not oReader.IsDBNull(17) Then .IDEinheitBezug = CType(oReader.GetValue(17), Short)
                    If Not oReader.IsDBNull(18) Then .VolumenBaum_EfmoR = CType(oReader.GetValue(18), Single)
                End With

            End If

        Catch ex As Exception
            strErrMsg = "Fehler Routine clsDbEPA.GetM6StueckmasseRecord:" & ex.Message
            MsgBox(strErrMsg)

        Finally
            ' The reader is closed before returning; an open reader on the shared connection would
            ' block further commands on it.
            If oReader IsNot Nothing AndAlso Not oReader.IsClosed Then oReader.Close()
            If oReader IsNot Nothing Then oReader = Nothing
            If oParam IsNot Nothing Then oParam = Nothing
            If oCmd IsNot Nothing Then oCmd = Nothing
            ' The return value is assigned in Finally, so the object is returned on success, when
            ' no row matches, and after a caught error.
            GetM6StueckmasseRecord = oStueckmasse
        End Try

    End Function

    ''' <summary>
    ''' Prüfen ob in M6Stueckmasse Daten für Verr.Einheit vorhanden
    ''' </summary>
    ''' <param name="Vorkalkulation"></param>
    ''' <param name="shtTaID"></param>
    ''' <param name="shtLosNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FnExistM6StmLos(ByVal Vorkalkulation As Boolean, _
                                           ByVal shtTaID As Short, _
                                           ByVal shtLosNr As Short) As Boolean
        ' Returns True when at least one row exists for the IDTeilarbeit and lot, and False when
        ' none exists or when the query fails.
        Dim oCmd As OleDbCommand = New OleDbCommand()
        Dim oParam As OleDbParameter = New OleDbParameter()
        Dim oReader As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim strErrMsg As String
        Dim flagRecordExists As Boolean = False

        Try

            ' Vorkalkulation selects the table: True queries M6Stueckmasse and False queries
            ' M6StueckmasseNK, which has the same key columns.
            If Vorkalkulation Then
                strSQL = "SELECT IDTeilarbeit, LosNrID " & _
                         " FROM M6Stueckmasse " & _
                         "WHERE IDTeilarbeit = ? " & _
                         "AND LosNrID = ? ;"
            Else
                strSQL = "SELECT IDTeilarbeit, LosNrID " & _
                         " FROM M6StueckmasseNK " & _
                         "WHERE IDTeilarbeit = ? " & _
                         "AND LosNrID = ? ;"
            End If

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oCmd.Connection = clsGlobal.cnnDbWork
            oCmd.CommandText = strSQL

            oParam = oCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oParam.SourceColumn = "IDTeilarbeit"
            oParam.Value = shtTaID

            oParam = oCmd.Parameters.Add("@LosNrID", OleDbType.SmallInt)
            oParam.SourceColumn = "LosNrID"
            oParam.Value = shtLosNr

            oReader = oCmd.ExecuteReader()

            ' HasRows is enough for this test, so no row is read.
            If oReader.HasRows Then
                flagRecordExists = True
            End If

        Catch ex As Exception
            strErrMsg = "Fehler Routine clsDbEPA.FnExistM6StmLos:" & ex.Message
            MsgBox(strErrMsg)

        Finally
            If oReader IsNot Nothing AndAlso Not oReader.IsClosed Then oReader.Close()
            If oReader IsNot Nothing Then oReader = Nothing
            If oParam IsNot Nothing Then oParam = Nothing
            If oCmd IsNot Nothing Then oCmd = Nothing
        End Try

        ' The assignment sits after the Try block; a caught error leaves the flag at False.
        FnExistM6StmLos = flagRecordExists

    End Function

    ''' <summary>
    ''' Lese Stückmasse - Stückzahl für Teilarbeit aus M6Stueckmasse
    ''' </summary>
    ''' <param name="shtTaID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetM6StmasseStueckzahl(ByVal shtTaID As Short) As Single
        ' Reads Stueckzahl of the row with the fixed BaumartID -3 and SortenvolumenFlag True for
        ' the given IDTeilarbeit.
        Dim oCmd As OleDbCommand = New OleDbCommand()
        Dim oParam As OleDbParameter = New OleDbParameter()
        Dim oReader As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim strErrMsg As String
        ' -1.0 is the result when no row matches, when the column is NULL or when an error occurs;
        ' a stored Stueckzahl of 120 returns 120.0.
        Dim fltStueckzahl As Single = -1.0F
        ' The BaumartID and flag are fixed here rather than passed in, so this method reads only
        ' that one kind of row.
        Dim shtBaumartID As Short = -3
        Dim flgSortenvolumen As Boolean = True

        Try
            strSQL = "SELECT Stueckzahl " & _
                     " FROM M6Stueckmasse " & _
                     " WHERE IDTeilarbeit = ? " & _
                     "AND BaumartID = ? " & _
                     "AND SortenvolumenFlag = ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            oCmd.Connection = clsGlobal.cnnDbWork
            oCmd.CommandText = strSQL

            oParam = oCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oParam.SourceColumn = "IDTeilarbeit"
            oParam.Value = shtTaID

            oParam = oCmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oParam.SourceColumn = "BaumartID"
            oParam.Value = shtBaumartID

            oParam = oCmd.Parameters.Add("@Sortenvolumen", OleDbType.Boolean)
            oParam.SourceColumn = "flagSortenvolumen"
            oParam.Value = flgSortenvolumen

            oReader = oCmd.ExecuteReader()

            If oReader.HasRows Then
                oReader.Read()
                ' Only the first matching row is used when several rows share the key.
                If Not oReader.IsDBNull(0) Then fltStueckzahl = CType(oReader.GetValue(0), Single)
            End If

        Catch ex As Exception
            strErrMsg = "Fehler Routine clsDbEPA.GetM6StmasseStueckzahl:" & ex.Message
            MsgBox(strErrMsg)

        Finally
            If oReader IsNot Nothing AndAlso Not oReader.IsClosed Then oReader.Close()
            If oReader IsNot Nothing Then oReader = Nothing
            If oParam IsNot Nothing Then oParam = Nothing
            If oCmd IsNot Nothing Then oCmd = Nothing
            ' The result is assigned in Finally, so the -1.0 default also reaches the caller after
            ' a caught error.
            GetM6StmasseStueckzahl = fltStueckzahl
        End Try

    End Function

#End Region


#End Region


End Class
