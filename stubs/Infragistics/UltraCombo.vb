' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid): UltraCombo, a WinForms
' ComboBox over a bound list, and UltraDropDown, the list a grid column shows its values from.
' Both show the DisplayMember (the combo's drop-down list the visible columns of band 0) and hold
' the ValueMember; the column filters of band 0 filter the list.
Namespace Infragistics.Win.UltraWinGrid

    ''' <summary>The bound list of a combo or drop-down: rows, values and display texts.</summary>
    Friend Class ListenModell
        Implements ILayoutBesitzer

        Private ReadOnly m_control As Control
        Private ReadOnly m_geaendert As Action
        Friend ReadOnly Layout As New UltraGridLayout
        Friend Quelle As Object
        Friend ValueMember As String = ""
        Friend DisplayMember As String = ""
        Friend Aktiv As UltraGridRow

        Friend Sub New(ByVal control As Control, ByVal geaendert As Action)
            m_control = control
            m_geaendert = geaendert
            Layout.Besitzer = Me
        End Sub

        Friend Sub Binden(ByVal quelle As Object, ByVal member As String)
            Me.Quelle = quelle
            Layout.Binden(quelle, member)
        End Sub

        Friend Function Zeilen() As List(Of UltraGridRow)
            Return Layout.Rows.Zeilen()
        End Function

        ''' <summary>A member may name its table first ("Table.Column").</summary>
        Private Function Feld(ByVal zeile As UltraGridRow, ByVal member As String) As Object
            member = member.Substring(member.LastIndexOf("."c) + 1)
            If member = "" Then
                Dim drv As DataRowView = TryCast(zeile.Objekt, DataRowView)
                Return If(drv Is Nothing, zeile.Objekt, drv(0))
            End If
            Return zeile.Wert(member)
        End Function

        Friend Function Wert(ByVal zeile As UltraGridRow) As Object
            Return Feld(zeile, ValueMember)
        End Function

        Friend Function Anzeige(ByVal zeile As UltraGridRow) As String
            Dim v As Object = Feld(zeile, If(DisplayMember = "", ValueMember, DisplayMember))
            Return If(v Is Nothing OrElse IsDBNull(v), "", v.ToString())
        End Function

        Friend Function ZeileMitWert(ByVal gesucht As Object) As UltraGridRow
            If gesucht Is Nothing OrElse IsDBNull(gesucht) Then Return Nothing
            For Each z As UltraGridRow In Zeilen()
                If FilterConditionsCollection.Vergleichen(Wert(z), gesucht) = 0 Then Return z
            Next
            Return Nothing
        End Function

        ''' <summary>The display text for a value, also from a row the filters hide (the value itself when no row holds it).</summary>
        Friend Function AnzeigeVon(ByVal gesucht As Object) As String
            If gesucht Is Nothing OrElse IsDBNull(gesucht) Then Return ""
            For Each o As Object In Layout.Liste(Layout.BandListe()(0), Nothing)
                Dim z As UltraGridRow = Layout.Zeile(Layout.BandListe()(0), o, Nothing)
                If FilterConditionsCollection.Vergleichen(Wert(z), gesucht) = 0 Then Return Anzeige(z)
            Next
            Return gesucht.ToString()
        End Function

        Friend Function ZeileMitText(ByVal text As String) As UltraGridRow
            If String.IsNullOrEmpty(text) Then Return Nothing
            For Each z As UltraGridRow In Zeilen()
                If String.Equals(Anzeige(z), text, StringComparison.CurrentCultureIgnoreCase) Then Return z
            Next
            Return Nothing
        End Function

        Private Sub LayoutGeaendert() Implements ILayoutBesitzer.LayoutGeaendert
            m_geaendert()
        End Sub

        Private Function BindingKontext() As BindingContext Implements ILayoutBesitzer.BindingKontext
            Return m_control.BindingContext
        End Function

        Private Property AktiveZeile As UltraGridRow Implements ILayoutBesitzer.AktiveZeile
            Get
                Return Aktiv
            End Get
            Set(ByVal value As UltraGridRow)
                Aktiv = value
                m_geaendert()
            End Set
        End Property

        Private ReadOnly Property AktiveZelle As UltraGridCell Implements ILayoutBesitzer.AktiveZelle
            Get
                Return Nothing
            End Get
        End Property

        Private Function IstMarkiert(ByVal zeile As UltraGridRow) As Boolean Implements ILayoutBesitzer.IstMarkiert
            Return zeile Is Aktiv
        End Function

        Private Sub Markieren(ByVal zeile As UltraGridRow, ByVal an As Boolean) Implements ILayoutBesitzer.Markieren
        End Sub

        Private Sub Zeigen(ByVal zeile As UltraGridRow) Implements ILayoutBesitzer.Zeigen
        End Sub

        Private Function ZellText(ByVal zelle As UltraGridCell) As String Implements ILayoutBesitzer.ZellText
            Return Nothing
        End Function
    End Class

    Public Class UltraDropDown
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_liste As ListenModell

        Public Sub New()
            m_liste = New ListenModell(Me, AddressOf Invalidate)
            Visible = False
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return m_liste.Layout
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return m_liste.Quelle
            End Get
            Set(ByVal value As Object)
                m_liste.Binden(value, "")
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return m_liste.ValueMember
            End Get
            Set(ByVal value As String)
                m_liste.ValueMember = If(value, "")
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return m_liste.DisplayMember
            End Get
            Set(ByVal value As String)
                m_liste.DisplayMember = If(value, "")
            End Set
        End Property

        Friend Function AnzeigeVon(ByVal wert As Object) As Object
            Return m_liste.AnzeigeVon(wert)
        End Function

        ''' <summary>The value for a display text (Nothing when no row shows it).</summary>
        Friend Function WertVon(ByVal text As String) As Object
            Dim z As UltraGridRow = m_liste.ZeileMitText(text)
            Return If(z Is Nothing, Nothing, m_liste.Wert(z))
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCombo
        Inherits ComboBox
        Implements ISupportInitialize

        Public Event AfterCloseUp As EventHandler
        Public Event ValueChanged As EventHandler
        Public Event ItemNotInList As ItemNotInListEventHandler

        Private ReadOnly m_liste As ListenModell
        Private m_wert As Object
        Private m_zeilen As New List(Of UltraGridRow)
        Private m_intern As Integer
        Private m_sync As CurrencyManager
        ' the band's visible columns the drop-down list shows, with the x where each begins
        Private ReadOnly m_spalten As New List(Of KeyValuePair(Of String, Integer))

        Public Sub New()
            m_liste = New ListenModell(Me, AddressOf Fuellen)
            Bindung.Anpassen(Me)
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return m_liste.Layout
            End Get
        End Property

        Public Property Appearance As New Appearance
        Public ReadOnly Property CheckedListSettings As New CheckedListSettings
        Public Property SyncWithCurrencyManager As Boolean

        Public Shadows Property DropDownStyle As UltraComboStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, UltraComboStyle.DropDownList, UltraComboStyle.Default)
            End Get
            Set(ByVal value As UltraComboStyle)
                MyBase.DropDownStyle = If(value = UltraComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return m_liste.Quelle
            End Get
            Set(ByVal value As Object)
                SetDataBinding(value, "")
            End Set
        End Property

        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            m_liste.Binden(dataSource, dataMember)
        End Sub

        Public Shadows Property ValueMember As String
            Get
                Return m_liste.ValueMember
            End Get
            Set(ByVal value As String)
                m_liste.ValueMember = If(value, "")
                Fuellen()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return m_liste.DisplayMember
            End Get
            Set(ByVal value As String)
                m_liste.DisplayMember = If(value, "")
                Fuellen()
            End Set
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return m_liste.Layout.Rows
            End Get
        End Property

        ''' <summary>The ValueMember of the chosen row; a value no row holds is kept and shown as text.</summary>
        Public Property Value As Object
            Get
                Return m_wert
            End Get
            Set(ByVal value As Object)
                WertSetzen(value, m_liste.ZeileMitWert(value), True)
            End Set
        End Property

        Public Property ActiveRow As UltraGridRow
            Get
                Return m_liste.Aktiv
            End Get
            Set(ByVal value As UltraGridRow)
                WertSetzen(If(value Is Nothing, Nothing, m_liste.Wert(value)), value, True)
            End Set
        End Property

        Private Sub WertSetzen(ByVal wert As Object, ByVal zeile As UltraGridRow, ByVal zeigen As Boolean)
            Dim alt As Object = m_wert
            m_wert = wert
            m_liste.Aktiv = zeile
            If zeigen Then Anzeigen()
            If zeile IsNot Nothing AndAlso m_sync IsNot Nothing Then
                Dim i As Integer = m_sync.List.IndexOf(zeile.Objekt)
                If i >= 0 AndAlso m_sync.Position <> i Then m_sync.Position = i
            End If
            If Not Gleich(alt, wert) Then OnValueChanged(EventArgs.Empty)
        End Sub

        ''' <summary>No change: empty as Nothing or DBNull, or the same number as another type (a table's
        ''' Short after the code's Integer).</summary>
        Friend Shared Function Gleich(ByVal alt As Object, ByVal wert As Object) As Boolean
            If Object.Equals(alt, wert) OrElse ((alt Is Nothing OrElse IsDBNull(alt)) AndAlso (wert Is Nothing OrElse IsDBNull(wert))) Then Return True
            Return Not TypeOf alt Is String AndAlso Not TypeOf wert Is String AndAlso IsNumeric(alt) AndAlso IsNumeric(wert) AndAlso CDbl(alt) = CDbl(wert)
        End Function

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        ''' <summary>Shows the active row's text (or the value no row holds) without raising change events.</summary>
        Private Sub Anzeigen()
            m_intern += 1
            Try
                ' the bound rows may have changed since the list was filled (a table filled anew)
                Dim jetzt As List(Of UltraGridRow) = m_liste.Zeilen()
                Dim gleich As Boolean = jetzt.Count = m_zeilen.Count
                For i As Integer = 0 To jetzt.Count - 1
                    If gleich AndAlso jetzt(i) IsNot m_zeilen(i) Then gleich = False
                Next
                If Not gleich Then Eintraege(jetzt)
                If m_liste.Aktiv Is Nothing OrElse Not m_zeilen.Contains(m_liste.Aktiv) Then m_liste.Aktiv = m_liste.ZeileMitWert(m_wert)
                Dim k As Integer = m_zeilen.IndexOf(m_liste.Aktiv)
                If SelectedIndex <> k Then SelectedIndex = k
                If k < 0 AndAlso MyBase.DropDownStyle <> ComboBoxStyle.DropDownList Then MyBase.Text = m_liste.AnzeigeVon(m_wert)
            Finally
                m_intern -= 1
            End Try
        End Sub

        Private Sub Eintraege(ByVal zeilen As List(Of UltraGridRow))
            m_zeilen = zeilen
            BeginUpdate()
            Items.Clear()
            For Each z As UltraGridRow In m_zeilen
                Items.Add(m_liste.Anzeige(z))
            Next
            EndUpdate()
            ' the visible columns in their order (VisiblePosition, else the table's), each as wide as its texts
            Dim band As UltraGridBand = m_liste.Layout.BandListe()(0)
            Dim reihe As New List(Of KeyValuePair(Of Integer, UltraGridColumn))
            For Each s As UltraGridColumn In band.Columns.Liste
                If Not s.Hidden AndAlso band.Tabelle IsNot Nothing AndAlso band.Tabelle.Columns.Contains(s.Key) Then
                    reihe.Add(New KeyValuePair(Of Integer, UltraGridColumn)(If(s.Header.VisiblePosition < 0, 1000, s.Header.VisiblePosition) * 1000 + reihe.Count, s))
                End If
            Next
            reihe.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            m_spalten.Clear()
            Dim x As Integer = 0
            For Each k As KeyValuePair(Of Integer, UltraGridColumn) In reihe
                m_spalten.Add(New KeyValuePair(Of String, Integer)(k.Value.Key, x))
                Dim breite As Integer = 0
                For Each z As UltraGridRow In m_zeilen
                    breite = Math.Max(breite, TextRenderer.MeasureText(z.Cells(k.Value.Key).Text, Font).Width)
                Next
                x += breite + 6
            Next
            DropDownWidth = Math.Max(Width, x)
        End Sub

        ''' <summary>The drop-down list shows the visible columns of each row side by side, the edit
        ''' portion the row's display text.</summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                If (e.State And DrawItemState.ComboBoxEdit) <> 0 OrElse m_spalten.Count = 0 OrElse e.Index >= m_zeilen.Count Then
                    TextRenderer.DrawText(e.Graphics, CStr(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter)
                Else
                    For Each k As KeyValuePair(Of String, Integer) In m_spalten
                        TextRenderer.DrawText(e.Graphics, m_zeilen(e.Index).Cells(k.Key).Text, e.Font, New Point(e.Bounds.X + k.Value, e.Bounds.Y), e.ForeColor)
                    Next
                End If
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub

        ''' <summary>Fills the list from the bound, filtered rows and finds the value's row in it again.</summary>
        Private Sub Fuellen()
            Dim neu As Boolean = False
            m_intern += 1
            Try
                Eintraege(m_liste.Zeilen())
                Dim cm As CurrencyManager = If(SyncWithCurrencyManager, m_liste.Layout.Manager(m_liste.Layout.BandListe()(0)), Nothing)
                If cm IsNot m_sync Then
                    If m_sync IsNot Nothing Then RemoveHandler m_sync.ItemChanged, AddressOf SyncPosition
                    m_sync = cm
                    If m_sync IsNot Nothing Then
                        AddHandler m_sync.ItemChanged, AddressOf SyncPosition
                        neu = True
                    End If
                End If
                Anzeigen()
            Finally
                m_intern -= 1
            End Try
            ' a combo joined to a list takes its current row
            If neu Then SyncPosition(m_sync, EventArgs.Empty)
        End Sub

        ''' <summary>With SyncWithCurrencyManager the combo takes the current row of the list it is
        ''' bound to when it is joined to it and when the list changes (filled anew, the rows of another
        ''' parent); an empty list leaves it without a value. A position another control moves leaves
        ''' it alone (formstamm's entry combos for a new grade share their lists with the grid's).</summary>
        Private Sub SyncPosition(ByVal sender As Object, ByVal e As EventArgs)
            If m_intern > 0 Then Return
            If m_sync.Position < 0 OrElse m_sync.Position >= m_sync.Count Then
                If m_sync.Count = 0 Then WertSetzen(Nothing, Nothing, True)
                Return
            End If
            Dim z As UltraGridRow = m_liste.Layout.Zeile(m_liste.Layout.BandListe()(0), m_sync.Current, Nothing)
            If z Is m_liste.Aktiv Then Return
            If Not m_zeilen.Contains(z) Then Eintraege(m_liste.Zeilen())
            If m_zeilen.Contains(z) Then WertSetzen(m_liste.Wert(z), z, True)
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            If m_liste.Quelle IsNot Nothing Then Fuellen()
        End Sub

        ''' <summary>The list opens on the row of the value; opening it takes no row (a combo joined to
        ''' its list here keeps its value).</summary>
        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            m_intern += 1
            Try
                Fuellen()
            Finally
                m_intern -= 1
            End Try
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            MyBase.OnDropDownClosed(e)
            RaiseEvent AfterCloseUp(Me, e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If m_intern > 0 OrElse SelectedIndex < 0 OrElse SelectedIndex >= m_zeilen.Count Then Return
            Dim z As UltraGridRow = m_zeilen(SelectedIndex)
            WertSetzen(m_liste.Wert(z), z, False)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            TextUebernehmen()
        End Sub

        ''' <summary>Mono raises no TextChanged for a letter typed where the text becomes that of the row
        ''' the box showed last (an emptied box keeps it inside); TextUpdate comes with every letter.</summary>
        Protected Overrides Sub OnTextUpdate(ByVal e As EventArgs)
            MyBase.OnTextUpdate(e)
            TextUebernehmen()
        End Sub

        ''' <summary>Typed text picks the row that shows it; other text becomes the value.</summary>
        Private Sub TextUebernehmen()
            If m_intern > 0 OrElse (m_liste.Aktiv IsNot Nothing AndAlso m_liste.Anzeige(m_liste.Aktiv) = Text) Then Return
            Dim z As UltraGridRow = m_liste.ZeileMitText(Text)
            If z IsNot Nothing Then
                WertSetzen(m_liste.Wert(z), z, False)
            Else
                WertSetzen(If(Text = "", Nothing, CObj(Text)), Nothing, False)
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            MyBase.OnValidating(e)
            If Text <> "" AndAlso m_liste.ZeileMitText(Text) Is Nothing AndAlso m_liste.Quelle IsNot Nothing Then
                RaiseEvent ItemNotInList(Me, New UltraWinEditors.ValidationErrorEventArgs)
            End If
        End Sub

        Public Function PerformAction(ByVal action As UltraComboAction) As Boolean
            If action <> UltraComboAction.Dropdown Then Return False
            DroppedDown = True
            Return True
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
