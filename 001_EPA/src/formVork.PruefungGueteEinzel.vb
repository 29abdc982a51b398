' Checks the single-species harvesting criteria and grade entries on this form, writing error and
' hint lines into the shared writestr buffer and returning whether no error was found. It also
' reads industrial-wood share rows from the M3GueteIL table over the shared DBConnection1 and
' checks that they total 100. Two grids, ugrGute and ugrBHDuH, each have an Excel export button
' and a print-preview button. Each grid's InitializePrintPreview handler sets the page header,
' footer and layout. clearsorti resets the assortment input controls to their default values.
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "PrüfeGüteEinzel"
    ''' <summary>
    ''' Returns True only when no check appends a FEHLER line; HINWEIS lines are added to writestr
    ''' but leave the result unchanged. Any exception inside the Try shows a message box and returns
    ''' False, and the checks after the failing one are skipped. In that case writestr holds only
    ''' the lines written so far.
    ''' </summary>
    Private Function proofGutSingle() As Boolean
        Dim blnKrone, blnOK As Boolean
        Dim ILSumme As Integer
        ' The Krone flag of the selected species row decides whether the crown utilisation check
        ' below runs at all.
        blnKrone = ucbGutBA.ActiveRow.Cells("Krone").Value
        blnOK = True
        ' writestr is assigned here rather than appended to, so earlier text in the shared buffer
        ' is discarded on every call.
        writestr = "Fehlerliste: Einzelbearbeitung-Baumart: " + vbCrLf + "   " + ucbGutBA.Text + vbCrLf
        writestr = writestr + "Fehlerliste: AushaltungsKriterien und Güte-Ansprache " + vbCrLf + vbCrLf
        Try
            'Aushaltungs-Kriterien:
            'Sortentrennung BHD:
            If (IsNothing(ucbeBHDv.Value) Or ucbeBHDv.Value = 0) Then
                ' A missing or zero lower bound is an error, and the message shows the current
                ' value.
                writestr = writestr & "FEHLER : Aufarbeitungszopf = " & ucbeBHDv.Value & vbCrLf
                blnOK = False
            End If
            ' The lower bound must not exceed the upper one; for example, von 30 with bis 20 adds
            ' an error.
            If ucbeBHDv.Value > ucbeBHDb.Value Then
                writestr = writestr + "FEHLER : Aufarbeitungszopf Minimum > Maximum " + vbCrLf
                blnOK = False
            End If
            ' The label texts are parsed with Val, which reads a leading number and gives 0 for
            ' empty text, so any positive bound against an empty label adds this hint. Exceeding a
            ' label value only adds a hint.
            If ucbeBHDv.Value > Val(lblBHDvG.Text) Then
                writestr = writestr + "HINWEIS : Aufarbeitungszopf von > BHD " + vbCrLf
            End If
            If ucbeBHDb.Value > Val(lblBHDbG.Text) Then
                writestr = writestr + "HINWEIS : Aufarbeitungszopf bis > BHD " + vbCrLf
            End If
            'Kronen-Nutzungsgrad:
            If blnKrone Then
                ' The crown utilisation percentage must lie within 0 to 100 inclusive; it is
                ' checked only for species flagged with Krone.
                If ucbeKroneNz.Value < 0 Or ucbeKroneNz.Value > 100 Then
                    writestr = writestr + "FEHLER : Kronen-Nutzungsgrad < 0 oder > 100 % " + vbCrLf
                    blnOK = False
                End If
            End If
            'X-Holz:
            If ucbexlang.Value > Val(lblBHDbG.Text) Then
                ' The X-Holz diameter is compared with the same upper label as the bis bound;
                ' exceeding it only adds a hint.
                writestr = writestr + "HINWEIS : X-Holz-lang BHD  > BHD-Maximum " + vbCrLf
            End If
            If ucbeStLang.Value > 7 Then
                ' A length above 7 m is allowed and only adds a hint.
                writestr = writestr + "HINWEIS : X-Holz-Länge  > 7 m " + vbCrLf
            End If
            If ucbeStpr.Value < 0 Or ucbeStpr.Value > 100 Then
                writestr = writestr + "FEHLER : X-Holz-Anteil < 0 oder > 100 %" + vbCrLf
                blnOK = False
            End If
            ' Once either the length or the share is positive, both must be positive. For example,
            ' length 4 with share 0 adds only the Anteil = 0 error, while both zero means no use
            ' and passes.
            If ucbeStLang.Value > 0 Or ucbeStpr.Value > 0 Then 'Nutzung ist vorgesehen
                If ucbeStpr.Value = 0 Then
                    writestr = writestr + "FEHLER : X-Holz-Anteil = 0" + vbCrLf
                    blnOK = False
                End If
                If ucbeStLang.Value = 0 Then
                    writestr = writestr + "FEHLER : X-Holz-Länge = 0" + vbCrLf
                    blnOK = False
                End If
            End If
            'Kronenbruch-Anteil
            If ucbeKrBr.Value < 0 Or ucbeKrBr.Value > 100 Then
                ' The crown breakage share must lie within 0 to 100 inclusive.
                writestr = writestr + "FEHLER : Kronenbruch-Anteil < 0 oder > 100 %" + vbCrLf
                blnOK = False
            End If
            'Stammholz-Güte:
            If ucbePr1.Value = 0 And ucbgut11.Text = Nothing And ucbelang11.Value = 0 And ucbgut12.Text = Nothing And ucbelang12.Value = 0 And ucbgut13.Text = Nothing Then
                ' This fires only when collective 1 has no share, no grades in sections 1 to 3 and
                ' no lengths in sections 1 and 2; any single entry there suppresses it.
                writestr = writestr + "FEHLER : Stammholz-Güte-Angaben !" + vbCrLf
                blnOK = False
            End If
            ' intkollsum is a shared field holding the sum of the four collective shares. Only a
            ' sum above 100 counts as an error, so 60+30 = 90 passes while 60+50 = 110 fails.
            intkollsum = ucbePr1.Value + ucbePr2.Value + ucbePr3.Value + ucbePr4.Value
            If intkollsum > 100 Then
                writestr = writestr + "FEHLER : Stammholz-Stammanteile ergeben nicht 100 %" + vbCrLf
                blnOK = False
            End If
            'Güte-Ansprache
            If String.IsNullOrEmpty(ucbgut11.Text) And ucbelang11.Value > 0 Then
                ' Collectives 1 to 4 follow one pattern: a length in section n needs a grade in
                ' section n and a following grade in section n+1. Section 3 lengths are not
                ' checked. For example, length 5 in section 1 with a grade in section 1 but none
                ' in section 2 adds only the Folge-Güte error.
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 1 Abschnitt 1" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut12.Text) And ucbelang11.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 1 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut12.Text) And ucbelang12.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 1 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut13.Text) And ucbelang12.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 1 Abschnitt 3" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut21.Text) And ucbelang21.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 2 Abschnitt 1" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut22.Text) And ucbelang21.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 2 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut22.Text) And ucbelang22.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 2 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut23.Text) And ucbelang22.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 2 Abschnitt 3" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut31.Text) And ucbelang31.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 3 Abschnitt 1" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut32.Text) And ucbelang31.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 3 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut32.Text) And ucbelang32.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 3 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut33.Text) And ucbelang32.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 3 Abschnitt 3" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut41.Text) And ucbelang41.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 4 Abschnitt 1" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut42.Text) And ucbelang41.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 4 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut42.Text) And ucbelang42.Value > 0 Then
                writestr = writestr + "FEHLER : Länge ohne Güte im GüteKollektiv 4 Abschnitt 2" + vbCrLf
                blnOK = False
            End If
            If String.IsNullOrEmpty(ucbgut43.Text) And ucbelang42.Value > 0 Then
                writestr = writestr + "FEHLER : Fehlende Folge-Güte-Angabe im GüteKollektiv 4 Abschnitt 3" + vbCrLf
                blnOK = False
            End If
            'Industrieholz-Kollektiv-Anteile:
            If DBConnection1.State = ConnectionState.Closed Then
                ' The shared connection is opened only when closed and is left open afterwards for
                ' other users of DBConnection1.
                DBConnection1.Open()
            End If
            ' OleDb binds the ? placeholders by position, not by name, so the three AddWithValue
            ' calls below must stay in the order IDHieb, IDBa, IDKollektiv.
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDGuete, STammAnt_pz FROM M3GueteIL " _
                                   & " WHERE ((IDHieb = ?)" _
                                   & " AND (IDBa = ?)" _
                                   & " AND (IDKollektiv = ?))" _
                                   & " ORDER BY IDBa, IDKollektiv"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            sqlCommand.Parameters.AddWithValue("@IDBa", ucbGutBA.ActiveRow.Cells("IDBa").Value)
            ' The collective number comes from uneKollG, so only the rows of that one collective
            ' are summed.
            sqlCommand.Parameters.AddWithValue("@IDKollektiv", uneKollG.Value)
            Using ilReader As OleDbDataReader = sqlCommand.ExecuteReader
            If ilReader.HasRows Then
                ILSumme = 0
                Do While ilReader.Read
                    ' Index 4 is STammAnt_pz in the SELECT list; reordering the selected columns
                    ' would sum a different field.
                    ILSumme = ILSumme + ilReader.GetValue(4)
                Loop
                ' The total must equal exactly 100; for example, rows of 50 and 40 give 90 and add
                ' an error. Having no rows at all is reported separately below.
                If ILSumme < 100 Or ILSumme > 100 Then
                    writestr = writestr + "FEHLER : Industrieholz-Anteile ergeben nicht 100 %" + vbCrLf
                    blnOK = False
                End If
            Else
                writestr = writestr + "FEHLER : Keine IL-Güte-Angaben" + vbCrLf
                blnOK = False
            End If ' reader.hasrows
            ilReader.Close()
            End Using
        Catch ex As Exception
            ' The exception text is shown to the user, and the result becomes False regardless of
            ' the checks already passed.
            MsgBox(ex.Message)
            blnOK = False
        Finally
        End Try
        Return blnOK
    End Function
