' Runs the log-sorting stage for one Hieb and writes its result tables. StartM4 loads the Hieb
' parameters, the species collectives and the quality classes, then takes one of two paths. With
' FlagPreis it only rebuilds the lot work table and the M5 price results. Otherwise it runs
' BaumSchleife on each collective's model trees, which fills the two module-level piece lists.
' Those lists are stored and cleared before the next collective, and the path ends with
' WriteM4Result and the per-collective result rows. BaumSchleife reads AktuellerKey, so StartM4
' must set that key for a collective before calling it.
Imports System.Math
Imports System.Data.SqlClient
Imports EPA.modGlobalLibrary

Partial Friend Module modM4

    ''' <summary>
    ''' Shared with BaumSchleife and modOptimierung.OptimierungBaum, which append to these lists.
    ''' StartM4 writes them to the M4Sortenstueck and M4Schnittstueck work tables after each
    ''' collective and then empties them through M4Aufraeumen.
    ''' </summary>
    Public arlSortenstueckListe As New ArrayList
    Public arlSchnittstueckListe As New ArrayList

    ''' <summary>
    ''' Maps each GueteID to its Qualitaet; StartM4 rebuilds it on every run from the quality
    ''' classes.
    ''' </summary>
    Private slGueteQuali As SortedList
    ''' <summary>
    ''' Holds the Hieb, species and collective of the collective being processed. StartM4 sets it
    ''' before each BaumSchleife call, and BaumSchleife uses it to reload the model trees and to
    ''' call the optimiser.
    ''' </summary>
    Private AktuellerKey As clsGlobal.stcKeyKollektiv

    Private arlESTklassen As ArrayList
    Private arlHKSklassen As ArrayList

    ''' <summary>
    ''' Set per collective from M3_Tlaenge; any value of zero or below is replaced by 99.
    ''' </summary>
    Private sngTransportLaenge As Single
    ''' <summary>
    ''' Filled once at the start of StartM4 from clsGlobal.FnGetDatablockNVD.
    ''' </summary>
    Private mNvD(,,) As Single

    Private libEholz As New Object

    Private ILQualSchlecht As Short = 0
    Private Sektion As Single = 2

