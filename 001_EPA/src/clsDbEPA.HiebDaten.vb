' Reads harvest ("Hieb") data from an OleDb database: cut area, quality classes, species code
' mappings, energy-wood settings, per-Hieb aggregates, revenue rows, Hieb settings,
' species/collective settings and diameter tallies. Every shared method uses the shared connection
' clsGlobal.cnnDbHieb, opens it only when it is Closed, and leaves it open for the next call. Each
' method binds its values to positional ? placeholders and fills a caller-supplied structure,
' ArrayList, Hashtable or DataTable, or returns a new Hashtable. Errors are caught inside each
' method and shown in a message box, not thrown, so callers get defaults or partial data.
' ReadM2Bhd filters by the Ba and Kollektiv of the stcBaKollektiv it is given, the kind of value
' ReadM2BaKollInfo builds.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDbEPA
#Region "Funktion: FnGetHiebsflaeche_ha (liefert die Hiebsfläche in ha)"
	'------------------------------------------------------------------
	' Funktion: Liest Fläche des Hiebs aus Db-table M1HiebID
	'
	'   Rückgabewerte
	' Succeeded:    Returnwert = Beliebige Fläche in ha = M1HiebID.Hiebsflaeche_ha
	' Error:        Dialogbox, Returnwert = -1
	'------------------------------------------------------------------
	Public Shared Function FnGetHiebsflaeche_ha(ByVal intIDHieb As Integer) As Single

		' -1 is the result when no row matches, when the column is NULL, or when any exception is
		' caught, so callers cannot tell a missing Hieb from a read error.
		Dim FlaecheHa As Single = -1
		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing
		Dim SQL As String

		SelCmd = New OleDbCommand
		SelParm = New OleDbParameter

		Try 'clsDbEPA
			'SQL-Command
			SQL = "SELECT Hiebsflaeche_ha" _
			 & " FROM M1HiebID" _
			 & " WHERE IDHieb = ? "

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				' The connection is shared by all methods in this class and is not closed here, so
				' later calls reuse it.
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			' OleDb binds parameters by position, not by name, so the order of Parameters.Add
			' calls must match the order of the ? marks; SourceColumn only matters when the
			' command is used by a data adapter.
			SelParm = SelCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			SelParm.SourceColumn = "IDHieb"
			SelParm.Value = intIDHieb

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				' Only the first row is read; any further rows with the same IDHieb are ignored.
				oDataReader.Read()
				If Not oDataReader.IsDBNull(0) Then
					' GetFloat does no conversion and needs a Single column; any other column type
					' throws, which the Catch turns into a result of -1.
					FlaecheHa = oDataReader.GetFloat(0)
				End If
			End If

		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.FnGetNbLbCode:" & ex.Message
			MsgBox(Msg)
		Finally
			' Runs after both success and error, so the reader is closed before the next command
			' uses the shared connection.
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelParm Is Nothing Then
				SelParm = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try
		' Returned after the Try block, so the -1 default also comes back after an error.
		Return FlaecheHa

	End Function 'FnGetHiebsflaeche_ha
#End Region

#Region "Sub: ReadDef1GueteKlassen (Liest Definitionsdaten fürt die Kollektivelement aus dem Knoten M2)"
	'------------------------------------------------------------------
	' Funktion: Liest ide Qualitäts und Sortenereferenz aus der Tabelle Def1GueteKlassen
	'
	'   Rückgabewerte
	' Succeeded: arlGuete() mit UBound(arlGuete()) = -1 wenn keine Einträge vorhanden
	'			 arlGuete() gefüllt
	' Error:     Dialogbox
	'------------------------------------------------------------------
	Public Shared Sub ReadDef1GueteKlassen(ByRef arlGuete As ArrayList)
		' Appends to arlGuete without clearing it, so calling twice adds every class twice;
		' arlGuete must already exist, since Add on Nothing throws and only the message box
		' follows.
		Dim SelCmd As OleDbCommand
		Dim oDataReader As OleDbDataReader = Nothing

		SelCmd = New OleDbCommand

		Try
			' Negative IDGuete rows are left out, and the ORDER BY makes list positions follow
			' ascending IDGuete.
			Dim SQL As String = "SELECT BHDmin_cmmR, IDGQual, IDHKSSO, IDGuete" _
				& " FROM Def1GueteKlassen" _
				& " WHERE IDGuete >= 0" _
				& " ORDER BY IDGuete"

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				While oDataReader.Read()
					' Each row starts from a value reset to Nothing, so a NULL column leaves its
					' field at the default instead of carrying over the previous row's value.
					Dim stcGuete As stcGueteVorgabe = Nothing

					' GetInt16 needs 16-bit integer columns; a different type throws mid-loop, and
					' rows added before that stay in the list.
					If Not oDataReader.IsDBNull(0) Then stcGuete.BhdMinimum = oDataReader.GetInt16(0)
					If Not oDataReader.IsDBNull(1) Then stcGuete.Qualitaet = oDataReader.GetInt16(1)
					If Not oDataReader.IsDBNull(2) Then stcGuete.Sorte = oDataReader.GetInt16(2)
					If Not oDataReader.IsDBNull(3) Then stcGuete.GueteID = oDataReader.GetInt16(3)

					arlGuete.Add(stcGuete)
					stcGuete = Nothing
				End While
				' Trimmed only when rows were found; an empty result leaves the list untouched.
				arlGuete.TrimToSize()
			End If

		Catch ex As System.Exception
			Dim msg As String
			msg = "Fehler Routine clsDbEPA.ReadDef1GueteKlassen:" & ex.Message
			MsgBox(msg)
		Finally
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try
	End Sub 'ReadDef1GueteKlassen
