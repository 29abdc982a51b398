' Runs when the form loads and fills the single DataSet dsStamm with every table the form edits or
' picks values from. Each SELECT gets its own OleDbDataAdapter on the shared
' clsDbEPA.DBConnection1, which is opened first, and each adapter fills a named table; grids,
' combos and dropdowns are then bound to those tables. Eleven adapters get insert, delete and
' update commands from an OleDbCommandBuilder at once; the others get only a builder or none. Each
' DataRelation is added after both of its tables are filled, and a grid bound through a relation
' path lists only the children of the parent's current row. The load ends by activating first
' rows, setting intVerfHerkunft, intVerf, intTA and intEinsatz, and calling fillTA or clearTA; any
' exception inside the Try block stops the remaining steps and is shown in a message box.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class formstamm
	Inherits System.Windows.Forms.Form

    Private Sub formstamm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' OleDbConnection1 only receives the connection string here; every adapter in this method
        ' is built on clsDbEPA.DBConnection1.
        OleDbConnection1.ConnectionString = clsDbEPA.strDBConnection 'Verbindung zu Access wird hergestellt!

        ' Height and Width are set before WindowState becomes Maximized, so 1016 x 734 is the size
        ' the form takes when the user restores it; the tab control gets a fixed size of 1000 x
        ' 654.
        Me.Height = 734
        Me.Width = 1016
        Me.WindowState = FormWindowState.Maximized
        tbctrlstamm.Size = New System.Drawing.Size(1000, 654)

        ' grpEST, grpZeitlohn and grpStckLohn are all placed at (318, 309), so they lie on top of
        ' each other; which one the user sees depends on their visibility and z-order, which this
        ' method does not change.
        grpEST.Location = New System.Drawing.Point(318, 309)

        grpZeitlohn.Location = New System.Drawing.Point(318, 309)

        grpStckLohn.Location = New System.Drawing.Point(318, 309)

        grpRotte.Location = New System.Drawing.Point(3, 535)

        ' The wait cursor covers the whole load. It is reset in the Catch block before MsgBox, so
        ' the message box does not appear under a wait cursor, and again in Finally for the normal
        ' path.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        '******Anpassung UltraGrid KeyActions für Navigation******'

        lib_ultragrid.CustomizeKeyActions(ugrGutIL)
        lib_ultragrid.CustomizeKeyActions(ugrGute)
        lib_ultragrid.CustomizeKeyActions(ugrPreise)

        Try

            '****DBconnection1 öffnen****

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                ' Open is called only when the state is Closed; any other state is left as it is.
                ' Because the connection is already open, each Fill below leaves it open rather
                ' than opening and closing it itself, so all queries share one open connection,
                ' and it is still open when the method returns.
                clsDbEPA.DBConnection1.Open()
            End If

            '******************************************************************
            '******STAMMDATENTeil1 (Forst, EST, Lohn, Maschine, Tarife)*******
            '******************************************************************
            '__________________________________________

            '******StammTA_01: DataAdapter B90Def1BaZuordnung (Baumartenzuordnung); mit CommandBuilder********
            Lib_global.strsql = "SELECT IDBa, " & clsDbEPA.strSprache & " AS Baumart, NbLb " & _
                "FROM Def1BaZuordnung " & _
                "WHERE IDBa > 0 " & _
                "ORDER BY IDBa"

            ' The language column named by clsDbEPA.strSprache is read under the fixed alias
            ' Baumart, so DisplayMember = "Baumart" works whatever language is selected. IDBa > 0
            ' leaves rows with zero or negative IDs out of this list; Def1BaZuordnungall, loaded
            ' further down, keeps them.
            dauddBA = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            ' An OleDbCommandBuilder does nothing until Update or one of the adapter's
            ' Get...Command methods asks for commands. It then derives them from the single-table
            ' SELECT and needs key columns in its result.
            dcbBA = New OleDbCommandBuilder(dauddBA)
            dauddBA.Fill(dsStamm, "DefBaZu")
            ' The five controls share one DataTable. The three ucb combos with
            ' SyncWithCurrencyManager set its CurrencyManager's position to the row they take; a
            ' position moved by another control leaves them as they are.
            uddBa.DataSource = dsStamm.Tables("DefBaZu")
            uddBa.ValueMember = "IDBa"
            uddBa.DisplayMember = "Baumart"
            uddGutBa.DataSource = dsStamm.Tables("DefBaZu")
            uddGutBa.ValueMember = "IDBa"
            uddGutBa.DisplayMember = "Baumart"
            ucbGutBA.DataSource = dsStamm.Tables("DefBaZu")
            ucbGutBA.SyncWithCurrencyManager = True 'Auf true setzen, damit CurrencyManager steht
            ucbGutBA.ValueMember = "IDBa"
            ucbGutBA.DisplayMember = "Baumart"
            ucbgutban.DataSource = dsStamm.Tables("DefBaZu")
            ucbgutban.SyncWithCurrencyManager = True 'Auf true setzen, damit CurrencyManager steht
            ucbgutban.ValueMember = "IDBa"
            ucbgutban.DisplayMember = "Baumart"
            ucbBASort.DataSource = dsStamm.Tables("DefBaZu")
            ucbBASort.SyncWithCurrencyManager = True
            ucbBASort.ValueMember = "IDBa"
            ucbBASort.DisplayMember = "Baumart"

            '__________________________________________
            '******StammTA_02: DataAdapter Def1Land mit CommandBuilder********
            Lib_global.strsql = "SELECT IDStaat, " & clsDbEPA.strSprache & " AS Land FROM Def1Staat ORDER BY Standard DESC"
            ' ORDER BY Standard DESC puts the rows with the largest Standard value at the top of
            ' uddStaat's list. Inside that order the database decides the sequence, because there
            ' is no second sort column.
            dauddStaat = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbStaat = New OleDbCommandBuilder(dauddStaat)
            dauddStaat.Fill(dsStamm, "Def1Staat")
            uddStaat.DataSource = dsStamm.Tables("Def1Staat")
            uddStaat.ValueMember = "IDStaat"
            uddStaat.DisplayMember = "LAND"

            '__________________________________________
            '******StammTA_03: DataAdapter Def1Bundesländer mit CommandBuilder********
            Lib_global.strsql = "SELECT IDBL, " & clsDbEPA.strSprache & " AS Bundesland FROM Def1Bundesland ORDER BY IDBL"
            ' Like the other lookups, the language column is aliased, here to Bundesland, and the
            ' list is sorted by ID rather than by name.
            dauddBL = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbBL = New OleDbCommandBuilder(dauddBL)
            dauddBL.Fill(dsStamm, "Def1Bundesland")
            uddBL.DataSource = dsStamm.Tables("Def1Bundesland")
            uddBL.ValueMember = "IDBL"
            uddBL.DisplayMember = "Bundesland"

            '__________________________________________
            '******StammTA_04: DataAdapter Def1Forstamt********
            Lib_global.strsql = "SELECT IDHerkunft, IDStaat, IDBL, IDForstamt, ForstamtName FROM Def1Forstamt ORDER BY IDHerkunft"
            daDef1Forstamt = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            ' With AddWithKey, the DataTable receives the primary key from the database. A later
            ' Fill into the same table then refreshes rows with matching keys instead of appending
            ' duplicates, and Rows.Find works on that key.
            daDef1Forstamt.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbDef1Forstamt = New OleDbCommandBuilder(daDef1Forstamt)
            ' Calling Get...Command now builds the three commands at load time. If the SELECT
            ' returned no key column, GetUpdateCommand and GetDeleteCommand would throw here, jump
            ' to the Catch block and leave every later table unloaded. The next three lines put
            ' the commands on DBConnection1, the connection the SELECT uses.
            daDef1Forstamt.InsertCommand = dcbDef1Forstamt.GetInsertCommand
            daDef1Forstamt.DeleteCommand = dcbDef1Forstamt.GetDeleteCommand
            daDef1Forstamt.UpdateCommand = dcbDef1Forstamt.GetUpdateCommand
            daDef1Forstamt.InsertCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstamt.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstamt.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstamt.Fill(dsStamm, "Def1Forstamt")
            uddHerkunft.DataSource = dsStamm.Tables("Def1Forstamt")
            uddHerkunft.ValueMember = "IDHerkunft"
            uddHerkunft.DisplayMember = "Forstamtname"         'das ist für die Auswahlliste im dropdown

            '******StammTA_05:DataAdapter Def1Forstbetrieb********
            Lib_global.strsql = "SELECT IDHerkunft, IDFBNummer, FB_Name, DT_Bezeichnung, BH_Name " & _
                "FROM Def1ForstBetrieb " & _
                "ORDER BY IDHerkunft, IDFBNummer"
            ' Forstbetrieb rows for every IDHerkunft are loaded in one query; the ForstamtBetrieb
            ' relation, not a WHERE clause, ties them to their Forstamt row.
            daDef1Forstbetrieb = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1Forstbetrieb.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbDef1Forstbetrieb = New OleDbCommandBuilder(daDef1Forstbetrieb)
            daDef1Forstbetrieb.InsertCommand = dcbDef1Forstbetrieb.GetInsertCommand
            daDef1Forstbetrieb.DeleteCommand = dcbDef1Forstbetrieb.GetDeleteCommand
            daDef1Forstbetrieb.UpdateCommand = dcbDef1Forstbetrieb.GetUpdateCommand
            daDef1Forstbetrieb.InsertCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstbetrieb.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstbetrieb.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daDef1Forstbetrieb.Fill(dsStamm, "Def1Forstbetrieb")

            'hier die Relationierung 
            myDataRelation = dsStamm.Relations.Add("ForstamtBetrieb", _
                                                    dsStamm.Tables("Def1Forstamt").Columns("IDHerkunft"), _
                                                    dsStamm.Tables("Def1ForstBetrieb").Columns("IDHerkunft"), False)
            ' The relation above is added with createConstraints False, so a Forstbetrieb row
            ' whose IDHerkunft has no Forstamt row does not make Add throw. Bound to Def1Forstamt,
            ' ugrForst takes the relation as a child band and shows each Forstamt's Betrieb rows
            ' beneath it.
            ugrForst.SetDataBinding(dsStamm, "Def1Forstamt")


            '******StammTA_06:DataAdapter DefGuetequal********
            Lib_global.strsql = "SELECT IDGQual, " & clsDbEPA.strSprache & " AS Qualität, Standard " & _
                                "FROM DefM3GueteQual " & _
                                "ORDER BY IDGQual "

            daGutQual = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daGutQual.MissingSchemaAction = MissingSchemaAction.AddWithKey ' **hinzugefügt
            dcbGutQual = New OleDbCommandBuilder(daGutQual)
            ' daGutQual fills two tables, DefM3GueteQual here and DefM3GueteQual2 below. Each Fill
            ' under a new table name runs the query again and creates a separate DataTable with
            ' its own copy of the rows, its own position and its own edits.
            daGutQual.Fill(dsStamm, "DefM3GueteQual")

            ucbGutQual.DataSource = dsStamm.Tables("DefM3GueteQual")
            ucbGutQual.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbGutQual.ValueMember = "IDGQual"
            ucbGutQual.DisplayMember = "Qualität"
            uddGutQual.DataSource = dsStamm.Tables("DefM3GueteQual")

            'Zwei Customcolumns "Guete1" & "Guete2" (Baumstamm) 
            daGutQual.Fill(dsStamm, "DefM3GueteQual2")
            ' ucbgutQualn is bound to the same table as ucbGutQual, not to DefM3GueteQual2.
            ucbgutQualn.DataSource = dsStamm.Tables("DefM3GueteQual")
            ucbgutQualn.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbgutQualn.ValueMember = "IDGQual"
            ucbgutQualn.DisplayMember = "Qualität"

            '******StammTA_07:DataAdapter Def1Gueteklassen********
            Lib_global.strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & clsDbEPA.strSprache & " AS Bemerkung" & _
                                " FROM Def1Gueteklassen WHERE (IDGuete > 0) ORDER BY IDGuete "
            ' IDGuete > 0 keeps rows with zero or negative IDs out. The same adapter then fills
            ' thirteen tables in a row: twelve for the ucbgut combos and one for uddGutGuete. Each
            ' Fill creates a separate DataTable, so each control has its own CurrencyManager, and
            ' a choice in ucbgut11 does not move the position behind ucbgut12.
            daucbGut = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbGut = New OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsStamm, "Def1Gueteklassen") 'Alle relevanten Zeilen mit Ausnahme der Rotte
            ucbgut11.DataSource = dsStamm.Tables("Def1Gueteklassen")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen12")
            ucbgut12.DataSource = dsStamm.Tables("Def1Gueteklassen12")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen13")
            ucbgut13.DataSource = dsStamm.Tables("Def1Gueteklassen13")

            daucbGut.Fill(dsStamm, "Def1Gueteklassen21")
            ucbgut21.DataSource = dsStamm.Tables("Def1Gueteklassen21")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen22")
            ucbgut22.DataSource = dsStamm.Tables("Def1Gueteklassen22")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen23")
            ucbgut23.DataSource = dsStamm.Tables("Def1Gueteklassen23")

            daucbGut.Fill(dsStamm, "Def1Gueteklassen31")
            ucbgut31.DataSource = dsStamm.Tables("Def1Gueteklassen31")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen32")
            ucbgut32.DataSource = dsStamm.Tables("Def1Gueteklassen32")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen33")
            ucbgut33.DataSource = dsStamm.Tables("Def1Gueteklassen33")

            daucbGut.Fill(dsStamm, "Def1Gueteklassen41")
            ucbgut41.DataSource = dsStamm.Tables("Def1Gueteklassen41")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen42")
            ucbgut42.DataSource = dsStamm.Tables("Def1Gueteklassen42")
            daucbGut.Fill(dsStamm, "Def1Gueteklassen43")
            ucbgut43.DataSource = dsStamm.Tables("Def1Gueteklassen43")

            ' SyncWithCurrencyManager is switched on only after every DataSource is set. Because
            ' each combo has its own table, it drives only that table's position.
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
            '--------------------------------------------------------------
            'Dazu kommt eine weitere Tabllen-Gruppe (11-43 = BaTaX-Nummern 
            'sind hier nur wegen der Aufbereitungsfilter
            'und der Preiskalkulationen.. notwendig)
            '--------------------------------------------------------------
            daucbGut.Fill(dsStamm, "Def1Gueteklassenalg")
            ' Def1Gueteklassenalg is the thirteenth copy of the same rows. Moving through
            ' uddGutGuete therefore leaves the positions of the twelve ucbgut tables untouched.
            uddGutGuete.DataSource = dsStamm.Tables("Def1Gueteklassenalg")
            uddGutGuete.ValueMember = "IDGuete"
            uddGutGuete.DisplayMember = "Guete"

            '*******************************************************
            'Dazu kommt eine weitere Tabllen-Gruppe für Ind.Ldh.
            '--------------------------
            Lib_global.strsql = " SELECT IDGuete, Guete, IDHKSSO  FROM Def1Gueteklassen WHERE (IDHKSSO = 2) ORDER BY IDGuete "
            ' Only rows with IDHKSSO = 2 are read. The adapter fills three separate tables:
            ' Def1GueteklassenIL for uddGutIL, ILS1 for ucbgutvIL and ILS2 for ucbgutbIL. Each of
            ' these controls gets its own copy and position.
            daucbGuetIL = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbGuetIL = New OleDbCommandBuilder(daucbGuetIL)
            'Hier knn keine Relationierung erfolgen. Das Dataset muss 3 tabellen füllen
            daucbGuetIL.Fill(dsStamm, "Def1GueteklassenIL")
            uddGutIL.DataSource = dsStamm.Tables("Def1GueteklassenIL")
            '--------------------------
            daucbGuetIL.Fill(dsStamm, "Def1GueteklassenILS1")
            ucbgutvIL.DataSource = dsStamm.Tables("Def1GueteklassenILS1")
            daucbGuetIL.Fill(dsStamm, "Def1GueteklassenILS2")
            ucbgutbIL.DataSource = dsStamm.Tables("Def1GueteklassenILS2")
            ucbgutvIL.ValueMember = "IDGuete"
            ucbgutvIL.DisplayMember = "Guete"
            ucbgutbIL.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbgutbIL.ValueMember = "IDGuete"
            ucbgutbIL.DisplayMember = "Guete"
            '--------------------------------------------------------------
            'Dazu kommt eine weitere Tabllen-Gruppe für Ind.Ldh.
            Lib_global.strsql = " SELECT IDGuete, Guete, IDHKSSO  FROM Def1Gueteklassen WHERE (IDHKSSO = 1) OR (IDHKSSO=3) ORDER BY IDGuete "
            ' This query takes IDHKSSO 1 or 3, while the IL query above takes 2. A Guete row with
            ' IDHKSSO 2 appears only in the IL tables, one with 1 or 3 only in the three STH
            ' tables, and one with any other value in neither.
            daucbGutSTH = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbGutSTH = New OleDbCommandBuilder(daucbGutSTH)
            'Hier knn keine Relationierung erfolgen. Das Dataset muss 3 tabellen füllen
            daucbGutSTH.Fill(dsStamm, "Def1GueteklassenSTHS1")
            ucbgutvSTH.DataSource = dsStamm.Tables("Def1GueteklassenSTHS1")
            daucbGutSTH.Fill(dsStamm, "Def1GueteklassenSTHS2")
            ucbgutbSTH.DataSource = dsStamm.Tables("Def1GueteklassenSTHS2")
            daucbGutSTH.Fill(dsStamm, "Def1GueteklassenSTHS3")
            ucbgutnSTH.DataSource = dsStamm.Tables("Def1GueteklassenSTHS3")

            ucbgutvSTH.SyncWithCurrencyManager = True 'Auf true setzen, damit CurrencyManager steht
            ucbgutvSTH.ValueMember = "IDGuete"
            ucbgutvSTH.DisplayMember = "Guete"
            ucbgutbSTH.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbgutbSTH.ValueMember = "IDGuete"
            ucbgutbSTH.DisplayMember = "Guete"
            ucbgutnSTH.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbgutnSTH.ValueMember = "IDGuete"
            ucbgutnSTH.DisplayMember = "Guete"
            '***********Ende der Anpassung Gü 4 der Sorten*************
            'nun die DataAdapater für die Güte3-Baumarten-Verknüpfung (Baume) und  Rotte

            '******Vor3GueteBaGQ: DataAdapt Güteverteilung der Baumarte (3 Güten4= gleicher Wert)********

            Lib_global.strsql = " SELECT IDHerkunft, IDBa, IDGQual FROM Vor3GueteQualBA " & _
                                "ORDER BY IDHerkunft, IDGQual, IDBa "

            ' Vor3GueteQualBA becomes the parent of two relations below, which make the triple
            ' (IDHerkunft, IDBa, IDGQual) unique in this table. AddWithKey and the eager commands
            ' let rows added, changed or deleted in ugrGute be written back through this adapter.
            daGutQualBA = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daGutQualBA.MissingSchemaAction = MissingSchemaAction.AddWithKey ' **hinzugefügt
            dcbGutQualBA = New OleDbCommandBuilder(daGutQualBA)
            daGutQualBA.InsertCommand = dcbGutQualBA.GetInsertCommand
            daGutQualBA.DeleteCommand = dcbGutQualBA.GetDeleteCommand
            daGutQualBA.UpdateCommand = dcbGutQualBA.GetUpdateCommand
            daGutQualBA.InsertCommand.Connection = clsDbEPA.DBConnection1
            daGutQualBA.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daGutQualBA.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daGutQualBA.Fill(dsStamm, "Vor3GueteQualBA")

            '******Vor3GueteIL: DataAdapt für die Tabelle GüteIL********
            Lib_global.strsql = "SELECT IDHerkunft, IDBa, IDGQual, IDGuete, StammAnt_pz FROM Vor3GueteIL " & _
                                "ORDER BY IDHerkunft, IDBa, IDGQual, IDGuete "
            ' Vor3GueteIL is filled before any relation exists, so its rows are checked against
            ' Vor3GueteQualBA only when Vor3GueteQualBAVor3GueteIL is added further down.
            daGutIL = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daGutIL.MissingSchemaAction = MissingSchemaAction.AddWithKey ' **hinzugefügt
            dcbGutIL = New OleDbCommandBuilder(daGutIL)
            daGutIL.InsertCommand = dcbGutIL.GetInsertCommand
            daGutIL.DeleteCommand = dcbGutIL.GetDeleteCommand
            daGutIL.UpdateCommand = dcbGutIL.GetUpdateCommand
            daGutIL.InsertCommand.Connection = clsDbEPA.DBConnection1
            daGutIL.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daGutIL.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daGutIL.Fill(dsStamm, "Vor3GueteIL")

            ' ugrGutIL is bound to the whole Vor3GueteIL table first, and its first row is
            ' activated. The SetDataBinding call further down replaces this binding with the
            ' relation path, after which the grid lists only the IL rows of the current
            ' Vor3GueteQualBA row.
            ugrGutIL.DataSource = dsStamm.Tables("Vor3GueteIL") 'ugrfüllt
            If ugrGutIL.Rows.Count > 0 Then ugrGutIL.ActiveRow = ugrGutIL.Rows(0)


            '******Vor3GueteBHD: DataAdapt für die Tabelle Güte-BHD********
            Lib_global.strsql = " SELECT IDHerkunft, IDBa, IDGQual, IDBHD  FROM Vor3GueteBHD ORDER BY IDHerkunft, IDBa, IDGQual, IDBHD "
            ' Vor3GueteBHD gets AddWithKey and a builder, but no eagerly generated commands,
            ' unlike Vor3GueteIL and Vor3GueteStamm.
            daucbGutBHD = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daucbGutBHD.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbGutBHD = New OleDbCommandBuilder(daucbGutBHD)
            daucbGutBHD.Fill(dsStamm, "Vor3GueteBHD")
            ' The table set here as ucbGutBHD's list is replaced further down by the
            ' Vor3GueteQualBAVor3GueteBHD relation path. IDBHD serves as both the value and the
            ' shown text.
            ucbGutBHD.DataSource = dsStamm.Tables("Vor3GueteBHD")
            ucbGutBHD.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbGutBHD.ValueMember = "IDBHD"
            ucbGutBHD.DisplayMember = "IDBHD"

            '******Vor3GueteStamm: DataAdapt für die Tabelle Stammgüte********
            Lib_global.strsql = " SELECT IDHerkunft, IDBa, IDGQual, IDBHD, IDGueteKoll, StammAnt_PZ, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 " & _
                " FROM Vor3GueteStamm ORDER BY IDHerkunft, IDBa, IDGQual, IDBHD, IDGueteKoll "

            daGutST = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daGutST.MissingSchemaAction = MissingSchemaAction.AddWithKey ' **hinzugefügt
            dcbGutST = New OleDbCommandBuilder(daGutST)
            daGutST.InsertCommand = dcbGutST.GetInsertCommand
            daGutST.DeleteCommand = dcbGutST.GetDeleteCommand
            daGutST.UpdateCommand = dcbGutST.GetUpdateCommand
            daGutST.InsertCommand.Connection = clsDbEPA.DBConnection1
            daGutST.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daGutST.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daGutST.Fill(dsStamm, "Vor3GueteStamm")

            'hier das Füllen der ugrids an den Bindungstabellen
            parentCol2(0) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDHerkunft")
            parentCol2(1) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDBA")
            parentCol2(2) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDGQual")
            childCol2(0) = dsStamm.Tables("Vor3GueteIL").Columns("IDHerkunft")
            childCol2(1) = dsStamm.Tables("Vor3GueteIL").Columns("IDBA")
            childCol2(2) = dsStamm.Tables("Vor3GueteIL").Columns("IDGQual")
            ' Relations.Add with column arrays creates constraints by default: a UniqueConstraint
            ' on the three parent columns and a ForeignKeyConstraint on Vor3GueteIL. Both tables
            ' are already filled, so the data is checked now. An IL row with IDHerkunft 1, IDBa 5
            ' and IDGQual 2 but no such parent, or a repeated parent triple, makes Add throw and
            ' jumps to the Catch block. parentCol2 and childCol2 must each hold exactly three
            ' filled entries. Column lookups ignore case, so "IDBA" finds IDBa.
            myDataRelation = dsStamm.Relations.Add("Vor3GueteQualBAVor3GueteIL", parentCol2, childCol2)

            parentCol4(0) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDHerkunft")
            parentCol4(1) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDBA")
            parentCol4(2) = dsStamm.Tables("Vor3GueteQualBA").Columns("IDGQual")
            childCol4(0) = dsStamm.Tables("Vor3GueteBHD").Columns("IDHerkunft")
            childCol4(1) = dsStamm.Tables("Vor3GueteBHD").Columns("IDBA")
            childCol4(2) = dsStamm.Tables("Vor3GueteBHD").Columns("IDGQual")
            ' The BHD relation uses the same three parent columns, so Vor3GueteQualBA is the
            ' parent of both Vor3GueteIL and Vor3GueteBHD. The default ForeignKeyConstraint
            ' cascades deletes and key changes: deleting a Vor3GueteQualBA row in the dataset also
            ' deletes its IL and BHD rows.
            myDataRelation = dsStamm.Relations.Add("Vor3GueteQualBAVor3GueteBHD", parentCol4, childCol4)

            parentCol3(0) = dsStamm.Tables("Vor3GueteBHD").Columns("IDHerkunft")
            parentCol3(1) = dsStamm.Tables("Vor3GueteBHD").Columns("IDBA")
            parentCol3(2) = dsStamm.Tables("Vor3GueteBHD").Columns("IDGQual")
            parentCol3(3) = dsStamm.Tables("Vor3GueteBHD").Columns("IDBHD")
            childCol3(0) = dsStamm.Tables("Vor3GueteStamm").Columns("IDHerkunft")
            childCol3(1) = dsStamm.Tables("Vor3GueteStamm").Columns("IDBA")
            childCol3(2) = dsStamm.Tables("Vor3GueteStamm").Columns("IDGQual")
            childCol3(3) = dsStamm.Tables("Vor3GueteStamm").Columns("IDBHD")
            ' Vor3GueteBHD is in turn the parent of Vor3GueteStamm on four columns, which adds a
            ' unique constraint on (IDHerkunft, IDBa, IDGQual, IDBHD). Because deletes cascade,
            ' removing one Vor3GueteQualBA row removes its BHD rows and, through them, their Stamm
            ' rows. parentCol3 and childCol3 need exactly four filled entries each.
            myDataRelation = dsStamm.Relations.Add("Vor3GueteBHDVor3GueteStamm", parentCol3, childCol3)

            ' ugrGute shows the parent table, while ugrGutIL and ucbGutBHD are bound through
            ' relation names, so they follow the Vor3GueteQualBA row that is current. ucbGutBA and
            ' ucbGutQual bind their Value to IDBa and IDGQual of that current row, and a pick is
            ' pushed back into the row when the binding writes its value.
            ugrGute.SetDataBinding(dsStamm, "Vor3GueteQualBA")
            ugrGutIL.SetDataBinding(dsStamm, "Vor3GueteQualBa.Vor3GueteQualBAVor3GueteIL")
            ucbGutBA.DataBindings.Add("Value", ugrGute.DataSource, "Vor3GueteQualBa.IDBa")
            ucbGutQual.DataBindings.Add("Value", ugrGute.DataSource, "Vor3GueteQualBa.IDGQual")
            ucbGutBHD.SetDataBinding(dsStamm, "Vor3GueteQualBA.Vor3GueteQualBAVor3GueteBHD")

            ' Start state: the combos bound above (ucbGutBA, ucbGutQual, ucbGutBHD) are shown, and
            ' ucbgutban, ucbgutQualn, uneBHD and btnIL are hidden.
            ucbGutBA.Show()
            ucbgutban.Hide()
            ucbGutQual.Show()
            ucbgutQualn.Hide()
            uneBHD.Hide()
            ucbGutBHD.Show()

            btnIL.Hide()

            ' Activating ugrGute's first row, when there is one, gives the relation-bound IL grid
            ' and BHD combo a current parent to follow. An empty table leaves no active row.
            If ugrGute.Rows.Count > 0 Then ugrGute.ActiveRow = ugrGute.Rows(0)

            '============================================================================
            '==============Ab hier alle DB-Zugriffe für Sortimentseite===================
            '============================================================================
            '******StammSo_01DataAdapter für Vertreiber zu Sortieren mit CommadBuilder********
            Lib_global.strsql = "SELECT IDHKSSO AS ID, DefM4HKSSorte." & clsDbEPA.strSprache & " AS HKSSorte, DefM4HKSSorte.Standard," & _
                                " ZugBezGrID, DefM4ZugabeBezugsgroesse." & clsDbEPA.strSprache & " AS ZugabeBez, ZugabeWert, ZugabeEinheit, ZugabeMin_cm " & _
                                " FROM DefM4ZugabeBezugsgroesse RIGHT JOIN DefM4HKSSorte ON DefM4ZugabeBezugsgroesse.IDZugBezGr = DefM4HKSSorte.ZugBezGrID " & _
                                " WHERE (IDHKSSO > 0 AND IDHKSSO < 4) ORDER BY DefM4HKSSorte.Standard, IDHKSSO "
            ' The RIGHT JOIN keeps every HKSSorte row with IDHKSSO 1, 2 or 3, even when no
            ' Bezugsgroesse row matches ZugBezGrID; ZugabeBez is then null. Both language columns
            ' come from strSprache and are aliased to HKSSorte and ZugabeBez so they do not clash.
            ' DefM4HKSSort, loaded further down, has no IDHKSSO range filter.
            daucbHKSSort = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbHKSSort = New OleDbCommandBuilder(daucbHKSSort)
            daucbHKSSort.Fill(dsStamm, "DefM4HKSSorte")
            ucbHKSSort.DataSource = dsStamm.Tables("DefM4HKSSorte")
            ucbHKSSort.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbHKSSort.ValueMember = "ID"
            ucbHKSSort.DisplayMember = "HKSSorte"

            '******StammTA_So2: DataAdapter DefM4EinheitMenge mit CommandBuilder********
            Lib_global.strsql = "SELECT IDEHMeng AS ID, " & clsDbEPA.strSprache & " AS Einheit, Standard  FROM DefM4EinheitMenge " & clsDbEPA.strStandardSort & ", IDEHMeng "
            ' clsDbEPA.strStandardSort is appended right after the FROM clause and followed here
            ' by ", IDEHMeng", so it must end in an ORDER BY list that can take more columns. Rows
            ' are sorted by it first and then by IDEHMeng.
            daucbEHMeng = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbEHMeng = New OleDbCommandBuilder(daucbEHMeng)
            daucbEHMeng.Fill(dsStamm, "DefM4EinheitMenge")
            ucbEHBegr.DataSource = dsStamm.Tables("DefM4EinheitMenge")
            ucbEHBegr.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbEHBegr.ValueMember = "ID"
            ucbEHBegr.DisplayMember = "Einheit"

            'Die Einheit sollte auch als Dropdown bei der Laengeinklusive cm angeboten werden.
            'da die Tabelle ident ist kann man ein und dasselbe Dataset hernehmen
            uddM4EHMeng.DataSource = dsStamm.Tables("DefM4EinheitMenge")
            uddM4EHMeng.ValueMember = "ID"
            uddM4EHMeng.DisplayMember = "Einheit"

            Lib_global.strsql = "SELECT Wert FROM Defm4LaeRund ORDER BY Wert"
            ' For ucbRund and ucbLaeZu, Wert is both the value and the text, so the selected value
            ' is the number itself rather than a key.
            daucbRund = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbRund = New OleDbCommandBuilder(daucbRund)
            daucbRund.Fill(dsStamm, "DefM4LaeRund")
            ucbRund.DataSource = dsStamm.Tables("DefM4LaeRund")
            ucbRund.ValueMember = "Wert"
            ucbRund.DisplayMember = "Wert"

            Lib_global.strsql = "SELECT Wert, Einheit, MindestWert_cm FROM Defm4LaeZugabe ORDER BY Wert"
            daucbLaeZu = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbLaeZu = New OleDbCommandBuilder(daucbLaeZu)
            daucbLaeZu.Fill(dsStamm, "DefM4LaeZugabe")
            ucbLaeZu.DataSource = dsStamm.Tables("DefM4LaeZugabe")
            ucbLaeZu.ValueMember = "Wert"
            ucbLaeZu.DisplayMember = "Wert"

            '******Vor4Sortimente: DataAdapt für die Tabelle Sortimente (kompl. Datset)********
            Lib_global.strsql = "SELECT IDSortiment, BaID, Sortiment, Datum, " & _
                    " HKSSorteID, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " & _
                    " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " & _
                    " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " & _
                    " DmDzmRind, DfMin_cm, DfMax_cm, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " & _
                    " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, Bemerkung, HerkunftID " & _
                    " FROM Vor4Sortimente " & _
                    " ORDER BY BaID, Datum"
            ' daSorti loads complete Vor4Sortimente rows for editing, with eager commands. The
            ' joined SelSortimente query below fills a separate DataTable for ucbSorti, and edits
            ' made in Vor4Sortimente do not show in it by themselves.
            daSorti = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daSorti.MissingSchemaAction = MissingSchemaAction.AddWithKey
            'Lib_global.strsql muss hier genommen werden!! + command builder übergeben, sonst kann nicht angefügt werden!
            dcbSorti = New OleDbCommandBuilder(daSorti)
            daSorti.InsertCommand = dcbSorti.GetInsertCommand
            daSorti.DeleteCommand = dcbSorti.GetDeleteCommand
            daSorti.UpdateCommand = dcbSorti.GetUpdateCommand
            'das kann ev. wenns in einem Form Insert Delete Updates gibt rausbleiben!
            daSorti.InsertCommand.Connection = clsDbEPA.DBConnection1
            daSorti.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daSorti.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daSorti.Fill(dsStamm, "Vor4Sortimente")

            '******Vor4Sortimente: DataAdapt für die Tabelle Sortimente S E L E C T den ugrid füllt!********
            '==================Datenherkunft wird nicht selektiert===============(soll nur Einmal gemacht werde)
            'Datenherkunft nur in Pflegefunktionen relevant, in Auswertungen kann es  nur EINE geben
            '********************************************************************************************************
            Lib_global.strsql = "SELECT Vor4Sortimente.IDSortiment AS ID, Def1BaZuordnung." & clsDbEPA.strSprache & " AS Baumart, " & _
             " Def1BaZuordnung.NbLb As NbLb, Vor4Sortimente.Sortiment, " & " DefM4HKSSorte." & clsDbEPA.strSprache & _
            " AS HKSSorte, " & " Vor4Sortimente.HKSSorteID,  Def1Gueteklassen.Guete AS Guetevon, Vor4Sortimente.GueteVonID AS GueteVonID, " & _
            " Def1Gueteklassen_1.Guete AS Guetebis, Vor4Sortimente.GueteBisID AS GueteBisID, Vor4Sortimente.Datum  FROM (((Vor4Sortimente LEFT JOIN DefM4HKSSorte ON Vor4Sortimente.HKSSorteID = DefM4HKSSorte.IDHKSSO) " & _
            " LEFT JOIN Def1Gueteklassen ON Vor4Sortimente.GueteVonID = Def1Gueteklassen.IDGuete) " & _
            " LEFT JOIN Def1Gueteklassen AS Def1Gueteklassen_1 ON Vor4Sortimente.GueteBisID = Def1Gueteklassen_1.IDGuete) " & _
            " LEFT JOIN Def1BaZuordnung ON Vor4Sortimente.BaID = Def1BaZuordnung.IDBa " & _
            " ORDER BY Def1BaZuordnung.Germ, Vor4Sortimente.WZSortKZ, Vor4Sortimente.Datum "
            ' The LEFT JOINs keep every Sortiment; one whose HKSSorteID, GueteVonID, GueteBisID or
            ' BaID has no match gets nulls in the joined name columns. Def1Gueteklassen is joined
            ' a second time as Def1Gueteklassen_1, so one row can show both the von and the bis
            ' Guete name. Sorting uses Germ and WZSortKZ, whatever strSprache selects for display.
            daucbSorti = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbucbSorti = New OleDbCommandBuilder(daucbSorti)
            daucbSorti.Fill(dsStamm, "SelSortimente")
            ucbSorti.DataSource = dsStamm.Tables("SelSortimente")
            ucbSorti.SyncWithCurrencyManager = True   'Auf true setzen, damit CurrencyManager steht
            ucbSorti.ValueMember = "ID"
            ucbSorti.DisplayMember = "Sortiment"

            '******Vor5Holzpreise: DataAdapt für die Tabelle Holzpreise mit CommandBuilder********
            Lib_global.strsql = "SELECT IDPreis, BaID AS Baumart, HKSSorteID AS HKSSorte, GueteID AS IDGuete, EinheitMengeID, " & _
                " FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, EinheitErloesID, Datum, IDSortiment, ADRID, " & _
                " WZUsed, INAKT, Bemerkung, HerkunftID, WZPreisKZ, Sortiment, Kaeufer " & _
                " FROM Vor5Holzpreise " & _
                " WHERE (WZPreisKZ = " & clsDbEPA.intFalse & ") " & _
                " ORDER BY BaID, HKSSorteID, GueteID, Datum "
            ' Only price rows whose WZPreisKZ equals clsDbEPA.intFalse are loaded. Rows with any
            ' other value are not shown in ugrPreise and are not reached by this adapter's Update,
            ' which writes only rows held in the DataTable.
            daHolzpreis = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daHolzpreis.MissingSchemaAction = MissingSchemaAction.AddWithKey
            'Lib_global.strsql muss hier genommen werden!! + command builder übergeben, sonst kann nicht angefügt werden!
            dcbHolzpreis = New OleDbCommandBuilder(daHolzpreis)
            daHolzpreis.InsertCommand = dcbHolzpreis.GetInsertCommand
            daHolzpreis.DeleteCommand = dcbHolzpreis.GetDeleteCommand
            daHolzpreis.UpdateCommand = dcbHolzpreis.GetUpdateCommand
            daHolzpreis.InsertCommand.Connection = clsDbEPA.DBConnection1
            daHolzpreis.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daHolzpreis.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daHolzpreis.Fill(dsStamm, "Vor5Holzpreise")

            '******Vor5KLPreise: DataAdapt für die Tabelle KLPreise mit CommandBuilder********
            Lib_global.strsql = "SELECT IDPreis, HKSKlID AS HKSKlasse, Preis FROM  Vor5KLPreise  " & _
                                "ORDER BY IDPreis, HKSKLID "
            ' KL prices are loaded for every IDPreis, not only for the price rows loaded above;
            ' the PreisKL relation further down links them by IDPreis.
            daKLpreis = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daKLpreis.MissingSchemaAction = MissingSchemaAction.AddWithKey
            'Lib_global.strsql muss hier genommen werden!! + command builder übergeben, sonst kann nicht angefügt werden!
            dcbKLpreis = New OleDbCommandBuilder(daKLpreis)
            daKLpreis.InsertCommand = dcbKLpreis.GetInsertCommand
            daKLpreis.DeleteCommand = dcbKLpreis.GetDeleteCommand
            daKLpreis.UpdateCommand = dcbKLpreis.GetUpdateCommand
            daKLpreis.InsertCommand.Connection = clsDbEPA.DBConnection1
            daKLpreis.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daKLpreis.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daKLpreis.Fill(dsStamm, "Vor5KLPreise")

            '******Vor5ZuAbschlag: DataAdapt für die Tabelle ZuAbschlag mit CommandBuilder********
            Lib_global.strsql = "SELECT IDPreis, IDZuAB AS Abschlagstyp, Abschlag FROM  Vor5ZuAbschlag  ORDER BY IDPreis "
            ' Surcharges are likewise loaded for every IDPreis and are tied to their price only
            ' through the PreisZuAb relation.
            daZuAbschlag = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daZuAbschlag.MissingSchemaAction = MissingSchemaAction.AddWithKey
            'Lib_global.strsql muss hier genommen werden!! + command builder übergeben, sonst kann nicht angefügt werden!
            dcbZuAbschlag = New OleDbCommandBuilder(daZuAbschlag)
            daZuAbschlag.InsertCommand = dcbZuAbschlag.GetInsertCommand
            daZuAbschlag.DeleteCommand = dcbZuAbschlag.GetDeleteCommand
            daZuAbschlag.UpdateCommand = dcbZuAbschlag.GetUpdateCommand
            daZuAbschlag.InsertCommand.Connection = clsDbEPA.DBConnection1
            daZuAbschlag.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daZuAbschlag.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daZuAbschlag.Fill(dsStamm, "Vor5ZuAbschlag")

            ' Without constraints, KL prices and surcharges may reference IDPreis values that are
            ' missing from Vor5Holzpreise. Removing a price row leaves its child rows in the dataset
            ' until the delete is saved; they are then read anew from the database, which deleted them.
            myDataRelation = dsStamm.Relations.Add("PreisKL", _
                                                    dsStamm.Tables("Vor5Holzpreise").Columns("IDPreis"), _
                                                    dsStamm.Tables("Vor5KLPreise").Columns("IDPreis"), False)
            myDataRelation = dsStamm.Relations.Add("PreisZuAb", _
                                                    dsStamm.Tables("Vor5Holzpreise").Columns("IDPreis"), _
                                                    dsStamm.Tables("Vor5ZuAbschlag").Columns("IDPreis"), False)
            ' ugrPreise is bound to the price table. Its relations PreisKL and PreisZuAb give each
            ' price row its KL and ZuAbschlag rows as child bands.
            ugrPreise.SetDataBinding(dsStamm, "Vor5Holzpreise")


            '===========Hole die Abschlaege aus tabelle Def1ZuAbschlagEH============
            Lib_global.strsql = " SELECT Def1ZuAbschlagEH.IDZuAb, Def1ZuAbschlagEH." & clsDbEPA.strSprache & " AS Abschlagstyp, " & _
                                "Def1Gueteklassen.Guete, DefM5EinheitAbschlag." & clsDbEPA.strSprache & " AS EHAbschlag, " & _
                                "Def1ZuAbschlagEH.GueteID, Def1ZuAbschlagEH.EHAbschlagID FROM DefM5EinheitAbschlag " & _
                                "RIGHT JOIN (Def1Gueteklassen RIGHT JOIN Def1ZuAbschlagEH ON Def1Gueteklassen.IDGuete = Def1ZuAbschlagEH.GueteID) " & _
                                "ON DefM5EinheitAbschlag.IDEHAbschlag = Def1ZuAbschlagEH.EHAbschlagID ORDER BY Def1ZuAbschlagEH.IDZuAb"
            ' Both RIGHT JOINs keep every Def1ZuAbschlagEH row even without a matching Guete or
            ' EHAbschlag entry; Guete and EHAbschlag are then null. IDZuAb is the value and
            ' Abschlagstyp is the text in uddEHZuAb.
            daEHZuAbschlag = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbEHZuAbschlag = New OleDbCommandBuilder(daEHZuAbschlag)
            daEHZuAbschlag.Fill(dsStamm, "Def1ZuAbschlagEH")
            uddEHZuAb.DataSource = dsStamm.Tables("Def1ZuAbschlagEH")
            uddEHZuAb.ValueMember = "IDZuAb"
            uddEHZuAb.DisplayMember = "Abschlagstyp"

            '===========Hole die HKSKlassen aus tabelle Def1Klassen============
            Lib_global.strsql = " SELECT IDHKSKL, HKSKlName,DmmRinde, VonDm_cm, BisDm_cm FROM Def1KlasseHKS ORDER BY IDHKSKL "
            ' uddHKSKLasse and ucbHKSB share one DataTable, so both list the same HKS classes with
            ' IDHKSKL as the value.
            daHKSKlasse = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbHKSKlasse = New OleDbCommandBuilder(daHKSKlasse)
            daHKSKlasse.Fill(dsStamm, "Def1KlasseHKS")
            uddHKSKLasse.DataSource = dsStamm.Tables("Def1KlasseHKS")
            uddHKSKLasse.ValueMember = "IDHKSKl"
            uddHKSKLasse.DisplayMember = "HKSKlName"
            ucbHKSB.DataSource = dsStamm.Tables("Def1KlasseHKS")
            ucbHKSB.ValueMember = "IDHKSKl"
            ucbHKSB.DisplayMember = "HKSKlName"

            '******DefM5EinheitErlös: DataAdapt für die Tabelle DefM5EinheitErlös mit CommandBuilder********
            Lib_global.strsql = " SELECT IDEHErloes, " & clsDbEPA.strSprache & " AS EHErlöse, Standard FROM DefM5EinheitErloes ORDER BY IDEHErloes "
            daM5EHErl = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbM5EHErl = New OleDbCommandBuilder(daM5EHErl)
            daM5EHErl.Fill(dsStamm, "DefM5EinheitErloes")
            uddM5EHErl.DataSource = dsStamm.Tables("DefM5EinheitErloes")
            uddM5EHErl.ValueMember = "IDEHErloes"
            uddM5EHErl.DisplayMember = "EHErlöse"

            '******Güten für die Preispflege übernehmen************
            'HKSsorte hat keinen Bezug zur Güte
            'nun alle anbieten
            Lib_global.strsql = " SELECT IDGuete, Guete, IDHKSSO, BHDmin_cmmR AS minBHD, Standard AS Def, " & clsDbEPA.strSprache & " AS Bemerkung" & _
                                " FROM Def1Gueteklassen  ORDER BY IDGuete "
            ' daucbGut and dcbGut are replaced here by a new adapter and builder whose query has
            ' no IDGuete > 0 filter. From this point on, daucbGut refers to this query rather than
            ' the one that filled the ucbgut tables, and Def1GueteklassenPr also holds any rows
            ' whose IDGuete is zero or less.
            daucbGut = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            dcbGut = New OleDbCommandBuilder(daucbGut)
            daucbGut.Fill(dsStamm, "Def1GueteklassenPr")
            ' DataSet table lookup ignores case when no two names differ only by case, so
            ' "Def1GueteklassenPR" finds the table filled as "Def1GueteklassenPr".
            uddprGut.DataSource = dsStamm.Tables("Def1GueteklassenPR")
            uddprGut.ValueMember = "IDGuete"
            uddprGut.DisplayMember = "Guete"


            ' The tab control starts disabled, and nothing in this method enables it.
            tbctrlsorti.Enabled = False    'wird erst nach Datenübernahme enabled
            '===============Allgemeine EinheitStück für Preispflege aufnehmen====
            Lib_global.strsql = "SELECT IDEHStueck AS ID, " & clsDbEPA.strSprache & " AS Einheit, Standard " & _
                    "FROM DefM6EinheitStueck " & clsDbEPA.strStandardSort
            ' Like the other lookups loaded without a builder, DefM6EinheitStueck is only read
            ' here; Update through this adapter has no insert, delete or update commands unless
            ' they are set elsewhere.
            daDefM6EinheitStueck = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDefM6EinheitStueck.Fill(dsStamm, "DefM6EinheitStueck")
            uddEinheitStueck.DataSource = dsStamm.Tables("DefM6EinheitStueck")
            uddEinheitStueck.DisplayMember = "Einheit"
            uddEinheitStueck.ValueMember = "ID"
            'es wird für beide UDDs dieselbe datasource verwendet
            ucbStEh.DataSource = dsStamm.Tables("DefM6EinheitStueck")
            ucbStEh.ValueMember = "ID"
            ucbStEh.DisplayMember = "Einheit"

            '===============Vorhandene MehrwSteuersätze(für StückTeilarbeit) aufnehmen====
            Lib_global.strsql = "SELECT IDMWST AS ID, Prozentsatz, Standard FROM Def1MWSTSatz " & clsDbEPA.strStandardSort
            daMwSt = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daMwSt.Fill(dsStamm, "Def1MWSTSatz")
            ' Prozentsatz is the shown text, and the row's ID is the value that uddMwSt and
            ' ucbStMwSt return.
            uddMwSt.DataSource = dsStamm.Tables("Def1MWSTSatz")
            uddMwSt.DisplayMember = "Prozentsatz"
            uddMwSt.ValueMember = "ID"
            ucbStMwSt.DataSource = dsStamm.Tables("Def1MWSTSatz")
            ucbStMwSt.ValueMember = "ID"
            ucbStMwSt.DisplayMember = "Prozentsatz"
            '===============Vorhandene Einheit Bezugsgrößen aufnehmen====
            Lib_global.strsql = "SELECT IDEHBezug AS ID, " & clsDbEPA.strSprache & " AS EinheitBezug, Standard" & _
                                " FROM DefM6EinheitBezug " & clsDbEPA.strStandardSort
            daEinheitBezug = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daEinheitBezug.Fill(dsStamm, "DefM6EinheitBezug")
            uddEinheitBezug.DataSource = dsStamm.Tables("DefM6EinheitBezug")
            uddEinheitBezug.DisplayMember = "EinheitBezug"
            uddEinheitBezug.ValueMember = "ID"

            '===============Vorhandene HKSSorten aufnehmen==============
            Lib_global.strsql = "SELECT IDHKSSO AS ID, " & clsDbEPA.strSprache & " AS HKSSorte, Def, Standard, ZugBezGrID, ZugabeWert, ZugabeEinheit, ZugabeMin_cm " & _
                                " FROM DefM4HKSSorte " & clsDbEPA.strStandardSort
            ' Unlike DefM4HKSSorte above, this list covers all IDHKSSO values and is ordered by
            ' strStandardSort.
            daHKSSorte = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daHKSSorte.Fill(dsStamm, "DefM4HKSSort")
            uddHKSSorte.DataSource = dsStamm.Tables("DefM4HKSSort")

            uddHKSSorte.DisplayMember = "HKSSorte"
            uddHKSSorte.ValueMember = "ID"

            '***********************************************************' 
            '*****Ab hier alle DB-Zugriffe für die Verfahrens-TAs******' 
            '***********************************************************'

            '******Ab hier DB-Zugriffe für die Verfahrens Kopfdaten (Vor6Verfahren mit CommandBuilder)********
            Lib_global.strsql = "SELECT Datum, IDVerfahren, " & _
                    " Verfahrensname, Bemerkung, IDHerkunft FROM Vor6Verfahren " & _
                " ORDER BY IDVerfahren "
            ' Vor6Verfahren is the parent of Vor6Teilarbeit. Both get AddWithKey and eager
            ' commands, so rows added, changed or deleted in ugrVerf and ugrTA can be written back
            ' through their own adapters.
            daVor6Verfahren = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daVor6Verfahren.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbVor6Verfahren = New OleDbCommandBuilder(daVor6Verfahren)
            daVor6Verfahren.InsertCommand = dcbVor6Verfahren.GetInsertCommand
            daVor6Verfahren.DeleteCommand = dcbVor6Verfahren.GetDeleteCommand
            daVor6Verfahren.UpdateCommand = dcbVor6Verfahren.GetUpdateCommand
            daVor6Verfahren.InsertCommand.Connection = clsDbEPA.DBConnection1
            daVor6Verfahren.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daVor6Verfahren.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daVor6Verfahren.Fill(dsStamm, "Vor6Verfahren")

            '******Ab hier DB-Zugriffe für die Verfahrens-TAs (Teilarbeit mit CommandBuilder)********
            'ist in allen Fällen in "Vor6Teilarbeit" bereits verfügbar
            Lib_global.strsql = "SELECT IDHerkunft, IDVerfahren, IDTeilarbeit, TeilarbeitArtID, " & _
                "LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung, BaID, " & _
                "LNK_pz, Rotte, UnternehmerZu_pz, MwSt, MwSt_pz, " & _
                "ESTSeilZeitWerkzeug_EURh, ESTSeilGarantieLohn_EURh, " & _
                "ESTSeilVerdienstGrenze_EURh, ESTSeilGfaktArbeiter_CtMin, " & _
                "ESTSeilGfaktMS_CtMin, ESTSeilZeitgrad_pz, SeilZeitMietsatz_EURMAS, " & _
                "ZeitStckMaschineID, ZeitStckBezugID, ZeitStckBezug_Wert, ZeitStckZuschlag_pz, " & _
                "ESTSockellohn_EURh, ESTZuschlagA_pz, ESTVorliefEntfIL_m, ESTVorliefEntfIS_m, " & _
                "ESTStosslaengeIS_m, ESTEntrindetManuell, ESTEntrindAbKlasseID, " & _
                "ESTEntrindimSaft_pz, ESTEntrindausserSaft_pz, ESTEntrindnachtraeglich_pz, " & _
                "ESTZuschlagSth_pz, " & _
                "SeilTarifID, SeilRueckEntf, SeilKorrFakt, SeilZuschlagAodArb, " & _
                "SeilZuschlagBodMS, " & _
                "StckTarifID, StckEinheitID, StckAnzahl, StckLohnKosten, StckSachkosten, " & _
                "StckDauer_h, " & _
                "ZeitFASproMAS, ZeitTarifID, ZeitEinheitID, ZeitAnzahl, " & _
                "ZeitLeistungMaschine, ZeitArbZeit, ZeitMSZeit, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh, " & _
                "ZeitSonstKosten_EUR" & _
                " FROM Vor6Teilarbeit ORDER BY IDHerkunft, IDVerfahren, IDTeilarbeit"

            ' The command builder bases the generated INSERT and UPDATE on the columns of this
            ' SELECT, so a Vor6Teilarbeit column left out of the list is neither loaded nor
            ' written.
            daVor6Teilarbeit = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daVor6Teilarbeit.MissingSchemaAction = MissingSchemaAction.AddWithKey 'hinzugefügt
            dcbVor6Teilarbeit = New OleDbCommandBuilder(daVor6Teilarbeit)
            daVor6Teilarbeit.InsertCommand = dcbVor6Teilarbeit.GetInsertCommand
            daVor6Teilarbeit.DeleteCommand = dcbVor6Teilarbeit.GetDeleteCommand
            daVor6Teilarbeit.UpdateCommand = dcbVor6Teilarbeit.GetUpdateCommand
            'das kann ev. wenns in einem Form Insert Delete Updates gibt rausbleiben!
            daVor6Teilarbeit.InsertCommand.Connection = clsDbEPA.DBConnection1 'hinzugefügt
            daVor6Teilarbeit.DeleteCommand.Connection = clsDbEPA.DBConnection1 'hinzugefügt
            daVor6Teilarbeit.UpdateCommand.Connection = clsDbEPA.DBConnection1 'hinzugefügt
            daVor6Teilarbeit.Fill(dsStamm, "Vor6Teilarbeit")

            'die neue Relation zwischen Vor6Verfahren.IDVerfahren und Vor6Teilarbeit.IDVerfahren 
            'wird noch vor dem ugrBinden aktiviert

            parentCol(0) = dsStamm.Tables("Vor6Verfahren").Columns("IDHerkunft")
            parentCol(1) = dsStamm.Tables("Vor6Verfahren").Columns("IDVerfahren")
            childCol(0) = dsStamm.Tables("Vor6Teilarbeit").Columns("IDHerkunft")
            childCol(1) = dsStamm.Tables("Vor6Teilarbeit").Columns("IDVerfahren")
            ' This relation also creates constraints: (IDHerkunft, IDVerfahren) must be unique in
            ' Vor6Verfahren, and each Teilarbeit row needs a matching Verfahren row. A Teilarbeit
            ' row with IDHerkunft 2 and IDVerfahren 7 but no Verfahren (2, 7) makes Add throw.
            ' Deleting a Verfahren row in the dataset cascades to its Teilarbeit rows. parentCol
            ' and childCol need exactly two filled entries each.
            myDataRelation = dsStamm.Relations.Add("VerfahrenTeilarbeit", parentCol, childCol)

            ' ugrTA is bound through the VerfahrenTeilarbeit path, so it lists only the Teilarbeit
            ' rows of the Verfahren row that is current in ugrVerf.
            ugrVerf.SetDataBinding(dsStamm, "Vor6Verfahren")
            ugrTA.SetDataBinding(dsStamm, "Vor6Verfahren.VerfahrenTeilarbeit") 'relationale Verfahrens-TA-Tabelle

            '===============Vorhandene Lohnformen aufnehmen==============
            Lib_global.strsql = "SELECT IDLohn AS ID, " & clsDbEPA.strSprache & " AS Lohnform, Standard FROM DefM6Lohnform " & clsDbEPA.strStandardSort
            daLohnform = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daLohnform.Fill(dsStamm, "DefM6Lohnform")
            ' uddLohnform and ucbLohnform share one DataTable, with ID as the value and the
            ' language text as the display.
            uddLohnform.DataSource = dsStamm.Tables("DefM6Lohnform")
            uddLohnform.DisplayMember = "Lohnform"
            uddLohnform.ValueMember = "ID"
            ucbLohnform.DataSource = dsStamm.Tables("DefM6Lohnform")
            ucbLohnform.ValueMember = "ID"
            ucbLohnform.DisplayMember = "Lohnform"
            '============Vorhandene Maßeinheiten für Arbeitszeit aufnehmen============
            Lib_global.strsql = "SELECT IDEHZeitPK, IDMotormanuell, IDEHZeit, Leistung, " & clsDbEPA.strSprache & " AS Einheit FROM DefM6EinheitZeit ORDER BY IDMotormanuell, IDEHZeit "
            daDefM6EinheitZeit = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDefM6EinheitZeit.Fill(dsStamm, "DefM6EinheitZeit")
            uddEinheitZeit.DataSource = dsStamm.Tables("DefM6EinheitZeit")
            uddEinheitZeit.ValueMember = "IDEHZeitPK" 'für Vertikalreiter Zeitlohn Einheit aufzufinden
            uddEinheitZeit.DisplayMember = "Einheit"
            ucbLEH.DataSource = dsStamm.Tables("DefM6EinheitZeit")
            ucbLEH.ValueMember = "IDEHZeitPK"
            ucbLEH.DisplayMember = "Einheit"
            '============Vorhandene Maschinen aufnehmen (auch für Ausgaben bei Außendiensteinsätzen)============
            Lib_global.strsql = "SELECT IDMasch, Datum, MaschName, Mietsatz, FaellenAufarbeiten, Ruecken, Entrinden, Regie, Unternehmer, HerkunftID " & _
                                "FROM Def1Maschine " & _
                                "ORDER BY MaschName"
            ' One Def1Maschine table, ordered by MaschName, feeds four controls. ucbZTMietsatz
            ' uses the Mietsatz amount as both value and text, so two machines with the same rate
            ' show identical entries. ucbMasch, ucbStMasch and uddMasch return IDMasch and show
            ' MaschName.
            daDef1Maschine = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1Maschine.Fill(dsStamm, "Def1Maschine")

            ucbZTMietsatz.DataSource = dsStamm.Tables("Def1Maschine")
            ucbZTMietsatz.ValueMember = "Mietsatz"
            ucbZTMietsatz.DisplayMember = "Mietsatz"
            ucbMasch.DataSource = dsStamm.Tables("Def1Maschine")
            ucbMasch.ValueMember = "IDMasch"
            ucbMasch.DisplayMember = "MaschName"
            ucbStMasch.DataSource = dsStamm.Tables("Def1Maschine")
            ucbStMasch.ValueMember = "IDMasch"
            ucbStMasch.DisplayMember = "MaschName"
            uddMasch.DataSource = dsStamm.Tables("Def1Maschine")
            uddMasch.ValueMember = "IDMasch"
            uddMasch.DisplayMember = "MaschName"
            '============Vorhandene Begrenzungsarten aufnehmen============
            Lib_global.strsql = "SELECT IDBGArt AS ID, " & clsDbEPA.strSprache & " AS Begrenzungsart, Standard FROM DefM6Begrenzungsart " & clsDbEPA.strStandardSort
            daBegrenzungsart = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daBegrenzungsart.Fill(dsStamm, "DefM6Begrenzungsart")
            uddBegrenzungsart.DataSource = dsStamm.Tables("DefM6Begrenzungsart")
            uddBegrenzungsart.DisplayMember = "Begrenzungsart"
            uddBegrenzungsart.ValueMember = "ID"
            ucbBegr.DataSource = dsStamm.Tables("DefM6Begrenzungsart")
            ucbBegr.ValueMember = "ID"
            ucbBegr.DisplayMember = "Begrenzungsart"
            '============Vorhandene Tarife für Seillinie aufnehmen============
            Lib_global.strsql = "SELECT IDTarifSL AS ID, " & clsDbEPA.strSprache & " AS Tarif FROM Def1TarifSeillinie ORDER BY IDTarifSL"
            daTarifSeillinie = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daTarifSeillinie.Fill(dsStamm, "Def1TarifSeillinie")
            uddTarifSeillinie.DataSource = dsStamm.Tables("Def1TarifSeillinie")
            uddTarifSeillinie.DisplayMember = "Tarif"
            uddTarifSeillinie.ValueMember = "ID"
            ucbTarif.DataSource = dsStamm.Tables("Def1TarifSeillinie")
            ucbTarif.ValueMember = "ID"
            ucbTarif.DisplayMember = "Tarif"
            '============Vorhandene Klasse aufnehmen============
            Lib_global.strsql = "SELECT IDESTKl AS ID, ESTKlName, VonDm_cmoR, BisDm_cmoR FROM DefM6KlasseEST ORDER BY DefM6KlasseEST.IDESTKl"
            daDefM6KlasseEST = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDefM6KlasseEST.Fill(dsStamm, "DefM6KlasseEST")

            ' ucbHeKlasse and uddKlasseEST share DefM6KlasseEST; the selected row also carries the
            ' VonDm_cmoR and BisDm_cmoR limits.
            ucbHeKlasse.DataSource = dsStamm.Tables("DefM6KlasseEST")
            ucbHeKlasse.ValueMember = "ID"
            ucbHeKlasse.DisplayMember = "ESTKlName"
            uddKlasseEST.DataSource = dsStamm.Tables("DefM6KlasseEST")
            uddKlasseEST.ValueMember = "ID"
            uddKlasseEST.DisplayMember = "ESTKlName"

            '============Alle vorhandenen Baumarten aufnehmen============
            Lib_global.strsql = "SELECT IDBA, " & clsDbEPA.strSprache & " AS Baumart FROM Def1BaZuordnung ORDER BY IDBA"
            'allen anbieten
            daDef1BaZu = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            ' Def1BaZuordnungall has no IDBa > 0 filter, so unlike DefBaZu it also holds rows with
            ' zero or negative IDBa; ucbBauB and uddBaAll share it.
            daDef1BaZu.Fill(dsStamm, "Def1BaZuordnungall")
            ucbBauB.DataSource = dsStamm.Tables("Def1BaZuordnungall")
            ucbBauB.ValueMember = "IDBA"
            ucbBauB.DisplayMember = "Baumart"
            uddBaAll.DataSource = dsStamm.Tables("Def1BaZuordnungall")
            uddBaAll.ValueMember = "IDBA"
            uddBaAll.DisplayMember = "Baumart"

            '============Vorhandene Stundenlöhne aufnehmen============
            Lib_global.strsql = "SELECT IDStdLohn, StdLohn, " & clsDbEPA.strSprache & " AS Bezeichnung FROM Def1LohnStunde ORDER BY IDStdLohn"
            daDef1Lohnstunde = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1Lohnstunde.Fill(dsStamm, "Def1LohnStunde")
            ' Three controls share Def1LohnStunde; each shows the StdLohn amount and returns
            ' IDStdLohn as its value.
            ucbLohn.DataSource = dsStamm.Tables("Def1LohnStunde")
            ucbLohn.ValueMember = "IDStdLohn"
            ucbLohn.DisplayMember = "StdLohn"
            ucbLohnEST.DataSource = dsStamm.Tables("Def1LohnStunde")
            ucbLohnEST.ValueMember = "IDStdLohn"
            ucbLohnEST.DisplayMember = "StdLohn"
            uddLohnStd.DataSource = dsStamm.Tables("Def1LohnStunde")
            uddLohnStd.ValueMember = "IDStdLohn"
            uddLohnStd.DisplayMember = "StdLohn"

            '============Vorhandene Stückentlohnung aufnehmen============
            Lib_global.strsql = "SELECT Def1TarifStueck.IDTarifNr, Def1TarifStueck.Datum, Def1TarifStueck.TarifName, Def1TarifStueck.EinheitBezugID, DefM6EinheitBezug." & clsDbEPA.strSprache & " AS BezugEinheit," & _
                " Def1TarifStueck.EinheitStueckID, DefM6EinheitStueck." & clsDbEPA.strSprache & " AS StEinheit, Def1TarifStueck.MwSt, Def1TarifStueck.MwSt_pz, Def1TarifStueck.Bemerkung, Def1TarifStueck.HerkunftID," & _
                " Def1Forstamt.ForstamtName FROM Def1Forstamt INNER JOIN (DefM6EinheitBezug INNER JOIN (DefM6EinheitStueck INNER JOIN Def1TarifStueck ON DefM6EinheitStueck.IDEHStueck = Def1TarifStueck.EinheitStueckID)" & _
                " ON DefM6EinheitBezug.IDEHBezug = Def1TarifStueck.EinheitBezugID) ON Def1Forstamt.IDHerkunft = Def1TarifStueck.HerkunftID" & _
                " ORDER BY Def1TarifStueck.IDTarifNr, Def1TarifStueck.HerkunftID"
            'Der Bezug wird über den Tarifnamen hergestellt:
            daDef1TarifStueckAusw = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            ' The INNER JOINs drop any tariff whose HerkunftID, EinheitBezugID or EinheitStueckID
            ' has no row in Def1Forstamt, DefM6EinheitBezug or DefM6EinheitStueck; such a tariff
            ' appears in neither ucbStTarif nor uddTarifStueck.
            daDef1TarifStueckAusw.Fill(dsStamm, "Def1TarifStueckAusw")
            ucbStTarif.DataSource = dsStamm.Tables("Def1TarifStueckAusw")
            ucbStTarif.ValueMember = "IDTarifNr"
            ucbStTarif.DisplayMember = "TarifName"
            uddTarifStueck.DataSource = dsStamm.Tables("Def1TarifStueckAusw")
            uddTarifStueck.ValueMember = "IDTarifNr"
            uddTarifStueck.DisplayMember = "TarifName"


            'ucbStLK zum Auswählen der einzelnen Lohnkosten per Tarif
            Lib_global.strsql = "SELECT Def1TarifStueckWert.IDTarifNr, Def1TarifStueckWert.BezugVon, " & _
                                "Def1TarifStueckWert.BezugBis, " & _
                                "Def1TarifStueckWert.LohnKosten, Def1TarifStueckWert.Sachkosten," & _
                                " Def1TarifStueckWert.HerkunftID, Def1Forstamt.ForstamtName " & _
                                "FROM Def1Forstamt INNER JOIN Def1TarifStueckWert ON Def1Forstamt.IDHerkunft = Def1TarifStueckWert.HerkunftID " & _
                                "ORDER BY Def1TarifStueckWert.IDTarifNr, Def1TarifStueckWert.HerkunftID"
            ' ucbStLK returns LohnKosten itself as its value and text rather than a key. Its rows
            ' are ordered by IDTarifNr and HerkunftID and carry BezugVon and BezugBis. The INNER
            ' JOIN drops value rows without a Forstamt.
            daDef1TarifStueckWertAusw = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1TarifStueckWertAusw.Fill(dsStamm, "Def1TarifStueckWertAusw")
            ucbStLK.DataSource = dsStamm.Tables("Def1TarifStueckWertAusw")
            ucbStLK.ValueMember = "LohnKosten"
            ucbStLK.DisplayMember = "LohnKosten"

            '============Vorhandener Tarif für Zeitlohn aufnehmen============
            Lib_global.strsql = "SELECT  Def1TarifZeit.IDTarifNr, Def1TarifZeit.Datum, Def1TarifZeit.TarifName, Def1TarifZeit.MotormanuellID, " & _
            " Def1TarifZeit.EinheitBezugID, DefM6EinheitBezug." & clsDbEPA.strSprache & " AS BezugEinheit, Def1TarifZeit.EinheitZeitID, DefM6EinheitZeit." & clsDbEPA.strSprache & " AS StEinheit," & _
            " Def1TarifZeit.Bemerkung, Def1TarifZeit.HerkunftID," & _
            " Def1Forstamt.ForstamtName" & _
            " FROM Def1Forstamt INNER JOIN (DefM6EinheitBezug INNER JOIN (Def1TarifZeit" & _
            " LEFT JOIN DefM6EinheitZeit ON Def1TarifZeit.EinheitZeitID = DefM6EinheitZeit.IDEHZeitPK) ON" & _
            " DefM6EinheitBezug.IDEHBezug = Def1TarifZeit.EinheitBezugID) ON Def1Forstamt.IDHerkunft = Def1TarifZeit.HerkunftID" & _
            " ORDER BY Def1TarifZeit.IDTarifNr "

            ' Def1TarifZeit is LEFT JOINed to DefM6EinheitZeit through IDEHZeitPK, the same column
            ' uddEinheitZeit uses as its value. A tariff without a time unit therefore stays in
            ' the list with StEinheit null, while the INNER JOINs still drop tariffs without a
            ' Forstamt or Bezug row.
            daDef1TarifZeitAusw = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1TarifZeitAusw.Fill(dsStamm, "Def1TarifZeitAusw")
            ucbLZ.DataSource = dsStamm.Tables("Def1TarifZeitAusw")
            ' The tariff number is the value, as fillTA sets it and the save reads it (ZeitTarifID).
            ucbLZ.ValueMember = "IDTarifNr"
            ucbLZ.DisplayMember = "TarifName"

            '************************************************************************************************'
            '**********Motormanuell samt LeistungmMaschine & Arbeiterzahl einlesen***************************
            'wird je nach Auswahl aus dem Dropdown ucbLZ im Textbereich IDTarifNr Anzahl gezeigt ucbAnzahl
            'bzw. Arbeiteranzahl zu finden  ucbArbeiter(andere DS!)
            '************************************************************************************************'
            Lib_global.strsql = "SELECT Def1TarifZeitWert.IDTarifNr, Def1TarifZeitWert.BezugVon, Def1TarifZeitWert.BezugBis, Def1TarifZeitWert.WertLeistungMaschine, " & _
                                "Def1TarifZeitWert.WertArbeiter, Def1TarifZeitWert.WertMSaege, Def1TarifZeitWert.HerkunftID, Def1Forstamt.ForstamtName " & _
                                "FROM Def1Forstamt INNER JOIN Def1TarifZeitWert ON Def1Forstamt.IDHerkunft = Def1TarifZeitWert.HerkunftID " & _
                                "ORDER BY Def1TarifZeitWert.IDTarifNr, Def1TarifZeitWert.BezugVon, Def1TarifZeitWert.BezugBis "
            daDef1TarifZeitWertAusw = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daDef1TarifZeitWertAusw.Fill(dsStamm, "Def1TarifZeitWertAusw")
            ' ucbAnzahl and ucbArbeiter share one DataTable ordered by IDTarifNr, BezugVon and
            ' BezugBis. Each returns its own number, WertLeistungMaschine or WertArbeiter, as both
            ' value and text.
            ucbAnzahl.DataSource = dsStamm.Tables("Def1TarifZeitWertAusw")
            ucbAnzahl.ValueMember = "WertLeistungMaschine"
            ucbAnzahl.DisplayMember = "WertLeistungMaschine"
            ucbArbeiter.DataSource = dsStamm.Tables("Def1TarifZeitWertAusw")
            ucbArbeiter.ValueMember = "WertArbeiter"
            ucbArbeiter.DisplayMember = "WertArbeiter"

            '============Vorhandene Teilarbeiten aufnehmen============
            Lib_global.strsql = "SELECT IDTA AS ID, " & clsDbEPA.strSprache & " AS Teilarbeit, Motormanuell, FaellenAufarbeiten, Ruecken, Entrinden, EST, Energieholz FROM Def1Teilarbeit ORDER BY IDTA"
            daTeilarbeit = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daTeilarbeit.Fill(dsStamm, "Def1Teilarbeit")
            ' Besides the text, each Teilarbeit row carries the flags Motormanuell,
            ' FaellenAufarbeiten, Ruecken, Entrinden, EST and Energieholz, which can be read from
            ' the selected row of ucbTA or uddTeilarbeit.
            uddTeilarbeit.DataSource = dsStamm.Tables("Def1Teilarbeit")
            uddTeilarbeit.DisplayMember = "Teilarbeit"
            uddTeilarbeit.ValueMember = "ID"
            ucbTA.DataSource = dsStamm.Tables("Def1Teilarbeit")
            ucbTA.ValueMember = "ID"
            ucbTA.DisplayMember = "Teilarbeit"
            If ucbTA.Rows.Count > 0 Then ucbTA.ActiveRow = ucbTA.Rows(0)

            '============Vorhandene Einsatzarten für Lohnformen aufnehmen============
            'dynamischer Filter
            Lib_global.strsql = "SELECT IDEinart AS ID, " & clsDbEPA.strSprache & " AS Einsatzart, Standard FROM DefM6Einsatzart " & clsDbEPA.strStandardSort
            daEinsatzart = New OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daEinsatzart.Fill(dsStamm, "DefM6Einsatzart")
            uddEinsatzart.DataSource = dsStamm.Tables("DefM6Einsatzart")
            uddEinsatzart.DisplayMember = "Einsatzart"
            uddEinsatzart.ValueMember = "ID"
            ucbEinsatz.DataSource = dsStamm.Tables("DefM6Einsatzart")
            ucbEinsatz.ValueMember = "ID"
            ucbEinsatz.DisplayMember = "Einsatzart"
            ' intEinsatz takes the ID of the first Einsatzart row. With an empty list it keeps
            ' whatever value it had before; a null ID would make CInt throw and jump to the Catch
            ' block.
            If ucbEinsatz.Rows.Count > 0 Then
                ucbEinsatz.ActiveRow = ucbEinsatz.Rows(0)
                intEinsatz = CInt(ucbEinsatz.Rows(0).Cells("ID").Value)
            End If

            '******************************************************************
            '********Ende DB-Zugriffe und Preiskalkulationsgrundlagen *********
            '******************************************************************
            '=======Übergabe der Startwerte für intVerfHerkunft und intVerfID und Start mit TA-Kalkulation von VF=1================
            If ucbLZ.Rows.Count > 0 Then ucbLZ.ActiveRow = ucbLZ.Rows(0)
            If ucbStLK.Rows.Count > 0 Then ucbStLK.ActiveRow = ucbStLK.Rows(0)

            'Verfahrensaufbau und -anzeige
            If ugrVerf.Rows.Count > 0 Then
                ugrVerf.ActiveRow = ugrVerf.Rows(0)
                intVerfHerkunft = CInt(ugrVerf.ActiveRow.Cells("IDHerkunft").Value)
                intVerf = CInt(ugrVerf.ActiveRow.Cells("IDVerfahren").Value)
            End If
            ' Because ugrTA is bound through VerfahrenTeilarbeit, its rows are the Teilarbeit rows
            ' of the active Verfahren. With at least one row, intTA comes from the first, and
            ' fillTA runs after intVerfHerkunft, intVerf and intTA are set. With none, intArbID is
            ' set to 1 and clearTA runs instead.
            If ugrTA.Rows.Count > 0 Then
                ugrTA.ActiveRow = ugrTA.Rows(0)
                intTA = CInt(ugrTA.ActiveRow.Cells("IDTeilarbeit").Value) 'geholt wird vorerst die TA-Nummer des ersten Rows
                fillTA()
            Else
                intArbID = 1
                clearTA()
            End If

        Catch ex As System.Exception
            ' The Catch ends the load wherever the exception occurred: tables and bindings set up
            ' before it remain, everything after it is skipped, and the form opens after the
            ' message text has been shown.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex.Message)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub


End Class
