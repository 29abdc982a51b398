' Stamps one assortment piece with the harvest, IdBa and IdKollektiv values of the current key and
' with the dimensions of its ModellBaum, then appends it to two module-level lists. Any error is
' only shown in a message box.
Partial Module modM4

    Public Sub SortimentaufStapel(ByRef oSort As stcSortiment, _
    ByRef oBaum As ModellBaum, _
    ByRef AktuellerKey As stcKeyKollektiv)

        Try

            oSort.IdHieb = AktuellerKey.IdHieb
            oSort.IdBa = AktuellerKey.IdBa
            oSort.IdKollektiv = AktuellerKey.IdKollektiv
            ' Length and the four diameters are kept to two decimals, so 4.567 becomes 4.57.
            oSort.Laenge = Math.Round(oSort.Laenge, 2)
            oSort.DmmR = Math.Round(oSort.DmmR, 2)
            oSort.DmoR = Math.Round(oSort.DmoR, 2)
            oSort.DzmR = Math.Round(oSort.DzmR, 2)
            oSort.DzoR = Math.Round(oSort.DzoR, 2)

            'Laengen werden nun in m geführt
            oSort.BaumBHD_cm = oBaum.Bhd
            oSort.BaumAZopf_cm = oBaum.Azopf
            oSort.BaumHoeheZopf_m = oBaum.HoeheAzopf
            oSort.BaumSL_m = oBaum.SL
            oSort.BaumHoeheDgren_m = oBaum.HoeheDerbholz
            oSort.BaumHoehe_m = oBaum.Hoehe

            ' The running piece total on the ModellBaum grows through the ByRef parameter, so it
            ' counts every piece stacked from that tree so far.
            oBaum.AnzahlSortimentAkt = oBaum.AnzahlSortimentAkt + oSort.AnzahlStueck

            arlSchnittstueckListe.Add(oSort)
            arlSortenstueckListe.Add(oSort)

        Catch ex As Exception
            MsgBox("Error: modM4.SortimentaufStapel (3 Parameter):" & ex.Message.ToString)
        End Try

    End Sub

End Module