#End Region
#Region "Excel"
    ''' <summary>
    ''' Writes the grade grid to a fixed file name under strEXCELExportPath; any export failure is
    ''' only shown in a message box.
    ''' </summary>
    Private Sub btnExceltbpgvorkgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgvorkgut.Click
        Try
            UltraGridExcelExporter1.Export(ugrGute, strEXCELExportPath + "\Güteansprache.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub
#End Region
#Region "Druck"
    Private Sub btnPrinttbpgvorkgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgvorkgut.Click
        Try
            ' The background is set to white only for printing. The Finally block resets the
            ' layout appearance whether or not the preview throws, so the on-screen look returns
            ' afterwards.
            ugrGute.DisplayLayout.Appearance.BackColor = Color.White
            ugrGute.PrintPreview()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ugrGute.DisplayLayout.ResetAppearance()
        End Try
    End Sub
    ''' <summary>
    ''' Raised by PrintPreview on ugrGute. It fits all columns to one page width and puts the Hieb
    ''' ID text and strDate in the header. The footer token &lt;#&gt; prints the page number.
    ''' </summary>
    Private Sub ugrGute_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrGute.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Güte-Ansprache Hiebs-ID " + ucbHiebID.Text + " am " + strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = ClippingOverride.No
        e.PrintDocument.DocumentName = "Güte-Ansprache"
    End Sub
#End Region
#Region "Excel"
    ''' <summary>
    ''' Same export as the grade grid, but for the BHD distribution grid under its own fixed file
    ''' name.
    ''' </summary>
    Private Sub btnExceltbpgvorkBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExceltbpgvorkBHD.Click
        Try
            UltraGridExcelExporter1.Export(ugrBHDuH, strEXCELExportPath + "\BHDVerteilung.xls")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub
#End Region
#Region "Druck"
    ''' <summary>
    ''' Same print flow as the grade grid: white background only for the preview, and the appearance
    ''' is reset in Finally.
    ''' </summary>
    Private Sub btnPrinttbpgvorkBHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinttbpgvorkBHD.Click
        Try
            ugrBHDuH.DisplayLayout.Appearance.BackColor = Color.White
            ugrBHDuH.PrintPreview()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ugrBHDuH.DisplayLayout.ResetAppearance()
        End Try
    End Sub
    ''' <summary>
    ''' Same page setup as the grade preview, differing only in the header text and the document
    ''' name.
    ''' </summary>
    Private Sub ugrBHDuH_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrBHDuH.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "BHD-Verteilung Hiebs-ID " + ucbHiebID.Text + " am " + strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.Solid
        e.DefaultLogicalPageLayoutInfo.ClippingOverride = ClippingOverride.No
        e.PrintDocument.DocumentName = "BHD-Verteilung"
    End Sub
#End Region
    ''' <summary>
    ''' Restores the assortment inputs to defaults. Most numeric editors get 0 and all check boxes
    ''' are cleared, while ucbgutvIL and ucbgutvSTH take the shared defaults intGutstandIL and
    ''' intGutstandSTH and ucbEHBegr gets 1.
    ''' </summary>
    Private Sub clearsorti()
        ucbgutnSTH.Enabled = False
        lblgutn.Enabled = False
        txtSorti.Text = Nothing
        cbRind.Checked = False
        lblKollNr.Text = ""
        ucbBaLos.Value = Nothing
        ucbePrio.Value = 0
        lbllosNr.Text = "0"
        ' Hiding the lot number label and showing the ucbeLos editor switches the lot input back
        ' to an editable, empty state.
        lbllosNr.Hide()
        ucbeLos.Show()
        ucbeLos.Value = Nothing
        ucbHKSSort.Text = Nothing
        ucbgutvIL.Value = intGutstandIL
        ucbgutbIL.Text = Nothing
        ucbgutvSTH.Value = intGutstandSTH
        ucbgutbSTH.Value = 0
        ' Both Value and Text are cleared here, as for ucbRund below, so the editor shows no
        ' leftover text.
        ucbgutnSTH.Value = 0
        ucbgutnSTH.Text = Nothing
        cbKlamm.Checked = False
        cbB.Checked = False
        cbK.Checked = False
        cbW.Checked = False
        ucbeLMin.Value = 0
        ucbeLMax.Value = 0
        ucbLaeZu.Value = 0
        ucbeueberm.Value = 0
        ' The unit label returns to percent as part of the reset.
        lblEH.Text = "%"
        uneLZugMincm.Value = 0
        ucbRund.Value = 0
        ucbRund.Text = 0
        ucbEHBegr.Value = 1
        ucbeBHDmin.Value = 0
        ucbeBHDmax.Value = 0
        ucbeVolmin.Value = 0
        ucbeVolmax.Value = 0
        ucbeFussmin.Value = 0
        ucbeFussmax.Value = 0
        ucbeMittmin.Value = 0
        ucbeMittmax.Value = 0
        ucbeZopfmin.Value = 0
        ucbeZopfmax.Value = 0
        cbent.Checked = False
        cbMitt.Checked = False
        cbverm.Checked = False
        cbabgelangt.Checked = False
        cbges.Checked = False
        cbabgelegt.Checked = False
    End Sub
End Class
