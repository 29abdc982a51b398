' Reads and writes series assignments, tree-species reference values and external estimate data
' through OleDb, as shared members of clsDbEPA. Each method follows the same path: open the
' connection if it is closed, build a command with positional ? parameters, run it, and copy the
' result into locals. Read methods assign their outputs in Finally, so a failure still hands back
' the defaults. ExistsExterneGuteangaben works on cnnDbWork and every other method on
' clsGlobal.cnnDbHieb, and both connections are left open for later calls. Errors are shown with
' MsgBox or, in GetFormigkeitFehler and GetDataSchaetzungExtern, returned as text.
Imports System.Data.OleDb
Imports System.Math
Imports EPA.clsGlobal


Partial Public Class clsDbEPA

#Region "Members"

#End Region

#Region "Shared Methods"


#Region "clsDbEPA.Eingabe"


#End Region
    'UNECE UT

#End Region

#Region "Lagerliste"
    'UNECE
#End Region

#Region "Lagerplatz Buchung nach Bestand"

#End Region


    'UNECE
    'UNECE neu ab 2016 um die Zuordnung der Bestände - Aushiebe aktuell zu ermitteln
    Public Shared Function ExistsExterneGuteangaben(ByVal strKennungBestand As String) As Boolean

        ' Returns True when the sum of GueteIdAbschnitt1 over the M0SerienExternVoll rows of the
        ' given KennungBestand is above zero. SUM yields one row even when nothing matches, so
        ' HasRows is true and the NULL sum leaves IntCount at 0, giving False. For example, two
        ' matching rows with 2 and 0 give a sum of 2 and True, while two rows with 0 give False.
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mCmd As New OleDbCommand
        Dim prmTemp As New OleDbParameter
        Dim boolErgebnis As Boolean = False
        Dim IntCount As Long = 0

        Try

            'Fall: es wurde die aktuell zugeordneten Holzanteile gesucht
            strSQL = "SELECT SUM(GueteIdAbschnitt1) FROM M0SerienExternVoll WHERE KennungBestand= ?  ;"

            ' This method uses cnnDbWork, not the cnnDbHieb connection used by the rest of the
            ' file. The connection is opened only when closed and stays open afterwards.
            If cnnDbWork.State = ConnectionState.Closed Then cnnDbWork.Open()
            mCmd.Connection = cnnDbWork
            mCmd.CommandText = strSQL
            'Parameters
            prmTemp = mCmd.Parameters.Add("@KennungBestand", OleDbType.Char)
            prmTemp.SourceColumn = "KennungBestand"
            prmTemp.Value = strKennungBestand

            dtrDataReader = mCmd.ExecuteReader()
            If dtrDataReader.HasRows Then
                dtrDataReader.Read()
                If Not dtrDataReader.IsDBNull(0) Then
                    IntCount = dtrDataReader.GetValue(0)
                End If
                boolErgebnis = (IntCount > 0)
            End If

        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.FnExistM6ResLosKurzholz:" & Excp.Message
            MsgBox(Fehler)
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then
                dtrDataReader.Close()
            End If
            If Not dtrDataReader Is Nothing Then
                dtrDataReader = Nothing
            End If
            If Not prmTemp Is Nothing Then
                prmTemp = Nothing
            End If
            If Not mCmd Is Nothing Then
                mCmd = Nothing
            End If

            ' Assigned in Finally so that after an error, already reported by MsgBox, the caller
            ' still gets False.
            ExistsExterneGuteangaben = boolErgebnis
        End Try
    End Function

    ''' <summary>
    ''' Fills four SortedLists keyed by IDBestand for one series from M0SerienZuordnung. Example:
    ''' rows (1, model 100, partner 0) and (2, model 200, partner 201) give ModellHiebID {1:100,
    ''' 2:200}, a FlagGuete entry for both stands and Partner {2:201}.
    ''' </summary>
    Public Shared Sub GetSerienBestanduModell(ByVal IdSerie As Short, ByRef ListeBestandKennung As SortedList, _
                                               ByRef ListeModellHiebID As SortedList, ByRef ListeFlagGuete As SortedList, _
                                               ByRef ListeModellHiebIDPartner As SortedList)

        'Gibt die Modelle zur Serie zurück, ausser der erste Eintrag ist die Modell HiebID=0

        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mCmd As New OleDbCommand
        Dim prmTemp As New OleDbParameter


        Try
            ' ORDER BY IDBestand matters because the scan stops at the first row without a model
            ' ID, so only rows before it in stand order are kept.
            strSQL = "SELECT IDBestand, Kennung, ModellHiebID, ModellHiebIDPartner, FlagMitGueten FROM M0SerienZuordnung WHERE IDSerie = ?  ORDER BY IDBestand"

            ' Uses the shared cnnDbHieb connection, opened only when closed and kept open for
            ' later calls.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            mCmd.Connection = clsGlobal.cnnDbHieb
            mCmd.CommandText = strSQL
            'Parameters
            prmTemp = mCmd.Parameters.Add("@IDserie", OleDbType.SmallInt)
            prmTemp.SourceColumn = "IDserie"
            prmTemp.Value = IdSerie

            dtrDataReader = mCmd.ExecuteReader()
            ' The ByRef lists are replaced only when the series has rows; with no rows the
            ' caller's references are left as passed in, which may be Nothing.
            If dtrDataReader.HasRows Then
                ListeBestandKennung = New SortedList
                ListeModellHiebID = New SortedList
                ListeFlagGuete = New SortedList
                ListeModellHiebIDPartner = New SortedList

                While dtrDataReader.Read()
                    ' Each field keeps its zero or False default when its column is NULL, so a
                    ' NULL model ID is handled exactly like model ID 0.
                    Dim intBestandsID As Short = Nothing
                    Dim strKennung As String = 0
                    Dim intModellHiebID As Integer = Nothing
                    Dim FlagGueteAbschnitt As Boolean = False
                    Dim intModellHiebIDPartner As Integer = Nothing
                    If Not dtrDataReader.IsDBNull(0) Then
                        intBestandsID = dtrDataReader.GetInt16(0)
                    End If
                    If Not dtrDataReader.IsDBNull(1) Then
                        ' Kennung is read as a 16-bit integer and stored as its text; a NULL keeps
                        ' the initial text "0".
                        strKennung = dtrDataReader.GetInt16(1)
                    End If
                    If Not dtrDataReader.IsDBNull(2) Then
                        intModellHiebID = dtrDataReader.GetInt32(2)
                    End If
                    If Not dtrDataReader.IsDBNull(3) Then
                        intModellHiebIDPartner = dtrDataReader.GetInt32(3)
                    End If
                    If Not dtrDataReader.IsDBNull(4) Then
                        FlagGueteAbschnitt = dtrDataReader.GetBoolean(4)
                    End If
                    If strKennung <> String.Empty Then
                        ' SortedList.Add throws on a duplicate IDBestand. The Catch then reports
                        ' it, and the lists keep only what was added before that row.
                        ListeBestandKennung.Add(intBestandsID, strKennung)
                    End If
                    ' A model ID of zero ends the scan: ListeModellHiebID becomes Nothing while
                    ' the other lists keep the entries already added, including this row's
                    ' Kennung. Callers must test ListeModellHiebID for Nothing before using it.
                    If intModellHiebID <> 0 Then
                        ListeModellHiebID.Add(intBestandsID, intModellHiebID)
                        ' FlagGuete gets an entry for every row that has a model, so its keys
                        ' match those of ListeModellHiebID.
                        ListeFlagGuete.Add(intBestandsID, FlagGueteAbschnitt)
                        ' Partner IDs are optional, so this list can hold fewer keys than
                        ' ListeModellHiebID; a missing key means the stand has no partner model.
                        If intModellHiebIDPartner <> 0 Then
                            ListeModellHiebIDPartner.Add(intBestandsID, intModellHiebIDPartner)
                        End If
                    Else
                        ListeModellHiebID = Nothing
                        Exit While
                    End If
                End While
            End If

        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.GetSerienBestanduModell:" & Excp.Message
            MsgBox(Fehler)
        Finally
            If Not dtrDataReader Is Nothing Then
                If Not dtrDataReader.IsClosed Then
                    dtrDataReader.Close()
                End If
                dtrDataReader = Nothing
            End If
            If Not mCmd Is Nothing Then
                mCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns HiebIDNeu for every assignment row of the series in IDBestand order. NULL is stored
    ''' as 0, so list positions still line up with the rows. An unknown series gives an empty list
    ''' rather than Nothing.
    ''' </summary>
    Public Shared Function GetSerienHiebIdListe(ByVal IdSerie As Integer) As ArrayList

        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mCmd As New OleDbCommand
        Dim prmTemp As New OleDbParameter
        Dim listTemp As New ArrayList


        Try
            strSQL = "SELECT HiebIDNeu " & _
                     " FROM M0SerienZuordnung " & _
                     "WHERE IDSerie = ? " & _
                     " ORDER BY IDBestand"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            mCmd.Connection = clsGlobal.cnnDbHieb
            mCmd.CommandText = strSQL
            'Parameters
            prmTemp = mCmd.Parameters.Add("@IDSerie", OleDbType.Integer)
            prmTemp.SourceColumn = "IDSerie"
            prmTemp.Value = IdSerie

            dtrDataReader = mCmd.ExecuteReader()
            If dtrDataReader.HasRows Then
                While dtrDataReader.Read()
                    Dim intHiebID As Integer = 0
                    If Not dtrDataReader.IsDBNull(0) Then
                        intHiebID = dtrDataReader.GetInt32(0)
                    End If
                    listTemp.Add(intHiebID)
                End While
            End If

        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.GetSerienHiebIdListe:" & Excp.Message
            MsgBox(Fehler)
        Finally

            ' Set in Finally so that a failed read still returns the rows collected before the
            ' error.
            GetSerienHiebIdListe = listTemp

            If Not dtrDataReader Is Nothing Then
                If Not dtrDataReader.IsClosed Then
                    dtrDataReader.Close()
                End If
                dtrDataReader = Nothing
            End If
            If Not mCmd Is Nothing Then
                mCmd = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Looks up Formigkeit for one tree species in Def1BaZuordnung. A result of -1 means there was
    ''' no row or the value was NULL. If several rows match, the loop keeps the last non-NULL value.
    ''' </summary>
    Public Shared Function FnGetBaumartFormigkeit(ByVal shtIDBa As Short) As Short

        Dim retFnGetFormigkeit As Short = -1
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Try

            strSQL = "SELECT Formigkeit FROM Def1BaZuordnung WHERE IDBa = ? "
            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = shtIDBa

            dtrDataReader = mcmdSelect.ExecuteReader()
            If dtrDataReader.HasRows Then
                While dtrDataReader.Read()
                    If Not dtrDataReader.IsDBNull(0) Then
                        ' GetValue is narrowed to Short implicitly. A value outside -32768..32767
                        ' raises an error, and the Catch leaves the result read before it.
                        retFnGetFormigkeit = dtrDataReader.GetValue(0)
                    End If
                End While
            End If
        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.FnGetBaumartFormigkeit:" & Excp.Message
            MsgBox(Fehler)
        Finally

            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()

            If Not dtrDataReader Is Nothing Then dtrDataReader = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not mcmdSelect Is Nothing Then mcmdSelect = Nothing

            ' Assigned in Finally so that an error still returns -1 or the last value read.
            FnGetBaumartFormigkeit = retFnGetFormigkeit

        End Try

    End Function

    ''' <summary>
    ''' Same lookup pattern as FnGetBaumartFormigkeit, but for the BHDKurve column, again with -1
    ''' for a missing row or a NULL value.
    ''' </summary>
    Public Shared Function FnGetBaumartBHDKurve(ByVal shtIDBa As Short) As Short

        Dim retFnGetBaumartBHDKurve As Short = -1
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Try

            strSQL = "SELECT BHDKurve FROM Def1BaZuordnung WHERE IDBa = ? "
            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = shtIDBa

            dtrDataReader = mcmdSelect.ExecuteReader()
            If dtrDataReader.HasRows Then
                While dtrDataReader.Read()
                    If Not dtrDataReader.IsDBNull(0) Then
                        retFnGetBaumartBHDKurve = dtrDataReader.GetValue(0)
                    End If
                End While
            End If
        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.FnGetBaumartBHDKurve:" & Excp.Message
            MsgBox(Fehler)
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()

            If Not dtrDataReader Is Nothing Then dtrDataReader = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not mcmdSelect Is Nothing Then mcmdSelect = Nothing

            FnGetBaumartBHDKurve = retFnGetBaumartBHDKurve
        End Try

    End Function

    ''' <summary>
    ''' Same lookup pattern for the Schaftform column; -1 again stands for no row or a NULL value.
    ''' </summary>
    Public Shared Function FnGetBaumartSchaftform(ByVal shtIDBa As Short) As Short

        Dim retFnGetBaumartSchaftform As Short = -1
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter

        Try

            strSQL = "SELECT Schaftform FROM Def1BaZuordnung WHERE IDBa = ? "
            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = shtIDBa

            dtrDataReader = mcmdSelect.ExecuteReader()
            If dtrDataReader.HasRows Then
                While dtrDataReader.Read()
                    If Not dtrDataReader.IsDBNull(0) Then
                        retFnGetBaumartSchaftform = dtrDataReader.GetValue(0)
                    End If
                End While
            End If
        Catch Excp As Exception
            Dim Fehler As String = "Fehler Routine clsDbEPA.FnGetBaumartSchaftform:" & Excp.Message
            MsgBox(Fehler)
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()

            If Not dtrDataReader Is Nothing Then dtrDataReader = Nothing
            If Not prmSelect Is Nothing Then prmSelect = Nothing
            If Not mcmdSelect Is Nothing Then mcmdSelect = Nothing

            FnGetBaumartSchaftform = retFnGetBaumartSchaftform

        End Try

    End Function


    ''' <summary>
    ''' Runs a statement built by the caller with one Integer parameter bound to HiebId, and returns
    ''' the number of affected rows. Because OleDb binds by position, the hieb ID fills the first ?
    ''' in sSQL and any further ? would get no value. Returns 0 after a message box on error.
    ''' </summary>
    Public Shared Function UPDATEnetHiebTabelle(ByVal sSQL As String, ByVal HiebId As Integer) As Integer
        Dim status As String
        ' Preset to 0 so a failure before ExecuteNonQuery reports that no rows changed.
        UPDATEnetHiebTabelle = 0

        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            Dim mCmd As New OleDbCommand(sSQL, cnnDbHieb)

            Dim prmTemp As New OleDbParameter

            prmTemp = mCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmTemp.SourceColumn = "IDHieb"
            prmTemp.Value = HiebId

            UPDATEnetHiebTabelle = mCmd.ExecuteNonQuery()

            If Not mCmd Is Nothing Then mCmd = Nothing
            If Not prmTemp Is Nothing Then prmTemp = Nothing

        Catch excp As Exception
            status = "Fehler clsDbEPA.UPDATEnetHiebTabelle: " & excp.Message
            MsgBox(status)
        End Try
    End Function

    ''' <summary>
    ''' Writes the target hieb ID into HiebIdNeu for the row given by series and stand. It returns
    ''' the number of rows changed, so 0 means that no row matched or that the update failed.
    ''' </summary>
    Public Shared Function UpdateM0SerienZuordnung(ByVal ZielHiebID As Integer, _
                                              ByVal IdSerie As Short, _
                                              ByVal IdBestand As Short) As Integer
        Dim status As String
        UpdateM0SerienZuordnung = 0

        Try
            Dim strSQL As String = "UPDATE M0SerienZuordnung Set HiebIdNeu = ?" & _
                                   " WHERE (IDSerie= ? AND IDBestand= ?)"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            Dim mCmd As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
            Dim prmTemp As New OleDbParameter
            ' The parameters are added in the same order as the ? marks: HiebIdNeu, then IDSerie,
            ' then IDBestand. Swapping them would bind the values to the wrong column or
            ' condition.
            prmTemp = mCmd.Parameters.Add("@HiebIdNeu", OleDbType.Integer)
            prmTemp.SourceColumn = "HiebIdNeu"
            prmTemp.Value = ZielHiebID
            prmTemp = mCmd.Parameters.Add("@IDSerie", OleDbType.SmallInt)
            prmTemp.SourceColumn = "IDSerie"
            prmTemp.Value = IdSerie
            prmTemp = mCmd.Parameters.Add("@IDBestand", OleDbType.SmallInt)
            prmTemp.SourceColumn = "IDBestand"
            prmTemp.Value = IdBestand

            UpdateM0SerienZuordnung = mCmd.ExecuteNonQuery
            If Not mCmd Is Nothing Then mCmd = Nothing
            If Not prmTemp Is Nothing Then prmTemp = Nothing

        Catch excp As Exception
            status = "Fehler clsDbEPA.UpdateM0SerienZuordnung: " & excp.Message
            MsgBox(status)
        End Try
    End Function

    ''' <summary>
    ''' Same update as UpdateM0SerienZuordnung, but for HiebIdNeuPartner, with the same positional
    ''' order of value, series and stand.
    ''' </summary>
    Public Shared Function UpdateM0SerienZuordnungPartnerDaten(ByVal ZielHiebIDPartner As Integer, _
                                          ByVal IdSerie As Short, _
                                          ByVal IdBestand As Short) As Integer
        Dim status As String
        UpdateM0SerienZuordnungPartnerDaten = 0

        Try
            Dim strSQL As String = "UPDATE M0SerienZuordnung Set HiebIdNeuPartner = ?" & _
                                   " WHERE (IDSerie= ? AND IDBestand= ? )"
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            Dim mCmd As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
            Dim prmTemp As New OleDbParameter
            prmTemp = mCmd.Parameters.Add("@HiebIdNeuPartner", OleDbType.Integer)
            prmTemp.SourceColumn = "HiebIdNeuPartner"
            prmTemp.Value = ZielHiebIDPartner
            prmTemp = mCmd.Parameters.Add("@IDSerie", OleDbType.SmallInt)
            prmTemp.SourceColumn = "IDSerie"
            prmTemp.Value = IdSerie
            prmTemp = mCmd.Parameters.Add("@IDBestand", OleDbType.SmallInt)
            prmTemp.SourceColumn = "IDBestand"
            prmTemp.Value = IdBestand

            UpdateM0SerienZuordnungPartnerDaten = mCmd.ExecuteNonQuery

            If Not mCmd Is Nothing Then mCmd = Nothing
            If Not prmTemp Is Nothing Then prmTemp = Nothing

        Catch excp As Exception
            status = "Fehler clsDbEPA.UpdateM0SerienZuordnung: " & excp.Message
            MsgBox(status)
        End Try
    End Function

    'UNECE FORMIGKEITSFEHLER
    Public Shared Function GetFormigkeitFehler(ByVal HiebID As Integer, ByVal BaumartID As Short, ByVal KollektivID As Short) As String

        ' Checks FStufeID for one hieb, species and collective in M2BaKollInfo. It returns error
        ' text when the value is zero or negative and an empty string otherwise; no row or a NULL
        ' value also gives an empty string. Example: FStufeID 0 for HiebID 5, BaumartID 2 and
        ' collective 1 yields "Fehler - Formstufe= 0 für HiebID=5 BaumartID=2 IdKollektiv=1".
        Dim intFStufeID As Integer
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim strFehlerAushiebInfo As String = String.Empty


        Try

            strSQL = "SELECT FStufeID" & _
                     " FROM M2BaKollInfo" & _
                     " WHERE ((IDHieb = ? ) AND (IDBa = ? )" & _
                     " AND (IDKollektiv = ? ))"

            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmSelect.SourceColumn = "IDHieb"
            prmSelect.Value = HiebID

            prmSelect = mcmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = BaumartID

            prmSelect = mcmdSelect.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDKollektiv"
            prmSelect.Value = KollektivID

            dtrDataReader = mcmdSelect.ExecuteReader()

            If dtrDataReader.HasRows Then

                ' Only the first matching row is checked; any further rows are ignored.
                dtrDataReader.Read()
                If Not dtrDataReader.IsDBNull(0) Then
                    intFStufeID = dtrDataReader.GetValue(0)
                    If intFStufeID <= 0 Then
                        strFehlerAushiebInfo = "Fehler - Formstufe= " + intFStufeID.ToString + " für HiebID=" + HiebID.ToString + " BaumartID=" + BaumartID.ToString + " IdKollektiv=" + KollektivID.ToString
                    Else
                        strFehlerAushiebInfo = String.Empty
                    End If
                End If
                dtrDataReader.Close()
                mcmdSelect = Nothing
            End If

        Catch excp As Exception
            ' Here the exception is not shown but returned as the result, so the caller must
            ' display it. Any non-empty result therefore signals a problem.
            strFehlerAushiebInfo = "Fehler !" & vbNewLine & vbNewLine & _
                                    "Meldung: " & excp.Message & vbNewLine & vbNewLine & _
                                    "Quelle:" & vbTab & excp.Source & vbNewLine & vbNewLine & _
                                    "Methode:" & vbTab & excp.TargetSite.ToString & vbNewLine & _
                                    vbNewLine & "Stack:" & vbNewLine & "Fehler" & excp.StackTrace.ToString
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()
            GetFormigkeitFehler = strFehlerAushiebInfo
        End Try
    End Function

    ''' <summary>
    ''' Reads EinheitAushiebID and VerteilungsbreiteID for one hieb, species and collective from
    ''' M2BaKollInfo into the ByRef outputs. The outputs are always overwritten in Finally: with the
    ''' first row's values, or with 0 for a missing row or a NULL column. strFehlerMeldung is empty
    ''' unless an exception occurred, in which case the text is both shown and returned.
    ''' </summary>
    Public Shared Sub GetVarBreiteUAushiebID(ByVal HiebID As Integer, ByVal BaumartID As Short, ByVal KollektivID As Short, _
                                     ByRef refEinheitAushiebID As Short, _
                                     ByRef refVerteilungsbreiteID As Short, _
                                     ByRef strFehlerMeldung As String)

        Dim shtEinheitAushiebID As Short
        Dim shtVerteilungsbreiteID As Short
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim strFehlerAushiebInfo As String = String.Empty

        Try

            strSQL = "SELECT EinheitAushiebID, VerteilungsbreiteID" & _
                     " FROM M2BaKollInfo" & _
                     " WHERE ((IDHieb = ? ) AND (IDBa = ? )" & _
                     " AND (IDKollektiv = ? ))"

            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmSelect.SourceColumn = "IDHieb"
            prmSelect.Value = HiebID

            prmSelect = mcmdSelect.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDBa"
            prmSelect.Value = BaumartID

            prmSelect = mcmdSelect.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            prmSelect.SourceColumn = "IDKollektiv"
            prmSelect.Value = KollektivID

            dtrDataReader = mcmdSelect.ExecuteReader()

            If dtrDataReader.HasRows Then

                dtrDataReader.Read()
                If Not dtrDataReader.IsDBNull(0) Then
                    ' GetValue is narrowed to Short implicitly, so the stored IDs must fit the
                    ' Short range.
                    shtEinheitAushiebID = dtrDataReader.GetValue(0)
                End If
                If Not dtrDataReader.IsDBNull(1) Then
                    shtVerteilungsbreiteID = dtrDataReader.GetValue(1)
                End If

            End If
            ' Closes the reader on the normal path; Finally closes it only when an exception
            ' skipped this line.
            dtrDataReader.Close()
            mcmdSelect = Nothing

        Catch excp As Exception
            strFehlerAushiebInfo = "Fehler !" & vbNewLine & vbNewLine & _
                                    "Meldung: " & excp.Message & vbNewLine & vbNewLine & _
                                    "Quelle:" & vbTab & excp.Source & vbNewLine & vbNewLine & _
                                    "Methode:" & vbTab & excp.TargetSite.ToString & vbNewLine & _
                                    vbNewLine & "Stack:" & vbNewLine & "Fehler" & excp.StackTrace.ToString
            MsgBox(strFehlerAushiebInfo)
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()
            refEinheitAushiebID = shtEinheitAushiebID
            refVerteilungsbreiteID = shtVerteilungsbreiteID
            strFehlerMeldung = strFehlerAushiebInfo
        End Try

    End Sub

    ''' <summary>
    ''' Tells whether the given EinheitAushiebID has its ha flag set in DefM2EinheitAushieb. A
    ''' missing row, a NULL flag or an error all give False, because boolFlagHa starts as False.
    ''' </summary>
    Public Shared Function IstBezugHektar(ByVal EinheitAushiebID As Short) As Boolean

        Dim boolFlagHa As Boolean
        Dim strSQL As String
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim strFehlerAushiebInfo As String = String.Empty

        Try
            strSQL = "SELECT ha " & _
                     " FROM (DefM2EinheitAushieb) " & _
                     " WHERE((IDEHAus) = ? ) ;"

            'Open the Connection if neccessary
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@EinheitAushiebID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "EinheitAushiebID"
            prmSelect.Value = EinheitAushiebID

            dtrDataReader = mcmdSelect.ExecuteReader()

            If dtrDataReader.HasRows Then

                dtrDataReader.Read()
                If Not dtrDataReader.IsDBNull(0) Then boolFlagHa = dtrDataReader.GetBoolean(0)
                dtrDataReader.Close()
                mcmdSelect = Nothing
            End If

        Catch excp As Exception
            Dim strFehlerText As String = "Fehler !" & vbNewLine & vbNewLine & _
                    "Meldung: " & excp.Message & vbNewLine & vbNewLine & _
                    "Quelle:" & vbTab & excp.Source & vbNewLine & vbNewLine & _
                    "Methode:" & vbTab & excp.TargetSite.ToString & vbNewLine & _
                    vbNewLine & "Stack:" & vbNewLine & "Fehler" & excp.StackTrace.ToString

            MsgBox(strFehlerText)
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()
            IstBezugHektar = boolFlagHa

        End Try
    End Function


    ''' <summary>
    ''' Reads the mean diameter, mean height and MengeAushieb of the external estimate for one stand
    ''' identifier, species and collective from M0SerienExternSchaetzung. The three ByRef values are
    ''' written only when a row has a non-NULL value, so callers must preset them; a missing row
    ''' leaves them unchanged. Fehlertext is always set, and is empty on success.
    ''' </summary>
    Public Shared Sub GetDataSchaetzungExtern(ByVal BestandKennung As String, _
                                         ByVal ExternBaumartID As Short, _
                                         ByVal ExternKollektivID As Short, _
                                         ByRef mBHD As Single, _
                                         ByRef mHoehe As Single, ByRef MengeAushieb As Integer, _
                                         ByRef Fehlertext As String)


        Dim strFehlertext As String = String.Empty
        Dim dtrDataReader As OleDbDataReader = Nothing
        Dim mcmdSelect As New OleDbCommand
        Dim prmSelect As New OleDbParameter
        Dim strSQL As String = String.Empty
        Dim sldBO As New SortedList
        Try

            strSQL = "SELECT MittlBHD_cm, MittlHoehe_m, MengeAushieb " & _
                     " FROM (M0SerienExternSchaetzung) " & _
                     " WHERE ((KennungBestand = ? ) " & _
                     " AND (BaumartID = ? ) " & _
                     " AND (KollektivID = ? ));"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            mcmdSelect.Connection = clsGlobal.cnnDbHieb
            mcmdSelect.CommandText = strSQL

            'Parameters
            prmSelect = mcmdSelect.Parameters.Add("@KennungBestand", OleDbType.Char)
            prmSelect.SourceColumn = "KennungBestand"
            prmSelect.Value = BestandKennung

            prmSelect = mcmdSelect.Parameters.Add("@BaumartID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "BaumartID"
            prmSelect.Value = ExternBaumartID

            prmSelect = mcmdSelect.Parameters.Add("@KollektivID", OleDbType.SmallInt)
            prmSelect.SourceColumn = "KollektivID"
            prmSelect.Value = ExternKollektivID

            dtrDataReader = mcmdSelect.ExecuteReader()

            If dtrDataReader.HasRows Then
                ' With several matching rows, each column ends up with the value from the last row
                ' in which it is not NULL.
                While dtrDataReader.Read
                    ' Each column is checked for NULL separately, so one NULL column does not
                    ' block the others from being copied.
                    If Not dtrDataReader.IsDBNull(0) Then mBHD = dtrDataReader.GetValue(0)
                    If Not dtrDataReader.IsDBNull(1) Then mHoehe = dtrDataReader.GetValue(1)
                    If Not dtrDataReader.IsDBNull(2) Then MengeAushieb = dtrDataReader.GetValue(2)
                End While
                dtrDataReader.Close()
                mcmdSelect = Nothing
            End If

        Catch excp As Exception
            ' The exception is returned in Fehlertext instead of being shown, so the caller
            ' decides how to report it.
            strFehlertext = "Fehler !" & vbNewLine & vbNewLine &
                             "Meldung: " & excp.Message & vbNewLine & vbNewLine &
                             "Quelle:" & vbTab & excp.Source & vbNewLine & vbNewLine &
                             "Methode:" & vbTab & excp.TargetSite.ToString & vbNewLine &
                             vbNewLine & "Stack:" & vbNewLine & "Fehler" & excp.StackTrace.ToString
        Finally
            If Not dtrDataReader Is Nothing AndAlso Not dtrDataReader.IsClosed Then dtrDataReader.Close()
            Fehlertext = strFehlertext
        End Try
    End Sub

End Class