#End Region

#Region "Funktions: FktListe-Functions"
	'------------------------------------------------------------------
	' Funktion: BaumartForeig intBACodeGruppe, Arraylist  HashTable
	'------------------------------------------------------------------
	Public Shared Function GetBACodeListeHolzernte(ByVal BACodeGruppeID As Short) As Hashtable
		' Maps each foreign species code (IDBaumartFremd) to the harvest species code
		' (IDBaumartHolzernte) for one code group.
		Dim tblBaumartAlt As New Hashtable
		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing
		Dim SQL As String

		SelCmd = New OleDbCommand
		SelParm = New OleDbParameter
		Try 'GetBACodeListeHolzernte
			SQL = "SELECT IDBaumartFremd, IDBaumartHolzernte FROM Def1BASchnittstellen WHERE IDCodeGruppe = ? " _
			 & " ORDER BY IDBaumartFremd"

			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			' OleDb binds the single ? by position; SmallInt matches the Short argument.
			SelParm = SelCmd.Parameters.Add("@IDCodeGruppe", OleDbType.SmallInt)
			SelParm.SourceColumn = "IDCodeGruppe"
			SelParm.Value = BACodeGruppeID

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				Do While oDataReader.Read
					' A NULL in either column becomes 0 in the table.
					Dim Foreig As Short = 0
					Dim Home As Short = 0

					If Not oDataReader.IsDBNull(0) Then
						Foreig = oDataReader.GetInt16(0)
					End If
					If Not oDataReader.IsDBNull(1) Then
						Home = oDataReader.GetInt16(1)
					End If
					' Keys are boxed Short values: a lookup with Integer 5 does not find Short key
					' 5, because Short.Equals rejects other types. Hashtable.Add throws on a
					' duplicate key; two rows with NULL foreign codes both give key 0, so the
					' second one stops the loop and leaves a partial table.
					tblBaumartAlt.Add(Foreig, Home)
				Loop
			End If
		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.GetGueteKlassenListe:" & ex.Message
			MsgBox(Msg)
		Finally
			' Set in Finally, so the table is returned after success and after an error, in the
			' error case holding only the rows read before the failure.
			GetBACodeListeHolzernte = tblBaumartAlt
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try
	End Function 'GetBACodeListeHolzernte
	'------------------------------------------------------------------
	' Liefert eine Hashtable mit den Guetenummern als Key und den Bezeichnungen als Item
	' AUFRUF: In diversen Eingabeformularen
	'------------------------------------------------------------------
	Public Shared Function GetGueteKlassenListe() As Hashtable
		' Maps each quality class number (IDGuete) to its name (Guete) for selection lists.
		Dim tblGueteKlassen As New Hashtable
		Dim SelCmd As OleDbCommand
		Dim oDataReader As OleDbDataReader = Nothing
		Dim SQL As String

		SelCmd = New OleDbCommand

		Try 'GetGueteKlasseListe
			' Same filter and order as ReadDef1GueteKlassen, so both see the same set of classes.
			SQL = "SELECT IDGuete, Guete" _
			 & " FROM Def1GueteKlassen" _
			 & " WHERE IDGuete >= 0" _
			 & " ORDER BY IDGuete"

			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				Do While oDataReader.Read
					Dim intIDGueteKl As Short = 0
					' A NULL name is stored as String.Empty, and a NULL ID as key 0.
					Dim tmpBez As String = String.Empty
					If Not oDataReader.IsDBNull(0) Then
						intIDGueteKl = oDataReader.GetInt16(0)
					End If
					If Not oDataReader.IsDBNull(1) Then
						tmpBez = oDataReader.GetString(1)
					End If
					' Keys are boxed Short; a second row with the same key, for example two NULL
					' IDs both giving 0, makes Add throw and ends the loop early.
					tblGueteKlassen.Add(intIDGueteKl, tmpBez)
				Loop
			End If
		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.GetGueteKlassenListe:" & ex.Message
			MsgBox(Msg)
		Finally
			' Returned from Finally, so the table comes back even after an error, possibly only
			' partly filled.
			GetGueteKlassenListe = tblGueteKlassen
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try
	End Function 'GetGueteKlassenListe
