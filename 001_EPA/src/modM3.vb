Option Strict Off
Option Explicit On
Module modM3
	''' <summary>
	''' Grade definition keyed by GueteID. VerwertbaresDerbholz reads Sorte, where the value 4 marks
	''' parts whose volume is taken out of the top-end volume. VerteileGueteKoll reads BhdMinimum
	''' and compares Qualitaet with enuGueteQualitaet.Normal.
	''' </summary>
	Public Structure stcGueteVorgabe
		Dim GueteID As Short
		Dim BhdMinimum As Short
		Dim Qualitaet As Short
		Dim Sorte As Short
	End Structure
	''' <summary>
	''' One IL grade of the current collective. StammAnteil is a percentage of the stems that are
	''' not whole X-wood. Anzahl first holds the rounded target and is then counted down as trees
	''' are assigned; it goes negative when the last tree overshoots. Anzahl4tel is a quarter of the
	''' target and is the batch size used when grades take turns.
	''' </summary>
	Public Structure stcGueteIL
		Dim GueteID As Short
		Dim StammAnteil As Single
		Dim Anzahl As Integer
		Dim Anzahl4tel As Single
	End Structure
	''' <summary>
	''' Grade collective of one diameter step, with up to three grade sections from the butt upward.
	''' Only the first two have lengths (Laenge_1, Laenge_2); the third runs on up to SL.
	''' StammAnteil is the collective's share, in percent, of the stems in the diameter range.
	''' </summary>
	Public Structure stcGueteKoll
		Dim IDbhd As Short
		Dim IDGueteKoll As Short
		Dim StammAnteil As Single
		Dim Guete_1 As Short
		Dim Laenge_1 As Single
		Dim Guete_2 As Short
		Dim Laenge_2 As Single
		Dim Guete_3 As Short
		Dim IDGueteQualitaet As Short
		Dim StammzahlNichtEingeteilt As Single
		Dim StaerkstesKollektiv As Boolean
	End Structure
	''' <summary>
	''' Filled once per StartmodM3 call from FnGetDatablockNVD and read only by
	''' VerwertbaresDerbholz, which passes it to FnFaktorKroneAnteilNV; it is Nothing until
	''' StartmodM3 has run.
	''' </summary>
	Private mNvD(,,) As Single
	
    Public Sub StartmodM3(ByVal intHiebID As Integer)

        Dim intI As Integer = 0
        ' Receives the BaKollektiv entries of the Hieb; each one drives one pass of the main loop.
        Dim arlModellM1 As New ArrayList
        Dim arlGueteKollM2 As New ArrayList
        Dim i As Integer
        Dim myBaKo As stcBaKollektiv
        Dim arlModellM2 As ArrayList
        Dim arlGueteILM3 As ArrayList
        Dim arlGueteBhdStufeM3 As ArrayList
        Dim arlGueteBhdM3 As ArrayList
        Dim arlModellNichtVerguetetM3 As ArrayList
        Dim j As Integer
        Dim intBot As Integer
        Dim intTop As Integer
        Dim intBhdStufe As Short
        Dim intAnzahlBaeume As Integer
        Dim intSngBhdmax As Short
        Dim keyKollekiv As stcKeyKollektiv
		
		Try
			
            ' myHieb is module-level shared state read by the helpers below, so its ID has to be
            ' set before any of them run.
            myHieb.HiebID = intHiebID     'Übergeben von ...
			
            ' Loaded before the loop so that VerwertbaresDerbholz can use it for every collective.
            mNvD = FnGetDatablockNVD()
			
            ReadM1HiebID(myHieb)
			
			' Holen der Referenzen zu den Baum- und Bestandsinformationen
            ReadM2BaKollInfo(myHieb.HiebID, arlModellM1)
            ' This list ends up as the grade definitions (stcGueteVorgabe). It is passed as
            ' arlGueteDef to VerteileGueteKoll and to VerwertbaresDerbholz, and stays the same for
            ' the whole run.
            ReadDef1GueteKlassen(arlGueteKollM2)
			
            ' These four lists are created once and cleared at the end of every pass.
            ' arlModellNichtVerguetetM3 is created anew per pass and collects that collective's
            ' output entries.
            arlModellM2 = New ArrayList
            arlGueteILM3 = New ArrayList
            arlGueteBhdM3 = New ArrayList
            arlGueteBhdStufeM3 = New ArrayList
			
            ' Emptied once before the loop; each pass below then writes its own collective's
            ' entries with InsertM3Modellbaum.
            DeleteTabelleWork("M3Modellbaum")
			
            For i = 0 To arlModellM1.Count - 1
				
                arlModellNichtVerguetetM3 = New ArrayList
				
                myBaKo = arlModellM1.Item(i)
				
                ' The key of Hieb, Ba and Kollektiv selects this collective's model trees and is
                ' also used when writing the results.
                keyKollekiv.IdHieb = myHieb.HiebID
				
                keyKollekiv.IdBa = myBaKo.Ba
                keyKollekiv.IdKollektiv = myBaKo.Kollektiv
				
                ' IL grades of this collective. VerteileGueteIL turns their percentages into stem
                ' counts, and ILAusgleich later counts them down.
                ReadM3GueteIL(myHieb.HiebID, myBaKo, arlGueteILM3)
				
                ' Holen des Modellbaumes
                ReadM2Modellbaum(keyKollekiv, arlModellM2, intSngBhdmax, intAnzahlBaeume)

                ' AnzahlStaemme must be set before Aufarbeitungszopf, which divides by it for the
                ' mean top diameter, and before VerteileGueteIL, which bases the IL targets on it.
                myBaKo.AnzahlStaemme = intAnzahlBaeume
                myBaKo.BhdMaxModellBaum = intSngBhdmax

                ' Verteilen Ab-/Aufarbeitungszopf
                Aufarbeitungszopf(myBaKo, arlModellM2)
				
                ' Verteile das Xholz
                VerteileXHolz(myBaKo, arlModellM2, arlModellNichtVerguetetM3)
				
                ' AnzMBnotStammholz is the number of model trees that VerteileXHolz classed as
                ' whole X-wood, and grading only runs while at least one other model tree is left.
                ' The grading routines start at that index, so they take the first
                ' AnzMBnotStammholz entries of arlModellM2 to be those trees.
                If arlModellM2.Count - myBaKo.AnzMBnotStammholz > 0 Then
					
                    ' Verteilen der Güteklasse ImmerLiegende (IL)
                    VerteileGueteIL(myBaKo, arlModellM2, arlGueteILM3)

                    ' Holen der Durchmesser, die in Güteklasse fallen
                    ReadM3GueteStammIDBhd(myHieb.HiebID, myBaKo, arlGueteBhdStufeM3)
					
                    ' intTop starts at -1 so the first diameter range begins at 0; each later
                    ' range begins one above the previous upper bound.
                    intBot = 0
                    intTop = -1
					
                    For j = 0 To arlGueteBhdStufeM3.Count - 1
						
                        intBhdStufe = CShort(arlGueteBhdStufeM3.Item(j))
                        ' Loads the grade collectives of this diameter step; VerteileGueteKoll
                        ' receives them as arlGueteKoll.
                        ReadM3GueteStamm(myHieb.HiebID, myBaKo, intBhdStufe, arlGueteBhdM3)
						
                        intBot = intTop + 1
						
                        ' With steps 30 and 50 the ranges are 0–30 and 31–50. With a single step
                        ' the range runs from 0 up to the largest model-tree Bhd, so every tree is
                        ' covered.
                        If arlGueteBhdStufeM3.Count = 1 Then
                            intTop = myBaKo.BhdMaxModellBaum
                        ElseIf arlGueteBhdStufeM3.Count > 1 Then 
                            intTop = intBhdStufe
                        End If

                        ' The graded entries are appended to arlModellNichtVerguetetM3, which
                        ' already holds the whole X-wood entries that VerteileXHolz wrote.
                        VerteileGueteKoll(myBaKo, intBot, intTop, arlModellM2, arlGueteBhdM3, arlGueteKollM2, arlGueteILM3, arlModellNichtVerguetetM3)
						
                    Next j
					
                End If
				
                ' Ermitteln des Derbholzes
                VerwertbaresDerbholz(myBaKo, arlGueteKollM2, arlModellNichtVerguetetM3)
				
                ' Written after VerwertbaresDerbholz, so the entries carry their volumes.
                InsertM3Modellbaum(keyKollekiv, arlModellNichtVerguetetM3, intI)
				
                ' Stage number 3 is passed to every result writer here and below; myBaKo carries
                ' the counts and volume totals gathered in this pass.
                InsertEditResBaKollHieb(3, keyKollekiv, myBaKo)
				
                j = 0
				
                ' Clearing the reused lists keeps one collective's model trees and grades out of
                ' the next pass.
                arlModellM2.Clear()
                arlModellNichtVerguetetM3.Clear()
                arlGueteILM3.Clear()
                arlGueteBhdM3.Clear()
                arlGueteBhdStufeM3.Clear()
				
            Next i
			
            ' Once all collectives are done, the temporary diameter-step table is dropped and
            ' rebuilt for stage 3 before the volume-by-diameter results are replaced.
            DropWorkTabelle("tmpBHDStufe")
            Call ErzeugetmpBHDStufe(3, myHieb.HiebID)

            DeleteResBhdVolumen(myHieb.HiebID)
            InsertResBhdVolumen(3, myHieb.HiebID)

            ' The per-Hieb totals are written last, after every collective result exists.
            InsertEditResBaHieb(3, myHieb.HiebID)
		Catch exp As Exception
			' Any exception stops the remaining collectives and is only reported here; nothing is
			' rethrown to the caller.
			Dim strErrmldg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
			MsgBox(strErrmldg)
		End Try
		
	End Sub

	''' <summary>
	''' For each output entry, computes the top-end volume with and without bark from the stem form
	''' model and takes out parts whose grade has Sorte 4. For the ghtBANbLb value 2 it can add
	''' crown wood, and it adds count times volume to M3VolAZopf_EfmmR and M3VolAZopf_EfmoR. The
	''' libSchaft height, diameter and volume queries take no tree arguments and follow SetSchaft,
	''' so they refer to the entry set up last.
	''' </summary>
	Public Sub VerwertbaresDerbholz(ByRef myBaKoll As stcBaKollektiv, ByVal arlGueteDef As ArrayList, ByRef arlModellM3 As ArrayList)

        Dim dblInt As Single
        Dim sngDBH As Single
        Dim intZustand As Integer
        Dim i As Integer
        Dim myModBa As ModellBaum
        Dim myGuetDef As stcGueteVorgabe
        Dim intidx As Integer
        Dim intBaNr As Short
        Dim intAnzahl As Short
        Dim intidxStammform As Short
        Dim sitGueteSort As New SortedList
		
        Dim sngHoehe1 As Single
        Dim sngMittenDmR As Single
        Dim sngMittenDoR As Single
        Dim sngKronenAnteil As Single
        Dim intTeil As Short
        Dim sngMass() As Single
        ' Längen der Teile
        Dim sngHoeheAnf As Single
        Dim sngDerbholzMax As Single
        Dim intI As Short
        Dim tptGueteID() As Short
        ' GüteIDs der Teile
		
        Dim sngVolumen1 As Single
        Dim sngVolumen2 As Single
        Dim sngVolumen3 As Single
        Dim sngVolumen4 As Single
        Dim sngMassSek As Single
        Dim sngHoehe As Single
        ' Höhe des Teiles am Stamm, gemessen über dem Ab-/Aufarbeitungszopf
        Dim sngZuA As Single
        Dim sngZn As Single
		
        Try
			
            ' Maps GueteID to Sorte. A duplicate GueteID makes SortedList.Add throw, which ends
            ' the routine in the Catch before any entry is processed.
            For i = 1 To arlGueteDef.Count
                myGuetDef = CType(arlGueteDef.Item(i - 1), stcGueteVorgabe)
                sitGueteSort.Add(myGuetDef.GueteID, myGuetDef.Sorte)
            Next i
			
            ' Festlegen des Derbholzes und Leserichtung
            For intidx = 0 To arlModellM3.Count - 1
				
                ' The entry is taken out and re-inserted at the same index once all its fields are
                ' updated.
                myModBa = CType(arlModellM3.Item(intidx), ModellBaum)
                arlModellM3.RemoveAt(intidx)
				
                intBaNr = myModBa.Ba
                ' Stem form index and count come from global hashtables keyed by the entry's Ba
                ' value.
                intidxStammform = CShort(ghtBASchaftform.Item(CObj(intBaNr)))
                intAnzahl = CShort(ghtBAFormigkeit.Item(CObj(intBaNr)))
				
                ' BhdRundung 1 adds 0.5 to the Bhd and 2 uses it unchanged. Any other value leaves
                ' sngDBH at the value from the previous entry, or 0 for the first one.
                If myBaKoll.BhdRundung = 1 Then
                    sngDBH = CSng(myModBa.Bhd + 0.5)
                ElseIf myBaKoll.BhdRundung = 2 Then 
                    sngDBH = myModBa.Bhd
                End If

                Call libSchaft.SetSchaft(intidxStammform, sngDBH, myBaKoll.BHDMessHoehe, myModBa.Hoehe, intAnzahl, myBaKoll.FormStufeID, intZustand)

                ' *** Derbholzgrenze und Absteigbarkeit holen
                myModBa.HoeheAzopf = libSchaft.GetSchaftHx(myModBa.Azopf)
                myModBa.HoeheDerbholz = libSchaft.GetSchaftHx(sngDerbholzgrenze_cmmR)
				
                ' A crown break caps usable height at 75 % of tree height; for example, 28 m gives
                ' 21 m. When that is below the top height, the top diameter is recomputed at 21 m
                ' and rounded, and SL is capped the same way.
                If myModBa.Kronenbruch = True Then
                    sngZuA = CSng(myModBa.Hoehe * 0.75)
                    If sngZuA < myModBa.HoeheAzopf Then
                        myModBa.HoeheAzopf = sngZuA
                        myModBa.Azopf = CShort(System.Math.Round(libSchaft.GetSchaftDx(myModBa.HoeheAzopf), 0))
                    End If
                    If sngZuA < myModBa.SL Then
                        myModBa.SL = sngZuA
                    End If
                End If
				
                ' An SL above the top height, or one not set (0 or less), is replaced by the top
                ' height, so SL never exceeds HoeheAzopf further down.
                If myModBa.SL > myModBa.HoeheAzopf Or myModBa.SL <= 0 Then
                    myModBa.SL = myModBa.HoeheAzopf
                End If
				
                ' Whole X-wood entries start with 0 top-end volume; the part and crown steps below
                ' still run on them.
                If myModBa.Xlang = True Then
                    myModBa.VolAzopfmR = 0
                    myModBa.VolAzopfoR = 0
                Else
                    ' The ghtBANbLb value 1 measures up to the top height, otherwise up to SL. The
                    ' other bound, sngHoehe1, is the X-wood length plus 1 % of tree height; for
                    ' example, 2 m and 25 m give 2.25 m.
                    If ghtBANbLb.Item(CObj(intBaNr)) = 1 Then
                        dblInt = myModBa.HoeheAzopf
                    Else
                        dblInt = myModBa.SL
                    End If
                    sngHoehe1 = CSng(myModBa.XholzLaenge + myModBa.Hoehe * 0.01)
					
                    myModBa.VolAzopfmR = libSchaft.GetSchaftVolSekTeilEfmmR(dblInt, sngHoehe1, True, True)
					
                    myModBa.VolAzopfoR = libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde.Item(intBaNr), dblInt, sngHoehe1, True, True)
                End If
				
                ' ***** Ende Kopie
				
                ' Zweigstücke
                '-------------
                ReDim tptGueteID(2)
                ' Three grade slots but only two lengths are copied, so sngMass(2) stays 0 and the
                ' third part always runs up to SL in the loop below.
                ReDim sngMass(2)
				
                ' ***** leicht gekürzt
				
                tptGueteID(0) = myModBa.Guete_1
                sngMass(0) = myModBa.Laenge_1
                tptGueteID(1) = myModBa.Guete_2
                sngMass(1) = myModBa.Laenge_2
                tptGueteID(2) = myModBa.Guete_3
				
                ' Walks the three parts from the butt upward; each part starts at the sum of the
                ' lengths below it, whatever their grades.
                intTeil = 0
				
                Do 
                    sngHoehe = 0
                    If tptGueteID(intTeil) <> 0 Then
                        If sitGueteSort.Item(CObj(tptGueteID(intTeil))) = 4 Then
                            ' Holen der Höhe des Teiles
                            For intI = 0 To intTeil - 1
                                sngHoehe = sngHoehe + sngMass(intI)
                            Next intI

                            sngMassSek = sngMass(intTeil)
                            ' A length of 0 means the part runs up to SL. For example, lengths 5
                            ' and 4 with SL 18 give the third part a start of 9, a length of 9 and
                            ' a mid height of 13.5.
                            If sngMassSek = 0 Then
                                sngMassSek = myModBa.SL - sngHoehe
                            End If
							
                            sngHoeheAnf = sngHoehe + sngMassSek * 0.5F
                            ' The part's volume comes from its length and the diameter at its
                            ' middle. The same is repeated with the diameter without bark, which
                            ' libRinde derives from the bark value, tree height, mid height and
                            ' diameter with bark.
                            sngMittenDmR = libSchaft.GetSchaftDx(sngHoeheAnf)
							
                            sngVolumen1 = libSchaft.GetSchaftVolumen(sngMassSek, sngMittenDmR)
							
                            myModBa.VolAzopfmR = myModBa.VolAzopfmR - sngVolumen1
							
                            sngMittenDoR = libRinde.DuOhneRinde_cm(ghtBARinde.Item(intBaNr), myModBa.Hoehe, sngHoeheAnf, sngMittenDmR)

                            sngVolumen3 = libSchaft.GetSchaftVolumen(sngMassSek, sngMittenDoR)
							
                            myModBa.VolAzopfoR = myModBa.VolAzopfoR - sngVolumen3
							
                        End If
                    End If
                    intTeil = intTeil + 1
                Loop Until intTeil > 2

                ' The ghtBANbLb value 2 adds crown wood between the height of
                ' sngDerbholzgrenze_cmmR and SL. This only happens when at least 1 m lies between
                ' SL and the top height; for example, a top height of 20 m and SL 18.5 m add
                ' nothing.
                If ghtBANbLb.Item(CObj(intBaNr)) = 2 Then
                    sngDerbholzMax = myModBa.HoeheAzopf - myModBa.SL
                    If sngDerbholzMax >= 1 Then
                        sngVolumen2 = libSchaft.GetSchaftVolSekTeilEfmmR(myModBa.HoeheDerbholz, myModBa.SL, True, True)
						
                        sngVolumen4 = libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde.Item(intBaNr), myModBa.HoeheDerbholz, myModBa.SL, True, True)
						
                        ' For top diameters above 8 the crown volume is reduced by the share
                        ' FnFaktorKroneAnteilNV returns from mNvD; a share of 0.25 keeps 75 %.
                        If myModBa.Azopf > 8 Then
                            sngZn = libSchaft.GetSchaftVolSekTeilEfmmR(myModBa.HoeheDerbholz, myModBa.SL, True, False)
							
                            sngKronenAnteil = FnFaktorKroneAnteilNV(mNvD, myModBa.Azopf, myModBa.Bhd, intBaNr, myModBa.VolVfm, sngZn)
							
                            sngVolumen2 = sngVolumen2 * (1 - sngKronenAnteil)
                            sngVolumen4 = sngVolumen4 * (1 - sngKronenAnteil)
                        End If
						
                        ' Volumen Teil multiplizieren mit dem Kronennutzungsgrad
                        sngVolumen4 = CSng(sngVolumen4 * myModBa.KronenNutzungsGrad * 0.01)
                        ' KronenNutzungsGrad is a percentage set by ErgebnisModellBaumM3 from
                        ' M3_KroneNutz; a value of 60 keeps 60 % of the crown volume.
                        sngVolumen2 = CSng(sngVolumen2 * myModBa.KronenNutzungsGrad * 0.01)
						
                        myModBa.VolAzopfoR = myModBa.VolAzopfoR + sngVolumen4
                        myModBa.VolAzopfmR = myModBa.VolAzopfmR + sngVolumen2
                    End If
                End If

                ' Per-stem volumes are multiplied by the entry's stem count. The collective totals
                ' only accumulate here and are not reset.
                myBaKoll.M3VolAZopf_EfmmR = myBaKoll.M3VolAZopf_EfmmR + myModBa.VolAzopfmR * myModBa.Anzahl
                myBaKoll.M3VolAZopf_EfmoR = myBaKoll.M3VolAZopf_EfmoR + myModBa.VolAzopfoR * myModBa.Anzahl

                arlModellM3.Insert(intidx, myModBa)
			
            Next intidx
		Catch exp As Exception
			' Errors are only reported; StartmodM3 goes on to write the entries afterwards.
			Dim strErrmldg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
			MsgBox(strErrmldg)
		End Try
		
	End Sub
    ''' <summary>
    ''' Sets each model tree's top diameter Azopf from the collective's M3 bounds and stores the
    ''' stem-weighted mean in M3_MittlAzopf.
    ''' </summary>
    Public Sub Aufarbeitungszopf(ByRef myBaKoll As stcBaKollektiv, ByRef arlModell As ArrayList)

        Dim myMBaum As ModellBaum
        Dim i As Integer
        Dim intAnz As Integer
        Dim sngFaktor As Single
        Dim sngSUAzopf As Integer
        Dim strErrmldg As String
		
        Try
			
            intAnz = arlModell.Count
			
            ' Falls kein AZopf vorgegeben wurde, dann vorgegebenen AZopfMax verwenden
            ' Falls kein AZopfMax vorgegeben wurde, dann vorgegebenen AZopfMin
			If myBaKoll.M3_AzopfMin = 0 Then myBaKoll.M3_AzopfMin = myBaKoll.M3_AzopfMax
		    ' Filling each bound from the other lets a single given value act as both. When both
		    ' are 0 they stay 0 and every tree gets 0.
		    If myBaKoll.M3_AzopfMax = 0 Then myBaKoll.M3_AzopfMax = myBaKoll.M3_AzopfMin
			
			
            ' Interpolation needs more than one model tree and strictly rising bounds for both top
            ' diameter and Bhd, which also keeps the divisor below from being 0.
            If intAnz > 1 And myBaKoll.M3_AzopfMax > myBaKoll.M3_AzopfMin And myBaKoll.M3_BHDMax > myBaKoll.M3_BHDMin Then
                ' With Azopf 10–20 over Bhd 20–60 the factor is 0.25, so Bhd 40 gets 15. A Bhd
                ' outside the range is extrapolated, not clamped: Bhd 70 gives 22.5, which CShort
                ' rounds to the even 22.
                sngFaktor = CSng((myBaKoll.M3_AzopfMax - myBaKoll.M3_AzopfMin) / (myBaKoll.M3_BHDMax - myBaKoll.M3_BHDMin))
				sngSUAzopf = 0
				
                For i = 0 To intAnz - 1
					
                    myMBaum = CType(arlModell.Item(i), ModellBaum)
                    arlModell.RemoveAt(i)

                    myMBaum.Azopf = CShort(myBaKoll.M3_AzopfMin + (myMBaum.Bhd - myBaKoll.M3_BHDMin) * sngFaktor)
                    ' The Int(+0.5) works on the already converted Short, so the value from CShort
                    ' stands.
                    myMBaum.Azopf = CShort(Int(myMBaum.Azopf + 0.5))
					
					arlModell.Insert(i, myMBaum)
					
                    ' The sum is weighted by stem count. The mean divides by AnzahlStaemme, which
                    ' StartmodM3 sets before this call, and rounds half up.
                    sngSUAzopf = sngSUAzopf + (myMBaum.Azopf * myMBaum.Anzahl)
				Next i
				
                myBaKoll.M3_MittlAzopf = CShort(Int(sngSUAzopf / myBaKoll.AnzahlStaemme + 0.5))
			Else
				' Without interpolation every tree gets M3_AzopfMin, which is then also the mean.
				For i = 0 To intAnz - 1
					myMBaum = CType(arlModell.Item(i), ModellBaum)
					arlModell.RemoveAt(i)
                    myMBaum.Azopf = myBaKoll.M3_AzopfMin
					arlModell.Insert(i, myMBaum)
				Next i
				myBaKoll.M3_MittlAzopf = myBaKoll.M3_AzopfMin
			End If
		Catch exp As Exception
			strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
			MsgBox(strErrmldg)
		End Try
		
	End Sub

	
    ''' <summary>
    ''' Splits each model tree's stems into X-wood, crown-break and normal counts. Trees with Bhd at
    ''' or below XholzBHD are whole X-wood and go straight to arlModellM3 through
    ''' ErgebnisModellBaumM3 with collective 0. The others only get AnzXholz, AnzKbruch,
    ''' AnzXundKbruch and AnzM3Normal, which VerteileGueteKoll hands out later.
    ''' </summary>
    Public Sub VerteileXHolz(ByRef myBaKo As stcBaKollektiv, ByRef arlModell As ArrayList, ByRef arlModellM3 As ArrayList)

        Dim sngXholz As Single
        Dim sngKbr As Single
        Dim i As Integer
		
        Dim sngKbrGes As Single
        Dim sngXholzGes As Single
        Dim sngZ As Single
		
        Dim myMB As ModellBaum
		
        Try
			
            sngXholzGes = 0
            sngKbrGes = 0
			
            ' AnzahlXLang counts stems and AnzMBnotStammholz counts model trees; both start from
            ' zero on each call.
            myBaKo.AnzahlXLang = 0
            myBaKo.AnzMBnotStammholz = 0
			
            ' XholzBHD is raised to just under sngDerbholzgrenze_cmmR and converted with CShort,
            ' which rounds; a limit of 7 gives CShort(6.99) = 7.
            If myBaKo.XholzBHD < sngDerbholzgrenze_cmmR Then
                myBaKo.XholzBHD = CShort(sngDerbholzgrenze_cmmR - 0.01)
            End If

            ' Verteilen des X-Holzes UND Aufspalten nach Kbr
            For i = 0 To arlModell.Count - 1
                myMB = CType(arlModell.Item(i), ModellBaum)
                arlModell.RemoveAt(i)
				
                If myMB.Bhd <= myBaKo.XholzBHD Then
                    ' falls der Bhd des Modellbaumes <= dem XHolz_BHD dann ist er ein XHolz
                    myBaKo.AnzahlXLang = myBaKo.AnzahlXLang + myMB.Anzahl
                    myMB.GueteKollektiv = 0
					
                    If myBaKo.M3_KbruchAnteil > 0 Then
                        ' Percentages become whole stems by carrying the rounding rest on to the
                        ' next tree. Three trees of 5 stems at 30 % give 1.5 each, rounded to 2,
                        ' 1, 2 with carries -0.5, 0, -0.5. sngKbrGes is shared with the other
                        ' branch below.
                        sngKbr = CSng((myMB.Anzahl * myBaKo.M3_KbruchAnteil) * 0.01)
						
                        myMB.AnzKbruch = CInt(Int(sngKbr + sngKbrGes + 0.5))
                        sngKbrGes = sngKbr + sngKbrGes - myMB.AnzKbruch
                        sngKbr = myMB.AnzKbruch
						
                        If sngKbr > 0 Then
                            myMB.ZustandGuete = enuZustand.XholzLangUndKronenbruch
                            ErgebnisModellBaumM3(myMB.GueteKollektiv, i, myMB.ZustandGuete, CInt(sngKbr), myBaKo, Nothing, myMB, arlModellM3)
                        End If
                    Else
                        sngKbr = 0
                    End If
                    ' The rest of the stems is recorded as plain whole X-wood; both records refer
                    ' to model tree index i.
                    sngXholz = myMB.Anzahl - sngKbr
                    If sngXholz > 0 Then
                        myMB.ZustandGuete = enuZustand.XholzLang
                        ErgebnisModellBaumM3(myMB.GueteKollektiv, i, myMB.ZustandGuete, CInt(sngXholz), myBaKo, Nothing, myMB, arlModellM3)
                    End If
					
                    myBaKo.AnzMBnotStammholz = myBaKo.AnzMBnotStammholz + 1
                Else
                    ' falls der Bhd des Modellbaumes > dem XHolz_BHD dann ist er kein Stammholz
                    ' daher nach Prozent Xholz-Anteil, nach Prozent Kbr-Anteil und nach der Zahl der Modellbäume verteilen

                    sngXholz = CSng((myMB.Anzahl * myBaKo.XholzAnteil) * 0.01)
					
                    myMB.AnzXholz = CInt(Int(sngXholz + sngXholzGes + 0.5))

                    sngXholzGes = sngXholz + sngXholzGes - myMB.AnzXholz
                    sngKbr = CSng((myMB.Anzahl * myBaKo.M3_KbruchAnteil) * 0.01)
					
                    myMB.AnzKbruch = CInt(Int(sngKbr + sngKbrGes + 0.5))

                    sngKbrGes = sngKbr + sngKbrGes - myMB.AnzKbruch
					
                    ' When both shares together exceed the stem count, the excess counts as stems
                    ' with both X-wood and crown break. For example, 10 stems at 60 % and 50 %
                    ' give 6 and 5 with an excess of 1, so 5 X-wood, 4 crown break, 1 both and 0
                    ' normal, adding up to 10; otherwise the normal count takes the rest.
                    sngZ = myMB.AnzXholz + myMB.AnzKbruch - myMB.Anzahl
                    If sngZ > 0 Then
                        myMB.AnzXholz = CInt(myMB.AnzXholz - sngZ)
                        myMB.AnzKbruch = CInt(myMB.AnzKbruch - sngZ)
                        myMB.AnzXundKbruch = CInt(sngZ)
                        myMB.AnzM3Normal = 0
                    Else
                        myMB.AnzM3Normal = myMB.Anzahl - myMB.AnzXholz - myMB.AnzKbruch
                    End If
                End If
                arlModell.Insert(i, myMB)
            Next i
		Catch exp As Exception
			Dim strErrmldg As String = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
			MsgBox(strErrmldg)
		End Try
		
	End Sub

    ''' <summary>
    ''' Turns the IL grade percentages into stem targets and gives each stem-wood model tree an IL
    ''' grade, GueteIL, with its 1-based position GueteILindex; the grades take turns in batches of
    ''' about a quarter of their target. Grade counts are decremented as trees are assigned and
    ''' written back, so afterwards each Anzahl is what is left, negative when a tree overshot. That
    ''' overshoot is stored on the tree in AnzILzuviel for ILAusgleich.
    ''' </summary>
    Public Sub VerteileGueteIL(ByRef myBaKo As stcBaKollektiv, ByRef arlModell As ArrayList, ByRef arlGueteIL As ArrayList)

        Dim i As Integer
        Dim myGueteILDef As stcGueteIL
        Dim myGueteILMax As stcGueteIL
        Dim myMB As ModellBaum
		
        Dim intIlAnzahlMax As Integer
        Dim intIlindexMax As Integer
		
        Dim sngGueteAnzahlM As Single
        Dim iUmlauf As Integer
        Dim k As Integer
		
        Dim sngSUAnzGueteDef As Single
		Dim strErrmldg As String
        Dim j As Integer
        Dim myGuete As stcGueteIL
        Dim myModBa As ModellBaum
		
		Try
			
            ' ZOR ermitteln
            intIlAnzahlMax = 0
            intIlindexMax = 0
            sngSUAnzGueteDef = 0
            ' zuerst gröste Güteklasse summieren
			For i = 0 To arlGueteIL.Count - 1
                myGueteILDef = CType(arlGueteIL.Item(i), stcGueteIL)
                arlGueteIL.RemoveAt(i)
                ' The target per grade is the rounded percentage of the stems that are not whole
                ' X-wood.
                myGueteILDef.Anzahl = CInt(Int((((myBaKo.AnzahlStaemme - myBaKo.AnzahlXLang) * myGueteILDef.StammAnteil) * 0.01) + 0.5))
				sngSUAnzGueteDef = sngSUAnzGueteDef + myGueteILDef.Anzahl
                ' The strict comparison keeps the first of several equally large grades.
                If myGueteILDef.Anzahl > intIlAnzahlMax Then
                    intIlAnzahlMax = myGueteILDef.Anzahl
                    intIlindexMax = i
                End If
                arlGueteIL.Insert(i, myGueteILDef)
            Next i
			
			' Differenz zwischen allen ermittelten ImmerLiegenden zu allen Modellbaeumen ermitteln und zu ImmerLiegen der Maximalen Menge hinzufügen
            If arlGueteIL.Count > 0 Then
                myGueteILMax = CType(arlGueteIL.Item(intIlindexMax), stcGueteIL)
                arlGueteIL.RemoveAt(intIlindexMax)
                ' The rounding difference goes to the largest grade so the targets add up to the
                ' stem count. For example, 45 stems at 50 % and 50 % give 23 and 23, and the first
                ' grade is lowered to 22.
                myGueteILMax.Anzahl = CInt(myGueteILMax.Anzahl + (myBaKo.AnzahlStaemme - myBaKo.AnzahlXLang - sngSUAnzGueteDef))
                arlGueteIL.Insert(intIlindexMax, myGueteILMax)
            End If


            ' ZOR ermitteln Ende

            ' die MB bekommen alle die MAX Güteklasse -- alle ?

            If arlGueteIL.Count = 1 Then
                myGueteILMax = CType(arlGueteIL.Item(0), stcGueteIL)
                For k = 0 To arlModell.Count - 1
                    myMB = CType(arlModell.Item(k), ModellBaum)
                    arlModell.RemoveAt(k)
                    myMB.GueteIL = myGueteILMax.GueteID
                    myMB.GueteILindex = 1
                    arlModell.Insert(k, myMB)
                Next k
                Exit Sub
            End If


            ' Güteklassen verteilen
            For i = 0 To arlGueteIL.Count - 1
				
                myGueteILDef = CType(arlGueteIL.Item(i), stcGueteIL)
                arlGueteIL.RemoveAt(i)
				
                ' Anzahl4tel is taken from the balanced target before any tree is assigned.
                myGueteILDef.Anzahl4tel = CSng(myGueteILDef.Anzahl / 4)

                arlGueteIL.Insert(i, myGueteILDef)
            Next i

            ' Modellbäume verteilen
            k = myBaKo.AnzMBnotStammholz
            ' k walks the stem-wood model trees once. Each pass of the For j loop lets every grade
            ' with stems left take consecutive trees until its target is used up or this batch
            ' reaches a quarter of its target. With grades of 40 and 20 stems and trees of 5 stems
            ' each, the first grade takes two trees (10), the second one (5), then the first
            ' again, and so on.
            Do While k <= arlModell.Count - 1

                For j = 0 To arlGueteIL.Count - 1
                    myGuete = CType(arlGueteIL.Item(j), stcGueteIL)
                    arlGueteIL.RemoveAt(j)
                    sngGueteAnzahlM = 0

                    If myGuete.Anzahl > 0 Then
                        ' The bound is the number of stem-wood trees, so one batch could run over
                        ' all of them; the exits below normally end it sooner.
                        For iUmlauf = 1 To arlModell.Count - (myBaKo.AnzMBnotStammholz + 1) + 1
                            myModBa = CType(arlModell.Item(k), ModellBaum)
                            arlModell.RemoveAt(k)
                            myModBa.GueteIL = myGuete.GueteID
                            myModBa.GueteILindex = CShort(j + 1)
                            sngGueteAnzahlM = sngGueteAnzahlM + myModBa.Anzahl
                            myGuete.Anzahl = myGuete.Anzahl - myModBa.Anzahl

                            ' Once the target is used up, the last tree's overshoot is kept in
                            ' AnzILzuviel: 3 stems left and a tree of 5 leave the grade at -2 and
                            ' AnzILzuviel at 2.
                            If myGuete.Anzahl <= 0 Then
                                myModBa.AnzILzuviel = CShort(myGuete.Anzahl * -1)
                                arlModell.Insert(k, myModBa)
                                k = k + 1
                                If k <= arlModell.Count - 1 Then
                                    Exit For
                                Else
                                    ' After the last tree the grade is put back before leaving, so
                                    ' the list keeps all its entries in order.
                                    arlGueteIL.Insert(j, myGuete)
                                    Exit Sub
                                End If
                            Else
                                arlModell.Insert(k, myModBa)
                                k = k + 1
                                If k <= arlModell.Count - 1 Then
                                Else
                                    arlGueteIL.Insert(j, myGuete)
                                    Exit Sub
                                End If
                            End If


                            If sngGueteAnzahlM >= myGuete.Anzahl4tel Then
                                Exit For
                            End If
                        Next iUmlauf
					ElseIf j = arlGueteIL.Count Then
						' Reached when the last grade has nothing left: while item j is out, the
						' list is one shorter, so j equals Count only for the last index. The tree
						' then gets the ID of the grade with the largest target and the index j +
						' 1, so k still moves on.
						myModBa = CType(arlModell.Item(k), ModellBaum)
						arlModell.RemoveAt(k)
                        ' Item j is out of the list at this point, so the largest grade is read
                        ' from myGuete when it is j itself.
                        If intIlindexMax = j Then
                            myGueteILMax = myGuete
                        Else
                            myGueteILMax = CType(arlGueteIL.Item(intIlindexMax), stcGueteIL)
                        End If
                        myModBa.GueteIL = myGueteILMax.GueteID
                        myModBa.GueteILindex = CShort(j + 1)
						arlModell.Insert(k, myModBa)
						k = k + 1
					End If
                    arlGueteIL.Insert(j, myGuete)
                Next j
            Loop
			
        Catch exp As Exception
            strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
			MsgBox(strErrmldg)
		End Try
		
	End Sub
	
	''' <summary>
	''' Verteilt M3 Modellbäume auf Gütekollektive</summary>
	''' <param name="myBaKo">Baumart-/Kollektivobjekt (Struktur) (ByRef)</param>
	''' <param name="intGutBhdvon">Güte-Klasse Entwicklungs-bhd von (Integer)</param>
	''' <param name="intGutBhdbis">Güte-Klasse Entwicklungs-bhd bis (Integer)</param>
	''' <param name="arlModell">Modellbaume (ByRef)</param>
	''' <param name="arlGueteKoll">Liste der Kollektive  (ByRef)</param>
	''' <param name="arlGueteDef">Liste der Güteklassen</param>
	''' <param name="arlGueteIL">Liste der ImmerLiegend (ByRef)</param>
	''' <param name="arlModellM3">Liste der von M3 verarbeiteten Modellbäume (ByRef)</param>
    Public Sub VerteileGueteKoll2(ByRef myBaKo As stcBaKollektiv, _
                                ByVal intGutBhdvon As Integer, _
                                ByVal intGutBhdbis As Integer, _
                                ByRef arlModell As ArrayList, _
                                ByRef arlGueteKoll As ArrayList, _
                                ByVal arlGueteDef As ArrayList, _
                                ByRef arlGueteIL As ArrayList, _
                                ByRef arlModellM3 As ArrayList)

        ' Follows the same steps as VerteileGueteKoll, which is the one StartmodM3 calls. This
        ' variant keeps each collective's target in stcGueteKoll.StammzahlNichtEingeteilt inside
        ' arlGueteKoll, uses the Single StammAnteil unrounded for the per-tree shares, and
        ' compares the upper Bhd bound without CInt.
        Dim intImin As Integer
        Dim iZoR As Integer
        Dim iZuR As Integer
        Dim iZoI As Integer
        Dim iZuI As Integer
        Dim strErrmldg As String

        Try
            ' jede Güteklasse kriegt gleich viele Modellbaüme bezüglich der Stammzahl pro ha
            ' daher in der Gesamtstammzahl der Modellbäume die Anzahl eines Durchmessers bestimmen

            ' der Bhd des Modellbaumes fällt in die Güteklassendefinition,
            ' daher die Anzahl der Modellbäume am Stamm in der Güteverteilung berücksichtigen.

            ' jede Güteklasse wird auf einheitliches Verhältnis Stammzahlverteilung Kronenbruch verteilt.
            ' daher die sichere Stammzahl am KBr-Anteil korrigieren

            ' falls Stammzahl mehr als ein Durchmesser -> ist der Anteil der NV am Durchmesser ausreiched wertvoll ?
            ' ja -> die ganze Stammzahl zu dieser Güteklasse
            ' nein ->  die nächste Güteklasse nehmen
            '          um die Stammzahl zu verteilen wird die gesamte Masse benötigt,
            '          daher Masse der NV bringt Geld, bzw. Güteklasse -> Masse standorttüchtige Nebenäume
            '          "kleines" Derbholz wird im BE "ausgemacht" -> es wird erfasst -> daher Masse Derbholz

            Dim iSUAnzGueteKoll As Long
            ' Summe Istzahl aus Verteilungsliste
            Dim jAnzGueteDef As Integer
            Dim iGgA As Integer
            Dim arlAusfall() As Single
            Dim iGut As Integer
            Dim sngDBH As Single
            Dim arlGueteVorgabe() As Integer
            Dim arlOrgUnguete() As Integer
            Dim arlGuetStaAnteil() As Short
            Dim arlGueteID(,) As Short
            Dim arlGueteLaenge(,) As Single
            Dim arlGutStaAnteil(,) As Single
            Dim arlZustandAnz(,) As Single
            Dim arlAnzWieIL() As Integer
            Dim arlDBHEntwicklung() As Single
            Dim arlAnzGuete() As Integer

            Dim sngStammAnteilMax As Single
            Dim iGutVonBHD As Integer
            Dim iGutBisBHD As Integer
            Dim iZustand As Integer
            Dim iMB As Integer
            Dim igrow As Integer
            Dim igGueteKoll As Integer
            Dim igGueteDef As Integer
            Dim igrossteGut As Integer
            Dim igGutKoll As Integer
            Dim iReiZhlG As Integer
            Dim iZnull As Integer

            Dim myGueteDefs As stcGueteVorgabe
            Dim myGueteKoll As stcGueteKoll
            Dim myModBa As ModellBaum

            Dim intUnguete As Integer
            Dim sngGueteVor As Single
            Dim sngMengeGut As Single
            Dim sngMengeUnGut As Single
            Dim sngZBusch As Single

            Dim intAnzahlGuteDefinition As Integer
            Dim intAnzahlGuteKoll As Integer
            Dim intAnzahlModellbaeume As Integer
            Dim sortGueteBHDMin As SortedList
            Dim sortGueteQual As SortedList

            ' intAnzahlGuteDefinition counts the collectives, not the definitions; the arrays are
            ' used from index 1.
            intAnzahlGuteDefinition = arlGueteKoll.Count
            intAnzahlModellbaeume = arlModell.Count
            intAnzahlGuteKoll = intAnzahlGuteDefinition
            ' iZoI and iZuI start crossed, so when no tree lies in the range every loop from iZoI
            ' to iZuI runs zero times.
            iZoI = arlModell.Count
            iZuI = -1

            ReDim arlGueteVorgabe(intAnzahlGuteDefinition)
            ReDim arlGutStaAnteil(intAnzahlModellbaeume, intAnzahlGuteDefinition)
            ReDim arlAusfall(intAnzahlGuteDefinition)
            ReDim arlZustandAnz(4, intAnzahlModellbaeume)
            ReDim arlOrgUnguete(intAnzahlGuteDefinition)
            ReDim arlGuetStaAnteil(intAnzahlGuteDefinition)
            ReDim arlGueteID(intAnzahlGuteDefinition, 3)
            ReDim arlGueteLaenge(intAnzahlGuteDefinition, 2)
            ReDim arlAnzWieIL(intAnzahlModellbaeume)
            sortGueteBHDMin = New SortedList
            sortGueteQual = New SortedList
            ReDim arlDBHEntwicklung(intAnzahlModellbaeume)
            ReDim arlAnzGuete(intAnzahlModellbaeume)

            ' erst mal Anzahl aller in vorhergehende Derbholzstufen zugerechneten Modellbäume
            For iMB = myBaKo.AnzMBnotStammholz To arlModell.Count - 1
                myModBa = CType(arlModell.Item(iMB), ModellBaum)
                If myModBa.Bhd >= intGutBhdvon And myModBa.Bhd <= intGutBhdbis Then
                    If iMB < iZoI Then
                        iZoI = iMB
                    End If
                    If iMB > iZuI Then
                        iZuI = iMB
                    End If
                    iSUAnzGueteKoll = iSUAnzGueteKoll + myModBa.Anzahl
                    arlAnzWieIL(iMB) = myModBa.Anzahl
                    arlDBHEntwicklung(iMB) = myModBa.Bhd
                    arlAnzGuete(iMB) = myModBa.AnzM3Normal
                    arlZustandAnz(1, iMB) = myModBa.AnzM3Normal
                    arlZustandAnz(2, iMB) = myModBa.AnzKbruch
                    arlZustandAnz(3, iMB) = myModBa.AnzXholz
                    arlZustandAnz(4, iMB) = myModBa.AnzXundKbruch
                End If
            Next iMB


            For igGueteKoll = 1 To arlGueteKoll.Count
                myGueteKoll = CType(arlGueteKoll.Item(igGueteKoll - 1), stcGueteKoll)
                arlGuetStaAnteil(igGueteKoll) = CShort(myGueteKoll.StammAnteil)
                arlGueteID(igGueteKoll, 1) = myGueteKoll.Guete_1
                arlGueteID(igGueteKoll, 2) = myGueteKoll.Guete_2
                arlGueteID(igGueteKoll, 3) = myGueteKoll.Guete_3
                arlGueteLaenge(igGueteKoll, 1) = myGueteKoll.Laenge_1
                arlGueteLaenge(igGueteKoll, 2) = myGueteKoll.Laenge_2
            Next igGueteKoll

            For igGueteDef = 1 To arlGueteDef.Count
                myGueteDefs = CType(arlGueteDef.Item(igGueteDef - 1), stcGueteVorgabe)
                sortGueteBHDMin.Add(myGueteDefs.GueteID, myGueteDefs.BhdMinimum)
                sortGueteQual.Add(myGueteDefs.GueteID, myGueteDefs.Qualitaet)
            Next igGueteDef

            sngStammAnteilMax = 0
            sngGueteVor = 0
            jAnzGueteDef = 0


            For igrossteGut = 1 To arlGueteKoll.Count
                myGueteKoll = CType(arlGueteKoll.Item(igrossteGut - 1), stcGueteKoll)
                arlGueteKoll.RemoveAt(igrossteGut - 1)
                ' The target per collective is stored in the list entry itself, which is removed
                ' and re-inserted at the same position.
                myGueteKoll.StammzahlNichtEingeteilt = CSng(Int((iSUAnzGueteKoll * myGueteKoll.StammAnteil) * 0.01 + 0.5))
                sngGueteVor = sngGueteVor + myGueteKoll.StammzahlNichtEingeteilt

                If myGueteKoll.StammAnteil > sngStammAnteilMax Then
                    sngStammAnteilMax = myGueteKoll.StammAnteil
                    iZustand = igrossteGut
                End If

                For igrow = iZoI To iZuI
                    arlGutStaAnteil(igrow, igrossteGut) = CSng((arlAnzWieIL(igrow) * myGueteKoll.StammAnteil) * 0.01)
                Next igrow

                arlGueteKoll.Insert(igrossteGut - 1, myGueteKoll)
            Next igrossteGut

            ' The rounding difference goes to the first collective with the largest share, so the
            ' stored targets add up to the range total.
            If sngGueteVor <> iSUAnzGueteKoll Then
                myGueteKoll = CType(arlGueteKoll.Item(iZustand - 1), stcGueteKoll)
                arlGueteKoll.RemoveAt(iZustand - 1)
                myGueteKoll.StammzahlNichtEingeteilt = myGueteKoll.StammzahlNichtEingeteilt + (iSUAnzGueteKoll - sngGueteVor)
                arlGueteKoll.Insert(iZustand - 1, myGueteKoll)
            End If

            jAnzGueteDef = 1
            ' kleinster Güteklassendurchmesser
            For igGutKoll = 1 To intAnzahlGuteKoll
                ' Collectives are ranked into arlGueteVorgabe as in VerteileGueteKoll: those below
                ' Normal quality from the front, and the rest negated from the back.
                If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) < enuGueteQualitaet.Normal And (arlGueteID(igGutKoll, 2) > 0 And sortGueteQual.Item(arlGueteID(igGutKoll, 2)) < enuGueteQualitaet.Normal) Then
                    arlGueteVorgabe(jAnzGueteDef) = igGutKoll
                    arlOrgUnguete(igGutKoll) = 1
                    jAnzGueteDef = jAnzGueteDef + 1
                End If
            Next igGutKoll

            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) < enuGueteQualitaet.Normal Or (arlGueteID(igGutKoll, 2) > 0 And sortGueteQual.Item(arlGueteID(igGutKoll, 2)) < enuGueteQualitaet.Normal) Then
                        arlGueteVorgabe(jAnzGueteDef) = igGutKoll
                        arlOrgUnguete(igGutKoll) = 1
                        jAnzGueteDef = jAnzGueteDef + 1
                    End If
                End If
            Next igGutKoll


            jAnzGueteDef = intAnzahlGuteKoll
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) > enuGueteQualitaet.Normal And (arlGueteID(igGutKoll, 2) = 0 Or sortGueteQual.Item(arlGueteID(igGutKoll, 2)) > enuGueteQualitaet.Normal) Then
                        arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                        arlOrgUnguete(igGutKoll) = 1
                        jAnzGueteDef = jAnzGueteDef - 1
                    End If
                End If
            Next igGutKoll
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) > enuGueteQualitaet.Normal Or sortGueteQual.Item(arlGueteID(igGutKoll, 2)) > enuGueteQualitaet.Normal Then
                        arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                        arlOrgUnguete(igGutKoll) = 1
                        jAnzGueteDef = jAnzGueteDef - 1
                    End If
                End If
            Next igGutKoll
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                    arlOrgUnguete(igGutKoll) = 1
                    jAnzGueteDef = jAnzGueteDef - 1
                End If
            Next igGutKoll

            iGgA = 0
            ' neue Größe der Güteklassen für Sortieren

            For iReiZhlG = 1 To intAnzahlGuteKoll
                intUnguete = Math.Abs(arlGueteVorgabe(iReiZhlG))
                If arlGueteVorgabe(iReiZhlG) > 0 Then
                    ' Grenzdurchmesser soll für die negative Güteklasse kleiner als
                    ' Grenzbhd der positiven Qualität sein
                    sngDBH = 0
                    iGut = 1
                    Do
                        If arlGueteID(intUnguete, iGut) > 0 And sortGueteBHDMin.Item(arlGueteID(intUnguete, iGut)) > 0 Then
                            sngDBH = CSng(sngDBH + arlGueteLaenge(intUnguete, iGut) * 0.5)
                            Exit Do
                        End If
                        sngDBH = arlGueteLaenge(intUnguete, iGut)
                        iGut = iGut + 1
                    Loop While iGut <= 2

                    intImin = CInt(sortGueteBHDMin.Item(arlGueteID(intUnguete, iGut)) + ((sngDBH - 1) * 1))
                    iZoR = iZoI 'untersuchte minimaler
                    iZuR = iZuI 'untersuchte maximaler
                    iGutVonBHD = 1
                    iGutBisBHD = 2
                Else
                    intImin = 0
                    ' Es gibt keine negativen Güteklassen => Max und Min und gut/schlecht vertauschen
                    iZoR = iZuI
                    iZuR = iZoI
                    iGutVonBHD = -1
                    iGutBisBHD = 4
                End If

                sngMengeGut = 0
                sngMengeUnGut = 0
                For iMB = iZoR To iZuR Step iGutVonBHD
                    sngMengeGut = sngMengeGut + arlGutStaAnteil(iMB, intUnguete)
                    If arlDBHEntwicklung(iMB) >= intImin Then
                        For iZnull = 1 To iGutBisBHD
                            sngZBusch = arlZustandAnz(iZnull, iMB)
                            If (arlGueteVorgabe(iReiZhlG) < 0 And iZnull = 1) Then
                                sngZBusch = CSng(Int(((arlAnzGuete(iMB) * arlGuetStaAnteil(intUnguete)) * 0.01) + sngMengeUnGut + 0.5))
                                If sngZBusch > arlZustandAnz(iZnull, iMB) Then
                                    sngZBusch = arlZustandAnz(iZnull, iMB)
                                End If
                            End If

                            sngMengeUnGut = 0
                            If sngZBusch > 0 Then
                                If sngZBusch > sngMengeGut Then
                                    sngZBusch = CSng(Int(sngMengeGut + 0.5))
                                End If
                                If sngZBusch > arlAusfall(intUnguete) Then
                                    sngZBusch = arlAusfall(intUnguete)
                                End If
                                If sngZBusch > 0 Then
                                    arlAusfall(intUnguete) = arlAusfall(intUnguete) - sngZBusch
                                    arlGutStaAnteil(iMB, intUnguete) = arlGutStaAnteil(iMB, intUnguete) - sngZBusch

                                    sngMengeGut = sngMengeGut - sngZBusch
                                    arlZustandAnz(iZnull, iMB) = arlZustandAnz(iZnull, iMB) - sngZBusch

                                    ILAusgleich(intUnguete, iMB, iZnull, sngZBusch, myBaKo, arlGueteKoll, arlModell, arlGueteIL, arlModellM3)

                                End If
                                If sngMengeGut <= 0 Then
                                    Exit For
                                End If
                            End If
                        Next iZnull
                    End If
                    sngMengeUnGut = sngMengeGut

                    If arlAusfall(intUnguete) = 0 Then
                        Exit For
                    End If

                Next iMB

                If arlGueteVorgabe(iReiZhlG) > 0 And arlAusfall(intUnguete) > 0 Then
                    ' bei reiZhlG handelt es sich hier um den Iterator, der gerade bearbeitet wird
                    arlGueteVorgabe(iReiZhlG) = arlGueteVorgabe(iReiZhlG) * -1
                    iReiZhlG = iReiZhlG - 1
                End If
            Next iReiZhlG

            intUnguete = Math.Abs(arlGueteVorgabe(intAnzahlGuteKoll))

            ' Stems still left after the final diameter range go to the collective in the last
            ' slot.
            If myBaKo.AnzahlStaemmeVerguetet < iSUAnzGueteKoll And iZuI = arlModell.Count - 1 Then
                For iMB = iZoI To iZuI
                    For iZnull = 1 To 4
                        sngZBusch = 0
                        If arlZustandAnz(iZnull, iMB) > 0 Then
                            sngZBusch = arlZustandAnz(iZnull, iMB)
                            ILAusgleich(intUnguete, iMB, iZnull, sngZBusch, myBaKo, arlGueteKoll, arlModell, arlGueteIL, arlModellM3)
                        End If
                    Next iZnull
                Next iMB
            End If

        Catch exp As Exception
            strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
            MsgBox(strErrmldg)
        End Try

    End Sub	
	''' <summary>
	''' Verteilt M3 Modellbäume auf Gütekollektive</summary>
	''' <param name="myBaKo">Baumart-/Kollektivobjekt (Struktur) (ByRef)</param>
	''' <param name="intGutBhdvon">Güte-Klasse Entwicklungs-bhd von (Integer)</param>
	''' <param name="intGutBhdbis">Güte-Klasse Entwicklungs-bhd bis (Integer)</param>
	''' <param name="arlModell">Modellbaume (ByRef)</param>
	''' <param name="arlGueteKoll">Liste der Kollektive  (ByRef)</param>
	''' <param name="arlGueteDef">Liste der Güteklassen</param>
	''' <param name="arlGueteIL">Liste der ImmerLiegend (ByRef)</param>
	''' <param name="arlModellM3">Liste der von M3 verarbeiteten Modellbäume (ByRef)</param>
    Public Sub VerteileGueteKoll(ByRef myBaKo As stcBaKollektiv, _
                             ByVal intGutBhdvon As Integer, _
                             ByVal intGutBhdbis As Integer, _
                             ByRef arlModell As ArrayList, _
                             ByRef arlGueteKoll As ArrayList, _
                             ByVal arlGueteDef As ArrayList, _
                             ByRef arlGueteIL As ArrayList, _
                             ByRef arlModellM3 As ArrayList)

		' Hands out the stem-wood stems of model trees with Bhd in [intGutBhdvon, intGutBhdbis] to
		' the grade collectives of that step. Each collective gets a rounded stem target from its
		' share. Collectives with grades below Normal quality are served first, scanning from thin
		' to thick; the others are served from thick to thin. Every portion taken is recorded
		' through ILAusgleich, which may split it further by IL grade.
		Dim intImin As Integer
		Dim iZoR As Integer
		Dim iZuR As Integer
		Dim iZoI As Integer
		Dim iZuI As Integer
		Dim strErrmldg As String

        Try
            ' jede Güteklasse kriegt gleich viele Modellbaüme bezüglich der Stammzahl pro ha
            ' daher in der Gesamtstammzahl der Modellbäume die Anzahl eines Durchmessers bestimmen

            ' der Bhd des Modellbaumes fällt in die Güteklassendefinition,
            ' daher die Anzahl der Modellbäume am Stamm in der Güteverteilung berücksichtigen.

            ' jede Güteklasse wird auf einheitliches Verhältnis Stammzahlverteilung Kronenbruch verteilt.
            ' daher die sichere Stammzahl am KBr-Anteil korrigieren

            ' falls Stammzahl mehr als ein Durchmesser -> ist der Anteil der NV am Durchmesser ausreiched wertvoll ?
            ' ja -> die ganze Stammzahl zu dieser Güteklasse
            ' nein ->  die nächste Güteklasse nehmen
            '          um die Stammzahl zu verteilen wird die gesamte Masse benötigt,
            '          daher Masse der NV bringt Geld, bzw. Güteklasse -> Masse standorttüchtige Nebenäume
            '          "kleines" Derbholz wird im BE "ausgemacht" -> es wird erfasst -> daher Masse Derbholz

			Dim iSUAnzGueteKoll As Long
			' Summe Istzahl aus Verteilungsliste
			Dim jAnzGueteDef As Integer
			Dim iGgA As Integer
			Dim arlAusfall() As Single
			Dim iGut As Integer
			Dim sngDBH As Single
			Dim arlGueteVorgabe() As Integer
			Dim arlOrgUnguete() As Integer
			Dim arlGuetStaAnteil() As Short
			Dim arlGueteID(,) As Short
			Dim arlGueteLaenge(,) As Single
			Dim arlGutStaAnteil(,) As Single
			Dim arlZustandAnz(,) As Single
			Dim arlAnzWieIL() As Integer
			Dim arlDBHEntwicklung() As Single
			Dim arlAnzGuete() As Integer

			Dim sngStammAnteilMax As Single
			Dim iGutVonBHD As Integer
			Dim iGutBisBHD As Integer
			Dim iZustand As Integer
			Dim iMB As Integer
			Dim igrow As Integer
			Dim igGueteKoll As Integer
			Dim igGueteDef As Integer
			Dim igrossteGut As Integer
			Dim igGutKoll As Integer
			Dim iReiZhlG As Integer
			Dim iZnull As Integer

			Dim myGueteDefs As stcGueteVorgabe
			Dim myGueteKoll As stcGueteKoll
			Dim myModBa As ModellBaum

			Dim intUnguete As Integer
			Dim sngGueteVor As Single
			Dim sngMengeGut As Single
			Dim sngMengeUnGut As Single
			Dim sngZBusch As Single

			Dim intAnzahlGuteDefinition As Integer
			Dim intAnzahlGuteKoll As Integer
			Dim intAnzahlModellbaeume As Integer
            Dim sortGueteBHDMin As SortedList
			Dim sortGueteQual As SortedList

            ' intAnzahlGuteDefinition counts the collectives in arlGueteKoll. All arrays below are
            ' used from index 1, and index 0 stays unused.
            intAnzahlGuteDefinition = arlGueteKoll.Count
            intAnzahlModellbaeume = arlModell.Count
            intAnzahlGuteKoll = intAnzahlGuteDefinition
            ' Crossed start values: when no tree is in the range, the loops from iZoI to iZuI run
            ' zero times in both directions.
            iZoI = arlModell.Count
            iZuI = -1

			ReDim arlGueteVorgabe(intAnzahlGuteDefinition)
			ReDim arlGutStaAnteil(intAnzahlModellbaeume, intAnzahlGuteDefinition)
			ReDim arlAusfall(intAnzahlGuteDefinition)
			' Rows 1 to 4 of arlZustandAnz hold the still unassigned normal, crown-break, X-wood
			' and X-wood-with-crown-break stems per model tree. The row number is passed on as the
			' state, and ErgebnisModellBaumM3 gives X-wood length to states 3 and 4 and a crown
			' break to 2 and 4.
			ReDim arlZustandAnz(4, intAnzahlModellbaeume)
			ReDim arlOrgUnguete(intAnzahlGuteDefinition)
			ReDim arlGuetStaAnteil(intAnzahlGuteDefinition)
			ReDim arlGueteID(intAnzahlGuteDefinition, 3)
			ReDim arlGueteLaenge(intAnzahlGuteDefinition, 2)
			ReDim arlAnzWieIL(intAnzahlModellbaeume)
            sortGueteBHDMin = New SortedList
			sortGueteQual = New SortedList
            ReDim arlDBHEntwicklung(intAnzahlModellbaeume)
            ReDim arlAnzGuete(intAnzahlModellbaeume)
			
			' erst mal Anzahl aller in vorhergehende Derbholzstufen zugerechneten Modellbäume
            For iMB = myBaKo.AnzMBnotStammholz To arlModell.Count - 1
                myModBa = CType(arlModell.Item(iMB), ModellBaum)
                If myModBa.Bhd >= intGutBhdvon And CInt(myModBa.Bhd) <= intGutBhdbis Then
                    If iMB < iZoI Then iZoI = iMB
                    If iMB > iZuI Then iZuI = iMB
                    ' iSUAnzGueteKoll is the stem total of the range and the basis of every
                    ' collective target.
                    iSUAnzGueteKoll = iSUAnzGueteKoll + myModBa.Anzahl
                    arlAnzWieIL(iMB) = myModBa.Anzahl
                    arlDBHEntwicklung(iMB) = myModBa.Bhd
                    arlAnzGuete(iMB) = myModBa.AnzM3Normal
				    arlZustandAnz(1, iMB) = myModBa.AnzM3Normal
				    arlZustandAnz(2, iMB) = myModBa.AnzKbruch
				    arlZustandAnz(3, iMB) = myModBa.AnzXholz
				    arlZustandAnz(4, iMB) = myModBa.AnzXundKbruch
                End If
            Next iMB
			
			
            For igGueteKoll = 1 To arlGueteKoll.Count
                myGueteKoll = CType(arlGueteKoll.Item(igGueteKoll - 1), stcGueteKoll)
                ' Shares are converted to Short, so 12.5 % becomes 12 by CShort's round-to-even.
                arlGuetStaAnteil(igGueteKoll) = CShort(myGueteKoll.StammAnteil)
                arlGueteID(igGueteKoll, 1) = myGueteKoll.Guete_1
                arlGueteID(igGueteKoll, 2) = myGueteKoll.Guete_2
                arlGueteID(igGueteKoll, 3) = myGueteKoll.Guete_3
                arlGueteLaenge(igGueteKoll, 1) = myGueteKoll.Laenge_1
                arlGueteLaenge(igGueteKoll, 2) = myGueteKoll.Laenge_2
            Next igGueteKoll
			
            ' Duplicate GueteIDs make SortedList.Add throw, which ends the routine in the Catch.
            For igGueteDef = 1 To arlGueteDef.Count
                myGueteDefs = CType(arlGueteDef.Item(igGueteDef - 1), stcGueteVorgabe)
                sortGueteBHDMin.Add(myGueteDefs.GueteID, myGueteDefs.BhdMinimum)
                sortGueteQual.Add(myGueteDefs.GueteID, myGueteDefs.Qualitaet)
            Next igGueteDef
			
            sngStammAnteilMax = 0
            sngGueteVor = 0
            jAnzGueteDef = 0
			
			
            For igrossteGut = 1 To intAnzahlGuteKoll
                ' The target is the rounded share of the range total. For example, 45 stems at 50
                ' % and 50 % give 23 and 23, a sum of 46, and the first largest collective absorbs
                ' the -1 below and gets 22. arlGutStaAnteil holds each tree's fractional share; 15
                ' stems at 20 % give 3.0.
                arlAusfall(igrossteGut) = CSng(Int((iSUAnzGueteKoll * arlGuetStaAnteil(igrossteGut)) * 0.01 + 0.5))
                sngGueteVor = sngGueteVor + arlAusfall(igrossteGut)
			    If arlGuetStaAnteil(igrossteGut) > sngStammAnteilMax Then
				    sngStammAnteilMax = arlGuetStaAnteil(igrossteGut)
                    iZustand = igrossteGut
                End If
			    For igrow = iZoI To iZuI
                    arlGutStaAnteil(igrow, igrossteGut) = CSng((arlAnzWieIL(igrow) * arlGuetStaAnteil(igrossteGut)) * 0.01)
                Next igrow
            Next igrossteGut
			
            ' After this the targets always add up to iSUAnzGueteKoll.
            If sngGueteVor <> iSUAnzGueteKoll Then
                arlAusfall(iZustand) = arlAusfall(iZustand) + (iSUAnzGueteKoll - sngGueteVor)
            End If
			
            ' arlGueteVorgabe gets the processing order: collective numbers fill positive slots
            ' upward from 1, and negated numbers fill downward from the last slot. Each collective
            ' is marked in arlOrgUnguete once, so with N collectives the two ends meet and every
            ' slot is filled exactly once.
            jAnzGueteDef = 1
			' kleinster Güteklassendurchmesser
            For igGutKoll = 1 To intAnzahlGuteKoll
				' Collectives whose first and second grade both lie below Normal quality come
				' first; a second grade must exist.
				If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) < enuGueteQualitaet.Normal And (arlGueteID(igGutKoll, 2) > 0 And sortGueteQual.Item(arlGueteID(igGutKoll, 2)) < enuGueteQualitaet.Normal) Then
				    arlGueteVorgabe(jAnzGueteDef) = igGutKoll
				    arlOrgUnguete(igGutKoll) = 1
				    jAnzGueteDef = jAnzGueteDef + 1
				End If
            Next igGutKoll

            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    ' Then come those with either grade below Normal.
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) < enuGueteQualitaet.Normal Or (arlGueteID(igGutKoll, 2) > 0 And sortGueteQual.Item(arlGueteID(igGutKoll, 2)) < enuGueteQualitaet.Normal) Then
				        arlGueteVorgabe(jAnzGueteDef) = igGutKoll
				        arlOrgUnguete(igGutKoll) = 1
				        jAnzGueteDef = jAnzGueteDef + 1
				    End If
                End If
            Next igGutKoll
			
			
            ' Negative slots are filled from the back, starting with collectives whose first grade
            ' is above Normal and whose second is missing or above Normal, so these end up last.
            jAnzGueteDef = intAnzahlGuteKoll
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) > enuGueteQualitaet.Normal And (arlGueteID(igGutKoll, 2) = 0 Or sortGueteQual.Item(arlGueteID(igGutKoll, 2)) > enuGueteQualitaet.Normal) Then
                        arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                        arlOrgUnguete(igGutKoll) = 1
                        jAnzGueteDef = jAnzGueteDef - 1
                    End If
                End If
            Next igGutKoll
            ' Next come those with either grade above Normal.
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    If sortGueteQual.Item(arlGueteID(igGutKoll, 1)) > enuGueteQualitaet.Normal Or sortGueteQual.Item(arlGueteID(igGutKoll, 2)) > enuGueteQualitaet.Normal Then
                        arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                        arlOrgUnguete(igGutKoll) = 1
                        jAnzGueteDef = jAnzGueteDef - 1
                    End If
                End If
            Next igGutKoll
            ' Any collective not yet placed takes the remaining middle slots as a negative entry.
            For igGutKoll = 1 To intAnzahlGuteKoll
                If arlOrgUnguete(igGutKoll) = 0 Then
                    arlGueteVorgabe(jAnzGueteDef) = -igGutKoll
                    arlOrgUnguete(igGutKoll) = 1
                    jAnzGueteDef = jAnzGueteDef - 1
                End If
            Next igGutKoll
			
            iGgA = 0
			' neue Größe der Güteklassen für Sortieren

            For iReiZhlG = 1 To intAnzahlGuteKoll
                intUnguete = Math.Abs(arlGueteVorgabe(iReiZhlG))
				' For a positive slot the smallest eligible Bhd, intImin, comes from the first of
				' grades 1 and 2 that has a BhdMinimum. To it are added the length below that
				' section and half the section's length, minus 1. For example, grade 1 without a
				' minimum and 3 m long, and grade 2 with minimum 30 and 4 m long, give 30 + (3 +
				' 2) - 1 = 34; if neither has a minimum, iGut ends at 3 and grade 3's minimum is
				' used.
				If arlGueteVorgabe(iReiZhlG) > 0 Then
                    ' Grenzdurchmesser soll für die negative Güteklasse kleiner als
                    ' Grenzbhd der positiven Qualität sein
                    sngDBH = 0
                    iGut = 1
                    Do
                        If arlGueteID(intUnguete, iGut) > 0 And sortGueteBHDMin.Item(arlGueteID(intUnguete, iGut)) > 0 Then
                            sngDBH = CSng(sngDBH + arlGueteLaenge(intUnguete, iGut) * 0.5)
                            Exit Do
                        End If
                        sngDBH = arlGueteLaenge(intUnguete, iGut)
                        iGut = iGut + 1
                    Loop While iGut <= 2

                    intImin = CInt(sortGueteBHDMin.Item(arlGueteID(intUnguete, iGut)) + ((sngDBH - 1) * 1))
					iZoR = iZoI 'untersuchte minimaler
					iZuR = iZuI 'untersuchte maximaler
					' Positive slots scan trees from thin to thick and take only normal and
					' crown-break stems (rows 1 and 2).
					iGutVonBHD = 1
					iGutBisBHD = 2
				Else
					' Negative slots accept any Bhd, scan from thick to thin and take from all
					' four rows.
					intImin = 0
					' Es gibt keine negativen Güteklassen => Max und Min und gut/schlecht vertauschen
					iZoR = iZuI
					iZuR = iZoI
					iGutVonBHD = -1
					iGutBisBHD = 4
				End If
				
                sngMengeGut = 0
                sngMengeUnGut = 0
                ' sngMengeGut sums this collective's share of every tree passed, including trees
                ' below intImin, so the share of ineligible thin trees can be taken from the next
                ' eligible one.
                For iMB = iZoR To iZuR Step iGutVonBHD
                    sngMengeGut = sngMengeGut + arlGutStaAnteil(iMB, intUnguete)
                    If arlDBHEntwicklung(iMB) >= intImin Then
                        For iZnull = 1 To iGutBisBHD
							
                            sngZBusch = arlZustandAnz(iZnull, iMB)
                            ' For negative slots the normal stems are not taken whole. They are
                            ' taken by the collective's share of the tree's normal count plus the
                            ' share carried over from the previous tree, capped by what is left.
                            If (arlGueteVorgabe(iReiZhlG) < 0 And iZnull = 1) Then
                                sngZBusch = CSng(Int(((arlAnzGuete(iMB) * arlGuetStaAnteil(intUnguete)) * 0.01) + sngMengeUnGut + 0.5))
                                If sngZBusch > arlZustandAnz(iZnull, iMB) Then
                                    sngZBusch = arlZustandAnz(iZnull, iMB)
                                End If
                            End If
							
                            ' The carry is used only once, for the first row of this tree.
                            sngMengeUnGut = 0
                            If sngZBusch > 0 Then
                                ' Each take is capped by the accumulated share (rounded) and by
                                ' the remaining target. With a target of 10, a 20 % share and
                                ' trees of 15 normal stems, each tree allows 3, so the takes are
                                ' 3, 3, 3 and 1, after which the target is 0 and the scan stops.
                                If sngZBusch > sngMengeGut Then
                                    sngZBusch = CSng(Int(sngMengeGut + 0.5))
                                End If
                                If sngZBusch > arlAusfall(intUnguete) Then
                                    sngZBusch = arlAusfall(intUnguete)
                                End If
                                If sngZBusch > 0 Then
                                    arlAusfall(intUnguete) = arlAusfall(intUnguete) - sngZBusch
                                    arlGutStaAnteil(iMB, intUnguete) = arlGutStaAnteil(iMB, intUnguete) - sngZBusch

                                    sngMengeGut = sngMengeGut - sngZBusch
                                    arlZustandAnz(iZnull, iMB) = arlZustandAnz(iZnull, iMB) - sngZBusch

                                    ' Records the portion for collective intUnguete, model tree
                                    ' iMB and state iZnull; ErgebnisModellBaumM3 adds it to
                                    ' AnzahlStaemmeVerguetet.
                                    ILAusgleich(intUnguete, iMB, iZnull, sngZBusch, myBaKo, arlGueteKoll, arlModell, arlGueteIL, arlModellM3)

                                End If
                                If sngMengeGut <= 0 Then
                                    Exit For
                                End If
                            End If
                        Next iZnull
                    End If
                    ' Whatever share was not used is carried on to the next tree.
                    sngMengeUnGut = sngMengeGut

                    If arlAusfall(intUnguete) = 0 Then
                        Exit For
                    End If

                Next iMB

                ' A positive slot that could not meet its target is negated and, by stepping the
                ' loop counter back, repeated as a negative slot. It then has no Bhd minimum,
                ' scans in reverse and takes from all four rows; being negative, it is not
                ' repeated again.
                If arlGueteVorgabe(iReiZhlG) > 0 And arlAusfall(intUnguete) > 0 Then
                    ' bei reiZhlG handelt es sich hier um den Iterator, der gerade bearbeitet wird
					arlGueteVorgabe(iReiZhlG) = arlGueteVorgabe(iReiZhlG) * -1
					iReiZhlG = iReiZhlG - 1
				End If
            Next iReiZhlG

            ' The collective in the last slot is the one that takes the leftovers.
            intUnguete = Math.Abs(arlGueteVorgabe(intAnzahlGuteKoll))

			' AnzahlStaemmeVerguetet is the running total that ErgebnisModellBaumM3 keeps for the
			' whole collective, including X-wood and earlier ranges. The sweep only runs when this
			' range reaches the last model tree, so only the final diameter range hands every stem
			' still left in arlZustandAnz to that collective.
			If myBaKo.AnzahlStaemmeVerguetet < iSUAnzGueteKoll And iZuI = arlModell.Count - 1 Then
                For iMB = iZoI To iZuI
                    For iZnull = 1 To 4
                        sngZBusch = 0
                        If arlZustandAnz(iZnull, iMB) > 0 Then
                            sngZBusch = arlZustandAnz(iZnull, iMB)
                            ILAusgleich(intUnguete, iMB, iZnull, sngZBusch, myBaKo, arlGueteKoll, arlModell, arlGueteIL, arlModellM3)
                        End If
                    Next iZnull
                Next iMB
            End If

        Catch exp As Exception
            strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
            MsgBox(strErrmldg)
        End Try

    End Sub

    ''' <summary>
    ''' Records sngAnzahl stems of model tree intBhdStufe, which is an index into arlModell rather
    ''' than a diameter, for collective intKollNr and state intZustandBesonderheit. When
    ''' VerteileGueteIL left the tree with an IL overshoot in AnzILzuviel, part of the stems moves
    ''' to other IL grades that still have stems left, and each moved portion is recorded with that
    ''' grade. The rest is recorded with the tree's own IL grade.
    ''' </summary>
    Public Sub ILAusgleich(ByVal intKollNr As Integer, _
                                ByVal intBhdStufe As Integer, _
                                ByVal intZustandBesonderheit As Integer, _
                                ByVal sngAnzahl As Single, _
                                ByRef myBaKo As stcBaKollektiv, _
                                ByVal arlGueteKoll As ArrayList, _
                                ByRef arlModell As ArrayList, _
                                ByRef arlGueteIL As ArrayList, _
                                ByRef arlModellM3 As ArrayList)

		Dim j, x As Integer
		Dim myGueteIL As stcGueteIL
		Dim myModBa As ModellBaum
		Dim sngSUAnz As Single
		Dim iAnzILzuviel As Integer
		Dim iHoechsteGueteKlasse As Integer
		Dim intGueteIlindex As Integer
		' Sized Count + 1 so the grade counts can be kept 1-based like GueteILindex.
		Dim arlGueteANz(arlGueteIL.Count) As Integer
		Dim strErrmldg As String
		
        Try
			
            ' Istanzahl IL der Bhdstufe überzählig,
            ' daher umverteilen unter die Güteklasss, bei der noch was fehlt

            myModBa = CType(arlModell.Item(intBhdStufe), ModellBaum)

            iAnzILzuviel = myModBa.AnzILzuviel
			
            ' Without an overshoot the whole amount goes straight to the final record below, with
            ' the tree's own IL grade.
            If iAnzILzuviel > 0 Then
                For j = 1 To arlGueteIL.Count
                    myGueteIL = CType(arlGueteIL.Item(j - 1), stcGueteIL)
                    arlGueteANz(j) = myGueteIL.Anzahl
                Next j
				
                arlModell.RemoveAt(intBhdStufe)
                iAnzILzuviel = myModBa.AnzILzuviel
                intGueteIlindex = myModBa.GueteILindex
                sngSUAnz = sngAnzahl
                iHoechsteGueteKlasse = intGueteIlindex
                x = iHoechsteGueteKlasse
				
                ' Visits every other grade once, starting after the tree's own grade and wrapping
                ' from the last grade to the first.
                For j = 1 To arlGueteIL.Count - 1
                    If iAnzILzuviel > 0 Then
                        x = x + 1
                        If x > arlGueteIL.Count Then
                            x = 1
                        End If
						
                        If arlGueteANz(x) > 0 Then
                            ' Each move is the smallest of the overshoot left, the grade's stems
                            ' left and this call's stems left. Take own grade 1, overshoot 3, 5
                            ' stems, and grades 2 and 3 with 2 and 4 left: 2 go to grade 2, 1 to
                            ' grade 3, and the remaining 2 stay with grade 1.
                            sngAnzahl = iAnzILzuviel
                            If sngAnzahl > arlGueteANz(x) Then
                                sngAnzahl = arlGueteANz(x)
                            End If
                            If sngAnzahl > sngSUAnz Then
                                sngAnzahl = sngSUAnz
                            End If
                            arlGueteANz(x) = CInt(arlGueteANz(x) - sngAnzahl)
							
                            iAnzILzuviel = CInt(iAnzILzuviel - sngAnzahl)
                            sngSUAnz = sngSUAnz - sngAnzahl
                            intGueteIlindex = x
							
                            myModBa.AnzILzuviel = CShort(iAnzILzuviel)
                            myModBa.GueteILindex = CShort(intGueteIlindex)
							
                            ' GueteILindex is 1-based, hence the -1.
                            myGueteIL = CType(arlGueteIL.Item(intGueteIlindex - 1), stcGueteIL)
                            myModBa.GueteIL = myGueteIL.GueteID
							
                            ' ErgebnisModellBaumM3 takes the tree ByVal, so each record keeps the
                            ' IL grade set just before it.
                            ErgebnisModellBaumM3(intKollNr, intBhdStufe, intZustandBesonderheit, CInt(sngAnzahl), myBaKo, arlGueteKoll, myModBa, arlModellM3)
							
                            If sngSUAnz = 0 Then
                                Exit For
                            End If
                        End If
                    End If
                Next j
                ' The tree goes back into arlModell with the reduced overshoot and its own grade,
                ' and the grade counts are written back. Later calls for the same tree therefore
                ' move only what is still over.
                sngAnzahl = sngSUAnz
                intGueteIlindex = iHoechsteGueteKlasse
                myModBa.AnzILzuviel = CShort(iAnzILzuviel)
                myModBa.GueteILindex = CShort(intGueteIlindex)
                myGueteIL = CType(arlGueteIL.Item(intGueteIlindex - 1), stcGueteIL)
                myModBa.GueteIL = myGueteIL.GueteID
                arlModell.Insert(intBhdStufe, myModBa)
				
                For j = 1 To arlGueteIL.Count
                    myGueteIL = CType(arlGueteIL.Item(j - 1), stcGueteIL)
                    arlGueteIL.RemoveAt(j - 1)
                    myGueteIL.Anzahl = arlGueteANz(j)
                    arlGueteIL.Insert(j - 1, myGueteIL)
                Next j
            End If

            ' sngAnzahl is the full amount when there was no overshoot, otherwise the part that
            ' was not moved.
            If sngAnzahl > 0 Then
                ErgebnisModellBaumM3(intKollNr, intBhdStufe, intZustandBesonderheit, CInt(sngAnzahl), myBaKo, arlGueteKoll, myModBa, arlModellM3)
            End If

        Catch exp As Exception
            strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
            MsgBox(strErrmldg)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one output entry: a copy of the model tree with the given stem count, collective
    ''' number and state. It adds that count to AnzahlStaemmeVerguetet. VerteileXHolz calls it with
    ''' collective 0 and no collective list, and ILAusgleich calls it with the step's collectives.
    ''' </summary>
    Private Sub ErgebnisModellBaumM3(ByVal intKollNr As Integer, _
                        ByVal intBhdStufe As Integer, _
                        ByVal intZustandBes As Integer, _
                        ByVal sngAnzahl As Integer, _
                        ByRef myBaKo As stcBaKollektiv, _
                        ByVal arlGueteKoll As ArrayList, _
                        ByVal myMb As ModellBaum, _
                        ByRef arlModellM3 As ArrayList)

        Dim myGueteKoll As stcGueteKoll
        Dim sngInt As Single
        Dim myModBa As ModellBaum
        Dim iNeucounter As Integer
        Dim strErrmldg As String

        Try
            ' Neue Eintragung wegen Anzahl aufteilen
            myBaKo.AnzahlStaemmeVerguetet = myBaKo.AnzahlStaemmeVerguetet + sngAnzahl
            ' Rest verteilt
            myModBa = myMb

            myModBa.Ba = myMb.Ba
            ' BaumNr numbers the entries from 1 in the order they are appended.
            iNeucounter = arlModellM3.Count + 1
            myModBa.BaumNr = iNeucounter
            myModBa.GueteKollektiv = CShort(intKollNr)

            myModBa.Anzahl = sngAnzahl
            myModBa.Bhd = myMb.Bhd
            myModBa.Hoehe = myMb.Hoehe
            myModBa.SL = myMb.SL
            myModBa.D7 = myMb.D7
            myModBa.Azopf = myMb.Azopf

            ' States above 4 mark whole X-wood. With Bhd at least 7 the X-wood length is the full
            ' height and Xlang is set, so VerwertbaresDerbholz starts its top-end volume at 0.
            ' States 3 and 4 get the collective's X-wood length, and other states get none.
            If intZustandBes > 4 And myMb.Bhd >= 7 Then
                sngInt = myMb.Hoehe
                myModBa.Xlang = True
            ElseIf intZustandBes > 2 And intZustandBes < 5 Then 
                sngInt = myBaKo.XholzLaenge
            Else
                sngInt = 0
            End If

            myModBa.XholzLaenge = sngInt
            ' States 2, 4 and 6 carry a crown break, which VerwertbaresDerbholz uses to cap usable
            ' height at 75 % of tree height.
            If intZustandBes = 2 Or intZustandBes = 4 Or intZustandBes = 6 Then
                myModBa.Kronenbruch = True
            Else
                myModBa.Kronenbruch = False
            End If
			
            ' Grade sections come from a collective only when one is given; the X-wood records
            ' from VerteileXHolz keep the grades already on the tree.
            If intKollNr > 0 And arlGueteKoll IsNot Nothing Then
                myGueteKoll = CType(arlGueteKoll.Item(intKollNr - 1), stcGueteKoll)
                ' For X-wood states the X-wood piece is cut off the butt: Laenge_1 4 with X-wood 2
                ' leaves 2. If the first section is used up, the grades move one down. For
                ' example, Laenge_1 2, Laenge_2 5 and X-wood 3 leave the former second grade first
                ' with 4, and Laenge_2 0 lets the next section run to SL.
                If intZustandBes > 2 And myGueteKoll.Laenge_1 > 0 Then  'je nach Zustand Verringerung Laenge_1
                    If myGueteKoll.Laenge_1 - myBaKo.XholzLaenge > 0 Then
                        myModBa.Laenge_1 = myGueteKoll.Laenge_1 - myBaKo.XholzLaenge
                        myModBa.Laenge_2 = myGueteKoll.Laenge_2
                        myModBa.Guete_1 = myGueteKoll.Guete_1
                        myModBa.Guete_2 = myGueteKoll.Guete_2
                        myModBa.Guete_3 = myGueteKoll.Guete_3
                    Else
                        myModBa.Guete_1 = myGueteKoll.Guete_2
                        myModBa.Guete_2 = myGueteKoll.Guete_3
                        myModBa.Guete_3 = 0
                        If myGueteKoll.Laenge_2 > 0 Then
                            sngInt = myGueteKoll.Laenge_1 + myGueteKoll.Laenge_2 - myBaKo.XholzLaenge
                            If sngInt < 0 Then
                                sngInt = 0
                                myModBa.Guete_1 = myGueteKoll.Guete_3
                                myModBa.Guete_1 = 2
                            End If
                            myModBa.Laenge_1 = sngInt
                            myModBa.Laenge_2 = 0
                        Else
                            myModBa.Laenge_1 = 0
                            myModBa.Laenge_2 = 0
                        End If
                    End If
                Else
                    ' Other states copy the collective's sections unchanged.
                    myModBa.Guete_1 = myGueteKoll.Guete_1
                    myModBa.Laenge_1 = myGueteKoll.Laenge_1
                    myModBa.Guete_2 = myGueteKoll.Guete_2
                    myModBa.Laenge_2 = myGueteKoll.Laenge_2
                    myModBa.Guete_3 = myGueteKoll.Guete_3
                End If
            End If
            ' The crown-use percentage is stored here and applied later in VerwertbaresDerbholz.
            myModBa.KronenNutzungsGrad = myBaKo.M3_KroneNutz
            arlModellM3.Add(myModBa)
        Catch exp As Exception
            strErrmldg = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & exp.Message & vbNewLine & " Quelle:" & Chr(9) & exp.Source & vbNewLine & " Methode:" & Chr(9) & exp.TargetSite.ToString & vbNewLine & " Stack:" & vbNewLine & " Fehler" & exp.StackTrace.ToString & vbNewLine & "------------------------------"
            MsgBox(strErrmldg)
        End Try

    End Sub

End Module
