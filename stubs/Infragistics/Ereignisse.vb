' Stands in for Infragistics (namespaces Infragistics.Win.UltraWinGrid and .UltraWinEditors): the
' event arguments and handlers of the grid and combo events the forms handle.
Namespace Infragistics.Win.UltraWinGrid

    Public Class RowEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Row As UltraGridRow
    End Class

    Public Class CancelableRowEventArgs
        Inherits CancelEventArgs

        Friend Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Row As UltraGridRow
    End Class

    Public Class CellEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal cell As UltraGridCell)
            Me.Cell = cell
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
    End Class

    ''' <summary>
    ''' Carries no cell and no new value in this stub, unlike the Infragistics arguments, which give
    ''' both.
    ''' </summary>
    Public Class BeforeCellUpdateEventArgs
        Inherits CancelEventArgs
    End Class

    Public Class BeforeRowsDeletedEventArgs
        Inherits CancelEventArgs

        Friend Sub New(ByVal rows() As UltraGridRow)
            Me.Rows = rows
        End Sub

        Public ReadOnly Property Rows As UltraGridRow()
        Public Property DisplayPromptMsg As Boolean = True
    End Class

    Public Class AfterSelectChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub RowEventHandler(ByVal sender As Object, ByVal e As RowEventArgs)
    Public Delegate Sub CancelableRowEventHandler(ByVal sender As Object, ByVal e As CancelableRowEventArgs)
    Public Delegate Sub CellEventHandler(ByVal sender As Object, ByVal e As CellEventArgs)
    Public Delegate Sub BeforeCellUpdateEventHandler(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs)
    Public Delegate Sub BeforeRowsDeletedEventHandler(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs)
    Public Delegate Sub AfterSelectChangeEventHandler(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs)
    Public Delegate Sub InitializeLayoutEventHandler(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
    Public Delegate Sub InitializePrintPreviewEventHandler(ByVal sender As Object, ByVal e As CancelablePrintPreviewEventArgs)
    Public Delegate Sub ItemNotInListEventHandler(ByVal sender As Object, ByVal e As UltraWinEditors.ValidationErrorEventArgs)

    ''' <summary>One key that runs a grid action (the state and modifier conditions are kept, 0 = none).</summary>
    Public Class GridKeyActionMapping
        Friend ReadOnly Taste As Keys
        Friend ReadOnly Aktion As UltraGridAction

        ''' <summary>
        ''' Only the key and the action are stored; the two state arguments and the two special-key
        ''' arguments are dropped, whereas an Infragistics mapping also applies those required and
        ''' forbidden grid states and modifier keys.
        ''' </summary>
        Public Sub New(ByVal keyCode As Keys, ByVal actionCode As UltraGridAction, ByVal stateDisallowed As UltraGridState, ByVal stateRequired As UltraGridState, ByVal specialKeysDisallowed As SpecialKeys, ByVal specialKeysRequired As SpecialKeys)
            Taste = keyCode
            Aktion = actionCode
        End Sub
    End Class

    Public Class GridKeyActionMappings
        Friend ReadOnly Liste As New List(Of GridKeyActionMapping)

        Public Function Add(ByVal mapping As GridKeyActionMapping) As Integer
            Liste.Add(mapping)
            Return Liste.Count - 1
        End Function
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinEditors
    Public Class ValidationErrorEventArgs
        Inherits EventArgs
    End Class
End Namespace
