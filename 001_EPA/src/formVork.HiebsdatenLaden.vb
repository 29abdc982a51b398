' Loads every row for the ID selected in ucbHiebID from several tables into the shared DataSet
' dsvork and binds them to formVork's grids, combos and labels. loadBHDH fills six tables and
' gives five of them command-builder commands so edits can be written back. It links the M3Guete
' tables to M2BaKoll rows through composite-key relations and binds the grade editors once, on the
' first load that has M2BaKoll rows. loadLos fills a display list and the M4Los table. Both
' functions empty and refill the existing tables, open the shared connection if it is closed, and
' return False after showing any exception's message.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Partial Public Class formVork
    Inherits System.Windows.Forms.Form
#Region " Declarations "
    'Primary Key der Relation
    'Foreign Key der Relation
    'Primary Key der Relation
    'Foreign Key der Relation
    'Primary Key der Relation
    'Foreign Key der Relation
    'DataAdapters und CommandBuilders lokal deklarieren

#End Region

    ''' <summary>
    ''' Returns True unless a step throws. On an exception, the steps after it are skipped, so some
    ''' tables can stay empty or half-built.
    ''' </summary>
    Private Function loadBHDH() As Boolean
#Region " Dokumentation "
        ' clsPrg_ID = "L07 "
        ' clsArgument = "Funktion zum Datensätze laden."
