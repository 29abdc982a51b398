' Copies the active row of grid ugrTA into the form's edit controls, one column at a time, so the
' row can be shown and edited. fillTA reads each cell, and when the cell holds DBNull it writes a
' fixed default instead. Some columns feed two or three controls at once. The row's IDTeilarbeit
' and TeilarbeitArtID values are also kept in intTA and intArbID, which are not local and so
' outlive the call. Any exception stops the copy and is reported in a message box.
Imports System.Data.OleDb
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the selected ugrTA row into the controls. Each step follows one pattern: if the cell
    ''' is DBNull, a fixed default is written; otherwise the cell's value is assigned and converted
    ''' implicitly to the control's property type. Because all steps share one Try block, the first
    ''' failure ends the copy. Controls handled before it show the new row, while those after it
    ''' keep the previous row's values.
    ''' </summary>
    Private Sub fillTA()

        ' If no row is active, ActiveRow is Nothing. The first Cells access then throws, and the
        ' Catch below reports it, so no control changes.
        Try


            ' IDTeilarbeit goes both to the visible label and to intTA. An empty key is treated as
            ' 1, so intTA is never left unset by this method.
            If ugrTA.ActiveRow.Cells("IDTeilarbeit").Value Is System.DBNull.Value Then
                ' The Integer 1 is converted to the text "1" for the label.
                lblArbID.Text = 1
                intTA = 1
            Else
                lblArbID.Text = ugrTA.ActiveRow.Cells("IDTeilarbeit").Value
                intTA = ugrTA.ActiveRow.Cells("IDTeilarbeit").Value

            End If
            ' TeilarbeitArtID follows the same scheme as the ID above: an empty cell gives 1 in
            ' both ucbTA and intArbID.
            If ugrTA.ActiveRow.Cells("TeilarbeitArtID").Value Is System.DBNull.Value Then
                ucbTA.Value = 1
                intArbID = 1
            Else
                ucbTA.Value = ugrTA.ActiveRow.Cells("TeilarbeitArtID").Value
                intArbID = ugrTA.ActiveRow.Cells("TeilarbeitArtID").Value

            End If
            ' Defaults are not uniform across columns. EinsatzID falls back to 1, LohnformID to 3,
            ' Flaechenanteil_pz to 100 and BegrenzungsartID to 0. Changing a default here changes
            ' what a new or incomplete row shows.
            If ugrTA.ActiveRow.Cells("EinsatzID").Value Is System.DBNull.Value Then
                ucbEinsatz.Value = 1

            Else
                ucbEinsatz.Value = ugrTA.ActiveRow.Cells("EinsatzID").Value

            End If
            If ugrTA.ActiveRow.Cells("LohnformID").Value Is System.DBNull.Value Then
                ucbLohnform.Value = 3

            Else
                ucbLohnform.Value = ugrTA.ActiveRow.Cells("LohnformID").Value

            End If
            ' Example: a row whose Flaechenanteil_pz is empty shows 100 in nudFLAnt. A row holding
            ' 60 shows 60.
            If ugrTA.ActiveRow.Cells("Flaechenanteil_pz").Value Is System.DBNull.Value Then
                nudFLAnt.Value = 100

            Else
                nudFLAnt.Value = ugrTA.ActiveRow.Cells("Flaechenanteil_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("BegrenzungsartID").Value Is System.DBNull.Value Then
                ucbBegr.Value = 0

            Else
                ucbBegr.Value = ugrTA.ActiveRow.Cells("BegrenzungsartID").Value

            End If
            ' One Begrenzung value drives two controls, but their defaults differ. An empty cell
            ' puts 7 in nudBHD and 0 in ucbHKSB, while a stored 12 puts 12 in both.
            If ugrTA.ActiveRow.Cells("Begrenzung").Value Is System.DBNull.Value Then
                nudBHD.Value = 7
                ucbHKSB.Value = 0

            Else
                nudBHD.Value = ugrTA.ActiveRow.Cells("Begrenzung").Value
                ucbHKSB.Value = ugrTA.ActiveRow.Cells("Begrenzung").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilGfaktMS_CtMin").Value Is System.DBNull.Value Then
                uneESTSeilGSach.Value = 0

            Else
                uneESTSeilGSach.Value = ugrTA.ActiveRow.Cells("ESTSeilGfaktMS_CtMin").Value

            End If
            ' An empty BaID gives -3, the only negative default in this method.
            If ugrTA.ActiveRow.Cells("BaID").Value Is System.DBNull.Value Then
                ucbBauB.Value = -3

            Else
                ucbBauB.Value = ugrTA.ActiveRow.Cells("BaID").Value

            End If
            ' Columns read below are each mirrored into a pair of controls, one plain and one with
            ' an EST prefix, so both always show the same stored value.
            If ugrTA.ActiveRow.Cells("ZeitESTMSSatz_EURh").Value Is System.DBNull.Value Then
                uneMSSatz.Value = 0
                uneESTMSSatz.Value = 0

            Else
                uneMSSatz.Value = ugrTA.ActiveRow.Cells("ZeitESTMSSatz_EURh").Value
                uneESTMSSatz.Value = ugrTA.ActiveRow.Cells("ZeitESTMSSatz_EURh").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilZeitWerkzeug_EURh").Value Is System.DBNull.Value Then
                uneWZGFakt.Value = 0
                uneESTWZGFakt.Value = 0

            Else
                uneWZGFakt.Value = ugrTA.ActiveRow.Cells("ESTSeilZeitWerkzeug_EURh").Value
                uneESTWZGFakt.Value = ugrTA.ActiveRow.Cells("ESTSeilZeitWerkzeug_EURh").Value

            End If
            ' SeilZeitMietsatz_EURMAS fills both the numeric editor uneMietsatz and the combo
            ' ucbZTMietsatz.
            If ugrTA.ActiveRow.Cells("SeilZeitMietsatz_EURMAS").Value Is System.DBNull.Value Then
                uneMietsatz.Value = 0
                ucbZTMietsatz.Value = 0

            Else
                uneMietsatz.Value = ugrTA.ActiveRow.Cells("SeilZeitMietsatz_EURMAS").Value
                ucbZTMietsatz.Value = ugrTA.ActiveRow.Cells("SeilZeitMietsatz_EURMAS").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilGfaktArbeiter_CtMin").Value Is System.DBNull.Value Then
                uneESTSeilG.Value = 0

            Else
                uneESTSeilG.Value = ugrTA.ActiveRow.Cells("ESTSeilGfaktArbeiter_CtMin").Value

            End If
            ' When the cell is empty, the two combos get Value = 1. When it has content, their
            ' Text is set instead. So a stored wage is shown as text, while the default selects by
            ' value.
            If ugrTA.ActiveRow.Cells("ZeitESTLohn_EURh").Value Is System.DBNull.Value Then
                ucbLohn.Value = 1
                ucbLohnEST.Value = 1

            Else
                ucbLohn.Text = ugrTA.ActiveRow.Cells("ZeitESTLohn_EURh").Value
                ucbLohnEST.Text = ugrTA.ActiveRow.Cells("ZeitESTLohn_EURh").Value

            End If
            ' LNK_pz feeds three controls at once. Example: a stored 15 shows 15 in nudLNKPZ,
            ' nudStLNK and nudESTLNKPZ, and an empty cell zeroes all three.
            If ugrTA.ActiveRow.Cells("LNK_pz").Value Is System.DBNull.Value Then
                nudLNKPZ.Value = 0
                nudStLNK.Value = 0
                nudESTLNKPZ.Value = 0

            Else
                nudLNKPZ.Value = ugrTA.ActiveRow.Cells("LNK_pz").Value
                nudStLNK.Value = ugrTA.ActiveRow.Cells("LNK_pz").Value
                nudESTLNKPZ.Value = ugrTA.ActiveRow.Cells("LNK_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilGarantieLohn_EURh").Value Is System.DBNull.Value Then
                uneGarantieLohn.Value = 0

            Else
                uneGarantieLohn.Value = ugrTA.ActiveRow.Cells("ESTSeilGarantieLohn_EURh").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilVerdienstGrenze_EURh").Value Is System.DBNull.Value Then
                uneVerdienstGr.Value = 0

            Else
                uneVerdienstGr.Value = ugrTA.ActiveRow.Cells("ESTSeilVerdienstGrenze_EURh").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSockellohn_EURh").Value Is System.DBNull.Value Then
                uneSockel.Value = 0

            Else
                uneSockel.Value = ugrTA.ActiveRow.Cells("ESTSockellohn_EURh").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTSeilZeitgrad_pz").Value Is System.DBNull.Value Then
                nudZeitgrad.Value = 0

            Else
                nudZeitgrad.Value = ugrTA.ActiveRow.Cells("ESTSeilZeitgrad_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTZuschlagA_pz").Value Is System.DBNull.Value Then
                uneZuAbA.Value = 0

            Else
                uneZuAbA.Value = ugrTA.ActiveRow.Cells("ESTZuschlagA_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTZuschlagSth_pz").Value Is System.DBNull.Value Then
                nudStammhp.Value = 0

            Else
                nudStammhp.Value = ugrTA.ActiveRow.Cells("ESTZuschlagSth_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTVorliefEntfIL_m").Value Is System.DBNull.Value Then
                nudVorliefentfIL.Value = 0

            Else
                nudVorliefentfIL.Value = ugrTA.ActiveRow.Cells("ESTVorliefEntfIL_m").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTVorliefEntfIS_m").Value Is System.DBNull.Value Then
                nudVorliefentfIS.Value = 0

            Else
                nudVorliefentfIS.Value = ugrTA.ActiveRow.Cells("ESTVorliefEntfIS_m").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTStosslaengeIS_m").Value Is System.DBNull.Value Then
                nudStossl.Value = 0

            Else
                nudStossl.Value = ugrTA.ActiveRow.Cells("ESTStosslaengeIS_m").Value

            End If
            ' An empty ESTEntrindetManuell cell checks the box (True). A stored value is converted
            ' to Boolean for Checked.
            If ugrTA.ActiveRow.Cells("ESTEntrindetManuell").Value Is System.DBNull.Value Then
                cbHandentr.Checked = True

            Else
                cbHandentr.Checked = ugrTA.ActiveRow.Cells("ESTEntrindetManuell").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTEntrindAbKlasseID").Value Is System.DBNull.Value Then
                ucbHeKlasse.Value = 0

            Else
                ucbHeKlasse.Value = ugrTA.ActiveRow.Cells("ESTEntrindAbKlasseID").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTEntrindimSaft_pz").Value Is System.DBNull.Value Then
                nudImSaft.Value = 0

            Else
                nudImSaft.Value = ugrTA.ActiveRow.Cells("ESTEntrindimSaft_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTEntrindausserSaft_pz").Value Is System.DBNull.Value Then
                nudaSaft.Value = 0

            Else
                nudaSaft.Value = ugrTA.ActiveRow.Cells("ESTEntrindausserSaft_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("ESTEntrindnachtraeglich_pz").Value Is System.DBNull.Value Then
                nudnach.Value = 0

            Else
                nudnach.Value = ugrTA.ActiveRow.Cells("ESTEntrindnachtraeglich_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("UnternehmerZu_pz").Value Is System.DBNull.Value Then
                nudUZ.Value = 0

            Else
                nudUZ.Value = ugrTA.ActiveRow.Cells("UnternehmerZu_pz").Value

            End If
            ' Rotte fills both nudGruppe and nudStGrp. The machine ID below likewise fills both
            ' ucbMasch and ucbStMasch.
            If ugrTA.ActiveRow.Cells("Rotte").Value Is System.DBNull.Value Then
                nudGruppe.Value = 0
                nudStGrp.Value = 0
            Else
                nudGruppe.Value = ugrTA.ActiveRow.Cells("Rotte").Value
                nudStGrp.Value = ugrTA.ActiveRow.Cells("Rotte").Value

            End If
            If ugrTA.ActiveRow.Cells("ZeitStckMaschineID").Value Is System.DBNull.Value Then
                ucbMasch.Value = 0
                ucbStMasch.Value = 0

            Else
                ucbMasch.Value = ugrTA.ActiveRow.Cells("ZeitStckMaschineID").Value
                ucbStMasch.Value = ugrTA.ActiveRow.Cells("ZeitStckMaschineID").Value

            End If
            ' ZeitFASproMAS falls back to 1 rather than 0.
            If ugrTA.ActiveRow.Cells("ZeitFASproMAS").Value Is System.DBNull.Value Then
                nudFaktMas.Value = 1

            Else
                nudFaktMas.Value = ugrTA.ActiveRow.Cells("ZeitFASproMAS").Value

            End If
            ' The reference ID is shown as label text in two places. The empty case writes the
            ' string "0", and a stored ID is converted to its text.
            If ugrTA.ActiveRow.Cells("ZeitStckBezugID").Value Is System.DBNull.Value Then
                lblBezug.Text = "0"
                lblStBezText.Text = "0"
            Else
                lblBezug.Text = ugrTA.ActiveRow.Cells("ZeitStckBezugID").Value
                lblStBezText.Text = ugrTA.ActiveRow.Cells("ZeitStckBezugID").Value

            End If
            ' One surcharge value fills two controls, but an empty cell gives them different
            ' defaults: 1 in nudLZuAb and 0 in nudStZuAbschl.
            If ugrTA.ActiveRow.Cells("ZeitStckZuschlag_pz").Value Is System.DBNull.Value Then
                nudLZuAb.Value = 1
                nudStZuAbschl.Value = 0

            Else
                nudLZuAb.Value = ugrTA.ActiveRow.Cells("ZeitStckZuschlag_pz").Value
                nudStZuAbschl.Value = ugrTA.ActiveRow.Cells("ZeitStckZuschlag_pz").Value

            End If
            If ugrTA.ActiveRow.Cells("SeilTarifID").Value Is System.DBNull.Value Then
                ucbTarif.Value = 0

            Else
                ucbTarif.Value = ugrTA.ActiveRow.Cells("SeilTarifID").Value

            End If
            If ugrTA.ActiveRow.Cells("SeilRueckEntf").Value Is System.DBNull.Value Then
                nudEntf.Value = 0

            Else
                nudEntf.Value = ugrTA.ActiveRow.Cells("SeilRueckEntf").Value

            End If
            If ugrTA.ActiveRow.Cells("SeilKorrFakt").Value Is System.DBNull.Value Then
                nudSeilKorr.Value = 0

            Else
                nudSeilKorr.Value = ugrTA.ActiveRow.Cells("SeilKorrFakt").Value

            End If
            ' SeilZuschlagAodArb is read here for nud30 and again in the next step for nudArb and
            ' nudArbp. With a stored 5, all three show 5, and an empty cell gives 0 in all three.
            If ugrTA.ActiveRow.Cells("SeilZuschlagAodArb").Value Is System.DBNull.Value Then
                nud30.Value = 0

            Else
                nud30.Value = ugrTA.ActiveRow.Cells("SeilZuschlagAodArb").Value

            End If
            If ugrTA.ActiveRow.Cells("SeilZuschlagAodArb").Value Is System.DBNull.Value Then
                nudArb.Value = 0
                nudArbp.Value = 0

            Else
                nudArb.Value = ugrTA.ActiveRow.Cells("SeilZuschlagAodArb").Value
                nudArbp.Value = ugrTA.ActiveRow.Cells("SeilZuschlagAodArb").Value

            End If
            ' SeilZuschlagBodMS fills the pair nudMSm and nudMSp with the same value.
            If ugrTA.ActiveRow.Cells("SeilZuschlagBodMS").Value Is System.DBNull.Value Then
                nudMSm.Value = 0
                nudMSp.Value = 0

            Else
                nudMSm.Value = ugrTA.ActiveRow.Cells("SeilZuschlagBodMS").Value
                nudMSp.Value = ugrTA.ActiveRow.Cells("SeilZuschlagBodMS").Value

            End If
            If ugrTA.ActiveRow.Cells("StckTarifID").Value Is System.DBNull.Value Then
                ucbStTarif.Value = 0

            Else
                ucbStTarif.Value = ugrTA.ActiveRow.Cells("StckTarifID").Value

            End If
            If ugrTA.ActiveRow.Cells("StckEinheitID").Value Is System.DBNull.Value Then
                ucbStEh.Value = 0

            Else
                ucbStEh.Value = ugrTA.ActiveRow.Cells("StckEinheitID").Value

            End If
            If ugrTA.ActiveRow.Cells("StckLohnKosten").Value Is System.DBNull.Value Then
                ucbStLK.Value = 0

            Else
                ucbStLK.Value = ugrTA.ActiveRow.Cells("StckLohnKosten").Value

            End If
            If ugrTA.ActiveRow.Cells("StckSachkosten").Value Is System.DBNull.Value Then
                uneStSachkost.Value = 0

            Else
                uneStSachkost.Value = ugrTA.ActiveRow.Cells("StckSachkosten").Value

            End If
            ' MwSt is a Yes/No column and never empty. An empty MwSt_pz cell gives 0 in uneMWST.
            cbMwSt.Checked = ugrTA.ActiveRow.Cells("MwSt").Value
            ' The Checked assignments have no DBNull guard, so if MwSt did hold DBNull, the
            ' Boolean conversion would throw and end the copy here.
            cbUMwSt.Checked = ugrTA.ActiveRow.Cells("MwSt").Value
            If ugrTA.ActiveRow.Cells("MwSt_pz").Value Is System.DBNull.Value Then
                uneMWST.Value = 0

            Else
                uneMWST.Value = ugrTA.ActiveRow.Cells("MwSt_pz").Value

            End If
            ' The combo takes the cell's display Text rather than its Value, and this happens
            ' whether or not MwSt_pz is empty. It does not use the 0 default written to uneMWST
            ' above.
            ucbStMwSt.Text = ugrTA.ActiveRow.Cells("MwSt_pz").Text

            If ugrTA.ActiveRow.Cells("StckDauer_h").Value Is System.DBNull.Value Then
                nudDauer.Value = 0

            Else
                nudDauer.Value = ugrTA.ActiveRow.Cells("StckDauer_h").Value

            End If
            ' ZeitTarifID and ZeitEinheitID each fill one combo with a default of 0.
            If ugrTA.ActiveRow.Cells("ZeitTarifID").Value Is System.DBNull.Value Then
                ucbLZ.Value = 0

            Else
                ucbLZ.Value = ugrTA.ActiveRow.Cells("ZeitTarifID").Value

            End If
            If ugrTA.ActiveRow.Cells("ZeitEinheitID").Value Is System.DBNull.Value Then
                ucbLEH.Value = 0

            Else
                ucbLEH.Value = ugrTA.ActiveRow.Cells("ZeitEinheitID").Value

            End If
            If ugrTA.ActiveRow.Cells("ZeitAnzahl").Value Is System.DBNull.Value Then

            Else

            End If
            ' ZeitArbZeit goes into ucbArbeiter, and ZeitMSZeit goes into uneMS in the next step.
            If ugrTA.ActiveRow.Cells("ZeitArbZeit").Value Is System.DBNull.Value Then
                ucbArbeiter.Value = 0

            Else
                ucbArbeiter.Value = ugrTA.ActiveRow.Cells("ZeitArbZeit").Value

            End If
            If ugrTA.ActiveRow.Cells("ZeitMSZeit").Value Is System.DBNull.Value Then
                uneMS.Value = 0

            Else
                uneMS.Value = ugrTA.ActiveRow.Cells("ZeitMSZeit").Value

            End If
            ' ZeitLeistungMaschine is written to ucbAnzahl.
            If ugrTA.ActiveRow.Cells("ZeitLeistungMaschine").Value Is System.DBNull.Value Then
                ucbAnzahl.Value = 0

            Else
                ucbAnzahl.Value = ugrTA.ActiveRow.Cells("ZeitLeistungMaschine").Value

            End If
            ' This is the last column copied. If every step before it succeeded, all controls now
            ' reflect the active row.
            If ugrTA.ActiveRow.Cells("ZeitSonstKosten_EUR").Value Is System.DBNull.Value Then
                nudSoKo.Value = 0

            Else
                nudSoKo.Value = ugrTA.ActiveRow.Cells("ZeitSonstKosten_EUR").Value

            End If
        Catch ex As System.Exception
            ' Only the exception's message is shown. The method then returns normally with
            ' whatever controls were already filled, and no state is rolled back.
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub


End Class
