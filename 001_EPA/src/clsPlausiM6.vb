' Runs plausibility checks on the work parts (Teilarbeiten) of a Hieb for the M6 cost calculation,
' for one part or for all parts, and gathers the resulting error and hint texts in two class-level
' lists. The two Start methods empty three work tables and insert the Baumsorten data for the
' Hieb. They then load the parts through clsDbEPA and hand each one to CheckTeilarbeit.
' CheckTeilarbeit picks a check routine by LohnformID: time wage, piece wage, EST or one of the
' cable-crane tariffs. The check routines add messages to each part's own lists and look up tariff
' tables through the two Leistung overloads. They may offer to take over table values in message
' boxes, and in pre-calculation without user dialog they write the part back with
' UpdateM6Teilarbeit. The calculation-mode pair and the dialog flag are shared state read
' throughout, and every method catches its own exceptions and shows them in a message box instead
' of rethrowing.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

''' <summary>
''' An instance is built with the calculation mode and the dialog flag. Its two message lists are
''' created only in the constructor and are not cleared anywhere in this class, so messages from
''' repeated Start calls on one instance pile up in the same lists.
''' </summary>
Public Class clsPlausiM6
    'Diese Klasse enthält die Plausibilitätsprüfungen für M6

    'Variablen
    Private flagNachkalkulation As Boolean
    Private flagVorkalkulation As Boolean
    ''' <summary>
    ''' When True, Leistung shows each problem in a message box and the checks never call
    ''' UpdateM6Teilarbeit. When False, problems are only recorded, and pre-calculation results are
    ''' written back to the database.
    ''' </summary>
    Private flagMitBenutzerdialog As Boolean

    ''' <summary>
    ''' CheckTeilarbeit fills these lists by appending the whole hint and error lists of each
    ''' checked part; the getters below return these same list instances, not copies.
    ''' </summary>
    Dim arlHinweisListe As ArrayList
    Dim arlFehlerListe As ArrayList

    ''' <summary>
    ''' Because the live list is returned, a caller that clears or adds to it changes what later
    ''' CheckTeilarbeit calls append to.
    ''' </summary>
    Function GetHinweisliste() As ArrayList
        Return arlHinweisListe
    End Function

    Function GetFehlerliste() As ArrayList
        Return arlFehlerListe
    End Function

    Public Property MitBenutzerDialog() As Boolean
        Get
            MitBenutzerDialog = flagMitBenutzerdialog
        End Get
        Set(ByVal Value As Boolean)
            flagMitBenutzerdialog = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting either mode property also sets the other to the opposite value, so the object is
    ''' always in exactly one of pre- or post-calculation mode; for example, Nachkalkulation = True
    ''' leaves Vorkalkulation False.
    ''' </summary>
    Public Property Nachkalkulation() As Boolean
        Get
            Nachkalkulation = flagNachkalkulation
        End Get
        Set(ByVal value As Boolean)
            flagNachkalkulation = value
            flagVorkalkulation = Not value
        End Set
    End Property

    Public Property Vorkalkulation() As Boolean
        Get
            Vorkalkulation = flagVorkalkulation
        End Get
        Set(ByVal value As Boolean)
            flagVorkalkulation = value
            flagNachkalkulation = Not value
        End Set
    End Property

    ''' <summary>
    ''' Setting Vorkalkulation and then Nachkalkulation to its negation leaves the same
    ''' complementary pair. The lists must exist before any check, because CheckTeilarbeit appends
    ''' to them without testing for Nothing.
    ''' </summary>
    Sub New(ByVal flagVorkalkulation As Boolean, ByVal flagMitBenutzerdialog As Boolean)
        Vorkalkulation = flagVorkalkulation
        Nachkalkulation = Not flagVorkalkulation
        MitBenutzerDialog = flagMitBenutzerdialog

        arlHinweisListe = New ArrayList
        arlFehlerListe = New ArrayList

    End Sub

    ''' <summary>
    ''' Plausibilität der gesetzten Werte einer einzelnen Teilarbeit prüfen
    ''' </summary>
    ''' <param name="intHiebID">ID des Hiebes</param>
    ''' <param name="oTeilarbeit">Klasse clsTeilarbeit gefüllt für die jew. Teilarbeit</param>
    ''' <remarks>verwendet in StartPlausiEinzelTeilarbeit und StartPlausiAlleTeilarbeiten</remarks>
    Public Sub CheckTeilarbeit(ByVal intHiebID As Integer, ByVal oTeilarbeit As clsTeilarbeit)

        Dim strBegrenzung As String


        strBegrenzung = clsM6.GetSQLFilterBegrenzung(oTeilarbeit)

        Dim blfBegrenzungsOK As Boolean
        ' Only in pre-calculation are the Begrenzungsart checked, the lot data reread and the
        ' Stückmasse calculated for this part. This happens before any branch below reaches
        ' GetM6StueckmasseRecord for the part; in post-calculation the stored values are used as
        ' they are.
        If Not Nachkalkulation Then
            blfBegrenzungsOK = oTeilarbeit.CheckBegrenzungsartOk
            clsDbEPA.ReadM6TeilarbeitLos(intHiebID, oTeilarbeit)
            clsM6.BerechneStueckmasse(intHiebID, oTeilarbeit)
        End If

        'Lohnform entsprechend festlegen
        Select Case oTeilarbeit.LohnformID
            ' LohnformID 1 builds a time-wage object, 2 a piece-wage object, and 3 an EST or
            ' cable-tariff object chosen by TeilarbeitArtID. Any other value runs no check and
            ' adds nothing to the class lists.
            Case 1 '"Zeitlohn"
                ' The cost object wraps the part, so the messages the check adds are read back
                ' afterwards through oZeit.Teilarbeit; the time data is read before the lot data.
                Dim oZeit As New clsKosten.Zeit(oTeilarbeit)
                'allgemeine Teilarbeitsdaten einlesen
                clsDbEPA.ReadM6TeilarbeitZeit(intHiebID, oZeit)

                'allgemeine Teilarbeitsinfos - auch aktuelle Stückmasseinfo - zur Sicherheit einlesen
                clsDbEPA.ReadM6TeilarbeitLos(intHiebID, oTeilarbeit)

                'Stückanzahl ausrechnen
                If oZeit.EinheitID = 4 Then
                    ' For EinheitID 4 the piece count comes from the Stückmasse data, with the
                    ' energy-wood variant for TeilarbeitArtID above 100. Example: Art 105 with no
                    ' lot entries yet gets 0 from the True call, so Anzahl takes the result of the
                    ' False call.
                    If oZeit.Teilarbeit.TeilarbeitArtID > 100 Then 'Lorung von Energieholz
                        'Anzahl des aktuellen Loses einlesen
                        oZeit.Anzahl = clsDbEPA.GetZeitAnzahlausStueckmasseEH(oZeit.Teilarbeit.ID, True)

                        'wenn noch keine Stückinfo eingegeben wurde, die Gesamthiebsanzahl verwenden
                        If oZeit.Anzahl = 0 Then
                            oZeit.Anzahl = clsDbEPA.GetZeitAnzahlausStueckmasseEH(oZeit.Teilarbeit.ID, False)
                        End If
                    Else
                        'Anzahl des aktuellen Loses einlesen
                        oZeit.Anzahl = clsDbEPA.GetZeitAnzahlausStueckmasse(oZeit.Teilarbeit.ID, True)

                        'wenn noch keine Stückinfo eingegeben wurde, die Gesamthiebsanzahl verwenden
                        If oZeit.Anzahl = 0 Then
                            oZeit.Anzahl = clsDbEPA.GetZeitAnzahlausStueckmasse(oZeit.Teilarbeit.ID, False)
                        End If
                    End If
                End If

                blfBegrenzungsOK = CheckZeitlohn(intHiebID, oZeit)
                ' AddRange copies every message the part holds, including any it held before this
                ' call, into the class lists; nothing is filtered or de-duplicated.
                arlFehlerListe.AddRange(oZeit.Teilarbeit.GetFehlerliste)
                arlHinweisListe.AddRange(oZeit.Teilarbeit.GetHinweisliste)


            Case 2 '"Stückmasselohn"

                ' Piece-wage path: the piece data and then the lot data are read, then
                ' CheckStuecklohn runs. That check may fetch table costs through Leistung and
                ' write the part back before its messages are copied here.
                Dim oStueck As New clsKosten.Stueck(oTeilarbeit)

                'allgemeine Teilarbeitsdaten einlesen
                clsDbEPA.ReadM6TeilarbeitStueck(intHiebID, oStueck)

                clsDbEPA.ReadM6TeilarbeitLos(intHiebID, oTeilarbeit)

                blfBegrenzungsOK = CheckStuecklohn(intHiebID, oStueck)

                arlFehlerListe.AddRange(oStueck.Teilarbeit.GetFehlerliste)
                arlHinweisListe.AddRange(oStueck.Teilarbeit.GetHinweisliste)


            Case 3 '"Stückmasselohn EST, Seiltarif-Liste

                Dim MLDListe As ArrayList

                ' Within wage form 3, felling, skidding and skidding to the yard pile use the EST
                ' object, Seilkran uses the cable tariffs, and any other TeilarbeitArtID runs no
                ' check.
                Select Case oTeilarbeit.TeilarbeitArtID
                    Case eTeilarbeitArt.Fällung, eTeilarbeitArt.Rückung, eTeilarbeitArt.RücknachLagerpolter 'EST IS PS
                        Dim oEST As New clsKosten.EST(oTeilarbeit) 'Deklaration EST-Klasse
                        ' The EST part data, its Zuschläge and its Stücksätze are all read into
                        ' the object before CheckESTOk evaluates ZuschlagB, the Entrindung shares
                        ' and the money factors from it.
                        clsDbEPA.ReadM6TeilarbeitEST(intHiebID, oEST)   'Einlesen der Teilarbeit EST
                        clsDbEPA.ReadM6ZuschlagBaumESTuKSV(intHiebID, oEST)
                        clsDbEPA.ReadM6ESTStuecksatz(intHiebID, oEST)   'Stückinfo EST einlesen

                        Dim strFilterBaumart As String
                        strFilterBaumart = clsM6.GetSQLFilterBaumart_mitFeldNbLb(oTeilarbeit, "M6ResLos")

                        Dim ArlESTLosListe As New ArrayList
                        Dim shtAufmassNr As Short = 3

                        ' Pre-calculation reads the lots with FnGetM6ResLos, and post-calculation
                        ' with FnGetM6ResLosNachkalkulation. Both use Aufmaß number 3 and the
                        ' tree-species filter built above, and CheckESTOk only looks in this list
                        ' for a lot matching the part's BaumartID.
                        If Not Nachkalkulation Then
                            ArlESTLosListe = clsDbEPA.FnGetM6ResLos(intHiebID, shtAufmassNr, strFilterBaumart)
                        Else
                            ArlESTLosListe = clsDbEPA.FnGetM6ResLosNachkalkulation(intHiebID, shtAufmassNr, strFilterBaumart)
                        End If

                        blfBegrenzungsOK = CheckESTOk(intHiebID, oEST, ArlESTLosListe)


                        'Stücklohnvariante checken
                        oEST.GetStücksatzListe()
                        ' Each Stücksatz is run through CheckStuecklohn only when Stücksätze exist
                        ' in the database for this part. Each dictionary value is assigned to a
                        ' clsKosten.Stueck variable, which Option Strict Off allows without an
                        ' explicit cast.
                        If clsDbEPA.FnExistM6ESTStuecksaetze(intHiebID, oTeilarbeit.ID) Then
                            Dim el As DictionaryEntry
                            Dim oStueck As clsKosten.Stueck
                            For Each el In oEST.GetStücksatzListe()
                                oStueck = el.Value
                                blfBegrenzungsOK = CheckStuecklohn(intHiebID, oStueck)
                            Next
                        End If

                        ' Only the EST part's own messages are copied to the class lists here.
                        MLDListe = oEST.Teilarbeit.GetFehlerliste
                        arlFehlerListe.AddRange(MLDListe)
                        arlHinweisListe.AddRange(oEST.Teilarbeit.GetHinweisliste)

                    Case eTeilarbeitArt.Seilkran
                        'SeilTarif-Liste erzeugen
                        Dim htSeilTarifListe As New System.Collections.Hashtable
                        ' The tariff table is read into a Hashtable once per Seilkran part and
                        ' passed to whichever CheckSeillinie runs, together with the current
                        ' calculation mode.
                        clsDbEPA.ReadDef1LohnTarif(htSeilTarifListe)

                        ' Cases are tried in order: eSeilbahn.Stueckkopplung uses the KSV class,
                        ' 20 to 25 the WIND class, 30 to 32 the MGV class, and the four
                        ' eSeilbahn.neu values the WV class. A TarifIDSeil matching none of them
                        ' runs no cable check.
                        Select Case oTeilarbeit.TarifIDSeil
                            Case eSeilbahn.Stueckkopplung 'Seile Standard 
                                Dim oSeilStd As New clsKosten.SeilTarifKSV(oTeilarbeit)
                                clsDbEPA.ReadM6TeilarbeitSeilKSV(intHiebID, oSeilStd)

                                clsDbEPA.ReadM6ZuschlagB(intHiebID, oSeilStd)

                                blfBegrenzungsOK = oSeilStd.CheckSeillinie(htSeilTarifListe, Nachkalkulation)

                                ' A ZuschlagB count below 1 only adds a hint, never an error.
                                If oSeilStd.ZuschlagB.Anzahl < 1 Then
                                    Dim strHinweis As String
                                    strHinweis = "Keine Angabe Zuschläge B"
                                    oSeilStd.Teilarbeit.HinweisHinzufügen(strHinweis)
                                End If

                                arlFehlerListe.AddRange(oSeilStd.Teilarbeit.GetFehlerliste)
                                arlHinweisListe.AddRange(oSeilStd.Teilarbeit.GetHinweisliste)
                            Case 20, 21, 22, 23, 24, 25 'Seile WIND 
                                Dim oSeilWind As New clsKosten.SeilTarifWIND(oTeilarbeit)
                                clsDbEPA.ReadM6TeilarbeitSeilWIND(intHiebID, oSeilWind)

                                blfBegrenzungsOK = oSeilWind.CheckSeillinie(htSeilTarifListe, Nachkalkulation)
                                ' Fehlermeldung: Aufgrund der Daten wurde Laubholz geschlägert, es wird ein Tarif für den Nadelholzeinschlag verrechnet
                                If oTeilarbeit.TarifIDSeil = 20 And clsDbEPA.FnGetNbLbCode(oSeilWind.Teilarbeit.BaumartID) = 1 Then

                                    Dim strfehler As String
                                    strfehler = " WIND Laubholz-Tarif gewählt für " & clsDbEPA.FnGetBaumartName(oSeilWind.Teilarbeit.BaumartID, clsDbEPA.strSprache)
                                    oSeilWind.Teilarbeit.FehlerHinzufügen(strfehler)
                                End If

                                arlFehlerListe.AddRange(oSeilWind.Teilarbeit.GetFehlerliste)
                                arlHinweisListe.AddRange(oSeilWind.Teilarbeit.GetHinweisliste)
                            Case 30, 31, 32 ' Seile MGV 
                                    Dim oSeilMGV As New clsKosten.SeilTarifMGV(oTeilarbeit)
                                    clsDbEPA.ReadM6TeilarbeitSeilMGV(intHiebID, oSeilMGV)

                                    blfBegrenzungsOK = oSeilMGV.CheckSeillinie(htSeilTarifListe, Nachkalkulation)
                                    ' Fehlermeldung: Aufgrund der Daten wurde Laubholz geschlägert, es wird ein Tarif für den Nadelholzeinschlag verrechnet
                                    If oTeilarbeit.TarifIDSeil = 30 And clsDbEPA.FnGetNbLbCode(oSeilMGV.Teilarbeit.BaumartID) = 1 Then

                                        Dim strfehler As String
                                        strfehler = " MGV Laubholz-Tarif gewählt für " & clsDbEPA.FnGetBaumartName(oSeilMGV.Teilarbeit.BaumartID, clsDbEPA.strSprache)
                                        oSeilMGV.Teilarbeit.FehlerHinzufügen(strfehler)
                                    End If

                                    ' MGV also requires a positive RueckeEntfernung_m; a distance
                                    ' of 0 or below is recorded as an error, not as a hint.
                                    If oSeilMGV.RueckeEntfernung_m <= 0 Then
                                        Dim strfehler As String
                                        strfehler = " Keine Rückeentfernung-Angabe"
                                        oSeilMGV.Teilarbeit.FehlerHinzufügen(strfehler)
                                    End If

                                    arlFehlerListe.AddRange(oSeilMGV.Teilarbeit.GetFehlerliste)
                                    arlHinweisListe.AddRange(oSeilMGV.Teilarbeit.GetHinweisliste)

                                Case eSeilbahn.neu, eSeilbahn.neu_StueckKopplung, eSeilbahn.neu_TeillastfaktorKopplung, eSeilbahn.neu_StundenlohnKopplung ' Seile WV
                                    Dim oSeilWV As New clsKosten.SeilTarifWV(oTeilarbeit)
                                    clsDbEPA.ReadM6TeilarbeitSeilWV(intHiebID, oSeilWV)
                                    blfBegrenzungsOK = oSeilWV.CheckSeillinie(htSeilTarifListe, Nachkalkulation)
                                    ' Fehlermeldung: Aufgrund der Daten wurde Laubholz geschlägert, es wird ein Tarif für den Nadelholzeinschlag verrechnet
                                    If oTeilarbeit.TarifIDSeil = eSeilbahn.neu Then
                                        If clsDbEPA.FnGetNbLbCode(oSeilWV.Teilarbeit.BaumartID) = 1 Then
                                            Dim strfehler As String
                                            strfehler = " WV Laubholz-Tarif gewählt für " & clsDbEPA.FnGetBaumartName(oSeilWV.Teilarbeit.BaumartID, clsDbEPA.strSprache)
                                            oSeilWV.Teilarbeit.FehlerHinzufügen(strfehler)
                                        End If

                                        If oSeilWV.ZuschlagB.Anzahl < 1 Then

                                            Dim strHinweis As String
                                            strHinweis = "Keine Angabe Zuschläge B - Aufarbeitung/Vermessung"
                                            oSeilWV.Teilarbeit.HinweisHinzufügen(strHinweis)
                                        End If
                                    End If

                                    arlFehlerListe.AddRange(oSeilWV.Teilarbeit.GetFehlerliste)
                                    arlHinweisListe.AddRange(oSeilWV.Teilarbeit.GetHinweisliste)

                        End Select


                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Checks a single part. It empties the three work tables, reinserts the Baumsorten data for
    ''' the Hieb, loads the part by ID and hands it to CheckTeilarbeit, so the messages end up in
    ''' the class lists. Any exception, from the database calls or the check itself, is shown in a
    ''' message box and ends the run without rethrowing.
    ''' </summary>
    Public Sub StartPlausiEinzelTeilarbeit(ByVal intHiebID As Integer, ByVal shtTeilarbeitID As Short)

        'Teilarbeit prüfen

        Dim intAnteilTotalTA As Integer
        Dim strFehlerMLD As String
        Dim blfBegrenzungOK As Boolean

        'ArrayList der Teilarbeiten anlegen
        Dim arlLohnartenListe As New ArrayList

        Dim oTeilarbeit As New clsTeilarbeit

        Try

            'Arbeitsdateien löschen
            clsDbEPA.DeleteTabelleWork("M6Stueckmasse")
            clsDbEPA.DeleteTabelleWork("M6ResKosten")
            clsDbEPA.DeleteTabelleWork("M6Modellbaum")
            clsDbEPA.InsertM6BaumSortenDaten(intHiebID)

            'Teilarbeit laden     
            oTeilarbeit = clsDbEPA.GetM6Teilarbeit(intHiebID, shtTeilarbeitID)

            CheckTeilarbeit(intHiebID, oTeilarbeit)

        Catch exc As Exception
            Dim strMessage As String
            ' The text lists the time, message, source, method and stack trace. Every catch block
            ' in this class builds this text, and the AktuStueckvolumen ones add a header naming
            ' the part and the species.
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

    End Sub

    ''' <summary>
    ''' Same preparation as the single-part run, after which every part returned by
    ''' ReadM6TeilarbeitListe is checked in list order. The Try encloses the whole loop, so an
    ''' exception that CheckTeilarbeit does not catch itself, for example from its own database
    ''' reads, stops the remaining parts.
    ''' </summary>
    Public Sub StartPlausiAlleTeilarbeiten(ByVal intHiebID As Integer)
        'Sub - um die Plausibilitätsprüfung für alle Teilarbeiten aus dem Hieb anzustoßen 
        'Ablauf: für alle Teilarbeiten wird CheckTeilarbeit aufgerufen
        '***************************************************************************************************************
        'Teilarbeit prüfen

        Dim intAnteilTotalTA As Integer
        Dim strFehlerMLD As String
        Dim blfBegrenzungOK As Boolean

        'ArrayList der Teilarbeiten anlegen
        Dim arlLohnartenListe As New ArrayList
        Dim oTeilarbeit As clsTeilarbeit


        Try

            'Arbeitsdateien löschen
            clsDbEPA.DeleteTabelleWork("M6Stueckmasse")
            clsDbEPA.DeleteTabelleWork("M6ResKosten")
            clsDbEPA.DeleteTabelleWork("M6Modellbaum")
            clsDbEPA.InsertM6BaumSortenDaten(intHiebID)

            'alle Teilarbeiten einlesen
            clsDbEPA.ReadM6TeilarbeitListe(intHiebID, arlLohnartenListe)

            ' For Each converts each ArrayList element to clsTeilarbeit; an element of another
            ' type raises InvalidCastException, which ends the loop through the Catch.
            For Each oTeilarbeit In arlLohnartenListe


                CheckTeilarbeit(intHiebID, oTeilarbeit)


            Next

        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try




    End Sub

    ''' <summary>
    ''' Checks a cable-tariff cost object. For Seilkran parts it records a missing tariff and, in
    ''' pre-calculation, a Zeitgrad of zero or below; it fills missing money factors and wage limits
    ''' from Def1LohnTarif and adds hints for zero values. Returns True when the error count at the
    ''' end equals the combined error and hint count taken at the start.
    ''' </summary>
    Private Function altCheckSeillinie(ByVal oKostenSeil As clsKosten.Seil) As Boolean

        Dim intMldInd1 As Integer
        Dim blfFlagOk As Boolean

        Dim strKopf As String = "M6; TeilarbeitNr = " & CStr(oKostenSeil.Teilarbeit.ID) & " "
        Try
            With oKostenSeil

                'Plausimeldungen zählen, um festzustellen ob neue Meldungen dazugekommen sind
                intMldInd1 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count

                If .Teilarbeit.TeilarbeitArtID = eTeilarbeitArt.Seilkran Then

                    ' For a numeric value, comparing with Nothing is a comparison with 0, so
                    ' tariff 0 counts as missing.
                    If .Teilarbeit.TarifIDSeil = Nothing Then
                        Dim strFehler As String

                        strFehler = " Keine Tarif-Angabe"
                        .Teilarbeit.FehlerHinzufügen(strFehler)
                    End If

                    If Not Nachkalkulation Then
                        If .Zeitgrad_pz <= 0 Then
                            Dim strFehler As String
                            strFehler = " Zeitgrad = 0"
                            .Teilarbeit.FehlerHinzufügen(strFehler)
                        End If
                    End If

                End If


                'für gesetzte Lohnnebenkosten die Geldfaktoren testen
                If .LohnNebenKosten_pz > 0 And .GeldFaktorArbeiter_CtMin <= 0 And .GeldFaktorMotorsaege_CtMin <= 0 Then

                    ' Defaults are read only when Lohnnebenkosten are set and both money factors
                    ' are zero or below. Example: LNK 20 with both factors 0 reads the table,
                    ' while a set Motorsäge factor leaves every value as entered.
                    Dim htSeilTarifListe As New System.Collections.Hashtable
                    clsDbEPA.ReadDef1LohnTarif(htSeilTarifListe)

                    ' An empty tariff table yields an error instead of defaults.
                    If htSeilTarifListe.Count > 0 Then

                        If .GeldFaktorArbeiter_CtMin <= 0 Then
                            ' Stueckkopplung is tried first, then any tariff above 10; another
                            ' tariff of 10 or below leaves the worker factor unchanged. The keys
                            ' are Short literals, so only entries stored under Short keys are
                            ' found, and a missing key yields Nothing, which converts to 0.
                            Select Case .Teilarbeit.TarifIDSeil
                                Case eSeilbahn.Stueckkopplung
                                    .GeldFaktorArbeiter_CtMin = htSeilTarifListe(22S)
                                Case Is > 10
                                    .GeldFaktorArbeiter_CtMin = htSeilTarifListe(21S)
                            End Select
                        End If

                        If .GeldFaktorMotorsaege_CtMin <= 0 Then
                            .GeldFaktorMotorsaege_CtMin = CSng(htSeilTarifListe(30S))
                        End If


                        If .GarantieLohn_EURh <= 0 Then
                            .GarantieLohn_EURh = CSng(htSeilTarifListe(26S))
                        End If

                        If .VerdienstGrenze_EURh <= 0 Then
                            .VerdienstGrenze_EURh = CSng(htSeilTarifListe(25S))
                        End If

                        ' DatenVeraendert is set only when defaults were taken from the table.
                        .Teilarbeit.DatenVeraendert = True
                    Else
                        Dim strFehler As String
                        strFehler = " Keine Geldfaktoren aus Vorgabedatei netHieb.Def1LohnTarif vorhanden"

                        .Teilarbeit.FehlerHinzufügen(strFehler)

                    End If

                End If

                ' These zero checks run after the default filling, so a value filled from the
                ' table no longer raises its hint.
                If .GarantieLohn_EURh <= 0 Then
                    Dim strhinweis As String

                    strhinweis = " Garantielohn = 0 "
                    .Teilarbeit.HinweisHinzufügen(strhinweis)

                End If

                If .VerdienstGrenze_EURh <= 0 Then
                    Dim strhinweis As String

                    strhinweis = " Verdienstbegrenzung = 0 "
                    .Teilarbeit.HinweisHinzufügen(strhinweis)
                End If

                If .GeldFaktorArbeiter_CtMin <= 0 Then

                    Dim strhinweis As String

                    strhinweis = " Lohn = 0"
                    .Teilarbeit.HinweisHinzufügen(strhinweis)
                End If

                If .MietsatzMaschine_EURpMas <= 0 Then
                    Dim strhinweis As String

                    strhinweis = " Mietsatz Maschine = 0"
                    .Teilarbeit.HinweisHinzufügen(strhinweis)
                End If



                ' EinsatzartID 1 is checked for Lohnnebenkosten and every other value for
                ' Unternehmerzuschlag and MwSt, so only one of the two groups of hints can appear.
                If .Teilarbeit.EinsatzartID = 1 Then
                    If .LohnNebenKosten_pz <= 0 Then
                        Dim strhinweis As String

                        strhinweis = "Lohnnebenkosten = 0"
                        .Teilarbeit.HinweisHinzufügen(strhinweis)
                    End If
                Else
                    If .ZuschlagUnternehmer_pz <= 0 Then

                        Dim strhinweis As String

                        strhinweis = "Unternehmerzuschlag = 0"
                        .Teilarbeit.HinweisHinzufügen(strhinweis)

                    End If

                    If .Teilarbeit.MwSt_pz <= 0 Then
                        Dim strhinweis As String

                        strhinweis = "Mehrwertsteuer = 0"
                        .Teilarbeit.HinweisHinzufügen(strhinweis)

                    End If
                End If

                ' The result compares the error count now with the combined error and hint count
                ' from the start.
                blfFlagOk = .Teilarbeit.GetFehlerliste.Count = intMldInd1
            End With
        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

        Return blfFlagOk

    End Function

    ''' <summary>
    ''' Checks a piece-wage cost object and, in pre-calculation, compares its costs with the tariff
    ''' table values from Leistung or fills them in from there; pre-calculation without dialog then
    ''' writes the object back. Only LohnformID 2, or LohnformID 3 with TeilarbeitArtID below 10, is
    ''' checked; for any other part nothing happens and False is returned. Returns True when the
    ''' error count at the end equals the combined error and hint count from the start.
    ''' </summary>
    Private Function CheckStuecklohn(ByVal intHiebID As Integer, ByVal oKostenStueck As clsKosten.Stueck) As Boolean

        'Plausiprüfung Begrenzung lt. Tabelle oder manuelle Übernahme

        'Indexe für Anzahl Fehler und Hinweise
        Dim intMldInd1 As Integer
        Dim intMldIndex1 As Integer
        Dim intMldIndex2 As Integer
        Dim intMldIndex3 As Integer
        Dim intMldIndex4 As Integer

        Dim blfFlagOk As Boolean

        'Test ob Tabellenwert übernommen werden soll
        Dim flagTabellenwertUebernehmen As Boolean = False

        Dim strFehlerMLD As String
        Dim strHinweisMLD As String

        Dim blfFehlerLeistung As Boolean
        Dim blfFehlerBegrenzung As Boolean


        'Werte aus der Tabelle
        Dim sngBHD As Single
        Dim sngVolumen As Single
        Dim sngZeitbedarf As Single
        Dim sngLeistung As Single

        Dim sngAufwendKostenArbeiter As Single
        Dim sngAufwendKostenMaschine As Single

        Dim blfFehler As Boolean

        'PlausiMeldung
        strFehlerMLD = ""
        strHinweisMLD = ""


        blfFehler = False 'Fehler, der dazu führt, dass keine Übernahme Aufwand/Leistung stattfindet

        Try
            With oKostenStueck

                'Plausimeldungen zählen, um festzustellen ob neue Meldungen dazugekommen sind
                intMldInd1 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count

                If .Teilarbeit.LohnformID = 2 Or (.Teilarbeit.LohnformID = 3 And .Teilarbeit.TeilarbeitArtID < 10) Then
                    'alle Stückkosten 

                    If Not Nachkalkulation And .Teilarbeit.TeilarbeitArtID > 5 And .Anzahl > 0 And .EinheitID <> 5 Then
                        ' In pre-calculation an entered Anzahl is discarded for parts with
                        ' TeilarbeitArtID above 5 unless EinheitID is 5. Example: Art 6, Anzahl 40
                        ' and unit 3 give Anzahl 0.
                        .Anzahl = 0
                        flagTabellenwertUebernehmen = True
                    End If

                    Dim strKostenart_txt As String
                    ' The cost-type text is appended to the error texts to show which cost type a
                    ' message belongs to; a KostenartID of 0 or below appends nothing.
                    If .KostenartID > 0 Then
                        strKostenart_txt = " bei " & clsDbEPA.GetTextKostenart(clsGlobal.shtgSprache, .KostenartID)
                    Else
                        strKostenart_txt = ""
                    End If


                    'Einheit prüfen
                    If .EinheitID <= 0 Or .EinheitID > 9 Then
                        ' The valid range for EinheitID is 1 to 9. Parts with TeilarbeitArtID
                        ' above 100 also reject units 1, 2, 6 and 7, while 8 and 9 pass the inner
                        ' test, and unit 6 with BezugsEinheitID above 2 is an error. The branches
                        ' exclude each other, so at most one unit error is reported.
                        strFehlerMLD = " Einheit" & strKostenart_txt
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    ElseIf (.EinheitID < 3 Or .EinheitID > 5) And .Teilarbeit.TeilarbeitArtID > 100 Then
                        'Lorung EH Einheit zwischen 3 und 5 erlaubt
                        If .EinheitID < 8 Then
                            strFehlerMLD = " Einheit" & strKostenart_txt
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        End If
                    ElseIf .EinheitID = 6 And .BezugsEinheitID > 2 Then
                        strFehlerMLD = " X-Holz lang Bezug nicht möglich!"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If


                    'bei Nachkalkulation Anzahl kontrollieren
                    If Nachkalkulation Then


                        ' Post-calculation needs a positive Anzahl for units 3, 6 and 7. For unit
                        ' 4 it needs either a positive Anzahl or a Flächenanteil that is not 0.
                        If .Anzahl <= 0 And (.EinheitID = 3 Or .EinheitID = 6 Or .EinheitID = 7) Then
                            strFehlerMLD = " Anzahl = 0" & strKostenart_txt
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        End If

                        'dasselbe bei Fläche
                        If .Anzahl <= 0 And .EinheitID = 4 And .Teilarbeit.Flaechenanteil_pz = 0 Then
                            strFehlerMLD = " Anzahl und Fläche  = 0" & strKostenart_txt
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        End If
                    End If

                    ' TeilarbeitArtID 80 with BegrenzungArtID 3 is rejected when the tariff refers
                    ' to tree volume, BezugsEinheitID 1.
                    If .BezugsEinheitID = 1 And .Teilarbeit.TeilarbeitArtID = 80 And .Teilarbeit.BegrenzungArtID = 3 Then
                        strFehlerMLD = " Begrenzung nach HKS-Klasse nicht möglich für Tarif bezogen auf Baumvolumen!"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If


                    ' strFehlerMLD is non-empty only if one of the unit, Anzahl or Begrenzung
                    ' checks above assigned it in this call. Any of those errors therefore skips
                    ' both the table comparison and the MwSt check.
                    If strFehlerMLD = "" Then

                        If Not Nachkalkulation Then
                            Dim blfNurVolumen As Boolean = False


                            Dim oStueckmasse As New clsM6.clsStueckmasse

                            ' For BezugsEinheitID 4, True is passed as the third argument of
                            ' GetM6StueckmasseRecord.
                            If .BezugsEinheitID = 4 Then
                                blfNurVolumen = True
                            End If

                            oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, blfNurVolumen)

                            'Initialisieren
                            sngBHD = 0.0
                            sngVolumen = 0.0
                            sngZeitbedarf = 0.0

                            'Stückmasse lt. Stückmasse ausrechnen
                            If .BezugsEinheitID = 4 Then
                                ' Volumes are rounded to two decimals: 0.456 * 100 + 0.5 = 46.1,
                                ' Int gives 46, and times 0.01 gives 0.46. Sortenvolumen is used
                                ' for BezugsEinheitID 4, the Xlang tree volume for wage form 1
                                ' with unit 5 or wage form 2 with unit 6, and the tree volume
                                ' otherwise.
                                sngVolumen = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01
                            ElseIf (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                                sngVolumen = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01
                            Else
                                sngVolumen = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01
                            End If

                            If (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                                sngBHD = oStueckmasse.XlangBHD_cmmR
                            Else
                                sngBHD = oStueckmasse.BHD_cmmR
                            End If

                            ' The used volume is rounded to whole units: 12.4 becomes Int(12.9) =
                            ' 12, and 12.5 becomes 13.
                            sngZeitbedarf = Int(oStueckmasse.VolumenVerwertet_EfmoR + 0.5)

                            'Tabellenwerte müssen übernommen werden
                            If .EinheitID = 5 Then
                                ' For unit 5 the take-over dialog opens before any table costs are
                                ' known. It gets blfFehlerLeistung while it is still False (0 for
                                ' the Integer FehlerP) and zeros for the costs and the
                                ' performance.
                                MsgTabellenwerteUebernehmen(oKostenStueck, sngZeitbedarf, sngBHD, sngVolumen, blfFehlerLeistung, sngAufwendKostenArbeiter, sngAufwendKostenMaschine, sngLeistung)
                            End If

                            'Tarif-Kosten für Stücklohn pro Volumenklasse holen
                            If .TarifID > 0 And .BezugsEinheitID <> 3 Then

                                ' Momentaufnahme vor Leistungsberechnung
                                intMldIndex1 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex2 = .Teilarbeit.GetHinweisliste.Count

                                Leistung(oKostenStueck, sngAufwendKostenArbeiter, sngAufwendKostenMaschine, sngLeistung, blfFehler)

                                'Momentaufnahme nach Aufwandrechnung (Leistung)
                                intMldIndex3 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex4 = .Teilarbeit.GetHinweisliste.Count

                                blfFehlerLeistung = intMldIndex3 > intMldIndex1
                                blfFehlerBegrenzung = intMldIndex4 > intMldIndex2

                                blfFehlerLeistung = blfFehler

                                If Not blfFehlerLeistung Then

                                    ' Costs of zero take the table costs. Example: Lohn 0 and Sach
                                    ' 0 with table values 4.5 and 1.2 give Lohn 4.5 and Sach 1.2,
                                    ' so the next test finds equal sums and adds no hint.
                                    If .LohnKosten + .SachKosten = 0 Then
                                        .LohnKosten = sngAufwendKostenArbeiter
                                        .SachKosten = sngAufwendKostenMaschine
                                        flagTabellenwertUebernehmen = True
                                    End If

                                    ' Entered costs that differ from the table sum, or any new
                                    ' hint from Leistung, add a hint and open the take-over
                                    ' dialog. Example: 3 + 2 = 5 against a table 4 + 2 = 6 adds
                                    ' the table-effort hint. When both table values and the costs
                                    ' are 0, the ElseIf adds the zero hint instead.
                                    If .LohnKosten + .SachKosten > 0 And (.LohnKosten + .SachKosten <> sngAufwendKostenArbeiter + sngAufwendKostenMaschine Or blfFehlerBegrenzung) Then
                                        'Warnung, wenn Kosten übergeben werden und lt. Tabelle anderer Arbeiter+Maschinenaufwand anfällt

                                        If Not (blfFehlerBegrenzung Or blfFehlerLeistung) Then
                                            strHinweisMLD = " Aufwand in der Tabelle  " & sngAufwendKostenArbeiter.ToString & " + " & sngAufwendKostenMaschine.ToString
                                        End If
                                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)

                                        MsgTabellenwerteUebernehmen(oKostenStueck, sngZeitbedarf, sngBHD, sngVolumen, blfFehlerLeistung, sngAufwendKostenArbeiter, sngAufwendKostenMaschine, sngLeistung)

                                    ElseIf sngAufwendKostenArbeiter + sngAufwendKostenMaschine = 0 Then
                                        strHinweisMLD = " Arb und MS = 0"
                                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)

                                    End If

                                End If

                            Else

                                ' Kein Stücklohntarif eingegeben
                                If .SachKosten + .LohnKosten = 0 And .BezugsEinheitID <> 3 Then
                                    ' Kosten sind gleich Null, aber Begrenzungstarifart ist nicht Stückmasse und kein Tarif eingegeben
                                    strFehlerMLD = " Kosten = 0  " & strKostenart_txt
                                    ' Without a tariff, zero costs are an error unless the
                                    ' reference unit is 3.
                                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                End If

                            End If

                        End If

                        'Kontrolle MwSt <> 0, muss eingegeben werden, sei es Tabellenwert oder manuell
                        If .Teilarbeit.EinsatzartID = 2 Then
                            ' With Option Strict Off, And is bitwise here. MwSteuerID 2 And True
                            ' (-1) gives 2, which is not zero, so MwSt% 0 raises the hint;
                            ' MwSteuerID 0 gives 0, so no hint is added.
                            If .MwSteuerID And .MwSteuer_pz <= 0 Then
                                strHinweisMLD = " MwSt.% = 0  " & strKostenart_txt
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If
                        End If
                    End If

                    'Aktualisierung am Ende
                    If Not Nachkalkulation Then
                        ' The write-back runs last and only in pre-calculation without the dialog,
                        ' so costs and BezugWert taken from the table in this call are what
                        ' UpdateM6Teilarbeit receives.
                        If Not MitBenutzerDialog Then
                            clsDbEPA.UpdateM6Teilarbeit(intHiebID, oKostenStueck)

                        End If

                    End If

                    ' The error count now is compared with the combined count from the start.
                    blfFlagOk = .Teilarbeit.GetFehlerliste.Count = intMldInd1

                End If

            End With

        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

        Return blfFlagOk


    End Function

    ''' <summary>
    ''' Checks an EST cost object. It covers ZuschlagB, the Entrindung shares, the money factors
    ''' (filled from Def1LohnTarif defaults first), Zeitgrad, Sockellohn, Garantielohn,
    ''' Verdienstgrenze, the Stoßlänge against the lots and the surcharges; pre-calculation without
    ''' dialog then writes the object back. Returns True only when no error and no hint was added;
    ''' after an exception it returns False.
    ''' </summary>
    Private Function CheckESTOk(ByVal intHiebID As Integer, ByVal oKostenEST As clsKosten.EST, ByVal arlESTLosListe As ArrayList) As Boolean

        'Indexe für Anzahl Fehler und Hinweise
        Dim intMldInd1 As Integer
        Dim intMldInd2 As Integer

        Dim strFehlerMLD As String
        Dim strHinweisMLD As String
        Dim strNeueMLD As String

        Dim flagFehler As Boolean = False

        Try
            With oKostenEST


                'Momentaufnahme vor Plausikontrollen
                intMldInd1 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count

                If .ZuschlagB.Anzahl < 1 Then
                    strHinweisMLD = "Keine Angabe Zuschläge B"
                    .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                End If

                'Abfrage ob Entrindungsanteil Summe = 100
                If .EntrindImSaft_pz + .EntrindAusserSaft_pz + .EntrindNachtraeglich_pz <> 100 Then
                    ' The three Entrindung shares must add up to exactly 100: 60 + 30 + 10 passes,
                    ' while 60 + 30 + 5 adds an error. The comparison is exact, with no tolerance.
                    strFehlerMLD = "Entrindungsanteil ungleich 100 %"
                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                End If

                'Wenn kein Tarif für Arbeiter und Motorsäge gesetzt wurde, werden die Default-Werte geholt.
                If .GeldFaktorArbeiter_CtMin <= 0 And .GeldFaktorMotorsaege_CtMin <= 0 Then
                    ' Defaults are read only when both the worker and the Motorsäge factor are
                    ' zero or below; a single set factor keeps every other value as entered.
                    ' Filling comes before the zero checks below, so a filled default prevents the
                    ' matching error.
                    Dim htEStTarifListe As New System.Collections.Hashtable
                    clsDbEPA.ReadDef1LohnTarif(htEStTarifListe)

                    If htEStTarifListe.Count > 0 Then

                        ' Parts below EnumTeilarbeitArt.DstHandVorliefern get the worker,
                        ' Motorsäge, tool, guarantee and earnings-limit defaults, with the
                        ' earnings limit taken from different keys for TeilarbeitArtID 1 and 2.
                        ' All other parts only get a Motorsäge factor, and missing keys convert
                        ' from Nothing to 0 through CSng.
                        If .Teilarbeit.TeilarbeitArtID < EnumTeilarbeitArt.DstHandVorliefern Then 'IS/PS
                            If .GeldFaktorArbeiter_CtMin <= 0 Then
                                .GeldFaktorArbeiter_CtMin = CSng(htEStTarifListe.Item(22S))
                            End If
                            If .GeldFaktorMotorsaege_CtMin <= 0 Then
                                .GeldFaktorMotorsaege_CtMin = CSng(htEStTarifListe.Item(23S))
                            End If

                            If .Werkzeug_EURh <= 0 Then
                                .Werkzeug_EURh = CSng(htEStTarifListe.Item(24S))
                            End If

                            If .GarantieLohn_EURh <= 0 Then
                                .GarantieLohn_EURh = CSng(htEStTarifListe.Item(26S))
                            End If

                            If .VerdienstGrenze_EURh <= 0 Then
                                If .Teilarbeit.TeilarbeitArtID = 1 Then 'IS
                                    .VerdienstGrenze_EURh = CSng(htEStTarifListe.Item(25S))
                                End If
                                If .Teilarbeit.TeilarbeitArtID = 2 Then 'PS
                                    .VerdienstGrenze_EURh = CSng(htEStTarifListe.Item(45S))
                                End If
                            End If
                        Else 'Vollerntemaschine
                            If .GeldFaktorMotorsaege_CtMin <= 0 Then
                                .GeldFaktorMotorsaege_CtMin = CSng(htEStTarifListe.Item(31S))
                            End If
                        End If
                        'es wird der Default-Sockellohn eingesetzt
                        If .Teilarbeit.TeilarbeitArtID = 2 And .Sockellohn_EURh <= 0 Then
                            .Sockellohn_EURh = CSng(htEStTarifListe.Item(40S))
                        End If
                    Else

                        Dim strFehler As String
                        strFehler = " Keine Geldfaktoren aus Vorgabedatei netHieb.Def1LohnTarif vorhanden"

                        .Teilarbeit.FehlerHinzufügen(strFehler)

                    End If
                End If

                ' The wording of the error follows the same DstHandVorliefern split as the
                ' defaults.
                If .GeldFaktorArbeiter_CtMin <= 0 Then
                    If .Teilarbeit.TeilarbeitArtID < EnumTeilarbeitArt.DstHandVorliefern Then
                        strFehlerMLD = "Geldfaktoren Arbeiter = 0"
                    Else
                        strFehlerMLD = "Stundenlohn = 0"
                    End If

                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                End If

                If .GeldFaktorMotorsaege_CtMin <= 0 Then
                    If .Teilarbeit.TeilarbeitArtID < EnumTeilarbeitArt.DstHandVorliefern Then
                        strFehlerMLD = "Geldfaktoren MS = 0"
                    Else
                        strFehlerMLD = "MS-Entschädigung = 0"
                    End If
                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                End If

                'wenn Zeitgrad <= 0, Meldung ausgeben
                If Not flagNachkalkulation Then
                    ' Zeitgrad is required only in pre-calculation.
                    If .Zeitgrad_pz <= 0 Then
                        strFehlerMLD = "Zeitgrad = 0"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If
                End If

                'wenn kein Sockellohn eingegeben wurde
                If .Teilarbeit.TeilarbeitArtID = 2 And .Sockellohn_EURh <= 0 Then
                    ' Sockellohn is required only for TeilarbeitArtID 2, while Garantielohn and
                    ' Verdienstgrenze are required for 1 and 2.
                    strFehlerMLD = "Sockellohn = 0"
                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                End If

                If (.Teilarbeit.TeilarbeitArtID = 1 Or .Teilarbeit.TeilarbeitArtID = 2) And .GarantieLohn_EURh <= 0 Then
                    strFehlerMLD = "GarantieLohn = 0"
                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                End If


                If (.Teilarbeit.TeilarbeitArtID = 1 Or .Teilarbeit.TeilarbeitArtID = 2) And .VerdienstGrenze_EURh <= 0 Then
                    strFehlerMLD = "VerdienstGrenze = 0"
                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                End If

                'wenn Stoßlänge gesetzt wurde, aber kein Los gewählt wurde
                Dim blfFlagLoszuordnungOk As Boolean = False
                ' The first lot whose BaumartID equals the part's is taken, or the first lot of
                ' all when the part's BaumartID is -3. Exit For stops there, so at most one
                ' Stoßlänge error is added, naming that lot's number. Example: with lots for
                ' species 5 and 7, part species 7 and StosslaengeIS_m 0 give one error for the
                ' species-7 lot.
                Dim oLos As clsM6.clsM6Los
                For Each oLos In arlESTLosListe
                    If oLos.BaumartID = .Teilarbeit.BaumartID Or .Teilarbeit.BaumartID = -3 Then
                        blfFlagLoszuordnungOk = True
                        If .StosslaengeIS_m = 0 Then
                            strFehlerMLD = "Stoßlänge = 0  (für IS gesetzt)"

                            strNeueMLD = " (LosNr = " & oLos.LosNrID.ToString & " )"

                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD & strNeueMLD)
                        End If
                        Exit For
                    End If
                Next
                ' Having no matching lot is not an error; a positive Stoßlänge then only adds a
                ' hint.
                If Not blfFlagLoszuordnungOk Then
                    If .StosslaengeIS_m > 0 Then

                        ' Nur Information - nicht als Fehler
                        strHinweisMLD = "Stoßlänge = " & .StosslaengeIS_m.ToString & " [m] aber kein Los gesetzt. (es werden keine Kosten für Setzen gerechnet)"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)

                    End If

                End If


                ' Same surcharge rule as in the other checks: EinsatzartID 1 checks
                ' Lohnnebenkosten, any other value checks Unternehmerzuschlag and MwSt.
                If .Teilarbeit.EinsatzartID = 1 Then
                    If .LohnNebenKosten_pz <= 0 Then
                        strHinweisMLD = "Lohnnebenkosten = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If
                Else
                    If .ZuschlagUnternehmer_pz <= 0 Then
                        strHinweisMLD = "Unternehmerzuschlag = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If

                    If .Teilarbeit.MwSt_pz <= 0 Then
                        strHinweisMLD = "Mehrwertsteuer = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If

                End If

                ' The write-back runs last and only in pre-calculation without the dialog, so
                ' defaults filled above are saved.
                If Not Nachkalkulation Then

                    '** NUR VORKALKULATION

                    If Not MitBenutzerDialog Then
                        clsDbEPA.UpdateM6Teilarbeit(intHiebID, oKostenEST)
                    End If

                End If

            End With

            ' Counts are compared after the With block, so any error or hint added since the start
            ' makes the result False.
            intMldInd2 = oKostenEST.Teilarbeit.GetFehlerliste.Count + oKostenEST.Teilarbeit.GetHinweisliste.Count
            flagFehler = intMldInd1 = intMldInd2

        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

        Return flagFehler

    End Function

    ''' <summary>
    ''' Checks a time-wage cost object. It covers the unit rules and the Anzahl in post-calculation;
    ''' in pre-calculation it loads the Stückmasse values and compares with the tariff table through
    ''' Leistung. That comparison splits by TeilarbeitArtID into worker and Motorsäge time or
    ''' machine performance, and surcharge hints and the write-back follow. Returns True when the
    ''' error count at the end equals the combined error and hint count from the start.
    ''' </summary>
    Private Function CheckZeitlohn(ByVal intHiebID As Integer, ByVal oKostenZeit As clsKosten.Zeit) As Boolean

        'Plausiprüfung Zeitbedarf


        'Indexe für Anzahl Fehler und Hinweise
        Dim intMldInd1 As Integer
        Dim intMldInd2 As Integer
        Dim intMldIndex1 As Integer
        Dim intMldIndex2 As Integer
        Dim intMldIndex3 As Integer
        Dim intMldIndex4 As Integer

        Dim blfFehlerLeistung As Boolean
        Dim blfFehlerBegrenzung As Boolean

        Dim strFehlerMLD As String
        Dim strHinweisMLD As String

        'Variablen für Tabellenwerte
        Dim sngBHD_cmmR As Single
        Dim sngVolumen_EfmoR As Single
        Dim sngZeitbedarfArbeiter_AhpR As Single
        Dim sngZeitbedarfMaschine_MpR As Single
        Dim sngLeistung_EfmmhR As Single
        Dim sngZeitbedarf As Single

        Dim blfFehler As Boolean

        Dim blfFlagOk As Boolean = False
        Dim strKopf As String = "M6; TeilarbeitNr = " & CStr(oKostenZeit.Teilarbeit.ID) & " "
        Try

            With oKostenZeit

                'Momentaufnahme vor der Kontrolle
                intMldInd1 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count

                'wenn Nachkalkulation und Stückmassebasis gewählt, keine Prüfung
                If Not Nachkalkulation Or Nachkalkulation And Not .EinheitID = 4 Then
                    ' And binds tighter than Or, and the comparison tighter than Not, so the
                    ' enclosing condition reads Vorkalkulation Or (Nachkalkulation And EinheitID
                    ' <> 4). Post-calculation with unit 4 therefore skips all unit and performance
                    ' checks and runs only the surcharge hints below. Here a negative Anzahl is
                    ' set to 0 in pre-calculation except for unit 4.
                    If Not Nachkalkulation And .Anzahl < 0 And Not .EinheitID = 4 Then
                        .Anzahl = 0
                    End If

                    'Zeitbedarfeinheit prüfen
                    If .EinheitID <= 0 Or .EinheitID > 9 Then
                        ' For time wage the valid unit range is 1 to 9, and TeilarbeitArtID above
                        ' 100 also rejects 1, 2, 5, 6 and 7. Unit 5 for Art 80, BegrenzungArtID 3
                        ' on a tree-volume tariff for Art 80, and unit 5 with BezugsEinheitID
                        ' above 2 are also errors. The ElseIf chain reports at most one of these.
                        strFehlerMLD = "Zeitbedarf-Einheit"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        'Lorung EH Einheit zwischen 3 und 4 erlaubt
                    ElseIf (.EinheitID < 3 Or .EinheitID > 4) And .Teilarbeit.TeilarbeitArtID > 100 Then
                        If .EinheitID < 8 Then
                            strFehlerMLD = "Zeitbedarf-Einheit bei Energieholz"
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        End If

                    ElseIf .EinheitID = 5 And .Teilarbeit.TeilarbeitArtID = 80 Then
                        strFehlerMLD = "X-Holz entrinden !"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                    ElseIf .BezugsEinheitID = 1 And .Teilarbeit.TeilarbeitArtID = 80 And .Teilarbeit.BegrenzungArtID = 3 Then
                        strFehlerMLD = "Begrenzung nach HKS-Klasse nicht möglich für einen auf Baumvolumen bezogenen Tarif!"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                    ElseIf .EinheitID = 5 And .BezugsEinheitID > 2 Then
                        strFehlerMLD = "X-Holz lang -Tarif bezogen auf Sorten nicht möglich!"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                    End If

                    ' Post-calculation needs a positive Anzahl for units 3, 7 and 9.
                    If Nachkalkulation And .Anzahl <= 0 And (.EinheitID = 3 Or .EinheitID = 7 Or .EinheitID = 9) Then
                        strFehlerMLD = "Zu verarbeitende Stücke = 0"
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If

                    'Momentaufnahme Ende Plausicheck Zeitbasis
                    intMldInd2 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count

                    'Leistung nur ermitteln, wenn kein Fehler bei der Einheitenprüfung auftritt
                    If intMldInd1 >= intMldInd2 Then

                        ' This block is reached only when the counts did not grow during the unit
                        ' checks, that is, none of them added a message. The Stückmasse values are
                        ' then loaded in pre-calculation only, with the same rounding and unit
                        ' rules as in CheckStuecklohn.
                        If Not Nachkalkulation Then

                            Dim blfNurVolumen As Boolean = False

                            Dim oStueckmasse As New clsM6.clsStueckmasse

                            If .BezugsEinheitID = 4 Then
                                blfNurVolumen = True
                            End If

                            oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, blfNurVolumen)

                            'Initialisieren
                            sngBHD_cmmR = 0.0
                            sngVolumen_EfmoR = 0.0
                            sngZeitbedarf = 0.0

                            'Stückmasse lt. Stückmasse ausrechnen
                            If .BezugsEinheitID = 4 Then
                                sngVolumen_EfmoR = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01
                            ElseIf (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                                sngVolumen_EfmoR = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01
                            Else
                                sngVolumen_EfmoR = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01
                            End If

                            If (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                                sngBHD_cmmR = oStueckmasse.XlangBHD_cmmR
                            Else
                                sngBHD_cmmR = oStueckmasse.BHD_cmmR
                            End If

                            sngZeitbedarf = Int(oStueckmasse.VolumenVerwertet_EfmoR + 0.5)

                            ' A zero volume only adds a hint here; Leistung, when it is called,
                            ' records a BezugWert of 0 as an error.
                            If sngVolumen_EfmoR = 0 Then
                                strHinweisMLD = "Kein berechnetes Volumen (ev. Begrenzungen nachprüfen)"
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                        End If

                        'Tabellenwerte müssen übernommen werden
                        If Not Nachkalkulation And .EinheitID = 4 Then
                            MsgBox("Entwickler ! Bitte Test ob korrekt: hier keine Werte für Arb, MS, Leist bei Ja werden keine Tabellenwerte übernommen, sondern nur 0 gesetzt bei nein werden Stm...-Werte übernommen")

                            ' Unit 4 in pre-calculation opens the take-over dialog with no error
                            ' flag and zero table values; for wage form 1, unit 4 sets
                            ' flagKaemmEinheit there.
                            MsgTabellenwerteUebernehmen(oKostenZeit, sngZeitbedarf, sngBHD_cmmR, sngVolumen_EfmoR, False, 0, 0, 0)
                        End If

                        'Aufwand berechnen
                        blfFehler = False
                        ' TeilarbeitArtID below 30, or from 91 to 119, compares worker and
                        ' Motorsäge time, and every other part compares machine performance.
                        ' Example: 25 and 95 take the first branch; 30, 50 and 120 take the
                        ' second.
                        If .Teilarbeit.TeilarbeitArtID < 30 Or (.Teilarbeit.TeilarbeitArtID > 90 And .Teilarbeit.TeilarbeitArtID < 120) Then
                            'Zeitbedarf Arbeiter und Motorsäge
                            If Not flagNachkalkulation And .TarifID > 0 And .BezugsEinheitID <> 3 Then

                                ' The table is compared only in pre-calculation with a tariff and
                                ' a reference unit other than 3. The hint count around Leistung
                                ' detects Begrenzung hints, and Leistung's Fehler output decides
                                ' whether table values are used.
                                intMldIndex1 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex2 = .Teilarbeit.GetHinweisliste.Count

                                Leistung(oKostenZeit, sngZeitbedarfArbeiter_AhpR, sngZeitbedarfMaschine_MpR, sngLeistung_EfmmhR, blfFehler)

                                'Momentaufnahme nach Leistungsrechnung
                                intMldIndex3 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex4 = .Teilarbeit.GetHinweisliste.Count

                                blfFehlerLeistung = intMldIndex3 > intMldIndex1
                                blfFehlerBegrenzung = intMldIndex4 > intMldIndex2

                                blfFehlerLeistung = blfFehler

                                If Not blfFehlerLeistung Then

                                    ' Zero entered times take the table times. Entered times whose
                                    ' sum differs from the table sum, or new Begrenzung hints, add
                                    ' a hint with the table values and the unit text. Example: 0.8
                                    ' + 0.2 against a table 0.9 + 0.2 adds the hint.
                                    If .ZeitbedarfArbeiter + .ZeitbedarfMotorsaege = 0.0 Then
                                        .ZeitbedarfArbeiter = sngZeitbedarfArbeiter_AhpR
                                        .ZeitbedarfMotorsaege = sngZeitbedarfMaschine_MpR
                                    End If

                                    If .ZeitbedarfArbeiter + .ZeitbedarfMotorsaege > 0 And (.ZeitbedarfArbeiter + .ZeitbedarfMotorsaege <> sngZeitbedarfArbeiter_AhpR + sngZeitbedarfMaschine_MpR Or blfFehlerBegrenzung) Then

                                        'Hinweis, wenn lt. Tabelle andere Arbeiter+Maschinenzeit anfällt
                                        If Not (blfFehlerBegrenzung Or blfFehlerLeistung) Then
                                            strHinweisMLD = " Zeitbedarf in der Tabelle  Arb=" & sngZeitbedarfArbeiter_AhpR.ToString & " MS=" & sngZeitbedarfMaschine_MpR.ToString & " " & clsDbEPA.GetTextDefM6EinheitZeit(clsGlobal.shtgSprache, .EinheitID, .MotormanuellID)

                                            .Teilarbeit.HinweisHinzufügen(strHinweisMLD)

                                        End If

                                    End If

                                End If

                            Else

                                ' Kein Lohntarif eingegeben
                                If .ZeitbedarfArbeiter + .ZeitbedarfMotorsaege = 0.0 And .BezugsEinheitID <> 3 Then
                                    ' This branch also runs in post-calculation, where zero times
                                    ' are an error as well unless BezugsEinheitID is 3.
                                    strFehlerMLD = " Zeitbedarf Arbeiter und MS = 0"
                                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                End If
                            End If

                            ' A zero wage or a zero Motorsäge rate only adds a hint.
                            If .Lohn_EURh <= 0 Then
                                strHinweisMLD = " Lohn = 0 EUR / h "
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                            If .MotorsaegeSatz_EURh <= 0 Then
                                strHinweisMLD = " MS-Kosten = 0"
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                        Else
                            'Aufarbeitung, Eigenfällung, Vermessung
                            If Not flagNachkalkulation And .TarifID > 0 And .BezugsEinheitID <> 3 And intMldInd1 = intMldInd2 Then

                                ' The performance branch also requires the two unit-check
                                ' snapshots to be equal. Leistung's Fehler output again decides
                                ' whether the table performance is used.
                                intMldIndex1 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex2 = .Teilarbeit.GetHinweisliste.Count

                                Leistung(oKostenZeit, sngZeitbedarfArbeiter_AhpR, sngZeitbedarfMaschine_MpR, sngLeistung_EfmmhR, blfFehler)

                                'Momentaufnahme nach Leistungsrechnung
                                intMldIndex3 = .Teilarbeit.GetFehlerliste.Count
                                intMldIndex4 = .Teilarbeit.GetHinweisliste.Count

                                blfFehlerLeistung = intMldIndex3 > intMldIndex1
                                blfFehlerBegrenzung = intMldIndex4 > intMldIndex2

                                If Not blfFehler Then

                                    ' A zero machine performance takes the table value. A
                                    ' different entered value, or a new Begrenzung hint, opens the
                                    ' take-over dialog with the table times and performance.
                                    If .LeistungMaschine = 0.0 Then
                                        .LeistungMaschine = sngLeistung_EfmmhR
                                    End If


                                    If .LeistungMaschine > 0 And (.LeistungMaschine <> sngLeistung_EfmmhR Or blfFehlerBegrenzung) Then
                                        'Warnung, wenn lt. Tabelle die Leistung anders ist

                                        If Not (blfFehlerBegrenzung Or blfFehlerLeistung) Then
                                            strHinweisMLD = " Leistung(Zeitbedarf) in der Tabelle = " & sngLeistung_EfmmhR.ToString & " " & clsDbEPA.GetTextDefM6EinheitZeit(1, .EinheitID, .MotormanuellID)
                                        End If

                                        MsgTabellenwerteUebernehmen(oKostenZeit, sngZeitbedarf, sngBHD_cmmR, sngVolumen_EfmoR, blfFehlerLeistung, sngZeitbedarfArbeiter_AhpR, sngZeitbedarfMaschine_MpR, sngLeistung_EfmmhR)

                                    End If

                                End If

                            Else

                                ' Zero performance is an error unless the reference unit is 3;
                                ' this also applies in post-calculation.
                                If .LeistungMaschine = 0 And .BezugsEinheitID <> 3 Then
                                    ' Leistung ist gleich Null, aber Begrenzungstarifart ist nicht Stückmasse und kein Tarif eingegeben
                                    strFehlerMLD = " Leistung(Zeitbedarf) = 0"
                                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)


                                End If
                            End If

                            ' FAS/MAS above 5 is a hint. A value of 0 is an error when a driver
                            ' wage is set and a hint otherwise. Example: 0 with Lohn_EURh 25 gives
                            ' the error; 0 with Lohn 0 gives that hint plus the Lohn = 0 hint
                            ' below.
                            If .FASproMAS > 5 Then
                                strHinweisMLD = " FAS/MAS > 5"
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                            If .FASproMAS = 0 Then

                                If .Lohn_EURh > 0 Then
                                    strFehlerMLD = " FAS/MAS = 0 und Fahrerlohn > 0"
                                    .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                                Else
                                    strHinweisMLD = " FAS/MAS = 0"
                                    .Teilarbeit.HinweisHinzufügen(strHinweisMLD)

                                End If
                            End If

                            If .Lohn_EURh <= 0 Then

                                strHinweisMLD = " Lohn = 0"

                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                            If .MietsatzMaschine_EURpMas <= 0 Then
                                strHinweisMLD = " Mietsatz = 0"
                                .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                            End If

                        End If

                    End If 'keine Fehler bei der Einheitenprüfung

                    intMldInd2 = .Teilarbeit.GetFehlerliste.Count + .Teilarbeit.GetHinweisliste.Count
                    blfFlagOk = intMldInd1 = intMldInd2

                End If


                ' The surcharge hints run in every mode, including post-calculation with unit 4,
                ' which skipped the checks above.
                If .Teilarbeit.EinsatzartID = 1 Then
                    If .LohnNebenKosten_pz <= 0 Then

                        strHinweisMLD = "Lohnnebenkosten = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If
                Else
                    If .ZuschlagUnternehmer_pz <= 0 Then

                        strHinweisMLD = "Unternehmerzuschlag = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If

                    If .Teilarbeit.MwSt_pz <= 0 Then

                        strHinweisMLD = "Mehrwertsteuer = 0"
                        .Teilarbeit.HinweisHinzufügen(strHinweisMLD)
                    End If
                End If

                ' The write-back runs only in pre-calculation without the dialog, after times or
                ' performance were possibly taken from the table.
                If Not Nachkalkulation Then

                    '** NUR VORKALKULATION

                    If Not MitBenutzerDialog Then

                        clsDbEPA.UpdateM6Teilarbeit(intHiebID, oKostenZeit)
                    End If

                End If

                ' Final result: the error count now compared with the combined error and hint
                ' count from the start.
                blfFlagOk = .Teilarbeit.GetFehlerliste.Count = intMldInd1

            End With

        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try
        Return blfFlagOk
    End Function


    ''' <summary>
    ''' Looks up the tariff table for a time-wage object. In pre-calculation it sets BezugWert on
    ''' the object from the Stückmasse record and checks it against the tariff's min/max range. It
    ''' then reads time or performance values and returns them through Arb, MS or Leistung, with
    ''' Fehler True when a problem was recorded. The parameter named Leistung shadows the method
    ''' name, so assigning to Leistung sets that output; every problem goes into the part's error
    ''' list and, with MitBenutzerDialog, is also shown in a box.
    ''' </summary>
    Public Sub Leistung(ByRef oKosten As clsKosten.Zeit, ByRef Arb As Single, ByRef MS As Single, ByRef Leistung As Single, ByRef Fehler As Boolean)

        'Arb Output Arbeiterzeit
        'MS Output Maschinenzeit
        'Leistung Output Leistung

        Dim sngArbeiterlohn_EURh As Single
        Dim sngMSchinenEntschaedigung_lohn_EURmh As Single
        Dim sngLeistung_EfmmhR As Single

        Dim sngArb_Basis As Single
        Dim sngMS_Basis As Single

        Dim flagSaft As Boolean = False

        Dim strFehlerMLD As String = String.Empty
        Dim strFehlerTabellen As String = String.Empty
        Dim strFehlerKopf As String = "Holzernte M6 Arbeitsverfahren"

        Dim flagBezugVolumen As Boolean = False

        Dim flagCheckZeitGefunden As Boolean = False

        Dim intTarifZeitEinheitID As Integer
        Dim strBezugEinheit As String = String.Empty
        Dim sngTarifGrenzwertMin As Single = -1
        Dim sngTarifGrenzwertMan As Single = -1

        Dim blfCheckZeituSatz As Boolean

        Try

            With oKosten

                ' Outputs are reset first, so an early exit leaves 0 in every value output and
                ' Fehler False until a check sets it.
                Arb = 0.0
                MS = 0.0
                Leistung = 0.0
                Fehler = False

                'Wenn kein Tarif gewählt ist, wird auch keine Leistung errechnet
                If .TarifID <= 0 Then

                    ' A TarifID of 0 or below ends the lookup with an error.
                    strFehlerTabellen = " Keine Leistungs/Zeittabelle unter Tarif=" & .TarifID.ToString

                    If MitBenutzerDialog Then
                        MessageBox.Show(strFehlerTabellen, strFehlerKopf)
                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)
                    Else
                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)
                    End If

                    Fehler = True
                    Exit Sub
                End If

                If .BezugsEinheitID = 4 Then
                    flagBezugVolumen = True
                End If

                Dim oStueckmasse As clsM6.clsStueckmasse
                If Not Nachkalkulation Then
                    oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, flagBezugVolumen)

                    ' A record with IDTeilarbeit 0 or below means no Stückmasse record exists for
                    ' this part and species, so the lookup stops.
                    If oStueckmasse.IDTeilarbeit <= 0 Then
                        strFehlerMLD = " Kein berechnetes Volumen - Begrenzungen nachprüfen!"
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If
                        Fehler = True
                        Exit Sub
                    End If

                    ' A tariff time unit of 0 or below means the tariff has no table, so the
                    ' lookup stops. The message names a performance/time table for wage form 1 and
                    ' a cost table otherwise.
                    intTarifZeitEinheitID = clsDbEPA.GetDef1TarifZeitEinheitID(.Teilarbeit.LohnformID, .TarifID)

                    If intTarifZeitEinheitID <= 0 Then

                        If .Teilarbeit.LohnformID = 1 Then
                            strFehlerMLD = " Keine Leistungs-/Zeittabelle unter Nr " & .TarifID.ToString
                        Else
                            strFehlerMLD = " Keine Kosten-Tabelle unter Nr " & .TarifID.ToString
                        End If

                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If
                        Fehler = True

                        Exit Sub
                    End If

                    ' flagSaft selects the Xlang values: tariff time unit 5 for wage form 1, and
                    ' unit 6 for every other wage form.
                    flagSaft = False
                    Select Case .Teilarbeit.LohnformID
                        Case 1
                            If intTarifZeitEinheitID = 5 Then
                                flagSaft = True
                            End If
                        Case Else
                            If intTarifZeitEinheitID = 6 Then
                                flagSaft = True
                            End If
                    End Select


                    ' BezugWert is written into the cost object, so the caller and a later
                    ' UpdateM6Teilarbeit see it. For 1 it is the tree volume rounded to two
                    ' decimals, for 2 the BHD, and for 4 the Sortenvolumen rounded the same way;
                    ' any other BezugsEinheitID leaves it unchanged and strBezugEinheit empty. In
                    ' post-calculation this block is skipped and the stored BezugWert is used.
                    Select Case .BezugsEinheitID
                        Case 1 'Volumen

                            If flagSaft Then
                                .BezugWert = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01
                            Else
                                .BezugWert = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01
                            End If

                            strBezugEinheit = "für Baumvolumen = " & String.Format("{0:F2}", .BezugWert) & " Efm"

                        Case 2 'Bhd

                            If flagSaft Then
                                .BezugWert = oStueckmasse.XlangBHD_cmmR
                            Else
                                .BezugWert = oStueckmasse.BHD_cmmR
                            End If

                            strBezugEinheit = "für BHD =" & .BezugWert.ToString & " cm"

                        Case 4 'Sortenvolumen

                            .BezugWert = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01

                            strBezugEinheit = "für Sortenvolumen = " & String.Format("{0:F2}", .BezugWert) & " Efm"

                    End Select

                    'Fehlermeldung: Kein berechnetes Volumen
                    If .BezugWert = 0 Then
                        ' A BezugWert of 0 is always an error. With the dialog the lookup stops
                        ' here; without it, the method goes on to the range check with Fehler
                        ' already True.
                        strFehlerMLD = " Kein berechnetes Volumen (Begrenzungen nachprüfen!)"
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                            Fehler = True
                            Exit Sub
                        End If
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Fehler = True
                    End If

                End If

                ' Both limits start at -1, and a minimum still below 0 after the call is treated
                ' as no table.
                sngTarifGrenzwertMin = -1
                sngTarifGrenzwertMan = -1

                clsDbEPA.GetTarifZeitBezugMinMax(.Teilarbeit.LohnformID, .TarifID, sngTarifGrenzwertMin, sngTarifGrenzwertMan)

                ' With no range data, the error is added and the method stops only when BezugWert
                ' is 0; otherwise it goes on to the range test with the limits as returned.
                If sngTarifGrenzwertMin < 0 Then

                    If .Teilarbeit.LohnformID = 1 Then
                        strFehlerMLD = " Keine Leistungs-/Zeittabelle unter Nr " & .TarifID.ToString
                    Else
                        strFehlerMLD = " Keine Kosten-Tabelle unter Nr " & .TarifID.ToString
                    End If
                    If .BezugWert = 0 Then

                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If
                        Fehler = True
                        Exit Sub
                    End If

                End If

                ' The range test includes both ends: with min 0.1 and max 3.0, a BezugWert of 0.46
                ' is looked up and 3.5 is reported as out of range. Units 1, 2 and 4 read
                ' time/performance values for wage form 1 and cost values for other forms.
                If .BezugWert >= sngTarifGrenzwertMin And .BezugWert <= sngTarifGrenzwertMan Then
                    Select Case .BezugsEinheitID
                        Case 1, 2, 4
                            If .Teilarbeit.LohnformID = 1 Then

                                ' blfCheckZeituSatz goes in as True; if it is still True after the
                                ' call, the lookup is treated as having found nothing and an error
                                ' is added.
                                blfCheckZeituSatz = True
                                clsDbEPA.GetDef1TarifZeitWertTab(.BezugsEinheitID, .TarifID, .BezugWert, sngLeistung_EfmmhR, sngArbeiterlohn_EURh, sngMSchinenEntschaedigung_lohn_EURmh, blfCheckZeituSatz)

                                If blfCheckZeituSatz Then

                                    strFehlerMLD = " Keine Leistung(Zeitbedarf) in der Tabelle " & strBezugEinheit & "."

                                    If MitBenutzerDialog Then
                                        MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                                    Else
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                    End If
                                End If

                            Else
                                blfCheckZeituSatz = True
                                clsDbEPA.GetDef1TarifStueckWerte(.BezugsEinheitID, .TarifID, .BezugWert, sngArb_Basis, sngMS_Basis, blfCheckZeituSatz)

                                If blfCheckZeituSatz Then
                                    strFehlerMLD = " Keine Kosten in der Tabelle " & strBezugEinheit & "."

                                    If MitBenutzerDialog Then
                                        MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                                    Else
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                    End If
                                End If
                            End If
                        ' Any other reference unit, for example 3, is an error and stops the
                        ' lookup; the box is shown only when BezugWert is also 0.
                        Case Else
                            strFehlerMLD = " Keine Bezugseinheit "

                            If MitBenutzerDialog And .BezugWert = 0 Then
                                MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                            Else
                                .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                            End If
                            Fehler = True
                            Exit Sub
                    End Select
                Else

                    ' An out-of-range value adds an error naming the unit text, the table range
                    ' and the tariff. Fehler is set further down, because the table values stay 0.
                    Dim strTabelle As String = String.Empty
                    Select Case .Teilarbeit.LohnformID
                        Case 1
                            strTabelle = "netHieb.Def1TarifZeitWert"
                        Case 2
                            strTabelle = "netHieb.Def1TarifStueckWert"
                    End Select
                    strFehlerTabellen = " Bezugswert außerhalb Tabellenwertebereich (Tabelle " & strBezugEinheit & ", Wertebereich der Tabelle von " & sngTarifGrenzwertMin.ToString & " bis " & sngTarifGrenzwertMan.ToString & ", " & "Tarif= " & .TarifID.ToString & " ) "

                    If MitBenutzerDialog Then
                        MessageBox.Show(strFehlerTabellen, strFehlerKopf)

                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)
                    Else
                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)

                    End If

                End If

                ' Table values are handed over here. Wage form 1 gives worker and Motorsäge time
                ' for TeilarbeitArtID below 30 or from 91 to 119 and machine performance for the
                ' rest, and other forms give the cost values. Example: after an out-of-range
                ' BezugWert for Art 25 both times are 0, so the sum test records ' Zeit Arbeiter =
                ' 0  MS =0.' and Fehler becomes True.
                If .Teilarbeit.LohnformID = 1 Then

                    'Veranlassung Kostenart Zeitbasis
                    If .Teilarbeit.TeilarbeitArtID < 30 Or (.Teilarbeit.TeilarbeitArtID > 90 And .Teilarbeit.TeilarbeitArtID < 120) Then

                        Arb = sngArbeiterlohn_EURh
                        MS = sngMSchinenEntschaedigung_lohn_EURmh

                        If Arb + MS <= 0 Then
                            strFehlerMLD = " Zeit Arbeiter = " & sngArbeiterlohn_EURh.ToString & "  MS =" & sngMSchinenEntschaedigung_lohn_EURmh.ToString & "."
                            flagCheckZeitGefunden = False
                        End If

                    Else
                        Leistung = sngLeistung_EfmmhR
                        If Leistung <= 0 Then
                            strFehlerMLD = " Leistung(Zeitbedarf) = " & Leistung.ToString & " ."
                            flagCheckZeitGefunden = False
                        End If

                    End If


                Else 'Stücklohn

                    Arb = sngArb_Basis
                    MS = sngMS_Basis

                    If Arb + MS <= 0 Then
                        strFehlerMLD = " Kosten = " & (Arb + MS).ToString & " ."
                        flagCheckZeitGefunden = False
                    End If

                End If


                'Ausgabe der Datenübernahmebox oder Meldung
                If strFehlerMLD <> "" Then

                    ' With the dialog on, the collected message is shown in a box; in every case
                    ' it is added to the error list and Fehler is set True.
                    If MitBenutzerDialog Then
                        Dim strAnfrage As String

                        If flagCheckZeitGefunden Then
                            strAnfrage = strFehlerMLD & " Tarif-Grenzwerte automatisch übernehmen ? " & vbNewLine
                            strAnfrage += " Bei NEIN: Anpassung selbst vornehmen - eventuell über Zu-/Abschlag. "

                            Select Case MessageBox.Show(strAnfrage, strFehlerKopf, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                Case Windows.Forms.DialogResult.Cancel
                                    ' Cancel 

                                Case Windows.Forms.DialogResult.Yes
                                    ' Yes 


                                Case Windows.Forms.DialogResult.No
                                    ' No
                                    Arb = 0
                                    MS = 0
                                    Leistung = 0

                                Case Windows.Forms.DialogResult.Abort
                                Case Windows.Forms.DialogResult.Retry
                                Case Windows.Forms.DialogResult.Ignore
                                Case Else

                            End Select
                        Else
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                        End If
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    Else
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If
                    Fehler = True
                End If

            End With

        Catch exc As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & exc.Message & vbNewLine & _
                " Quelle:" & vbTab & exc.Source & vbNewLine & _
                " Methode:" & vbTab & exc.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & exc.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as the time-wage overload for a piece-wage object; the overload is chosen by the
    ''' static type of the argument. Unlike that overload, it stops whenever the tariff has no range
    ''' data and treats a negative BezugWert like 0. A value outside the range adds no range message
    ''' of its own, and the zero table values then lead to the cost message.
    ''' </summary>
    Public Sub Leistung(ByRef oKosten As clsKosten.Stueck, ByRef Arb As Single, ByRef MS As Single, ByRef Leistung As Single, ByRef Fehler As Boolean)

        Dim sngArbeiterlohn_EURh As Single
        Dim sngMSchinenEntschaedigung_lohn_EURmh As Single
        Dim sngLeistung_EfmmhR As Single

        Dim sngArb_Basis As Single
        Dim sngMS_Basis As Single

        Dim flagSaft As Boolean = False

        Dim strFehlerMLD As String = String.Empty
        Dim strFehlerTabellen As String = String.Empty
        Dim strFehlerKopf As String = "Holzernte M6 Arbeitsverfahren"

        Dim flagBezugVolumen As Boolean = False

        Dim flagCheckZeitGefunden As Boolean = False

        Dim intTarifZeitEinheitID As Integer
        Dim strBezugEinheit As String = ""
        Dim sngTarifGrenzwertMin As Single = -1
        Dim sngTarifGrenzwertMan As Single = -1

        Dim blfCheckZeituSatz As Boolean

        Try
            With oKosten

                ' Outputs are reset so that every early exit returns zeros.
                Arb = 0.0
                MS = 0.0
                Leistung = 0.0
                Fehler = False


                If .TarifID <= 0 Then
                    strFehlerTabellen = " Keine Leistungs/Zeittabelle unter Nr " & .TarifID.ToString
                    Fehler = True
                    If MitBenutzerDialog Then
                        MessageBox.Show(strFehlerTabellen, strFehlerKopf)
                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)
                    Else
                        .Teilarbeit.FehlerHinzufügen(strFehlerTabellen)
                    End If
                    Exit Sub
                End If

                If .BezugsEinheitID = 4 Then
                    flagBezugVolumen = True
                End If

                Dim oStueckmasse As clsM6.clsStueckmasse
                If Not Nachkalkulation Then
                    oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, flagBezugVolumen)

                    If oStueckmasse.IDTeilarbeit <= 0 Then

                        strFehlerMLD = " Kein berechnetes Volumen - Begrenzungen nachprüfen!"
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)

                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If
                        Fehler = True
                        Exit Sub

                    End If

                    intTarifZeitEinheitID = clsDbEPA.GetDef1TarifZeitEinheitID(.Teilarbeit.LohnformID, .TarifID)
                    If intTarifZeitEinheitID <= 0 Then
                        If .Teilarbeit.LohnformID = 1 Then
                            strFehlerMLD = " Keine Leistungs-/Zeittabelle unter Nr " _
                                                & .TarifID.ToString
                        Else
                            strFehlerMLD = " Keine Kosten-Tabelle unter Nr " _
                                                & .TarifID.ToString
                        End If
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If

                        Fehler = True
                        Exit Sub
                    End If

                    flagSaft = False

                    Select Case .Teilarbeit.LohnformID
                        Case 1
                            If intTarifZeitEinheitID = 5 Then
                                flagSaft = True
                            End If
                        Case Else
                            If intTarifZeitEinheitID = 6 Then
                                flagSaft = True
                            End If
                    End Select


                    Select Case .BezugsEinheitID
                        Case 1 'Volumen


                            If flagSaft Then
                                .BezugWert = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01

                            Else
                                .BezugWert = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01
                            End If
                            strBezugEinheit = " für Baumvolumen = " & String.Format("{0:F2}", .BezugWert) & " Efm  "
                        Case 2 'Bhd

                            If flagSaft Then
                                .BezugWert = oStueckmasse.XlangBHD_cmmR
                            Else
                                .BezugWert = oStueckmasse.BHD_cmmR
                            End If
                            strBezugEinheit = " für BHD = " & .BezugWert.ToString & " cm"
                        Case 4 'Sortenvolumen
                            .BezugWert = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01
                            strBezugEinheit = " für Sortenvolumen = " & String.Format("{0:F2}", .BezugWert) & " Efm "

                    End Select

                    'Fehlermeldung: Kein berechnetes Volumen
                    If .BezugWert <= 0 Then
                        strFehlerMLD = " Kein berechnetes Volumen (Begrenzungen nachprüfen!)"
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                            Fehler = True
                            Exit Sub
                        End If
                        Fehler = True
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    End If

                End If

                sngTarifGrenzwertMin = -1
                sngTarifGrenzwertMan = -1

                clsDbEPA.GetTarifZeitBezugMinMax(.Teilarbeit.LohnformID, .TarifID, sngTarifGrenzwertMin, sngTarifGrenzwertMan)

                ' Without range data, Fehler is set and the lookup stops in every case; the error
                ' text is added only when BezugWert is 0.
                If sngTarifGrenzwertMin < 0 Then

                    If .Teilarbeit.LohnformID = 1 Then
                        strFehlerMLD = " Keine Leistungs-/Zeittabelle unter Tarif-Nr.: " & .TarifID.ToString
                    Else
                        strFehlerMLD = " Keine Kosten in der Tabelle  Tarif-Nr  " & .TarifID.ToString
                    End If
                    If .BezugWert = 0 Then
                        If MitBenutzerDialog Then
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                        Else
                            .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                        End If
                    End If
                    Fehler = True
                    Exit Sub

                End If

                ' Out-of-range values skip the lookup without a message here. Example: wage form 2
                ' with BezugWert 3.5 and max 3.0 leaves both cost bases 0, so the sum test below
                ' records ' Kosten = 0 .'.
                If .BezugWert >= sngTarifGrenzwertMin And .BezugWert <= sngTarifGrenzwertMan Then
                    Select Case .BezugsEinheitID
                        Case 1, 2, 4
                            If .Teilarbeit.LohnformID = 1 Then

                                blfCheckZeituSatz = True
                                clsDbEPA.GetDef1TarifZeitWertTab(.BezugsEinheitID, .TarifID, .BezugWert, sngLeistung_EfmmhR, sngArbeiterlohn_EURh, sngMSchinenEntschaedigung_lohn_EURmh, blfCheckZeituSatz)

                                If blfCheckZeituSatz Then

                                    strFehlerMLD = " Keine Leistung(Zeitbedarf) in der Tabelle " & strBezugEinheit & "."
                                    If MitBenutzerDialog Then
                                        MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                                    Else
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                    End If
                                End If

                            Else
                                blfCheckZeituSatz = True
                                clsDbEPA.GetDef1TarifStueckWerte(.BezugsEinheitID, .TarifID, .BezugWert, sngArb_Basis, sngMS_Basis, blfCheckZeituSatz)

                                If blfCheckZeituSatz Then
                                    strFehlerMLD = " Keine Kosten in der Tabelle " & strBezugEinheit & "."

                                    If MitBenutzerDialog Then
                                        MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                                    Else
                                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                                    End If
                                End If
                            End If
                        Case Else
                            strFehlerMLD = " Keine Bezugseinheit "
                            If MitBenutzerDialog And .BezugWert = 0 Then
                                MessageBox.Show(strFehlerMLD, strFehlerKopf)
                                .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                            Else
                                .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                            End If
                            Fehler = True
                            Exit Sub
                    End Select
                End If

                ' Same hand-over rule as in the time-wage overload, split by wage form and
                ' TeilarbeitArtID.
                If .Teilarbeit.LohnformID = 1 Then

                    'Veranlassung Kostenart Zeitbasis
                    If .Teilarbeit.TeilarbeitArtID < 30 Or (.Teilarbeit.TeilarbeitArtID > 90 And .Teilarbeit.TeilarbeitArtID < 120) Then

                        Arb = sngArbeiterlohn_EURh
                        MS = sngMSchinenEntschaedigung_lohn_EURmh

                        If Arb + MS <= 0 Then
                            strFehlerMLD = " Zeit Arbeiter = " & sngArbeiterlohn_EURh.ToString & "  MS =" & sngMSchinenEntschaedigung_lohn_EURmh.ToString & " . "
                            flagCheckZeitGefunden = False
                        End If

                    Else
                        Leistung = sngLeistung_EfmmhR
                        If Leistung <= 0 Then
                            strFehlerMLD = " Leistung(Zeitbedarf) = " & Leistung.ToString & " . "
                            flagCheckZeitGefunden = False
                        End If

                    End If

                Else 'Stückmasselohn

                    Arb = sngArb_Basis
                    MS = sngMS_Basis

                    If Arb + MS <= 0 Then
                        strFehlerMLD = " Kosten = " & (Arb + MS).ToString & " ."
                        flagCheckZeitGefunden = False
                    End If
                End If


                'Ausgabe der Datenübernahmebox oder Meldung
                If strFehlerMLD <> "" Then


                    ' With the dialog on, the message is shown in a box; in every case it is added
                    ' to the error list and Fehler is set True.
                    If MitBenutzerDialog Then
                        Dim strAnfrage As String

                        If flagCheckZeitGefunden Then
                            strAnfrage = strFehlerMLD & " Tarif-Grenzwerte automatisch übernehmen ? " & vbNewLine
                            strAnfrage += " Bei NEIN: Anpassung selbst vornehmen - eventuell über Zu-/Abschlag. "

                            Select Case MessageBox.Show(strAnfrage, strFehlerKopf, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                Case Windows.Forms.DialogResult.Cancel
                                    ' Cancel 

                                Case Windows.Forms.DialogResult.Yes
                                    ' Yes 


                                Case Windows.Forms.DialogResult.No
                                    ' No
                                    Arb = 0
                                    MS = 0
                                    Leistung = 0

                                Case Windows.Forms.DialogResult.Abort
                                Case Windows.Forms.DialogResult.Retry
                                Case Windows.Forms.DialogResult.Ignore
                                Case Else
                            End Select
                        Else
                            MessageBox.Show(strFehlerMLD, strFehlerKopf)
                        End If
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)
                    Else
                        .Teilarbeit.FehlerHinzufügen(strFehlerMLD)

                    End If
                    Fehler = True
                End If

            End With

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & ex.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try
    End Sub

    ''' <summary>
    ''' Asks whether tariff limits should be taken over. With flagGrenzwerteVorh the user gets
    ''' Yes/No/Cancel: No sets Arb, MS and Leistung to 0, while Yes or Cancel leave them as passed.
    ''' Without it the heading text is only shown as information; the ByRef outputs are the method's
    ''' only effect.
    ''' </summary>
    Public Sub MsgGrenzwerteUebernehmen(ByVal flagGrenzwerteVorh As Boolean, ByVal strMldgKopf As String, ByRef Arb As Single, ByRef MS As Single, ByRef Leistung As Single)

        Dim strFehlerKopf As String = "Holzernte M6 Arbeitsverfahren"


        Dim strAnfrage As String = strMldgKopf & " Tarif-Grenzwerte automatisch übernehmen ? " & vbNewLine

        Try


            If flagGrenzwerteVorh Then
                strAnfrage &= " Bei NEIN: Anpassung selbst vornehmen - eventuell über Zu-/Abschlag. "

                Select Case MessageBox.Show(strAnfrage, strFehlerKopf, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Cancel
                        ' Cancel 

                    Case Windows.Forms.DialogResult.Yes
                        ' Yes 


                    Case Windows.Forms.DialogResult.No
                        ' No
                        Arb = 0
                        MS = 0
                        Leistung = 0

                    Case Windows.Forms.DialogResult.Abort
                    Case Windows.Forms.DialogResult.Retry
                    Case Windows.Forms.DialogResult.Ignore
                    Case Else
                End Select
            Else
                MessageBox.Show(strMldgKopf, strFehlerKopf)
            End If

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & ex.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try
    End Sub

    ''' <summary>
    ''' Offers to take over table values and the current Stückmasse reference values for a time-wage
    ''' object. The Stm parameters carry the rounded Stückmasse values, FehlerP suppresses the
    ''' question text, and Arb, MS and Leist are the table values applied on Yes. Only the passed
    ''' object is changed, and the method returns without a dialog when no question text results.
    ''' </summary>
    Private Sub MsgTabellenwerteUebernehmen(ByRef oKostenZeit As clsKosten.Zeit, ByVal StmMasseVerwertet_EfmoR As Single, ByVal StmBhd_cmmR As Single, ByVal StmStueckmasse_EfmoR As Single, ByVal FehlerP As Boolean, ByVal Arb As Single, ByVal MS As Single, ByVal Leist As Single)

        Dim intRetMldBtnP As DialogResult

        Dim flagKaemmEinheit As Boolean = False

        Dim strMldgText As String = String.Empty
        Dim strMldgZusatz As String = String.Empty
        Dim strMldgTitel As String


        Try
            With oKostenZeit

                Dim strKopf As String = "M6; Arbeitsverfahren; TeilarbeitNr = " & CStr(oKostenZeit.Teilarbeit.ID) & " "

                ' flagKaemmEinheit is set for unit 4 with wage form 1 and for unit 5 otherwise.
                ' Those units get an OK/Cancel box without the NEIN supplement; all other units
                ' get a Yes/No/Cancel box.
                If .Teilarbeit.LohnformID = 1 Then
                    strMldgZusatz = "Bei NEIN : Berechnung mit angegebener Leistung(Zeitbedarf). "

                    If .EinheitID = 4 Then
                        flagKaemmEinheit = True
                    End If
                Else
                    strMldgZusatz = "Bei NEIN : Berechnung mit angegebenem Aufwand. "

                    If .EinheitID = 5 Then
                        flagKaemmEinheit = True
                    End If
                End If

                If flagKaemmEinheit = True Then
                    strMldgZusatz = ""
                End If

                strMldgZusatz = strMldgZusatz & "Bei ABBRECHEN : Anpassung selbst vornehmen - eventuell über Zu-/Abschlag"

                ' A question is built only without FehlerP and when BezugWert plus Anzahl is
                ' positive. Example: BezugWert 0 and Anzahl 0 give no dialog.
                If Not FehlerP And .BezugWert + .Anzahl > 0 Then
                    If flagKaemmEinheit Then
                        ' For the flagged units the user is asked only when BezugWert and the used
                        ' volume differ by more than 10 in either direction: 120 against 105 (15)
                        ' asks, while 112 against 105 (7) returns at once.
                        If Math.Abs(.BezugWert - StmMasseVerwertet_EfmoR) > 10 Then

                            strMldgText = strKopf & " Bei Änderung des verarbeiteten Volumens von " & Int(.BezugWert).ToString & " Efm  zu " & Int(StmMasseVerwertet_EfmoR).ToString & " Efm. Gesamte Kosten(Leistung/Zeit) ohne Änderung übernehmen ? "

                        Else

                            Exit Sub

                        End If

                    Else

                        ' For other units, BezugWert is compared with the Stückmasse volume for
                        ' BezugsEinheitID 1 or 4, or with the BHD for 2. The take-over question is
                        ' appended even when the values are equal.
                        If .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then

                            If .BezugWert <> StmStueckmasse_EfmoR Then

                                strMldgText = strKopf & " Bei Änderung des Stückvolumens von " & .BezugWert.ToString & " Efm zu " & StmStueckmasse_EfmoR.ToString & " Efm."

                            End If

                        ElseIf .BezugsEinheitID = 2 Then
                            If .BezugWert <> StmBhd_cmmR Then

                                strMldgText = strKopf & " Bei Änderung des mittleren BHD von " & .BezugWert.ToString & " cm zu " & StmBhd_cmmR.ToString & " cm."

                            End If
                        End If

                        strMldgText = strMldgText & "Werte aus der Tabelle übernehmen ? "

                    End If

                End If

                ' An empty question also clears the supplement, so no box appears; otherwise the
                ' supplement explaining the buttons is appended.
                If strMldgText.Trim = String.Empty Then
                    strMldgText = ""
                    strMldgZusatz = ""
                End If

                strMldgText = strMldgText & strMldgZusatz

                If strMldgText.Trim <> String.Empty Then

                    strMldgTitel = "Holzernte M6 Arbeitsverfahren"

                    If flagKaemmEinheit Then
                        intRetMldBtnP = MessageBox.Show(strMldgText, strMldgTitel, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    Else
                        intRetMldBtnP = MessageBox.Show(strMldgText, strMldgTitel, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    End If

                    Select Case intRetMldBtnP
                        Case Windows.Forms.DialogResult.Cancel
                            ' Cancel 

                        Case Windows.Forms.DialogResult.Yes

                            ' Yes sets the table times for units other than 4 when TeilarbeitArtID
                            ' is below 30 or from 91 to 119, and the table performance otherwise.
                            ' BezugWert then follows the matching Stückmasse value: volume for
                            ' reference unit 1 or 4, BHD otherwise.
                            If .EinheitID <> 4 Then
                                ' Yes 
                                If .Teilarbeit.TeilarbeitArtID < 30 Or (.Teilarbeit.TeilarbeitArtID > 90 And .Teilarbeit.TeilarbeitArtID < 120) Then
                                    .ZeitbedarfArbeiter = Arb
                                    .ZeitbedarfMotorsaege = MS
                                Else
                                    .LeistungMaschine = Leist
                                End If

                            End If

                            If flagKaemmEinheit Then
                                .BezugWert = StmMasseVerwertet_EfmoR
                                Exit Sub
                            End If

                            If .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then
                                .BezugWert = StmStueckmasse_EfmoR
                                Exit Sub
                            End If

                            .BezugWert = StmBhd_cmmR
                        ' No keeps the entered times but still moves BezugWert to the matching
                        ' Stückmasse value.
                        Case Windows.Forms.DialogResult.No
                            ' No
                            If flagKaemmEinheit Then
                                .BezugWert = StmMasseVerwertet_EfmoR
                            ElseIf .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then
                                .BezugWert = StmStueckmasse_EfmoR
                            Else
                                .BezugWert = StmBhd_cmmR
                            End If
                        ' Cancel and every other result leave the object unchanged.
                        Case Else
                            Exit Sub
                    End Select

                End If

            End With

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & ex.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

    End Sub

    ''' <summary>
    ''' Piece-wage counterpart of the dialog. FehlerP is an Integer, so a Boolean True arrives as -1
    ''' and False as 0, and only 0 allows a question. Yes sets LohnKosten and SachKosten from Arb
    ''' and MS for units other than 4. Unlike the time-wage version, the box is shown even when only
    ''' the supplement text was built.
    ''' </summary>
    Private Sub MsgTabellenwerteUebernehmen(ByRef oKostenStueck As clsKosten.Stueck, ByVal StmMasseVerwertet_EfmoR As Single, ByVal StmBhd_cmmR As Single, ByVal StmStueckmasse_EfmoR As Single, ByVal FehlerP As Integer, ByVal Arb As Single, ByVal MS As Single, ByVal Leist As Single)

        Dim intRetMldBtnP As DialogResult

        Dim flagKaemmEinheit As Boolean = False

        Dim strMldgText As String = String.Empty
        Dim strMldgZusatz As String = String.Empty
        Dim strMldgTitel As String

        Try
            With oKostenStueck

                Dim strKopf As String = "M6; Arbeitsverfahren; TeilarbeitNr = " & CStr(.Teilarbeit.ID) & " "

                If .Teilarbeit.LohnformID = 1 Then
                    strMldgZusatz = "Bei NEIN : Berechnung mit angegebener Leistung(Zeitbedarf). "

                    If .EinheitID = 4 Then
                        flagKaemmEinheit = True
                    End If
                Else
                    strMldgZusatz = "Bei NEIN : Berechnung mit angegebenem Aufwand. "

                    If .EinheitID = 5 Then
                        flagKaemmEinheit = True
                    End If
                End If

                If flagKaemmEinheit = True Then
                    strMldgZusatz = ""
                End If

                strMldgZusatz = strMldgZusatz & " Bei ABBRECHEN : Anpassung selbst vornehmen - eventuell über Zu-/Abschlag "

                If FehlerP = 0 And .BezugWert + .Anzahl > 0 Then
                    If flagKaemmEinheit Then
                        ' The flagged-unit test uses the signed difference: 120 against 105 (15)
                        ' asks, while 90 against 105 (-15) returns without a dialog.
                        If .BezugWert - StmMasseVerwertet_EfmoR > 10 Then

                            strMldgText = strKopf & " bei Änderung des verarbeiteten Volumens von " & Int(.BezugWert).ToString & " Efm  zu" & Int(StmMasseVerwertet_EfmoR).ToString & " Efm. Gesamte Kosten(Leistung/Zeit) ohne Änderung übernehmen ? "

                        Else

                            Exit Sub

                        End If

                    Else
                        If .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then ' Baum- bzw. Sortenvolumen
                            If .BezugWert <> StmStueckmasse_EfmoR Then
                                strMldgText = strKopf & " bei Änderung des Stückvolumens von " & .BezugWert.ToString & " Efm zu " & StmStueckmasse_EfmoR.ToString & " Efm."
                            End If
                        ElseIf .BezugsEinheitID = 2 Then 'BHD
                            If .BezugWert <> StmBhd_cmmR Then
                                strMldgText = strKopf & " bei Änderung des mittleren BHD von " & .BezugWert.ToString & "cm zu" & StmBhd_cmmR.ToString & " cm."
                            End If
                        End If

                        strMldgText = strMldgText & " Werte aus der Tabelle übernehmen ? "
                    End If

                End If

                strMldgText = strMldgText & strMldgZusatz

                strMldgTitel = "Holzernte M6 Arbeitsverfahren"

                If flagKaemmEinheit Then
                    intRetMldBtnP = MessageBox.Show(strMldgText, strMldgTitel, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                Else
                    intRetMldBtnP = MessageBox.Show(strMldgText, strMldgTitel, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                End If

                ' Yes and No both move BezugWert to the Stückmasse value matching the reference
                ' unit; Cancel and every other result change nothing.
                Select Case intRetMldBtnP
                    Case Windows.Forms.DialogResult.Cancel
                        ' Cancel 

                    Case Windows.Forms.DialogResult.Yes
                        ' Yes 
                        If .EinheitID <> 4 Then
                            .LohnKosten = Arb
                            .SachKosten = MS
                        End If
                        If flagKaemmEinheit Then
                            .BezugWert = StmMasseVerwertet_EfmoR
                        ElseIf .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then
                            .BezugWert = StmStueckmasse_EfmoR
                        Else
                            .BezugWert = StmBhd_cmmR
                        End If

                    Case Windows.Forms.DialogResult.No

                        If flagKaemmEinheit Then
                            .BezugWert = StmMasseVerwertet_EfmoR
                        ElseIf .BezugsEinheitID = 1 Or .BezugsEinheitID = 4 Then
                            .BezugWert = StmStueckmasse_EfmoR
                        Else
                            .BezugWert = StmBhd_cmmR
                        End If
                End Select

            End With

        Catch ex As Exception
            Dim strMessage As String
            strMessage = Now.ToLongTimeString & " - Fehler !" & vbNewLine & _
                " Meldung: " & ex.Message & vbNewLine & _
                " Quelle:" & vbTab & ex.Source & vbNewLine & _
                " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
                " Stack:" & vbNewLine & _
                " Fehler" & ex.StackTrace.ToString & vbNewLine & _
                "------------------------------"

            MsgBox(strMessage)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the Stückmasse record for the part and species and returns three values through the
    ''' ByRef parameters: the BHD, the piece volume rounded to two decimals, and the used volume
    ''' rounded to whole units. These are chosen by the same unit rules as the checks. The outputs
    ''' are zeroed only after the record is read, so if the read throws they keep the caller's
    ''' values and the error box names the part and species.
    ''' </summary>
    Private Sub AktuStueckvolumen(ByVal oKostenZeit As clsKosten.Zeit, ByRef StmBhd_cmmR As Single, ByRef StmStueckmasse_EfmoR As Single, ByRef StmMasseVerwertet_EfmoR As Single)

        Dim blfNurVolumen As Boolean
        Dim strMessage As String
        Dim strHeader As String


        Try

            blfNurVolumen = False

            Dim oStueckmasse As New clsM6.clsStueckmasse

            With oKostenZeit
                If .BezugsEinheitID = 4 Then
                    blfNurVolumen = True
                End If

                oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, blfNurVolumen)

                StmBhd_cmmR = 0.0
                StmStueckmasse_EfmoR = 0.0
                StmMasseVerwertet_EfmoR = 0.0


                If .BezugsEinheitID = 4 Then 'Sortenvolumen

                    ' Example: Sortenvolumen 1.234 gives Int(123.4 + 0.5) = 123, and times 0.01
                    ' gives 1.23.
                    StmStueckmasse_EfmoR = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01

                ElseIf (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                    StmStueckmasse_EfmoR = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01
                Else
                    StmStueckmasse_EfmoR = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01
                End If

                If (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                    StmBhd_cmmR = oStueckmasse.XlangBHD_cmmR
                Else
                    StmBhd_cmmR = oStueckmasse.BHD_cmmR
                End If

                ' Rounds to whole units: 7.5 becomes 8, and 7.4 becomes 7.
                StmMasseVerwertet_EfmoR = Int(oStueckmasse.VolumenVerwertet_EfmoR + 0.5)


            End With

        Catch ex As Exception
            strHeader = " (oKostenZeit.Teilarbeit" & CStr(oKostenZeit.Teilarbeit.ID) & ", Baumart=" & CStr(oKostenZeit.Teilarbeit.BaumartID) & ")"

            strMessage = Now.ToLongTimeString & " - Fehler !" & strHeader & vbNewLine & _
            " Meldung: " & ex.Message & vbNewLine & _
            " Quelle:" & vbTab & ex.Source & vbNewLine & _
            " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
            " Stack:" & vbNewLine & _
            " Fehler" & ex.StackTrace.ToString & vbNewLine & _
            "------------------------------"

            MsgBox(strMessage)

        End Try


    End Sub

    ''' <summary>
    ''' Same as the time-wage overload but for a piece-wage object; only the header of the error
    ''' text differs.
    ''' </summary>
    Private Sub AktuStueckvolumen(ByVal oKostenStueck As clsKosten.Stueck, ByRef StmBhd_cmmR As Single, ByRef StmStueckmasse_EfmoR As Single, ByRef StmMasseVerwertet_EfmoR As Single)

        Dim blfNurVolumen As Boolean
        Dim strMessage As String


        Try

            blfNurVolumen = False

            Dim oStueckmasse As New clsM6.clsStueckmasse

            With oKostenStueck
                If .BezugsEinheitID = 4 Then
                    blfNurVolumen = True
                End If

                oStueckmasse = clsDbEPA.GetM6StueckmasseRecord(.Teilarbeit.ID, .Teilarbeit.BaumartID, blfNurVolumen)

                StmBhd_cmmR = 0.0
                StmStueckmasse_EfmoR = 0.0
                StmMasseVerwertet_EfmoR = 0.0


                If .BezugsEinheitID = 4 Then 'Sortenvolumen

                    StmStueckmasse_EfmoR = Int(oStueckmasse.VolumenSorten_EfmoR * 100 + 0.5) * 0.01

                ElseIf (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                    StmStueckmasse_EfmoR = Int(oStueckmasse.XlangVolumenBaum_EfmoR * 100 + 0.5) * 0.01
                Else
                    StmStueckmasse_EfmoR = Int(oStueckmasse.VolumenBaum_EfmmR * 100 + 0.5) * 0.01

                End If


                If (.Teilarbeit.LohnformID = 1 And .EinheitID = 5) Or (.Teilarbeit.LohnformID = 2 And .EinheitID = 6) Then
                    StmBhd_cmmR = oStueckmasse.XlangBHD_cmmR
                Else
                    StmBhd_cmmR = oStueckmasse.BHD_cmmR
                End If

                StmMasseVerwertet_EfmoR = Int(oStueckmasse.VolumenVerwertet_EfmoR + 0.5)

            End With

        Catch ex As Exception
            strMessage = Now.ToLongTimeString & " - Fehler ! (oKostenStueck.Teilarbeit=" & CStr(oKostenStueck.Teilarbeit.ID) & ", BaumartID=" & CStr(oKostenStueck.Teilarbeit.BaumartID) & ")" & vbNewLine & _
            " Meldung: " & ex.Message & vbNewLine & _
            " Quelle:" & vbTab & ex.Source & vbNewLine & _
            " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & _
            " Stack:" & vbNewLine & _
            " Fehler" & ex.StackTrace.ToString & vbNewLine & _
            "------------------------------"

            MsgBox(strMessage)

        End Try

    End Sub
End Class
