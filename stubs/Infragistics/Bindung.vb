' Stands in for Infragistics (helper of the controls in this library): member paths written in
' another case than the DataSet's names ("Vor3GueteQualBa" for "Vor3GueteQualBA") are turned into
' the DataSet's own spelling, so that a control's DataBindings and the grid bound to the table
' share one CurrencyManager also where the BindingContext tells names apart by case (Mono); and the
' values of the controls reach the list's rows as .NET's bindings bring them there.
Namespace Infragistics.Win

    Friend NotInheritable Class Bindung

        Private Sub New()
        End Sub

        ''' <summary>"Table.Relation...[.Column]" in the DataSet's spelling; unknown parts stay as written.</summary>
        Friend Shared Function Pfad(ByVal quelle As Object, ByVal member As String) As String
            Dim ds As DataSet = TryCast(quelle, DataSet)
            If ds Is Nothing OrElse String.IsNullOrEmpty(member) Then Return member
            Dim teile() As String = member.Split("."c)
            Dim t As DataTable = If(ds.Tables.Contains(teile(0)), ds.Tables(teile(0)), Nothing)
            If t Is Nothing Then Return member
            teile(0) = t.TableName
            For i As Integer = 1 To teile.Length - 1
                If t.ChildRelations.Contains(teile(i)) Then
                    Dim r As DataRelation = t.ChildRelations(teile(i))
                    teile(i) = r.RelationName
                    t = r.ChildTable
                ElseIf t.Columns.Contains(teile(i)) Then
                    teile(i) = t.Columns(teile(i)).ColumnName
                End If
            Next
            Return String.Join(".", teile)
        End Function

        ''' <summary>Rewrites each binding added to the control whose path is spelled otherwise; each writes in an edit,
        ''' and only a value changed.</summary>
        Friend Shared Sub Anpassen(ByVal control As Control)
            AddHandler control.DataBindings.CollectionChanged, AddressOf Hinzugefuegt
            AddHandler control.Validating, Sub(s, e) Stummschalten(control)
        End Sub

        Private Shared Sub Hinzugefuegt(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
            Dim b As Binding = TryCast(e.Element, Binding)
            If e.Action <> CollectionChangeAction.Add OrElse b Is Nothing Then Return
            AddHandler b.Parse, Sub(s, a) Bearbeiten(b.BindingManagerBase)
            ' after the binding's own handler: it writes again at the next validation
            AddHandler b.Control.Validating, Sub(s, a) If m_stumm.Remove(b) Then b.DataSourceUpdateMode = DataSourceUpdateMode.OnValidation
            Dim pfad As String = Bindung.Pfad(b.DataSource, b.BindingMemberInfo.BindingMember)
            If pfad = b.BindingMemberInfo.BindingMember Then Return
            Dim bindings As ControlBindingsCollection = DirectCast(sender, ControlBindingsCollection)
            Dim drin As Boolean = False
            For Each x As Binding In bindings
                If x Is b Then drin = True
            Next
            If Not drin Then Return
            Dim neu As New Binding(b.PropertyName, b.DataSource, pfad, b.FormattingEnabled, b.DataSourceUpdateMode)
            ' a binding taken out stays joined to its list in Mono: it passes no values any more
            b.ControlUpdateMode = ControlUpdateMode.Never
            b.DataSourceUpdateMode = DataSourceUpdateMode.Never
            bindings.Remove(b)
            bindings.Add(neu)
        End Sub

        ''' <summary>Bindings kept from writing in the validation running.</summary>
        Private Shared ReadOnly m_stumm As New List(Of Binding)

        ''' <summary>Before the bindings of a control write its values (Mono's at each validation): one whose value
        ''' is the row's writes nothing, as .NET's writes only a value changed (a write opens an edit on the row,
        ''' and the form's own writes into the row, a save on another tab, went into that edit and were lost).</summary>
        Private Shared Sub Stummschalten(ByVal control As Control)
            For Each b As Binding In control.DataBindings
                Dim liste As BindingManagerBase = b.BindingManagerBase
                Dim feld As PropertyDescriptor = If(liste Is Nothing OrElse liste.Position < 0, Nothing, liste.GetItemProperties().Find(b.BindingMemberInfo.BindingField, True))
                If feld Is Nothing OrElse b.DataSourceUpdateMode <> DataSourceUpdateMode.OnValidation Then Continue For
                If Convert.ToString(TypeDescriptor.GetProperties(control)(b.PropertyName).GetValue(control)) <> Convert.ToString(feld.GetValue(liste.Current)) Then Continue For
                b.DataSourceUpdateMode = DataSourceUpdateMode.Never
                m_stumm.Add(b)
            Next
        End Sub

        ''' <summary>The list's current row takes the values written in an edit, as .NET's binding writes them
        ''' (Mono's binding writes the row at once, and the list then sets each control bound to it anew,
        ''' losing what the code set there and had not yet written).</summary>
        Private Shared Sub Bearbeiten(ByVal liste As BindingManagerBase)
            Dim zeile As IEditableObject = If(liste Is Nothing OrElse liste.Position < 0, Nothing, TryCast(liste.Current, IEditableObject))
            If zeile IsNot Nothing Then zeile.BeginEdit()
        End Sub

        ''' <summary>Before a list moves to another row: each control bound to it that shows another value than
        ''' the row (set by the code or typed, not yet written) writes it into the row, as .NET's list has them
        ''' written when its position changes (Mono's list does not).</summary>
        Friend Shared Sub ZeileVerlassen(ByVal liste As BindingManagerBase)
            If liste Is Nothing OrElse liste.Position < 0 Then Return
            For Each b As Binding In liste.Bindings
                Dim feld As PropertyDescriptor = liste.GetItemProperties().Find(b.BindingMemberInfo.BindingField, True)
                If b.Control Is Nothing OrElse feld Is Nothing OrElse b.DataSourceUpdateMode = DataSourceUpdateMode.Never Then Continue For
                If Convert.ToString(TypeDescriptor.GetProperties(b.Control)(b.PropertyName).GetValue(b.Control)) = Convert.ToString(feld.GetValue(liste.Current)) Then Continue For
                Bearbeiten(liste)
                b.WriteValue()
            Next
        End Sub
    End Class

End Namespace
