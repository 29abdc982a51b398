' Copies the selected record of a grid combo into the edit controls of the calculation form, and
' keeps dependent controls in step as values change. loadInfo reads each column of the active row
' and puts a fixed default in place of any DBNull cell. It then filters the partner model list and
' sets visibility for the sort, energy wood and grid panels. The two ValueChanged handlers show or
' hide the sampling inputs to match the survey type and sample form. The group Enter handlers set
' the shared blnedit flag once the user moves into an editing area.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formVork
    Inherits System.Windows.Forms.Form


#Region "Methoden"
    ''' <summary>
    ''' Does nothing when the combo has no active row. Any exception is shown in a message box and
    ''' not passed on, so callers get no error.
    ''' </summary>
    Private Function loadInfo(ByVal ucbAllg As Infragistics.Win.UltraWinGrid.UltraCombo) As Boolean

        Try
            If ucbAllg.ActiveRow IsNot Nothing Then
                ' Each IIf picks the fallback when the cell is DBNull. Both branches of IIf are
                ' always evaluated, so the cell is read even when it is null.
                txtJahr.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Jahr").Value), Lib_BELDETEC.strINIjahr, ucbAllg.ActiveRow.Cells("Jahr").Value)
                ucbAdr.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("IDHerkunft").Value), Lib_BELDETEC.intpbIDFHerkunft, ucbAllg.ActiveRow.Cells("IDHerkunft").Value)
                ucbFB.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("IDFBNummer").Value), 0, ucbAllg.ActiveRow.Cells("IDFBNummer").Value)
                ucbHieb.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Hieb").Value), 1, ucbAllg.ActiveRow.Cells("Hieb").Value)
                ucbHiebID.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("IDHieb").Value), 0, ucbAllg.ActiveRow.Cells("IDHieb").Value)
                ucbVariante.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Variante").Value), 1, ucbAllg.ActiveRow.Cells("Variante").Value)
                ' This line tests Value for null but copies the cell's Text, so a stored variant
                ' note is shown as its display text.
                rtbVarInfo.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("VarInfo").Value), "Standard", ucbAllg.ActiveRow.Cells("VarInfo").Text)
                txtBKL.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Betriebsklasse").Text), "", ucbAllg.ActiveRow.Cells("Betriebsklasse").Text)
                txtDistrikt.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Distr").Text), "", ucbAllg.ActiveRow.Cells("Distr").Text)
                txtAbt.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Abt").Text), "", ucbAllg.ActiveRow.Cells("Abt").Text)
                txtUabt.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Be").Text), "", ucbAllg.ActiveRow.Cells("Be").Text)
                txtRevier.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Revier").Text), "", ucbAllg.ActiveRow.Cells("Revier").Text)
                txtTFL.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Teilflaeche").Text), "", ucbAllg.ActiveRow.Cells("Teilflaeche").Text)
                ' The default priority, usage type and later survey, sample, optimisation and sort
                ' values come from the form fields intDring, intNutz, intErh, intStich, intOpt and
                ' intSort.
                ucbDring.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("DringID").Value), intDring, ucbAllg.ActiveRow.Cells("DringID").Value)
                ucbNutz.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("NutzartID").Value), intNutz, ucbAllg.ActiveRow.Cells("NutzartID").Value)
                nudHbsfl.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Hiebsflaeche_ha").Value), 0, ucbAllg.ActiveRow.Cells("Hiebsflaeche_ha").Value)

                ' Setting the survey type can raise ucbErh_ValueChanged. For any value other than
                ' 2, that handler resets the sample form, count and size to their defaults. The
                ' next lines then load the stored values again, so this order must be kept.
                ucbErh.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M2_ErhebungsArtID").Value), intErh, ucbAllg.ActiveRow.Cells("M2_ErhebungsArtID").Value)
                ucbErh.Enabled = True
                ucbForm.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M2_StichprobeFormID").Value), intStich, ucbAllg.ActiveRow.Cells("M2_StichprobeFormID").Value)
                uceAnzahl.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M2_AnzProbe").Value), 0, ucbAllg.ActiveRow.Cells("M2_AnzProbe").Value)
                ' One stored size column fills both the area and the radius box.
                ' ucbForm_ValueChanged decides which of the two is shown.
                ucbFlaeche.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M2_Groesse").Value), 0, ucbAllg.ActiveRow.Cells("M2_Groesse").Value)
                ucbRadius.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M2_Groesse").Value), 0, ucbAllg.ActiveRow.Cells("M2_Groesse").Value)

                ucbDefOpt.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M4_OptimierungsartID").Value), intOpt, ucbAllg.ActiveRow.Cells("M4_OptimierungsartID").Value)
                ucbDefSort.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M4_SortierungsartID").Value), intSort, ucbAllg.ActiveRow.Cells("M4_SortierungsartID").Value)
                cbEnergie.Checked = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("M4_EnergieHolzFlag").Value), clsDbEPA.intFalse, ucbAllg.ActiveRow.Cells("M4_EnergieHolzFlag").Value)

                ' The default for a null Modell flag depends on the form caption: false under
                ' "Vorkalkulation", true under any other caption.
                If Me.Text = "Vorkalkulation" Then
                    cbModell.Checked = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Modell").Value), clsDbEPA.intFalse, ucbAllg.ActiveRow.Cells("Modell").Value)
                Else
                    cbModell.Checked = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("Modell").Value), clsDbEPA.intTrue, ucbAllg.ActiveRow.Cells("Modell").Value)
                End If

                txtModell.Text = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("ModellKennung").Value), 0, ucbAllg.ActiveRow.Cells("ModellKennung").Value)
                cbModellStandard.Checked = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("ModellStandard").Value), clsDbEPA.intFalse, ucbAllg.ActiveRow.Cells("ModellStandard").Value)
                '-------------nur zur Sicherheit, falls in der DB etwas löschtes ist
                ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("DuBereichID").FilterConditions.Clear()
                ' Both filters are cleared before new ones are added, so conditions from an
                ' earlier record do not pile up.
                ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Clear()

                ' The partner list is narrowed only when a variant row is active. The current cut
                ' is also excluded when it has an active row, so a record cannot be paired with
                ' itself.
                If ucbVariante.ActiveRow IsNot Nothing Then
                    If ucbHiebID.ActiveRow IsNot Nothing Then
                        ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("ID").FilterConditions.Add(FilterComparisionOperator.NotEquals, ucbHiebID.ActiveRow.Cells("IDHieb").Value)
                    End If

                    ' Only partner models with the same IDDuBereich as the selected variant stay
                    ' in the list.
                    ucbPartnerModell.DisplayLayout.Bands(0).ColumnFilters("DuBereichID").FilterConditions.Add(FilterComparisionOperator.Equals, ucbVariante.ActiveRow.Cells("IDDuBereich").Value)
                End If
                ' The partner is set after filtering, so the selection is made against the
                ' narrowed list.
                ucbPartnerModell.Value = IIf(IsDBNull(ucbAllg.ActiveRow.Cells("ModellPartner").Value), intModellPartner, ucbAllg.ActiveRow.Cells("ModellPartner").Value)

                btnNewtbpgBHD.Enabled = True
                btnDeltbpgBHD.Enabled = True
                btnDelBaKolltbpgBHD.Enabled = True

                ' Opens the diameter distribution grid for adding, deleting and updating rows once
                ' a record is loaded.
                ugrBHDVert.DisplayLayout.Override.AllowAddNew = CType(8, Infragistics.Win.UltraWinGrid.AllowAddNew)
                ugrBHDVert.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
                ugrBHDVert.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

                ' Sort type 1 hides and disables the optimisation choice and its label. Any other
                ' sort type shows and enables them.
                If ucbDefSort.Value = 1 Then
                    ucbDefOpt.Hide()
                    Me.lblOpt.Hide()
                    ucbDefOpt.Enabled = False
                    Me.lblOpt.Enabled = False
                Else
                    ucbDefOpt.Show()
                    Me.lblOpt.Show()
                    ucbDefOpt.Enabled = True
                    Me.lblOpt.Enabled = True
                End If

                ' Energy wood data is loaded here, and its grid is then shown only when the energy
                ' wood box is checked.
                loadEnergieholz()

                If cbEnergie.Checked Then
                    ugrEnergie.Visible = True
                Else
                    ugrEnergie.Visible = False
                End If

                grpugr.Visible = True

                ' The line above always sets grpugr visible first, and the caption test then hides
                ' it again only under "Modelldefinition".
                If Me.Text = "Modelldefinition" Then
                    grpugr.Visible = False
                Else
                    grpugr.Visible = True
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Function
#End Region

