' Reads and writes rows through two OLE DB connections shared on clsGlobal. cnnDbHieb serves the
' name lookups and M6Teilarbeit, and cnnDbWork serves the M5 and M6 result tables. Each routine
' opens its connection only if it is closed and leaves it open afterwards. Each binds its
' positional "?" parameters in the order they appear in the SQL, then either reads through a data
' reader or fills a DataSet and writes new rows back through an OleDbCommandBuilder. Most routines
' catch errors and show them in a message box instead of raising them, so callers get the default
' result: an empty string, Nothing, or ByRef values left as they were.
Partial Public Class clsDbEPA


#Region "sprachabhängige Tabellen auslesen"


    ''' <summary>
    ''' Returns the tariff line name in the language given by Sprache: 1 reads column Germ, 2 Franz,
    ''' 3 Engl. Any other value leaves the SQL empty, so ExecuteReader throws, the message box
    ''' appears and String.Empty is returned. That result is the same as for a missing row or a null
    ''' name, so callers cannot tell these cases apart.
    ''' </summary>
    Public Shared Function GetDef1TarifSeillinieName(ByVal Sprache As Short, ByVal IdTarifSeil As Short) As String
        Dim sSqlSeillinieString As String = String.Empty
        Dim Reader As OleDb.OleDbDataReader = Nothing
        Dim Command As New OleDb.OleDbCommand
        Dim Parameter As New OleDb.OleDbParameter
        Dim Name As String = String.Empty
        Try
            Select Case Sprache
                Case 1
                    sSqlSeillinieString = "SELECT Germ FROM Def1TarifSeillinie WHERE IDTarifSL = ? ;"
                Case 2
                    sSqlSeillinieString = "SELECT Franz FROM Def1TarifSeillinie WHERE IDTarifSL = ? ;"
                Case 3
                    sSqlSeillinieString = "SELECT Engl FROM Def1TarifSeillinie WHERE IDTarifSL = ? ;"
            End Select
            ' The connection is shared, so it is only opened when closed and is never closed here;
            ' other routines rely on it staying usable.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            Command.Connection = clsGlobal.cnnDbHieb
            Command.CommandText = sSqlSeillinieString
            ' OleDb matches parameters by position, not by the "@IDTarifSL" name, so the Add order
            ' must follow the "?" order in the SQL.
            Parameter = Command.Parameters.Add("@IDTarifSL", OleDb.OleDbType.SmallInt)
            Parameter.SourceColumn = "IDTarifSL"
            Parameter.Value = IdTarifSeil
            Reader = Command.ExecuteReader()


            ' Only the first matching row is read; later rows with the same ID are ignored.
            If Reader.HasRows Then
                Reader.Read()
                ' GetValue returns Object and is converted to String on assignment, so a non-text
                ' column still yields its text form.
                If Not Reader.IsDBNull(0) Then Name = Reader.GetValue(0)
            End If

        Catch ex As Exception

            Dim strMessage As String = "Fehler Routine clsDbEPA.GetDef1TarifSeillinieName:" & ex.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly)

        Finally
            If Not Reader Is Nothing Then
                If Not Reader.IsClosed Then Reader.Close()
                Reader = Nothing
            End If
            If Not Parameter Is Nothing Then Parameter = Nothing
            If Not Command Is Nothing Then Command = Nothing
        End Try
        Return Name
    End Function

    ''' <summary>
    ''' Works the same way as GetDef1TarifSeillinieName, but always reads the German column,
    ''' whatever language the rest of the program uses.
    ''' </summary>
    Public Shared Function GetDef1TeilarbeitName(ByVal ID As Short) As String
        Dim sSqlSeillinieString As String
        Dim Reader As OleDb.OleDbDataReader = Nothing
        Dim Command As New OleDb.OleDbCommand
        Dim Parameter As New OleDb.OleDbParameter
        Dim Name As String = String.Empty
        Try
            sSqlSeillinieString = "SELECT Germ FROM Def1Teilarbeit WHERE IDTA = ? ;"
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            Command.Connection = clsGlobal.cnnDbHieb
            Command.CommandText = sSqlSeillinieString
            Parameter = Command.Parameters.Add("@IDTA", OleDb.OleDbType.SmallInt)
            Parameter.SourceColumn = "IDTA"
            Parameter.Value = ID
            Reader = Command.ExecuteReader()

            If Reader.HasRows Then
                Reader.Read()
                If Not Reader.IsDBNull(0) Then Name = Reader.GetValue(0)
            End If

        Catch ex As Exception

            Dim strMessage As String = "Fehler Routine clsDbEPA.GetDef1TeilarbeitName:" & ex.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly)

        Finally
            If Not Reader Is Nothing Then
                If Not Reader.IsClosed Then Reader.Close()
                Reader = Nothing
            End If
            If Not Parameter Is Nothing Then Parameter = Nothing
            If Not Command Is Nothing Then Command = Nothing

        End Try
        Return Name
    End Function

