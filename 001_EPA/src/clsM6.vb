' Computes cost results (Kostenarten) for the Hieb given by intHiebID and writes them to work and
' Hieb databases. The constructors fix the calculation mode, the user-dialog flag and the
' plausibility flag, and the Vorkalkulation and Nachkalkulation setters keep the two mode flags
' opposite. Each StartM6 overload first deletes earlier results and inserts tree-species and
' assortment data. It then, for one subtask or for every subtask, sets the subtask's area,
' optionally runs InitStueckmasse, and picks a read-then-compute pair by wage form and by task or
' cable tariff. Only the all-subtasks overload then aggregates the results and nets revenues
' against costs through EditResBaHiebErloese.
Partial Public Class clsM6

#Region "Klassenvariablen"

#Region " Flags"

    '----- flagNachkalkulation 		=> Modus Nachkalkulation          
    Private flagNachkalkulation       As Boolean
    '----- flagVorkalkulation 		=> Modus Vorkalkulation          
    Private flagVorkalkulation        As Boolean
    '----- flagMitBenutzerdialog 	=> Benutzer wird informiert über Aktionen u. Ergebnisse   
    Private flagMitBenutzerdialog     As Boolean
    '----- flagPlausibilitaetDurchgefuehrt  => nach Durchlauf M5        
    Private flagPlausibilitaetDurchgefuehrt As Boolean

#End Region

    ''' <summary>
    ''' Both constructors create this list and arlFehlerListe empty, so neither is Nothing once an
    ''' instance exists.
    ''' </summary>
    Private arlHinweisListe           As ArrayList
    Private arlFehlerListe            As ArrayList

#End Region

