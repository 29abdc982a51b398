' Reads grouped sums from table ResSorterloes through the shared connection cnnDbHieb and writes
' derived cost and revenue rows into table ResKostenSorteKl. Both query functions filter by one
' Hieb ID and return their sums as a DataTable. Both insert subs walk such grouped rows, fetch a
' cost total for each row from other methods of the class, and append new rows through an
' OleDbDataAdapter with an OleDbCommandBuilder. Each method opens cnnDbHieb only if it is closed
' and leaves it open afterwards. Every method catches its own exceptions and shows them in a
' message box, so callers receive an empty table or find no new rows instead of an error.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Math
Imports System.Data.Odbc

Partial Public Class clsDbEPA

#Region "Hiebkosten"


    ''' <summary>
    ''' Returns one row per combination of IDHieb, IDBa, IDKollektiv and IDLosNr with the summed
    ''' Vol_EfmoR for the given Hieb. Because the Finally block returns dtmLocal, which is created
    ''' at declaration, the caller gets an empty table rather than Nothing when the query fails or
    ''' is skipped.
    ''' </summary>
    Public Shared Function GetLosVolumenEfmoR(ByVal intHiebID As Integer) As DataTable

        Dim dtmLocal As New DataTable
        Dim cmmLocal As OleDbCommand
        Dim daoLocal As OleDbDataAdapter = Nothing

        Dim pamLocal As New OleDb.OleDbParameter
        Dim strSQL As String

        Try

            ' The Hieb filter sits in HAVING, after grouping, which gives the same rows as a WHERE
            ' filter because IDHieb is a grouping column. OleDb binds the ? placeholder by
            ' position, not by the parameter name.
            strSQL = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, Sum(Vol_EfmoR) AS SummevonVol_EfmoR " & _
                        "FROM(ResSorterloes) " & _
                        "GROUP BY IDHieb, IDBa, IDKollektiv, IDLosNr " & _
                        "HAVING ((IDHieb= ? )) " & _
                        "ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr;"


            ' The connection is shared by the whole class, so it is opened only when closed and
            ' stays open after this call for later calls.
            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmmLocal = New OleDb.OleDbCommand(strSQL, cnnDbHieb)

            ' Parameters
            pamLocal = cmmLocal.Parameters.Add("@IDHieb", OleDbType.Integer)
            ' SourceColumn matters only when an adapter writes rows back. For this Fill, only the
            ' Value binds the placeholder.
            pamLocal.SourceColumn = "IDHieb"
            pamLocal.Value = intHiebID

            daoLocal = New OleDb.OleDbDataAdapter(cmmLocal)

            ' If the connection is in any state other than Open, the Fill is skipped and the empty
            ' table from the declaration is returned.
            If cnnDbHieb.State = ConnectionState.Open Then

                ' Den Dataadapter zuweisen 
                dtmLocal = New Data.DataTable
                ' Tabelle füllen 
                daoLocal.Fill(dtmLocal)

            End If


        Catch excDb As Exception

            Dim strError As String

            strError = "- Fehler !" & vbNewLine & _
                       " Meldung: " & excDb.Message & vbNewLine & _
                       " Quelle:" & vbTab & excDb.Source & vbNewLine & _
                       " Methode:" & vbTab & excDb.TargetSite.ToString & vbNewLine & _
                       " Stack:" & vbNewLine & _
                       " Fehler" & excDb.StackTrace.ToString

            ' The exception is not rethrown, so execution continues into Finally and the caller
            ' cannot tell a failed query from a Hieb without rows.
            MsgBox(strError)

        Finally
            ' Runs on success and on failure alike. A Fill that throws partway may leave some rows
            ' in the table that is returned.
            GetLosVolumenEfmoR = dtmLocal

        End Try

    End Function

    ''' <summary>
    ''' Returns summed Anzahl, Vol_SrmmR, Vol_EfmmR and net and gross revenue per IDBa, IDKollektiv
    ''' and IDLosNr, limited to one Hieb and to the sort ID held in shtSortimentID.
    ''' InsertHiebResKostenEnergieholz uses it as its source rows.
    ''' </summary>
    Public Shared Function GetM6ResSorterloesByEnergieholz(ByVal intHiebID As Integer) As DataTable

        Dim dtmLocal As New DataTable
        Dim cmmLocal As OleDbCommand
        Dim daoLocal As OleDbDataAdapter = Nothing

        Dim pamLocal As New OleDb.OleDbParameter
        Dim shtSortimentID As Short
        Dim strSQL As String

        ' The sort filter is fixed here and is not a parameter of the function, so every call
        ' returns only rows with HKSSorteID 5.
        shtSortimentID = 5
        Try
            ' Here the filters are in WHERE and apply before grouping. HKSSorteID is grouped
            ' although it is constant, so it can be selected and yields exactly one group per
            ' IDBa, IDKollektiv and IDLosNr.
            strSQL = "SELECT ResSorterloes.IDBa, ResSorterloes.IDKollektiv, ResSorterloes.HKSSorteID, ResSorterloes.IDLosNr, Sum(ResSorterloes.Anzahl) AS SummevonAnzahl, Sum(ResSorterloes.Vol_SrmmR) AS SummevonVol_SrmmR, Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.NettoErloes) AS SummevonNettoErloes, Sum(ResSorterloes.BruttoErloes) AS SummevonBruttoErloes " & _
            "FROM (ResSorterloes) WHERE (((ResSorterloes.IDHieb)= ? ) AND ((ResSorterloes.HKSSorteID) = ? )) " & _
            "GROUP BY ResSorterloes.IDBa, ResSorterloes.IDKollektiv, ResSorterloes.IDLosNr, ResSorterloes.HKSSorteID;"

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()

            cmmLocal = New OleDb.OleDbCommand(strSQL, cnnDbHieb)

            ' Parameters
            pamLocal = cmmLocal.Parameters.Add("@IDHieb", OleDbType.Integer)
            pamLocal.SourceColumn = "IDHieb"
            pamLocal.Value = intHiebID

            ' The two placeholders are bound in the order the parameters are added: IDHieb first,
            ' then HKSSorteID. Swapping the Add calls would swap the values. SmallInt matches the
            ' Short variable.
            pamLocal = cmmLocal.Parameters.Add("@HKSSorteID", OleDbType.SmallInt)
            pamLocal.SourceColumn = "HKSSorteID"
            pamLocal.Value = shtSortimentID

            daoLocal = New OleDb.OleDbDataAdapter(cmmLocal)

            ' A connection that is not Open leads to an empty result, the same as in
            ' GetLosVolumenEfmoR.
            If cnnDbHieb.State = ConnectionState.Open Then

                ' Den Dataadapter zuweisen 
                dtmLocal = New Data.DataTable
                ' Tabelle füllen 
                daoLocal.Fill(dtmLocal)

            End If


        Catch excDb As Exception

            Dim strError As String

            strError = "- Fehler !" & vbNewLine & _
                       " Meldung: " & excDb.Message & vbNewLine & _
                       " Quelle:" & vbTab & excDb.Source & vbNewLine & _
                       " Methode:" & vbTab & excDb.TargetSite.ToString & vbNewLine & _
                       " Stack:" & vbNewLine & _
                       " Fehler" & excDb.StackTrace.ToString

            MsgBox(strError)

        Finally

            ' The return value is set in Finally, so an error still yields a table, possibly
            ' empty.
            GetM6ResSorterloesByEnergieholz = dtmLocal

        End Try

    End Function

    ''' <summary>
    ''' Funktion berechnet anhand bestehender Datensätze in Tabelle ResSorterloes die Datensätze. Daraus werden Kosten und Volumen pro Los und pro 
    '''  Kostenklasse halb-proportioniert berechnet. Anschliessend werden die Daten in Tabelle ResKostenSorteKl gespeichert. 
    '''  Hiebkostenübersicht beinhaltet pro Los nur eine HKSKlasseID nicht pro Sorte
    ''' </summary>
    Public Shared Sub InsertHiebResKostenSorteKl(ByVal intHiebID As Integer)
        Dim dtmResSorterloes As New Data.DataTable
        ' Keyed by IDBa. It records every IDBa for which a row with HKSSorteID 4 has already been
        ' processed, and this decides whether later sort-4 rows of that IDBa receive GesKosten.
        Dim hsaLosSorteKostenKl As New Hashtable
        Dim di As Integer
        Dim drSorterloes As DataRow
        Dim shtIDBa, shtHKSSorteID, shtIDLosNr, shtKostenKlID, shtOptimierungsart As Short
        Dim sngGesKosten, sngGesErloes As Single
        Try
            ' For Optimierungsart 2 the source rows come from GetM6ResPzZopfByLos and no cost
            ' class is used. For every other value, GetM6ResSorterloesByLosKlasse supplies rows
            ' that carry HKSKlasseID.
            shtOptimierungsart = GetOptimierungsArt(intHiebID)
            If shtOptimierungsart = 2 Then
                dtmResSorterloes = GetM6ResPzZopfByLos(intHiebID)
            Else
                dtmResSorterloes = GetM6ResSorterloesByLosKlasse(intHiebID)
            End If

            Dim cmlResKostenSorteKl As OleDbCommand
            Dim cmbResKostenSorteKl As OleDbCommandBuilder
            Dim strSQL As String

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()
            ' The whole target table is loaded only to give the adapter its schema and the command
            ' builder a SELECT to derive an INSERT from. Loaded rows stay unchanged and are
            ' therefore not written back by Update.
            strSQL = "SELECT * FROM ResKostenSorteKl;"

            ' Das Kommando setzen 
            cmlResKostenSorteKl = New OleDbCommand(strSQL, cnnDbHieb)

            Dim daoResKostenSorteKl As OleDbDataAdapter
            ' Den Datenadapter füllen 
            daoResKostenSorteKl = New OleDbDataAdapter(cmlResKostenSorteKl)

            Dim dstResKostenSorteKl As Data.DataSet
            ' Mit leerer Tabelle definieren 
            dstResKostenSorteKl = New Data.DataSet

            If cnnDbHieb.State = ConnectionState.Open Then
                ' Inhalt löschen 
                dstResKostenSorteKl.Clear()

                ' Tabelle füllen 
                daoResKostenSorteKl.Fill(dstResKostenSorteKl, "ResKostenSorteKl")

                ' Die Commandbuilder setzen 
                cmbResKostenSorteKl = New OleDbCommandBuilder(daoResKostenSorteKl)


                For di = 0 To dtmResSorterloes.Rows.Count - 1
                    Dim drResKostenSorteKl As DataRow

                    drSorterloes = dtmResSorterloes.Rows(di)
                    ' The fields are reset for each row so that a NULL in this row does not keep
                    ' the value of the previous row. sngGesKosten needs no reset because it is
                    ' reassigned below every time.
                    shtIDBa = 0 : shtHKSSorteID = 0 : shtIDLosNr = 0 : shtKostenKlID = 0 : sngGesErloes = 0

                    ' Assigning the Object item straight to a Short relies on Option Strict Off. A
                    ' value outside the Short range throws, which ends the whole loop in the Catch
                    ' block before Update runs.
                    If IsDBNull(drSorterloes.Item("IDBa")) = False Then shtIDBa = drSorterloes.Item("IDBa")
                    If IsDBNull(drSorterloes.Item("HKSSorteID")) = False Then shtHKSSorteID = drSorterloes.Item("HKSSorteID")
                    If IsDBNull(drSorterloes.Item("IDLosNr")) = False Then shtIDLosNr = drSorterloes.Item("IDLosNr")
                    If shtOptimierungsart <> 2 Then
                        ' With Optimierungsart 2 the class stays 0, so the cost lookup and the
                        ' stored HKSKlasseID both use 0.
                        If IsDBNull(drSorterloes.Item("HKSKlasseID")) = False Then shtKostenKlID = drSorterloes.Item("HKSKlasseID")
                    End If

                    ' Revenue is rounded to one decimal before it is used, for example 1234.56
                    ' becomes 1234.6.
                    If IsDBNull(drSorterloes.Item("SummevonNettoErloes")) = False Then sngGesErloes = [Math].Round(drSorterloes.Item("SummevonNettoErloes"), 1)

                    ' Kosten holen
                    sngGesKosten = ReadM6ResKostenSum(shtOptimierungsart, shtIDBa, shtHKSSorteID, shtIDLosNr, shtKostenKlID)
                    ' A row is written only if cost plus revenue is positive. Cost 0 with revenue
                    ' 0, or cost 50 with revenue -60 (sum -10), produces no row.
                    If (sngGesKosten + sngGesErloes) > 0 Then
                        drResKostenSorteKl = dstResKostenSorteKl.Tables("ResKostenSorteKl").NewRow
                        ' Die Daten übernehmen 
                        drResKostenSorteKl("IDHieb") = intHiebID
                        ' The source and target columns are addressed as IdBa and IDBa. DataRow
                        ' lookup falls back to a case-insensitive match, so both names reach the
                        ' same column.
                        If IsDBNull(drSorterloes.Item("IdBa")) = False Then drResKostenSorteKl("IdBa") = drSorterloes.Item("IdBa")
                        If IsDBNull(drSorterloes.Item("IDKollektiv")) = False Then drResKostenSorteKl("IdKollektiv") = drSorterloes.Item("IDKollektiv")
                        If IsDBNull(drSorterloes.Item("IDLosNr")) = False Then drResKostenSorteKl("IdLosNr") = drSorterloes.Item("IDLosNr")
                        If IsDBNull(drSorterloes.Item("HKSSorteID")) = False Then drResKostenSorteKl("HKSSorteID") = drSorterloes.Item("HKSSorteID")
                        ' nur bei M4 und M6 Kostenklassen ausweisen
                        If shtOptimierungsart <> 2 Then
                            If IsDBNull(drSorterloes.Item("HKSKlasseID")) = False Then drResKostenSorteKl("HKSKlasseID") = drSorterloes.Item("HKSKlasseID")
                        Else
                            drResKostenSorteKl("HKSKlasseID") = 0
                        End If
                        drResKostenSorteKl("GesErloes") = sngGesErloes
                        ' GesKosten is written only when positive. For sort 4 it is also written
                        ' only if this IDBa was already seen with sort 4. Example: two sort-4 rows
                        ' for IDBa 3 with cost 100 each. The first leaves GesKosten unset and
                        ' records IDBa 3, and the second stores 100.
                        If sngGesKosten > 0 And Not (shtHKSSorteID = 4 And Not hsaLosSorteKostenKl.ContainsKey(shtIDBa)) Then
                            drResKostenSorteKl("GesKosten") = sngGesKosten
                        End If

                        ' Sort-4 rows carry no count, volume or per-volume values and only mark
                        ' their IDBa in the hashtable.
                        If shtHKSSorteID = 4 Then
                            hsaLosSorteKostenKl(shtIDBa) = shtIDBa
                        Else
                            If IsDBNull(drSorterloes.Item("SummevonAnzahl")) = False Then drResKostenSorteKl("Anzahl") = drSorterloes.Item("SummevonAnzahl")
                            If IsDBNull(drSorterloes.Item("SummevonVol_EfmoR")) = False Then
                                Dim sngVol As Single = drSorterloes.Item("SummevonVol_EfmoR")
                                drResKostenSorteKl("Vol_EfmoR") = sngVol
                                ' Per-volume values are computed only for a positive volume, which
                                ' avoids division by zero. Revenue 1200.0, cost 450 and volume 30
                                ' give EfmErloes 40.00 and EfmKosten 15.00.
                                If sngVol > 0 Then
                                    drResKostenSorteKl("EfmErloes") = [Math].Round(sngGesErloes / sngVol, 2)
                                    drResKostenSorteKl("EfmKosten") = [Math].Round(sngGesKosten / sngVol, 2)
                                End If
                            End If
                            If IsDBNull(drSorterloes.Item("SummevonVol_EfmmR")) = False Then drResKostenSorteKl("Vol_EfmmR") = [Math].Round(drSorterloes.Item("SummevonVol_EfmmR"), 2)
                        End If

                        ' Stamps the local time of this run on every inserted row.
                        drResKostenSorteKl("Datenstand") = Now

                        dstResKostenSorteKl.Tables("ResKostenSorteKl").Rows.Add(drResKostenSorteKl)
                    End If
                Next


                ' All rows are inserted only after the loop, one INSERT per added row, without a
                ' transaction. If one INSERT fails, the rows sent before it remain in the table
                ' and the error goes to the message box.
                daoResKostenSorteKl.Update(dstResKostenSorteKl, "ResKostenSorteKl")

                ' Dispose 
                If cmbResKostenSorteKl IsNot Nothing Then cmbResKostenSorteKl = Nothing
                If daoResKostenSorteKl IsNot Nothing Then daoResKostenSorteKl = Nothing
                If dstResKostenSorteKl IsNot Nothing Then dstResKostenSorteKl = Nothing
            End If

        Catch excDb As Exception

            Dim strError As String

            strError = "- Fehler !" & vbNewLine & _
                       " Meldung: " & excDb.Message & vbNewLine & _
                       " Quelle:" & vbTab & excDb.Source & vbNewLine & _
                       " Methode:" & vbTab & excDb.TargetSite.ToString & vbNewLine & _
                       " Stack:" & vbNewLine & _
                       " Fehler" & excDb.StackTrace.ToString

            ' The error is shown but not rethrown, so the caller cannot tell whether any rows were
            ' stored.
            MsgBox(strError)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Builds ResKostenSorteKl rows for the rows returned by GetM6ResSorterloesByEnergieholz. Costs
    ''' come from GetM6ResKostenSumEnergieholzProLos per IDBa and lot, the class is always stored as
    ''' 0, and the per-volume values are divided by Vol_SrmmR instead of Vol_EfmoR.
    ''' </summary>
    Public Shared Sub InsertHiebResKostenEnergieholz(ByVal intHiebID As Integer)
        Dim dtmResSorterloes As New Data.DataTable
        Dim hsaLosSorteKostenKl As New Hashtable
        Dim di As Integer
        Dim drSorterloes As DataRow
        Dim shtIDBa, shtHKSSorteID, shtIDLosNr As Short
        Dim sngGesKosten, sngGesErloes As Single
        Try
            dtmResSorterloes = GetM6ResSorterloesByEnergieholz(intHiebID)

            Dim cmlResKostenSorteKl As OleDbCommand
            Dim cmbResKostenSorteKl As OleDbCommandBuilder
            Dim strSQL As String

            If cnnDbHieb.State = ConnectionState.Closed Then cnnDbHieb.Open()
            strSQL = "SELECT * FROM ResKostenSorteKl;"

            ' Das Kommando setzen 
            cmlResKostenSorteKl = New OleDbCommand(strSQL, cnnDbHieb)

            Dim daoResKostenSorteKl As OleDbDataAdapter
            ' Den Datenadapter füllen 
            daoResKostenSorteKl = New OleDbDataAdapter(cmlResKostenSorteKl)

            Dim dstResKostenSorteKl As Data.DataSet
            ' Mit leerer Tabelle definieren 
            dstResKostenSorteKl = New Data.DataSet

            ' As in InsertHiebResKostenSorteKl, the full target table is loaded only to give the
            ' adapter and the command builder a schema for the inserts.
            If cnnDbHieb.State = ConnectionState.Open Then
                ' Inhalt löschen 
                dstResKostenSorteKl.Clear()

                ' Tabelle füllen 
                daoResKostenSorteKl.Fill(dstResKostenSorteKl, "ResKostenSorteKl")

                ' Die Commandbuilder setzen 
                cmbResKostenSorteKl = New OleDbCommandBuilder(daoResKostenSorteKl)


                For di = 0 To dtmResSorterloes.Rows.Count - 1
                    Dim drResKostenSorteKl As DataRow

                    drSorterloes = dtmResSorterloes.Rows(di)

                    If IsDBNull(drSorterloes.Item("IDBa")) = False Then shtIDBa = drSorterloes.Item("IDBa")
                    If IsDBNull(drSorterloes.Item("HKSSorteID")) = False Then shtHKSSorteID = drSorterloes.Item("HKSSorteID")
                    ' Math.Round without digits rounds to a whole number with midpoint values
                    ' going to the even neighbour: 10.5 becomes 10 and 11.5 becomes 12. The other
                    ' sub keeps one decimal instead.
                    If IsDBNull(drSorterloes.Item("SummevonNettoErloes")) = False Then sngGesErloes = [Math].Round(drSorterloes.Item("SummevonNettoErloes"))

                    ' Kosten holen
                    If IsDBNull(drSorterloes.Item("IDLosNr")) = False Then shtIDLosNr = drSorterloes.Item("IDLosNr")
                    ' The cost total is looked up by IDBa and IDLosNr only, so IDKollektiv plays
                    ' no part in it.
                    sngGesKosten = GetM6ResKostenSumEnergieholzProLos(shtIDBa, shtIDLosNr)
                    ' The same rule as in the other sub applies: a row is written only when cost
                    ' plus revenue is above zero.
                    If (sngGesKosten + sngGesErloes) > 0 Then
                        drResKostenSorteKl = dstResKostenSorteKl.Tables("ResKostenSorteKl").NewRow
                        ' Die Daten übernehmen 
                        drResKostenSorteKl("IDHieb") = intHiebID
                        If IsDBNull(drSorterloes.Item("IdBa")) = False Then drResKostenSorteKl("IdBa") = drSorterloes.Item("IdBa")
                        If IsDBNull(drSorterloes.Item("IDKollektiv")) = False Then drResKostenSorteKl("IdKollektiv") = drSorterloes.Item("IDKollektiv")
                        If IsDBNull(drSorterloes.Item("HKSSorteID")) = False Then drResKostenSorteKl("HKSSorteID") = drSorterloes.Item("HKSSorteID")
                        If IsDBNull(drSorterloes.Item("IDLosNr")) = False Then drResKostenSorteKl("IdLosNr") = drSorterloes.Item("IDLosNr")
                        drResKostenSorteKl("HKSKlasseID") = 0
                        ' Unlike InsertHiebResKostenSorteKl, GesKosten is always written here,
                        ' including 0.
                        drResKostenSorteKl("GesKosten") = sngGesKosten
                        drResKostenSorteKl("GesErloes") = sngGesErloes

                        If IsDBNull(drSorterloes.Item("SummevonAnzahl")) = False Then drResKostenSorteKl("Anzahl") = drSorterloes.Item("SummevonAnzahl")
                        If IsDBNull(drSorterloes.Item("SummevonVol_SrmmR")) = False Then
                            Dim sngVol As Single = drSorterloes.Item("SummevonVol_SrmmR")
                            drResKostenSorteKl("Vol_SrmmR") = sngVol
                            If sngVol > 0 Then
                                ' Revenue 900 and a Vol_SrmmR of 60 give an EfmErloes of 15.00.
                                ' The result is stored in the Efm columns even though it is based
                                ' on Vol_SrmmR.
                                drResKostenSorteKl("EfmErloes") = [Math].Round(sngGesErloes / sngVol, 2)
                                drResKostenSorteKl("EfmKosten") = [Math].Round(sngGesKosten / sngVol, 2)
                            End If
                        End If
                        ' Vol_EfmmR is rounded to two decimals before it is stored.
                        If IsDBNull(drSorterloes.Item("SummevonVol_EfmmR")) = False Then drResKostenSorteKl("Vol_EfmmR") = [Math].Round(drSorterloes.Item("SummevonVol_EfmmR"), 2)

                        drResKostenSorteKl("Datenstand") = Now

                        dstResKostenSorteKl.Tables("ResKostenSorteKl").Rows.Add(drResKostenSorteKl)
                    End If
                Next


                ' One INSERT is sent per added row. A failure stops the remaining inserts and is
                ' reported only through the message box in the Catch block.
                daoResKostenSorteKl.Update(dstResKostenSorteKl, "ResKostenSorteKl")

                ' Dispose 
                If cmbResKostenSorteKl IsNot Nothing Then cmbResKostenSorteKl = Nothing
                If daoResKostenSorteKl IsNot Nothing Then daoResKostenSorteKl = Nothing
                If dstResKostenSorteKl IsNot Nothing Then dstResKostenSorteKl = Nothing
            End If

        Catch excDb As Exception

            Dim strError As String

            strError = "- Fehler !" & vbNewLine & _
                       " Meldung: " & excDb.Message & vbNewLine & _
                       " Quelle:" & vbTab & excDb.Source & vbNewLine & _
                       " Methode:" & vbTab & excDb.TargetSite.ToString & vbNewLine & _
                       " Stack:" & vbNewLine & _
                       " Fehler" & excDb.StackTrace.ToString

            MsgBox(strError)

        Finally

        End Try

    End Sub
#End Region

End Class