#End Region

#Region "M6 .."


    ''' <summary>
    ''' Loads one part-work record identified by both the cut ID and the part-work ID. It returns
    ''' Nothing when no row matches or when the query itself fails. Null columns leave the
    ''' clsTeilarbeit property at whatever value the new object starts with.
    ''' </summary>
    Public Shared Function GetM6Teilarbeit(ByVal intHiebID As Integer, _
                             ByVal shtTeilarbeit As Short) As clsTeilarbeit
        Dim objTeilarbeit As clsTeilarbeit = Nothing

        Dim strSQLTeilarbeitString As String
        Dim Reader As OleDb.OleDbDataReader = Nothing
        Dim Command As New OleDb.OleDbCommand
        Dim Parameter As New OleDb.OleDbParameter

        Try
            ' The reader below takes the columns by ordinal, so any change to the order or number
            ' of columns in this SELECT must be mirrored in the indices 0 to 12.
            strSQLTeilarbeitString = "SELECT IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, " & _
                                     " BegrenzungsartID, Begrenzung, BaID, SeilTarifID, StckTarifID, ZeitTarifID, UnternehmerZu_pz, MwSt_pz " & _
                                     "FROM M6Teilarbeit " & _
                                     "WHERE (IDHieb = ? AND IDTeilarbeit = ? ) "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            Command.Connection = clsGlobal.cnnDbHieb
            Command.CommandText = strSQLTeilarbeitString
            ' Two positional parameters: IDHieb first as Integer, then IDTeilarbeit as SmallInt,
            ' matching the two "?" in the WHERE clause.
            Parameter = Command.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            Parameter.SourceColumn = "IDHieb"
            Parameter.Value = intHiebID
            Parameter = Command.Parameters.Add("@IDTeilarbeit", OleDb.OleDbType.SmallInt)
            Parameter.SourceColumn = "IDTeilarbeit"
            Parameter.Value = shtTeilarbeit
            Reader = Command.ExecuteReader()


            If Reader.HasRows Then
                Reader.Read()
                ' The object is created before the columns are read. If a typed getter below
                ' throws, the caller therefore receives this partly filled object after the
                ' message box, not Nothing.
                objTeilarbeit = New clsTeilarbeit()
                With objTeilarbeit
                    ' GetInt16 requires the column to be stored as a 16-bit integer; a different
                    ' storage type raises an InvalidCastException, which the Catch reports.
                    If Not Reader.IsDBNull(0) Then .ID = Reader.GetInt16(0)
                    If Not Reader.IsDBNull(1) Then .TeilarbeitArtID = Reader.GetInt16(1)
                    If Not Reader.IsDBNull(2) Then .LohnformID = Reader.GetInt16(2)
                    If Not Reader.IsDBNull(3) Then .EinsatzartID = Reader.GetInt16(3)
                    If Not Reader.IsDBNull(4) Then .Flaechenanteil_pz = Reader.GetInt16(4)
                    If Not Reader.IsDBNull(5) Then .BegrenzungArtID = Reader.GetInt16(5)
                    If Not Reader.IsDBNull(6) Then .BegrenzungWert = Reader.GetInt16(6)
                    If Not Reader.IsDBNull(7) Then .BaumartID = Reader.GetInt16(7)
                    If Not Reader.IsDBNull(8) Then .TarifIDSeil = Reader.GetInt16(8)
                    If Not Reader.IsDBNull(9) Then .TarifIDStueck = Reader.GetInt16(9)
                    If Not Reader.IsDBNull(10) Then .TarifIDZeit = Reader.GetInt16(10)
                    ' The two percentage columns are read with GetFloat, so they must be
                    ' single-precision in the table, unlike the integer columns above.
                    If Not Reader.IsDBNull(11) Then .ZuschlagUnternehmer_pz = Reader.GetFloat(11)
                    If Not Reader.IsDBNull(12) Then .MwSt_pz = Reader.GetFloat(12)
                End With
            End If

        Catch ex As Exception
            Dim strMessage As String = "Fehler Routine clsDbEPA.GetM6Teilarbeit:" & ex.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly)
        Finally
            If Not Reader Is Nothing Then
                If Not Reader.IsClosed Then Reader.Close()
                Reader = Nothing
            End If
            If Not Parameter Is Nothing Then Parameter = Nothing
            If Not Command Is Nothing Then Command = Nothing
        End Try

        ' Assigning to the function name sets the return value; objTeilarbeit is still Nothing
        ' here if no row was found.
        GetM6Teilarbeit = objTeilarbeit
    End Function


    ''' <summary>
    ''' Appends one result row for a part-work to M6ResKosten and does not change existing rows. The
    ''' SELECT filtered on IDTeilarbeit only loads the table schema and current rows, so the command
    ''' builder can generate the INSERT. Calling it twice for the same result adds two rows. Result
    ''' fields holding -1 or an empty string are written as DBNull.
    ''' </summary>
    Public Shared Sub InsertM6ResKosten(ByRef result As clsKosten.clsResultatKostZeitDetail)

        Dim dst As DataSet
        Dim pmt As New OleDb.OleDbParameter
        Dim cmb As New OleDb.OleDbCommandBuilder


        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            Dim strSQL_M5_ResKosten As String = _
                                "SELECT * " & _
                                "FROM M6ResKosten " & _
                                "WHERE IDTeilarbeit = ? ;"

            ' The filter parameter only limits which existing rows are loaded; it has no effect on
            ' what is inserted.
            Dim cmd As New OleDb.OleDbCommand(strSQL_M5_ResKosten, clsGlobal.cnnDbWork)

            pmt = cmd.Parameters.Add("@IDTeilarbeit", OleDb.OleDbType.SmallInt)
            pmt.SourceColumn = "IDTeilarbeit"
            pmt.Value = result.TeilarbeitID
            Dim da As New OleDb.OleDbDataAdapter(cmd)
            dst = New DataSet()
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                dst.Clear()
                da.Fill(dst, "M6ResKosten")
                ' The command builder derives the INSERT statement from the adapter's SELECT; it
                ' must be created before Update is called.
                cmb = New OleDb.OleDbCommandBuilder(da)
                Dim NewRow As DataRow = dst.Tables("M6ResKosten").NewRow()
                With result
                    NewRow.Item("IDTeilarbeit") = .TeilarbeitID
                    ' IIf evaluates both of its branches every time, so each expression is
                    ' computed even when DBNull is chosen.
                    NewRow.Item("TeilarbeitArtID") = IIf(.TeilarbeitArtID = -1, DBNull.Value, .TeilarbeitArtID)
                    NewRow.Item("TeilarbeitName") = IIf(.TeilarbeitName = String.Empty, DBNull.Value, .TeilarbeitName)
                    NewRow.Item("TarifHerkunftCode") = IIf(.TarifHerkunftID = -1, DBNull.Value, .TarifHerkunftID)
                    NewRow.Item("TarifID") = IIf(.TarifID = -1, DBNull.Value, .TarifID)
                    NewRow.Item("TarifName") = IIf(.TarifName = String.Empty, DBNull.Value, .TarifName)
                    NewRow.Item("Flaeche_ha") = IIf(.Flaeche_ha = -1, DBNull.Value, .Flaeche_ha)
                    NewRow.Item("ArbeitDef") = IIf(.TeilarbeitDefinition = String.Empty, DBNull.Value, .TeilarbeitDefinition)
                    NewRow.Item("LosNrID") = IIf(.LosID = -1, DBNull.Value, .LosID)
                    NewRow.Item("BaumartID") = IIf(.BaumartID = -1, DBNull.Value, .BaumartID)
                    ' Because IIf evaluates both branches, FnGetBaumartName runs even when
                    ' BaumartName is empty. The stored name is looked up again in the strSprache
                    ' language; it is not copied from .BaumartName.
                    NewRow.Item("BaumartName") = IIf(.BaumartName = String.Empty, DBNull.Value, clsDbEPA.FnGetBaumartName(.BaumartID, strSprache))
                    ' No -1 check here: the code returned for BaumartID is always written, even
                    ' when BaumartID is -1.
                    NewRow.Item("NbLb") = FnGetNbLbCode(.BaumartID)
                    NewRow.Item("Volumen_EfmoR") = IIf(.TAVolumen_EfmoR = -1, DBNull.Value, .TAVolumen_EfmoR)
                    NewRow.Item("Volumen_EfmmR") = IIf(.TAVolumen_EfmmR = -1, DBNull.Value, .TAVolumen_EfmmR)
                    ' SorteKlasse is written as DBNull when False and as True when True, so the
                    ' column never holds False.
                    NewRow.Item("SorteKlasse") = IIf(Not .SeilSorteKlasse, DBNull.Value, .SeilSorteKlasse)
                    NewRow.Item("HksSorteID") = IIf(.HKSSorteID = -1, DBNull.Value, .HKSSorteID)
                    NewRow.Item("HksSorteName") = IIf(.HKSSorteName = String.Empty, DBNull.Value, clsDbEPA.FnGetHksSorteName(.HKSSorteID))
                    NewRow.Item("SortimentName") = IIf(.SortimentName = String.Empty, DBNull.Value, .SortimentName)
                    NewRow.Item("HksKlasseName") = IIf(.HKSKlasseName = String.Empty, DBNull.Value, .HKSKlasseName)
                    NewRow.Item("HksKlasseID") = IIf(.HKSKlasseID = -1, DBNull.Value, .HKSKlasseID)
                    NewRow.Item("Anzahl") = IIf(.Anzahl = -1, DBNull.Value, .Anzahl)
                    ' FlagVolumen is written as is, with no sentinel conversion, so it is never
                    ' null.
                    NewRow.Item("FlagVolumen") = .FlagTaVolumen
                    NewRow.Item("ESTTabellenNr") = IIf(.ESTTabelle = String.Empty, DBNull.Value, .ESTTabelle)
                    NewRow.Item("mDm_cmoR") = IIf(.MittlMDu_cmoR = -1, DBNull.Value, .MittlMDu_cmoR)
                    NewRow.Item("Tabellenzeit") = IIf(.TabellenZeit_MinpFmRm = -1, DBNull.Value, .TabellenZeit_MinpFmRm)
                    NewRow.Item("VorgabeZeit") = IIf(.VorgabeZeit = -1, DBNull.Value, .VorgabeZeit)
                    NewRow.Item("KostenZeit_h") = IIf(.KostenZeit_h = -1, DBNull.Value, .KostenZeit_h)
                    NewRow.Item("KostenartID") = IIf(.KostenartID = -1, DBNull.Value, .KostenartID)
                    NewRow.Item("Kosten_EUR") = IIf(.Kosten_EUR = -1, DBNull.Value, .Kosten_EUR)
                    NewRow.Item("Zeitgrad_pz") = IIf(.Zeitgrad_pz = -1, DBNull.Value, .Zeitgrad_pz)
                    ' The TA volume columns get the same values as Volumen_EfmoR and
                    ' Volumen_EfmmR, but only when the volume flag is set; otherwise they stay
                    ' unset in the new row.
                    If .FlagTaVolumen Then
                        NewRow.Item("TAVolumen_EfmoR") = IIf(.TAVolumen_EfmoR = -1, DBNull.Value, .TAVolumen_EfmoR)
                        NewRow.Item("TAVolumen_EfmmR") = IIf(.TAVolumen_EfmmR = -1, DBNull.Value, .TAVolumen_EfmmR)
                    End If
                    ' Hourly rate, surcharge and ancillary wage costs are written only for rows
                    ' that are not sort or class rows. Sort or class rows leave these columns
                    ' empty.
                    If Not .SeilSorteKlasse Then
                        NewRow.Item("EUR_Std") = IIf(.KostenOrLohn_EURph = -1, DBNull.Value, .KostenOrLohn_EURph)
                        ' Both recognised units write the same Zuschlag value into Zuschlag_pz, so
                        ' the column holds either EUR per hour or a percentage depending on
                        ' ZuschlagEinheit. Any unit other than 1 or 2 leaves the column unset.
                        If result.ZuschlagEinheit = 1 Then
                            NewRow.Item("Zuschlag_pz") = .Zuschlag ' Zuschlag EUR/h
                        ElseIf result.ZuschlagEinheit = 2 Then 'Prozent
                            NewRow.Item("Zuschlag_pz") = .Zuschlag
                        End If
                        If .KostenartID = enuKostenart.Arbeit Then
                            NewRow.Item("Lohnnebenkosten_pz") = IIf(.Lohnnebenkosten_pz = -1, DBNull.Value, .Lohnnebenkosten_pz)
                        End If

                    End If
                    ' Earnings and duration need all three conditions: labour cost type, not a
                    ' sort or class row, and EinsatzArtId 1. "And" evaluates every operand, which
                    ' is harmless here because all of them are plain values.
                    If .KostenartID = enuKostenart.Arbeit And Not .SeilSorteKlasse And .EinsatzArtId = 1 Then
                        NewRow.Item("VerdienstZeit_h") = IIf(.Verdienstzeit_h = -1, DBNull.Value, .Verdienstzeit_h)
                        NewRow.Item("Verdienst_EUR") = IIf(.Verdienst_EUR = -1, DBNull.Value, .Verdienst_EUR)
                        NewRow.Item("Dauer_h") = IIf(.TADauer_h = -1, DBNull.Value, .TADauer_h)
                    End If
                    ' The reference unit depends only on the tariff. TarifID 10 gives unit 2 "D1".
                    ' Every other value, including -1 (stored as null in TarifID), gives unit 1
                    ' "Stückvolumen".
                    If .TarifID = 10 Then
                        NewRow.Item("BezugEinheitID") = 2
                        NewRow.Item("BezugName") = "D1"

                    Else
                        NewRow.Item("BezugEinheitID") = 1
                        NewRow.Item("BezugName") = "Stückvolumen"
                    End If
                    NewRow.Item("BezugWert") = IIf(.BezugWert = -1, DBNull.Value, .BezugWert)
                    NewRow.Item("Rotte") = IIf(.Rotte = -1, DBNull.Value, .Rotte)
                End With

                dst.Tables("M6ResKosten").Rows.Add(NewRow)
                ' Update sends only rows in the Added state, so just this new row is inserted. The
                ' rows loaded by Fill are unchanged and are not written back.
                da.Update(dst, "M6ResKosten")

            End If
        Catch ex As Exception
            Dim strMessage As String = "Fehler clsDbEPA.InsertM6ResKosten: " & ex.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly)
            ' Exit Sub inside Catch still runs the Finally block before leaving.
            Exit Sub
        Finally
            If Not pmt Is Nothing Then pmt = Nothing
            If Not cmb Is Nothing Then cmb = Nothing
        End Try
    End Sub




#End Region

#Region "M5 .."





    ''' <summary>
    ''' Fills tblM4Res with the result of caller-supplied SQL. Exactly one parameter, the cut ID, is
    ''' bound, so the SQL is expected to contain a single "?" placeholder. The table passed in is
    ''' replaced by a new one. On an error before that point the caller's table is left as it was;
    ''' after it, the new table may be empty or partly filled.
    ''' </summary>
    Public Shared Sub ReadM4SchnittStueck(ByVal sSQL As String, _
                            ByVal intHiebID As Integer, _
                            ByRef tblM4Res As DataTable)

        Dim pmt As New OleDb.OleDbParameter

        Dim cmd As OleDb.OleDbCommand
        Try
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmd = New OleDb.OleDbCommand(sSQL, clsGlobal.cnnDbWork)
            pmt = cmd.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            pmt.SourceColumn = "IDHieb"
            pmt.Value = intHiebID

            Dim da As New OleDb.OleDbDataAdapter(cmd)
            ' Fill runs only when the connection really is open, so a failed Open that does not
            ' throw leaves tblM4Res untouched.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                tblM4Res = New DataTable
                da.Fill(tblM4Res)
            End If
            If Not da Is Nothing Then da = Nothing

        Catch ex As Exception

            Dim strMessage As String = "Fehler Routine clsDbEPA.ReadM4SchnittStueck:" & ex.Message
            MsgBox(strMessage, MsgBoxStyle.OkOnly)

        Finally
            If Not pmt Is Nothing Then pmt = Nothing
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Sums oriented volume without bark, volume with bark and piece count over all M5ResLos groups
    ''' that match cut, collective, lot and tree species. Each ByRef total is reset to 0 only when
    ''' its first non-null sum arrives. When no group matches or a sum is null in every group, the
    ''' caller's incoming value stays as it was. For example, an incoming -1 with two groups of 3.5
    ''' and 2.0 Efm gives 5.5, but with no groups it stays -1.
    ''' </summary>
    Public Shared Sub ReadM5ResLosVolumen(ByVal intHiebID As Integer, _
                                           ByVal shtKollektivID As Short, _
                                           ByVal shtLosID As Short, _
                                           ByVal shtBaumartId As Short, _
                                           ByRef SummeVol_EfmoR As Single, _
                                           ByRef SummeVol_EfmmR As Single, _
                                           ByRef SummeAnzahl As Single)

        Dim sqlReader As OleDb.OleDbDataReader = Nothing
        Dim cmd As New OleDb.OleDbCommand
        Dim pmt As New OleDb.OleDbParameter
        Try
            ' Rows are grouped by names and sort as well as by the keys. More than one group can
            ' match the HAVING filter (e.g. two sortiments or two HKS sorts up to 4), and the sums
            ' of all of them are added up.
            Dim SelStr As String = "SELECT " & _
                                        "M5ResLos.IDHieb, M5ResLos.IDKollektiv, M5ResLos.IDLosNr, M5ResLos.IDBa, M5ResLos.BaumartName, M5ResLos.SortimentName, M5ResLos.HKSSorteID, M5ResLos.HKSSorteName, Sum(M5ResLos.Vol_EfmoR) AS SummevonVol_EfmoR, Sum(M5ResLos.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(M5ResLos.Anzahl) AS SummevonAnzahl " & _
                                   "FROM(M5ResLos) " & _
                                   "GROUP BY M5ResLos.IDHieb, M5ResLos.IDKollektiv, M5ResLos.IDLosNr, M5ResLos.IDBa, M5ResLos.BaumartName, M5ResLos.SortimentName, M5ResLos.HKSSorteID, M5ResLos.HKSSorteName " & _
                                   "HAVING (((M5ResLos.IDHieb)=?) AND ((M5ResLos.IDKollektiv)=?) AND ((M5ResLos.IDLosNr)=?) AND ((M5ResLos.IDBa)=?) AND ((M5ResLos.HKSSorteID)<=4));"
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            cmd.Connection = clsGlobal.cnnDbWork
            cmd.CommandText = SelStr
            ' The four parameters must be added in the order of the "?" in the HAVING clause: cut,
            ' collective, lot, tree species.
            pmt = cmd.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            pmt.SourceColumn = "IDHieb"
            pmt.Value = intHiebID

            pmt = cmd.Parameters.Add("@IDKollektiv", OleDb.OleDbType.SmallInt)
            pmt.SourceColumn = "IDKollektiv"
            pmt.Value = shtKollektivID

            pmt = cmd.Parameters.Add("@IDLosNr", OleDb.OleDbType.SmallInt)
            pmt.SourceColumn = "IDLosNr"
            pmt.Value = shtLosID

            pmt = cmd.Parameters.Add("@IDBa", OleDb.OleDbType.SmallInt)
            pmt.SourceColumn = "IDBa"
            pmt.Value = shtBaumartId

            sqlReader = cmd.ExecuteReader()
            If sqlReader.HasRows Then
                Dim blnVolO As Boolean = False
                Dim blnVolM As Boolean = False
                Dim blnAnz As Boolean = False
                ' The sums are taken by ordinals 8 to 10, right after the eight grouping columns
                ' in the SELECT list; adding a grouping column shifts these indices.
                While sqlReader.Read()
                    If Not sqlReader.IsDBNull(8) Then
                        If Not blnVolO Then SummeVol_EfmoR = 0
                        ' GetValue returns Object, so the addition converts the database sum to
                        ' Single through late binding.
                        SummeVol_EfmoR += sqlReader.GetValue(8)
                        blnVolO = True
                    End If
                    If Not sqlReader.IsDBNull(9) Then
                        If Not blnVolM Then SummeVol_EfmmR = 0
                        SummeVol_EfmmR += sqlReader.GetValue(9)
                        blnVolM = True
                    End If
                    If Not sqlReader.IsDBNull(10) Then
                        If Not blnAnz Then SummeAnzahl = 0
                        SummeAnzahl += sqlReader.GetValue(10)
                        blnAnz = True
                    End If
                End While

            End If

        Catch ex As Exception

            ' Unlike the other routines, this message includes the exception source, the failing
            ' method and the stack trace.
            Dim strMessage As String = "- Fehler !" & vbNewLine & _
                                       " Meldung: " & ex.Message & vbNewLine & _
                                       " Quelle:" & Chr(9) & ex.Source & vbNewLine & _
                                       " Methode:" & Chr(9) & ex.TargetSite.ToString & vbNewLine & _
                                       " Stack:" & vbNewLine & _
                                       " Fehler" & ex.StackTrace.ToString & vbNewLine & _
                                       "------------------------------"
            MsgBox(strMessage, MsgBoxStyle.OkOnly)

        Finally
            If Not sqlReader Is Nothing AndAlso Not sqlReader.IsClosed Then sqlReader.Close()
            If Not sqlReader Is Nothing Then sqlReader = Nothing
            If Not pmt Is Nothing Then pmt = Nothing
            If Not cmd Is Nothing Then cmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Appends one M5ResLos row for each row of the part-work table that ReadM4LosWork fills for
    ''' the cut. Key values are copied over, and the tree species, quality and HKS sort names are
    ''' looked up. There is no Try block, so any database or conversion error propagates to the
    ''' caller. The loop needs dtblTeilarbeit to be set by ReadM4LosWork; if it stays Nothing, the
    ''' Rows access throws.
    ''' </summary>
    Public Shared Sub InsertM5ResLosPreis(ByVal intHiebID As Integer)

        Dim dst As DataSet
        Dim i As Integer
        Dim j As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Dim row As DataRow
        Dim flagFound As Boolean
        Dim SQLSring As String
        Dim dtblTeilarbeit As DataTable = Nothing

        ReadM4LosWork(intHiebID, dtblTeilarbeit)

        If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
            clsGlobal.cnnDbWork.Open()
        End If


        ' The whole table is loaded only so the adapter knows the schema and the builder can
        ' create the INSERT; existing rows are not modified.
        SQLSring = "SELECT * " & _
                               "FROM M5ResLos;"

        cmd = New OleDb.OleDbCommand(SQLSring, clsGlobal.cnnDbWork)
        da = New OleDb.OleDbDataAdapter(cmd)
        dst = New DataSet

        If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
            dst.Clear()
            da.Fill(dst, "M5ResLos")
            Dim cmb As New OleDb.OleDbCommandBuilder(da)

            Dim newRow As DataRow

            i = 0
            flagFound = False

            For j = 0 To dtblTeilarbeit.Rows.Count() - 1
                row = dtblTeilarbeit.Rows(j)
                newRow = dst.Tables("M5ResLos").NewRow()

                ' Source and target column names differ: IdLosNr goes to IDLosNr, Sortiment to
                ' SortimentName and GuetevonID to GueteID. Null source values leave the target
                ' columns unset.
                newRow("IDHieb") = row("IDHieb")
                If Not IsDBNull(row("IDBa")) Then
                    newRow("IDBa") = row("IDBa")
                    ' The species name uses the strSprache language, while the quality and HKS
                    ' sort names are looked up without a language argument.
                    newRow("BaumartName") = clsDbEPA.FnGetBaumartName(row("IDBa"), strSprache)
                End If
                If Not IsDBNull(row("IDKollektiv")) Then newRow("IDKollektiv") = row("IDKollektiv")
                If Not IsDBNull(row("IdLosNr")) Then newRow("IDLosNr") = row("IdLosNr")
                If Not IsDBNull(row("Sortiment")) Then newRow("SortimentName") = row("Sortiment")
                If Not IsDBNull(row("GuetevonID")) Then
                    newRow("GueteID") = row("GuetevonID")
                    newRow("GueteName") = clsDbEPA.FnGetGueteName(row("GuetevonID"))
                End If
                If Not IsDBNull(row("HKSSorteID")) Then
                    newRow("HKSSorteID") = row("HKSSorteID")
                    newRow("HKSSorteName") = clsDbEPA.FnGetHksSorteName(row("HKSSorteID"))
                End If
                dst.Tables("M5ResLos").Rows.Add(newRow)
            Next

            ' One Update call inserts all rows added in the loop. Running the routine twice for
            ' the same cut appends the same rows again.
            da.Update(dst, "M5ResLos")
            cmb = Nothing
        End If

        ' Only the local references are dropped; the shared cnnDbWork connection stays open for
        ' later calls.
        da = Nothing
        cmd = Nothing
        dst = Nothing

    End Sub


End Class