#End Region


#Region "Sub: ReadM4SortenStueckMitOptiWert (Liest aus Tabelle M4Sortenstueck die Werte  pro Hieb: Baumart, Kollektive, Sortierbericht mit optiwert)"
	'------------------------------------------------------------------
	' Sub: ReadM4SortenStueckMitOptiWert (Liest geschickt aufgesplittert  Sortimentstücke) 
	'      geschickt aufgesplittert in die Tabelle M4SortimentStückehne Group (für Aufbereitung EER)
	'
	'   Rückgabewerte
	' M4SortimentStückehne Group Stckzahl, 'Nutzungbrdig m3, Volvor m3, VolnettoR m3, VolvorR m3, VolaR m3, VoldR m3, Bereinicherung Euro
	'------------------------------------------------------------------
	Public Shared Sub ReadM4SortenStueckMitOptiWert(ByVal intHiebID As Integer, _
																		  ByRef tblM4Res As DataTable)
		Try 'ReadM4SortenStueckMitOptiWert
			' Every SUM is weighted by BaumNrAnzahl * AnzahlStueck, the number of pieces per row,
			' so dividing a sum by Stueck gives a piece-weighted mean. Example: DmoR 20 with
			' weight 3*2=6 and DmoR 30 with weight 4 give DmoRSum 240 and Stueck 10, a mean of 24.
			' OptiWertSum is also weighted by Vol_EfmoR. The Hieb filter sits in HAVING, which
			' works because IDHieb is a grouping column.
			Dim strSortis1 As String _
			 = "SELECT LosNr, IDBa, IDHieb, IDKollektiv, HKSKlasse, Guete, HksSorteID, SUM(BaumNrAnzahl * AnzahlStueck) AS Stueck," _
			 & " SUM(DmoR * (BaumNrAnzahl * AnzahlStueck)) AS DmoRSum," _
			 & " SUM(DmmR * (BaumNrAnzahl * AnzahlStueck)) AS DmmRSum," _
			 & " SUM(DzmR * (BaumNrAnzahl * AnzahlStueck)) AS DzmRSum," _
			 & " SUM(DzoR * (BaumNrAnzahl * AnzahlStueck)) AS DzoRSum," _
			 & " SUM(Laenge * (BaumNrAnzahl * AnzahlStueck)) AS LaengeSum," _
			 & " SUM(Vol_EfmmR * (BaumNrAnzahl * AnzahlStueck)) AS Volum_mRSum," _
			 & " SUM(Vol_EfmoR * (BaumNrAnzahl * AnzahlStueck)) AS Volum_oRSum," _
			 & " SUM(OptiWert *(BaumNrAnzahl * AnzahlStueck) * Vol_EfmoR ) AS OptiWertSum " _
			 & " FROM         M4Sortenstueck GROUP BY LosNr, IDBa, IDHieb, IDKollektiv, HKSKlasse, Guete, HksSorteID" _
			 & " HAVING      (IDHieb = ? ) ORDER BY IDHieb, IDKollektiv, IDBa, LosNr, Guete DESC, HKSKlasse;"

			' The query has one ? mark, in the HAVING clause, for the Hieb ID; ReadM4SortenStueck
			' gets the query, that ID and the target table.
			ReadM4SortenStueck(strSortis1, intHiebID, tblM4Res)

		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.ReadM4SortenStueckMitOptiWert:" & ex.Message
			MsgBox(Msg)
		Finally
			'dummy
		End Try
	End Sub 'ReadM4SortenStueckMitOptiWert
#End Region

