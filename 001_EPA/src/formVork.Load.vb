' Loads the calculation form. It sizes the layout, switches controls according to the form
' caption, sets grid key handling and state flags, reads default IDs, and fills one shared
' DataSet, dsvork, with lookup tables from DBConnection1, binding each table to combo boxes and
' grid drop-downs. The address and forest enterprise tables are linked by a DataRelation, so the
' enterprise list follows the chosen address. Setup stops early with a message when readForstamt
' fails or either of these two tables is empty. Any exception ends the load through a single
' message box, and the cursor is reset to the default in every case.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every step runs inside one Try block. The first query, empty-table access or relation that
    ''' fails therefore skips all later bindings and leaves the form only partly set up. The two
    ''' early Exit Sub returns also leave the later steps undone, and the Finally block still runs
    ''' after them.
    ''' </summary>
    Private Sub formVork_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Declared ahead of the Try so the Catch clause reuses it as its exception variable
        ' instead of declaring its own.
        Dim ie As System.Exception

        Try
            ' The 1016 x 734 size is set while the window is still in normal state, so it becomes
            ' the size the form returns to when the user restores it from the maximized state set
            ' next.
            Me.Height = 734
            Me.Width = 1016

            Me.WindowState() = FormWindowState.Maximized
            ' The error box starts at x 657 and is 335 wide, so its right edge lies at 992, just
            ' inside the 1000-pixel width given to tbctrlVork. It uses the same 580 height.
            tbctrlVork.Size = New Size(1000, 580)
            rtbError.Size = New Size(335, 580)
            rtbError.Location = New Point(657, 76)

            'Modell - Vorkalkulation spezifische Sachen
            If Me.Text = "Vorkalkulation" Then
                ' Only the caption "Vorkalkulation" hides the model group. Under any other
                ' caption, grpModell keeps its designer visibility.
                grpModell.Visible = False
            End If
            ' The caption also decides the lot controls. Under "Modelldefinition" the lot
            ' selection, its label and the copy button are disabled. Under every other caption,
            ' including "Vorkalkulation", they are enabled.
            If Me.Text = "Modelldefinition" Then
                ucbLosAusw.Enabled = False
                btncopyLosetbpgvorPreis.Enabled = False
                lblLosAuswahl.Enabled = False
            Else
                ucbLosAusw.Enabled = True
                btncopyLosetbpgvorPreis.Enabled = True
                lblLosAuswahl.Enabled = True
            End If

            'Ultragrid - DefaultWerte: Mausstand zeigt "nächste" Zelle, Deletekey + Enter + Space etc.
            lib_ultragrid.CustomizeKeyActions(ugrHoehe)
            lib_ultragrid.CustomizeKeyActions(ugrBHDVert)
            lib_ultragrid.CustomizeKeyActions(ugrGute)
            lib_ultragrid.CustomizeKeyActions(ugrGutIL)
            lib_ultragrid.CustomizeKeyActions(ugrLose)
            lib_ultragrid.CustomizeKeyActions(ugrPreise)
            lib_ultragrid.CustomizeKeyActions(ugrEnergie)
            lib_ultragrid.CustomizeKeyActions(ugrBHDuH)
            lib_ultragrid.CustomizeKeyActions(UgrPrio)


            ' The four zero arguments set no disallowed or required grid states and no modifier
            ' keys, so Up moves to the cell above in any grid state. Only ugrBHDVert and ugrHoehe
            ' get these extra arrow mappings, on top of what CustomizeKeyActions set up for all
            ' nine grids. The same mapping object is added to both grids.
            keymapping = New GridKeyActionMapping(Keys.Up, UltraGridAction.AboveCell, 0, 0, 0, 0)
            ugrBHDVert.KeyActionMappings.Add(keymapping)
            ugrHoehe.KeyActionMappings.Add(keymapping)
            ' Down mirrors Up: BelowCell with the same unrestricted state and key conditions,
            ' again shared by the two grids.
            keymapping = New GridKeyActionMapping(Keys.Down, UltraGridAction.BelowCell, 0, 0, 0, 0)
            ugrBHDVert.KeyActionMappings.Add(keymapping)
            ugrHoehe.KeyActionMappings.Add(keymapping)


            'Variable Initialisieren für Ösi Versuch:
            blnproofsingle = True
            ' These flags are set to fixed start values on every load, so values left from an
            ' earlier use of the form do not carry over. blnfirstload is left True when this
            ' method ends.
            blnPrintPreview = False
            ' The error box is kept enabled but hidden, so it can be shown later without also
            ' having to be enabled.
            rtbError.Enabled = True
            rtbError.Hide()
            blnfirstload = True
            blnsavegut = False
            blnnewHieb = False
            blncopyHieb = False
            blnBegr = False
            'Kostrechnungsauswahl, 1. Tabpage wählen (Hiebsinfo)
            tbpg1 = tbctrlVork.SelectedTab

            'Labels in der Vorkalkulation initialisieren
            If Not readForstamt() Then
                ' When readForstamt returns False, the user is asked to run the initialisation,
                ' and Exit Sub ends the load. This happens before tbctrlVork is disabled, before
                ' the defaults are read and before any table is filled. The Finally block still
                ' runs.
                MsgBox("Bitte führen Sie im Menü Verwaltung - Initialisierung die " & vbNewLine & _
                "     Forstamt- und Waldort-Initialisierung durch!", MsgBoxStyle.Information)
                Exit Sub
            Else
                ' Reached only when readForstamt returned True. The label texts come straight from
                ' the shared strl fields, so those must already hold the wanted captions at this
                ' point.
                lblBKL.Text = strlBK
                lblRevier.Text = strlRevier
                lblDistrikt.Text = strlDistrikt
                lblAbteilung.Text = strlAbt
                lblBE.Text = strlBehandlg
                lblTFL.Text = strlUFL
            End If

            'Erstmal alle nicht gesichert (Buttons, mögliche Menüleiste)
            tbctrlVork.Enabled = False
            ' The tab control is disabled and blnedit is cleared. Nothing in this method enables
            ' editing again, so the tabs stay locked until some other handler unlocks them.
            blnedit = False

            'Defaultwerte in Datenbank auslesen und Variable setzen falls noch nicht direkt vorher gesetzt:                                                                                       
            '1. Defaultwerte lesen
            '2. globales Sprache Variable und Language_c fillen
            '3. Sprache in die Datenbank schreiben
            '4. in den einzelnen Prozeduren:
            ' - lesen des jeweiligen Beschreibungsfeldes
            ' - die datengebundene DropDown mit der lokalisierten Bezeichnung fillen

            'Defaultwerte für Parameterauswahl
            strsql = "SELECT IDKalkArt FROM DefM0Kalkulationsart WHERE Standard = " & intTrue
            ' Each readstandard call gets a query for the row flagged Standard = intTrue and
            ' stores the returned ID in a form field. strsql is overwritten by each new
            ' assignment, so every query is used before the next one is built.
            intKalk = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDDring FROM DefM1Dringlichkeit WHERE Standard = " & intTrue
            intDring = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDNutz FROM DefM1Nutzart WHERE Standard = " & intTrue
            intNutz = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDErhArt FROM DefM2ErhebungsArt WHERE Standard = " & intTrue
            intErh = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDStichprobeForm FROM DefM2StichprobeForm WHERE Standard = " & intTrue
            intStich = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDOptimierung FROM DefM4Optimierung WHERE Standard = " & intTrue
            intOpt = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDSort FROM DefM4Sortierung WHERE Standard = " & intTrue
            intSort = Lib_BELDETEC.readstandard(strsql)
            strsql = "SELECT IDKollektiv FROM Def1BaKollektiv WHERE Standard = " & intTrue
            intKoll = Lib_BELDETEC.readstandard(strsql)
            'Grundeinstellung des Status als "all" anmelden, also die Liste alle Datensätze anzeigen:
            intStatus = 1

            'Connect to the Database
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()

            'Verbindung und Fillen der Datenbindung zu ComboBoxen:
            '1. Adresse
            strsql = "SELECT IDHerkunft, IDForstamt, ForstamtName, Def1Staat." & strSprache & " AS Staat, " & _
            "Def1Bundesland." & strSprache & " AS Bundesland, Def1Forstamt.IDStaat, Def1Forstamt.IDBL " & _
            "FROM (Def1Forstamt INNER JOIN Def1Bundesland ON Def1Forstamt.IDBL = Def1Bundesland.IDBL) " & _
            "INNER JOIN Def1Staat ON Def1Forstamt.IDStaat = Def1Staat.IDStaat ORDER BY " & _
            "Def1Forstamt.IDStaat, Def1Forstamt.IDBL "

            ' Only when GetRecord returns True is the address adapter created, filled and bound.
            ' Otherwise the user is told to create forestry offices first and the load stops,
            ' because the enterprise list and the relation below need this table. strSprache
            ' supplies the language column of Def1Staat and Def1Bundesland, so state and
            ' federal-state names come out localized under fixed aliases.
            If GetRecord(strsql) Then
                daAdr = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
                daAdr.Fill(dsvork, "VorAdr")
                ' Fill creates the VorAdr table in dsvork on first use and adds rows to it if a
                ' table of that name already exists. The combo shows ForstamtName and stores
                ' IDHerkunft.
                ucbAdr.DataSource = dsvork.Tables("VorAdr")
                ucbAdr.SyncWithCurrencyManager = True
                ucbAdr.DisplayMember = "ForstamtName"
                ucbAdr.ValueMember = "IDHerkunft"
            Else
                MsgBox("Bitte legen Sie zuerst in den Stammdaten Forstämter an!", 0)
                Exit Sub
            End If

            '2. Forstbetrieb
            strsql = "SELECT Def1ForstBetrieb.IDHerkunft, Def1ForstBetrieb.IDFBNummer, " & _
            "Def1ForstBetrieb.FB_Name, Def1ForstBetrieb.DT_Bezeichnung, Def1ForstBetrieb.BH_Name " & _
            "FROM Def1ForstBetrieb " & _
            "ORDER BY Def1ForstBetrieb.IDHerkunft, Def1ForstBetrieb.IDFBNummer "

            ' Same guard as for the addresses. An empty Def1ForstBetrieb stops the load here,
            ' before the relation is built. The enterprise combo shows FB_Name and stores
            ' IDFBNummer.
            If GetRecord(strsql) Then
                daFlurs = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
                daFlurs.Fill(dsvork, "FB")
                ucbFB.DataSource = dsvork.Tables("FB")
                ucbFB.SyncWithCurrencyManager = True
                ucbFB.DisplayMember = "FB_Name"
                ucbFB.ValueMember = "IDFBNummer"
            Else
                MsgBox("Bitte legen Sie zuerst in den Stammdaten Forstbetriebe an!", 0)
                Exit Sub
            End If

            'Beziehung zwischen den beiden Tabellen Forst und Adresse
            DataRelAdr = New DataRelation("AdrFB", dsvork.Tables("VorAdr").Columns("IDHerkunft"), _
            dsvork.Tables("FB").Columns("IDHerkunft"))
            ' Adding the relation also adds constraints by default. IDHerkunft must be unique in
            ' VorAdr, and every FB row must refer to an existing VorAdr row. If the data breaks
            ' either rule, Add throws, the Catch shows the message and nothing after this point is
            ' loaded.
            dsvork.Relations.Add(DataRelAdr)
            ' Rebinding through the DataSet with the member "VorAdr" puts the address combo on the
            ' same currency manager as the relation path used for ucbFB. Moving to another address
            ' then changes which enterprises are offered. For example, for an address with
            ' IDHerkunft 5, the enterprise list holds only FB rows whose IDHerkunft is 5.
            ucbAdr.SetDataBinding(dsvork, "VorAdr")
            'Forstbetrieb an Adresse binden (datengebunden):
            ucbFB.SetDataBinding(dsvork, "Voradr.AdrFB")

            '3. Hieb (TabControl dieses Formulars ändern: Hieb, zugeordnete)
            strsql = "SELECT Jahr, Hieb, Variante, IDHerkunft, FaName, IDFBNummer, FbName, IDHieb, VarInfo, " & _
                     "EinKZ, Betriebsklasse, Distr, Abt, Be, Revier, Teilflaeche, IDKalkulationsart, DringID, " & _
                     "NutzartID, Hiebsflaeche_ha, M2_ErhebungsArtID, M2_StichprobeFormID, M2_AnzProbe, " & _
                     "M2_Groesse, M4_OptimierungsartID, M4_SortierungsartID, M4_EnergieHolzFlag, " & _
                     "VerfahrensName, Modell, ModellKennung, ModellSortierung, ModellStandard, ModellPartner, " & _
                     "SerieSortKZ " & _
                     "FROM M1HiebID WHERE IDKalkulationsart = 1 "
            ' In "Vorkalkulation" mode only rows with Modell = intFalse are listed. The condition
            ' has to be appended before the ORDER BY text, which is always added last.
            If Me.Text = "Vorkalkulation" Then
                strsql += " AND Modell = " & intFalse
            End If
            ' Newest Jahr comes first, then the rows follow IDHerkunft, Hieb and Variante in
            ' ascending order.
            strsql += " ORDER BY Jahr DESC, IDHerkunft, Hieb, Variante"

            daHieb = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daHieb.Fill(dsvork, "M1HiebSel")
            ucbHieb.DataSource = dsvork.Tables("M1HiebSel")
            ucbHieb.DisplayMember = "Hieb"
            ' Display and value are both the Hieb column, so the combo's Value is the Hieb text
            ' itself, not IDHieb. If two rows share a Hieb value, for example with different
            ' Variante values, the Value alone does not tell them apart.
            ucbHieb.ValueMember = "Hieb"

            '4. IDHieb
            strsql = "SELECT Jahr, IDHieb, IDHerkunft, FaName, IDFBNummer, FbName, Hieb, Variante, VarInfo, " & _
                     "EinKZ, Betriebsklasse, Distr, Abt, Be, Revier, Teilflaeche, IDKalkulationsart, DringID, " & _
                     "NutzartID, Hiebsflaeche_ha, M2_ErhebungsArtID, M2_StichprobeFormID,M2_AnzProbe, " & _
                     "M2_Groesse, M4_OptimierungsartID, M4_SortierungsartID, M4_EnergieHolzFlag, " & _
                     "VerfahrensName, Modell, ModellKennung, ModellSortierung, ModellStandard, ModellPartner, " & _
                     "SerieSortKZ " & _
                     "FROM M1HiebID WHERE IDKalkulationsart = 1 "
            ' Same mode filter as the Hieb list, so both lists cover the same M1HiebID rows. Only
            ' the ordering differs here: Jahr and then IDHieb, both descending.
            If Me.Text = "Vorkalkulation" Then
                strsql += " AND Modell = " & intFalse
            End If
            strsql += " ORDER BY Jahr DESC , IDHieb DESC "

            daHiebID = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daHiebID.Fill(dsvork, "IDHiebSel")
            ucbHiebID.DataSource = dsvork.Tables("IDHiebSel")
            ucbHiebID.DisplayMember = "IDHieb"
            ucbHiebID.ValueMember = "IDHieb"

            ' The selection button here follows whether any IDHieb row was loaded, with zero rows
            ' disabling it.
            If dsvork.Tables("IDHiebSel").Rows.Count = 0 Then
                btnSelVorK.Enabled = False
            Else
                btnSelVorK.Enabled = True
            End If
            
            '5. Erhebungsart
            strsql = "SELECT IDErhArt, " & strSprache & " AS Erhebungsart, Standard FROM DefM2Erhebungsart "
            ' The trailing ", IDErhArt" only forms valid SQL when strStandardSort ends in an ORDER
            ' BY list. The ID then breaks ties after the standard ordering. The same pattern
            ' recurs for most lookup tables below.
            strsql = strsql + strStandardSort + ", IDErhArt"

            daErh = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daErh.Fill(dsvork, "DefM2Erhebungsart")
            ucbErh.DataSource = dsvork.Tables("DefM2Erhebungsart")
            ucbErh.ValueMember = "IDErhArt"
            ucbErh.DisplayMember = "Erhebungsart"

            '6. Mess- bzw. Stichprobenradius
            strsql = "SELECT Radius_m, Flaeche_m2 FROM DefM2RadiusFlae "
            ' Radius and area come from the same table but are filled into two separate
            ' DataTables, DefM2RadiusFlae and DefM2Flae. The radius combo and the area combo
            ' therefore keep independent positions. daRF is replaced by the second adapter.
            daRF = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daRF.Fill(dsvork, "DefM2RadiusFlae")
            ucbRadius.DataSource = dsvork.Tables("DefM2RadiusFlae")
            ucbRadius.ValueMember = "Radius_m"
            ucbRadius.DisplayMember = "Radius_m"

            '7. Messfläche für die Aufnahme
            strsql = "SELECT Flaeche_m2,Radius_m FROM DefM2RadiusFlae "
            daRF = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daRF.Fill(dsvork, "DefM2Flae")
            ucbFlaeche.DataSource = dsvork.Tables("DefM2Flae")
            ucbFlaeche.ValueMember = "Flaeche_m2"
            ucbFlaeche.DisplayMember = "Flaeche_m2"

            '7. Eingabe: Messmittelungen
            strsql = "SELECT IDStichprobeForm, " & strSprache & " AS Form, Standard FROM DefM2StichprobeForm " & strStandardSort

            daStichprobe = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daStichprobe.Fill(dsvork, "DefM2Stich")
            ucbForm.DataSource = dsvork.Tables("DefM2Stich")
            ucbForm.ValueMember = "IDStichprobeForm"
            ucbForm.DisplayMember = "Form"

            '8. Dringlichkeit
            strsql = "SELECT IDDring, " & strSprache & " AS Dringlichkeit, Standard FROM DefM1Dringlichkeit  " & strStandardSort

            daDring = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daDring.Fill(dsvork, "DefM1Dringlichkeit")
            ucbDring.DataSource = dsvork.Tables("DefM1Dringlichkeit")
            ucbDring.ValueMember = "IDDring"
            ucbDring.DisplayMember = "Dringlichkeit"

            '9. Nutzart
            strsql = "SELECT IDNutz, " & strSprache & " AS Nutzart, Standard FROM DefM1Nutzart " & strStandardSort

            daNutz = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daNutz.Fill(dsvork, "DefM1Nutzart")
            ucbNutz.DataSource = dsvork.Tables("DefM1Nutzart")
            ucbNutz.ValueMember = "IDNutz"
            ucbNutz.DisplayMember = "Nutzart"

            'Alle Baumarten (für Anzeigen der Bez. von Baumart in den Grids)
            'Doppelte Verknüpfung um nicht alle Baumart, sondern nur Zuordnung lesen zu können.
            strsql = "SELECT IDBa, " & strSprache & " AS Baumart, NbLb, Krone, BDAT, Hoehenkurve, " & _
            " BHDKurve, Messzahl, EST1, EST2, " & _
            " Gewicht, mRdmBHD, EHolz, Formigkeit, Schaftform, AufarbeitungZopf, NVDerbholz,  " & _
            " Astdurchmesser, Hoehenstufe, Rinde " & _
            "FROM Def1BaZuordnung WHERE (IDBa > 0) ORDER BY IDBa "

            ' One adapter fills two DataTables from the same query. DefBaZuAlle is shared by ucbBA
            ' and the grid drop-down uddBA, while DefBaAlle serves ucbGutBA alone. Both combos
            ' sync with the currency manager, so the separate tables keep a choice in ucbGutBA
            ' from moving the position of ucbBA. IDBa > 0 leaves out rows with ID 0 or below.
            dauddBA = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dauddBA.Fill(dsvork, "DefBaZuAlle")
            dauddBA.Fill(dsvork, "DefBaAlle")
            'Zu der Baumart bzw Baumart-Auswahl:
            ucbBA.DataSource = dsvork.Tables("DefBaZuAlle")
            ucbBA.ValueMember = "IDBa"
            ucbBA.DisplayMember = "Baumart"
            ucbBA.SyncWithCurrencyManager = True

            ucbGutBA.DataSource = dsvork.Tables("DefBaAlle")
            ucbGutBA.ValueMember = "IDBa"
            ucbGutBA.DisplayMember = "Baumart"
            ucbGutBA.SyncWithCurrencyManager = True

            'Holzernte: Auswahl der Baumart
            uddBA.DataSource = dsvork.Tables("DefBaZuAlle")
            uddBA.ValueMember = "IDBa"
            uddBA.DisplayMember = "Baumart"

            '10. Kurbendruck um Höhe ab Küppen
            'Höhenart 
            strsql = "SELECT IDHoeArt As HoehenartID, " & strSprache & " AS Hoehe, Standard " & _
            " FROM DefM2HoehenArt " & strStandardSort & ", IDHoeArt "
            dahoeheart = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dahoeheart.Fill(dsvork, "DefM2Hoehenart")
            ' Rows(0) is the first row in strStandardSort order, and its first column,
            ' HoehenartID, becomes the default inthoeheart. An empty DefM2HoehenArt makes Rows(0)
            ' throw, which the Catch reports and which stops all later loading. The drop-down and
            ' the combo below share this one table.
            inthoeheart = dsvork.Tables("DefM2Hoehenart").Rows(0).Item(0)
            uddhoeheart.DataSource = dsvork.Tables("DefM2Hoehenart")
            uddhoeheart.ValueMember = "HoehenartID"
            uddhoeheart.DisplayMember = "Hoehe"
            ucbHoeheart.DataSource = dsvork.Tables("DefM2Hoehenart")
            ucbHoeheart.ValueMember = "HoehenartID"
            ucbHoeheart.DisplayMember = "Hoehe"

            'Einheit Stammlänge
            strsql = "SELECT IDEHSL AS EinheitSLID, " & strSprache & " AS EinheitSL, Standard, Proz " & _
            " FROM DefM2EinheitSL " & strStandardSort & ", IDEHSL "
            daEHSchaft = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daEHSchaft.Fill(dsvork, "DefM2EinheitSL")
            ' Same default pattern as above: the first row's EinheitSLID becomes intEHSchaft. The
            ' Proz column is loaded with each row but is not bound here.
            intEHSchaft = dsvork.Tables("DefM2EinheitSL").Rows(0).Item(0)
            uddEHSchaft.DataSource = dsvork.Tables("DefM2EinheitSL")
            uddEHSchaft.ValueMember = "EinheitSLID"
            uddEHSchaft.DisplayMember = "EinheitSL"
            ucbEHSchaft.DataSource = dsvork.Tables("DefM2EinheitSL")
            ucbEHSchaft.ValueMember = "EinheitSLID"
            ucbEHSchaft.DisplayMember = "EinheitSL"

            'Höhenstufe 
            strsql = "SELECT IDHoeEST AS HStufeID, " & strSprache & " AS Hoehenstufe, Standard " & _
            " FROM DefM2ESTHoehenstufe WHERE (IDHoeEST < 5) " & strStandardSort & ", IDHoeEST "
            ' Only Hoehenstufe IDs below 5 are read, so the default inthoehest and both selectors
            ' are limited to those rows. An empty result makes Rows(0) throw as above.
            dahoehest = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dahoehest.Fill(dsvork, "DefM2ESTHoehenstufe")
            inthoehest = dsvork.Tables("DefM2ESTHoehenstufe").Rows(0).Item(0)
            uddHoehest.DataSource = dsvork.Tables("DefM2ESTHoehenstufe")
            uddHoehest.ValueMember = "HStufeID"
            uddHoehest.DisplayMember = "Hoehenstufe"
            ucbHoehest.DataSource = dsvork.Tables("DefM2ESTHoehenstufe")
            ucbHoehest.ValueMember = "HStufeID"
            ucbHoehest.DisplayMember = "Hoehenstufe"

            'Schätzart Stammgewicht
            strsql = "SELECT IDSA AS SchaetzartID, " & strSprache & " AS Schaetzart, Standard " & _
            " FROM DefM2Schaetzart " & strStandardSort & ", IDSA "
            daSchaetz = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daSchaetz.Fill(dsvork, "DefM2Schaetzart")
            ' intschatz takes the first SchaetzartID in sort order. The drop-down and the combo
            ' again share a single table and so always list the same rows.
            intschatz = dsvork.Tables("DefM2Schaetzart").Rows(0).Item(0)
            uddSchaetz.DataSource = dsvork.Tables("DefM2Schaetzart")
            uddSchaetz.ValueMember = "SchaetzartID"
            uddSchaetz.DisplayMember = "Schaetzart"
            ucbSchaetz.DataSource = dsvork.Tables("DefM2Schaetzart")
            ucbSchaetz.ValueMember = "SchaetzartID"
            ucbSchaetz.DisplayMember = "Schaetzart"

            'Einheit Aushiebsfläche
            strsql = "SELECT IDEHAus AS EinheitAushiebID, " & strSprache & " AS EinheitAushieb, Standard, ha " & _
            " FROM DefM2EinheitAushieb " & strStandardSort & ", IDEHAus "
            daEHAush = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daEHAush.Fill(dsvork, "DefM2EinheitAushieb")
            ' The ha column is loaded with each unit row. intEHAushieb takes the first
            ' EinheitAushiebID in strStandardSort order.
            intEHAushieb = dsvork.Tables("DefM2EinheitAushieb").Rows(0).Item(0)
            uddEHAush.DataSource = dsvork.Tables("DefM2EinheitAushieb")
            uddEHAush.ValueMember = "EinheitAushiebID"
            uddEHAush.DisplayMember = "EinheitAushieb"
            ucbEHAusH.DataSource = dsvork.Tables("DefM2EinheitAushieb")
            ucbEHAusH.ValueMember = "EinheitAushiebID"
            ucbEHAusH.DisplayMember = "EinheitAushieb"

            'Verteilungsbreite des Stammholzanteils
            strsql = "SELECT IDVB AS VerteilungsbreiteID, " & strSprache & " AS Verteilungsbreite, Standard " & _
            " FROM DefM2VerteilungsBreite " & strStandardSort & ", IDVB "
            davertbreit = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            davertbreit.Fill(dsvork, "DefM2VerteilungsBreite")
            ' intvertbreit takes the first VerteilungsbreiteID in sort order, and both selectors
            ' read from the same DefM2VerteilungsBreite table.
            intvertbreit = dsvork.Tables("DefM2VerteilungsBreite").Rows(0).Item(0)
            uddVertBreit.DataSource = dsvork.Tables("DefM2VerteilungsBreite")
            uddVertBreit.ValueMember = "VerteilungsbreiteID"
            uddVertBreit.DisplayMember = "Verteilungsbreite"
            ucbVertbreit.DataSource = dsvork.Tables("DefM2VerteilungsBreite")
            ucbVertbreit.ValueMember = "VerteilungsbreiteID"
            ucbVertbreit.DisplayMember = "Verteilungsbreite"

            'BHD runden oder abrunden 
            strsql = "SELECT IDBHDRund AS BHDAbrundenID, " & strSprache & " AS BHDRunden, Standard, Korrektur " & _
            " FROM DefM2BHDRund " & strStandardSort & ", IDBHDRund "
            dabhdrund = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dabhdrund.Fill(dsvork, "DefM2BHDRund")
            ' The Korrektur column is loaded next to each rounding choice but is not bound here.
            ' intBHDrund takes the first row's ID.
            intBHDrund = dsvork.Tables("DefM2BHDRund").Rows(0).Item(0)
            uddBHDrund.DataSource = dsvork.Tables("DefM2BHDRund")
            uddBHDrund.ValueMember = "BHDAbrundenID"
            uddBHDrund.DisplayMember = "BHDRunden"
            ucbBHDRund.DataSource = dsvork.Tables("DefM2BHDRund")
            ucbBHDRund.ValueMember = "BHDAbrundenID"
            ucbBHDRund.DisplayMember = "BHDRunden"

            '11. Eingabe: Messmittelungen
            'Messhöhe des Kluppers in m  
            strsql = "SELECT MessHoehe_m FROM DefM2MessHoehe "
            ' The measuring heights are read without strStandardSort, in database order. The
            ' height value itself serves as both display and value.
            damessh = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            damessh.Fill(dsvork, "DefM2MessHoehe")
            ucbMessh.DataSource = dsvork.Tables("DefM2MessHoehe")
            ucbMessh.ValueMember = "MessHoehe_m"
            ucbMessh.DisplayMember = "MessHoehe_m"

            '12. Formigkeitsklassen 
            strsql = " SELECT IDForm AS FstufeID, " & strSprache & " AS Formigkeit, Marker, OberGrenze, StufenMitte " & _
            " FROM DefM2Formigkeit ORDER BY IDForm "
            ' Formigkeit rows are ordered by IDForm only. The combo and the drop-down share the
            ' table, and Marker, OberGrenze and StufenMitte are loaded but not bound here.
            daformigkeit = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daformigkeit.Fill(dsvork, "DefM2Formigkeit")
            ucbFormigkeit.DataSource = dsvork.Tables("DefM2Formigkeit")
            ucbFormigkeit.ValueMember = "FstufeID"
            ucbFormigkeit.DisplayMember = "Formigkeit"
            uddFormigkeit.DataSource = dsvork.Tables("DefM2Formigkeit")
            uddFormigkeit.ValueMember = "FStufeID"
            uddFormigkeit.DisplayMember = "Formigkeit"

            '13. Kollektiv
            strsql = "SELECT IDKollektiv, " & strSprache & " AS Kollektiv, Standard, ZBaumKoll " & _
            " FROM Def1BaKollektiv " & strStandardSort & ", IDKollektiv"

            ' The combo displays the numeric IDKollektiv.
            dakoll = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dakoll.Fill(dsvork, "Def1BAKoll")
            ucbKoll.DataSource = dsvork.Tables("Def1BAKoll")
            ucbKoll.DisplayMember = "IDKollektiv"
            ucbKoll.ValueMember = "IDKollektiv"

            ' The label is bound to the Kollektiv column of the same DataTable that feeds ucbKoll.
            ' It shows the localized name of whichever row is current for that table in the form's
            ' binding context.
            With lblKolltext.DataBindings
                .Add("Text", ucbKoll.DataSource, "Kollektiv")
            End With

            '2.4 in den einzelnen Prozeduren:
            txtJahr.Text = strINIjahr

            ' All header selections start empty. ucbAdr gets DBNull as its Value so no address is
            ' preselected, and the text of the address, enterprise, Hieb and IDHieb combos is
            ' cleared.
            ucbAdr.Value = DBNull.Value
            ucbAdr.Text = Nothing
            ucbFB.Text = Nothing
            ucbHieb.Text = Nothing
            ucbHiebID.Text = Nothing

            ' Focus goes to the IDHieb combo. The Hieb editor and the IDHieb text box are hidden
            ' and disabled, so the IDHieb combo is where a selection starts.
            ucbHiebID.Select()
            uceHieb.Hide()
            uceHieb.Enabled = False

            ' IDHieb
            txtIDHieb.Hide()
            txtIDHieb.Enabled = False

            ' Qualität
            strsql = "SELECT IDGQual, " & strSprache & " AS Qualität, Standard FROM DefM3GueteQual " & strStandardSort

            daGutQual = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daGutQual.Fill(dsvork, "DefM3GueteQual")
            ucbgutQual.DataSource = dsvork.Tables("DefM3GueteQual")
            ucbgutQual.ValueMember = "IDGQual"
            ucbgutQual.DisplayMember = "Qualität"

            ' Längen
            strsql = "SELECT IDGLang, " & strSprache & " AS Laenge, Standard, Proz FROM DefM3GueteLaenge " & strStandardSort
            ' The length classes feed both ucbGutLang and the grid drop-down uddGuetelang from one
            ' DefM3Guetelaenge table. The Proz column is loaded alongside.
            daGutLang = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daGutLang.Fill(dsvork, "DefM3Guetelaenge")
            ucbGutLang.SyncWithCurrencyManager = True
            ucbGutLang.DataSource = dsvork.Tables("DefM3Guetelaenge")
            ucbGutLang.ValueMember = "IDGLang"
            ucbGutLang.DisplayMember = "Laenge"
            ucbGutLang.SyncWithCurrencyManager = True

            uddGuetelang.DataSource = dsvork.Tables("DefM3Guetelaenge")
            uddGuetelang.ValueMember = "IDGLang"
            uddGuetelang.DisplayMember = "Laenge"

            'Guete alle - Tabelle "holen" 
            ' verwendet für Langhölzer,Erdsortimente und Stangen
            ' --> alle Güteklassen anzeigen; IL Stützen nur eine
            strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & strSprache & " AS Bemerkung" & _
            " FROM Def1Gueteklassen WHERE (IDGuete > 0) ORDER BY IDGuete "
            ' One adapter fills the same query into twelve separately named tables,
            ' Def1Gueteklassen11 to Def1Gueteklassen43, one per ucbgut combo. Each combo thus
            ' keeps its own current row even though all twelve sync with the currency manager.
            ' IDGuete > 0 leaves out rows with ID 0 or below.
            daucbGut = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbGut = New OleDb.OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsvork, "Def1Gueteklassen11")
            ucbgut11.DataSource = dsvork.Tables("Def1Gueteklassen11")
            daucbGut.Fill(dsvork, "Def1Gueteklassen12")
            ucbgut12.DataSource = dsvork.Tables("Def1Gueteklassen12")
            daucbGut.Fill(dsvork, "Def1Gueteklassen13")
            ucbgut13.DataSource = dsvork.Tables("Def1Gueteklassen13")
            daucbGut.Fill(dsvork, "Def1Gueteklassen21")
            ucbgut21.DataSource = dsvork.Tables("Def1Gueteklassen21")
            daucbGut.Fill(dsvork, "Def1Gueteklassen22")
            ucbgut22.DataSource = dsvork.Tables("Def1Gueteklassen22")
            daucbGut.Fill(dsvork, "Def1Gueteklassen23")
            ucbgut23.DataSource = dsvork.Tables("Def1Gueteklassen23")
            daucbGut.Fill(dsvork, "Def1Gueteklassen31")
            ucbgut31.DataSource = dsvork.Tables("Def1Gueteklassen31")
            daucbGut.Fill(dsvork, "Def1Gueteklassen32")
            ucbgut32.DataSource = dsvork.Tables("Def1Gueteklassen32")
            daucbGut.Fill(dsvork, "Def1Gueteklassen33")
            ucbgut33.DataSource = dsvork.Tables("Def1Gueteklassen33")
            daucbGut.Fill(dsvork, "Def1Gueteklassen41")
            ucbgut41.DataSource = dsvork.Tables("Def1Gueteklassen41")
            daucbGut.Fill(dsvork, "Def1Gueteklassen42")
            ucbgut42.DataSource = dsvork.Tables("Def1Gueteklassen42")
            daucbGut.Fill(dsvork, "Def1Gueteklassen43")
            ucbgut43.DataSource = dsvork.Tables("Def1Gueteklassen43")

            ucbgut11.SyncWithCurrencyManager = True
            ucbgut12.SyncWithCurrencyManager = True
            ucbgut13.SyncWithCurrencyManager = True

            ucbgut21.SyncWithCurrencyManager = True
            ucbgut22.SyncWithCurrencyManager = True
            ucbgut23.SyncWithCurrencyManager = True

            ucbgut31.SyncWithCurrencyManager = True
            ucbgut32.SyncWithCurrencyManager = True
            ucbgut33.SyncWithCurrencyManager = True

            ucbgut41.SyncWithCurrencyManager = True
            ucbgut42.SyncWithCurrencyManager = True
            ucbgut43.SyncWithCurrencyManager = True

            'Guete alle - Tabelle "erhalten" --> 
            ' ohne IL Güteklassen
            strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & _
            strSprache & " AS Bemerkung" & _
            " FROM Def1Gueteklassen WHERE (IDGuete >= 0) ORDER BY Guete "
            ' This list uses IDGuete >= 0, so a row with ID 0 is included where the twelve combos
            ' above exclude it. It is ordered by the Guete text rather than by ID.
            daucbGut = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbGut = New OleDb.OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsvork, "Def1Gueteklassen1")
            uddGutGuete.DataSource = dsvork.Tables("Def1Gueteklassen1")
            uddGutGuete.ValueMember = "IDGuete"
            uddGutGuete.DisplayMember = "Guete"

            ' With no WHERE clause, this table holds every quality class, including any with
            ' negative IDs, for the uddgutall drop-down.
            strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & _
            strSprache & " AS Bemerkung" & _
            " FROM Def1Gueteklassen  ORDER BY IDGuete "

            daucbGut = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbGut = New OleDb.OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsvork, "Def1Gueteklassen2")
            uddgutall.DataSource = dsvork.Tables("Def1Gueteklassen2")
            uddgutall.ValueMember = "IDGuete"
            uddgutall.DisplayMember = "Guete"


            'Güteklassen IL
            strsql = " SELECT IDGuete, Guete, IDHKSSO  FROM Def1Gueteklassen " & _
            "WHERE (IDHKSSO = 2) ORDER BY IDGuete "

            ' Only classes with IDHKSSO = 2 are read. uddGutIL and ucbgutvIL share
            ' Def1GueteklassenIL, while ucbgutbIL gets the separate copy Def1GueteklassenIL2, so
            ' its synced position stays apart from the other two.
            daucbGuetIL = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbGuetIL = New OleDb.OleDbCommandBuilder(daucbGuetIL)
            daucbGuetIL.Fill(dsvork, "Def1GueteklassenIL")
            uddGutIL.DataSource = dsvork.Tables("Def1GueteklassenIL")
            uddGutIL.ValueMember = "IDGuete"
            uddGutIL.DisplayMember = "Guete"
            'Güteklassen IL - als eigenständiges DropDown & Grid ins UltraGrid "einklinken"
            ucbgutvIL.DataSource = dsvork.Tables("Def1GueteklassenIL")
            daucbGuetIL.Fill(dsvork, "Def1GueteklassenIL2")
            ucbgutbIL.DataSource = dsvork.Tables("Def1GueteklassenIL2")
            ucbgutvIL.ValueMember = "IDGuete"
            ucbgutvIL.DisplayMember = "Guete"
            ucbgutbIL.SyncWithCurrencyManager = True
            ucbgutbIL.ValueMember = "IDGuete"
            ucbgutbIL.DisplayMember = "Guete"

            'Güteklassen Stockholz und Stuhl/Gabel
            'STH s1
            strsql = " SELECT IDGuete, Guete, IDHKSSO  FROM Def1Gueteklassen " & _
            "WHERE (IDHKSSO = 1) OR (IDHKSSO=3) ORDER BY IDGuete "

            ' Classes with IDHKSSO 1 or 3 fill three copies, STHS1 to STHS3, one each for
            ' ucbgutvSTH, ucbgutbSTH and ucbgutnSTH. Each combo keeps its own selection while
            ' syncing with the currency manager.
            daucbGutSTH = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbGutSTH = New OleDb.OleDbCommandBuilder(daucbGutSTH)
            daucbGutSTH.Fill(dsvork, "Def1GueteklassenSTHS1")
            ucbgutvSTH.DataSource = dsvork.Tables("Def1GueteklassenSTHS1")
            daucbGutSTH.Fill(dsvork, "Def1GueteklassenSTHS2")
            ucbgutbSTH.DataSource = dsvork.Tables("Def1GueteklassenSTHS2")
            daucbGutSTH.Fill(dsvork, "Def1GueteklassenSTHS3")
            ucbgutnSTH.DataSource = dsvork.Tables("Def1GueteklassenSTHS3")
            ucbgutvSTH.SyncWithCurrencyManager = True
            'Güteklassen Stockholz 

            ucbgutvSTH.ValueMember = "IDGuete"
            ucbgutvSTH.DisplayMember = "Guete"
            ucbgutbSTH.SyncWithCurrencyManager = True
            ucbgutbSTH.ValueMember = "IDGuete"
            ucbgutbSTH.DisplayMember = "Guete"
            ucbgutnSTH.SyncWithCurrencyManager = True
            ucbgutnSTH.ValueMember = "IDGuete"
            ucbgutnSTH.DisplayMember = "Guete"

            'Aktuelle Güteklasse nur anzeigen und nicht bearbeiten wg. Datenbindung :
            ucbgutQual.Show()
            ' The quality combo stays visible but disabled. Hiding uneBHD and showing lblGBHDshow
            ' likewise present the current values read-only.
            ucbgutQual.Enabled = False

            uneBHD.Hide()
            lblGBHDshow.Show()

            ' HKS-Sorte (Güteklassenauswahl)
            strsql = "SELECT IDHKSSO AS ID, DefM4HKSSorte." & strSprache & " AS HKSSorte, " & _
            "DefM4HKSSorte.Standard, ZugBezGrID, DefM4ZugabeBezugsgroesse." & strSprache & " AS ZugabeBez, " & _
            "ZugabeWert, ZugabeEinheit, ZugabeMin_cm  " & _
            "FROM DefM4ZugabeBezugsgroesse RIGHT JOIN DefM4HKSSorte ON " & _
            "DefM4ZugabeBezugsgroesse.IDZugBezGr = DefM4HKSSorte.ZugBezGrID  " & _
            "ORDER BY DefM4HKSSorte.Standard, IDHKSSO "

            ' The RIGHT JOIN keeps every HKS-Sorte row even when no DefM4ZugabeBezugsgroesse row
            ' matches its ZugBezGrID; ZugabeBez is then null. DataSet table lookup ignores letter
            ' case, so "DDDefM4HKSSOrte" finds the table filled as "DDDefM4HKSSorte".
            daucbHKSSort = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbHKSSort = New OleDb.OleDbCommandBuilder(daucbHKSSort)
            daucbHKSSort.Fill(dsvork, "DDDefM4HKSSorte")
            uddHKSSorte.DataSource = dsvork.Tables("DDDefM4HKSSOrte")
            uddHKSSorte.ValueMember = "ID"
            uddHKSSorte.DisplayMember = "HKSSorte"

            ' HKS-Sorte (Sortimente)
            strsql = "SELECT IDHKSSO AS ID, DefM4HKSSorte." & strSprache & " AS HKSSorte, " & _
            "DefM4HKSSorte.Standard, ZugBezGrID, DefM4ZugabeBezugsgroesse." & strSprache & " AS ZugabeBez, " & _
            "ZugabeWert, ZugabeEinheit, ZugabeMin_cm  " & _
            "FROM DefM4ZugabeBezugsgroesse RIGHT JOIN DefM4HKSSorte ON " & _
            "DefM4ZugabeBezugsgroesse.IDZugBezGr = DefM4HKSSorte.ZugBezGrID  " & _
            "WHERE (IDHKSSO > 0 AND IDHKSSO < 4) " & _
            "ORDER BY DefM4HKSSorte.Standard, IDHKSSO "

            ' The sortiment combo uses the same join, restricted to IDHKSSO 1 to 3 by the range 0
            ' < IDHKSSO < 4. IDHKSSO is aliased to ID for ValueMember.
            daucbHKSSort = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbHKSSort = New OleDb.OleDbCommandBuilder(daucbHKSSort)

            daucbHKSSort.Fill(dsvork, "DefM4HKSSorte")
            ucbHKSSort.DataSource = dsvork.Tables("DefM4HKSSorte")
            ucbHKSSort.SyncWithCurrencyManager = True
            ucbHKSSort.ValueMember = "ID"
            ucbHKSSort.DisplayMember = "HKSSorte"


            'Einheit Menge --- Aufarbeitung
            strsql = "SELECT IDEHMeng AS ID, " & strSprache & " AS Einheit, Standard " & _
            " FROM DefM4EinheitMenge " & strStandardSort & ", IDEHMeng "

            ' Quantity units feed both ucbEHBegr and the grid drop-down uddEHbegr from one
            ' DefM4EinheitMenge table.
            daucbEHMeng = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbEHMeng = New OleDb.OleDbCommandBuilder(daucbEHMeng)
            daucbEHMeng.Fill(dsvork, "DefM4EinheitMenge")
            ucbEHBegr.DataSource = dsvork.Tables("DefM4EinheitMenge")
            ucbEHBegr.SyncWithCurrencyManager = True
            ucbEHBegr.ValueMember = "ID"
            ucbEHBegr.DisplayMember = "Einheit"
            uddEHbegr.DataSource = dsvork.Tables("DefM4EinheitMenge")
            uddEHbegr.ValueMember = "ID"
            uddEHbegr.DisplayMember = "Einheit"

            'Lagerlängen abrunden 
            strsql = "SELECT Wert FROM Defm4LaeRund ORDER BY Wert"

            ' The rounding values form a plain ascending number list. Each number is both shown
            ' and stored.
            daucbRund = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbRund = New OleDb.OleDbCommandBuilder(daucbRund)
            daucbRund.Fill(dsvork, "DefM4LaeRund")
            ucbRund.DataSource = dsvork.Tables("DefM4LaeRund")
            ucbRund.ValueMember = "Wert"
            ucbRund.DisplayMember = "Wert"

            'Lagerlängen Zugabe 
            strsql = "SELECT Wert, Einheit, MindestWert_cm FROM Defm4LaeZugabe ORDER BY Wert"

            ' The allowance values are likewise shown and stored as numbers. Einheit and
            ' MindestWert_cm are loaded with each row but not bound here.
            daucbLaeZu = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbLaeZu = New OleDb.OleDbCommandBuilder(daucbLaeZu)
            daucbLaeZu.Fill(dsvork, "DefM4LaeZugabe")
            ucbLaeZu.DataSource = dsvork.Tables("DefM4LaeZugabe")
            ucbLaeZu.ValueMember = "Wert"
            ucbLaeZu.DisplayMember = "Wert"

            'ZugabeBezugsgröße 
            strsql = "SELECT IDZugBezGr, " & strSprache & " As Bezgros FROM DefM4ZugabeBezugsgroesse ORDER BY IDZugBezGr"

            ' The reference quantities are ordered by IDZugBezGr. The drop-down shows the
            ' localized name under the alias Bezgros.
            daZugBezGr = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbZugBezGr = New OleDb.OleDbCommandBuilder(daZugBezGr)
            daZugBezGr.Fill(dsvork, "DefM4ZugabeBezugsgroesse")
            uddZugBezGr.DataSource = dsvork.Tables("DefM4ZugabeBezugsgroesse")
            uddZugBezGr.ValueMember = "IDZugBezGr"
            uddZugBezGr.DisplayMember = "Bezgros"

            'Vorgabesortimente
            strsql = "SELECT Vor4Sortimente.IDSortiment, Def1BaZuordnung." & strSprache & " AS Baumart, Vor4Sortimente.Sortiment, " & _
            "Vor4Sortimente.Datum, DefM4HKSSorte." & strSprache & " AS HKSSorte, Def1Gueteklassen.Guete AS Guetevon, Def1Gueteklassen_1.Guete AS Guetebis, " & _
            "Def1Gueteklassen_2.Guete AS GueteN, Vor4Sortimente.Klammerstamm, Vor4Sortimente.Baumfallende, Vor4Sortimente.KranBaum, " & _
            "Vor4Sortimente.KranWipfel, Vor4Sortimente.LaengeMin_m, Vor4Sortimente.LaengeMax_m, Vor4Sortimente.LaengeRund_m, " & _
            "DefM4ZugabeBezugsgroesse." & strSprache & " AS ZugabeBezGroesse, Vor4Sortimente.ZugabeWert, Vor4Sortimente.ZugabeEinheit, " & _
            "Vor4Sortimente.ZugabeMin_cm, Vor4Sortimente.DmDzmRind, DefM4EinheitMenge." & strSprache & " AS EinheitMenge, Vor4Sortimente.BHDMin_cm, " & _
            "Vor4Sortimente.BHDMax_cm, Vor4Sortimente.Entrindet,  Vor4Sortimente.DfMin_cm, Vor4Sortimente.DfMax_cm, Vor4Sortimente.DmMin_cm, Vor4Sortimente.DmMax_cm, " & _
            "Vor4Sortimente.DzMin_cm, Vor4Sortimente.DzMax_cm, Vor4Sortimente.Mittenring, Vor4Sortimente.Vermessen, Vor4Sortimente.Abgelaengt, " & _
            "Vor4Sortimente.Gesetzt, Vor4Sortimente.Abgelegt, Vor4Sortimente.INAKT, Vor4Sortimente.WZSortKZ, Vor4Sortimente.BaID, Vor4Sortimente.HKSSorteID, " & _
            "Vor4Sortimente.GueteVonID, Vor4Sortimente.GueteBisID, Vor4Sortimente.NaechstAbschnittGute, Vor4Sortimente.ZugBezGrID, " & _
            "Vor4Sortimente.EinheitMengeID  " & _
            "FROM ((DefM4ZugabeBezugsgroesse INNER JOIN (DefM4HKSSorte INNER JOIN (DefM4EinheitMenge  " & _
            "INNER JOIN (Def1Gueteklassen INNER JOIN (Def1BaZuordnung INNER JOIN Vor4Sortimente ON " & _
            "Def1BaZuordnung.IDBa = Vor4Sortimente.BaID)  ON Def1Gueteklassen.IDGuete = Vor4Sortimente.GueteVonID) " & _
            "ON DefM4EinheitMenge.IDEHMeng = Vor4Sortimente.EinheitMengeID)  ON DefM4HKSSorte.IDHKSSO = " & _
            "Vor4Sortimente.HKSSorteID) ON DefM4ZugabeBezugsgroesse.IDZugBezGr = DefM4HKSSorte.ZugBezGrID) " & _
            " LEFT JOIN Def1Gueteklassen AS Def1Gueteklassen_1 ON Vor4Sortimente.GueteBisID = Def1Gueteklassen_1.IDGuete) " & _
            "LEFT JOIN Def1Gueteklassen AS Def1Gueteklassen_2 ON Vor4Sortimente.NaechstAbschnittGute = " & _
            "Def1Gueteklassen_2.IDGuete WHERE(((Vor4Sortimente.INAKT) = " & intFalse & ") " & _
            "And ((Vor4Sortimente.WZSortKZ) = " & intFalse & ")) ORDER BY Def1BaZuordnung." & strSprache

            ' Only active sortiments are returned, with INAKT and WZSortKZ both equal to intFalse.
            ' Because of the INNER JOINs, each sortiment's tree species, lower quality class,
            ' quantity unit and HKS-Sorte must exist, and its HKS-Sorte must have a matching
            ' ZugabeBezugsgroesse row. The upper quality class and the next-section quality come
            ' through LEFT JOINs on two aliases of Def1Gueteklassen, so Guetebis and GueteN may be
            ' null. Rows are ordered by the localized species name.
            daSortiV = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbSortiV = New OleDb.OleDbCommandBuilder(daSorti)
            daSortiV.Fill(dsvork, "SelVor4Sortimente")
            ucbVorSort.DataSource = dsvork.Tables("SelVor4sortimente")
            ucbVorSort.ValueMember = "IDSortiment"
            ucbVorSort.DisplayMember = "Sortiment"

            'Sortierung / Strecke 
            strsql = "SELECT " & strSprache & " As Sortierung, IDSort, Standard FROM DefM4Sortierung " & strStandardSort

            ' Sorting and optimisation lists put the localized column first under a fixed alias
            ' and store IDSort or IDOptimierung as the value.
            daDefSort = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbDefSort = New OleDb.OleDbCommandBuilder(daDefSort)
            daDefSort.Fill(dsvork, "DefM4Sortierung")
            ucbDefSort.DataSource = dsvork.Tables("DefM4Sortierung")
            ucbDefSort.ValueMember = "IDSort"
            ucbDefSort.DisplayMember = "Sortierung"

            'Optimierung
            strsql = "SELECT " & strSprache & " As Optimierung, IDOptimierung, Standard FROM DefM4Optimierung " & strStandardSort

            daDefOpt = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbDefOpt = New OleDb.OleDbCommandBuilder(daDefSort)
            daDefOpt.Fill(dsvork, "DefM4Optimierung")
            ucbDefOpt.DataSource = dsvork.Tables("DefM4Optimierung")
            ucbDefOpt.ValueMember = "IDOptimierung"
            ucbDefOpt.DisplayMember = "Optimierung"

            'Baumartengruppe: Laub- und Nadelholz für die Holzernte - Baumart
            strsql = "SELECT Kurzgerm AS BAgruppe, " & strSprache & " As BaumartenGruppe, IDBaGr FROM DefBaGruppe " & _
                    "WHERE ((IDBaGr = 1) OR (IDBaGr = 2)) ORDER BY IDBaGr"

            ' Only Baumart groups 1 and 2 are loaded. The drop-down shows the Kurzgerm column
            ' under the alias BAgruppe and stores IDBaGr.
            daBaGrupp = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbBaGrupp = New OleDb.OleDbCommandBuilder(daBaGrupp)
            daBaGrupp.Fill(dsvork, "DefBaGruppe")
            uddBaGr.DataSource = dsvork.Tables("DefBaGruppe")
            uddBaGr.ValueMember = "IDBaGr"
            uddBaGr.DisplayMember = "BAgruppe"

            'Durchmesserarten für Modell
            strsql = " SELECT IDDMArt, " & strSprache & " AS Durchmesser, Standard  FROM DefM5DurchmesserArt " & _
            strStandardSort

            daDArt = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbDArt = New OleDb.OleDbCommandBuilder(daucbGut)
            daDArt.Fill(dsvork, "DefM5DurchmesserArt")
            uddDArt.DataSource = dsvork.Tables("DefM5DurchmesserArt")
            uddDArt.ValueMember = "IDDMArt"
            uddDArt.DisplayMember = "Durchmesser"
            blnnewsorti = False

            'Vorgabe Käufer
            strsql = "SELECT IDADR, Sortierung, WBName, WBVorname, PLZ, Ort, Strasse " & _
            " FROM VorAdressen WHERE IDAdrart = 3 ORDER BY Sortierung "

            ' Only addresses with IDAdrart = 3 are offered as buyers. They are sorted and
            ' displayed by their Sortierung text, with IDADR as the value.
            daKauf = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbKauf = New OleDb.OleDbCommandBuilder(daKauf)
            daKauf.Fill(dsvork, "Kaeufer")
            uddKaeufer.DataSource = dsvork.Tables("Kaeufer")
            uddKaeufer.ValueMember = "IDADR"
            uddKaeufer.DisplayMember = "Sortierung"

            'HKS-Klasse
            strsql = "SELECT IDHKSKl, HKSKlName, DmmRinde, vonDm_cm, bisDm_cm " & _
            " FROM Def1KlasseHKS ORDER BY IDHKSKl "

            ' HKS classes are listed by IDHKSKl with their diameter bounds vonDm_cm and bisDm_cm.
            ' The drop-down shows HKSKlName.
            daHKSKl = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbHKSKl = New OleDb.OleDbCommandBuilder(daHKSKl)
            daHKSKl.Fill(dsvork, "HKSKl")
            uddHKSKlasse.DataSource = dsvork.Tables("HKSKl")
            uddHKSKlasse.ValueMember = "IDHKSKl"
            uddHKSKlasse.DisplayMember = "HKSKlName"

            'Wertigkeiten und Abschlagstypen
            'Einheit Erlös
            strsql = "SELECT IDEHErloes, " & strSprache & " AS ErloesEH , standard " & _
            " FROM DefM5EinheitErloes " & strStandardSort

            ' Revenue units follow strStandardSort and are shown by their localized name with
            ' IDEHErloes as the value.
            daEHErlos = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbEHErlos = New OleDb.OleDbCommandBuilder(daEHErlos)
            daEHErlos.Fill(dsvork, "EinheitErloes")
            uddWerteinheit.DataSource = dsvork.Tables("EinheitErloes")
            uddWerteinheit.ValueMember = "IDEHErloes"
            uddWerteinheit.DisplayMember = "ErloesEH"

            'ZuAbschlag
            strsql = " SELECT Def1ZuAbschlagEH.IDZuAb, Def1ZuAbschlagEH." & strSprache & " AS Abschlagstyp, " & _
            "Def1Gueteklassen.Guete, DefM5EinheitAbschlag." & strSprache & " AS EHAbschlag, Def1ZuAbschlagEH.GueteID, " & _
            "Def1ZuAbschlagEH.EHAbschlagID FROM DefM5EinheitAbschlag RIGHT JOIN (Def1Gueteklassen " & _
            "RIGHT JOIN Def1ZuAbschlagEH ON Def1Gueteklassen.IDGuete = Def1ZuAbschlagEH.GueteID) ON " & _
            "DefM5EinheitAbschlag.IDEHAbschlag = Def1ZuAbschlagEH.EHAbschlagID ORDER BY Def1ZuAbschlagEH.IDZuAb"

            daZuAbschl = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            dcbZuAbschl = New OleDb.OleDbCommandBuilder(daEHErlos)
            ' Both joins are RIGHT JOINs toward Def1ZuAbschlagEH, so every surcharge row is listed
            ' even without a matching quality class or unit. In that case Guete or EHAbschlag is
            ' null.
            daZuAbschl.Fill(dsvork, "Def1ZuAbschlagEH")
            uddZuAbschlag.DataSource = dsvork.Tables("Def1ZuAbschlagEH")
            uddZuAbschlag.ValueMember = "IDZuAb"
            uddZuAbschlag.DisplayMember = "Abschlagstyp"

            'Read Standard Values
            '3. Vorgabesortimente
            strsql = "SELECT IDGQual FROM DefM3GueteQual WHERE Standard = " & intTrue
            ' These defaults are read after the lookup tables. intGutstandSTH and intGutstandIL
            ' differ only in the IDHKSSO filter, 1 and 2 respectively.
            intGstand = Lib_BELDETEC.readstandard(strsql)

            strsql = "SELECT IDGLang FROM DefM3GueteLaenge WHERE Standard = " & intTrue
            intGlang = Lib_BELDETEC.readstandard(strsql)

            strsql = "SELECT IDGuete FROM Def1Gueteklassen WHERE (Standard = " & intTrue & " AND IDHKSSO = 1)"
            intGutstandSTH = Lib_BELDETEC.readstandard(strsql)

            strsql = "SELECT IDGuete FROM Def1Gueteklassen WHERE (Standard = " & intTrue & " AND IDHKSSO = 2)"
            intGutstandIL = Lib_BELDETEC.readstandard(strsql)

            ' Both connections are published through clsGlobal, so code that reads those fields
            ' gets DBConnection1 and UserDBConnection1. This assignment happens only when the load
            ' gets this far without an error or early return.
            clsGlobal.cnnDbHieb = DBConnection1
            clsGlobal.cnnDbWork = UserDBConnection1

            'Für die Anflug-Berechnung den kleinsten DM aus den Defaulteinstellungen lesen
            If DBConnection2.State = ConnectionState.Closed Then DBConnection2.Open()

            'Read Derbholzgrenze von PKos aus Def.-Staat
            strsql = "SELECT IDStaat from DEF1Staat where Standard = " & intTrue
            ' DBConnection2, opened only if it was closed, runs the reader. If any state has
            ' Standard = intTrue, the first returned IDStaat is passed to FnReadDerbholzGrenze.
            ' With no such row, sngDerbholzgrenze_cmmR keeps its previous value. The reader is
            ' closed before sqlCommand and reader are reused.
            sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection2)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                sngDerbholzgrenze_cmmR = FnReadDerbholzGrenze(reader.GetValue(0))
            End If
            reader.Close()

            strsql = "SELECT Min(Def1KlasseHKS.VonDM_cm) AS KleinsterDM " & " FROM Def1KlasseHKS" & _
                                 " WHERE (((Def1KlasseHKS.VonDM_cm)>0" & " And Not (Def1KlasseHKS.VonDM_cm) Is Null))"

            ' MIN without GROUP BY always returns exactly one row, so HasRows is true even when no
            ' class has a positive VonDM_cm; that row then holds DBNull instead of a number.
            ' Example: classes with VonDM_cm 0, 7 and 12 give 7, because 0 fails the > 0
            ' condition.
            sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection2)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                intHKSKLKlein = reader.GetValue(0)
            End If
            reader.Close()

            ' The wait cursor is set only now, for the remaining reads. The Finally block puts the
            ' default cursor back.
            Cursor.Current = Cursors.WaitCursor

            'Baumarten zuordnung lesen
            If ghtBAGerm.Count = 0 Then ReadDef1BaZuordnung()
            ' ReadDef1BaZuordnung runs only while ghtBAGerm is empty, so once it is filled, later
            ' loads reuse it. WriteM5Holzpreise is called on every load that reaches this point.
            WriteM5Holzpreise()

            ' The priority grid starts hidden, and the button caption offers to show it, so
            ' caption and visibility match at start.
            UgrPrio.Hide()
            btnLosPrio.Text = "Los-Priorität einblenden"

            ' The selection button is switched off regardless of the IDHieb row count checked
            ' earlier, so after a complete load it always starts disabled.
            btnSelVorK.Enabled = False

            ' Aushalten: Holzernte: HKS-Sorte: Verknüpfung mit Güteklasse
            strsql = "SELECT IDHKSSO AS ID, " & strSprache & " AS HKSSorte, Def, Standard," & _
            " ZugBezGrID, ZugabeWert, ZugabeEinheit, ZugabeMin_cm " & _
            " FROM DefM4HKSSorte " & strStandardSort

            ' Unlike the earlier HKS-Sorte queries, this one has no join, includes the Def column
            ' and orders rows by strStandardSort. uddHKSSorte is rebound to it, replacing the
            ' DDDefM4HKSSorte table assigned earlier, so after a full load the drop-down lists
            ' these rows.
            daHKSSorte = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daHKSSorte.Fill(dsvork, "DefM4HKSSort")
            uddHKSSorte.DataSource = dsvork.Tables("DefM4HKSSort")
            uddHKSSorte.DisplayMember = "HKSSorte"
            uddHKSSorte.ValueMember = "ID"

            'Copy Hiebsoptionen deaktivieren!!) zumindest für die Version 1 deaktivieren:
            grpModellCopy.Visible = False

            '12. Produktionsmittelvarianten für das Modell nach Zopf bestimmen: EHDefVariante
            strsql = "SELECT EHDefVariante.IDEHVariante AS ID, EHDefVariante.NameVariante, " & _
            "EHDef1DuBereichModellhieb.IDDuBereich, EHDef1DuBereichModellhieb.VonDu_cm, " & _
            "EHDef1DuBereichModellhieb.BisDu_cm, EHDefVariante.Zopfdurchmesser_cm " & _
            "FROM EHDef1DuBereichModellhieb INNER JOIN (EHDefTypVariante INNER JOIN EHDefVariante " & _
            "ON EHDefTypVariante.IDTypVariante = EHDefVariante.TypVarianteID) " & _
            "ON EHDef1DuBereichModellhieb.IDDuBereich = EHDefVariante.DuBereichID " & _
            "ORDER BY EHDefVariante.IDEHVariante"
            ' The INNER JOINs keep only variants whose TypVarianteID and DuBereichID both find a
            ' match. Each row carries the diameter range VonDu_cm to BisDu_cm and
            ' Zopfdurchmesser_cm.
            daEHVariante = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daEHVariante.Fill(dsvork, "EHDefVariante")
            ucbVariante.DataSource = dsvork.Tables("EHDefVariante")
            ucbVariante.ValueMember = "ID"
            ucbVariante.DisplayMember = "NameVariante"

            ' When at least one variant exists, the first by IDEHVariante becomes the active row
            ' and its ID goes to intMPVariante. With no rows, intMPVariante keeps its previous
            ' value.
            If ucbVariante.Rows.Count > 0 Then
                ucbVariante.ActiveRow = ucbVariante.Rows(0)
                intMPVariante = ucbVariante.Rows(0).Cells("ID").Value
            End If

            '13. IDEHModellauswahl (auch kopiert aus IDEHVariante)
            strsql = "SELECT M1HiebID.Jahr, M1HiebID.IDHieb AS ID, M1HiebID.ModellKennung, " & _
            "EHDefVariante.NameVariante, EHDef1DuBereichModellhieb.VonDu_cm, " & _
            "EHDef1DuBereichModellhieb.BisDu_cm, EHDefVariante.Zopfdurchmesser_cm, " & _
            "EHDefVariante.DuBereichID, M1HiebID.ModellStandard FROM " & _
            "(EHDef1DuBereichModellhieb RIGHT JOIN EHDefVariante ON " & _
            "EHDef1DuBereichModellhieb.IDDuBereich = EHDefVariante.DuBereichID) " & _
            "INNER JOIN M1HiebID ON EHDefVariante.IDEHVariante = M1HiebID.Variante " & _
            "WHERE ((M1HiebID.Modell)=-1)"

            ' Only M1HiebID rows with Modell = -1 are listed, joined by Variante to their variant.
            ' The RIGHT JOIN keeps variants without a diameter range, leaving VonDu_cm and
            ' BisDu_cm null. ID is the IDHieb, and the combo shows ModellKennung.
            daEHModellPartner = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            daEHModellPartner.Fill(dsvork, "ModellPartner")
            ucbPartnerModell.DataSource = dsvork.Tables("ModellPartner")
            ucbPartnerModell.ValueMember = "ID"
            ucbPartnerModell.DisplayMember = "ModellKennung"

            ' Same pattern as for the variants: the first partner row becomes active and
            ' intModellPartner takes its ID, while an empty result leaves intModellPartner
            ' unchanged. The query has no ORDER BY, so the database decides which row comes first.
            If ucbPartnerModell.Rows.Count > 0 Then
                ucbPartnerModell.ActiveRow = ucbPartnerModell.Rows(0)
                intModellPartner = ucbPartnerModell.Rows(0).Cells("ID").Value
            End If

        Catch ie
            'Alle andern Fehler abfangen
            MsgBox(ie.Message, 0)
        Finally
            ' Runs after a successful load, after the Catch, and after both Exit Sub returns
            ' inside the Try. This method therefore never leaves the wait cursor in place.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