#End Region
        Try
            loadBHDH = True
            uneBHD.Hide()
            ' Each table exists only after an earlier load. Clear keeps the DataTable object (and
            ' any relation on it) and only drops its rows, and the old adapter is disposed before
            ' a new one replaces it. Children are cleared before their parents: M3GueteStamm
            ' before M3GueteBHD, and both M3 tables before M2BaKoll. That way no constrained row
            ' is ever left pointing at a parent row that is already gone.
            If dsvork.Tables.Contains("M3GueteStamm") Then
                dsvork.Tables("M3GueteStamm").Clear()
                daM3GueteStamm.Dispose()
            End If
            If dsvork.Tables.Contains("M3GueteBHD") Then
                dsvork.Tables("M3GueteBHD").Clear()
                daM3GueteBHD.Dispose()
            End If
            If dsvork.Tables.Contains("M3GueteIL") Then
                dsvork.Tables("M3GueteIL").Clear()
                daM3GueteIL.Dispose()
            End If
            If dsvork.Tables.Contains("M2BHD") Then
                dsvork.Tables("M2BHD").Clear()
                daM2BHD.Dispose()
            End If
            If dsvork.Tables.Contains("M2Hoehe") Then
                dsvork.Tables("M2Hoehe").Clear()
                daM2Hoehe.Dispose()
            End If
            If dsvork.Tables.Contains("M2BaKoll") Then
                dsvork.Tables("M2BaKoll").Clear()
                daM2BaKoll.Dispose()
            End If
            ' The connection is shared through clsDbEPA and is opened only when closed. This
            ' function never closes it.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            ' OleDb binds '?' placeholders by position, so the name "IDHieb" given to AddWithValue
            ' below does not matter. Only its value, ucbHiebID.Value, filters the rows.
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, HoehenArtID, mBHD_cmmR, mHoehe_m, SLaenge, EinheitSLID, HStufeID, FStufeID, " _
                     & " SchaetzartID, Aushieb, EinheitAushiebID, VerteilungsbreiteID, BHDVonBis, BHDAbrundenID, MessHoehe_m, KurvenNr, EKluppe, " _
                     & " BaumIDfremd, M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, M3_KbruchAnt_pz, M3_BHDMin_cmmR, M3_AzopfMin_cmmR, " _
                     & " M3_BHDMax_cmmR, M3_AzopfMax_cmmR, M3_TLaenge_m, M3_KroneNutz_pz, M3_GueteLaengeID, BHDvon, BHDbis " _
                     & " FROM M2BaKollInfo WHERE (IDHieb = ?)" & " ORDER BY IDBa, IDKollektiv"
            daM2BaKoll = New Oledb.OledbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM2BaKoll.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            ' AddWithKey makes Fill copy the source table's primary key into the DataTable. Rows
            ' with a key already present then replace their old copies instead of being added a
            ' second time.
            daM2BaKoll.MissingSchemaAction = MissingSchemaAction.AddWithkey
            ' The command builder derives the insert, update and delete SQL from this single-table
            ' SELECT. Each Get… call returns a generated command, which is stored in the adapter
            ' and pointed at the shared connection.
            dcbM2BaKoll = New Oledb.OledbCommandBuilder(daM2BaKoll)
            daM2BaKoll.InsertCommand = dcbM2BaKoll.GetInsertCommand
            daM2BaKoll.UpdateCommand = dcbM2BaKoll.GetUpdateCommand
            daM2BaKoll.DeleteCommand = dcbM2BaKoll.GetDeleteCommand
            daM2BaKoll.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM2BaKoll.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM2BaKoll.DeleteCommand.Connection = clsDbEPA.DBConnection1
            ' M2BaKoll is filled before any M3Guete table. Once the relations exist, child rows
            ' need their parent row already present when they arrive.
            daM2BaKoll.Fill(dsvork, "M2BaKoll")
            ugrBHDuH.DataSource = dsvork.Tables("M2BaKoll")
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, BHD_cmmR, AstfreieSL_m, Anzahl FROM M2BHD" _
                     & " WHERE (IDHieb = ?)"
            ' The same pattern is used for M2BHD: a parameterised select by ID, key-aware fill and
            ' generated write commands, bound to ugrBHDVert. This select has no ORDER BY, so rows
            ' come in the order the provider returns them.
            daM2BHD = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM2BHD.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daM2BHD.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM2BHD = New OleDb.OleDbCommandBuilder(daM2BHD)
            daM2BHD.InsertCommand = dcbM2BHD.GetInsertCommand
            daM2BHD.DeleteCommand = dcbM2BHD.GetDeleteCommand
            daM2BHD.UpdateCommand = dcbM2BHD.GetUpdateCommand
            daM2BHD.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM2BHD.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM2BHD.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM2BHD.Fill(dsvork, "M2BHD")
            ugrBHDVert.DataSource = dsvork.Tables("M2BHD")
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, BHD_cmmR, Hoehe_m " _
               & " FROM M2Hoehe WHERE (IDHieb = ?)" & " ORDER BY IDHieb, IDBa, IDKollektiv, IDBHD"
            ' M2Hoehe is ordered by the full key including IDBHD, so ugrHoehe lists the height
            ' rows of each species-collective in IDBHD order.
            daM2Hoehe = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM2Hoehe.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daM2Hoehe.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM2Hoehe = New OleDb.OleDbCommandBuilder(daM2Hoehe)
            daM2Hoehe.InsertCommand = dcbM2Hoehe.GetInsertCommand
            daM2Hoehe.DeleteCommand = dcbM2Hoehe.GetDeleteCommand
            daM2Hoehe.UpdateCommand = dcbM2Hoehe.GetUpdateCommand
            daM2Hoehe.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM2Hoehe.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM2Hoehe.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM2Hoehe.Fill(dsvork, "M2Hoehe")
            ugrHoehe.DataSource = dsvork.Tables("M2Hoehe")

            ' The first M2BaKoll row is activated and selected in ugrBHDuH, but only when the load
            ' returned rows. On an empty result, Rows(0) would throw and the load would end as
            ' False.
            If dsvork.Tables("M2BaKoll").Rows.Count > 0 Then
                ugrBHDuH.ActiveRow = ugrBHDuH.Rows(0)
                ugrBHDuH.ActiveRow.Selected = True
            End If

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual  FROM M3GueteBHD" _
                       & " WHERE (IDHieb = ?)" _
                       & " ORDER BY IDHieb, IDBa, IDKollektiv, IDBHD"
            ' M3GueteBHD has the extra key column IDBHD. One M2BaKoll row can therefore own
            ' several grade rows, one per IDBHD.
            daM3GueteBHD = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM3GueteBHD.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daM3GueteBHD.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM3GueteBHD = New OleDb.OleDbCommandBuilder(daM3GueteBHD)
            daM3GueteBHD.InsertCommand = dcbM3GueteBHD.GetInsertCommand
            daM3GueteBHD.DeleteCommand = dcbM3GueteBHD.GetDeleteCommand
            daM3GueteBHD.UpdateCommand = dcbM3GueteBHD.GetUpdateCommand
            daM3GueteBHD.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteBHD.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteBHD.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteBHD.Fill(dsvork, "M3GueteBHD")

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, StammAnt_pz, GueteID1, Laenge1_m, " _
                   & "  GueteID2, Laenge2_m, GueteID3  FROM M3GueteStamm" _
                   & " WHERE (IDHieb = ?)" _
                   & " ORDER BY IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll"
            ' M3GueteStamm adds IDGueteKoll to the key. Each M3GueteBHD row can own several of
            ' these rows, which are matched on four columns by the relation built below.
            daM3GueteStamm = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM3GueteStamm.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daM3GueteStamm.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM3GueteStamm = New OleDb.OleDbCommandBuilder(daM3GueteStamm)
            daM3GueteStamm.InsertCommand = dcbM3GueteStamm.GetInsertCommand
            daM3GueteStamm.DeleteCommand = dcbM3GueteStamm.GetDeleteCommand
            daM3GueteStamm.UpdateCommand = dcbM3GueteStamm.GetUpdateCommand
            daM3GueteStamm.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteStamm.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteStamm.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteStamm.Fill(dsvork, "M3GueteStamm")

            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, IDHerkunft, IDGQual " _
                     & " FROM M3GueteIL" _
                     & " WHERE (IDHieb = ?)" _
                     & " ORDER BY IDHieb, IDBa, IDKollektiv"
            ' M3GueteIL is keyed like M2BaKoll plus IDGuete. It becomes a second child table of
            ' M2BaKoll.
            daM3GueteIL = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daM3GueteIL.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daM3GueteIL.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM3GueteIL = New OleDb.OleDbCommandBuilder(daM3GueteIL)
            daM3GueteIL.InsertCommand = dcbM3GueteIL.GetInsertCommand
            daM3GueteIL.DeleteCommand = dcbM3GueteIL.GetDeleteCommand
            daM3GueteIL.UpdateCommand = dcbM3GueteIL.GetUpdateCommand
            daM3GueteIL.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteIL.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteIL.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daM3GueteIL.Fill(dsvork, "M3GueteIL")


            ' The relation matches on three columns (IDHieb, IDBa, IDKollektiv). A row of M2BaKoll
            ' with IDHieb 5, IDBa 2 and IDKollektiv 1 owns exactly the M3GueteIL rows carrying
            ' those same three values. With default settings, adding the relation also puts a
            ' unique constraint on these parent columns and a foreign-key constraint on the child.
            ' Duplicate parent keys, or child rows without a parent, make Add throw, and the
            ' function returns False.
            If Not dsvork.Relations.Contains("M2BaKollM3GueteIL") Then
                parentCol2(0) = dsvork.Tables("M2BaKoll").Columns("IDHieb")
                parentCol2(1) = dsvork.Tables("M2BaKoll").Columns("IDBa")
                parentCol2(2) = dsvork.Tables("M2BaKoll").Columns("IDKollektiv")

                childCol2(0) = dsvork.Tables("M3GueteIL").Columns("IDHieb")
                childCol2(1) = dsvork.Tables("M3GueteIL").Columns("IDBa")
                childCol2(2) = dsvork.Tables("M3GueteIL").Columns("IDKollektiv")

                myDataRelation = New DataRelation("M2BaKollM3GueteIL", parentCol2, childCol2)
                dsvork.Relations.Add(myDataRelation)
            End If


            ' This relation has the same three-column match, from M2BaKoll to M3GueteBHD. Binding
            ' paths below reach the grade rows of the current species-collective through its name,
            ' "M2BaKollM3GueteBHD".
            If Not dsvork.Relations.Contains("M2BaKollM3GueteBHD") Then
                parentCol1(0) = dsvork.Tables("M2BaKoll").Columns("IDHieb")
                parentCol1(1) = dsvork.Tables("M2BaKoll").Columns("IDBa")
                parentCol1(2) = dsvork.Tables("M2BaKoll").Columns("IDKollektiv")

                childCol1(0) = dsvork.Tables("M3GueteBHD").Columns("IDHieb")
                childCol1(1) = dsvork.Tables("M3GueteBHD").Columns("IDBa")
                childCol1(2) = dsvork.Tables("M3GueteBHD").Columns("IDKollektiv")

                myDataRelation = New DataRelation("M2BaKollM3GueteBHD", parentCol1, childCol1)
                dsvork.Relations.Add(myDataRelation)
            End If

            ' The relations and all control bindings are created only once. Later
            ' loads refill the same DataTable objects, so the relations stay valid. Adding a
            ' second binding to the same control property would throw.
            If Not dsvork.Relations.Contains("M3GueteBHDM3GueteStamm") Then
                ' The fourth column, IDBHD, narrows the match. An M3GueteStamm row belongs only to
                ' the M3GueteBHD row with the same IDHieb, IDBa, IDKollektiv and IDBHD.
                parentCol3(0) = dsvork.Tables("M3GueteBHD").Columns("IDHieb")
                parentCol3(1) = dsvork.Tables("M3GueteBHD").Columns("IDBa")
                parentCol3(2) = dsvork.Tables("M3GueteBHD").Columns("IDKollektiv")
                parentCol3(3) = dsvork.Tables("M3GueteBHD").Columns("IDBHD")

                childCol3(0) = dsvork.Tables("M3GueteStamm").Columns("IDHieb")
                childCol3(1) = dsvork.Tables("M3GueteStamm").Columns("IDBa")
                childCol3(2) = dsvork.Tables("M3GueteStamm").Columns("IDKollektiv")
                childCol3(3) = dsvork.Tables("M3GueteStamm").Columns("IDBHD")

                myDataRelation = New DataRelation("M3GueteBHDM3GueteStamm", parentCol3, childCol3)
                dsvork.Relations.Add(myDataRelation)
            End If
            ' Mono's BindingContext binds a path through a relation only while the parent table has
            ' a current row, so the bindings wait for the first load with a species-collective.
            If ugrGute.DataSource Is Nothing AndAlso dsvork.Tables("M2BaKoll").Rows.Count > 0 Then
                ' The grid and the editors below all use dsvork with paths starting at M2BaKoll.
                ' .NET's BindingContext compares data members without regard to case, so "M2BAKoll"
                ' and "M2BaKoll" share one position and the editors follow the grid's current row;
                ' Mono's tells them apart, so the labels take the table's own spelling (the
                ' editors' stand-ins turn their paths into it).
                ugrGute.SetDataBinding(dsvork, "M2BAKoll")
                ' Each editor reads and writes one column of the M2BaKoll row current in ugrGute.
                ' An edit here changes the DataTable row, which daM2BaKoll's generated update
                ' command can later write back.
                ucbGutBA.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.IDBa")
                uneKollG.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.IDKollektiv")
                ' This path runs through the relation, so ucbgutQual shows IDGQual of the current
                ' M2BaKoll row's current M3GueteBHD child, not a column of M2BaKoll itself.
                ucbgutQual.DataBindings.Add("Value", ugrGute.DataSource, "M2BaKoll.M2BaKollM3GueteBHD.IDGQual")
                ' The labels are bound to Text, so mHoehe_m and the BHD limits are shown as text
                ' but cannot be edited here.
                lblmHoeh.DataBindings.Add("Text", ugrGute.DataSource, "M2BaKoll.mHoehe_m")
                ucbexlang.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_XholzBHD_cmmR")
                ucbeStpr.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_XholzAnteil_pz")
                ucbeStLang.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_XholzLaenge_m")
                ucbeKrBr.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_KbruchAnt_pz")
                lblBHDvG.DataBindings.Add("Text", ugrGute.DataSource, "M2BaKoll.M3_BHDMin_cmmR")
                ucbeBHDv.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_AZopfMin_cmmR")
                lblBHDbG.DataBindings.Add("Text", ugrGute.DataSource, "M2BaKoll.M3_BHDMax_cmmR")
                ucbeBHDb.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_AZopfMax_cmmR")
                ucbeTransl.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_TLaenge_m")
                ucbeKroneNz.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_KroneNutz_pz")
                ucbGutLang.DataBindings.Add("Value", ugrGute.DataSource, "M2BAKoll.M3_GueteLaengeID")
                ' lblGBHDshow follows the same child list as ucbgutQual. It shows IDBHD of the
                ' selected grade row of the current species-collective.
                lblGBHDshow.DataBindings.Add("Text", ugrGute.DataSource, "M2BaKoll.M2BaKollM3GueteBHD.IDBHD")
                ' A species-collective without grades shows no class. Mono leaves a bound control as
                ' it was when its list has no current row (.NET empties it).
                AddHandler BindingContext(dsvork, "M2BaKoll.M2BaKollM3GueteBHD").PositionChanged, Sub(s, e) If CType(s, BindingManagerBase).Position < 0 Then lblGBHDshow.Text = ""
                ugrGutIL.DataSource = dsvork.Tables("M3GueteIL")
                ' SetDataBinding with the relation path replaces the plain table source assigned
                ' on the line before. ugrGutIL then lists only the M3GueteIL rows of the M2BaKoll
                ' row current in ugrGute, and switches when that row changes.
                ugrGutIL.SetDataBinding(dsvork, "M2BaKoll.M2BaKollM3GueteIL")
            End If

        Catch ex As Exception
            ' The message is the only report of the failure. Callers learn of it only through the
            ' False result.
            MsgBox(ex.Message)
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills the BALos list and the M4Los table for the ID in ucbHiebID. Returns True unless a step
    ''' throws, in which case it shows the message and returns False.
    ''' </summary>
    Private Function loadLos() As Boolean
