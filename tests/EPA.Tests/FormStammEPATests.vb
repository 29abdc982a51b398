Imports System.Reflection

Public Class FormStammEPATests

    Private Shared Function Tabelle(ByVal frm As formStammEPA) As DataTable
        ' Unwraps the grid's binding: dgvEHDef is bound to a BindingSource whose DataSource is the
        ' DataTable of the table now chosen, and the casts throw if the grid is bound any other
        ' way.
        Return CType(CType(frm.dgvEHDef.DataSource, BindingSource).DataSource, DataTable)
    End Function

    ''' <summary>A click into a cell (a row header for column -1), as a mouse button press reaches the grid.</summary>
    Private Shared Sub Klicken(ByVal dgv As DataGridView, ByVal intZeile As Integer, ByVal intSpalte As Integer)
        ' With column -1 the whole row's rectangle is used, whose left edge is the row header, so
        ' the offset of 5 pixels lands in the header. If the cell is not displayed, the rectangle
        ' is empty and the press lands near the grid's top-left corner.
        Dim rect As Drawing.Rectangle = If(intSpalte < 0, dgv.GetRowDisplayRectangle(intZeile, False), dgv.GetCellDisplayRectangle(intSpalte, intZeile, False))
        Dim mea As New MouseEventArgs(MouseButtons.Left, 1, rect.X + 5, rect.Y + 5, 0)
        ' The non-public Select(directed, forward) moves the focus as a user would, so the Leave
        ' and Validating of the control that had the focus run before the press. Taste needs this,
        ' since it only sends keys while the grid contains the focus.
        GetType(Control).GetMethod("Select", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Boolean), GetType(Boolean)}, Nothing).Invoke(dgv, {True, True})
        ' OnMouseDown and OnMouseUp are protected and are reached through reflection. The grid
        ' hit-tests the coordinates in mea, so a wrong rectangle means a click on some other cell.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, {mea})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, {mea})
        ' Lets queued messages run (for example an editing control being shown) before the next
        ' step reads the grid.
        Application.DoEvents()
    End Sub

    ''' <summary>A button clicked: it takes the focus first, and is clicked only where the grid lets the focus go.</summary>
    Private Shared Sub Druecken(ByVal btn As Button)
        GetType(Control).GetMethod("Select", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Boolean), GetType(Boolean)}, Nothing).Invoke(btn, {True, True})
        ' If validation kept the focus elsewhere, ActiveControl is not the button and no click
        ' happens, so a save that a real click could not trigger is not triggered here either.
        If btn.FindForm().ActiveControl Is btn Then btn.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Two clicks into a cell: the second edits it (and opens a lookup's list).</summary>
    Private Shared Sub Bearbeiten(ByVal dgv As DataGridView, ByVal intZeile As Integer, ByVal intSpalte As Integer)
        Klicken(dgv, intZeile, intSpalte)
        Klicken(dgv, intZeile, intSpalte)
    End Sub

    ''' <summary>A key pressed: the grid gets it only while it (or its edit box) has the keyboard focus.</summary>
    Private Shared Sub Taste(ByVal dgv As DataGridView, ByVal taste As Keys)
        ' ProcessDataGridViewKey is the grid's own key dispatch (F2, Tab, Escape, Delete, arrows).
        ' Without the focus the key is dropped silently, and only a later assertion shows it.
        If dgv.ContainsFocus Then GetType(DataGridView).GetMethod("ProcessDataGridViewKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, {New KeyEventArgs(taste)})
        Application.DoEvents()
    End Sub

    ''' <summary>A key as it first reaches a control (its KeyDown, before the grid or edit box handles it).</summary>
    Private Shared Sub TasteAb(ByVal ctl As Control, ByVal taste As Keys)
        ' No DoEvents here; callers that need queued work done call it themselves.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {New KeyEventArgs(taste)})
    End Sub

    ''' <summary>The form on fresh databases, showing the table EHDefHiebskennung.</summary>
    Private Shared Function Hiebskennungen() As formStammEPA
        ' The database is reset before the form is created, because the form reads its tables when
        ' it is shown. Show creates the handles and binds the grid, and only then does checking
        ' the option switch the table.
        TestDb.Frisch()
        Dim frm As New formStammEPA
        frm.Show()
        frm.optEHDefHiebskennung.Checked = True
        Return frm
    End Function

    <Fact>
    Public Sub EachTable_ShowsItsRowsWithLookupsByName()
        TestDb.Frisch()
        Using frm As New formStammEPA
            frm.Show()
            ' Each option switches the grid to its table, and the fresh database must give every
            ' table at least one row.
            For Each opt As RadioButton In {frm.optEHDefHiebskennung, frm.optEHDefBehandlungseinheit, frm.optEHDefBHT,
                                            frm.optEHDefFoA98, frm.optEHDefAltersindex, frm.optEHDefAltersindexzuBHT}
                opt.Checked = True
                Assert.True(Tabelle(frm).Rows.Count > 0, opt.Name)
            Next
            ' Back to Hiebskennung, because the colbxBHE lookup column belongs to that table.
            frm.optEHDefHiebskennung.Checked = True
            Dim colBHE As DataGridViewComboBoxColumn = CType(frm.dgvEHDef.Columns("colbxBHE"), DataGridViewComboBoxColumn)
            Assert.Equal("BHENamelang", colBHE.DisplayMember)
            ' FormattedValue is the lookup's display text, so this checks that the stored ID is
            ' shown by its long name.
            Assert.Equal("Behandlungseinheit Fichte", frm.dgvEHDef.Rows(0).Cells("colbxBHE").FormattedValue.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesAddedChangedAndDeletedRows()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dt As DataTable = Tabelle(frm)
            ' Taken before one row is added and one deleted, so the database must end with this
            ' same count.
            Dim intAnzahl As Integer = dt.Rows.Count
            Dim rowNeu As DataRow = dt.NewRow()
            rowNeu("IDHiebskennung") = 900 : rowNeu("Hiebskennung") = "4711"
            ' The foreign keys are copied from an existing row so that the new row refers only to
            ' lookups that exist.
            rowNeu("BHEID") = dt.Rows(0)("BHEID") : rowNeu("BHTID") = dt.Rows(0)("BHTID") : rowNeu("FoA98ID") = dt.Rows(0)("FoA98ID")
            dt.Rows.Add(rowNeu)
            Dim objGeaendert As Object = dt.Rows(0)("IDHiebskennung")
            dt.Rows(0)("Hiebskennung") = "815"
            Dim objGeloescht As Object = dt.Rows(1)("IDHiebskennung")
            dt.Rows(1).Delete()
            frm.btnSpeichern.PerformClick()

            Dim dtDb As DataTable = clsDataEPA.GetDefHiebKennung()
            Assert.Equal("4711", dtDb.Rows.Find(900)("Hiebskennung").ToString())
            Assert.Equal("815", dtDb.Rows.Find(objGeaendert)("Hiebskennung").ToString())
            Assert.Null(dtDb.Rows.Find(objGeloescht))
            Assert.Equal(intAnzahl, dtDb.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Lookup_PickedFromTheListOrByKeys_IsSavedAndTheCursorMovesOn()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            Dim intBHT As Integer = dgv.Columns("colbxBHT").Index
            Bearbeiten(dgv, 10, intBHT)
            Dim cbx As ComboBox = CType(dgv.EditingControl, ComboBox)
            ' The combo editing control starts on the cell's own value.
            Assert.Equal(dgv.CurrentCell.Value, cbx.SelectedValue)
            ' the list's entry Altdurchforstung picked, as its mouse click picks it
            cbx.SelectedValue = 3S
            ' Setting SelectedValue in code does not raise SelectionChangeCommitted, so it is
            ' raised here, as a pick by mouse raises it.
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cbx, {EventArgs.Empty})
            cbx.DroppedDown = False
            Application.DoEvents()
            ' Leaving for row 2 ends the edit of row 10 and commits the picked value to the row.
            Klicken(dgv, 2, 1)
            Assert.Equal(2, dgv.CurrentCell.RowIndex)
            ' by keyboard alone: F2, Down in the list, Tab (the first Tab ends the edit, the second moves on)
            Klicken(dgv, 11, intBHT)
            Taste(dgv, Keys.F2)
            ' Down goes to the combo's KeyDown, where the list changes its entry; through the grid
            ' it would move to another row.
            TasteAb(dgv.EditingControl, Keys.Down)
            Taste(dgv, Keys.Tab)
            Taste(dgv, Keys.Tab)
            Assert.Equal(intBHT + 1, dgv.CurrentCell.ColumnIndex)
            frm.btnSpeichern.PerformClick()
            ' Rows 10 and 11 hold keys 31 and 32; both paths must have stored BHT 3.
            Assert.Equal(3S, clsDataEPA.GetDefHiebKennung().Rows.Find(31S)("BHTID"))
            Assert.Equal(3S, clsDataEPA.GetDefHiebKennung().Rows.Find(32S)("BHTID"))
        End Using
    End Sub

    <Fact>
    Public Sub Delete_AfterAnEditLeftByEscape_RemovesTheRow()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            Bearbeiten(dgv, 0, 1)
            ' Escape cancels the edit of row 0 before the row is selected for deleting.
            Taste(dgv, Keys.Escape)
            Klicken(dgv, 2, 1)
            ' A click on the row header selects the whole row, so that Delete removes row 2 (key
            ' 13).
            Klicken(dgv, 2, -1)
            Taste(dgv, Keys.Delete)
            frm.btnSpeichern.PerformClick()
            Assert.Null(clsDataEPA.GetDefHiebKennung().Rows.Find(13S))
        End Using
    End Sub

    <Fact>
    Public Sub LastRow_Deleted_IsSaved_AndTheGridAndTheTableChoiceKeepWorking()
        Using frm As formStammEPA = Hiebskennungen()
            ' BHT is the table here; row 4 is its last row in the fresh database.
            frm.optEHDefBHT.Checked = True
            Dim dgv As DataGridView = frm.dgvEHDef
            Klicken(dgv, 4, 1)
            Klicken(dgv, 4, -1)
            ' Delete as its key reaches the grid (KeyDown first)
            TasteAb(dgv, Keys.Delete)
            Application.DoEvents()
            Klicken(dgv, 2, 1)
            Druecken(frm.btnSpeichern)
            ' Four rows remain in the database after the save. The grid shows 5: the four data
            ' rows plus the add row.
            Assert.Equal(4, clsDataEPA.GetDefBHT().Rows.Count)
            Assert.Equal(5, dgv.Rows.Count)
            frm.optEHDefFoA98.Checked = True
            ' Refresh paints at once, so a paint that fails on the changed table fails inside this
            ' test.
            frm.Refresh()
        End Using
    End Sub

    <Fact>
    Public Sub LastRow_Deleted_ThenANewRow_IsSavedWithTheKeyAfterIt()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            ' Row 14 is the last row, key 35.
            Klicken(dgv, 14, -1)
            TasteAb(dgv, Keys.Delete)
            Application.DoEvents()
            Klicken(dgv, dgv.NewRowIndex, 0)
            Bearbeiten(dgv, dgv.CurrentCell.RowIndex, 1)
            dgv.EditingControl.Text = "4711"
            ChainHieb.OhneMsgBox(Sub() Druecken(frm.btnSpeichern))
            Assert.Null(clsDataEPA.GetDefHiebKennung().Rows.Find(35S))
            Assert.Equal("4711", clsDataEPA.GetDefHiebKennung().Rows.Find(36S)("Hiebskennung").ToString())
            ' The new row takes key 36, after the deleted 35, not 35 again. It now sits at index
            ' 14, and with the add row the grid has 15 rows.
            Assert.Equal(36S, dgv.Rows(14).Cells(0).Value)
            Assert.Equal(15, dgv.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AddRow_TypedInto_IsSavedWithTheNextKey_AndTheAddRowComesBack()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            Klicken(dgv, dgv.NewRowIndex, 0)
            Bearbeiten(dgv, dgv.CurrentCell.RowIndex, 1)
            dgv.EditingControl.Text = "4711"
            ' Leaving the add row for row 2 commits it to the table before the save.
            Klicken(dgv, 2, 1)
            frm.btnSpeichern.PerformClick()
            Assert.Equal("4711", clsDataEPA.GetDefHiebKennung().Rows.Find(36S)("Hiebskennung").ToString())
            ' After the save the add row is again just past the last table row.
            Assert.Equal(Tabelle(frm).Rows.Count, dgv.NewRowIndex)
        End Using
    End Sub

    <Fact>
    Public Sub RowStillInEdit_SavedFromWithinIt_ReachesTheDatabase()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            Bearbeiten(dgv, 0, 1)
            dgv.EditingControl.Text = "815"
            ' Saved while the cell is still in edit; Druecken only clicks if the grid lets the
            ' focus go.
            Druecken(frm.btnSpeichern)
            Klicken(dgv, dgv.NewRowIndex, 0)
            Bearbeiten(dgv, dgv.CurrentCell.RowIndex, 1)
            dgv.EditingControl.Text = "4711"
            Druecken(frm.btnSpeichern)
            Assert.Equal("815", clsDataEPA.GetDefHiebKennung().Rows.Find(11S)("Hiebskennung").ToString())
            Assert.Equal("4711", clsDataEPA.GetDefHiebKennung().Rows.Find(36S)("Hiebskennung").ToString())
        End Using
    End Sub

    <Fact>
    Public Sub AltS_WithALookupInEdit_SavesTheRow_AndTheGridKeepsItsRows()
        Using frm As formStammEPA = Hiebskennungen()
            Dim dgv As DataGridView = frm.dgvEHDef
            Bearbeiten(dgv, 0, 1)
            dgv.EditingControl.Text = "815"
            Klicken(dgv, 1, dgv.Columns("colbxBHT").Index)
            Taste(dgv, Keys.F2)
            TasteAb(dgv.EditingControl, Keys.Down)
            ' Alt+S, as its key reaches the form from the focused edit box
            GetType(Control).GetMethod("ProcessDialogChar", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv.EditingControl, {"s"c})
            ' One more than the table's rows, which is the add row alone, so the save lost no rows
            ' and added none twice.
            Assert.Equal(Tabelle(frm).Rows.Count + 1, dgv.Rows.Count)
            Assert.Equal("815", clsDataEPA.GetDefHiebKennung().Rows.Find(11S)("Hiebskennung").ToString())
            ' Row 1 (key 12) got BHT 3 from its open lookup, and row 0 (key 11) kept its typed
            ' text, both in the same save.
            Assert.Equal(3S, clsDataEPA.GetDefHiebKennung().Rows.Find(12S)("BHTID"))
        End Using
    End Sub

    <Fact>
    Public Sub EmptiedCell_KeepsItsRowWithTheRowError_AndIsNotSaved()
        Using frm As formStammEPA = Hiebskennungen()
            frm.optEHDefBehandlungseinheit.Checked = True
            Dim dgv As DataGridView = frm.dgvEHDef
            Bearbeiten(dgv, 1, 1)
            dgv.EditingControl.Text = ""
            Taste(dgv, Keys.Tab)
            ' Tab ends the edit of the emptied cell; Down then tries to leave the row, and the row
            ' must stay current.
            Taste(dgv, Keys.Down)
            Assert.Equal(1, dgv.CurrentCell.RowIndex)
            Assert.Equal("Diese Zeile hat noch nicht korrigierte Fehler", dgv.Rows(1).ErrorText)
            Druecken(frm.btnSpeichern)
            ' The emptied row is not written, so key 2 keeps its stored abbreviation.
            Assert.Equal("KI", clsDataEPA.GetDefBHE().Rows.Find(2S)("BHEKuerzel"))
        End Using
    End Sub

    <Fact>
    Public Sub Zurueck_WithoutEdits_ClosesAndEnablesTheMenu()
        TestDb.Frisch()
        ' The menu item is disabled first, so the assertion can only pass if Zurueck enables it.
        Global.EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled = False
        ' No Using: the form is expected to close and dispose itself, which the assertion checks.
        Dim frm As New formStammEPA
        frm.Show()
        frm.btnZurueck.PerformClick()
        Assert.True(frm.IsDisposed)
        Assert.True(Global.EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled)
    End Sub

End Class
