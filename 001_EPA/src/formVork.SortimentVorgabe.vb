' Fills the form's sort-preset editing controls from the row picked in the ucbVorSort dropdown,
' and keeps the diameter group caption in step with the bark checkbox. When the dropdown closes,
' the active row's cells are copied one by one into combos, numeric editors, labels and
' checkboxes. Every DBNull cell is replaced by a default, so no control is left holding a null.
' The quality "from" fields fall back to the form fields intGutstandSTH and intGutstandIL rather
' than 0. Assigning cbRind in the first handler raises the second handler whenever the checked
' state actually changes.
Imports Infragistics.Win.UltraWinGrid


Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the dropdown list closes, whether or not the selection changed, so it re-applies
    ''' the preset on every close. Numeric controls default to 0 and checkboxes to False, except
    ''' where noted below.
    ''' </summary>
    Private Sub ucbVorSort_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbVorSort.AfterCloseUp
        ' With no active row, for example when the list is closed without choosing anything, the
        ' controls keep their current values. This guard also protects every Cells access below.
        If IsNothing(ucbVorSort.ActiveRow) Then Exit Sub
        Try
            If Me.ucbVorSort.ActiveRow.Cells("HKSSorteID").Value Is DBNull.Value Then
                Me.ucbHKSSort.Value = 0
            Else
                Me.ucbHKSSort.Value = Me.ucbVorSort.ActiveRow.Cells("HKSSorteID").Value
            End If

            ' GuetevonID feeds both the STH and the IL "from" combos. Only its null fallback
            ' differs between them: intGutstandSTH here and intGutstandIL further down.
            If Me.ucbVorSort.ActiveRow.Cells("GuetevonID").Value Is DBNull.Value Then
                Me.ucbgutvSTH.Value = intGutstandSTH
            Else
                Me.ucbgutvSTH.Value = Me.ucbVorSort.ActiveRow.Cells("GuetevonID").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("GuetebisID").Value Is DBNull.Value Then
                Me.ucbgutbSTH.Value = 0
            Else
                Me.ucbgutbSTH.Value = Me.ucbVorSort.ActiveRow.Cells("GuetebisID").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("NaechstAbschnittGute").Value Is DBNull.Value Then
                Me.ucbgutnSTH.Value = 0
            Else
                Me.ucbgutnSTH.Value = Me.ucbVorSort.ActiveRow.Cells("NaechstAbschnittGute").Value
            End If


            ' This reads the same GuetevonID cell as the STH combo above, but with the IL default.
            If Me.ucbVorSort.ActiveRow.Cells("GuetevonID").Value Is DBNull.Value Then
                Me.ucbgutvIL.Value = intGutstandIL
            Else
                Me.ucbgutvIL.Value = Me.ucbVorSort.ActiveRow.Cells("GuetevonID").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("GuetebisID").Value Is DBNull.Value Then
                Me.ucbgutbIL.Value = 0
            Else
                Me.ucbgutbIL.Value = Me.ucbVorSort.ActiveRow.Cells("GuetebisID").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Klammerstamm").Value Is DBNull.Value Then
                Me.cbKlamm.Checked = False
            Else
                ' The cell value is an Object and is converted implicitly to Boolean. A value that
                ' cannot be converted throws and lands in the Catch below.
                Me.cbKlamm.Checked = Me.ucbVorSort.ActiveRow.Cells("Klammerstamm").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Baumfallende").Value Is DBNull.Value Then
                Me.cbB.Checked = False
            Else
                Me.cbB.Checked = Me.ucbVorSort.ActiveRow.Cells("Baumfallende").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("KranBaum").Value Is DBNull.Value Then
                Me.cbK.Checked = False
            Else
                Me.cbK.Checked = Me.ucbVorSort.ActiveRow.Cells("KranBaum").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Kranwipfel").Value Is DBNull.Value Then
                Me.cbW.Checked = False
            Else
                Me.cbW.Checked = Me.ucbVorSort.ActiveRow.Cells("Kranwipfel").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("LaengeMin_m").Value Is DBNull.Value Then
                Me.ucbeLMin.Value = 0
            Else
                Me.ucbeLMin.Value = Me.ucbVorSort.ActiveRow.Cells("LaengeMin_m").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("LaengeMax_m").Value Is DBNull.Value Then
                Me.ucbeLMax.Value = 0
            Else
                Me.ucbeLMax.Value = Me.ucbVorSort.ActiveRow.Cells("LaengeMax_m").Value
                ' Only a maximum length above 8 enables the next-section quality combo and its
                ' label. For example, LaengeMax_m 10 enables them, while 8 or 6.5 disables them.
                ' When the cell is null, the enabled state is left as it was.
                If Me.ucbeLMax.Value > 8 Then
                    Me.ucbgutnSTH.Enabled = True
                    Me.lblgutn.Enabled = True
                Else
                    Me.ucbgutnSTH.Enabled = False
                    Me.lblgutn.Enabled = False
                End If
            End If

            ' ZugabeWert is copied into both ucbLaeZu and ucbeueberm, with the same 0 default.
            If Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbLaeZu.Value = 0
            Else
                Me.ucbLaeZu.Value = Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value
            End If


            If Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbeueberm.Value = 0
            Else
                Me.ucbeueberm.Value = Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value
            End If


            If Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbeueberm.Value = 0
            Else
                Me.ucbeueberm.Value = Me.ucbVorSort.ActiveRow.Cells("ZugabeWert").Value
            End If

            ' Text is used rather than Value, so the label shows the cell's display text. It works
            ' unchanged for null cells.
            Me.lblEH.Text = Me.ucbVorSort.ActiveRow.Cells("ZugabeEinheit").Text

            If Me.ucbVorSort.ActiveRow.Cells("ZugabeMin_cm").Value Is DBNull.Value Then
                Me.uneLZugMincm.Value = 0
            Else
                Me.uneLZugMincm.Value = Me.ucbVorSort.ActiveRow.Cells("ZugabeMin_cm").Value
            End If


            If Me.ucbVorSort.ActiveRow.Cells("LaengeRund_m").Value Is DBNull.Value Then
                ' ucbRund is set through its Text, taking the cell's formatted text rather than
                ' its raw value.
                Me.ucbRund.Text = 0
            Else
                Me.ucbRund.Text = Me.ucbVorSort.ActiveRow.Cells("LaengeRund_m").Text
            End If

            If Me.ucbVorSort.ActiveRow.Cells("EinheitMengeID").Value Is DBNull.Value Then
                ' A missing unit defaults to 1, not 0, unlike the numeric fields around it.
                Me.ucbEHBegr.Value = 1
            Else
                Me.ucbEHBegr.Value = Me.ucbVorSort.ActiveRow.Cells("EinheitMengeID").Value
            End If

            'Volumina leeren
            Me.ucbeVolmin.Value = 0
            ' The volume limits are not part of the row. They are reset on every selection so that
            ' limits typed for an earlier preset do not carry over.
            Me.ucbeVolmax.Value = 0

            If Me.ucbVorSort.ActiveRow.Cells("BHDMin_cm").Value Is DBNull.Value Then
                Me.ucbeBHDmin.Value = 0
            Else
                Me.ucbeBHDmin.Value = Me.ucbVorSort.ActiveRow.Cells("BHDMin_cm").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("BHDMax_cm").Value Is DBNull.Value Then
                Me.ucbeBHDmax.Value = 0
            Else
                Me.ucbeBHDmax.Value = Me.ucbVorSort.ActiveRow.Cells("BHDMax_cm").Value
            End If


            If Me.ucbVorSort.ActiveRow.Cells("DmDzmRind").Value Is DBNull.Value Then
                Me.cbRind.Checked = False
            Else
                ' Setting Checked raises cbRind_CheckedChanged only when the state changes. The
                ' caption is also set directly here so it is correct even when the value stays the
                ' same. A null cell sets False without touching the caption here.
                Me.cbRind.Checked = Me.ucbVorSort.ActiveRow.Cells("DmDzmRind").Value
                If Me.cbRind.Checked = True Then
                    Me.grpDurchm.Text = "Durchmesser (cm m.R.)"
                Else
                    Me.grpDurchm.Text = "Durchmesser (cm o.R.)"
                End If
            End If

            If Me.ucbVorSort.ActiveRow.Cells("DmMin_cm").Value Is DBNull.Value Then
                Me.ucbeMittmin.Value = 0
            Else
                Me.ucbeMittmin.Value = Me.ucbVorSort.ActiveRow.Cells("DmMin_cm").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("DmMax_cm").Value Is DBNull.Value Then
                Me.ucbeMittmax.Value = 0
            Else
                Me.ucbeMittmax.Value = Me.ucbVorSort.ActiveRow.Cells("DmMax_cm").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("DzMin_cm").Value Is DBNull.Value Then
                Me.ucbeZopfmin.Value = 0
            Else
                Me.ucbeZopfmin.Value = Me.ucbVorSort.ActiveRow.Cells("DzMin_cm").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("DzMax_cm").Value Is DBNull.Value Then
                Me.ucbeZopfmax.Value = 0
            Else
                Me.ucbeZopfmax.Value = Me.ucbVorSort.ActiveRow.Cells("DzMax_cm").Value
            End If

            ' These three values are shown as display text, so a null cell yields the grid's text
            ' for an empty value instead of a default.
            Me.lblZugabe.Text = Me.ucbVorSort.ActiveRow.Cells("ZugabeBezGroesse").Text
            Me.lblEHNr.Text = Me.ucbVorSort.ActiveRow.Cells("ZugBezgrID").Text
            Me.txtSorti.Text = Me.ucbVorSort.ActiveRow.Cells("Sortiment").Text

            If Me.ucbVorSort.ActiveRow.Cells("entrindet").Value Is DBNull.Value Then
                Me.cbent.Checked = False
            Else
                Me.cbent.Checked = Me.ucbVorSort.ActiveRow.Cells("entrindet").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Mittenring").Value Is DBNull.Value Then
                Me.cbMitt.Checked = False
            Else
                Me.cbMitt.Checked = Me.ucbVorSort.ActiveRow.Cells("Mittenring").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Vermessen").Value Is DBNull.Value Then
                Me.cbverm.Checked = False
            Else
                Me.cbverm.Checked = Me.ucbVorSort.ActiveRow.Cells("Vermessen").Value
            End If


            If Me.ucbVorSort.ActiveRow.Cells("Abgelaengt").Value Is DBNull.Value Then
                Me.cbabgelangt.Checked = False
            Else
                Me.cbabgelangt.Checked = Me.ucbVorSort.ActiveRow.Cells("Abgelaengt").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Gesetzt").Value Is DBNull.Value Then
                Me.cbges.Checked = False
            Else
                Me.cbges.Checked = Me.ucbVorSort.ActiveRow.Cells("Gesetzt").Value
            End If

            If Me.ucbVorSort.ActiveRow.Cells("Abgelegt").Value Is DBNull.Value Then
                Me.cbabgelegt.Checked = False
            Else
                Me.cbabgelegt.Checked = Me.ucbVorSort.ActiveRow.Cells("Abgelegt").Value
            End If
        Catch ex As Exception
            ' Any failure, such as a column name absent from the dropdown's rows or an
            ' unconvertible value, stops the copy at that cell. Controls filled before it keep the
            ' new preset's values, later ones keep their old values, and only the message is
            ' shown.
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs both when the user toggles the checkbox and when the preset handler assigns it. "m.R."
    ''' marks diameters measured with bark, "o.R." without.
    ''' </summary>
    Private Sub cbRind_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRind.CheckedChanged
        If Me.cbRind.Checked = True Then
            Me.grpDurchm.Text = "Durchmesser (cm m.R.)"
        Else
            Me.grpDurchm.Text = "Durchmesser (cm o.R.)"
        End If
    End Sub
End Class
