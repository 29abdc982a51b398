' Stands in for Infragistics (namespaces Infragistics.Win.UltraWinGrid, .UltraWinMaskedEdit,
' .UltraWinEditors, .UltraWinProgressBar): the enums the designers and forms use. The numbers are
' this stand-in's own; a number cast to one of them is stored like any other value.
Namespace Infragistics.Win.UltraWinGrid

    Public Enum Activation
        AllowEdit = 0
        NoEdit = 1
    End Enum

    ''' <summary>Default and No forbid new rows; every other value allows them.</summary>
    Public Enum AllowAddNew
        [Default] = 0
        No = 1
        Yes = 2
        TemplateOnBottom = 3
        FixedAddRowOnBottom = 4
    End Enum

    Public Enum AutoFitStyle
        None = 0
        ExtendLastColumn = 1
    End Enum

    Public Enum CellClickAction
        [Default] = 0
        RowSelect = 1
        EditAndSelectText = 2
    End Enum

    Public Enum ClippingOverride
        [Default] = 0
        Yes = 1
        No = 2
    End Enum

    Public Enum ColumnStyle
        [Default] = 0
        [Double] = 1
        DropDownList = 2
        DropDownValidate = 3
        MaskedEdit = 4
    End Enum

    ' The name is spelled as the forms spell it.
    Public Enum FilterComparisionOperator
        [Equals] = 0
        NotEquals = 1
        LessThan = 2
    End Enum

    Public Enum HeaderClickAction
        [Default] = 0
        SortSingle = 1
        SortMulti = 2
    End Enum

    Public Enum RowSizing
        [Default] = 0
        Fixed = 1
    End Enum

    Public Enum ScrollBounds
        [Default] = 0
        ScrollToFill = 1
    End Enum

    Public Enum ScrollStyle
        [Default] = 0
        Immediate = 1
    End Enum

    ''' <summary>ExtendedAutoDrag lets several rows be selected; the others one.</summary>
    Public Enum SelectType
        [Default] = 0
        [Single] = 1
        SingleAutoDrag = 2
        ExtendedAutoDrag = 3
    End Enum

    Public Enum SiblingRow
        Previous = 0
    End Enum

    Public Enum SortIndicator
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum UltraComboStyle
        [Default] = 0
        DropDownList = 1
    End Enum

    Public Enum UltraGridAction
        ExitEditMode = 0
        EnterEditMode = 1
        ActivateCell = 2
        AppendRow = 3
        LastRowInGrid = 4
        LastRowInBand = 5
        AboveCell = 6
        BelowCell = 7
    End Enum

    Public Enum UltraComboAction
        Dropdown = 0
    End Enum

    ''' <summary>States a key action mapping may require or forbid (0 = none).</summary>
    <Flags()> Public Enum UltraGridState
        None = 0
    End Enum

    Public Enum UpdateMode
        [Default] = 0
        OnCellChangeOrLostFocus = 1
    End Enum

    Public Enum ViewStyleBand
        [Default] = 0
        OutlookGroupBy = 1
    End Enum

End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit
    Public Enum MaskMode
        Raw = 0
        IncludeLiterals = 1
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinEditors
    Public Enum NumericType
        [Integer] = 0
        [Double] = 1
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinProgressBar
    Public Enum ProgressBarStyle
        [Default] = 0
        Continuous = 1
    End Enum
End Namespace
