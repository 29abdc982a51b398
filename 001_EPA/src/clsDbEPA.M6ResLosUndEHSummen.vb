' Builds two result tables and reads totals back from one of them. InsertM6ResLos turns the joined
' M4/M5 data of a felling into one M6ResLos row per grouped parcel, adding volumes from
' ReadM5ResLosVolumen. InsertEHResObjektsumme runs a query supplied by the caller through
' GetSerieQuelltable, derives supply costs, results and economic potential for each object, and
' appends them to EHResObjektSummen. Rows there are only added; DeleteEHResObjektSummen removes a
' series' rows. The three GetWVZuschlag routines aggregate M6ResLos, so they see a felling only
' after InsertM6ResLos has run for it. Every routine catches its own errors, shows a message box
' and returns normally, leaving defaults or partial results.
Imports System.Data.OleDb

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Appends one M6ResLos row for each grouped parcel of the felling whose HKSSorteID is below 4.
    ''' Rows are added, never replaced, so running it twice for the same felling adds the parcels
    ''' again unless the table's keys reject them.
    ''' </summary>
    Public Shared Sub InsertM6ResLos(ByVal intHiebID As Integer)
        Dim i As Integer
        Dim objRow As DataRow
        Dim strSQL As String
        Dim tblSchnittstueck As DataTable = Nothing
        Try
            ' The GROUP BY has no aggregate, so it acts as DISTINCT over the listed columns.
            ' Several cut pieces of one parcel collapse into one row, but a parcel whose pieces
            ' differ in Kurzholz yields one row per value. HAVING then keeps only the felling
            ' bound to the single ? placeholder, which ReadM4SchnittStueck receives as intHiebID.
            strSQL = "SELECT M4Schnittstueck.IDHieb, M4Schnittstueck.IDBa, M4Schnittstueck.IDKollektiv, " & _
                     "M4Schnittstueck.LosNr, M4Los.Sortiment, M4Los.HKSSorteID, " & _
                     "M4Schnittstueck.Kurzholz, M4Los.Entrindet, M4Los.Mittenring, " & _
                     "M4Los.Vermessen, M4Los.Abgelaengt, M4Los.Gesetzt, " & _
                     "M4Los.Abgelegt, M5ResLos.HKSSorteName, M5ResLos.BaumartName " & _
                     "FROM (M4Schnittstueck INNER JOIN M4Los ON (M4Schnittstueck.LosNr = M4Los.IDLosNr) " & _
                     "AND (M4Schnittstueck.IDKollektiv = M4Los.IDKollektiv) " & _
                     "AND (M4Schnittstueck.IDBa = M4Los.IDBa) " & _
                     "AND (M4Schnittstueck.IDHieb = M4Los.IDHieb)) " & _
                     "INNER JOIN M5ResLos ON (M4Los.IDLosNr = M5ResLos.IDLosNr) " & _
                     "AND (M4Los.IDKollektiv = M5ResLos.IDKollektiv) " & _
                     "AND (M4Los.IDBa = M5ResLos.IDBa) " & _
                     "AND (M4Los.IDHieb = M5ResLos.IDHieb) " & _
                     "GROUP BY M4Schnittstueck.IDHieb, M4Schnittstueck.IDBa, M4Schnittstueck.IDKollektiv, " & _
                     "M4Schnittstueck.LosNr, M4Los.Sortiment, M4Los.HKSSorteID, " & _
                     "M5ResLos.HKSSorteName, M4Schnittstueck.Kurzholz, " & _
                     "M4Los.Entrindet, M4Los.Mittenring, M4Los.Vermessen, " & _
                     "M4Los.Abgelaengt, M4Los.Gesetzt, M4Los.Abgelegt, " & _
                     "M5ResLos.BaumartName " & _
                     "HAVING (((M4Schnittstueck.IDHieb)= ? ) AND ((M4Los.HKSSorteID) < 4));"
            'Erstellen des Hieb-Datensatzes
            Call ReadM4SchnittStueck(strSQL, intHiebID, tblSchnittstueck)

            ' The shared work connection is opened if needed and is left open afterwards for other
            ' routines.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' The whole table is loaded only to get its schema and a fillable adapter. The loaded
            ' rows stay unchanged, so Update sends only the rows added below.
            strSQL = "SELECT * FROM M6ResLos;"
            Dim objCmd As New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            Dim objDataAdapter As New OleDbDataAdapter(objCmd)
            Dim dsM6ResLos As New DataSet
            Dim cb As OleDbCommandBuilder
            Dim objNewRow As DataRow

            Dim sngSumEfmoR As Single
            Dim sngSumEfmmR As Single
            Dim sngAnzahl As Single
            Dim shtKurzholz As Short
            ' If the connection is in any state other than Open, nothing is written and no message
            ' appears.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                'Tabelle ist leer beim Initialiseren
                dsM6ResLos.Clear()

                objDataAdapter.Fill(dsM6ResLos, "M6ResLos")
                ' The command builder generates the INSERT command that Update needs for the new
                ' rows, so it must exist before Update runs.
                cb = New OleDbCommandBuilder(objDataAdapter)
                'Daten verarbeiten und in DB speichern

                For i = 0 To tblSchnittstueck.Rows.Count - 1
                    'Originaldatensatz 
                    objRow = tblSchnittstueck.Rows(i)
                    ' NewRow takes the M6ResLos schema. The row joins the table only at Rows.Add,
                    ' so a failure part way through a row leaves no partial row behind.
                    objNewRow = dsM6ResLos.Tables("M6ResLos").NewRow
                    objNewRow.Item("IDHieb") = objRow.Item("IDHieb")
                    If Not IsDBNull(objRow.Item("IDBa")) Then
                        objNewRow.Item("IDBa") = objRow.Item("IDBa")
                        ' The species ID, despite the variable name, is the key into
                        ' clsGlobal.ghtBANbLb. NbLb is set only when IDBa is not null.
                        shtKurzholz = CShort(objRow.Item("IDBa"))
                        objNewRow.Item("NbLb") = clsGlobal.ghtBANbLb(shtKurzholz)
                    End If
                    If Not IsDBNull(objRow.Item("BaumartName")) Then objNewRow.Item("BaumartName") = objRow.Item("BaumartName")
                    If Not IsDBNull(objRow.Item("IDKollektiv")) Then objNewRow.Item("IDKollektiv") = objRow.Item("IDKollektiv")
                    If Not IsDBNull(objRow.Item("LosNr")) Then objNewRow.Item("IDLosNr") = objRow.Item("LosNr")

                    If Not IsDBNull(objRow.Item("Sortiment")) Then objNewRow.Item("SortimentName") = objRow.Item("Sortiment")
                    If Not IsDBNull(objRow.Item("HKSSorteID")) Then
                        objNewRow.Item("HKSSorteID") = objRow.Item("HKSSorteID")
                        ' The sort name comes from FnGetHksSorteName for the ID, not from the
                        ' M5ResLos.HKSSorteName column the query also returns.
                        objNewRow.Item("HKSSorteName") = FnGetHksSorteName(CShort(objRow.Item("HKSSorteID")))
                    End If
                    If Not IsDBNull(objRow.Item("Kurzholz")) Then objNewRow.Item("Kurzholz") = objRow.Item("Kurzholz")
                    If Not IsDBNull(objRow.Item("Entrindet")) Then objNewRow.Item("Entrindet") = objRow.Item("Entrindet")
                    If Not IsDBNull(objRow.Item("Mittenring")) Then objNewRow.Item("Mittenring") = objRow.Item("Mittenring")
                    If Not IsDBNull(objRow.Item("Vermessen")) Then objNewRow.Item("Vermessen") = objRow.Item("Vermessen")

                    If Not IsDBNull(objRow.Item("Abgelaengt")) Then objNewRow.Item("Abgelaengt") = objRow.Item("Abgelaengt")
                    If Not IsDBNull(objRow.Item("Gesetzt")) Then objNewRow.Item("Gesetzt") = objRow.Item("Gesetzt")
                    If Not IsDBNull(objRow.Item("Abgelegt")) Then objNewRow.Item("Abgelegt") = objRow.Item("Abgelegt")

                    ' The sentinel -1 marks "no value delivered". Any output that
                    ' ReadM5ResLosVolumen leaves at -1 is stored as null below.
                    objNewRow.Item("SumEfmmR") = DBNull.Value
                    objNewRow.Item("SumEfmoR") = DBNull.Value
                    sngAnzahl = -1
                    sngSumEfmmR = -1
                    sngSumEfmoR = -1
                    'Lesen des Volumens in der BA
                    'erzeugt notwendige Wert für wirtschaftl Potenzial
                    Call ReadM5ResLosVolumen(CInt(objRow.Item("IDHieb")), CShort(objRow.Item("IDKollektiv")), CShort(objRow.Item("LosNr")), _
                                CShort(objRow.Item("IDBa")), sngSumEfmoR, sngSumEfmmR, sngAnzahl)
                    ' For example, if no volume is found, sngSumEfmoR stays -1 and the column gets
                    ' DBNull, while 12.5 is stored as 12.5. A real result of exactly -1 would also
                    ' become null.
                    objNewRow.Item("SumEfmoR") = IIf(sngSumEfmoR = -1, DBNull.Value, sngSumEfmoR)
                    objNewRow.Item("SumEfmmR") = IIf(sngSumEfmmR = -1, DBNull.Value, sngSumEfmmR)
                    objNewRow.Item("Anzahl") = IIf(sngAnzahl = -1, DBNull.Value, sngAnzahl)
                    dsM6ResLos.Tables("M6ResLos").Rows.Add(objNewRow)

                Next
                ' Rows reach the database only here, after the loop. An exception in any row jumps
                ' to the catch before this line, so nothing of that call is saved.
                objDataAdapter.Update(dsM6ResLos, "M6ResLos")
                cb = Nothing
            End If
            objDataAdapter = Nothing
            objCmd = Nothing
            dsM6ResLos = Nothing
        Catch ex As Exception
            Dim strErrMeld As String
            strErrMeld = "Fehler clsDbEPA.InsertM6ResLos: " & ex.Message
            MsgBox(strErrMeld)
        Finally
        End Try
    End Sub

	''' <summary>
	''' Removes every EHResObjektSummen row of one series, using DBConnection1 rather than the work
	''' connection.
	''' </summary>
	Public Shared Sub DeleteEHResObjektSummen(ByVal intIDSerie As Integer)
        Dim strSQL As String
        Dim rowsAffected As Integer
        Dim strErrMeld As String
		Dim objParam As OleDbParameter

		Try
			If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()

            ' The statement starts with the shared strDelete text. OleDb binds parameters by
            ' position, not by name, so the one ? takes the first parameter added.
            strSQL = strDelete & " FROM EHResObjektSummen WHERE IDSerie = ? "
            Dim objCmd As New OleDbCommand(strSQL, DBConnection1)
            objParam = New OleDbParameter
            objParam = objCmd.Parameters.Add("@IDSerie", OleDbType.Integer)
            objParam.SourceColumn = "IDSerie"
            objParam.Value = intIDSerie

			' A series with no rows deletes nothing and is not treated as an error.
			rowsAffected = objCmd.ExecuteNonQuery()

            If Not objParam Is Nothing Then objParam = Nothing
            If Not objCmd Is Nothing Then objCmd = Nothing
		Catch ex As Exception
			strErrMeld = "Fehler clsDbEPA.DeleteEHResObjektSummen: " & ex.Message
			MsgBox(strErrMeld)
		End Try
	End Sub

	''' <summary>
	''' QuellSQL must be a SELECT with exactly one ? for the series ID. It must return every aliased
	''' column read below: IDSerie, IDObjekt, IDTypVariante, the Summevon, Mittelwertvon, Minvon and
	''' FIRSTvon columns, and ProduktivitaetRueckTrag. A missing column raises in the loop, and then
	''' nothing is saved.
	''' </summary>
	Public Shared Sub InsertEHResObjektsumme(ByVal intSerieID As Integer, ByVal QuellSQL As String, _
				ByVal intKostenRueckTrag_EURpMAS As Integer, _
				ByVal intMpsHoch_EURpEfm As Integer, _
				ByVal intMpsMittel_EURpEfm As Integer, _
				ByVal intMpsNiedrig_EURpEfm As Integer)
        Dim i As Integer
        Dim objRow As DataRow
        Dim strSQL As String
        Dim EHSerienDaten As DataTable = Nothing

        strSQL = QuellSQL

		Try
            ' GetSerieQuelltable closes DBConnection1 after filling, which is why the connection
            ' is reopened on the next line.
            EHSerienDaten = GetSerieQuelltable(strSQL, intSerieID)

            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()

            strSQL = "SELECT * FROM EHResObjektSummen;"
            Dim objCmd As New OleDbCommand(strSQL, DBConnection1)

            Dim objDataAdapter As New OleDbDataAdapter(objCmd)
            Dim cb As OleDbCommandBuilder
            Dim objNewRow As DataRow

            If DBConnection1.State = ConnectionState.Open Then

                ' dsall is a shared DataSet. Clear empties all of its tables, not just this one,
                ' before this table is filled again.
                dsall.Clear()

                objDataAdapter.Fill(dsall, "EHResObjektSummen")
                cb = New OleDbCommandBuilder(objDataAdapter)
                'Daten verarbeiten und in DB speichern

                For i = 0 To EHSerienDaten.Rows.Count - 1
                    'Originaldatensatz 
                    objRow = EHSerienDaten.Rows(i)
                    ' Each source row yields one result row. Datenstand gets the current time of
                    ' the run, not a value from the source.
                    objNewRow = dsall.Tables("EHResObjektSummen").NewRow
                    objNewRow.Item("IDSerie") = objRow.Item("IDSerie")
                    If Not IsDBNull(objRow.Item("IDObjekt")) Then objNewRow.Item("IDObjekt") = objRow.Item("IDObjekt")
                    If Not IsDBNull(objRow.Item("IDTypVariante")) Then objNewRow.Item("IDTypVariante") = objRow.Item("IDTypVariante")
                    'Werden Kennzahlen bei der Variante erfasst, denen kein Typ zugeordnet ist,
                    'dann ist:
                    'EHResObjektDaten.IDTypVariante = EHResObjektDaten.IDTyp = 0 (Initturwert)

                    If Not IsDBNull(objRow.Item("SummevonTechPot_DH_NH_nachEV_ha")) Then objNewRow.Item("TechPot_DH_NH_nachEV_ha") = objRow.Item("SummevonTechPot_DH_NH_nachEV_ha")
                    If Not IsDBNull(objRow.Item("SummevonTechPot_DH_LH_nachEV_ha")) Then objNewRow.Item("TechPot_DH_LH_nachEV_ha") = objRow.Item("SummevonTechPot_DH_LH_nachEV_ha")
                    If Not IsDBNull(objRow.Item("SummevonTechPot_NDH_NH_nachEV_ha")) Then objNewRow.Item("TechPot_NDH_NH_nachEV_ha") = objRow.Item("SummevonTechPot_NDH_NH_nachEV_ha")
                    If Not IsDBNull(objRow.Item("SummevonTechPot_NDH_LH_nachEV_ha")) Then objNewRow.Item("TechPot_NDH_LH_nachEV_ha") = objRow.Item("SummevonTechPot_NDH_LH_nachEV_ha")
                    If Not IsDBNull(objRow.Item("MittelwertvonmBHDBereich")) Then objNewRow.Item("mBHDBereich") = objRow.Item("MittelwertvonmBHDBereich")

                    If Not IsDBNull(objRow.Item("MinvonZopfdurchmesser_cm")) Then objNewRow.Item("Zopfdurchmesser_cm") = objRow.Item("MinvonZopfdurchmesser_cm")
                    If Not IsDBNull(objRow.Item("ProduktivitaetRueckTrag")) Then objNewRow.Item("ProduktivitaetRueckTrag") = objRow.Item("ProduktivitaetRueckTrag")

                    'Datenstand = Aktualität der erfassten Daten heute!
                    objNewRow.Item("Datenstand") = System.DateTime.Now()

                    'Werte entstehen aus der Berechnung von EHResObjektSummen
                    If Not IsDBNull(objRow.Item("ProduktivitaetRueckTrag")) Then
                        ' ProduktivitaetRueckTrag is an Object, so the comparison and the division
                        ' are late-bound numeric operations.
                        If objRow.Item("ProduktivitaetRueckTrag") > 0 Then
                            ' Supply cost from return-transport cost per machine hour divided by
                            ' productivity, e.g. 90 / 15 = 6. Zero or negative productivity gives 0,
                            ' as for each parcel in StartEPAAbschaetzung, instead of dividing by zero
                            ' or a negative cost. A null productivity gives 0 as well, so the total
                            ' below can be summed.
                            objNewRow.Item("BereitstellungRueckTrag") = intKostenRueckTrag_EURpMAS / objRow.Item("ProduktivitaetRueckTrag")
                        Else
                            ' The zero branch keeps BereitstellungGesamt summable.
                            objNewRow.Item("BereitstellungRueckTrag") = 0
                        End If
                    Else
                        objNewRow.Item("BereitstellungRueckTrag") = 0
                    End If

                    ' The total supply cost is the return-transport cost plus the three FIRSTvon
                    ' cost columns. For example, 6 + 4 + 10 + 8 = 28. If any FIRSTvon value is
                    ' DBNull, the late-bound addition throws and the whole batch is lost.
                    objNewRow.Item("BereitstellungGesamt") = objNewRow.Item("BereitstellungRueckTrag") + objRow.Item("FIRSTvonBereitstellungRueckSeil") + objRow.Item("FIRSTvonBereitstellungHack") + objRow.Item("FIRSTvonBereitstellungTransport")

                    ' The result per price level is the price minus the total cost. With a total
                    ' of 28, a high price of 40 gives 12 and a low price of 25 gives -3.
                    objNewRow.Item("ErfolgMpsHoch") = intMpsHoch_EURpEfm - objNewRow.Item("BereitstellungGesamt")
                    objNewRow.Item("ErfolgMpsMittel") = intMpsMittel_EURpEfm - objNewRow.Item("BereitstellungGesamt")
                    objNewRow.Item("ErfolgMpsNiedrig") = intMpsNiedrig_EURpEfm - objNewRow.Item("BereitstellungGesamt")

                    ' Economic potential equals the whole technical potential only when the result
                    ' is strictly positive, otherwise 0. In the example above, WirtPot_MpsHoch
                    ' takes SummevonTechPot_Gesamt_nachEV and WirtPot_MpsNiedrig is 0. A result of
                    ' exactly 0 also gives 0.
                    objNewRow.Item("WirtPot_MpsHoch") = IIf(objNewRow.Item("ErfolgMpsHoch") > 0, objRow.Item("SummevonTechPot_Gesamt_nachEV"), 0)
                    objNewRow.Item("WirtPot_MpsMittel") = IIf(objNewRow.Item("ErfolgMpsMittel") > 0, objRow.Item("SummevonTechPot_Gesamt_nachEV"), 0)
                    objNewRow.Item("WirtPot_MpsNiedrig") = IIf(objNewRow.Item("ErfolgMpsNiedrig") > 0, objRow.Item("SummevonTechPot_Gesamt_nachEV"), 0)

                    dsall.Tables("EHResObjektSummen").Rows.Add(objNewRow)

                Next
                ' Update inserts all rows added in the loop through the commands generated by cb.
                objDataAdapter.Update(dsall, "EHResObjektSummen")
                cb = Nothing
            End If
            objDataAdapter = Nothing
            objCmd = Nothing

        Catch ex As Exception
            Dim strErrMeld As String
            strErrMeld = "Fehler clsDbEPA.InsertEHResObjektsumme: " & ex.Message
            MsgBox(strErrMeld)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs the caller's SQL with one integer parameter bound to the first ? and returns the filled
    ''' table. It returns Nothing if an error occurs or the connection could not be opened.
    ''' </summary>
    Public Shared Function GetSerieQuelltable(ByVal sSQL As String, ByVal intSerieID As Integer) As DataTable
        Dim objParam As New OleDbParameter
        Dim tblTemp As DataTable = Nothing
        Dim objCmd As OleDbCommand

        Try
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()

            objCmd = New OleDbCommand(sSQL, DBConnection1)
            objParam = objCmd.Parameters.Add("@IDSerie", OleDbType.Integer)
            objParam.SourceColumn = "IDSerie"
            objParam.Value = intSerieID

            Dim objDataAdapter As New OleDbDataAdapter(objCmd)

            ' tblTemp is created only here, so it stays Nothing whenever the connection is not
            ' open.
            If DBConnection1.State = ConnectionState.Open Then
                tblTemp = New DataTable
                objDataAdapter.Fill(tblTemp)
                ' The connection is closed after every successful fill. Callers that go on using
                ' DBConnection1 must reopen it.
                DBConnection1.Close()
            End If
            If Not objDataAdapter Is Nothing Then objDataAdapter = Nothing

        Catch ex As Exception
            Dim strErrMeld As String
            strErrMeld = "Fehler Routine clsDbEPA.ReadM4SchnittStueck:" & ex.Message
            MsgBox(strErrMeld)
        Finally
            If Not objParam Is Nothing Then objParam = Nothing
        End Try

        Return tblTemp
    End Function

    ''' <summary>
    ''' Returns the total SumEfmoR of one felling and species from M6ResLos. GROUP BY with HAVING on
    ''' both keys yields at most one row, and SUM skips null volumes.
    ''' </summary>
    Public Shared Function GetWVZuschlagGesamtMengeProBA_EfmoR(ByVal intHiebID As Integer, ByVal shtBaumartID As Short) As Single
        Dim objCmd As New OleDbCommand
        Dim objReader As OleDbDataReader = Nothing
        Dim objParam As New OleDbParameter
        Dim sngMenge As Single = 0
        Dim strSQL As String
        Dim strErrMeld As String
        Try
            strSQL = "SELECT Sum(M6ResLos.SumEfmoR) AS SummevonSumEfmoR FROM(M6ResLos) " & _
                     "GROUP BY M6ResLos.IDHieb, M6ResLos.IDBa " & _
                     "HAVING ((M6ResLos.IDHieb = ? ) AND  (M6ResLos.IDBa = ? )); "

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            objCmd.Connection = clsGlobal.cnnDbWork
            objCmd.CommandText = strSQL

            objParam = objCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            objParam.SourceColumn = "IDHieb"
            objParam.Value = intHiebID

            ' Parameters are bound in the order of the placeholders, felling first and species
            ' second, because OleDb ignores the names.
            objParam = objCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            objParam.SourceColumn = "IDBa"
            objParam.Value = shtBaumartID

            objReader = objCmd.ExecuteReader

            ' With no matching rows, or a sum that is null because every volume is null, sngMenge
            ' keeps its initial 0.
            If objReader.HasRows Then
                objReader.Read()
                If Not objReader.IsDBNull(0) Then
                    sngMenge = CSng(objReader.GetValue(0))
                End If
            End If
        Catch ex As Exception
            ' The text reads ex.TargetSite and ex.StackTrace, so the message is built only from
            ' exceptions that were actually thrown.
            strErrMeld = "- Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            MsgBox(strErrMeld)
        Finally
            If Not objReader Is Nothing AndAlso Not objReader.IsClosed Then objReader.Close()
            If Not objReader Is Nothing Then objReader = Nothing
            If Not objParam Is Nothing Then objParam = Nothing
            If Not objCmd Is Nothing Then objCmd = Nothing
            ' The result is assigned in Finally, so callers get 0 or the value read so far even
            ' after an error.
            GetWVZuschlagGesamtMengeProBA_EfmoR = sngMenge
        End Try
    End Function


    'WRITE DH 2: Vermessen
    Public Shared Sub GetWVZuschlagVermessenProBA(ByVal intHiebID As Integer, ByVal shtBaumartID As Short, _
                                            ByRef MengeVermessen_EfmoR As Single, ByRef FlagVermessen As Boolean)
        ' Returns the Vermessen flag that carries the largest summed volume for the felling and
        ' species, together with that volume. Rows are grouped by the flag and sorted by volume in
        ' descending order, and only the first row is read. For example, true with 30 and false
        ' with 12 gives FlagVermessen = True and MengeVermessen_EfmoR = 30. With no rows or null
        ' values, both ByRef arguments keep whatever the caller passed in.
        Dim objCmd As New OleDbCommand
        Dim objReader As OleDbDataReader = Nothing
        Dim objParam As New OleDbParameter
        Dim strSQL As String
        Dim strErrMeld As String

        Try
            strSQL = "SELECT M6ResLos.Vermessen, Sum(M6ResLos.SumEfmoR) AS SummevonSumEfmoR FROM(M6ResLos) " & _
                        "GROUP BY M6ResLos.IDHieb, M6ResLos.IDBa, M6ResLos.Vermessen " & _
                        "HAVING ((M6ResLos.IDHieb = ? ) AND  (M6ResLos.IDBa = ? ))" & _
                        "ORDER BY Sum(M6ResLos.SumEfmoR) DESC;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            objCmd.Connection = clsGlobal.cnnDbWork
            objCmd.CommandText = strSQL

            objParam = objCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            objParam.SourceColumn = "IDHieb"
            objParam.Value = intHiebID

            objParam = objCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            objParam.SourceColumn = "IDBa"
            objParam.Value = shtBaumartID

            objReader = objCmd.ExecuteReader

            ' Only the top row is read. If both flag values have equal sums, which one comes first
            ' is up to the database.
            If objReader.HasRows Then
                objReader.Read()
                If Not objReader.IsDBNull(0) Then
                    FlagVermessen = objReader.GetBoolean(0)
                End If
                If Not objReader.IsDBNull(1) Then
                    MengeVermessen_EfmoR = CSng(objReader.GetValue(1))
                End If
            End If
        Catch ex As Exception
            strErrMeld = "- Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            MsgBox(strErrMeld)
        Finally
            If Not objReader Is Nothing AndAlso Not objReader.IsClosed Then objReader.Close()
            If Not objReader Is Nothing Then objReader = Nothing
            If Not objParam Is Nothing Then objParam = Nothing
            If Not objCmd Is Nothing Then objCmd = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Works like the Vermessen routine but groups by Kurzholz, giving the Kurzholz flag with the
    ''' largest volume and that volume. The volume output is a Short, so fractions are lost.
    ''' </summary>
    Public Shared Sub GetWVZuschlagKurzholzProBA(ByVal intHiebID As Integer, ByVal shtBaumartID As Short, _
                                          ByRef MengeKurzholz_EfmoR As Short, ByRef FlagKurzholz As Boolean)
        Dim objCmd As New OleDbCommand
        Dim objReader As OleDbDataReader = Nothing
        Dim objParam As New OleDbParameter
        Dim strSQL As String
        Dim strErrMeld As String

        Try
            strSQL = "SELECT M6ResLos.Kurzholz, Sum(M6ResLos.SumEfmoR) AS SummevonSumEfmoR FROM(M6ResLos) " & _
                        "GROUP BY M6ResLos.IDHieb, M6ResLos.IDBa, M6ResLos.Kurzholz " & _
                        "HAVING ((M6ResLos.IDHieb = ? ) AND  (M6ResLos.IDBa = ? ))" & _
                        "ORDER BY Sum(M6ResLos.SumEfmoR) DESC;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            objCmd.Connection = clsGlobal.cnnDbWork
            objCmd.CommandText = strSQL

            objParam = objCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            objParam.SourceColumn = "IDHieb"
            objParam.Value = intHiebID

            objParam = objCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            objParam.SourceColumn = "IDBa"
            objParam.Value = shtBaumartID

            objReader = objCmd.ExecuteReader

            If objReader.HasRows Then
                objReader.Read()
                If Not objReader.IsDBNull(0) Then
                    FlagKurzholz = objReader.GetBoolean(0)
                End If
                If Not objReader.IsDBNull(1) Then
                    ' CShort rounds half to even, so 12.5 gives 12 and 13.5 gives 14. A sum above
                    ' 32767 overflows into the catch after FlagKurzholz has already been set.
                    MengeKurzholz_EfmoR = CShort(objReader.GetValue(1))
                End If
            End If
        Catch ex As Exception
            strErrMeld = "- Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            MsgBox(strErrMeld)
        Finally
            If Not objReader Is Nothing AndAlso Not objReader.IsClosed Then objReader.Close()
            If Not objReader Is Nothing Then objReader = Nothing
            If Not objParam Is Nothing Then objParam = Nothing
            If Not objCmd Is Nothing Then objCmd = Nothing
        End Try
    End Sub

End Class
