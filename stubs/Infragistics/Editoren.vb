' Stands in for Infragistics (namespaces Infragistics.Win.UltraWinEditors and
' .UltraWinProgressBar): the combo, numeric and date editors and the progress bar, on WinForms'
' ComboBox, TextBox, DateTimePicker and ProgressBar.
Namespace Infragistics.Win.UltraWinEditors

    ''' <summary>An editable combo: Value is the chosen item, else the typed text.</summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub New()
            Bindung.Anpassen(Me)
        End Sub

        Public Event AfterCloseUp As EventHandler
        Public Event AfterExitEditMode As EventHandler
        Public Event ValueChanged As EventHandler

        Private m_wert As Object

        Public Property Value As Object
            Get
                Return m_wert
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    SelectedIndex = -1
                    Text = ""
                Else
                    Dim i As Integer = Items.IndexOf(value)
                    If i >= 0 Then SelectedIndex = i Else Text = value.ToString()
                End If
                Setzen(value)
            End Set
        End Property

        Private Sub Setzen(ByVal wert As Object)
            If UltraWinGrid.UltraCombo.Gleich(m_wert, wert) Then Return
            m_wert = wert
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If SelectedIndex >= 0 Then Setzen(SelectedItem)
        End Sub

        ''' <summary>Typed text is the value, a number typed a number (the code adds these values up:
        ''' shares typed as "60" and "40" made "6040").</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If SelectedIndex >= 0 AndAlso Object.Equals(SelectedItem.ToString(), Text) Then Return
            Dim d As Double
            If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d) Then Setzen(d) Else Setzen(If(Text = "", Nothing, CObj(Text)))
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            MyBase.OnDropDownClosed(e)
            RaiseEvent AfterCloseUp(Me, e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            RaiseEvent AfterExitEditMode(Me, e)
            MyBase.OnLeave(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A number field: Value is the number typed (Nothing when empty), limited by MaxValue.</summary>
    Public Class UltraNumericEditor
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub New()
            Bindung.Anpassen(Me)
        End Sub

        Public Event ValueChanged As EventHandler

        ''' <summary>
        ''' MaskInput, NullText and PromptChar are only stored: the box takes any text and shows
        ''' nothing for no value, unlike Infragistics, whose mask limits the input and whose
        ''' NullText is shown when the value is null.
        ''' </summary>
        Public Property MaskInput As String = ""
        Public Property MaxValue As Object
        Public Property NullText As String = ""
        Public Property NumericType As NumericType
        Public Property PromptChar As Char

        Public Property Value As Object
            Get
                Dim d As Double
                If Not Double.TryParse(Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) Then Return Nothing
                If NumericType = NumericType.Double Then Return d
                Return CInt(Math.Round(d))
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then
                    Text = ""
                ElseIf NumericType = NumericType.Double Then
                    Text = CDbl(value).ToString(Globalization.CultureInfo.CurrentCulture)
                Else
                    Text = CInt(Math.Round(CDbl(value))).ToString(Globalization.CultureInfo.CurrentCulture)
                End If
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            MyBase.OnValidating(e)
            Dim v As Object = Value
            If v IsNot Nothing AndAlso MaxValue IsNot Nothing AndAlso IsNumeric(MaxValue) AndAlso CDbl(v) > CDbl(MaxValue) Then Value = MaxValue
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraDateTimeEditor
        Inherits DateTimePicker
        Implements ISupportInitialize

        Public Sub New()
            Bindung.Anpassen(Me)
        End Sub

        ''' <summary>The date; Nothing or DBNull leave the shown date as it is.</summary>
        Public Shadows Property Value As Object
            Get
                ' Never gives Nothing in this stub, as the picker always holds a date; the
                ' Infragistics editor's Value is null when no date is set.
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then MyBase.Value = CDate(value)
            End Set
        End Property

        Public ReadOnly Property DateTime As Date
            Get
                Return MyBase.Value
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinProgressBar

    Public Class UltraProgressBar
        Inherits ProgressBar

        Public Shadows Property Style As ProgressBarStyle
            Get
                Return If(MyBase.Style = Global.System.Windows.Forms.ProgressBarStyle.Continuous, ProgressBarStyle.Continuous, ProgressBarStyle.Default)
            End Get
            Set(ByVal value As ProgressBarStyle)
                MyBase.Style = If(value = ProgressBarStyle.Continuous, Global.System.Windows.Forms.ProgressBarStyle.Continuous, Global.System.Windows.Forms.ProgressBarStyle.Blocks)
            End Set
        End Property
    End Class

End Namespace
