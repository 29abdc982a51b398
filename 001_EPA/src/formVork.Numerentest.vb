' Checks the number fields on formVork as the user leaves each one, and switches the captions of
' the two length labels. Each handler in the first region tests its own field's text with
' IsNumeric. On a failure it shows a message box and moves focus back to that field. The handler
' for ucbeLMin also enables or disables ucbgutnSTH and lblgutn from the current values of ucbeLMax
' and ucbHKSSort. The close-up handler of ucbGutLang reads the Proz cell of the chosen row and
' sets both length labels to percent or metres.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form
#Region "Numerentest"
    ''' <summary>
    ''' Every handler in this region follows this pattern. It tests the Text property, not Value, so
    ''' the check sees exactly what the user typed. An empty field fails IsNumeric, so leaving a
    ''' blank field also shows the message.
    ''' </summary>
    Private Sub ucbeFussmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeFussmin.Leave
        If Not IsNumeric(ucbeFussmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ' Focus is moved back only after the message box closes. The field keeps the invalid
            ' text, because nothing here clears or corrects it.
            ucbeFussmin.Focus()
        End If
    End Sub
    Private Sub ucbeKrBr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeKrBr.Leave
        If Not IsNumeric(ucbeKrBr.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeKrBr.Focus()
        End If
    End Sub
    Private Sub ucbeKroneNz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeKroneNz.Leave
        If Not IsNumeric(ucbeKroneNz.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeKroneNz.Focus()
        End If
    End Sub
    Private Sub ucbelang11_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang11.Leave
        If Not IsNumeric(ucbelang11.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang11.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The lang fields come in pairs such as 11 and 12, but each field is checked only on its own,
    ''' and nothing here compares the two values of a pair.
    ''' </summary>
    Private Sub ucbelang12_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang12.Leave
        If Not IsNumeric(ucbelang12.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang12.Focus()
        End If
    End Sub
    Private Sub ucbelang21_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang21.Leave
        If Not IsNumeric(ucbelang21.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang21.Focus()
        End If
    End Sub
    Private Sub ucbelang22_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang22.Leave
        If Not IsNumeric(ucbelang22.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang22.Focus()
        End If
    End Sub
    Private Sub ucbelang31_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang31.Leave
        If Not IsNumeric(ucbelang31.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang31.Focus()
        End If
    End Sub
    Private Sub ucbelang32_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang32.Leave
        If Not IsNumeric(ucbelang32.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang32.Focus()
        End If
    End Sub
    Private Sub ucbelang41_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang41.Leave
        If Not IsNumeric(ucbelang41.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang41.Focus()
        End If
    End Sub
    Private Sub ucbelang42_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbelang42.Leave
        If Not IsNumeric(ucbelang42.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbelang42.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Leaving ucbeLMax only checks its number. The enabling of ucbgutnSTH and lblgutn is worked
    ''' out only when ucbeLMin is left, so changing ucbeLMax alone does not update those controls.
    ''' </summary>
    Private Sub ucbeLMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.Leave
        If Not IsNumeric(ucbeLMax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMax.Focus()
        End If
    End Sub
    ''' <summary>
    ''' This handler goes on to the enabling step even when the numeric check fails. So the focus
    ''' jump and the change of enabled state can happen on the same Leave.
    ''' </summary>
    Private Sub ucbeLMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMin.Leave
        If Not IsNumeric(ucbeLMin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLMin.Focus()
        End If
        ' An empty ucbeLMax is given 0, so the comparison on the next line has a number to
        ' compare. This writes 0 into the editor itself, and the user will see it.
        If ucbeLMax.Value Is Nothing Then ucbeLMax.Value = 0
        ' Option Strict Off lets Value, an Object, be compared with 8 and 1 through late binding.
        ' And evaluates both operands. Example: LMax 10 with HKSSort 1 enables the controls. LMax
        ' 8 with HKSSort 1 disables them, because the test is strictly greater than 8. LMax 10
        ' with HKSSort 2 also disables them.
        If ucbeLMax.Value > 8 And ucbHKSSort.Value = 1 Then
            ' The caption label is enabled and disabled together with the editor, so both always
            ' look the same.
            ucbgutnSTH.Enabled = True
            lblgutn.Enabled = True
        Else
            ucbgutnSTH.Enabled = False
            lblgutn.Enabled = False
        End If
    End Sub
    Private Sub ucbeLos_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLos.Leave
        If Not IsNumeric(ucbeLos.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeLos.Focus()
        End If
    End Sub
    Private Sub ucbeMittmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeMittmax.Leave
        If Not IsNumeric(ucbeMittmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeMittmax.Focus()
        End If
    End Sub
    Private Sub ucbeMittmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeMittmin.Leave
        If Not IsNumeric(ucbeMittmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeMittmin.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The four Pr fields use the same check, each one independent of the others.
    ''' </summary>
    Private Sub ucbePr1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr1.Leave
        If Not IsNumeric(ucbePr1.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr1.Focus()
        End If
    End Sub
    Private Sub ucbePr2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr2.Leave
        If Not IsNumeric(ucbePr2.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr2.Focus()
        End If
    End Sub
    Private Sub ucbePr3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr3.Leave
        If Not IsNumeric(ucbePr3.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr3.Focus()
        End If
    End Sub
    Private Sub ucbePr4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbePr4.Leave
        If Not IsNumeric(ucbePr4.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbePr4.Focus()
        End If
    End Sub
    Private Sub ucbeStLang_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeStLang.Leave
        If Not IsNumeric(ucbeStLang.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeStLang.Focus()
        End If
    End Sub
    Private Sub ucbeStpr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeStpr.Leave
        If Not IsNumeric(ucbeStpr.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeStpr.Focus()
        End If
    End Sub
    Private Sub ucbeTransl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeTransl.Leave
        If Not IsNumeric(ucbeTransl.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeTransl.Focus()
        End If
    End Sub
    Private Sub ucbeueberm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeueberm.Leave
        If Not IsNumeric(ucbeueberm.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeueberm.Focus()
        End If
    End Sub
    Private Sub ucbeVolmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeVolmax.Leave
        If Not IsNumeric(ucbeVolmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeVolmax.Focus()
        End If
    End Sub
    Private Sub ucbeVolmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeVolmin.Leave
        If Not IsNumeric(ucbeVolmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeVolmin.Focus()
        End If
    End Sub
    Private Sub ucbexlang_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbexlang.Leave
        If Not IsNumeric(ucbexlang.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbexlang.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The Zopf, Mittm and Fuss minimum and maximum fields are each tested on their own. Nothing
    ''' here checks their order.
    ''' </summary>
    Private Sub ucbeZopfmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeZopfmax.Leave
        If Not IsNumeric(ucbeZopfmax.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeZopfmax.Focus()
        End If
    End Sub
    Private Sub ucbeZopfmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeZopfmin.Leave
        If Not IsNumeric(ucbeZopfmin.Text) Then
            MsgBox("Bitte geben Sie einen numerischen Wert ein!")
            ucbeZopfmin.Focus()
        End If
    End Sub
#End Region

#Region "Userlangeneinheit"
    ''' <summary>
    ''' Runs after the drop-down list closes, so the captions follow the row the user just picked.
    ''' </summary>
    Private Sub ucbGutLang_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbGutLang.AfterCloseUp
        ' When no row is active, the first row is made active before Proz is read. This needs the
        ' list to hold at least one row, because Rows(0) is read without a count check.
        If IsNothing(ucbGutLang.ActiveRow) Then
            ucbGutLang.ActiveRow = ucbGutLang.Rows(0)
        End If
        ' A Proz value of -1 selects percent captions for both labels, and any other value selects
        ' metres. Both labels are always set together, so they never show different units.
        If ucbGutLang.ActiveRow.Cells("Proz").Value = -1 Then
            lbllang1.Text = "Länge (%) :"
            lblLang2.Text = "Länge (%) :"
        Else
            ' The Else branch also covers rows whose Proz holds any number other than -1, for
            ' example 0, so those rows show metres.
            lbllang1.Text = "Länge (m) :"
            lblLang2.Text = "Länge (m) :"
        End If
    End Sub
#End Region
End Class
