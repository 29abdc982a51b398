' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid): rows and cells of a grid
' or combo over the bound list (DataRowViews of a DataTable, child rows through the relations).
Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGridRow
        Friend Objekt As Object
        Friend ReadOnly BandIntern As UltraGridBand
        Friend ReadOnly Eltern As UltraGridRow
        Friend Geaendert As Boolean
        ' added by the grid and not yet written
        Friend Neu As Boolean
        Private m_expanded As Boolean
        Private ReadOnly m_cells As CellsCollection
        Private ReadOnly m_kinder As ChildBandsCollection

        Friend Sub New(ByVal band As UltraGridBand, ByVal objekt As Object, ByVal eltern As UltraGridRow)
            BandIntern = band
            Me.Objekt = objekt
            Me.Eltern = eltern
            m_cells = New CellsCollection(Me)
            m_kinder = New ChildBandsCollection(Me)
        End Sub

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return m_cells
            End Get
        End Property

        Public ReadOnly Property Band As UltraGridBand
            Get
                Return BandIntern
            End Get
        End Property

        Public ReadOnly Property ParentRow As UltraGridRow
            Get
                Return Eltern
            End Get
        End Property

        Public Function HasParent() As Boolean
            Return Eltern IsNot Nothing
        End Function

        Public ReadOnly Property ChildBands As ChildBandsCollection
            Get
                Return m_kinder
            End Get
        End Property

        Public Function HasChild() As Boolean
            For Each b As UltraGridBand In BandIntern.Layout.BandListe()
                If b.ParentBand Is BandIntern AndAlso m_kinder(b.Key).Rows.Count > 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>The rows of the same band under the same parent, this one among them.</summary>
        Friend Function Geschwister() As RowsCollection
            If Eltern Is Nothing Then Return BandIntern.Layout.Rows
            Return Eltern.ChildBands(BandIntern.Key).Rows
        End Function

        Public ReadOnly Property Index As Integer
            Get
                Return Geschwister().IndexOf(Me)
            End Get
        End Property

        ''' <summary>Position of the row's object in the bound list.</summary>
        Public ReadOnly Property ListIndex As Integer
            Get
                Return Geschwister().Liste().IndexOf(Objekt)
            End Get
        End Property

        Public Function HasPrevSibling() As Boolean
            Return Index > 0
        End Function

        Public Function GetSibling(ByVal sibling As SiblingRow) As UltraGridRow
            Dim i As Integer = Index
            ' Only SiblingRow.Previous is handled here. Any other SiblingRow value (First, Last,
            ' Next) returns Nothing in this stub, while Infragistics returns the matching sibling
            ' row.
            If sibling = SiblingRow.Previous AndAlso i > 0 Then Return Geschwister()(i - 1)
            Return Nothing
        End Function

        ''' <summary>A new row not yet written to its table.</summary>
        Public ReadOnly Property IsAddRow As Boolean
            Get
                Return TypeOf Objekt Is DataRowView AndAlso DirectCast(Objekt, DataRowView).IsNew
            End Get
        End Property

        Public Property Activated As Boolean
            Get
                Return BandIntern.Layout.Besitzer IsNot Nothing AndAlso BandIntern.Layout.Besitzer.AktiveZeile Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso BandIntern.Layout.Besitzer IsNot Nothing Then BandIntern.Layout.Besitzer.AktiveZeile = Me
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return BandIntern.Layout.Besitzer IsNot Nothing AndAlso BandIntern.Layout.Besitzer.IstMarkiert(Me)
            End Get
            Set(ByVal value As Boolean)
                If BandIntern.Layout.Besitzer IsNot Nothing Then BandIntern.Layout.Besitzer.Markieren(Me, value)
            End Set
        End Property

        ''' <summary>An expanded row shows its child rows: it becomes the current row of its band.</summary>
        Public Property Expanded As Boolean
            Get
                Return m_expanded
            End Get
            Set(ByVal value As Boolean)
                m_expanded = value
                If value AndAlso BandIntern.Layout.Besitzer IsNot Nothing Then BandIntern.Layout.Besitzer.Zeigen(Me)
            End Set
        End Property

        ''' <summary>
        ''' Unlike Infragistics, where ExpandAll also expands every descendant row, this stub only
        ''' sets Expanded on this row itself.
        ''' </summary>
        Public Sub ExpandAll()
            Expanded = True
        End Sub

        ''' <summary>Moves the row to its place in the current sort order (the bound view sorts itself).</summary>
        Public Sub RefreshSortPosition()
            If BandIntern.Layout.Besitzer IsNot Nothing Then BandIntern.Layout.Besitzer.LayoutGeaendert()
        End Sub

        Friend Function Wert(ByVal key As String) As Object
            Dim drv As DataRowView = TryCast(Objekt, DataRowView)
            If drv IsNot Nothing AndAlso drv.Row.RowState = DataRowState.Detached AndAlso Not drv.IsNew Then Return Nothing
            If drv IsNot Nothing Then Return drv(key)
            Return TypeDescriptor.GetProperties(Objekt)(key).GetValue(Objekt)
        End Function

        Friend Sub WertSetzen(ByVal key As String, ByVal wert As Object)
            If wert Is Nothing Then wert = DBNull.Value
            Dim drv As DataRowView = TryCast(Objekt, DataRowView)
            If drv IsNot Nothing Then
                drv(key) = wert
            Else
                TypeDescriptor.GetProperties(Objekt)(key).SetValue(Objekt, wert)
            End If
            Geaendert = True
        End Sub
    End Class

    Public Class UltraGridCell
        Private ReadOnly m_zeile As UltraGridRow
        Private ReadOnly m_key As String

        Friend Sub New(ByVal zeile As UltraGridRow, ByVal key As String)
            m_zeile = zeile
            m_key = key
        End Sub

        Public Property Value As Object
            Get
                Return m_zeile.Wert(m_key)
            End Get
            Set(ByVal value As Object)
                m_zeile.WertSetzen(m_key, value)
            End Set
        End Property

        ''' <summary>The text the cell shows: the text being typed while it is edited, else the formatted value.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim b As ILayoutBesitzer = m_zeile.BandIntern.Layout.Besitzer
                Dim t As String = Nothing
                If b IsNot Nothing Then t = b.ZellText(Me)
                If t IsNot Nothing Then Return t
                Dim v As Object = Value
                Dim dd As UltraDropDown = TryCast(Column.ValueList, UltraDropDown)
                If dd IsNot Nothing Then v = dd.AnzeigeVon(v)
                If v Is Nothing OrElse IsDBNull(v) Then Return ""
                Dim f As String = Column.Format
                If f <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(f, Nothing)
                Return v.ToString()
            End Get
        End Property

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return m_zeile.BandIntern.Columns(m_key)
            End Get
        End Property

        Friend ReadOnly Property Row As UltraGridRow
            Get
                Return m_zeile
            End Get
        End Property

        Public ReadOnly Property IsActiveCell As Boolean
            Get
                Dim b As ILayoutBesitzer = m_zeile.BandIntern.Layout.Besitzer
                Return b IsNot Nothing AndAlso Gleich(b.AktiveZelle, Me)
            End Get
        End Property

        Friend Shared Function Gleich(ByVal a As UltraGridCell, ByVal b As UltraGridCell) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.m_zeile Is b.m_zeile AndAlso String.Equals(a.m_key, b.m_key, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class CellsCollection
        Private ReadOnly m_zeile As UltraGridRow

        Friend Sub New(ByVal zeile As UltraGridRow)
            m_zeile = zeile
        End Sub

        ''' <summary>A cell by column key or column index.</summary>
        Default Public ReadOnly Property Item(ByVal key As Object) As UltraGridCell
            Get
                If Not TypeOf key Is String Then key = m_zeile.BandIntern.Columns(CInt(key)).Key
                Return New UltraGridCell(m_zeile, CStr(key))
            End Get
        End Property
    End Class

    ''' <summary>The rows of one band under one parent (or the top rows), filtered by the band's column filters.</summary>
    Public Class RowsCollection
        Implements IEnumerable
        Private ReadOnly m_band As UltraGridBand
        Private ReadOnly m_eltern As UltraGridRow

        Friend Sub New(ByVal band As UltraGridBand, ByVal eltern As UltraGridRow)
            m_band = band
            m_eltern = eltern
        End Sub

        Friend ReadOnly Property Band As UltraGridBand
            Get
                Return m_band
            End Get
        End Property

        ''' <summary>The bound list the rows come from, unfiltered.</summary>
        Friend Function Liste() As IList
            If m_band Is Nothing Then Return New ArrayList()
            Return m_band.Layout.Liste(m_band, m_eltern)
        End Function

        Friend Function Zeilen() As List(Of UltraGridRow)
            Dim erg As New List(Of UltraGridRow)
            If m_band Is Nothing Then Return erg
            For Each o As Object In Liste()
                Dim z As UltraGridRow = m_band.Layout.Zeile(m_band, o, m_eltern)
                If m_band.Passt(z) Then erg.Add(z)
            Next
            Return erg
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                Return Zeilen()(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Zeilen().Count
            End Get
        End Property

        Friend Function IndexOf(ByVal zeile As UltraGridRow) As Integer
            Return Zeilen().IndexOf(zeile)
        End Function

        ''' <summary>
        ''' The recursive argument is ignored, so only the rows of this collection are collapsed and
        ''' their descendants keep their state. Infragistics collapses the descendant rows too when
        ''' recursive is True.
        ''' </summary>
        Public Sub CollapseAll(ByVal recursive As Boolean)
            For Each z As UltraGridRow In Zeilen()
                z.Expanded = False
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Zeilen().GetEnumerator()
        End Function
    End Class

    Public Class ChildBandsCollection
        Private ReadOnly m_zeile As UltraGridRow

        Friend Sub New(ByVal zeile As UltraGridRow)
            m_zeile = zeile
        End Sub

        ''' <summary>A child band by relation name (or child table name).</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridChildBand
            Get
                For Each b As UltraGridBand In m_zeile.BandIntern.Layout.BandListe()
                    If b.ParentBand Is m_zeile.BandIntern AndAlso (String.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(b.ToString(), key, StringComparison.OrdinalIgnoreCase)) Then
                        Return New UltraGridChildBand(New RowsCollection(b, m_zeile))
                    End If
                Next
                Throw New ArgumentException("Band nicht gefunden: " & key)
            End Get
        End Property
    End Class

    Public Class UltraGridChildBand
        Friend Sub New(ByVal rows As RowsCollection)
            Me.Rows = rows
        End Sub

        Public ReadOnly Property Rows As RowsCollection
    End Class

End Namespace
