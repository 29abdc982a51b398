' Runs the calculation of a series stand by stand and collects the resulting notices and errors in
' two lists that it exposes through IHEErrorList. StartBerechnungEPA reads the stand-to-model-cut
' mapping, empties the series results once, and then works through each stand. For each stand it
' copies the main and partner model cut with KopiereModellHiebEPA. For estimation surveys it fills
' their tree-species rows in StartModulM2SerieSchaetzungEPA. That method chains the M2 calculation
' with the Gueten, Lose, Holzpreise and Arbeitsverfahren steps, and each step runs only when the
' plausibility check before it passed. Messages from oPlausiSerien are merged into this object's
' lists and then cleared on that object. Progress reaches the UI through the
' BestandBerechnungsSTART and BestandBerechnet events, with Application.DoEvents between stands.
Option Strict Off
Option Explicit On

''' <summary>
''' The ID property below shadows the base class member, so all series queries in this class use
''' intID, which the constructor sets.
''' </summary>
Public Class clsSerieEPA
    Inherits clsEPASchnittstellen.DatenquelleSerie
    Implements IHEErrorList

    ''' <summary>
    ''' Created in the constructor with the language code. Its own error lists are emptied after
    ''' every check step, so messages never carry over from one step to the next.
    ''' </summary>
    Private oPlausiSerien As clsSerienPlausi
    ''' <summary>
    ''' Both lists are handed out by reference through GetHinweisliste and GetFehlerliste. Gueten,
    ''' Lose, Holzpreise and Arbeitsverfahren append to them directly with AddRange, which leaves
    ''' strLetzterHinweis and strLetzterFehler unchanged.
    ''' </summary>
    Private arlHinweisListe As New ArrayList
    Private arlFehlerListe As New ArrayList

    ''' <summary>
    ''' Raised at the end of every stand in StartBerechnungEPA. It carries the summary text and the
    ''' error count accumulated so far over all stands.
    ''' </summary>
    Public Event BestandBerechnet(ByVal sender As Object, ByVal e As BestandBerechnetEventArgs)

    ''' <summary>
    ''' Overridable, so a derived class can act before the event reaches its handlers, or instead of
    ''' them.
    ''' </summary>
    Protected Overridable Sub OnBestandFertig(ByVal e As BestandBerechnetEventArgs)
        'Raises event if an event handler has been assigned.
        RaiseEvent BestandBerechnet(Me, e)
    End Sub

    'Event für Fortschritt der BestandBerechnung

    Public Event BestandBerechnungsSTART(ByVal sender As Object, ByVal e As BestandBerechnungsSTARTEventArgs)

    ''' <summary>
    ''' Raised at the start of every stand, before DoEvents, so a handler can show the status line
    ''' while the stand is calculated.
    ''' </summary>
    Protected Overridable Sub OnBestandStart(ByVal e As BestandBerechnungsSTARTEventArgs)
        'Raises event if an event handler has been assigned.
        RaiseEvent BestandBerechnungsSTART(Me, e)
    End Sub

#Region "IHEErrorList Implements"

    ''' <summary>
    ''' Returns the live list, not a copy, so anything a caller adds or clears changes this object's
    ''' state.
    ''' </summary>
    Public Function GetHinweisliste() As System.Collections.ArrayList Implements IHEErrorList.GetHinweisliste
        Return arlHinweisListe
    End Function

    Public Function GetFehlerliste() As System.Collections.ArrayList Implements IHEErrorList.GetFehlerliste
        Return arlFehlerListe
    End Function

    ''' <summary>
    ''' Duplicates are kept. The text also becomes the one that GetTextLetzterFehler returns.
    ''' </summary>
    Public Sub FehlerHinzufügen(ByVal strFehlertext As String) Implements IHEErrorList.FehlerHinzufügen
        arlFehlerListe.Add(strFehlertext)
        strLetzterFehler = strFehlertext
    End Sub

    Public Sub HinweisHinzufügen(ByVal strHinweistext As String) Implements IHEErrorList.HinweisHinzufügen
        arlHinweisListe.Add(strHinweistext)
        strLetzterHinweis = strHinweistext
    End Sub

    ''' <summary>
    ''' Clearing also resets the remembered last text to empty. The other list is untouched.
    ''' </summary>
    Public Sub LoescheFehlerliste() Implements IHEErrorList.LoescheFehlerliste
        arlFehlerListe.Clear()
        strLetzterFehler = String.Empty
    End Sub
    Public Sub LoescheHinweisliste() Implements IHEErrorList.LoescheHinweisliste
        arlHinweisListe.Clear()
        strLetzterHinweis = String.Empty
    End Sub

    ''' <summary>
    ''' These stay Nothing until the first Add or Loesche call assigns them.
    ''' </summary>
    Private strLetzterHinweis As String
    Private strLetzterFehler As String

    ''' <summary>
    ''' Counts the list itself, so entries merged through AddRange make this True even though
    ''' GetTextLetzterFehler does not show them.
    ''' </summary>
    ReadOnly Property FehlerVorhanden() As Boolean Implements IHEErrorList.FehlerVorhanden
        Get
            Return arlFehlerListe.Count > 0
        End Get
    End Property

    ReadOnly Property HinweisVorhanden() As Boolean Implements IHEErrorList.HinweisVorhanden
        Get
            Return arlHinweisListe.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Shows only the text given to the most recent HinweisHinzufügen call.
    ''' </summary>
    ReadOnly Property GetTextLetzterHinweis() As String Implements IHEErrorList.GetTextLetzterHinweis
        Get
            Return strLetzterHinweis
        End Get
    End Property

    ReadOnly Property GetTextLetzterFehler() As String Implements IHEErrorList.GetTextLetzterFehler
        Get
            Return strLetzterFehler
        End Get
    End Property

#End Region

    Private blnFlagEPA As Boolean
    Private intID As Integer
    ''' <summary>
    ''' The language code must be stored before oPlausiSerien is built, because Sprache reads
    ''' strSprachKuerzel.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal strSprachKuerzelDatenbank As String)
        intID = ID
        strSprachKuerzel = strSprachKuerzelDatenbank
        ' The plausi object receives the language string once. Setting Sprache later does not
        ' reach it.
        oPlausiSerien = New clsSerienPlausi(Sprache)
    End Sub

#Region "Eigenschaften Serie"

    Public Property FlagEnergieholzPotential() As Boolean
        Get
            FlagEnergieholzPotential = blnFlagEPA
        End Get
        Set(ByVal value As Boolean)
            blnFlagEPA = value
        End Set
    End Property

    ''' <summary>
    ''' Because this property uses Shadows, code that holds the object as DatenquelleSerie resolves
    ''' the base member and not intID.
    ''' </summary>
    Public Shadows Property ID() As Integer
        Get
            Return intID
        End Get
        Set(ByVal value As Integer)
            intID = value
        End Set
    End Property

    Private shtIDHerkunft As Integer
    Public Property IDHerkunft() As Integer
        Get
            Return shtIDHerkunft
        End Get
        Set(ByVal Value As Integer)
            shtIDHerkunft = Value
        End Set
    End Property

    Private strBeschreibung As String
    Public Property Beschreibung() As String
        Get
            Return strBeschreibung
        End Get
        Set(ByVal Value As String)
            strBeschreibung = Value
        End Set
    End Property

    Private datDatum As Date
    Public Property DatumErstellung() As Date
        Get
            DatumErstellung = datDatum
        End Get
        Set(ByVal Value As Date)
            datDatum = Value
        End Set
    End Property

    Private shtErhebungsArt As Short
    Public Property ErhebungsArt() As Short
        Get
            ErhebungsArt = shtErhebungsArt
        End Get
        Set(ByVal Value As Short)
            shtErhebungsArt = Value
        End Set
    End Property

#End Region