#Region " Dokumentation "
        ' clsPrg_ID = "L09 "
        ' clsArgument = "Funktion zum Datensätze laden."
#End Region
        Try
            loadLos = True
            ' BALos and M4Los are emptied and their old adapters disposed only when an earlier
            ' call created the tables. On the first call, neither adapter is touched.
            If dsvork.Tables.Contains("BALos") Then
                dsvork.Tables("BALos").Clear()
                daBaLos.Dispose()
            End If
            If dsvork.Tables.Contains("M4Los") Then
                dsvork.Tables("M4Los").Clear()
                daSorti.Dispose()
            End If

            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            ' The display column is chosen at run time from clsDbEPA.strSprache and aliased as
            ' Baumart. DisplayMember can then stay fixed whichever column is read. The query
            ' returns one row per M2BaKollInfo row of the ID, so an IDBa with collectives 1 and 2
            ' appears twice in the list.
            Lib_global.strsql = "SELECT Def1BaZuordnung." & clsDbEPA.strSprache _
                       & " As Baumart, M2BaKollInfo.IDKollektiv, Def1BaZuordnung.NbLb, M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa  " _
                       & " FROM (M2BaKollInfo INNER JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa) " _
                       & " WHERE ((M2BaKollInfo.IDHieb)= ?)" _
                       & " ORDER BY Def1BaZuordnung.IDBa, M2BaKollInfo.IDKollektiv "
            ' BALos comes from a join and only feeds the combo. It therefore gets no command
            ' builder, no write commands and no key schema.
            daBaLos = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daBaLos.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daBaLos.Fill(dsvork, "BALos")
            ucbBaLos.DataSource = dsvork.Tables("BALos")
            ' The combo's value is IDBa alone. Two list entries with the same IDBa but different
            ' IDKollektiv give the same Value.
            ucbBaLos.ValueMember = "IDBa"
            ucbBaLos.DisplayMember = "Baumart"


            ' The condition IDLosNr > 0 keeps rows with IDLosNr 0 or below out of the table. For
            ' example, a row with IDLosNr 0 is never loaded, so it cannot be shown, changed or
            ' deleted through ugrLose.
            Lib_global.strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, Sortiment, " _
                 & " HKSSorteID, Prioritaet, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " _
                 & " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " _
                 & " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " _
                 & " DmDzmRind, DfMin_cm, DfMax_cm, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " _
                 & " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, MengeMin, MengeMax, IDSortiment " _
                 & " FROM M4Los WHERE (IDHieb = ?)" _
                 & " AND (IDLosNr > 0)" _
                 & " ORDER BY " _
                   & " IDBa, IDKollektiv, IDLosNr "
            daSorti = New OleDb.OleDbDataAdapter(Lib_global.strsql, clsDbEPA.DBConnection1)
            daSorti.SelectCommand.Parameters.AddWithValue("IDHieb", ucbHiebID.Value)
            daSorti.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' As in loadBHDH, the builder derives M4Los's insert, update and delete commands from
            ' this select. The generated commands are then given the shared connection.
            dcbSorti = New OleDb.OleDbCommandBuilder(daSorti)
            daSorti.InsertCommand = dcbSorti.GetInsertCommand
            daSorti.DeleteCommand = dcbSorti.GetDeleteCommand
            daSorti.UpdateCommand = dcbSorti.GetUpdateCommand
            daSorti.InsertCommand.Connection = clsDbEPA.DBConnection1
            daSorti.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daSorti.UpdateCommand.Connection = clsDbEPA.DBConnection1
            daSorti.Fill(dsvork, "M4Los")
            ' ugrLose is bound straight to the refilled table. Its rows follow the ORDER BY of
            ' IDBa, IDKollektiv and IDLosNr.
            ugrLose.DataSource = dsvork.Tables("M4Los")
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
        End Try
    End Function

#Region " Windows Form Designer generated code "


#Region " Designer Variablen "

#End Region

#End Region


End Class
