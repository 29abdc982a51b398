' Stands in for Infragistics (helper of the grid and combo in namespace Infragistics.Win.UltraWinGrid):
' the list of a member path two or more relations deep ("Table.Relation.Relation"), or one below a
' table bound itself: the child rows of the current row of the parent list. One list per
' BindingContext and path, so the grids and combos of a form bound to the same path share its rows
' and position. Mono's own related list throws when its parent list has no current row; this one
' then holds no rows.
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace Infragistics.Win.UltraWinGrid

    Friend Class KindListe
        Private Shared ReadOnly s_listen As New ConditionalWeakTable(Of BindingContext, Dictionary(Of Tuple(Of Object, String), KindListe))

        Friend ReadOnly Ansicht As DataView
        Private ReadOnly m_eltern As CurrencyManager
        Private ReadOnly m_rel As DataRelation

        ''' <summary>The list of the path in the BindingContext; the parent list is the path without its last relation.</summary>
        Friend Shared Function Holen(ByVal bc As BindingContext, ByVal quelle As Object, ByVal pfad As String,
                                     ByVal eltern As CurrencyManager, ByVal rel As DataRelation) As KindListe
            Dim listen As Dictionary(Of Tuple(Of Object, String), KindListe) = s_listen.GetOrCreateValue(bc)
            Dim key As Tuple(Of Object, String) = Tuple.Create(quelle, pfad)
            Dim liste As KindListe = Nothing
            If Not listen.TryGetValue(key, liste) Then
                liste = New KindListe(eltern, rel)
                listen(key) = liste
            End If
            Return liste
        End Function

        Private Sub New(ByVal eltern As CurrencyManager, ByVal rel As DataRelation)
            m_eltern = eltern
            m_rel = rel
            Ansicht = New DataView(rel.ChildTable)
            Filtern()
            AddHandler eltern.PositionChanged, AddressOf ElternGeaendert
            AddHandler eltern.CurrentChanged, AddressOf ElternGeaendert
            AddHandler eltern.CurrentItemChanged, AddressOf ElternGeaendert
            AddHandler Ansicht.ListChanged, AddressOf ZeileNeu
        End Sub

        Private Function ElternZeile() As DataRow
            If m_eltern.Position < 0 OrElse m_eltern.Position >= m_eltern.Count Then Return Nothing
            Dim drv As DataRowView = TryCast(m_eltern.Current, DataRowView)
            Return If(drv Is Nothing, Nothing, drv.Row)
        End Function

        Private Sub ElternGeaendert(ByVal sender As Object, ByVal e As EventArgs)
            Filtern()
        End Sub

        ''' <summary>Shows the rows whose child columns hold the parent row's values (none without a parent row).</summary>
        Private Sub Filtern()
            Dim zeile As DataRow = ElternZeile()
            Dim filter As String = "1 = 0"
            If zeile IsNot Nothing Then
                Dim teile As New List(Of String)
                For i As Integer = 0 To m_rel.ChildColumns.Length - 1
                    teile.Add("[" & m_rel.ChildColumns(i).ColumnName.Replace("]", "\]") & "]" & Literal(zeile(m_rel.ParentColumns(i))))
                Next
                filter = String.Join(" AND ", teile)
            End If
            If Ansicht.RowFilter <> filter Then Ansicht.RowFilter = filter
        End Sub

        Private Shared Function Literal(ByVal wert As Object) As String
            If wert Is Nothing OrElse IsDBNull(wert) Then Return " IS NULL"
            If TypeOf wert Is String Then Return " = '" & CStr(wert).Replace("'", "''") & "'"
            If TypeOf wert Is Date Then Return " = #" & CDate(wert).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
            Return " = " & Convert.ToString(wert, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A new row in the list belongs to the parent row: it takes the parent's values.</summary>
        Private Sub ZeileNeu(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemAdded OrElse e.NewIndex < 0 OrElse e.NewIndex >= Ansicht.Count Then Return
            Dim drv As DataRowView = Ansicht(e.NewIndex)
            Dim zeile As DataRow = ElternZeile()
            If Not drv.IsNew OrElse zeile Is Nothing Then Return
            For i As Integer = 0 To m_rel.ChildColumns.Length - 1
                If IsDBNull(drv(m_rel.ChildColumns(i).ColumnName)) Then drv(m_rel.ChildColumns(i).ColumnName) = zeile(m_rel.ParentColumns(i))
            Next
        End Sub
    End Class

End Namespace
