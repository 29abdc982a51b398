' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid): the grid. It shows each
' band in a WinForms DataGridView bound through the form's BindingContext: band 0 fills the
' control, each child band (a relation of the DataSet) shows the child rows of the current parent
' row below it. Edits, new rows and deletes raise the grid's events; Cancel is honoured.
Imports System.Drawing.Printing

Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits Panel
        Implements ISupportInitialize, ILayoutBesitzer

        Public Event InitializeLayout As InitializeLayoutEventHandler
        Public Event AfterRowActivate As EventHandler
        Public Event AfterSelectChange As AfterSelectChangeEventHandler
        Public Event BeforeRowUpdate As CancelableRowEventHandler
        Public Event AfterRowUpdate As RowEventHandler
        Public Event AfterRowInsert As RowEventHandler
        Public Event BeforeRowActivate As RowEventHandler
        Public Event BeforeRowsDeleted As BeforeRowsDeletedEventHandler
        Public Event AfterRowsDeleted As EventHandler
        Public Event BeforeCellUpdate As BeforeCellUpdateEventHandler
        Public Event AfterCellUpdate As CellEventHandler
        Public Event BeforeRowExpanded As CancelableRowEventHandler
        Public Event InitializePrintPreview As InitializePrintPreviewEventHandler

        Private ReadOnly m_layout As New UltraGridLayout
        Private m_quelle As Object
        Private ReadOnly m_ansichten As New List(Of BandAnsicht)
        Private m_aktiv As UltraGridRow
        Private m_intern As Integer
        Private m_init As Boolean

        Private ReadOnly m_titel As New Label With {.Dock = DockStyle.Top, .Height = 18, .TextAlign = ContentAlignment.MiddleLeft, .Visible = False,
                                                    .BackColor = SystemColors.ActiveCaption, .ForeColor = SystemColors.ActiveCaptionText}

        Public Sub New()
            m_layout.Besitzer = Me
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            Controls.Add(m_titel)
            AnsichtenAufbauen()
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return m_layout
            End Get
        End Property

        Public ReadOnly Property Layouts As New LayoutsCollection
        Public ReadOnly Property KeyActionMappings As New GridKeyActionMappings
        Public Property UpdateMode As UpdateMode
        Public Property UseOsThemes As DefaultableBoolean

        Public Property DataSource As Object
            Get
                Return m_quelle
            End Get
            Set(ByVal value As Object)
                SetDataBinding(value, "")
            End Set
        End Property

        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            m_quelle = dataSource
            m_aktiv = Nothing
            m_layout.Binden(dataSource, dataMember)
            AnsichtenAufbauen()
            RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
            LayoutGeaendert()
        End Sub

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return m_layout.Rows
            End Get
        End Property

        ' ---- the DataGridViews, one per band ----

        Private ReadOnly m_pfadTabellen As New List(Of DataTable)

        Private Sub AnsichtenAufbauen()
            For Each a As BandAnsicht In m_ansichten
                Controls.Remove(a)
                a.Dispose()
            Next
            m_ansichten.Clear()
            For Each t As DataTable In m_pfadTabellen
                RemoveHandler t.RowChanged, AddressOf PfadZeileNeu
            Next
            m_pfadTabellen.Clear()
            If m_obenCm IsNot Nothing Then RemoveHandler m_obenCm.PositionChanged, AddressOf WartendeBinden
            m_obenCm = Nothing
            ' unbound, the grid shows the columns the designer gave its first band
            Dim bands As List(Of UltraGridBand) = m_layout.BandListe()
            If m_quelle Is Nothing Then bands = bands.GetRange(0, 1)
            For Each b As UltraGridBand In bands
                Dim a As New BandAnsicht(Me, b)
                If b.Index > 0 Then
                    ' a grid too small to give each child band 60 px shows band 0 alone, as its
                    ' collapsed rows do
                    a.Dock = DockStyle.Bottom
                    a.Height = If(Height \ (bands.Count + 1) < 60, 0, Height \ (bands.Count + 1))
                Else
                    a.Dock = DockStyle.Fill
                End If
                m_ansichten.Add(a)
                Controls.Add(a)
                If Not AnsichtBinden(a) Then
                    For Each s As UltraGridColumn In b.Columns.Liste
                        a.Columns.Add(New DataGridViewTextBoxColumn With {.Name = s.Key, .DataPropertyName = s.Key})
                    Next
                    If m_quelle IsNot Nothing Then
                        ' the top list has its first current row only after a table is filled
                        If m_obenCm Is Nothing Then
                            m_obenCm = m_layout.Manager(bands(0))
                            If m_obenCm IsNot Nothing Then AddHandler m_obenCm.PositionChanged, AddressOf WartendeBinden
                        End If
                        For Each t As DataTable In m_layout.PfadTabellen(b)
                            If Not m_pfadTabellen.Contains(t) Then
                                m_pfadTabellen.Add(t)
                                AddHandler t.RowChanged, AddressOf PfadZeileNeu
                            End If
                        Next
                    End If
                End If
            Next
            m_ansichten(0).BringToFront()
        End Sub

        ''' <summary>Binds a view to its band's list; False while that list cannot be made yet.</summary>
        Private Function AnsichtBinden(ByVal a As BandAnsicht) As Boolean
            If m_quelle Is Nothing OrElse m_layout.Manager(a.Band) Is Nothing Then Return False
            Dim ziel As KeyValuePair(Of Object, String) = m_layout.Ziel(a.Band)
            a.Columns.Clear()
            a.DataSource = ziel.Key
            a.DataMember = ziel.Value
            Return True
        End Function

        ''' <summary>A row in a table on a waiting view's path: the views that can be bound now are bound.</summary>
        Private Sub PfadZeileNeu(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If e.Action = DataRowAction.Add Then WartendeBinden(sender, e)
        End Sub

        Private m_obenCm As CurrencyManager

        Private Sub WartendeBinden(ByVal sender As Object, ByVal e As EventArgs)
            Dim gebunden As Boolean = False
            For Each a As BandAnsicht In m_ansichten
                If a.DataSource Is Nothing AndAlso AnsichtBinden(a) Then gebunden = True
            Next
            If gebunden Then LayoutGeaendert()
        End Sub

        Private Function Ansicht(ByVal band As UltraGridBand) As BandAnsicht
            For Each a As BandAnsicht In m_ansichten
                If a.Band Is band Then Return a
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            LayoutGeaendert()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            If m_quelle IsNot Nothing Then LayoutGeaendert()
        End Sub

        Private Function BindingKontext() As BindingContext Implements ILayoutBesitzer.BindingKontext
            Return BindingContext
        End Function

        ''' <summary>Shows the layout's settings in the DataGridViews.</summary>
        Friend Sub LayoutGeaendert() Implements ILayoutBesitzer.LayoutGeaendert
            If m_init Then Return
            m_titel.Text = Text
            m_titel.Visible = Text <> "" AndAlso m_layout.CaptionVisible <> DefaultableBoolean.False
            For Each a As BandAnsicht In m_ansichten
                Try
                    a.Anwenden(m_layout)
                Catch ex As InvalidOperationException
                    ' a setting the view refuses while a cell is being edited; it is applied next time
                End Try
            Next
            Invalidate(True)
        End Sub

        ' ---- active row and cell ----

        Public Property ActiveRow As UltraGridRow
            Get
                Return m_aktiv
            End Get
            Set(ByVal value As UltraGridRow)
                Aktivieren(value)
            End Set
        End Property

        Private Property AktiveZeile As UltraGridRow Implements ILayoutBesitzer.AktiveZeile
            Get
                Return m_aktiv
            End Get
            Set(ByVal value As UltraGridRow)
                Aktivieren(value)
            End Set
        End Property

        ''' <summary>Makes a row the active one: the row left is written first (BeforeRowUpdate may keep it).</summary>
        Private Sub Aktivieren(ByVal zeile As UltraGridRow)
            If zeile Is m_aktiv Then Return
            If m_aktiv IsNot Nothing AndAlso Not ZeileAbschliessen(m_aktiv) Then Return
            If zeile IsNot Nothing Then RaiseEvent BeforeRowActivate(Me, New RowEventArgs(zeile))
            m_aktiv = zeile
            If zeile IsNot Nothing Then Zeigen(zeile)
            RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Moves the bound lists so the row is current in its band's view (and its parents in theirs).</summary>
        Private Sub Zeigen(ByVal zeile As UltraGridRow) Implements ILayoutBesitzer.Zeigen
            m_intern += 1
            Try
                If zeile.Eltern IsNot Nothing Then Zeigen(zeile.Eltern)
                Dim cm As CurrencyManager = m_layout.Manager(zeile.BandIntern)
                If cm Is Nothing Then Return
                Dim i As Integer = Position(cm.List, zeile.Objekt)
                If i < 0 OrElse cm.Position = i Then Return
                Bindung.ZeileVerlassen(cm)
                cm.Position = i
            Finally
                m_intern -= 1
            End Try
        End Sub

        Private Shared Function Position(ByVal liste As IList, ByVal objekt As Object) As Integer
            Dim drv As DataRowView = TryCast(objekt, DataRowView)
            For i As Integer = 0 To liste.Count - 1
                If liste(i) Is objekt Then Return i
                If drv IsNot Nothing AndAlso TypeOf liste(i) Is DataRowView AndAlso DirectCast(liste(i), DataRowView).Row Is drv.Row Then Return i
            Next
            Return -1
        End Function

        Public Property ActiveCell As UltraGridCell
            Get
                Return AktiveZelle
            End Get
            Set(ByVal value As UltraGridCell)
                If value Is Nothing Then Return
                Aktivieren(value.Row)
                Dim a As BandAnsicht = Ansicht(value.Row.BandIntern)
                If a Is Nothing Then Return
                Dim r As DataGridViewRow = a.ZeileVon(value.Row)
                Dim c As DataGridViewColumn = a.SpalteVon(value.Column.Key)
                If r IsNot Nothing AndAlso c IsNot Nothing AndAlso c.Visible Then ZelleZeigen(a, r, c)
            End Set
        End Property

        Private Sub ZelleZeigen(ByVal a As BandAnsicht, ByVal r As DataGridViewRow, ByVal c As DataGridViewColumn)
            m_intern += 1
            Try
                a.CurrentCell = r.Cells(c.Index)
            Finally
                m_intern -= 1
            End Try
        End Sub

        Private ReadOnly Property AktiveZelle As UltraGridCell Implements ILayoutBesitzer.AktiveZelle
            Get
                If m_aktiv Is Nothing Then Return Nothing
                Dim a As BandAnsicht = Ansicht(m_aktiv.BandIntern)
                If a Is Nothing OrElse a.CurrentCell Is Nothing OrElse a.ZeileVon(m_aktiv) IsNot a.CurrentRow Then Return Nothing
                Return m_aktiv.Cells(a.Columns(a.CurrentCell.ColumnIndex).DataPropertyName)
            End Get
        End Property

        Private Function ZellText(ByVal zelle As UltraGridCell) As String Implements ILayoutBesitzer.ZellText
            If Not UltraGridCell.Gleich(zelle, AktiveZelle) Then Return Nothing
            Dim a As BandAnsicht = Ansicht(m_aktiv.BandIntern)
            If Not a.IsCurrentCellInEditMode Then Return Nothing
            Return CStr(If(a.CurrentCell.EditedFormattedValue, ""))
        End Function

        Private Function IstMarkiert(ByVal zeile As UltraGridRow) As Boolean Implements ILayoutBesitzer.IstMarkiert
            Dim a As BandAnsicht = Ansicht(zeile.BandIntern)
            Dim r As DataGridViewRow = If(a Is Nothing, Nothing, a.ZeileVon(zeile))
            Return r IsNot Nothing AndAlso r.Selected
        End Function

        Private Sub Markieren(ByVal zeile As UltraGridRow, ByVal an As Boolean) Implements ILayoutBesitzer.Markieren
            Dim a As BandAnsicht = Ansicht(zeile.BandIntern)
            Dim r As DataGridViewRow = If(a Is Nothing, Nothing, a.ZeileVon(zeile))
            If r IsNot Nothing Then r.Selected = an
        End Sub

        ' ---- writing rows ----

        Private Function Geaendert(ByVal zeile As UltraGridRow) As Boolean
            Dim drv As DataRowView = TryCast(zeile.Objekt, DataRowView)
            Return zeile.Geaendert OrElse (drv IsNot Nothing AndAlso drv.IsNew)
        End Function

        ''' <summary>Before a changed row is written: False when BeforeRowUpdate cancels.</summary>
        Private Function ZeilePruefen(ByVal zeile As UltraGridRow) As Boolean
            If Not Geaendert(zeile) Then Return True
            Dim e As New CancelableRowEventArgs(zeile)
            RaiseEvent BeforeRowUpdate(Me, e)
            Return Not e.Cancel
        End Function

        ''' <summary>Writes a changed row into its table and raises AfterRowUpdate. When the table refuses
        ''' a value (a missing required value, a duplicate key) the row stays as it is: the user is
        ''' shown why (benutzer), code gets the exception.</summary>
        Private Function ZeileSchreiben(ByVal zeile As UltraGridRow, ByVal benutzer As Boolean) As Boolean
            If Not Geaendert(zeile) Then Return True
            Dim drv As DataRowView = TryCast(zeile.Objekt, DataRowView)
            Try
                If drv IsNot Nothing AndAlso (drv.IsNew OrElse drv.IsEdit) Then drv.EndEdit()
            Catch ex As Exception When benutzer
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            zeile.Geaendert = False
            zeile.Neu = False
            RaiseEvent AfterRowUpdate(Me, New RowEventArgs(zeile))
            Return True
        End Function

        ''' <summary>Writes a row: a cell of it still being edited is taken first (BeforeCellUpdate may
        ''' refuse it, and the row then stays as it is).</summary>
        Private Function ZeileAbschliessen(ByVal zeile As UltraGridRow, Optional ByVal benutzer As Boolean = False) As Boolean
            Dim a As BandAnsicht = Ansicht(zeile.BandIntern)
            If a IsNot Nothing AndAlso a.IsCurrentCellInEditMode AndAlso a.CurrentRow IsNot Nothing AndAlso a.CurrentRow Is a.ZeileVon(zeile) AndAlso Not a.EndEdit() Then Return False
            If zeile.Neu AndAlso Not zeile.Geaendert Then
                ' a new row nobody filled in is dropped, as the grid's add row is
                zeile.Neu = False
                Dim drv As DataRowView = TryCast(zeile.Objekt, DataRowView)
                m_intern += 1
                Try
                    If drv IsNot Nothing AndAlso drv.IsNew Then
                        drv.CancelEdit()
                    ElseIf drv IsNot Nothing AndAlso drv.Row.RowState = DataRowState.Added Then
                        drv.Row.Delete()
                    End If
                Finally
                    m_intern -= 1
                End Try
                If zeile Is m_aktiv Then m_aktiv = Nothing
                Return True
            End If
            Return ZeilePruefen(zeile) AndAlso ZeileSchreiben(zeile, benutzer)
        End Function

        ''' <summary>Adds a row to the given band, else to the active row's band (band 0 without one),
        ''' and makes it active.</summary>
        Friend Function ZeileAnhaengen(Optional ByVal band As UltraGridBand = Nothing) As Boolean
            If band Is Nothing Then band = If(m_aktiv Is Nothing, m_layout.BandListe()(0), m_aktiv.BandIntern)
            If m_aktiv IsNot Nothing AndAlso Not ZeileAbschliessen(m_aktiv) Then Return False
            Dim cm As CurrencyManager = m_layout.Manager(band)
            If cm Is Nothing Then Return False
            m_intern += 1
            Try
                cm.AddNew()
            Finally
                m_intern -= 1
            End Try
            Dim neu As UltraGridRow = m_layout.Zeile(band, cm.Current, Nothing)
            For Each s As UltraGridColumn In band.Columns.Liste
                If s.DefaultCellValue IsNot Nothing AndAlso band.Tabelle.Columns.Contains(s.Key) Then neu.Cells(s.Key).Value = s.DefaultCellValue
            Next
            m_aktiv = neu
            RaiseEvent AfterRowInsert(Me, New RowEventArgs(neu))
            RaiseEvent BeforeRowActivate(Me, New RowEventArgs(neu))
            ' the values the grid and its handlers gave the row are no change of the user's
            neu.Neu = True
            neu.Geaendert = False
            RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            If m_aktiv Is neu Then PerformAction(UltraGridAction.ActivateCell)
            Return True
        End Function

        ''' <summary>Deletes rows after BeforeRowsDeleted (Cancel keeps them), then raises AfterRowsDeleted.</summary>
        Friend Sub ZeilenLoeschen(ByVal zeilen As List(Of UltraGridRow))
            If zeilen.Count = 0 Then Return
            Dim e As New BeforeRowsDeletedEventArgs(zeilen.ToArray())
            RaiseEvent BeforeRowsDeleted(Me, e)
            If e.Cancel Then Return
            m_intern += 1
            Try
                For Each z As UltraGridRow In zeilen
                    If z Is m_aktiv Then m_aktiv = Nothing
                    Dim drv As DataRowView = TryCast(z.Objekt, DataRowView)
                    If drv IsNot Nothing Then drv.Delete()
                Next
                ' the lists below follow the row now current (Mono's list does not tell them)
                Dim cm As CurrencyManager = m_layout.Manager(zeilen(0).BandIntern)
                If cm IsNot Nothing Then cm.Refresh()
            Finally
                m_intern -= 1
            End Try
            RaiseEvent AfterRowsDeleted(Me, EventArgs.Empty)
        End Sub

        ' ---- actions ----

        Public Function PerformAction(ByVal action As UltraGridAction) As Boolean
            Return PerformAction(action, False, False)
        End Function

        Public Function PerformAction(ByVal action As UltraGridAction, ByVal shift As Boolean, ByVal ctrl As Boolean) As Boolean
            Dim a As BandAnsicht = If(m_aktiv Is Nothing, Nothing, Ansicht(m_aktiv.BandIntern))
            Select Case action
                Case UltraGridAction.ExitEditMode
                    ' not while BeforeCellUpdate decides on the cell being left
                    Return a IsNot Nothing AndAlso Not m_pruefen AndAlso a.EndEdit()
                Case UltraGridAction.EnterEditMode
                    If a Is Nothing OrElse a.CurrentCell Is Nothing Then Return False
                    If Not a.Focused Then a.Focus()
                    Return a.BeginEdit(True)
                Case UltraGridAction.ActivateCell
                    If a Is Nothing Then Return False
                    Dim r As DataGridViewRow = a.ZeileVon(m_aktiv)
                    If r Is Nothing Then Return False
                    For Each c As DataGridViewColumn In a.Columns
                        If c.Visible AndAlso Not c.ReadOnly Then
                            ZelleZeigen(a, r, c)
                            Return True
                        End If
                    Next
                    Return False
                Case UltraGridAction.AppendRow
                    ' only where the band allows new rows (formVork appends to ugrGute and ugrLose, which allow none)
                    Return m_layout.NeuErlaubt(If(m_aktiv Is Nothing, m_layout.BandListe()(0), m_aktiv.BandIntern)) AndAlso ZeileAnhaengen()
                Case UltraGridAction.LastRowInGrid, UltraGridAction.LastRowInBand
                    Dim zeilen As RowsCollection = If(action = UltraGridAction.LastRowInBand AndAlso m_aktiv IsNot Nothing, m_aktiv.Geschwister(), Rows)
                    If zeilen.Count = 0 Then Return False
                    ActiveRow = zeilen(zeilen.Count - 1)
                    Return True
                Case UltraGridAction.AboveCell, UltraGridAction.BelowCell
                    If m_aktiv Is Nothing Then Return False
                    Dim spalte As UltraGridCell = AktiveZelle
                    Dim zeilen As RowsCollection = m_aktiv.Geschwister()
                    Dim i As Integer = zeilen.IndexOf(m_aktiv) + If(action = UltraGridAction.AboveCell, -1, 1)
                    If i = zeilen.Count AndAlso m_layout.NeuErlaubt(m_aktiv.BandIntern) Then Return ZeileAnhaengen()
                    If i < 0 OrElse i >= zeilen.Count Then Return False
                    If a IsNot Nothing AndAlso a.IsCurrentCellInEditMode Then a.EndEdit()
                    If spalte Is Nothing Then
                        ActiveRow = zeilen(i)
                    Else
                        ActiveCell = zeilen(i).Cells(spalte.Column.Key)
                    End If
                    Return True
            End Select
            Return False
        End Function

        ' ---- printing ----

        ''' <summary>Raises InitializePrintPreview, then shows the print preview of the grid's rows.</summary>
        Public Sub PrintPreview()
            Dim druck As New GridDruck(Me)
            Dim e As New CancelablePrintPreviewEventArgs(druck.Dokument)
            RaiseEvent InitializePrintPreview(Me, e)
            If e.Cancel Then Return
            ' without a printer the preview has no page to lay out
            If Not druck.Dokument.PrinterSettings.IsValid Then Throw New InvalidPrinterException(druck.Dokument.PrinterSettings)
            druck.Einrichten(e)
            Using dlg As New PrintPreviewDialog
                dlg.Document = druck.Dokument
                If e.PrintPreviewSettings.DialogWidth > 0 Then dlg.Width = e.PrintPreviewSettings.DialogWidth
                If e.PrintPreviewSettings.DialogHeight > 0 Then dlg.Height = e.PrintPreviewSettings.DialogHeight
                If e.PrintPreviewSettings.Zoom > 0 Then dlg.PrintPreviewControl.Zoom = e.PrintPreviewSettings.Zoom
                dlg.ShowDialog(FindForm())
            End Using
        End Sub

        ''' <summary>The grid as printed and exported: for band 0 and each shown child band under its
        ''' parent row a line of captions (String) and one line of cells (UltraGridCell) per row, in the
        ''' visible columns and their shown order; child bands are moved one column to the right.</summary>
        Friend Function Tabelle() As List(Of Object())
            Dim erg As New List(Of Object())
            If m_ansichten.Count > 0 Then TabelleBand(erg, m_ansichten(0), Rows, 0)
            Return erg
        End Function

        Private Sub TabelleBand(ByVal erg As List(Of Object()), ByVal a As BandAnsicht, ByVal zeilen As RowsCollection, ByVal ebene As Integer)
            Dim spalten As List(Of DataGridViewColumn) = a.SichtbareSpalten()
            Dim kopf As New List(Of Object)(New Object(ebene - 1) {})
            For Each c As DataGridViewColumn In spalten
                kopf.Add(c.HeaderText)
            Next
            erg.Add(kopf.ToArray())
            For Each z As UltraGridRow In zeilen
                Dim zeile As New List(Of Object)(New Object(ebene - 1) {})
                For Each c As DataGridViewColumn In spalten
                    zeile.Add(z.Cells(c.DataPropertyName))
                Next
                erg.Add(zeile.ToArray())
                For Each k As BandAnsicht In m_ansichten
                    If k.Band.ParentBand Is a.Band AndAlso Not k.Band.Hidden Then
                        Dim kinder As RowsCollection = z.ChildBands(k.Band.Key).Rows
                        If kinder.Count > 0 Then TabelleBand(erg, k, kinder, ebene + 1)
                    End If
                Next
            Next
        End Sub

        ' ---- events of the views ----

        ''' <summary>The current row of a view becomes the active row when the user works in that view
        ''' (or the view shows the active row's band); the row left is written first.</summary>
        Friend Sub AnsichtZeileGewechselt(ByVal a As BandAnsicht, ByVal erzwingen As Boolean)
            If m_intern > 0 OrElse a.CurrentRow Is Nothing OrElse a.CurrentRow.DataBoundItem Is Nothing Then Return
            If Not erzwingen AndAlso Not a.ContainsFocus AndAlso (m_aktiv Is Nothing OrElse m_aktiv.BandIntern IsNot a.Band) Then Return
            Dim z As UltraGridRow = m_layout.Zeile(a.Band, a.CurrentRow.DataBoundItem, Nothing)
            If z Is m_aktiv Then Return
            Dim alt As UltraGridRow = m_aktiv
            If alt IsNot Nothing AndAlso Not ZeileAbschliessen(alt, True) Then
                ' BeforeRowUpdate cancelled or the table refused the row: the user is taken back to it
                If IsHandleCreated Then BeginInvoke(New Action(Of UltraGridRow)(AddressOf Zeigen), alt)
                Return
            End If
            If a.Band.Index = 0 AndAlso m_ansichten.Count > 1 Then RaiseEvent BeforeRowExpanded(Me, New CancelableRowEventArgs(z))
            If z Is m_aktiv Then Return
            RaiseEvent BeforeRowActivate(Me, New RowEventArgs(z))
            m_aktiv = z
            RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
        End Sub

        Friend Sub AnsichtZeileVerlassen(ByVal a As BandAnsicht, ByVal index As Integer)
            If m_intern > 0 OrElse m_aktiv Is Nothing OrElse Not m_aktiv.Neu OrElse m_aktiv.Geaendert OrElse index < 0 OrElse index >= a.Rows.Count Then Return
            If a.Rows(index).DataBoundItem Is m_aktiv.Objekt Then ZeileAbschliessen(m_aktiv)
        End Sub

        Private m_vorher As String
        Private m_pruefen As Boolean

        Friend Sub AnsichtEditBeginn(ByVal a As BandAnsicht)
            AnsichtZeileGewechselt(a, True)
            m_vorher = CStr(If(a.CurrentCell.FormattedValue, ""))
        End Sub

        ''' <summary>A cell whose text the user changed: BeforeCellUpdate may cancel (the edit is
        ''' cancelled, the cell keeps its value and the user stays on it).</summary>
        Friend Sub AnsichtZellePruefen(ByVal a As BandAnsicht, ByVal e As DataGridViewCellValidatingEventArgs)
            If m_intern > 0 OrElse m_pruefen OrElse Not a.IsCurrentCellInEditMode OrElse CStr(If(e.FormattedValue, "")) = m_vorher Then Return
            Dim b As New BeforeCellUpdateEventArgs
            m_pruefen = True
            Try
                RaiseEvent BeforeCellUpdate(Me, b)
            Finally
                m_pruefen = False
            End Try
            If b.Cancel Then
                e.Cancel = True
                a.CancelEdit()
            End If
        End Sub

        Friend Sub AnsichtZelleGeaendert(ByVal a As BandAnsicht, ByVal e As DataGridViewCellEventArgs)
            If m_intern > 0 OrElse e.RowIndex < 0 OrElse e.RowIndex >= a.Rows.Count OrElse a.Rows(e.RowIndex).DataBoundItem Is Nothing Then Return
            Dim z As UltraGridRow = m_layout.Zeile(a.Band, a.Rows(e.RowIndex).DataBoundItem, Nothing)
            z.Geaendert = True
            RaiseEvent AfterCellUpdate(Me, New CellEventArgs(z.Cells(a.Columns(e.ColumnIndex).DataPropertyName)))
        End Sub

        Friend Sub AnsichtAuswahl()
            If m_intern = 0 Then RaiseEvent AfterSelectChange(Me, New AfterSelectChangeEventArgs)
        End Sub

        Friend Sub AnsichtTaste(ByVal art As Integer, ByVal e As EventArgs)
            Select Case art
                Case 0 : OnKeyUp(e)
                Case 1 : OnMouseUp(e)
                Case 2 : OnKeyPress(e)
            End Select
        End Sub

        ''' <summary>Leaving the grid writes the active row (update on lost focus).</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If m_aktiv IsNot Nothing Then ZeileAbschliessen(m_aktiv, True)
            MyBase.OnLeave(e)
        End Sub

        ' ---- ISupportInitialize ----

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_init = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_init = False
            If m_quelle Is Nothing Then AnsichtenAufbauen()
            LayoutGeaendert()
        End Sub
    End Class

End Namespace
