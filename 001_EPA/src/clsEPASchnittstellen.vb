' Imports tree records for harvest series from delimited text or CSV files and from external
' Access or UDL tables, checks each record, and writes the accepted ones into the work tables
' M0SerienExternVoll or M0SerienExternSchaetzung. For files, ImportTextdatei maps a delimiter ID
' and calls ParseTextFile, which turns every line into a DatensatzVollerhebung or
' DatensatzSchaetzung through one of four ReadRecord readers; an Insert method then writes the
' collected list. The two OLEDb imports read the source table into a DataSet, then check and write
' each row in one pass. Every record carries its own error object, and the Check helpers add hints
' and errors to it. The parse loops and OLEDb imports copy these into the instance-wide
' ErrorSchnittstelle, which callers read through GetHEErrorListen, and any record with an error is
' left out.
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.Sql
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections
'VERSION 1.0.0.3
Public Class clsEPASchnittstellen

    'Schnittstellen-Schaltfläche in frmSeriendatenImport

#Region "Konstanten"
    'Konstanten für Klasse grpBaumart
    Public Const SLStandardLaubholz As Short = 35
    ''' <summary>
    ''' Percentages of tree height named in the missing-shaft-length hint of CheckSchaftLaenge: 35
    ''' above for broadleaf, 70 here for pine. Within this class they only appear in that message
    ''' text; no calculation here uses them, so changing them changes the wording alone.
    ''' </summary>
    Public Const SLStandardKiefer As Short = 70
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Once-per-file flag for the missing-shaft-length hint. ParseTextFile and ParseTextFileVoll
    ''' reset it to False before the first row. CheckSchaftLaenge receives it ByRef and sets it to
    ''' True after issuing the hint, so later rows of the same file stay silent.
    ''' </summary>
    Private FehlerSL As Boolean
    ''' <summary>
    ''' Connection to the harvest database that receives the full-survey rows and is used by
    ''' ImportOLEDbTabelleSchaetzung. The import methods open it when they find it closed and leave
    ''' it open afterwards. InsertM0SerienExternSchaetzung works on clsDbEPA.DBConnection1 instead.
    ''' </summary>
    Private connDbHieb As OleDbConnection
    ''' <summary>
    ''' Grade codes accepted by CheckGuete; only the keys are read, through ContainsKey.
    ''' </summary>
    Private htGueteDef As Hashtable
    ''' <summary>
    ''' Lookup from the import species code to the harvest species code, used whenever the code
    ''' group is not 1 or below. The Hashtable indexer yields Nothing for an unknown key, which
    ''' lands as 0 in the Short species property, and CheckBaumart then rejects 0 for those groups.
    ''' </summary>
    Private htBACodeHolzernte As Hashtable
    ''' <summary>
    ''' Code group fixed at construction. Only the two OLEDb imports read it; the text import takes
    ''' the group as a parameter, but still translates codes with htBACodeHolzernte as loaded for
    ''' this group.
    ''' </summary>
    Private shtBaumartCodeGruppeID As Short
    ''' <summary>
    ''' Highest harvest species code; the upper bound of the range 1 to max that CheckBaumart
    ''' accepts for group 1.
    ''' </summary>
    Private shtHeBaumartCodeMax As Short
    ''' <summary>
    ''' Instance-wide collector: each import copies every record's hints and errors into it and adds
    ''' its own exception messages. Nothing in this class clears it, so it grows across successive
    ''' imports on the same instance.
    ''' </summary>
    Private ErrorSchnittstelle As New clsHEError()
    ''' <summary>
    ''' When True, column 5 of an estimate record holds the area in hectares, and
    ''' InsertM0SerienExternSchaetzung looks up the model cut pair by BHD. When False, column 5
    ''' holds the model cut ID.
    ''' </summary>
    Private blnFlagEPA As Boolean
#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Konstruktor Klassen-Instanz
    ''' </summary>
    ''' <param name="connHolzernteDatenbankHieb">Connection zu Datenbank Holzernte.mdb</param>
    ''' <param name="BACodeGruppeID">Baumartcode-Gruppe ID; (1 = ImportCode=Holzerntecode; 2 = TabelleMapToHOL-Zuordnungscode)</param>
    ''' <remarks  >
    ''' </remarks>
    ''' <history>
    ''' 	13.11.2009	Created
    ''' </history>
    Sub New(ByVal connHolzernteDatenbankHieb As OleDbConnection, _
            ByVal BACodeGruppeID As Integer)
        MyBase.New()
        ' Parameter initialisieren 
        connDbHieb = connHolzernteDatenbankHieb
        ' Loads the grade list, the species mapping for the given group and the highest species
        ' code once. Later imports validate against this snapshot, so database changes after
        ' construction are not seen. FlagEnergieholzPotential stays False with this constructor.
        htGueteDef = clsDbEPA.GetGueteKlassenListe()
        htBACodeHolzernte = clsDbEPA.GetBACodeListeHolzernte(BACodeGruppeID)
        shtHeBaumartCodeMax = clsDbEPA.GetBACodeHolzernteMax()
        shtBaumartCodeGruppeID = BACodeGruppeID

    End Sub

    ''' <summary>
    ''' Konstruktor Klassen-Instanz; hier: EPA-Importoption
    ''' </summary>
    ''' <param name="connHolzernteDatenbankHieb">Connection zu Datenbank Holzernte.mdb</param>
    ''' <param name="BACodeGruppeID">Baumartcode-Gruppe ID; (1 = ImportCode=Holzerntecode; 2 = TabelleMapToHOL-Zuordnungscode)</param>
    ''' <param name="FlagEnergieholzPotential">Option Energieholzpotential-Berechnung</param>
    ''' <remarks  >
    ''' </remarks>
    ''' <history>
    ''' 	21.06.2010	Created
    ''' </history>
    Sub New(ByVal connHolzernteDatenbankHieb As OleDbConnection, _
            ByVal BACodeGruppeID As Integer, _
            ByVal FlagEnergieholzPotential As Boolean)
        MyBase.New()
        ' Parameter initialisieren 
        connDbHieb = connHolzernteDatenbankHieb
        ' Same loading as the two-argument constructor, plus the energy-wood option that decides
        ' how column 5 of estimate records is read and how their model cut is chosen on insert.
        htGueteDef = clsDbEPA.GetGueteKlassenListe()
        htBACodeHolzernte = clsDbEPA.GetBACodeListeHolzernte(BACodeGruppeID)
        shtHeBaumartCodeMax = clsDbEPA.GetBACodeHolzernteMax()
        shtBaumartCodeGruppeID = BACodeGruppeID
        blnFlagEPA = FlagEnergieholzPotential

    End Sub
#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Option Energieholzpotential-Berechnung
    ''' </summary>
    Public Property FlagEnergieholzPotential() As Boolean
        Get
            Return blnFlagEPA
        End Get
        Set(ByVal value As Boolean)
            ' The flag is read by the estimate readers and by InsertM0SerienExternSchaetzung each
            ' time they run. Changing it between parsing and inserting makes the two steps treat
            ' column 5 differently, so keep it unchanged for one import.
            blnFlagEPA = value
        End Set
    End Property
#End Region

