' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid): the layout of a grid or
' combo: bands (one per table, child bands from the DataSet's relations), columns, overrides and
' column filters. The owning control is told when a setting that it shows changes.
Namespace Infragistics.Win.UltraWinGrid

    ''' <summary>What a control that shows a layout does when a shown setting changes.</summary>
    Friend Interface ILayoutBesitzer
        Sub LayoutGeaendert()
        Function BindingKontext() As BindingContext
        Property AktiveZeile As UltraGridRow
        ReadOnly Property AktiveZelle As UltraGridCell
        Function IstMarkiert(ByVal zeile As UltraGridRow) As Boolean
        Sub Markieren(ByVal zeile As UltraGridRow, ByVal an As Boolean)
        Sub Zeigen(ByVal zeile As UltraGridRow)
        Function ZellText(ByVal zelle As UltraGridCell) As String
    End Interface

    Public Class UltraGridLayout
        Friend Besitzer As ILayoutBesitzer
        Private m_bands As New List(Of UltraGridBand)
        Private ReadOnly m_bekannt As New Dictionary(Of String, UltraGridBand)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_bandsColl As BandsCollection
        Private ReadOnly m_override As New UltraGridOverride

        Public Sub New()
            m_bandsColl = New BandsCollection(Me)
            m_override.Melden = AddressOf Geaendert
        End Sub

        Public Sub New(ByVal key As String)
            Me.New()
            Me.Key = key
        End Sub

        Public Property Key As String = ""
        Public Property Appearance As New Appearance
        Public Property CaptionAppearance As New Appearance
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public ReadOnly Property BandsSerializer As New BandsSerializer

        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return m_override
            End Get
        End Property

        Public ReadOnly Property Bands As BandsCollection
            Get
                Return m_bandsColl
            End Get
        End Property

        Public Sub ResetAppearance()
            Appearance = New Appearance
            Geaendert()
        End Sub

        ''' <summary>The bands of the bound data; before binding those the designer added.</summary>
        Friend Function BandListe() As List(Of UltraGridBand)
            If m_bands.Count > 0 Then Return m_bands
            Dim liste As List(Of UltraGridBand) = BandsSerializer.Liste
            If liste.Count = 0 Then
                ' settings made before binding and before any designer band go to this band
                If m_vorBand Is Nothing Then m_vorBand = New UltraGridBand("", -1)
                liste = New List(Of UltraGridBand) From {m_vorBand}
            End If
            For Each b As UltraGridBand In liste
                b.Layout = Me
            Next
            Return liste
        End Function

        Private m_vorBand As UltraGridBand

        ''' <summary>Builds the bands for a table: band 0 for it, one child band per relation below it.</summary>
        Friend Sub Aufbauen(ByVal tabelle As DataTable)
            Dim neu As New List(Of UltraGridBand)
            If tabelle IsNot Nothing Then BandAnlegen(neu, tabelle, Nothing, Nothing)
            m_bands = neu
        End Sub

        Private Sub BandAnlegen(ByVal liste As List(Of UltraGridBand), ByVal tabelle As DataTable, ByVal rel As DataRelation, ByVal eltern As UltraGridBand)
            Dim key As String = If(rel Is Nothing, tabelle.TableName, rel.RelationName)
            Dim band As UltraGridBand = BandSuchen(key, tabelle.TableName, eltern Is Nothing)
            band.Layout = Me
            band.Index = liste.Count
            band.Tabelle = tabelle
            band.Relation = rel
            band.ParentBand = eltern
            band.Columns.Angleichen(tabelle)
            liste.Add(band)
            If liste.Count > 16 Then Return
            For Each r As DataRelation In tabelle.ChildRelations
                BandAnlegen(liste, r.ChildTable, r, band)
            Next
        End Sub

        Private Function BandSuchen(ByVal key As String, ByVal tabName As String, ByVal wurzel As Boolean) As UltraGridBand
            Dim band As UltraGridBand = Nothing
            If m_bekannt.TryGetValue(key, band) Then Return band
            For Each b As UltraGridBand In BandsSerializer.Liste
                If String.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(b.Key, tabName, StringComparison.OrdinalIgnoreCase) Then band = b
            Next
            If band Is Nothing AndAlso wurzel Then
                For Each b As UltraGridBand In BandsSerializer.Liste
                    If band Is Nothing AndAlso b.ParentIndex < 0 Then band = b
                Next
                If band Is Nothing Then band = m_vorBand
            End If
            If band Is Nothing Then band = New UltraGridBand(key, -1)
            m_bekannt(key) = band
            Return band
        End Function

        Friend Sub Geaendert()
            If Besitzer IsNot Nothing Then Besitzer.LayoutGeaendert()
        End Sub

        Friend Quelle As Object
        Friend Member As String = ""
        Private ReadOnly m_zeilen As New Dictionary(Of Object, UltraGridRow)
        Private ReadOnly m_leer As New BindingContext

        ''' <summary>Binds to a DataSet and member path ("Table" or "Table.Relation"), a DataTable or a DataView.</summary>
        Friend Sub Binden(ByVal quelle As Object, ByVal member As String)
            Me.Quelle = quelle
            Me.Member = If(Bindung.Pfad(quelle, member), "")
            m_zeilen.Clear()
            Aufbauen(Tabelle(quelle, Me.Member))
            Geaendert()
        End Sub

        Friend Shared Function Tabelle(ByVal quelle As Object, ByVal member As String) As DataTable
            ' a table or view as source: its bands' paths are ".Relation.Relation" below it
            Dim t As DataTable = TryCast(quelle, DataTable)
            If TypeOf quelle Is DataView Then t = DirectCast(quelle, DataView).Table
            Dim ds As DataSet = TryCast(quelle, DataSet)
            If t Is Nothing AndAlso (ds Is Nothing OrElse member = "") Then Return Nothing
            Dim teile() As String = member.Split("."c)
            If t Is Nothing Then t = ds.Tables(teile(0))
            For i As Integer = 1 To teile.Length - 1
                If t IsNot Nothing Then t = t.ChildRelations(teile(i)).ChildTable
            Next
            Return t
        End Function

        ''' <summary>The member path of a band: the binding's member, then the relation names down to it.</summary>
        Friend Function Pfad(ByVal band As UltraGridBand) As String
            If band.ParentBand Is Nothing Then Return Member
            Return Pfad(band.ParentBand) & "." & band.Relation.RelationName
        End Function

        ''' <summary>The CurrencyManager of a band. Nothing while a list its path runs through has no
        ''' current row: Mono makes a child list only under a current parent row.</summary>
        Friend Function Manager(ByVal band As UltraGridBand) As CurrencyManager
            If Quelle Is Nothing Then Return Nothing
            Dim ziel As KeyValuePair(Of Object, String) = Me.Ziel(band)
            If ziel.Key Is Nothing Then Return Nothing
            Return TryCast(Kontext()(ziel.Key, ziel.Value), CurrencyManager)
        End Function

        Private Function Kontext() As BindingContext
            Dim bc As BindingContext = If(Besitzer Is Nothing, Nothing, Besitzer.BindingKontext())
            Return If(bc, m_leer)
        End Function

        ''' <summary>The data source and member a band's list is bound through (no source while it
        ''' cannot be made yet). A path one relation below a DataSet's table is Mono's related list,
        ''' which the form's own bindings share; a deeper one, or one below a table bound itself, is a
        ''' KindListe: Mono's related list throws when its parent list has no current row (a parent
        ''' list emptied, a table cleared and filled anew), and the parent list's grid then misses
        ''' the change.</summary>
        Friend Function Ziel(ByVal band As UltraGridBand) As KeyValuePair(Of Object, String)
            Return Ziel(Kontext(), Pfad(band))
        End Function

        Private Function Ziel(ByVal bc As BindingContext, ByVal pfad As String) As KeyValuePair(Of Object, String)
            Dim i As Integer = pfad.LastIndexOf("."c)
            If i < 0 Then Return New KeyValuePair(Of Object, String)(Quelle, pfad)
            Dim oben As KeyValuePair(Of Object, String) = Ziel(bc, pfad.Substring(0, i))
            If oben.Key Is Nothing Then Return oben
            Dim eltern As CurrencyManager = TryCast(bc(oben.Key, oben.Value), CurrencyManager)
            If pfad.IndexOf("."c) = i AndAlso TypeOf Quelle Is DataSet Then
                If Not bc.Contains(Quelle, pfad) Then
                    If eltern Is Nothing OrElse eltern.Position < 0 Then Return Nothing
                    AddHandler eltern.PositionChanged, AddressOf ErsteZeile
                End If
                Return New KeyValuePair(Of Object, String)(Quelle, pfad)
            End If
            Dim rel As DataRelation = Tabelle(Quelle, pfad.Substring(0, i)).ChildRelations(pfad.Substring(i + 1))
            Return New KeyValuePair(Of Object, String)(KindListe.Holen(bc, Quelle, pfad, eltern, rel).Ansicht, "")
        End Function

        ''' <summary>Mono's related list throws when its parent list is emptied (a table cleared), which stops the
        ''' parent list's reset: filled anew, the parent list kept no current row, where .NET's (and Mono's own,
        ''' when nothing throws) stands on its first row. It is put there before the related list hears of it.</summary>
        Private Shared Sub ErsteZeile(ByVal sender As Object, ByVal e As EventArgs)
            Dim cm As CurrencyManager = DirectCast(sender, CurrencyManager)
            If cm.Position < 0 AndAlso cm.Count > 0 Then cm.Position = 0
        End Sub

        ''' <summary>The tables a band's member path runs through (where new rows may let it bind).</summary>
        Friend Function PfadTabellen(ByVal band As UltraGridBand) As List(Of DataTable)
            Dim erg As New List(Of DataTable)
            Dim teile() As String = Pfad(band).Split("."c)
            For i As Integer = 1 To teile.Length - 1
                Dim t As DataTable = Tabelle(Quelle, String.Join(".", teile, 0, i))
                If t IsNot Nothing Then erg.Add(t)
            Next
            Return erg
        End Function

        ''' <summary>The bound list of a band: the top list, or the child rows of a parent row.</summary>
        Friend Function Liste(ByVal band As UltraGridBand, ByVal eltern As UltraGridRow) As IList
            If Quelle Is Nothing OrElse band.Tabelle Is Nothing Then Return New ArrayList()
            If eltern Is Nothing Then
                Dim cm As CurrencyManager = Manager(band)
                Return If(cm Is Nothing, New ArrayList(), cm.List)
            End If
            Dim drv As DataRowView = TryCast(eltern.Objekt, DataRowView)
            If drv Is Nothing OrElse band.Relation Is Nothing Then Return New ArrayList()
            Return drv.CreateChildView(band.Relation)
        End Function

        ''' <summary>The one row object for a list item (the same DataRow gives the same row).</summary>
        Friend Function Zeile(ByVal band As UltraGridBand, ByVal objekt As Object, ByVal eltern As UltraGridRow) As UltraGridRow
            If objekt Is Nothing Then Return Nothing
            Dim drv As DataRowView = TryCast(objekt, DataRowView)
            Dim key As Object = If(drv Is Nothing, objekt, drv.Row)
            Dim z As UltraGridRow = Nothing
            If m_zeilen.TryGetValue(key, z) AndAlso z.BandIntern Is band Then
                z.Objekt = objekt
                Return z
            End If
            If eltern Is Nothing AndAlso band.ParentBand IsNot Nothing AndAlso drv IsNot Nothing Then
                ' a row of a child band shown on its own: its parent is the parent band's current row
                Dim pcm As CurrencyManager = Manager(band.ParentBand)
                If pcm IsNot Nothing AndAlso pcm.Position >= 0 Then eltern = Zeile(band.ParentBand, pcm.Current, Nothing)
            End If
            z = New UltraGridRow(band, objekt, eltern)
            m_zeilen(key) = z
            Return z
        End Function

        Private m_rows As RowsCollection

        ''' <summary>The top rows (band 0).</summary>
        Friend ReadOnly Property Rows As RowsCollection
            Get
                Dim b0 As UltraGridBand = If(m_bands.Count = 0, Nothing, m_bands(0))
                If m_rows Is Nothing OrElse m_rows.Band IsNot b0 Then m_rows = New RowsCollection(b0, Nothing)
                Return m_rows
            End Get
        End Property

        ''' <summary>AllowAddNew of the band (else of the layout) is neither Default nor No.</summary>
        Friend Function NeuErlaubt(ByVal band As UltraGridBand) As Boolean
            Return Wert(band, Function(o) o.AllowAddNew, AllowAddNew.No) <> AllowAddNew.No
        End Function

        ''' <summary>A band setting, else the layout's, else the given default.</summary>
        Friend Function Wert(Of T)(ByVal band As UltraGridBand, ByVal lesen As Func(Of UltraGridOverride, T), ByVal standard As T) As T
            If band IsNot Nothing AndAlso CInt(CObj(lesen(band.Override))) <> 0 Then Return lesen(band.Override)
            If CInt(CObj(lesen(Override))) <> 0 Then Return lesen(Override)
            Return standard
        End Function
    End Class

    Public Class UltraGridOverride
        Friend Melden As Action
        Private m_addNew As AllowAddNew
        Private m_delete As DefaultableBoolean
        Private m_update As DefaultableBoolean

        Public Property AllowAddNew As AllowAddNew
            Get
                Return m_addNew
            End Get
            Set(ByVal value As AllowAddNew)
                m_addNew = value
                If Melden IsNot Nothing Then Melden()
            End Set
        End Property

        Public Property AllowDelete As DefaultableBoolean
            Get
                Return m_delete
            End Get
            Set(ByVal value As DefaultableBoolean)
                m_delete = value
                If Melden IsNot Nothing Then Melden()
            End Set
        End Property

        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return m_update
            End Get
            Set(ByVal value As DefaultableBoolean)
                m_update = value
                If Melden IsNot Nothing Then Melden()
            End Set
        End Property

        ''' <summary>
        ''' Setting these properties tells the owning control nothing in this stub, unlike the three
        ''' above. An Infragistics grid redraws for such a change.
        ''' </summary>
        Public Property HeaderClickAction As HeaderClickAction
        Public Property RowSizing As RowSizing
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleHeader As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property HeaderStyle As HeaderStyle
        Public Property RowSelectors As DefaultableBoolean
        Public Property ActiveCellAppearance As New Appearance
        Public Property ActiveRowAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property CellAppearance As New Appearance
        Public Property DataErrorRowAppearance As New Appearance
        Public Property DataErrorRowSelectorAppearance As New Appearance
        Public Property GroupByRowAppearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property RowAppearance As New Appearance
        Public Property SelectedCellAppearance As New Appearance
        Public Property SelectedRowAppearance As New Appearance
        Public Property TemplateAddRowAppearance As New Appearance
    End Class

    Public Class GroupByBox
        Public Property Appearance As New Appearance
        Public Property BandLabelAppearance As New Appearance
        Public Property PromptAppearance As New Appearance
        Public Property BorderStyle As UIElementBorderStyle
    End Class

    Public Class BandsCollection
        Private ReadOnly m_layout As UltraGridLayout

        Friend Sub New(ByVal layout As UltraGridLayout)
            m_layout = layout
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridBand
            Get
                Return m_layout.BandListe()(index)
            End Get
        End Property
    End Class

    ''' <summary>The bands the designer writes; a bound band takes its settings by key.</summary>
    Public Class BandsSerializer
        Friend ReadOnly Liste As New List(Of UltraGridBand)

        Public Function Add(ByVal band As UltraGridBand) As Integer
            Liste.Add(band)
            Return Liste.Count - 1
        End Function
    End Class

    Public Class LayoutsCollection
        Private ReadOnly m_liste As New List(Of UltraGridLayout)

        Public Function Add(ByVal layout As UltraGridLayout) As UltraGridLayout
            m_liste.Add(layout)
            Return layout
        End Function
    End Class

    Public Class BandHeader
        Public Property ToolTipText As String = ""
    End Class

    Public Class UltraGridBand
        Friend Layout As UltraGridLayout
        Friend Tabelle As DataTable
        Friend Relation As DataRelation
        Friend ParentBand As UltraGridBand
        Friend Index As Integer
        Friend ReadOnly ParentIndex As Integer
        Private ReadOnly m_columns As ColumnsCollection
        Private ReadOnly m_override As New UltraGridOverride
        Private ReadOnly m_filter As ColumnFiltersCollection
        Private m_hidden As Boolean

        Public Sub New(ByVal key As String, ByVal parentIndex As Integer)
            Me.Key = key
            Me.ParentIndex = parentIndex
            m_columns = New ColumnsCollection(Me)
            m_filter = New ColumnFiltersCollection(Me)
            m_override.Melden = AddressOf Geaendert
        End Sub

        Friend ReadOnly Property Key As String

        Public ReadOnly Property Columns As ColumnsCollection
            Get
                Return m_columns
            End Get
        End Property

        Public ReadOnly Property ColumnFilters As ColumnFiltersCollection
            Get
                Return m_filter
            End Get
        End Property

        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return m_override
            End Get
        End Property

        Public ReadOnly Property SortedColumns As New SortedColumnsCollection
        Public ReadOnly Property Header As New BandHeader
        Public Property ColHeaderLines As Integer = 1

        Public Property Hidden As Boolean
            Get
                Return m_hidden
            End Get
            Set(ByVal value As Boolean)
                m_hidden = value
                Geaendert()
            End Set
        End Property

        ''' <summary>The name of the table whose rows the band holds.</summary>
        Public Overrides Function ToString() As String
            Return If(Tabelle Is Nothing, Key, Tabelle.TableName)
        End Function

        Friend Sub Geaendert()
            If Layout IsNot Nothing Then Layout.Geaendert()
        End Sub

        ''' <summary>True when the row passes every column filter of the band.</summary>
        Friend Function Passt(ByVal zeile As UltraGridRow) As Boolean
            Return m_filter.Passt(zeile)
        End Function
    End Class

    Public Class ColumnsCollection
        Private ReadOnly m_band As UltraGridBand
        Friend Liste As New List(Of UltraGridColumn)

        Friend Sub New(ByVal band As UltraGridBand)
            m_band = band
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Object) As UltraGridColumn
            Get
                If TypeOf index Is String Then
                    For Each c As UltraGridColumn In Liste
                        If String.Equals(c.Key, index, StringComparison.OrdinalIgnoreCase) Then Return c
                    Next
                    Throw New ArgumentException("Spalte nicht gefunden: " & index)
                End If
                Return Liste(CInt(index))
            End Get
        End Property

        Public Sub AddRange(ByVal columns() As Object)
            For Each c As UltraGridColumn In columns
                c.Band = m_band
                Liste.Add(c)
            Next
        End Sub

        ''' <summary>One column per data column, in the table's order; designer columns keep their settings.</summary>
        Friend Sub Angleichen(ByVal tabelle As DataTable)
            Dim neu As New List(Of UltraGridColumn)
            For Each dc As DataColumn In tabelle.Columns
                Dim col As UltraGridColumn = Nothing
                For Each c As UltraGridColumn In Liste
                    If col Is Nothing AndAlso String.Equals(c.Key, dc.ColumnName, StringComparison.OrdinalIgnoreCase) Then col = c
                Next
                If col Is Nothing Then col = New UltraGridColumn(dc.ColumnName)
                col.Band = m_band
                neu.Add(col)
            Next
            For Each c As UltraGridColumn In Liste
                If Not neu.Contains(c) Then neu.Add(c)
            Next
            Liste = neu
        End Sub
    End Class

    Public Class ColumnHeader
        Friend Spalte As UltraGridColumn
        Private m_caption As String
        Private m_position As Integer = -1

        Public Property ToolTipText As String = ""
        Public Property Appearance As New Appearance

        Public Property Caption As String
            Get
                Return If(m_caption, Spalte.Key)
            End Get
            Set(ByVal value As String)
                m_caption = value
                Spalte.Geaendert()
            End Set
        End Property

        Public Property VisiblePosition As Integer
            Get
                Return m_position
            End Get
            Set(ByVal value As Integer)
                m_position = value
                Spalte.Geaendert()
            End Set
        End Property
    End Class

    Public Class UltraGridColumn
        Friend Band As UltraGridBand
        Private m_hidden As Boolean
        Private m_format As String = ""
        Private m_width As Integer
        Private m_activation As Activation
        Private m_valueList As Object
        Friend ReadOnly SortIndikator As SortIndicator

        Public Sub New(ByVal key As String)
            Me.Key = key
            Header.Spalte = Me
        End Sub

        Public Sub New(ByVal key As String, ByVal visiblePosition As Integer)
            Me.New(key)
            Header.VisiblePosition = visiblePosition
        End Sub

        Public Sub New(ByVal key As String, ByVal visiblePosition As Integer, ByVal valueList As Object)
            Me.New(key, visiblePosition)
            m_valueList = valueList
        End Sub

        ''' <summary>
        ''' The sortedIndex argument is ignored in this stub, so the column does not join the band's
        ''' SortedColumns, unlike Infragistics, where the designer's sortedIndex together with the
        ''' sort indicator puts the column into the band's sort order.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal visiblePosition As Integer, ByVal valueList As Object, ByVal sortedIndex As Integer, ByVal sortIndicator As SortIndicator, ByVal hidden As Boolean)
            Me.New(key, visiblePosition)
            m_valueList = valueList
            SortIndikator = sortIndicator
            m_hidden = hidden
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property Header As New ColumnHeader
        Public Property CellAppearance As New Appearance
        Public Property MaskInput As String = ""
        Public Property MaskClipMode As UltraWinMaskedEdit.MaskMode
        Public Property MaskDataMode As UltraWinMaskedEdit.MaskMode
        Public Property MaskDisplayMode As UltraWinMaskedEdit.MaskMode
        Public Property PromptChar As Char
        Public Property DefaultCellValue As Object
        Public Property Style As ColumnStyle

        Public Property Hidden As Boolean
            Get
                Return m_hidden
            End Get
            Set(ByVal value As Boolean)
                m_hidden = value
                Geaendert()
            End Set
        End Property

        Public Property Format As String
            Get
                Return m_format
            End Get
            Set(ByVal value As String)
                m_format = value
                Geaendert()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return m_width
            End Get
            Set(ByVal value As Integer)
                m_width = value
                Geaendert()
            End Set
        End Property

        Public Property CellActivation As Activation
            Get
                Return m_activation
            End Get
            Set(ByVal value As Activation)
                m_activation = value
                Geaendert()
            End Set
        End Property

        ''' <summary>An UltraDropDown whose DisplayMember the cells show for their value; a name (as the designer
        ''' writes it) stands for the drop-down of that name on the grid's form.</summary>
        Public Property ValueList As Object
            Get
                Dim ctlGrid As Control = If(Band Is Nothing OrElse Band.Layout Is Nothing, Nothing, TryCast(Band.Layout.Besitzer, Control))
                If TypeOf m_valueList Is String AndAlso ctlGrid IsNot Nothing AndAlso ctlGrid.FindForm() IsNot Nothing Then
                    For Each ctl As Control In ctlGrid.FindForm().Controls.Find(CStr(m_valueList), True)
                        If TypeOf ctl Is UltraDropDown Then Return ctl
                    Next
                End If
                Return m_valueList
            End Get
            Set(ByVal value As Object)
                m_valueList = value
                Geaendert()
            End Set
        End Property

        Friend Sub Geaendert()
            If Band IsNot Nothing Then Band.Geaendert()
        End Sub
    End Class

    Public Class SortedColumnsCollection
        Friend Melden As Action

        ''' <summary>Sorts the rows again by the grid's current sort.</summary>
        Public Sub RefreshSort(ByVal regroup As Boolean)
            ' The regroup argument is ignored in this stub, which only asks the owner to show its
            ' rows again. In Infragistics, true also rebuilds the group-by rows.
            If Melden IsNot Nothing Then Melden()
        End Sub
    End Class

    Public Class ColumnFiltersCollection
        Private ReadOnly m_band As UltraGridBand
        Private ReadOnly m_filter As New Dictionary(Of String, ColumnFilter)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal band As UltraGridBand)
            m_band = band
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As ColumnFilter
            Get
                Dim f As ColumnFilter = Nothing
                If Not m_filter.TryGetValue(key, f) Then
                    f = New ColumnFilter(key, m_band)
                    m_filter(key) = f
                End If
                Return f
            End Get
        End Property

        Friend Function Passt(ByVal zeile As UltraGridRow) As Boolean
            For Each f As ColumnFilter In m_filter.Values
                If Not f.FilterConditions.Passt(zeile.Wert(f.Key)) Then Return False
            Next
            Return True
        End Function
    End Class

    Public Class ColumnFilter
        Friend ReadOnly Key As String

        Friend Sub New(ByVal key As String, ByVal band As UltraGridBand)
            Me.Key = key
            FilterConditions = New FilterConditionsCollection(band)
        End Sub

        Public ReadOnly Property FilterConditions As FilterConditionsCollection
    End Class

    ''' <summary>Conditions on one column; a row passes when it meets all of them.</summary>
    Public Class FilterConditionsCollection
        Private ReadOnly m_band As UltraGridBand
        Private ReadOnly m_liste As New List(Of KeyValuePair(Of FilterComparisionOperator, Object))

        Friend Sub New(ByVal band As UltraGridBand)
            m_band = band
        End Sub

        Public Function Add(ByVal op As FilterComparisionOperator, ByVal compareValue As Object) As Integer
            m_liste.Add(New KeyValuePair(Of FilterComparisionOperator, Object)(op, compareValue))
            m_band.Geaendert()
            Return m_liste.Count - 1
        End Function

        Public Sub Clear()
            m_liste.Clear()
            m_band.Geaendert()
        End Sub

        Friend Function Passt(ByVal wert As Object) As Boolean
            For Each b As KeyValuePair(Of FilterComparisionOperator, Object) In m_liste
                Dim v As Integer = Vergleichen(wert, b.Value)
                ' This stub checks only Equals, NotEquals and LessThan. A condition with any other
                ' operator lets every value pass, unlike Infragistics, which also applies
                ' operators such as GreaterThan, Like or StartsWith.
                Select Case b.Key
                    Case FilterComparisionOperator.Equals
                        If v <> 0 Then Return False
                    Case FilterComparisionOperator.NotEquals
                        If v = 0 Then Return False
                    Case FilterComparisionOperator.LessThan
                        If v >= 0 Then Return False
                End Select
            Next
            Return True
        End Function

        ''' <summary>Compares as numbers where both sides are numbers, else as text (null is smallest).</summary>
        Friend Shared Function Vergleichen(ByVal a As Object, ByVal b As Object) As Integer
            Dim leerA As Boolean = a Is Nothing OrElse IsDBNull(a)
            Dim leerB As Boolean = b Is Nothing OrElse IsDBNull(b)
            If leerA OrElse leerB Then Return If(leerA, 0, 1) - If(leerB, 0, 1)
            If TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then Return CBool(a).CompareTo(CBool(b))
            If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class CheckedListSettings
        Public Property CheckStateMember As String = ""
    End Class

End Namespace
