' lib_ultragrid: the keyboard setup the program's input grids share, and the print-preview flag
' that formVork's grid code reads.
Imports Infragistics.Win.UltraWinGrid

Module lib_ultragrid

    ' True while formVork builds a grid's print preview; its grid code then leaves the rows as they are.
    Public blnprintpreview As Boolean

    ''' <summary>
    ''' Enter takes the input to the next cell: it ends the edit of the active cell and moves to the
    ''' same column one row down, as Up and Down do for the BHD and height grids (formVork.Load.vb).
    ''' </summary>
    Public Sub CustomizeKeyActions(ByVal ugr As UltraGrid)
        ugr.KeyActionMappings.Add(New GridKeyActionMapping(Keys.Enter, UltraGridAction.BelowCell, 0, 0, 0, 0))
    End Sub

End Module
