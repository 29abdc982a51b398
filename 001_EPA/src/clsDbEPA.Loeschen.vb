Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Partial Public Class clsDbEPA

	''' <summary>
	''' Appends one ResKostzeit row for each row returned by GetM6ResKosten, and every new row is
	''' tagged with intHiebID. Existing rows of the hieb are not removed first, so a second call for
	''' the same hieb adds the rows again. All new rows are sent in one Update after the loop, with
	''' no transaction, so a failure during Update can leave only part of them stored. Errors are
	''' shown in a message box and never reach the caller.
	''' </summary>
	Public Shared Sub InsertHiebResKostzeit(ByVal intHiebID As Integer, ByVal Hiebsflaeche_ha As Single)
		' Übergabeparameter:
		'intHiebID = Hieb dessen KostzeitTarife als Ergebnisse in 
		'Hiebsflaeche_ha = Hiebsfläche in ha, für die Flächenermittlung
		
		'Zu speichernde Felder in Xls mit Werten gefüllt aus M1TeilarbeitKostzeitGruppe
		'	Privatrevier; Landeseigenesrevier;IDHieb;IDTeilarbeit;Tarifname;TarifID;HTarifID;HiebID;TeilarbeitID;
		'	Flaeche_ha; TarifHerkunftCode; BaumartID; Bearbeitet_EfmoR;  Bearbeitet_EfmmR;
		'	KostenartID; Kosten; VerdienstZeit_h; Verdienst; Rotte; Zeitgrad_pz; BezugID; BezugWert; Zeitaufwand_h; BerichtTABezeichnung
		
		Dim i As Integer
		Dim drM6ResKostenRow As System.Data.DataRow
		Dim dtM6ResKostenDataTable As New System.Data.DataTable
		Dim strSQL As String   'SQL-String der Auswahlabfrage vom Typ SELECT
		
		Try
			'holt die Ergebnistarife aus M6ResKosten
			dtM6ResKostenDataTable = GetM6ResKosten()
			
			Dim dsDataSet As DataSet
			Dim cmdDbCommand As OleDbCommand
			Dim daDbDataAdapter As OleDbDataAdapter
			Dim dbCommandBuilder As OleDbCommandBuilder
			
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			'Definieren des SQL-Strings
			strSQL = "SELECT * FROM ResKostzeit;"
			'Definieren des Commands
			cmdDbCommand = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			daDbDataAdapter = New OleDbDataAdapter(cmdDbCommand)
			dsDataSet = New DataSet
			
			' If the connection is not open at this point, the method ends without writing
			' anything and without a message.
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Open) Then
				'Löschen
				dsDataSet.Clear()
				'Füllen
				daDbDataAdapter.Fill(dsDataSet, "ResKostzeit")
				
				'Zuweisen des CommandBuilders
				dbCommandBuilder = New OleDbCommandBuilder(daDbDataAdapter)
				
				Dim shtTarifIDTeilarbeit As Short
				Dim drResKostzeitRow As System.Data.DataRow
				Dim strTAName As String
				Dim strTarifName As String
				
				'Kopieren der Werte in ResKostzeit (HiebID, Flaeche_ha, usw. )
				For i = 0 To dtM6ResKostenDataTable.Rows.Count - 1
					'Zuweisen der DataRow
					drM6ResKostenRow = dtM6ResKostenDataTable.Rows(i)
					' Fill has loaded ResKostzeit, so the new row carries its columns and the
					' command builder can build the INSERT.
					drResKostzeitRow = dsDataSet.Tables("ResKostzeit").NewRow
					With drResKostzeitRow
						'Neue Row bekommt Werte aus M6ResKosten
						.Item("IDHieb") = intHiebID
						
						' Several source columns map to differently named targets:
						' TarifHerkunftCode to TarifHerkunftID, BaumartID to BaID, and the
						' Summevon sums to plain names. A null source leaves the target column
						' unset rather than writing 0.
						If Not IsDBNull(drM6ResKostenRow.Item("IDTeilarbeit")) Then
							.Item("IDTeilarbeit") = drM6ResKostenRow.Item("IDTeilarbeit")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("TarifHerkunftCode")) Then
							.Item("TarifHerkunftID") = drM6ResKostenRow.Item("TarifHerkunftCode")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("TarifID")) Then
							.Item("TarifID") = drM6ResKostenRow.Item("TarifID")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("Flaeche_ha")) Then
							.Item("Flaeche_ha") = drM6ResKostenRow.Item("Flaeche_ha")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("BaumartID")) Then
							.Item("BaID") = drM6ResKostenRow.Item("BaumartID")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonVolumen_EfmoR")) Then
							.Item("Bearbeitet_EfmoR") = drM6ResKostenRow.Item("SummevonVolumen_EfmoR")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonVolumen_EfmmR")) Then
							.Item("Bearbeitet_EfmmR") = drM6ResKostenRow.Item("SummevonVolumen_EfmmR")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonDauer_h")) Then
							.Item("Zeitaufwand_h") = drM6ResKostenRow.Item("SummevonDauer_h")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("KostenartID")) Then
							.Item("KostenartID") = drM6ResKostenRow.Item("KostenartID")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonKosten_EUR")) Then
							.Item("Kosten") = drM6ResKostenRow.Item("SummevonKosten_EUR")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonVerdienstZeit_h")) Then
							.Item("VerdienstZeit_h") = drM6ResKostenRow.Item("SummevonVerdienstZeit_h")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("SummevonVerdienst_EUR")) Then
							.Item("Verdienst") = drM6ResKostenRow.Item("SummevonVerdienst_EUR")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("Rotte")) Then
							.Item("Rotte") = drM6ResKostenRow.Item("Rotte")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("MittelwertvonZeitgrad_pz")) Then
							.Item("Zeitgrad_pz") = drM6ResKostenRow.Item("MittelwertvonZeitgrad_pz")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("BezugEinheitID")) Then
							.Item("BezugID") = drM6ResKostenRow.Item("BezugEinheitID")
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("BezugWert")) Then
							.Item("BezugWert") = drM6ResKostenRow.Item("BezugWert")
						End If
						
						'ResKostzeit.BerichtTABezeichnung kann als Spalte aus M1Teilarbeit sein
						'oder als Spalte M6ResKosten.Tarifname
						'auf Basis der TeilarbeitArt.ID oder Tarif.ID (kann auch Tarif sein) 
						
						'Filtern der Zeilen auf Basis der Tarifart: Teilarbeit oder Tarif
						shtTarifIDTeilarbeit = 0 'wird als Filter benutzt
						' TeilarbeitArtID must convert to a Short. A non-numeric or out-of-range
						' value throws here and the catch shows a message. Because Update runs
						' only after the loop, no row from this call is written.
						If Not IsDBNull(drM6ResKostenRow.Item("TeilarbeitArtID")) Then
							shtTarifIDTeilarbeit = CShort(drM6ResKostenRow.Item("TeilarbeitArtID").ToString)
						End If
						
						'initialisieren der Strings
						strTAName = String.Empty
						strTarifName = String.Empty
						If Not IsDBNull(drM6ResKostenRow.Item("TeilarbeitName")) Then
							strTAName = drM6ResKostenRow.Item("TeilarbeitName").ToString
						End If
						If Not IsDBNull(drM6ResKostenRow.Item("TarifName")) Then
							strTarifName = drM6ResKostenRow.Item("TarifName").ToString
							'Zuweisen des Tarifnames
							.Item("Tarifname") = strTarifName
						End If
						'aufgrund der Selektkriterien von M6ResKosten wird nur auf TeilarbeitArtID = 30 getestet
						Select Case shtTarifIDTeilarbeit
							' If TarifName is null, this label becomes an empty string.
							Case 30
								.Item("BerichtTABezeichnung") = strTarifName
							Case Else
								' This branch is also reached when TeilarbeitArtID is null,
								' because the filter then stays 0. A null TeilarbeitName gives an
								' empty label, since DBNull converts to an empty string.
								.Item("BerichtTABezeichnung") = drM6ResKostenRow.Item("TeilarbeitName").ToString
						End Select
					End With
					
					'Speichern der Row
					dsDataSet.Tables("ResKostzeit").Rows.Add(drResKostzeitRow)
				Next i
				
				'Übertragen des DataSets in die Datenbank
				daDbDataAdapter.Update(dsDataSet, "ResKostzeit")
				
				If Not (dbCommandBuilder Is Nothing) Then
					dbCommandBuilder = Nothing
				End If
				If Not (daDbDataAdapter Is Nothing) Then
					daDbDataAdapter = Nothing
				End If
				If Not (dsDataSet Is Nothing) Then
					dsDataSet = Nothing
				End If
				
			End If
		Catch ex As Exception
			Dim str As String = String.Concat("- Fehler !", vbCrLf, _
			" Meldung: ", ex.Message, vbCrLf, " Quelle:" & vbTab, ex.Source, vbCrLf, _
			" Methode:" & vbTab, ex.TargetSite.ToString, vbCrLf, _
			" Stack:", vbCrLf, " Fehler", ex.StackTrace.ToString)
			MsgBox(str)
		Finally   'clean up
		End Try
		
	End Sub
	
	''' <summary>
	''' Returns 0 when the hieb has no row, when the value is null, or when an error occurs. The
	''' result is assigned in Finally, so it is returned in every case. Only the first row is read.
	''' </summary>
	Public Shared Function GetOptimierungsArt(ByVal intHiebID As Integer) As Short
		'ermittelt die Optimierungsart vom Datum des Hieb mit dem Typ Int!
		
		Dim shtOptimierungsArt As Short
		'SQL-String vom Typ SELECT
		Dim strSQL As String
		Dim cmdSelect As OleDbCommand
		Dim parIDHieb As OleDbParameter
		Dim drReader As OleDbDataReader = Nothing
		
		cmdSelect = New OleDbCommand
		parIDHieb = New OleDbParameter
		shtOptimierungsArt = 0
		
		Try
			' OleDb binds the ? placeholders by position, not by name, so the parameter names are
			' only labels.
			strSQL = "SELECT M4_OptimierungsartID FROM M1HiebID WHERE IDHieb = ? ;"
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			'Definieren des SQL-Strings
			cmdSelect.Connection = clsGlobal.cnnDbHieb
			cmdSelect.CommandText = strSQL
			'Definieren der Parameter
			parIDHieb = cmdSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = intHiebID
			'Lesen der Daten
			drReader = cmdSelect.ExecuteReader
			If drReader.HasRows Then
				drReader.Read()
				If Not drReader.IsDBNull(0) Then
					shtOptimierungsArt = CShort(drReader.GetValue(0))
				End If
			End If
			
		Catch ex As Exception
			MsgBox("- Fehler !" & vbCrLf & _
			 " Meldung: " & ex.Message & vbCrLf & _
			" Quelle:" & vbTab & ex.Source & vbCrLf & _
			 " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
			 " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString)
		Finally
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
			If Not (drReader Is Nothing) Then
				drReader.Close()
			End If
			If Not (cmdSelect Is Nothing) Then
				cmdSelect = Nothing
			End If
			GetOptimierungsArt = shtOptimierungsArt
		End Try
	End Function
	
	''' <summary>
	''' Schreibt die ResSorterlös und andere Ergebnistabellen ohne Holzertrag mit Kostenwerten
	''' </summary>
	''' <param name="HiebID">zu bearbeitender Hieb</param>
	''' <param name="TabellenName">zu bearbeitende Ergebnistabelle</param>
	Public Shared Sub InsertResZeroErloese(ByVal HiebID As Integer, ByVal TabellenName As String)
		' This updates rows, it does not insert them. Every existing row of the hieb in
		' TabellenName gets its revenue fields set to 0, and if there are no rows nothing changes.
		' TabellenName goes into the SQL as text and must name a table that has IDHieb,
		' BruttoErloes, MwSt_Euro and Skonto. The command builder can only generate the UPDATE if
		' the selected columns include a primary key or a unique column. Otherwise Update throws
		' and only the message is shown.
		Dim strSQL As String   'SQL-String der Auswahlabfrage vom Typ SELECT
		Dim daDbDataAdapter As OleDbDataAdapter
		Dim cmdDbCommand As OleDbCommand
		Dim parIDHieb As New OleDbParameter
		
		Try
			Dim i As Integer
			Dim dtDataTable As System.Data.DataTable
			Dim drDatarow As System.Data.DataRow
			Dim dbCommandBuilder As OleDbCommandBuilder
			
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			'Definieren des SQL-Strings
			strSQL = "SELECT * FROM " & TabellenName & " WHERE  IDHieb = ? "
			'Definieren des Commands
			cmdDbCommand = New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			'Parameterliste
			parIDHieb = cmdDbCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			daDbDataAdapter = New OleDbDataAdapter(cmdDbCommand)
			
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Open) Then
				dtDataTable = New System.Data.DataTable()
				'Füllen
				daDbDataAdapter.Fill(dtDataTable)
				'Zuweisen des CommandBuilders
				dbCommandBuilder = New OleDbCommandBuilder(daDbDataAdapter)
				
				'Ändern der Werte
				For i = 0 To dtDataTable.Rows.Count - 1
					'Zuweisen der DataRow
					drDatarow = dtDataTable.Rows(i)
					
					'speichern von Werten im datarow-Objekt
					With drDatarow
						'Starten des Bearbeitens der Zeile
						.BeginEdit()
						
						.Item("BruttoErloes") = 0
						.Item("MwSt_Euro") = 0
						.Item("Skonto") = 0
						' Only the exact name ResSorterloes gets these three extra columns zeroed,
						' so other tables need not have them.
						If TabellenName = "ResSorterloes" Then
							.Item("NettoErloes") = 0
							.Item("PreisBetrag") = 0
							.Item("EinheitMengeID") = 0
						End If
						
						'beenden des Bearbeitens
						.EndEdit()
					End With
				Next i
				
				'Übertragen des DataSets in die Datenbank
				daDbDataAdapter.Update(dtDataTable)
				
				cmdDbCommand = dbCommandBuilder.GetUpdateCommand
				
			End If
			
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.InsertResZeroErloese: " & ex.Message
			MsgBox(strText)
		Finally
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Deletes, in the local database, the lots of the hieb whose IDLosNr is below -3, for example
	''' -4 and -5. Lots -3 to -1, 0 and all positive numbers stay.
	''' </summary>
	Public Shared Sub DeleteM4LosNegativ(ByVal HiebID As Integer)
		Dim strSQL As String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			'Los -4 wird später zur Speicherung in ResZGesamtHieb eingepflegt
			strSQL = strDelete & " FROM M4Los " _
			& "WHERE IDHieb = ?  AND IDLosNr < -3"
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			Dim parIDHieb As New OleDbParameter
			parIDHieb = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM4LosNegativ: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' löscht Serienhiebe in den Tabellen der Datenbank
	''' </summary>
	''' <param name="intIDSerie">Kennzeichen der Serie</param>
	Public Shared Sub DeleteSerienHiebe(ByVal intIDSerie As Integer)
		' Only M1HiebID rows whose SerieSortKZ equals intIDSerie are deleted. This method touches
		' no other table.
		Dim strSQL As String   'SQL-String vom Typ: DELETE
		
		Try
			Dim i As Integer
			
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			'alle Hiebe der Serie löschen
			strSQL = strDelete & " FROM M1HiebID " & "WHERE M1HiebID.SerieSortKZ = ? "
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			'Parameterliste
			Dim parIDSerieSortKZ As New OleDbParameter
			parIDSerieSortKZ = cmdDeleteCommand.Parameters.Add("@SerieSortKZ", OleDbType.Integer)
			parIDSerieSortKZ.SourceColumn = "SerieSortKZ"
			parIDSerieSortKZ.Value = intIDSerie
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parIDSerieSortKZ Is Nothing) Then
				parIDSerieSortKZ = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteSerienHiebe: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
	End Sub
	
	
	''' <summary>
	''' Deletes all rows of the hieb in the given local-database table. The name is inserted as
	''' text, and the table must have an IDHieb column.
	''' </summary>
	Public Shared Sub DeleteTabelleHieb(ByVal strTabellenName As String, ByVal HiebID As Integer)
		
		Dim strSQL As String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			strSQL = strDelete & " FROM " & strTabellenName & " WHERE IDHieb = ? "
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			Dim parIDHieb As New OleDbParameter
			parIDHieb = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteTabelleHieb: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
		
	End Sub
	
	''' <summary>
	''' löscht die Daten der als Parameter übergebenen Tabelle
	''' </summary>
	''' <param name="TabellenName">zu leerende Tabelle der Arbeitsdatenbank</param>
	Public Shared Sub DeleteTabelleWork(ByVal TabellenName As String)
		
		' Empties the whole work-database table. There is no WHERE, so every row is deleted, not
		' only those of one hieb.
		Dim strSQL As String
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			strSQL = strDelete & " FROM " & TabellenName
			
			'ausführen der sql-Daten Anweisung
			Dim i As Integer
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteTabelleWork: " & ex.Message
			MsgBox(strText)
		End Try
		
	End Sub
	
	
	''' <summary>
	''' löscht die Datensätze einer Baumart in der Tabelle IniM0FormigkeitStufe
	''' </summary>
	''' <param name="shtIDBa">Baumart</param>
	Public Shared Function FnDeleteIniM0FormigkeitStufe(ByVal shtIDBa As Short) As Integer
		' The connection is opened outside the Try, so a failure to open reaches the caller,
		' unlike in the other methods. The function returns the number of deleted rows, or 0 if
		' the delete fails.
		If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
			clsGlobal.cnnDbHieb.Open()
		End If
		
		Dim strSQL As String
		
		Try
			
			'löschen der Datensätze der Baumart
			strSQL = strDelete & " FROM IniM0FormigkeitStufe WHERE IDBa = ? "
			
			Dim cmdDeleteC As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			Dim parIDBa As New OleDbParameter
			parIDBa = cmdDeleteC.Parameters.Add("@IDBa", OleDbType.SmallInt)
			parIDBa.SourceColumn = "IDBa"
			parIDBa.Value = shtIDBa
			
			'ausführen der Sql-Daten Anweisung
			FnDeleteIniM0FormigkeitStufe = cmdDeleteC.ExecuteNonQuery()
			
			'clean up
			If Not (cmdDeleteC Is Nothing) Then
				cmdDeleteC = Nothing
			End If
			If Not (parIDBa Is Nothing) Then
				parIDBa = Nothing
			End If
		Catch ex As Exception
			Dim strMeldung As String = "Fehler clsDbEPA.IniM0FormigkeitStufe: Baumart " & shtIDBa & " : " & ex.Message
			MsgBox(strMeldung)
		End Try
	End Function
	
	''' <summary>
	''' Deletes the M2 model trees of one collective in the work database. A row is deleted only if
	''' IDHieb, IDBa and IDKollektiv all match.
	''' </summary>
	Public Shared Sub DeleteM2Modellbaum(ByVal Key As clsGlobal.stcKeyKollektiv)
		
		Dim strSQL As String  'SQL-String
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			'Löschen mit der Bedingung IDHieb, IDBa, IDKollektiv
			strSQL = strDelete & " FROM M2ModellBaum WHERE IDHieb = ? AND IDBa = ? " _
			& "AND IDKollektiv = ?"
			
			Dim i As Integer
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			Dim parParameter As New OleDbParameter
			' The parameters must be added in the order of the ? placeholders: IDHieb, IDBa,
			' IDKollektiv. Reusing parParameter is fine because each Add puts a new parameter into
			' the collection.
			parParameter = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parParameter.SourceColumn = "IDHieb"
			parParameter.Value = Key.IdHieb
			
			' IDBa and IDKollektiv are sent as SmallInt, so their values must fit in a Short
			' (-32768 to 32767).
			parParameter = cmdDeleteCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDBa"
			parParameter.Value = Key.IdBa
			
			parParameter = cmdDeleteCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDKollektiv"
			parParameter.Value = Key.IdKollektiv
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
			If Not (parParameter Is Nothing) Then
				parParameter = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM2Modellbaum: " & ex.Message
			MsgBox(strText)
		End Try
	End Sub
	
	''' <summary>
	''' Deletes the M3 model trees of one collective in the work database. A row is deleted only if
	''' IDHieb, IDBa and IDKollektiv all match.
	''' </summary>
	Public Shared Sub DeleteM3Modellbaum(ByVal Key As clsGlobal.stcKeyKollektiv)
		
		Dim strSQL As String   'SQL-String
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			'Löschen mit der Bedingung IDHieb, IDBa, IDKollektiv
			strSQL = strDelete & " FROM M3ModellBaum WHERE IDHieb = ? AND IDBa = ? " _
			& "AND IDKollektiv = ?"
			
			Dim i As Integer
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			Dim parParameter As New OleDbParameter
			parParameter = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parParameter.SourceColumn = "IDHieb"
			parParameter.Value = Key.IdHieb
			
			parParameter = cmdDeleteCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDBa"
			parParameter.Value = Key.IdBa
			
			parParameter = cmdDeleteCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDKollektiv"
			parParameter.Value = Key.IdKollektiv
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
			If Not (parParameter Is Nothing) Then
				parParameter = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM3Modellbaum: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
	End Sub
	
	
	''' <summary>
	''' löscht die stammdaten der lokalen Datenbank anhand von HiebID
	''' </summary>
	''' <param name="Key">Struktur: IDBa,IDHieb, IDKollektiv, fehlender Wert muss 0 belegt sein</param>
	''' <param name="strTabellenName">Name der Tabelle der Arbeitsdatenbank</param>
	Public Shared Sub DeleteWorkM4StueckListen(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal strTabellenName As String)
		
		' A key field set to 0 matches only rows stored with 0; it is not a wildcard. The table
		' name is inserted as text and must name a work-database table with IDHieb, IDBa and
		' IDKollektiv columns.
		Dim strSQL As String     'SQL-String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			'löschen mit der Bedingung IDHieb, IDBa, IDKollektiv
			strSQL = strDelete & " FROM " & strTabellenName _
			& " WHERE IDHieb = ? AND IDBa = ? " _
			& "AND IDKollektiv = ?"
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			Dim parParameter As New OleDbParameter
			parParameter = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parParameter.SourceColumn = "IDHieb"
			parParameter.Value = Key.IdHieb
			
			parParameter = cmdDeleteCommand.Parameters.Add("@IDBa", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDBa"
			parParameter.Value = Key.IdBa
			
			parParameter = cmdDeleteCommand.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
			parParameter.SourceColumn = "IDKollektiv"
			parParameter.Value = Key.IdKollektiv
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parParameter Is Nothing) Then
				parParameter = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteWorkM4StueckListen: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Removes the ResSorterloes rows of the hieb from the local database.
	''' </summary>
	Public Shared Sub DeleteM4ResSorterloes(ByVal HiebID As Integer)
		Dim strSQL As String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbHieb.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbHieb.Open()
			End If
			
			strSQL = strDelete & " FROM ResSorterloes WHERE IDHieb = ? "
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
			'Parameterliste
			Dim parIDHieb As New OleDbParameter
			parIDHieb = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM4ResSorterloes: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
		
	End Sub
	
	''' <summary>
	''' Removes every lot of the hieb from the work database, negative lot numbers included.
	''' DeleteM4LosNegativ, by contrast, works on the local database and keeps lots -3 and above.
	''' </summary>
	Public Shared Sub DeleteM4LosWork(ByVal HiebID As Integer)
		Dim strSQL As String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			strSQL = strDelete & " FROM M4Los WHERE IDHieb = ? "
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			'Parameterliste
			Dim parIDHieb As New OleDbParameter
			parIDHieb = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM4LosWork: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
		
	End Sub
	
	''' <summary>
	''' Removes the M5ResLosKlasse rows of the hieb from the work database.
	''' </summary>
	Public Shared Sub DeleteM5ResLosKlasse(ByVal HiebID As Integer)
		Dim strSQL As String
		Dim i As Integer
		
		Try
			'Öffnen der Datenbankverbindung
			If (clsGlobal.cnnDbWork.State = ConnectionState.Closed) Then
				clsGlobal.cnnDbWork.Open()
			End If
			
			strSQL = strDelete & " FROM M5ResLosKlasse WHERE IDHieb = ? "
			
			Dim cmdDeleteCommand As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
			'Parameterliste
			Dim parIDHieb As New OleDbParameter
			parIDHieb = cmdDeleteCommand.Parameters.Add("@IDHieb", OleDbType.Integer)
			parIDHieb.SourceColumn = "IDHieb"
			parIDHieb.Value = HiebID
			
			'ausführen der sql-Daten Anweisung
			i = cmdDeleteCommand.ExecuteNonQuery()
			
			'clean up
			If Not (parIDHieb Is Nothing) Then
				parIDHieb = Nothing
			End If
			If Not (cmdDeleteCommand Is Nothing) Then
				cmdDeleteCommand = Nothing
			End If
		Catch ex As Exception
			Dim strText As String = "Fehler clsDbEPA.DeleteM5ResLosKlasse: " & ex.Message
			MsgBox(strText)
		Finally
		End Try
		
	End Sub
	
End Class
