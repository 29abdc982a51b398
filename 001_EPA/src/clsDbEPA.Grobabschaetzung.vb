' Reads and writes Hieb figures in a database reached through OleDb and the shared connection
' cnnDbHieb. Every routine here opens that connection when it finds it closed and leaves it open
' afterwards. FnGetFlaeche, FnGetHiebskennung, FnGetModellhiebID, FnSumAushieb and
' GetSerienHiebIdListeEPA each run one parameterised query and return a default (0 or an empty
' list) when nothing matches. InsertEHBehandlungsTypen builds one new EHSortimenteBehandlungstypen
' row: it calls FnGetFlaeche once, calls GetVolSummeResSortErloes twelve times, and writes the row
' back through a data adapter. Errors in the routines that have a Catch are shown in a message box
' and swallowed, so callers get the default value rather than an exception.
Imports EPA.clsDbZugriff
Imports EPA.clsGlobal
Imports EPA.clsDbAccess
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinDataSource
Imports System.Text.RegularExpressions
Imports Infragistics.Win.Misc
Imports EPA.modErfassung
Imports System.Windows.Forms.DialogResult
Imports System.Math
Imports Microsoft.Office.Interop
Imports Infragistics.Win

Partial Public Class clsDbEPA

#Region "Funktionen für Grobabschätzung"

    ''' <summary>
    ''' Collects the Hieb IDs of one series from M0SerienZuordnung, taking HiebIDNeu and
    ''' HiebIDNeuPartner from each row in IDBestand order. Each non-null value is added as a
    ''' separate Integer, so the list interleaves main and partner IDs. For example, rows (10, 11)
    ''' and (12, NULL) give [10, 11, 12]. Duplicates are kept, and a series with no rows gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function GetSerienHiebIdListeEPA(ByVal IdSerie As Integer) As ArrayList
        Dim objCmdSelect As New OleDb.OleDbCommand
        Dim prmeterIdSerie As New OleDb.OleDbParameter
        Dim objDR As OleDb.OleDbDataReader = Nothing
        Dim mHiebIDListe As New ArrayList
        Dim sSql As String
        Dim lngHiebIdListe As Integer

        Try
            ' The single ? is filled by position from the parameter added below; the parameter
            ' name is not matched against the SQL text.
            sSql = "SELECT HiebIDNeu, HiebIDNeuPartner  FROM M0SerienZuordnung WHERE IDSerie = ?  ORDER BY IDBestand"

            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If

            objCmdSelect.Connection = cnnDbHieb
            objCmdSelect.CommandText = sSql

            prmeterIdSerie = objCmdSelect.Parameters.Add("@IDSerie", OleDb.OleDbType.Integer)
            prmeterIdSerie.SourceColumn = "IDSerie"
            prmeterIdSerie.Value = IdSerie

            objDR = objCmdSelect.ExecuteReader()

            If objDR.HasRows Then

                While (objDR.Read())

                    ' GetInt32 expects the column to be a 32-bit integer; checking IsDBNull first
                    ' avoids the exception a null cell would raise.
                    If Not objDR.IsDBNull(0) Then
                        lngHiebIdListe = objDR.GetInt32(0)
                        mHiebIDListe.Add(lngHiebIdListe)
                    End If

                    If Not objDR.IsDBNull(1) Then
                        lngHiebIdListe = objDR.GetInt32(1)
                        mHiebIDListe.Add(lngHiebIdListe)
                    End If
                End While

            End If


        Catch exp As Exception
            ' A failure, including one part-way through reading, is reported here and not
            ' rethrown, so the caller carries on with the list as it stands.
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.GetSerienHiebIdListe:" & exp.Message
            MsgBox(strError)
        Finally
            ' Assigning the result inside Finally makes the function return the IDs collected so
            ' far on both the success path and the error path.
            GetSerienHiebIdListeEPA = mHiebIDListe
            If (objDR IsNot Nothing) Then
                If Not objDR.IsClosed Then objDR.Close()
                objDR = Nothing
            End If
            objCmdSelect = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs SQL text supplied by the caller and hands back, through intSumme, the first column of
    ''' the first row. Only column 0 is read, so with the queries built in InsertEHBehandlungsTypen
    ''' the Vol_EfmmR sum is returned and the Vol_EfmoR sum is not used. The value reaches the
    ''' Integer by implicit conversion, which rounds a fractional sum to a whole number (halves go
    ''' to the even neighbour).
    ''' </summary>
    Public Shared Sub GetVolSummeResSortErloes(ByVal intHiebID As Integer, ByVal strsql As String, ByRef intSumme As Integer)
        Dim objCmdSelect As New OleDb.OleDbCommand
        Dim prmeterIDHieb As New OleDb.OleDbParameter
        Dim objDR As OleDb.OleDbDataReader = Nothing

        ' Resetting first means an empty result, a null sum or an error all leave intSumme at 0.
        ' The caller, which reuses one variable for many calls, therefore never sees the previous
        ' call's value.
        intSumme = 0

        Try
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If

            objCmdSelect.Connection = cnnDbHieb
            objCmdSelect.CommandText = strsql

            ' Binds the Hieb ID as the first positional value, for SQL texts that carry a ?
            ' placeholder.
            prmeterIDHieb = objCmdSelect.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmeterIDHieb.SourceColumn = "IDHieb"
            prmeterIDHieb.Value = intHiebID

            objDR = objCmdSelect.ExecuteReader()
            If objDR.HasRows Then
                ' An aggregate query without GROUP BY yields exactly one row, so a single Read is
                ' enough; any further rows of other SQL texts are ignored.
                objDR.Read()
                If Not objDR.IsDBNull(0) Then
                    intSumme = objDR.GetValue(0)
                End If
            End If

        Catch exp As Exception
            Dim strError As String
            ' The message adds source, target method and stack trace to the text. Nothing is
            ' rethrown, so the caller continues with intSumme = 0.
            strError = "- Fehler !" & vbNewLine & _
                  " Meldung: " & exp.Message & vbNewLine & _
                  " Quelle:" & vbTab & exp.Source & vbNewLine & _
                  " Methode:" & vbTab & exp.TargetSite.ToString & vbNewLine & _
                  " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & _
                  vbNewLine & "------------------------------"
            MsgBox(strError)
        Finally

            ' Only the reader is closed; the shared connection stays open for the next call.
            If objDR IsNot Nothing AndAlso Not objDR.IsClosed Then objDR.Close()
            If objDR IsNot Nothing Then objDR = Nothing
            If prmeterIDHieb IsNot Nothing Then prmeterIDHieb = Nothing
            If objCmdSelect IsNot Nothing Then objCmdSelect = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Builds and inserts one EHSortimenteBehandlungstypen row for a Hieb and returns it. The row
    ''' holds twelve volume totals in the _BHT columns, summed from ResSorterloes, and twelve
    ''' per-hectare values in the _ha columns, derived from those totals and the Hieb area. There is
    ''' no error handler here, so a failure in Fill or Update reaches the caller. A new row is
    ''' always added; the code does not look for an existing row with the same IDHieb.
    ''' </summary>
    Public Shared Function InsertEHBehandlungsTypen(ByVal intHiebID As Integer) As DataRow
        Dim dsEHSortimenteBehandlungstypen As DataSet
        Dim dtEHSortimenteBehandlungstypen As DataTable = Nothing
        Dim drEHSortimenteBehandlungstypen, drReturn As DataRow
        Dim intSumme As Integer = 0
        Dim cmdCommand As OleDb.OleDbCommand
        Dim adpEHSortimenteBehandlungstypen As OleDb.OleDbDataAdapter
        Dim cmbEHSortimenteBehandlungstypen As OleDb.OleDbCommandBuilder
        Dim sqlString As String
        Dim fFlaeche As Single = 0


        ' The area is read before any row work so that each _ha value can be computed.
        ' FnGetFlaeche gives 0 when M1HiebID has no area, and that selects the zero branch further
        ' down.
        fFlaeche = FnGetFlaeche(intHiebID)

        If cnnDbHieb.State = ConnectionState.Closed Then
            cnnDbHieb.Open()
        End If

        '← Deklaration und Öffnen der benötigten Datenbankobjekte
        sqlString = "SELECT IDHieb, STH_NH_BHT, STH_LH_BHT, IH_NH_BHT, IH_LH_BHT, EH_DH_NH_BHT, EH_DH_LH_BHT, RH_DH_NH_BHT, RH_DH_LH_BHT, EH_R_NH_BHT, EH_R_LH_BHT, RH_R_NH_BHT, RH_R_LH_BHT, STH_NH_ha, STH_LH_ha, IH_NH_ha, IH_LH_ha, EH_DH_NH_ha, EH_DH_LH_ha, RH_DH_NH_ha, RH_DH_LH_ha, EH_R_NH_ha, EH_R_LH_ha, RH_R_NH_ha, RH_R_LH_ha FROM EHSortimenteBehandlungstypen"
        ' The SELECT covers every column the new row receives. The adapter uses it to learn the
        ' schema, and the command builder derives the INSERT statement from it.
        cmdCommand = New OleDb.OleDbCommand(sqlString, cnnDbHieb)
        adpEHSortimenteBehandlungstypen = New OleDb.OleDbDataAdapter(cmdCommand)
        dsEHSortimenteBehandlungstypen = New DataSet

        If cnnDbHieb.State = ConnectionState.Closed Then
            cnnDbHieb.Open()
        End If


        With dsEHSortimenteBehandlungstypen
            .Clear()
            ' Fill loads every existing row of the table into memory just to obtain the columns;
            ' only the row added below is sent back by Update.
            adpEHSortimenteBehandlungstypen.Fill(dsEHSortimenteBehandlungstypen, "EHSortimenteBehandlungstypen")
            ' The builder attaches to the adapter and generates its INSERT from the SELECT above.
            ' A column assigned below that is missing from that SELECT would make the row
            ' assignment fail, because the DataTable would lack the column.
            cmbEHSortimenteBehandlungstypen = New OleDb.OleDbCommandBuilder(adpEHSortimenteBehandlungstypen)

            ' NewRow creates a detached row with the table's columns; it becomes part of the table
            ' only through Rows.Add near the end.
            drEHSortimenteBehandlungstypen = .Tables("EHSortimenteBehandlungstypen").NewRow

            drEHSortimenteBehandlungstypen("IDHieb") = intHiebID

            '← EHSortimenteBehandlungstypen.STH_NH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR " & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa " & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.HKSSorteID)=1)) "

            ' Each block sums this Hieb's ResSorterloes volumes for one combination. NbLb 1 feeds
            ' the _NH_ columns and NbLb 2 the _LH_ columns. The category is HKSSorteID 1 for STH,
            ' HKSSorteID 2 or 3 for IH, IDLosNr -1 to -4 for EH_DH, -6 for RH_DH, -5 for EH_R and
            ' -7 for RH_R. Because the WHERE tests Def1BaZuordnung.NbLb, ResSorterloes rows
            ' without a matching IDBa drop out despite the LEFT JOIN. A block with no matching
            ' rows stores 0.
            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("STH_NH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.STH_LH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.HKSSorteID)=1))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("STH_LH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.IH_NH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.HKSSorteID)=2)) OR" & _
                        " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.HKSSorteID)=3))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            ' IH joins HKSSorteID 2 and 3 with OR, so both add into one total; each OR branch
            ' repeats the Hieb and NbLb tests.
            drEHSortimenteBehandlungstypen("IH_NH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.IH_LH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.HKSSorteID)=2)) OR" & _
                        " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.HKSSorteID)=3))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("IH_LH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.EH_DH_NH_BHT ermitteln 
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
            " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa=Def1BaZuordnung.IDBa" & _
            " WHERE(((ResSorterloes.IDHieb) = " & intHiebID & ") And ((Def1BaZuordnung.NbLb) = 1) And ((ResSorterloes.IDLosNr) = -1)) OR" & _
            " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-2)) OR" & _
            " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-3)) OR" & _
            " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-4)) "

            ' The four OR branches repeat the Hieb and NbLb tests so that IDLosNr -1, -2, -3 and
            ' -4 all count toward the single EH_DH total.
            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("EH_DH_NH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.EH_DH_LH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
           " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa=Def1BaZuordnung.IDBa" & _
           " WHERE(((ResSorterloes.IDHieb) = " & intHiebID & ") And ((Def1BaZuordnung.NbLb) = 2) And ((ResSorterloes.IDLosNr) = -1)) OR" & _
           " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-2)) OR" & _
           " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-3)) OR" & _
           " (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-4)) "

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("EH_DH_LH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.RH_DH_NH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
           " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
           " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-6))"

            ' RH_DH, EH_R and RH_R each use a single IDLosNr value, so these queries need no OR.
            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("RH_DH_NH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.RH_DH_LH_BHT ermitteln 
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-6))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("RH_DH_LH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.EH_R_NH_BHT ermitteln
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-5))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("EH_R_NH_BHT") = intSumme


            '← EHSortimenteBehandlungstypen.EH_R_LH_BHT ermitteln 
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-5))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("EH_R_LH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.RH_R_NH_BHT ermitteln  
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=1) AND ((ResSorterloes.IDLosNr)=-7))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("RH_R_NH_BHT") = intSumme

            '← EHSortimenteBehandlungstypen.RH_R_LH_BHT ermitteln 
            sqlString = "SELECT Sum(ResSorterloes.Vol_EfmmR) AS SummevonVol_EfmmR, Sum(ResSorterloes.Vol_EfmoR) AS SummevonVol_EfmoR" & _
                        " FROM ResSorterloes LEFT JOIN Def1BaZuordnung ON ResSorterloes.IDBa = Def1BaZuordnung.IDBa" & _
                        " WHERE (((ResSorterloes.IDHieb)= " & intHiebID & ") AND ((Def1BaZuordnung.NbLb)=2) AND ((ResSorterloes.IDLosNr)=-7))"

            GetVolSummeResSortErloes(intHiebID, sqlString, intSumme)
            drEHSortimenteBehandlungstypen("RH_R_LH_BHT") = intSumme

            '← Berechnung der Hektarwerte der übrigen Felder aus BHT 
            If fFlaeche = 0 Then
                ' With no recorded area, each per-hectare column gets fFlaeche itself, which is 0,
                ' so there is no division by zero. Otherwise the value is the stored volume
                ' divided by the area. For example, a STH_NH_BHT of 40 on 2.5 ha gives STH_NH_ha =
                ' 16.
                drEHSortimenteBehandlungstypen("STH_NH_ha") = fFlaeche
            Else
                ' The dividend is read back from the row, so this part depends on all twelve query
                ' blocks above having run first. It uses the already rounded whole-number volume.
                drEHSortimenteBehandlungstypen("STH_NH_ha") = drEHSortimenteBehandlungstypen("STH_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("STH_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("STH_LH_ha") = drEHSortimenteBehandlungstypen("STH_LH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("IH_NH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("IH_NH_ha") = drEHSortimenteBehandlungstypen("IH_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("IH_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("IH_LH_ha") = drEHSortimenteBehandlungstypen("IH_LH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("EH_DH_NH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("EH_DH_NH_ha") = drEHSortimenteBehandlungstypen("EH_DH_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("EH_DH_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("EH_DH_LH_ha") = drEHSortimenteBehandlungstypen("EH_DH_LH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("RH_DH_NH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("RH_DH_NH_ha") = drEHSortimenteBehandlungstypen("RH_DH_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("RH_DH_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("RH_DH_LH_ha") = drEHSortimenteBehandlungstypen("RH_DH_LH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("EH_R_NH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("EH_R_NH_ha") = drEHSortimenteBehandlungstypen("EH_R_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("EH_R_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("EH_R_LH_ha") = drEHSortimenteBehandlungstypen("EH_R_LH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("RH_R_NH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("RH_R_NH_ha") = drEHSortimenteBehandlungstypen("RH_R_NH_BHT") / fFlaeche
            End If
            If fFlaeche = 0 Then
                drEHSortimenteBehandlungstypen("RH_R_LH_ha") = fFlaeche
            Else
                drEHSortimenteBehandlungstypen("RH_R_LH_ha") = drEHSortimenteBehandlungstypen("RH_R_LH_BHT") / fFlaeche
            End If


            ' Rows.Add puts the row in the Added state, while the filled rows stay Unchanged.
            ' Update therefore runs the generated INSERT for this one row only.
            .Tables("EHSortimenteBehandlungstypen").Rows.Add(drEHSortimenteBehandlungstypen)
            adpEHSortimenteBehandlungstypen.Update(dsEHSortimenteBehandlungstypen, "EHSortimenteBehandlungstypen")

        End With
        ' The returned row still carries every value written above, including IDHieb, even though
        ' the local DataSet reference is dropped below.
        drReturn = drEHSortimenteBehandlungstypen

        If Not cmbEHSortimenteBehandlungstypen Is Nothing Then cmbEHSortimenteBehandlungstypen = Nothing
        If Not adpEHSortimenteBehandlungstypen Is Nothing Then adpEHSortimenteBehandlungstypen = Nothing
        If Not cmdCommand Is Nothing Then cmdCommand = Nothing
        If Not dsEHSortimenteBehandlungstypen Is Nothing Then dsEHSortimenteBehandlungstypen = Nothing

        InsertEHBehandlungsTypen = drReturn
    End Function

    ''' <summary>
    ''' Returns Hiebsflaeche_ha for one IDHieb from M1HiebID. The result is 0 when the Hieb is
    ''' missing, the area is null, or the query fails. If several rows match, the loop keeps the
    ''' last non-null value it reads.
    ''' </summary>
    Public Shared Function FnGetFlaeche(ByVal intHiebid As Integer) As Single
        Dim fFlaeche As Single = 0
        Dim cmdSelectHiebID As New OleDb.OleDbCommand
        Dim prmSelectHiebid As New OleDb.OleDbParameter
        Dim DrHiebID As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String

        Try

            strSQL = "SELECT Hiebsflaeche_ha FROM M1HiebID WHERE IDHieb = ? "

            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdSelectHiebID.Connection = cnnDbHieb
            cmdSelectHiebID.CommandText = strSQL
            prmSelectHiebid = cmdSelectHiebID.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmSelectHiebid.SourceColumn = "IDHieb"
            prmSelectHiebid.Value = intHiebid

            DrHiebID = cmdSelectHiebID.ExecuteReader()

            If DrHiebID.HasRows Then
                While DrHiebID.Read()
                    If Not DrHiebID.IsDBNull(0) Then
                        ' GetValue is converted implicitly to Single; InsertEHBehandlungsTypen
                        ' treats a result of 0 as having no area.
                        fFlaeche = DrHiebID.GetValue(0)
                    End If
                End While
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.FnGetFlaeche:" & ex.Message
            MsgBox(strError)

        Finally
            If DrHiebID IsNot Nothing AndAlso Not DrHiebID.IsClosed Then
                DrHiebID.Close()
            End If
            If Not DrHiebID Is Nothing Then
                DrHiebID = Nothing
            End If
            If Not prmSelectHiebid Is Nothing Then
                prmSelectHiebid = Nothing
            End If
            If Not cmdSelectHiebID Is Nothing Then
                cmdSelectHiebID = Nothing
            End If

            ' Set inside Finally so that the error path also returns a value: 0, or whatever was
            ' read before the failure.
            FnGetFlaeche = fFlaeche
        End Try

    End Function

    ''' <summary>
    ''' Returns the Hieb column of M1HiebID for one IDHieb as an Integer. It follows the same
    ''' pattern as FnGetFlaeche: 0 when there is no row, a null value or an error, and the last
    ''' non-null value when several rows match.
    ''' </summary>
    Public Shared Function FnGetHiebskennung(ByVal intHiebid As Integer) As Integer
        Dim intHiebsKennung As Integer = 0
        Dim cmdSelectHiebID As New OleDb.OleDbCommand
        Dim prmSelectHiebid As New OleDb.OleDbParameter
        Dim DrHiebID As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String

        Try
            strSQL = "SELECT Hieb FROM M1HiebID WHERE IDHieb = ? "

            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdSelectHiebID.Connection = cnnDbHieb
            cmdSelectHiebID.CommandText = strSQL
            prmSelectHiebid = cmdSelectHiebID.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmSelectHiebid.SourceColumn = "IDHieb"
            prmSelectHiebid.Value = intHiebid

            DrHiebID = cmdSelectHiebID.ExecuteReader()

            If DrHiebID.HasRows Then
                While DrHiebID.Read()
                    If Not DrHiebID.IsDBNull(0) Then
                        ' Implicit conversion to Integer. A value that cannot be converted raises
                        ' an exception here, which the Catch reports; the function then returns
                        ' the value held so far, 0 if nothing was read.
                        intHiebsKennung = DrHiebID.GetValue(0)
                    End If
                End While
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.FnGetHiebskennung:" & ex.Message
            MsgBox(strError)

        Finally
            If DrHiebID IsNot Nothing AndAlso Not DrHiebID.IsClosed Then
                DrHiebID.Close()
            End If
            If Not DrHiebID Is Nothing Then
                DrHiebID = Nothing
            End If
            If Not prmSelectHiebid Is Nothing Then
                prmSelectHiebid = Nothing
            End If
            If Not cmdSelectHiebID Is Nothing Then
                cmdSelectHiebID = Nothing
            End If

            FnGetHiebskennung = intHiebsKennung

        End Try
    End Function

    ''' <summary>
    ''' Looks up ModellHiebID for one IDHieb in M1HiebID, with the same shape as the other lookups.
    ''' It returns 0 when the row is missing, the value is null or the query fails, and the last
    ''' non-null value when several rows match.
    ''' </summary>
    Public Shared Function FnGetModellhiebID(ByVal intHiebid As Integer) As Integer
        Dim intMHiebID As Integer = 0
        Dim cmdSelectHiebID As New OleDb.OleDbCommand
        Dim prmSelectHiebid As New OleDb.OleDbParameter
        Dim DrHiebID As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String

        Try
            strSQL = "SELECT ModellHiebID FROM M1HiebID WHERE IDHieb = ? "

            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If
            cmdSelectHiebID.Connection = cnnDbHieb
            cmdSelectHiebID.CommandText = strSQL
            prmSelectHiebid = cmdSelectHiebID.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            prmSelectHiebid.SourceColumn = "IDHieb"
            prmSelectHiebid.Value = intHiebid

            DrHiebID = cmdSelectHiebID.ExecuteReader()

            If DrHiebID.HasRows Then
                While DrHiebID.Read()
                    If Not DrHiebID.IsDBNull(0) Then
                        intMHiebID = DrHiebID.GetValue(0)
                    End If
                End While
            End If


        Catch ex As Exception
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.FnGetModellHiebID:" & ex.Message
            MsgBox(strError)

        Finally
            If DrHiebID IsNot Nothing AndAlso Not DrHiebID.IsClosed Then
                DrHiebID.Close()
            End If
            If Not DrHiebID Is Nothing Then
                DrHiebID = Nothing
            End If
            If Not prmSelectHiebid Is Nothing Then
                prmSelectHiebid = Nothing
            End If
            If Not cmdSelectHiebID Is Nothing Then
                cmdSelectHiebID = Nothing
            End If

            FnGetModellhiebID = intMHiebID
        End Try


    End Function

    ''' <summary>
    ''' Totals MengeAushieb in M0SerienExternSchaetzung for one series, over rows where the given ID
    ''' appears as ModellHiebID or as ModellHiebIDPartner. The query groups by series, ID and
    ''' partner ID, so it can return several rows, and the loop adds their sums. Example for ID 7:
    ''' group (series 5, 7, 8) with 30 plus group (series 5, 9, 7) with 12 gives 42. A row whose ID
    ''' and partner ID are both 7 falls into one group and is counted once.
    ''' </summary>
    Public Shared Function FnSumAushieb(ByVal intSerieID As Integer, ByVal intModellhiebID As Integer) As Integer
        Dim intSumAushieb As Integer = 0
        Dim cmdSelectModellhiebsID As New OleDb.OleDbCommand
        Dim prmSelect As New OleDb.OleDbParameter
        Dim drModellHiebID As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String

        Try
            ' The filter sits in HAVING on grouped columns, so it selects the same rows a WHERE on
            ' those columns would. A group whose sum is null is skipped by the loop.
            strSQL = "SELECT Sum(M0SerienExternSchaetzung.MengeAushieb) AS SummevonMengeAushieb" & _
                    " FROM(M0SerienExternSchaetzung)" & _
                    " GROUP BY M0SerienExternSchaetzung.IDSerie, M0SerienExternSchaetzung.ModellHiebID," & _
                    " M0SerienExternSchaetzung.ModellHiebIDPartner" & _
                    " HAVING (((M0SerienExternSchaetzung.IDSerie)= ? ) AND ((M0SerienExternSchaetzung.ModellHiebID)= ? ))" & _
                    " OR (((M0SerienExternSchaetzung.IDSerie)= ?) AND ((M0SerienExternSchaetzung.ModellHiebIDPartner)= ?  ))"
            If cnnDbHieb.State = ConnectionState.Closed Then
                cnnDbHieb.Open()
            End If

            cmdSelectModellhiebsID.Connection = cnnDbHieb
            cmdSelectModellhiebsID.CommandText = strSQL
            ' OleDb fills ? placeholders by position, so the four parameters must be added in this
            ' order: series, ModellHiebID, series again, ModellHiebIDPartner. Their names and
            ' SourceColumn values play no part in that matching.
            prmSelect = cmdSelectModellhiebsID.Parameters.Add("@IDSerie", OleDb.OleDbType.Integer)
            prmSelect.SourceColumn = "M0SerienExternSchaetzung.IDSerie"
            prmSelect.Value = intSerieID

            prmSelect = cmdSelectModellhiebsID.Parameters.Add("@ModellHiebID", OleDb.OleDbType.Integer)
            prmSelect.SourceColumn = "M0SerienExternSchaetzung.ModellHiebID"
            prmSelect.Value = intModellhiebID

            prmSelect = cmdSelectModellhiebsID.Parameters.Add("@IDSerie2", OleDb.OleDbType.Integer)
            prmSelect.SourceColumn = "M0SerienExternSchaetzung.IDSerie"
            prmSelect.Value = intSerieID

            prmSelect = cmdSelectModellhiebsID.Parameters.Add("@ModellHiebIDPartner", OleDb.OleDbType.Integer)
            prmSelect.SourceColumn = "M0SerienExternSchaetzung.ModellHiebIDPartner"
            prmSelect.Value = intModellhiebID


            drModellHiebID = cmdSelectModellhiebsID.ExecuteReader()

            If drModellHiebID.HasRows Then
                While drModellHiebID.Read()
                    If Not drModellHiebID.IsDBNull(0) Then
                        ' Each group sum is converted implicitly as it is added; the total stays 0
                        ' when no group matches.
                        intSumAushieb += drModellHiebID.GetValue(0)
                    End If
                End While

            End If

        Catch ex As Exception
            Dim strError As String
            strError = "Fehler Routine clsDbEPA.FnSumAushieb:" & ex.Message
            MsgBox(strError)

        Finally
            If drModellHiebID IsNot Nothing AndAlso Not drModellHiebID.IsClosed Then
                drModellHiebID.Close()
            End If
            If Not drModellHiebID Is Nothing Then
                drModellHiebID = Nothing
            End If
            If Not prmSelect Is Nothing Then
                prmSelect = Nothing
            End If
            If Not cmdSelectModellhiebsID Is Nothing Then
                cmdSelectModellhiebsID = Nothing
            End If

            ' Returned from Finally, so after an error the caller gets 0 or the partial total
            ' summed before the failure.
            FnSumAushieb = intSumAushieb

        End Try
    End Function


#End Region


End Class