#Region "PropertyProcedures"

    ''' <summary>
    ''' Turns the user dialog off. Each mode setter writes both flags, so after the two assignments
    ''' passing True gives Vorkalkulation True and Nachkalkulation False, and passing False gives
    ''' the reverse.
    ''' </summary>
    Public Sub New(ByVal flagVorkalkulation As Boolean, _
                    ByVal flagPlausibilitaetDurchgefuehrt As Boolean)

        Me.Vorkalkulation = flagVorkalkulation
        ' The Nachkalkulation setter writes both flags again and leaves the same pair the
        ' Vorkalkulation setter already produced.
        Me.Nachkalkulation = Not flagVorkalkulation
        Me.MitBenutzerDialog = False
        Me.PlausibilitaetDurchgefuehrt = flagPlausibilitaetDurchgefuehrt

        arlHinweisListe = New ArrayList
        arlFehlerListe = New ArrayList

    End Sub
    ''' <summary>
    ''' Here the caller chooses the dialog flag. Both StartM6 overloads overwrite
    ''' flagMitBenutzerdialog on entry (True for one subtask, False for all), so this value holds
    ''' only until StartM6 runs.
    ''' </summary>
    Public Sub New(ByVal flagVorkalkulation As Boolean, _
                     ByVal flagMitBenutzerdialog As Boolean, _
                     ByVal flagPlausibilitaetDurchgefuehrt As Boolean)

        Me.Vorkalkulation = flagVorkalkulation
        Me.Nachkalkulation = Not flagVorkalkulation
        Me.MitBenutzerDialog = flagMitBenutzerdialog
        Me.PlausibilitaetDurchgefuehrt = flagPlausibilitaetDurchgefuehrt

        arlHinweisListe = New ArrayList
        arlFehlerListe = New ArrayList

    End Sub

    Property MitBenutzerDialog() As Boolean
        Get
            Return flagMitBenutzerdialog
        End Get
        Set(ByVal Value As Boolean)
            flagMitBenutzerdialog = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also sets flagVorkalkulation to the opposite value, so after any assignment
    ''' through the properties exactly one mode flag is True.
    ''' </summary>
    Property Nachkalkulation() As Boolean
        Get
            Return flagNachkalkulation
        End Get
        Set(ByVal Value As Boolean)
            flagNachkalkulation = Value
            flagVorkalkulation = Not Value
        End Set
    End Property

    '14.08.2009
    'Flaeche
    Property PlausibilitaetDurchgefuehrt() As Boolean
        Get
            ' Both StartM6 overloads read this to decide whether InitStueckmasse runs for a
            ' subtask.
            Return flagPlausibilitaetDurchgefuehrt
        End Get
        Set(ByVal Value As Boolean)
            flagPlausibilitaetDurchgefuehrt = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirror of the Nachkalkulation setter: assigning True here makes flagNachkalkulation False.
    ''' </summary>
    Property Vorkalkulation() As Boolean
        Get
            Return flagVorkalkulation
        End Get
        Set(ByVal Value As Boolean)
            flagVorkalkulation = Value
            flagNachkalkulation = Not Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Calculates costs for one subtask of the Hieb. It deletes the Hieb's earlier rows in
    ''' M6ResKosten and M6Modellbaum in the work database and in ResKostzeit and ResKostenSorteKl in
    ''' the Hieb database. Unlike the overload without a subtask ID, it writes no aggregated Hieb
    ''' results afterwards and does not call EditResBaHiebErloese.
    ''' </summary>
    Public Sub StartM6(ByVal intHiebID As Integer, _
                       ByVal shtTeilarbeitID As Int16)

        ' =========================================================
        ' Zweck		   :  Berechnung der Kostengarten
        '               - für einen Teilablauf auf einem Hieb 
        '                 einzelne Teilarbeit
        '
        '                 MINDESTVORRAUSSETZUNG FÜR PROGRAMMSTART >
        '                      WEISE
        '                    ein Einsatz gespeichert im Programm
        '                      EPA / Einsatz
        '                    auf Grundlage der EPA-Daten
        '                    auf Grundlage der CMS-Daten
        ' =========================================================


        Dim arlTeilarbeit As New ArrayList
        ' GetM6Teilarbeit replaces this instance before it is used.
        Dim objTeilarbeit As New clsTeilarbeit

        ' Read once from the Hieb and used only for the pre-calculation share below.
        Dim sglHiebflaeche_ha As Single
        Dim objTeilarbeit_Zeit As clsKosten.Zeit
        Dim objTeilarbeit_Stueck As clsKosten.Stueck

        ' Any exception from the steps below ends in the Catch. There a text with time, message,
        ' source, target method and stack trace is shown in a message box and nothing is rethrown,
        ' so callers cannot tell that the calculation stopped partway.
        Try
            'Wird für Abfrage der .Kostenart_ZNE / _PZE benötigt
            flagMitBenutzerdialog = True

            '---------------
            '----- frühere Kostengaren löschen
            '---------------
            DeleteHiebRecords(cnnDbWork, "M6ResKosten", intHiebID)
            '----- 2006-02-28: Modellbaum löschen
            DeleteHiebRecords(cnnDbWork, "M6Modellbaum", intHiebID)
            ' These two tables sit in the Hieb database, unlike the M6 tables in the work
            ' database. Deleting them first keeps repeated runs for the same Hieb from piling up
            ' rows.
            DeleteHiebRecords(cnnDbHieb, "ResKostzeit", intHiebID)
            DeleteHiebRecords(cnnDbHieb, "ResKostenSorteKl", intHiebID)

            '----- Baumarten/sorten eintragen
            InsertM6BaumSortenDaten(intHiebID)

            '-----aktuelle Teilarbeit laden
            objTeilarbeit = GetM6Teilarbeit(intHiebID, shtTeilarbeitID)

            '-----Hiebsfläche sichern
            sglHiebflaeche_ha = FnGetHiebsflaeche_ha(intHiebID)

            '-----Bei Nachkalkulation wird dies im M5 durchgeführt
            '    hiereher ausgelagert, da bei Ausleseharvestern die
            '    Flächenanteile des Arbeitsvorganges zusammengenommen
            '    werden müssen - 30.08.2002
            If flagNachkalkulation Then         'Vorsicht nicht flagVorkalkulation, sonst wird denen die weder das Einen oder
                ' In post-calculation the subtask gets the full Hieb area as its area share.
                objTeilarbeit.Flaechenanteil_ha = FnGetHiebsflaeche_ha(intHiebID)
            ElseIf flagVorkalkulation Then
                ' In pre-calculation the area is the Hieb area times the percentage share.
                ' Example: 12.5 ha and Flaechenanteil_pz 40 give 12.5 * 40 * 0.01 = 5 ha. Because
                ' flagNachkalkulation is tested first, this branch runs only when post-calculation
                ' is off and pre-calculation is on.
                objTeilarbeit.Flaechenanteil_ha = sglHiebflaeche_ha * objTeilarbeit.Flaechenanteil_pz * 0.01
            End If

            ' 14.08.2009
            ' Flaeche auf die Teilarbeit
            If PlausibilitaetDurchgefuehrt Then
                ' Called after the area has been set above, so it gets the subtask with its
                ' updated Flaechenanteil_ha.
                InitStueckmasse(intHiebID, objTeilarbeit)
            End If

            '----- Arbeitsvorgang berechnen
            Select Case objTeilarbeit.LohnformID
                ' Wage form 1 (Zeitlohn) wraps the subtask in clsKosten.Zeit, loads surcharges and
                ' then the lot, and computes. A LohnformID other than 1, 2 or 3 matches no case
                ' and computes no costs.
                Case 1
                    '----- Zeitlohn
                    objTeilarbeit_Zeit = New clsKosten.Zeit(objTeilarbeit)
                    '----- Teilarbeit-Zuschläge laden
                    ReadM6TeilarbeitZeit(intHiebID, objTeilarbeit_Zeit)
                    '----- Los laden
                    ReadM6TeilarbeitLos(intHiebID, objTeilarbeit)

                    ' The Hieb ID is passed on so the time-wage calculation can work on this
                    ' Hieb's data.
                    BerechneZeitlohn(intHiebID, objTeilarbeit_Zeit)

                ' Wage form 2 (Stücklohn) reads in the same order as time wage, but the
                ' calculation takes only the Stueck wrapper and no Hieb ID.
                Case 2
                    '----- Stücklohn - Ausschreibungen
                    objTeilarbeit_Stueck = New clsKosten.Stueck(objTeilarbeit)
                    ReadM6TeilarbeitStueck(intHiebID, objTeilarbeit_Stueck)
                    ReadM6TeilarbeitLos(intHiebID, objTeilarbeit)
                    BerechneStuecklohn(objTeilarbeit_Stueck)
                    '----- Stücklohn - kalkulierte bzw. ausgeschriebene Vergütungssätze

                Case 3
                    '----- Leistungslohn

                    Select Case objTeilarbeit.TeilarbeitArtID
                        ' For Rückung, Fällung and RücknachLagerpolter the EST wrapper is filled
                        ' by three reads: task data, tree surcharges and piece rates. Lot rows
                        ' from M6ResLos are then filtered by a SQL condition built from the
                        ' subtask's tree species and passed to BerechneEST in a fresh list. A
                        ' TeilarbeitArtID that is neither one of these nor Seilkran computes
                        ' nothing under wage form 3.
                        Case eTeilarbeitArt.Rückung, eTeilarbeitArt.Fällung, eTeilarbeitArt.RücknachLagerpolter
                            Dim objTeilarbeit_EST As New clsKosten.EST(objTeilarbeit)
                            ReadM6TeilarbeitEST(intHiebID, objTeilarbeit_EST)
                            ReadM6ZuschlagBaumESTuKSV(intHiebID, objTeilarbeit_EST)
                            ReadM6ESTStuecksatz(intHiebID, objTeilarbeit_EST)
                            Dim strFilter As String = GetSQLFilterBaumart_mitFeldNbLb(objTeilarbeit, "M6ResLos")
                            Dim arlResLos As New ArrayList
                            ReadM6ResLos(intHiebID, strFilter, arlResLos)
                            BerechneEST(objTeilarbeit, objTeilarbeit_EST, arlResLos)
                            '----- Seilkran/Seilbahn
                        Case eTeilarbeitArt.Seilkran
                            ' The cable tariff ID picks the wrapper: Stueckkopplung, the ranges 20
                            ' to 25 and 30 to 32, or one of the four neu variants. Any other
                            ' tariff ID matches no case and computes nothing for this subtask.
                            Select Case objTeilarbeit.TarifIDSeil
                                Case eSeilbahn.Stueckkopplung
                                    Dim objTeilarbeit_SeilTarifKSV As New clsKosten.SeilTarifKSV(objTeilarbeit)
                                    ReadM6TeilarbeitSeilKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                    ' The KSV tariff shares the surcharge reader used by the EST
                                    ' branch, while the WV branch below uses ReadM6ZuschlagBaumWV.
                                    ReadM6ZuschlagBaumESTuKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                    BerechneSeilTarifKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                ' The WIND branch, like the MGV branch below, loads no tree
                                ' surcharges before its calculation.
                                Case 20 To 25
                                    '----- Windwurf
                                    Dim objTeilarbeit_SeilTarifWIND As New clsKosten.SeilTarifWIND(objTeilarbeit)
                                    ReadM6TeilarbeitSeilWIND(intHiebID, objTeilarbeit_SeilTarifWIND)
                                    BerechneSeilTarifWIND(intHiebID, objTeilarbeit_SeilTarifWIND)
                                Case 30 To 32
                                    '----- Hanglage
                                    Dim objTeilarbeit_SeilTarifMGV As New clsKosten.SeilTarifMGV(objTeilarbeit)
                                    ReadM6TeilarbeitSeilMGV(intHiebID, objTeilarbeit_SeilTarifMGV)
                                    BerechneSeilTarifMGV(intHiebID, objTeilarbeit_SeilTarifMGV)
                                Case eSeilbahn.neu, eSeilbahn.neu_StueckKopplung, eSeilbahn.neu_TeillastfaktorKopplung, eSeilbahn.neu_StundenlohnKopplung
                                    Dim objTeilarbeit_SeilTarifWV As New clsKosten.SeilTarifWV(objTeilarbeit)
                                    ReadM6TeilarbeitSeilWV(intHiebID, objTeilarbeit_SeilTarifWV)
                                    ReadM6ZuschlagBaumWV(intHiebID, objTeilarbeit_SeilTarifWV)
                                    BerechneSeilTarifWV(intHiebID, objTeilarbeit_SeilTarifWV)
                            End Select
                    End Select
            End Select

        Catch Exc As Exception
            '-----Fehlerbehanddlung
            Dim strFehler As String
            ' This text is built the same way in both overloads. A change to the error output has
            ' to be made in both Catch blocks.
            strFehler = Now.ToLongTimeString() _
                     & " - Fehler !" & vbCrLf _
                     & " Meldung: " & Exc.Message() & vbCrLf _
                     & " Quelle:" & vbTab & Exc.Source() & vbCrLf _
                     & " Methode:" & vbTab & Exc.TargetSite.ToString() & vbCrLf _
                     & " Stack:" & vbCrLf _
                     & " Fehler" & Exc.StackTrace.ToString() & vbCrLf _
                     & "------------------------------"
            MsgBox(strFehler)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Calculates costs for every subtask of the Hieb. Afterwards it writes the aggregated Hieb
    ''' results and the net revenues, which the single-subtask overload does not do.
    ''' </summary>
    Public Sub StartM6(ByVal intHiebID As Integer)

        ' =========================================================
        ' Zweck		   :  Berechnung der Kostengarten
        '               - für einen Teilablauf auf einem Hieb
        '               - für jede Teilarbeit
        '                 und Zuschläge
        '
        '                 MINDESTVORRAUSSETZUNG FÜR PROGRAMMSTART >
        '                      WEISE
        '                    ein Einsatz gespeichert im Programm
        '                      EPA / Einsatz
        '                    auf Grundlage der EPA-Daten
        '                    auf Grundlage der CMS-Daten
        ' =========================================================


        Dim arlTeilarbeit As New ArrayList
        Dim objTeilarbeit As clsTeilarbeit
        Dim intTeilarbeitIndex As Integer
        '-Sonstige Variable
        Dim sglHiebflaeche_ha As Single
        Dim objTeilarbeit_Zeit As clsKosten.Zeit
        Dim objTeilarbeit_Stueck As clsKosten.Stueck
        Try
            'Wird für Abfrage der .Kostenart_ZNE / _PZE benötigt
            flagMitBenutzerdialog = False

            'Zeitauswertung

            '---------------
            '----- frühere Kostengaren löschen
            '---------------
            DeleteTabelleWork("M6ResKosten")
            '----- 2006-02-28: Modellbaum löschen
            DeleteHiebRecords(cnnDbWork, "M6Modellbaum", intHiebID)
            ' Before this, M6ResKosten is emptied as a whole through DeleteTabelleWork, not only
            ' for this Hieb as in the other overload. The remaining deletes stay limited to the
            ' Hieb.
            DeleteHiebRecords(cnnDbHieb, "ResKostzeit", intHiebID)
            DeleteHiebRecords(cnnDbHieb, "ResKostenSorteKl", intHiebID)

            '----- Baumarten/sorten eintragen
            InsertM6BaumSortenDaten(intHiebID)

            ' Fills arlTeilarbeit with the Hieb's subtasks. If the list stays empty, the loop is
            ' skipped but the aggregation and revenue steps after it still run.
            ReadM6TeilarbeitListe(intHiebID, arlTeilarbeit)

            '-----Hiebsfläche sichern
            sglHiebflaeche_ha = FnGetHiebsflaeche_ha(intHiebID)

            ' Runs from 0 to Count - 1, so a count of 0 skips the body.
            For intTeilarbeitIndex = 0 To arlTeilarbeit.Count - 1 Step 1

                './Flächen
                objTeilarbeit = New clsTeilarbeit
                ' The list element replaces the freshly created instance, so the area and cost
                ' steps below work on the entry loaded from the list.
                objTeilarbeit = arlTeilarbeit(intTeilarbeitIndex)
                '-----Bei Nachkalkulation wird dies im M5 durchgeführt
                '    hiereher ausgelagert, da bei Ausleseharvestern die
                '    Flächenanteile des Arbeitsvorganges zusammengenommen
                '    werden müssen - 30.08.2002
                If flagNachkalkulation Then
                    objTeilarbeit.Flaechenanteil_ha = FnGetHiebsflaeche_ha(intHiebID)
                ElseIf flagVorkalkulation Then
                    ' The percentage is converted to Single before multiplying. Example: 20 ha and
                    ' 25 percent give 20 * 25 * 0.01 = 5 ha.
                    objTeilarbeit.Flaechenanteil_ha = sglHiebflaeche_ha * CType(objTeilarbeit.Flaechenanteil_pz, Single) * 0.01
                End If

                ' 14.08.2009
                ' Flaeche auf die Teilarbeit
                If PlausibilitaetDurchgefuehrt Then
                    ' Same plausibility gate as in the single-subtask overload, checked again for
                    ' each subtask.
                    InitStueckmasse(intHiebID, objTeilarbeit)
                End If


                '----- Arbeitsvorgang berechnen
                Select Case objTeilarbeit.LohnformID
                    ' This dispatch repeats the one in the single-subtask overload case by case. A
                    ' new wage form or tariff has to be added in both places.
                    Case 1
                        '----- Zeitlohn
                        objTeilarbeit_Zeit = New clsKosten.Zeit(objTeilarbeit)
                        '----- Teilarbeit-Zuschläge laden
                        ReadM6TeilarbeitZeit(intHiebID, objTeilarbeit_Zeit)

                        '----- Los laden
                        ReadM6TeilarbeitLos(intHiebID, objTeilarbeit)

                        BerechneZeitlohn(intHiebID, objTeilarbeit_Zeit)
                    Case 2
                        '----- Stücklohn - Ausschreibungen
                        objTeilarbeit_Stueck = New clsKosten.Stueck(objTeilarbeit)
                        ReadM6TeilarbeitStueck(intHiebID, objTeilarbeit_Stueck)
                        ReadM6TeilarbeitLos(intHiebID, objTeilarbeit)
                        BerechneStuecklohn(objTeilarbeit_Stueck)
                    Case 3
                        '----- Leistungslohn

                        Select Case objTeilarbeit.TeilarbeitArtID
                            ' Each pass builds a new EST wrapper and a new lot list, so values
                            ' read for one subtask are not carried over to the next.
                            Case eTeilarbeitArt.Rückung, eTeilarbeitArt.Fällung, eTeilarbeitArt.RücknachLagerpolter
                                Dim objTeilarbeit_EST As New clsKosten.EST(objTeilarbeit)
                                ReadM6TeilarbeitEST(intHiebID, objTeilarbeit_EST)
                                ReadM6ZuschlagBaumESTuKSV(intHiebID, objTeilarbeit_EST)
                                ReadM6ESTStuecksatz(intHiebID, objTeilarbeit_EST)
                                Dim strFilter As String = GetSQLFilterBaumart_mitFeldNbLb(objTeilarbeit, "M6ResLos")
                                Dim arlResLos As New ArrayList
                                ReadM6ResLos(intHiebID, strFilter, arlResLos)
                                BerechneEST(objTeilarbeit, objTeilarbeit_EST, arlResLos)
                                '----- Seilkran/Seilbahn
                            Case eTeilarbeitArt.Seilkran
                                ' Tariff IDs outside the listed cases compute nothing for this
                                ' subtask, and the loop goes on to the next one.
                                Select Case objTeilarbeit.TarifIDSeil
                                    Case eSeilbahn.Stueckkopplung
                                        Dim objTeilarbeit_SeilTarifKSV As New clsKosten.SeilTarifKSV(objTeilarbeit)
                                        ReadM6TeilarbeitSeilKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                        ReadM6ZuschlagBaumESTuKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                        BerechneSeilTarifKSV(intHiebID, objTeilarbeit_SeilTarifKSV)
                                    Case 20 To 25
                                        '----- Windwurf
                                        Dim objTeilarbeit_SeilTarifWIND As New clsKosten.SeilTarifWIND(objTeilarbeit)
                                        ReadM6TeilarbeitSeilWIND(intHiebID, objTeilarbeit_SeilTarifWIND)
                                        BerechneSeilTarifWIND(intHiebID, objTeilarbeit_SeilTarifWIND)
                                    Case 30 To 32
                                        '----- Hanglage
                                        Dim objTeilarbeit_SeilTarifMGV As New clsKosten.SeilTarifMGV(objTeilarbeit)
                                        ReadM6TeilarbeitSeilMGV(intHiebID, objTeilarbeit_SeilTarifMGV)
                                        BerechneSeilTarifMGV(intHiebID, objTeilarbeit_SeilTarifMGV)
                                    Case eSeilbahn.neu, eSeilbahn.neu_StueckKopplung, eSeilbahn.neu_TeillastfaktorKopplung, eSeilbahn.neu_StundenlohnKopplung
                                        Dim objTeilarbeit_SeilTarifWV As New clsKosten.SeilTarifWV(objTeilarbeit)
                                        ReadM6TeilarbeitSeilWV(intHiebID, objTeilarbeit_SeilTarifWV)
                                        ReadM6ZuschlagBaumWV(intHiebID, objTeilarbeit_SeilTarifWV)
                                        BerechneSeilTarifWV(intHiebID, objTeilarbeit_SeilTarifWV)
                                End Select
                        End Select
                End Select


            Next

            ' Runs once after every subtask has been calculated, using the Hieb area read before
            ' the loop. EditResBaHiebErloese comes after these inserts because it subtracts values
            ' it gets from clsDbEPA.GetResKostzeit.
            InsertHiebResKostzeit(intHiebID, sglHiebflaeche_ha)
            InsertHiebResKostenSorteKl(intHiebID)
            InsertHiebResKostenEnergieholz(intHiebID)

            ' 2006-09-19: Übergang der Daten aus M6BaumSorte auf ResBaHieb
            ' - im Einsatzmodus darf ResBaHieb erst in der Plausibilitätsphase gefüllt
            ' werden, weil M6 zu oft (bei jeder Anpassung der Deckungsbeitragsinput-Dialoge)
            ' aufgsrufen wird und nicht immer die komplette Information aus M6BaumSorte enthalten ist.

            ' 2006-11-02: wegen des Zeitdrucks wird die alte Regelung in dieser Version eingebaut.

            EditResBaHiebErloese(intHiebID)

        Catch Exc As Exception
            '-----Fehlerbehanddlung
            Dim strFehler As String

            strFehler = Now.ToLongTimeString() _
                     & " - Fehler !" & vbCrLf _
                     & " Meldung: " & Exc.Message() & vbCrLf _
                     & " Quelle:" & vbTab & Exc.Source() & vbCrLf _
                     & " Methode:" & vbTab & Exc.TargetSite.ToString() & vbCrLf _
                     & " Stack:" & vbCrLf _
                     & " Fehler" & Exc.StackTrace.ToString() & vbCrLf _
                     & "------------------------------"
            MsgBox(strFehler)
        Finally
        End Try
    End Sub

    '16.07.2007
    Shared Sub EditResBaHiebErloese(ByVal intHiebID As Integer)
        ' Shared, so it needs no instance or mode flags. For each assortment it subtracts the EST
        ' and Koord cost values from the stored revenues and writes both net revenues and both
        ' costs back. Example: EST revenue 1500 and EST cost 400 give 1100.
        Dim shtBaumSortModell As Int16
        Dim sglErloesEst As Single
        Dim sglErloesKoord As Single
        Dim flagKoord As Boolean

        '------ Variablen für Auslesharvester
        Dim hashHarvesterBaumSortModell As New Hashtable
        Dim hashHarvesterErloesEst As New Hashtable
        Dim hashHarvesterErloesKoord As New Hashtable
        Dim sglZeit_EST_Harv As Single
        Dim sglZeit_Koord_Harv As Single

        ' Fills the three hashtables. The loop below looks entries up by position 0 to Count - 1,
        ' so all three are read by the same positions.
        clsDbEPA.ReadResBaHiebRecords(intHiebID, _
                                   hashHarvesterBaumSortModell, hashHarvesterErloesEst, hashHarvesterErloesKoord)

        ' The counter is Int16, and an empty hashtable means no row is updated.
        For shtBaumSortModell = 0 To hashHarvesterBaumSortModell.Count - 1
            'En la tabla Hashtable hashHarvesterBaumSortModell están los BaumSortModellID que es lo mismo que BaumSortID

            Dim shtBaumSortID As Short = hashHarvesterBaumSortModell.Item(shtBaumSortModell)

            'EST
            flagKoord = False
            ' With flagKoord False the call returns the EST cost for this assortment.
            sglZeit_EST_Harv = clsDbEPA.GetResKostzeit(flagKoord, intHiebID, shtBaumSortID)
            ' The hashtable value is an Object, so it is converted at run time before the
            ' subtraction. Example: 2000 - 350 = 1650.
            sglErloesEst = hashHarvesterErloesEst(shtBaumSortModell) - sglZeit_EST_Harv

            'Koord
            flagKoord = True
            ' With flagKoord True the same call returns the Koord cost.
            sglZeit_Koord_Harv = clsDbEPA.GetResKostzeit(flagKoord, intHiebID, shtBaumSortID)
            sglErloesKoord = hashHarvesterErloesKoord(shtBaumSortModell) - sglZeit_Koord_Harv

            ' Stores the net revenues together with the two cost figures they were derived from.
            clsDbEPA.UpdateResBaHiebErloes(intHiebID, shtBaumSortID, sglErloesEst, _
                                         sglErloesKoord, sglZeit_EST_Harv, sglZeit_Koord_Harv)
        Next

    End Sub

#End Region

End Class
