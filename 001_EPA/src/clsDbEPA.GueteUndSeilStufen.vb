' Reads and deletes rows in the work and stand databases through the two shared OLE DB connections
' in clsGlobal: cnnDbWork for the M4/M6 work tables and cnnDbHieb for the Def1, DefM3 and
' ResBaHieb tables. Every routine opens its connection only if it is closed and then leaves it
' open, so later calls reuse it. Each routine builds a command with positional "?" placeholders
' and reads at most what it needs. No exception reaches the caller: each Catch shows a message
' box. The functions then return their default value (False, 0 or an empty string), and the ByRef
' routines leave the caller's variables as they were.
Option Explicit On 
Option Strict On

Imports System.Data.OleDb
Imports System.Math

Partial Public Class clsDbEPA

#Region "Public Shared Routinen"

#Region "Delete "
    ''' <summary>
    ''' Deletes from the table named by strTabellenName every row that matches the three parts of
    ''' Key and has HksSorteID 4. Rows of other HksSorteID values under the same key are kept. When
    ''' no row matches, ExecuteNonQuery simply affects zero rows; this is not an error.
    ''' </summary>
    Public Shared Sub DeleteWorkM4StueckListenDerbEH(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal strTabellenName As String)
        Try

            Dim cnnMDB As OleDbConnection
            Dim cmdMDB As OleDbCommand
            Dim strCommand As String
            Dim recordsAffected As Integer
            Dim prmParam As OleDbParameter

            Try
                ' The connection is opened here on demand and is deliberately not closed
                ' afterwards, because the other routines share the same cnnDbWork instance.
                If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

                ' The table name is joined into the SQL text, so strTabellenName must name an
                ' existing table that has the IDHieb, IDKollektiv, IDBa and HksSorteID columns.
                ' Otherwise the command fails and the Catch below only shows a message.
                strCommand = strDelete & " FROM " & strTabellenName & " WHERE  (IDHieb = ? ) AND (IDKollektiv = ? ) AND (IDBa = ? ) AND  (HksSorteID = 4 );"
                cnnMDB = clsGlobal.cnnDbWork
                cmdMDB = New OleDbCommand(strCommand, cnnMDB)

                'Declare the parameter.
                prmParam = New OleDbParameter
                ' OLE DB binds "?" placeholders by position, not by name. These three Add calls
                ' must therefore stay in the same order as IDHieb, IDKollektiv and IDBa appear in
                ' the WHERE clause.
                prmParam = cmdMDB.Parameters.Add("@IDHieb", OleDbType.Integer)
                prmParam.SourceColumn = "IDHieb"
                prmParam.Value = Key.IdHieb

                prmParam = cmdMDB.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
                prmParam.SourceColumn = "IDKollektiv"
                prmParam.Value = Key.IdKollektiv

                prmParam = cmdMDB.Parameters.Add("@IDBa", OleDbType.SmallInt)
                prmParam.SourceColumn = "IDBa"
                prmParam.Value = Key.IdBa

                recordsAffected = cmdMDB.ExecuteNonQuery

                If Not prmParam Is Nothing Then prmParam = Nothing
                If Not cmdMDB Is Nothing Then cmdMDB = Nothing
            Catch e As Exception
                ' The failure is shown to the user and swallowed, so a caller that continues after
                ' this call cannot tell whether the rows were deleted.
                Dim error_message As String = "Fehler clsDbEPA.DeleteWorkM4StueckListenDerbEH: " & e.Message
                MsgBox(error_message)
            End Try

        Finally

        End Try

    End Sub

#End Region

#Region "Existcheck"

    ''' <summary>
    ''' Returns True when M6ResLos holds at least one row for this Hieb and BA whose Kurzholz flag
    ''' is set. It returns False when there is no such row or when the query fails.
    ''' </summary>
    Public Shared Function FnExistM6ResLosKurzholz(ByVal intIdHieb As Short, ByVal shtIdBA As Short) As Boolean

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String
        Dim blnExist As Boolean

        Try
            strCommand = "SELECT * FROM M6ResLos WHERE IdHieb= ? AND IdBA = ? AND Kurzholz = ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
            cmdMDB.Connection = clsGlobal.cnnDbWork
            cmdMDB.CommandText = strCommand

            ' The parameters are added in placeholder order (IdHieb, IdBA, Kurzholz), because
            ' binding is positional. The Kurzholz value is fixed to True, so only flagged rows
            ' count.
            prmParam = cmdMDB.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmParam.SourceColumn = "IDHieb"
            prmParam.Value = intIdHieb

            prmParam = cmdMDB.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmParam.SourceColumn = "IDBa"
            prmParam.Value = shtIdBA

            prmParam = cmdMDB.Parameters.Add("@Kurzholz", OleDbType.Boolean)
            prmParam.SourceColumn = "Kurzholz"
            prmParam.Value = True

            rdrMDB = cmdMDB.ExecuteReader()

            ' HasRows answers the existence question without calling Read, so the columns returned
            ' by SELECT * are never looked at.
            If rdrMDB.HasRows Then
                blnExist = True
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.FnExistM6ResLosKurzholz:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing
            ' The result is assigned in Finally so the function returns in every path; after a
            ' caught exception blnExist is still False, which the caller cannot tell apart from
            ' "no row".
            FnExistM6ResLosKurzholz = blnExist
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other routines here, this one is not Shared and needs a clsDbEPA instance. It
    ''' queries ResBaHieb through cnnDbHieb, not the work connection.
    ''' </summary>
    Public Function FnExistsEHolzVolumen(ByVal intIDHieb As Integer) As Boolean

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Dim blnExist As Boolean

        Try

            strCommand = "SELECT EHolzVol_EfmmR FROM ResBaHieb WHERE IdHieb= ?  ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmParam.SourceColumn = "IDHieb"
            prmParam.Value = intIDHieb

            rdrMDB = cmdMDB.ExecuteReader()

            ' Only the presence of a row for the Hieb is tested. A row whose EHolzVol_EfmmR is
            ' Null still yields True, so callers that need an actual volume must read and check
            ' the value themselves.
            If rdrMDB.HasRows Then
                blnExist = True
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.FnExistsEHolzVolumen:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing
            FnExistsEHolzVolumen = blnExist
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as FnExistM6ResLosKurzholz but tests the Vermessen flag. It returns True
    ''' only if some M6ResLos row for this Hieb and BA has Vermessen set, and False on no match or
    ''' on error.
    ''' </summary>
    Public Shared Function FnExistM6ResLosVermessen(ByVal intIdHieb As Short, ByVal shtIdBA As Short) As Boolean

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String
        Dim blnExist As Boolean

        Try
            strCommand = "SELECT * FROM M6ResLos WHERE IdHieb= ? AND IdBA = ? AND Vermessen = ? ;"

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()
            cmdMDB.Connection = clsGlobal.cnnDbWork
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@IDHieb", OleDbType.Integer)
            prmParam.SourceColumn = "IDHieb"
            prmParam.Value = intIdHieb

            prmParam = cmdMDB.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmParam.SourceColumn = "IDBa"
            prmParam.Value = shtIdBA

            ' The third placeholder is bound to True, so rows with Vermessen cleared do not make
            ' the result True.
            prmParam = cmdMDB.Parameters.Add("@Vermessen", OleDbType.Boolean)
            prmParam.SourceColumn = "Vermessen"
            prmParam.Value = True

            rdrMDB = cmdMDB.ExecuteReader()

            If rdrMDB.HasRows Then
                blnExist = True
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.FnExistM6ResLosVermessen:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing
            FnExistM6ResLosVermessen = blnExist
        End Try
    End Function