#Region "Sub: ReadM4EnergieholzNutzung (Liest M4EnergieholzNutzung aus Knoten M1 oder M2)"
	'------------------------------------------------------------------
	' Funktion: Liest die Energieholz-Nutzung pro Hieb und Baumartengruppe
	'           aus der Tabelle M4EnergieholzNutzung
	'
	' Error:     Dialogbox
	'------------------------------------------------------------------
	Public Shared Sub ReadM4EnergieholzNutzung(ByVal intHiebId As Integer, _
															 ByVal shtIdBaGruppe As Short, _
															 ByRef oEnergieHolz As clsGlobal.stcEnergieHolzNutz) ' Rw10

		' The reader is closed in Finally; the parameter reference is only cleared.
		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing

		SelCmd = New OleDbCommand
		SelParm = New OleDbParameter

		Try
			Dim SQL As String = "SELECT DerbholzNutz_Pz, ReisigNutz_Pz, Dmax_cmmR" _
			  & " FROM M4EnergieholzNutzung" _
			  & " WHERE IDHieb = ? AND IDBaGr = ? " _
			  & " ORDER BY IDBaGr"

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			' The order of the two Adds must match the ? marks: IDHieb first, then IDBaGr.
			SelParm = SelCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			SelParm.SourceColumn = "IDHieb"
			SelParm.Value = intHiebId
			SelParm = SelCmd.Parameters.Add("@IDBaGr", OleDbType.SmallInt)
			SelParm.SourceColumn = "IDBaGr"
			SelParm.Value = shtIdBaGruppe

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				' Each row overwrites the same fields, so the last matching row wins; with no
				' rows, or with NULL columns, oEnergieHolz keeps whatever values the caller passed
				' in.
				Do While oDataReader.Read
					If Not oDataReader.IsDBNull(0) Then oEnergieHolz.DerbholzNutzung = oDataReader.GetInt16(0)
					If Not oDataReader.IsDBNull(1) Then oEnergieHolz.ReisigNutzung = oDataReader.GetInt16(1)
					If Not oDataReader.IsDBNull(2) Then oEnergieHolz.Dmax = oDataReader.GetInt16(2)
				Loop
			End If

		Catch ex As Exception
			Dim msg As String
			msg = "Fehler Routine clsDbEPA.ReadM4EnergieholzNutzung:" & ex.Message
			MsgBox(msg)
		Finally
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelParm Is Nothing Then
				SelParm = Nothing
			End If
		End Try


	End Sub 'ReadM4EnergieholzNutzung
#End Region

#Region "Sub: ReadResBasKollHieb (liefert ResultatTabelle pro Hieb: Baumart, Kollektive)"
	'------------------------------------------------------------------
	' Sub: ReadResBasKollHieb
	'
	'   Rückgabewerte
	' M2Resultat pro Hieb pro Baumart, kollket, nach ha Abschlag
	'------------------------------------------------------------------
	Public Shared Sub ReadResBaKollHieb(ByVal intHiebID As Integer, _
																		  ByRef tblM2ResBaKoll As DataTable)

		Dim Sqlcmd As OleDbCommand
		Dim SqlDatAdapt As OleDbDataAdapter
		Dim cmdParm As New OleDbParameter

		Try 'ReadResBaumartHieb
			' One row per species for the Hieb. The m* columns are sums weighted by Gesamt_Stck,
			' to be divided by SumGesamt_Stck. mBHDGrundfl sums squared diameters: 10 trees of 30
			' cm and 10 of 40 cm give 25000, so 25000/20 = 1250 and its square root, about 35.4
			' cm, is the basal-area mean diameter. Last() is a Jet/Access aggregate that takes the
			' value from the last row of each group.
			Dim strSortis1 As String _
			 = "SELECT IdBa, Sum(Stichprobe_Stck) AS [SumStichprobe_Stck], " _
			 & " Count(IdKollektiv) AS [AnzKoll], " _
			 & "  Last(HStufeID) AS [IdHStufe], " _
			 & "  Last(FStufeID) AS [IdFStufe], " _
			 & "  Sum(FormigkeitsZahl * Gesamt_Stck) AS [SumFormigkeitsZahl], " _
			 & "  Sum(Gesamt_Stck) AS [SumGesamt_Stck], " _
			 & "  Sum(VolVorrat_Vfm) AS [SumVolVorrat_Vfm], " _
			 & "  Sum(VolDerb_EfmoR) AS [SumVolDerb_EfmoR], " _
			 & "  Sum(VolDerb_EfmmR) AS [SumVolDerb_EfmmR], " _
			 & " Sum(VolAzopf_EfmoR) AS [SumVolAzopf_EfmoR], " _
			 & " Sum(VolAzopf_EfmmR) AS [SumVolAzopf_EfmmR], " _
			 & "  Sum(VolSorte_EfmoR) AS [SumVolSorte_EfmoR], " _
			 & "  Sum(VolSorte_EfmmR) AS [SumVolSorte_EfmmR], " _
			 & " Sum(VolNvDerb_EfmoR) AS [SumVolNvDerb_EfmoR], " _
			 & "  Sum(VolNvDerb_EfmmR) AS [SumVolNvDerb_EfmmR], " _
			 & "  Sum(VolBaum_EfmmR) AS [SumVolBaum_EfmmR], " _
			 & "   Sum(NettoErloes) AS [SumNettoErloes], " _
			 & " Sum(BruttoErloes) AS [SumBruttoErloes], " _
			 & "  Sum(MwSt_Euro) AS [SumMwSt], " _
			 & "  Sum(Skonto) AS [SumSkonto], " _
			 & " Sum(Kosten) AS [SumKosten], " _
			 & " Sum(KostenfreierErloes) AS [SumKostenfreierErloes], " _
			 & "  Sum(EHolzVol_EfmmR) AS [SumEHolzVol_EfmmR], " _
			 & " Sum(EHolzRestVol_EfmmR) AS [SumEHolzRestVol_EfmmR], " _
			 & "  Sum(EHolzNettoErloes) AS [SumEHolzNettoErloes], " _
			 & "  Sum(EHolzBruttoErloes) AS [SumEHolzBruttoErloes], " _
			 & "  Sum(EHolzMwSt) AS [SumEHolzMwSt], " _
			 & " Sum(EHolzSkonto) AS [SumEHolzSkonto], " _
			 & "  Sum(EHolzKosten) AS [SumEHolzKosten], " _
			 & "  Sum(EHolzKostenfreierErloes) AS [SumEHolzKostenfreierErloes], " _
			 & " Sum(mBHDArith_cmmR * Gesamt_Stck) AS [mBHDArith], " _
			 & "  Sum(mBHDGrundfl_cmmR * mBHDGrundfl_cmmR * Gesamt_Stck) AS [mBHDGrundfl], " _
			 & "  Sum(mHoehe_m * Gesamt_Stck) AS [mHoehe], " _
			 & "  Sum(mAstfreieSL_m * Gesamt_Stck) AS [mAstfreieSL], " _
			 & " Sum(mAZopf_cmmR * Gesamt_Stck) AS [mAZopf]" _
			 & " FROM ResBaKollHieb" _
			 & " GROUP BY  IDHieb, IDBa" _
			 & " HAVING IDHieb = ? ;"

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			' The command gets the shared connection directly; the single ? is bound to the Hieb
			' ID below.
			Sqlcmd = New OleDbCommand(strSortis1, clsGlobal.cnnDbHieb)
			cmdParm = Sqlcmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			cmdParm.SourceColumn = "IDHieb"
			cmdParm.Value = intHiebID

			SqlDatAdapt = New OleDbDataAdapter(Sqlcmd)

			' A new DataTable replaces the caller's reference, so a table passed in is not
			' changed. If the connection is not open, the caller's table stays as it was.
			If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
				tblM2ResBaKoll = New DataTable
				' Fill runs on an already open connection, which it leaves open.
				SqlDatAdapt.Fill(tblM2ResBaKoll)
			End If

		Catch ex As Exception
			Dim strMsg As String = "Fehler Routine clsDbEPA.ReadResBaKollHieb :" & ex.Message
			MsgBox(strMsg)
		Finally
			If Not cmdParm Is Nothing Then
				cmdParm = Nothing
			End If
		End Try
	End Sub 'ReadResBasKollHieb
