' StartmodM2 drives the whole calculation for one Hieb. It loads the Hieb and its collectives and
' clears earlier results. For each collective it builds a list of model trees, fills in heights,
' volumes, cut adjustments, means and shaft lengths, and writes the collective out before the
' Hieb-level tables are rebuilt. The helpers all work on the same ArrayList of
' clsGlobal.ModellBaum items and replace an entry in place whenever they change it, so the call
' order in StartmodM2 matters: heights before volumes, volumes before energy wood and cut sizing,
' and mean height before shaft length. Shared state lives in clsGlobal (the current Hieb, lookup
' tables keyed by Ba, the shaft library) and in components fetched from clsGlobal and called
' late-bound, which Option Strict Off permits. Most helpers catch their own exceptions and show a
' message box, so a failing step leaves the list as it stood and the run goes on.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Module modM2
    ''' <summary>
    ''' Runs for the given Hieb ID and returns nothing; results reach the database only through
    ''' clsDbEPA calls, and any exception not handled inside a helper ends the run with a message
    ''' box.
    ''' </summary>
    Public Sub StartmodM2(ByVal intHiebID As Integer)
        Dim arlModell As New ArrayList
        Try
            Dim myBaKoll As clsGlobal.stcBaKollektiv
            Dim nBaEinzelsortiment As Integer, i As Integer
            Dim arrayEinzelBaum As clsGlobal.stcKoeffAzopf()
            Dim intIdAzopf As Short
            Dim arlBHDHoeheModell As ArrayList
            Dim arlBHDModell As ArrayList

            ' The Azopf mode and the coefficient table are read once before the loop, because
            ' every collective whose M3_AzopfMin/Max are still unset needs them.
            intIdAzopf = clsDbEPA.FnGetIdAzopf
            arrayEinzelBaum = Nothing
            clsDbEPA.ReadDefM3KoeffAzopf(arrayEinzelBaum)

            'f-Stufe rechnen = false
            clsGlobal.flagFStufeRechnen = False

            ' The ID is stored in the shared clsGlobal.myHieb first so ReadM1HiebID can fill the
            ' rest of that record, which the loop then reads for ErhebungsArtID, RadiusOrFlaeche
            ' and HiebsFlaeeche.
            clsGlobal.myHieb.HiebID = intHiebID
            clsDbEPA.ReadM1HiebID(clsGlobal.myHieb)
            ' arlModell receives one stcBaKollektiv per collective; its count fixes how often the
            ' loop runs, and an empty result goes straight to the Hieb-level steps.
            clsDbEPA.ReadM2BaKollInfo(clsGlobal.myHieb.HiebID, arlModell)

            'DeleteExistingValues
            clsDbEPA.DeleteTabelleHieb("ResBaKollHieb", clsGlobal.myHieb.HiebID)
            ' Result rows of this Hieb and the M2ModellBaum work table are emptied so the inserts
            ' in the loop start from a clean state.
            clsDbEPA.DeleteTabelleHieb("ResBaHieb", clsGlobal.myHieb.HiebID)
            clsDbEPA.DeleteTabelleWork("M2ModellBaum")

            clsGlobal.myHieb.AnzahlBaKollektive = arlModell.Count

            ' One pass per collective; each pass builds its own model-tree list and writes it out
            ' before the next collective starts.
            For i = 0 To (clsGlobal.myHieb.AnzahlBaKollektive - 1)
                ' Fresh lists per pass keep the trees of one collective out of the next; for the
                ' reading cases the list created for arlBHDModell is replaced by a clone below.
                arlBHDHoeheModell = New ArrayList
                arlBHDModell = New ArrayList
                myBaKoll = CType(arlModell.Item(i), clsGlobal.stcBaKollektiv)

                Select Case clsGlobal.myHieb.ErhebungsArtID
                    Case 1
                        clsDbEPA.ReadM2Bhd(clsGlobal.myHieb.HiebID, myBaKoll, arlBHDHoeheModell)
                        ' Clone gives a shallow copy, so arlBHDModell is a separate list object
                        ' holding the entries ReadM2Bhd put into arlBHDHoeheModell; every later
                        ' step uses the clone.
                        arlBHDModell = CType(arlBHDHoeheModell.Clone, ArrayList) 'BHD values
                    Case 2
                        'Bhd values
                        clsDbEPA.ReadM2Bhd(clsGlobal.myHieb.HiebID, myBaKoll, arlBHDHoeheModell)
                        arlBHDModell = CType(arlBHDHoeheModell.Clone, ArrayList) 'BHD values
                    ' For ErhebungsArt 3 the SchaetzArtID picks the source: 1 reads recorded
                    ' diameters like the other kinds, and 2 generates a standard distribution from
                    ' the collective's mean BHD and curve number. Any other value leaves the list
                    ' empty, so the later steps see no trees and the mean functions return 0.
                    Case 3
                        'Decide whether to use given bhd- and height-values or Standard-/ bzw. Gleichverteilung
                        Select Case myBaKoll.SchaetzArtID
                            Case 1
                                clsDbEPA.ReadM2Bhd(clsGlobal.myHieb.HiebID, myBaKoll, arlBHDHoeheModell)
                                arlBHDModell = CType(arlBHDHoeheModell.Clone, ArrayList) 'BHD values
                            Case 2
                                ' AnzahlModellBaeume is passed ByRef, and Standardverteilung adds
                                ' the generated counts to its current value rather than resetting
                                ' it.
                                Standardverteilung(myBaKoll, arlBHDModell, myBaKoll.AnzahlModellBaeume) ' Of BHD values
                        End Select
                End Select

                'calculate heights
                HoehenBerechnen(clsGlobal.myHieb, myBaKoll, arlBHDModell)
                'Heightdistribution
                clsHiebAnpassen.HoehenStreuung(CType(clsGlobal.ghtBANbLb(myBaKoll.Ba), Integer), arlBHDModell, myBaKoll.AnzahlModellBaeume) ' Of height values
                ' Volumen needs the heights set and spread just before. VolVfm from it is then
                ' read by EHVolumen, and HiebAnpassen's Volumen variants receive this list
                ' afterwards.
                Volumen(myBaKoll, arlBHDModell)

                ' ErhebungsArt 3 is sized by the collective's AushiebEinheitID and ErhebungsArt 2
                ' by the Hieb's radius or area; ErhebungsArt 1 lists are used as read.
                If clsGlobal.myHieb.ErhebungsArtID = 3 Then
                    HiebAnpassen(clsGlobal.myHieb, myBaKoll, arlBHDModell)
                End If
                If clsGlobal.myHieb.ErhebungsArtID = 2 Then
                    Stichprobe(clsGlobal.myHieb, arlBHDModell, myBaKoll.AnzahlModellBaeume)
                End If

                arlBHDModell.TrimToSize()
                ' For ErhebungsArt 3 the input MittlBHD is kept, since Standardverteilung built
                ' the list from it, and Dg keeps the value from HoehenBerechnen. For the other
                ' kinds both are recomputed from the final, possibly scaled list.
                If clsGlobal.myHieb.ErhebungsArtID <> 3 Then
                    myBaKoll.MittlBHD = FnMittlBHD(arlBHDModell)
                    myBaKoll.Dg = FnDg(arlBHDModell)
                End If

                ' Mean height is recomputed for every kind after scaling, and it must be set
                ' before the shaft-length branch because SchaftLaengeMittlHoehe multiplies it by
                ' the percentage.
                myBaKoll.MittHoehe = FnMittlHoehe_m(arlBHDModell)
                ' EHVolumen passes the collective's MittlBHD to the energy wood component, so it
                ' runs after that value is final.
                EHVolumen(myBaKoll, arlBHDModell)

                'schaftlaenge
                If myBaKoll.SL = 0 Then
                    ' With no SL given, the group value becomes the count-weighted mean of trees
                    ' that already carry one, and trees without one then receive that mean; if no
                    ' tree has an SL, the group SL stays 0.
                    myBaKoll.SL = FnSchaftLaenge_m(arlBHDModell)
                    myBaKoll.SLEinheitId = 1
                    SchaftlaengeMittlSL(myBaKoll, arlBHDModell)
                Else
                    ' Unit 1 takes SL as a length: trees lacking one are filled first, then the
                    ' group SL is recomputed over all trees, filled ones included, so the two
                    ' calls must stay in this order. Units 2 and 3 treat SL as a percentage of
                    ' height, convert it and leave unit 1; other units leave SL and the trees
                    ' untouched.
                    Select Case myBaKoll.SLEinheitId
                        Case 1
                            SchaftlaengeMittlSL(myBaKoll, arlBHDModell)
                            myBaKoll.SL = FnSchaftLaenge_m(arlBHDModell)
                        Case 2
                            SchaftLaengeMittlHoehe(myBaKoll, arlBHDModell)
                        Case 3
                            SchaftLaengeMitEinzelHoehen(myBaKoll, arlBHDModell)
                    End Select
                End If

                'Insert M2Modellbaum
                Dim stcKollektivInfo As clsGlobal.stcKeyKollektiv
                ' This key identifies the collective by Hieb, Ba and Kollektiv for the insert and
                ' both updates below.
                With stcKollektivInfo
                    .IdHieb = clsGlobal.myHieb.HiebID
                    .IdBa = myBaKoll.Ba
                    .IdKollektiv = myBaKoll.Kollektiv
                End With

                'Einzelstämme
                Dim shtAzopfMin As Short, shtAzopfMax As Short
                Dim Sng_M2Modellbaum_Cmmr As Single = 0
                ' nBaEinzelsortiment is a running offset that starts at 0 and grows by each
                ' collective's tree count; after a first collective of 12 trees, the second is
                ' inserted with 12. Sng_M2Modellbaum_Cmmr is reset to 0 before each insert.
                clsDbEPA.InsertM2Modellbaum(stcKollektivInfo, arlBHDModell, nBaEinzelsortiment, shtAzopfMin, shtAzopfMax, Sng_M2Modellbaum_Cmmr)
                nBaEinzelsortiment = nBaEinzelsortiment + arlBHDModell.Count

                If clsGlobal.myHieb.ErhebungsArtID = 3 Then
                    ' Rounds Sng_M2Modellbaum_Cmmr up to a whole number unless it is at most 0.01
                    ' above one: 23.4 gives Int(24.39) = 24, and 23.0 gives Int(23.99) = 23.
                    shtAzopfMax = Int(Sng_M2Modellbaum_Cmmr + 0.99)
                End If

                'Update ResBaKollHieb
                clsDbEPA.InsertEditResBaKollHieb(2, stcKollektivInfo, myBaKoll)

                ' The limits are filled only while both are unset (sum 0 or less). Mode 1 uses the
                ' global Derbholz limit for both, and mode 2 looks up each limit for the
                ' collective's Ba in the coefficient table using shtAzopfMin and shtAzopfMax. Any
                ' other mode leaves them as they are.
                If myBaKoll.M3_AzopfMin + myBaKoll.M3_AzopfMax <= 0 Then
                    If intIdAzopf = 1 Then
                        myBaKoll.M3_AzopfMin = clsGlobal.sngDerbholzgrenze_cmmR
                        myBaKoll.M3_AzopfMax = clsGlobal.sngDerbholzgrenze_cmmR
                    ElseIf intIdAzopf = 2 Then
                        myBaKoll.M3_AzopfMin = clsGlobal.FnGetAzopfDu(myBaKoll.Ba, shtAzopfMin, arrayEinzelBaum)
                        myBaKoll.M3_AzopfMax = clsGlobal.FnGetAzopfDu(myBaKoll.Ba, shtAzopfMax, arrayEinzelBaum)

                        ' Raising the max to the min keeps the pair ordered before it is stored.
                        If myBaKoll.M3_AzopfMax < myBaKoll.M3_AzopfMin Then
                            myBaKoll.M3_AzopfMax = myBaKoll.M3_AzopfMin
                        End If
                    End If
                End If

                'Update M2BaKollInfo for each Bhd
                clsDbEPA.EditM2BaKollInfoBHDMinMax(stcKollektivInfo, shtAzopfMin, shtAzopfMax, myBaKoll.M3_AzopfMin, myBaKoll.M3_AzopfMax)
            Next

            'Insert resBrusthoehe
            clsDbEPA.InsertEditResBaHieb(2, intHiebID)

            'bhd-Stufen erzeugen: tmpBHDStufe
            clsDbEPA.DropWorkTabelle("tmpBHDStufe")
            ' Once every collective is written, ResBaHieb is filled, tmpBHDStufe is dropped and
            ' recreated, and ResBhdVolumen is cleared and refilled, all for this Hieb with mode 2.
            clsDbEPA.ErzeugetmpBHDStufe(2, clsGlobal.myHieb.HiebID)


            'Insert ResBhdVolumen
            clsDbEPA.DeleteResBhdVolumen(clsGlobal.myHieb.HiebID)
            clsDbEPA.InsertResBhdVolumen(2, clsGlobal.myHieb.HiebID)

        Catch ex As Exception
            Dim strError As String
            ' An exception that reaches this handler stops the loop, so later collectives and the
            ' Hieb-level steps are skipped while rows already written stay. The message shows
            ' time, message, source, method and stack.
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Fills every tree whose SL is 0 with the group SL rounded to 0.1, and trees with an SL keep
    ''' theirs. The collective comes in ByVal because only its SL is read.
    ''' </summary>
    Private Sub SchaftlaengeMittlSL(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim Sng_mittSL As Single

        Try
            Sng_mittSL = myBaKoll.SL
            ' Int(x * 10 + 0.5) * 0.1 rounds positive values to one decimal, half up: 27.46
            ' becomes Int(275.1) * 0.1 = 27.5. The module uses this pattern throughout.
            Sng_mittSL = Int(Sng_mittSL * 10 + 0.5) * 0.1

            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                If myModellBaum.SL = 0 Then
                    ' Removing and reinserting at the same index writes the changed local back
                    ' while keeping count and order, so the loop index stays valid; the other
                    ' per-tree loops use the same step.
                    arlModell.RemoveAt(i)
                    myModellBaum.SL = Sng_mittSL
                    arlModell.Insert(i, myModellBaum)
                End If
            Next

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' SL is read here as a percentage of the collective's mean height, so MittHoehe must already
    ''' be set. The converted length is stored back ByRef and the unit switched to 1.
    ''' </summary>
    Private Sub SchaftLaengeMittlHoehe(ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim Sng_mittSL As Single

        Try
            ' Example: MittHoehe 25.0 and SL 60 give 25.0 * 60 * 0.01 = 15.0.
            Sng_mittSL = myBaKoll.MittHoehe * myBaKoll.SL * 0.01
            Sng_mittSL = Int(Sng_mittSL * 10 + 0.5) * 0.1
            myBaKoll.SL = Sng_mittSL

            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                ' Only trees lacking an SL get the converted value, and individual values already
                ' present are kept.
                If myModellBaum.SL = 0 Then
                    arlModell.RemoveAt(i)
                    myModellBaum.SL = Sng_mittSL
                    arlModell.Insert(i, myModellBaum)
                End If
            Next

            myBaKoll.SLEinheitId = 1

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' SL is a percentage of each tree's own height. The group SL becomes the count-weighted mean
    ''' of the trees filled here. Trees that already had a length are included only when none is filled.
    ''' </summary>
    Private Sub SchaftLaengeMitEinzelHoehen(ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim i As Integer, nBaum As Integer
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim Sng_SL As Single

        Try
            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                If myModellBaum.SL = 0 Then
                    arlModell.RemoveAt(i)
                    ' Example: Hoehe 24.3 with SL 70 gives 17.01, rounded to 17.0.
                    myModellBaum.SL = myModellBaum.Hoehe * myBaKoll.SL * 0.01
                    myModellBaum.SL = Int(myModellBaum.SL * 10 + 0.5) * 0.1
                    arlModell.Insert(i, myModellBaum)

                    Sng_SL = Sng_SL + myModellBaum.SL * myModellBaum.Anzahl
                    nBaum = nBaum + myModellBaum.Anzahl
                End If
            Next

            If nBaum > 0 Then
                ' Example: three trees at 17.0 and one at 14.0 give 65 / 4 = 16.25, and Int(162.5
                ' + 0.5) * 0.1 = 16.3.
                myBaKoll.SL = Int(Sng_SL / nBaum * 10 + 0.5) * 0.1
            Else
                ' The fallback returns 0 when no tree has a positive SL either.
                myBaKoll.SL = FnSchaftLaenge_m(arlModell)
            End If
            myBaKoll.SLEinheitId = 1

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Count-weighted mean height rounded to 0.1: Anzahl 2 at 20.0 and 1 at 26.0 give 66 / 3 =
    ''' 22.0. Returns 0 for an empty list or a zero total count.
    ''' </summary>
    Public Function FnMittlHoehe_m(ByVal arlModell As ArrayList) As Single
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim sng_Anzahl As Single
        Dim Sng_sum_AnzahlMalHoehe As Single
        Dim sngMittHoehe As Single

        Try
            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                Sng_sum_AnzahlMalHoehe = Sng_sum_AnzahlMalHoehe + myModellBaum.Anzahl * myModellBaum.Hoehe
                sng_Anzahl = sng_Anzahl + myModellBaum.Anzahl
            Next i

            If sng_Anzahl > 0 Then
                sngMittHoehe = Int(Sng_sum_AnzahlMalHoehe / sng_Anzahl * 10 + 0.5) * 0.1
            End If

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        End Try

        Return sngMittHoehe
    End Function

    ''' <summary>
    ''' Count-weighted mean SL over trees whose SL is positive, rounded to 0.1. Trees with SL 0 are
    ''' ignored, 0 is returned when none qualify, and the list is only read.
    ''' </summary>
    Private Function FnSchaftLaenge_m(ByVal arlModell As ArrayList) As Single
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim nBaum As Integer
        Dim rtnSchaft_m As Single
        Dim sngSum_SL As Single

        Try
            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                If myModellBaum.SL > 0 Then
                    sngSum_SL = sngSum_SL + myModellBaum.SL * myModellBaum.Anzahl
                    nBaum = nBaum + myModellBaum.Anzahl
                End If
            Next

            Try
                If nBaum > 0 Then
                    rtnSchaft_m = Int(sngSum_SL / nBaum * 10 + 0.5) * 0.1
                End If
            Catch ex As DivideByZeroException
            Finally
            End Try

            FnSchaftLaenge_m = rtnSchaft_m

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        End Try
    End Function

    ''' <summary>
    ''' Quadratic mean diameter, the square root of the count-weighted mean of BHD squared: trees at
    ''' 20 and 30 give sqrt((400 + 900) / 2) ≈ 25.5. The result is not rounded here (HoehenBerechnen
    ''' rounds it for HoehenArtID 2), and it is 0 when the total count is 0.
    ''' </summary>
    Public Function FnDg(ByVal arlModell As ArrayList) As Single
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim sng_Anzahl As Single
        Dim Sng_sum_AnzahlMalDqad As Single
        Dim sngDg As Single

        Try
            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                Sng_sum_AnzahlMalDqad = Sng_sum_AnzahlMalDqad + myModellBaum.Anzahl * myModellBaum.Bhd * myModellBaum.Bhd
                sng_Anzahl = sng_Anzahl + myModellBaum.Anzahl
            Next i

            If sng_Anzahl > 0 Then
                sngDg = System.Math.Sqrt(Sng_sum_AnzahlMalDqad / sng_Anzahl)
            End If

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        End Try

        Return sngDg
    End Function

    ''' <summary>
    ''' Count-weighted arithmetic mean BHD rounded to 0.1; the same two trees give 25.0, below the
    ''' Dg of about 25.5 because squaring weights large diameters more. Returns 0 when the total
    ''' count is 0.
    ''' </summary>
    Public Function FnMittlBHD(ByVal arlModell As ArrayList) As Single
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer
        Dim sng_Anzahl As Single
        Dim Sng_sum_AnzahlMalDm As Single
        Dim sng_Bhd As Single

        Try
            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)
                Sng_sum_AnzahlMalDm = Sng_sum_AnzahlMalDm + myModellBaum.Anzahl * myModellBaum.Bhd
                sng_Anzahl = sng_Anzahl + myModellBaum.Anzahl
            Next i

            If sng_Anzahl > 0 Then
                sng_Bhd = Int(Sng_sum_AnzahlMalDm / sng_Anzahl * 10 + 0.5) * 0.1
            End If

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        End Try

        Return sng_Bhd
    End Function

    ''' <summary>
    ''' Builds model trees from the BHD distribution component for the collective's Ba, mean BHD and
    ''' KurvenNr, merging entries of equal BHD into one stage each. New trees are appended to
    ''' arlModell and their counts added to nstueck.
    ''' </summary>
    Public Sub Standardverteilung(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        Dim sngBHD_Array() As Single = Nothing, nAnzahl_Array() As Integer = Nothing
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim arlBHDAll As ArrayList = Nothing, arlAnzahlAll As ArrayList = Nothing
        Dim arlBHDTmp As ArrayList, arlAnzahlTmp As ArrayList
        Dim i As Integer, nKurvenNr As Integer, nAnzahlEinerStufe As Integer
        Dim Sng_BHD As Single, Sng_BHD_Old As Single
        Dim objInterface As Object


        Try
            'aus bhdarray die bhd-stufen und die anzahl bäume auslesen 
            objInterface = New Object
            ' The component is called late-bound. When it is Nothing, arlBHDAll stays Nothing and
            ' the TrimToSize below throws into this method's handler, leaving arlModell unchanged.
            objInterface = clsGlobal.GetBHDVerteilkomponente
            If Not objInterface Is Nothing Then
                nKurvenNr = myBaKoll.KurvenNr
                'SetBHDVerteilung
                objInterface.SetBHDVerteilung(myBaKoll.Ba, myBaKoll.MittlBHD, nKurvenNr)
                sngBHD_Array = objInterface.GetBHDArray()
                nAnzahl_Array = objInterface.GetAnzahlArray()
                arlBHDAll = objInterface.GetBHDArrayList()
                arlAnzahlAll = objInterface.GetAnzahlArrayList()

                objInterface = Nothing
            End If

            'Anzahl Stück für jede bhd-Stufe bestimmen
            arlBHDAll.TrimToSize()
            arlAnzahlAll.TrimToSize()

            'Werte explizit initialisieren
            arlBHDTmp = New ArrayList
            arlAnzahlTmp = New ArrayList
            nAnzahlEinerStufe = 0
            ' 999 is a start marker so the first entry always differs from the previous one.
            Sng_BHD_Old = 999

            For i = 0 To arlBHDAll.Count - 1
                Sng_BHD = arlBHDAll(i)

                ' Only a change from the previous entry starts a new stage, and that stage's count
                ' is the total for its BHD over the whole list. BHD 20, 20, 22 with counts 3, 2, 4
                ' give stage 20 with 5 and stage 22 with 4; values within 0.0001 count as equal.
                If System.Math.Abs(Sng_BHD - Sng_BHD_Old) < 0.0001 Then
                Else
                    nAnzahlEinerStufe = GetAnzahlEinerDuStufe(Sng_BHD, arlBHDAll, arlAnzahlAll)

                    arlBHDTmp.Add(Sng_BHD)
                    arlAnzahlTmp.Add(nAnzahlEinerStufe)
                End If

                Sng_BHD_Old = Sng_BHD
            Next

            'Prepare arrays to working tables
            ReDim sngBHD_Array(arlBHDTmp.Count - 1)
            arlBHDTmp.CopyTo(sngBHD_Array)
            ReDim nAnzahl_Array(arlAnzahlTmp.Count - 1)
            arlAnzahlTmp.CopyTo(nAnzahl_Array)

            'FileModell aus Bhd und Anzahl-Array schreiben
            For i = 0 To sngBHD_Array.Length - 1
                myModellBaum = New clsGlobal.ModellBaum
                myModellBaum.Ba = myBaKoll.Ba
                myModellBaum.Bhd = sngBHD_Array(i)
                myModellBaum.Anzahl = nAnzahl_Array(i)
                myModellBaum.Kollektiv = myBaKoll.Kollektiv
                ' nstueck accumulates, so the caller's value before the call is kept and raised by
                ' the sum of all stage counts.
                nstueck = nstueck + nAnzahl_Array(i)

                arlModell.Add(myModellBaum)
                myModellBaum = Nothing
            Next

            arlModell.TrimToSize()

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Sums the counts of every entry whose BHD is within 0.0001 of the given stage, wherever it
    ''' occurs. The two lists are read in parallel by index and must have matching lengths.
    ''' </summary>
    Private Function GetAnzahlEinerDuStufe(ByVal BHDStufe As Single, ByVal arlBHDtemp As ArrayList, ByVal arlAnzahltemp As ArrayList) As Integer
        Dim i As Integer, nAnzahlEinerStufe As Integer

        For i = 0 To arlBHDtemp.Count - 1
            If System.Math.Abs(arlBHDtemp.Item(i) - BHDStufe) < 0.0001 Then
                nAnzahlEinerStufe = nAnzahlEinerStufe + arlAnzahltemp.Item(i)
            Else
            End If
        Next

        Return nAnzahlEinerStufe
    End Function


    ''' <summary>
    ''' Scales the list to the Hieb size: RadiusOrFlaeche True selects the radius routine and False
    ''' the area routine, and both receive nstueck ByRef.
    ''' </summary>
    Public Sub Stichprobe(ByVal myHieb As clsGlobal.stcHieb, ByRef arlModell As ArrayList, ByRef nstueck As Integer)
        Try
            If myHieb.RadiusOrFlaeche = True Then
                clsHiebAnpassen.HiebgroesseRadius(myHieb, arlModell, nstueck)
            Else
                clsHiebAnpassen.HiebgroesseFlaeche(myHieb, arlModell, nstueck)
            End If

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sets each tree's VolBaumEfmmR through a late-bound component from four inputs: the unit ID
    ''' for the tree's Ba in ghtBAEHolz, the collective's mean BHD, the tree's height, and the
    ''' VolVfm from Volumen. Without the component, trees only get their Ba reset.
    ''' </summary>
    Public Sub EHVolumen(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim nBa As Short, nEinheitID As Short, i As Integer
        Dim nBaum As Short
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim objInterface As Object
        Dim Sng_Bhd As Single

        objInterface = New Object
        ' The component is fetched outside the Try, so an exception here reaches StartmodM2's
        ' handler instead of this one.
        objInterface = clsGlobal.GetEnergieholzKomponente

        Try
            'Call Volume-component
            nBa = myBaKoll.Ba

            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)

                myModellBaum.Ba = myBaKoll.Ba

                'Energieholz-Volumen
                If Not objInterface Is Nothing Then
                    nBaum = myModellBaum.Ba
                    nEinheitID = CType(clsGlobal.ghtBAEHolz.Item(nBaum), Short)
                    ' The collective's MittlBHD, not the tree's own Bhd, is passed for every tree.
                    Sng_Bhd = myBaKoll.MittlBHD
                    myModellBaum.VolBaumEfmmR = objInterface.GetEnergieholzVolumen(nEinheitID, Sng_Bhd, myModellBaum.Hoehe, myModellBaum.VolVfm)
                End If

                arlModell.RemoveAt(i)
                arlModell.Insert(i, myModellBaum)
            Next

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' For each tree, sets up the shared shaft library with Ba's shape and form tables, the BHD,
    ''' measuring height, tree height and form stage, then reads volumes and a diameter from it. The
    ''' getters take no tree data, so they must follow SetSchaft in each iteration.
    ''' </summary>
    Public Sub Volumen(ByVal myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim nBa As Short, i As Integer
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim Sng_Bhd As Single
        Dim nFormigkeit As Integer
        Dim nFormigkeitsTyp As Integer

        Try
            nBa = myBaKoll.Ba

            For i = 0 To arlModell.Count - 1
                myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)

                ' BhdRundung 1 passes the recorded BHD plus 0.5, so 24 is evaluated as 24.5; with
                ' 2 the recorded value is used as is.
                If myBaKoll.BhdRundung = 1 Then
                    Sng_Bhd = myModellBaum.Bhd + 0.5
                ElseIf myBaKoll.BhdRundung = 2 Then
                    Sng_Bhd = myModellBaum.Bhd
                End If

                'SetSchaft
                clsGlobal.libSchaft.SetSchaft(clsGlobal.ghtBASchaftform(nBa), Sng_Bhd, myBaKoll.BHDMessHoehe, myModellBaum.Hoehe, clsGlobal.ghtBAFormigkeit(nBa), myBaKoll.FormStufeID, nFormigkeit)

                ' All three volume variants use the global Derbholz limit, and the EfmoR one also
                ' gets Ba's ghtBARinde entry.
                myModellBaum.VolVfm = clsGlobal.libSchaft.GetSchaftVolSekVfm(clsGlobal.sngDerbholzgrenze_cmmR)
                myModellBaum.VolEfmmR = clsGlobal.libSchaft.GetSchaftVolSekEfmmR(clsGlobal.sngDerbholzgrenze_cmmR)
                myModellBaum.VolEfmoR = clsGlobal.libSchaft.GetSchaftVolSekEfmoR(clsGlobal.ghtBARinde(nBa), clsGlobal.sngDerbholzgrenze_cmmR)

                ' D7 is the shaft diameter at position 7.0 on the shaft just set.
                myModellBaum.D7 = clsGlobal.libSchaft.GetSchaftDx(7.0)

                myModellBaum.Ba = myBaKoll.Ba

                'Formigkeitszahl
                clsGlobal.libSchaft.Formigkeitszahl(clsGlobal.ghtBAFormigkeit(nBa), nFormigkeitsTyp, myModellBaum.Formigkeitszahl)

                arlModell.RemoveAt(i)
                arlModell.Insert(i, myModellBaum)
            Next

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Dispatches on the collective's AushiebEinheitID: 1, 3 and 5 also pass the Hieb's
    ''' HiebsFlaeeche, and 2, 4 and 6 do not. Any other value leaves the list unchanged.
    ''' AnzahlModellBaeume is passed ByRef on a ByRef collective, so a changed count reaches
    ''' StartmodM2.
    ''' </summary>
    Private Sub HiebAnpassen(ByVal myHieb As clsGlobal.stcHieb, ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        'Ueberpruefen ob Hiebsgroesse gesetzt wurde
        Try
            Select Case myBaKoll.AushiebEinheitID
                Case 1
                    clsHiebAnpassen.HiebgroesseVolumen_EfmoRha(myBaKoll, myHieb.HiebsFlaeeche, arlModell, myBaKoll.AnzahlModellBaeume)
                Case 2
                    clsHiebAnpassen.HiebgroesseVolumen_EfmoR(myBaKoll, arlModell, myBaKoll.AnzahlModellBaeume)
                Case 3
                    clsHiebAnpassen.HiebgroesseStueckha(myBaKoll, myHieb.HiebsFlaeeche, arlModell, myBaKoll.AnzahlModellBaeume)
                Case 4
                    clsHiebAnpassen.HiebgroesseStueck(myBaKoll, arlModell, myBaKoll.AnzahlModellBaeume)
                Case 5
                    clsHiebAnpassen.HiebgroesseVolumen_Vfmha(myBaKoll, myHieb.HiebsFlaeeche, arlModell, myBaKoll.AnzahlModellBaeume)
                Case 6
                    clsHiebAnpassen.HiebgroesseVolumen_Vfm(myBaKoll, arlModell, myBaKoll.AnzahlModellBaeume)
            End Select

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sets Dg on the collective and a height on every tree from the height curve component, using
    ''' the curve that ghtBAHoehenkurve gives for Ba. Without the component nothing changes.
    ''' </summary>
    Public Sub HoehenBerechnen(ByVal myHieb As clsGlobal.stcHieb, ByRef myBaKoll As clsGlobal.stcBaKollektiv, ByRef arlModell As ArrayList)
        Dim objInterface As Object
        Dim myModellBaum As clsGlobal.ModellBaum
        Dim i As Integer, nBaHk As Short, nBa As Short, nBhd As Integer, nHoenstufe As Integer, nHoehenStufeID As Integer
        Dim blnIndividuell As Boolean
        Dim sngDg As Single, sngMittHoehe As Single
        Dim sngDgEHK As Single, sngMittHoeheEHK As Single
        Dim nArrayBhd() As Integer = Nothing
        Dim arrayHoehen() As Single = Nothing

        Try
            objInterface = New Object
            objInterface = clsGlobal.GetHoehenkurvenKomponente
            If Not objInterface Is Nothing Then
                'Holen der Höhenkurve, für die nächsten 3 Abfragen ist diese wichtig!
                nBa = myBaKoll.Ba
                nBaHk = CType(clsGlobal.ghtBAHoehenkurve(nBa), Short)

                ' Case 1 passes measured heights to EinhaengepunktEHK and builds the unit curve
                ' from the Dg and height it returns. Case 2 takes the mean height from GetHg_m
                ' with the Ba's height class and a Dg rounded to 0.1. Case 3 uses the given
                ' MittHoehe with the unrounded Dg. Case 4 builds an individual curve from the
                ' measured heights, and other values set no curve in this call.
                Select Case myBaKoll.HoehenArtID
                    Case 1
                        'read existing Hoehen
                        clsDbEPA.ReadM2Hoehe(myHieb.HiebID, myBaKoll, nArrayBhd, arrayHoehen)
                        'read only Einhaengepunkte
                        objInterface.EinhaengepunktEHK(nBaHk, arrayHoehen, nArrayBhd, sngDgEHK, sngMittHoeheEHK)

                        myBaKoll.Dg = sngDgEHK

                        'create Einheitshoehenkurve
                        objInterface.SetEinheitsHoehenkurve(nBaHk, sngDgEHK, sngMittHoeheEHK)

                    Case 2
                        nHoenstufe = CInt(clsGlobal.ghtBAHoehenstufe(myBaKoll.Ba))
                        ' Example: an FnDg of 25.47 gives Int(255.2) / 10 = 25.5.
                        sngDg = Int(FnDg(arlModell) * 10 + 0.5) / 10
                        nHoehenStufeID = CInt(myBaKoll.HoehenStufeID)
                        sngMittHoehe = objInterface.GetHg_m(nHoenstufe, sngDg, nHoehenStufeID)

                        myBaKoll.Dg = sngDg

                        'create Einheitshoehenkurve
                        objInterface.SetEinheitsHoehenkurve(nBaHk, sngDg, sngMittHoehe)

                    Case 3
                        sngMittHoehe = myBaKoll.MittHoehe
                        sngDg = FnDg(arlModell)

                        'set dGStufe global
                        myBaKoll.Dg = sngDg

                        'create Einheitshoehenkurve
                        objInterface.SetEinheitsHoehenkurve(nBaHk, sngDg, sngMittHoehe)

                    Case 4
                        'read existing Hoehen
                        clsDbEPA.ReadM2Hoehe(myHieb.HiebID, myBaKoll, nArrayBhd, arrayHoehen)

                        blnIndividuell = objInterface.SetIndividuelleHK(arrayHoehen, nArrayBhd)
                End Select

                For i = 0 To arlModell.Count - 1
                    myModellBaum = CType(arlModell.Item(i), clsGlobal.ModellBaum)

                    ' Convert.ToInt32 rounds to the nearest integer with ties to even, so BHD 24.5
                    ' looks up height 24 and 25.5 looks up 26.
                    nBhd = System.Convert.ToInt32(myModellBaum.Bhd)

                    myModellBaum.Hoehe = objInterface.GetHoehe_m(nBhd)

                    arlModell.RemoveAt(i)
                    arlModell.Insert(i, myModellBaum)
                Next
                arlModell.TrimToSize()
            End If
            objInterface = Nothing

        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString + " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine & " Quelle:" & vbTab & ex.Source & vbNewLine & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString
            MsgBox(strError)
        Finally
        End Try
    End Sub

End Module
