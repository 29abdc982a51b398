' Switches which input groups and fields the form shows for the active ucbTA row, and writes
' Vor6Verfahren grid edits back to the database. Changing ucbLohnform or ucbBegr shows and hides
' controls. When grpEST becomes visible, its fields are enabled or disabled from ucbTA's value.
' New Vor6Verfahren rows get their keys when inserted, and each update or deletion goes through
' daVor6Verfahren into dsStamm at once. clearTA puts the editing controls back to their starting
' values.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Data.OleDb

Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

#Region "TA Stammdaten"
#Region "Declarations"

#End Region
    ''' <summary>
    ''' Shows exactly one of grpZeitlohn, grpStckLohn and grpEST for the chosen value: 1, 2, or
    ''' anything else. For value 1 it also picks grpSachMan or grpSachMot and refilters the
    ''' ucbZTMietsatz drop-down to match the active ucbTA row.
    ''' </summary>
    Private Sub ucbLohnform_ValueChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles ucbLohnform.ValueChanged
        If ucbLohnform.Value = 1 Then
            grpZeitlohn.Show()
            grpStckLohn.Hide()
            grpEST.Hide()
            ' Needs ucbTA to have an active row. If ActiveRow is Nothing, reading its cells
            ' throws.
            If ucbTA.ActiveRow.Cells("Motormanuell").Value = clsDbEPA.intFalse Then
                grpSachMan.Show()
                grpSachMot.Hide()
            Else
                grpSachMan.Hide()
                grpSachMot.Show()
                ' The three filters are cleared before any are re-added, so conditions from a
                ' previous row never pile up. A column whose flag on the ucbTA row is not intTrue
                ' stays unfiltered and shows rows of both kinds.
                ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Clear()
                ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Clear()
                ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Clear()
                If ucbTA.ActiveRow.Cells("FaellenAufarbeiten").Value = clsDbEPA.intTrue Then
                    ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("FaellenAufarbeiten").FilterConditions.Add(FilterComparisionOperator.Equals, clsDbEPA.intTrue)
                End If
                If ucbTA.ActiveRow.Cells("Ruecken").Value = clsDbEPA.intTrue Then
                    ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Ruecken").FilterConditions.Add(FilterComparisionOperator.Equals, clsDbEPA.intTrue)
                End If
                If ucbTA.ActiveRow.Cells("Entrinden").Value = clsDbEPA.intTrue Then
                    ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Entrinden").FilterConditions.Add(FilterComparisionOperator.Equals, clsDbEPA.intTrue)
                End If
                ' Exactly one of Regie or Unternehmer is filtered each time. An ucbEinsatz value
                ' of 1 keeps rows with Regie set, and every other value keeps rows with
                ' Unternehmer set.
                ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Clear()
                ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Clear()
                If ucbEinsatz.Value = 1 Then
                    ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Regie").FilterConditions.Add(FilterComparisionOperator.Equals, clsDbEPA.intTrue)
                Else
                    ucbZTMietsatz.DisplayLayout.Bands(0).ColumnFilters("Unternehmer").FilterConditions.Add(FilterComparisionOperator.Equals, clsDbEPA.intTrue)
                End If
            End If
        ElseIf ucbLohnform.Value = 2 Then
            grpZeitlohn.Hide()
            grpStckLohn.Show()
            grpEST.Hide()
        Else
            grpZeitlohn.Hide()
            grpStckLohn.Hide()
            grpEST.Show()
        End If
        ' Runs after every branch, so showUnternehmer sees the groups already switched.
        showUnternehmer()
    End Sub

    ''' <summary>
    ''' Value 3 swaps nudBHD for the ucbHKSB selector. Every other value, including 0 as set by
    ''' clearTA, shows nudBHD.
    ''' </summary>
    Private Sub ucbBegr_ValueChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles ucbBegr.ValueChanged
        If ucbBegr.Value = 3 Then
            ucbHKSB.Show()
            nudBHD.Hide()
        Else
            ucbHKSB.Hide()
            nudBHD.Show()
        End If
    End Sub

    ''' <summary>
    ''' Entering the group sets the shared blnedit flag, so other code can tell the user started
    ''' editing there.
    ''' </summary>
    Private Sub grpEST_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpEST.Enter
        blnedit = True
    End Sub

    Private Sub grpEST_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpEST.VisibleChanged
        ' Only becoming visible is handled. Hiding grpEST leaves the enabled states as they were
        ' last set.
        If grpEST.Visible = True Then
            grpTarif.Visible = False
            lblESTSeilG.Enabled = True
            uneESTSeilG.Enabled = True
            lblESTDef1Lohn.Enabled = False
            ucbLohnEST.Enabled = False
            lblGarantieLohn.Enabled = True
            uneGarantieLohn.Enabled = True
            lblVerdienstGr.Enabled = True
            uneVerdienstGr.Enabled = True
            lblSockel.Enabled = False
            uneSockel.Enabled = False
            lblESTSeilGSach.Enabled = True
            uneESTSeilGSach.Enabled = True
            lblESTMSSatz.Enabled = False
            uneESTMSSatz.Enabled = False
            lblESTWZGeldfakt.Enabled = True
            uneESTWZGFakt.Enabled = True
            lblStammhp.Enabled = False
            nudStammhp.Enabled = False
            ' The defaults above apply first, and the cases override them. Example: with ucbTA at
            ' 5, uneESTSeilG goes from enabled to disabled and uneESTMSSatz from disabled to
            ' enabled. Values without a case (e.g. 7) keep the defaults with grpTarif hidden.
            Select Case ucbTA.Value
                Case 2
                    lblSockel.Enabled = True
                    uneSockel.Enabled = True
                Case 5
                    lblESTSeilG.Enabled = False
                    uneESTSeilG.Enabled = False
                    lblESTDef1Lohn.Enabled = True
                    ucbLohnEST.Enabled = True
                    lblGarantieLohn.Enabled = False
                    uneGarantieLohn.Enabled = False
                    lblVerdienstGr.Enabled = False
                    uneVerdienstGr.Enabled = False
                    lblESTSeilGSach.Enabled = False
                    uneESTSeilGSach.Enabled = False
                    lblESTMSSatz.Enabled = True
                    uneESTMSSatz.Enabled = True
                    lblESTWZGeldfakt.Enabled = False
                    uneESTWZGFakt.Enabled = False
                    lblStammhp.Enabled = True
                    nudStammhp.Enabled = True
                Case 30
                    grpTarif.Visible = True
            End Select
        End If
    End Sub

#End Region

#Region " Vor6Verfahren "

    ''' <summary>
    ''' The check on the band name keeps other bands of ugrVerf from getting these keys.
    ''' </summary>
    Private Sub ugrVerf_AfterRowInsert(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrVerf.AfterRowInsert
        If e.Row.Band.ToString = "Vor6Verfahren" Then
            e.Row.Cells("IDHerkunft").Value = Lib_BELDETEC.intpbIDFHerkunft
            ' strhaving is a form-level field, so this overwrites whatever another caller left in
            ' it.
            strhaving = "IDHerkunft = " & Lib_BELDETEC.intpbIDFHerkunft
            ' Numbers the new row within its IDHerkunft: the result of GetMultiLast plus one. If
            ' that returns 4, the row gets IDVerfahren 5.
            e.Row.Cells("IDVerfahren").Value = Lib_global.GetMultiLast("IDHerkunft", "IDVerfahren", "Vor6Verfahren", strhaving) + 1
        End If
    End Sub

    ''' <summary>
    ''' Deleting rows in the grid is saved at once rather than on a later save.
    ''' </summary>
    Private Sub ugrVerf_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrVerf.AfterRowsDeleted
        Try
            ' The adapter call needs an open connection. The connection is opened here only if it
            ' is closed.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daVor6Verfahren.Update(dsStamm, "Vor6Verfahren")
        Catch ex As Exception
            MsgBox(ex.Message)
            ' On failure both Vor6Verfahren and Vor6Teilarbeit lose their pending changes. The
            ' deleted rows come back in the grid, and edits to linked rows are rolled back along
            ' with them.
            dsStamm.Tables("Vor6Verfahren").RejectChanges()
            dsStamm.Tables("Vor6Teilarbeit").RejectChanges()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs after each finished row edit. The adapter saves every pending change in the
    ''' Vor6Verfahren table, not only this row.
    ''' </summary>
    Private Sub ugrVerf_AfterRowUpdate(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugrVerf.AfterRowUpdate
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            daVor6Verfahren.Update(dsStamm, "Vor6Verfahren")
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Unlike the delete handler, only Vor6Verfahren is rolled back here.
            dsStamm.Tables("Vor6Verfahren").RejectChanges()
        Finally
        End Try

    End Sub
#End Region

#Region "clearTA"

    ''' <summary>
    ''' Sets every editing control to a fixed starting value. ucbTA and ucbEinsatz take the form
    ''' fields intArbID and intEinsatz instead.
    ''' </summary>
    Private Sub clearTA()
        Try
            lblArbID.Text = intTA
            ucbTA.Value = intArbID
            ucbEinsatz.Value = intEinsatz
            nudFLAnt.Value = 100.0
            ' Setting 0 fires ucbBegr_ValueChanged, which shows nudBHD and hides ucbHKSB.
            ucbBegr.Value = 0
            nudBHD.Value = 7.0
            ucbHKSB.Value = 0
            uneESTSeilGSach.Value = 0
            ucbBauB.Value = -3
            uneMSSatz.Value = 0
            uneESTMSSatz.Value = 0
            uneWZGFakt.Value = 0
            uneESTWZGFakt.Value = 0
            uneMietsatz.Value = 0
            ucbZTMietsatz.Value = 0
            uneESTSeilG.Value = 0
            ucbLohn.Value = 1
            ucbLohnEST.Value = 1
            nudLNKPZ.Value = 0
            nudStLNK.Value = 0
            nudESTLNKPZ.Value = 0
            uneGarantieLohn.Value = 0
            uneVerdienstGr.Value = 0
            uneSockel.Value = 0
            nudZeitgrad.Value = 0.0
            uneZuAbA.Value = 0
            nudStammhp.Value = 0
            nudVorliefentfIL.Value = 0
            nudVorliefentfIS.Value = 0
            nudStossl.Value = 0
            cbHandentr.Checked = True
            ucbHeKlasse.Value = 0
            nudImSaft.Value = 0.0
            nudaSaft.Value = 0.0
            nudnach.Value = 0.0
            nudUZ.Value = 0.0
            uneMWST.Value = 0
            cbUMwSt.Checked = clsDbEPA.intFalse
            ' The VAT input and its label start hidden alongside the unchecked cbUMwSt.
            uneMWST.Visible = False
            lblMwst.Visible = False
            nudGruppe.Value = 0.0
            nudStGrp.Value = 0.0
            ucbMasch.Value = 0
            ucbStMasch.Value = 0
            nudFaktMas.Value = 1.0
            lblBezug.Text = "0"
            lblStBezText.Text = "0"
            nudLZuAb.Value = 1.0
            nudStZuAbschl.Value = 0.0
            ucbTarif.Value = 0
            nudEntf.Value = 0.0
            nudSeilKorr.Value = 0.0
            nud30.Value = 0.0
            nudArb.Value = 0.0
            nudArbp.Value = 0.0
            nudMSm.Value = 0.0
            nudMSp.Value = 0.0
            ucbStTarif.Value = 0
            ucbStEh.Value = 0
            ucbStLK.Value = 0
            uneStSachkost.Value = 0
            ucbStMwSt.Value = 0
            ucbStMwSt.Text = 0
            cbMwSt.Checked = clsDbEPA.intFalse
            nudDauer.Value = 0.0
            ucbLZ.Value = 0
            ucbLEH.Value = 0
            ucbArbeiter.Value = 0
            uneMS.Value = 0
            ucbAnzahl.Value = 0
            nudSoKo.Value = 0.0
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

#End Region


End Class
