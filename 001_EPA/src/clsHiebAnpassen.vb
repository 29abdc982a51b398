''' <summary>
''' Fits a list of model trees to a harvest, either by spreading each entry over several height
''' classes or by scaling entry counts to a target area, stem count or volume. Each Hiebgroesse
''' routine derives a scaling factor from the harvest figures and the current list, then hands it to
''' HochrechnungVoloR or HochrechnungStck. Those two rebuild arlModell in place with whole-number
''' counts and return the new total through the ByRef counter. Every routine catches its exceptions
''' and shows them in a message box instead of passing them on to the caller.
''' </summary>
Class clsHiebAnpassen

    ''' <summary>
    ''' Splits a qualifying entry into 2k+1 neighbouring height classes whose counts follow the
    ''' ratio 1:2:…:2^k:…:2:1, so the entry's count is kept. k is Int(height × 0.1) for BaGruppe 1
    ''' or Int(height × 0.15) for BaGruppe 2, capped at 9 and lowered until the entry holds at least
    ''' 3·2^k−2 trees. Only entries with Bhd over 10 in a list of fewer than 10 entries, or with
    ''' more than a tenth of all trees, are split. A BaGruppe other than 1 or 2 fails on the kanzahl
    ''' index.
    ''' </summary>
    Public Shared Sub HoehenStreuung(ByVal BaGruppe As Integer, ByRef arlModell As ArrayList, ByRef AnzModellBaeume As Integer)
        'erstellt eine Höhenverteilung im Modell
        Try
            Dim i As Integer
            Dim j As Integer
            Dim n As Integer
            Dim Bm As clsGlobal.ModellBaum
            Dim dummy As clsGlobal.ModellBaum
            Dim Aussenzahl As Single
            Dim AnzBaeume As Single
            Dim Innenzahl As Single
            Dim zahl As Single
            Dim add As Single
            ' At most slots 1 to 19 are used (2·9+1 classes). The array is reused for every entry,
            ' but only the slots written for the current entry are read.
            Dim Anzahl(21) As Integer ' Anzahl der Teilbäume
            Dim needed As Integer
            Dim emin As Integer
            Dim imax As Integer
            Dim anz As Single
            Dim arlModellNEU As New ArrayList

            dummy = New clsGlobal.ModellBaum
            n = arlModell.Count
            Dim kanzahl(1) As Single
            kanzahl(0) = 0.1
            kanzahl(1) = 0.15

            AnzBaeume = 0
            Innenzahl = 0
            ' Innenzahl is the tree total of the whole list, the base for the 10 % test below.
            For i = 0 To n - 1
                Bm = CType(arlModell(i), clsGlobal.ModellBaum)
                Innenzahl += Bm.Anzahl
            Next
            ' The loop reads from a copy because arlModell is emptied and refilled. An exception
            ' after the Clear leaves only the entries added so far.
            arlModellNEU = CType(arlModell.Clone, ArrayList)
            arlModell.Clear()
            For i = 0 To arlModellNEU.Count - 1

                Bm = CType(arlModellNEU(i), clsGlobal.ModellBaum)

                Aussenzahl = Bm.Anzahl
                anz = Bm.Hoehe
                imax = 1
                ' Example: Hoehe 25 and BaGruppe 2 give k = Int(3.75) = 3 and needed = 22. With
                ' Anzahl 50, the classes run from height 22 to 28 with counts 2, 4, 8, 22, 8, 4,
                ' 2, where the middle class gets 16 plus the remainder 50 − 2·22 = 6.
                If (Bm.Bhd > 10 And n < 10) Or (Aussenzahl > Innenzahl * 0.1) Then
                    imax = Int(anz * kanzahl(BaGruppe - 1))
                    If imax > 9 Then imax = 9
                    If imax > 0 Then
                        ' needed = 3·2^k − 2 is the sum of the weights 1, 2, …, 2^k, …, 2, 1, i.e.
                        ' the fewest trees that give every class at least one per weight unit.
                        needed = 2 ^ imax * 3 - 2
                        ' A count below 1 drives k to zero or below, and such entries fall through
                        ' to the single-class case.
                        Do While Aussenzahl < needed
                            imax -= 1
                            needed = 2 ^ imax * 3 - 2
                        Loop
                    End If
                    If imax > 0 Then
                        ' Lowers the start height by k so the classes centre on the original
                        ' height. emin becomes the middle class and imax the class count 2k+1.
                        anz -= imax
                        emin = imax + 1
                        imax = imax * 2 + 1
                        ' zahl is the multiple applied to the weights. add holds what is left over
                        ' so no trees are lost, and it goes into the middle class.
                        zahl = Int(Aussenzahl / needed)
                        add = Aussenzahl - zahl * needed
                        For j = 1 To emin - 1
                            Anzahl(j) = zahl
                            Anzahl(imax - j + 1) = zahl
                            zahl *= 2
                        Next
                        Anzahl(emin) = zahl + add
                    End If
                End If
                ' Covers unsplit entries and splits that ended with k of 0 or less. The whole
                ' count, converted to Integer, stays in one class at the original height.
                If imax <= 1 Then
                    imax = 1
                    emin = 1
                    Anzahl(1) = Aussenzahl
                End If
                ' Only Anzahl, Bhd, Hoehe, SL, Kollektiv and Ba are set from the source entry.
                ' Heights rise by 1 per class from the shifted start height.
                For j = 1 To imax
                    dummy.Anzahl = Anzahl(j)
                    dummy.Bhd = Bm.Bhd
                    dummy.Hoehe = anz
                    dummy.SL = Bm.SL
                    dummy.Kollektiv = Bm.Kollektiv
                    dummy.Ba = Bm.Ba
                    AnzBaeume += Anzahl(j)
                    arlModell.Add(dummy)
                    anz += 1
                Next
            Next

            ' The sum of all class counts equals the input total apart from Single-to-Integer
            ' conversion.
            AnzModellBaeume = AnzBaeume

        Catch ex As Exception

            Dim Meldung As String
            ' On any exception the user sees time, message, source, method and stack. The caller
            ' gets no error signal, and the ByRef total keeps its previous value.
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Treats the sample as AnzProbe circular plots of radius Groesse in metres: r²·π is turned
    ''' into hectares by 0.0001. Example: 4 plots of radius 12.62 give about 0.2 ha, so a
    ''' HiebsFlaeeche of 3 ha yields a factor of about 15.
    ''' </summary>
    Public Shared Sub HiebgroesseRadius(ByVal myHieb As clsGlobal.stcHieb, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln Kreisfläche aufgrund Kreisradius bestimmen
        Try
            Dim faktor As Single
            Dim istHiebflaeche As Single
            Dim sollFlaeche As Single
            Dim anzProbekreise As Integer
            Dim groesseProbekreise As Single


            anzProbekreise = myHieb.AnzProbe
            groesseProbekreise = myHieb.Groesse
            istHiebflaeche = myHieb.HiebsFlaeeche
            sollFlaeche = CType(groesseProbekreise * groesseProbekreise * 3.14159, Single)
            sollFlaeche = CType(sollFlaeche * anzProbekreise * 0.0001, Single)
            ' A plot count or radius of zero makes this Single division give infinity or NaN
            ' instead of throwing.
            faktor = istHiebflaeche / sollFlaeche
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same as HiebgroesseRadius, except that Groesse is taken directly as one plot's area in
    ''' square metres. Example: 500 × 4 plots × 0.0001 = 0.2 ha, so a 3 ha harvest gives factor 15.
    ''' </summary>
    Public Shared Sub HiebgroesseFlaeche(ByVal myHieb As clsGlobal.stcHieb, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        Try

            Dim faktor As Single
            Dim sollFlaeche As Single
            Dim istHiebflaeche As Single
            Dim anzProbekreise As Integer

            sollFlaeche = myHieb.Groesse
            istHiebflaeche = myHieb.HiebsFlaeeche
            anzProbekreise = myHieb.AnzProbe
            sollFlaeche = sollFlaeche * anzProbekreise
            sollFlaeche = CType(sollFlaeche * 0.0001, Single)
            faktor = istHiebflaeche / sollFlaeche
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Scales counts so the list total matches Aushieb, taken as an absolute number of trees.
    ''' Example: a model total of 40 and Aushieb 120 give factor 3.
    ''' </summary>
    Public Shared Sub HiebgroesseStueck(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        Try

            Dim faktor As Single
            Dim sollStueck As Single
            Dim istStueck As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istStueck = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istStueck += bm.Anzahl
            Next
            sollStueck = myBaKoll.Aushieb
            ' An empty list or a zero total makes istStueck 0, and the division gives infinity or
            ' NaN instead of throwing.
            faktor = sollStueck / istStueck
            HochrechnungStck(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Aushieb here is per hectare and is multiplied by the harvest area first, e.g. 60 × 2.5 ha =
    ''' 150 target trees.
    ''' </summary>
    Public Shared Sub HiebgroesseStueckha(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByVal Hiebsflaeche_ha As Single, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        Try

            Dim faktor As Single
            Dim sollStueck As Single
            Dim istStueck As Single
            Dim Aushieb As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istStueck = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istStueck += bm.Anzahl
            Next
            Aushieb = myBaKoll.Aushieb '  Stk / ha
            sollStueck = Aushieb * Hiebsflaeche_ha
            faktor = sollStueck / istStueck
            HochrechnungStck(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The current volume is the sum of VolVfm × Anzahl, and the ratio to Aushieb goes to
    ''' HochrechnungVoloR, whose rounding carry is measured in VolEfmoR.
    ''' </summary>
    Public Shared Sub HiebgroesseVolumen_Vfm(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        'Aushieb in m3
        Try

            Dim faktor As Single
            Dim sollVol As Single
            Dim istVol As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istVol = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istVol += bm.VolVfm * bm.Anzahl
            Next
            ' With zero current volume, faktor keeps its default 0, so HochrechnungVoloR sets
            ' every count to 0.
            If istVol <> 0 Then
                sollVol = myBaKoll.Aushieb  '  gesamter Aushieb m3      Bezug 1 ha? *
                faktor = sollVol / istVol
            End If
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same as HiebgroesseVolumen_Vfm but with VolEfmoR as the per-tree volume. myBaKoll is passed
    ''' ByRef but only read.
    ''' </summary>
    Public Shared Sub HiebgroesseVolumen_EfmoR(ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        'Aushieb in m3
        Try

            Dim faktor As Single
            Dim sollVol As Single
            Dim istVol As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istVol = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istVol += bm.VolEfmoR * bm.Anzahl
            Next
            If istVol <> 0 Then
                sollVol = myBaKoll.Aushieb  '  gesamter Aushieb m3     Bezug 1 ha ???
                faktor = sollVol / istVol
            End If
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Target volume is Aushieb × Hiebsflaeche_ha, e.g. 80 × 1.5 = 120. Zero current volume again
    ''' leaves faktor 0.
    ''' </summary>
    Public Shared Sub HiebgroesseVolumen_Vfmha(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByVal Hiebsflaeche_ha As Single, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        'Aushieb in Vfm
        Try

            Dim faktor As Single
            Dim sollVol As Single
            Dim istVol As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istVol = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istVol += bm.VolVfm * bm.Anzahl
            Next
            sollVol = myBaKoll.Aushieb * Hiebsflaeche_ha  '   Vfm / ha
            If istVol <> 0 Then
                faktor = sollVol / istVol
            End If
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Per-hectare form of HiebgroesseVolumen_EfmoR, with the same zero-volume rule.
    ''' </summary>
    Public Shared Sub HiebgroesseVolumen_EfmoRha(ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByVal Hiebsflaeche_ha As Single, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        'Hochrechnungsfaktor aus Hiebsgröße ermitteln
        'Aushieb in Efm (Erntefestmetern)
        Try

            Dim faktor As Single
            Dim sollVol As Single
            Dim istVol As Single
            Dim n As Integer
            Dim bm As clsGlobal.ModellBaum


            istVol = 0
            For n = 0 To arlModell.Count - 1
                bm = CType(arlModell(n), clsGlobal.ModellBaum)
                istVol += bm.VolEfmoR * bm.Anzahl
            Next
            sollVol = myBaKoll.Aushieb * Hiebsflaeche_ha  '   Efm / ha
            If istVol <> 0 Then
                faktor = sollVol / istVol
            End If
            HochrechnungVoloR(faktor, arlModell, nstueck)

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Multiplies each count by faktor and rounds to whole trees, carrying the rounding error to
    ''' the next entry so the summed volume stays near faktor times the original. The list is walked
    ''' from last to first and refilled in that order, so the result comes out reversed.
    ''' </summary>
    Public Shared Sub HochrechnungVoloR(ByVal faktor As Single, ByRef arlModell As ArrayList, ByRef AnzModellBaeume As Integer)
        Try

            Dim zahlvol As Single
            Dim Anzahl As Single
            Dim arlModellNEU As New ArrayList
            Dim i As Integer
            Dim bm As clsGlobal.ModellBaum
            Dim bm2 As clsGlobal.ModellBaum
            Dim volbaum As Single
            Dim vol As Single
            Dim zahl As Single


            zahlvol = 0
            ' Reset before the Clear, so a failure mid-loop returns the partial total of a partial
            ' list.
            AnzModellBaeume = 0
            arlModellNEU = CType(arlModell.Clone, ArrayList)
            arlModell.Clear()
            For i = arlModellNEU.Count - 1 To 0 Step -1
                bm = CType(arlModellNEU(i), clsGlobal.ModellBaum)
                bm2 = bm
                volbaum = bm.VolEfmoR
                ' Example: faktor 2.5, Anzahl 3 and VolEfmoR 0.4 give volume 3.0, 8 trees and
                ' carry −0.2. A next entry with Anzahl 2 and 0.5 gives 2.5 − 0.2 = 2.3, then
                ' Int(4.6 + 0.5) = 5 trees and carry −0.2.
                If volbaum > 0 Then
                    Anzahl = bm.Anzahl * volbaum * faktor
                    vol = Anzahl + zahlvol
                    bm2.Anzahl = Int(vol / volbaum + 0.5F)
                    ' When a count is clamped to 0, the whole negative volume stays in the carry.
                    If bm2.Anzahl < 0 Then bm2.Anzahl = 0
                    zahlvol = vol - bm2.Anzahl * volbaum
                Else
                    Anzahl = bm.Anzahl * faktor
                    zahl = Int(Anzahl + zahlvol + 0.5F)
                    bm2.Anzahl = zahl
                    If bm2.Anzahl < 0 Then bm2.Anzahl = 0
                    zahlvol = Anzahl + zahlvol - bm2.Anzahl

                End If
                AnzModellBaeume = AnzModellBaeume + bm2.Anzahl
                arlModell.Add(bm2)
            Next

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Stem-count counterpart of HochrechnungVoloR, with the same reversed order and running carry.
    ''' Example: faktor 1.5 on two entries of 3 gives 4.5 + 0.5 → 5 with carry −0.5, then 4.5 − 0.5
    ''' + 0.5 → 4 with carry 0, total 9.
    ''' </summary>
    Public Shared Sub HochrechnungStck(ByVal faktor As Single, ByRef arlModell As ArrayList, ByRef AnzModellBaeume As Integer)
        Try

            Dim Anzahl As Single
            Dim arlModellNEU As New ArrayList
            Dim i As Integer
            Dim bm As clsGlobal.ModellBaum
            Dim bm2 As clsGlobal.ModellBaum
            Dim zahlstueck As Single


            zahlstueck = 0
            AnzModellBaeume = 0
            arlModellNEU = CType(arlModell.Clone, ArrayList)
            arlModell.Clear()
            For i = arlModellNEU.Count - 1 To 0 Step -1

                bm = CType(arlModellNEU(i), clsGlobal.ModellBaum)
                bm2 = bm

                ' faktor is truncated to five decimals before use, so 1.333339 acts as 1.33333.
                Anzahl = bm.Anzahl * (Int(faktor * 100000) / 100000)
                bm2.Anzahl = Int(Anzahl + zahlstueck + 0.5F)
                If bm2.Anzahl < 0 Then bm2.Anzahl = 0
                ' The carry is also truncated to five decimals before it is combined. For a
                ' negative carry, Int rounds toward minus infinity.
                zahlstueck = Anzahl + Int(zahlstueck * 100000) / 100000 - bm2.Anzahl

                AnzModellBaeume = AnzModellBaeume + bm2.Anzahl
                arlModell.Add(bm2)
            Next

        Catch ex As Exception

            Dim Meldung As String
            Meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                    " Meldung: " & ex.Message & vbCrLf & _
                    " Quelle:" & vbTab & ex.Source() & vbCrLf & _
                    " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                    " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
            MsgBox(Meldung)
        Finally

        End Try
    End Sub

End Class