#Region "Holzernte"
    ''' <summary>
    ''' FlagPreis picks the price-only path. flagHolzpreisVorhanden decides whether collectives that
    ''' use price-based sorting are computed at all. Any exception shows a message box and skips
    ''' every remaining step, including the result writes.
    ''' </summary>
    Public Sub StartM4(ByVal intHiebID As Integer, ByVal FlagPreis As Boolean, ByVal flagHolzpreisVorhanden As Boolean)

        Dim arlBaKollInfo As New ArrayList
        Dim arl1GuetenKlassen As New ArrayList
        Dim a As Integer
        Dim b As Integer

        Dim myBaKoll As clsGlobal.stcBaKollektiv
        Dim g As Short
        Dim BaID As Int16
        Dim shtBaEHolzFlag As Int16

        Dim tblLosList As DataTable = Nothing

        Dim shtOptAID As Short

        Dim OptiAuftrag As DataTable

        Dim gueteIDMaxIL As Int16

        Dim GueteVorgabe As modM3.stcGueteVorgabe
        Dim myGueteVgabe As modM3.stcGueteVorgabe
        Dim slGueteAbschnittDefIL As SortedList

        ' Flag ob es sich um die BELDETEC-Programmversion handelt
        clsGlobal.bFlagBELDETEC = (clsDbEPA.strAppl = "BELDETEC")

        Try
            'Hiebparameter übertragen
            clsGlobal.myHieb.HiebID = intHiebID

            'Datenblock NVD holen
            mNvD = clsGlobal.FnGetDatablockNVD()

            'HiebParameter
            clsDbEPA.ReadM1HiebID(clsGlobal.myHieb)

            'BaumartenKollektiv
            clsDbEPA.ReadM2BaKollInfo(clsGlobal.myHieb.HiebID, arlBaKollInfo)

            'Gütekombi für die Simulation
            clsDbEPA.ReadDef1GueteKlassen(arl1GuetenKlassen)

            'Löschen der negativen Artikel, bzw. wenn die Energieholzkalkulation nicht durchgeführt
            ' werden soll, werden diese Sortimente aus der Artikelliste gelöscht. 
            If clsGlobal.myHieb.M4_EnergieHolzFlag = False Then
                ' Runs only when energy-wood calculation is off, so the negative lot articles are
                ' removed and never sorted.
                clsDbEPA.DeleteM4LosNegativ(clsGlobal.myHieb.HiebID)
            End If

            'Liste um die M6-Klasse EST aufzunehmen
            'Liste aus M6-Klasse HKS aufnehmen
            arlESTklassen = New ArrayList
            arlHKSklassen = New ArrayList
            ' Both lists are rebuilt on every run, so classes from an earlier Hieb are not carried
            ' over.
            clsDbEPA.ReadDefM6KlasseEST(arlESTklassen)
            clsDbEPA.ReadDef1KlasseHKS(arlHKSklassen)

            'Liste PQuali-ID hinzufügen
            Dim slGueteNr As New SortedList
            slGueteQuali = New SortedList

            ' Builds two maps keyed by GueteID: its quality, and the partner GueteID. For a Sorte
            ' 1 entry the partner is the first Sorte 2 entry of equal or higher Qualitaet, else the
            ' last Sorte 2 entry. For any other entry, or with no Sorte 2 entry, it is its own
            ' GueteID. A duplicate GueteID makes SortedList.Add throw, which ends StartM4 in its
            ' catch.
            For a = 1 To arl1GuetenKlassen.Count
                GueteVorgabe = arl1GuetenKlassen.Item(a - 1)
                slGueteQuali.Add(GueteVorgabe.GueteID, GueteVorgabe.Qualitaet)
                gueteIDMaxIL = GueteVorgabe.GueteID
                For b = 1 To arl1GuetenKlassen.Count
                    myGueteVgabe = arl1GuetenKlassen.Item(b - 1)
                    If GueteVorgabe.Sorte = 1 Then ' Nadelholz 
                        If myGueteVgabe.Sorte = 2 Then
                            gueteIDMaxIL = myGueteVgabe.GueteID
                            If myGueteVgabe.Qualitaet >= GueteVorgabe.Qualitaet Then Exit For
                        End If
                    Else
                        gueteIDMaxIL = GueteVorgabe.GueteID
                    End If
                Next b
                slGueteNr.Add(GueteVorgabe.GueteID, gueteIDMaxIL)
            Next a

            'Tabelle M4Los löschen
            clsDbEPA.DeleteTabelleWork("M4Los")
            ' The M5 and M6 lot results are cleared before either branch, because both branches
            ' produce them again from the new lot data.
            clsDbEPA.DeleteTabelleWork("M5ResLos") 'Wird kalkuliert
            clsDbEPA.DeleteTabelleWork("M6ResLos") 'wird kalkuliert

            If FlagPreis = True Then

                Dim tblM4LosWork As New DataTable

                'Liste lesen und verarbeiten
                clsDbEPA.ReadM4Los(clsGlobal.myHieb.HiebID, tblLosList)
                ' Uses every lot of the Hieb at once, with no per-collective loop and no model
                ' trees; this branch only recalculates prices.
                PrepareDatatableM4LosWork(FlagPreis, tblLosList, arl1GuetenKlassen, tblM4LosWork)
                clsDbEPA.InsertWorkM4Los(tblM4LosWork)

                clsDbEPA.InsertM5ResLosPreis(clsGlobal.myHieb.HiebID)
                clsDbEPA.InsertM5ResLosII(clsGlobal.myHieb.HiebID)

            Else

                ' The piece tables are cleared once for the whole Hieb. Each collective then
                ' appends to them, and Energieholz replaces only its own energy-wood rows.
                EPA.clsDbEPA.DeleteTabelleWork("M4Sortenstueck")
                EPA.clsDbEPA.DeleteTabelleWork("M4Schnittstueck")

                'M5Losklasse löschen
                clsDbEPA.DeleteTabelleWork("M5ResLosKlasse")

                'Für jede Baumart wird das Sortiment berechnet
                For g = 0 To arlBaKollInfo.Count - 1

                    ' A new list for each collective. It goes through PrepareDatatableM4Los and
                    ' then reaches BaumSchleife in the slLosVolumenAkt position, with slGueteNr in
                    ' the slGueteAbschnittDefIL position.
                    slGueteAbschnittDefIL = New SortedList
                    myBaKoll = CType(arlBaKollInfo.Item(g), clsGlobal.stcBaKollektiv)

                    AktuellerKey.IdHieb = clsGlobal.myHieb.HiebID
                    AktuellerKey.IdBa = myBaKoll.Ba
                    AktuellerKey.IdKollektiv = myBaKoll.Kollektiv

                    sngTransportLaenge = myBaKoll.M3_Tlaenge

                    If sngTransportLaenge <= 0 Then
                        sngTransportLaenge = 99
                    End If

                    BaID = myBaKoll.Ba

                    shtBaEHolzFlag = clsGlobal.ghtBAEHolz(BaID)

                    'Losliste der Baumart lesen
                    clsDbEPA.ReadM4Los(clsGlobal.myHieb.HiebID, myBaKoll, tblLosList)

                    'Datatables anlegen
                    Dim tblM4LosWork As New DataTable
                    Dim tblM4Los As New DataTable

                    ' The lot work table is built from a copy, so tblLosList, which ReadM4Los
                    ' fills for each collective, is never changed by the preparation.
                    tblM4Los = tblLosList.Copy

                    'Liste lesen und verarbeiten
                    PrepareDatatableM4Los(tblM4Los, arl1GuetenKlassen, slGueteAbschnittDefIL, tblM4LosWork)
                    clsDbEPA.InsertWorkM4Los(tblM4LosWork)

                    OptiAuftrag = Nothing

                    ' Sorting type 2 means price-based sorting. Only in that case is an
                    ' optimisation type kept and an order list fetched; otherwise the type is
                    ' forced to 0.
                    Dim flagPreisBerechnung As Boolean = clsGlobal.myHieb.M4_SortierungsartID = 2

                    ' shtOptAID survives the loop and is passed to WriteM4Result, so the value
                    ' from the last collective decides whether ResPZZopf is rebuilt. It stays 0
                    ' when there are no collectives.
                    shtOptAID = clsGlobal.myHieb.M4_OptimierungsartID

                    If flagPreisBerechnung = False Then shtOptAID = 0

                    ' When price sorting is wanted but no wood prices exist, the collective is
                    ' skipped after its lot work rows are already inserted. No trees, pieces or
                    ' energy wood are produced for it.
                    If flagPreisBerechnung And Not flagHolzpreisVorhanden Then Continue For

                    If flagPreisBerechnung = True Then
                        ' Cleared before each collective's order list is fetched, so each call
                        ' starts from an empty table.
                        EPA.clsDbEPA.DeleteTabelleWork("M5LosWertAuftrag")

                        OptiAuftrag = modOptimierung.FnGetAuftragsListe(AktuellerKey, shtOptAID)
                    End If

                    'Modellbäume lesen
                    Dim arlModellM3 As New ArrayList
                    clsDbEPA.ReadM3Modellbaum(AktuellerKey, arlModellM3)

                    ' BaumSchleife reads item 0 before it checks the count, so an empty tree list
                    ' must not reach it.
                    If arlModellM3.Count > 0 Then
                        Application.DoEvents()

                        BaumSchleife(myBaKoll, arlModellM3, slGueteNr, slGueteAbschnittDefIL, tblM4LosWork, OptiAuftrag, flagPreisBerechnung)

                        ' The lists are stored before M4Aufraeumen empties them. Reversing this
                        ' order would lose the collective's pieces.
                        clsDbEPA.InsertWorkM4SortenStueck(arlSortenstueckListe)
                        clsDbEPA.InsertWorkM4SchnittStueck(arlSchnittstueckListe)

                        M4Aufraeumen()

                        'Energieholz
                        If clsGlobal.myHieb.M4_EnergieHolzFlag Then
                            ' Runs after the shared lists are cleared. It builds its own local
                            ' lists, so energy-wood pieces never mix with the sorted pieces.
                            Energieholz(AktuellerKey, arlModellM3)
                        End If
                    End If
                Next g

                'Bereinigen der M4Los
                WriteM4Result(intHiebID, shtOptAID)

                ' The second pass writes the module-4 results for each collective after
                ' WriteM4Result has rebuilt the lot and revenue tables.
                For g = 0 To arlBaKollInfo.Count - 1

                    myBaKoll = CType(arlBaKollInfo.Item(g), clsGlobal.stcBaKollektiv)

                    AktuellerKey.IdHieb = clsGlobal.myHieb.HiebID
                    AktuellerKey.IdBa = myBaKoll.Ba
                    AktuellerKey.IdKollektiv = myBaKoll.Kollektiv

                    clsDbEPA.InsertEditResBaKollHieb(4, AktuellerKey, myBaKoll) 'Real.

                Next g

                clsDbEPA.InsertEditResBaHieb(4, intHiebID) 'Real.

                'M6ResLos
                clsDbEPA.InsertM6ResLos(intHiebID)
            End If

        Catch ex As Exception
            ' The exception is reported but not rethrown, so the caller cannot tell a partial run
            ' from a complete one.
            MsgBox("Error: modM4.StartM4 :" + ex.Message.ToString)
        End Try
    End Sub 'StartM4

    ''' <summary>
    ''' Rebuilds the lot and revenue result tables of the Hieb in a fixed order: negative lot rows,
    ''' optional ResPZZopf, sorting revenue, then the M5 lot and lot-class results. Errors are shown
    ''' to the user and not passed on.
    ''' </summary>
    Public Sub WriteM4Result(ByVal intHiebID As Integer, shtHiebOptimierungsArtID As Int16)

        ' The negative lot rows are written to both the Hieb database and the work database,
        ' because later queries read from either one.
        Try

            'Negative Loszeilen
            clsDbEPA.InsertM4LosNegativ(clsGlobal.cnnDbHieb, intHiebID)

            'work
            clsDbEPA.InsertM4LosNegativ(clsGlobal.cnnDbWork, intHiebID)

            ' ResPZZopf is deleted and refilled only for optimisation type 2; any other type
            ' leaves the existing rows untouched.
            If shtHiebOptimierungsArtID = 2 Then

                clsDbEPA.DeleteTabelleHieb("ResPZZopf", intHiebID)
                clsDbEPA.InsertResPZZopf(intHiebID)

            End If


            ' Each result table is deleted before it is inserted, so repeated runs for the same
            ' Hieb do not add up.
            clsDbEPA.DeleteM4ResSorterloes(intHiebID)

            clsDbEPA.InsertM4ResSortenerloes(intHiebID, shtHiebOptimierungsArtID)

            clsDbEPA.DeleteM5ResLos(intHiebID)

            clsDbEPA.InsertM5ResLos(intHiebID)

            clsDbEPA.InsertM5ResLosII(intHiebID)

            clsDbEPA.InsertM5ResLosKlasse(intHiebID)
            clsDbEPA.InsertM5ResLosKlasseII(intHiebID)

        Catch ex As Exception
            ' The message combines time, message, source, method and stack trace. TargetSite or
            ' StackTrace can be Nothing, and then building this text throws inside the handler.
            Dim Fehlermeldung As String
            Fehlermeldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                                           " Meldung: " & ex.Message & vbCrLf & _
                                           " Quelle:	" & ex.Source & vbCrLf & _
                                           " Methode:	" & ex.TargetSite.ToString & vbCrLf & _
                                           " Stack:" & vbCrLf & " " & "Fehler" & ex.StackTrace.ToString
            MsgBox(Fehlermeldung)
        Finally
        End Try
    End Sub 'WriteM4Result


    Public Sub WriteM5Holzpreise()

    End Sub 'WriteM5Holzpreise

    ''' <summary>
    ''' Empties the two shared piece lists between collectives so that each collective's rows are
    ''' stored only once.
    ''' </summary>
    Private Sub M4Aufraeumen()
        Try
            arlSortenstueckListe.Clear()
            arlSchnittstueckListe.Clear()

        Catch ex As Exception
            Dim Fehlermeldung As String
            Fehlermeldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                                           " Meldung: " & ex.Message & vbCrLf & _
                                           " Quelle:	" & ex.Source & vbCrLf & _
                                           " Methode:	" & ex.TargetSite.ToString & vbCrLf & _
                                           " Stack:" & vbCrLf & " " & "Fehler" & ex.StackTrace.ToString
            MsgBox(Fehlermeldung)
        Finally
        End Try
    End Sub 'M4Aufraeumen

    ''' <summary>
    ''' Splits the energy-wood volume of each model tree into used and remaining parts for Derbholz
    ''' and Reisig. The parts go into local lists, which replace this collective's earlier
    ''' energy-wood rows in both piece tables.
    ''' </summary>
    Public Sub Energieholz(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByRef arlModellM3 As ArrayList)

        Dim myBaum As clsGlobal.ModellBaum
        Dim intBaum As Integer
        Dim myNutzung As clsGlobal.stcEnergieHolzNutz
        Dim BaID As Short = AktuellerKey.IdBa
        ' The value looked up for the species selects which usage percentages
        ' ReadM4EnergieholzNutzung returns.
        Dim shtNbLb As Short = CShort(clsGlobal.ghtBANbLb(BaID))
        Dim sngAnteil As Single
        Dim sngVolumen As Single
        Dim arlSchnittstueck As ArrayList
        Dim arlSortenstueck As ArrayList
        Dim sngReisig As Single
        Dim sngReisigRest As Single

        Try
            'Nutzungsanteile Derbholz und Reisig lesen
            clsDbEPA.ReadM4EnergieholzNutzung(AktuellerKey.IdHieb, shtNbLb, myNutzung)

            ' With both usage percentages at zero nothing is produced, and the earlier energy-wood
            ' rows of the collective stay in place.
            If myNutzung.DerbholzNutzung + myNutzung.ReisigNutzung > 0 Then

                arlSortenstueck = New ArrayList
                arlSchnittstueck = New ArrayList

                For intBaum = 0 To arlModellM3.Count - 1

                    myBaum = CType(arlModellM3.Item(intBaum), clsGlobal.ModellBaum)

                    ' Reisig is computed only for trees whose energy-wood volume is above zero; a
                    ' tree with no such volume gets no pieces at all.
                    sngVolumen = clsDbEPA.FnGetEnergieholzVolumen(AktuellerKey, myBaum.BaumNr, myNutzung.Dmax)

                    If sngVolumen > 0 Then

                        'Derbholz genutzt
                        If myNutzung.DerbholzNutzung > 0 Then
                            ' The percentage is turned into a fraction. For example, volume 2.0
                            ' with DerbholzNutzung 60 gives 1.2 here (lot -4, sorte 5) and 0.8 in
                            ' the remaining part (lot -6, sorte 6). At 100 no remaining part is
                            ' made, and at 0 no used part is made.
                            sngAnteil = sngVolumen * myNutzung.DerbholzNutzung * 0.01
                            Dim SortDerb As New clsGlobal.stcSortiment
                            SortDerb.LosNr = -4
                            SortDerb.LosSorteID = 5
                            SortDerb.Volumen_mR = sngAnteil
                            SortDerb.BaumNr = myBaum.BaumNr
                            SortDerb.BaumNrAnzahl = myBaum.Anzahl
                            SortimentEHaufStapel(arlSortenstueck, arlSchnittstueck, SortDerb, myBaum)
                            SortDerb = Nothing
                        End If

                        'Derbholz verbleibend
                        If myNutzung.DerbholzNutzung < 100 Then
                            sngAnteil = sngVolumen * (100 - myNutzung.DerbholzNutzung) * 0.01
                            Dim SortDerbRest As New clsGlobal.stcSortiment
                            SortDerbRest.LosNr = -6
                            SortDerbRest.LosSorteID = 6
                            SortDerbRest.Volumen_mR = sngAnteil
                            SortDerbRest.BaumNr = myBaum.BaumNr
                            SortDerbRest.BaumNrAnzahl = myBaum.Anzahl
                            SortimentEHaufStapel(arlSortenstueck, arlSchnittstueck, SortDerbRest, myBaum)
                            SortDerbRest = Nothing
                        End If

                        'Reisig genutzt
                        sngReisig = (myBaum.VolBaumEfmmR - myBaum.VolVfm) * myNutzung.ReisigNutzung * 0.01
                        If sngReisig > 0 Then
                            Dim SortReisig As New clsGlobal.stcSortiment
                            SortReisig.LosNr = -5
                            SortReisig.LosSorteID = 5
                            SortReisig.Volumen_mR = sngReisig
                            SortReisig.BaumNr = myBaum.BaumNr
                            SortReisig.BaumNrAnzahl = myBaum.Anzahl
                            SortimentEHaufStapel(arlSortenstueck, arlSchnittstueck, SortReisig, myBaum)
                            SortReisig = Nothing
                        End If

                        'Reisig verbleibend
                        sngReisigRest = (myBaum.VolBaumEfmmR - myBaum.VolVfm) * (100 - myNutzung.ReisigNutzung) * 0.01
                        If sngReisigRest > 0 Then
                            Dim SortReisigRest As New clsGlobal.stcSortiment
                            SortReisigRest.LosNr = -7
                            SortReisigRest.LosSorteID = 6
                            SortReisigRest.Volumen_mR = sngReisigRest
                            SortReisigRest.BaumNr = myBaum.BaumNr
                            SortReisigRest.BaumNrAnzahl = myBaum.Anzahl
                            SortimentEHaufStapel(arlSortenstueck, arlSchnittstueck, SortReisigRest, myBaum)
                            SortReisigRest = Nothing
                        End If
                    End If
                Next intBaum

                ' The old energy-wood rows of this collective are deleted before the insert, so
                ' rerunning Energieholz replaces them rather than duplicating them.
                clsDbEPA.DeleteWorkM4StueckListenDerbEH(AktuellerKey, "M4Sortenstueck")
                clsDbEPA.DeleteWorkM4StueckListenDerbEH(AktuellerKey, "M4Schnittstueck")

                clsDbEPA.InsertWorkM4SortenStueck(arlSortenstueck)
                clsDbEPA.InsertWorkM4SchnittStueck(arlSchnittstueck)

                arlSortenstueck.Clear()
                arlSchnittstueck.Clear()
                arlSortenstueck = Nothing
                arlSchnittstueck = Nothing
            End If

        Catch ex As Exception
            Dim Fehlermeldung As String
            Fehlermeldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                                           " Meldung: " & ex.Message & vbCrLf & _
                                           " Quelle:	" & ex.Source & vbCrLf & _
                                           " Methode:	" & ex.TargetSite.ToString & vbCrLf & _
                                           " Stack:" & vbCrLf & " " & "Fehler" & ex.StackTrace.ToString
            MsgBox(Fehlermeldung)
        Finally
        End Try
    End Sub 'Energieholz

    ''' <summary>
    ''' Walks the model trees by index. It sets each tree's stem curve and, on the first visit, its
    ''' height and sections, then sorts the part below the Derbholz height by optimisation or by the
    ''' rule-based routines. After the last tree it checks the lot minima and restarts the whole
    ''' pass when they are not met. The list must not be empty, because item 0 is read before any
    ''' check.
    ''' </summary>
    Public Sub BaumSchleife(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByVal arlModellM3 As ArrayList, ByRef slGueteAbschnittDefIL As SortedList, ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable, ByVal tblOptiAuftrag As DataTable, ByVal flagDBOptimierung As Boolean)

        Dim sngBhd As Single
        Dim intSchaftRet As Integer
        Dim intIndex As Integer
        Dim myBaum As clsGlobal.ModellBaum
        Dim BaID As Short
        Dim shtFormigkeit As Short
        Dim shtSchaftform As Short
        Dim flagOptimiert As Boolean
        Dim rowsLos() As DataRow
        Dim strSort As String

        Try
            ' intIndex starts at its default 0, and the exit test runs only after each tree, so
            ' the first tree is always processed.
            Do
                myBaum = CType(arlModellM3.Item(intIndex), clsGlobal.ModellBaum)

                myBaum.FlagSTHStueck = False
                myBaum.FlagILStueck = False

                'BHD-Rundung
                If myBaKoll.BhdRundung = 1 Then
                    ' BhdRundung 1 adds 0.5 (Bhd 31.7 gives 32.2), and 2 uses Bhd unchanged. Any
                    ' other value leaves sngBhd as it was, which is 0 for the first tree.
                    sngBhd = myBaum.Bhd + 0.5
                ElseIf myBaKoll.BhdRundung = 2 Then
                    sngBhd = myBaum.Bhd
                End If

                BaID = myBaum.Ba
                shtSchaftform = CShort(clsGlobal.ghtBASchaftform(BaID))
                shtFormigkeit = CShort(clsGlobal.ghtBAFormigkeit(BaID))

                'Schaftkurve setzen
                clsGlobal.libSchaft.SetSchaft(shtSchaftform, sngBhd, myBaKoll.BHDMessHoehe, myBaum.Hoehe, shtFormigkeit, myBaKoll.FormStufeID, intSchaftRet)

                ' HoeheAkt 0 marks a tree not yet prepared. Its height is scaled by 0.01 and
                ' rounded to two places (2735 gives 27.35), and the collateral assortments and
                ' grade sections are set up once.
                If myBaum.HoeheAkt = 0 Then
                    myBaum.HoeheAkt = Round(myBaum.Hoehe * 0.01, 2)
                    KollateralSortimente(myBaum)
                    BaumAbschnitteSetzen(slGueteAbschnittDefIL, myBaum)
                End If

                myBaum.AbschnittAkt = 0

                ' Only trees whose current height lies below HoeheDerbholz are sorted; the others
                ' pass on to the minima check.
                If myBaum.HoeheAkt < myBaum.HoeheDerbholz Then
                    If flagDBOptimierung Then
                        flagOptimiert = False
                        ' The optimiser is called only for trees with grade sections. Without
                        ' them, or when it reports no result, the rule-based NVDerbholz takes
                        ' over.
                        If myBaum.AnzahlGueteAbschnitte > 0 Then
                            modOptimierung.OptimierungBaum(AktuellerKey, myBaum, tblOptiAuftrag, arlSortenstueckListe, arlSchnittstueckListe, myBaum.HoeheAkt, slLosVolumenAkt, tblLosListe, arlModellM3, flagOptimiert)
                        End If

                        If Not flagOptimiert Then
                            ' The lots are ordered by priority first, then by class, grade, larger
                            ' dimensions and lot number. NVDerbholz receives them in this fixed
                            ' order.
                            strSort = "Prioritaet Asc, HKSSorteID ASC, GuetevonID ASC, GueteBisID ASC, DmMax_cm DESC, DmMin_cm DESC, LaengeMax_m DESC, LaengeMin_m DESC, DzMax_cm DESC, DzMin_cm DESC, IDLosNr ASC"
                            rowsLos = tblLosListe.Select(Nothing, strSort)
                            NVDerbholz(rowsLos, myBaum, slLosVolumenAkt, tblLosListe, arlModellM3)
                        End If
                    Else
                        ' Without price optimisation, the rows are assigned by BerechneSortimente.
                        BerechneSortimente(myBaum, arlModellM3, tblLosListe, slLosVolumenAkt, slGueteAbschnittDefIL)
                    End If
                End If

                'Nach dem letzten Baum prüfen, ob die Losminima erreicht sind
                If intIndex = arlModellM3.Count - 1 Then
                    ' Only the last index triggers the check. A failed check sets intIndex back to
                    ' 0, so the loop runs again over the reloaded tree list.
                    If Not FnLosMinimasErreicht(tblLosListe, slLosVolumenAkt) Then
                        intIndex = 0
                        ' The lists and the lot volumes are cleared and the trees read anew, so a
                        ' restarted pass neither adds to the discarded one nor finds its section
                        ' grades raised and its trees split.
                        arlSortenstueckListe.Clear()
                        arlSchnittstueckListe.Clear()
                        ' Values are reset through a copy of the keys, because assigning to a
                        ' SortedList while enumerating its own Keys collection would invalidate
                        ' that enumerator.
                        For Each shtLos As Short In New ArrayList(slLosVolumenAkt.Keys) : slLosVolumenAkt(shtLos) = 0.0F : Next
                        arlModellM3.Clear()
                        clsDbEPA.ReadM3Modellbaum(AktuellerKey, arlModellM3)
                    Else
                        intIndex += 1
                    End If
                Else
                    intIndex += 1
                End If
            Loop Until intIndex = arlModellM3.Count

        Catch ex As Exception
            Dim Fehlermeldung As String
            Fehlermeldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                                           " Meldung: " & ex.Message & vbCrLf & _
                                           " Quelle:	" & ex.Source & vbCrLf & _
                                           " Methode:	" & ex.TargetSite.ToString & vbCrLf & _
                                           " Stack:" & vbCrLf & " " & "Fehler" & ex.StackTrace.ToString
            MsgBox(Fehlermeldung)
        Finally
        End Try
    End Sub 'BaumSchleife

#End Region


End Module 'modM4
