' Maintains the office grid ugrForst and the work-type inputs on the master-data form. Row edits
' and deletions in ugrForst are written straight back through two data adapters, Def1Forstbetrieb
' before Def1Forstamt. If a write fails, pending local changes in both tables are rejected. The
' print and Excel buttons output the same grid, and the InitializePrintPreview handlers set the
' page layout. A new value in ucbTA or ucbEinsatz runs showUnternehmer and the ValueChanged logic,
' which show or hide groups, enable fields and rebuild row filters on the machine, wage and rate
' combos from the chosen row's flags.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the grid has removed rows locally; the deletions exist only in dsStamm until the
    ''' two adapter Updates below send them. The connection is opened here when closed and is left
    ''' open afterwards.
    ''' </summary>
    Private Sub ugrForst_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrForst.AfterRowsDeleted
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' Def1Forstbetrieb goes first so its pending changes reach the database before the
            ' Def1Forstamt rows they belong to are deleted.
            Me.daDef1Forstbetrieb.Update(dsStamm, "Def1Forstbetrieb")
            Me.daDef1Forstamt.Update(dsStamm, "Def1Forstamt")
            ' The database deleted the office's businesses with it; they are read anew, so a new
            ' office with the same number does not show them.
            Me.dsStamm.Tables("Def1Forstbetrieb").Clear()
            Me.daDef1Forstbetrieb.Fill(dsStamm, "Def1Forstbetrieb")
        Catch ex As Exception
            MsgBox(ex.Message)
            ' RejectChanges brings the locally deleted rows back in both tables, so the grid again
            ' shows what the database still holds; this happens only after the user closes the
            ' message box.
            Me.dsStamm.Tables("Def1Forstbetrieb").RejectChanges()
            Me.dsStamm.Tables("Def1Forstamt").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fires once the user leaves an edited row, so each row change is saved at once rather than in
    ''' a batch; it uses the same child-then-parent order and rollback as after deletion, without
    ''' the refill.
    ''' </summary>
    Private Sub ugrForst_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugrForst.AfterRowUpdate
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            Me.daDef1Forstbetrieb.Update(dsStamm, "Def1Forstbetrieb")
            Me.daDef1Forstamt.Update(dsStamm, "Def1Forstamt")
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.dsStamm.Tables("Def1Forstbetrieb").RejectChanges()
            Me.dsStamm.Tables("Def1Forstamt").RejectChanges()
        Finally
        End Try
    End Sub

    Private Sub btnExceltbpgbasadr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExceltbpgbasadr.Click
        Try
            ' The file name is appended to strEXCELExportPath with a backslash, so a folder X
            ' gives X\Forstämter.xls.
            UltraGridExcelExporter1.Export(ugrForst, strEXCELExportPath & "\Forstämter.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub btnPrinttbpgbasadr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrinttbpgbasadr.Click
        Try
            ' The white background applies only while the preview is built; PrintPreview raises
            ' ugrForst_InitializePrintPreview below, which sets the page layout.
            ugrForst.DisplayLayout.Appearance.BackColor = Color.White
            ugrForst.PrintPreview()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs in Finally so the on-screen look returns even if the preview fails;
            ' ResetAppearance resets the whole layout appearance, not only the background color.
            ugrForst.DisplayLayout.ResetAppearance()
        End Try
    End Sub

    ''' <summary>
    ''' Column 0 of each selected row is compared to intpbIDFHerkunft. One match cancels the entire
    ''' deletion, including the other selected rows, and Exit For keeps the warning to a single
    ''' message.
    ''' </summary>
    Private Sub ugrForst_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles ugrForst.BeforeRowsDeleted
        Try
            For Each row As UltraGridRow In e.Rows
                If row.Cells(0).Value = intpbIDFHerkunft Then
                    strmessage = "Sie versuchen das aktuelle Initialisierungs-Forstamt zu löschen. " & vbCrLf & "                      Das ist nicht möglich!      "
                    MsgBox(strmessage, MsgBoxStyle.Critical, "Achtung")
                    e.Cancel = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ugrForst_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugrForst.InitializeLayout
        ' Bands(1) is the nested band shown below each top-level row; its first column is hidden
        ' on every layout initialization.
        ugrForst.DisplayLayout.Bands(1).Columns(0).Hidden = True
    End Sub

    Private Sub ugrForst_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrForst.InitializePrintPreview
        ' FitWidthToPages = 1 scales the printout so all columns fit across one page width, while
        ' rows may still run over several pages; Zoom 1 shows pages at full size in the 800 by 500
        ' dialog.
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Forstämter am " & strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        ' The <#> token is replaced by the page number, so page three prints "Seite 3".
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = ClippingOverride.Yes
        e.PrintDocument.DocumentName = "Forstämter"
    End Sub

    ''' <summary>
    ''' Uses the same page layout as the office preview and differs only in header text and document
    ''' name. Keeping the two printouts alike means changing both handlers.
    ''' </summary>
    Private Sub ugrPreise_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrPreise.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Vorgabe-Preise am " & strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = ClippingOverride.Yes
        e.PrintDocument.DocumentName = "Vorgabe-Preise"
    End Sub

    ''' <summary>
    ''' Rebuilds the visible group and the Regie/Unternehmer filters of three machine combos from
    ''' ucbEinsatz, ucbLohnform and the active ucbTA row. Everything is hidden and cleared first
    ''' because FilterConditions.Add adds to existing conditions. Without the clear, switching
    ''' ucbEinsatz would keep both filters and show only rows true in both columns.
    ''' </summary>
    Private Sub showUnternehmer()
        grpRotte.Hide()
        grpDuV.Hide()
        grpMWST.Hide()
        grpUnternehmer.Hide()
        ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
        ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()
        ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
        ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()
        ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
        ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()

        ' Example: ucbEinsatz 2 with ucbLohnform 2 shows grpMWST and keeps machines with
        ' Unternehmer = intTrue. ucbEinsatz 1 with ucbLohnform 1 and an active work type whose
        ' Motormanuell is False shows grpRotte and keeps machines with Regie = intTrue. Every
        ' ucbEinsatz value other than 2 takes the Regie branch.
        If ucbEinsatz.Value = 2 Then
            If ucbLohnform.Value = 2 Then
                grpMWST.Show()
            Else
                grpUnternehmer.Show()
            End If
            ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
            ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
            ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
        Else
            If ucbLohnform.Value = 2 Then
                grpDuV.Show()
            Else
                ' Without an active ucbTA row no group is shown in this case; the Nothing check
                ' comes first so the cell is never read from a missing row.
                If Not ucbTA.ActiveRow Is Nothing AndAlso ucbTA.ActiveRow.Cells("Motormanuell").Value = False Then
                    grpRotte.Show()
                End If
            End If
            ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
            ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
            ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
        End If
    End Sub

    ''' <summary>
    ''' Runs when the work-type list closes. intArbID is first taken from the active row of ugrTA,
    ''' the record being edited, and clearTA runs only when the picked value differs. Example: the
    ''' grid row has TeilarbeitArtID 5 and the user picks 30, so intArbID becomes 30 and clearTA
    ''' runs; picking 5 again changes nothing. With no active grid row, intArbID keeps its previous
    ''' value.
    ''' </summary>
    Private Sub ucbTA_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbTA.AfterCloseUp

        showUnternehmer()

        If Not ugrTA.ActiveRow Is Nothing Then
            intArbID = ugrTA.ActiveRow.Cells("TeilarbeitArtID").Value
        End If
        If ucbTA.Value <> intArbID Then
            intArbID = ucbTA.Value
            clearTA()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the dependent inputs from flags in the active ucbTA row. EST decides the Lohnform
    ''' choice and which EST fields can be edited. Motormanuell decides whether the machine inputs
    ''' show and how the LEH, LZ and machine lists are filtered. Nothing happens when no row is
    ''' active.
    ''' </summary>
    Private Sub ucbTA_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbTA.ValueChanged
        If Not ucbTA.ActiveRow Is Nothing Then

            Select Case ucbTA.ActiveRow.Cells("EST").Value
                Case intTrue
                    grpEST.Text = ucbTA.Text
                    ' EST work types force Lohnform to 3 and lock it; the filter set in the Case
                    ' Else branch is cleared first so that 3 is not filtered out of the list.
                    ucbLohnform.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Clear()
                    ucbLohnform.Value = 3
                    ucbLohnform.Enabled = False
                    uneSockel.Enabled = False
                    ' Value 30 swaps grpZuAb and grpZusatz for grpTarif and grpSeilZu; every other
                    ' EST type gets the reverse.
                    If ucbTA.Value = 30 Then
                        grpZuAb.Hide()
                        grpZusatz.Hide()
                        grpTarif.Show()
                        grpSeilZu.Show()
                    Else
                        grpZuAb.Show()
                        grpZusatz.Show()
                        grpTarif.Hide()
                        grpSeilZu.Hide()
                    End If

                    ' These four fields start disabled for every EST type; the branch below
                    ' re-enables Sockel only for value 2 and Mietsatz only for value 30.
                    lblMietsatz.Enabled = False
                    uneMietsatz.Enabled = False
                    uneSockel.Enabled = False
                    lblSockel.Enabled = False
                    ' Value 5 enables the ESTDef1Lohn, ESTMSSatz and Stammhp inputs and disables
                    ' the others, and every other EST type gets the opposite set. Example: value
                    ' 30 enables ESTSeilG, GarantieLohn and Mietsatz and leaves Sockel disabled.
                    If ucbTA.Value = 5 Then
                        lblESTSeilG.Enabled = False
                        uneESTSeilG.Enabled = False
                        lblESTDef1Lohn.Enabled = True
                        ucbLohnEST.Enabled = True
                        lblGarantieLohn.Enabled = False
                        uneGarantieLohn.Enabled = False
                        lblVerdienstGr.Enabled = False
                        uneVerdienstGr.Enabled = False
                        If ucbTA.Value = 2 Then
                            uneSockel.Enabled = False
                            lblSockel.Enabled = False
                        End If
                        lblESTSeilGSach.Enabled = False
                        uneESTSeilGSach.Enabled = False
                        lblESTMSSatz.Enabled = True
                        uneESTMSSatz.Enabled = True
                        lblESTWZGeldfakt.Enabled = False
                        uneESTWZGFakt.Enabled = False
                        If ucbTA.Value = 30 Then
                            lblMietsatz.Enabled = False
                            uneMietsatz.Enabled = False

                        End If

                        lblStammhp.Enabled = True
                        nudStammhp.Enabled = True
                    Else
                        lblESTSeilG.Enabled = True
                        uneESTSeilG.Enabled = True
                        lblESTDef1Lohn.Enabled = False
                        ucbLohnEST.Enabled = False
                        lblGarantieLohn.Enabled = True
                        uneGarantieLohn.Enabled = True
                        lblVerdienstGr.Enabled = True
                        uneVerdienstGr.Enabled = True
                        If ucbTA.Value = 2 Then
                            uneSockel.Enabled = True
                            lblSockel.Enabled = True
                        End If
                        lblESTSeilGSach.Enabled = True
                        uneESTSeilGSach.Enabled = True
                        lblESTMSSatz.Enabled = False
                        uneESTMSSatz.Enabled = False
                        lblESTWZGeldfakt.Enabled = True
                        uneESTWZGFakt.Enabled = True
                        If ucbTA.Value = 30 Then
                            lblMietsatz.Enabled = True
                            uneMietsatz.Enabled = True

                        End If

                        lblStammhp.Enabled = False
                        nudStammhp.Enabled = False
                    End If
                Case Else
                    ' Non-EST work types allow only Lohnform IDs below 3 and preselect 1. This
                    ' condition is added without a clear, so repeated selections add identical
                    ' conditions with the same result until the EST branch clears them.
                    ucbLohnform.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Add(FilterComparisionOperator.LessThan, 3)
                    ucbLohnform.Value = 1
                    ucbLohnform.Enabled = True
            End Select

            ' When Motormanuell equals intFalse, both machine combos and the machine factor are
            ' hidden, and LEH and LZ keep only entries with that same flag value. Otherwise both
            ' lists keep entries with intTrue.
            If ucbTA.ActiveRow.Cells("Motormanuell").Value = intFalse Then
                ucbMasch.Visible = False
                lblMasch.Visible = False
                nudFaktMas.Visible = False
                lblFaktMAS.Visible = False

                ucbStMasch.Visible = False 'Rotte
                lblStMasch.Visible = False

                ucbLEH.DisplayLayout.Bands(0).ColumnFilters("IDMotormanuell").FilterConditions.Clear()
                ucbLEH.DisplayLayout.Bands(0).ColumnFilters("IDMotormanuell").FilterConditions.Add(FilterComparisionOperator.Equals, intFalse)

                ucbLZ.DisplayLayout.Bands(0).ColumnFilters("MotormanuellID").FilterConditions.Clear()
                ucbLZ.DisplayLayout.Bands(0).ColumnFilters("MotormanuellID").FilterConditions.Add(FilterComparisionOperator.Equals, intFalse)

            Else
                ucbMasch.Visible = True
                lblMasch.Visible = True
                nudFaktMas.Visible = True
                lblFaktMAS.Visible = True

                ucbStMasch.Visible = True 'Rotte
                lblStMasch.Visible = True

                ucbLEH.DisplayLayout.Bands(0).ColumnFilters("IDMotormanuell").FilterConditions.Clear()
                ucbLEH.DisplayLayout.Bands(0).ColumnFilters("IDMotormanuell").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)

                ucbLEH.DisplayLayout.Bands(0).ColumnFilters("IDMotormanuell").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)

                ucbLZ.DisplayLayout.Bands(0).ColumnFilters("MotormanuellID").FilterConditions.Clear()
                ucbLZ.DisplayLayout.Bands(0).ColumnFilters("MotormanuellID").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)


                ' Each task column is cleared and then filtered only where the work type has the
                ' flag set. Example: a work type with Ruecken true and the other two false keeps
                ' only machines with Ruecken = intTrue and puts no condition on FaellenAufarbeiten
                ' or Entrinden.
                ucbMasch.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Clear()
                ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Clear()
                ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Clear()

                ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Clear()
                ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Clear()
                ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Clear()

                If ucbTA.ActiveRow.Cells("FaellenAufarbeiten").Value = intTrue Then
                    ucbMasch.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                    ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                End If
                If ucbTA.ActiveRow.Cells("Ruecken").Value = intTrue Then
                    ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                    ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                End If
                If ucbTA.ActiveRow.Cells("Entrinden").Value = intTrue Then
                    ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                    ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                End If
                ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
                ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()

                ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
                ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()

                ' ucbEinsatz 1 filters on Regie and any other value filters on Unternehmer, which
                ' matches showUnternehmer for values 1 and 2; ucbZTMietsatz is not refiltered
                ' here.
                If ucbEinsatz.Value = 1 Then
                    ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                    ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                Else
                    ucbMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                    ucbStMasch.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, intTrue)
                End If
            End If
        End If
    End Sub

    Private Sub ucbEinsatz_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbEinsatz.ValueChanged
        ' A change in ucbEinsatz only reruns showUnternehmer; the machine task filters set in
        ' ucbTA_ValueChanged stay as they were.
        showUnternehmer()
    End Sub
End Class