#Region "Aufliste"
    ''' <summary>
    ''' Survey type 2 shows the sample form choice. Any other type hides every sampling control and
    ''' resets the form to intStich and the count, area and radius to 0, so no hidden values remain.
    ''' </summary>
    Private Sub ucbErh_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbErh.ValueChanged
        If ucbErh.Value = 2 Then
            ucbForm.Show()
            lblForm.Show()

        Else
            ucbForm.Hide()
            lblForm.Hide()
            ucbForm.Value = intStich
            Me.lblAnzahlSP.Hide()
            Me.uceAnzahl.Hide()
            Me.uceAnzahl.Value = 0
            Me.ucbFlaeche.Hide()
            Me.lblm2.Hide()
            Me.ucbFlaeche.Value = 0

            Me.ucbRadius.Hide()
            Me.lblm.Hide()
            Me.ucbRadius.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Sample form 0 hides the count and both size inputs. Form 1 shows the count with the radius
    ''' (m). Any other non-zero form shows the count with the area (m²).
    ''' </summary>
    Private Sub ucbForm_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbForm.ValueChanged
        If ucbForm.Value = 0 Then
            Me.uceAnzahl.Hide()
            Me.lblAnzahlSP.Hide()
            Me.ucbFlaeche.Hide()
            Me.lblm2.Hide()
            Me.ucbRadius.Hide()
            Me.lblm.Hide()
        Else
            Me.uceAnzahl.Show()
            Me.lblAnzahlSP.Show()
            If ucbForm.Value = 1 Then
                Me.ucbFlaeche.Hide()
                Me.lblm2.Hide()
                Me.ucbRadius.Show()
                Me.lblm.Show()
            Else
                Me.ucbFlaeche.Show()
                Me.lblm2.Show()
                Me.ucbRadius.Hide()
                Me.lblm.Hide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each Enter handler in this region sets blnedit to True when focus moves into its group box,
    ''' which marks the record as being edited.
    ''' </summary>
    Private Sub grpVariante_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpVariante.Enter
        blnedit = True
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter
        blnedit = True
    End Sub
    Private Sub grpFl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpFl.Enter
        blnedit = True
    End Sub

    Private Sub grpErh_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpErh.Enter
        blnedit = True
    End Sub

    Private Sub grpModell_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpModell.Enter
        blnedit = True
    End Sub

    Private Sub grpsort_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpsort.Enter
        blnedit = True
    End Sub
#End Region

#Region "Designer"


#End Region

End Class
