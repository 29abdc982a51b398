Partial Class formStammEPA

    ''' <summary>
    ''' A lookup column shows the name (DisplayMember) of the key its cell holds. Mono's combo cell
    ''' shows the key itself, so the name is looked up here in the column's lookup table.
    ''' </summary>
    Private Sub dgvEHDef_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvEHDef.CellFormatting
        Dim colLookup As DataGridViewComboBoxColumn = TryCast(dgvEHDef.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        If colLookup Is Nothing OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Exit Sub
        For Each rowLookup As DataRow In CType(colLookup.DataSource, DataTable).Rows
            If rowLookup(colLookup.ValueMember).Equals(e.Value) Then
                e.Value = rowLookup(colLookup.DisplayMember)
                e.FormattingApplied = True
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Mono's lookup list opens on its first entry and, when the edit ends, parses the shown name
    ''' as the key, which fails and kept the cell in edit mode. The list opens on the cell's entry,
    ''' the entry picked writes its key to the row, and the edit ends when the list closes.
    ''' </summary>
    Private Sub dgvEHDef_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvEHDef.EditingControlShowing
        Dim cbxLookup As ComboBox = TryCast(e.Control, ComboBox)
        If cbxLookup Is Nothing Then Exit Sub
        If IsDBNull(dgvEHDef.CurrentCell.Value) Then cbxLookup.SelectedIndex = -1 Else cbxLookup.SelectedValue = dgvEHDef.CurrentCell.Value
        AddHandler cbxLookup.SelectionChangeCommitted, AddressOf LookupGewaehlt
        AddHandler cbxLookup.DropDownClosed, AddressOf LookupGeschlossen
    End Sub

    Private Sub LookupGewaehlt(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbxLookup As ComboBox = CType(sender, ComboBox)
        If cbxLookup.SelectedValue IsNot Nothing Then dgvEHDef.CurrentCell.Value = cbxLookup.SelectedValue
    End Sub

    Private Sub LookupGeschlossen(ByVal sender As Object, ByVal e As EventArgs)
        BeginInvoke(New MethodInvoker(AddressOf LookupEnde))
    End Sub

    Private Sub LookupEnde()
        dgvEHDef.CancelEdit()
        dgvEHDef.Focus()
    End Sub

    ''' <summary>
    ''' A lookup changed by keyboard alone (F2, arrow keys) fails the same parse when the cursor
    ''' moves on: its entry is written here and the edit ends (the key or click that moved on is
    ''' spent on it).
    ''' </summary>
    Private Sub dgvEHDef_DataErrorLookup(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvEHDef.DataError
        If (e.Context And DataGridViewDataErrorContexts.Commit) = 0 OrElse Not TypeOf dgvEHDef.EditingControl Is ComboBox Then Exit Sub
        LookupGewaehlt(dgvEHDef.EditingControl, e)
        LookupEnde()
    End Sub

    ''' <summary>
    ''' Mono's grid gives up the keyboard when it drops the edit box that held it (an edit left by
    ''' Escape): Delete and the arrow keys went nowhere. A click into the grid takes it back.
    ''' </summary>
    Private Sub dgvEHDef_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgvEHDef.MouseDown
        If Not dgvEHDef.ContainsFocus Then dgvEHDef.Focus()
    End Sub

    ''' <summary>
    ''' speichern sends the table's changes, which lack the row still in edit (a new row joins the
    ''' table only when its edit ends). The grid left for speichern ends the cell's edit, and the
    ''' row's edit ends here; a new row with nothing but its key stays out, to be dropped.
    ''' </summary>
    Private Sub dgvEHDef_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles dgvEHDef.Validated
        If dgvEHDef.DataSource Is Nothing OrElse NurSchluessel() Then Exit Sub
        CType(dgvEHDef.DataSource, BindingSource).EndEdit()
    End Sub

    ''' <summary>
    ''' Mono's grid never raises RowValidating, and raises RowLeave and RowEnter for each cell: a row
    ''' with a flagged cell was left and its empty value saved. The form's check runs here once the
    ''' cursor is in another row, and a row it keeps gets the cursor back; as in .NET, the grid keeps
    ''' the focus while the cursor is in such a row, so speichern or another table is not clicked.
    ''' </summary>
    Private celVerlassen As DataGridViewCell

    Private Sub dgvEHDef_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvEHDef.RowLeave
        celVerlassen = dgvEHDef.CurrentCell
    End Sub

    Private Sub dgvEHDef_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvEHDef.RowEnter
        Dim celZurueck As DataGridViewCell = celVerlassen
        If celZurueck Is Nothing OrElse celZurueck.RowIndex = e.RowIndex Then Exit Sub
        If ZeileBleibt(celZurueck) Then BeginInvoke(New MethodInvoker(Sub() dgvEHDef.CurrentCell = celZurueck))
    End Sub

    Private Sub dgvEHDef_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dgvEHDef.Validating
        If dgvEHDef.CurrentCell Is Nothing Then Exit Sub
        dgvEHDef.EndEdit()
        e.Cancel = ZeileBleibt(dgvEHDef.CurrentCell)
        ' the edit box that held the keyboard goes with the edit: a row kept takes it back
        If e.Cancel AndAlso Not dgvEHDef.ContainsFocus Then dgvEHDef.Focus()
    End Sub

    Private Function ZeileBleibt(ByVal dgvCell As DataGridViewCell) As Boolean
        Dim dgvcea As New DataGridViewCellCancelEventArgs(dgvCell.ColumnIndex, dgvCell.RowIndex)
        dgvEHDef_RowValidating(dgvEHDef, dgvcea)
        Return dgvcea.Cancel
    End Function

    ''' <summary>
    ''' Mono's button clicks on its key (Alt+S) without the check a click makes, and Mono's grid goes
    ''' into edit on that key: a row in edit was not saved, a flagged row was, and the save's reload
    ''' left the grid without its rows, so that the program died when the grid next lost the focus.
    ''' speichern takes the focus first here, as a click does, and is clicked only if the grid lets it go.
    ''' </summary>
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        If Not IsMnemonic(charCode, btnSpeichern.Text) Then Return MyBase.ProcessMnemonic(charCode)
        btnSpeichern.Select()
        Return ActiveControl IsNot btnSpeichern OrElse MyBase.ProcessMnemonic(charCode)
    End Function

    ''' <summary>
    ''' Mono's own add row goes wrong with a bound table: it commits an empty row at once and then
    ''' loses cells (an error on the next click, Tab or table change). Entering the add row adds a row
    ''' to the table here instead, with the next free key; the add row comes back once the cursor
    ''' has left the new row, or another table is shown.
    ''' </summary>
    Private drvNeu As DataRowView

    Private Sub dgvEHDef_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgvEHDef.DataBindingComplete
        drvNeu = Nothing
        celVerlassen = Nothing
        dgvEHDef.AllowUserToAddRows = True
        ' once per table: the binding completes again after each ResetBindings
        Dim dtTabelle As DataTable = CType(CType(dgvEHDef.DataSource, BindingSource).DataSource, DataTable)
        RemoveHandler dtTabelle.TableNewRow, AddressOf NeueZeile
        AddHandler dtTabelle.TableNewRow, AddressOf NeueZeile
    End Sub

    Private Sub NeueZeile(ByVal sender As Object, ByVal e As DataTableNewRowEventArgs)
        Dim colKey As DataColumn = e.Row.Table.PrimaryKey(0)
        ' a row deleted but not yet saved keeps its key in the database until speichern
        Dim dvSchluessel As New DataView(e.Row.Table, "", colKey.ColumnName & " DESC", DataViewRowState.CurrentRows Or DataViewRowState.Deleted)
        e.Row(colKey) = If(dvSchluessel.Count = 0, 0, CInt(dvSchluessel(0)(colKey.ColumnName))) + 1
    End Sub

    Private Sub dgvEHDef_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvEHDef.CellEnter
        Dim bsTabelle As BindingSource = CType(dgvEHDef.DataSource, BindingSource)
        If e.RowIndex = dgvEHDef.NewRowIndex Then
            dgvEHDef.AllowUserToAddRows = False
            drvNeu = CType(bsTabelle.AddNew(), DataRowView)
            bsTabelle.Position = bsTabelle.Count - 1
        ElseIf drvNeu IsNot Nothing AndAlso e.RowIndex <> bsTabelle.IndexOf(drvNeu) Then
            BeginInvoke(New MethodInvoker(AddressOf NeueZeileErlauben))
        End If
    End Sub

    ''' <summary>
    ''' Mono's grid, deleting the row above the add row, moves the cursor into the add row before it
    ''' takes the deleted row away; the row added on entering it (here, or by Mono's own add row)
    ''' left the cursor in the removed row ('Index was out of range' on the next click, 'Invalid
    ''' ColumnIndex' on another table). The add row is hidden while Delete removes rows, so the
    ''' cursor goes to the row above and nothing is added.
    ''' </summary>
    Private Sub dgvEHDef_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgvEHDef.KeyDown
        If e.KeyCode <> Keys.Delete OrElse drvNeu IsNot Nothing Then Exit Sub
        dgvEHDef.AllowUserToAddRows = False
        BeginInvoke(New MethodInvoker(Sub() dgvEHDef.AllowUserToAddRows = True))
    End Sub

    ''' <summary>
    ''' Mono's grid shows the written new row twice, so the rows are made anew from the table. A new
    ''' row left with nothing but its key is dropped, as the add row drops it. A row with a flagged
    ''' cell has the cursor back by now, and stays the new row.
    ''' </summary>
    Private Sub NeueZeileErlauben()
        If drvNeu Is Nothing OrElse CType(dgvEHDef.DataSource, BindingSource).IndexOf(drvNeu) = dgvEHDef.CurrentCell.RowIndex Then Exit Sub
        If drvNeu.Row.RowState = DataRowState.Added AndAlso NurSchluessel() Then drvNeu.Delete()
        drvNeu = Nothing
        Dim intSpalte As Integer = dgvEHDef.CurrentCell.ColumnIndex
        dgvEHDef.AllowUserToAddRows = True
        CType(dgvEHDef.DataSource, BindingSource).ResetBindings(False)
        dgvEHDef.CurrentCell = dgvEHDef.CurrentRow.Cells(intSpalte)
    End Sub

    ''' <summary>The new row holds nothing but its key.</summary>
    Private Function NurSchluessel() As Boolean
        Return drvNeu IsNot Nothing AndAlso Array.FindAll(drvNeu.Row.ItemArray, Function(o) Not IsDBNull(o)).Length = 1
    End Function

End Class
