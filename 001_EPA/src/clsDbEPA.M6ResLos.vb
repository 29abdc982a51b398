' Reads lot records and summed cut-piece figures from the shared OleDb connections into ArrayLists
' or into a clsTeilarbeit. Each method builds a SQL string and opens clsGlobal.cnnDbWork
' (cnnDbHieb for the sub-work lots) only if it is closed, leaving it open afterwards. It then maps
' every reader row to a clsM6 or clsGlobal object, skipping DBNull columns so those fields keep
' their defaults. Hut IDs go in as positional ? parameters, while caller filter strings are
' spliced into the WHERE clause as raw SQL text. Exceptions are shown in a message box and
' swallowed, so callers get whatever was collected before the failure.
Imports System.Data.OleDb
Imports System.Collections

Partial Public Class clsDbEPA

#Region "M6"

  ''' <summary>
  ''' Adds the Baumart/Kollektiv/LosNr keys of one Teilarbeit within one Hieb to oTeilarbeit through
  ''' LosHinzufügen, sorted by IDBa, IDKollektiv, IDLosNr; lots already held by oTeilarbeit are not
  ''' removed.
  ''' </summary>
  Public Shared Sub ReadM6TeilarbeitLos(ByVal intHiebID As Integer, ByRef oTeilarbeit As clsTeilarbeit)
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbdTmd As OleDb.OleDbParameter
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing

    dbcTmd = New OleDb.OleDbCommand
    dbdTmd = New OleDb.OleDbParameter

    Dim ex As Exception
    Dim strErrMsg As String

    Try
      ' Methodendeklarationen
      Dim strSQL As String
      Dim sSortID As Short
      Dim oLos As clsTeilarbeit.TeilarbeitLos

      ' The Teilarbeit's own ID is the second filter value and is bound as SmallInt, so it has to
      ' fit a Short.
      sSortID = oTeilarbeit.ID

      strSQL = "SELECT IDBa, " & _
               "IDKollektiv, " & _
               "IDLosNr " & _
               "FROM   M6TeilarbeitLos " & _
               "WHERE  (IDHieb = ? " & _
               " AND IDTeilarbeit = ? ) " & _
               "ORDER BY IDBa, IDKollektiv, IDLosNr; "

      ' This query runs on cnnDbHieb, while every other method in this file reads from cnnDbWork.
      If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
      dbcTmd.Connection = clsGlobal.cnnDbHieb

      dbcTmd.CommandText = strSQL

      ' OleDb binds ? markers by position, not by name, so the Add calls must stay in the same
      ' order as the ? marks in strSQL (IDHieb first, IDTeilarbeit second).
      dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
      dbdTmd.SourceColumn = "IDHieb"
      dbdTmd.Value = intHiebID

      dbdTmd = dbcTmd.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
      dbdTmd.SourceColumn = "IDTeilarbeit"
      dbdTmd.Value = sSortID

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader
      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oLos = New clsTeilarbeit.TeilarbeitLos

          With oLos

            ' GetInt16 needs a 16-bit integer column; any other column type throws, which ends in
            ' the Catch and leaves the lots read so far in oTeilarbeit.
            If Not dbrTmd.IsDBNull(0) Then .BaumartID = dbrTmd.GetInt16(0)
            If Not dbrTmd.IsDBNull(1) Then .KollektivID = dbrTmd.GetInt16(1)
            If Not dbrTmd.IsDBNull(2) Then .LosNrID = dbrTmd.GetInt16(2)

          End With

          ' Each row becomes a new TeilarbeitLos instance, so no two added entries share an
          ' object.
          oTeilarbeit.LosHinzufügen(oLos)

        Loop
      End If
    Catch ex
      ' The error is only shown, not rethrown, so the caller cannot tell a failed read from a
      ' Teilarbeit without lots.
      strErrMsg = "Fehler Routine clsDbEPA.ReadM6TeilarbeitLos:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      ' Closing the reader here releases the shared connection, which stays open, for the next
      ' command.
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbdTmd Is Nothing Then dbdTmd = Nothing

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' strBAFilter is inserted right after "IDHieb = ?" inside the parentheses, so it must be empty
  ''' or begin with AND; e.g. " AND IDBa = 3" yields "WHERE (IDHieb = ?  AND IDBa = 3)". Rows are
  ''' appended to arlESTLosListe, which is not cleared first.
  ''' </summary>
  Public Shared Sub ReadM6ResLos(ByVal intHiebID As Integer, ByVal strBAFilter As String, ByRef arlESTLosListe As ArrayList)
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbdTmd As OleDb.OleDbParameter
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing

    dbcTmd = New OleDb.OleDbCommand
    dbdTmd = New OleDb.OleDbParameter

    Dim ex As Exception
    Dim strErrMsg As String

    Try
      ' Methodendeklarationen
      Dim strSQL As String
      Dim oLos As clsM6.clsM6Los

      strSQL = "SELECT IDKollektiv, " & _
               "IDLosNr, " & _
               "IDBa, " & _
               "SortimentName, " & _
               "HKSSorteID, " & _
               "KurzHolz, " & _
               "Entrindet, " & _
               "Mittenring, " & _
               "Vermessen, " & _
               "Abgelaengt, " & _
               "Gesetzt, " & _
               "Abgelegt, " & _
               "SumEfmoR, " & _
               "SumEfmmR, " & _
               "Anzahl, " & _
               "NbLb " & _
               " FROM   M6ResLos " & _
               " WHERE (IDHieb = ? " & strBAFilter & ") " & _
               " ORDER BY IDBa, IDKollektiv, IDLosNr; "

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
      dbdTmd.SourceColumn = "IDHieb"
      dbdTmd.Value = intHiebID

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader
      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oLos = New clsM6.clsM6Los

          With oLos
            ' The column order differs from ReadM6TeilarbeitLos: here ordinal 0 is IDKollektiv and
            ' ordinal 2 is IDBa, matching the SELECT list above.
            If Not dbrTmd.IsDBNull(0) Then .KollektivID = dbrTmd.GetInt16(0)
            If Not dbrTmd.IsDBNull(1) Then .LosNrID = dbrTmd.GetInt16(1)
            If Not dbrTmd.IsDBNull(2) Then .BaumartID = dbrTmd.GetInt16(2)
            If Not dbrTmd.IsDBNull(3) Then .SortimentName = dbrTmd.GetString(3)
            If Not dbrTmd.IsDBNull(4) Then .HKSSorteID = dbrTmd.GetInt16(4)
            If Not dbrTmd.IsDBNull(5) Then .KurzHolz = dbrTmd.GetBoolean(5)
            If Not dbrTmd.IsDBNull(6) Then .Entrindet = dbrTmd.GetBoolean(6)
            If Not dbrTmd.IsDBNull(7) Then .Mittenring = dbrTmd.GetBoolean(7)
            If Not dbrTmd.IsDBNull(8) Then .Vermessen = dbrTmd.GetBoolean(8)
            If Not dbrTmd.IsDBNull(9) Then .Abgelaengt = dbrTmd.GetBoolean(9)
            If Not dbrTmd.IsDBNull(10) Then .Gesetzt = dbrTmd.GetBoolean(10)
            If Not dbrTmd.IsDBNull(11) Then .Abgelegt = dbrTmd.GetBoolean(11)
            ' GetFloat reads a single-precision column; SumEfmoR and SumEfmmR must be stored as
            ' Single for this cast-free read.
            If Not dbrTmd.IsDBNull(12) Then .SumVol_EfmoR = dbrTmd.GetFloat(12)
            If Not dbrTmd.IsDBNull(13) Then .SumVol_EfmmR = dbrTmd.GetFloat(13)
          End With

          arlESTLosListe.Add(oLos)
          oLos = Nothing

        Loop

        ' TrimToSize runs only when rows were read; with no rows the list keeps its capacity.
        arlESTLosListe.TrimToSize()
      End If
    Catch ex
      strErrMsg = "Fehler Routine clsDbEPA.ReadM6ResLos:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbdTmd Is Nothing Then dbdTmd = Nothing

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Follows the two-stage pattern of FnGetM6ResLos: one run bound with hut ID and HKS sort ID, and
  ''' if it gives no rows, a second run bound with hut ID and Gesetzt = True. A clsM6Los is added
  ''' per returned row.
  ''' </summary>
  Public Shared Function FnGetM6ResLosNachkalkulation(ByVal intHiebID As Integer, ByVal intHKSSorteID As Int16, ByVal strBAFilter As String) As ArrayList
    Dim strSql As String = String.Empty
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing

    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbdTmd As OleDb.OleDbParameter
    dbcTmd = New OleDb.OleDbCommand
    dbdTmd = New OleDb.OleDbParameter

    Dim ArLosListe As New ArrayList

    Dim ex As Exception
    Dim strErrMsg As String

    Try
      ' Methodendeklarationen
      Dim oLos As clsM6.clsM6Los

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSql

      dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
      dbdTmd.SourceColumn = "IDHieb"
      dbdTmd.Value = intHiebID

      dbdTmd = dbcTmd.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
      dbdTmd.SourceColumn = "HKSSorteID"
      dbdTmd.Value = intHKSSorteID

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' The first reader must be closed and its parameters cleared before the command is rebound
      ' and executed again on the same connection.
      If Not dbrTmd.HasRows Then
        dbrTmd.Close()

        dbcTmd.Parameters.Clear()
        dbcTmd.CommandText = strSql

        dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
        dbdTmd.SourceColumn = "IDHieb"
        dbdTmd.Value = intHiebID

        dbdTmd = dbcTmd.Parameters.Add("@Gesetzt", OleDbType.Boolean)
        dbdTmd.SourceColumn = "Gesetzt"
        dbdTmd.Value = True

        ' Daten ermitteln
        dbrTmd = dbcTmd.ExecuteReader
      End If

      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oLos = New clsM6.clsM6Los

          With oLos

          End With

          ArLosListe.Add(oLos)
          oLos = Nothing

        Loop

        ArLosListe.TrimToSize()
      End If
    Catch ex
      strErrMsg = "Fehler Function clsDbEPA.FnGetM6ResLosNachkalkulation:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbdTmd Is Nothing Then dbdTmd = Nothing

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing

      ' Assigned in Finally, so the caller always receives a list, empty or partly filled when an
      ' error occurred.
      FnGetM6ResLosNachkalkulation = ArLosListe
    End Try

  End Function

  ''' <summary>
  ''' Returns the lots of one Hieb for one HKS sort; if that sort has none, it falls back to all
  ''' lots of the Hieb marked Gesetzt. strBAFilter is appended to both WHERE clauses and must be
  ''' empty or start with AND.
  ''' </summary>
  Public Shared Function FnGetM6ResLos(ByVal intHiebID As Integer, ByVal intHKSSorteID As Int16, ByVal strBAFilter As String) As ArrayList
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbdTmd As OleDb.OleDbParameter
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing
    dbcTmd = New OleDb.OleDbCommand
    dbdTmd = New OleDb.OleDbParameter

    Dim ArLosListe As New ArrayList

    Dim ex As Exception
    Dim strErrMsg As String

    Try
      ' Methodendeklarationen

      Dim strSQL As String
      Dim oLos As clsM6.clsM6Los

      ' First attempt: parameter order is IDHieb then HKSSorteID, matching the two ? marks.
      strSQL = "SELECT IDKollektiv, " & _
               "IDLosNr, " & _
               "IDBa, " & _
               "SortimentName, " & _
               "HKSSorteID, " & _
               "KurzHolz, " & _
               "Entrindet, " & _
               "Mittenring, " & _
               "Vermessen, " & _
               "Abgelaengt, " & _
               "Gesetzt, " & _
               "Abgelegt, " & _
               "SumEfmoR, " & _
               "SumEfmmR, " & _
               "Anzahl, " & _
               "NbLb " & _
               " FROM   M6ResLos " & _
               " WHERE (IDHieb = ? " & _
               "And HKSSorteID = ? " & strBAFilter & ") " & _
               " ORDER BY IDBa, IDKollektiv, IDLosNr;"

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
      dbdTmd.SourceColumn = "IDHieb"
      dbdTmd.Value = intHiebID

      dbdTmd = dbcTmd.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
      dbdTmd.SourceColumn = "HKSSorteID"
      dbdTmd.Value = intHKSSorteID

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' No lot for the requested sort: the reader is closed and the parameters cleared so the same
      ' command can be reused with a different SQL text and parameter set.
      If Not dbrTmd.HasRows Then
        dbrTmd.Close()

        dbcTmd.Parameters.Clear()

        ' Fallback query ignores the HKS sort and instead keeps only lots with Gesetzt = True,
        ' still restricted to the Hieb and strBAFilter.
        strSQL = "SELECT IDKollektiv, " & _
                 "IDLosNr, " & _
                 "IDBa, " & _
                 "SortimentName, " & _
                 "HKSSorteID, " & _
                 "KurzHolz, " & _
                 "Entrindet, " & _
                 "Mittenring, " & _
                 "Vermessen, " & _
                 "Abgelaengt, " & _
                 "Gesetzt, " & _
                 "Abgelegt, " & _
                 "SumEfmoR, " & _
                 "SumEfmmR, " & _
                 "Anzahl, " & _
                 "NbLb " & _
                 "FROM   M6ResLos " & _
                 "WHERE (IDHieb = ? " & _
                 "And Gesetzt = ? " & strBAFilter & ") " & _
                 "ORDER BY IDBa, IDKollektiv, IDLosNr;"

        dbcTmd.CommandText = strSQL

        dbdTmd = dbcTmd.Parameters.Add("@IDHieb", OleDbType.Integer)
        dbdTmd.SourceColumn = "IDHieb"
        dbdTmd.Value = intHiebID

        ' The Boolean parameter takes the place of the second ?, i.e. Gesetzt = True.
        dbdTmd = dbcTmd.Parameters.Add("@Gesetzt", OleDbType.Boolean)
        dbdTmd.SourceColumn = "Gesetzt"
        dbdTmd.Value = True

        ' Daten ermitteln
        dbrTmd = dbcTmd.ExecuteReader

      End If

      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        ' The mapping is the same as in ReadM6ResLos, whichever of the two queries produced the
        ' reader, since both select the same columns in the same order.
        Do While dbrTmd.Read
          oLos = New clsM6.clsM6Los

          With oLos
            If Not dbrTmd.IsDBNull(0) Then .KollektivID = dbrTmd.GetInt16(0)
            If Not dbrTmd.IsDBNull(1) Then .LosNrID = dbrTmd.GetInt16(1)
            If Not dbrTmd.IsDBNull(2) Then .BaumartID = dbrTmd.GetInt16(2)
            If Not dbrTmd.IsDBNull(3) Then .SortimentName = dbrTmd.GetString(3)
            If Not dbrTmd.IsDBNull(4) Then .HKSSorteID = dbrTmd.GetInt16(4)
            If Not dbrTmd.IsDBNull(5) Then .KurzHolz = dbrTmd.GetBoolean(5)
            If Not dbrTmd.IsDBNull(6) Then .Entrindet = dbrTmd.GetBoolean(6)
            If Not dbrTmd.IsDBNull(7) Then .Mittenring = dbrTmd.GetBoolean(7)
            If Not dbrTmd.IsDBNull(8) Then .Vermessen = dbrTmd.GetBoolean(8)
            If Not dbrTmd.IsDBNull(9) Then .Abgelaengt = dbrTmd.GetBoolean(9)
            If Not dbrTmd.IsDBNull(10) Then .Gesetzt = dbrTmd.GetBoolean(10)
            If Not dbrTmd.IsDBNull(11) Then .Abgelegt = dbrTmd.GetBoolean(11)
            If Not dbrTmd.IsDBNull(12) Then .SumVol_EfmoR = dbrTmd.GetFloat(12)
            If Not dbrTmd.IsDBNull(13) Then .SumVol_EfmmR = dbrTmd.GetFloat(13)
          End With

          ArLosListe.Add(oLos)
          oLos = Nothing

        Loop

        ArLosListe.TrimToSize()
      End If
    Catch ex
      strErrMsg = "Fehler Function clsDbEPA.FnGetM6ResLos:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbdTmd Is Nothing Then dbdTmd = Nothing

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing

      ' Returned from Finally, so an exception still yields the list built up to that point.
      FnGetM6ResLos = ArLosListe
    End Try

  End Function

  ''' <summary>
  ''' Liefert die Anzahl der Schnittstück bei xHolz und Kurzholz
  ''' </summary>
  Public Shared Function GetM6AnzahlSchnittstueckXHolzKurz(ByVal sqlFilterBegrenzung As String, ByVal sqlFilterBaumart As String) As Single
    Dim strSQL As String = String.Empty
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing

    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbdTmd As OleDb.OleDbParameter
    dbcTmd = New OleDb.OleDbCommand
    dbdTmd = New OleDb.OleDbParameter

    ' -1 is the result when no row is found, the sum is NULL, or an error occurs.
    Dim iAnzahl As Single = -1

    Try
      ' The two filters are AND-joined, empty ones dropped; e.g. Baumart "IDBa = 2" and Begrenzung
      ' "IDHieb = 7" give "IDBa = 2 AND IDHieb = 7". At least one must have text, because the
      ' result goes inside "WHERE ( ... )".
      If sqlFilterBaumart.Trim <> String.Empty Then
        strSQL = sqlFilterBaumart
      End If

      If sqlFilterBegrenzung.Trim <> String.Empty Then
        If strSQL <> String.Empty Then
          strSQL = strSQL & " AND " & sqlFilterBegrenzung
        Else
          strSQL = sqlFilterBegrenzung
        End If
      End If

      ' LosNr = -2 limits the sum to those pieces; the GROUP BY gives one sum per
      ' IDBa/LosNr/HksSorteID combination.
      strSQL = "SELECT SUM(AnzahlStueck * BaumNrAnzahl) AS Anzahl " & _
               "FROM M4Schnittstueck " & _
               "WHERE ( " & strSQL & " ) AND LosNr = -2 " & _
               "GROUP BY IDBa, LosNr, HksSorteID; "

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' Datensätze auslesen
      If dbrTmd.HasRows Then
        ' Only the first row is read, so if the filters leave several groups (e.g. two Baumarten),
        ' only one group's count is returned.
        dbrTmd.Read()

        If Not dbrTmd.IsDBNull(0) Then
          ' GetValue returns the SUM in the provider's numeric type, which is implicitly converted
          ' to Single.
          iAnzahl = dbrTmd.GetValue(0)
        End If

      End If

    Catch ex As Exception
      Dim strErrMsg As String
      strErrMsg = "Fehler Function clsDbEPA.GetM6AnzahlSchnittstueckXHolzKurz:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbdTmd Is Nothing Then dbdTmd = Nothing

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing

      GetM6AnzahlSchnittstueckXHolzKurz = iAnzahl
    End Try

  End Function

  ''' <summary>
  ''' Appends, per Baumart, LosNr and sort, the count and averages of the x-Holz cut pieces (fixed
  ''' HksSorteID = 4) to arlSchnittstueckXHolz. Each sum is weighted by AnzahlStueck * BaumNrAnzahl,
  ''' and strSQLFilter may be empty or a condition without a leading AND.
  ''' </summary>
  Public Shared Sub ReadM6ESTSchnittstueckeXHolz(ByVal strSQLFilter As String, ByRef arlSchnittstueckXHolz As ArrayList)
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing
    dbcTmd = New OleDb.OleDbCommand

    Try
      ' Methodendeklarationen
      Dim oSortenstueck As clsGlobal.stcESTSortenstueckXHolz
      Dim strSQL As String
      Dim strFilter As String = String.Empty

      ' The AND is added here, not by the caller, so a filled filter such as "IDHieb = 7" becomes
      ' "IDHieb = 7 AND  HksSorteID = 4".
      If strSQLFilter <> String.Empty Then
        strFilter = strSQLFilter & " AND "
      End If

      ' *************************************************************************************
      ' Sql-Abfrage vorbereiten: Schnittstücke der HKS-Sorte 4 (x-Holz)
      '    nach Baumart, LosNr und HKS-Sorte summieren
      ' *************************************************************************************
      strSQL = "SELECT IDBa, " & _
               "LosNr, " & _
               "HksSorteID, " & _
               "Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " & _
               " Sum(DmoR * AnzahlStueck * BaumNrAnzahl) AS SumDmoR, " & _
               " Sum(Laenge * AnzahlStueck * BaumNrAnzahl) AS SumLaenge, " & _
               " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol, " & _
               " Sum(BaumBHD * AnzahlStueck * BaumNrAnzahl) AS SumBHD " & _
               "FROM M4Schnittstueck " & _
               "WHERE ( " & strFilter & " HksSorteID = 4 ) " & _
               "GROUP BY IDBa, LosNr, HksSorteID; "

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oSortenstueck = New clsGlobal.stcESTSortenstueckXHolz


          ' The sums are first stored in the mean fields and turned into averages below once
          ' Anzahl is known.
          If Not dbrTmd.IsDBNull(0) Then oSortenstueck.BaumartID = dbrTmd.GetInt16(0)
          If Not dbrTmd.IsDBNull(1) Then oSortenstueck.LosNr = dbrTmd.GetInt16(1)
          If Not dbrTmd.IsDBNull(2) Then oSortenstueck.HksSorteID = dbrTmd.GetInt16(2)
          If Not dbrTmd.IsDBNull(3) Then oSortenstueck.Anzahl = dbrTmd.GetValue(3)
          If Not dbrTmd.IsDBNull(4) Then oSortenstueck.mDmoR = dbrTmd.GetValue(4)
          If Not dbrTmd.IsDBNull(5) Then oSortenstueck.mLaenge = dbrTmd.GetValue(5)
          If Not dbrTmd.IsDBNull(6) Then oSortenstueck.SumVolumen = dbrTmd.GetValue(6)
          If Not dbrTmd.IsDBNull(7) Then oSortenstueck.mBHDBaum = dbrTmd.GetValue(7)

          ' Weighted averages: diameter and BHD are divided by the piece count and rounded half up
          ' via Int(x + 0.5), e.g. SumDmoR 230 / Anzahl 8 = 28.75, + 0.5 = 29.25, Int gives 29.
          If oSortenstueck.Anzahl > 0 Then
            ' Mittelwerte berechnen:
            oSortenstueck.mDmoR = CType(Int((oSortenstueck.mDmoR / oSortenstueck.Anzahl) + 0.5), Single)
            oSortenstueck.mBHDBaum = CType(Int((oSortenstueck.mBHDBaum / oSortenstueck.Anzahl) + 0.5), Single)


            ' Length is averaged without rounding, e.g. 96 / 8 = 12.
            oSortenstueck.mLaenge = oSortenstueck.mLaenge / oSortenstueck.Anzahl

            ' Groups with a count of zero or NULL are dropped, which also keeps the divisions
            ' above from dividing by zero.
            arlSchnittstueckXHolz.Add(oSortenstueck)
            oSortenstueck = Nothing
          End If

        Loop

        arlSchnittstueckXHolz.TrimToSize()
      End If
    Catch ex As Exception
      Dim strErrMsg As String
      strErrMsg = "Fehler Routine clsDbEPA.ReadM6ESTSchnittstueckeXHolz:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Appends one entry per Lage value with the piece count, weighted sums and averages of the cut
  ''' pieces selected by strSQLFilter. Lage itself is not selected, so entries carry no Lage value.
  ''' </summary>
  Public Shared Sub ReadM6ESTSchnittstueckeIV(ByVal strSQLFilter As String, ByRef arlSchnittstueckEST_IS As ArrayList)
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing
    dbcTmd = New OleDb.OleDbCommand

    Try
      ' Methodendeklarationen
      Dim oSortenstueck As clsGlobal.stcESTResSortenstueck
      Dim strSQL As String

      ' strSQLFilter is placed alone inside "WHERE ( )", so it must be a complete non-empty
      ' condition without a leading AND.
      strSQL = "SELECT  Sum(AnzahlStueck * BaumNrAnzahl) AS Anzahl, " & _
               " Sum(DmoR * AnzahlStueck * BaumNrAnzahl) AS SumDmoR, " & _
               " Sum(Laenge * AnzahlStueck * BaumNrAnzahl) AS SumLaenge, " & _
               " Sum(Vol_EfmoR * AnzahlStueck * BaumNrAnzahl) AS SumVol " & _
               "FROM   M4Schnittstueck " & _
               "WHERE ( " & strSQLFilter & ") " & _
               "GROUP BY Lage; "

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oSortenstueck = New clsGlobal.stcESTResSortenstueck

          If Not dbrTmd.IsDBNull(0) Then oSortenstueck.SumAnzahl = dbrTmd.GetValue(0)
          If Not dbrTmd.IsDBNull(1) Then oSortenstueck.mDmoR = dbrTmd.GetValue(1)
          If Not dbrTmd.IsDBNull(2) Then oSortenstueck.mLaenge = dbrTmd.GetValue(2)
          If Not dbrTmd.IsDBNull(3) Then oSortenstueck.SumVolumen = dbrTmd.GetValue(3)

          ' Diameter is rounded half up to a whole number and length left unrounded, the same rule
          ' as in ReadM6ESTSchnittstueckeXHolz; groups with no pieces are skipped.
          If oSortenstueck.SumAnzahl > 0 Then
            ' Mittelwerte berechnen:
            oSortenstueck.mDmoR = CType(Int((oSortenstueck.mDmoR / oSortenstueck.SumAnzahl) + 0.5), Single)

            oSortenstueck.mLaenge = oSortenstueck.mLaenge / oSortenstueck.SumAnzahl

            arlSchnittstueckEST_IS.Add(oSortenstueck)
            oSortenstueck = Nothing
          End If

        Loop

        arlSchnittstueckEST_IS.TrimToSize()
      End If
    Catch ex As Exception
      Dim strErrMsg As String
      strErrMsg = "Fehler Routine clsDbEPA.ReadM6ESTSchnittstueckeIV:" & ex.Message
      MsgBox(strErrMsg)
    Finally
      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Sums cut-piece counts and volumes per lot, Baumart, Kurzholz flag and HKS sort, and adds the
  ''' lot's SortimentName and NbLb from M6ResLos.
  ''' </summary>
  Public Shared Function GetM6StueckMasseListeV(ByVal strSQLFilter As String) As ArrayList
    ' *************************************************************************************************
    ' Beschreibung: Ermittelt die Stückmasseinformationen für die Holzauszeichnung/Vorratsliste
    ' *************************************************************************************************
    Dim dbcTmd As OleDb.OleDbCommand
    Dim dbrTmd As OleDb.OleDbDataReader = Nothing
    dbcTmd = New OleDb.OleDbCommand

    Dim strSQL As String
    Dim strSQL2 As String = String.Empty
    Dim arlStueckmasseListe As New ArrayList
    Dim oStm As clsM6.clsStueckmasse
    Dim ex As Exception
    Dim strErrMsg As String

    Try
      ' An optional caller filter is AND-joined in front of the fixed condition LosNr > 0. Column
      ' names present in both tables, such as IDBa or IDHieb, need a table prefix there.
      If strSQLFilter <> String.Empty Then
        strSQL2 = strSQLFilter & " AND "
      End If

      ' The inner join on LosNr, IDBa, IDKollektiv and IDHieb keeps only pieces whose lot exists
      ' in M6ResLos. LosNr > 0 excludes negative lot numbers, such as the -2 counted in
      ' GetM6AnzahlSchnittstueckXHolzKurz.
      strSQL = "SELECT M4Schnittstueck.LosNr, " & _
                                   "M4Schnittstueck.IDBa, " & _
                                   "M4Schnittstueck.Kurzholz, " & _
                                   "M4Schnittstueck.HksSorteID, " & _
                                   "Sum(AnzahlStueck*BaumNrAnzahl) AS Anzahl, " & _
                                   "Sum(Vol_EfmoR*AnzahlStueck*BaumNrAnzahl) AS SumVol_EfmoR, " & _
                                   "Sum(Vol_EfmmR*AnzahlStueck*BaumNrAnzahl) AS SumVol_EfmmR, " & _
                                   "M6ResLos.SortimentName, " & _
                                   "M6ResLos.NbLb " & _
                    "FROM  M4Schnittstueck INNER JOIN " & _
                                "M6ResLos ON (M4Schnittstueck.LosNr = M6ResLos.IDLosNr) AND (M4Schnittstueck.IDBa = M6ResLos.IDBa) AND " & _
                                             "(M4Schnittstueck.IDKollektiv = M6ResLos.IDKollektiv) AND (M4Schnittstueck.IDHieb = M6ResLos.IDHieb) " & _
                    "WHERE (" & strSQL2 & " LosNr > 0) " & _
                    "GROUP BY M4Schnittstueck.LosNr, M4Schnittstueck.IDBa, M4Schnittstueck.Kurzholz, M4Schnittstueck.HksSorteID, " & _
                             "M6ResLos.SortimentName, M6ResLos.HKSSorteName, M6ResLos.NbLb;"

      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
      dbcTmd.Connection = clsGlobal.cnnDbWork

      dbcTmd.CommandText = strSQL

      ' Daten ermitteln
      dbrTmd = dbcTmd.ExecuteReader

      ' Datensätze auslesen
      If dbrTmd.HasRows Then

        Do While dbrTmd.Read
          oStm = New clsM6.clsStueckmasse

          With oStm

            ' CType on GetValue accepts whatever numeric type the provider returns for the grouped
            ' columns and sums, unlike the typed getters used elsewhere.
            If Not dbrTmd.IsDBNull(0) Then .LosNrID = CType(dbrTmd.GetValue(0), Int16)
            If Not dbrTmd.IsDBNull(1) Then .BaumartID = CType(dbrTmd.GetValue(1), Int16)
            If Not dbrTmd.IsDBNull(2) Then .Kurzholz = CType(dbrTmd.GetValue(2), Boolean)
            If Not dbrTmd.IsDBNull(3) Then .HksSorteID = CType(dbrTmd.GetValue(3), Int16)
            If Not dbrTmd.IsDBNull(4) Then .Stueckzahl = CType(dbrTmd.GetValue(4), Single)
            If Not dbrTmd.IsDBNull(5) Then .VolumenVerwertet_EfmoR = CType(dbrTmd.GetValue(5), Single)
            If Not dbrTmd.IsDBNull(6) Then .VolumenVerwertet_EfmmR = CType(dbrTmd.GetValue(6), Single)
            If Not dbrTmd.IsDBNull(7) Then .SortimentName = CType(dbrTmd.GetValue(7), String)
            If Not dbrTmd.IsDBNull(8) Then .NbLb = CType(dbrTmd.GetValue(8), Int16)

          End With

          arlStueckmasseListe.Add(oStm)
          oStm = Nothing

        Loop

        arlStueckmasseListe.TrimToSize()
      End If
    Catch ex
      strErrMsg = "Fehler Routine clsDbEPA.GetM6StueckMasseListeV:" & ex.Message
      MsgBox(strErrMsg)
    Finally

      ' The list is assigned before the cleanup and in Finally, so it is returned even when
      ' reading failed part way.
      GetM6StueckMasseListeV = arlStueckmasseListe

      If Not dbrTmd Is Nothing Then
        If dbrTmd.IsClosed = False Then dbrTmd.Close()
        dbrTmd = Nothing
      End If

      If Not dbcTmd Is Nothing Then dbcTmd = Nothing
    End Try

  End Function

#End Region

End Class