#End Region

#Region "Sub: ReadResSortErloes (Liest Parameter für HKSSO aus ResSortErloes)"
	'------------------------------------------------------------------
	' Sub: ReadResSortErloes(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, _
	'                        ByVal IDLosNr As Short, ByVal IDGuete As Short, _
	'					     ByRef tblResSortErloes As DataTable, ByRef cmUpd As OleDbCommand, _
	'                        ByRef oDataAdapter As OleDbDataAdapter)
	' MUST Filter by IDLosNr & IDGuete!!!!!!!!!!
	'   Rückgabewerte
	' ResSortErloes
	'------------------------------------------------------------------
	Public Shared Sub ReadResSortErloes(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, _
								  ByVal IDLosNr As Short, _
								  ByVal IDGuete As Short, _
								  ByRef tblResSortErloes As DataTable, _
								  ByRef cmUpd As OleDbCommand, _
								  ByRef oDataAdapter As OleDbDataAdapter)

		Dim cmdParm As New OleDbParameter

		Try 'ReadResSortErloes
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			' SELECT * returns every column of ResSortErloes. The five ? marks are bound in the
			' order IDHieb, IDKollektiv, IDBa, IDLosNr, GueteID, so the Add calls below must keep
			' that order.
			Dim SQL2 As String _
			 = "SELECT * " _
			 & " FROM ResSortErloes" _
			 & " WHERE " _
			 & " (IDHieb = ? )" _
			 & " AND (IDKollektiv = ? ) " _
			 & " AND (IDBa = ?) AND (IDLosNr = ?) AND (GueteID = ?) " _
			 & " ORDER BY HKSKlasseID"

			' cmUpd and, below, oDataAdapter are returned to the caller by ByRef and stay tied to
			' this filtered select after the method ends.
			cmUpd = New OleDbCommand(SQL2, clsGlobal.cnnDbHieb)
			cmdParm = cmUpd.Parameters.Add("@IDHieb", OleDbType.Integer)
			cmdParm.SourceColumn = "IDHieb"
			cmdParm.Value = AktuellerKey.IdHieb

			cmdParm = cmUpd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
			cmdParm.SourceColumn = "IDKollektiv"
			cmdParm.Value = AktuellerKey.IdKollektiv

			cmdParm = cmUpd.Parameters.Add("@IDBa", OleDbType.SmallInt)
			cmdParm.SourceColumn = "IDBa"
			cmdParm.Value = AktuellerKey.IdBa

			cmdParm = cmUpd.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
			cmdParm.SourceColumn = "IDLosNr"
			cmdParm.Value = IDLosNr

			cmdParm = cmUpd.Parameters.Add("@IDGuete", OleDbType.SmallInt)
			cmdParm.SourceColumn = "IDGuete"
			cmdParm.Value = IDGuete

			oDataAdapter = New OleDbDataAdapter(cmUpd)

			If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
				' A fresh DataTable is created each call; the caller's previous table reference is
				' replaced, not refilled.
				tblResSortErloes = New DataTable
				oDataAdapter.Fill(tblResSortErloes)
			End If

		Catch ex As Exception
			Dim Msg As String
			Msg = "Fehler Routine clsDbEPA.ReadResSortErloes:" & ex.Message
			MsgBox(Msg)
		Finally
			If Not cmdParm Is Nothing Then
				cmdParm = Nothing
			End If
		End Try
	End Sub 'ReadResSortErloes
