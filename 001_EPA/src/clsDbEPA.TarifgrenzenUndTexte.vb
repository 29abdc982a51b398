' Reads M6StueckmasseNK rows through the shared connection clsGlobal.cnnDbWork, and looks up
' tariff units, tariff value limits, machine names, tariff names and multilingual texts through
' clsGlobal.cnnDbHieb. Every routine follows the same path: it opens the shared connection if it
' is closed, builds an OleDbCommand with positional ? parameters, reads the result and hands back
' a value. That value is an object, a list, a Boolean, a string, a number or ByRef outputs. No
' routine closes the connection, so it stays open for the next call. Exceptions are caught and
' shown with MsgBox and are not rethrown, so callers receive the default or partly filled result
' and cannot tell an error from missing data. Option Strict Off lets the Object values from
' GetValue be assigned to typed targets with conversion at run time.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb


Partial Public Class clsDbEPA


    ''' <summary>
    ''' Returns one new clsM6.clsStueckmasse per M6StueckmasseNK row of the given Teilarbeit whose
    ''' BaumartID is above 0 and whose LosNrID is NULL. On no rows or on an error before the first
    ''' row, the result is an empty ArrayList, never Nothing.
    ''' </summary>
    Public Shared Function GetM6StueckmasseNKEnergieHolz(ByVal shtTaID As Short) As ArrayList
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim objStueckmasse As clsM6.clsStueckmasse
        Dim listStueckmasse As New ArrayList
        ' Bound to "BaumartID > ?", so rows with BaumartID 0 or below are left out. That includes
        ' the -3 row that GetM6StueckmasseNKGesamt reads.
        Dim shtBaumartID As Short = 0


        Try
            ' The column order here fixes the ordinals 0 to 14 used below. Reordering or inserting
            ' a column means renumbering every GetValue/IsDBNull index.
            sql = "SELECT IDTeilarbeit, " & _
                        " LosNrID, NbLb, BaumartID, HksSorteID, SortimentName, Bhd_cmmR, Stueckzahl, " & _
                                " Kurzholz, Entrindet, VolumenVerwertet_EfmoR, " & _
                                " VolumenVerwertet_EfmmR, VolumenStueck_EfmoR, " & _
                                " VolumenEnergieholz_EfmmR, VolumenEnergieholz_SrmmR " & _
                                " FROM M6StueckmasseNK " & _
                               " WHERE IDTeilarbeit = ? AND BaumartID > ? And LosNrID IS NULL"

            ' Only a Closed connection is opened. An already open shared connection is reused as
            ' is and is left open afterwards.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbWork
            oleCmd.CommandText = sql

            ' OleDb binds ? placeholders by the order of the Add calls, not by these names. The
            ' IDTeilarbeit parameter must be added before BaumartID to match the WHERE clause.
            oleParam = oleCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTeilarbeit"
            oleParam.Value = shtTaID

            oleParam = oleCmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oleParam.SourceColumn = "BaumartID"
            oleParam.Value = shtBaumartID

            oleReader = oleCmd.ExecuteReader()

            ' Without rows the loop is skipped and the empty list created above is returned.
            If oleReader.HasRows Then
                Do While oleReader.Read()

                    ' A fresh object for each row keeps list entries independent.
                    ' GetM6StueckmasseNKGesamt, by contrast, fills a single object.
                    objStueckmasse = New clsM6.clsStueckmasse

                    With objStueckmasse
                        ' A NULL column leaves the property at its default. Some targets carry an
                        ' Nk prefix the column lacks, for example Entrindet goes to NkEntrindet.
                        If Not oleReader.IsDBNull(0) Then .IDTeilarbeit = oleReader.GetValue(0)
                        If Not oleReader.IsDBNull(1) Then .LosNrID = oleReader.GetValue(1)
                        If Not oleReader.IsDBNull(2) Then .NbLb = oleReader.GetValue(2)
                        If Not oleReader.IsDBNull(3) Then .BaumartID = oleReader.GetValue(3)
                        If Not oleReader.IsDBNull(4) Then .HksSorteID = oleReader.GetValue(4)
                        If Not oleReader.IsDBNull(5) Then .SortimentName = oleReader.GetValue(5)

                        ' GetValue returns Object. The run-time conversion to the property type
                        ' throws into the Catch if the value does not fit, which ends the read
                        ' with the rows collected so far.
                        If Not oleReader.IsDBNull(6) Then .BHD_cmmR = oleReader.GetValue(6)
                        If Not oleReader.IsDBNull(7) Then .Stueckzahl = oleReader.GetValue(7)
                        If Not oleReader.IsDBNull(8) Then .Kurzholz = oleReader.GetValue(8)
                        If Not oleReader.IsDBNull(9) Then .NkEntrindet = oleReader.GetValue(9)
                        If Not oleReader.IsDBNull(10) Then .VolumenVerwertet_EfmoR = oleReader.GetValue(10)
                        If Not oleReader.IsDBNull(11) Then .VolumenVerwertet_EfmmR = oleReader.GetValue(11)
                        If Not oleReader.IsDBNull(12) Then .NkVolumenStueck_EfmoR = oleReader.GetValue(12)
                        If Not oleReader.IsDBNull(13) Then .NkVolumenEnergieholz_EfmmR = oleReader.GetValue(13)
                        If Not oleReader.IsDBNull(14) Then .VolumenEnergieholz_SrmmR = oleReader.GetValue(14)

                    End With

                    listStueckmasse.Add(objStueckmasse)
                    ' Clearing the variable does not touch the entry already added to the list.
                    objStueckmasse = Nothing
                Loop
                ' Shrinks the list's capacity to its element count once all rows are in.
                listStueckmasse.TrimToSize()
            End If

        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetM6StueckmasseNKEnergieHolz:" & ex.Message
            ' After an error the list still holds every row added before the failure, and Finally
            ' returns it as the result.
            MsgBox(ErrMld)
        Finally
            ' Closing the reader frees the shared connection for the next command; the connection
            ' itself stays open.
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If

            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If

            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If

            ' Assigning the function name inside Finally makes the list the return value both
            ' after normal completion and after the Catch.
            GetM6StueckmasseNKEnergieHolz = listStueckmasse

        End Try

    End Function


    ''' <summary>
    ''' Returns the single M6StueckmasseNK row of the given Teilarbeit whose BaumartID is -3, as a
    ''' clsM6.clsStueckmasse. If there is no match or an error occurs, a new empty object is
    ''' returned instead of Nothing.
    ''' </summary>
    Public Shared Function GetM6StueckmasseNKGesamt(ByVal shtTaID As Short) As clsM6.clsStueckmasse
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim objStueckmasse As New clsM6.clsStueckmasse
        ' The fixed value -3 selects the row this function wants. The "> 0" filter of
        ' GetM6StueckmasseNKEnergieHolz excludes it.
        Dim shtBaumartID As Short = -3


        Try
            sql = "SELECT IDTeilarbeit, " & _
                        " LosNrID, NbLb, BaumartID, HksSorteID, SortimentName, Bhd_cmmR, Stueckzahl, " & _
                                " Kurzholz, Entrindet, VolumenVerwertet_EfmoR, " & _
                                " VolumenVerwertet_EfmmR, VolumenStueck_EfmoR, " & _
                                " VolumenEnergieholz_EfmmR, VolumenEnergieholz_SrmmR " & _
                                " FROM M6StueckmasseNK " & _
                               " WHERE IDTeilarbeit = ? AND BaumartID = ? "

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbWork
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTeilarbeit"
            oleParam.Value = shtTaID

            oleParam = oleCmd.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            oleParam.SourceColumn = "BaumartID"
            oleParam.Value = shtBaumartID

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                ' Only the first matching row is used: the loop leaves after one pass, so further
                ' matches in provider order are ignored.
                Do While oleReader.Read()

                    With objStueckmasse
                        If Not oleReader.IsDBNull(0) Then .IDTeilarbeit = oleReader.GetValue(0)
                        If Not oleReader.IsDBNull(1) Then .LosNrID = oleReader.GetValue(1)
                        If Not oleReader.IsDBNull(2) Then .NbLb = oleReader.GetValue(2)
                        If Not oleReader.IsDBNull(3) Then .BaumartID = oleReader.GetValue(3)
                        If Not oleReader.IsDBNull(4) Then .HksSorteID = oleReader.GetValue(4)
                        If Not oleReader.IsDBNull(5) Then .SortimentName = oleReader.GetValue(5)

                        If Not oleReader.IsDBNull(6) Then .BHD_cmmR = oleReader.GetValue(6)
                        If Not oleReader.IsDBNull(7) Then .Stueckzahl = oleReader.GetValue(7)
                        If Not oleReader.IsDBNull(8) Then .Kurzholz = oleReader.GetValue(8)
                        If Not oleReader.IsDBNull(9) Then .NkEntrindet = oleReader.GetValue(9)
                        If Not oleReader.IsDBNull(10) Then .VolumenVerwertet_EfmoR = oleReader.GetValue(10)
                        If Not oleReader.IsDBNull(11) Then .VolumenVerwertet_EfmmR = oleReader.GetValue(11)
                        If Not oleReader.IsDBNull(12) Then .NkVolumenStueck_EfmoR = oleReader.GetValue(12)
                        If Not oleReader.IsDBNull(13) Then .NkVolumenEnergieholz_EfmmR = oleReader.GetValue(13)
                        ' If column 14 is NULL, the GoTo leaves the loop just as Exit Do would.
                        ' Columns 0 to 13 are already set and VolumenEnergieholz_SrmmR keeps its
                        ' default, so the caller gets the same partly filled object either way.
                        If Not oleReader.IsDBNull(14) Then
                            .VolumenEnergieholz_SrmmR = oleReader.GetValue(14)
                        Else
                            GoTo Exit_Function
                        End If

                    End With

                    Exit Do
                Loop

            End If

