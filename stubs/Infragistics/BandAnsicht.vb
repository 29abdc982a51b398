' Stands in for Infragistics (part of the grid in namespace Infragistics.Win.UltraWinGrid): the
' DataGridView that shows one band of an UltraGrid, with the band's column settings, and hands
' its edits, keys and deletes to the grid.
Namespace Infragistics.Win.UltraWinGrid

    Friend Class BandAnsicht
        Inherits DataGridView

        Private ReadOnly m_grid As UltraGrid
        Friend ReadOnly Band As UltraGridBand

        Friend Sub New(ByVal grid As UltraGrid, ByVal band As UltraGridBand)
            m_grid = grid
            Me.Band = band
            ' new rows come from the grid (Down on the last row, AppendRow), deletes from Delete
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            RowHeadersWidth = 24
            AutoGenerateColumns = True
            ' the user's scroll goes before a cell not shown yet (see OnPaint); Mono repaints only where its own first column changes
            AddHandler HorizontalScrollBar.Scroll, Sub()
                                                       m_zelleZeigen = False
                                                       Invalidate()
                                                   End Sub
        End Sub

        ''' <summary>Shows the band's settings: columns (hidden, caption, order, width, format, no edit), add/update rights.</summary>
        Friend Sub Anwenden(ByVal layout As UltraGridLayout)
            Visible = Not Band.Hidden
            If Band.ColHeaderLines > 1 Then
                ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                ColumnHeadersHeight = 6 + Font.Height * Band.ColHeaderLines
            End If
            Dim update As DefaultableBoolean = layout.Wert(Band, Function(o) o.AllowUpdate, DefaultableBoolean.True)
            Dim auswahl As SelectType = layout.Wert(Band, Function(o) o.SelectTypeRow, SelectType.Single)
            Dim klick As CellClickAction = layout.Wert(Band, Function(o) o.CellClickAction, CellClickAction.Default)
            Me.ReadOnly = update = DefaultableBoolean.False
            MultiSelect = auswahl = SelectType.ExtendedAutoDrag
            SelectionMode = If(klick = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
            Dim reihe As New List(Of KeyValuePair(Of Integer, DataGridViewColumn))
            For Each s As UltraGridColumn In Band.Columns.Liste
                Dim c As DataGridViewColumn = SpalteVon(s.Key)
                If c Is Nothing Then Continue For
                c.Visible = Not s.Hidden
                c.HeaderText = s.Header.Caption
                If s.Width > 0 Then c.Width = s.Width
                c.DefaultCellStyle.Format = s.Format
                If s.CellAppearance.TextHAlign = HAlign.Right Then c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If s.CellAppearance.TextHAlign = HAlign.Center Then c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                If Not Me.ReadOnly Then c.ReadOnly = s.CellActivation = Activation.NoEdit
                If s.Header.VisiblePosition >= 0 Then reihe.Add(New KeyValuePair(Of Integer, DataGridViewColumn)(s.Header.VisiblePosition, c))
            Next
            reihe.Sort(Function(x, y) x.Key.CompareTo(y.Key))
            For i As Integer = 0 To reihe.Count - 1
                reihe(i).Value.DisplayIndex = Math.Min(i, Columns.Count - 1)
            Next
            If layout.Appearance.BackColor <> Color.Empty Then BackgroundColor = layout.Appearance.BackColor
        End Sub

        Friend Function SpalteVon(ByVal key As String) As DataGridViewColumn
            For Each c As DataGridViewColumn In Columns
                If String.Equals(c.DataPropertyName, key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        Friend Function ZeileVon(ByVal zeile As UltraGridRow) As DataGridViewRow
            Dim drv As DataRowView = TryCast(zeile.Objekt, DataRowView)
            For Each r As DataGridViewRow In Rows
                Dim o As Object = r.DataBoundItem
                If o Is zeile.Objekt Then Return r
                If drv IsNot Nothing AndAlso TypeOf o Is DataRowView AndAlso DirectCast(o, DataRowView).Row Is drv.Row Then Return r
            Next
            Return Nothing
        End Function

        Private Function Spalte(ByVal index As Integer) As UltraGridColumn
            If index < 0 Then Return Nothing
            For Each s As UltraGridColumn In Band.Columns.Liste
                If String.Equals(s.Key, Columns(index).DataPropertyName, StringComparison.OrdinalIgnoreCase) Then Return s
            Next
            Return Nothing
        End Function

        ''' <summary>A column with an UltraDropDown as ValueList shows the drop-down's display text for the value.</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim s As UltraGridColumn = Spalte(e.ColumnIndex)
            Dim dd As UltraDropDown = If(s Is Nothing, Nothing, TryCast(s.ValueList, UltraDropDown))
            If dd IsNot Nothing Then
                e.Value = dd.AnzeigeVon(e.Value)
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        ''' <summary>The drop-down whose values a column shows (Nothing for a plain column).</summary>
        Friend Function Werteliste(ByVal index As Integer) As UltraDropDown
            Dim s As UltraGridColumn = Spalte(index)
            Return If(s Is Nothing, Nothing, TryCast(s.ValueList, UltraDropDown))
        End Function

        ''' <summary>Text columns get cells that read typed text through the column's drop-down.</summary>
        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            If e.Column.CellTemplate IsNot Nothing AndAlso e.Column.CellTemplate.GetType() Is GetType(DataGridViewTextBoxCell) Then e.Column.CellTemplate = New WertZelle
            MyBase.OnColumnAdded(e)
        End Sub

        ''' <summary>A text cell whose column shows a drop-down's values: the typed display text is
        ''' stored as the value of the row that shows it, in the column's type. (Mono's grid parses
        ''' an edit without raising CellParsing.)</summary>
        Friend Class WertZelle
            Inherits DataGridViewTextBoxCell

            Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle,
                                                          ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
                Dim a As BandAnsicht = TryCast(DataGridView, BandAnsicht)
                Dim dd As UltraDropDown = If(a Is Nothing, Nothing, a.Werteliste(ColumnIndex))
                Dim wert As Object = If(dd Is Nothing, Nothing, dd.WertVon(CStr(If(formattedValue, ""))))
                ' text no row shows is parsed as the column parses it (and refused where it does not fit)
                If wert Is Nothing Then Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
                Dim typ As Type = If(Nullable.GetUnderlyingType(ValueType), ValueType)
                If typ IsNot Nothing AndAlso typ IsNot GetType(Object) AndAlso TypeOf wert Is IConvertible Then wert = Convert.ChangeType(wert, typ)
                Return wert
            End Function
        End Class

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            ' a value the column cannot take stays in the cell until it is corrected
            e.Cancel = True
        End Sub

        Private m_liste As CurrencyManager

        ''' <summary>Columns the binding makes anew (also when the list is reset) take the band's
        ''' settings; the view watches its list from then on.</summary>
        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            If m_liste IsNot Nothing Then RemoveHandler m_liste.ListChanged, AddressOf ListeGeaendert
            m_liste = TryCast(BindingContext(DataSource, DataMember), CurrencyManager)
            If m_liste IsNot Nothing Then AddHandler m_liste.ListChanged, AddressOf ListeGeaendert
            m_grid.LayoutGeaendert()
        End Sub

        Private m_neuBinden As Boolean

        ''' <summary>Mono's grid adds a row for each row its list reports added, and a new row is
        ''' reported again when it is written: the view then binds its list anew (its list and the
        ''' lists below it stay as they are), after a cell still being edited is left.</summary>
        Private Sub ListeGeaendert(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemAdded OrElse Rows.Count <= m_liste.Count Then Return
            m_neuBinden = True
            If Not IsCurrentCellInEditMode Then NeuBinden()
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            If m_neuBinden AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf NeuBinden))
        End Sub

        Private Sub NeuBinden()
            If Not m_neuBinden OrElse IsCurrentCellInEditMode Then Return
            m_neuBinden = False
            If m_liste Is Nothing OrElse Rows.Count <= m_liste.Count Then Return
            ' the user's cell (where Tab has taken him by now) stays the current one
            Dim zelle As Point = CurrentCellAddress
            Dim quelle As Object = DataSource
            Dim member As String = DataMember
            DataSource = Nothing
            DataSource = quelle
            DataMember = member
            If zelle.Y >= 0 AndAlso zelle.Y < Rows.Count AndAlso zelle.X >= 0 AndAlso zelle.X < Columns.Count Then CurrentCell = Rows(zelle.Y).Cells(zelle.X)
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            m_zelleZeigen = True
            m_grid.AnsichtZeileGewechselt(Me, False)
        End Sub

        ''' <summary>The visible columns in their shown order.</summary>
        Friend Function SichtbareSpalten() As List(Of DataGridViewColumn)
            Dim spalten As New List(Of DataGridViewColumn)
            For Each c As DataGridViewColumn In Columns
                If c.Visible Then spalten.Add(c)
            Next
            spalten.Sort(Function(x, y) x.DisplayIndex.CompareTo(y.DisplayIndex))
            Return spalten
        End Function

        Private Shared ReadOnly s_ersteSpalte As Reflection.FieldInfo = GetType(DataGridView).GetField("first_col_index", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Private m_zelleZeigen As Boolean

        ''' <summary>Mono's grid finds the first column it shows from the scroll offset by counting its columns
        ''' in index order, hidden ones with their widths, shows from that place in display order, and scrolls
        ''' to a cell moved to by the same count, while its scroll range holds the visible columns alone: with
        ''' the band's hidden and reordered columns the last ones never came into view. The view shows from the
        ''' first visible column (in display order) that begins at the offset or after it, no further than
        ''' where the last one fits, and a cell just moved to whole.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim spalten As List(Of DataGridViewColumn) = SichtbareSpalten()
            If s_ersteSpalte IsNot Nothing AndAlso spalten.Count > 0 Then
                Dim links(spalten.Count) As Integer
                For i As Integer = 0 To spalten.Count - 1
                    links(i + 1) = links(i) + spalten(i).Width
                Next
                Dim breite As Integer = ClientSize.Width - If(RowHeadersVisible, RowHeadersWidth, 0) - If(VerticalScrollBar.Visible, VerticalScrollBar.Width, 0)
                Dim ende As Integer = 0
                Do While ende < spalten.Count - 1 AndAlso links(spalten.Count) - links(ende) > breite
                    ende += 1
                Loop
                Dim erste As Integer = 0
                Do While erste < ende AndAlso links(erste) < HorizontalScrollingOffset
                    erste += 1
                Loop
                Dim zelle As Integer = If(m_zelleZeigen AndAlso CurrentCell IsNot Nothing, spalten.IndexOf(CurrentCell.OwningColumn), -1)
                m_zelleZeigen = False
                If zelle >= 0 Then
                    erste = Math.Min(erste, zelle)
                    Do While erste < zelle AndAlso links(zelle + 1) - links(erste) > breite
                        erste += 1
                    Loop
                    HorizontalScrollingOffset = links(erste)
                    HorizontalScrollBar.Value = Math.Min(links(erste), HorizontalScrollBar.Maximum)
                End If
                s_ersteSpalte.SetValue(Me, spalten(erste).DisplayIndex)
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Mono's grid moves Right, Left, Home and End to the column beside (or at the end) in display
        ''' order and, where that one is hidden, on to the next visible one in index order (back, or past the
        ''' visible ones between): they move to the next visible column in display order.</summary>
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            Dim spalten As List(Of DataGridViewColumn) = SichtbareSpalten()
            Dim hier As Integer = If(CurrentCell Is Nothing, -1, spalten.IndexOf(CurrentCell.OwningColumn))
            Dim ziel As Integer = hier
            If e.KeyData = Keys.Right Then ziel = Math.Min(hier + 1, spalten.Count - 1)
            If e.KeyData = Keys.Left Then ziel = Math.Max(hier - 1, 0)
            If e.KeyData = Keys.Home Then ziel = 0
            If e.KeyData = Keys.End Then ziel = spalten.Count - 1
            If hier < 0 OrElse ziel = hier Then Return MyBase.ProcessDataGridViewKey(e)
            CurrentCell = Rows(CurrentCell.RowIndex).Cells(spalten(ziel).Index)
            Return True
        End Function

        Private m_zelleSetzen As Integer
        Private m_auswahl As Boolean

        ''' <summary>A new row nobody filled in is dropped before the list moves to the row clicked (the
        ''' list would write it first, and refuse it where a required value is missing). Mono's view
        ''' selects the row while its list tells it the new position, before the list tells its bound
        ''' controls and the lists below: the row becomes the active one when the current cell has
        ''' changed, after that, and the selection counts once the cell is set.</summary>
        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean,
                                                               ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            If rowIndex >= 0 AndAlso rowIndex <> CurrentCellAddress.Y Then
                ' where the view moves its list (not where it follows it), the row left takes its controls' values
                If m_liste IsNot Nothing AndAlso m_liste.Position <> rowIndex Then Bindung.ZeileVerlassen(m_liste)
                m_grid.AnsichtZeileVerlassen(Me, CurrentCellAddress.Y)
            End If
            m_zelleSetzen += 1
            Try
                Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Finally
                m_zelleSetzen -= 1
                If m_zelleSetzen = 0 AndAlso m_auswahl Then Auswahl()
            End Try
        End Function

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            m_grid.AnsichtZeileGewechselt(Me, False)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            m_grid.AnsichtEditBeginn(Me)
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            m_grid.AnsichtZellePruefen(Me, e)
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If IsCurrentCellInEditMode Then m_grid.AnsichtZelleGeaendert(Me, e)
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            ' only a selection the user makes (binding and code move the selection too); the
            ' row selected is the active one by then
            If ContainsFocus Then
                m_auswahl = True
                If m_zelleSetzen = 0 Then Auswahl()
            End If
        End Sub

        Private Sub Auswahl()
            m_auswahl = False
            m_grid.AnsichtZeileGewechselt(Me, False)
            m_grid.AnsichtAuswahl()
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            m_grid.AnsichtTaste(0, e)
        End Sub

        ''' <summary>A click takes the focus also after the edit box that had it is gone (Mono
        ''' leaves the view's container believing the view still holds it).</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not ContainsFocus Then Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_grid.AnsichtTaste(1, e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            m_grid.AnsichtTaste(2, e)
        End Sub

        ''' <summary>The grid's key action mappings first; Down on the last row (or in an empty band) goes
        ''' to a new row (where the band allows new rows), Delete deletes the selected rows (where the band allows deleting).</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' an empty band gets its first row the same way (also where Down is mapped to the cell below)
            If keyData = Keys.Down AndAlso Rows.Count = 0 AndAlso m_grid.DisplayLayout.NeuErlaubt(Band) Then Return m_grid.ZeileAnhaengen(Band)
            For Each m As GridKeyActionMapping In m_grid.KeyActionMappings.Liste
                If m.Taste = keyData Then
                    m_grid.PerformAction(m.Aktion)
                    Return True
                End If
            Next
            If keyData = Keys.Down AndAlso CurrentRow IsNot Nothing AndAlso CurrentRow.Index = Rows.Count - 1 Then
                m_grid.AnsichtZeileGewechselt(Me, True)
                ' a refused cell or row keeps the user where he is: the key is used up
                Return m_grid.PerformAction(UltraGridAction.BelowCell) OrElse m_grid.DisplayLayout.NeuErlaubt(Band) OrElse MyBase.ProcessCmdKey(msg, keyData)
            End If
            If keyData = Keys.Delete AndAlso Not IsCurrentCellInEditMode AndAlso SelectedRows.Count > 0 AndAlso _
               m_grid.DisplayLayout.Wert(Band, Function(o) o.AllowDelete, DefaultableBoolean.True) <> DefaultableBoolean.False Then
                Dim zeilen As New List(Of UltraGridRow)
                For Each r As DataGridViewRow In SelectedRows
                    If r.DataBoundItem IsNot Nothing AndAlso Not r.IsNewRow Then zeilen.Add(m_grid.DisplayLayout.Zeile(Band, r.DataBoundItem, Nothing))
                Next
                m_grid.ZeilenLoeschen(zeilen)
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace
