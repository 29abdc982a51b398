' Keeps the form's assortment controls consistent with the chosen assortment code in ucbHKSSort
' and the chosen ucbBaLos row. Closing the assortment list resets the requirement checkboxes and
' calls showsorti and showlaeng to enable, show or hide control groups. It then fills the
' allowance and default values from the chosen row. lblNbLb and lblKollNr are copied from the
' active ucbBaLos row and act as shared state: showsorti and cbW read lblNbLb.Text as a number to
' decide whether grpDurchm is enabled. The checkbox handlers keep cbB and cbK exclusive and
' replace zero length bounds with defaults.
Option Explicit On

Imports System.Data.SqlClient
Imports System.ComponentModel

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

#End Region


    ''' <summary>
    ''' Handles assortment codes 1, 2 and 3; any other value, such as 0 from an empty combo, leaves
    ''' every control unchanged. For codes 2 and 3, lblNbLb.Text must convert with CDbl or an
    ''' exception is thrown. For example, code 2 with lblNbLb "2" disables grpDurchm, while "1"
    ''' enables it.
    ''' </summary>
    Private Sub showsorti(ByVal intHKS As Integer)

        Select Case intHKS

            ' Code 1 shows the STH allowance boxes in place of the IL ones and enables clamps, the
            ' diameter group and rounds. Among the internal-storage boxes, only cbabgelangt is
            ' enabled.
            Case 1 'STH

                'Gutstände IL
                ucbgutvIL.Hide()
                ucbgutbIL.Hide()

                'Gutstände STH
                ucbgutvSTH.Show()
                ucbgutbSTH.Show()

                'Klammern 
                lblKlamm.Enabled = True
                cbKlamm.Enabled = True

                'Laengen
                'Wirtschaftsweise
                grpIL.Enabled = False
                'Durchmesserteile
                'Wirtschaftsweise
                grpDurchm.Enabled = True
                'Rundholz
                'Wirtschaftsweise
                ucbRund.Enabled = True
                lblRund.Enabled = True

                'Anforderungsarten
                'direkter Verkauf
                lblent.Enabled = True
                cbent.Enabled = True
                lblMitte.Enabled = True
                cbMitt.Enabled = True
                lblverm.Enabled = True
                cbverm.Enabled = True

                'Interne Lagerung
                lblabgelangt.Enabled = True
                cbabgelangt.Enabled = True
                lblges.Enabled = False
                cbges.Enabled = False
                lblabgelegt.Enabled = False
                cbabgelegt.Enabled = False

                'Gutseite Baumfallende
                ucbgutnSTH.Enabled = True
                lblgutn.Enabled = True

            ' Code 2 is the only case that enables the length group grpIL. Of the direct-sale
            ' boxes, only cbverm stays enabled. Unlike code 1, the diameter group here depends on
            ' lblNbLb.
            Case 2 'IL

                'Gutstände IL
                ucbgutvIL.Show()
                ucbgutbIL.Show()
                'Gutstände STH
                ucbgutvSTH.Hide()
                ucbgutbSTH.Hide()
                'Klammern 
                lblKlamm.Enabled = False
                cbKlamm.Enabled = False

                'Laengen
                'Wirtschaftsweise
                grpIL.Enabled = True
                'Durchmesserteile
                'Wirtschaftsweise
                If CDbl(lblNbLb.Text) = 2 Then
                    grpDurchm.Enabled = False
                Else
                    'Standard
                    grpDurchm.Enabled = True
                End If

                'Rundholz
                'Wirtschaftsweise
                ucbRund.Enabled = True
                lblRund.Enabled = True

                'Anforderungsarten
                'direkter Verkauf
                lblent.Enabled = False
                cbent.Enabled = False
                lblMitte.Enabled = False
                cbMitt.Enabled = False
                lblverm.Enabled = True
                cbverm.Enabled = True

                'Interne Lagerung
                lblabgelangt.Enabled = True
                cbabgelangt.Enabled = True
                lblges.Enabled = False
                cbges.Enabled = False
                lblabgelegt.Enabled = False
                cbabgelegt.Enabled = False

                'Gutseite Baumfallende
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False

            ' Code 3 is the only case that enables cbges and cbabgelegt. It disables every
            ' direct-sale box, the rounds and the length group.
            Case 3 'HAS

                'Gutstände IL
                ucbgutvIL.Show()
                ucbgutbIL.Show()
                'Gutstände STH
                ucbgutvSTH.Hide()
                ucbgutbSTH.Hide()

                'Klammern 
                lblKlamm.Enabled = False
                cbKlamm.Enabled = False

                'Laengen
                'Wirtschaftsweise
                grpIL.Enabled = False
                'Durchmesserteile
                'Wirtschaftsweise
                If CDbl(lblNbLb.Text) = 2 Then
                    grpDurchm.Enabled = False
                Else
                    'Standart
                    grpDurchm.Enabled = True
                End If

                'Rundholz
                'Wirtschaftsweise
                ucbRund.Enabled = False
                lblRund.Enabled = False

                'Anforderungsarten
                'direkter Verkauf
                lblent.Enabled = False
                cbent.Enabled = False
                lblMitte.Enabled = False
                cbMitt.Enabled = False
                lblverm.Enabled = False
                cbverm.Enabled = False

                'Interne Lagerung
                lblabgelangt.Enabled = False
                cbabgelangt.Enabled = False
                lblges.Enabled = True
                cbges.Enabled = True
                lblabgelegt.Enabled = True
                cbabgelegt.Enabled = True

                'Gutseite Baumfallende
                ucbgutnSTH.Enabled = False
                lblgutn.Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' A reference group of 1 shows the allowance combo with its minimum-cm field and hides
    ''' ucbeueberm; any other value swaps them. lblEH_TextChanged can hide the minimum-cm fields
    ''' again afterwards.
    ''' </summary>
    Private Sub showlaeng(ByVal Bezgr As Integer)

        If Bezgr = 1 Then
            ucbLaeZu.Show()
            lblZmincm.Show()
            uneLZugMincm.Show()
            ucbeueberm.Hide()

        Else
            ucbLaeZu.Hide()
            lblZmincm.Hide()
            uneLZugMincm.Hide()
            ucbeueberm.Show()
        End If

    End Sub


    ''' <summary>
    ''' The length default below also runs after the conflict message, because the outer check has
    ''' already passed. Unchecking cbB here raises this handler again, but that nested call finds
    ''' the box unchecked and does nothing.
    ''' </summary>
    Private Sub cbB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbB.CheckStateChanged


        If cbB.CheckState = CheckState.Checked Then

            If cbK.CheckState = CheckState.Checked Then

                MsgBox("Baumfallende kann nicht mit Kranlänge Baum kombiniert werden!")
                cbB.CheckState = CheckState.Unchecked
                cbB.Focus()

            End If

            ' A minimum length of 0 counts as unset and becomes 3, while a value such as 5 is
            ' kept.
            If ucbeLMin.Value = 0 Then
                ucbeLMin.Value = 3
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors cbB_CheckStateChanged, so the two boxes exclude each other. Checking cbK also fills
    ''' an unset maximum, so bounds of 0 and 0 become 3 and 7.
    ''' </summary>
    Private Sub cbK_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbK.CheckStateChanged

        If cbK.CheckState = CheckState.Checked Then

            If cbB.CheckState = CheckState.Checked Then

                MsgBox("Kranlänge Baum kann nicht mit Baumfallende kombiniert werden!")
                cbK.CheckState = CheckState.Unchecked
                cbK.Focus()

            End If

            If ucbeLMin.Value = 0 Then
                ucbeLMin.Value = 3
            End If

            If ucbeLMax.Value = 0 Then
                ucbeLMax.Value = 7
            End If

        End If
    End Sub

    Private Sub cbW_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbW.CheckStateChanged

        If cbW.CheckState = CheckState.Checked Then

            'Bei 2 Leistungseinb. Baumteil so voreinstellen
            If ucbHKSSort.Value = 2 And CDbl(lblNbLb.Text) = 2 Then
                grpDurchm.Enabled = False
            End If

            If ucbeLMin.Value = 0 Then
                ucbeLMin.Value = 3
            End If

            If ucbeLMax.Value = 0 Then
                ucbeLMax.Value = 7
            End If


        Else

            ' Unchecking re-enables the diameter group, except where showsorti disables it for
            ' assortment 2 or 3 with NbLb 2.
            grpDurchm.Enabled = Not ((CInt(ucbHKSSort.Value) = 2 OrElse CInt(ucbHKSSort.Value) = 3) AndAlso CDbl(lblNbLb.Text) = 2)

        End If

    End Sub

    ''' <summary>
    ''' The good-side fields are enabled only for a maximum above 8 with assortment 1. For example,
    ''' 9 with code 1 enables them, while 8, or code 2, disables them. A later showsorti call for
    ''' code 1 enables them again whatever the maximum is.
    ''' </summary>
    Private Sub ucbeLMax_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.AfterCloseUp

        If ucbeLMax.Value > 8 And ucbHKSSort.Value = 1 Then
            'Gutseite Baumfallende
            ucbgutnSTH.Enabled = True
            lblgutn.Enabled = True
        Else
            'Gutseite Baumfallende
            ucbgutnSTH.Enabled = False
            lblgutn.Enabled = False
        End If

    End Sub

    Private Sub ucbeLMax_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLMax.AfterExitEditMode

    End Sub

    ''' <summary>
    ''' With no active row, the first row is used. With no rows at all, lblNbLb becomes 1 and the
    ''' collective becomes "0", so showsorti keeps grpDurchm enabled.
    ''' </summary>
    Private Sub ucbBALos_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbBaLos.AfterCloseUp

        If ucbBaLos.Rows.Count > 0 Then
            If IsNothing(ucbBaLos.ActiveRow) Then
                ucbBaLos.ActiveRow = ucbBaLos.Rows(0)
            End If

            lblNbLb.Text = CStr(ucbBaLos.ActiveRow.Cells("NbLb").Value)
            lblKollNr.Text = CStr(ucbBaLos.ActiveRow.Cells("IDKollektiv").Value)
        Else
            lblNbLb.Text = CStr(1)
            lblKollNr.Text = "0"

        End If

    End Sub

    Private Sub ucbHKSSort_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHKSSort.AfterCloseUp

        ' Returns before any reset when no row is active, so the previous settings stay in place.
        If IsNothing(ucbHKSSort.ActiveRow) Then Exit Sub

        'alle Durchmesserfelder zurücksetzen
        cbent.Checked = False
        cbMitt.Checked = False
        cbverm.Checked = False
        cbabgelangt.Checked = False
        cbges.Checked = False
        cbabgelegt.Checked = False


        ' showsorti runs first, so the default boxes checked below are already enabled or disabled
        ' for the new code.
        showsorti(CInt(ucbHKSSort.Value))
        showlaeng(CInt(ucbHKSSort.ActiveRow.Cells("ZugBezGrID").Value))
        lblZugabe.Text = ucbHKSSort.ActiveRow.Cells("ZugabeBez").Text
        ucbLaeZu.Value = ucbHKSSort.ActiveRow.Cells("ZugabeWert").Value
        uneLZugMincm.Value = ucbHKSSort.ActiveRow.Cells("ZugabeMin_cm").Text
        ucbeueberm.Value = ucbHKSSort.ActiveRow.Cells("ZugabeWert").Value
        ' Setting this text raises lblEH_TextChanged, which hides or shows the minimum-centimetre
        ' fields again after showlaeng has set them, so a "cm" unit hides those fields even when
        ' showlaeng showed them. The handler is also called directly, since it is raised only if
        ' the text actually changes.
        lblEH.Text = ucbHKSSort.ActiveRow.Cells("ZugabeEinheit").Text
        lblEH_TextChanged(lblEH, EventArgs.Empty)

        ' Code 1 always overwrites the minimum length with 3 and seeds the allowance and
        ' mid-diameter minimum from the form fields. Codes 2 and 3 replace only zero lengths: code
        ' 2 with 3 and 7, code 3 with 1 and 1.
        Select Case CInt(ucbHKSSort.Value)
            Case 1
                'Gutstände STH
                ucbgutvSTH.Value = intGutstandSTH
                ucbgutbSTH.Value = 0
                'Laenge
                ucbeLMin.Value = 3
                'Durchmesser
                ucbeMittmin.Value = intHKSKLKlein
                cbverm.Checked = True
            Case 2
                'Gutstände IL
                ucbgutvIL.Value = intGutstandIL
                ucbgutbIL.Value = 0
                cbabgelangt.Checked = True

                'Falscheingaben verhindern
                If ucbeLMin.Value = 0 Then
                    ucbeLMin.Value = 3
                End If
                If ucbeLMax.Value = 0 Then
                    ucbeLMax.Value = 7
                End If

            Case 3
                'Gutstände IL
                ucbgutvIL.Value = intGutstandIL
                ucbgutbIL.Value = 0
                cbges.Checked = True

                'Falscheingaben verhindern
                If ucbeLMin.Value = 0 Then
                    ucbeLMin.Value = 1
                End If

                If ucbeLMax.Value = 0 Then
                    ucbeLMax.Value = 1
                End If


        End Select

    End Sub


    ''' <summary>
    ''' Copies value, unit and minimum cm from the active allowance row when focus leaves the combo.
    ''' Setting lblEH triggers lblEH_TextChanged, so a "cm" unit hides the minimum fields.
    ''' </summary>
    Private Sub ucbLaeZu_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbLaeZu.Leave
        If IsNothing(ucbLaeZu.ActiveRow) Then Exit Sub
        ucbLaeZu.Value = ucbLaeZu.ActiveRow.Cells("Wert").Value
        ' A unit of Nothing or a database null is shown as "%".
        If IsNothing(ucbLaeZu.ActiveRow.Cells("Einheit").Value) OrElse IsDBNull(ucbLaeZu.ActiveRow.Cells("Einheit").Value) Then
            lblEH.Text = "%"
        Else
            lblEH.Text = CStr(ucbLaeZu.ActiveRow.Cells("Einheit").Value)
        End If
        uneLZugMincm.Value = ucbLaeZu.ActiveRow.Cells("MindestWert_cm").Value
    End Sub

    ''' <summary>
    ''' Sends focus back to ucbBaLos until it has a value, so the assortment is chosen after a
    ''' ucbBaLos entry exists.
    ''' </summary>
    Private Sub ucbHKSSort_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHKSSort.Enter
        If IsNothing(ucbBaLos.Value) Then
            MsgBox("Bitte wählen Sie eine Baumart aus!")
            ucbBaLos.Focus()
            Exit Sub
        End If
        
    End Sub

    ''' <summary>
    ''' Only the text "cm" hides the three fields; any other unit, such as "%", shows them.
    ''' </summary>
    Private Sub lblEH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEH.TextChanged
        If lblEH.Text = "cm" Then
            uneLZugMincm.Hide()
            lblZmincm.Hide()
            lblzugmin.Hide()
        Else
            uneLZugMincm.Show()
            lblZmincm.Show()
            lblzugmin.Show()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies enable states on every value change, not only when the list closes. Unlike
    ''' ucbHKSSort_AfterCloseUp, it neither resets checkboxes nor fills defaults.
    ''' </summary>
    Private Sub ucbHKSSort_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbHKSSort.ValueChanged
        showsorti(CInt(ucbHKSSort.Value))
    End Sub

    ''' <summary>
    ''' Same logic as ucbBALos_AfterCloseUp, except that it tests the BALos table in dsvork for rows
    ''' instead of the combo's own Rows collection.
    ''' </summary>
    Private Sub ucbBaLos_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbBaLos.ValueChanged
        If dsvork.Tables("BALos").Rows.Count > 0 Then
            If IsNothing(ucbBaLos.ActiveRow) Then
                ucbBaLos.ActiveRow = ucbBaLos.Rows(0)
            End If
            lblNbLb.Text = CStr(ucbBaLos.ActiveRow.Cells("NbLb").Value)
            lblKollNr.Text = CStr(ucbBaLos.ActiveRow.Cells("IDKollektiv").Value)
        Else
            lblNbLb.Text = CStr(1)
            lblKollNr.Text = "0"
        End If
    End Sub

End Class
