' Shows the selected lot of the ugrLose grid in the detail editors and exports or prints that
' grid. Changing the grid selection clears blnnewsorti and then calls fillsorti, which copies each
' column of the active row into its matching combo, numeric editor, label or checkbox. Empty
' database cells become 0, False or a fixed default, so the editors never hold DBNull. Printing
' sets a white grid background and opens the preview, which raises ugrLose_InitializePrintPreview
' for page setup; the layout appearance is reset afterwards. Editing the lot combo copies its text
' into lbllosNr, the same label that fillsorti fills from the grid.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports EPA.clsVorkBAWi

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Beschreibung"
    'Projekt: EPA Feld
    'Modul: formVork
    'Beschreibung: Fensterdatei für die Messwertaufnahme
#End Region
#Region "Declaration"

#End Region

    ''' <summary>
    ''' Copies the active ugrLose row into the detail controls one column at a time, in a fixed
    ''' pattern: if the cell Value is DBNull, the control gets a default (0 for editors, False for
    ''' checkboxes, 1 for the unit combo); otherwise it gets the cell Value. Example: a row with
    ''' IDLosNr empty and IDKollektiv "12" leaves ucbeLos at 0, lbllosNr showing "0" and lblKollNr
    ''' showing "12".
    ''' </summary>
    Private Sub fillsorti()
        Try
            'True = nur Klammerstamm, False = nur ein oder mehrmas auf L-Gut
            Me.ucbeLos.Hide()
            Me.UgrPrio.Hide()
            Me.btnLosPrio.Text = "Los-Priorität einblenden"
            Me.lbllosNr.Show()

            ' Each cell is compared with DBNull.Value before it is assigned, so that empty cells
            ' reach the editors as 0 rather than as a database null.
            If Me.ugrLose.ActiveRow.Cells("IDBa").Value Is DBNull.Value Then
                Me.ucbBaLos.Value = 0
            Else
                Me.ucbBaLos.Value = Me.ugrLose.ActiveRow.Cells("IDBa").Value
            End If

            'Lose Nummer in gesonderte Combo
            If Me.ugrLose.ActiveRow.Cells("IDLosNr").Value Is DBNull.Value Then
                ' With no lot number, the combo and label both show 0. The integer 0 is converted
                ' to the text "0" for the label. The collective label is still filled from the
                ' row.
                Me.ucbeLos.Value = 0
                Me.lbllosNr.Text = 0
                Me.lblKollNr.Text = Me.ugrLose.ActiveRow.Cells("IDKollektiv").Text
            Else
                ' Combos receive the raw cell Value, while labels receive the cell's display Text.
                Me.ucbeLos.Value = Me.ugrLose.ActiveRow.Cells("IDLosNr").Value
                Me.lblKollNr.Text = Me.ugrLose.ActiveRow.Cells("IDKollektiv").Text
                Me.lbllosNr.Text = Me.ugrLose.ActiveRow.Cells("IDLosNr").Text
            End If
            'Lose Priorität in gesonderte Combo
            If Me.ugrLose.ActiveRow.Cells("Prioritaet").Value Is DBNull.Value Then
                Me.ucbePrio.Value = 0
            Else
                Me.ucbePrio.Value = Me.ugrLose.ActiveRow.Cells("Prioritaet").Value
            End If

            'Sortimente   
            If Me.ugrLose.ActiveRow.Cells("HKSSorteID").Value Is DBNull.Value Then
                Me.ucbHKSSort.Value = 0
            Else
                Me.ucbHKSSort.Value = Me.ugrLose.ActiveRow.Cells("HKSSorteID").Value
            End If
            'Güte Stammholz
            If Me.ugrLose.ActiveRow.Cells("GuetevonID").Value Is DBNull.Value Then
                Me.ucbgutvSTH.Value = 0
            Else
                Me.ucbgutvSTH.Value = Me.ugrLose.ActiveRow.Cells("GuetevonID").Value
            End If

            ' Upper quality bound, using the same null-to-0 rule as the lower bound above.
            If Me.ugrLose.ActiveRow.Cells("GuetebisID").Value Is DBNull.Value Then
                Me.ucbgutbSTH.Value = 0
            Else
                Me.ucbgutbSTH.Value = Me.ugrLose.ActiveRow.Cells("GuetebisID").Value
            End If
            If Me.ugrLose.ActiveRow.Cells("NaechstAbschnittGute").Value Is DBNull.Value Then
                Me.ucbgutnSTH.Value = 0
            Else
                Me.ucbgutnSTH.Value = Me.ugrLose.ActiveRow.Cells("NaechstAbschnittGute").Value
            End If
            'Güte Industrieholz
            If Me.ugrLose.ActiveRow.Cells("GuetevonID").Value Is DBNull.Value Then
                ' The industrial-wood quality editors are fed from the same GuetevonID and
                ' GuetebisID cells as the stem-wood editors, so both pairs always show the same
                ' values.
                Me.ucbgutvIL.Value = 0
            Else
                Me.ucbgutvIL.Value = Me.ugrLose.ActiveRow.Cells("GuetevonID").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("GuetebisID").Value Is DBNull.Value Then
                Me.ucbgutbIL.Value = 0
            Else
                Me.ucbgutbIL.Value = Me.ugrLose.ActiveRow.Cells("GuetebisID").Value
            End If

            ' Checked is assigned straight from the cell's Object value and relies on implicit
            ' conversion to Boolean. A value that cannot be converted throws, which ends the fill
            ' in the Catch below.
            If Me.ugrLose.ActiveRow.Cells("Klammerstamm").Value Is DBNull.Value Then
                Me.cbKlamm.Checked = False
            Else
                Me.cbKlamm.Checked = Me.ugrLose.ActiveRow.Cells("Klammerstamm").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Baumfallende").Value Is DBNull.Value Then
                Me.cbB.Checked = False
            Else
                Me.cbB.Checked = Me.ugrLose.ActiveRow.Cells("Baumfallende").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("KranBaum").Value Is DBNull.Value Then
                Me.cbK.Checked = False
            Else
                Me.cbK.Checked = Me.ugrLose.ActiveRow.Cells("KranBaum").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Kranwipfel").Value Is DBNull.Value Then
                Me.cbW.Checked = False
            Else
                Me.cbW.Checked = Me.ugrLose.ActiveRow.Cells("Kranwipfel").Value
            End If


            If Me.ugrLose.ActiveRow.Cells("LaengeMin_m").Value Is DBNull.Value Then
                Me.ucbeLMin.Value = 0
            Else
                Me.ucbeLMin.Value = Me.ugrLose.ActiveRow.Cells("LaengeMin_m").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("LaengeMax_m").Value Is DBNull.Value Then
                Me.ucbeLMax.Value = 0
            Else
                Me.ucbeLMax.Value = Me.ugrLose.ActiveRow.Cells("LaengeMax_m").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbLaeZu.Value = 0
            Else
                Me.ucbLaeZu.Value = Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value
            End If

            ' The ZugabeWert cell feeds both ucbLaeZu and ucbeueberm, so both editors show the
            ' same allowance value.
            If Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbeueberm.Value = 0
            Else
                Me.ucbeueberm.Value = Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value
            End If
            If Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value Is DBNull.Value Then
                Me.ucbeueberm.Value = 0
            Else
                Me.ucbeueberm.Value = Me.ugrLose.ActiveRow.Cells("ZugabeWert").Value
            End If

            ' The unit label takes the cell's display Text directly, with no DBNull check.
            Me.lblEH.Text = Me.ugrLose.ActiveRow.Cells("ZugabeEinheit").Text

            If Me.ugrLose.ActiveRow.Cells("ZugabeMin_cm").Value Is DBNull.Value Then
                Me.uneLZugMincm.Value = 0
            Else
                Me.uneLZugMincm.Value = Me.ugrLose.ActiveRow.Cells("ZugabeMin_cm").Value
            End If

            ' The rounding combo is set through Text, not Value. The 0 default therefore becomes
            ' the text "0", and a filled cell supplies its formatted display text.
            If Me.ugrLose.ActiveRow.Cells("LaengeRund_m").Value Is DBNull.Value Then
                Me.ucbRund.Text = 0
            Else
                Me.ucbRund.Text = Me.ugrLose.ActiveRow.Cells("LaengeRund_m").Text
            End If

            ' The unit combo defaults to 1 rather than 0 when the row has no unit.
            If Me.ugrLose.ActiveRow.Cells("EinheitMengeID").Value Is DBNull.Value Then
                Me.ucbEHBegr.Value = 1
            Else
                Me.ucbEHBegr.Value = Me.ugrLose.ActiveRow.Cells("EinheitMengeID").Value
            End If


            'Volumen Min und Max
            If Me.ugrLose.ActiveRow.Cells("MengeMin").Value Is DBNull.Value Then
                Me.ucbeVolmin.Value = 0
            Else
                Me.ucbeVolmin.Value = Me.ugrLose.ActiveRow.Cells("MengeMin").Value
            End If
            If Me.ugrLose.ActiveRow.Cells("MengeMax").Value Is DBNull.Value Then
                Me.ucbeVolmax.Value = 0
            Else
                Me.ucbeVolmax.Value = Me.ugrLose.ActiveRow.Cells("MengeMax").Value
            End If

            'BHD MIN UND MAX
            If Me.ugrLose.ActiveRow.Cells("BHDMin_cm").Value Is DBNull.Value Then
                Me.ucbeBHDmin.Value = 0
            Else
                Me.ucbeBHDmin.Value = Me.ugrLose.ActiveRow.Cells("BHDMin_cm").Value
            End If
            If Me.ugrLose.ActiveRow.Cells("BHDMax_cm").Value Is DBNull.Value Then
                Me.ucbeBHDmax.Value = 0
            Else
                Me.ucbeBHDmax.Value = Me.ugrLose.ActiveRow.Cells("BHDMax_cm").Value
            End If

            'Durchmesser bezogen auf OR oder MR
            'True=MR
            If Me.ugrLose.ActiveRow.Cells("DmDzmRind").Value Is DBNull.Value Then
                ' The group caption follows the bark flag: True gives "m.R.", while False or an
                ' empty cell gives "o.R.".
                Me.cbRind.Checked = False
                Me.grpDurchm.Text = "Durchmesser (cm o.R.)"
            Else
                Me.cbRind.Checked = Me.ugrLose.ActiveRow.Cells("DmDzmRind").Value
                If Me.cbRind.Checked = True Then
                    Me.grpDurchm.Text = "Durchmesser (cm m.R.)"
                Else
                    Me.grpDurchm.Text = "Durchmesser (cm o.R.)"
                End If
            End If

            'Durchmesser in 2 m (Fuß)
            If Me.ugrLose.ActiveRow.Cells("DfMin_cm").Value Is DBNull.Value Then
                Me.ucbeFussmin.Value = 0
            Else
                Me.ucbeFussmin.Value = Me.ugrLose.ActiveRow.Cells("DfMin_cm").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("DfMax_cm").Value Is DBNull.Value Then
                Me.ucbeFussmax.Value = 0
            Else
                Me.ucbeFussmax.Value = Me.ugrLose.ActiveRow.Cells("DfMax_cm").Value
            End If

            'Durchmesser der Mitte
            If Me.ugrLose.ActiveRow.Cells("DmMin_cm").Value Is DBNull.Value Then
                Me.ucbeMittmin.Value = 0
            Else
                Me.ucbeMittmin.Value = Me.ugrLose.ActiveRow.Cells("DmMin_cm").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("DmMax_cm").Value Is DBNull.Value Then
                Me.ucbeMittmax.Value = 0
            Else
                Me.ucbeMittmax.Value = Me.ugrLose.ActiveRow.Cells("DmMax_cm").Value
            End If

            'Durchmesser des Zopfes
            If Me.ugrLose.ActiveRow.Cells("DzMin_cm").Value Is DBNull.Value Then
                Me.ucbeZopfmin.Value = 0
            Else
                Me.ucbeZopfmin.Value = Me.ugrLose.ActiveRow.Cells("DzMin_cm").Value
            End If
            If Me.ugrLose.ActiveRow.Cells("DzMax_cm").Value Is DBNull.Value Then
                Me.ucbeZopfmax.Value = 0
            Else
                Me.ucbeZopfmax.Value = Me.ugrLose.ActiveRow.Cells("DzMax_cm").Value
            End If
            ' Label text is taken from the cell's display Text, so no DBNull check is made here or
            ' for the assortment text below.
            Me.lblZugabe.Text = Me.ugrLose.ActiveRow.Cells("ZugBezgrID").Text

            Me.txtSorti.Text = Me.ugrLose.ActiveRow.Cells("Sortiment").Text

            If Me.ugrLose.ActiveRow.Cells("entrindet").Value Is DBNull.Value Then
                Me.cbent.Checked = False
            Else
                Me.cbent.Checked = Me.ugrLose.ActiveRow.Cells("entrindet").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Mittenring").Value Is DBNull.Value Then
                Me.cbMitt.Checked = False
            Else
                Me.cbMitt.Checked = Me.ugrLose.ActiveRow.Cells("Mittenring").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Vermessen").Value Is DBNull.Value Then
                Me.cbverm.Checked = False
            Else
                Me.cbverm.Checked = Me.ugrLose.ActiveRow.Cells("Vermessen").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Abgelaengt").Value Is DBNull.Value Then
                Me.cbabgelangt.Checked = False
            Else
                Me.cbabgelangt.Checked = Me.ugrLose.ActiveRow.Cells("Abgelaengt").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Gesetzt").Value Is DBNull.Value Then
                Me.cbges.Checked = False
            Else
                Me.cbges.Checked = Me.ugrLose.ActiveRow.Cells("Gesetzt").Value
            End If

            If Me.ugrLose.ActiveRow.Cells("Abgelegt").Value Is DBNull.Value Then
                Me.cbabgelegt.Checked = False
            Else
                Me.cbabgelegt.Checked = Me.ugrLose.ActiveRow.Cells("Abgelegt").Value
            End If


        Catch ex As Exception
            ' Any exception ends the fill at the failing cell and is shown in a message box. This
            ' includes one raised when ugrLose has no active row. Controls set before that point
            ' keep their new values, and later ones keep whatever they showed before.
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' The flag is cleared before the refill, and fillsorti runs on every selection change whatever
    ''' the flag's value was.
    ''' </summary>
    Private Sub ugrLose_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugrLose.AfterSelectChange
        If Me.blnnewsorti Then
            Me.blnnewsorti = False
        End If
        fillsorti()
    End Sub

    ''' <summary>
    ''' Writes the whole grid to the fixed file name HiebsLose.xls inside the folder held in
    ''' clsDbEPA.strEXCELExportPath. Errors such as a missing folder are reported in a message box
    ''' only.
    ''' </summary>
    Private Sub btnExceltbpgvorLos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgvorLos.Click
        Try
            Me.UltraGridExcelExporter1.Export(Me.ugrLose, (clsDbEPA.strEXCELExportPath & "\HiebsLose.xls"))
        Catch objException As System.Exception
            MsgBox(objException.Message)
        Finally
        End Try
    End Sub

    Private Sub btnPrinttbpgvorLos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgvorLos.Click
        Try
            ' The background is forced to white only for printing. The Finally block resets the
            ' layout appearance whether the preview succeeded or failed, so the screen returns to
            ' its default look.
            Me.ugrLose.DisplayLayout.Appearance.BackColor = Color.White
            Me.ugrLose.PrintPreview()
        Catch objException As System.Exception
            MsgBox(objException.Message)
        Finally
            Me.ugrLose.DisplayLayout.ResetAppearance()
        End Try
    End Sub


    ''' <summary>
    ''' Raised by PrintPreview in btnPrinttbpgvorLos_Click before the preview dialog opens. It
    ''' scales the grid to one page width and sets the dialog size, zoom, header, footer and
    ''' clipping for that preview.
    ''' </summary>
    Private Sub ugrLose_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrLose.InitializePrintPreview
        ' FitWidthToPages = 1 shrinks the columns so that the printed width never spans more than
        ' one page. Long grids still continue over several pages vertically.
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1

        'Specify a different dialog size for the print preview dialog
        e.PrintPreviewSettings.DialogHeight = 800
        ' The dialog is 500 wide by 800 high, and Zoom = 1 shows the preview at 100 percent. The
        ' header text combines the selected ucbHiebID text with strDate. In the footer, the <#>
        ' token is replaced by the page number.
        e.PrintPreviewSettings.DialogWidth = 500

        'Show the preview at 100 percent
        e.PrintPreviewSettings.Zoom = 1

        ' Specify the Header Text
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Lose zur Hieb-ID " & ucbHiebID.Text & " am " & strDate

        'increase the size of the Header
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40

        'set the font size for the text in the header
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14

        'center the data in the header
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center

        'Give the Header a border
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.Solid

        ' Specify the footer text
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"

        'increase the size of the footer
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40

        'right-align the footer text
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right

        'Give the footer a border
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.Solid

        'Always clip the grid elements
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = ClippingOverride.Yes
        ' Gives the print job the name "Hiebs-Lose", which is used, for example, in the print
        ' queue.
        e.PrintDocument.DocumentName = "Hiebs-Lose"
    End Sub

    ''' <summary>
    ''' After a lot is chosen by hand in the combo, its display text is copied into lbllosNr so that
    ''' the label matches it. fillsorti writes the same label from the grid when the selection
    ''' changes.
    ''' </summary>
    Private Sub ucbeLos_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbeLos.AfterExitEditMode
        Me.lbllosNr.Text = Me.ucbeLos.Text
    End Sub
End Class