' The label sits at the end of the Try block. Jumping here runs Finally, which returns
' objStueckmasse.
Exit_Function:

        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetM6StueckmasseNkGesamt:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If

            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If

            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If

            GetM6StueckmasseNKGesamt = objStueckmasse

        End Try

    End Function

    ''' <summary>
    ''' Returns True when at least one M6StueckmasseNK row has both the given Teilarbeit and
    ''' LosNrID. It gives False on no match or on an error.
    ''' </summary>
    Public Shared Function ExistLosM6StueckmasseNK(ByVal shtTaID As Short, ByVal shtLosID As Short) As Boolean
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim bolExist As Boolean = False

        Try
            ' The selected columns are never read; the result depends only on whether any row
            ' matches.
            sql = "SELECT IDTeilarbeit, LosNrID FROM M6StueckmasseNK " & _
                    " WHERE IDTeilarbeit = ? AND LosNrID = ? "

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
                clsGlobal.cnnDbWork.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbWork
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTeilarbeit"
            oleParam.Value = shtTaID

            oleParam = oleCmd.Parameters.Add("@LosNrID", OleDbType.SmallInt)
            oleParam.SourceColumn = "LosNrID"
            oleParam.Value = shtLosID

            oleReader = oleCmd.ExecuteReader()

            ' HasRows answers the question without calling Read. The reader is closed in Finally.
            bolExist = oleReader.HasRows

        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetM6StueckmasseNkGesamt:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If

            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If

            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If

            ExistLosM6StueckmasseNK = bolExist

        End Try

    End Function
    ''' <summary>
    ''' Returns the cost-type text from DefM6ESTStuecksaetze in the column chosen by Sprache: 1
    ''' gives Germ, 2 gives Franz, 3 gives Engl. No row, a NULL value or an error gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetTextKostenart(ByVal Sprache As Short, ByVal shtKostenartID As Short) As String
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader
        ' This initial query is kept for any Sprache outside 1 to 3, so such values fall back to
        ' the German column.
        Dim sql As String = "SELECT Germ FROM DefM6ESTStuecksaetze"
        oleReader = Nothing
        Dim strTextKostenart As String = String.Empty
        Try
            Select Case Sprache
                Case 1
                    sql = "SELECT Germ FROM DefM6ESTStuecksaetze"
                Case 2
                    sql = "SELECT Franz FROM DefM6ESTStuecksaetze"
                Case 3
                    sql = "SELECT Engl FROM DefM6ESTStuecksaetze"
            End Select

            ' The WHERE clause is appended after the language choice. For example, Sprache 2
            ' produces "SELECT Franz FROM DefM6ESTStuecksaetze WHERE IDEST = ?".
            sql = sql & " WHERE IDEST = ? "
            ' Definition lookups use cnnDbHieb, a shared connection separate from the cnnDbWork
            ' one used for M6StueckmasseNK.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDEST", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDEST"
            oleParam.Value = shtKostenartID

            oleReader = oleCmd.ExecuteReader()

            ' Only the first row is read; any further rows with the same IDEST are ignored.
            If oleReader.HasRows Then
                oleReader.Read()
                If Not oleReader.IsDBNull(0) Then
                    strTextKostenart = oleReader.GetValue(0)
                End If

                ' The reader is closed early on success. The IsClosed check in Finally then avoids
                ' closing it a second time.
                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetTextKostenart:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
            GetTextKostenart = strTextKostenart
        End Try
    End Function

    ''' <summary>
    ''' Returns the unit ID of a tariff. Lohnform 1 reads EinheitZeitID from Def1TarifZeit, and
    ''' every other value reads EinheitStueckID from Def1TarifStueck. For example, Lohnform 2 with
    ''' TarifID 7 queries Def1TarifStueck for IDTarifNr 7.
    ''' </summary>
    Public Shared Function GetDef1TarifZeitEinheitID(ByVal Lohnform As Short, ByVal TarifID As Short) As Short
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader
        Dim sql As String = String.Empty
        oleReader = Nothing
        ' This Short starts at 0, so no row, a NULL value or an error all return 0.
        Dim intEinheitID As Short

        Try
            Select Case Lohnform
                Case 1
                    sql = "SELECT EinheitZeitID FROM Def1TarifZeit WHERE IDTarifNr = ? "

                Case Else
                    sql = "SELECT EinheitStueckID FROM Def1TarifStueck WHERE IDTarifNr = ? "

            End Select

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTarifNr"
            oleParam.Value = TarifID

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                oleReader.Read()
                If Not oleReader.IsDBNull(0) Then
                    ' Converting to Short at run time throws OverflowException for values outside
                    ' -32768 to 32767. The Catch then shows a message and 0 is returned.
                    intEinheitID = oleReader.GetValue(0)
                End If

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetDef1TarifZeitEinheitID:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
            GetDef1TarifZeitEinheitID = intEinheitID
        End Try
    End Function

    ''' <summary>
    ''' Returns the time-unit text from DefM6EinheitZeit for the pair IDEHZeit and IDMotormanuell,
    ''' in the column chosen by Sprache. Sprache values outside 1 to 3 fall back to Germ, and an
    ''' empty string is returned when nothing is found.
    ''' </summary>
    Public Shared Function GetTextDefM6EinheitZeit(ByVal Sprache As Short, ByVal EinheitID As Integer, ByVal IDMotormanuell As Short) As String
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader
        Dim sql As String = "SELECT Germ FROM DefM6EinheitZeit"
        oleReader = Nothing
        Dim strTextEinheitZeit As String = String.Empty
        Try
            Select Case Sprache
                Case 1
                    sql = "SELECT Germ FROM DefM6EinheitZeit"
                Case 2
                    sql = "SELECT Franz FROM DefM6EinheitZeit"
                Case 3
                    sql = "SELECT Engl FROM DefM6EinheitZeit"
            End Select

            sql = sql & " WHERE IDEHZeit = ? AND IDMotormanuell = ? "
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            ' This key is bound as a 32-bit Integer, unlike the SmallInt IDs elsewhere. It must be
            ' added before IDMotormanuell to match the placeholder order.
            oleParam = oleCmd.Parameters.Add("@IDEHZeit", OleDbType.Integer)
            oleParam.SourceColumn = "IDEHZeit"
            oleParam.Value = EinheitID

            oleParam = oleCmd.Parameters.Add("@IDMotormanuell", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDMotormanuell"
            oleParam.Value = IDMotormanuell

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                oleReader.Read()
                If Not oleReader.IsDBNull(0) Then
                    strTextEinheitZeit = oleReader.GetValue(0)
                End If

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetTextDefM6EinheitZeit:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
            GetTextDefM6EinheitZeit = strTextEinheitZeit
        End Try
    End Function

    ''' <summary>
    ''' Reads every Def1TarifZeitWert row of a tariff, sorted by BezugVon and then BezugBis, and
    ''' reports the range limits and the values of the first and last rows through the ByRef
    ''' arguments. When there are no rows, the ByRef arguments keep the values the caller passed in.
    ''' </summary>
    Public Shared Sub GetDef1TarifZeitWertGrenzen(ByVal TarifID As Short, ByVal SqlFilter As String, ByRef BezugVonMin As Single, _
    ByRef BezugBisMax As Single, _
    ByRef WertLeistungMaschineFirst As Single, _
    ByRef WertLeistungMaschineLast As Single, _
    ByRef WertArbeiterFirst As Single, _
    ByRef WertArbeiterLast As Single, _
    ByRef WertMSaegeFirst As Single, _
    ByRef WertMSaegeLast As Single)

        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        ' The counter is used only to tell the first row apart, so the First outputs are set
        ' exactly once.
        Dim intRecordCount As Integer = 0

        ' These locals are not reset per row, so a NULL column keeps the previous row's value. For
        ' example, a NULL WertMSaege in the last row leaves WertMSaegeLast equal to the row before
        ' it.
        Dim sngBezugVon As Single
        Dim sngWertMSaege As Single
        Dim sngWertArbeiter As Single
        Dim sngWertLeistungMaschine As Single

        Try
            ' The ORDER BY makes "first" the row with the smallest BezugVon and "last" the row
            ' with the largest BezugVon, with ties broken by BezugBis.
            sql = "SELECT BezugVon, BezugBis, WertLeistungMaschine, WertArbeiter, WertMSaege" & _
                  " FROM Def1TarifZeitWert" & _
                  " WHERE " & _
                  " IDTarifNr = ? ORDER BY BezugVon, BezugBis"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTarifNr"
            oleParam.Value = TarifID

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                Do While oleReader.Read()

                    If Not oleReader.IsDBNull(0) Then sngBezugVon = oleReader.GetValue(0)
                    ' Overwritten on every row, so BezugBisMax ends as the BezugBis of the last
                    ' sorted row. For example, rows (0,10) and (10,20) give BezugVonMin 0 and
                    ' BezugBisMax 20, with First values from the first row and Last values from
                    ' the second.
                    If Not oleReader.IsDBNull(1) Then BezugBisMax = oleReader.GetValue(1)
                    If Not oleReader.IsDBNull(2) Then sngWertLeistungMaschine = oleReader.GetValue(2)
                    If Not oleReader.IsDBNull(3) Then sngWertArbeiter = oleReader.GetValue(3)
                    If Not oleReader.IsDBNull(4) Then sngWertMSaege = oleReader.GetValue(4)

                    ' Only the first sorted row sets the minimum and the First values; later rows
                    ' only update the Last values.
                    If intRecordCount = 0 Then
                        BezugVonMin = sngBezugVon
                        WertLeistungMaschineFirst = sngWertLeistungMaschine
                        WertArbeiterFirst = sngWertArbeiter
                        WertMSaegeFirst = sngWertMSaege
                    End If
                    'For last record
                    WertLeistungMaschineLast = sngWertLeistungMaschine
                    WertArbeiterLast = sngWertArbeiter
                    WertMSaegeLast = sngWertMSaege

                    intRecordCount += 1
                Loop

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetDef1TarifZeitWertGrenzen:" & ex.Message
            ' ByRef outputs already assigned before an error keep their values, so after a failure
            ' the caller may hold a mix of new and passed-in values.
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Works like GetDef1TarifZeitWertGrenzen for piece tariffs, reading Def1TarifStueckWert. It
    ''' reports the lowest BezugVon, the last row's BezugBis, and Lohnkosten and Sachkosten of the
    ''' first and last sorted rows through ByRef. With no rows, the arguments stay as passed in.
    ''' </summary>
    Public Shared Sub GetDef1TarifStueckWertGrenzen(ByVal TarifID As Short, ByRef BezugVonMin As Single, _
    ByRef BezugBisMax As Single, _
    ByRef LohnkostenFirst As Single, _
    ByRef LohnkostenLast As Single, _
    ByRef SachkostenFirst As Single, _
    ByRef SachkostenLast As Single)

        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim intRecordCount As Integer = 0

        ' These locals carry over between rows, so a NULL cost column repeats the previous row's
        ' value in the Last outputs.
        Dim sngBezugVon As Single
        Dim sngLohnkosten As Single
        Dim sngSachkosten As Single

        Try
            sql = "SELECT BezugVon, BezugBis, Lohnkosten, Sachkosten" & _
                  " FROM Def1TarifStueckWert" & _
                  " WHERE" & _
                  " IDTarifNr = ? ORDER BY BezugVon, BezugBis"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTarifNr"
            oleParam.Value = TarifID

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                Do While oleReader.Read()

                    If Not oleReader.IsDBNull(0) Then sngBezugVon = oleReader.GetValue(0)
                    ' Written on every row, so the value left is the BezugBis of the row that
                    ' sorts last.
                    If Not oleReader.IsDBNull(1) Then BezugBisMax = oleReader.GetValue(1)
                    If Not oleReader.IsDBNull(2) Then sngLohnkosten = oleReader.GetValue(2)
                    If Not oleReader.IsDBNull(3) Then sngSachkosten = oleReader.GetValue(3)

                    ' The first sorted row alone supplies BezugVonMin and the First costs.
                    If intRecordCount = 0 Then
                        BezugVonMin = sngBezugVon
                        LohnkostenFirst = sngLohnkosten
                        SachkostenFirst = sngSachkosten
                    End If
                    'For last record
                    LohnkostenLast = sngLohnkosten
                    SachkostenLast = sngSachkosten

                    intRecordCount += 1
                Loop

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetDef1TarifStueckWertGrenzen:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns MaschName from Def1Maschine for the given IDMasch. No row, a NULL name or an error
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function GetDef1MaschineName(ByVal IdMaschine As Short) As String

        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim strName As String = String.Empty

        Try
            sql = "SELECT MaschName FROM Def1Maschine" & _
                  " WHERE IDMasch = ? "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDMasch", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDMasch"
            oleParam.Value = IdMaschine


            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                oleReader.Read()
                If Not oleReader.IsDBNull(0) Then
                    ' The Object from GetValue is converted to String at run time; only the first
                    ' matching row is used.
                    strName = oleReader.GetValue(0)
                End If

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetDef1MaschineName:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
            GetDef1MaschineName = strName
        End Try
    End Function
    ''' <summary>
    ''' Returns Tarifname from Def1TarifStueck for the given IDTarifNr. No row, a NULL value or an
    ''' error gives an empty string.
    ''' </summary>
    Public Shared Function GetDef1TarifStueck_TarifName(ByVal TarifID As Short) As String
        Dim oleCmd As New OleDbCommand
        Dim oleParam As New OleDbParameter
        Dim oleReader As OleDbDataReader = Nothing
        Dim sql As String
        Dim strTarifName As String = String.Empty

        Try
            sql = "SELECT Tarifname FROM Def1TarifStueck" & _
                  " WHERE IDTarifNr = ? "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            oleCmd.Connection = clsGlobal.cnnDbHieb
            oleCmd.CommandText = sql

            oleParam = oleCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
            oleParam.SourceColumn = "IDTarifNr"
            oleParam.Value = TarifID

            oleReader = oleCmd.ExecuteReader()

            If oleReader.HasRows Then
                oleReader.Read()
                If Not oleReader.IsDBNull(0) Then
                    ' Only the first row is read; the name is returned unchanged as stored in the
                    ' table.
                    strTarifName = oleReader.GetValue(0)
                End If

                oleReader.Close()
                oleCmd = Nothing
            End If
        Catch ex As Exception
            Dim ErrMld As String
            ErrMld = "Fehler Routine clsDbEPA.GetDef1TarifStueck_TarifName:" & ex.Message
            MsgBox(ErrMld)
        Finally
            If Not (oleReader Is Nothing) AndAlso oleReader.IsClosed = False Then
                oleReader.Close()
            End If
            If Not (oleReader Is Nothing) Then
                oleReader = Nothing
            End If
            If Not (oleParam Is Nothing) Then
                oleParam = Nothing
            End If
            If Not (oleCmd Is Nothing) Then
                oleCmd = Nothing
            End If
            GetDef1TarifStueck_TarifName = strTarifName
        End Try
    End Function
End Class
