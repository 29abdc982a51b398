' Reads lot-level piece counts, average lengths and volumes, grouped by lot, tree species, sort
' and class, into ArrayLists the caller supplies; checks whether rows exist in M6Teilarbeit and
' M0SerienZuordnung; and writes time or EST cost values back into an existing M6Teilarbeit row.
' The query methods use the shared connections on clsGlobal, opening them only when they are
' closed and leaving them open afterwards. Errors are caught and shown in a message box instead of
' being thrown, so callers see only default results or partly filled lists. The Zeit and EST
' update overloads first call FnExistRecordM6Teilarbeit, then load the row into a DataSet and
' write the changes back through a command builder.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDbEPA

  ''' <summary>
  ''' Groups NKSortenErloes rows with HksSorteID below 4 by lot, species, sort and class, and
  ''' appends one value per result row to each of the eight lists in SELECT column order. The lists
  ''' are only appended to and never cleared, so existing contents stay in front. Each list must be
  ''' an object, because Add on Nothing throws; the Catch turns that into a message box, and the
  ''' rows read before it stay in the lists.
  ''' </summary>
  Public Shared Sub GetM6KostenZeitNachSorteKlasseNK(ByVal sqlFilterBaumart As String, _
                                                ByRef arlLosNr As ArrayList, ByRef arlBaumartID As ArrayList, _
                                                ByRef arlHksSorteID As ArrayList, ByRef arlHKSKlasseID As ArrayList, _
                                                ByRef arlLaengeAVG_m As ArrayList, _
                                                ByRef arlAnzahlStueckGesamt As ArrayList, _
                                                ByRef arlSumVolumen_oR As ArrayList, ByRef arlSumVolumen_mR As ArrayList)


    ' Declared outside the Try so that the Finally block can test and close it even when
    ' ExecuteReader failed and it is still Nothing.
    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    Try
      ' SQL-Anweisung formulieren
      Dim sqlFilterHKS As String = " ((NKSortenErloes.HksSorteID) < 4) "
      ' The > test is true for any non-empty string, and in VB Nothing compares equal to an empty
      ' string, so both skip the extra condition. The text is pasted into the WHERE clause
      ' unchanged: "IDBaumart = 2" gives WHERE ( ((NKSortenErloes.HksSorteID) < 4)  AND IDBaumart
      ' = 2 ). It must therefore be a complete condition that is valid against NKSortenErloes.
      If sqlFilterBaumart > String.Empty Then sqlFilterHKS &= " AND " & sqlFilterBaumart

      Dim sql As String
      ' Volumes are weighted by the piece count of each row. Two rows with Anzahl 3 and
      ' Volumen_EfmoR 0.2, and Anzahl 5 and 0.1, sum to 0.6 + 0.5 = 1.1. The length is a plain
      ' average over rows, not over pieces, so lengths 4 and 6 give 5 whatever the counts are.
      sql = "SELECT NKSortenErloes.IDLos, " & _
                  "NKSortenErloes.IDBaumart, " & _
                  "NKSortenErloes.HksSorteID, " & _
                  "NKSortenErloes.HKSKlasseID, " & _
                  "Avg(NKSortenErloes.MittLaenge_m) AS MittelwertvonLaenge, " & _
                  " Sum(Anzahl) AS SumAnzahlStueck, " & _
                  " Sum((Anzahl * Volumen_EfmoR)) AS SumVolumen_oR," & _
                  " Sum((Anzahl * Volumen_EfmmR)) AS SumVolumen_mR " & _
              " FROM (NKSortenErloes) " & _
              " WHERE (" & sqlFilterHKS & ") " & _
              " GROUP BY NKSortenErloes.IDLos, " & _
                       "NKSortenErloes.IDBaumart, " & _
                       "NKSortenErloes.HksSorteID, " & _
                       "NKSortenErloes.HKSKlasseID "

      ' connection öffnen
      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbWork
      ' The shared cnnDbWork was opened just above only if it was closed, and nothing here closes
      ' it, so it stays open for later callers.
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      Dim iColNr As Integer = 0  ' startet mit 0 und wird in select festgelegt
      ' When the reader has no rows, the loop is skipped and every list keeps exactly what the
      ' caller passed in.
      If drLoop.HasRows = True Then

        ' Arrayliste
        Do While drLoop.Read()

          ' Index 0 to 7 follows the SELECT column order. If a column is added to or moved in the
          ' SELECT, every index below must shift with it, or values land in the wrong list.
          iColNr = 0  ' Laufvariable soll bei Null starten

          ' A NULL value is skipped only for its own list, so the lists line up by index only
          ' while every column of every row is non-NULL.
          If drLoop.IsDBNull(iColNr) = False Then
            arlLosNr.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '1
          If drLoop.IsDBNull(iColNr) = False Then
            arlBaumartID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '2
          If drLoop.IsDBNull(iColNr) = False Then
            arlHksSorteID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '3
          If drLoop.IsDBNull(iColNr) = False Then
            arlHKSKlasseID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '4
          If drLoop.IsDBNull(iColNr) = False Then
            ' GetValue returns the boxed provider value without conversion, so the lists hold
            ' whatever numeric type the provider delivers for each aggregate.
            arlLaengeAVG_m.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '5
          If drLoop.IsDBNull(iColNr) = False Then
            arlAnzahlStueckGesamt.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '6
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_oR.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '7
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_mR.Add(drLoop.GetValue(iColNr))
          End If
        Loop
      End If

    Catch ex As Exception
      ' The exception is not rethrown, so a caller can tell a failed query from an empty one only
      ' through the message box and the list contents.
      Dim msg As String = "Fehler Routine clsDbEPA.GetM6KostenZeitNachSorteKlasseNK:" & ex.Message
      MsgBox(msg)
    Finally
      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Same grouping as the NK version, but over M4Sortenstueck, with an extra caller-supplied
  ''' limiting filter, a unit switch on EinheitID and a debarked-only condition for TeilarbeitArtID
  ''' 80. Results are appended to the eight lists in the same column order and under the same NULL
  ''' and error rules.
  ''' </summary>
  Public Shared Sub GetM6KostenZeitNachSorteKlasseVK(ByVal TeilarbeitArtID As Short, _
                                              ByVal EinheitID As Short, _
                                              ByVal sqlFilterBaumart As String, _
                                              ByVal sqlFilterBegrenzung As String, _
                                              ByRef arlLosNr As ArrayList, _
                                              ByRef arlBaumartID As ArrayList, _
                                              ByRef arlHksSorteID As ArrayList, _
                                              ByRef arlHKSKlasse As ArrayList, _
                                              ByRef arlLaengeAVG_m As ArrayList, _
                                              ByRef arlAnzahlStueckGesamt As ArrayList, _
                                              ByRef arlSumVolumen_oR As ArrayList, _
                                              ByRef arlSumVolumen_mR As ArrayList)

    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    Try
      ' ist einheit m3/h dann filter auf NULL setzen
      Dim sqlFilterHKS As String
      ' With EinheitID 5 the HksSorteID condition is replaced by LosNr = -1, so only rows whose
      ' LosNr is -1 are read. The limiting, species and debarking conditions below are still ANDed
      ' on.
      If EinheitID = 5 Then
        sqlFilterHKS = " ((M4Sortenstueck.LosNr) = -1) "
      Else
        sqlFilterHKS = " ((M4Sortenstueck.HksSorteID) < 4) "
      End If

      ' All fragments are joined with AND, so their order does not change the result, but each one
      ' must be a complete condition on M4Sortenstueck. The <> test treats Nothing like an empty
      ' string and skips it.
      If sqlFilterBegrenzung <> String.Empty Then sqlFilterHKS &= " AND " & sqlFilterBegrenzung
      If sqlFilterBaumart <> String.Empty Then sqlFilterHKS &= " AND " & sqlFilterBaumart
      ' Only TeilarbeitArtID 80 adds this condition; for every other value LosEntrindet is not
      ' filtered.
      If TeilarbeitArtID = 80 Then sqlFilterHKS &= " AND LosEntrindet = true " ' entrindet ja

      ' SQL-Anweisung formulieren
      Dim sql As String
      ' Count and volume are multiplied by BaumNrAnzahl. Rows (AnzahlStueck 2, BaumNrAnzahl 3,
      ' Vol_EfmoR 0.5) and (1, 4, 0.25) give SumAnzahlStueck 6 + 4 = 10 and SumVolumen_oR 3 + 1 =
      ' 4. The length is again a plain average over rows.
      sql = "SELECT M4Sortenstueck.LosNr, " & _
                  "M4Sortenstueck.IDBa, " & _
                  "M4Sortenstueck.HksSorteID, " & _
                  "M4Sortenstueck.HKSKlasse, " & _
                  "Avg(M4Sortenstueck.Laenge) AS MittelwertvonLaenge, " & _
                  " Sum((AnzahlStueck * BaumNrAnzahl)) AS SumAnzahlStueck, " & _
                  " Sum((AnzahlStueck * M4Sortenstueck.BaumNrAnzahl*Vol_EfmoR)) AS SumVolumen_oR," & _
                  " Sum((AnzahlStueck * M4Sortenstueck.BaumNrAnzahl*Vol_EfmmR)) AS SumVolumen_mR " & _
              " FROM (M4Sortenstueck) " & _
              " WHERE (" & sqlFilterHKS & ") " & _
              " GROUP BY M4Sortenstueck.LosNr, " & _
                       "M4Sortenstueck.IDBa, " & _
                       "M4Sortenstueck.HksSorteID, " & _
                       "M4Sortenstueck.HKSKlasse "

      ' connection öffnen
      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbWork
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      Dim iColNr As Integer = 0  ' startet mit 0 und wird in select festgelegt
      If drLoop.HasRows = True Then

        ' Arrayliste
        Do While drLoop.Read()

          ' The indices follow the SELECT order above: lot, species, sort, class, average length,
          ' piece count, then the two volume sums.
          iColNr = 0  ' Laufvariable soll bei Null starten

          If drLoop.IsDBNull(iColNr) = False Then
            arlLosNr.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '1
          If drLoop.IsDBNull(iColNr) = False Then
            arlBaumartID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '2
          If drLoop.IsDBNull(iColNr) = False Then
            arlHksSorteID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '3
          If drLoop.IsDBNull(iColNr) = False Then
            arlHKSKlasse.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '4
          If drLoop.IsDBNull(iColNr) = False Then
            arlLaengeAVG_m.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '5
          If drLoop.IsDBNull(iColNr) = False Then
            arlAnzahlStueckGesamt.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '6
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_oR.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '7
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_mR.Add(drLoop.GetValue(iColNr))
          End If
        Loop
      End If

    Catch ex As Exception
      ' Errors end in a message box only, and the lists keep whatever rows were added before the
      ' failure.
      Dim msg As String = "Fehler Routine clsDbEPA.GetM6KostenZeitNachSorteKlasseVK:" & ex.Message
      MsgBox(msg)
    Finally
      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Builds the same M4Sortenstueck query as GetM6KostenZeitNachSorteKlasseVK and fills the lists
  ''' the same way. Here the unit switch tests EinheitID 6, and there is no TeilarbeitArtID
  ''' parameter and no LosEntrindet condition.
  ''' </summary>
  Public Shared Sub GetM6KostenStueckNachSorteKlasseVK(ByVal EinheitID As Short, _
                                              ByVal sqlFilterBaumart As String, _
                                              ByVal sqlFilterBegrenzung As String, _
                                              ByRef arlLosNr As ArrayList, _
                                              ByRef arlBaumartID As ArrayList, _
                                              ByRef arlHksSorteID As ArrayList, _
                                              ByRef arlHKSKlasse As ArrayList, _
                                              ByRef arlLaengeAVG_m As ArrayList, _
                                              ByRef arlAnzahlStueckGesamt As ArrayList, _
                                              ByRef arlSumVolumen_oR As ArrayList, _
                                              ByRef arlSumVolumen_mR As ArrayList)

    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    Try
      ' ist einheit m3 dann filter auf NULL setzen
      Dim sqlFilterHKS As String
      ' Only EinheitID 6 switches to the LosNr = -1 condition here; every other value, 5 included,
      ' keeps HksSorteID < 4.
      If EinheitID = 6 Then ' 6 = m3
        sqlFilterHKS = " ((M4Sortenstueck.LosNr) = -1) "
      Else
        sqlFilterHKS = " ((M4Sortenstueck.HksSorteID) < 4) "
      End If

      ' The limiting filter is added before the species filter. Both are pasted in unchanged and
      ' must be complete conditions.
      If sqlFilterBegrenzung <> String.Empty Then sqlFilterHKS &= " AND " & sqlFilterBegrenzung
      If sqlFilterBaumart <> String.Empty Then sqlFilterHKS &= " AND " & sqlFilterBaumart

      ' SQL-Anweisung formulieren
      Dim sql As String
      ' The column list matches the time variant exactly, so the index mapping in the loop below
      ' is the same.
      sql = "SELECT M4Sortenstueck.LosNr, " & _
                  "M4Sortenstueck.IDBa, " & _
                  "M4Sortenstueck.HksSorteID, " & _
                  "M4Sortenstueck.HKSKlasse, " & _
                  "Avg(M4Sortenstueck.Laenge) AS MittelwertvonLaenge, " & _
                  " Sum((AnzahlStueck*BaumNrAnzahl)) AS SumAnzahlStueck, " & _
                  " Sum((AnzahlStueck*M4Sortenstueck.BaumNrAnzahl*Vol_EfmoR)) AS SumVolumen_oR," & _
                  " Sum((AnzahlStueck*M4Sortenstueck.BaumNrAnzahl*Vol_EfmmR)) AS SumVolumen_mR " & _
              " FROM (M4Sortenstueck) " & _
              " WHERE (" & sqlFilterHKS & ") " & _
              " GROUP BY M4Sortenstueck.LosNr, " & _
                       "M4Sortenstueck.IDBa, " & _
                       "M4Sortenstueck.HksSorteID, " & _
                       "M4Sortenstueck.HKSKlasse "

      ' connection öffnen
      If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbWork
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      Dim iColNr As Integer = 0  ' startet mit 0 und wird in select festgelegt
      If drLoop.HasRows = True Then

        ' Arrayliste
        Do While drLoop.Read()

          ' Changing the SELECT order above without shifting these indices sends values to the
          ' wrong lists.
          iColNr = 0  ' Laufvariable soll bei Null starten

          If drLoop.IsDBNull(iColNr) = False Then
            arlLosNr.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '1
          If drLoop.IsDBNull(iColNr) = False Then
            arlBaumartID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '2
          If drLoop.IsDBNull(iColNr) = False Then
            arlHksSorteID.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '3
          If drLoop.IsDBNull(iColNr) = False Then
            arlHKSKlasse.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '4
          If drLoop.IsDBNull(iColNr) = False Then
            arlLaengeAVG_m.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '5
          If drLoop.IsDBNull(iColNr) = False Then
            arlAnzahlStueckGesamt.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '6
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_oR.Add(drLoop.GetValue(iColNr))
          End If

          iColNr += 1 '7
          If drLoop.IsDBNull(iColNr) = False Then
            arlSumVolumen_mR.Add(drLoop.GetValue(iColNr))
          End If
        Loop
      End If

    Catch ex As Exception
      ' The caller gets no exception, only the message box and the lists as far as they were
      ' filled.
      Dim msg As String = "Fehler Routine clsDbEPA.GetM6KostenStueckNachSorteKlasseVK:" & ex.Message
      MsgBox(msg)
    Finally
      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing
    End Try

  End Sub

  '''  <summary>
  ''' prüft ob Datensatz in M6Teilarbeit existiert 
  ''' </summary>
  ''' <history>
  '''   20.01.2011   neue Routine
  ''' </history>
  Public Shared Function FnExistRecordM6Teilarbeit(ByVal intHiebID As Integer, _
                                                   ByVal shtTaID As Short _
                                                   ) As Boolean

    ' Returns True when at least one M6Teilarbeit row matches both IDs, so duplicate rows also
    ' give True.
    Dim bExist As Boolean
    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    ' The result is assigned in Finally, so a failed query still returns this default False after
    ' the message box.
    bExist = False ' default

    Try

      ' SQL-Anweisung formulieren

      Dim sql As String
      ' OleDb binds ? placeholders by position, not by name, so the parameters below must be added
      ' in the same order as the ? marks.
      sql = "SELECT * FROM M6Teilarbeit WHERE IDHieb = ? AND IDTeilarbeit = ? ;"

      ' connection öffnen
      If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbHieb
      ' This check runs on cnnDbHieb, a different shared connection from the cnnDbWork used by the
      ' list queries above. It is opened only if closed and left open.
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' einfügen als Parameter
      '###################################################
      ' Id-Hieb
      objCmdParameter = objCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
      ' SourceColumn matters only when a data adapter uses the parameter; for this reader only the
      ' value and the position count.
      objCmdParameter.SourceColumn = "IDHieb"
      objCmdParameter.Value = intHiebID
      ' Id-Teilarbeit
      objCmdParameter = objCommand.Parameters.Add("@IDTeilarbeit", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "IDTeilarbeit"
      objCmdParameter.Value = shtTaID
      '###################################################

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      ' Only HasRows is checked and no row is read, so the columns of SELECT * are never used.
      If drLoop.HasRows = True Then
        bExist = True ' Datensatz vorhanden
      End If

    Catch ex As Exception
      ' The Finally block still runs after this message and returns False.
      Dim msg As String = "Fehler Routine clsDbEPA.FnExistRecordM6Teilarbeit:" & ex.Message
      MsgBox(msg)

    Finally

      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing

      '####
      FnExistRecordM6Teilarbeit = bExist
      '####

    End Try

  End Function

  '''  <summary>
  ''' prüft ob Datensatz in M0SerienZuordnung existiert bei Selektion nach IDSerie und Kennung und Modellhieb
  ''' </summary>
  ''' <history>
  '''   28.03.2011   neue Routine
  ''' </history>
  Public Shared Function FnExistM0SerienZuordnungKennung(ByVal shtIDSerie As Short, _
                                                         ByVal shtKennung As Short, _
                                                         ByVal intModellhiebID As Integer) As Boolean

    ' Returns True only when a row matches all three values: IDSerie, Kennung and ModellHiebID.
    Dim bExist As Boolean
    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    bExist = False ' default

    Try

      ' SQL-Anweisung formulieren

      Dim sql As String
      ' Three ? marks, bound in the order serie, Kennung, Modellhieb by the three Add calls below.
      sql = "SELECT IDSerie, IDBestand, Kennung, ModellHiebID FROM M0SerienZuordnung " & _
            "WHERE IDSerie = ? AND Kennung = ? AND ModellHiebID = ? ;"

      ' connection öffnen
      If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbHieb
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' einfügen als Parameter
      '###################################################
      ' Serie
      objCmdParameter = objCommand.Parameters.Add("@IDSerie", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "IDSerie"
      objCmdParameter.Value = shtIDSerie
      ' Kennung
      objCmdParameter = objCommand.Parameters.Add("@Kennung", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "Kennung"
      objCmdParameter.Value = shtKennung
      ' Modellhieb
      objCmdParameter = objCommand.Parameters.Add("@ModellHiebID", OleDbType.Integer)
      objCmdParameter.SourceColumn = "ModellHiebID"
      objCmdParameter.Value = intModellhiebID
      '###################################################

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      ' Any matching row gives True; the selected columns are never read.
      If drLoop.HasRows = True Then
        bExist = True ' DS gefunden
      End If

    Catch ex As Exception
      Dim msg As String = "Fehler Routine clsDbEPA.FnExistM0SerienZuordnungKennung:" & ex.Message
      MsgBox(msg)

    Finally

      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing

      '####
      FnExistM0SerienZuordnungKennung = bExist
      '####

    End Try

  End Function


  '''  <summary>
  ''' prüft ob Datensatz in M0SerienZuordnung existiert bei Selektion nach IDSerie und Kennung
  ''' </summary>
  ''' <history>
  '''   31.03.2011   neue Routine
  ''' </history>
  Public Shared Function FnExistM0SerienZuordnungKennung(ByVal shtIDSerie As Short, _
                                                         ByVal shtKennung As Short) As Boolean

    ' Overload without the Modellhieb: two Short arguments select it, and it returns True for a
    ' serie and Kennung pair under any ModellHiebID.
    Dim bExist As Boolean
    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    bExist = False ' default

    Try

      ' SQL-Anweisung formulieren

      Dim sql As String
      ' Only two ? marks here, so exactly two parameters must be added, in the order serie,
      ' Kennung.
      sql = "SELECT IDSerie, IDBestand, Kennung, ModellHiebID FROM M0SerienZuordnung " & _
            "WHERE IDSerie = ? AND Kennung = ? ;"

      ' connection öffnen
      If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbHieb
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' einfügen als Parameter
      '###################################################
      ' Serie
      objCmdParameter = objCommand.Parameters.Add("@IDSerie", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "IDSerie"
      objCmdParameter.Value = shtIDSerie
      ' Kennung
      objCmdParameter = objCommand.Parameters.Add("@Kennung", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "Kennung"
      objCmdParameter.Value = shtKennung
      '###################################################

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      ' A single match under any Modellhieb is enough for True.
      If drLoop.HasRows = True Then
        bExist = True ' Datensatz vorhanden
      End If

    Catch ex As Exception
      Dim msg As String = "Fehler Routine clsDbEPA.FnExistM0SerienZuordnungKennung:" & ex.Message
      MsgBox(msg)

    Finally

      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing

      '####
      FnExistM0SerienZuordnungKennung = bExist
      '####

    End Try

  End Function


  '''  <summary>
  ''' prüft ob Datensatz in M0SerienZuordnung existiert bei Selektion nach IDSerie und IDBestand
  ''' </summary>
  ''' <history>
  '''   28.03.2011   neue Routine
  ''' </history>
  Public Shared Function FnExistM0SerienZuordnungIdBestand(ByVal shtIDSerie As Short, _
                                                           ByVal shtIDBestand As Short) As Boolean

    ' Matches on IDSerie and IDBestand. Kennung and Modellhieb play no part, so any row for that
    ' serie and stand counts.
    Dim bExist As Boolean
    Dim drLoop As OleDb.OleDbDataReader = Nothing

    ' Connection erzeugen
    Dim objCommand As New OleDb.OleDbCommand
    Dim objCmdParameter As New System.Data.OleDb.OleDbParameter

    bExist = False ' default

    Try

      ' SQL-Anweisung formulieren

      Dim sql As String
      ' Parameter order must follow the ? marks: serie first, then stand.
      sql = "SELECT * FROM M0SerienZuordnung " & _
            "WHERE IDSerie = ? AND IDBestand = ? ;"

      ' connection öffnen
      If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

      ' command
      objCommand.Connection = clsGlobal.cnnDbHieb
      objCommand.CommandText = sql ' Text des Commands eintragen

      ' einfügen als Parameter
      '###################################################
      ' Serie
      objCmdParameter = objCommand.Parameters.Add("@IDSerie", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "IDSerie"
      objCmdParameter.Value = shtIDSerie
      ' Bestand
      objCmdParameter = objCommand.Parameters.Add("@IDBestand", OleDbType.SmallInt)
      objCmdParameter.SourceColumn = "IDBestand"
      objCmdParameter.Value = shtIDBestand
      '###################################################

      ' recordset öffnen
      drLoop = objCommand.ExecuteReader

      ' True on the first match; otherwise the default False is returned from the Finally block.
      If drLoop.HasRows = True Then
        bExist = True ' Datensatz vorhanden
      End If

    Catch ex As Exception
      Dim msg As String = "Fehler Routine clsDbEPA.FnExistM0SerienZuordnungIdBestand:" & ex.Message
      MsgBox(msg)

    Finally

      ' recordset schließen
      If drLoop IsNot Nothing AndAlso Not drLoop.IsClosed Then drLoop.Close()
      ' recordset freigeben
      If drLoop Is Nothing = False Then drLoop = Nothing
      ' parameter freigeben
      If objCmdParameter Is Nothing = False Then objCmdParameter = Nothing
      ' command freigeben
      If objCommand Is Nothing = False Then objCommand = Nothing

      '####
      FnExistM0SerienZuordnungIdBestand = bExist
      '####

    End Try

  End Function


  '''  <summary>
  ''' Updates einen Datensatz in Tabelle M6Teilarbeit ab auf Seilkosten. 
  '''  </summary>
  Public Shared Sub UpdateM6Teilarbeit(ByVal intHiebID As Integer, _
                                       ByVal oKosten As clsKosten.Seil)

    Try

      MsgBox("fehlt noch")

    Catch ex As Exception
      Dim msg As String = "Fehler clsDbEPA.UpdateM6Teilarbeit (oKosten As clsKosten.Seil?): " & ex.Message

    Finally

    End Try

  End Sub

  '''  <summary>
  ''' Updates einen Datensatz in Tabelle M6Teilarbeit ab auf Zeitkosten. 
  '''  </summary>
  Public Shared Sub UpdateM6Teilarbeit(ByVal intHiebID As Integer, _
                                       ByVal oKosten As clsKosten.Zeit)

    ' Copies five time values from oKosten into the existing M6Teilarbeit row for this Hieb and
    ' Teilarbeit. When no such row exists nothing is written and no row is added. oKosten and its
    ' Teilarbeit must be set; otherwise the resulting NullReferenceException is caught and shown.
    Try

      ' Prüfung ob Datensatz existiert:
      If FnExistRecordM6Teilarbeit(intHiebID, oKosten.Teilarbeit.ID) = True Then

        ' data connection öffnen
        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

        ' sqlstring bilden
        Dim sqldta As String = "SELECT * FROM M6Teilarbeit WHERE IDHieb = ? AND IDTeilarbeit = ? ;"

        ' command
        Dim cmddta As New OleDb.OleDbCommand(sqldta, clsGlobal.cnnDbHieb)

        ' parameter aufbauen
        '###################################################
        ' Hieb
        Dim prmDta As New System.Data.OleDb.OleDbParameter
        ' Position 1 of the SELECT's ? marks, so it must be added before the Teilarbeit parameter.
        prmDta = cmddta.Parameters.Add("@IDHieb", OleDbType.Integer)
        prmDta.SourceColumn = "IDHieb"
        prmDta.Value = intHiebID
        '###################################################
        ' IdTeilarbeit
        prmDta = cmddta.Parameters.Add("@IDTeilarbeit", OleDbType.Integer)
        prmDta.SourceColumn = "IDTeilarbeit"
        prmDta.Value = oKosten.Teilarbeit.ID
        '###################################################

        ' adapter
        Dim adpDta As New OleDb.OleDbDataAdapter(cmddta)
        ' dataset
        Dim dstDta As New DataSet

        ' If the connection is not open at this point, the method writes nothing and shows no
        ' message.
        If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then

          dstDta.Clear()
          ' Because the connection is already open, Fill leaves it open. The table name given here
          ' is the one the row lookup and Update below must use.
          adpDta.Fill(dstDta, "M6Teilarbeit")

          ' Update Datensatz 
          Dim cmdBuilder As New OleDb.OleDbCommandBuilder(adpDta)
          ' Only the first row is edited; if several rows share both IDs, the others keep their
          ' old values. The command builder derives the UPDATE from the SELECT *, which requires
          ' the table's primary key among the selected columns.
          With dstDta.Tables("M6Teilarbeit").Rows(0)

            ' Editing marks the row as Modified, and that is what makes Update below send an
            ' UPDATE for it.
            .BeginEdit()
            .Item("ZeitStckBezug_Wert") = oKosten.BezugWert
            .Item("ZeitLeistungMaschine") = oKosten.LeistungMaschine
            .Item("ZeitArbZeit") = oKosten.ZeitbedarfArbeiter
            .Item("ZeitAnzahl") = oKosten.Anzahl
            .Item("ZeitMSZeit") = oKosten.ZeitbedarfMotorsaege
            .EndEdit()
            ' update in datenbank
            adpDta.Update(dstDta, "M6Teilarbeit")

          End With
          ' Released only after Update has run, because the adapter gets its UPDATE command from
          ' this builder during Update.
          cmdBuilder = Nothing

        End If

        ' Dropping the references does not close cnnDbHieb; it stays open for later calls.
        adpDta = Nothing
        cmddta = Nothing
        dstDta = Nothing

      End If

    Catch ex As Exception
      ' The message box is the only sign of failure; the row may be unchanged or, if Update failed
      ' partway, still hold its old values.
      Dim msg As String = "Fehler clsDbEPA.UpdateM6Teilarbeit (oKosten As clsKosten.Zeit): " & ex.Message
      MsgBox(msg)

    Finally

    End Try

  End Sub


  '''  <summary>
  ''' Updates einen Datensatz in Tabelle M6Teilarbeit ab auf EST-Kosten. 
  '''  </summary>
  Public Shared Sub UpdateM6Teilarbeit(ByVal intHiebID As Integer, _
                                       ByVal oKosten As clsKosten.EST)

    ' Same flow as the Zeit overload, but it writes six wage, money-factor and tool-rate values
    ' from an EST cost object into the existing M6Teilarbeit row, and does nothing when that row
    ' is missing.
    Try

      ' Prüfung ob Datensatz existiert:
      If FnExistRecordM6Teilarbeit(intHiebID, oKosten.Teilarbeit.ID) = True Then

        ' data connection öffnen
        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

        ' sqlstring bilden
        Dim sqldta As String = "SELECT * FROM M6Teilarbeit WHERE IDHieb = ? AND IDTeilarbeit = ? ;"

        ' command
        Dim cmddta As New OleDb.OleDbCommand(sqldta, clsGlobal.cnnDbHieb)

        ' parameter aufbauen
        '###################################################
        ' Hieb
        Dim prmDta As New System.Data.OleDb.OleDbParameter
        prmDta = cmddta.Parameters.Add("@IDHieb", OleDbType.Integer)
        prmDta.SourceColumn = "IDHieb"
        prmDta.Value = intHiebID
        '###################################################
        ' IdTeilarbeit
        prmDta = cmddta.Parameters.Add("@IDTeilarbeit", OleDbType.Integer)
        prmDta.SourceColumn = "IDTeilarbeit"
        ' The second ? mark is bound to the Teilarbeit of oKosten, so a Nothing Teilarbeit fails
        ' here and ends in the message box.
        prmDta.Value = oKosten.Teilarbeit.ID
        '###################################################

        ' adapter
        Dim adpDta As New OleDb.OleDbDataAdapter(cmddta)
        ' dataset
        Dim dstDta As New DataSet

        ' The update is skipped silently when the connection is not open.
        If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then

          dstDta.Clear()
          adpDta.Fill(dstDta, "M6Teilarbeit")

          ' Update Datensatz 
          Dim cmdBuilder As New OleDb.OleDbCommandBuilder(adpDta)
          ' As in the Zeit overload, only the first matching row is changed, and the builder needs
          ' the primary key among the selected columns to build the UPDATE.
          With dstDta.Tables("M6Teilarbeit").Rows(0)

            .BeginEdit()
            ' Values are assigned as they come from oKosten; a value the column cannot hold raises
            ' an error that the Catch shows in a message box.
            .Item("ESTSeilGfaktArbeiter_CtMin") = oKosten.GeldFaktorArbeiter_CtMin
            .Item("ESTSeilGfaktMS_CtMin") = oKosten.GeldFaktorMotorsaege_CtMin
            .Item("ESTSeilGarantieLohn_EURh") = oKosten.GarantieLohn_EURh
            .Item("ESTSeilVerdienstGrenze_EURh") = oKosten.VerdienstGrenze_EURh
            .Item("ESTSeilZeitWerkzeug_EURh") = oKosten.Werkzeug_EURh
            .Item("ESTSockellohn_EURh") = oKosten.Sockellohn_EURh
            .EndEdit()
            ' update in datenbank
            adpDta.Update(dstDta, "M6Teilarbeit")

          End With
          ' Kept alive until after Update, which takes its UPDATE command from this builder.
          cmdBuilder = Nothing

        End If

        ' The connection stays open; only the adapter, command and DataSet references are dropped.
        adpDta = Nothing
        cmddta = Nothing
        dstDta = Nothing

      End If

    Catch ex As Exception
      Dim msg As String = "Fehler clsDbEPA.UpdateM6Teilarbeit (oKosten As clsKosten.Stueck): " & ex.Message
      MsgBox(msg)

    Finally

    End Try

  End Sub


End Class
