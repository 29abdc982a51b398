' Looks up values for cuts (Hiebe) and for series in the database behind the shared connection
' clsGlobal.cnnDbHieb, and deletes a series' cuts. Each shared function opens that connection if
' it is closed, runs one SELECT, reads it row by row and assigns its result inside Finally, so a
' caught error yields the running value (0 if nothing was read yet) after a message box. Three
' lookups share the same RIGHT JOIN of M1HiebID to EHDefVariante on the variant column and differ
' only in the column they read. The delete routine runs all its statements in one transaction on
' that same connection, which is left open for later calls.
Imports System.Data.OleDb
Imports System.Data.Common

Partial Public Class clsDbEPA

    Public Class objDBConnect
    End Class

    '*****************************************************************
    'GetmBHDBereich Hier wird der Soll Brusthöhendurchmesser
    'bei Ernte- und Pflegeingriffen ermittelt für die jeweilige
    'Serie und die jeweiligen Hiebe
    '*****************************************************************
    Public Shared Function FnGetmBHDBereich(ByVal intSerieID As Integer, ByVal intModellhiebID As Integer, ByVal intSumAushieb As Integer) As Single

        ' Held as Double while summing and narrowed to Single only when the function returns.
        Dim sngTemp As Double = 0
        Dim strSQL As String
        Dim cmdDbSelect As New OleDbCommand
        Dim mparam As New OleDbParameter
        Dim dbReaderSelect As OleDbDataReader = Nothing

        Try

            ' Each group's sum weights the mean diameter by its share of the removed quantity,
            ' e.g. MengeAushieb 30 and 70 with intSumAushieb 100 and MittlBHD_cm 20 and 30 give
            ' 0.3*20 + 0.7*30 = 27. HAVING keeps the groups of the series in which the cut is
            ' either the main or the partner cut. The values are concatenated into the text, so no
            ' parameters are bound here.
            strSQL = "SELECT Sum([MengeAushieb] / " & intSumAushieb & " * [M0SerienExternSchaetzung]![MittlBHD_cm]) AS Anteil FROM M0SerienExternSchaetzung GROUP BY M0SerienExternSchaetzung.IDSerie, " & _
                "M0SerienExternSchaetzung.ModellHiebID, M0SerienExternSchaetzung.ModellHiebIDPartner HAVING (((M0SerienExternSchaetzung.IDSerie)= " & intSerieID & " ) AND ((M0SerienExternSchaetzung.ModellHiebID)= " & intModellhiebID & "  )) " & _
                "OR (((M0SerienExternSchaetzung.IDSerie)= " & intSerieID & " ) AND ((M0SerienExternSchaetzung.ModellHiebIDPartner)= " & intModellhiebID & "   ))"
            ' Opened on demand and never closed here, because every method in this file and other
            ' callers reuse the same connection.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdDbSelect.Connection = clsGlobal.cnnDbHieb
            cmdDbSelect.CommandText = strSQL

            dbReaderSelect = cmdDbSelect.ExecuteReader

            ' The sums of all non-null groups read are added up, so a cut found both as main cut
            ' and as partner cut counts fully.
            If dbReaderSelect.HasRows Then
                ' More than one group can match (different partner combinations), so all rows are
                ' read rather than only the first.
                Do While dbReaderSelect.Read
                    If dbReaderSelect.IsDBNull(0) = False Then
                        ' 0=Anteil
                        sngTemp += CDbl(dbReaderSelect.GetValue(0))
                    End If
                Loop
            End If

        Catch excDb As Exception
            ' The exception is not rethrown, so the caller receives whatever sum was reached
            ' before the failure.
            Dim strError As String = "Fehler " & "Routine clsDbEPA.FnGetmBHDBereich:" & excDb.Message
            MsgBox(strError)
        Finally
            ' The reader is closed before the next command runs on the shared connection, since an
            ' open reader blocks further commands on it.
            If dbReaderSelect IsNot Nothing AndAlso Not dbReaderSelect.IsClosed Then dbReaderSelect.Close()
            If dbReaderSelect IsNot Nothing Then dbReaderSelect = Nothing
            If mparam IsNot Nothing Then mparam = Nothing
            If cmdDbSelect IsNot Nothing Then cmdDbSelect = Nothing

            ' Assigning the result in Finally makes the function return a value even after the
            ' Catch has shown the error.
            FnGetmBHDBereich = sngTemp
        End Try

    End Function

    '*****************************************************************
    'FnGetEHVariantenTyp
    'SELECT M1HiebID.Variante, EHDefVariante.TypVarianteID FROM EHDefVariante RIGHT JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante WHERE (M1HiebID.IDHieb =?)
    '*****************************************************************
    Public Shared Function FnGetEHVariantenTyp(ByVal intHiebid As Integer) As Integer

        Dim intFuGroessenkennzahl As Integer = 0
        Dim dbReaderSelect As OleDbDataReader = Nothing
        Dim cmdDbSelect As New OleDbCommand
        Dim mparam As New OleDbParameter
        Dim strSQL As String

        Try
            ' The RIGHT JOIN keeps the M1HiebID row when no variant matches, so TypVarianteID
            ' arrives as NULL and the result stays 0.
            strSQL = "SELECT M1HiebID.Variante, EHDefVariante.TypVarianteID FROM EHDefVariante RIGHT JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante WHERE (M1HiebID.IDHieb =?) "
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdDbSelect.Connection = clsGlobal.cnnDbHieb
            cmdDbSelect.CommandText = strSQL

            ' The ? placeholder is bound by position under OleDb; the parameter name serves only
            ' as a label.
            mparam = cmdDbSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            mparam.SourceColumn = "IDHieb"
            mparam.Value = intHiebid
            dbReaderSelect = cmdDbSelect.ExecuteReader

            If dbReaderSelect.HasRows Then
                Do While dbReaderSelect.Read
                    ' If several rows are returned, the last non-null value overwrites the earlier
                    ' ones.
                    If dbReaderSelect.IsDBNull(1) = False Then
                        ' 1=TypVarianteID
                        intFuGroessenkennzahl = CInt(dbReaderSelect.GetValue(1))
                    End If
                Loop
            End If

        Catch excDb As Exception
            Dim strError As String = "Fehler " & "Routine clsDbEPA.FnGetEHVariantenTyp:" & excDb.Message
            MsgBox(strError)
            ' Unlike the sibling lookups, the error is rethrown after the message, so callers do
            ' not receive the default 0.
            Throw
        Finally
            If dbReaderSelect IsNot Nothing AndAlso Not dbReaderSelect.IsClosed Then dbReaderSelect.Close()
            If dbReaderSelect IsNot Nothing Then dbReaderSelect = Nothing
            If mparam IsNot Nothing Then mparam = Nothing
            If cmdDbSelect IsNot Nothing Then cmdDbSelect = Nothing

            ' On a rethrow this assignment still runs, but the exception reaches the caller and
            ' the value is not used.
            FnGetEHVariantenTyp = intFuGroessenkennzahl
        End Try

    End Function

    '*****************************************************************
    'FnGetEHVariantenZopf
    'SELECT M1HiebID.Variante, EHDefVariante.Zopfdurchmesser_cm FROM EHDefVariante RIGHT JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante WHERE (M1HiebID.IDHieb =?)
    '*****************************************************************
    Public Shared Function FnGetEHVariantenZopf(ByVal intHiebid As Integer) As Integer

        Dim intFuGroessenkennzahl As Integer = 0
        Dim dbReaderSelect As OleDbDataReader = Nothing
        Dim cmdDbSelect As New OleDbCommand
        Dim mparam As New OleDbParameter
        Dim strSQL As String

        Try
            ' The query is the same as the type lookup, with Zopfdurchmesser_cm in column 1 in
            ' place of TypVarianteID.
            strSQL = "SELECT M1HiebID.Variante, EHDefVariante.Zopfdurchmesser_cm FROM EHDefVariante RIGHT JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante WHERE (M1HiebID.IDHieb =?) "
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdDbSelect.Connection = clsGlobal.cnnDbHieb
            cmdDbSelect.CommandText = strSQL

            mparam = cmdDbSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            mparam.SourceColumn = "IDHieb"
            mparam.Value = intHiebid
            dbReaderSelect = cmdDbSelect.ExecuteReader

            If dbReaderSelect.HasRows Then
                Do While dbReaderSelect.Read
                    ' CInt rounds any fractional diameter to the nearest integer and sends halves
                    ' to the even neighbour, e.g. 7.5 becomes 8 and 6.5 becomes 6.
                    If dbReaderSelect.IsDBNull(1) = False Then
                        ' 1=Zopfdurchmesser_cm
                        intFuGroessenkennzahl = CInt(dbReaderSelect.GetValue(1))
                    End If
                Loop
            End If

        Catch excDb As Exception
            Dim strError As String = "Fehler " & "Routine clsDbEPA.FnGetEHVariantenZopf:" & excDb.Message
            MsgBox(strError)
        Finally
            If dbReaderSelect IsNot Nothing AndAlso Not dbReaderSelect.IsClosed Then dbReaderSelect.Close()
            If dbReaderSelect IsNot Nothing Then dbReaderSelect = Nothing
            If mparam IsNot Nothing Then mparam = Nothing
            If cmdDbSelect IsNot Nothing Then cmdDbSelect = Nothing

            FnGetEHVariantenZopf = intFuGroessenkennzahl
        End Try

    End Function

    '*****************************************************************
    ' FnGetEHDuBereichHieb
    '*****************************************************************
    Public Shared Function FnGetEHDuBereichHieb(ByVal intHiebid As Integer) As Integer

        Dim intFuGroessenkennzahl As Integer = 0
        Dim dbReaderSelect As OleDbDataReader = Nothing
        Dim cmdDbSelect As New OleDbCommand
        Dim mparam As New OleDbParameter
        Dim strSQL As String

        Try
            ' Only one column is selected here, so the value is read from index 0 instead of index
            ' 1.
            strSQL = "SELECT EHDefVariante.DuBereichID FROM EHDefVariante RIGHT JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante WHERE (M1HiebID.IDHieb = ?)"
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdDbSelect.Connection = clsGlobal.cnnDbHieb
            cmdDbSelect.CommandText = strSQL

            mparam = cmdDbSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            mparam.SourceColumn = "IDHieb"
            mparam.Value = intHiebid
            dbReaderSelect = cmdDbSelect.ExecuteReader

            If dbReaderSelect.HasRows Then
                Do While dbReaderSelect.Read
                    ' A cut without a matching variant or with a NULL DuBereichID leaves the
                    ' result at 0.
                    If dbReaderSelect.IsDBNull(0) = False Then
                        ' 0=DU_Bereichid
                        intFuGroessenkennzahl = CInt(dbReaderSelect.GetValue(0))
                    End If
                Loop
            End If

        Catch excDb As Exception
            Dim strError As String = "Fehler " & "Routine clsDbEPA.FnGetEHDuBereichHieb:" & excDb.Message
            MsgBox(strError)
        Finally
            If dbReaderSelect IsNot Nothing AndAlso Not dbReaderSelect.IsClosed Then dbReaderSelect.Close()
            If dbReaderSelect IsNot Nothing Then dbReaderSelect = Nothing
            If mparam IsNot Nothing Then mparam = Nothing
            If cmdDbSelect IsNot Nothing Then cmdDbSelect = Nothing

            FnGetEHDuBereichHieb = intFuGroessenkennzahl
        End Try

    End Function

    '*****************************************************************
    'Löschen der Serie mit allen Teilbeständen, Hiebe
    '*****************************************************************
    Public Shared Sub DeleteTabelleEPASerienHiebe(ByVal SerieID As Integer)

        Dim strSQLDelete, strError As String
        Dim hl As Integer
        ' Receives each list entry, which ArrayList stores as Object, converted to Integer on
        ' assignment.
        Dim ic As Integer = 0
        Dim HiebIdListe As ArrayList
        Dim trans As OleDbTransaction = Nothing
        Dim cmdDbDelete As New OleDbCommand
        Dim mparam As New OleDbParameter

        Try

            ' The ID list is fetched before the transaction starts; an empty list skips the loop
            ' and only the reset below runs.
            HiebIdListe = GetSerienHiebIdListeEPA(SerieID)

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            ' All statements run in one transaction; an exception inside the loop rolls back earlier
            ' deletes and the reset is not applied.
            trans = clsGlobal.cnnDbHieb.BeginTransaction()
            ' One DELETE per cut ID, each bound to the transaction; under OleDb a command on a
            ' connection with a pending transaction must carry that transaction or it fails.
            For hl = 0 To HiebIdListe.Count - 1
                ic = HiebIdListe.Item(hl)
                ' The statement is built from the strDelete prefix followed by this FROM clause.
                strSQLDelete = strDelete & " FROM M1HiebID WHERE IDHieb = ? "
                cmdDbDelete = New OleDbCommand(strSQLDelete, clsGlobal.cnnDbHieb, trans)
                mparam = cmdDbDelete.Parameters.Add("@IDHieb", OleDbType.Integer)
                mparam.SourceColumn = "IDHieb"
                mparam.Value = ic
                cmdDbDelete.ExecuteNonQuery()
            Next

            ' The series' assignment rows are set back to 0 so they no longer refer to the cuts
            ' deleted above; this runs inside the same transaction.
            strSQLDelete = "UPDATE M0SerienZuordnung SET HiebIDNeu = 0, HiebIDNeuPartner = 0 WHERE IDSerie = ? "
            cmdDbDelete = New OleDbCommand(strSQLDelete, clsGlobal.cnnDbHieb, trans)
            mparam = cmdDbDelete.Parameters.Add("@IDSerie", OleDbType.Integer)
            mparam.SourceColumn = "IDSerie"
            mparam.Value = SerieID
            cmdDbDelete.ExecuteNonQuery()
            ' Nothing is persisted until this commit; deletes and reset become visible together.
            trans.Commit()

            If mparam IsNot Nothing Then mparam = Nothing
            If cmdDbDelete IsNot Nothing Then cmdDbDelete = Nothing

        Catch excDb As Exception
            ' After a commit or rollback the transaction's Connection is Nothing, so this check
            ' prevents rolling back a transaction that has already ended.
            If trans IsNot Nothing AndAlso trans.Connection IsNot Nothing Then trans.Rollback()
            strError = "Fehler clsDbEPA.DeleteTabelleEPASerienHiebe: " & excDb.Message
            MsgBox(strError)
            ' Rethrown after rollback and message, so the caller knows the series was left
            ' unchanged.
            Throw
        Finally
        End Try

    End Sub

End Class
