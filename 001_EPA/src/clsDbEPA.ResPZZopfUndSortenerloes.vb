' Writes result rows for one IDHieb into two result tables reached through the class connection
' cnnDbHieb. InsertResPZZopf groups the M4Sortenstueck records by lot, length, quality, sort and
' rounded diameter, and appends one ResPZZopf row per group. For each group it fetches MwSt_pz and
' Skonto_pz from M5Holzpreise through ReadMwStUndSkonto_pz. InsertM4ResSortenerloes appends
' ResSorterloes rows with per-piece means, a measure number, and volumes converted by factors that
' depend on IDBa attributes kept in shared tables. FnLosNegSchonDa checks a caller's connection
' for an existing M4Los lot. Both inserting routines open cnnDbHieb only when it is closed and
' show errors in a message box instead of passing them on.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO.File
Imports VB = Microsoft.VisualBasic

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Appends to ResPZZopf one row per group of M4Sortenstueck records for the given IDHieb with
    ''' LosNr above 0. All rows are added to the DataSet first and sent in a single Update at the
    ''' end. An exception anywhere in the loop therefore reaches the Catch before Update, and none
    ''' of the rows is written. Errors are shown and not rethrown.
    ''' </summary>
    Public Shared Sub InsertResPZZopf(ByVal intHiebID As Integer)

        Dim intRowID As Integer
        Dim oRow As DataRow
        Dim strSql As String
        Dim oTable As DataTable = Nothing

        Try

            ' Int([DzoR] + 0.5) rounds the diameter to the nearest whole number for grouping, e.g.
            ' 23.5 becomes 24 and 23.4 becomes 23. Each piece value is weighted by AnzahlStueck ×
            ' BaumNrAnzahl: 0.3 with 2 pieces and 5 trees adds 3.0 to Vol_oR. SumOptiWert weights
            ' OptiWert by that same over-bark volume. The single ? takes the IDHieb; filtering in
            ' HAVING works here because IDHieb and LosNr are both group columns.
            strSql = "SELECT M4Sortenstueck.IDHieb, M4Sortenstueck.IDBa, " & _
                "M4Sortenstueck.IDKollektiv, M4Sortenstueck.LosNr, " & _
                "M4Sortenstueck.Laenge, M4Sortenstueck.Guete, M4Sortenstueck.HKS_Sorte_Nr, " & _
                "Int([DzoR] + 0.5) AS Dz_oR,  " & _
                "Sum([AnzahlStueck]*[BaumNrAnzahl]) AS Anzahl,  " & _
                "Sum([Vol_EfmmR] * [AnzahlStueck] * [BaumNrAnzahl]) AS [Vol_mR], " & _
                "Sum([Vol_EfmoR] * [AnzahlStueck] * [BaumNrAnzahl]) AS [Vol_oR], " & _
                "Sum(M4Sortenstueck.OptiWert * [Vol_EfmoR] * [AnzahlStueck] * [BaumNrAnzahl]) AS [SumOptiWert] " & _
                "FROM M4Sortenstueck GROUP BY M4Sortenstueck.IDHieb, M4Sortenstueck.IDBa, " & _
                    "M4Sortenstueck.IDKollektiv, M4Sortenstueck.LosNr, M4Sortenstueck.Laenge, " & _
                    "M4Sortenstueck.Guete, M4Sortenstueck.HKS_Sorte_Nr, Int([DzoR] + 0.5) " & _
                "HAVING (((M4Sortenstueck.IDHieb) = ? ) AND ((M4Sortenstueck.LosNr) > 0));"

            ' The loop below expects oTable to hold the rows of this query and reads them by the
            ' aliases defined in it (Dz_oR, Anzahl, Vol_mR, Vol_oR, SumOptiWert).
            Call ReadM4SortenStueck(strSql, intHiebID, oTable)

            ' cnnDbHieb is shared by the class; it is opened here only when closed and is left
            ' open afterwards.
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            strSql = "SELECT * FROM ResPZZopf;"

            ' Selecting the whole table gives the adapter the schema from which the command
            ' builder derives its INSERT command. The existing rows loaded by Fill stay unchanged,
            ' so Update sends only the rows added in the loop.
            Dim oCmd As New OleDbCommand(strSql, cnnDbHieb)
            Dim oDA As New OleDbDataAdapter(oCmd)
            Dim oDS As New DataSet
            Dim oCB As OleDbCommandBuilder
            Dim neueZeile As DataRow

            Dim sngMwSt_pz As Single
            Dim sngSkonto_pz As Single

            If cnnDbHieb.State = ConnectionState.Open Then

                oDS.Clear()
                oDA.Fill(oDS, "ResPZZopf")
                ' The builder must exist before Update so the adapter can insert the added rows;
                ' it attaches itself to oDA and needs no further call.
                oCB = New OleDbCommandBuilder(oDA)

                For intRowID = 0 To oTable.Rows.Count - 1

                    'einzelnen Datensatz einlesen
                    oRow = oTable.Rows(intRowID)

                    'einen neuen Datensatz anhaengen
                    neueZeile = oDS.Tables("ResPZZopf").NewRow()

                    ' Source columns are renamed on copy, e.g. LosNr to IdLosNr, Guete to
                    ' HKSGueteID, Dz_oR to Dz_cmoR and SumOptiWert to NettoErloes. A null source
                    ' leaves the target column DBNull in the new row.
                    neueZeile.Item("IDHieb") = oRow("IDHieb")
                    If Not VB.IsDBNull(oRow("IDBa")) Then
                        neueZeile.Item("IDBa") = oRow("IDBa")
                    End If
                    If Not VB.IsDBNull(oRow("IDKollektiv")) Then
                        neueZeile.Item("IDKollektiv") = oRow("IDKollektiv")
                    End If
                    If Not VB.IsDBNull(oRow("LosNr")) Then
                        neueZeile.Item("IdLosNr") = oRow("LosNr")
                    End If
                    If Not VB.IsDBNull(oRow("Laenge")) Then
                        neueZeile.Item("Laenge_m") = oRow("Laenge")
                    End If
                    If Not VB.IsDBNull(oRow("Guete")) Then
                        neueZeile.Item("HKSGueteID") = oRow("Guete")
                    End If
                    If Not VB.IsDBNull(oRow("HKS_Sorte_Nr")) Then
                        neueZeile.Item("HKSSorteID") = oRow("HKS_Sorte_Nr")
                    End If

                    If Not VB.IsDBNull(oRow("Dz_oR")) Then
                        neueZeile.Item("Dz_cmoR") = oRow("Dz_oR")
                    End If

                    If Not VB.IsDBNull(oRow("Anzahl")) Then
                        neueZeile.Item("Anzahl") = oRow("Anzahl")
                    End If

                    If Not VB.IsDBNull(oRow("Vol_oR")) Then
                        neueZeile.Item("Vol_EfmoR") = oRow("Vol_oR")
                    End If

                    If Not VB.IsDBNull(oRow("Vol_mR")) Then
                        neueZeile.Item("Vol_EfmmR") = oRow("Vol_mR")
                    End If

                    If Not VB.IsDBNull(oRow("SumOptiWert")) Then
                        neueZeile.Item("NettoErloes") = oRow("SumOptiWert")
                    End If

                    'MwSt einlesen
                    sngMwSt_pz = 0
                    ' Both rates are reset for each group because ReadMwStUndSkonto_pz assigns
                    ' them only when it reads a non-null value. Without the reset, a group with no
                    ' M5Holzpreise match would keep the previous group's rates. Errors inside that
                    ' call are handled there, so the row is still added, with the rates at 0.
                    sngSkonto_pz = 0
                    Call ReadMwStUndSkonto_pz(oRow, sngMwSt_pz, sngSkonto_pz)

                    neueZeile.Item("MwSt_pz") = sngMwSt_pz
                    neueZeile.Item("Skonto_pz") = sngSkonto_pz

                    'neue Zeile anfuegen
                    oDS.Tables("ResPZZopf").Rows.Add(neueZeile)

                Next intRowID

                ' Writes all rows added in the loop through the generated INSERT command.
                oDA.Update(oDS, "ResPZZopf")
                oCB = Nothing
            End If

            oDA = Nothing
            oCmd = Nothing
            oDS = Nothing

        Catch exc As Exception
            Dim strMsg As String
            strMsg = "Fehler clsDbEPA.InsertResPZZopf: " & exc.Message
            MsgBox(strMsg)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Looks up MwSt_pz and Skonto_pz in M5Holzpreise for the row's IDHieb, IDBa, IDKollektiv,
    ''' LosNr and Guete and returns them through the ByRef arguments. An output is assigned only
    ''' from a non-null column. The caller's values therefore stay when nothing matches, when the
    ''' columns are null, or when an error occurs. Errors are shown and not rethrown.
    ''' </summary>
    Public Shared Sub ReadMwStUndSkonto_pz(ByVal oRow As DataRow, _
                                             ByRef sngMwSt_pz As Single, _
                                             ByRef sngSkonto_pz As Single)

        Dim intHiebID As Integer
        Dim shtIDBa As Short
        Dim shtIDKollektiv As Short
        Dim shtIDLosNr As Short
        Dim shtIdHKSGuete As Short
        Dim oCmd As New OleDbCommand
        Dim oReader As OleDbDataReader = Nothing
        Dim oParam As New OleDbParameter
        Dim strSql As String


        Try

            ' A null key column leaves its Short at 0, so the query then searches for price rows
            ' keyed 0. Under Option Strict Off the assignments convert implicitly, and a key
            ' outside the Short range raises an overflow that the Catch reports.
            intHiebID = oRow("IDHieb")

            If Not VB.IsDBNull(oRow("IDBa")) Then
                shtIDBa = oRow("IDBa")
            End If

            If Not VB.IsDBNull(oRow("IDKollektiv")) Then
                shtIDKollektiv = oRow("IDKollektiv")
            End If

            If Not VB.IsDBNull(oRow("LosNr")) Then
                shtIDLosNr = oRow("LosNr")
            End If

            If Not VB.IsDBNull(oRow("Guete")) Then
                shtIdHKSGuete = oRow("Guete")
            End If

            strSql = "SELECT MwSt_pz, Skonto_pz FROM M5Holzpreise " & _
                        "WHERE IDHieb = ? AND IDBa = ? " & _
                        "AND IDKollektiv = ? AND IDLosNr = ?  AND IDGuete = ? " & _
                        "ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete;"

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            oCmd.Connection = cnnDbHieb
            oCmd.CommandText = strSql

            ' OleDb binds the ? marks by position, not by name, so the parameters must be added in
            ' the order IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete. SourceColumn plays no part
            ' when the command is executed directly.
            oParam = oCmd.Parameters.Add("@IDHieb", OleDbType.Integer)
            oParam.SourceColumn = "IDHieb"
            oParam.Value = intHiebID

            oParam = oCmd.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oParam.SourceColumn = "IDBa"
            oParam.Value = shtIDBa

            oParam = oCmd.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oParam.SourceColumn = "IDKollektiv"
            oParam.Value = shtIDKollektiv

            oParam = oCmd.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            oParam.SourceColumn = "IDLosNr"
            oParam.Value = shtIDLosNr

            oParam = oCmd.Parameters.Add("@IDGuete", OleDbType.SmallInt)
            oParam.SourceColumn = "IDGuete"
            oParam.Value = shtIdHKSGuete

            oReader = oCmd.ExecuteReader()

            If oReader.HasRows Then
                ' Each row read overwrites the outputs, so when several price rows match, the last
                ' one read wins.
                While oReader.Read()

                    If Not (oReader.IsDBNull(0)) Then
                        ' GetFloat reads the column as Single without conversion and raises
                        ' InvalidCastException for another column type; the Catch then shows the
                        ' message.
                        sngMwSt_pz = oReader.GetFloat(0)
                    End If

                    If Not (oReader.IsDBNull(1)) Then
                        sngSkonto_pz = oReader.GetFloat(1)
                    End If
                End While
            End If

        Catch exc As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.FnGetMwSteuer_pz: " & exc.Message
            MsgBox(strMsg)
        Finally
            ' Closing the reader in Finally frees cnnDbHieb for the next lookup, even after an
            ' error. The connection itself stays open for the caller.
            If oReader IsNot Nothing AndAlso Not (oReader.IsClosed) Then
                oReader.Close()
            End If

            If Not (oReader Is Nothing) Then
                oReader = Nothing
            End If

            If Not (oParam Is Nothing) Then
                oParam = Nothing
            End If

            If Not (oCmd Is Nothing) Then
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when M4Los already holds a lot with the source row's harvest, species,
    ''' collective and lot number. A null key is passed as DBNull, and a comparison with NULL never
    ''' matches, so such rows give False. On an error the message is shown and the error is passed on.
    ''' </summary>
    Public Shared Function FnLosNegSchonDa(ByVal cnnDb As OleDbConnection, _
                                            ByVal oRowQuelle As DataRow) As Boolean

        Dim strSql As String
        Dim blnLosNegSchonDa As Boolean = False
        Dim oParamT As OleDbParameter
        Dim oCmdT As OleDbCommand
        Dim oDA As OleDbDataAdapter
        Dim oTable As DataTable


        ' The connection is opened outside the Try, so a failure to open reaches the caller
        ' without the message box.
        If cnnDb.State = ConnectionState.Closed Then cnnDb.Open()

        strSql = "SELECT * FROM M4Los " & _
                    " WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ?" & _
                    " AND IDLosNr = ?  "

        oCmdT = New OleDbCommand(strSql, cnnDb)
        oParamT = New OleDbParameter

        Try

            oParamT = oCmdT.Parameters.Add("@IDHieb", OleDbType.Integer)
            oParamT.SourceColumn = "IDHieb"
            oParamT.Value = oRowQuelle("IDHieb")

            oParamT = oCmdT.Parameters.Add("@IDBa", OleDbType.SmallInt)
            oParamT.SourceColumn = "IDBa"
            oParamT.Value = oRowQuelle("IDBa")

            oParamT = oCmdT.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
            oParamT.SourceColumn = "IDKollektiv"
            oParamT.Value = oRowQuelle("IDKollektiv")

            oParamT = oCmdT.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
            oParamT.SourceColumn = "IDLosNr"
            ' The source row's LosNr column feeds the IDLosNr parameter, added fourth to match the
            ' positional order of the ? marks.
            oParamT.Value = oRowQuelle("LosNr")

            oDA = New OleDbDataAdapter(oCmdT)
            oTable = New DataTable("M4Los")

            If cnnDb.State = ConnectionState.Open Then

                oDA.Fill(oTable)

                If oTable.Rows.Count > 0 Then
                    blnLosNegSchonDa = True
                End If

                ' Closes the caller's connection after the check, whether or not it was open on
                ' entry. When Fill throws, this step is skipped and the connection stays open.
                cnnDb.Close()

            End If

            oDA = Nothing
            oCmdT = Nothing
            oParamT = Nothing
            oTable = Nothing

        Catch exc As Exception
            Dim strMsg As String
            strMsg = "Fehler: clsDbEPA.FnLosNegSchonDa: " & exc.Message
            MsgBox(strMsg)
            Throw
        End Try

        Return (blnLosNegSchonDa)

    End Function

    ''' <summary>
    ''' Appends to ResSorterloes one row per record that the read routine returns for the IDHieb.
    ''' shtHiebOptimierungsArtID 2 selects the read with OptiWert, and only that case fills
    ''' NettoErloes. Derived columns are the mean diameter and length per piece, ResMesszahl from
    ''' FnGetMesszahl, and converted volumes, weights and heating value from FnGetUmrechFaktor. As
    ''' in InsertResPZZopf, all rows go out in one Update at the end, and errors are shown, not
    ''' rethrown.
    ''' </summary>
    Public Shared Sub InsertM4ResSortenerloes(ByVal intHiebID As Integer, _
                                               ByVal shtHiebOptimierungsArtID As Short)

        Dim oRow As DataRow
        Dim intRowID As Integer
        Dim strSql As String
        Dim oTable As DataTable = Nothing

        Try

            If shtHiebOptimierungsArtID = 2 Then
                ' Any value other than 2 takes the plain read. The loop reads Stueck, DmoRSum,
                ' LaengeSum, Volum_oRSum, Volum_mRSum, HKSKlasse and HksSorteID from either
                ' result, and OptiWertSum only in case 2.
                Call ReadM4SortenStueckMitOptiWert(intHiebID, oTable)

            Else
                Call ReadM4SortenStueck(intHiebID, oTable)

            End If

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            strSql = "SELECT * FROM ResSorterloes;"

            Dim oCmd As New OleDbCommand(strSql, cnnDbHieb)
            Dim oDA As New OleDbDataAdapter(oCmd)
            Dim oDS As New DataSet
            Dim oCB As OleDbCommandBuilder
            Dim neueZeile As DataRow

            Dim shtIDBa As Short
            Dim shtIDBaNbLb As Short
            Dim shtIDBaGewicht As Short
            Dim shtIDBaH2oGehaltFrisch As Short
            Dim shtIDBaH2oGehaltLutro As Short
            Dim shtHKSKlasse As Short
            Dim shtResMesszahl As Short

            If cnnDbHieb.State = ConnectionState.Open Then

                oDS.Clear()
                oDA.Fill(oDS, "ResSorterloes")
                oCB = New OleDbCommandBuilder(oDA)

                For intRowID = 0 To oTable.Rows.Count - 1

                    'einzelnen Datensatz einlesen
                    oRow = oTable.Rows(intRowID)

                    'einen neuen Datensatz anhaengen
                    neueZeile = oDS.Tables("ResSorterloes").NewRow()

                    neueZeile.Item("IDHieb") = oRow("IDHieb")
                    If Not VB.IsDBNull(oRow("IDBa")) Then
                        neueZeile.Item("IDBa") = oRow("IDBa")
                    End If
                    If Not VB.IsDBNull(oRow("IDKollektiv")) Then
                        neueZeile.Item("IDKollektiv") = oRow("IDKollektiv")
                    End If
                    If Not VB.IsDBNull(oRow("LosNr")) Then
                        neueZeile.Item("IdLosNr") = oRow("LosNr")
                    End If

                    If Not VB.IsDBNull(oRow("Guete")) Then
                        neueZeile.Item("GueteID") = oRow("Guete")
                    End If

                    If Not VB.IsDBNull(oRow("HKSKlasse")) Then
                        neueZeile.Item("HKSKlasseID") = oRow("HKSKlasse")
                    End If

                    If Not VB.IsDBNull(oRow("Stueck")) Then
                        neueZeile.Item("Anzahl") = oRow("Stueck")
                    End If

                    ' Means are sums divided by the piece count, e.g. DmoRSum 720 over Stueck 24
                    ' gives mDm_cmoR 30. Not binds looser than =, so the inner test is Stueck <>
                    ' 0. When Stueck is null or 0, both means stay DBNull and no division takes
                    ' place.
                    If Not VB.IsDBNull(oRow("Stueck")) Then
                        If Not (oRow("Stueck")) = 0 Then
                            If Not VB.IsDBNull(oRow("DmoRSum")) Then
                                neueZeile.Item("mDm_cmoR") = oRow("DmoRSum") / oRow("Stueck")
                            End If
                            If Not VB.IsDBNull(oRow("LaengeSum")) Then
                                neueZeile.Item("mLaenge_m") = oRow("LaengeSum") / oRow("Stueck")
                            End If
                        End If
                    End If

                    If Not VB.IsDBNull(oRow("Volum_oRSum")) Then
                        neueZeile.Item("Vol_EfmoR") = oRow("Volum_oRSum")
                    End If

                    If Not VB.IsDBNull(oRow("Volum_mRSum")) Then
                        neueZeile.Item("Vol_EfmmR") = oRow("Volum_mRSum")
                    End If

                    If Not VB.IsDBNull(oRow("HksSorteID")) Then
                        neueZeile.Item("HKSSorteID") = oRow("HksSorteID")
                    End If

                    ' The IDBa attributes and HKSKlasse are reset for each row. A row with null
                    ' IDBa or HKSKlasse then passes 0 to FnGetMesszahl and FnGetUmrechFaktor
                    ' instead of the previous row's values.
                    shtIDBa = 0
                    shtIDBaNbLb = 0
                    shtIDBaGewicht = 0
                    shtIDBaH2oGehaltFrisch = 0
                    shtIDBaH2oGehaltLutro = 0
                    shtHKSKlasse = 0

                    If Not VB.IsDBNull(oRow("IDBa")) Then
                        shtIDBa = oRow("IDBa")
                        ' The four shared tables are looked up by the IDBa value, and their values
                        ' are converted to Short implicitly.
                        shtIDBaNbLb = ghtBANbLb.Item(shtIDBa)
                        shtIDBaGewicht = ghtBAGewicht.Item(shtIDBa)
                        shtIDBaH2oGehaltFrisch = ghtBAH2oGehaltFrisch.Item(shtIDBa)
                        shtIDBaH2oGehaltLutro = ghtBAH2oGehaltLutro.Item(shtIDBa)
                    End If

                    If Not VB.IsDBNull(oRow("HKSKlasse")) Then
                        shtHKSKlasse = oRow("HKSKlasse")
                    End If

                    shtResMesszahl = FnGetMesszahl(shtIDBa, shtHKSKlasse)
                    neueZeile.Item("ResMesszahl") = shtResMesszahl

                    'jetzt kommt das, was für die Berechnung der Evalutation benötigt wird,
                    'was für die Optimierung aber von M4Sortenstück schon übernommen wird.
                    'd.h. die Optimierung sagt: "Das will ich mit unseren Holzpreisen erzielen",
                    'in der Evalutation wird dann der Erlös berechnet und die Mengeneinheiten umberechnet.
                    If shtHiebOptimierungsArtID = 2 Then
                        If Not VB.IsDBNull(oRow("OptiWertSum")) Then
                            neueZeile.Item("NettoErloes") = oRow("OptiWertSum")
                        End If
                    End If

                    'Umrechnung von Vol_EfmoR nach Vol_RmmR
                    neueZeile.Item("Vol_RmmR") = oRow("Volum_oRSum") * _
                                FnGetUmrechFaktor(1, 2, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmoR nach Vol_RmoR
                    neueZeile.Item("Vol_RmoR") = oRow("Volum_oRSum") * _
                                FnGetUmrechFaktor(1, 3, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmmR nach Gewicht_tatro
                    neueZeile.Item("Gewicht_tatro") = oRow("Volum_mRSum") * _
                                FnGetUmrechFaktor(6, 4, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmmR nach Vol_SrmmR
                    neueZeile.Item("Vol_SrmmR") = oRow("Volum_mRSum") * _
                                FnGetUmrechFaktor(6, 7, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmmR nach Gewicht_tfrisch
                    neueZeile.Item("Gewicht_tfrisch") = neueZeile.Item("Vol_EfmmR") * _
                                FnGetUmrechFaktor(6, 9, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmmR nach Gewicht_tlutro
                    neueZeile.Item("Gewicht_tlutro") = neueZeile.Item("Vol_EfmmR") * _
                                FnGetUmrechFaktor(6, 5, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    'Umrechnung von Vol_EfmmR nach Heizwert_kWh
                    neueZeile.Item("Heizwert_kWh") = neueZeile.Item("Vol_EfmmR") * _
                                FnGetUmrechFaktor(6, 8, shtIDBaNbLb, shtIDBaGewicht, shtIDBaH2oGehaltFrisch, shtIDBaH2oGehaltLutro)

                    ' Each converted column above is a summed volume times the factor
                    ' FnGetUmrechFaktor returns for the pair of unit codes and the IDBa
                    ' attributes, e.g. a sum of 10 with a factor of 1.4 stores 14. The last three
                    ' read Vol_EfmmR back from the new row, where it was copied from Volum_mRSum.
                    oDS.Tables("ResSorterloes").Rows.Add(neueZeile)

                Next intRowID
                ' One Update sends every added row. An exception in the loop skips it, so no row
                ' of this call is written.
                oDA.Update(oDS, "ResSorterloes")
                oCB = Nothing
            End If
            oDA = Nothing
            oCmd = Nothing
            oDS = Nothing

        Catch exc As Exception
            Dim strMsg As String
            strMsg = "Fehler clsDbEPA.InsertM4ResSortenerloes: " & exc.Message
            MsgBox(strMsg)
        Finally

        End Try
    End Sub

End Class