#Region "Berechnungsfunk"
    Private strSprachKuerzel As String

    ''' <summary>
    ''' Copies a model cut for the series and then adjusts the copy. The copy is linked to the
    ''' series (plain or partner variant), it receives the external stand identifier, and the
    ''' top-diameter limits are reset. Piece-rate and time-rate values in its sub-tasks are zeroed.
    ''' The UPDATE results are discarded, so the return value is only the new cut ID, or the
    ''' non-positive value the copy produced.
    ''' </summary>
    Public Function KopiereModellHieb(ByVal IdSerie As Short, ByVal IdBestand As Short, ByVal intQuellHiebID As Integer, _
                                      ByVal FlagMitGueteangaben As Boolean, ByVal FlagExternVollerhebung As Boolean, ByVal strBAListeCSV As String, ByVal strKennungExtern As String, ByVal FlagPartnerHieb As Boolean) As Integer

        Dim intResultModellHiebNeu As Integer = 0
        Dim intResult As Integer
        Dim strSQl As String
        ' All later steps run only when this returns an ID greater than 0. Otherwise nothing is
        ' changed and that value is returned.
        intResultModellHiebNeu = clsDbEPA.CopyModellhiebFuerSerie(IdSerie, intQuellHiebID, FlagMitGueteangaben, FlagExternVollerhebung, strBAListeCSV)
        strSQl = String.Empty
        intResult = 0
        ' FlagPartnerHieb chooses which series-assignment routine links the new cut to IdSerie and
        ' IdBestand.
        If intResultModellHiebNeu > 0 Then
            If Not FlagPartnerHieb Then
                intResult = clsDbEPA.UpdateM0SerienZuordnung(intResultModellHiebNeu, IdSerie, IdBestand)
            Else
                intResult = clsDbEPA.UpdateM0SerienZuordnungPartnerDaten(intResultModellHiebNeu, IdSerie, IdBestand)
            End If

            intResult = 0
            strSQl = String.Empty
            ' Single quotes in the identifier are doubled to keep the SQL literal intact. For
            ' example, A'1 is written as 'A''1'. The cut ID is bound through the ? placeholder.
            strSQl = "UPDATE M1HiebID Set ExterneDateiKennungBestand = '" & _
                                Replace(strKennungExtern, "'", "''") & "' WHERE (IDHieb= ? )"
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)

            intResult = 0
            strSQl = String.Empty
            If FlagExternVollerhebung Then
                ' Resets the top-diameter range only where min < max, or where the BHD range has
                ' min equal to max. A full survey additionally sets EKluppe to the database's true
                ' value and BHDAbrundenID to 1.
                strSQl = "UPDATE M2BaKollInfo SET M3_AzopfMin_cmmR = 0, M3_AzopfMax_cmmR = 0, " _
                       & "EKluppe = " & clsDbEPA.intTrue & ", BHDAbrundenID = 1 WHERE " _
                       & "(M2BaKollInfo.IDHieb= ? ) AND ((M3_AzopfMin_cmmR < M3_AzopfMax_cmmR) OR (M3_BHDMin_cmmR = M3_BHDMax_cmmR))"

            Else
                strSQl = "UPDATE M2BaKollInfo SET M3_AzopfMin_cmmR = 0, M3_AzopfMax_cmmR = 0 WHERE " _
                       & "(M2BaKollInfo.IDHieb= ? ) AND ((M3_AzopfMin_cmmR < M3_AzopfMax_cmmR) OR (M3_BHDMin_cmmR = M3_BHDMax_cmmR))"

            End If
            ' The same statement form applies to both branches. Only the SET list differs.
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            'Entfernung der Stückfunktionen aus dem Modellhieb
            intResult = 0
            strSQl = String.Empty
            ' Zeroes piece-related time and cost fields, but only in sub-tasks that have a piece
            ' tariff (StckTarifID > 0).
            strSQl = "UPDATE M6Teilarbeit SET ZeitStckBezug_Wert = 0 ,StckLohnKosten = 0, StckSachkosten = 0, StckAnzahl = 0 WHERE (IDHieb = ? ) AND " _
                    & " StckTarifID > 0 "
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            intResult = 0
            strSQl = String.Empty
            ' Zeroes the time-based fields, but only in sub-tasks that have a time tariff
            ' (ZeitTarifID > 0).
            strSQl = "UPDATE M6Teilarbeit SET ZeitStckBezug_Wert=0, ZeitLeistungMaschine=0, ZeitArbZeit=0, ZeitMSZeit=0, ZeitAnzahl=0 WHERE (IDHieb = ? ) AND ZeitTarifID > 0 "
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            intResult = 0
            strSQl = String.Empty

        End If

        ' Only the copy result is returned. The results of the update steps never change it.
        KopiereModellHieb = intResultModellHiebNeu
    End Function
    ''' <summary>
    ''' Same sequence as KopiereModellHieb, except that the external identifier is a Short. It is
    ''' written both as text into ExterneDateiKennungBestand and as a number into Hieb; for example,
    ''' 42 gives '42' and Hieb = 42. A Short formats only as digits and an optional minus sign, so
    ''' no quote doubling is done. StartBerechnungEPA calls this once for the main cut and once for
    ''' the partner cut.
    ''' </summary>
    Public Function KopiereModellHiebEPA(ByVal IdSerie As Short, ByVal IdBestand As Short, ByVal intQuellHiebID As Integer, _
                                         ByVal FlagMitGueteangaben As Boolean, ByVal FlagExternVollerhebung As Boolean, _
                                         ByVal strBAListeCSV As String, ByVal shtKennungExtern As Short, ByVal FlagPartnerHieb As Boolean) As Integer

        Dim intResultModellHiebNeu As Integer = 0
        Dim intResult As Integer
        Dim strSQl As String

        intResultModellHiebNeu = clsDbEPA.CopyModellhiebFuerSerie(IdSerie, intQuellHiebID, FlagMitGueteangaben, FlagExternVollerhebung, strBAListeCSV)
        strSQl = String.Empty
        intResult = 0
        If intResultModellHiebNeu > 0 Then
            If Not FlagPartnerHieb Then
                intResult = clsDbEPA.UpdateM0SerienZuordnung(intResultModellHiebNeu, IdSerie, IdBestand)
            Else
                intResult = clsDbEPA.UpdateM0SerienZuordnungPartnerDaten(intResultModellHiebNeu, IdSerie, IdBestand)
            End If
            intResult = 0
            strSQl = String.Empty
            ' Sets two columns in one UPDATE. The cut ID again goes through the ? parameter.
            strSQl = "UPDATE M1HiebID Set ExterneDateiKennungBestand = '" & _
                                shtKennungExtern.ToString & "', Hieb = " & _
                                shtKennungExtern.ToString & " WHERE (IDHieb= ? )"
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            intResult = 0
            strSQl = String.Empty
            If FlagExternVollerhebung Then
                strSQl = "UPDATE M2BaKollInfo SET M3_AzopfMin_cmmR = 0, M3_AzopfMax_cmmR = 0, " _
                       & "EKluppe = " & clsDbEPA.intTrue & ", BHDAbrundenID = 1 WHERE " _
                       & "(M2BaKollInfo.IDHieb= ? ) AND ((M3_AzopfMin_cmmR < M3_AzopfMax_cmmR) OR (M3_BHDMin_cmmR = M3_BHDMax_cmmR))"

            Else
                strSQl = "UPDATE M2BaKollInfo SET M3_AzopfMin_cmmR = 0, M3_AzopfMax_cmmR = 0 WHERE " _
                       & "(M2BaKollInfo.IDHieb= ? ) AND ((M3_AzopfMin_cmmR < M3_AzopfMax_cmmR) OR (M3_BHDMin_cmmR = M3_BHDMax_cmmR))"

            End If
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            'Entfernung der Stückfunktionen aus dem Modellhieb
            intResult = 0
            strSQl = String.Empty
            strSQl = "UPDATE M6Teilarbeit SET ZeitStckBezug_Wert = 0 ,StckLohnKosten = 0, StckSachkosten = 0, StckAnzahl = 0 WHERE (IDHieb = ? ) AND " _
                    & " StckTarifID > 0 "
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            intResult = 0
            strSQl = String.Empty
            strSQl = "UPDATE M6Teilarbeit SET ZeitStckBezug_Wert=0, ZeitLeistungMaschine=0, ZeitArbZeit=0, ZeitMSZeit=0, ZeitAnzahl=0 WHERE (IDHieb = ? ) AND ZeitTarifID > 0 "
            intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQl, intResultModellHiebNeu)
            intResult = 0
            strSQl = String.Empty
        End If

        KopiereModellHiebEPA = intResultModellHiebNeu
    End Function

    ''' <summary>
    ''' True only when the survey type stored for the model cut equals the given value exactly.
    ''' </summary>
    Public Function TestErhebungsArt(ByVal Erhebungsart As Short, ByVal ModellHiebID As Integer) As Boolean
        Dim Ergebnis As Boolean = False
        If Erhebungsart = clsDbEPA.GetErhebungsart(ModellHiebID) Then
            Ergebnis = True
        End If
        TestErhebungsArt = Ergebnis
    End Function

    ''' <summary>
    ''' Returns True unless the database reports a form-factor error text or throws. In both failure
    ''' cases the text is added to the error list, and the Finally block delivers the same
    ''' blnRückgabe on every path.
    ''' </summary>
    Public Function TestFormigkeitOK(ByVal HiebIDneu As Integer, ByVal ExternBaumartID As Short, ByVal ExternKollektivID As Short) As Boolean
        Dim blnRückgabe As Boolean = True
        Dim slFehler As New ArrayList
        Dim slHinweis As New ArrayList
        Dim strFehler As String = String.Empty
        Dim shtAnzeige As Short = 0

        Try
            'Fehlerfall aufnehmen
            strFehler = clsDbEPA.GetFormigkeitFehler(HiebIDneu, ExternBaumartID, ExternKollektivID)
            If strFehler IsNot String.Empty Then
                blnRückgabe = False
                FehlerHinzufügen(strFehler)
            End If
        Catch ex As Exception
            blnRückgabe = False
            ' The exception is turned into an error-list entry with message, source, method and
            ' stack, instead of a message box.
            Dim MesgBoxText = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & vbTab & ex.Source & vbNewLine & vbNewLine & "Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            FehlerHinzufügen(MesgBoxText)
        Finally
            ' The assignment sits in Finally, so the result is set whether or not an exception
            ' occurred.
            TestFormigkeitOK = blnRückgabe
        End Try
    End Function

    ''' <summary>
    ''' A thin wrapper. The database routine takes the stand key first and the survey type second,
    ''' which is the reverse of this method's parameter order.
    ''' </summary>
    Public Function GetBAListeCSV(ByVal ErhebungsartID As Short, ByVal BestandKennung As String) As String
        Dim strBalListe As String = String.Empty
        strBalListe = clsDbEPA.GetBAListeCSV(BestandKennung, ErhebungsartID)
        GetBAListeCSV = strBalListe
    End Function

    ''' <summary>
    ''' The EPA variant keys the stand by a Short instead of a String. It passes its arguments in
    ''' the same swapped order.
    ''' </summary>
    Public Function GetBAListeCsvEPA(ByVal ErhebungsartID As Short, ByVal shtBestandKennung As Short) As String
        Dim strBalListe As String = String.Empty
        strBalListe = clsDbEPA.GetBAListeCsvEPA(shtBestandKennung, ErhebungsartID)
        GetBAListeCsvEPA = strBalListe
    End Function

    ''' <summary>
    ''' Returns the species-to-collective list straight from the database. The caller must handle
    ''' Nothing.
    ''' </summary>
    Public Function GetBAKollListeSerieExtern(ByVal BestandKennung As String, ByVal ErhebungsartID As Short) As SortedList
        Dim slRueckgabe As SortedList = clsDbEPA.GetBAKollListeSerieExtern(BestandKennung, ErhebungsartID)
        GetBAKollListeSerieExtern = slRueckgabe
    End Function

    Public Function GetBAKollListeSerieExternEPA(ByVal shtBestandKennung As Short, ByVal ErhebungsartID As Short) As SortedList
        Dim slRueckgabe As SortedList = clsDbEPA.GetBAKollListeSerieExternEPA(shtBestandKennung, ErhebungsartID)
        GetBAKollListeSerieExternEPA = slRueckgabe
    End Function
    ''' <summary>
    ''' Fills mBHD, mHoehe and MengeAushieb through ByRef. Fehler is first reset to False and
    ''' becomes True only when the database returns error text, which is then logged.
    ''' </summary>
    Public Sub GetDataSchaetzungExtern(ByVal BestandKennung As String, ByVal ExternBaumartID As Short, ByVal ExternKollektivID As Short, ByRef mBHD As Single, ByRef mHoehe As Single, ByRef MengeAushieb As Integer, ByRef Fehler As Boolean)
        Dim strFehler As String = String.Empty
        Fehler = False
        clsDbEPA.GetDataSchaetzungExtern(BestandKennung, ExternBaumartID, ExternKollektivID, mBHD, mHoehe, MengeAushieb, strFehler)
        If strFehler IsNot String.Empty Then
            Fehler = True
            FehlerHinzufügen(strFehler)
        Else
            Fehler = False
        End If
    End Sub

    ''' <summary>
    ''' Like GetDataSchaetzungExtern, but keyed by this series' ID and the model cut. It also
    ''' returns the cut area in hectares through Flaeche_ha.
    ''' </summary>
    Public Sub GetDataSchaetzungExternEPA(ByVal ModellHiebID As Integer, ByVal shtBestandKennung As Short, ByVal ExternBaumartID As Short, ByVal ExternKollektivID As Short, _
                                          ByRef mBHD As Single, ByRef mHoehe As Single, ByRef MengeAushieb As Integer, ByRef Fehler As Boolean, ByRef Flaeche_ha As Single)
        Dim strFehler As String = String.Empty
        Fehler = False
        ' The shadowed ID, meaning intID, identifies the series for the query.
        Dim ModellserieID As Integer = ID
        clsDbEPA.GetDataSchaetzungExternEPA(ModellserieID, ModellHiebID, shtBestandKennung, ExternBaumartID, ExternKollektivID, mBHD, mHoehe, MengeAushieb, strFehler, Flaeche_ha)
        If strFehler IsNot String.Empty Then
            Fehler = True
            FehlerHinzufügen(strFehler)
        Else
            Fehler = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the removal unit and distribution width for one species and collective. On success it
    ''' normalises the unit, and it leaves Fehler as the caller passed it. On error it sets Fehler
    ''' to True and logs the text.
    ''' </summary>
    Public Sub GetVarBreiteUAushiebID(ByVal HiebIDneu As Integer, ByVal ExternBaumartID As Short, ByVal ExternKollektivID As Short, ByRef refEinheitAushiebID As Short, ByRef refVerteilungsbreiteID As Short, ByRef Fehler As Boolean)
        Dim strFehler As String = String.Empty
        clsDbEPA.GetVarBreiteUAushiebID(HiebIDneu, ExternBaumartID, ExternKollektivID, refEinheitAushiebID, refVerteilungsbreiteID, strFehler)
        If strFehler IsNot String.Empty Then
            Fehler = True
            FehlerHinzufügen(strFehler)
        Else
            ' Out-of-range units fall back to 2. For example, 0 or 9 become 2.
            If refEinheitAushiebID = 0 Or refEinheitAushiebID > 6 Then
                refEinheitAushiebID = 2
            End If
            ' A unit the database marks as per-hectare is moved to the next ID. For example, if 2
            ' is per hectare, then 2 becomes 3.
            If clsDbEPA.IstBezugHektar(refEinheitAushiebID) Then
                refEinheitAushiebID = refEinheitAushiebID + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up the BHD distribution curve and its range for a species, mean BHD and distribution
    ''' width. The BHD is first limited to 10–100.
    ''' </summary>
    Public Sub GetDataBHDVerteilung(ByVal BaumartID As Short, ByVal mBHD As Single, ByVal VerteilungsbreiteID As Short, ByRef BhdVertKurveNr As Short, ByRef BHDVon As Short, ByRef BHDBis As Short, ByRef strBHDVonBis As String)
        Dim shtBhd, shtBaumartKurveNr As Short
        ' With Option Strict Off, the Single is rounded implicitly into the Short. The clamp lines
        ' that follow replace it whenever mBHD is outside 10–100. For example, 7.4 gives 10, 123
        ' gives 100 and 35.6 gives 36.
        shtBhd = mBHD
        If mBHD > 100 Then shtBhd = 100
        If mBHD < 10 Then shtBhd = 10
        ' The curve lookup uses the species' assigned curve number, not the species ID itself.
        shtBaumartKurveNr = clsDbEPA.FnGetBaumartBHDKurve(BaumartID)
        clsDbEPA.GetDataBhdVerteilung(shtBaumartKurveNr, VerteilungsbreiteID, shtBhd, BhdVertKurveNr, BHDVon, BHDBis, strBHDVonBis)
    End Sub

    ''' <summary>
    ''' Writes one estimated species and collective row. mBHD arrives as a Short, so callers passing
    ''' a Single get it implicitly rounded. Returns True when the update touched at least one row.
    ''' </summary>
    Public Function SetDataM2BaKollInfo(ByVal HiebID As Integer, ByVal BaumartID As Short, ByVal KollektivID As Short, ByVal mBHD As Short, ByVal mHoehe As Single, ByVal Aushieb As Single, _
                                        ByVal EinheitAushiebID As Short, ByVal SchaetzArtID As Short, ByVal HoehenArtID As Short, ByVal VerteilungsbreiteID As Short, _
                                        ByVal KurveNr As Short, ByVal BHDVon As Short, ByVal BHDBis As Short, ByVal strBHDVonBis As String) As Boolean
        Dim intResult As Integer
        Dim blnErgebnis As Boolean = False
        intResult = clsDbEPA.UpdateDataM2BaKollInfo(HiebID, BaumartID, KollektivID, mBHD, mHoehe, Aushieb, EinheitAushiebID, SchaetzArtID, HoehenArtID, VerteilungsbreiteID, KurveNr, BHDVon, BHDBis, strBHDVonBis)
        ' A count of 0 is read as "species missing in the model cut". The error text names the
        ' cut, species and collective.
        If intResult = 0 Then
            blnErgebnis = False
            Dim MesgBoxText As String = " (HiebID=" & HiebID.ToString & " ;BaumartID=" & BaumartID.ToString & " ;KollektivID=" & KollektivID.ToString & " )"
            FehlerHinzufügen("Serien, Schätzung; Routine SetDataM2BaKollInfo: " & vbNewLine & vbTab & "Tabelle M2BaKollInfo konnte nicht aktualisiert werden, da im Modellhieb angeg. Baumart nicht existiert. (" & MesgBoxText & ")")
        Else
            blnErgebnis = True
        End If
        SetDataM2BaKollInfo = blnErgebnis
    End Function

    ''' <summary>
    ''' Drives the whole series. It loads the mapping, clears the series results once, and then, for
    ''' each stand, checks the survey type, copies the main and partner cuts, runs the estimation
    ''' for survey type 3 and copies results into the series tables. Everything a stand produces is
    ''' recorded in the notice and error lists, which this method never clears.
    ''' </summary>
    Public Sub StartBerechnungEPA()
        Dim ExternBaumartID As Short
        Dim flagvoll As Boolean
        Dim strSQL As String
        Dim ModellHiebIDneu As Integer
        Dim ModellHiebIDneuPartner As Integer
        Dim HiebIDneu As Integer
        Dim HiebIDneuPartner As Integer
        Dim BestandKennung As Short
        Dim blnPartnerhieb As Boolean
        Dim slEPA_Koppeltabelle As SortedList
        Dim slBestand_ModellHiebID As SortedList
        Dim slBestand_ModellHiebIDPartner As SortedList
        Dim slBestand_Partnerhieb As SortedList
        Dim slBaKollListe As SortedList
        Dim slBaKollListePartner As SortedList
        Dim Hinweis As String
        Dim MsgBoxText As String = String.Empty
        Dim Erhebung As String = String.Empty
        Dim strFehlerText As String = String.Empty

        slEPA_Koppeltabelle = Nothing 'Beinhaltet die Bestände der Serie mit den Modellhiebzuordnungen

        slBestand_ModellHiebID = Nothing 'Beinhaltet die Modellhiebzuordnung zum Bestand der Serie unterteilt in Erhebungsarten

        slBestand_Partnerhieb = Nothing

        slBestand_ModellHiebIDPartner = Nothing 'Beinhaltet die Partnermodellhiebzuordnung zum Bestand der Serie unterteilt in Erhebungsarten

        ' This call is expected to fill the four lists. Afterwards only the first two are tested
        ' for Nothing.
        clsDbEPA.GetSerienBestanduModell(ID, slEPA_Koppeltabelle, slBestand_ModellHiebID, slBestand_Partnerhieb, slBestand_ModellHiebIDPartner)

        'Abbruch, wenn Serie keine Bestände hat
        If slEPA_Koppeltabelle Is Nothing Then
            ' Without stands there is nothing to calculate. The user is told directly, and the
            ' error list is not used.
            MsgBoxText = "Abbruch, Fehler: keine Bestände in der Modellhiebzuordnung der Serie=" & ID.ToString & " ist feststellbar - Abbruch der Berechnung."
            MsgBox(MsgBoxText)
            Exit Sub
        End If

        ' Results are deleted only after both checks pass, so an aborted start leaves earlier
        ' series results in place.
        If slBestand_ModellHiebID Is Nothing Then
            MsgBoxText = "Abbruch, Fehler: Modellhiebzuordnung der Serie=" & ID.ToString & " ist unvollständig - Abbruch der Berechnung."
            MsgBox(MsgBoxText)
            Exit Sub
        End If
        ' The series results are emptied once before the loop. Each CopySerienErgebnis inside the
        ' loop then adds to them for every stand.
        clsDbEPA.DeleteSerienErgebnis()
        blnPartnerhieb = False
        ' This label appears only in error texts. It stays "?" until a stand passes the
        ' survey-type test.
        Erhebung = "?"

        Dim entryAktuell As DictionaryEntry

        For Each entryAktuell In slEPA_Koppeltabelle
            Dim argsBestandFertig As BestandBerechnetEventArgs
            Dim argsBestandSTART As BestandBerechnungsSTARTEventArgs

            ' The mapping key is what is later passed as IdBestand to KopiereModellHiebEPA. The
            ' value is the Short stand identifier.
            ExternBaumartID = CShort(entryAktuell.Key) 'Key der Modellhiebzuordnung = Bestand
            BestandKennung = CShort(entryAktuell.Value)
            ' A key missing from one of these lists yields Nothing, which CInt turns into 0 and
            ' CBool into False.
            ModellHiebIDneu = CInt(slBestand_ModellHiebID.Item(entryAktuell.Key))
            ModellHiebIDneuPartner = CInt(slBestand_ModellHiebIDPartner.Item(entryAktuell.Key))
            flagvoll = CBool(slBestand_Partnerhieb.Item(entryAktuell.Key))
            ' Reset for every stand, so the end message shows 0 when no copy was made.
            HiebIDneu = 0
            HiebIDneuPartner = 0
            Dim strStatusmeldung = "(" & Now.ToLongTimeString & ") Start Berechnung, Bestand= " & BestandKennung.ToString & " , ModellHiebID=" & ModellHiebIDneu.ToString & " , ModellHiebIDPartner=" & ModellHiebIDneuPartner.ToString
            argsBestandSTART = New BestandBerechnungsSTARTEventArgs(strStatusmeldung)
            OnBestandStart(argsBestandSTART)
            ' Lets the UI process the start event and repaint during the long loop. The wait
            ' cursor is set again on each pass.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'Testen der aktuellen ErhebungsArt mit der Modellhiebart des Bestandes
            If TestErhebungsArt(ErhebungsArt, ModellHiebIDneu) Then
                Erhebung = "Schätzung"
                If ErhebungsArt = 1 Then
                    Erhebung = "Vollerhebung"
                End If
                strSQL$ = String.Empty

                ' An empty result means no species of the external file matched. That is logged,
                ' and then both copies are skipped.
                strSQL = clsDbEPA.GetBAListeCSV_EPA(ID, ErhebungsArt, BestandKennung, ModellHiebIDneu)
                If strSQL = String.Empty Then
                    strFehlerText = "Fehler: Keine Baumart in externer Datei erkannt; fehlende Daten ! (BestandID= " & BestandKennung.ToString & " , Erhebungsart= " & Erhebung & ")"
                    FehlerHinzufügen(strFehlerText)
                End If

                ' Both copies are made as soon as the list is non-empty. The partner's survey type
                ' is checked only afterwards, at the partner test below.
                If Not strSQL = String.Empty Then
                    ' Übernahme der neuen HiebIDs
                    HiebIDneu = KopiereModellHiebEPA(ID, ExternBaumartID, ModellHiebIDneu, flagvoll, Vollerhebung, strSQL$, BestandKennung, False)
                    ' The partner copy reuses the same species list and flags, with
                    ' FlagPartnerHieb set to True.
                    HiebIDneuPartner = KopiereModellHiebEPA(ID, ExternBaumartID, ModellHiebIDneuPartner, flagvoll, Vollerhebung, strSQL, BestandKennung, True)
                End If
                ' Any value of 0 or less counts as a failed copy.
                If HiebIDneu > 0 Then
                    Hinweis = "Bestand erhält neue HiebID=" & HiebIDneu.ToString
                    HinweisHinzufügen(Hinweis)
                    ' A full survey (type 1) is only logged as an error. Processing still goes on
                    ' to CopySerienErgebnis and the partner handling below.
                    If ErhebungsArt = 1 Then
                        strSQL = "ErhebungsArt = Vollerhebung (ErhebungsArt-ID=1) wird nicht unterstützt ! Berechnung abgebrochen. "
                        FehlerHinzufügen(strSQL)
                    End If
                    ' Only type 3 starts the estimation. Any other type that passed the test
                    ' copies the cut without filling it.
                    If ErhebungsArt = 3 Then
                        ' The species list is built for this series, stand, survey type and main
                        ' model cut.
                        slBaKollListe = clsDbEPA.GetBAKollListeSerieExternEPAneu(ID, BestandKennung, ErhebungsArt, ModellHiebIDneu)
                        StartModulM2SerieSchaetzungEPA(ModellHiebIDneu, HiebIDneu, BestandKennung, slBaKollListe)
                    End If
                Else
                    strSQL = "Keine korrekte neue Hieb-ID erhalten ! Berechnung abgebrochen. "
                    FehlerHinzufügen(strSQL)
                End If
                'Im Anschluß Ergebnisse der netWork Berechnung in den netWorkErgebnifiles zur Serie kopieren
                If clsDbEPA.CopySerienErgebnis() = False Then
                    ' Results are copied even when the new cut ID was missing. A failed copy adds
                    ' an error and the loop continues.
                    strFehlerText = "Fehler: Kopieren der netWork Ergebnistabellen nicht vollständig ausgeführt ! (BestandID= " & BestandKennung.ToString & " , ModellHiebID=" & ModellHiebIDneu.ToString & ")"
                    FehlerHinzufügen(strFehlerText)
                End If

                ' The partner cut is checked against the same series survey type as the main cut.
                If TestErhebungsArt(ErhebungsArt, ModellHiebIDneuPartner) Then
                    If HiebIDneuPartner > 0 Then
                        Hinweis = "Partner-Bestand erhält neue Partner-HiebID=" & HiebIDneuPartner.ToString
                        HinweisHinzufügen(Hinweis)
                        If ErhebungsArt = 1 Then
                            strSQL = "ErhebungsArt = Vollerhebung (ErhebungsArt-ID=1) wird nicht unterstützt ! Berechnung abgebrochen. "
                            FehlerHinzufügen(strSQL)
                        End If
                        If ErhebungsArt = 3 Then
                            slBaKollListePartner = clsDbEPA.GetBAKollListeSerieExternEPAneuPartnerhieb(ID, BestandKennung, ErhebungsArt, ModellHiebIDneuPartner)
                            ' The main model cut ID is passed as ModellHiebID, together with the
                            ' partner's new cut ID and the partner's species list.
                            StartModulM2SerieSchaetzungEPA(ModellHiebIDneu, HiebIDneuPartner, BestandKennung, slBaKollListePartner)
                        End If
                    Else
                        strSQL = "Keine korrekte neue PartnerHieb-ID erhalten ! Berechnung abgebrochen. "
                        FehlerHinzufügen(strSQL)
                    End If
                    'Im Anschluß Ergebnisse der netWork Berechnung in den netWorkErgebnifiles zur Serie kopieren
                    If clsDbEPA.CopySerienErgebnis() = False Then
                        strFehlerText = "Fehler: Kopieren der netWork Ergebnistabellen nicht vollständig ausgeführt ! (BestandID= " & BestandKennung.ToString & " , Partner-ModellHiebID=" & ModellHiebIDneuPartner.ToString & ")"
                        FehlerHinzufügen(strFehlerText)
                    End If
                Else
                    ' A mismatching partner cut is only logged. The main cut's results have
                    ' already been copied.
                    strFehlerText = "Fehler: Erhebungsart des Partner-Modells passt nicht zum Serienhieb. Bitte Modellzuordnung bearbeiten ! (BestandID= " & BestandKennung.ToString & " , Partner-ModellHiebID=" & ModellHiebIDneuPartner.ToString & ")"
                    FehlerHinzufügen(strFehlerText)

                End If
            Else
                ' A mismatching main cut skips copying altogether for this stand, partner
                ' included.
                strFehlerText = "Fehler: Erhebungsart des Modells passt nicht zum Serienhieb. Bitte Modellzuordnung bearbeiten ! (BestandID= " & BestandKennung.ToString & " , ModellHiebID=" & ModellHiebIDneu.ToString & ")"
                FehlerHinzufügen(strFehlerText)

            End If

            ' The end summary always names both model cuts and both new IDs; a 0 means no copy was
            ' made.
            MsgBoxText = "(" & Now.ToLongTimeString & ") Ende Berechnung Bestand= " & BestandKennung.ToString & " , ModellHiebID=" & ModellHiebIDneu.ToString & " => neue HiebID=" & HiebIDneu.ToString & " , und Partner-ModellHiebID=" & ModellHiebIDneuPartner.ToString & " => neue HiebID=" & HiebIDneuPartner.ToString

            HinweisHinzufügen(MsgBoxText)
            ' arlFehlerListe.Count is cumulative. For example, if the first stand logged 2 errors
            ' and this one logged 1, the event reports 3.
            argsBestandFertig = New BestandBerechnetEventArgs(MsgBoxText, arlFehlerListe.Count)

            OnBestandFertig(argsBestandFertig)
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            MsgBoxText = String.Empty
        Next



    End Sub

    ''' <summary>
    ''' Non-EPA variant of the estimation. It reads the species list by String stand key, writes one
    ''' M2BaKollInfo row per species and collective, and then runs the calculation chain. Exceptions
    ''' are shown in a message box and are not added to the error list.
    ''' </summary>
    Public Sub StartModulM2SerieSchaetzung(ByVal HiebIDneu As Integer, ByVal BestandKennung As String)
        Dim ExternBaumartID As Short
        Dim ExternKollektivID As Short
        Dim slBaKollListe As SortedList
        Dim entry As DictionaryEntry
        Dim mBHD As Single
        Dim mHöhe As Single
        Dim MengeAushieb As Integer
        Dim Fehler As Boolean
        Dim EinheitAushiebID As Short
        Dim BHDVon As Short
        Dim BHDBis As Short
        Dim strBHDVonBis As String
        Dim VerteilungsbreiteID As Short
        Dim BhDVertKurveNr As Short
        Dim SchaetzArtID As Short
        Dim HoehenArtID As Short
        Dim blnFehler As Boolean
        Try
            ' A global value of 0 is taken to mean "not yet read", and it is loaded from the
            ' standard once.
            If clsGlobal.sngDerbholzgrenze_cmmR = 0 Then clsGlobal.sngDerbholzgrenze_cmmR = clsDbEPA.GetDerbholzGrenzeStandard()
            slBaKollListe = GetBAKollListeSerieExtern(BestandKennung, ErhebungsArt)
            If slBaKollListe IsNot Nothing Then
                For Each entry In slBaKollListe
                    ExternBaumartID = CShort(entry.Key)
                    ExternKollektivID = CShort(entry.Value)
                    Fehler = False
                    ' Fehler passes from this call into GetVarBreiteUAushiebID, which can only set
                    ' it to True.
                    GetDataSchaetzungExtern(BestandKennung, ExternBaumartID, ExternKollektivID, mBHD, mHöhe, MengeAushieb, Fehler)
                    GetVarBreiteUAushiebID(HiebIDneu, ExternBaumartID, ExternKollektivID, EinheitAushiebID, VerteilungsbreiteID, Fehler)
                    ' The defaults are height type 2 and estimation type 2. The height type
                    ' becomes 3 only when a mean height greater than 0 was supplied.
                    HoehenArtID = 2
                    SchaetzArtID = 2
                    strBHDVonBis = String.Empty
                    blnFehler = False

                    GetDataBHDVerteilung(ExternBaumartID, mBHD, VerteilungsbreiteID, BhDVertKurveNr, BHDVon, BHDBis, strBHDVonBis)
                    If mHöhe > 0 Then
                        HoehenArtID = 3
                    End If

                    ' blnFehler receives SetDataM2BaKollInfo's result, which is True when the row
                    ' was updated.
                    blnFehler = SetDataM2BaKollInfo(HiebIDneu, ExternBaumartID, ExternKollektivID, mBHD, mHöhe, MengeAushieb, EinheitAushiebID, SchaetzArtID, HoehenArtID, VerteilungsbreiteID, BhDVertKurveNr, BHDVon, BHDBis, strBHDVonBis)
                Next

            End If
            'Start netWorkberechnung
            modM2.StartmodM2(HiebIDneu)
            'Weiter in Plausi M3 und weitere Berechnung M4-M6
            If Gueten(HiebIDneu) = False Then Exit Sub
            ' Each step runs only when the step before it returned True. Exit Sub skips the
            ' remaining steps without logging anything more here.
            If Lose(HiebIDneu) = False Then Exit Sub
            If Holzpreise(HiebIDneu) = False Then Exit Sub
            Arbeitsverfahren(HiebIDneu)
        Catch ex As Exception
            ' The time stamp is prepended, and the text goes to a message box only.
            Dim MesgBoxText: MesgBoxText = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(MesgBoxText)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' EPA estimation for one new cut, working on a species list the caller already fetched. It
    ''' reads the data per entry using the model cut and stand, writes the M2 rows, stores the cut
    ''' area, and then runs M2 and the checked M3–M6 chain.
    ''' </summary>
    Public Sub StartModulM2SerieSchaetzungEPA(ByVal ModellHiebID As Integer, ByVal HiebIDneu As Integer, ByVal shtBestandKennung As Short, ByVal slBaKollListe As SortedList)
        Dim ExternBaumartID As Short
        Dim ExternKollektivID As Short
        Dim entry As DictionaryEntry
        Dim mBHD As Single
        Dim mHöhe As Single
        Dim MengeAushieb As Integer
        Dim Fehler As Boolean
        Dim EinheitAushiebID As Short
        Dim BHDVon As Short
        Dim BHDBis As Short
        Dim strBHDVonBis As String
        Dim VerteilungsbreiteID As Short
        Dim BhDVertKurveNr As Short
        Dim SchaetzArtID As Short
        Dim HoehenArtID As Short
        Dim blnFehler As Boolean
        Dim Flaeche_ha As Single
        Try
            ' Same lazy initialisation of the global threshold as in the non-EPA variant.
            If clsGlobal.sngDerbholzgrenze_cmmR = 0 Then clsGlobal.sngDerbholzgrenze_cmmR = clsDbEPA.GetDerbholzGrenzeStandard()
            If slBaKollListe IsNot Nothing Then
                For Each entry In slBaKollListe
                    ExternBaumartID = CShort(entry.Key)
                    ExternKollektivID = CShort(entry.Value)
                    Fehler = False
                    ' Flaeche_ha is overwritten on every pass, so the area stored below comes from
                    ' the last species entry.
                    GetDataSchaetzungExternEPA(ModellHiebID, shtBestandKennung, ExternBaumartID, ExternKollektivID, mBHD, mHöhe, MengeAushieb, Fehler, Flaeche_ha)
                    GetVarBreiteUAushiebID(HiebIDneu, ExternBaumartID, ExternKollektivID, EinheitAushiebID, VerteilungsbreiteID, Fehler)
                    HoehenArtID = 2
                    SchaetzArtID = 2
                    strBHDVonBis = String.Empty
                    blnFehler = False

                    GetDataBHDVerteilung(ExternBaumartID, mBHD, VerteilungsbreiteID, BhDVertKurveNr, BHDVon, BHDBis, strBHDVonBis)
                    If mHöhe > 0 Then
                        HoehenArtID = 3
                    End If

                    ' A failed row update is logged inside SetDataM2BaKollInfo, and the loop
                    ' continues with the next entry.
                    blnFehler = SetDataM2BaKollInfo(HiebIDneu, ExternBaumartID, ExternKollektivID, mBHD, mHöhe, MengeAushieb, EinheitAushiebID, SchaetzArtID, HoehenArtID, VerteilungsbreiteID, BhDVertKurveNr, BHDVon, BHDBis, strBHDVonBis)
                Next

                'Update Hiebfläche im Modellhieb
                Dim intResult As Integer = 0
                ' The area is written only when a list was supplied.
                Dim strSQL As String = String.Empty

                ' InvariantCulture keeps a dot as the decimal separator, so 2.5 is written as 2.5
                ' and not 2,5 under a German culture.
                strSQL = "UPDATE M1HiebID Set Hiebsflaeche_ha = " & Flaeche_ha.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE (IDHieb= ? )"
                intResult = clsDbEPA.UPDATEnetHiebTabelle(strSQL, HiebIDneu)
                intResult = 0
                strSQL = String.Empty
            End If

            'Start netWorkberechnung
            modM2.StartmodM2(HiebIDneu)
            'Weiter in Plausi M3 und weitere Berechnung M4-M6
            If Gueten(HiebIDneu) = False Then Exit Sub
            If Lose(HiebIDneu) = False Then Exit Sub
            If Holzpreise(HiebIDneu) = False Then Exit Sub
            Arbeitsverfahren(HiebIDneu)
        Catch ex As Exception
            Dim MesgBoxText: MesgBoxText = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(MesgBoxText)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs the quality plausibility check for one cut. Notices are always merged into this object,
    ''' errors only on failure, and M3 runs only on success. The plausi object's lists are cleared
    ''' afterwards, so the next step starts empty.
    ''' </summary>
    Function Gueten(ByVal intHiebID As Integer) As Boolean
        Dim blnResult As Boolean = True
        'Plausi Güten einen Hiebes
        blnResult = oPlausiSerien.CheckGueten(intHiebID)
        ' The notices are copied before the result is evaluated, so they are kept in both
        ' outcomes.
        If oPlausiSerien.GetErrorListObject.GetHinweisliste.Count > 0 Then
            Me.GetHinweisliste.AddRange(oPlausiSerien.GetErrorListObject.GetHinweisliste)
        End If

        ' The quality factors are calculated only when the check passed.
        If blnResult Then
            'Berechnung Gütefaktoren
            modM3.StartmodM3(intHiebID)
        Else
            Me.GetFehlerliste.AddRange(oPlausiSerien.GetErrorListObject.GetFehlerliste)
        End If

        ' Clearing here keeps Lose and Holzpreise from merging these messages a second time.
        oPlausiSerien.GetErrorListObject.LoescheFehlerliste()
        oPlausiSerien.GetErrorListObject.LoescheHinweisliste()

        Gueten = blnResult
    End Function

    ''' <summary>
    ''' Full-survey variant. It loads the cut and its collectives, deletes earlier results, and
    ''' then, for each collective, pulls model trees from the external data, prepares and volumes
    ''' them, and inserts them with a running offset. Quality checks run per collective when
    ''' flagvoll is set; otherwise Gueten runs once at the end.
    ''' </summary>
    Public Sub StartModulM2SerieVollerhebung(ByVal HiebIDneu As Integer)
        Dim strSQL As String = String.Empty
        Dim flagvoll As Boolean
        Dim MaxKo As ArrayList
        Dim myHieb As clsGlobal.stcHieb
        Dim Modell As Integer  ' 'Zeiger auf Gesamtsumme bzw. momentane Eintragsposition aktuelles Kollektiv
        Dim alBäume As ArrayList
        Dim myBaKoll As clsGlobal.stcBaKollektiv
        Dim blnFehler As Boolean

        Dim x As Integer
        Dim myKey As clsGlobal.stcKeyKollektiv
        Dim l_EinheitBHDMinMaxID As Short
        Dim l_BHDMinMaxWert As Short
        Dim l_mAzopfWert As Single

        flagvoll = False
        If clsGlobal.sngDerbholzgrenze_cmmR = 0 Then clsGlobal.sngDerbholzgrenze_cmmR = clsDbEPA.GetDerbholzGrenzeStandard()
        ' strSQL and flagvoll are handed to ReadM0SerienZuordnung. They then act as input for the
        ' two external full-survey queries in the loop.
        clsDbEPA.ReadM0SerienZuordnung(HiebIDneu, strSQL, flagvoll)

        'Hiebparameter einlesen
        Modell = 0
        alBäume = New ArrayList

        Try
            ' The global flag is cleared before the loop and then set again for every collective.
            clsGlobal.flagFStufeRechnen = False

            myHieb.HiebID = HiebIDneu
            clsDbEPA.ReadM1HiebID(myHieb)
            clsDbEPA.ReadM2BaKollInfo(myHieb.HiebID, alBäume)

            'Löschen bereits berechneter Daten
            clsDbEPA.DeleteTabelleHieb("ResBaKollHieb", myHieb.HiebID)
            ' Earlier results for this cut are deleted, and the work table M2ModellBaum is
            ' emptied, before rows are inserted again below.
            clsDbEPA.DeleteTabelleHieb("ResBaHieb", myHieb.HiebID)
            clsDbEPA.DeleteTabelleWork("M2ModellBaum")

            ' The collective count is taken from the rows read.
            myHieb.AnzahlBaKollektive = alBäume.Count
            For x = 0 To myHieb.AnzahlBaKollektive - 1
                MaxKo = New ArrayList
                myBaKoll = CType(alBäume.Item(x), clsGlobal.stcBaKollektiv)
                ' TestFormigkeitOK returns True when no form-factor error was found. Any error
                ' text is logged into this object.
                blnFehler = TestFormigkeitOK(myHieb.HiebID, myBaKoll.Ba, myBaKoll.Kollektiv)
                If blnFehler = True Then
                    clsGlobal.flagFStufeRechnen = False
                End If
                ' For each collective, the flag comes from the external full-survey data for this
                ' species and collective.
                clsGlobal.flagFStufeRechnen = clsDbEPA.GetFlagD7ausExternVoll(strSQL, myBaKoll.Ba, myBaKoll.Kollektiv)
                ' A fresh model-tree list is fetched for every collective.
                MaxKo = clsDbEPA.GetModellbaumAusExternVoll(strSQL, myBaKoll.Ba, myBaKoll.Kollektiv, flagvoll)
                'Modellbaum initialisieren durchrechnen
                'über die Daten laufen

                DataSerienAufbereiten(MaxKo, myBaKoll)
                'Volumenberechnung
                'Berechnung Einzelvolumen
                modM2.Volumen(myBaKoll, MaxKo)
                modM2.EHVolumen(myBaKoll, MaxKo)

                'Bestimmung der BH-Gruppengrenzen
                myKey.IdHieb = myHieb.HiebID
                myKey.IdBa = myBaKoll.Ba
                myKey.IdKollektiv = myBaKoll.Kollektiv
                l_mAzopfWert = 0
                ' Modell is the running start position. l_BHDMinMaxWert and l_EinheitBHDMinMaxID
                ' are passed on to EditM2BaKollInfoBHDMinMax below.
                clsDbEPA.InsertM2Modellbaum(myKey, MaxKo, Modell, l_BHDMinMaxWert, l_EinheitBHDMinMaxID, l_mAzopfWert)
                If flagvoll Then
                    clsDbEPA.InsertM3Modellbaum(myKey, MaxKo, Modell)
                End If
                ' The offset advances by the number of trees. For example, collectives with 3 and
                ' then 5 trees start at 0 and 3, and the offset ends at 8.
                Modell = Modell + MaxKo.Count
                ' The collective result is first written in mode 2. With flagvoll set, mode 3
                ' rewrites it after the quality checks.
                clsDbEPA.InsertEditResBaKollHieb(2, myKey, myBaKoll)
                clsDbEPA.InsertEditResBaHieb(2, myHieb.HiebID)
                clsDbEPA.EditM2BaKollInfoBHDMinMax(myKey, l_BHDMinMaxWert, l_EinheitBHDMinMaxID, myBaKoll.M3_AzopfMin, myBaKoll.M3_AzopfMax)

                ' With flagvoll set, the quality factors are computed here per collective. That is
                ' why Gueten is skipped after the loop.
                If flagvoll = True Then
                    'Gütefaktoren
                    'Einzelgütefaktoren
                    clsDbEPA.CheckSerieM3GueteBHD(myKey)
                    clsDbEPA.CheckSerieM3GueteStamm(myKey)
                    clsDbEPA.CheckSerieM3GueteIL(myKey)
                    'Bericht ResBaKollHieb
                    clsDbEPA.InsertEditResBaKollHieb(3, myKey, myBaKoll)
                End If


            Next


            'Plausi M3 und weitere Berechnung M4-M6
            If flagvoll = False Then
                ' Gueten runs only when no per-collective quality checks ran. Lose, Holzpreise and
                ' Arbeitsverfahren follow in either case.
                If Gueten(HiebIDneu) = False Then Exit Sub
            End If
            If Lose(myHieb.HiebID) = False Then Exit Sub
            If Holzpreise(myHieb.HiebID) = False Then Exit Sub
            Arbeitsverfahren(myHieb.HiebID)

        Catch ex As Exception
            Dim MesgBoxText: MesgBoxText = "- Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(MesgBoxText)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Backed by strSprachKuerzel, which the constructor sets.
    ''' </summary>
    Public Property Sprache() As String
        Get
            Sprache = Me.strSprachKuerzel
        End Get
        Set(ByVal value As String)
            Me.strSprachKuerzel = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Gueten, but with the lot check and modM4.StartM4 as the step that follows on
    ''' success.
    ''' </summary>
    Private Function Lose(ByVal intHiebID As Integer) As Boolean
        Dim blnResult As Boolean = True
        'Plausi Lose
        blnResult = oPlausiSerien.CheckLos(intHiebID)
        If oPlausiSerien.GetErrorListObject.GetHinweisliste.Count > 0 Then
            Me.GetHinweisliste.AddRange(oPlausiSerien.GetErrorListObject.GetHinweisliste)
        End If
        If blnResult Then
            modM4.StartM4(intHiebID, False, True)
        Else
            Me.GetFehlerliste.AddRange(oPlausiSerien.GetErrorListObject.GetFehlerliste)
        End If

        oPlausiSerien.GetErrorListObject.LoescheFehlerliste()
        oPlausiSerien.GetErrorListObject.LoescheHinweisliste()

        Lose = blnResult
    End Function

    ''' <summary>
    ''' Same pattern, using the price check called with True and modM5.StartM5.
    ''' </summary>
    Private Function Holzpreise(ByVal intHiebID As Integer) As Boolean
        Dim blnResult As Boolean = True
        'Plausi Holzpreise
        'Hinweis durchschleifen
        blnResult = oPlausiSerien.CheckPreise(True, intHiebID)
        If oPlausiSerien.GetErrorListObject.GetHinweisliste.Count > 0 Then
            Me.GetHinweisliste.AddRange(oPlausiSerien.GetErrorListObject.GetHinweisliste)
        End If
        If blnResult Then
            modM5.StartM5(intHiebID)

        Else
            Me.GetFehlerliste.AddRange(oPlausiSerien.GetErrorListObject.GetFehlerliste)
        End If

        oPlausiSerien.GetErrorListObject.LoescheFehlerliste()
        oPlausiSerien.GetErrorListObject.LoescheHinweisliste()

        Holzpreise = blnResult
    End Function

    ''' <summary>
    ''' Last step of the chain. A new plausi object and a new M6 object are created for each call.
    ''' Notices are always merged; M6 runs only when the check produced no errors, and otherwise the
    ''' errors are merged.
    ''' </summary>
    Private Sub Arbeitsverfahren(ByVal intHiebID As Integer)
        Dim objPlausi As New clsPlausiM6(True, False)
        Dim objM6 As New clsM6(True, False)


        'M6-Plausi
        objPlausi.StartPlausiAlleTeilarbeiten(intHiebID)

        If objPlausi.GetHinweisliste.Count > 0 Then Me.GetHinweisliste.AddRange(objPlausi.GetHinweisliste)

        ' Success is judged by an empty error list here, not by a return value.
        If Not objPlausi.GetFehlerliste.Count > 0 Then
            objM6.StartM6(intHiebID)
        Else
            Me.GetFehlerliste.AddRange(objPlausi.GetFehlerliste)
        End If
        objPlausi = Nothing
    End Sub

    ''' <summary>
    ''' Derives collective statistics from the model trees, weighted by Anzahl: tree count, mean
    ''' height, mean BHD, BHD range, SL and its unit, height stage and the top-diameter limits. It
    ''' then fills missing SL values per tree. For example, trees with BHD 20×1 and 30×3 give 4
    ''' stems and a weighted mean of 27.5, which is stored as 28. An empty list leaves myBaKoll
    ''' unchanged.
    ''' </summary>
    Public Sub DataSerienAufbereiten(ByRef arlBaum As ArrayList, ByRef myBaKoll As clsGlobal.stcBaKollektiv)
        Dim objBaum As clsGlobal.ModellBaum
        Dim sngBhdMax As Single = 0
        Dim sngHoehe As Single = 0
        Dim sngStamm As Single = 0
        Dim sngSL As Single = 0
        Dim sngSL_Anzahl As Single = 0
        Dim sngBhdSumme As Single = 0
        Dim sngBhdSumme2 As Single = 0
        ' Starts at 999, so the first BHD below that becomes the minimum.
        Dim sngBhdMin As Single = 999
        Dim intMittelbhd As Short
        Dim sngStdAbwBhd As Single
        Dim shtIdAzopf As Short
        Dim lstAzopfkurve() As clsGlobal.stcKoeffAzopf
        Dim shtMoAzopfKoeff_x As Short
        Dim shtBaumartHoehenstufe As Integer
        Dim shtBaumartHoehenkurve As Integer
        Dim i As Integer

        For Each objBaum In arlBaum
            If objBaum.Bhd > sngBhdMax Then ' max Bhd
                sngBhdMax = objBaum.Bhd
            End If
            If objBaum.Bhd < sngBhdMin Then ' min Bhd
                sngBhdMin = objBaum.Bhd
            End If
            ' Zero SL values add nothing to the weighted sum. Only trees with SL > 0 add to the
            ' divisor sngSL. For example, 2 trees with SL 10 and 2 with SL 0 give 20/2 = 10.
            sngHoehe = sngHoehe + objBaum.Hoehe * objBaum.Anzahl ' Hoehen gewichtet mit Anzahl
            sngSL_Anzahl = sngSL_Anzahl + objBaum.SL * objBaum.Anzahl 'SL gewichtet mit Anzahl 0 ignorieren
            If objBaum.SL > 0 Then sngSL = sngSL + objBaum.Anzahl 'SL Aufsummieren Anzahl mit Sl>0 für SlMittel
            'Bhds zusammenfassen
            sngBhdSumme = sngBhdSumme + objBaum.Bhd * objBaum.Anzahl
            sngBhdSumme2 = sngBhdSumme2 + objBaum.Bhd * objBaum.Bhd * objBaum.Anzahl
            'Werte ermitteln
            sngStamm = sngStamm + objBaum.Anzahl
        Next

        'Mittelwerte der Probe bzw. des Polbilds
        If arlBaum.Count > 0 Then
            ' If every Anzahl is 0, sngStamm is 0 here. The mean height is then skipped, but the
            ' BHD division below yields a non-finite value, which CShort rejects with an
            ' OverflowException.
            myBaKoll.AnzahlStaemme = sngStamm
            If sngStamm > 0 Then myBaKoll.MittHoehe = sngHoehe / sngStamm
            ' Measured SL is used only when some tree has SL > 0 and the species ID is above 5 but
            ' not 7 or 10.
            If sngSL > 0 And (myBaKoll.Ba > 5 And myBaKoll.Ba <> 7 And myBaKoll.Ba <> 10) Then
                myBaKoll.SL = sngSL_Anzahl / sngSL
                myBaKoll.SLEinheitId = 1
            Else
                ' The fallback is unit 3 with SL 100, or 35 when Ba is above 10, or 70 for Ba 6, 8
                ' and 9. For example, Ba 8 gives 70, Ba 3 gives 100 and Ba 12 gives 35.
                myBaKoll.SLEinheitId = 3
                myBaKoll.SL = 100
                If myBaKoll.Ba > 10 Then
                    myBaKoll.SL = 35
                End If

                If myBaKoll.Ba = 6 Or myBaKoll.Ba = 8 Or myBaKoll.Ba = 9 Then
                    myBaKoll.SL = 70
                End If

            End If
            ' Convert.ToInt16 rounds halves to even, so 20.5 gives 20 and 21.5 gives 22.
            myBaKoll.M3_BHDMin = System.Convert.ToInt16(sngBhdMin)
            myBaKoll.M3_BHDMax = System.Convert.ToInt16(sngBhdMax)
            ' Two roundings. For example, 27.5 becomes 275.5, which CShort rounds to 276; times
            ' 0.1 that is 27.6, which CShort rounds to 28.
            intMittelbhd = CShort(CShort(sngBhdSumme / sngStamm * 10 + 0.5) * 0.1)
            ' The root of the weighted mean of squared BHDs, rounded to one decimal. For the
            ' example, 3100/4 = 775, whose root is 27.84, stored as 27.8.
            sngStdAbwBhd = CSng(System.Math.Sqrt(sngBhdSumme2 / sngStamm))
            sngStdAbwBhd = Int(sngStdAbwBhd * 10 + 0.5) * 0.1
            myBaKoll.MittlBHD = intMittelbhd

            'Höhe&Que, später Azopf-bilanz!
            modM2.EHVolumen(myBaKoll, arlBaum)

            ' Rounded and then held within 11–90. For example, 27.8 gives 28, 5 gives 11 and 120
            ' gives 90.
            shtMoAzopfKoeff_x = CShort(sngStdAbwBhd + 0.5)
            If shtMoAzopfKoeff_x < 11 Then
                shtMoAzopfKoeff_x = 11
            End If
            If shtMoAzopfKoeff_x > 90 Then
                shtMoAzopfKoeff_x = 90
            End If


            'Nach Baumart und Höhe
            If myBaKoll.HoehenStufeID = 0 Then
                ' The height stage is computed only when none is set yet. The component is called
                ' late-bound through Object, which Option Strict Off allows.
                Dim objHoeheKurve As New Object

                objHoeheKurve = clsGlobal.GetHoehenkurvenKomponente()
                shtBaumartHoehenstufe = clsDbEPA.FnGetBaumartHoehenstufe(myBaKoll.Ba)
                shtBaumartHoehenkurve = objHoeheKurve.GetHoehenStufe(shtBaumartHoehenstufe, CSng(shtMoAzopfKoeff_x), CSng(myBaKoll.MittHoehe))
                myBaKoll.HoehenStufeID = shtBaumartHoehenkurve
            End If



            ' Mode 1 uses the standard threshold for both limits. Mode 2 reads them from the curve
            ' at the minimum and maximum BHD. Any other mode leaves the current values.
            shtIdAzopf = clsDbEPA.FnGetIdAzopf()
            ' The array is reset before ReadDefM3KoeffAzopf fills it.
            Erase lstAzopfkurve
            clsDbEPA.ReadDefM3KoeffAzopf(lstAzopfkurve)
            Select Case shtIdAzopf
                Case 1
                    myBaKoll.M3_AzopfMin = clsDbEPA.GetDerbholzGrenzeStandard()
                    myBaKoll.M3_AzopfMax = clsDbEPA.GetDerbholzGrenzeStandard()
                Case 2
                    myBaKoll.M3_AzopfMin = clsGlobal.FnGetAzopfDu(myBaKoll.Ba, myBaKoll.M3_BHDMin, lstAzopfkurve)
                    myBaKoll.M3_AzopfMax = clsGlobal.FnGetAzopfDu(myBaKoll.Ba, myBaKoll.M3_BHDMax, lstAzopfkurve)
            End Select
            ' Each tree is taken out and put back at the same index, so the list's order and count
            ' are unchanged and the edited objBaum is what stays stored.
            For i = 0 To arlBaum.Count - 1
                'Insert SL
                objBaum = CType(arlBaum.Item(i), clsGlobal.ModellBaum)
                arlBaum.RemoveAt(i)
                ' Only trees with SL 0 are changed. Unit 1 takes the collective SL as it is. Units
                ' 2 and 3 scale the collective SL by the mean height or the tree's own height.
                If objBaum.SL = 0 Then ' Ersatzsl anpassen
                    If myBaKoll.SLEinheitId = 1 Then
                        objBaum.SL = myBaKoll.SL
                    ElseIf myBaKoll.SLEinheitId = 2 Then
                        ' Int(h*SL*10+0.5)*0.001 equals h*SL/100 rounded to three decimals. For
                        ' example, h 25 and SL 70 give 17.5.
                        objBaum.SL = Int(myBaKoll.MittHoehe * myBaKoll.SL * 10 + 0.5) * 0.001
                    ElseIf myBaKoll.SLEinheitId = 3 Then
                        objBaum.SL = Int(objBaum.Hoehe * myBaKoll.SL * 10 + 0.5) * 0.001
                    End If

                End If
                arlBaum.Insert(i, objBaum)
            Next
        End If
    End Sub


#End Region

End Class
