' Event handlers for the master-data form that show, hide, enable and reset input fields according
' to checkboxes, the selected sub-task and the selected tariff, and that prepare the form for a
' new sub-task record. They work through form-level state that other code reads: entering any of
' five group boxes sets blnedit, and setNewTA sets blnnewTA, intTA and intArbID. setNewTA works
' out the next sub-task ID before it calls clearTA, so the new ID is already shown when the inputs
' are cleared. The grid print preview gets a fixed page layout whose header carries strDate.
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

#Region "Variablen"
#End Region
  
    ''' <summary>
    ''' Scales the grid to one page wide so columns are not split across sheets. Header and footer
    ''' each get a solid border and a 40-unit height. The grid's print layout replaces the &lt;#&gt;
    ''' in the footer with each page number.
    ''' </summary>
    Private Sub ugrVerf_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrVerf.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Vorgabe-Arbeitsverfahren am " & strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = Infragistics.Win.UltraWinGrid.ClippingOverride.Yes
        e.PrintDocument.DocumentName = "Vorgabe-Arbeitsverfahren"
    End Sub

    Private Sub cbUMwSt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUMwSt.CheckedChanged
        If cbUMwSt.CheckState = CheckState.Checked Then
            uneMWST.Visible = True
            lblMwst.Visible = True
        Else
            uneMWST.Visible = False
            lblMwst.Visible = False
            ' The rate is set to zero as well as hidden, so a hidden field does not keep the last
            ' value entered.
            uneMWST.Value = 0
        End If

    End Sub

    Private Sub cbMwSt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMwSt.CheckedChanged
        If cbMwSt.CheckState = CheckState.Checked Then
            ucbStMwSt.Visible = True
            lblStMWST.Visible = True
        Else
            ucbStMwSt.Visible = False
            lblStMWST.Visible = False
            ' Value and Text are both set to zero, so the combo's stored value and its displayed
            ' text both go back to zero.
            ucbStMwSt.Value = 0
            ucbStMwSt.Text = 0
        End If
    End Sub
    Private Sub tbpgTA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbpgTA.Validated
        ' Each time the sub-task tab is validated, the tab that is selected at that moment is
        ' stored in tbpg1.
        tbpg1 = tbctrlstamm.SelectedTab
    End Sub
 
    Private Sub setNewTA()
        blnnewTA = True
        ' Delete, new, Excel and print for the sub-task page stay disabled while a new sub-task is
        ' pending, as long as blnnewTA is set.
        btnDeltbpgArbeit.Enabled = False
        btnNewtbpgArbeit.Enabled = False
        btnExceltbpgArbeit.Enabled = False
        btnPrinttbpgArbeit.Enabled = False
        ' The filter limits the lookup to sub-tasks of the current origin and procedure. Numbering
        ' therefore starts again for each procedure: if GetMultiLast returns 4 for this pair, the
        ' new sub-task gets ID 5.
        strhaving = "IDHerkunft = " & intVerfHerkunft & " AND IDVerfahren = " & intVerf
        intTA = GetMultiLast("IDHerkunft, IDVerfahren", "IDTeilarbeit", "Vor6Teilarbeit", strhaving) + 1
        lblArbID.Text = intTA
        ' The work ID starts again at 1 for the new sub-task. This happens before clearTA runs.
        intArbID = 1
        clearTA()
    End Sub

    Private Sub grpStckLohn_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpStckLohn.Enter
        ' Focus entering this group, or any of the other four groups, marks the form as edited.
        blnedit = True
    End Sub

    Private Sub grpZeitlohn_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpZeitlohn.Enter
        blnedit = True
    End Sub

    Private Sub grpArbVerf_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpArbVerf.Enter
        blnedit = True
    End Sub

    Private Sub grpUmfang_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpUmfang.Enter
        blnedit = True
    End Sub

    Private Sub grpUnternehmer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpUnternehmer.Enter
        blnedit = True
    End Sub

    Private Sub ucbTarif_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbTarif.ValueChanged
        ' The fields are reset to disabled first, so that only the branch below decides which
        ' ones are open.
        If grpSeilZu.Visible = True Then
            nud30.Enabled = False
            lblESTWZGeldfakt.Enabled = False
            uneESTWZGFakt.Enabled = False
            nudArb.Enabled = False
            nudArbp.Enabled = False
            nudMSm.Enabled = False
            nudMSp.Enabled = False
            ' For sub-task 30, tariff 10 enables the 30 field and the money-factor pair, tariffs
            ' above 40 the "p" pair, and tariff 0 leaves all of them disabled. Every other
            ' tariff, or any other sub-task, enables nudArb and nudMSm.
            If ucbTA.Value = 30 And ucbTarif.Value = 10 Then
                nud30.Enabled = True
                lblESTWZGeldfakt.Enabled = True
                uneESTWZGFakt.Enabled = True
            ElseIf ucbTA.Value = 30 And ucbTarif.Value > 40 Then
                nudArbp.Enabled = True
                nudMSp.Enabled = True
            ElseIf ucbTA.Value = 30 And ucbTarif.Value = 0 Then
            Else
                nudArb.Enabled = True
                nudMSm.Enabled = True
            End If
        End If
        ' The field visibility below depends only on the tariff and runs whether or not grpSeilZu
        ' is visible. Example: tariff 31 shows the distance and rope-correction fields, 22 shows
        ' only rope correction, and 26 or 40 hides both.
        Select Case ucbTarif.Value
            Case 30 To 32
                lblEntf.Visible = True
                nudEntf.Visible = True
                lblSeilKorr.Visible = True
                nudSeilKorr.Visible = True
            Case 20 To 25
                lblEntf.Visible = False
                nudEntf.Visible = False
                lblSeilKorr.Visible = True
                nudSeilKorr.Visible = True
            Case Else
                lblEntf.Visible = False
                nudEntf.Visible = False
                lblSeilKorr.Visible = False
                nudSeilKorr.Visible = False
        End Select

    End Sub

    Private Sub cbHandentr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHandentr.CheckedChanged
        ' The hand-entry group is shown only while the box is checked. Unchecking it hides the
        ' group but does not clear its inputs.
        If cbHandentr.Checked = True Then
            grpHand.Visible = True
        Else
            grpHand.Visible = False
        End If
    End Sub

End Class
