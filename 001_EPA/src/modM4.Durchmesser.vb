' Checks whether a log of a given length, starting at a model tree's current height, fits an
' assortment row by length and diameter limits, and trims that length until it does.
' PasstDimension drives the check. It caps the length where the stem reaches the minimum top
' diameter and rounds it with FnLaengenRundung. It then shortens the log step by step until the
' mid diameter reaches its minimum. Last, it tests the maximum mid, top and butt diameters through
' FnGetDu. FnGetDu and FnGetDoR read the stem diameter at HoeheAkt plus a distance, optionally
' without bark, and pass it through FnWaldRundung; SetSortimentXholzVolDu fills a sortiment's
' diameters and volumes.
Partial Module modM4


    ''' <summary>
    ''' Laenge and PasstLos are outputs: Laenge comes back capped and rounded, and PasstLos tells
    ''' whether the row fits. Each later check runs only while PasstLos is still True, so the first
    ''' failing check decides.
    ''' </summary>
    Public Sub PasstDimension(ByRef oLos As DataRow, ByRef b As clsGlobal.ModellBaum, ByRef Laenge As Single, ByRef PasstLos As Boolean)
        Dim FlagMittenDu As Boolean
        Dim sngDu, sngDm, sngDo As Single
        Dim intBa, intHksSortNr As Short
        Dim sng As Single
        ' This flag is passed to FnGetDu as its bark flag, so True means diameters are measured
        ' with bark. It also picks the GetSchaftHx overload that takes no bark type. It is read
        ' before the Try, so a failing conversion here is not caught by this method's handler.
        FlagMittenDu = CBool(oLos.Item("DmDzmRind"))
        Try
            PasstLos = True
            intHksSortNr = CShort(oLos.Item("HKSSorteID"))
            intBa = b.Ba
            ' Hoehe obere Scheitlänge
            If oLos.Item("DzMin_cm") > 0 Then
                sngDu = CSng(oLos.Item("DzMin_cm"))
                ' For HKS sort 1 the target diameter is raised before the height lookup. For
                ' example, 18 cm becomes 18.5 cm, and 24 cm becomes 24.75 cm.
                If oLos.Item("HKSSorteID") = 1 Then
                    If sngDu >= 20 Then
                        sngDu = CSng(oLos.Item("DzMin_cm") + 0.75)
                    Else : sngDu = CSng(oLos.Item("DzMin_cm") + 0.5)
                    End If
                End If
                If FlagMittenDu Then
                    sngDo = CSng(clsGlobal.libSchaft.GetSchaftHx(sngDu))
                Else : sngDo = CSng(clsGlobal.libSchaft.GetSchaftHx(clsGlobal.ghtBARinde(intBa), sngDu))
                End If

                ' Example: HoeheAkt 2 m, Laenge 10 m and sngDo 9 m give Laenge 7 m.
                If b.HoeheAkt + Laenge > sngDo Then
                    Laenge = sngDo - b.HoeheAkt
                End If
            End If
            ' Laengenpruefen
            If Laenge >= oLos.Item("LaengeMin_m") Then
                If Laenge > oLos.Item("LaengeMax_m") Then
                    Laenge = CSng(oLos.Item("LaengeMax_m"))
                End If
                ' Rounding can give 0 when the length falls below LaengeMin, hence the check that
                ' follows.
                Laenge = FnLaengenRundung(Laenge, CSng(oLos.Item("LaengeMin_m")), CSng(oLos.Item("LaengeRund_m")))
                If Laenge <= 0 Then
                    PasstLos = False
                End If
            Else : PasstLos = False
            End If
            ' Mitten-Du 
            If PasstLos Then
                If oLos.Item("DmMin_cm") > 0 Then
                    ' The mid diameter is first tested for the shortest allowed log. If even that
                    ' fails DmMin, the row fails without trying longer lengths.
                    sng = CSng(oLos.Item("LaengeMin_m") * 0.5)
                    sngDm = FnGetDu(FlagMittenDu, True, sng, b, intHksSortNr)
                    If sngDm >= oLos.Item("DmMin_cm") Then
                        ' log ist laenger als Untergrenze
                        sng = Laenge * 0.5
                        sngDm = FnGetDu(FlagMittenDu, True, sng, b, intHksSortNr)
                        If sngDm < oLos.Item("DmMin_cm") Then
                            ' The target diameter is DmMin plus 0.5, plus another 0.25 when that
                            ' sum plus 0.25 reaches 20. For example, DmMin 19.5 gives 20.25, while
                            ' DmMin 19 gives 19.5.
                            sngDu = CSng(oLos.Item("DmMin_cm") + 0.5)
                            If sngDu + 0.25 >= 20 Then sngDu = CSng(sngDu + 0.25)
                            If FlagMittenDu Then
                                sngDo = CSng(clsGlobal.libSchaft.GetSchaftHx(sngDu))
                            Else : sngDo = CSng(clsGlobal.libSchaft.GetSchaftHx(clsGlobal.ghtBARinde(intBa), sngDu))
                            End If
                            ' The height with that diameter lies at the log's middle, so twice its
                            ' distance from HoeheAkt is the log length. For example, sngDo 8 and
                            ' HoeheAkt 3 give 10 m before rounding.
                            sngDm = (sngDo - b.HoeheAkt) * 2
                            sngDm = FnLaengenRundung(sngDm, CSng(oLos.Item("LaengeMin_m")), CSng(oLos.Item("LaengeRund_m")))
                            If Laenge > sngDm Then Laenge = sngDm
                            If Laenge < oLos.Item("LaengeMin_m") Then
                                PasstLos = False
                            Else
                                sng = Laenge * 0.5
                                sngDm = FnGetDu(FlagMittenDu, True, sng, b, intHksSortNr)
                                ' Shortens by one rounding step per pass until the mid diameter
                                ' reaches DmMin. The loop ends as a failure once the length drops
                                ' below LaengeMin.
                                While sngDm < oLos.Item("DmMin_cm") And PasstLos
                                    Laenge = CSng(Laenge - oLos.Item("LaengeRund_m"))
                                    If Laenge < oLos.Item("LaengeMin_m") Then
                                        PasstLos = False
                                    Else
                                        sng = Laenge * 0.5
                                        sngDm = FnGetDu(FlagMittenDu, True, sng, b, intHksSortNr)
                                    End If
                                End While
                            End If
                        End If
                    Else
                        PasstLos = False
                    End If
                End If
            End If
            If PasstLos Then
                sng = Laenge * 0.5
                ' The maximum mid diameter is checked at the final, already shortened length.
                sngDm = FnGetDu(FlagMittenDu, True, sng, b, intHksSortNr)
                If sngDm > oLos.Item("DmMax_cm") Then
                    PasstLos = False
                End If
            End If
            ' ObereDu-Bereich pruefen
            If PasstLos Then
                ' Distance Laenge with the mid flag False gives the top diameter of the log.
                sngDm = FnGetDu(FlagMittenDu, False, Laenge, b, intHksSortNr)
                If sngDm > oLos.Item("DzMax_cm") Then
                    PasstLos = False
                End If
            End If
            'Stardu-Bereich pruefen
            If PasstLos Then
                ' Distance 0 gives the butt diameter, compared against the DfMin and DfMax limits
                ' rounded to whole centimetres.
                sngDm = FnGetDu(FlagMittenDu, False, 0, b, intHksSortNr)
                If sngDm < CInt(oLos.Item("DfMin_cm")) Then
                    PasstLos = False
                End If
                If PasstLos Then
                    If sngDm > CInt(oLos.Item("DfMax_cm")) Then
                        PasstLos = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure during the checks marks the row as not fitting before the message is
            ' shown.
            PasstLos = False
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Unlike FnGetDu, always subtracts bark. The Finally block returns sngDo, which stays 0 when a
    ''' step throws.
    ''' </summary>
    Public Function FnGetDoR(ByVal MittenDu As Boolean, ByVal laenge As Single, ByRef b As clsGlobal.ModellBaum, ByVal HksSorte As Short) As Single
        ' ermittelt die Dicke Do fuer gegebenen Baum(Klasse Modellbaum b), Laenge in lauf.m ab der Akt.Hoehe 
        Dim sngDo As Single
        Dim sngHoehe As Single
        Dim sngDx As Single
        Dim Ba As Short
        Try
            Ba = b.Ba
            sngHoehe = b.HoeheAkt + laenge
            sngDx = clsGlobal.libSchaft.GetSchaftDx(sngHoehe)
            ' Bark type comes from ghtBARinde by tree species, together with tree height and the
            ' measuring height.
            sngDo = clsGlobal.libRinde.DuOhneRinde_cm(Convert.ToInt32(clsGlobal.ghtBARinde(Ba)), b.Hoehe, sngHoehe, sngDx)
            sngDo = clsGlobal.FnWaldRundung(MittenDu, sngDo, HksSorte)
        Catch ex As Exception
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
            FnGetDoR = sngDo
        End Try
    End Function
    ''' <summary>
    ''' laenge is a distance above HoeheAkt, not an absolute height. Returns 0 if the lookup throws.
    ''' </summary>
    Public Function FnGetDu(ByVal FlagMitRinde As Boolean, ByVal MittenDu As Boolean, ByVal laenge As Single, ByRef b As clsGlobal.ModellBaum, ByVal HksSorte As Short) As Single
        ' ermittelt die Dicke Du/Dm für gegebenen Baum(Klasse Modellbaum b), Laenge in lauf.m ab der Akt.Hoehe 
        Dim sngDu As Single
        Dim sngHoehe As Single
        Dim Ba As Short
        Try
            Ba = b.Ba
            sngHoehe = b.HoeheAkt + laenge
            sngDu = clsGlobal.libSchaft.GetSchaftDx(sngHoehe)
            ' Bark is removed only when the with-bark flag is False.
            If Not FlagMitRinde Then
                sngDu = clsGlobal.libRinde.DuOhneRinde_cm(Convert.ToInt32(clsGlobal.ghtBARinde(Ba)), b.Hoehe, sngHoehe, sngDu)
            End If
            ' MittenDu tells FnWaldRundung whether a mid or an end diameter is being rounded.
            sngDu = clsGlobal.FnWaldRundung(MittenDu, sngDu, HksSorte)
        Catch ex As Exception
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
            FnGetDu = sngDu
        End Try
    End Function

    ''' <summary>
    ''' Rounds a length down to LaengeMin plus a whole number of rounding steps. For example, L 7.3,
    ''' min 3 and step 0.5 give Wert 4.3001 and Int(8.6) = 8, so the result is 7.0.
    ''' </summary>
    Public Function FnLaengenRundung(ByVal sngL As Single, ByVal sngLmin As Single, ByVal sngLrund As Single) As Single
        Dim l As Single
        Dim Wert As Single
        Try
            If sngLrund > 0 Then
                ' The added 0.0001 keeps an exact multiple, such as 7.0 stored as 6.99999, from
                ' dropping a whole step.
                Wert = CSng(sngL - sngLmin + 0.0001)
                ' Lengths below the minimum return 0, which callers treat as no fit.
                If Wert < 0 Then
                    l = 0
                Else
                    l = sngLmin + Int(Wert / sngLrund) * sngLrund
                End If
            Else : l = sngL
            End If

        Catch ex As Exception
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
            FnLaengenRundung = l
        End Try
    End Function

    ''' <summary>
    ''' Returns a list holding one section for the whole remaining tree. If an error occurs before
    ''' the Add, the list is returned empty.
    ''' </summary>
    Public Function FnIniRestAbschnittListe(ByRef myBaum As clsGlobal.ModellBaum) As ArrayList
        ' erstellt eine Abschnittsliste des Restbaum für die weitere Verarbeitung
        Dim alAbschnitte As New ArrayList
        Dim sAbschnitt As clsGlobal.stcAbschnitt
        Try
            sAbschnitt.GueteAbschnitt = myBaum.Abschnitt
            sAbschnitt.AnzahlGueteAbschnitte = myBaum.AnzahlGueteAbschnitte
            If myBaum.AnzahlGueteAbschnitte > 0 Then
                ' The bottom comes from the first quality section, or 0 when the tree has none.
                sAbschnitt.HoeheUnten = myBaum.Abschnitt(0).HoeheAnfang
            Else : sAbschnitt.HoeheUnten = 0
            End If
            sAbschnitt.AnzahlproBhdStufe = CShort(myBaum.Anzahl)
            ' The section's top is HoeheAzopf.
            sAbschnitt.HoeheOben = myBaum.HoeheAzopf
            alAbschnitte.Add(sAbschnitt)
        Catch ex As Exception
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
            FnIniRestAbschnittListe = alAbschnitte
        End Try
    End Function
    ''' <summary>
    ''' Fills the sortiment's tree number and count, its mid and top diameters with and without
    ''' bark, and its volumes. All values are taken from HoeheAkt and the sortiment's Laenge.
    ''' </summary>
    Public Sub SetSortimentXholzVolDu(ByRef oBaum As clsGlobal.ModellBaum, ByRef oSort As clsGlobal.stcSortiment)
        Dim intBa As Short
        Dim intHks As Short
        Dim sngDm As Single
        Try
            intBa = oBaum.Ba
            ' ghtBARinde maps the species to the bark type used by DuOhneRinde_cm.
            intHks = CShort(clsGlobal.ghtBARinde(intBa))
            oSort.BaumNr = oBaum.BaumNr
            oSort.BaumNrAnzahl = oBaum.Anzahl
            ' sngDm holds a height here, the middle of the log, not a diameter.
            sngDm = CSng(oBaum.HoeheAkt + (oSort.Laenge * 0.5))
            oSort.DmmR = clsGlobal.libSchaft.GetSchaftDx(sngDm)
            oSort.DmoR = clsGlobal.libRinde.DuOhneRinde_cm(Convert.ToInt32(intHks), oBaum.Hoehe, sngDm, oSort.DmmR)
            sngDm = oBaum.HoeheAkt + oSort.Laenge
            oSort.DzmR = clsGlobal.libSchaft.GetSchaftDx(sngDm)
            oSort.DzoR = clsGlobal.libRinde.DuOhneRinde_cm(Convert.ToInt32(intHks), oBaum.Hoehe, sngDm, oSort.DzmR)
            ' Both volumes use the log length and the mid diameter, once with bark and once
            ' without.
            oSort.Volumen_mR = clsGlobal.libSchaft.GetSchaftVolumen(oSort.Laenge, oSort.DmmR)
            oSort.Volumen_oR = clsGlobal.libSchaft.GetSchaftVolumen(oSort.Laenge, oSort.DmoR)
        Catch ex As Exception
            Dim strText As String = Now.ToLongTimeString + " - Fehler !" + vbCrLf + " Meldung: " + ex.Message + vbCrLf + " Quelle:" + ControlChars.Tab + ex.Source + vbCrLf + " Methode:" + ControlChars.Tab + ex.TargetSite.ToString + vbCrLf + " Stack:" + vbCrLf + " Fehler" + ex.StackTrace.ToString
            MsgBox(strText)
        Finally
        End Try
    End Sub
End Module
