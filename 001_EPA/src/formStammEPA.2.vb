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

End Class
