' Reads per-work-item rows from the M6Stueckmasse table, and from M6StueckmasseNK, through the
' shared OLE DB connection clsGlobal.cnnDbWork. The results come back as clsM6.clsStueckmasse
' objects, a single Single value, or two parallel ArrayLists. Each method opens that connection
' only if it is closed, binds positional parameters, reads the rows with a data reader, and closes
' the reader in Finally while leaving the connection open for later callers. The methods differ
' mainly in the BaumartID filter they apply (greater than 0, greater than -3, or equal to -3) and
' in the columns they select. On any exception a message box is shown and whatever was collected
' up to that point is still returned.
Imports System.Data.OleDb

Partial Public Class clsDbEPA

#Region "Tabelle: M6Stückmasse"

#Region "Abfragen Tabelle: M6Stückmasse"


    ''' <summary>
    ''' Returns one clsStueckmasse per row for the given IDTeilarbeit whose BaumartID is greater
    ''' than 0, in SortenvolumenFlag order. Index 18 carries VolumenEnergieholz_SrmmR, not
    ''' VolumenBaum_EfmoR. For example, with shtTaID = 12, rows of work item 12 with BaumartID 5 or
    ''' 1 are returned, while rows with BaumartID 0 or -3 are left out. No matching rows gives an
    ''' empty list, never Nothing.
    ''' </summary>
    Public Shared Function GetM6StueckmasseEnergieHolz(ByVal shtTaID As Short) As ArrayList

        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String

        ' Created before the Try so that Finally can always return it. After a failure it holds
        ' the items read up to that point.
        Dim lstResult As New ArrayList
        ' Lower bound for the BaumartID > ? filter. Because it is 0, only BaumartID values of 1
        ' and above pass.
        Dim shtDummy As Short = 0
        Dim objItem As clsM6.clsStueckmasse

        Try

            ' The reader below uses ordinal positions 0 to 18, so any change to the order of this
            ' column list must be mirrored in the GetValue indexes.
            strSQL = "SELECT IDTeilarbeit, " & _
                    " LosNrID, NbLb, BaumartID, HksSorteID, " & _
                    " SortimentName, Bhd_cmmR, Stueckzahl, VolumenVerwertet_EfmoR, " & _
                    " VolumenVerwertet_EfmmR, VolumenBaum_EfmmR, VolumenSorten_EfmoR, BHDXlang_cmmR, " & _
                    " StueckzahlXlang, VolumenBaumXlang_EfmoR, Kurzholz, Vermessen, IDEHBezug, VolumenEnergieholz_SrmmR " & _
                    " FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID > ? " & _
                    " ORDER BY SortenvolumenFlag;"

            ' Only a Closed state triggers Open. The connection is shared through clsGlobal and is
            ' deliberately not closed in this method, so later calls reuse it.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                ' OLE DB binds parameters by position, not by name, so the Add order must match
                ' the order of the ? placeholders in the WHERE clause. SourceColumn only matters
                ' for DataAdapter updates and has no effect on ExecuteReader.
                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                ' If ExecuteReader throws, myReader stays Nothing and the Finally block skips
                ' closing it.
                myReader = .ExecuteReader()
            End With

            ' HasRows avoids the loop for an empty result. Read alone would return False in that
            ' case as well.
            If myReader.HasRows Then

                Do While myReader.Read

                    ' A fresh object is created for every row, so each list entry is a distinct
                    ' instance.
                    objItem = New clsM6.clsStueckmasse

                    With objItem

                        ' Every column is copied only when it is not DBNull, so a NULL leaves the
                        ' property at the default value set by clsStueckmasse.
                        If Not myReader.IsDBNull(0) Then
                            .IDTeilarbeit = CType(myReader.GetValue(0), Short)
                        End If

                        If Not myReader.IsDBNull(1) Then
                            .LosNrID = CType(myReader.GetValue(1), Short)
                        End If

                        If Not myReader.IsDBNull(2) Then
                            .NbLb = CType(myReader.GetValue(2), Short)
                        End If

                        If Not myReader.IsDBNull(3) Then
                            .BaumartID = CType(myReader.GetValue(3), Short)
                        End If

                        If Not myReader.IsDBNull(4) Then
                            .HksSorteID = CType(myReader.GetValue(4), Short)
                        End If

                        If Not myReader.IsDBNull(5) Then
                            .SortimentName = CType(myReader.GetValue(5), String)
                        End If

                        If Not myReader.IsDBNull(6) Then
                            ' CType on the boxed value performs a runtime conversion. A database
                            ' type that cannot be converted, or a value that overflows Short or
                            ' Integer, throws. The Catch block then reports it, and the list
                            ' returned holds only the earlier rows.
                            .BHD_cmmR = CType(myReader.GetValue(6), Single)
                        End If

                        If Not myReader.IsDBNull(7) Then
                            .Stueckzahl = CType(myReader.GetValue(7), Single)
                        End If

                        If Not myReader.IsDBNull(8) Then
                            .VolumenVerwertet_EfmoR = CType(myReader.GetValue(8), Single)
                        End If

                        If Not myReader.IsDBNull(9) Then
                            .VolumenVerwertet_EfmmR = CType(myReader.GetValue(9), Single)
                        End If

                        If Not myReader.IsDBNull(10) Then
                            .VolumenBaum_EfmmR = CType(myReader.GetValue(10), Single)
                        End If

                        If Not myReader.IsDBNull(11) Then
                            .VolumenSorten_EfmoR = CType(myReader.GetValue(11), Single)
                        End If

                        If Not myReader.IsDBNull(12) Then
                            .XlangBHD_cmmR = CType(myReader.GetValue(12), Single)
                        End If

                        If Not myReader.IsDBNull(13) Then
                            ' Unlike Stueckzahl, which is read as Single, the Xlang count is
                            ' converted to Integer, so a fractional value in this column is
                            ' rounded.
                            .XlangStueckzahl = CType(myReader.GetValue(13), Integer)
                        End If

                        If Not myReader.IsDBNull(14) Then
                            .XlangVolumenBaum_EfmoR = CType(myReader.GetValue(14), Single)
                        End If

                        If Not myReader.IsDBNull(15) Then
                            .Kurzholz = CType(myReader.GetValue(15), Boolean)
                        End If

                        If Not myReader.IsDBNull(16) Then
                            .Vermessen = CType(myReader.GetValue(16), Boolean)
                        End If

                        If Not myReader.IsDBNull(17) Then
                            .IDEinheitBezug = CType(myReader.GetValue(17), Short)
                        End If

                        If Not myReader.IsDBNull(18) Then
                            .VolumenEnergieholz_SrmmR = CType(myReader.GetValue(18), Single)
                        End If
                    End With
                    ' The ArrayList keeps the reference, so setting objItem to Nothing below only
                    ' clears the loop variable.
                    lstResult.Add(objItem)

                    objItem = Nothing

                Loop

            End If

        Catch ex As Exception
            ' The error is only shown to the user and is not rethrown, so a caller cannot tell a
            ' failed query from an empty result.
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetM6StueckmasseEnergieHolz:" + ex.Message
            MsgBox(strMessage)

        Finally

            ' The return value is assigned in Finally, so the function returns the list even when
            ' an exception was caught.
            GetM6StueckmasseEnergieHolz = lstResult

            ' The reader is closed here because it holds the shared connection busy until it is
            ' closed.
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same row mapping as GetM6StueckmasseEnergieHolz, but it has no ORDER BY, so row order is
    ''' whatever the database yields. The lower bound is -3 instead of 0, which lets BaumartID
    ''' values from -2 upward through. Column 18 is VolumenBaum_EfmoR here rather than
    ''' VolumenEnergieholz_SrmmR.
    ''' </summary>
    Public Shared Function GetM6StueckmasseNotAlleBA(ByVal shtTaID As Short) As ArrayList

        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String

        Dim lstResult As New ArrayList
        ' With BaumartID > -3, a row with BaumartID -2 or 0 is included, and only rows at -3 or
        ' below are excluded.
        Dim shtDummy As Short = -3
        Dim objItem As clsM6.clsStueckmasse

        Try

            ' Without ORDER BY, callers must not depend on the order of the returned items.
            strSQL = "SELECT IDTeilarbeit, " & _
                    " LosNrID, NbLb, BaumartID, HksSorteID, " & _
                    " SortimentName, Bhd_cmmR, Stueckzahl, VolumenVerwertet_EfmoR, " & _
                    " VolumenVerwertet_EfmmR, VolumenBaum_EfmmR, VolumenSorten_EfmoR, BHDXlang_cmmR, " & _
                    " StueckzahlXlang, VolumenBaumXlang_EfmoR, Kurzholz, Vermessen, IDEHBezug, VolumenBaum_EfmoR " & _
                    " FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID > ? " & _
                    " ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                ' The second placeholder receives -3, the strict lower bound for BaumartID.
                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                myReader = .ExecuteReader()
            End With

            If myReader.HasRows Then

                Do While myReader.Read

                    objItem = New clsM6.clsStueckmasse

                    With objItem

                        If Not myReader.IsDBNull(0) Then
                            .IDTeilarbeit = CType(myReader.GetValue(0), Short)
                        End If

                        If Not myReader.IsDBNull(1) Then
                            .LosNrID = CType(myReader.GetValue(1), Short)
                        End If

                        If Not myReader.IsDBNull(2) Then
                            .NbLb = CType(myReader.GetValue(2), Short)
                        End If

                        If Not myReader.IsDBNull(3) Then
                            .BaumartID = CType(myReader.GetValue(3), Short)
                        End If

                        If Not myReader.IsDBNull(4) Then
                            .HksSorteID = CType(myReader.GetValue(4), Short)
                        End If

                        If Not myReader.IsDBNull(5) Then
                            .SortimentName = CType(myReader.GetValue(5), String)
                        End If

                        If Not myReader.IsDBNull(6) Then
                            .BHD_cmmR = CType(myReader.GetValue(6), Single)
                        End If

                        If Not myReader.IsDBNull(7) Then
                            .Stueckzahl = CType(myReader.GetValue(7), Single)
                        End If

                        If Not myReader.IsDBNull(8) Then
                            .VolumenVerwertet_EfmoR = CType(myReader.GetValue(8), Single)
                        End If

                        If Not myReader.IsDBNull(9) Then
                            .VolumenVerwertet_EfmmR = CType(myReader.GetValue(9), Single)
                        End If

                        If Not myReader.IsDBNull(10) Then
                            .VolumenBaum_EfmmR = CType(myReader.GetValue(10), Single)
                        End If

                        If Not myReader.IsDBNull(11) Then
                            .VolumenSorten_EfmoR = CType(myReader.GetValue(11), Single)
                        End If

                        If Not myReader.IsDBNull(12) Then
                            .XlangBHD_cmmR = CType(myReader.GetValue(12), Single)
                        End If

                        If Not myReader.IsDBNull(13) Then
                            .XlangStueckzahl = CType(myReader.GetValue(13), Integer)
                        End If

                        If Not myReader.IsDBNull(14) Then
                            .XlangVolumenBaum_EfmoR = CType(myReader.GetValue(14), Single)
                        End If

                        If Not myReader.IsDBNull(15) Then
                            .Kurzholz = CType(myReader.GetValue(15), Boolean)
                        End If

                        If Not myReader.IsDBNull(16) Then
                            .Vermessen = CType(myReader.GetValue(16), Boolean)
                        End If

                        If Not myReader.IsDBNull(17) Then
                            .IDEinheitBezug = CType(myReader.GetValue(17), Short)
                        End If

                        ' Index 18 maps to VolumenBaum_EfmoR because of this method's SELECT list.
                        ' Copying this block from the other method would assign the wrong
                        ' property.
                        If Not myReader.IsDBNull(18) Then
                            .VolumenBaum_EfmoR = CType(myReader.GetValue(18), Single)
                        End If

                    End With
                    lstResult.Add(objItem)

                    objItem = Nothing

                Loop

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetM6StueckmasseNotAlleBA:" + ex.Message
            MsgBox(strMessage)
        Finally

            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If
            ' Assigned last in Finally. Because the list was built before the Try, the caller
            ' receives the partial list after an error.
            GetM6StueckmasseNotAlleBA = lstResult
        End Try

    End Function

    ''' <summary>
    ''' Returns VolumenVerwertet_EfmoR from the newest row, by Datenstand descending, that has
    ''' BaumartID exactly -3 and the given AktMasseFlag. For example, if the rows are dated newer
    ''' with 8.5 and older with 7.0, the result is 8.5. If no row matches, the result is 0.
    ''' </summary>
    Public Shared Function GetZeitAnzahlausStueckmasse(ByVal shtTaID As Short, _
                                                        ByVal AktMasseFlag As Boolean) As Single
        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String
        ' Not initialised, so the Single default of 0 is returned when there is no row, the value
        ' is NULL, or an error occurs.
        Dim sngDummy As Single
        Dim shtDummy As Short = -3

        Try

            ' The descending Datenstand sort puts the most recent row first, and the loop reads
            ' only that row.
            strSQL = "SELECT VolumenVerwertet_EfmoR " & _
                        " FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID = ? AND AktMasseFlag = ? " & _
                        " ORDER BY Datenstand Desc;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                ' A third positional parameter. It is bound as OleDbType.Boolean to match the
                ' AktMasseFlag = ? placeholder that comes after BaumartID.
                myParam = .Parameters.Add("@AktMasseFlag", OleDbType.Boolean)
                myParam.SourceColumn = "AktMasseFlag"
                myParam.Value = AktMasseFlag

                myReader = .ExecuteReader()
            End With

            If myReader.HasRows Then

                ' The loop runs at most once because of the Exit Do below.
                Do While myReader.Read

                    If Not myReader.IsDBNull(0) Then
                        sngDummy = CType(myReader.GetValue(0), Single)
                    End If
                    ' Exit Do is unconditional, so if the newest row holds NULL the result is 0.
                    ' The method does not fall back to an older row.
                    Exit Do

                Loop

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetZeitAnzahlausStueckmasse:" + ex.Message
            MsgBox(strMessage)

        Finally

            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If

            ' Assigned after cleanup. It yields 0 whenever nothing was read.
            GetZeitAnzahlausStueckmasse = sngDummy
        End Try

    End Function

    ''' <summary>
    ''' Same lookup as GetZeitAnzahlausStueckmasse, reading VolumenEnergieholz_SrmmR from the newest
    ''' matching row instead. It returns 0 on no row, a NULL value, or an error.
    ''' </summary>
    Public Shared Function GetZeitAnzahlausStueckmasseEH(ByVal shtTaID As Short, _
                                                        ByVal AktMasseFlag As Boolean) As Single
        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String
        Dim sngDummy As Single
        Dim shtDummy As Short = -3

        Try

            ' Only the selected column differs from the previous method. The filter and the sort
            ' are identical.
            strSQL = "SELECT VolumenEnergieholz_SrmmR " & _
                        " FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID = ? AND AktMasseFlag = ? " & _
                        " ORDER BY Datenstand Desc;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                myParam = .Parameters.Add("@AktMasseFlag", OleDbType.Boolean)
                myParam.SourceColumn = "AktMasseFlag"
                myParam.Value = AktMasseFlag

                myReader = .ExecuteReader()
            End With

            If myReader.HasRows Then

                Do While myReader.Read

                    If Not myReader.IsDBNull(0) Then
                        sngDummy = CType(myReader.GetValue(0), Single)
                    End If
                    Exit Do

                Loop

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetZeitAnzahlausStueckmasseEH:" + ex.Message
            MsgBox(strMessage)

        Finally

            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If

            GetZeitAnzahlausStueckmasseEH = sngDummy
        End Try

    End Function

    ''' <summary>
    ''' Fills a single clsStueckmasse from the first row, by SortenvolumenFlag, whose BaumartID
    ''' equals exactly -3 for the work item. Any further rows are ignored.
    ''' </summary>
    Public Shared Function GetM6StueckmasseGesamt(ByVal shtTaID As Short) As clsM6.clsStueckmasse

        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String

        ' Created up front, so the function never returns Nothing. With no matching row, the
        ' caller gets an object whose properties all hold their defaults.
        Dim objItem As New clsM6.clsStueckmasse
        Dim shtDummy As Short = -3

        Try

            ' This list has 20 columns, with VolumenBaum_EfmoR at 18 and VolumenEnergieholz_SrmmR
            ' at 19, so the reader indexes go up to 19.
            strSQL = "SELECT IDTeilarbeit, " & _
                    " LosNrID, NbLb, BaumartID, HksSorteID, " & _
                    " SortimentName, Bhd_cmmR, Stueckzahl, VolumenVerwertet_EfmoR, " & _
                    " VolumenVerwertet_EfmmR, VolumenBaum_EfmmR, VolumenSorten_EfmoR, BHDXlang_cmmR, " & _
                    " StueckzahlXlang, VolumenBaumXlang_EfmoR, Kurzholz, Vermessen, IDEHBezug, VolumenBaum_EfmoR, VolumenEnergieholz_SrmmR " & _
                    " FROM M6Stueckmasse WHERE IDTeilarbeit = ? AND BaumartID = ? " & _
                    " ORDER BY SortenvolumenFlag;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                myReader = .ExecuteReader()
            End With

            If myReader.HasRows Then

                ' Only the first row in SortenvolumenFlag order is mapped, because of the Exit Do
                ' at the end of the body.
                Do While myReader.Read

                    With objItem

                        If Not myReader.IsDBNull(0) Then
                            .IDTeilarbeit = CType(myReader.GetValue(0), Short)
                        End If

                        If Not myReader.IsDBNull(1) Then
                            .LosNrID = CType(myReader.GetValue(1), Short)
                        End If

                        If Not myReader.IsDBNull(2) Then
                            .NbLb = CType(myReader.GetValue(2), Short)
                        End If

                        If Not myReader.IsDBNull(3) Then
                            .BaumartID = CType(myReader.GetValue(3), Short)
                        End If

                        If Not myReader.IsDBNull(4) Then
                            .HksSorteID = CType(myReader.GetValue(4), Short)
                        End If

                        If Not myReader.IsDBNull(5) Then
                            .SortimentName = CType(myReader.GetValue(5), String)
                        End If

                        If Not myReader.IsDBNull(6) Then
                            .BHD_cmmR = CType(myReader.GetValue(6), Single)
                        End If

                        If Not myReader.IsDBNull(7) Then
                            .Stueckzahl = CType(myReader.GetValue(7), Single)
                        End If

                        If Not myReader.IsDBNull(8) Then
                            .VolumenVerwertet_EfmoR = CType(myReader.GetValue(8), Single)
                        End If

                        If Not myReader.IsDBNull(9) Then
                            .VolumenVerwertet_EfmmR = CType(myReader.GetValue(9), Single)
                        End If

                        If Not myReader.IsDBNull(10) Then
                            .VolumenBaum_EfmmR = CType(myReader.GetValue(10), Single)
                        End If

                        If Not myReader.IsDBNull(11) Then
                            .VolumenSorten_EfmoR = CType(myReader.GetValue(11), Single)
                        End If

                        If Not myReader.IsDBNull(12) Then
                            .XlangBHD_cmmR = CType(myReader.GetValue(12), Single)
                        End If

                        If Not myReader.IsDBNull(13) Then
                            .XlangStueckzahl = CType(myReader.GetValue(13), Integer)
                        End If

                        If Not myReader.IsDBNull(14) Then
                            .XlangVolumenBaum_EfmoR = CType(myReader.GetValue(14), Single)
                        End If

                        If Not myReader.IsDBNull(15) Then
                            .Kurzholz = CType(myReader.GetValue(15), Boolean)
                        End If

                        If Not myReader.IsDBNull(16) Then
                            .Vermessen = CType(myReader.GetValue(16), Boolean)
                        End If

                        If Not myReader.IsDBNull(17) Then
                            .IDEinheitBezug = CType(myReader.GetValue(17), Short)
                        End If

                        ' Both volumes are read here, which neither list method does. This object
                        ' is the only result of this file that carries both fields.
                        If Not myReader.IsDBNull(18) Then
                            .VolumenBaum_EfmoR = CType(myReader.GetValue(18), Single)
                        End If

                        If Not myReader.IsDBNull(19) Then
                            .VolumenEnergieholz_SrmmR = CType(myReader.GetValue(19), Single)
                        End If
                        ' Exit Do is allowed inside the With block and leaves the loop after the
                        ' first row.
                        Exit Do

                    End With

                Loop

            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetM6StueckmasseGesamt:" + ex.Message
            MsgBox(strMessage)
        Finally

            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If

            ' Assigned in Finally. After an error partway through a row, the object may be only
            ' partly filled.
            GetM6StueckmasseGesamt = objItem
        End Try

    End Function

    ''' <summary>
    ''' Appends the volume and the species ID of each matching M6StueckmasseNK row, where LosNrID is
    ''' NULL and the BaumartID filter passes, to the two caller-supplied lists. The lists are not
    ''' cleared first, so repeated calls accumulate entries. Both must already be instantiated;
    ''' otherwise Add throws and the Catch only shows a message.
    ''' </summary>
    Public Shared Sub GetM6StmNKEinzelBA(ByVal shtTaID As Short, _
                                    ByRef arlBaumartID As ArrayList, _
                                    ByRef arlVolumenVerwertet_EfmoR As ArrayList)

        Dim mycmd As New OleDbCommand
        Dim myReader As OleDbDataReader = Nothing
        Dim myParam As New OleDbParameter
        Dim strSQL As String

        Dim shtDummy As Short = -3

        Try

            ' LosNrID IS NULL keeps only rows that are not tied to a lot number. The column order
            ' here sets index 0 as the volume and index 1 as the species.
            strSQL = "SELECT VolumenVerwertet_EfmoR, IDBaumart " & _
                    " FROM M6StueckmasseNK " & _
                    " WHERE IDTeilarbeit = ? AND BaumartID > ? " & _
                    "And LosNrID IS NULL "

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            With mycmd
                .Connection = clsGlobal.cnnDbWork
                .CommandText = strSQL

                myParam = .Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
                myParam.SourceColumn = "IDTeilarbeit"
                myParam.Value = shtTaID

                myParam = .Parameters.Add("@BaumartID", OleDbType.SmallInt)
                myParam.SourceColumn = "BaumartID"
                myParam.Value = shtDummy

                myReader = .ExecuteReader()
            End With

            If myReader.HasRows Then

                Do While myReader.Read

                    ' A row with a NULL in either column is left out of both lists, so the two
                    ' lists stay index-aligned: each volume keeps its own species ID.
                    If Not myReader.IsDBNull(0) AndAlso Not myReader.IsDBNull(1) Then
                        ' Values are added as boxed database objects, without CType, so their
                        ' runtime type is whatever the provider returns. Callers must convert them
                        ' themselves.
                        arlVolumenVerwertet_EfmoR.Add(myReader.GetValue(0))
                        arlBaumartID.Add(myReader.GetValue(1))
                    End If

                Loop

            End If

        Catch ex As Exception
            ' On error, entries already appended stay in both lists, and they remain index-aligned
            ' because each pair is added together.
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetM6StmNkEinzelBA:" + ex.Message
            MsgBox(strMessage)

        Finally

            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If

            If myReader IsNot Nothing Then
                myReader = Nothing
            End If

            If myParam IsNot Nothing Then
                myParam = Nothing
            End If

            If mycmd IsNot Nothing Then
                mycmd = Nothing
            End If
        End Try

    End Sub

#End Region


#End Region


End Class