#End Region

#Region "Sub: ReadM1HiebID (Liest Infos aus Knoten M1 bzw. M2)"
	'------------------------------------------------------------------
	' Funktion: Liest Hiebdaten aus Knoten M1 bzw. M2
	'------------------------------------------------------------------
	Public Shared Sub ReadM1HiebID(ByRef Hieb As clsGlobal.stcHieb)

		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing

		SelCmd = New OleDbCommand
		SelParm = New OleDbParameter

		Try
			' Column positions 0 to 7 are used by index below, so adding or reordering columns
			' here means renumbering every Get call.
			Dim SQL As String = "SELECT M2_ErhebungsArtID, M2_AnzProbe, M2_StichprobeFormID, M2_Groesse, " _
			  & " Hiebsflaeche_ha, M4_OptimierungsartID, M4_SortierungsartID, M4_EnergieHolzFlag" _
			  & " FROM M1HiebID" _
			  & " WHERE IDHieb = ? "

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			SelParm = SelCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			SelParm.SourceColumn = "IDHieb"
			' The caller must set Hieb.HiebID beforehand; it is the only lookup key, and the other
			' fields are filled in the same structure.
			SelParm.Value = Hieb.HiebID

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				' Each matching row overwrites the fields; with no row, or with NULL columns, the
				' fields keep the values they had on entry.
				Do While oDataReader.Read
					If Not oDataReader.IsDBNull(0) Then Hieb.ErhebungsArtID = oDataReader.GetInt16(0)
					If Not oDataReader.IsDBNull(1) Then Hieb.AnzProbe = oDataReader.GetInt16(1)
					' Form 1 (circular plot) is True, form 2 (plot area) False.
					If Not oDataReader.IsDBNull(2) Then Hieb.RadiusOrFlaeche = (oDataReader.GetInt16(2) = 1)
					' GetFloat needs Single columns for Groesse and Hiebsflaeche_ha; another type
					' throws and the remaining fields stay unread.
					If Not oDataReader.IsDBNull(3) Then Hieb.Groesse = oDataReader.GetFloat(3)
					If Not oDataReader.IsDBNull(4) Then Hieb.HiebsFlaeeche = oDataReader.GetFloat(4)
					If Not oDataReader.IsDBNull(5) Then Hieb.M4_OptimierungsartID = oDataReader.GetInt16(5)
					If Not oDataReader.IsDBNull(6) Then Hieb.M4_SortierungsartID = oDataReader.GetInt16(6)
					' The flag is read with GetBoolean, so the column must be a Yes/No (boolean)
					' type.
					If Not oDataReader.IsDBNull(7) Then Hieb.M4_EnergieHolzFlag = oDataReader.GetBoolean(7)
				Loop
			End If

		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.ReadM1HiebID:" & ex.Message
			MsgBox(Msg)
		Finally
			If Not oDataReader Is Nothing AndAlso Not oDataReader.IsClosed Then
				oDataReader.Close()
			End If
			If Not oDataReader Is Nothing Then
				oDataReader = Nothing
			End If
			If Not SelParm Is Nothing Then
				SelParm = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try
	End Sub 'ReadM1HiebID
#End Region

