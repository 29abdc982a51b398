' Reads lookup, tariff and model-tree data through OleDb commands on the shared connections
' clsGlobal.cnnDbHieb and clsGlobal.cnnDbWork. Each routine opens its connection on demand when it
' is closed and leaves it open for later calls. The unit-name lookup returns its value, the tariff
' routines hand results back through ByRef arguments, and the two Read routines append records to
' an ArrayList the caller supplies. GetTarifZeitBezugMinMax reports the whole BezugVon..BezugBis
' span stored for a tariff, while the two value routines pick the one row whose range contains a
' given BezugWert. Every routine catches its own exceptions and reports them only by MsgBox, so a
' failed read reaches the caller as an empty or unchanged result.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math

Partial Public Class clsDbEPA



#Region "M-Daten Bereiche (alphabetisch)"

   ''' <summary>
   ''' Looks up the Germ text of one DefM6EinheitStueck row by IDEHStueck and returns it. The result
   ''' stays empty when no row matches, when the column is null, or when the query fails, because
   ''' the error is only shown in a message box.
   ''' </summary>
   Public Shared Function GetDefM6EinheitStueck_BezugName(ByVal shtIDEHStueck As Short) As String
      'Funktion:  - Auslesen der Bezugseinheit Stk. für ein bestimmtes Objekt
      Dim strSQL As String = ""
      Dim dbcCmd As OleDbCommand = New OleDbCommand
      Dim dbprmParam As OleDbParameter = New OleDbParameter
      ' Starts as Nothing so the Finally block can tell whether ExecuteReader was ever reached.
      Dim dbdrReader As OleDbDataReader = Nothing
      ' Initialised to empty so every exit path, including the error path, returns a defined
      ' string.
      Dim strBezeichnung As String = String.Empty

      Try
          'sql statement
          strSQL = "SELECT Germ FROM DefM6EinheitStueck WHERE IDEHStueck = ?  "

          'connection open
          If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
          'command
          dbcCmd.Connection = clsGlobal.cnnDbHieb
          ' The statement has a single placeholder, and only the first row of the result is read,
          ' so any further rows with the same IDEHStueck make no difference.
          dbcCmd.CommandText = strSQL
          ' OleDb binds ? placeholders by the order in which parameters are added, not by their
          ' names; the Short argument is sent as an Integer parameter.
          dbprmParam = dbcCmd.Parameters.Add("@IDEHStueck", OleDbType.Integer)
          dbprmParam.SourceColumn = "IDEHStueck"
          dbprmParam.Value = shtIDEHStueck

          'reader
          dbdrReader = dbcCmd.ExecuteReader
          '.HasRows --> Prüfen ob Ergebnise vorhanden
         If dbdrReader.HasRows Then
             'Daten holen
             dbdrReader.Read()
            'einzelne Spalten
            If Not dbdrReader.IsDBNull(0) Then strBezeichnung = dbdrReader.GetValue(0)
            'verbindung schließen
            dbdrReader.Close()
            dbcCmd = Nothing
         End If

      Catch excError As Exception
         Dim strMsg As String = "Fehler Routine clsDbEPA.GetDefM6EinheitStueck_BezugName:" & excError.Message
         MsgBox(strMsg)
      Finally
         ' Closes the reader when an exception left it open; on the normal path it is already
         ' closed, so the IsClosed check skips a second Close. The shared connection itself is not
         ' closed here.
         If Not dbdrReader Is Nothing AndAlso Not dbdrReader.IsClosed Then dbdrReader.Close()
         If Not dbdrReader Is Nothing Then dbdrReader = Nothing
         If Not dbprmParam Is Nothing Then dbprmParam = Nothing
         If Not dbcCmd Is Nothing Then dbcCmd = Nothing
      End Try
      Return strBezeichnung
   End Function


#End Region

#Region "Def.-Daten, Tarif"

   'nur für Holzernte, Def.-Unterprog.: Wie read procs. holen auch Wert speziell nach Bezugswert!
   Public Shared Sub GetDef1TarifZeitWertTab(ByVal BezugsEinheitID As Short, ByVal TarifID As Short, ByVal BezugWert As Single, _
                                             ByRef WertLeistungMaschine As Single, ByRef WertArbeiter As Single, ByRef WertMSaege As Single, _
                                             ByRef noData As Boolean)
      'Datenbereich Tarif
      'Funktion:  - Auslesen eines Tarifs
      'Übergabe:  - IDTarifNr (in DefTarifNr.IDTarifNr) 
      '           - TarifID, aktueller Bezugswert; wird weitergereicht. Vgl. hier: KF-Ernte "LohndatenErnte"
      '           - BezugsEinheitID, BezugWert, unterscheiden sich je nach Einheits-Id. Vgl. hier: KF-Ernte "LohndatenErnte"
      Dim strSQL As String = String.Empty
      ' Looks up the WertLeistungMaschine, WertArbeiter and WertMSaege values of the
      ' Def1TarifZeitWert row of tariff TarifID whose BezugVon..BezugBis range contains BezugWert,
      ' returns them through the ByRef outputs, and sets noData when nothing matches. A null
      ' column leaves that output at whatever value the caller passed in.
      Dim dbdrReader As OleDbDataReader = Nothing
      Dim dbcCmd As OleDbCommand = New OleDbCommand
      Dim dbprmParam As OleDbParameter = New OleDbParameter


      Try

         'sql statement, für verschiedene Einheiten ähnlich. Für M-Zeit 1, 4; für M-Stück 2
         Select Case BezugsEinheitID
            ' Units 1 and 4 need BezugVon <= BezugWert <= BezugBis, inclusive at both ends.
            ' Example: with rows 0..10 and 10..20 and BezugWert 10, both rows match, ORDER BY puts
            ' 0..10 first, and its values are used.
            Case 1, 4
               strSQL = "SELECT WertLeistungMaschine, WertArbeiter, WertMSaege " & _
                        "FROM Def1TarifZeitWert " & _
                        "WHERE IDTarifNr = ? AND BezugVon <= ? AND BezugBis >= ? " & _
                        "ORDER BY BezugVon, BezugBis;"
            ' Unit 2 also accepts a row whose BezugVon equals BezugWert exactly, whatever its
            ' BezugBis. Any other unit id leaves strSQL empty, ExecuteReader then throws, the
            ' message box appears, and noData and all outputs keep their incoming values.
            Case 2
               strSQL = "SELECT WertLeistungMaschine, WertArbeiter, WertMSaege " & _
                        "FROM Def1TarifZeitWert " & _
                        "WHERE IDTarifNr = ? AND (BezugVon = ? OR (BezugVon <= ? AND BezugBis >= ? )) " & _
                        "ORDER BY BezugVon, BezugBis;"
         End Select

         'connection open
         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
         'command
         dbcCmd.Connection = clsGlobal.cnnDbHieb
         dbcCmd.CommandText = strSQL

         dbprmParam = dbcCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDTarifNr"
         dbprmParam.Value = TarifID

         ' This first BezugWert fills BezugVon <= ? for units 1 and 4, or BezugVon = ? for unit 2.
         ' The repeated parameter name below does no harm, because only position counts.
         dbprmParam = dbcCmd.Parameters.Add("@BezugVon", OleDbType.Single)
         dbprmParam.SourceColumn = "BezugVon"
         dbprmParam.Value = BezugWert

         ' This second BezugWert fills BezugBis >= ? for units 1 and 4, or the inner BezugVon <= ?
         ' for unit 2.
         dbprmParam = dbcCmd.Parameters.Add("@BezugVon", OleDbType.Single)
         dbprmParam.SourceColumn = "BezugVon"
         dbprmParam.Value = BezugWert
         ' Unit 2's statement has a fourth placeholder, BezugBis >= ?, so the parameter count here
         ' must match the SQL chosen above. Adding or removing a ? in either query needs the same
         ' change in this block.
         If BezugsEinheitID = 2 Then
             dbprmParam = dbcCmd.Parameters.Add("@BezugBis", OleDbType.Single)
             dbprmParam.SourceColumn = "BezugBis"
             dbprmParam.Value = BezugWert
         End If

         'reader
         dbdrReader = dbcCmd.ExecuteReader

         'Bei keinen Daten, NoData-modul-Lok. Variable=TRUE.
         If dbdrReader.HasRows Then

             ' Only the first row in BezugVon, BezugBis order is read; any further overlapping
             ' ranges are ignored.
             noData = False


             'Daten holen
             dbdrReader.Read()

             'einzelne Spalten
             If Not dbdrReader.IsDBNull(0) Then WertLeistungMaschine = dbdrReader.GetValue(0)
             If Not dbdrReader.IsDBNull(1) Then WertArbeiter = dbdrReader.GetValue(1)
             If Not dbdrReader.IsDBNull(2) Then WertMSaege = dbdrReader.GetValue(2)

             'verbindung schließen
             dbdrReader.Close()
             dbcCmd = Nothing
         Else
             ' noData is assigned only when the query succeeds; after an exception it keeps the
             ' caller's value.
             noData = True
         End If

      Catch excError As Exception
         Dim strMsg As String = "Fehler Routine clsDbEPA.GetDef1TarifZeitWertTab:" & excError.Message
         MsgBox(strMsg)
      Finally
         'objekte freigeben
         If Not dbdrReader Is Nothing AndAlso Not dbdrReader.IsClosed Then dbdrReader.Close()
         If Not dbdrReader Is Nothing Then dbdrReader = Nothing
         If Not dbprmParam Is Nothing Then dbprmParam = Nothing
         If Not dbcCmd Is Nothing Then dbcCmd = Nothing
      End Try
   End Sub

   'nur für Holzernte, Def.-Unterprog.: Wie read procs. holen auch Wert speziell nach Bezugswert!
   Public Shared Sub GetDef1TarifStueckWerte(ByVal BezugsEinheitID As Short, ByVal TarifID As Short, ByVal BezugWert As Single, _
                                             ByRef Lohnkosten As Single, ByRef Sachkosten As Single, ByRef noData As Boolean)
      'Datenbereich Tarif
      'Funktion:  - Auslesen eines Tarifs
      'Übergabe:  - IDTarifNr (in DefTarifNr.IDTarifNr) 
      '           - TarifID, aktueller Bezugswert; wird weitergereicht. Vgl. hier: KF-Ernte "LohndatenErnte"
      '           - BezugsEinheitID, BezugWert, unterscheiden sich je nach Einheits-Id. Vgl. hier: KF-Ernte "LohndatenErnte"
      Dim strSQL As String = String.Empty
      ' Uses the same lookup and parameter scheme as GetDef1TarifZeitWertTab, but reads
      ' Def1TarifStueckWert and returns Lohnkosten and Sachkosten. The row selection, the unit-2
      ' equality rule and the noData handling are identical, so a change to the range rule belongs
      ' in both routines.
      Dim dbdrReader As OleDbDataReader = Nothing
      Dim dbcCmd As OleDbCommand = New OleDbCommand
      Dim dbprmParam As OleDbParameter = New OleDbParameter


      Try

         'sql statement, für verschiedene Einheiten ähnlich. Für M-Zeit 1, 4; für M-Stück 2
         Select Case BezugsEinheitID
            ' Example for units 1 and 4: with ranges 0..50 and 50.01..100, BezugWert 75 selects
            ' the second row, while 50.005 falls between the two ranges and sets noData.
            Case 1, 4
               strSQL = "SELECT Lohnkosten, Sachkosten " & _
                        "FROM Def1TarifStueckWert " & _
                        "WHERE IDTarifNr = ? AND BezugVon <= ? AND BezugBis >= ? " & _
                        "ORDER BY BezugVon, BezugBis;"
            Case 2
               strSQL = "SELECT Lohnkosten, Sachkosten " & _
                        "FROM Def1TarifStueckWert " & _
                        "WHERE IDTarifNr = ? AND (BezugVon = ? OR (BezugVon <= ? AND BezugBis >= ? )) " & _
                        "ORDER BY BezugVon, BezugBis;"
         End Select

         'connection open
         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
         'command
         dbcCmd.Connection = clsGlobal.cnnDbHieb
         dbcCmd.CommandText = strSQL

         dbprmParam = dbcCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDTarifNr"
         dbprmParam.Value = TarifID

         dbprmParam = dbcCmd.Parameters.Add("@BezugVon", OleDbType.Single)
         dbprmParam.SourceColumn = "BezugVon"
         dbprmParam.Value = BezugWert

         dbprmParam = dbcCmd.Parameters.Add("@BezugVon", OleDbType.Single)
         dbprmParam.SourceColumn = "BezugVon"
         dbprmParam.Value = BezugWert
         ' As in the time-value lookup, this fourth value exists only for unit 2's extra BezugBis
         ' placeholder.
         If BezugsEinheitID = 2 Then
             dbprmParam = dbcCmd.Parameters.Add("@BezugBis", OleDbType.Single)
             dbprmParam.SourceColumn = "BezugBis"
             dbprmParam.Value = BezugWert
         End If

         'reader
         dbdrReader = dbcCmd.ExecuteReader

         'Bei keinen Daten, NoData-modul-Lok. Variable=TRUE.
         If dbdrReader.HasRows Then

             noData = False


             'Daten holen
             dbdrReader.Read()

             'einzelne Spalten
             If Not dbdrReader.IsDBNull(0) Then Lohnkosten = dbdrReader.GetValue(0)
             ' A null Sachkosten or Lohnkosten leaves the caller's prior value in place, so that
             ' output means only what the caller preset.
             If Not dbdrReader.IsDBNull(1) Then Sachkosten = dbdrReader.GetValue(1)

             'verbindung schließen
             dbdrReader.Close()
             dbcCmd = Nothing
         Else
             noData = True
         End If

      Catch excError As Exception
         Dim strMsg As String = "Fehler Routine clsDbEPA.GetDef1TarifStueckWerte:" & excError.Message
         MsgBox(strMsg)
      Finally
         'objekte freigeben
         If Not dbdrReader Is Nothing AndAlso Not dbdrReader.IsClosed Then dbdrReader.Close()
         If Not dbdrReader Is Nothing Then dbdrReader = Nothing
         If Not dbprmParam Is Nothing Then dbprmParam = Nothing
         If Not dbcCmd Is Nothing Then dbcCmd = Nothing
      End Try
   End Sub

   'nur für Holzernte, Def.-Unterprog.: Wie read procs. holen auch Wert speziell nach Bezugswert!
   Public Shared Sub GetTarifZeitBezugMinMax(ByVal Lohnform As Short, ByVal TarifID As Short, _
                                             ByRef BezugVonMin As Single, ByRef BezugBisMax As Single)
      'Datenbereich Tarif
      'Funktion:  - Auslesen eines Tarifs
      'Übergabe:  - Lohnform, TarifID, Max/Min Bezugwerte. Vgl. hier: KF-Ernte "LohndatenErnte"

      Dim strSQL As String = String.Empty
      ' Returns the smallest BezugVon and the BezugBis of the last row for tariff TarifID. The
      ' rows come from Def1TarifZeitWert when Lohnform is 1 and from Def1TarifStueckWert for any
      ' other Lohnform. With no rows, both outputs keep the values the caller passed in.
      Dim dbdrReader As OleDbDataReader = Nothing
      Dim dbcCmd As OleDbCommand = New OleDbCommand
      Dim dbprmParam As OleDbParameter = New OleDbParameter
      ' Kept across loop passes; if the first row's BezugVon is null it still holds its default 0,
      ' so BezugVonMin becomes 0.
      Dim sngBezugVon As Single


      Try
         ' Counts the rows read; it is used only to recognise the first row.
         Dim intZaehler As Integer

         ' Lohnform 1 reads time tariffs; every other value, including 0 or unknown ones, falls
         ' through to piece tariffs.
         Select Case Lohnform
            Case 1
               strSQL = "SELECT BezugVon, BezugBis " & _
                        "FROM Def1TarifZeitWert " & _
                        "WHERE IDTarifNr = ? " & _
                        "ORDER BY BezugVon, BezugBis"
            Case Else
               strSQL = "SELECT BezugVon, BezugBis " & _
                        "FROM Def1TarifStueckWert " & _
                        "WHERE IDTarifNr = ? " & _
                        "ORDER BY BezugVon, BezugBis"
         End Select

         'connection open
         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
         'command
         dbcCmd.Connection = clsGlobal.cnnDbHieb
         dbcCmd.CommandText = strSQL

         dbprmParam = dbcCmd.Parameters.Add("@IDTarifNr", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDTarifNr"
         dbprmParam.Value = TarifID

         'reader
         dbdrReader = dbcCmd.ExecuteReader
         If dbdrReader.HasRows Then

            intZaehler = 0
            'Schleife bis max. Zeit
            Do While dbdrReader.Read

               'einzelne Spalten
               If Not dbdrReader.IsDBNull(0) Then sngBezugVon = dbdrReader.GetValue(0)

               'Bezugswert Von aus der ersten Zeile übernehmen
               If intZaehler = 0 Then BezugVonMin = sngBezugVon

               ' Overwritten on every row with a non-null BezugBis, so it ends as the value from
               ' the last such row in BezugVon, BezugBis order. Example: rows 0..10, 10..20 and
               ' 20..35 give BezugVonMin 0 and BezugBisMax 35; with overlapping rows 0..40 and
               ' 10..20 the result is 20, not 40.
               If Not dbdrReader.IsDBNull(1) Then BezugBisMax = dbdrReader.GetValue(1)

               intZaehler += 1
            Loop

            'verbindung schließen
            dbdrReader.Close()
            dbcCmd = Nothing
         End If

      Catch excError As Exception
         Dim strMsg As String = "Fehler Routine clsDbEPA.GetTarifZeitBezugMinMax:" & excError.Message
         MsgBox(strMsg)
      Finally
         'objekte freigeben
         If Not dbdrReader Is Nothing AndAlso Not dbdrReader.IsClosed Then dbdrReader.Close()
         If Not dbdrReader Is Nothing Then dbdrReader = Nothing
         If Not dbprmParam Is Nothing Then dbprmParam = Nothing
         If Not dbcCmd Is Nothing Then dbcCmd = Nothing
      End Try
   End Sub

#End Region


#Region "HIEB-Daten"

   ''' <summary>
   ''' Loads all model trees of one Hieb, Ba and Kollektiv from M3ModellBaum on cnnDbWork and
   ''' appends one clsGlobal.ModellBaum per row to arlModell, ordered by M2_Bhd_cmmR and then by
   ''' M2_Hoehe_m. The list is not cleared first, so repeated calls accumulate entries, and it must
   ''' already exist.
   ''' </summary>
   Public Shared Sub ReadM3Modellbaum(ByVal Key As clsGlobal.stcKeyKollektiv, ByRef arlModell As ArrayList)
      'Funktion:	 - Modellbäume anhand der Key auslesen
      'Übergaben:	 - HiebID, BaID, Kollektiv
      '            - Objekt: ArrayList-Modell. Globales Objekt in frmTitle. Vgl: Kap. M5
      Dim iRow As Integer
      Dim strSQL As String
      Dim dbcCmd As OleDbCommand
      Dim dapData As OleDbDataAdapter
      Dim dbprmParam As OleDbParameter
      Dim dtrRow As DataRow
      Dim dtbTable As DataTable
      Dim stcModell As clsGlobal.ModellBaum

      ' Errors are reported only by message box; rows appended before a failure stay in arlModell.
      Try
         'connection open
         If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
         'sql statement
         strSQL = "SELECT * FROM M3ModellBaum " & _
                  " WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? " & _
                  "ORDER BY M2_Bhd_cmmR ASC, " & _
                  " M2_Hoehe_m ASC"
         'command
         dbcCmd = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)

         'Parameter
         dbprmParam = New OleDbParameter
         ' Parameters must be added in the placeholder order IDHieb, IDBa, IDKollektiv of the
         ' WHERE clause.
         dbprmParam = dbcCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
         dbprmParam.SourceColumn = "IDHieb"
         dbprmParam.Value = Key.IdHieb
         dbprmParam = dbcCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDBa"
         dbprmParam.Value = Key.IdBa
         dbprmParam = dbcCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDKollektiv"
         dbprmParam.Value = Key.IdKollektiv

         'Adapter
         dapData = New OleDbDataAdapter(dbcCmd)
         'Data Table
         dtbTable = New DataTable

         'data adapter
         If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
            ' Fill loads the whole result into the DataTable before the conversion loop, so no
            ' reader stays open while the records are built.
            dapData.Fill(dtbTable)
            'schleife
            For iRow = 0 To dtbTable.Rows.Count - 1
               'Einzelne rows
               dtrRow = dtbTable.Rows(iRow)

               'in UDT speichern
               stcModell = New clsGlobal.ModellBaum

               ' Each column is copied only when it is not null; a null leaves that field at the
               ' default of the new ModellBaum.
               If Not IsDBNull(dtrRow("ID")) Then stcModell.Id = dtrRow("ID")
               If Not IsDBNull(dtrRow("IDHieb")) Then stcModell.Hieb = dtrRow("IDHieb")
               If Not IsDBNull(dtrRow("IDBa")) Then stcModell.Ba = dtrRow("IDBa")
               If Not IsDBNull(dtrRow("IDKollektiv")) Then stcModell.Kollektiv = dtrRow("IDKollektiv")
               If Not IsDBNull(dtrRow("M2_Bhd_cmmR")) Then stcModell.Bhd = dtrRow("M2_Bhd_cmmR")
               If Not IsDBNull(dtrRow("M2_Anzahl")) Then stcModell.Anzahl = dtrRow("M2_Anzahl")

               If Not IsDBNull(dtrRow("M2_Hoehe_m")) Then stcModell.Hoehe = dtrRow("M2_Hoehe_m")
               ' SL, D7, HoeheAzopf and HoeheDerbholz are rounded to two decimals on load, so a
               ' stored 12.3456 arrives as 12.35; the other values are taken unrounded.
               If Not IsDBNull(dtrRow("M2_SL_m")) Then stcModell.SL = Math.Round(dtrRow("M2_SL_m"), 2)
               If Not IsDBNull(dtrRow("M2_VolDerb_EfmmR")) Then stcModell.VolEfmmR = dtrRow("M2_VolDerb_EfmmR")
               If Not IsDBNull(dtrRow("M2_VolDerb_EfmoR")) Then stcModell.VolEfmoR = dtrRow("M2_VolDerb_EfmoR")
               If Not IsDBNull(dtrRow("M2_VolVorrat_Vfm")) Then stcModell.VolVfm = dtrRow("M2_VolVorrat_Vfm")
               If Not IsDBNull(dtrRow("M2_D7_cmmR")) Then stcModell.D7 = Math.Round(dtrRow("M2_D7_cmmR"), 2)
               If Not IsDBNull(dtrRow("M2_VolBaum_EfmmR")) Then stcModell.VolBaumEfmmR = dtrRow("M2_VolBaum_EfmmR")
               If Not IsDBNull(dtrRow("M2_Formigkeitszahl")) Then stcModell.Formigkeitszahl = dtrRow("M2_Formigkeitszahl")
               If Not IsDBNull(dtrRow("M3_Azopf_cm")) Then stcModell.Azopf = dtrRow("M3_Azopf_cm")
               If Not IsDBNull(dtrRow("M3_HoeheAZopf_m")) Then stcModell.HoeheAzopf = Math.Round(dtrRow("M3_HoeheAZopf_m"), 2)
               If Not IsDBNull(dtrRow("M3_HoeheDerbholz_m")) Then stcModell.HoeheDerbholz = Math.Round(dtrRow("M3_HoeheDerbholz_m"), 2)
               If Not IsDBNull(dtrRow("M3_VolAzopf_EfmmR")) Then stcModell.VolAzopfmR = dtrRow("M3_VolAzopf_EfmmR")
               If Not IsDBNull(dtrRow("M3_VolAzopf_EfmoR")) Then stcModell.VolAzopfoR = dtrRow("M3_VolAzopf_EfmoR")
               If Not IsDBNull(dtrRow("M3_GueteIL")) Then stcModell.GueteIL = dtrRow("M3_GueteIL")
               If Not IsDBNull(dtrRow("M3_BaumNr")) Then stcModell.BaumNr = dtrRow("M3_BaumNr")
               If Not IsDBNull(dtrRow("M3_Xlang")) Then stcModell.Xlang = dtrRow("M3_Xlang")
               If Not IsDBNull(dtrRow("M3_XholzLaenge_m")) Then stcModell.XholzLaenge = dtrRow("M3_XholzLaenge_m")
               If Not IsDBNull(dtrRow("M3_Kronenbruch")) Then stcModell.Kronenbruch = dtrRow("M3_Kronenbruch")

               If Not IsDBNull(dtrRow("M3_Guete_1")) Then stcModell.Guete_1 = dtrRow("M3_Guete_1")
               If Not IsDBNull(dtrRow("M3_Laenge_1")) Then stcModell.Laenge_1 = dtrRow("M3_Laenge_1")
               If Not IsDBNull(dtrRow("M3_Guete_2")) Then stcModell.Guete_2 = dtrRow("M3_Guete_2")
               If Not IsDBNull(dtrRow("M3_Laenge_2")) Then stcModell.Laenge_2 = dtrRow("M3_Laenge_2")
               If Not IsDBNull(dtrRow("M3_Guete_3")) Then stcModell.Guete_3 = dtrRow("M3_Guete_3")
               If Not IsDBNull(dtrRow("M3_KronenNutzungsGrad")) Then stcModell.KronenNutzungsGrad = dtrRow("M3_KronenNutzungsGrad")


               'NEU-Logik, KreisZahl generisch und ohne Abhanängigkeit von Constanten.
               '12.07.2012
               ReDim stcModell.Abschnitt(clsGlobal.shtAnzahlGueteAbschnitte - 1)
               ' Abschnitt was sized from clsGlobal.shtAnzahlGueteAbschnitte, which must be at
               ' least 3; otherwise the index 2 assignment below throws and ends the whole load. A
               ' segment is built only for a grade greater than 0, and And evaluates both sides of
               ' each condition.
               If (Not IsDBNull(dtrRow("M3_Guete_1")) And stcModell.Guete_1 > 0) Then
                  stcModell.AnzahlGueteAbschnitte = 1
                  stcModell.Abschnitt(0) = New clsGlobal.stcGueteAbschnitt()
                  stcModell.Abschnitt(0).Guete = stcModell.Guete_1
                  stcModell.Abschnitt(0).GueteLaenge = stcModell.Laenge_1
               End If

               If (Not IsDBNull(dtrRow("M3_Guete_2")) And stcModell.Guete_2 > 0) Then
                  ' AnzahlGueteAbschnitte ends as the highest grade slot filled, not as the number
                  ' of slots filled. For example, Guete_1 = 0 with Guete_2 = 3 gives a count of 2,
                  ' while Abschnitt(0) is not filled here.
                  stcModell.AnzahlGueteAbschnitte = 2
                  stcModell.Abschnitt(1) = New clsGlobal.stcGueteAbschnitt()
                  stcModell.Abschnitt(1).Guete = stcModell.Guete_2
                  stcModell.Abschnitt(1).GueteLaenge = stcModell.Laenge_2
               End If

               If (Not IsDBNull(dtrRow("M3_Guete_3")) And stcModell.Guete_3 > 0) Then
                  stcModell.AnzahlGueteAbschnitte = 3
                  stcModell.Abschnitt(2) = New clsGlobal.stcGueteAbschnitt()
                  stcModell.Abschnitt(2).Guete = stcModell.Guete_3
                  ' No length column is read for the third grade, so its segment length is fixed
                  ' at 0.
                  stcModell.Abschnitt(2).GueteLaenge = 0
               End If


               'in Objekt-Arraylist hinzufügen
               arlModell.Add(stcModell)
            Next

            'Disposes
            arlModell.TrimToSize()
         End If
         dtbTable = Nothing
         dapData = Nothing
         dbcCmd = Nothing
         dbprmParam = Nothing

      Catch ex As Exception
         Dim strMsg As String = "Fehler: clsDbEPA.ReadM3Modellbaum: " & ex.Message
         MsgBox(strMsg)
      End Try
   End Sub

   ''' <summary>
   ''' Appends to arlKlPreise one clsGlobal.stcKlPreis for each M5KlPreise row that matches all five
   ''' keys. Because the other sort columns are fixed by the WHERE clause, the rows arrive ordered
   ''' by HKSKlID. Unlike ReadM3Modellbaum, it reads with a data reader on cnnDbHieb.
   ''' </summary>
   Public Shared Sub ReadM5KlPreise(ByVal HiebID As Int32, ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByVal IDLosNr As Short, ByVal IDGuete As Short, ByRef arlKlPreise As ArrayList)
      'Funktion:  - Auslesen der Aufarbeitung, Klassenpreis-Tabelle M5KlPreise
      'Übergabe:  - HiebID, Key-Parameter, IDLosNr, IDGuete, Arraylist. Vgl. hier: M5 
      Dim strSQL As String = ""
      Dim dbcCmd As OleDbCommand = New OleDbCommand
      Dim dbprmParam As OleDbParameter = New OleDbParameter
      Dim dbdrReader As OleDbDataReader = Nothing
      Try
         'sql statement
         strSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Preis " & _
                  "FROM M5KlPreise " & _
                  "WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? AND IDLosNr = ?  " & _
                  "AND IDGuete = ?  " & _
                  "ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID;"


         'connection open
         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

         'command
         dbcCmd.Connection = clsGlobal.cnnDbHieb
         dbcCmd.CommandText = strSQL


         'Parameter
         dbprmParam = dbcCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
         dbprmParam.SourceColumn = "IDHieb"
         dbprmParam.Value = HiebID

         dbprmParam = dbcCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDBa"
         dbprmParam.Value = myBaKoll.Ba

         dbprmParam = dbcCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDKollektiv"
         dbprmParam.Value = myBaKoll.Kollektiv

         ' IDLosNr and IDGuete narrow the price list to one lot number and one grade; all five
         ' parameters must stay in WHERE-clause order.
         dbprmParam = dbcCmd.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDLosNr"
         dbprmParam.Value = IDLosNr

         dbprmParam = dbcCmd.Parameters.Add("@IDGuete", OleDbType.SmallInt)
         dbprmParam.SourceColumn = "IDGuete"
         dbprmParam.Value = IDGuete
       

         'reader
         dbdrReader = dbcCmd.ExecuteReader

         If dbdrReader.HasRows Then

            Do While dbdrReader.Read


               ' The typed getters below need the stored column types to match exactly (Int32,
               ' Int16, Single). A mismatch throws, which ends the loop and skips TrimToSize,
               ' while the rows read so far stay in the list.
               Dim stcKlPreis As clsGlobal.stcKlPreis = New clsGlobal.stcKlPreis
               'einzelne Spalten
               If Not dbdrReader.IsDBNull(0) Then stcKlPreis.IDHieb = dbdrReader.GetInt32(0)
               If Not dbdrReader.IsDBNull(1) Then stcKlPreis.IDBa = dbdrReader.GetInt16(1)
               If Not dbdrReader.IsDBNull(2) Then stcKlPreis.IDKollektiv = dbdrReader.GetInt16(2)
               If Not dbdrReader.IsDBNull(3) Then stcKlPreis.IDLosNr = dbdrReader.GetInt16(3)
               If Not dbdrReader.IsDBNull(4) Then stcKlPreis.IDGuete = dbdrReader.GetInt16(4)
               If Not dbdrReader.IsDBNull(5) Then stcKlPreis.HKSKlID = dbdrReader.GetInt16(5)
               If Not dbdrReader.IsDBNull(6) Then stcKlPreis.Preis = dbdrReader.GetFloat(6)


               'Objekt interne Arraylist füllen das an Arraylist apAufarbeitung übergeben wird
               arlKlPreise.Add(stcKlPreis)
               stcKlPreis = Nothing
            Loop
         End If

         'Disposes
         arlKlPreise.TrimToSize()

      Catch excError As Exception
         Dim strMsg As String = "Fehler Routine clsDbEPA.ReadM5KlPreise:" & excError.Message
         MsgBox(strMsg)
      Finally
         ' The reader is closed only here, on every path, because the Try block never closes it
         ' itself.
         If Not dbdrReader Is Nothing Then
            If Not dbdrReader.IsClosed Then dbdrReader.Close()
            dbdrReader = Nothing
         End If
         If Not dbprmParam Is Nothing Then dbprmParam = Nothing
         If Not dbcCmd Is Nothing Then dbcCmd = Nothing
      End Try
   End Sub

#End Region

End Class