#End Region

#Region "GET"

    ''' <summary>
    ''' Returns the IDGuete of the row in DefM3GueteQual flagged as Standard, matched against
    ''' intTrue. It returns 0 when no row matches, the value is Null, or the query fails.
    ''' </summary>
    Public Shared Function GetStandardQualitaet() As Short

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String
        Dim shtIDGuete As Short

        Try

            strCommand = "SELECT IDGuete FROM DefM3GueteQual WHERE Standard = ? "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@Standard", OleDbType.Boolean)
            prmParam.SourceColumn = "Standard"
            prmParam.Value = intTrue

            rdrMDB = cmdMDB.ExecuteReader()

            ' Only the first row is read. If several rows carry the Standard flag, the one the
            ' provider returns first wins.
            If rdrMDB.HasRows Then
                rdrMDB.Read()
                ' GetValue is converted with CShort. A stored value outside the Short range
                ' throws, is caught below, and the function then returns 0.
                If Not rdrMDB.IsDBNull(0) Then shtIDGuete = CShort(rdrMDB.GetValue(0))
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetStandardQualitaet:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing

            GetStandardQualitaet = shtIDGuete
        End Try
    End Function

    ''' <summary>
    ''' Returns the standard IDGuete from Def1GueteKlassen restricted to IDHKSSO = 1, or 0 when none
    ''' is found or on error. GetStandardGueteklasseIL is the same query for IDHKSSO = 2.
    ''' </summary>
    Public Shared Function GetStandardGueteklasseSTH() As Short

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String
        Dim shtIDGuete As Short

        Try

            ' The IDHKSSO filter is a literal in the SQL, so only the Standard flag is bound as a
            ' parameter.
            strCommand = "SELECT IDGuete FROM Def1GueteKlassen WHERE Standard = ? AND IDHKSSO = 1 "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@Standard", OleDbType.Boolean)
            prmParam.SourceColumn = "Standard"
            prmParam.Value = intTrue

            rdrMDB = cmdMDB.ExecuteReader()

            ' As in GetStandardQualitaet, only the first matching row is used and a Null IDGuete
            ' leaves the result at 0.
            If rdrMDB.HasRows Then
                rdrMDB.Read()
                If Not rdrMDB.IsDBNull(0) Then shtIDGuete = CShort(rdrMDB.GetValue(0))
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetStandardGueteklasseSTH:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing

            GetStandardGueteklasseSTH = shtIDGuete
        End Try
    End Function

    ''' <summary>
    ''' Same as GetStandardGueteklasseSTH except for the literal IDHKSSO = 2 in the WHERE clause. It
    ''' returns 0 when no standard row exists for that value.
    ''' </summary>
    Public Shared Function GetStandardGueteklasseIL() As Short

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String
        Dim shtIDGuete As Short

        Try

            strCommand = "SELECT IDGuete FROM Def1GueteKlassen WHERE Standard = ? AND IDHKSSO = 2 "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@Standard", OleDbType.Boolean)
            prmParam.SourceColumn = "Standard"
            prmParam.Value = intTrue

            rdrMDB = cmdMDB.ExecuteReader()

            If rdrMDB.HasRows Then
                rdrMDB.Read()
                If Not rdrMDB.IsDBNull(0) Then shtIDGuete = CShort(rdrMDB.GetValue(0))
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetStandardGueteklasseIL:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing

            GetStandardGueteklasseIL = shtIDGuete
        End Try
    End Function

    ''' <summary>
    ''' Looks up the Guete text for one IDGuete in Def1GueteKlassen. It returns an empty string when
    ''' no row matches, the text is Null, or the query fails.
    ''' </summary>
    Public Shared Function FnGetGueteName(ByVal shtIDGuete As Short) As String

        Dim strGuete As String = String.Empty

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Try

            strCommand = "SELECT Guete FROM Def1GueteKlassen WHERE IDGuete = ? "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            ' The Short argument is bound as OleDbType.Integer here, while other routines bind IDs
            ' as SmallInt. The value widens without loss.
            prmParam = cmdMDB.Parameters.Add("@IDGuete", OleDbType.Integer)
            prmParam.SourceColumn = "IDGuete"
            prmParam.Value = shtIDGuete

            rdrMDB = cmdMDB.ExecuteReader()

            If rdrMDB.HasRows Then
                ' Every matching row is read, and each non-null value overwrites the previous one,
                ' so with duplicate IDGuete rows the last row read decides the result.
                While rdrMDB.Read()
                    If Not rdrMDB.IsDBNull(0) Then
                        ' GetString requires a text column. Any other type throws, and the
                        ' function then returns whatever was assigned before the failure.
                        strGuete = rdrMDB.GetString(0)
                    End If
                End While
            End If
        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.FnGetGueteName:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            FnGetGueteName = strGuete
        End Try

    End Function

    ''' <summary>
    ''' Returns the tree-species name for IDBa from the column of Def1BaZuordnung named by Sprache.
    ''' It returns an empty string when nothing is found or on error.
    ''' </summary>
    Public Shared Function FnGetBaumartName(ByVal shtIDBa As Short, ByVal Sprache As String) As String

        Dim strBaumart As String = String.Empty

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Try

            ' Sprache is inserted as a column name, not bound as a parameter, because placeholders
            ' can only carry values. It must therefore match a column of Def1BaZuordnung exactly,
            ' or the query fails and an empty string is returned.
            strCommand = "SELECT " & Sprache & " FROM Def1BaZuordnung WHERE IDBa = ? "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@IDBa", OleDbType.SmallInt)
            prmParam.SourceColumn = "IDBa"
            prmParam.Value = shtIDBa

            rdrMDB = cmdMDB.ExecuteReader()

            If rdrMDB.HasRows Then
                ' As in FnGetGueteName, the last non-null value read wins if IDBa occurs more than
                ' once.
                While rdrMDB.Read()
                    If Not rdrMDB.IsDBNull(0) Then
                        strBaumart = rdrMDB.GetString(0)
                    End If
                End While
            End If
        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.FnGetBaumartName:" & e.Message
            MsgBox(error_message)
        Finally

            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing
            FnGetBaumartName = strBaumart
        End Try

    End Function

    ''' <summary>
    ''' Reads the overall range of the MGV step table into the six ByRef arguments. It gives the
    ''' first and last IDStufe plus the smallest and largest lower and upper bounds.
    ''' </summary>
    Public Shared Sub ReadMinMaxStufeMGV(ByRef StufeIDFirst As Short, ByRef MinStueckmassVon_EfmoR As Single, ByRef MinStueckmassBis_EfmoR As Single, _
                                         ByRef StufeIDLast As Short, ByRef MaxStueckmassVon_EfmoR As Single, ByRef MaxStueckmassBis_EfmoR As Single)

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand

        Dim strCommand As String

        Try
            ' Without GROUP BY, the aggregate query always returns exactly one row, even for an
            ' empty table, where all six columns are Null. First and Last take IDStufe from the
            ' first and last record in table order, not the smallest or largest ID. Each Min and
            ' Max is computed per column independently. For rows (1, 0, 0.5), (2, 0.5, 1.0), (3,
            ' 1.0, 2.0) the results are 1, 0, 0.5, 3, 1.0, 2.0.
            strCommand = "SELECT First(Def1TarifTabMGVStufe.IDStufe) AS ErsterWertvonStufe, Min(Def1TarifTabMGVStufe.StueckmassVon_EfmoR) AS MinvonStueckmassVon_EfmoR, Min(Def1TarifTabMGVStufe.StueckmassBis_EfmoR) AS MinvonStueckmassBis_EfmoR, Last(Def1TarifTabMGVStufe.IDStufe) AS LetzterWertvonStufe, Max(Def1TarifTabMGVStufe.StueckmassVon_EfmoR) AS MaxvonStueckmassVon_EfmoR, Max(Def1TarifTabMGVStufe.StueckmassBis_EfmoR) AS MaxvonStueckmassBis_EfmoR FROM Def1TarifTabMGVStufe;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            rdrMDB = cmdMDB.ExecuteReader()

            If rdrMDB.HasRows Then
                rdrMDB.Read()

                ' A Null column leaves its ByRef argument unchanged, as does an error. Callers
                ' should initialise the variables they pass if they need a known fallback.
                If Not rdrMDB.IsDBNull(0) Then StufeIDFirst = CShort(rdrMDB.GetValue(0))
                If Not rdrMDB.IsDBNull(1) Then MinStueckmassVon_EfmoR = CSng(rdrMDB.GetValue(1))
                If Not rdrMDB.IsDBNull(2) Then MinStueckmassBis_EfmoR = CSng(rdrMDB.GetValue(2))
                If Not rdrMDB.IsDBNull(3) Then StufeIDLast = CShort(rdrMDB.GetValue(3))
                If Not rdrMDB.IsDBNull(4) Then MaxStueckmassVon_EfmoR = CSng(rdrMDB.GetValue(4))
                If Not rdrMDB.IsDBNull(5) Then MaxStueckmassBis_EfmoR = CSng(rdrMDB.GetValue(5))

            End If
        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.ReadMinMaxStufeMGV:" & e.Message
            MsgBox(error_message)
        Finally
            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Returns through ByRef the lower and upper Stueckmass bounds stored for one IDStufe in the
    ''' MGV step table. Both arguments stay unchanged if the step does not exist, a value is Null,
    ''' or the query fails.
    ''' </summary>
    Public Shared Sub GetMGVStufengrenzenVonBis(ByVal StufeID As Short, ByRef StueckmassVon_EfmoR As Single, ByRef StueckmassBis_EfmoR As Single)

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Try

            strCommand = "SELECT Def1TarifTabMGVStufe.StueckmassVon_EfmoR, Def1TarifTabMGVStufe.StueckmassBis_EfmoR FROM Def1TarifTabMGVStufe WHERE Def1TarifTabMGVStufe.IDStufe= ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@IDStufe", OleDbType.SmallInt)
            prmParam.SourceColumn = "IDStufe"
            prmParam.Value = StufeID

            rdrMDB = cmdMDB.ExecuteReader()

            ' IDStufe is expected to identify one row. Only the first row returned is read.
            If rdrMDB.HasRows Then
                rdrMDB.Read()
                If Not rdrMDB.IsDBNull(0) Then StueckmassVon_EfmoR = CSng(rdrMDB.GetValue(0))
                If Not rdrMDB.IsDBNull(1) Then StueckmassBis_EfmoR = CSng(rdrMDB.GetValue(1))
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetMGVStueckmassVonBis:" & e.Message
            MsgBox(error_message)
        Finally
            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as GetMGVStufengrenzenVonBis but reads the bounds from Def1TarifTabWIND Stufe, the WIND
    ''' step table. The same rule applies: the ByRef arguments keep their prior values on no match,
    ''' Null or error.
    ''' </summary>
    Public Shared Sub GetWINDStufengrenzenVonBis(ByVal StufeID As Short, ByRef StueckmassVon_EfmoR As Single, ByRef StueckmassBis_EfmoR As Single)

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Try


            strCommand = "SELECT Def1TarifTabWINDStufe.StueckmassVon_EfmoR, Def1TarifTabWINDStufe.StueckmassBis_EfmoR FROM Def1TarifTabWINDStufe WHERE Def1TarifTabWINDStufe.IDStufe = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            cmdMDB.Connection = clsGlobal.cnnDbHieb
            cmdMDB.CommandText = strCommand

            prmParam = cmdMDB.Parameters.Add("@IDStufe", OleDbType.SmallInt)
            prmParam.SourceColumn = "IDStufe"
            prmParam.Value = StufeID

            rdrMDB = cmdMDB.ExecuteReader()

            ' Only the first matching row is read, and each bound is assigned separately, so one
            ' Null bound does not block the other.
            If rdrMDB.HasRows Then
                rdrMDB.Read()
                If Not rdrMDB.IsDBNull(0) Then StueckmassVon_EfmoR = CSng(rdrMDB.GetValue(0))
                If Not rdrMDB.IsDBNull(1) Then StueckmassBis_EfmoR = CSng(rdrMDB.GetValue(1))
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetWINDStufengrenzenVonBis:" & e.Message
            MsgBox(error_message)
        Finally
            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing

        End Try
    End Sub


    ''' <summary>
    ''' Returns the surcharge from Def1TarifTabWV for one NbLb, TarifNr and ArbMSNr combination. The
    ''' value is taken from the column that belongs to StufeID. It returns 0 when no row matches,
    ''' the cell is Null, StufeID is unmapped, or the query fails.
    ''' </summary>
    Public Shared Function GetZuschlagWV(ByVal NbLbID As Short, ByVal TarifNr As Short, ByVal ArbMSNr As Short, ByVal StufeID As Short) As Single

        Dim rdrMDB As OleDbDataReader = Nothing
        Dim cmdMDB As New OleDbCommand
        Dim prmParam As New OleDbParameter
        Dim strCommand As String

        Dim sngZuschlag As Single
        Dim strSpalte As String = String.Empty

        Try

            ' Step IDs map to column names: 1 and 2 give Stufe_01 and Stufe_02, and 3 to 11 give
            ' the roman columns Stufe_I to Stufe_IX. For example, StufeID 5 selects Stufe_III. Any
            ' other value, such as 0 or 12, leaves strSpalte empty.
            Select Case StufeID
                Case 1
                    strSpalte = "Stufe_01"
                Case 2
                    strSpalte = "Stufe_02"
                Case 3
                    strSpalte = "Stufe_I"
                Case 4
                    strSpalte = "Stufe_II"
                Case 5
                    strSpalte = "Stufe_III"
                Case 6
                    strSpalte = "Stufe_IV"
                Case 7
                    strSpalte = "Stufe_V"
                Case 8
                    strSpalte = "Stufe_VI"
                Case 9
                    strSpalte = "Stufe_VII"
                Case 10
                    strSpalte = "Stufe_VIII"
                Case 11
                    strSpalte = "Stufe_IX"
            End Select

            ' Only a column name produced by the Select Case above is ever placed into the SQL
            ' text. The three filter values go through positional parameters.
            If Not String.IsNullOrEmpty(strSpalte) Then
                strCommand = "SELECT " & strSpalte & " FROM Def1TarifTabWV " & " WHERE NbLb = ? " & " AND TarifNr = ? " & " AND ArbMSNr = ? ;"

                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
                cmdMDB.Connection = clsGlobal.cnnDbHieb
                cmdMDB.CommandText = strCommand

                ' The parameters are added in the order NbLb, TarifNr, ArbMSNr to match the three
                ' placeholders, since binding is positional.
                prmParam = cmdMDB.Parameters.Add("@NbLb", OleDbType.SmallInt)
                prmParam.SourceColumn = "NbLb"
                prmParam.Value = NbLbID

                prmParam = cmdMDB.Parameters.Add("@TarifNr", OleDbType.SmallInt)
                prmParam.SourceColumn = "TarifNr"
                prmParam.Value = TarifNr

                prmParam = cmdMDB.Parameters.Add("@ArbMSNr", OleDbType.SmallInt)
                prmParam.SourceColumn = "ArbMSNr"
                prmParam.Value = ArbMSNr

                rdrMDB = cmdMDB.ExecuteReader()

                If rdrMDB.HasRows Then
                    rdrMDB.Read()
                    If Not rdrMDB.IsDBNull(0) Then
                        sngZuschlag = CSng(rdrMDB.GetValue(0))
                    End If
                End If
            Else
                ' The exception is caught by this routine's own Catch. An unmapped StufeID
                ' therefore shows a message and makes the function return 0 instead of raising an
                ' error to the caller.
                Throw New ApplicationException(" Stufenname (Spaltenname Tabelle Def1TarifTabWV) konnte nicht ermittelt werden")
            End If

        Catch e As Exception
            Dim error_message As String = "Fehler Routine clsDbEPA.GetZuschlagWV:" & e.Message
            MsgBox(error_message)
        Finally
            If Not rdrMDB Is Nothing AndAlso Not rdrMDB.IsClosed Then rdrMDB.Close()
            If Not rdrMDB Is Nothing Then rdrMDB = Nothing
            If Not prmParam Is Nothing Then prmParam = Nothing
            If Not cmdMDB Is Nothing Then cmdMDB = Nothing

            ' Assigned in Finally, so the caller always receives sngZuschlag. It still holds 0
            ' after any failure or when the row or cell is missing.
            GetZuschlagWV = sngZuschlag
        End Try
    End Function


#End Region


#End Region

End Class
