' Stands in for Infragistics (namespace Infragistics.Win): the appearance objects and enums the
' designers and forms set. They are stored; the grid uses colours, alignment and font size where
' WinForms has a place for them.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
        Dotted = 3
        Raised = 4
    End Enum

    Public Enum GradientStyle
        [Default] = 0
        Vertical = 1
        Horizontal = 2
        ForwardDiagonal = 3
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element = 1
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        EllipsisCharacter = 1
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        Standard = 1
        WindowsXPCommand = 2
        XPThemed = 3
    End Enum

    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    ''' <summary>Modifier keys a key action mapping may require or forbid (0 = none).</summary>
    <Flags()> Public Enum SpecialKeys
        None = 0
    End Enum

    Public Class FontData
        Public Property BoldAsString As String = ""
        Public Property SizeInPoints As Single
    End Class

    Public Class Appearance
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property ForeColorDisabled As Color = Color.Empty
        Public Property TextHAlign As HAlign
        Public Property TextTrimming As TextTrimming
        Public ReadOnly Property FontData As New FontData

        Public Property TextHAlignAsString As String
            Get
                Return TextHAlign.ToString()
            End Get
            Set(ByVal value As String)
                TextHAlign = [Enum].Parse(GetType(HAlign), value, True)
            End Set
        End Property
    End Class

End Namespace
