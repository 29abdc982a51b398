' Copies per-lot sums of harvest yield rows for one cut (IDHieb) into the table M5ResLosKlasse.
' Each sub builds a grouped query, hands it with the IDHieb to ReadM4ResSortenerloes to get a
' DataTable, then loads M5ResLosKlasse through an OleDbDataAdapter on the shared
' clsGlobal.cnnDbWork connection. It adds one new row per grouped row and lets an
' OleDbCommandBuilder turn those rows into INSERTs on Update. The first sub keeps one row per
' quality class; the second sums over all qualities and stores the quality as -1. Nothing here
' deletes earlier rows for the same IDHieb, so a second call adds the groups again unless a table
' key rejects them.
Option Explicit On 

Imports System.Data.OleDb

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Writes one M5ResLosKlasse row per combination of IDHieb, IDKollektiv, IDBa, IDLosNr, GueteID
    ''' and HKSKlasseID, so each quality class of a lot and diameter class stays separate.
    ''' </summary>
    Public Shared Sub InsertM5ResLosKlasse(ByVal intHiebID As Integer)
        ' function: Filling Table 'tblRes_M5ResLosKlasse'

        Dim strSQL As String
        ' Stays Nothing until ReadM4ResSortenerloes sets it; the loop below reads its Rows, so if
        ' the call leaves it Nothing the loop throws and the catch reports the error.
        Dim tblM5ResLosKlasse As DataTable = Nothing

        ' The query keeps only rows with HKSSorteID = 1 and binds intHiebID to the single ?
        ' placeholder. The IDHieb test sits in HAVING, but because IDHieb is a GROUP BY column it
        ' filters the same rows a WHERE would. COUNT skips Nulls, so the COUNT > 0 test drops any
        ' group whose IDLosNr is Null. The inner joins drop source rows that have no matching
        ' lookup or M4Los row.
        Try
            '---------------------------------------------------------------
            ' read tblResSortenerloes 
            '---------------------------------------------------------------
            strSQL = "SELECT   ResSorterloes.IDHieb, ResSorterloes.IDKollektiv, ResSorterloes.IDBa, Def1BaZuordnung.Germ AS BaumartName, ResSorterloes.IDLosNr, " _
                     & "         COUNT(ResSorterloes.IDLosNr) AS COUNTHksKlassen, ResSorterloes.GueteID, Def1Gueteklassen.Guete, ResSorterloes.HKSKlasseID, " _
                     & "         Def1KlasseHKS.HKSKlName, SUM(ResSorterloes.mDm_cmoR * ResSorterloes.Anzahl) AS SUMmDm_cmoRmalAnzahl, " _
                     & "         SUM(ResSorterloes.mLaenge_m * ResSorterloes.Anzahl) AS SUMmLaenge_mmalAnzahl, SUM(ResSorterloes.Vol_EfmmR) AS SUMVol_EfmmR, " _
                     & "         SUM(ResSorterloes.Vol_EfmoR) AS SUMVol_EfmoR, SUM(ResSorterloes.Anzahl) AS SUMAnzahl, M4Los.Sortiment FROM " _
                     & "    (((((DefM4HKSSorte INNER JOIN " _
                     & "         ResSorterloes ON DefM4HKSSorte.IDHKSSO = ResSorterloes.HKSSorteID) INNER JOIN " _
                     & "         Def1Gueteklassen ON ResSorterloes.GueteID = Def1Gueteklassen.IDGuete) INNER JOIN " _
                     & "         M4Los ON ResSorterloes.IDBa = M4Los.IDBa AND ResSorterloes.IDHieb = M4Los.IDHieb AND ResSorterloes.IDKollektiv = M4Los.IDKollektiv AND " _
                     & "         ResSorterloes.IDLosNr = M4Los.IDLosNr) INNER JOIN " _
                     & "         Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa) INNER JOIN " _
                     & "         Def1KlasseHKS ON ResSorterloes.HKSKlasseID = Def1KlasseHKS.IDHKSKl) WHERE (((ResSorterloes.HKSSorteID)=1)) " _
                     & "GROUP BY ResSorterloes.IDHieb, ResSorterloes.IDKollektiv, ResSorterloes.IDBa, Def1BaZuordnung.Germ, ResSorterloes.IDLosNr, " _
                     & "         ResSorterloes.HKSKlasseID, Def1KlasseHKS.HKSKlName, ResSorterloes.GueteID, Def1Gueteklassen.Guete, M4Los.Sortiment " _
                     & "HAVING   (ResSorterloes.IDHieb = ?) AND (COUNT(ResSorterloes.IDLosNr) > 0) ORDER BY ResSorterloes.IDHieb, ResSorterloes.IDBa, " _
                     & "ResSorterloes.IDKollektiv, ResSorterloes.IDLosNr, ResSorterloes.GueteID, ResSorterloes.HKSKlasseID;"
            ' The query text and the IDHieb value go to the shared reader, which is expected to
            ' leave the grouped rows in tblM5ResLosKlasse.
            ReadM4ResSortenerloes(strSQL, intHiebID, tblM5ResLosKlasse)

            ' The shared connection is opened only if it is closed and is not closed again here,
            ' so it stays open for later callers.
            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            ' Selecting every column gives the adapter the table's full schema. NewRow needs that
            ' schema, and the command builder derives the INSERT from it.
            strSQL = "SELECT * FROM M5ResLosKlasse;"

            Dim cdm As OleDbCommand = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            Dim adp As New OleDbDataAdapter(cdm)
            Dim ds As New DataSet()

            ' If the connection is not Open at this point, nothing is read or inserted and the sub
            ' ends without an error.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                ds.Clear()

                ' This loads every existing row of M5ResLosKlasse as Unchanged. Update ignores
                ' those rows and sends only the rows added below.
                adp.Fill(ds, "M5ResLosKlasse")

                ' The builder attaches itself to adp and generates the INSERT command when Update
                ' runs. It has to exist before that call.
                Dim objBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(adp)

                Dim i As Integer
                Dim i_dr As DataRow
                Dim ds_dr As DataRow
                ' If the query returned no groups, the loop does nothing and Update has nothing to
                ' insert.
                For i = 0 To tblM5ResLosKlasse.Rows.Count - 1
                    i_dr = tblM5ResLosKlasse.Rows(i)
                    ds_dr = ds.Tables("M5ResLosKlasse").NewRow

                    '---------------------------------------------------------------
                    ' add fields to record
                    '---------------------------------------------------------------
                    ds_dr("IDHieb") = i_dr("IDHieb")
                    ds_dr("IDBa") = i_dr("IDBa")

                    ' A Null source value is skipped, so the new row keeps the column's default
                    ' from the loaded schema. IDHieb and IDBa are copied unconditionally.
                    If Not IsDBNull(i_dr("BaumartName")) Then
                        ds_dr("BaumartName") = i_dr("BaumartName")
                    End If

                    If Not IsDBNull(i_dr("IDKollektiv")) Then
                        ds_dr("IDKollektiv") = i_dr("IDKollektiv")
                    End If

                    ' The source column is looked up as "IdLosNr". DataTable column names fall
                    ' back to a case-insensitive match, so this finds the query's IDLosNr column.
                    If Not IsDBNull(i_dr("IdLosNr")) Then
                        ds_dr("IDLosNr") = i_dr("IdLosNr")
                    End If

                    ' Several target columns have different names from the query aliases:
                    ' Sortiment goes to SortimentName, Guete to GueteName and HKSKlName to
                    ' HKSKlasseName.
                    If Not IsDBNull(i_dr("Sortiment")) Then
                        ds_dr("SortimentName") = i_dr("Sortiment")
                    End If

                    If Not IsDBNull(i_dr("GueteID")) Then
                        ds_dr("GueteID") = i_dr("GueteID")
                    End If

                    If Not IsDBNull(i_dr("Guete")) Then
                        ds_dr("GueteName") = i_dr("Guete")
                    End If

                    If Not IsDBNull(i_dr("HKSKlasseID")) Then
                        ds_dr("HKSKlasseID") = i_dr("HKSKlasseID")
                    End If

                    If Not IsDBNull(i_dr("HKSKlName")) Then
                        ds_dr("HKSKlasseName") = i_dr("HKSKlName")
                    End If

                    ' Both volumes are group sums. For example, source rows with Vol_EfmmR 1.2 and
                    ' 0.8 in the same lot, quality and class give one row with Vol_EfmmR 2.0.
                    If Not IsDBNull(i_dr("SUMVol_EfmmR")) Then
                        ds_dr("Vol_EfmmR") = i_dr("SUMVol_EfmmR")
                    End If

                    If Not IsDBNull(i_dr("SUMVol_EfmoR")) Then
                        ds_dr("Vol_EfmoR") = i_dr("SUMVol_EfmoR")
                    End If

                    ' Adding the row marks it as Added, which is the state Update turns into an
                    ' INSERT.
                    ds.Tables("M5ResLosKlasse").Rows.Add(ds_dr)
                Next i

                '---------------------------------------------------------------
                ' update database
                '---------------------------------------------------------------
                adp.Update(ds, "M5ResLosKlasse")
                objBuilder = Nothing
            End If

            tblM5ResLosKlasse = Nothing
            adp = Nothing
            cdm = Nothing
            ds = Nothing

        Catch ex As Exception
            ' The exception is rethrown after the message, so callers can tell that the insert
            ' failed. Update runs without a transaction, so rows sent before a failing row stay inserted.
            Dim strMessage As String = "Fehler clsDbEPA.InsertM5ResLosKlasse: " & ex.Message
            MsgBox(strMessage)
            Throw
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as InsertM5ResLosKlasse, but the groups no longer split by GueteID, so one row
    ''' covers all qualities of a lot and diameter class.
    ''' </summary>
    Public Shared Sub InsertM5ResLosKlasseII(ByVal intHiebID As Integer)
        ' function: Filling Table 'tblRes_M5ResLosKlasse'

        Dim strSQL As String
        Dim tblM5ResLosKlasse As DataTable = Nothing

        ' Unlike the first variant, the query neither groups by quality nor joins
        ' Def1Gueteklassen. Source rows whose GueteID has no matching row in Def1Gueteklassen are
        ' therefore counted here, although the first variant drops them.
        Try
            '---------------------------------------------------------------
            ' read tblResSortenerloes 
            '---------------------------------------------------------------
            strSQL = "SELECT   ResSorterloes.IDHieb, ResSorterloes.IDKollektiv, ResSorterloes.IDBa, Def1BaZuordnung.Germ AS BaumartName, ResSorterloes.IDLosNr, " _
                    & "         COUNT(ResSorterloes.IDLosNr) AS COUNTHksKlassen, ResSorterloes.HKSKlasseID, " _
                    & "         Def1KlasseHKS.HKSKlName, SUM(ResSorterloes.mDm_cmoR * ResSorterloes.Anzahl) AS SUMmDm_cmoRmalAnzahl, " _
                    & "         SUM(ResSorterloes.mLaenge_m * ResSorterloes.Anzahl) AS SUMmLaenge_mmalAnzahl, SUM(ResSorterloes.Vol_EfmmR) AS SUMVol_EfmmR, " _
                    & "         SUM(ResSorterloes.Vol_EfmoR) AS SUMVol_EfmoR, SUM(ResSorterloes.Anzahl) AS SUMAnzahl, M4Los.Sortiment FROM " _
                    & "    ((((DefM4HKSSorte INNER JOIN " _
                    & "         ResSorterloes ON DefM4HKSSorte.IDHKSSO = ResSorterloes.HKSSorteID) " _
                    & "         INNER JOIN " _
                    & "         M4Los ON ResSorterloes.IDBa = M4Los.IDBa AND ResSorterloes.IDHieb = M4Los.IDHieb AND ResSorterloes.IDKollektiv = M4Los.IDKollektiv AND " _
                    & "         ResSorterloes.IDLosNr = M4Los.IDLosNr) INNER JOIN " _
                    & "         Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa) INNER JOIN " _
                    & "         Def1KlasseHKS ON ResSorterloes.HKSKlasseID = Def1KlasseHKS.IDHKSKl) WHERE (((ResSorterloes.HKSSorteID)=1)) " _
                    & "GROUP BY ResSorterloes.IDHieb, ResSorterloes.IDKollektiv, ResSorterloes.IDBa, Def1BaZuordnung.Germ, ResSorterloes.IDLosNr, " _
                    & "         ResSorterloes.HKSKlasseID, Def1KlasseHKS.HKSKlName, M4Los.Sortiment " _
                    & "HAVING   (ResSorterloes.IDHieb = ?) AND (COUNT(ResSorterloes.IDLosNr) > 0)  " _
                    & "ORDER BY ResSorterloes.IDHieb, ResSorterloes.IDBa, ResSorterloes.IDKollektiv, ResSorterloes.IDLosNr, ResSorterloes.HKSKlasseID;"

            ReadM4ResSortenerloes(strSQL, intHiebID, tblM5ResLosKlasse)

            If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then clsGlobal.cnnDbWork.Open()

            strSQL = "SELECT * FROM M5ResLosKlasse;"
            Dim cdm As OleDbCommand = New OleDbCommand(strSQL, clsGlobal.cnnDbWork)
            Dim adp As New OleDbDataAdapter(cdm)
            Dim ds As New DataSet()

            ' As in the first variant, if the connection is not Open, the sub returns without
            ' inserting anything.
            If clsGlobal.cnnDbWork.State = ConnectionState.Open Then
                ds.Clear()

                adp.Fill(ds, "M5ResLosKlasse")

                Dim objBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(adp)

                Dim i As Integer
                Dim i_dr As DataRow
                Dim ds_dr As DataRow
                For i = 0 To tblM5ResLosKlasse.Rows.Count - 1
                    i_dr = tblM5ResLosKlasse.Rows(i)
                    ds_dr = ds.Tables("M5ResLosKlasse").NewRow

                    '---------------------------------------------------------------
                    ' add fields to record
                    '---------------------------------------------------------------
                    ds_dr("IDHieb") = i_dr("IDHieb")
                    ds_dr("IDBa") = i_dr("IDBa")

                    If Not IsDBNull(i_dr("BaumartName")) Then
                        ds_dr("BaumartName") = i_dr("BaumartName")
                    End If

                    If Not IsDBNull(i_dr("IDKollektiv")) Then
                        ds_dr("IDKollektiv") = i_dr("IDKollektiv")
                    End If

                    If Not IsDBNull(i_dr("IdLosNr")) Then
                        ds_dr("IDLosNr") = i_dr("IdLosNr")
                    End If

                    If Not IsDBNull(i_dr("Sortiment")) Then
                        ds_dr("SortimentName") = i_dr("Sortiment")
                    End If

                    ' Because the quality classes are merged, the row gets the fixed quality ID
                    ' -1, and its name comes from FnGetGueteName for that same value.
                    ds_dr("GueteID") = -1
                    ds_dr("GueteName") = FnGetGueteName(-1)

                    If Not IsDBNull(i_dr("HKSKlasseID")) Then
                        ds_dr("HKSKlasseID") = i_dr("HKSKlasseID")
                    End If

                    If Not IsDBNull(i_dr("HKSKlName")) Then
                        ds_dr("HKSKlasseName") = i_dr("HKSKlName")
                    End If

                    ' These sums cover every quality. For example, quality 1 with 1.2 and quality
                    ' 2 with 0.8 in the same lot and class give one row of 2.0 here, where the
                    ' first variant writes two rows.
                    If Not IsDBNull(i_dr("SUMVol_EfmmR")) Then
                        ds_dr("Vol_EfmmR") = i_dr("SUMVol_EfmmR")
                    End If

                    If Not IsDBNull(i_dr("SUMVol_EfmoR")) Then
                        ds_dr("Vol_EfmoR") = i_dr("SUMVol_EfmoR")
                    End If

                    ' As in the first variant, the new row is marked as Added and is inserted by
                    ' the Update call below.
                    ds.Tables("M5ResLosKlasse").Rows.Add(ds_dr)
                Next i

                '---------------------------------------------------------------
                ' update database
                '---------------------------------------------------------------
                adp.Update(ds, "M5ResLosKlasse")
                objBuilder = Nothing
            End If

            tblM5ResLosKlasse = Nothing
            adp = Nothing
            cdm = Nothing
            ds = Nothing

        Catch ex As Exception
            ' As in the first variant, the error is shown in a message box and rethrown, and rows
            ' already sent by Update remain.
            Dim strMessage As String = "Fehler clsDbEPA.InsertM5ResLosKlasseII: " & ex.Message
            MsgBox(strMessage)
            Throw
        Finally
        End Try

    End Sub

End Class