#Region "Sub: ReadM2BaKollInfo (Liest Infos vom Knoten M2)"
	'------------------------------------------------------------------
	' Funktion: Liest M2-Daten aus Knoten "M2BaKollInfo"
	'------------------------------------------------------------------
	Public Shared Sub ReadM2BaKollInfo(ByVal HiebID As Integer, _
										ByRef arlBaKoll As ArrayList)

		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing

		SelCmd = New OleDbCommand
		SelParm = New OleDbParameter

		Try
			' 25 columns read by position 0 to 24; any change to this list shifts every index used
			' below.
			Dim SQL As String = "SELECT IDBa, IDKollektiv, SchaetzartID, HoehenArtID, HStufeID, KurvenNr, " _
			  & "mHoehe_m, mBHD_cmmR, FStufeID, " _
			  & "Aushieb, EinheitAushiebID, MessHoehe_m, " _
			  & "SLaenge, EinheitSLID, " _
			  & "M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, M3_KbruchAnt_pz, " _
			  & "M3_BHDMin_cmmR, M3_AzopfMin_cmmR, M3_BHDMax_cmmR, M3_AzopfMax_cmmR, M3_Tlaenge_m, M3_KroneNutz_pz, BHDAbrundenID " _
			  & "FROM M2BaKollInfo " _
			  & "WHERE IDHieb = ? "

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			SelParm = SelCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			SelParm.SourceColumn = "IDHieb"
			SelParm.Value = HiebID

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				Do While oDataReader.Read
					' Reset to Nothing for each row, so NULL columns give default values, not the
					' previous row's values.
					Dim stcKoll As clsGlobal.stcBaKollektiv = Nothing

					If Not oDataReader.IsDBNull(0) Then stcKoll.Ba = oDataReader.GetInt16(0)
					If Not oDataReader.IsDBNull(1) Then stcKoll.Kollektiv = oDataReader.GetInt16(1)
					If Not oDataReader.IsDBNull(2) Then stcKoll.SchaetzArtID = oDataReader.GetInt16(2)
					If Not oDataReader.IsDBNull(3) Then stcKoll.HoehenArtID = oDataReader.GetInt16(3)
					If Not oDataReader.IsDBNull(4) Then stcKoll.HoehenStufeID = oDataReader.GetInt16(4)
					If Not oDataReader.IsDBNull(5) Then stcKoll.KurvenNr = oDataReader.GetInt16(5)
					If Not oDataReader.IsDBNull(6) Then stcKoll.MittHoehe = oDataReader.GetFloat(6)
					If Not oDataReader.IsDBNull(7) Then stcKoll.MittlBHD = oDataReader.GetInt16(7)
					If Not oDataReader.IsDBNull(8) Then stcKoll.FormStufeID = oDataReader.GetInt16(8)
					If Not oDataReader.IsDBNull(9) Then stcKoll.Aushieb = oDataReader.GetFloat(9)
					If Not oDataReader.IsDBNull(10) Then stcKoll.AushiebEinheitID = oDataReader.GetInt16(10)
					If Not oDataReader.IsDBNull(11) Then stcKoll.BHDMessHoehe = oDataReader.GetFloat(11)
					If Not oDataReader.IsDBNull(12) Then stcKoll.SL = oDataReader.GetFloat(12)
					If Not oDataReader.IsDBNull(13) Then stcKoll.SLEinheitId = oDataReader.GetInt16(13)
					' Runs after reading, so both a NULL and a stored 0 measuring height become
					' 1.3 m.
					If stcKoll.BHDMessHoehe = 0 Then
						stcKoll.BHDMessHoehe = 1.3F
					End If

					' The X-wood and M3 limits are read after the default so they are not affected
					' by it.
					If Not oDataReader.IsDBNull(14) Then stcKoll.XholzBHD = oDataReader.GetInt16(14)
					If Not oDataReader.IsDBNull(15) Then stcKoll.XholzAnteil = oDataReader.GetInt16(15)
					If Not oDataReader.IsDBNull(16) Then stcKoll.XholzLaenge = oDataReader.GetFloat(16)

					If Not oDataReader.IsDBNull(17) Then stcKoll.M3_KbruchAnteil = oDataReader.GetInt16(17)
					If Not oDataReader.IsDBNull(18) Then stcKoll.M3_BHDMin = oDataReader.GetInt16(18)
					If Not oDataReader.IsDBNull(19) Then stcKoll.M3_AzopfMin = oDataReader.GetInt16(19)
					If Not oDataReader.IsDBNull(20) Then stcKoll.M3_BHDMax = oDataReader.GetInt16(20)
					If Not oDataReader.IsDBNull(21) Then stcKoll.M3_AzopfMax = oDataReader.GetInt16(21)
					If Not oDataReader.IsDBNull(22) Then stcKoll.M3_Tlaenge = oDataReader.GetFloat(22)
					If Not oDataReader.IsDBNull(23) Then stcKoll.M3_KroneNutz = oDataReader.GetInt16(23)

					If Not oDataReader.IsDBNull(24) Then stcKoll.BhdRundung = oDataReader.GetInt16(24)
					' Appends to the caller's list without clearing it, one entry per
					' species/collective row of the Hieb.
					arlBaKoll.Add(stcKoll)
					stcKoll = Nothing
				Loop
			End If
			' Runs even when no rows were found, unlike in ReadDef1GueteKlassen.
			arlBaKoll.TrimToSize()

		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.ReadM2BaKollInfo:" & ex.Message
			MsgBox(Msg)
		Finally
			If Not oDataReader Is Nothing Then
				If Not oDataReader.IsClosed Then
					oDataReader.Close()
				End If
				oDataReader = Nothing
			End If
			If Not SelParm Is Nothing Then
				SelParm = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try

	End Sub 'ReadM2BaKollInfo