#Region "Methoden"
    '''<summary>
    '''  Rückgabe der Error-Listen der Importdatei <br />
    '''</summary>
    '''<returns>clsHEError</returns>
    '''<remarks></remarks>
    '''<history>
    ''' 	19.11.2009	Created
    '''</history> 
    Public Function GetHEErrorListen() As clsHEError

        ' Returns the collector that all imports on this instance fill; callers read it after an
        ' import to show the hints and errors.
        Return Me.ErrorSchnittstelle

    End Function

    '''<summary>
    '''    Check Kern: Verhältnis D7 : BHD prüfen. Bei BHD=0 erfolgt keine Abprüfung.<br />
    '''    Hinweise, falls Toleranzgrenzen über- oder unterschritten werden :<br />
    '''      <b>  H:BHD =  0.1...2.0  </b> 
    '''</summary>
    '''<history>
    ''' 	19.11.2009	Created
    '''</history>
    Private Sub CheckD7(ByRef satVoll As DatensatzVollerhebung)
        ' Ratios are formed only when BHD is positive, which avoids division by zero; a record
        ' without BHD gets no check. Height in metres over BHD in cm must lie between 0.1 and 2,
        ' and a D7 that is given must lie between 0.3 and 0.99 of BHD. Example: BHD 30 and H 25
        ' give 0.83 and pass; D7 27 gives 0.9 and passes, while D7 31 gives 1.03 and raises a
        ' hint. The findings are hints only, so the record is still imported.
        Dim strMeldung As String

        If satVoll.BHD_cm > 0 Then

            ' Or evaluates every operand, which does no harm here because BHD is already known to
            ' be positive. A D7 of 0 counts as missing and skips the D7 ratio.
            If (satVoll.Hoehe_m / satVoll.BHD_cm < 0.1) Or (satVoll.Hoehe_m / satVoll.BHD_cm > 2) Or _
                ((satVoll.D7_cm) > 0 And (((satVoll.D7_cm) / satVoll.BHD_cm) < 0.3 Or (satVoll.D7_cm) / satVoll.BHD_cm > 0.99)) Then

                strMeldung = "HINWEIS : Importdaten bei BaumartCode=" & satVoll.BaumartCodeHolzernte & " nachprüfen! (BHD=" & satVoll.BHD_cm.ToString & _
                "  D7=" & satVoll.D7_cm.ToString & "  H=" & satVoll.Hoehe_m.ToString & ")"
                ' Added to the record's own list; the parse loop later appends the line number and
                ' copies the block to ErrorSchnittstelle.
                satVoll.GetHEErrorListen.HinweisHinzufügen(strMeldung)

            End If

        End If    'BHD <> 0

    End Sub


    '''<summary>
    '''  BaumartCode prüfen; Ausgabe von Fehlertext
    '''</summary>
    '''<param name="BaCode">Baumartcode</param>
    '''<param name="BaumartGruppeID">BaCode-GruppenID<br />
    ''' (1: Import-Baumartcode <br />
    ''' 2: Via Holzerntedatenbank zu übertragender BaumartCode) <br /></param> 
    '''<returns>String (Ausgabe von Fehlertext)</returns>
    '''<remarks></remarks>
    '''<history>
    ''' 	30.10.2009	Created
    '''</history>
    Private Function CheckBaumart(ByVal BaCode As Short, ByVal BaumartGruppeID As Short) As String
        ' Returns String.Empty when the code passes and a message otherwise. Callers test the
        ' result with IsNot String.Empty. That reference test works because the no-error path
        ' hands back this very String.Empty instance.
        Dim strFehler As String = String.Empty

        ' Group 1 expects harvest codes directly and accepts 1 to shtHeBaumartCodeMax: with a
        ' maximum of 20, codes 0 and 21 would fail. Any other group rejects only 0, the value that
        ' a code missing from the mapping table turns into.
        If BaumartGruppeID = 1 Then
            'Baumartcodes gegen Import-Baumartspektrum der Holzerntedatenbank prüfen
            If (BaCode > shtHeBaumartCodeMax) Or (BaCode < 1) Then
                strFehler = "Import-FEHLER:  falscher Baumartcode; Code=" & BaCode.ToString & " kein Holzernte-Baumartcode !"
            End If
        Else
            'Baumartcodes gegen Zuordnungstabelle prüfen
            If BaCode = 0 Then
                strFehler = "Import-FEHLER:  falscher Baumartcode; Code=" & BaCode.ToString & " nicht in Zuordnungstabelle vorhanden !"
            End If
        End If
        Return strFehler

    End Function

    ''' <summary>
    ''' Gütecode gegen die Güteklassenliste prüfen
    ''' </summary>
    ''' <param name="keywert" >Gütecode</param>
    ''' <param name="satVoll">Datensatz</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	07.07.2008	Created
    ''' </history>
    Private Sub CheckGuete(ByVal keywert As Short, _
                           ByRef satVoll As DatensatzVollerhebung)

        ' nur isoliert überprüfbare Fehler werden hier bereits gemeldet

        Dim strNachricht As String

        ' The grade of each of the three sections is looked up, including 0 for a section left
        ' empty. An empty section therefore passes only if the grade list holds the key 0.
        If htGueteDef.ContainsKey(keywert) = False Then
            strNachricht = "Import-FEHLER :  falscher Code für Güte in Importdatei ! (Gütecode: " & keywert & ")"
            satVoll.GetHEErrorListen.FehlerHinzufügen(strNachricht)
        End If

    End Sub

    '''<summary>
    '''  Prüfung der Gütewerte: <br />
    ''' 1 -200 definiert für Längenabschnitte. <br />
    ''' 120 - 200 nicht definiert sprich nur 121-128 bzw. 121-126. <br />
    ''' bei Lh 70 - 100 nicht definiert.
    '''</summary>
    Private Sub CheckGueten(ByVal G1 As Short, ByVal G2 As Short, ByVal G3 As Short, _
                            ByRef satVoll As DatensatzVollerhebung)

        ' Range test independent of the grade list: a positive grade fails when it is above 200,
        ' strictly between 120 and 200, or strictly between 70 and 100. Worked values: 125 fails,
        ' 120 and 200 pass, 85 fails, 70 and 100 pass. 0 and negative values are skipped by the G
        ' > 0 test. A grade can be reported both here and by CheckGuete, giving two errors for one
        ' field.
        Dim strHinweis As String

        ' The same test is repeated for each section so that each message names the section it
        ' concerns.
        If G1 > 0 And (G1 > 200 Or (G1 > 120 And G1 < 200) Or (G1 > 70 And G1 < 100)) Then
            strHinweis = "Import-FEHLER: falscher Code für Güte in Importdatei ! (Güte 1: " & G1 & ")"
            satVoll.GetHEErrorListen.FehlerHinzufügen(strHinweis)
        End If
        If G2 > 0 And (G2 > 200 Or (G2 > 120 And G2 < 200) Or (G2 > 70 And G2 < 100)) Then
            strHinweis = "Import-FEHLER: falscher Code für Güte in Importdatei ! (Güte 2: " & G2 & ")"
            satVoll.GetHEErrorListen.FehlerHinzufügen(strHinweis)
        End If
        If G3 > 0 And (G3 > 200 Or (G3 > 120 And G3 < 200) Or (G3 > 70 And G3 < 100)) Then
            strHinweis = "Import-FEHLER: falscher Code für Güte in Importdatei ! (Güte 3: " & G3 & ")"
            satVoll.GetHEErrorListen.FehlerHinzufügen(strHinweis)
        End If
    End Sub

    ''' <summary>
    ''' Runs two checks on one full-survey record. A shaft length above the tree height gives a hint
    ''' on every row. A missing shaft length gives one hint per file. FlagFehlerSLchecked is the
    ''' class field FehlerSL passed ByRef, so setting the parameter also sets the field, and the
    ''' inner FehlerSL test reads the same value.
    ''' </summary>
    Private Sub CheckSchaftLaenge(ByRef FlagFehlerSLchecked As Boolean,
                                  ByRef satVoll As DatensatzVollerhebung)

        Dim strHinweis As String = String.Empty

        ' Example: SL 18 with H 15 gives a hint, and the record is still accepted. The message
        ' names the import code, not the harvest code.
        If satVoll.AstfreieSchaftlaenge_m > satVoll.Hoehe_m Then
            strHinweis = String.Empty
            strHinweis = "Import-HINWEIS : Astfreie Schaftlänge größer als Höhe bei Baumartcode=" & _
                                satVoll.BaumartCodeFremd & " (Sl=" & satVoll.AstfreieSchaftlaenge_m & _
                                ", H=" & satVoll.Hoehe_m & ")"
            satVoll.GetHEErrorListen.HinweisHinzufügen(strHinweis)
        End If

        If Not FlagFehlerSLchecked Then 'Nur beim ersten Auftreten
            With satVoll
                ' The code set for the missing-length hint is 6, 8, 9 and every code above 10;
                ' other codes up to 10 never trigger it. A length of exactly 0 counts as missing,
                ' which is also what an empty or unparsable field leaves behind.
                If .AstfreieSchaftlaenge_m = 0 And _
                    (.BaumartCodeHolzernte = 6 Or .BaumartCodeHolzernte = 8 Or .BaumartCodeHolzernte = 9 Or .BaumartCodeHolzernte > 10) _
                    Then
                    If FehlerSL = False Then
                        strHinweis = "Import-HINWEIS : Baumartcode " & _
                                      .BaumartCodeHolzernte.ToString & _
                                      " Bei fehlender Angabe wird die mittlere Schaftlänge des Bestandes übernommen. " & _
                                      "Wenn im Bestand keine Schaftlänge angegeben ist, wird bei Lbh " & _
                                      SLStandardLaubholz.ToString & "%, bei Kiefer " & SLStandardKiefer.ToString & "% der Baumhöhe angenommen."
                        satVoll.GetHEErrorListen.HinweisHinzufügen(strHinweis)
                        ' Written through the ByRef parameter into FehlerSL, so the hint is not
                        ' repeated until the next file resets the field.
                        FlagFehlerSLchecked = True
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Textdatei importieren <br />
    ''' </summary>
    ''' <param name="Dateiname">Importdatei</param>
    ''' <param name="TrennzeichenID">IDTrennzeichen</param>
    ''' <param name="ErhebungsartID">Vollerhebung oder Schätzung</param>
    ''' <remarks></remarks>
    ''' <history>
    '''     22.10.2009	Created
    ''' </history>
    ''' <revisionHistory>
    ''' </revisionHistory>
    Public Sub ImportTextdatei(ByVal Dateiname As String, _
                                 ByVal TrennzeichenID As Short, _
                                 ByVal ErhebungsartID As Short, _
                                 ByVal BACodeGruppeID As Integer, _
                                 ByVal flagIndikator As Boolean, _
                                 ByVal FlagTitel As Boolean, _
                                 ByVal flagCSV As Boolean, _
                                 ByVal IDSerie As Integer)
        ' Entry point for text and CSV files: it picks the delimiter, parses the whole file into
        ' records, and then writes them to the work table that matches the survey type.
        ' flagIndikator enables quoted fields and FlagTitel skips a header line; both are passed
        ' straight to ParseTextFile.
        Dim arlRecord As ArrayList
        Dim strTrennzeichen As String

        ' Delimiter IDs 1 to 5 map to comma, semicolon, space, tab and colon. An unknown ID yields
        ' an empty delimiter, which is handed unchanged to TextFieldParser.
        Select Case TrennzeichenID
            Case 1
                strTrennzeichen = ","
            Case 2
                strTrennzeichen = ";"
            Case 3
                strTrennzeichen = " "
            Case 4
                strTrennzeichen = vbTab
            Case 5
                strTrennzeichen = ":"

            Case Else
                strTrennzeichen = String.Empty
        End Select

        ' Wenn erste Zeile Spaltenbezeichnungen enthält, wird sie übergangen, 
        ' sonst beginnt die erste Zeile direkt mit Satz 1. 
        arlRecord = ParseTextFile(Dateiname, ErhebungsartID, strTrennzeichen, flagIndikator, FlagTitel, flagCSV, BACodeGruppeID)

        ' ID 1 goes to InsertM0SerienExternVoll and ID 3 to InsertM0SerienExternSchaetzung with
        ' IDSerie. ID 2 stops with a message after the file was already parsed, and any other
        ' value writes nothing. flagCSV only chose the reader; the insert step is the same for
        ' both formats.
        Select Case ErhebungsartID
            Case 1  'Vollerhebung
                InsertM0SerienExternVoll(arlRecord)
            Case 2  'Stichprobe
                ' By this point the messages of all parsed rows are already in ErrorSchnittstelle,
                ' because parsing ran before this Select.
                MsgBox("Serienberechnung für Stichproben werden noch nicht unterstützt. Abbruch !")
                Exit Sub
            Case 3  'Schätzung
                InsertM0SerienExternSchaetzung(arlRecord, IDSerie)
        End Select

    End Sub

    '''<summary>
    ''' Schritte:
    ''' 1. Prüfung ob LFZ oder CSV-Datei (import LFZ oder import csv)<br />
    ''' 2. Daten-Einlesen und Zuordnung<br />
    '''</summary>
    '''<returns>ArrayList DatensatzVollerhebung[] bzw. DatensatzSchaetzung[]</returns>
    '''<remarks></remarks> 
    '''<revisionHistory>
    '''</revisionHistory>
    Private Function ParseTextFile(ByVal Dateiname As String, _
                                   ByVal ErhebungsartID As Short, _
                                   ByVal Trennzeichen As String, _
                                   ByVal TextIndikator As Boolean, _
                                   ByVal FlagTitel As Boolean, _
                                   ByVal flagCSV As Boolean, _
                                   ByVal BACodeGruppeID As Integer) _
                           As ArrayList

        ' Shared loop for both survey types: each data line is turned into a record by the reader
        ' chosen from ErhebungsartID and flagCSV. Records without errors are collected in file
        ' order. A record with errors is reported once in a message box and left out, and parsing
        ' continues with the next line.
        Dim arlRecord As New ArrayList
        ' Typed as Object so one variable can hold either record type; member calls on it such as
        ' GetHEErrorListen are resolved at run time.
        Dim satSerienDaten As Object = Nothing
        ' Holds the last error text of the current record for the message box. It is cleared at
        ' the start of each row and again in Finally.
        Dim LFZLogMessage As String = String.Empty

        'für TextFieldParser verwenden. Quelle: http://vb.net-informations.com/communications/vb-textfieldparser.htm 

        Dim currentRow() As String
        'Loop through all fields in the file. 
        'If any lines are corrupt, report an error and continue parsing. 

        Using parser As New TextFieldParser(Dateiname)
            parser.TextFieldType = FieldType.Delimited
            parser.Delimiters = New String() {Trennzeichen}
            ' When set, fields may be wrapped in quotes, so a delimiter inside quotes stays part
            ' of the field.
            parser.HasFieldsEnclosedInQuotes = TextIndikator

            ' Counts data rows only; the title row is read without incrementing it. The hint and
            ' error suffixes use this value, while the message box shows lineNumber + 1.
            Dim lineNumber As Long = 0
            ' Reset for each file so the missing-shaft-length hint can appear once in every
            ' import.
            FehlerSL = False

            While Not parser.EndOfData
                'Loop through all lines in the file and parse.

                Try

                    LFZLogMessage = String.Empty

                    ' With a title row, the first pass reads and discards it before the first data
                    ' row, so lineNumber 1 is the first data row. Example: a title plus three
                    ' rows; the third row has lineNumber 3 in the suffix, and the message box
                    ' calls it Datenzeile 4, its position in the file.
                    If FlagTitel = True Then
                        If lineNumber <= 0 Then
                            currentRow = parser.ReadFields()
                        End If
                    End If
                    lineNumber += 1
                    'Get the current row and parse the fields
                    currentRow = parser.ReadFields()
                    ' ReadFields returns Nothing at the end of the data, for example when the file
                    ' holds only the title row, so the loop ends without building a record.
                    If currentRow Is Nothing Then Exit While

                    Select Case ErhebungsartID
                        Case 1  'Vollerhebung
                            ' The cast leaves the value unchanged; the reader call below replaces
                            ' it for every row.
                            satSerienDaten = DirectCast(satSerienDaten, DatensatzVollerhebung)
                            If flagCSV Then
                                satSerienDaten = ReadRecordCSVdateiVoll(currentRow, BACodeGruppeID)
                            Else
                                satSerienDaten = ReadRecordTextdateiVoll(currentRow, BACodeGruppeID)
                            End If
                        ' For Stichprobe no reader runs, so satSerienDaten stays Nothing for the
                        ' whole file and no record is collected.
                        Case 2  'Stichprobe
                            '
                        Case 3  'Schätzung
                            satSerienDaten = DirectCast(satSerienDaten, DatensatzSchaetzung)
                            If flagCSV Then
                                satSerienDaten = ReadRecordCSVdateiSchaetzung(currentRow, BACodeGruppeID)
                            Else
                                satSerienDaten = ReadRecordTextdateiSchaetzung(currentRow, BACodeGruppeID)

                            End If
                    End Select

                    ' A full-survey text reader returns Nothing after catching an exception. Such
                    ' rows are skipped here without a message box, and their error text already
                    ' sits in ErrorSchnittstelle without a line number.
                    If satSerienDaten Is Nothing = False Then
                        If satSerienDaten.GetHEErrorListen.HinweisVorhanden Then
                            ' The suffix is appended to the record's own list before it is copied,
                            ' so every copied block ends with the line it came from.
                            satSerienDaten.GetHEErrorListen.GetHinweisliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                            Me.ErrorSchnittstelle.GetHinweisliste.AddRange(satSerienDaten.GetHEErrorListen.GetHinweisliste)
                        End If

                        If satSerienDaten.GetHEErrorListen.FehlerVorhanden Then
                            satSerienDaten.GetHEErrorListen.GetFehlerliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                            Me.ErrorSchnittstelle.GetFehlerliste.AddRange(satSerienDaten.GetHEErrorListen.GetFehlerliste)
                            LFZLogMessage = satSerienDaten.GetHEErrorListen.GetTextLetzterFehler
                            ' A record with errors is routed into the MalformedLineException
                            ' handler below. Invalid data and lines that TextFieldParser cannot
                            ' split are therefore reported the same way, and the loop goes on.
                            Throw New Microsoft.VisualBasic.FileIO.MalformedLineException
                        Else
                            ' Only error-free records are kept; hints alone never exclude a
                            ' record.
                            arlRecord.Add(satSerienDaten)
                        End If

                    End If

                Catch ex As MalformedLineException

                    ' For a line that TextFieldParser rejected itself, LFZLogMessage is still
                    ' empty, so the brackets stay empty. Each bad line opens its own modal message
                    ' box.
                    Dim strMsg As String = "Importfehler: Datenzeile " & (lineNumber + 1).ToString & _
                                           " ist ungültig und wird übergangen. (" & LFZLogMessage & ")"
                    MsgBox(strMsg)
                Finally
                    LFZLogMessage = String.Empty

                End Try
            End While
        End Using


        ' The list is empty when every row failed or the file had no data rows;
        ' InsertM0SerienExternVoll still clears its table for such a list.
        Return arlRecord

    End Function

    '''<summary>
    ''' Vollerhebung<br /></summary>
    '''<returns>ArrayList DatensatzVollerhebung[]</returns>
    '''<remarks></remarks> 
    '''<history>
    ''' 	25.08.2008	Created
    '''     30.08.2008    Error-Meldung und Fehlerzählung in den Datensatz integriert; BaumartCode mit Baumartcodes der Holzerntedatenbank
    ''' 	23.10.2009	TextfieldParser Rev
    '''     09.11.2009    TFP-Parameterübergabe
    ''' </history>
    ''' <revisionHistory>
    '''</revisionHistory>
    Private Function ParseTextFileVoll(ByVal Dateiname As String, _
                                   ByVal Trennzeichen As String, _
                                   ByVal TextIndikator As Boolean, _
                                   ByVal FlagTitel As Boolean, _
                                   ByVal flagCSV As Boolean, _
                                   ByVal BACodeGruppeID As Integer) _
                           As ArrayList

        ' Typed variant of ParseTextFile for full-survey records, with the same title handling,
        ' line counting and error routing. Unlike ParseTextFile, it does not test the row or the
        ' returned record for Nothing before using them.
        Dim arlRecord As New ArrayList
        Dim satSerienDaten As DatensatzVollerhebung
        Dim LFZLogMessage As String = String.Empty

        'für TextFieldParser verwenden. Quelle: http://vb.net-informations.com/communications/vb-textfieldparser.htm 

        Dim currentRow() As String
        'Loop through all fields in the file. 
        'If any lines are corrupt, report an error and continue parsing. 
        Using parser As New TextFieldParser(Dateiname)

            parser.TextFieldType = FieldType.Delimited
            parser.Delimiters = New String() {Trennzeichen}
            parser.HasFieldsEnclosedInQuotes = TextIndikator

            Dim lineNumber As Long = 0
            ' Reset for each file, as in ParseTextFile, because the full-survey readers call
            ' CheckSchaftLaenge.
            FehlerSL = False

            While Not parser.EndOfData
                'Loop through all lines in the file and parse.

                Try

                    LFZLogMessage = String.Empty
                    If FlagTitel = True Then
                        If lineNumber <= 0 Then
                            currentRow = parser.ReadFields()
                        End If
                    End If
                    lineNumber += 1
                    'Get the current row and parse the fields
                    currentRow = parser.ReadFields()
                    If flagCSV Then
                        satSerienDaten = ReadRecordCSVdateiVoll(currentRow, BACodeGruppeID)
                    Else
                        satSerienDaten = ReadRecordTextdateiVoll(currentRow, BACodeGruppeID)
                    End If

                    If satSerienDaten.GetHEErrorListen.HinweisVorhanden Then
                        satSerienDaten.GetHEErrorListen.GetHinweisliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                        Me.ErrorSchnittstelle.GetHinweisliste.AddRange(satSerienDaten.GetHEErrorListen.GetHinweisliste)
                    End If

                    If satSerienDaten.GetHEErrorListen.FehlerVorhanden Then
                        satSerienDaten.GetHEErrorListen.GetFehlerliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                        Me.ErrorSchnittstelle.GetFehlerliste.AddRange(satSerienDaten.GetHEErrorListen.GetFehlerliste)
                        LFZLogMessage = satSerienDaten.GetHEErrorListen.GetTextLetzterFehler
                        Throw New Microsoft.VisualBasic.FileIO.MalformedLineException
                    Else
                        arlRecord.Add(satSerienDaten)
                    End If


                Catch ex As MalformedLineException

                    Dim strMsg As String = "Importfehler: Datenzeile " & (lineNumber + 1).ToString & _
                                            " ist ungültig und wird übergangen. (" & LFZLogMessage & ")"
                    MsgBox(strMsg)
                Finally
                    LFZLogMessage = String.Empty

                End Try
            End While
        End Using

        Return arlRecord

    End Function

    '''<summary>
    ''' Schätzung Textdatei/ bzw. CSV-Datei<br /></summary>
    '''<returns>ArrayList DatensatzSchaetzung[]</returns>
    '''<remarks></remarks> 
    '''<history>
    ''' 	25.08.2008	Created
    ''' 	24.04.2008	ReadRecord-Methoden für unterschiedliches Format vorgesehen
    '''     30.08.2008    Error-Meldung und Fehlerzählung in den Datensatz integriert; BaumartCode mit Baumartcodes der Holzerntedatenbank
    '''	    23.10.2009	TextfieldParser Rev; Codes vereinheitlicht
    '''     09.11.2009    TFP-Parameterübergabe
    '''</history>
    '''<revisionHistory>
    '''</revisionHistory>
    Private Function ParseTextFileSchaetzung(ByVal Dateiname As String, _
                                   ByVal Trennzeichen As String, _
                                   ByVal TextIndikator As Boolean, _
                                   ByVal FlagTitel As Boolean, _
                                   ByVal flagCSV As Boolean, _
                                   ByVal BACodeGruppeID As Integer) _
                           As ArrayList

        ' Typed variant for estimate records. It leaves FehlerSL untouched because the estimate
        ' readers do not call CheckSchaftLaenge, and its message box omits the record's error
        ' text.
        Dim arlRecord As New ArrayList
        Dim satSerienDaten As DatensatzSchaetzung
        Dim LFZLogMessage As String

        'für TextFieldParser verwenden. Quelle: http://vb.net-informations.com/communications/vb-textfieldparser.htm 

        Dim currentRow() As String
        'Loop through all fields in the file. 
        'If any lines are corrupt, report an error and continue parsing. 
        Using parser As New TextFieldParser(Dateiname)

            parser.TextFieldType = FieldType.Delimited
            parser.Delimiters = New String() {Trennzeichen}
            parser.HasFieldsEnclosedInQuotes = TextIndikator

            Dim lineNumber As Long = 0

            While Not parser.EndOfData
                'Loop through all lines in the file and parse.

                Try

                    LFZLogMessage = String.Empty

                    If FlagTitel = True Then
                        If lineNumber <= 0 Then
                            currentRow = parser.ReadFields()
                        End If
                    End If
                    lineNumber += 1
                    'Get the current row and parse the fields
                    currentRow = parser.ReadFields()
                    If flagCSV Then
                        satSerienDaten = ReadRecordCSVdateiSchaetzung(currentRow, BACodeGruppeID)
                    Else
                        satSerienDaten = ReadRecordTextdateiSchaetzung(currentRow, BACodeGruppeID)
                    End If

                    If satSerienDaten.GetHEErrorListen.HinweisVorhanden Then
                        satSerienDaten.GetHEErrorListen.GetHinweisliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                        Me.ErrorSchnittstelle.GetHinweisliste.AddRange(satSerienDaten.GetHEErrorListen.GetHinweisliste)
                    End If

                    If satSerienDaten.GetHEErrorListen.FehlerVorhanden Then
                        satSerienDaten.GetHEErrorListen.GetFehlerliste.Add("--> festgestellt in Zeile " & lineNumber.ToString)
                        Me.ErrorSchnittstelle.GetFehlerliste.AddRange(satSerienDaten.GetHEErrorListen.GetFehlerliste)
                        LFZLogMessage = satSerienDaten.GetHEErrorListen.GetTextLetzterFehler
                        Throw New Microsoft.VisualBasic.FileIO.MalformedLineException
                    Else
                        arlRecord.Add(satSerienDaten)
                    End If


                Catch ex As MalformedLineException

                    ' Same line arithmetic as above: the first data row of a file without a title
                    ' is announced as Datenzeile 2.
                    MsgBox("Datenzeile " & (lineNumber + 1).ToString & " ist ungültig und wird übergangen.")
                End Try

            End While
        End Using

        Return arlRecord

    End Function

    '''<summary>
    '''  DatensatzVollerhebung befüllen und prüfen. <br />
    ''' Hier sind die Codes für Vollerhebung standardisiert.<br />
    '''</summary>  
    '''<returns> DatensatzVollerhebung </returns>   
    '''<remarks>
    ''' 1	05.08.2008	Created
    ''' 2	18.08.2008	TextFileParser Methode ReadLine für einzelne und übergangene Datenzeilen
    '''	3	04.09.2008	Error-Meldung und Fehlerzählung in den Datensatz integriert; BaumartCode mit Baumartcodes der Holzerntedatenbank
    ''' 4	31.10.2008	Parsing VollErhebung auf TextDatei umgebaut;
    ''' 5	04.11.2009	NFK aus Datensatz raus nehmen, da nicht identifizierbar
    '''	6	13.11.2009	Datenaufbereitung ReadRecord...() Methoden jetzt inklusive CheckBaumartcode und CheckGuete
    '''</remarks>
    Private Function ReadRecordTextdateiVoll(ByVal currentRow() As String, _
                                            ByVal BACodeGruppeID As Integer) _
                                   As DatensatzVollerhebung

        ' Maps one split line by position: 0 stand ID, 1 import species code, 2 BHD, 3 height, 4
        ' count, 5 branch-free shaft length, 6 description. With more than 8 fields it also reads
        ' 7 crown-break flag, 8 XHolzLaenge_m, 9 to 13 grade and length of the sections, 14 D7 and
        ' 15 model cut ID. With more than 17 fields it also reads 16 and 17, the collective ID and
        ' text. A row needs at least seven fields; a shorter one throws IndexOutOfRangeException,
        ' which is caught below, and the reader returns Nothing.
        Dim errBaumartCheck As String
        Dim satSerienDaten As DatensatzVollerhebung = New DatensatzVollerhebung()
        Dim shtGueteWert As Short

        Try
            With satSerienDaten
                ' Empty or blank fields are skipped, so the property keeps its default: Nothing
                ' for strings and 0 for numbers.
                If String.IsNullOrEmpty(currentRow(0).Trim) = False Then
                    .KennungBestand = currentRow(0)
                End If

                If String.IsNullOrEmpty(currentRow(1).Trim) = False Then
                    ' TryParse writes 0 on failure, so a non-numeric code becomes 0 without an
                    ' exception, and CheckBaumart then reports it.
                    Short.TryParse(currentRow(1), .BaumartCodeFremd)
                End If

                'Baumartcodes übernehmen und gegen Spektrum prüfen
                If BACodeGruppeID <= 1 Then
                    ' Group 1 or below takes the import code unchanged. Other groups translate it
                    ' through htBACodeHolzernte, which was loaded for the group given to the
                    ' constructor.
                    .BaumartCodeHolzernte = .BaumartCodeFremd
                Else
                    .BaumartCodeHolzernte = htBACodeHolzernte(.BaumartCodeFremd)
                End If

                ' Prüfung des Baumartcodes und Rückgabe einer ggf. Fehlermeldung
                errBaumartCheck = CheckBaumart(.BaumartCodeHolzernte, BACodeGruppeID)
                ' IsNot compares references. CheckBaumart returns the String.Empty instance on
                ' success, so only a message it built passes this test.
                If errBaumartCheck IsNot String.Empty Then
                    satSerienDaten.GetHEErrorListen.FehlerHinzufügen(errBaumartCheck)
                End If

                If String.IsNullOrEmpty(currentRow(2).Trim) = False Then
                    ' Parsed with the current culture as written, unlike the CSV reader, which
                    ' first turns points into commas. The species code is already set, so the BHD
                    ' and height setters can name it in their range hints.
                    Single.TryParse(currentRow(2), .BHD_cm)
                End If
                If String.IsNullOrEmpty(currentRow(3).Trim) = False Then
                    Single.TryParse(currentRow(3), .Hoehe_m)
                End If
                If String.IsNullOrEmpty(currentRow(4).Trim) = False Then
                    Integer.TryParse(currentRow(4), .Anzahl)
                End If
                If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                    Single.TryParse(currentRow(5), .AstfreieSchaftlaenge_m)
                End If

                ' FehlerSL is shared by all rows of one file. CheckSchaftLaenge issues the
                ' missing-length hint only once, while its shaft-longer-than-height check runs
                ' for every row.
                ' fehlt astfreie Schaftlange noch anderweitig auf Konsistenz prüfen 
                Call CheckSchaftLaenge(FehlerSL, satSerienDaten)

                ' Read after CheckSchaftLaenge, which does not use the description.
                If String.IsNullOrEmpty(currentRow(6).Trim) = False Then
                    .Beschreibung = currentRow(6)
                End If

                ' More than 8 fields switches on the quality block, which then reads up to index
                ' 15. A row with 9 to 15 fields throws inside the block, and the handler below
                ' drops the whole record.
                If currentRow.Length > 8 Then
                    ' Reset for each row so a missing crown-break field means False. Only the
                    ' value 1 sets Kronenbruch; 0 and 2 both give False.
                    shtGueteWert = 0
                    If String.IsNullOrEmpty(currentRow(7).Trim) = False Then
                        Short.TryParse(currentRow(7), shtGueteWert)
                    End If
                    .Kronenbruch = (shtGueteWert = 1)
                    If String.IsNullOrEmpty(currentRow(8).Trim) = False Then
                        Single.TryParse(currentRow(8), .XHolzLaenge_m)
                    End If
                    If String.IsNullOrEmpty(currentRow(9).Trim) = False Then
                        Short.TryParse(currentRow(9), .GueteIdAbschnitt1)
                    End If
                    If String.IsNullOrEmpty(currentRow(10).Trim) = False Then
                        Single.TryParse(currentRow(10), .LaengeAbschnitt1_m)
                    End If
                    If String.IsNullOrEmpty(currentRow(11).Trim) = False Then
                        Short.TryParse(currentRow(11), .GueteIdAbschnitt2)
                    End If
                    If String.IsNullOrEmpty(currentRow(12).Trim) = False Then
                        Single.TryParse(currentRow(12), .LaengeAbschnitt2_m)
                    End If
                    If String.IsNullOrEmpty(currentRow(13).Trim) = False Then
                        Short.TryParse(currentRow(13), .GueteIdAbschnitt3)
                    End If
                    If String.IsNullOrEmpty(currentRow(14).Trim) = False Then
                        Single.TryParse(currentRow(14), .D7_cm)
                    End If
                    ' Grades are checked only inside this block, so records from rows with 8 or
                    ' fewer fields are never graded.
                    Call CheckGuete(.GueteIdAbschnitt1, satSerienDaten)
                    Call CheckGuete(.GueteIdAbschnitt2, satSerienDaten)
                    Call CheckGuete(.GueteIdAbschnitt3, satSerienDaten)
                    Call CheckGueten(.GueteIdAbschnitt1, .GueteIdAbschnitt2, .GueteIdAbschnitt3, satSerienDaten)

                    ' Needs BHD, height and D7 to be parsed already, which is why it runs after
                    ' index 14.
                    Call CheckD7(satSerienDaten)

                    If String.IsNullOrEmpty(currentRow(15).Trim) = False Then
                        ' Long.TryParse writes into the Integer property through a temporary. A
                        ' value beyond the Integer range throws on the way back, is caught by the
                        ' general handler, and the record is dropped; unparsable text gives 0.
                        Long.TryParse(currentRow(15), .HiebIdModell)
                    End If

                    ' The collective fields need more than 17 fields; with 16 or 17 fields they
                    ' keep their defaults.
                    If currentRow.Length > 17 Then
                        If String.IsNullOrEmpty(currentRow(16).Trim) = False Then
                            Short.TryParse(currentRow(16), .KollektivID)
                        End If

                        If String.IsNullOrEmpty(currentRow(17).Trim) = False Then
                            .KollektivBeschreibung = currentRow(17)
                        End If
                    End If

                End If

            End With

        Catch ex2 As System.FormatException

            'Wenn ein Satzelement sich nicht parsen lässt, ist der Datensatz nicht verwertbar
            satSerienDaten = Nothing
            ' This text goes straight to ErrorSchnittstelle without a line number, because the
            ' parse loop skips Nothing records before it adds its suffix.
            Me.ErrorSchnittstelle.FehlerHinzufügen("Externe Schnittstelle verletzt Formatregeln. (Routine ReadRecordTextdateiVoll)")

        Catch ex As Exception
            ' Any other exception, such as a short row, also drops the record. The time, source,
            ' method and stack trace go into the shared error list.
            satSerienDaten = Nothing
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            Me.ErrorSchnittstelle.FehlerHinzufügen(strMessage)

        Finally

        End Try

        Return satSerienDaten

    End Function

    '''<summary>
    ''' DatensatzVollerhebung befüllen und prüfen.
    '''</summary>
    '''<param name="currentRow">aktuelle Datenzeile</param>
    '''<param name="BACodeGruppeID">Baumartcodegruppe ID</param>
    '''<remarks></remarks>
    Private Function ReadRecordCSVdateiVoll(ByVal currentRow() As String, _
                                             ByVal BACodeGruppeID As Integer) _
                                    As DatensatzVollerhebung

        ' Same column layout and checks as ReadRecordTextdateiVoll, with these differences.
        ' Decimal fields have points replaced by commas before parsing, and the description is
        ' read before CheckSchaftLaenge. The model cut ID is parsed as Integer. Only
        ' IndexOutOfRangeException is handled, so any other exception travels through
        ' ParseTextFile and ImportTextdatei to their caller.
        Dim errBaumartCheck As String
        Dim satSerienDaten As DatensatzVollerhebung = New DatensatzVollerhebung()
        Dim shtGueteWert As Short

        Try
        With satSerienDaten
            If String.IsNullOrEmpty(currentRow(0).Trim) = False Then
                .KennungBestand = currentRow(0)
            End If

            If String.IsNullOrEmpty(currentRow(1).Trim) = False Then
                Short.TryParse(currentRow(1), .BaumartCodeFremd)
            End If

            'Baumartcodes übernehmen und gegen Spektrum prüfen
            If BACodeGruppeID <= 1 Then
                .BaumartCodeHolzernte = .BaumartCodeFremd
            Else
                .BaumartCodeHolzernte = htBACodeHolzernte(.BaumartCodeFremd)
            End If

            errBaumartCheck = CheckBaumart(.BaumartCodeHolzernte, BACodeGruppeID)
            If errBaumartCheck IsNot String.Empty Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen(errBaumartCheck)
            End If

            If String.IsNullOrEmpty(currentRow(2).Trim) = False Then
                ' Example: "32.5" becomes "32,5" and parses as 32.5 under a culture whose decimal
                ' separator is a comma. Under other cultures the result follows their separator
                ' rules.
                Single.TryParse(currentRow(2).Replace(".", ","), .BHD_cm)
            End If
            If String.IsNullOrEmpty(currentRow(3).Trim) = False Then
                Single.TryParse(currentRow(3).Replace(".", ","), .Hoehe_m)
            End If
            If String.IsNullOrEmpty(currentRow(4).Trim) = False Then
                ' Counts must be whole numbers: "3.0" fails Integer.TryParse and leaves 0.
                Integer.TryParse(currentRow(4), .Anzahl)
            End If
            If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                Single.TryParse(currentRow(5).Replace(".", ","), .AstfreieSchaftlaenge_m)
            End If

            If String.IsNullOrEmpty(currentRow(6).Trim) = False Then
                .Beschreibung = currentRow(6)
            End If

            ' fehlt astfreie Schaftlange noch anderweitig auf Konsistenz prüfen 
            Call CheckSchaftLaenge(FehlerSL, satSerienDaten)

            ' Rows with more than 8 fields must supply indices 7 to 15. A missing column throws
            ' IndexOutOfRangeException, which the Catch below turns into a Nothing record.
            If currentRow.Length > 8 Then
                ' Same crown-break rule as the text reader: only 1 gives True.
                shtGueteWert = 0
                If String.IsNullOrEmpty(currentRow(7).Trim) = False Then
                    Short.TryParse(currentRow(7), shtGueteWert)
                End If
                .Kronenbruch = (shtGueteWert = 1)
                If String.IsNullOrEmpty(currentRow(8).Trim) = False Then
                    Single.TryParse(currentRow(8).Replace(".", ","), .XHolzLaenge_m)
                End If
                If String.IsNullOrEmpty(currentRow(9).Trim) = False Then
                    Short.TryParse(currentRow(9), .GueteIdAbschnitt1)
                End If
                If String.IsNullOrEmpty(currentRow(10).Trim) = False Then
                    Single.TryParse(currentRow(10).Replace(".", ","), .LaengeAbschnitt1_m)
                End If
                If String.IsNullOrEmpty(currentRow(11).Trim) = False Then
                    Short.TryParse(currentRow(11), .GueteIdAbschnitt2)
                End If
                If String.IsNullOrEmpty(currentRow(12).Trim) = False Then
                    Single.TryParse(currentRow(12).Replace(".", ","), .LaengeAbschnitt2_m)
                End If
                If String.IsNullOrEmpty(currentRow(13).Trim) = False Then
                    Short.TryParse(currentRow(13), .GueteIdAbschnitt3)
                End If
                If String.IsNullOrEmpty(currentRow(14).Trim) = False Then
                    Single.TryParse(currentRow(14).Replace(".", ","), .D7_cm)
                End If
                Call CheckGuete(.GueteIdAbschnitt1, satSerienDaten)
                Call CheckGuete(.GueteIdAbschnitt2, satSerienDaten)
                Call CheckGuete(.GueteIdAbschnitt3, satSerienDaten)
                Call CheckGueten(.GueteIdAbschnitt1, .GueteIdAbschnitt2, .GueteIdAbschnitt3, satSerienDaten)

                Call CheckD7(satSerienDaten)

                If String.IsNullOrEmpty(currentRow(15).Trim) = False Then
                    ' Integer.TryParse here, so a value beyond the Integer range gives 0 and the
                    ' record is kept.
                    Integer.TryParse(currentRow(15), .HiebIdModell)
                End If

                If currentRow.Length > 17 Then
                    If String.IsNullOrEmpty(currentRow(16).Trim) = False Then
                        Short.TryParse(currentRow(16), .KollektivID)
                    End If

                    If String.IsNullOrEmpty(currentRow(17).Trim) = False Then
                        .KollektivBeschreibung = currentRow(17)
                    End If
                End If

            End If

        End With

        Catch ex As IndexOutOfRangeException
            ' Rows that are too short become Nothing, which ParseTextFile skips; this message
            ' carries no line number.
            satSerienDaten = Nothing
            Me.ErrorSchnittstelle.FehlerHinzufügen("Externe Schnittstelle verletzt Formatregeln. (Routine ReadRecordCSVdateiVoll)")
        End Try

        Return satSerienDaten

    End Function

    '''<summary>
    '''  DatensatzSchaetzung befüllen und prüfen. <br />
    ''' Hier sind die Codes für Schätzung standardisiert.
    '''</summary>   
    '''<remarks>
    ''' 1	05.08.2008	Created
    ''' 2	18.08.2008	TextFileParser Methode ReadLine für einzelne und übergangene Datenzeilen
    ''' 3	19.08.2008	Error-Meldung und Fehlerzählung in den Datensatz integriert; BaumartCode mit Baumartcodes der Holzerntedatenbank
    ''' 4	31.10.2008	Parsing auf Schätzung-Textdatei umgebaut;
    '''	5	04.11.2009	NFK raus genommen, da nicht identifizierbar
    ''' 6	13.11.2009	Datenaufbereitung ReadRecord...() Methoden jetzt inklusive CheckBaumartcode
    '''</remarks>
    Private Function ReadRecordTextdateiSchaetzung(ByVal currentRow() As String, _
                                             ByVal BACodeGruppeID As Integer) _
                                    As DatensatzSchaetzung

        ' This local is always True. It serves as the second Case label below, so that branch is
        ' taken when FlagEnergieholzPotential is True.
        Dim bolStartfileLiegt001 As Boolean = True
        Dim errBaumartCheck As String
        Dim satSerienDaten As DatensatzSchaetzung = New DatensatzSchaetzung()

        ' Column layout: 0 numeric stand ID, 1 import species code, 2 mean BHD, 3 mean height, 4
        ' harvest amount, 5 model cut ID or area depending on FlagEnergieholzPotential. Column 6
        ' is the description, and 7 and 8 are the collective ID and text when the row has more
        ' than 8 fields. There is no exception handler, so a row with fewer than six fields throws
        ' IndexOutOfRangeException out through ParseTextFile, whose handler takes only
        ' MalformedLineException.
        With satSerienDaten
            If String.IsNullOrEmpty(currentRow(0).Trim) = False Then
                ' KennungBestand is a Short in estimate records, so a non-numeric stand ID becomes
                ' 0 here without any message.
                Short.TryParse(currentRow(0), .KennungBestand)
            End If

            If String.IsNullOrEmpty(currentRow(1).Trim) = False Then
                Short.TryParse(currentRow(1), .BaumartCodeFremd)
            End If
            'Baumartcodes übernehmen und gegen Spektrum prüfen
            If BACodeGruppeID <= 1 Then
                .BaumartCodeHolzernte = .BaumartCodeFremd
            Else
                .BaumartCodeHolzernte = htBACodeHolzernte(.BaumartCodeFremd)
            End If

            errBaumartCheck = CheckBaumart(.BaumartCodeHolzernte, BACodeGruppeID)
            If errBaumartCheck IsNot String.Empty Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen(errBaumartCheck)
            End If
            If String.IsNullOrEmpty(currentRow(2).Trim) = False Then
                Single.TryParse(currentRow(2), .MittlBHD_cm)
            End If
            If String.IsNullOrEmpty(currentRow(3).Trim) = False Then
                Single.TryParse(currentRow(3), .MittlHoehe_m)
            End If
            If String.IsNullOrEmpty(currentRow(4).Trim) = False Then
                Integer.TryParse(currentRow(4), .MengeAushieb)
            End If

            ' Evaluated as each row is read, so column 5 follows the flag's value at this moment.
            Select Case FlagEnergieholzPotential
                Case False
                    ' Non-integer text is reported as an error, so the row is skipped. The CSV
                    ' reader uses TryParse here and gets 0 instead.
                    If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                        'Prüfung an dieser Stelle und Übernahme: Hiebmodell-ID betreffend- 
                        If Not Integer.TryParse(currentRow(5), .HiebIdModell) Then
                            satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                                "Fehler Importdatensatz: fehlerhafte Hiebmodell-ID. (KennungBestand=" _
                                & satSerienDaten.KennungBestand & ", BaumartID=" _
                                & satSerienDaten.BaumartCodeHolzernte & ")")
                        End If
                    End If
                Case bolStartfileLiegt001
                    If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                        Single.TryParse(currentRow(5), .Flaeche_ha)
                    End If
                    ' With the energy-wood option an area is required. Empty, unparsable, 0 or
                    ' negative values give an error: 0.5 passes, and 0 fails.
                    If .Flaeche_ha < 0.000000001 Then
                        satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                            "Fehler Importdatensatz: keine bzw. fehlerhafte Flächenangabe . (KennungBestand=" _
                            & satSerienDaten.KennungBestand & ", BaumartID=" _
                            & satSerienDaten.BaumartCodeHolzernte & ")")
                    End If
            End Select

            ' The description is optional; with exactly six fields the row ends after column 5.
            If currentRow.Length > 6 Then
                If String.IsNullOrEmpty(currentRow(6).Trim) = False Then
                    .Beschreibung = currentRow(6)
                End If
            End If

            ' Both collective columns are read only when the row has at least nine fields.
            If currentRow.Length > 8 Then
                If String.IsNullOrEmpty(currentRow(7).Trim) = False Then
                    Short.TryParse(currentRow(7), .KollektivID)
                End If
                If String.IsNullOrEmpty(currentRow(8).Trim) = False Then
                    .KollektivBeschreibung = currentRow(8)
                End If
            End If

            ' Mean BHD must exceed 6, so 6.5 passes although the message names 7 cm. An empty BHD
            ' leaves 0 and fails.
            If .MittlBHD_cm <= 6 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                    "Fehler Importdatensatz: BHD kleiner 7 cm nicht erlaubt. (KennungBestand=" _
                    & satSerienDaten.KennungBestand & ", BaumartID=" _
                    & satSerienDaten.BaumartCodeHolzernte & ")")
            End If

            ' A height of 0 counts as missing and is allowed. Only values above 0 up to 1 m are
            ' rejected: 0.8 fails and 1.2 passes.
            If .MittlHoehe_m > 0 And .MittlHoehe_m <= 1 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                    "Fehler Importdatensatz: mittlere Höhe muß größer als 1 m sein. (KennungBestand=" _
                    & satSerienDaten.KennungBestand & ", BaumartID=" _
                    & satSerienDaten.BaumartCodeHolzernte & ")")
            End If
            ' Example: "12.5" in column 4 fails Integer.TryParse, leaves 0 and produces this
            ' error, which is why the message mentions decimal numbers. Negative amounts are not
            ' caught by this test.
            If .MengeAushieb = 0 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                    "Fehler Importdatensatz: MengeAushieb muß größer 0 sein, oder ist als Kommazahl in der" _
                    & " Importdatei vorhanden (sollte Ganzzahl sein). (" _
                    & "KennungBestand=" _
                    & satSerienDaten.KennungBestand & ", BaumartID=" _
                    & satSerienDaten.BaumartCodeHolzernte & ")")
            End If

        End With

        ' All findings here are errors, so any failed check keeps the record out of the result
        ' list.
        Return satSerienDaten

    End Function
    ''' <summary>
    ''' DatensatzSchaetzung aus CSV-Datei einlesen <br />
    ''' siehe auch Schätzung-Textdatei<br />
    ''' </summary>
    ''' <param name="currentRow">aktuelle Datenzeile</param>
    ''' <param name="BACodeGruppeID">Baumartcodegruppe ID</param>
    ''' <returns>DatensatzSchaetzung</returns>
    ''' <history>
    ''' 	13.11.2009	Datenaufbereitung ReadRecord...() Methoden jetzt inklusive CheckBaumartcode
    ''' </history>
    Private Function ReadRecordCSVdateiSchaetzung(ByVal currentRow() As String, _
                                            ByVal BACodeGruppeID As Integer) _
                                   As DatensatzSchaetzung

        ' Mirrors the text estimate reader, except that decimal fields have points replaced by
        ' commas before parsing. Like that reader it has no exception handler, so a row with fewer
        ' than six fields throws out to the caller.
        Dim bolStartfileLiegt001 As Boolean = True
        Dim errBaumartCheck As String
        Dim satSerienDaten As DatensatzSchaetzung = New DatensatzSchaetzung()

        With satSerienDaten
            If String.IsNullOrEmpty(currentRow(0).Trim) = False Then
                Short.TryParse(currentRow(0), .KennungBestand)
            End If

            If String.IsNullOrEmpty(currentRow(1).Trim) = False Then
                Short.TryParse(currentRow(1), .BaumartCodeFremd)
            End If

            'Baumartcodes übernehmen und gegen Spektrum prüfen
            If BACodeGruppeID <= 1 Then
                .BaumartCodeHolzernte = .BaumartCodeFremd
            Else
                .BaumartCodeHolzernte = htBACodeHolzernte(.BaumartCodeFremd)
            End If

            errBaumartCheck = CheckBaumart(.BaumartCodeHolzernte, BACodeGruppeID)
            If errBaumartCheck IsNot String.Empty Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen(errBaumartCheck)
            End If

            If String.IsNullOrEmpty(currentRow(2).Trim) = False Then
                Single.TryParse(currentRow(2).Replace(".", ","), .MittlBHD_cm)
            End If
            If String.IsNullOrEmpty(currentRow(3).Trim) = False Then
                Single.TryParse(currentRow(3).Replace(".", ","), .MittlHoehe_m)
            End If
            If String.IsNullOrEmpty(currentRow(4).Trim) = False Then
                Integer.TryParse(currentRow(4), .MengeAushieb)
            End If

            Select Case FlagEnergieholzPotential
                Case False
                    If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                        'Prüfung an dieser Stelle und Übernahme: Hiebmodell-ID betreffend- 
                        Integer.TryParse(currentRow(5), .HiebIdModell)
                    End If
                Case bolStartfileLiegt001
                    If String.IsNullOrEmpty(currentRow(5).Trim) = False Then
                        ' The area uses the same point-to-comma conversion, so "0.25" becomes 0.25
                        ' ha under a comma-decimal culture and passes the area check.
                        Single.TryParse(currentRow(5).Replace(".", ","), .Flaeche_ha)
                    End If
                    If .Flaeche_ha < 0.000000001 Then
                        satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                            "Fehler Importdatensatz: keine bzw. fehlerhafte Flächenangabe . (KennungBestand=" _
                            & satSerienDaten.KennungBestand & ", BaumartID=" _
                            & satSerienDaten.BaumartCodeHolzernte & ")")
                    End If
            End Select

            If currentRow.Length > 6 Then
                If String.IsNullOrEmpty(currentRow(6).Trim) = False Then
                    .Beschreibung = currentRow(6)
                End If
            End If

            If currentRow.Length > 8 Then
                If String.IsNullOrEmpty(currentRow(7).Trim) = False Then
                    Short.TryParse(currentRow(7), .KollektivID)
                End If
                If String.IsNullOrEmpty(currentRow(8).Trim) = False Then
                    .KollektivBeschreibung = currentRow(8)
                End If
            End If
            ' Same plausibility limits as the text reader: mean BHD above 6, height not in (0, 1],
            ' and an amount other than 0.
            If .MittlBHD_cm <= 6 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                    "Fehler Importdatensatz: BHD kleiner 7 cm nicht erlaubt. ( " _
                    & "KennungBestand=" _
                    & satSerienDaten.KennungBestand & ", BaumartID=" _
                    & satSerienDaten.BaumartCodeHolzernte & ")")
            End If
            If .MittlHoehe_m > 0 And .MittlHoehe_m <= 1 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                     "Fehler Importdatensatz: mittlerer Höhe muß größer als 1 m sein. (" _
                     & "KennungBestand=" _
                     & satSerienDaten.KennungBestand & ", BaumartID=" _
                     & satSerienDaten.BaumartCodeHolzernte & ")")
            End If
            If .MengeAushieb = 0 Then
                satSerienDaten.GetHEErrorListen.FehlerHinzufügen( _
                    "Fehler Importdatensatz: MengeAushieb muß größer 0 sein, oder ist als Kommazahl in der" _
                    & " Importdatei vorhanden (sollte Ganzzahl sein). (" _
                    & "KennungBestand=" _
                    & satSerienDaten.KennungBestand & ", BaumartID=" _
                    & satSerienDaten.BaumartCodeHolzernte & ")")
            End If

        End With

        Return satSerienDaten

    End Function


#Region "OLEDb-Import"
    ''' <summary>
    ''' Import einer externen Datenbanktabelle (Vollerhebung)
    ''' </summary>
    ''' <param name="Dateiname">Name der extern einzulesenden Datei/ Datenbank</param>
    ''' <param name="Tabellenname">Name der extern einzulesenden Datenbanktabelle</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	23.08.2008	Created
    '''     04.09.2008  Sub an clsEPASchnittstellen verlagert
    '''     05.09.2008  Nach validieren der Schnittstelle erfolgt der Zugriff auf die Quelldatei, bzw. auf die
    ''' 							Quelldatentabelle in der externen Datenquelle.
    '''	    04.11.2009	NFK aus Datensatz raus nehmen etc. 
    ''' </history>
    Public Sub ImportOLEDbTabelleVollerhebung(ByVal Dateiname As String, ByVal Tabellenname As String)

        ' Reads a whole external table, checks each row like the text readers do, and writes the
        ' accepted rows into M0SerienExternVoll in one Update. Source columns are taken by
        ' position, so the external table must follow the text column order; columns 7 to 17 are
        ' optional from the right. Rows with errors are left out, and their hints and errors go to
        ' ErrorSchnittstelle without line numbers.
        Dim cnKJ As OleDbConnection = Nothing
        Dim strSQLString As String
        '**********************************************************************
        Try
            ' The source type follows the file extension, compared in lower case. Any other
            ' extension leaves cnKJ as Nothing, and the Open call below then throws into the
            ' general handler.
            If Dateiname.ToString.ToLower.EndsWith(".mdb") Then
                cnKJ = GetConnectionMDB(Dateiname)
            End If
            If Dateiname.ToString.ToLower.EndsWith(".udl") Then
                cnKJ = GetConnectionUDL(Dateiname)

            End If

            ' The table name is placed into the SQL text as given, so any quoting a name needs
            ' must already be part of Tabellenname.
            Dim strDSQLstring As String = "SELECT * FROM " & Tabellenname
            Dim cmdDSQLrecords As New OleDbCommand(strDSQLstring, cnKJ)

            Dim dadRecoKJ As New OleDbDataAdapter(cmdDSQLrecords)

            Dim dstTmp As New DataSet
            Dim tblrecords As New DataTable

            ' Connection öffnen und Source-Tabelle füllen
            cnKJ.Open()

            ' The SELECT runs once here and again inside Fill; only the result of Fill is used.
            cmdDSQLrecords.ExecuteNonQuery()

            ' Fill on an already open connection leaves it open; the Finally block closes it.
            dadRecoKJ.Fill(dstTmp, "SerienDaten")

            tblrecords = dstTmp.Tables("SerienDaten")

            ' The work table is cleared before any source row is checked, so an exception later in
            ' this method leaves it empty.
            clsDbEPA.DeleteTabelleWork("M0SerienExternVoll")

            ' connDbHieb is opened here if needed and stays open after the method; only cnKJ is
            ' closed.
            If connDbHieb.State = ConnectionState.Closed Then
                connDbHieb.Open()
            End If

            strSQLString = "SELECT * FROM M0SerienExternVoll;"
            Dim cmdSQL As New OleDbCommand(strSQLString, connDbHieb)
            Dim daSQL As New OleDbDataAdapter(cmdSQL)

            ' Loading the target table into the same DataSet supplies the schema for NewRow. The
            ' command builder below derives the insert command from the SELECT of daSQL so that
            ' Update can write the new rows.
            daSQL.Fill(dstTmp, "M0SerienExternVoll")

            Dim cmdb As New OleDbCommandBuilder(daSQL)
            Dim i As Integer = 0

            Dim satVoll As DatensatzVollerhebung
            Dim strBaumartCode As String

            ' Convert calls throw on values of the wrong type, such as text in a numeric column.
            ' That ends the whole import in the handler below before Update runs.
            For Each dRow As DataRow In tblrecords.Rows
                satVoll = New DatensatzVollerhebung()

                With satVoll
                    If Not TypeOf dRow(0) Is DBNull Then
                        .KennungBestand = Convert.ToString(dRow(0))
                    End If

                    If Not TypeOf dRow(1) Is DBNull Then
                        .BaumartCodeFremd = Convert.ToInt16(dRow(1))
                    End If
                    If Not TypeOf dRow(2) Is DBNull Then
                        .BHD_cm = Convert.ToSingle(dRow(2))
                    End If
                    If Not TypeOf dRow(3) Is DBNull Then
                        .Hoehe_m = Convert.ToSingle(dRow(3))
                    End If
                    If Not TypeOf dRow(4) Is DBNull Then
                        .Anzahl = Convert.ToInt32(dRow(4))
                    End If
                    If Not TypeOf dRow(5) Is DBNull Then
                        .AstfreieSchaftlaenge_m = Convert.ToSingle(dRow(5))
                    End If
                    If Not TypeOf dRow(6) Is DBNull Then
                        .Beschreibung = Convert.ToString(dRow(6))
                    End If
                    ' Optional columns are tested against the source table's column count, so
                    ' column n is read only when the table has more than n columns.
                    If tblrecords.Columns.Count > 7 Then
                        If Not TypeOf dRow(7) Is DBNull Then
                            ' True only for a cell equal to 1; the comparison is resolved at run
                            ' time on the boxed cell value.
                            .Kronenbruch = Convert.ToBoolean((dRow(7) = 1))
                        End If
                    End If
                    If tblrecords.Columns.Count > 8 Then
                        If Not TypeOf dRow(8) Is DBNull Then
                            .XHolzLaenge_m = Convert.ToSingle(dRow(8))
                        End If
                    End If
                    If tblrecords.Columns.Count > 9 Then
                        If Not TypeOf dRow(9) Is DBNull Then
                            .GueteIdAbschnitt1 = Convert.ToInt16(dRow(9))
                        End If
                    End If
                    If tblrecords.Columns.Count > 10 Then
                        If Not TypeOf dRow(10) Is DBNull Then
                            .LaengeAbschnitt1_m = Convert.ToSingle(dRow(10))
                        End If
                    End If
                    If tblrecords.Columns.Count > 11 Then
                        If Not TypeOf dRow(11) Is DBNull Then
                            .GueteIdAbschnitt2 = Convert.ToInt16(dRow(11))
                        End If
                    End If
                    If tblrecords.Columns.Count > 12 Then
                        If Not TypeOf dRow(12) Is DBNull Then
                            .LaengeAbschnitt2_m = Convert.ToSingle(dRow(12))
                        End If
                    End If
                    If tblrecords.Columns.Count > 13 Then
                        If Not TypeOf dRow(13) Is DBNull Then
                            .GueteIdAbschnitt3 = Convert.ToInt16(dRow(13))
                        End If
                    End If
                    If tblrecords.Columns.Count > 14 Then
                        If Not TypeOf dRow(14) Is DBNull Then
                            .D7_cm = Convert.ToSingle(dRow(14))
                        End If
                    End If
                    If tblrecords.Columns.Count > 15 Then
                        If Not TypeOf dRow(15) Is DBNull Then
                            .HiebIdModell = Convert.ToInt32(dRow(15))
                        End If
                    End If
                    If tblrecords.Columns.Count > 16 Then
                        If Not TypeOf dRow(16) Is DBNull Then
                            .KollektivID = Convert.ToInt16(dRow(16))
                        End If
                    End If
                    If tblrecords.Columns.Count > 17 Then
                        If Not TypeOf dRow(17) Is DBNull Then
                            .KollektivBeschreibung = Convert.ToString(dRow(17))
                        End If
                    End If
                    ' Set after the measurement columns. The BHD and height setters read
                    ' BaumartCodeHolzernte when they write their hints, and at that point it is
                    ' still 0.
                    If shtBaumartCodeGruppeID <= 1 Then
                        .BaumartCodeHolzernte = .BaumartCodeFremd
                    Else
                        .BaumartCodeHolzernte = htBACodeHolzernte(.BaumartCodeFremd)
                    End If

                    ' Prüfung des Baumartcodes und Rückgabe einer ggf. Fehlermeldung
                    strBaumartCode = CheckBaumart(.BaumartCodeHolzernte, shtBaumartCodeGruppeID)
                    If strBaumartCode IsNot String.Empty Then
                        satVoll.GetHEErrorListen.FehlerHinzufügen(strBaumartCode)
                    End If

                    ' Unlike the text readers, grades and D7 are checked for every row, even when
                    ' the optional columns are absent and the values are 0. CheckSchaftLaenge is
                    ' not called on this path.
                    Call CheckGuete(.GueteIdAbschnitt1, satVoll)
                    Call CheckGuete(.GueteIdAbschnitt2, satVoll)
                    Call CheckGuete(.GueteIdAbschnitt3, satVoll)
                    Call CheckGueten(.GueteIdAbschnitt1, .GueteIdAbschnitt2, .GueteIdAbschnitt3, satVoll)

                    Call CheckD7(satVoll)

                End With

                If satVoll.GetHEErrorListen.HinweisVorhanden Then
                    Me.ErrorSchnittstelle.GetHinweisliste.AddRange(satVoll.GetHEErrorListen.GetHinweisliste)
                End If
                If satVoll.GetHEErrorListen.FehlerVorhanden Then
                    Me.ErrorSchnittstelle.GetFehlerliste.AddRange(satVoll.GetHEErrorListen.GetFehlerliste)
                    ' Rejected rows do not advance i, so accepted rows get consecutive IDs; if the
                    ' second source row fails, the third becomes ID 2.
                    Continue For
                End If

                i += 1
                Dim r As DataRow = dstTmp.Tables("M0SerienExternVoll").NewRow

                r("ID") = i
                r("KennungBestand") = satVoll.KennungBestand
                r("BaumartID") = satVoll.BaumartCodeHolzernte
                r("BHD_cm") = satVoll.BHD_cm
                r("Hoehe_m") = satVoll.Hoehe_m
                r("Anzahl") = satVoll.Anzahl
                r("AstfreieSchaftlaenge_m") = satVoll.AstfreieSchaftlaenge_m
                r("Beschreibung") = satVoll.Beschreibung
                ' Target columns are filled under the same column-count conditions as the reads;
                ' columns left unfilled keep the DataTable default.
                If tblrecords.Columns.Count > 7 Then
                    r("Kronenbruch") = satVoll.Kronenbruch
                End If
                If tblrecords.Columns.Count > 8 Then
                    r("XHolzLaenge_m") = satVoll.XHolzLaenge_m
                End If
                If tblrecords.Columns.Count > 9 Then
                    r("GueteIdAbschnitt1") = satVoll.GueteIdAbschnitt1
                End If
                If tblrecords.Columns.Count > 10 Then
                    r("LaengeAbschnitt1_m") = satVoll.LaengeAbschnitt1_m
                End If
                If tblrecords.Columns.Count > 11 Then
                    r("GueteIdAbschnitt2") = satVoll.GueteIdAbschnitt2
                End If
                If tblrecords.Columns.Count > 12 Then
                    r("LaengeAbschnitt2_m") = satVoll.LaengeAbschnitt2_m
                End If
                If tblrecords.Columns.Count > 13 Then
                    r("GueteIdAbschnitt3") = satVoll.GueteIdAbschnitt3
                End If
                If tblrecords.Columns.Count > 14 Then
                    r("D7_cm") = satVoll.D7_cm
                End If
                If tblrecords.Columns.Count > 15 Then
                    r("ModellHiebID") = satVoll.HiebIdModell
                End If
                If tblrecords.Columns.Count > 16 Then
                    r("KollektivID") = satVoll.KollektivID
                End If
                If tblrecords.Columns.Count > 17 Then
                    r("KollektivBeschreibung") = satVoll.KollektivBeschreibung
                End If

                dstTmp.Tables("M0SerienExternVoll").Rows.Add(r)

            Next

            ' Rows whose checks found an error were skipped; the check messages were copied to
            ' ErrorSchnittstelle.
            daSQL.Update(dstTmp, "M0SerienExternVoll")

            cmdb = Nothing

            ' Closed here and again in Finally; closing an already closed OleDbConnection has no
            ' further effect.
            cnKJ.Close() ' Close the database connection

        Catch ex As Exception
            ' Any failure, such as a missing connection or a conversion error, ends the import
            ' with one message. If it happens before Update, none of the prepared rows is written.
            Dim Meldung As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                        "Externe Datenquelle erfüllt wahrscheinlich nicht die Schnittstellendefinition! ( Meldung: " & ex.Message & ")" & vbCrLf

            Me.ErrorSchnittstelle.FehlerHinzufügen(Meldung)

        Finally
            If cnKJ IsNot Nothing Then
                cnKJ.Close()
            End If


        End Try

    End Sub

    ''' <summary>
    ''' Import einer externen Datenbanktabelle (Schätzung)
    ''' </summary>
    ''' <param name="Dateiname">Name der extern einzulesenden Datei/ Datenbank</param>
    ''' <param name="Tabellenname">Name der extern einzulesenden Datenbanktabelle</param>
    ''' <remarks></remarks>
    Public Sub ImportOLEDbTabelleSchaetzung(ByVal Dateiname As String, ByVal Tabellenname As String)

        ' Estimate counterpart of ImportOLEDbTabelleVollerhebung. Columns 0 to 6 are required, and
        ' 7 and 8 are read only when the table has more than 8 columns. Unlike the full-survey
        ' import, it does not clear the target table first and takes over no hints. It also sets
        ' neither IdSerie nor Flaeche_ha and skips the harvest-amount test. Its IDs start again at
        ' 1 on every call.
        Dim cnKJ As OleDbConnection = Nothing
        Dim strSQLString As String
        Dim strMeldung As String
        '**********************************************************************
        Try
            If Dateiname.ToString.ToLower.EndsWith(".mdb") Then
                cnKJ = GetConnectionMDB(Dateiname)
            End If
            If Dateiname.ToString.ToLower.EndsWith(".udl") Then
                cnKJ = GetConnectionUDL(Dateiname)
            End If

            Dim strDSQLstring As String = "SELECT * FROM " & Tabellenname
            Dim cmdDSQLrecords As New OleDbCommand(strDSQLstring, cnKJ)

            Dim dadRecoKJ As New OleDbDataAdapter(cmdDSQLrecords)

            Dim dstTmp As New DataSet
            Dim tblrecords As New DataTable

            ' Connection öffnen und Source-Tabelle füllen
            cnKJ.Open()

            cmdDSQLrecords.ExecuteNonQuery()

            dadRecoKJ.Fill(dstTmp, "SerienDaten")

            tblrecords = dstTmp.Tables("SerienDaten")

            If connDbHieb.State = ConnectionState.Closed Then
                connDbHieb.Open()
            End If

            strSQLString = "SELECT * FROM M0SerienExternSchaetzung;"
            Dim cmdSQL As New OleDbCommand(strSQLString, connDbHieb)
            Dim daSQL As New OleDbDataAdapter(cmdSQL)

            daSQL.Fill(dstTmp, "M0SerienExternSchaetzung")

            Dim cmdb As New OleDbCommandBuilder(daSQL)
            Dim i As Integer = 0

            Dim satSchaetz As DatensatzSchaetzung
            Dim strBaumartCode As String

            For Each dRow As DataRow In tblrecords.Rows
                satSchaetz = New DatensatzSchaetzung()

                If Not TypeOf dRow(0) Is DBNull Then
                    ' Convert.ToInt16 needs a numeric stand ID here. Text throws FormatException,
                    ' and a value beyond the Short range throws OverflowException; both end the
                    ' import in the handlers below.
                    satSchaetz.KennungBestand = Convert.ToInt16(dRow(0))
                End If
                If Not TypeOf dRow(1) Is DBNull Then
                    satSchaetz.BaumartCodeFremd = Convert.ToInt16(dRow(1))
                End If
                If Not TypeOf dRow(2) Is DBNull Then
                    satSchaetz.MittlBHD_cm = Convert.ToSingle(dRow(2))
                End If
                If Not TypeOf dRow(3) Is DBNull Then
                    satSchaetz.MittlHoehe_m = Convert.ToSingle(dRow(3))
                End If
                If Not TypeOf dRow(4) Is DBNull Then
                    satSchaetz.MengeAushieb = Convert.ToInt32(dRow(4))
                End If
                If Not TypeOf dRow(5) Is DBNull Then
                    ' Column 5 is always read as the model cut ID on this path, whatever
                    ' FlagEnergieholzPotential says.
                    satSchaetz.HiebIdModell = Convert.ToInt32(dRow(5))
                End If
                If Not TypeOf dRow(6) Is DBNull Then
                    satSchaetz.Beschreibung = Convert.ToString(dRow(6))
                End If
                If tblrecords.Columns.Count > 8 AndAlso Not TypeOf dRow(7) Is DBNull Then
                    satSchaetz.KollektivID = Convert.ToInt16(dRow(7))
                End If
                If tblrecords.Columns.Count > 8 AndAlso Not TypeOf dRow(8) Is DBNull Then
                    satSchaetz.KollektivBeschreibung = Convert.ToString(dRow(8))
                End If

                If shtBaumartCodeGruppeID <= 1 Then
                    satSchaetz.BaumartCodeHolzernte = satSchaetz.BaumartCodeFremd
                Else
                    satSchaetz.BaumartCodeHolzernte = htBACodeHolzernte(satSchaetz.BaumartCodeFremd)
                End If

                ' Prüfung des Baumartcodes und Rückgabe einer ggf. Fehlermeldung
                strBaumartCode = CheckBaumart(satSchaetz.BaumartCodeHolzernte, shtBaumartCodeGruppeID)
                If strBaumartCode IsNot String.Empty Then
                    satSchaetz.GetHEErrorListen.FehlerHinzufügen(strBaumartCode)
                End If

                If satSchaetz.MittlBHD_cm <= 6 Then
                    ' DatensatzNr is the number of rows accepted so far, not the source row
                    ' number, so a failing first row reports 0.
                    strMeldung = "Fehler Importdatensatz: BHD kleiner 7 cm nicht erlaubt. ( DatensatzNr=" & i _
                                 & ", KennungBestand=" & satSchaetz.KennungBestand _
                                 & ", BaumartID=" & satSchaetz.BaumartCodeHolzernte & ")"
                    satSchaetz.GetHEErrorListen.FehlerHinzufügen(strMeldung)
                End If
                If satSchaetz.MittlHoehe_m > 0 And satSchaetz.MittlHoehe_m <= 1 Then
                    strMeldung = "Fehler Importdatensatz: mittlerer Höhe muß größer als 1 m sein. ( DatensatzNr=" & i _
                                 & ", KennungBestand=" & satSchaetz.KennungBestand _
                                 & ", BaumartID=" & satSchaetz.BaumartCodeHolzernte & ")"
                    satSchaetz.GetHEErrorListen.FehlerHinzufügen(strMeldung)
                End If
                ' Only errors are copied; hints collected on the record are not taken over on this
                ' path.
                If satSchaetz.GetHEErrorListen.FehlerVorhanden Then
                    Me.ErrorSchnittstelle.GetFehlerliste.AddRange(satSchaetz.GetHEErrorListen.GetFehlerliste)
                    Continue For
                End If

                i += 1
                Dim r As DataRow = dstTmp.Tables("M0SerienExternSchaetzung").NewRow

                r("ID") = i
                r("KennungBestand") = satSchaetz.KennungBestand
                r("BaumartID") = satSchaetz.BaumartCodeHolzernte
                r("MittlBHD_cm") = satSchaetz.MittlBHD_cm
                r("MittlHoehe_m") = satSchaetz.MittlHoehe_m
                r("MengeAushieb") = satSchaetz.MengeAushieb
                r("ModellHiebID") = satSchaetz.HiebIdModell
                r("Beschreibung") = satSchaetz.Beschreibung
                ' The collective columns are written only when the source cell was not DBNull;
                ' otherwise the target cell keeps its default.
                If tblrecords.Columns.Count > 8 AndAlso Not TypeOf dRow(7) Is DBNull Then
                    r("KollektivID") = satSchaetz.KollektivID
                End If
                If tblrecords.Columns.Count > 8 AndAlso Not TypeOf dRow(8) Is DBNull Then
                    r("KollektivBeschreibung") = satSchaetz.KollektivBeschreibung
                End If

                dstTmp.Tables("M0SerienExternSchaetzung").Rows.Add(r)

            Next

            daSQL.Update(dstTmp, "M0SerienExternSchaetzung")

            cmdb = Nothing

            cnKJ.Close() ' Close the database connection

        Catch ex2 As System.FormatException
            ' FormatException gets its own message naming the source. Conversions happen before
            ' Update, so nothing from this call is written.
            Dim strFormatMeldung As String = "Fehler - Import externe Daten: Falsches Format der Datenschnittstelle. Prüfen Sie, ob die externen Daten (aus Datenbank " _
                                             & Dateiname & "/" & Tabellenname _
                                             & " ) die Schnittstellenvorgaben erfüllen. Abbruch des Importvorgangs."
            Me.ErrorSchnittstelle.FehlerHinzufügen(strFormatMeldung)

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            Me.ErrorSchnittstelle.FehlerHinzufügen(strMessage)

        Finally
            If cnKJ IsNot Nothing Then
                cnKJ.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Opens the source, runs the SELECT and fills a local DataSet that is discarded when the
    ''' method returns. The .mdb test here is case-sensitive, unlike the .udl test. There is no
    ''' handler, so a failure propagates to the caller before the Close line is reached.
    ''' </summary>
    Private Sub ZeigeTabelleninhalt(ByVal Dateiname As String, ByVal Tabellenname As String)

        Dim cnKJ As OleDbConnection = Nothing

        If Dateiname.ToString.EndsWith(".mdb") Then
            cnKJ = GetConnectionMDB(Dateiname)
        End If
        If Dateiname.ToString.ToLower.EndsWith(".udl") Then
            cnKJ = GetConnectionUDL(Dateiname)
        End If

        '**********************************************************************
        'Quelle checken
        Dim strDSQLstring As String = "SELECT * FROM " & Tabellenname
        Dim cmdDSQLrecords As New OleDbCommand(strDSQLstring, cnKJ)
        Dim dadRecords As New OleDbDataAdapter(cmdDSQLrecords)

        Dim dstTmp As New DataSet
        Dim tblrecords As New DataTable

        '****************************************************************
        ' Open the database connection
        cnKJ.Open()

        ' Execute the  SQL statement
        cmdDSQLrecords.ExecuteNonQuery()

        dadRecords.Fill(dstTmp, "SerienDaten")

        cnKJ.Close() ' Close the database connection

    End Sub

    ''' <summary>
    ''' Datenverbindung über eine UDL-Datei erstellen
    ''' </summary>
    ''' <param name="Filename">UDL-Datei</param>
    ''' <returns> ConnectionObject</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	18.08.2008	Created
    ''' 	24.04.2008	createConnection und setFilename an Modulgrenze verlegt
    ''' </history>
    Public Shared Function GetConnectionUDL(ByVal Filename As String) As OleDbConnection
        ' Builds an unopened connection whose string points at the UDL file through the File Name
        ' keyword, so the provider settings come from that file when the connection is opened. On
        ' failure it shows a message and returns a connection with an empty connection string,
        ' which then fails on Open. Being Shared, it needs no instance.
        Dim cnUPD As New OleDbConnection
        Dim OleDbCSB As New OleDbConnectionStringBuilder

        Try
            OleDbCSB.FileName = Filename
            cnUPD.ConnectionString = OleDbCSB.ConnectionString
        Catch ex As Exception
            MsgBox("Öffnen einer Datenverbindung mittels UDL-Datei schlug fehl: UDL-Dateiname: " & Filename)
        End Try

        Return cnUPD
    End Function

    ''' <summary>
    ''' Datenverbindung zu einer MS Access Datenbank erstellen
    ''' </summary>
    ''' <param name="Filename">Datenbank-Datei</param>
    ''' <returns>ConnectionObject</returns>
    Function GetConnectionMDB(ByVal Filename As String) As OleDbConnection

        ' Builds an unopened Jet 4.0 connection to the given Access file; callers open and close
        ' it. A failure shows a message and returns the connection without a connection string.
        Dim OleDBcsb As New OleDbConnectionStringBuilder
        Dim connNew As New OleDbConnection

        Try
            ' Erstellung einer neuen Datenbankverbindung

            OleDBcsb.DataSource = Filename
            OleDBcsb.Provider = "Microsoft.Jet.OLEDB.4.0"

            connNew.ConnectionString = OleDBcsb.ConnectionString

        Catch ex As Exception
            MsgBox("Öffnen einer MS Access Datenverbindung schlug fehl: Datenbank-Dateiname: " & Filename)
        End Try

        Return connNew

    End Function

    ''' <summary>
    ''' ImportSerie(Vollerhebung) Insert records from ArrayList into M0SerienExternVoll table 
    ''' </summary>
    ''' <param name="arlRecord">ArrayList</param>
    ''' <remarks></remarks>
    ''' <history>
    '''     03.09.2008	Conventions
    ''' 	04.11.2009	NFK aus Datensatz raus nehmen etc.
    ''' </history>
    Sub InsertM0SerienExternVoll(ByVal arlRecord As ArrayList)
        ' Replaces the contents of M0SerienExternVoll with the given records, numbered 1 to n in
        ' list order. The Count test accepts every list, so only Nothing is turned away, and an
        ' empty list still clears the table. Exceptions go to ErrorSchnittstelle.
        Dim satVoll As DatensatzVollerhebung
        Dim i As Integer = 0
        Dim shtID As Integer = 0

        Try

            If (arlRecord Is Nothing = False) AndAlso (arlRecord.Count >= 0) Then
                ' Opened before the delete; the same check is repeated before the Fill. The
                ' connection is left open afterwards.
                If connDbHieb.State = ConnectionState.Closed Then
                    connDbHieb.Open()
                End If

                clsDbEPA.DeleteTabelleWork("M0SerienExternVoll")

                Dim strSQLString As String = "SELECT * FROM M0SerienExternVoll;"
                Dim cmdSQL As New OleDbCommand(strSQLString, connDbHieb)
                Dim daSQL As New OleDbDataAdapter(cmdSQL)

                Dim dstTmp As New DataSet
                Dim datRows As DataRow

                If connDbHieb.State = ConnectionState.Closed Then
                    connDbHieb.Open()
                End If

                If connDbHieb.State = ConnectionState.Open Then

                    dstTmp.Clear()
                    daSQL.Fill(dstTmp, "M0SerienExternVoll")
                    ' Must be created before Update so the adapter gets an insert command derived
                    ' from its SELECT.
                    Dim cmdb As New OleDbCommandBuilder(daSQL)

                    For i = 0 To arlRecord.Count - 1
                        ' Each element must be a DatensatzVollerhebung. Any other type throws
                        ' InvalidCastException, and because Update comes after the loop, nothing
                        ' is written.
                        satVoll = CType(arlRecord(i), EPA.clsEPASchnittstellen.DatensatzVollerhebung)
                        datRows = dstTmp.Tables("M0SerienExternVoll").NewRow

                        ' IDs are 1-based and have no gaps because every element is added.
                        datRows("Id") = shtID + 1

                        datRows("KennungBestand") = satVoll.KennungBestand
                        datRows("BaumartID") = satVoll.BaumartCodeHolzernte
                        datRows("BHD_cm") = satVoll.BHD_cm
                        datRows("Hoehe_m") = satVoll.Hoehe_m
                        datRows("Anzahl") = satVoll.Anzahl
                        datRows("AstfreieSchaftlaenge_m") = satVoll.AstfreieSchaftlaenge_m
                        datRows("Beschreibung") = satVoll.Beschreibung
                        ' All optional fields are written; those the reader skipped hold their
                        ' defaults of 0, False or Nothing.
                        datRows("Kronenbruch") = satVoll.Kronenbruch
                        datRows("XHolzLaenge_m") = satVoll.XHolzLaenge_m
                        datRows("GueteIdAbschnitt1") = satVoll.GueteIdAbschnitt1
                        datRows("LaengeAbschnitt1_m") = satVoll.LaengeAbschnitt1_m
                        datRows("GueteIdAbschnitt2") = satVoll.GueteIdAbschnitt2
                        datRows("LaengeAbschnitt2_m") = satVoll.LaengeAbschnitt2_m
                        datRows("GueteIdAbschnitt3") = satVoll.GueteIdAbschnitt3
                        datRows("D7_cm") = satVoll.D7_cm
                        datRows("ModellHiebID") = satVoll.HiebIdModell
                        datRows("KollektivID") = satVoll.KollektivID
                        datRows("KollektivBeschreibung") = satVoll.KollektivBeschreibung

                        dstTmp.Tables("M0SerienExternVoll").Rows.Add(datRows)
                        shtID += 1

                    Next

                    daSQL.Update(dstTmp, "M0SerienExternVoll")

                    cmdb = Nothing
                End If

                daSQL = Nothing
                cmdSQL = Nothing
                dstTmp = Nothing
            End If


        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            Me.ErrorSchnittstelle.FehlerHinzufügen(strMessage)

        End Try

    End Sub

    ''' <summary>
    ''' Insert records from ArrayList into M0SerienExternSchaetzung table. 
    ''' </summary>
    ''' <param name="arlRecord">ArrayList aus Datensätzen (DatensatzSchaetzung)</param>
    ''' <param name="intIDSerie">IDSerie</param>
    ''' <remarks></remarks>
    ''' <history>
    '''     03.09.2008	Conventions
    ''' 	04.11.2009	created
    ''' </history>
    Sub InsertM0SerienExternSchaetzung(ByVal arlRecord As ArrayList, _
                                       ByVal intIDSerie As Integer)
        ' Appends estimate records to M0SerienExternSchaetzung, all stamped with intIDSerie and
        ' numbered from 1 in list order. It works on clsDbEPA.DBConnection1, not connDbHieb, and
        ' does not clear the table first. With FlagEnergieholzPotential set, the model cut pair is
        ' looked up by mean BHD, and a record without a match is left out after a message.
        Dim satSchaetz As DatensatzSchaetzung
        Dim i As Integer = 0
        Dim shtID As Integer = 0
        Dim fltBhd As Single
        Dim strSQLString As String

        ' Always True; used as the second Case label, as in the estimate readers.
        Dim bolStartfileLiegt001 As Boolean = True

        Try

            If (arlRecord Is Nothing = False) AndAlso (arlRecord.Count >= 0) Then

                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                strSQLString = "SELECT * FROM M0SerienExternSchaetzung;"
                Dim cmdSQL As New OleDbCommand(strSQLString, clsDbEPA.DBConnection1)
                Dim daSQL As New OleDbDataAdapter(cmdSQL)

                Dim dstTmp As New DataSet
                Dim datRows As DataRow

                If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                    clsDbEPA.DBConnection1.Open()
                End If

                If clsDbEPA.DBConnection1.State = ConnectionState.Open Then

                    dstTmp.Clear()
                    daSQL.Fill(dstTmp, "M0SerienExternSchaetzung")
                    ' Closed right after Fill. Update later opens and closes the connection itself
                    ' when it finds it closed.
                    clsDbEPA.DBConnection1.Close()
                    Dim cmdb As New OleDbCommandBuilder(daSQL)

                    For i = 0 To arlRecord.Count - 1
                        satSchaetz = CType(arlRecord(i), EPA.clsEPASchnittstellen.DatensatzSchaetzung)
                        datRows = dstTmp.Tables("M0SerienExternSchaetzung").NewRow
                        ' Every row of one call gets the same series ID.
                        datRows("IdSerie") = intIDSerie
                        datRows("Id") = shtID + 1
                        datRows("KennungBestand") = satSchaetz.KennungBestand
                        datRows("BaumartID") = satSchaetz.BaumartCodeHolzernte
                        datRows("MittlBHD_cm") = satSchaetz.MittlBHD_cm
                        datRows("MittlHoehe_m") = satSchaetz.MittlHoehe_m
                        datRows("MengeAushieb") = satSchaetz.MengeAushieb

                        datRows("Beschreibung") = satSchaetz.Beschreibung
                        datRows("KollektivID") = satSchaetz.KollektivID
                        datRows("KollektivBeschreibung") = satSchaetz.KollektivBeschreibung

                        'Flagauswertung FlagEnergieholzPotential

                        Select Case FlagEnergieholzPotential

                            Case False
                                datRows("ModellHiebID") = satSchaetz.HiebIdModell
                                dstTmp.Tables("M0SerienExternSchaetzung").Rows.Add(datRows)

                            Case bolStartfileLiegt001
                                datRows("Flaeche_ha") = satSchaetz.Flaeche_ha
                                fltBhd = satSchaetz.MittlBHD_cm

                                ' The pair is read from clsDbEPA.intModellhieb1 and intModellhieb2
                                ' after the form function returned True for this BHD; the lookup
                                ' runs once per record.
                                If formSerien.FnGetModellhiebDuBereich(fltBhd) Then
                                    datRows("ModellhiebID") = clsDbEPA.intModellhieb1
                                    datRows("ModellhiebIDPartner") = clsDbEPA.intModellhieb2
                                    dstTmp.Tables("M0SerienExternSchaetzung").Rows.Add(datRows)
                                Else
                                    ' The row is not added, but shtID still advances, so the IDs
                                    ' get a gap: with three records and no match for the second,
                                    ' the rows get IDs 1 and 3.
                                    MsgBox("Kein Standard-Modellhieb für den eingelesenen BHD-Bereich gefunden!")
                                End If

                        End Select

                        shtID += 1
                    Next

                    daSQL.Update(dstTmp, "M0SerienExternSchaetzung")

                    clsDbEPA.DBConnection1.Close()
                    cmdb = Nothing
                End If

                daSQL = Nothing
                cmdSQL = Nothing
                dstTmp = Nothing

            End If


        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                         " Meldung: " & ex.Message & vbCrLf & vbCrLf & _
                         " Quelle:" & vbTab & ex.Source & vbCrLf & vbCrLf & _
                         " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & vbCrLf & _
                         " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & _
                         "------------------------------"
            ' An exception inside the loop skips Update, so no row of this call is written.
            Me.ErrorSchnittstelle.FehlerHinzufügen(strMessage)

        End Try

    End Sub

#End Region

#End Region 'Methoden

#Region "Klassen(-Templates) für Daten"

    ''' <summary>
    ''' Klasse(-Template) Vollerhebung<br />
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	25.08.2008	Created
    ''' 	25.08.2008	Datensatz Eigenschaft "Dimension" - Umwandlung in m
    ''' 	04.11.2009	NFK  aus Datensatz raus nehmen etc.
    ''' </history>
    Public Class DatensatzVollerhebung

#Region "Membervariablen"
        ''' <summary>
        ''' Per-record collector for hints and errors. The BHD and height setters and the Check
        ''' helpers add to it, and the parse loops copy it to ErrorSchnittstelle.
        ''' </summary>
        Private ErrorHandler As New clsHEError()

        'Spaltennummern beginnen bei 0, so dass Datengrid und Datensatz dieselben Spaltennummern verwenden

        Private strBeschreibung As String 'hier keine Auswertung durch GDZ möglich
        ''' <summary>
        ''' A String here, while the estimate record stores the stand ID as a Short.
        ''' </summary>
        Private strKennungBestand As String
        Private shtBaumartCodeHolzernte As Short
        ''' <summary>
        ''' The code as read from the source; BaumartCodeHolzernte holds the code after mapping,
        ''' which is the one checked and stored.
        ''' </summary>
        Private shtBaumartCodeFremd As Short
        Private sngBHD_cm As Single
        Private sngHoehe_m As Single
        Private intAnzahl As Integer
        Private sngAstfreieSchaftlaenge_m As Single
        Private blnKronenbruch As Boolean
        Private sngXHolzLaenge_m As Single
        Private shtGueteId1 As Short
        Private sngLaengeAbschnitt1_m As Single
        Private shtGueteId2 As Short
        Private sngLaengeAbschnitt2_m As Single
        Private shtGueteId3 As Short
        Private sngD7_cm As Single
        Private intHiebIdModell As Integer
        Private shtKollektivID As Short
        Private strKollektivBeschreibung As String

#End Region 'Membervariablen

#Region "Eigenschaften"
        'Rückgabe der Error-Listen der Importdatei 
        Public Function GetHEErrorListen() As clsHEError
            Return Me.ErrorHandler
        End Function

        Public Property Beschreibung() As String
            Get
                Return strBeschreibung
            End Get
            Set(ByVal value As String)
                strBeschreibung = value
            End Set
        End Property

        Public Property KennungBestand() As String
            Get
                Return strKennungBestand
            End Get
            Set(ByVal value As String)
                strKennungBestand = value
            End Set
        End Property

        Public Property BaumartCodeHolzernte() As Short
            Get
                Return shtBaumartCodeHolzernte
            End Get
            Set(ByVal value As Short)
                shtBaumartCodeHolzernte = value
            End Set
        End Property

        Public Property BaumartCodeFremd() As Short
            Get
                Return shtBaumartCodeFremd
            End Get
            Set(ByVal value As Short)
                shtBaumartCodeFremd = value
            End Set
        End Property

        Public Property BHD_cm() As Single
            Get
                Return sngBHD_cm
            End Get
            Set(ByVal value As Single)
                'Grenzprüfung eingebaut auf HINWEIS; 20.09.10
                If value > 120 Then
                    ' Values above 120 give a hint but are still stored: 121 is kept with a hint,
                    ' and 120 is not flagged. The hint names BaumartCodeHolzernte as it stands at
                    ' this moment, and the text and CSV readers set it before BHD.
                    Dim strNachricht As String = "Import-Hinweis: BHD größer 120 cm bei " & _
                                                 Me.BaumartCodeHolzernte.ToString & _
                                                 "  BHD=" & value.ToString
                    ErrorHandler.HinweisHinzufügen(strNachricht)


                End If
                sngBHD_cm = value
            End Set
        End Property

        Public Property Hoehe_m() As Single
            Get
                Return sngHoehe_m
            End Get
            Set(ByVal value As Single)
                'Grenzprüfung eingebaut auf HINWEIS; 20.09.10
                If value > 70 Then
                    ' Same pattern with a limit of 70 m: 70.5 is stored with a hint.
                    Dim strNachricht As String = "Import-Hinweis Import: Höhe größer 70 m bei " & _
                                                 Me.BaumartCodeHolzernte.ToString & _
                         "  H=" & value.ToString
                    ErrorHandler.HinweisHinzufügen(strNachricht)
                End If
                sngHoehe_m = value

            End Set
        End Property

        Public Property Anzahl() As Integer
            Get
                Return intAnzahl
            End Get
            Set(ByVal value As Integer)
                intAnzahl = value
            End Set
        End Property

        Public Property AstfreieSchaftlaenge_m() As Single
            Get
                Return sngAstfreieSchaftlaenge_m
            End Get
            Set(ByVal value As Single)
                ' 0 stands for no value; CheckSchaftLaenge treats it as a missing length.
                sngAstfreieSchaftlaenge_m = value
            End Set
        End Property

        Public Property Kronenbruch() As Boolean
            Get
                Return blnKronenbruch
            End Get
            Set(ByVal value As Boolean)
                blnKronenbruch = value
            End Set
        End Property

        Public Property XHolzLaenge_m() As Single
            Get
                Return sngXHolzLaenge_m
            End Get
            Set(ByVal value As Single)
                sngXHolzLaenge_m = value
            End Set
        End Property

        Public Property GueteIdAbschnitt1() As Short
            Get
                Return shtGueteId1
            End Get
            Set(ByVal value As Short)
                shtGueteId1 = value
            End Set
        End Property

        Public Property LaengeAbschnitt1_m() As Single
            Get
                Return sngLaengeAbschnitt1_m
            End Get
            Set(ByVal value As Single)
                sngLaengeAbschnitt1_m = value
            End Set
        End Property

        Public Property GueteIdAbschnitt2() As Short
            Get
                Return shtGueteId2
            End Get
            Set(ByVal value As Short)
                shtGueteId2 = value
            End Set
        End Property

        Public Property LaengeAbschnitt2_m() As Single
            Get
                Return sngLaengeAbschnitt2_m
            End Get
            Set(ByVal value As Single)
                sngLaengeAbschnitt2_m = value
            End Set
        End Property

        Public Property GueteIdAbschnitt3() As Short
            Get
                Return shtGueteId3
            End Get
            Set(ByVal value As Short)
                shtGueteId3 = value
            End Set
        End Property

        Public Property D7_cm() As Single
            Get
                Return sngD7_cm
            End Get
            Set(ByVal value As Single)
                sngD7_cm = value
            End Set
        End Property

        Public Property HiebIdModell() As Integer
            Get
                Return intHiebIdModell
            End Get
            Set(ByVal value As Integer)
                intHiebIdModell = value
            End Set
        End Property

        Public Property KollektivID() As Short
            Get
                Return shtKollektivID
            End Get
            Set(ByVal value As Short)
                shtKollektivID = value
            End Set
        End Property

        Public Property KollektivBeschreibung() As String
            Get
                Return strKollektivBeschreibung
            End Get
            Set(ByVal value As String)
                strKollektivBeschreibung = value
            End Set
        End Property

#End Region 'Eigenschaften

    End Class 'DatensatzVollerhebung


    ''' <summary>
    ''' Klasse(-Template) Schätzung<br />
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''	25.08.2008	Created
    '''	25.08.2008	Datensatz Eigenschaft "Dimension" - Hektar feld hinzugefügt.
    '''	04.11.2009	NFK  aus Datensatz raus nehmen etc.
    '''</history>
    Public Class DatensatzSchaetzung

#Region "Membervariablen"
        ''' <summary>
        ''' Per-record collector, filled by the estimate readers and the OLEDb estimate import.
        ''' Unlike the full-survey record, no setter here adds hints.
        ''' </summary>
        Private ErrorHandler As New clsHEError()

        'Spaltennummern beginnen bei 0, so dass Datengrid und Datensatz dieselben Spaltennummern verwenden

        Private strBeschreibung As String 'hier keine Auswertung durch GDZ möglich
        ''' <summary>
        ''' Numeric stand ID; the text and CSV readers turn non-numeric text into 0.
        ''' </summary>
        Private shtKennungBestand As Short
        Private shtBaumartCodeHolzernte As Short
        Private shtBaumartCodeFremd As Short
        Private sngMittlBHD_cm As Single
        Private sngMittlHoehe_m As Single
        Private intMengeAushieb As Integer
        ''' <summary>
        ''' Filled from column 5 only when FlagEnergieholzPotential is False. With the flag set, the
        ''' insert takes the model cut pair from clsDbEPA instead.
        ''' </summary>
        Private intHiebIdModell As Integer
        Private shtKollektivID As Short
        Private strKollektivBeschreibung As String
        ''' <summary>
        ''' Filled only when FlagEnergieholzPotential is set; the readers then require a value of at
        ''' least 1e-9.
        ''' </summary>
        Private sngFlaeche_ha As Single

#End Region 'Membervariablen

#Region "Eigenschaften"
        'Rückgabe der Error-Listen der Importdatei 
        Public Function GetHEErrorListen() As clsHEError
            Return Me.ErrorHandler
        End Function
        Public Property Beschreibung() As String
            Get
                Return strBeschreibung
            End Get
            Set(ByVal value As String)
                strBeschreibung = value
            End Set
        End Property

        Public Property KennungBestand() As Short
            Get
                Return shtKennungBestand
            End Get
            Set(ByVal value As Short)
                shtKennungBestand = value
            End Set
        End Property

        Public Property BaumartCodeHolzernte() As Short
            Get
                Return shtBaumartCodeHolzernte
            End Get
            Set(ByVal value As Short)
                shtBaumartCodeHolzernte = value
            End Set
        End Property

        Public Property BaumartCodeFremd() As Short
            Get
                Return shtBaumartCodeFremd
            End Get
            Set(ByVal value As Short)
                shtBaumartCodeFremd = value
            End Set
        End Property

        Public Property MittlBHD_cm() As Single
            Get
                Return sngMittlBHD_cm
            End Get
            Set(ByVal value As Single)
                sngMittlBHD_cm = value
            End Set
        End Property

        Public Property MittlHoehe_m() As Single
            Get
                Return sngMittlHoehe_m
            End Get
            Set(ByVal value As Single)
                sngMittlHoehe_m = value
            End Set
        End Property

        Public Property MengeAushieb() As Integer
            Get
                Return intMengeAushieb
            End Get
            Set(ByVal value As Integer)
                intMengeAushieb = value
            End Set
        End Property

        Public Property HiebIdModell() As Integer
            Get
                Return intHiebIdModell
            End Get
            Set(ByVal value As Integer)
                intHiebIdModell = value
            End Set
        End Property

        Public Property KollektivID() As Short
            Get
                Return shtKollektivID
            End Get
            Set(ByVal value As Short)
                shtKollektivID = value
            End Set
        End Property

        Public Property KollektivBeschreibung() As String
            Get
                Return strKollektivBeschreibung
            End Get
            Set(ByVal value As String)
                strKollektivBeschreibung = value
            End Set
        End Property

        Public Property Flaeche_ha() As Single
            Get
                Return sngFlaeche_ha
            End Get
            Set(ByVal value As Single)
                sngFlaeche_ha = value
            End Set
        End Property

#End Region 'Eigenschaften

    End Class 'DatensatzSchaetzung

    ''' <summary>
    ''' Klasse zum Transport der Seriendatendefinitionen  
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	04.09.2008	Created
    ''' 	22.09.2008	BaumartCodeGruppe eingefügt
    ''' </history>
    Public Class DatenquelleSerie

#Region "Membervariablen"

        ''' <summary>
        ''' Carries the settings of one import source: survey type, file or database table, file
        ''' type, delimiter ID, quoting, title row and species code group. Values are stored as set;
        ''' nothing here checks them.
        ''' </summary>
        Private shtErhebungsart As Short
        Private strExterneDatei As String
        Private strExterneDBTabelle As String
        Private shtExterneDateiTyp As Short
        ''' <summary>
        ''' Delimiter ID as understood by ImportTextdatei, 1 to 5.
        ''' </summary>
        Private shtExtDatTrennZeichen As Short
        Private blnTextindikator As Boolean
        Private blnVollerhebung As Boolean
        Private blnErsteZeileIstTitel As Boolean
        Private shtBaumartCodeGruppe As Short

#End Region

#Region "Konstruktoren"
        ''' <summary>
        ''' Konstruktor 1
        ''' </summary>
        ''' <remarks ></remarks>  
        Sub New()
            ' ErhebungsartID stays 0 with this constructor until Vollerhebung or ErhebungsartID is
            ' set, and ImportTextdatei writes nothing for 0.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Konstruktor 2 
        ''' </summary>
        ''' <param name="flagVollerhebung"></param>
        ''' <remarks ></remarks> 
        Sub New(ByVal flagVollerhebung As Boolean)
            ' Konstruktor. Parameter initialisieren
            MyBase.New()
            ' Goes through the property so that ErhebungsartID is set as well.
            Me.Vollerhebung = flagVollerhebung
        End Sub
#End Region

#Region "Eigenschaften"

        Public Property ErhebungsartID() As Short
            Get
                Return Me.shtErhebungsart
            End Get
            Set(ByVal value As Short)
                ' Setting the ID directly does not update Vollerhebung, so the two can disagree,
                ' for example ID 2 while Vollerhebung is still True.
                Me.shtErhebungsart = value
            End Set
        End Property

        Public Property DateiName() As String
            Get
                Return Me.strExterneDatei
            End Get
            Set(ByVal value As String)
                Me.strExterneDatei = value
            End Set
        End Property
        Public Property DatenbankTabellenName() As String
            Get
                Return Me.strExterneDBTabelle
            End Get
            Set(ByVal value As String)
                Me.strExterneDBTabelle = value
            End Set
        End Property

        Public Property DateiTyp() As Short
            Get
                Return Me.shtExterneDateiTyp
            End Get
            Set(ByVal value As Short)
                Me.shtExterneDateiTyp = value
            End Set
        End Property

        Public Property TrennZeichen() As Short
            Get
                Return Me.shtExtDatTrennZeichen
            End Get
            Set(ByVal value As Short)
                Me.shtExtDatTrennZeichen = value
            End Set
        End Property

        Public Property Textindikator() As Boolean
            Get
                Return Me.blnTextindikator
            End Get
            Set(ByVal value As Boolean)
                Me.blnTextindikator = value
            End Set
        End Property

        Public Property Vollerhebung() As Boolean
            Get
                Return Me.blnVollerhebung
            End Get
            Set(ByVal value As Boolean)
                Me.blnVollerhebung = value
                ' True maps to 1 and False to 3, the IDs ImportTextdatei uses for full survey and
                ' estimate. ID 2 can be set only through ErhebungsartID.
                If Me.blnVollerhebung Then
                    Me.shtErhebungsart = 1
                Else
                    Me.shtErhebungsart = 3
                End If
            End Set
        End Property

        ''' <summary>
        ''' Datei-Option - steuert nur, ob erster Satz der Importdatei überlesen wird (für die Spaltennamen) <br />
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 	16.10.2009	Created
        ''' </history>
        Public Property ErsteZeileIstTitel() As Boolean
            Get
                Return Me.blnErsteZeileIstTitel
            End Get
            Set(ByVal value As Boolean)
                Me.blnErsteZeileIstTitel = value
            End Set
        End Property

        Public Property BaumartCodeGruppe() As Short
            Get
                Return Me.shtBaumartCodeGruppe
            End Get
            Set(ByVal value As Short)
                Me.shtBaumartCodeGruppe = value
            End Set
        End Property

#End Region

    End Class

#End Region 'Klassen für Daten

End Class
