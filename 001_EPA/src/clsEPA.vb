' Imports geodata records for a series from a delimited text file into the EHGeodaten table, and
' offers shared queries and checks on the same database. ImportTextGeo turns a delimiter code into
' a character. ParseTextFileGeoDaten reads the file row by row through one of two record readers,
' and each reader checks the row's IDs against lookup tables. InsertM0SerienExternGeoDaten then
' finds BHTID and HiebskennungID for each record and writes the accepted rows through a data
' adapter. Hints and errors from every record are copied into the instance's ErrorSchnittstelle,
' which callers read through GetHEErrorListen. The shared functions open clsGlobal.cnnDbHieb or a
' clsDbEPA connection when needed, show failures in a message box and return 0, Nothing, a partly
' filled table or a status text instead of throwing.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Public Class clsEPA

    Private FehlerSL As Boolean
    ''' <summary>
    ''' Collects the hint and error texts of every parsed record. Rows only append to it and nothing
    ''' in this class clears it, so a second import on the same instance adds to the messages of the
    ''' first.
    ''' </summary>
    Private ErrorSchnittstelle As clsHEError

    Public Sub New()
        ErrorSchnittstelle = New clsHEError
    End Sub

    ''' <summary>
    ''' Returns the same list object that the parser fills, so a caller reads the collected hints
    ''' and errors after ImportTextGeo returns.
    ''' </summary>
    Public Function GetHEErrorListen() As clsHEError
        Return ErrorSchnittstelle
    End Function

    ''' <summary>
    ''' flagIndikator enables quoted fields, FlagTitel skips one header line and flagCSV selects the
    ''' reader that turns decimal points into commas. Records returned by the parser are inserted
    ''' even when parsing stopped early on a duplicate series, so rows before the stopping row still
    ''' reach the database.
    ''' </summary>
    Public Sub ImportTextGeo(ByVal Dateiname As String, ByVal TrennzeichenID As Short, ByVal flagIndikator As Boolean, ByVal FlagTitel As Boolean, ByVal flagCSV As Boolean, ByVal IDSerie As Integer)
        Dim arlAuslesen As ArrayList
        Dim Trennzeichen As String

        ' Codes 1 to 5 give comma, semicolon, space, tab and colon. Any other code leaves an empty
        ' delimiter string, which is passed on to the parser unchanged.
        Select Case TrennzeichenID
            Case 1
                Trennzeichen = ","
            Case 2
                Trennzeichen = ";"
            Case 3
                Trennzeichen = " "
            Case 4
                Trennzeichen = vbTab
            Case 5
                Trennzeichen = ":"
            Case Else
                Trennzeichen = String.Empty
        End Select

        arlAuslesen = ParseTextFileGeoDaten(Dateiname, Trennzeichen, flagIndikator, FlagTitel, flagCSV, IDSerie)

        ' An empty list means nothing is written and no connection is opened for inserting. This
        ' happens with an empty file, a header-only file, or a file whose first data row is
        ' already stored for the series.
        If arlAuslesen.Count > 0 Then
            InsertM0SerienExternGeoDaten(arlAuslesen, IDSerie)
        End If
    End Sub

    ''' <summary>
    ''' Returns one DatensatzGeoDaten for each row without serious errors. A row with an error, or
    ''' with fewer than seven fields, gets a message box and is skipped. The duplicate-series error
    ''' instead ends parsing and returns only the rows collected before it. Before either outcome,
    ''' the row's hints and errors are tagged with its row counter and appended to
    ''' ErrorSchnittstelle.
    ''' </summary>
    Private Function ParseTextFileGeoDaten(ByVal Dateiname As String, ByVal Trennzeichen As String, ByVal TextIndikator As Boolean, ByVal FlagTitel As Boolean, ByVal flagCSV As Boolean, ByVal IDSerie As Integer) As ArrayList
        'Zufuhr der Parameter: Dateiname der Parsedatei, Trennzeichen der Daten, Textindikator ob 
        'vorhanden oder nicht, 
        Dim arlRueckgabe As New ArrayList
        Dim sZeile() As String
        ' Holds the last error text of a row for the decision below, not a field value.
        Dim CurrentField As String
        ' Counts data rows without the header line. It is raised before each read, so the first
        ' data row counts as 1 in the hint and error tags.
        Dim lngZeilennummer As Long

        'Array mit den eingelesenen Daten aus dem Arbeitsblatt
        Dim arrdata As DatensatzGeoDaten

        'Datenquelle öffnen
        Using parser As TextFieldParser = New TextFieldParser(Dateiname)

            parser.TextFieldType = FileIO.FieldType.Delimited               ' Datei als delimited-Format behadeln
            ' Only this one delimiter string splits fields. A line that uses a different separator
            ' arrives as fewer fields and fails the seven-field test.
            parser.Delimiters = New String() {Trennzeichen}            ' Delimiter-Zeichn festlegen (Feldtrennzeichen)
            ' With quoting on, a delimiter inside quotes stays in the field. For example, "1,5"
            ' under a comma delimiter stays one field instead of two.
            parser.HasFieldsEnclosedInQuotes = TextIndikator                  ' Festlegen ob Felder in Anführungsstriche gepackt sind oder nicht
            lngZeilennummer = 0

            ' Datei abarbeiten, bis Dateiende erreicht wird.
            Do While Not parser.EndOfData
                Try
                    CurrentField = String.Empty
                    ' lngZeilennummer is 0 only on the first pass, so exactly one header line is
                    ' consumed. Its fields land in sZeile and are overwritten by the next
                    ' ReadFields.
                    If FlagTitel = True And lngZeilennummer <= 0 Then   'wenn die erste Zeile Titel sind, dann übergehen
                        sZeile = parser.ReadFields()
                    End If
                    lngZeilennummer += 1
                    sZeile = parser.ReadFields()
                    ' ReadFields returns Nothing once no data remains, for example right after the
                    ' header of a file without data lines. The loop then ends without a message.
                    If sZeile Is Nothing Then Exit Do
                    If sZeile.Length < 7 Then Throw New Microsoft.VisualBasic.FileIO.MalformedLineException
                    'jetzt kann die Extrahierung der Daten aus der textdatei erfolgen 
                    If flagCSV Then
                        ' Both readers index fields 0 to 6, so a row needs at least seven fields.
                        ' A shorter row is reported and skipped by the Catch below, like other
                        ' bad lines.
                        arrdata = ReadRecordCSVdateiGeoDaten(sZeile, IDSerie)          'Einlesen der Daten im CSV Datenformat
                    Else
                        ' The text reader parses the area fields as they stand in the current
                        ' culture, so their decimal separator must already match it.
                        arrdata = ReadRecordTextdateiGeoDaten(sZeile, IDSerie)          'Einlesen der Daten im selbst definierten Satzformat
                    End If

                    'prüfen ob zum Datensatz Hinweise aufgetreten sind, die während des Tests als nicht schwerwiegend eingestuft
                    'wurden, die aber trotdem als Hinweis übergeben werden müssen
                    If arrdata.GetHEErrorListen.HinweisVorhanden Then
                        ' The row tag is added to the record's own hint list before the whole list
                        ' is copied, so each row's block of hints ends with its location.
                        arrdata.GetHEErrorListen.GetHinweisliste.Add("--> festgestellt in Zeile " & lngZeilennummer.ToString)
                        Me.ErrorSchnittstelle.GetHinweisliste.AddRange(arrdata.GetHEErrorListen.GetHinweisliste)
                    End If
                    'prüfen ob zum Datensatz Fehler aufgetreten sind (schwerwiegende Tests)
                    '--> wenn ja dann die Fehler übergeben sowie unterbrechen der Methode
                    If arrdata.GetHEErrorListen.FehlerVorhanden Then
                        arrdata.GetHEErrorListen.GetFehlerliste.Add("--> festgestellt in Zeile " & lngZeilennummer.ToString)
                        ' The errors are copied before the outcome is decided. Even a row that
                        ' ends the whole parse therefore leaves its messages in ErrorSchnittstelle
                        ' for the caller.
                        Me.ErrorSchnittstelle.GetFehlerliste.AddRange(arrdata.GetHEErrorListen.GetFehlerliste)

                        CurrentField = arrdata.GetHEErrorListen.GetTextLetzterFehler
                        ' Only this exact duplicate-series text, as written by both readers, stops
                        ' the parse. Any other last error skips just this row. The readers and
                        ' this comparison must be changed together.
                        If CurrentField = "GeoDaten wurden zur Serie bereits eingelesen !" Then
                            MsgBox(CurrentField)
                            ' Returns the rows gathered so far. ImportTextGeo still inserts them
                            ' when there is at least one.
                            Return arlRueckgabe
                        Else
                            ' Rethrown as a malformed line so that the shared Catch below shows
                            ' the skip message and the loop goes on with the next row.
                            Throw New Microsoft.VisualBasic.FileIO.MalformedLineException
                        End If
                    Else
                        ' Rows with hints but no errors are kept as well; only error rows are left
                        ' out.
                        arlRueckgabe.Add(arrdata)
                    End If
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    ' Only MalformedLineException is handled here. Any other exception, such as a
                    ' database error from ProofID or a failed conversion, leaves this method and
                    ' closes the parser through the Using block.
                    MsgBox("Datenzeile " & CStr(lngZeilennummer + 1) & " ist ungültig und wird übergangen.")
                End Try
            Loop
        End Using

        Return arlRueckgabe

    End Function

    ''' <summary>
    ''' Fills a record from fields 0 to 6 in this order: IDObjekt, Area_ha, AreaohneBio_ha, BHEID,
    ''' AltersindexID, Hangneigungsklasse, FoA98ID. It then checks the three IDs against their
    ''' lookup tables. Each failed check adds its own error, so one row can report up to three
    ''' errors. Only the duplicate check returns early.
    ''' </summary>
    Private Function ReadRecordTextdateiGeoDaten(ByVal currentRow() As String, ByVal IDSerie As Integer) As DatensatzGeoDaten
        Dim arrRueckgabe As New DatensatzGeoDaten
        Dim Fehler1AltersindexzuBHT As String
        Dim FehlerAltersindex As String
        Dim Fehler98sForstamt As String

        With arrRueckgabe
            ' Passing a property ByRef works because Visual Basic copies the parsed value back
            ' into IDObjekt after the call. A blank field skips the parse and a bad one makes
            ' TryParse write 0, so in both cases IDObjekt is 0.
            If String.IsNullOrEmpty(currentRow(0).Trim) = False Then Integer.TryParse(currentRow(0), .IDObjekt)
            ' The duplicate test runs before any other field is parsed. A record returned from
            ' here therefore carries only IDObjekt and the duplicate-series error.
            If clsDbEPA.ProofID("SELECT * FROM EHGeodaten WHERE ((IDSErie = " & IDSerie & ") and (IDObjekt = " & .IDObjekt & "))") Then
                ' ParseTextFileGeoDaten compares against this exact text to stop the whole parse,
                ' so any change must be made in both readers and in that comparison.
                Fehler1AltersindexzuBHT = "GeoDaten wurden zur Serie bereits eingelesen !"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler1AltersindexzuBHT)
                Return arrRueckgabe
            End If
            ' No separator conversion is done in this reader. The value is read with the current
            ' culture's rules exactly as written in the file.
            If String.IsNullOrEmpty(currentRow(1).Trim) = False Then Single.TryParse(currentRow(1), .Area_ha)
            If String.IsNullOrEmpty(currentRow(2).Trim) = False Then Single.TryParse(currentRow(2), .AreaohneBio_ha)
            If String.IsNullOrEmpty(currentRow(3).Trim) = False Then Integer.TryParse(currentRow(3), .BHEID)
            If String.IsNullOrEmpty(currentRow(4).Trim) = False Then Integer.TryParse(currentRow(4), .AltersindexID)
            If String.IsNullOrEmpty(currentRow(5).Trim) = False Then Integer.TryParse(currentRow(5), .Hangneigungsklasse)
            ' The Int64 result is converted back into the Integer property after the call. A value
            ' outside the Integer range therefore raises an overflow at that conversion instead of
            ' simply failing the parse.
            If String.IsNullOrEmpty(currentRow(6).Trim) = False Then Int64.TryParse(currentRow(6), .FoA98ID)

            ' A BHEID of 0, from a blank or unparsable field, is looked up as well. It is reported
            ' only if the table has no row with BHEID 0; the same holds for the two checks below.
            If clsDbEPA.ProofID("SELECT * FROM EHDef1AltersindexzuBHT WHERE BHEID = " & .BHEID) = False Then
                Fehler1AltersindexzuBHT = "Fehler Importdatensatz: BHEID nicht in EHDef1AltersindexzuBHT (BHEID =" & arrRueckgabe.BHEID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler1AltersindexzuBHT)
            End If
            If clsDbEPA.ProofID("SELECT * FROM EHDefAltersindex WHERE IDAltersindex = " & .AltersindexID) = False Then
                FehlerAltersindex = "Fehler Importdatensatz: AltersindexID nicht in EHDefAltersindex (AltersindexID =" & arrRueckgabe.AltersindexID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(FehlerAltersindex)
            End If
            If clsDbEPA.ProofID("SELECT * FROM EHDefForstamt98 WHERE IDFoA98 = " & .FoA98ID) = False Then
                Fehler98sForstamt = "Fehler Importdatensatz: FoA98ID nicht in EHDefForstamt (IDAltersindex =" & arrRueckgabe.FoA98ID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler98sForstamt)
            End If
        End With

        Return arrRueckgabe
    End Function

    ''' <summary>
    ''' Same field layout, duplicate test and lookup checks as the text reader. The only difference
    ''' is that both area fields have their points replaced by commas before parsing.
    ''' </summary>
    Private Function ReadRecordCSVdateiGeoDaten(ByVal currentRow() As String, ByVal IDSerie As Integer) As DatensatzGeoDaten
        Dim arrRueckgabe As New DatensatzGeoDaten
        Dim Fehler1AltersindexzuBHT As String
        Dim FehlerAltersindex As String
        Dim Fehler98sForstamt As String

        With arrRueckgabe
            If String.IsNullOrEmpty(currentRow(0).Trim) = False Then Integer.TryParse(currentRow(0), .IDObjekt)
            If clsDbEPA.ProofID("SELECT * FROM EHGeodaten WHERE ((IDSErie = " & IDSerie & ") and (IDObjekt = " & .IDObjekt & "))") Then
                ' This must stay identical to the text in the other reader and to the comparison
                ' in ParseTextFileGeoDaten.
                Fehler1AltersindexzuBHT = "GeoDaten wurden zur Serie bereits eingelesen !"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler1AltersindexzuBHT)
                Return arrRueckgabe
            End If


            ' For example, "12.75" becomes "12,75", which reads as 12.75 when the current culture
            ' uses a comma as decimal separator.
            If String.IsNullOrEmpty(currentRow(1).Trim) = False Then Single.TryParse(currentRow(1).Replace(".", ","), .Area_ha)
            If String.IsNullOrEmpty(currentRow(2).Trim) = False Then Single.TryParse(currentRow(2).Replace(".", ","), .AreaohneBio_ha)
            ' Integer fields are parsed unchanged, so a value such as "3.0" fails Integer.TryParse
            ' and leaves 0.
            If String.IsNullOrEmpty(currentRow(3).Trim) = False Then Integer.TryParse(currentRow(3), .BHEID)
            If String.IsNullOrEmpty(currentRow(4).Trim) = False Then Integer.TryParse(currentRow(4), .AltersindexID)
            If String.IsNullOrEmpty(currentRow(5).Trim) = False Then Integer.TryParse(currentRow(5), .Hangneigungsklasse)
            If String.IsNullOrEmpty(currentRow(6).Trim) = False Then Int64.TryParse(currentRow(6), .FoA98ID)

            If clsDbEPA.ProofID("SELECT * FROM EHDef1AltersindexzuBHT WHERE BHEID = " & .BHEID) = False Then
                Fehler1AltersindexzuBHT = "Fehler Importdatensatz: BHEID nicht in EHDef1AltersindexzuBHT (BHEID =" & arrRueckgabe.BHEID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler1AltersindexzuBHT)
            End If
            If clsDbEPA.ProofID("SELECT * FROM EHDefAltersindex WHERE IDAltersindex = " & .AltersindexID) = False Then
                FehlerAltersindex = "Fehler Importdatensatz: AltersindexID nicht in EHDefAltersindex (AltersindexID =" & arrRueckgabe.AltersindexID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(FehlerAltersindex)
            End If
            ' Here the forestry office is looked up in EHDefForstamt98, as in the text-format
            ' reader.
            If clsDbEPA.ProofID("SELECT * FROM EHDefForstamt98 WHERE IDFoA98 = " & .FoA98ID) = False Then
                Fehler98sForstamt = "Fehler Importdatensatz: FoA98ID nicht in EHDefForstamt (IDAltersindex =" & arrRueckgabe.FoA98ID & ", IDObjekt =" & arrRueckgabe.IDObjekt & ")"
                arrRueckgabe.GetHEErrorListen.FehlerHinzufügen(Fehler98sForstamt)
            End If
        End With

        Return arrRueckgabe
    End Function

    ''' <summary>
    ''' Writes the records as new EHGeodaten rows for IDSerie. For each record, BHTID is derived
    ''' from AltersindexID and BHEID, and then HiebskennungID from BHEID, that BHTID and FoA98ID. A
    ''' record for which either lookup yields 0 is shown in a message box and not written. All
    ''' accepted rows are saved by one da.Update after the loop.
    ''' </summary>
    Public Sub InsertM0SerienExternGeoDaten(ByVal arlRecord As ArrayList, ByVal IDSerie As Integer)
        Dim arrRecord As DatensatzGeoDaten
        Dim intBHTID As Integer = 0
        Dim intHiebskennungID As Integer = 0                          'Hilfsvariable für die Hiebskennung-ID
        ' Receives the result of FnGetHiebskennungID, not a BHEID value.
        Dim intBHEID As Integer = 0
        Dim strMessage As String
        Dim strSQL As String
        Dim datasetTemp As System.Data.DataSet
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim cb As System.Data.OleDb.OleDbCommandBuilder
        Dim datarow As System.Data.DataRow
        Dim i As Integer

        Try
            ' A Nothing list or an empty list does nothing at all, not even opening the
            ' connection.
            If Not arlRecord Is Nothing Then

                If arlRecord.Count > 0 Then

                    'Dbverbindung öffnen, wenn noch keine vorhanden ist 
                    If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
                    'SqlBefehl aufbauen
                    strSQL = "SELECT * FROM EHGeodaten"
                    ' Selecting every column serves two needs. Fill gives the table schema that
                    ' NewRow uses, and the command builder derives the insert command from this
                    ' SELECT. Fill also loads all existing EHGeodaten rows, which stay unchanged
                    ' and are not written back.
                    cmd = New System.Data.OleDb.OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
                    'DataAdapter erzeugen
                    da = New System.Data.OleDb.OleDbDataAdapter(cmd)
                    datasetTemp = New DataSet

                    ' The fill, the row building and the update run only on an open connection.
                    ' The references are released below either way.
                    If clsGlobal.cnnDbHieb.State = ConnectionState.Open Then
                        datasetTemp.Clear()
                        da.Fill(datasetTemp, "EHGeodaten")
                        ' The builder supplies the INSERT command that da.Update uses for the rows
                        ' added in the loop.
                        cb = New System.Data.OleDb.OleDbCommandBuilder(da)

                        'alle Datensätze, die eingelesen werden sollen, speichern
                        For i = 0 To arlRecord.Count - 1
                            ' Each element must be a DatensatzGeoDaten. Anything else raises
                            ' InvalidCastException, which the Catch below shows, and nothing from
                            ' this call is saved because the update has not run yet.
                            arrRecord = DirectCast(arlRecord(i), DatensatzGeoDaten)
                            'Neue Row erzeugen
                            datarow = datasetTemp.Tables("EHGeodaten").NewRow()

                            'Spalten auffüllen
                            datarow("IDSerie") = IDSerie
                            ' Together with the series column set from the parameter just above,
                            ' these columns come from the record. Every row of one call therefore
                            ' belongs to the same series, whatever the records hold in IDSerie.
                            datarow("IdObjekt") = arrRecord.IDObjekt
                            datarow("Area_ha") = arrRecord.Area_ha
                            datarow("AreaohneBio_ha") = arrRecord.AreaohneBio_ha
                            datarow("BHEID") = arrRecord.BHEID
                            datarow("AltersindexID") = arrRecord.AltersindexID
                            datarow("Hangneigungsklasse") = arrRecord.Hangneigungsklasse
                            datarow("FoA98ID") = arrRecord.FoA98ID

                            ' For example, AltersindexID 3 with BHEID 12 looks for an
                            ' EHDef1AltersindexzuBHT row with both values. If none exists, BHTID
                            ' is 0 and the record is not written.
                            intBHTID = FnGetBHTID(arrRecord.AltersindexID, arrRecord.BHEID)
                            datarow("BHTID") = intBHTID

                            ' A row made by NewRow but never added is discarded. It does not reach
                            ' the table or the database.
                            If intBHTID = 0 Then
                                'die hier erflogte Meldung darf in einer Schlaufe nicht verwendet werden, da
                                'im Normalfall sehr oft vorhanden --> solche Fehler müssen als Fehlerliste
                                'rückgemeldet werden
                                strMessage = "Fehler beim Einlesen der Geodaten, " & vbNewLine _
                                & "Altersindex " & arrRecord.AltersindexID & vbNewLine _
                                & "BHEID " & arrRecord.BHEID & vbNewLine _
                                & "haben keinen passenden BHTID !"
                                MsgBox(strMessage)
                            Else

                                ' Uses the BHTID just found together with the record's BHEID and
                                ' FoA98ID.
                                intBHEID = FnGetHiebskennungID(arrRecord.BHEID, intBHTID, arrRecord.FoA98ID)
                                If intBHEID = 0 Then
                                    'die hier erflogte Meldung darf in einer Schlaufe nicht verwendet werden, da
                                    'im Normalfall sehr oft vorhanden --> solche Fehler müssen als Fehlerliste
                                    'rückgemeldet werden
                                    strMessage = "Fehler beim Einlesen der Geodaten, " & vbNewLine _
                                    & "BHEID : " & arrRecord.BHEID & vbNewLine _
                                    & "BHTID : " & intBHTID & vbNewLine _
                                    & "Forstamt : " & arrRecord.FoA98ID & vbNewLine _
                                    & "haben keine passende Hiebskennung !"
                                    MsgBox(strMessage)
                                Else
                                    ' A row enters the table only here, when both lookups gave
                                    ' non-zero IDs.
                                    datarow("HiebskennungID") = intBHEID
                                    datasetTemp.Tables("EHGeodaten").Rows.Add(datarow)
                                End If
                            End If
                        Next

                        ' The adapter sends the added rows one by one without a transaction. If
                        ' one fails, the Catch shows the error, and rows sent before it stay
                        ' stored.
                        da.Update(datasetTemp, "EHGeodaten")
                        'CommandBuilder freigeben
                        cb = Nothing
                    End If
                    da = Nothing
                    cmd = Nothing
                    datasetTemp = Nothing
                End If
            End If
        Catch ex As Exception
            ' Every exception is shown and swallowed, so a caller cannot tell from the call itself
            ' whether any rows were written.
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
            & " Meldung: " & ex.Message & vbNewLine & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" _
            & ex.StackTrace.ToString & vbNewLine _
            & "------------------------------"

            MsgBox(strMessage)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the BHTID of the first EHDef1AltersindexzuBHT row that matches both IDs. It returns
    ''' 0 when no row matches or the query fails.
    ''' </summary>
    Public Shared Function FnGetBHTID _
    (ByVal intAltersindex As Integer, _
    ByVal intBHEID As Integer) As Integer
        'Funktheom: Ermittelt BhtID aus Kombination von Altersindex und BHEID
        'Übergabe:
        'intAltersindex-----ID des Altersindex
        'intbheID-----ID der Behandlungseinheit
        'Rückgabe:
        'bhtID des Altersindex
        Dim strSQL As String
        Dim cmdSelectCommand As New System.Data.OleDb.OleDbCommand
        Dim param_Parameter As New System.Data.OleDb.OleDbParameter
        Dim drTemp As System.Data.OleDb.OleDbDataReader = Nothing

        Try
            strSQL = "SELECT BHTID, " _
           & "AltersindexID, " _
           & "BHEID FROM EHDef1AltersindexzuBHT " _
           & "WHERE ((AltersindexID = ?)  AND (BHEID = ?))"
            'DB-Connection checken
            If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()
            'SqlBefehl aufbauen
            With cmdSelectCommand
                .Connection = clsDbEPA.DBConnection2
                .CommandText = strSQL
                'Parameter hinzufügen
                param_Parameter = .Parameters.Add("@AltersindexID", System.Data.OleDb.OleDbType.Integer)
                ' SourceColumn matters only for data adapter updates and has no effect on this
                ' reader.
                param_Parameter.SourceColumn = "AltersindexID"
                param_Parameter.Value = intAltersindex

                param_Parameter = .Parameters.Add("@BHEID", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "BHEID"
                param_Parameter.Value = intBHEID
                drTemp = .ExecuteReader()
            End With
            'Wenn ein passender Satz gefunden wurde, wird der Wert zurückgegeben 
            'ansonsten wert auf Null gesetzt
            If drTemp.HasRows Then
                drTemp.Read()
                ' The column value is converted to Integer implicitly, which Option Strict Off
                ' allows.
                FnGetBHTID = drTemp.GetValue(0)
                Exit Function
            Else
                FnGetBHTID = 0
                Exit Function
            End If
        Catch ex As Exception
            Dim strErrorMessage As String
            strErrorMessage = "Fehler Routine clsEPA.FnGetBHTID:" & ex.Message
            ' After the message the function returns its default value 0, the same as no match.
            ' Callers therefore treat a failure like a missing BHTID.
            MsgBox(strErrorMessage)
        Finally
            ' The Finally block also runs after Exit Function, so the reader is closed before
            ' DBConnection2 is used by the next call.
            If drTemp IsNot Nothing AndAlso drTemp.IsClosed = False Then drTemp.Close()
            drTemp = Nothing
            param_Parameter = Nothing
            cmdSelectCommand = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one table holding the tree species of a series' main model hieb, followed by those
    ''' of its partner model hieb. Two adapter fills write into the same DataTable, so each block is
    ''' ordered by IDHieb on its own.
    ''' </summary>
    Public Shared Function GetDataBaumartenModelle(ByVal IDSerie As Integer, ByVal strModell As String) As DataTable
        Dim datatable As System.Data.DataTable = Nothing
        Dim SQLBefehl As String
        Dim cmdSqlCommand As System.Data.OleDb.OleDbCommand
        Dim cmdSqlCommand_Partner As System.Data.OleDb.OleDbCommand
        Try
            'SqlBefehl aufbauen
            'zuerst alle Baumarten der ModellhiebID dann der ModellhiebIDPartner
            SQLBefehl = "SELECT M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ " _
            & "FROM ((M0SerienZuordnung INNER JOIN M1HiebID ON M0SerienZuordnung.ModellhiebID  = M1HiebID.IDHieb) INNER JOIN M2BaKollInfo ON M1HiebID.IDHieb = M2BaKollInfo.IDHieb)  " _
            & "INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa WHERE(((M0SerienZuordnung.IDSerie) = ? ))  GROUP BY M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ ORDER BY M2BaKollInfo.IDHieb;"


            'DB-Connection checken
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            ' The GROUP BY over all four selected columns removes duplicate rows produced by the
            ' joins, so each hieb and species appears once per block.
            cmdSqlCommand = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsGlobal.cnnDbHieb)

            Dim param_Parameter As New System.Data.OleDb.OleDbParameter
            ' The single ? in the WHERE clause receives IDSerie.
            param_Parameter = cmdSqlCommand.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
            param_Parameter.SourceColumn = "IDSerie"
            param_Parameter.Value = IDSerie

            Dim daAdapter = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand)
            ' The table is created only after the first command is ready, so an error before this
            ' point returns Nothing.
            datatable = New DataTable
            daAdapter.Fill(datatable)

            'Datensätze der Baumartenzusammensetzung der Partnermodellhiebe

            SQLBefehl = "SELECT M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ " _
            & "FROM ((M0SerienZuordnung INNER JOIN M1HiebID ON M0SerienZuordnung.ModellhiebIDPartner = M1HiebID.IDHieb) INNER JOIN M2BaKollInfo ON M1HiebID.IDHieb = M2BaKollInfo.IDHieb)  " _
            & "INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa WHERE(((M0SerienZuordnung.IDSerie) = ? ))  GROUP BY M1HiebID.ModellKennung, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ ORDER BY M2BaKollInfo.IDHieb;"


            cmdSqlCommand_Partner = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsGlobal.cnnDbHieb)
            Dim param_Parameter_part As System.Data.OleDb.OleDbParameter
            param_Parameter_part = New System.Data.OleDb.OleDbParameter
            param_Parameter_part = cmdSqlCommand_Partner.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
            param_Parameter_part.SourceColumn = "IDSerie"
            param_Parameter_part.Value = IDSerie

            Dim daAdapter_partner = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand_Partner)

            ' Fill adds the partner rows below the main rows. No primary key is set on the table,
            ' so nothing is merged or replaced.
            daAdapter_partner.Fill(datatable)

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
            & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" _
            & ex.StackTrace.ToString & vbNewLine _
            & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Assigning in Finally returns the table in every case: complete, partly filled after
            ' a failure in the partner query, or Nothing.
            GetDataBaumartenModelle = datatable
        End Try

    End Function

    ''' <summary>
    ''' Returns the IDHiebskennung of the first EHDefHiebskennung row matching BHEID, BHTID and
    ''' FoA98ID. It returns 0 when no row matches or an error occurs.
    ''' </summary>
    Public Shared Function FnGetHiebskennungID _
    (ByVal intBHEID As Integer, _
    ByVal intBHTID As Integer, _
    ByVal intFoA98ID As Integer) As Integer
        'Funktheom: Ermittelt HiebskennungID aus Kombination von Behandlungeinheit, BHT und FoA98
        'Übergabe:
        'intBHEID-----ID der Behandlungseinheit
        'intBHTID-----ID des Behandlungstyps
        'intFoa98ID----ID des Forstamtes
        'Rückgabe:
        'IDHiebskennung
        Dim strSQL As String
        Dim cmdSelectCommand As New System.Data.OleDb.OleDbCommand
        Dim param_Parameter As New System.Data.OleDb.OleDbParameter
        Dim drTemp As System.Data.OleDb.OleDbDataReader = Nothing

        Try
            strSQL = "SELECT IDHiebskennung, " _
            & "BHEID, " _
            & "BHTID, " _
            & "FoA98ID " _
            & "FROM EHDefHiebskennung " _
            & "WHERE ((BHEID = ?) AND (BHTID= ?) AND (FoA98ID=?)) "
            'DB-Connection checken
            If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()
            'SqlBefehl aufbauen
            With cmdSelectCommand
                .Connection = clsDbEPA.DBConnection2
                .CommandText = strSQL
                'Parameter hinzufügen
                param_Parameter = .Parameters.Add("@BHEID", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "BHEID"
                param_Parameter.Value = intBHEID

                param_Parameter = .Parameters.Add("@BHTID", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "BHTID"
                param_Parameter.Value = intBHTID

                param_Parameter = .Parameters.Add("@FoA98ID", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "FoA98ID"
                param_Parameter.Value = intFoA98ID

                drTemp = .ExecuteReader
            End With
            'Wenn ein passender Satz gefunden wurde, wird der Wert zurückgegeben 
            'ansonsten wert auf Null gesetzt
            If drTemp.HasRows Then
                drTemp.Read()
                ' The value is converted to Integer implicitly under Option Strict Off.
                FnGetHiebskennungID = drTemp.GetValue(0)
                Exit Function
            Else
                FnGetHiebskennungID = 0
                Exit Function
            End If
        Catch ex As Exception
            Dim strErrorMessage As String
            strErrorMessage = "Fehler Routine clsEPA.FnGetHiebskennungID:" & ex.Message
            ' Afterwards the function returns 0, so an error looks the same to the insert as a
            ' missing Hiebskennung.
            MsgBox(strErrorMessage)
        Finally
            If drTemp IsNot Nothing AndAlso drTemp.IsClosed = False Then drTemp.Close()
            drTemp = Nothing
            param_Parameter = Nothing
            cmdSelectCommand = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs three checks in order. First, the series must have rows in M0SerienExternSchaetzung.
    ''' Second, it must have rows in EHGeodaten. Third, every KennungBestand of the series must have
    ''' an EHGeodaten row with the same series and HiebskennungID. The function returns "ok" only if
    ''' all three pass, a message text for the first check that fails, and "nein" after an
    ''' exception.
    ''' </summary>
    Public Shared Function FnProofBestandzuGeoDaten(ByVal intIDSerie As Integer) As String

        Dim strSQL As String
        Dim cmdSelectCommand As New System.Data.OleDb.OleDbCommand
        Dim param_Parameter As New System.Data.OleDb.OleDbParameter
        Dim drTemp As System.Data.OleDb.OleDbDataReader = Nothing

        Try
            'Alle BestandeIDs aus der M0SerienexternSchaetzung die keine Entsprechung in der EHGeoDaten haben
            'Selektieren
            FnProofBestandzuGeoDaten = "nein"

            ' The first check only asks whether any estimate row exists for the series.
            strSQL = "SELECT M0SerienExternSchaetzung.IDSerie FROM M0SerienExternSchaetzung WHERE ((M0SerienExternSchaetzung.IDSerie)= ?) "
            'DB-Connection checken
            If clsDbEPA.DBConnection2.State = ConnectionState.Closed Then clsDbEPA.DBConnection2.Open()
            'SqlBefehl aufbauen
            With cmdSelectCommand
                .Connection = clsDbEPA.DBConnection2
                .CommandText = strSQL
                'Parameter hinzufügen
                param_Parameter = .Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "M0SerienExternSchaetzung.IDSerie"
                param_Parameter.Value = intIDSerie

                drTemp = .ExecuteReader
            End With
            If drTemp.HasRows Then
                FnProofBestandzuGeoDaten = "nein"
                'Proof2
                If drTemp.IsClosed = False Then drTemp.Close()
                strSQL = "SELECT EHGeodaten.IDSerie FROM EHGeodaten WHERE ((EHGeodaten.IDSerie)= ?) "
                'SqlBefehl aufbauen
                With cmdSelectCommand
                    .Connection = clsDbEPA.DBConnection2
                    .CommandText = strSQL
                    'Parameter hinzufügen
                    param_Parameter = .Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
                    param_Parameter.SourceColumn = "EHGeodaten.IDSerie"
                    param_Parameter.Value = intIDSerie

                    drTemp = .ExecuteReader
                End With
                If drTemp.HasRows Then
                    FnProofBestandzuGeoDaten = "nein"
                    'Proof3
                    If drTemp.IsClosed = False Then drTemp.Close()
                    ' The left join keeps every estimate row of the series. Rows without an
                    ' EHGeodaten row of the same series whose HiebskennungID equals KennungBestand
                    ' get nulls and pass the Is Null tests. For example, estimates with
                    ' KennungBestand 101 and 102 and geodata only for 101 return the 102 row, so
                    ' the check fails.
                    strSQL = "SELECT M0SerienExternSchaetzung.IDSerie, M0SerienExternSchaetzung.KennungBestand, EHGeodaten.IDSerie, EHGeodaten.HiebskennungID FROM M0SerienExternSchaetzung LEFT JOIN EHGeodaten ON (M0SerienExternSchaetzung.IDSerie = EHGeodaten.IDSerie) AND (M0SerienExternSchaetzung.KennungBestand = EHGeodaten.HiebskennungID) WHERE (((M0SerienExternSchaetzung.IDSerie)= ?) AND ((EHGeodaten.IDSerie) Is Null) AND ((EHGeodaten.HiebskennungID) Is Null)) "
                    'SqlBefehl aufbauen
                    With cmdSelectCommand
                        .Connection = clsDbEPA.DBConnection2
                        .CommandText = strSQL
                        'Parameter hinzufügen
                        param_Parameter = .Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
                        param_Parameter.SourceColumn = "M0SerienExternSchaetzung.IDSerie"
                        param_Parameter.Value = intIDSerie

                        drTemp = .ExecuteReader
                    End With
                    If drTemp.HasRows Then
                        ' One unmatched estimate row is enough to fail. An empty result means
                        ' every estimate row has geodata.
                        FnProofBestandzuGeoDaten = " Es sind nicht für alle Bestandes-Daten GeoDaten vorhanden!" & vbNewLine & "aus diesem Grund werden, sowohl die Bestandes- als auch die GeoDaten, wieder gelöscht!"
                        Exit Function
                    Else
                        FnProofBestandzuGeoDaten = "ok"
                        Exit Function
                    End If
                Else
                    FnProofBestandzuGeoDaten = " Es sind keine Geo-Daten eingelesen!" & vbNewLine & "Aus diesem Grund werden die bisher eingelesenen Daten wieder gelöscht!"
                    Exit Function
                End If
            Else
                FnProofBestandzuGeoDaten = " Es sind keine Bestandes-Daten eingelesen!" & vbNewLine & "Aus diesem Grund werden die bisher eingelesenen Daten wieder gelöscht!"
                Exit Function
            End If

        Catch ex As Exception
            Dim strErrorMessage As String
            strErrorMessage = "Fehler Routine clsEPA.FnGetBHTID:" & ex.Message
            MsgBox(strErrorMessage)
            ' "nein" differs from "ok" and from all message texts, so a caller can tell an error
            ' apart from the outcome of a check.
            FnProofBestandzuGeoDaten = "nein"
        Finally
            If drTemp IsNot Nothing AndAlso drTemp.IsClosed = False Then drTemp.Close()
            drTemp = Nothing
            param_Parameter = Nothing
            cmdSelectCommand = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a delete on clsGlobal.cnnDbHieb from clsDbEPA.strDelete, the table name and strWhere,
    ''' and inserts both arguments as given. strWhere is the bare condition without the WHERE
    ''' keyword. For example, ("EHGeodaten", "IDSerie = 7") appends " FROM EHGeodaten WHERE IDSerie
    ''' = 7" to strDelete.
    ''' </summary>
    Public Shared Sub DeleteTabelle(ByVal strTabellenName As String, ByVal strWhere As String)
        Dim strDeleteBefehl As String
        Dim cmdDeleteCommand As OleDbCommand
        Try
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            strDeleteBefehl = clsDbEPA.strDelete & " FROM " & strTabellenName & " WHERE " & strWhere

            cmdDeleteCommand = New OleDbCommand(strDeleteBefehl, clsGlobal.cnnDbHieb)
            ' The number of deleted rows is neither returned nor checked. Errors are only shown in
            ' a message box.
            cmdDeleteCommand.ExecuteNonQuery()
            If Not cmdDeleteCommand Is Nothing Then cmdDeleteCommand = Nothing
        Catch ex As Exception
            Dim strErrorMessage As String
            strErrorMessage = "Fehler clsDbEPA.DeleteTabelle: " + ex.Message
            MsgBox(strErrorMessage)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns the EHGeodaten rows of one series and one HiebskennungID, sorted by IDObjekt within
    ''' those. It returns Nothing if an error occurs before the table is created, and an empty table
    ''' if Fill fails.
    ''' </summary>
    Public Shared Function GetDataGeoDaten(ByVal intIDSerie As Integer, ByVal intHiebskennungID As Integer) As DataTable
        Dim datatable As System.Data.DataTable = Nothing
        Dim SQLBefehl As String
        Dim cmdSqlCommand As System.Data.OleDb.OleDbCommand

        Try
            'SqlBefehl aufbauen
            'alle Datensätze aus der Tabelle  EHGedaten die die übergebenen Identifikationen besitzen
            SQLBefehl = "SELECT IDSerie, IDObjekt, HiebskennungID, Area_ha, AreaohneBio_ha, BHTID, Hangneigungsklasse " _
            & "FROM EHGeodaten WHERE ((IDSerie = ? ) AND (HiebskennungID = ? )) " _
            & " ORDER BY IDSerie, HiebskennungID, IDObjekt "

            'DB-Connection checken
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()

            cmdSqlCommand = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsGlobal.cnnDbHieb)

            Dim param_Parameter As New System.Data.OleDb.OleDbParameter
            ' IDSerie is added first and HiebskennungID second, matching the order of the two
            ' placeholders.
            param_Parameter = cmdSqlCommand.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
            param_Parameter.SourceColumn = "IDSerie"
            param_Parameter.Value = intIDSerie
            param_Parameter = cmdSqlCommand.Parameters.Add("@HiebskennungID", System.Data.OleDb.OleDbType.Integer)
            param_Parameter.SourceColumn = "HiebskennungID"
            param_Parameter.Value = intHiebskennungID

            Dim daAdapter = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand)
            datatable = New DataTable

            daAdapter.Fill(datatable)


        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
            & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" _
            & ex.StackTrace.ToString & vbNewLine _
            & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Assigning in Finally returns the table, or Nothing, after an error as well.
            GetDataGeoDaten = datatable
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query once for each hieb ID in arlHiebe and appends every result to one table,
    ''' so rows come grouped in the order of the list. Inner joins link EHGeodaten to EHPotentiale
    ''' on series and object and to four lookup tables. Geodata rows without a potentials row or
    ''' without any one of the lookup entries are therefore left out.
    ''' </summary>
    Public Shared Function GetEHPotentialealle(ByVal arlHiebe As ArrayList, ByVal intSerieID As Integer) As DataTable
        Dim datatable As System.Data.DataTable = Nothing
        Dim SQLBefehl As String
        Dim cmdSqlCommand As System.Data.OleDb.OleDbCommand
        Dim i As Integer
        Dim intHieb As Integer
        Dim daAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim Param_Parameter As New System.Data.OleDb.OleDbParameter
        Try

            ' The table is created before the list is read. An empty list returns a table with no
            ' columns, and a Nothing list throws at Count, so the same empty table is returned
            ' after the message.
            datatable = New DataTable
            For i = 0 To arlHiebe.Count - 1
                ' CInt accepts numeric elements and numeric strings. Anything else throws, which
                ' ends the loop and keeps the rows filled so far.
                intHieb = CInt(arlHiebe(i))
                'SqlBefehl aufbauen
                SQLBefehl = "SELECT EHGeodaten.IDSerie, " _
                & " EHPotentiale.IDObjekt, " _
                & "EHDefHiebskennung.IDHiebskennung, " _
                & "EHDefHiebskennung.Hiebskennung, " _
                & "EHDefForstamt98.Bezeichnung AS Forstamt, " _
                & "EHDefBehandlungseinheiten.BHEBezeichnung, " _
                & "EHDefBehandlungstyp.Bezeichnung AS BHT, " _
                & "EHPotentiale.STH_NH_ha, " _
                & "EHPotentiale.STH_LH_ha, " _
                & "EHPotentiale.IH_NH_ha, " _
                & "EHPotentiale.IH_LH_ha, " _
                & "EHPotentiale.EH_DH_NH_ha, " _
                & "EHPotentiale.EH_DH_LH_ha, " _
                & "EHPotentiale.RH_DH_NH_ha, " _
                & "EHPotentiale.RH_DH_LH_ha, " _
                & "EHPotentiale.EH_R_NH_ha, " _
                & "EHPotentiale.EH_R_LH_ha, " _
                & "EHPotentiale.RH_R_NH_ha, " _
                & "EHPotentiale.RH_R_LH_ha, " _
                & "EHPotentiale.STH_NH_Bestand, " _
                & "EHPotentiale.STH_LH_Bestand, " _
                & "EHPotentiale.IH_NH_Bestand, " _
                & "EHPotentiale.IH_LH_Bestand, " _
                & "EHPotentiale.EH_DH_NH_Bestand, " _
                & "EHPotentiale.EH_DH_LH_Bestand, " _
                & "EHPotentiale.RH_DH_NH_Bestand, " _
                & "EHPotentiale.RH_DH_LH_Bestand, " _
                & "EHPotentiale.EH_R_NH_Bestand, " _
                & "EHPotentiale.EH_R_LH_Bestand, " _
                & "EHPotentiale.RH_R_NH_Bestand, " _
                & "EHPotentiale.RH_R_LH_Bestand, " _
                & "EHPotentiale.TechPot_DH_NH, " _
                & "EHPotentiale.TechPot_DH_LH, " _
                & "EHPotentiale.TechPot_NDH_NH, " _
                & "EHPotentiale.TechPot_NDH_LH, " _
                & "EHPotentiale.TechPot_DH_NH_nachBio, " _
                & "EHPotentiale.TechPot_DH_LH_nachBio, " _
                & "EHPotentiale.TechPot_NDH_NH_nachBio, " _
                & "EHPotentiale.TechPot_NDH_LH_nachBio, " _
                & "EHPotentiale.TechPot_DH_NH_nachPfleg, " _
                & "EHPotentiale.TechPot_DH_LH_nachPfleg, " _
                & "EHPotentiale.TechPot_NDH_NH_nachPfleg, " _
                & "EHPotentiale.TechPot_NDH_LH_nachPfleg, " _
                & "EHPotentiale.TechPot_DH_NH_nachEV, " _
                & "EHPotentiale.TechPot_DH_LH_nachEV, " _
                & "EHPotentiale.TechPot_NDH_NH_nachEV, " _
                & "EHPotentiale.TechPot_NDH_LH_nachEV, " _
                & "EHPotentiale.TechPot_Gesamt_nachEV, " _
                & "EHPotentiale.TechPot_DH_NH_nachEV_ha, " _
                & "EHPotentiale.TechPot_DH_LH_nachEV_ha, " _
                & "EHPotentiale.TechPot_NDH_NH_nachEV_ha, " _
                & "EHPotentiale.TechPot_NDH_LH_nachEV_ha, " _
                & "EHPotentiale.ProduktivitaetHackVollBaum, " _
                & "EHPotentiale.ProduktivitaetHackTeilBaum, " _
                & "EHPotentiale.ProduktivitaetRueckTrag, " _
                & "EHPotentiale.ProduktivitaetRueckSeil, " _
                & "EHPotentiale.ProduktivitaetTransport, " _
                & "EHPotentiale.BereitstellungRueckTrag, " _
                & "EHPotentiale.BereitstellungRueckSeil, " _
                & "EHPotentiale.BereitstellungHack, " _
                & "EHPotentiale.BereitstellungTransport, " _
                & "EHPotentiale.BereitstellungGesamt, " _
                & "EHPotentiale.ErfolgMpsHoch, " _
                & "EHPotentiale.ErfolgMpsMittel, " _
                & "EHPotentiale.ErfolgMpsNiedrig, " _
                & "EHPotentiale.Zopfdurchmesser_cm, " _
                & "EHPotentiale.mBHDBereich " _
                & " FROM EHDefForstamt98 INNER JOIN (EHDefBehandlungseinheiten INNER JOIN (((EHGeodaten INNER JOIN EHPotentiale ON (EHGeodaten.IDSerie = EHPotentiale.IDSerie) AND (EHGeodaten.IDObjekt = EHPotentiale.IDObjekt)) INNER JOIN EHDefHiebskennung ON EHGeodaten.HiebskennungID = EHDefHiebskennung.IDHiebskennung) INNER JOIN EHDefBehandlungstyp ON EHGeodaten.BHTID = EHDefBehandlungstyp.IDBHT) ON EHDefBehandlungseinheiten.IDBHE = EHGeodaten.BHEID) ON EHDefForstamt98.IDFoA98 = EHGeodaten.FoA98ID WHERE(((EHGeodaten.IDSerie) = ?) And ((EHPotentiale.IDHieb) = ?)) ORDER BY EHPotentiale.IDHieb, EHPotentiale.IDObjekt, EHDefHiebskennung.Hiebskennung"

                'DB-Connection checken
                If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
                'command erzeugen
                cmdSqlCommand = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsGlobal.cnnDbHieb)
                'Parameter hinzufügen
                Param_Parameter = cmdSqlCommand.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
                Param_Parameter.SourceColumn = "IDSerie"
                Param_Parameter.Value = intSerieID
                ' IDSerie is bound to the first placeholder and the hieb ID to the second,
                ' matching the order in the WHERE clause.
                Param_Parameter = cmdSqlCommand.Parameters.Add("@IDHieb", System.Data.OleDb.OleDbType.Integer)
                Param_Parameter.SourceColumn = "IDHieb"
                Param_Parameter.Value = intHieb

                ' A new adapter is made for each hieb. The first Fill creates the table's columns,
                ' and later fills add rows to them.
                daAdapter = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand)

                daAdapter.Fill(datatable)
            Next

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
            & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" _
            & ex.StackTrace.ToString & vbNewLine _
            & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Returns whatever was filled before an error, possibly an empty table.
            GetEHPotentialealle = datatable
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per TypVariante, object and HiebskennungID of the series, read through
    ''' DBConnection1. Descriptive columns come from First(), EHPotentiale values are summed and
    ''' EHResObjektSummen values are averaged. EHResObjektSummen is right-joined, so objects without
    ''' a summary row still appear, with nulls in the averaged columns.
    ''' </summary>
    Public Shared Function GetEHPotentialealleNEU(ByVal intSerieID As Integer) As DataTable
        Dim datatable As System.Data.DataTable = Nothing
        Dim SQLBefehl As String
        Dim cmdSqlCommand As System.Data.OleDb.OleDbCommand
        Dim daAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim Param_Parameter As New System.Data.OleDb.OleDbParameter
        Try

            ' The right join repeats a summary row once for each matching EHPotentiale row, so Avg
            ' gives back that row's value. For example, three potential rows joined to one summary
            ' with BereitstellungGesamt 40 give 40, where Sum would give 120.
            datatable = New DataTable
            'SqlBefehl aufbauen
            SQLBefehl = "SELECT EHPotentiale.IDTypVariante, EHGeodaten.IDSerie, EHGeodaten.IDObjekt, First(EHGeodaten.Area_ha) AS Flaeche_ha, First(EHGeodaten.AreaohneBio_ha) AS FlaecheohneBio_ha, EHGeodaten.HiebskennungID, First(EHDefForstamt98.Bezeichnung) AS Forstamt, First(EHDefBehandlungseinheiten.BHEBezeichnung) AS BHEBezeichnung, First(EHDefBehandlungstyp.Bezeichnung) AS BHT, Sum(EHPotentiale.STH_NH_Bestand) AS STH_NH_Bestand, Sum(EHPotentiale.STH_LH_Bestand) AS STH_LH_Bestand, Sum(EHPotentiale.IH_NH_Bestand) AS IH_NH_Bestand, Sum(EHPotentiale.IH_LH_Bestand) AS IH_LH_Bestand, Sum(EHPotentiale.EH_DH_NH_Bestand) AS EH_DH_NH_Bestand, Sum(EHPotentiale.EH_DH_LH_Bestand) AS EH_DH_LH_Bestand, Sum(EHPotentiale.RH_DH_NH_Bestand) AS RH_DH_NH_Bestand, Sum(EHPotentiale.RH_DH_LH_Bestand) AS RH_DH_LH_Bestand, Sum(EHPotentiale.EH_R_NH_Bestand) AS EH_R_NH_Bestand, Sum(EHPotentiale.EH_R_LH_Bestand) AS EH_R_LH_Bestand, Sum(EHPotentiale.RH_R_NH_Bestand) AS RH_R_NH_Bestand, Sum(EHPotentiale.RH_R_LH_Bestand) AS RH_R_LH_Bestand, Sum(EHPotentiale.TechPot_DH_NH_nachEV) AS TechPot_DH_NH_nachEV, Sum(EHPotentiale.TechPot_DH_LH_nachEV) AS TechPot_DH_LH_nachEV, Sum(EHPotentiale.TechPot_NDH_NH_nachEV) AS TechPot_NDH_NH_nachEV, Sum(EHPotentiale.TechPot_NDH_LH_nachEV) AS TechPot_NDH_LH_nachEV, Sum(EHPotentiale.TechPot_Gesamt_nachEV) AS TechPot_Gesamt_nachEV, Avg(EHResObjektSummen.BereitstellungGesamt) AS BereitstellungGesamt, Avg(EHResObjektSummen.ErfolgMpsHoch) AS ErfolgMpsHoch, Avg(EHResObjektSummen.ErfolgMpsMittel) AS ErfolgMpsMittel, Avg(EHResObjektSummen.ErfolgMpsNiedrig) AS ErfolgMpsNiedrig, Avg(EHResObjektSummen.WirtPot_MpsHoch) AS WirtPot_MpsHoch, Avg(EHResObjektSummen.WirtPot_MpsMittel) AS WirtPot_MpsMittel, Avg(EHResObjektSummen.WirtPot_MpsNiedrig) AS WirtPot_MpsNiedrig, Sum(EHPotentiale.TechPot_Gesamt_nachBio) AS TechPot_Gesamt_nachBio, Sum(EHPotentiale.TechPot_Gesamt_nachPfleg) AS TechPot_Gesamt_nachPfleg, Sum(EHPotentiale.TechPot_Gesamt_nachEV_ha) AS TechPot_Gesamt_nachEV_ha " _
                      & "FROM EHDefForstamt98 INNER JOIN (EHDefBehandlungseinheiten INNER JOIN (EHResObjektSummen RIGHT JOIN (((EHGeodaten INNER JOIN EHPotentiale ON (EHGeodaten.IDSerie = EHPotentiale.IDSerie) AND (EHGeodaten.IDObjekt = EHPotentiale.IDObjekt)) INNER JOIN EHDefHiebskennung ON EHGeodaten.HiebskennungID = EHDefHiebskennung.IDHiebskennung) INNER JOIN EHDefBehandlungstyp ON EHGeodaten.BHTID = EHDefBehandlungstyp.IDBHT) ON (EHResObjektSummen.IDSerie = EHPotentiale.IDSerie) AND (EHResObjektSummen.IDTypVariante = EHPotentiale.IDTypVariante) AND (EHResObjektSummen.IDObjekt = EHPotentiale.IDObjekt)) ON EHDefBehandlungseinheiten.IDBHE = EHGeodaten.BHEID) ON EHDefForstamt98.IDFoA98 = EHGeodaten.FoA98ID " _
                      & "GROUP BY EHPotentiale.IDTypVariante, EHGeodaten.IDSerie, EHGeodaten.IDObjekt, EHGeodaten.HiebskennungID " _
                      & "HAVING (((EHGeodaten.IDSerie)=[?]))" _
                      & "ORDER BY EHGeodaten.IDObjekt;"
            'DB-Connection checken
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            'command erzeugen
            cmdSqlCommand = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsDbEPA.DBConnection1)
            'Parameter hinzufügen
            Param_Parameter = cmdSqlCommand.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
            ' The only parameter feeds the IDSerie test in the HAVING clause.
            Param_Parameter.SourceColumn = "IDSerie"
            Param_Parameter.Value = intSerieID

            daAdapter = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand)

            daAdapter.Fill(datatable)


        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine _
            & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" _
            & ex.StackTrace.ToString & vbNewLine _
            & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Assigning in Finally returns the table after an error as well, possibly without
            ' rows.
            GetEHPotentialealleNEU = datatable
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per TypVariante of the series. The rows hold economic potentials and the
    ''' technical potentials after EV, totalled over all objects. The WHERE clause tests
    ''' EHResObjektSummen.IDSerie, so potential rows without a matching summary row have a null
    ''' there and are left out of the totals.
    ''' </summary>
    Public Shared Function GetDataErgebnisSummen(ByVal intSerieID As Integer) As DataTable

        Dim datatable As System.Data.DataTable = Nothing
        Dim SQLBefehl As String
        Dim cmdSqlCommand As System.Data.OleDb.OleDbCommand
        Dim daAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim Param_Parameter As New System.Data.OleDb.OleDbParameter
        Try
            'Alle Ergebnisdaten aus EHPotentiale abfragen, die im Falle einer Serie zu einer GeoDatenseite aggregiert werden müssen,
            'da sie auch fehlende Daten in der angewandten Summenabfrage ergeben.

            datatable = New DataTable

            'SqlBefehl aufbauen
            'die Ausgangsdaten sind in der holzernten bereits an das Objekt bzw. Hiebs-ID veranschlgt
            SQLBefehl = "SELECT [%$##@_Alias].IDTypVariante AS TypVarianteID, " _
            & "Sum([%$##@_Alias].MittelwertvonWirtPot_MpsHoch) AS WirtPot_MpsHoch, " _
            & "Sum([%$##@_Alias].MittelwertvonWirtPot_MpsMittel) AS WirtPot_MpsMittel, " _
            & "Sum([%$##@_Alias].MittelwertvonWirtPot_MpsNiedrig) AS WirtPot_MpsNiedrig, " _
            & "Sum([%$##@_Alias].SummevonTechPot_Gesamt_nachEV) AS TechPotGesamt_nachEV, " _
            & "Sum([%$##@_Alias].SummevonTechPot_DH_NH_nachEV) AS TechPot_DH_NH_nachEV, " _
            & "Sum([%$##@_Alias].SummevonTechPot_NDH_NH_nachEV) AS TechPot_NDH_NH_nachEV, " _
            & "Sum([%$##@_Alias].SummevonTechPot_DH_LH_nachEV) AS TechPot_DH_LH_nachEV, " _
            & "Sum([%$##@_Alias].SummevonTechPot_NDH_LH_nachEV) AS TechPot_NDH_LH_nachEV " _
            & "FROM (SELECT EHResObjektSummen.IDObjekt, EHResObjektSummen.IDTypVariante, " _
            & "Avg(EHResObjektSummen.WirtPot_MpsHoch) AS MittelwertvonWirtPot_MpsHoch, " _
            & "Avg(EHResObjektSummen.WirtPot_MpsMittel) AS MittelwertvonWirtPot_MpsMittel, " _
            & "Avg(EHResObjektSummen.WirtPot_MpsNiedrig) AS MittelwertvonWirtPot_MpsNiedrig, " _
            & "Sum(EHPotentiale.TechPot_Gesamt_nachEV) AS SummevonTechPot_Gesamt_nachEV, " _
            & "Sum(EHPotentiale.TechPot_DH_NH_nachEV) AS SummevonTechPot_DH_NH_nachEV, " _
            & "Sum(EHPotentiale.TechPot_NDH_NH_nachEV) AS SummevonTechPot_NDH_NH_nachEV, " _
            & "Sum(EHPotentiale.TechPot_DH_LH_nachEV) AS SummevonTechPot_DH_LH_nachEV, " _
            & "Sum(EHPotentiale.TechPot_NDH_LH_nachEV) AS SummevonTechPot_NDH_LH_nachEV " _
            & "FROM EHResObjektSummen RIGHT JOIN EHPotentiale " _
            & "ON (EHResObjektSummen.IDTypVariante = EHPotentiale.IDTypVariante)  " _
            & "AND (EHResObjektSummen.IDObjekt = EHPotentiale.IDObjekt) AND (EHResObjektSummen.IDSerie = EHPotentiale.IDSerie) " _
            & "WHERE (((EHResObjektSummen.IDSerie)= [?] ))" _
            & "GROUP BY EHResObjektSummen.IDObjekt, EHResObjektSummen.IDTypVariante ) AS [%$##@_Alias]  " _
            & "GROUP BY [%$##@_Alias].IDTypVariante;"

            ' The inner query forms one row per object and TypVariante: averages of the summary
            ' values repeated by the join, and sums of the potential values. The outer query adds
            ' these rows up per TypVariante. For example, object 5 with three potential rows and
            ' WirtPot_MpsHoch 40 gives 40 in the inner query, and objects 5 and 6 with 40 and 25
            ' give 65 for their TypVariante.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            'command erzeugen
            cmdSqlCommand = New System.Data.OleDb.OleDbCommand(SQLBefehl, clsDbEPA.DBConnection1)
            'Parameter hinzufügen
            Param_Parameter = cmdSqlCommand.Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
            Param_Parameter.SourceColumn = "IDSerie"
            Param_Parameter.Value = intSerieID

            daAdapter = New System.Data.OleDb.OleDbDataAdapter(cmdSqlCommand)

            daAdapter.Fill(datatable)

        Catch ex As Exception
            ' Shows the full exception text. The table returned may then be empty.
            MsgBox(ex.ToString)
        Finally
            GetDataErgebnisSummen = datatable
            ' Lets the window process pending messages before the result goes back to the caller.
            Application.DoEvents()

        End Try
    End Function

    ''' <summary>
    ''' Returns the total Area_ha of all EHGeodaten rows of a series, read through DBConnection1.
    ''' </summary>
    Public Shared Function FnGetFlaecheGeoDaten(ByVal intIDSerie As Integer) As Single

        Dim sngRueckgabe As Single
        sngRueckgabe = 0

        Dim strSQL As String
        Dim cmdSelectCommand As New System.Data.OleDb.OleDbCommand
        Dim param_Parameter As New System.Data.OleDb.OleDbParameter
        Dim drTemp As System.Data.OleDb.OleDbDataReader = Nothing

        Try
            ' SUM yields a single row even when the series has no rows, with a null value in that
            ' case.
            strSQL = "SELECT SUM(Area_ha) FROM EHGeodaten WHERE IDSerie = ? "

            'DB-Connection checken
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()
            'SqlBefehl aufbauen
            With cmdSelectCommand
                .Connection = clsDbEPA.DBConnection1
                .CommandText = strSQL
                'Parameter hinzufügen
                param_Parameter = .Parameters.Add("@IDSerie", System.Data.OleDb.OleDbType.Integer)
                param_Parameter.SourceColumn = "IDSerie"
                param_Parameter.Value = intIDSerie

                drTemp = .ExecuteReader
            End With
            If drTemp.HasRows Then
                While drTemp.Read
                    ' The null check keeps 0 for a series without geodata. The loop only reads
                    ' that single result row.
                    If drTemp.IsDBNull(0) = False Then sngRueckgabe = drTemp.GetValue(0)
                End While
            End If
        Catch ex As Exception
            Dim strErrorMessage As String
            strErrorMessage = "Fehler Routine clsDbEPA.FnGetFlaecheGeoDaten:" & ex.Message
            MsgBox(strErrorMessage)
        Finally
            If drTemp IsNot Nothing AndAlso drTemp.IsClosed = False Then drTemp.Close()
            drTemp = Nothing
            param_Parameter = Nothing
            cmdSelectCommand = Nothing
            ' Assigned in Finally, so the result is 0 after an error just as for an empty series.
            FnGetFlaecheGeoDaten = sngRueckgabe
        End Try
    End Function

    'Klassen zur Übergabe der Einzeldaten für einen Datensatz
    'sind als public definiert um vom Ordner DocEPA aus zugreifen zu können

    Public Class DatensatzGeoDaten
        ''' <summary>
        ''' Each record owns its error lists. The readers add to them, and ParseTextFileGeoDaten
        ''' copies them into the importer's ErrorSchnittstelle.
        ''' </summary>
        Private ErrorHandler As clsHEError

        Public Sub New()
            ErrorHandler = New clsHEError
        End Sub

        Public Function GetHEErrorListen() As clsHEError
            Return ErrorHandler
        End Function

        ''' <summary>
        ''' The readers shown set neither IDSerie nor HiebskennungID. The insert takes the series
        ''' from its parameter and looks up the HiebskennungID itself.
        ''' </summary>
        Private intIDSerie As Integer
        Public Property IDSerie() As Integer
            Get
                Return intIDSerie
            End Get
            Set(ByVal value As Integer)
                intIDSerie = value
            End Set
        End Property

        Private intIDQbjekt As Integer
        Public Property IDObjekt() As Integer
            Get
                Return intIDQbjekt
            End Get
            Set(ByVal value As Integer)
                intIDQbjekt = value
            End Set
        End Property

        Private intHiebskennungID As Integer
        Public Property HiebskennungID() As Integer
            Get
                Return intHiebskennungID
            End Get
            Set(ByVal value As Integer)
                intHiebskennungID = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from field 1. It stays 0 when that field is blank or cannot be parsed.
        ''' </summary>
        Private sngArea_ha As Single
        Public Property Area_ha() As Single
            Get
                Return sngArea_ha
            End Get
            Set(ByVal value As Single)
                sngArea_ha = value
            End Set
        End Property

        Private sngAreaohneBio_ha As Single
        Public Property AreaohneBio_ha() As Single
            Get
                Return sngAreaohneBio_ha
            End Get
            Set(ByVal value As Single)
                sngAreaohneBio_ha = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from field 3 and checked against EHDef1AltersindexzuBHT. Its value is also a key
        ''' for both BHTID and HiebskennungID lookups.
        ''' </summary>
        Private intBHEID As Integer
        Public Property BHEID() As Integer
            Get
                Return intBHEID
            End Get
            Set(ByVal value As Integer)
                intBHEID = value
            End Set
        End Property

        Private intAltersindexID As Integer
        Public Property AltersindexID() As Integer
            Get
                Return intAltersindexID
            End Get
            Set(ByVal value As Integer)
                intAltersindexID = value
            End Set
        End Property

        Private intHangneigungsklasse As Integer
        Public Property Hangneigungsklasse() As Integer
            Get
                Return intHangneigungsklasse
            End Get
            Set(ByVal value As Integer)
                intHangneigungsklasse = value
            End Set
        End Property


        ''' <summary>
        ''' Stored as Integer although the readers parse the field with Int64, so values must fit
        ''' the Integer range.
        ''' </summary>
        Private intFoA98ID As Integer
        Public Property FoA98ID() As Integer
            Get
                Return intFoA98ID
            End Get
            Set(ByVal value As Integer)
                intFoA98ID = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Plain holder for one series assignment with a stand ID, a Kennung, model hieb IDs and their
    ''' partner IDs. It has no error list and no logic of its own.
    ''' </summary>
    Public Class DatensatzSerienZuordnung

        Private intIDSerie As Integer
        Public Property IDSerie() As Integer
            Get
                Return intIDSerie
            End Get
            Set(ByVal value As Integer)
                intIDSerie = value
            End Set
        End Property

        Private intIDBestand As Integer
        Public Property IDBestand() As Integer
            Get
                Return intIDBestand
            End Get
            Set(ByVal value As Integer)
                intIDBestand = value
            End Set
        End Property

        Private intKennung As Integer
        Public Property Kennung() As Integer
            Get
                Return intKennung
            End Get
            Set(ByVal value As Integer)
                intKennung = value
            End Set
        End Property

        ''' <summary>
        ''' ModellhiebID and ModellhiebIDPartner carry the same names as the M0SerienZuordnung
        ''' columns that GetDataBaumartenModelle joins on for the main and partner species.
        ''' </summary>
        Private intModellhiebID As Integer
        Public Property ModellhiebID() As Integer
            Get
                Return intModellhiebID
            End Get
            Set(ByVal value As Integer)
                intModellhiebID = value
            End Set
        End Property

        Private intModellhiebIDPartner As Integer
        Public Property ModellhiebIDPartner() As Integer
            Get
                Return intModellhiebIDPartner
            End Get
            Set(ByVal value As Integer)
                intModellhiebIDPartner = value
            End Set
        End Property

        ''' <summary>
        ''' HiebIDNeu and HiebIDNeuPartner pair up in the same way as the two model hieb IDs above.
        ''' </summary>
        Private intHiebIDNeu As Integer
        Public Property HiebIDNeu() As Integer
            Get
                Return intHiebIDNeu
            End Get
            Set(ByVal value As Integer)
                intHiebIDNeu = value
            End Set
        End Property

        Private intHiebIDNeuPartner As Integer
        Public Property HiebIDNeuPartner() As Integer
            Get
                Return intHiebIDNeuPartner
            End Get
            Set(ByVal value As Integer)
                intHiebIDNeuPartner = value
            End Set
        End Property
    End Class

End Class