#End Region

#Region "Sub: ReadM2Bhd (Liest Infos vom Knoten M2)"
	'------------------------------------------------------------------
	' Sub: Liest Messdaten aus Knoten "M2BHD" für eine Baumart / Kollektiv aus DB
	' aufsetzten, indem die Mittelwerte pro BHD-Stufe der Zuwachsspirale über arlBaum übergeben werden
	' ACHTUNG: M2AnzahlBaumStichprobe wird OVERWRITTEN!
	'
	'   Rückgabewerte
	' Succeeded: arlBaum() mit UBound(arlBaum()) = -1 wenn keine Einträge vorhanden
	'			 arlBaum() gefüllt
	'
	' Error:     Dialogbox
	'------------------------------------------------------------------
	Public Shared Sub ReadM2Bhd(ByVal HiebID As Integer, _
									ByRef myBaKoll As clsGlobal.stcBaKollektiv, _
									ByRef arlBaum As ArrayList)

		Dim SelCmd As OleDbCommand
		Dim SelParm As OleDbParameter
		Dim oDataReader As OleDbDataReader = Nothing

		SelCmd = New OleDbCommand

		SelParm = New OleDbParameter

		Try
			' Set to 0 before the query, so afterwards it holds the sum of Anzahl for this call;
			' after an error mid-read it holds only the rows read so far.
			myBaKoll.M2AnzahlBaumStichprobe = 0
			Dim SQL As String = "SELECT BHD_cmmR, Anzahl, AstfreieSL_m " _
			  & "FROM M2BHD " _
			  & "WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? " _
			  & "ORDER BY BHD_cmmR"

			'ist DB auf?
			If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
				clsGlobal.cnnDbHieb.Open()
			End If

			'DataReader aufsetzen
			SelCmd.Connection = clsGlobal.cnnDbHieb
			SelCmd.CommandText = SQL
			' The order of the three Adds matches the ? marks: IDHieb, IDBa, IDKollektiv, with the
			' last two taken from myBaKoll.
			SelParm = SelCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
			SelParm.SourceColumn = "IDHieb"
			SelParm.Value = HiebID
			SelParm = SelCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
			SelParm.SourceColumn = "IDBa"
			SelParm.Value = myBaKoll.Ba
			SelParm = SelCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
			SelParm.SourceColumn = "IDKollektiv"
			SelParm.Value = myBaKoll.Kollektiv

			oDataReader = SelCmd.ExecuteReader()

			If oDataReader.HasRows Then
				Do While oDataReader.Read
					' Reset for each row, so a NULL BHD, count or length leaves that field at its
					' default.
					Dim M2BaumPos As clsGlobal.ModellBaum = Nothing

					If Not oDataReader.IsDBNull(0) Then M2BaumPos.Bhd = oDataReader.GetInt16(0)
					' Anzahl is read with GetInt32, so this column must be a 32-bit integer,
					' unlike the 16-bit BHD column.
					If Not oDataReader.IsDBNull(1) Then M2BaumPos.Anzahl = oDataReader.GetInt32(1)
					If Not oDataReader.IsDBNull(2) Then M2BaumPos.SL = oDataReader.GetFloat(2)
					' Ba and Kollektiv come from myBaKoll, not from the query, which already
					' filtered on them.
					M2BaumPos.Ba = myBaKoll.Ba
					M2BaumPos.Kollektiv = myBaKoll.Kollektiv

					' Example: rows with Anzahl 4, 7 and 2 leave M2AnzahlBaumStichprobe at 13.
					myBaKoll.M2AnzahlBaumStichprobe += M2BaumPos.Anzahl

					' Rows arrive sorted by BHD_cmmR, so arlBaum is in ascending diameter order
					' after any entries the caller had already added.
					arlBaum.Add(M2BaumPos)
					M2BaumPos = Nothing
				Loop
			End If
			arlBaum.TrimToSize()

		Catch ex As Exception
			Dim Msg As String = "Fehler Routine clsDbEPA.ReadM2Bhd:" & ex.Message
			MsgBox(Msg)
		Finally
			If Not oDataReader Is Nothing Then
				If Not oDataReader.IsClosed Then
					oDataReader.Close()
				End If
				oDataReader = Nothing
			End If
			If Not SelParm Is Nothing Then
				SelParm = Nothing
			End If
			If Not SelCmd Is Nothing Then
				SelCmd = Nothing
			End If
		End Try

	End Sub 'ReadM2Bhd
#End Region


End Class
