' Cuts a modelled tree stem into assortments taken from a lot table, working upward from the
' tree's current height. BaumAbschnitteSetzen lays the grade sections end to end and gives each a
' start height, an end height and an IL grade. BerechneSortimente reads those values and tries
' each lot in priority order, fitting lengths and dimensions, pushing accepted pieces to the stack
' and raising HoeheAkt. FnRestStueckOptimum may swap a chosen length for one that leaves room for
' a minimum piece, KollateralSortimente books the remaining wood as an X-wood piece, and
' LosEntfernen drops a lot together with its volume entry. Every method catches its own exceptions
' and shows them in a message box instead of rethrowing, so callers carry on with whatever state
' was already changed.
Imports System.Math
Imports EPA.clsGlobal

Partial Module modM4
	'Neue M4 Variablen


	Public Sub BerechneSortimente(ByRef oBaum As ModellBaum, ByRef arlModellM3 As ArrayList, ByRef tblLosliste As DataTable, ByRef slLosVolumenAkt As SortedList, ByVal slGueteAbschnittDefIL As SortedList)
		' Walks the sections from the bottom up, skipping any that end at or below the current
		' height. For each remaining section, every lot row not flagged deleted gets a loop that
		' keeps cutting pieces while blnPasst stays true. Abschnittsrest then handles the
		' section's leftover, and NVDerbholz handles unsold wood at the end. The parameter
		' slGueteAbschnittDefIL is not read in this method.
		Try
			Dim oLos As DataRow
			Dim intBaGueteakt As Short
			Dim sngMengeAkt, sngMenge, sngL As Single
			Dim intLoseNr As Short
			Dim lgCounter As Integer
			Dim blnBerechtigt, blnPasst, bln3M As Boolean
			Dim strSort As String
			Dim rowsAllePossible As DataRow()
			Dim intAbschnittCounter As Short

			' Lower Prioritaet values are tried first. Within equal priority, lots with larger
			' diameter and length limits come first, and IDLosNr breaks any remaining tie, so the
			' order is fixed.
			strSort = "Prioritaet Asc, HKSSorteID ASC, GuetevonID ASC, GueteBisID ASC, " & _
					   "DmMax_cm DESC, DmMin_cm DESC, LaengeMax_m DESC, LaengeMin_m DESC, " & _
					   "DzMax_cm DESC, DzMin_cm DESC, IDLosNr ASC"

			' The row array is taken once before any cutting starts. Rows deleted later stay in
			' the array, which is why each row's RowState is checked again before it is used.
			rowsAllePossible = tblLosliste.Select(Nothing, strSort)
			For intAbschnittCounter = 0 To oBaum.AnzahlGueteAbschnitte - 1
				' The section index is stored on the tree so the helpers called below can work on
				' the same section.
				If oBaum.HoeheAkt < oBaum.Abschnitt(intAbschnittCounter).HoeheEnde Then
					oBaum.AbschnittAkt = intAbschnittCounter
					For Each oLos In rowsAllePossible
						If oLos.RowState <> DataRowState.Deleted Then
							Dim blnKurzholz As Boolean = CBool(oLos("Kurzholz"))
							Dim intNaechsterAbschnittGute As Short = CShort(oLos("NaechstAbschnittGute"))
							' Both BHD limits are inclusive; a lot outside them is skipped for
							' this section.
							If oBaum.Bhd >= oLos("BHDMin_cm") And oBaum.Bhd <= oLos("BHDMax_cm") Then
								blnPasst = True
								intLoseNr = oLos("IDLosNr")
								sngMenge = oLos("MengeMax")
								sngMengeAkt = slLosVolumenAkt(intLoseNr)
								bln3M = (oLos.Item("HKSSorteID") = 1 And oLos("LaengeMax_m") < 20 And oLos("LaengeMin_m") < oLos("LaengeMax_m") And oLos("LaengeRund_m") > 0.2)
								'SehrSchlecht checking
								If oLos("HKSSorteID") = 1 And slGueteQuali(CShort(oLos("GuetevonID"))) = enuGueteQualitaet.SehrSchlecht Then
									' A sort-1 lot whose from-grade has SehrSchlecht quality is
									' refused in any section whose quality ranks below
									' SehrSchlecht.
									If slGueteQuali(oBaum.Abschnitt(intAbschnittCounter).Guete) < enuGueteQualitaet.SehrSchlecht Then
										blnPasst = False
									End If
								End If
								If (oLos.Item("HKSSorteID") = 2 Or oLos.Item("HKSSorteID") = 3) And slGueteQuali(oBaum.Abschnitt(intAbschnittCounter).Guete) = enuGueteQualitaet.SehrSchlecht Then
									If slGueteQuali(oBaum.Abschnitt(intAbschnittCounter).Guete) = slGueteQuali(CShort(oLos("GuetevonID"))) Then
										blnPasst = True
									Else
										blnPasst = False
									End If
								End If
								' Sort 2 is eligible when KranWipfel is set, or when the tree has
								' no assortment yet and KranBaum or Baumfallende is set. Every
								' other sort is always eligible.
								blnBerechtigt = (oLos.Item("HKSSorteID") <> 2) Or _
								   (oLos.Item("HKSSorteID") = 2 And oLos.Item("KranWipfel")) Or _
								   (oLos.Item("HKSSorteID") = 2 And oBaum.AnzahlSortimentAkt = 0 And (oLos.Item("KranBaum") Or oLos.Item("Baumfallende")))
								If blnBerechtigt Then
									'Alles OK, weiter prüfen
								Else
									'Nicht berechtigt -> also auch nicht passend
									blnPasst = False
								End If
								While blnPasst And Not oLos.RowState = DataRowState.Deleted
									If sngMengeAkt < sngMenge And blnBerechtigt Then
										' Sort 1 is compared against the section's Guete. Other
										' sorts are compared against the GueteIL set by
										' BaumAbschnitteSetzen.
										If oLos("HKSSorteID") = 1 Then
											intBaGueteakt = oBaum.Abschnitt(intAbschnittCounter).Guete
										Else
											intBaGueteakt = oBaum.Abschnitt(intAbschnittCounter).GueteIL
										End If

										' Grades fit when the section value is not above
										' GuetevonID. For example, section grade 2 fits a lot with
										' GuetevonID 3, but grade 4 does not.
										If intBaGueteakt <= oLos("GuetevonID") Then
											'OK, Gute paßt
											sngL = FnLaengeSortiment(oLos, oBaum, intAbschnittCounter)
											' The length is rounded to 2 decimals. A result of
											' zero or less means there is no room for a piece,
											' which ends this lot's loop.
											sngL = Round(sngL, 2)
											If sngL <= 0 Then
												blnPasst = False
											End If
										Else
											'Güte paßt nicht
											blnPasst = False
										End If
										'Prüfe min, max Länge, min, max Durchmesser
										If blnPasst Then
											PasstDimension(oLos, oBaum, sngL, blnPasst)
											'Restentnahme eingeschaltet
											If blnPasst And bln3M Then
												' Returns either the unchanged length or a shorter
												' one that leaves room for a minimum-length piece
												' above it.
												sngL = FnRestStueckOptimum(oLos, oBaum, sngL)
											End If
											If blnPasst Then
												' The allowance is computed on the final length. It
												' is added to the height advance but not to the
												' piece's own length.
												Dim sngZugabe As Single = FnLaengenZugabe(oLos, sngL)
												Dim stcSort As New stcSortiment
												Call SetSortiment(sngL, intBaGueteakt, oLos, oBaum, stcSort)
												LosSortimentaufStapel(oLos, stcSort, oBaum, slLosVolumenAkt,
																	  tblLosliste, arlModellM3, False, AktuellerKey, sngTransportLaenge)
												stcSort = Nothing

												' For example, HoeheAkt 0.3, sngL 4 and sngZugabe
												' 0.1 give a new HoeheAkt of 4.4.
												oBaum.HoeheAkt = Round(oBaum.HoeheAkt + sngL + sngZugabe, 2)

												'Gütenbereiche neu setzen
												GuetegrenzenVerschieben(sngZugabe, intAbschnittCounter, oBaum)
												'Prüfen ob weitere Gütenbereiche zu ändern sind
												If blnKurzholz = False And intNaechsterAbschnittGute > 0 Then
													' Long-wood lots with NaechstAbschnittGute set raise
													' every section from this one upward to at least
													' that grade. For example, a section grade of 2
													' becomes 3 when NaechstAbschnittGute is 3.
													For lgCounter = intAbschnittCounter To oBaum.AnzahlGueteAbschnitte - 1
														If oBaum.Abschnitt(lgCounter).Guete < intNaechsterAbschnittGute Then
															oBaum.Abschnitt(lgCounter).Guete = intNaechsterAbschnittGute
														End If
													Next
												End If
											Else
											End If
										End If
									End If
								End While
							End If
						End If
					Next
					' Runs once per section, after every lot has been tried on it.
					Call Abschnittsrest(intAbschnittCounter, oBaum, slLosVolumenAkt)
				End If
			Next
			'Nicht verkaufte Derbholzanteile
			NVDerbholz(rowsAllePossible, oBaum, slLosVolumenAkt, tblLosliste, arlModellM3)
		Catch ex As Exception
			' The message combines time, message, source, method and stack trace. The exception is
			' not rethrown.
			Dim strMeld As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
			MsgBox(strMeld)
		Finally
		End Try
	End Sub
	''' <summary>
	''' Returns Laenge unchanged unless the piece would leave a remainder in its section that is at
	''' least one rounding step but shorter than a minimum piece, or Laenge exceeds
	''' sngTransportLaenge + 1. In either case it computes a new main length that leaves room for a
	''' LaengeMin piece at the section top. It checks that piece's mid and top diameters against the
	''' lot, and returns the new length only if PasstDimension accepts it.
	''' </summary>
	Public Function FnRestStueckOptimum(ByRef oLos As DataRow, ByRef b As ModellBaum, ByVal Laenge As Single) As Single
		Try
			Dim intBaGueteAkt As Short
			Dim blnDmDzmRind As Boolean
			Dim sngRestHoehe, sngBaGuetenEnde As Single
			Dim intAbschnittCounter As Integer
			Dim sngRestEnde, sngRestAnfang, sngRestLaenge, sngSchaftDur As Single
			Dim sngRd, sngMessHoehe, sngDurchmesser As Single
			Dim blnPassend As Boolean
			Dim sngZugabe As Single

			intBaGueteAkt = b.Ba
			blnDmDzmRind = oLos("DmDzmRind")

			'Endhöhe der aktuellen Güte
			For intAbschnittCounter = 0 To b.AnzahlGueteAbschnitte - 1
				' Finds the section that contains the end of the proposed piece. A later match
				' overwrites an earlier one, and if nothing matches the end stays 0.
				If b.HoeheAkt + Laenge > b.Abschnitt(intAbschnittCounter).HoeheAnfang And b.HoeheAkt + Laenge <= b.Abschnitt(intAbschnittCounter).HoeheEnde Then
					sngBaGuetenEnde = b.Abschnitt(intAbschnittCounter).HoeheEnde
				End If
			Next

			sngZugabe = FnLaengenZugabe(oLos, Laenge)
			' For example, section end 10, HoeheAkt 0, Laenge 8 and an allowance of 0.1 give a
			' remainder of 1.9. With LaengeRund 0.5 and LaengeMin 3, that remainder triggers the
			' branch below.
			sngRestLaenge = Round(sngBaGuetenEnde - b.HoeheAkt, 2) - (Laenge + FnLaengenZugabe(oLos, Laenge))

			If (sngRestLaenge >= oLos("LaengeRund_m") And sngRestLaenge < (oLos("LaengeMin_m") + FnLaengenZugabe(oLos, oLos("LaengeMin_m")))) Or Laenge > sngTransportLaenge + 1 Then

				'Setze Restausstoß
				'Restdurchmesser berechnen
				sngRd = Laenge
				'Minimalen Restausstoß auschneiden
				sngSchaftDur = oLos("LaengeMin_m")
				sngZugabe = FnLaengenZugabe(oLos, sngSchaftDur)

				' Space left for the main piece after reserving a minimum piece plus its allowance
				' at the section end.
				sngRestEnde = sngBaGuetenEnde - b.HoeheAkt - (sngSchaftDur + FnLaengenZugabe(oLos, sngSchaftDur))

				' The allowance is taken off and the length is snapped to the lot's rounding grid.
				' If the snapped length plus its allowance still overshoots, it is lowered by one
				' rounding step.
				sngRestAnfang = sngRestEnde - FnLaengenZugabe(oLos, sngRestEnde)
				sngRestAnfang = FnLaengenRundung(sngRestAnfang, oLos("LaengeMin_m"), oLos("LaengeRund_m"))
				If sngRestAnfang + FnLaengenZugabe(oLos, sngRestAnfang) > sngRestEnde Then
					sngRestAnfang = sngRestAnfang - oLos("LaengeRund_m")
				End If
				'+1 -> Transportlänge ist größer als erlaubte Derbholzlänge -> Nur kurze Rest
				If sngRestAnfang >= oLos("LaengeMin_m") And (sngRestAnfang + oLos("LaengeMin_m") > sngRd Or sngRestAnfang + oLos("LaengeMin_m") > sngTransportLaenge + 1) Then

					sngZugabe = FnLaengenZugabe(oLos, sngRestAnfang)
					sngRestHoehe = b.HoeheAkt + sngRestAnfang + sngZugabe
					' The diameter is first measured at the midpoint of the minimum piece and
					' checked against the Dm limits, then at its top and checked against the Dz
					' limits.
					sngMessHoehe = sngRestHoehe + sngSchaftDur * 0.5

					sngDurchmesser = libSchaft.GetSchaftDx(sngMessHoehe)
					If Not blnDmDzmRind Then
						' When DmDzmRind is false, the diameter goes through
						' libRinde.DuOhneRinde_cm, using the ghtBARinde entry for b.Ba.
						sngDurchmesser = libRinde.DuOhneRinde_cm(Convert.ToInt32(ghtBARinde(intBaGueteAkt)), b.Hoehe, sngMessHoehe, sngDurchmesser)
					End If
					sngDurchmesser = FnWaldRundung(True, sngDurchmesser, 0)

					'Prüfen ob dmin und dmax passt
					If sngDurchmesser <= oLos("DmMax_cm") AndAlso sngDurchmesser >= oLos("DmMin_cm") Then
						sngMessHoehe = sngRestHoehe + sngSchaftDur
						sngDurchmesser = libSchaft.GetSchaftDx(sngMessHoehe)

						If Not blnDmDzmRind Then
							sngDurchmesser = libRinde.DuOhneRinde_cm(Convert.ToInt32(ghtBARinde(intBaGueteAkt)), b.Hoehe, sngMessHoehe, sngDurchmesser)
						End If
						sngDurchmesser = FnWaldRundung(True, sngDurchmesser, 0)
						'Prüfen ob dzmin und dzmax passt
						If sngDurchmesser <= oLos("DzMax_cm") AndAlso sngDurchmesser >= oLos("DzMin_cm") Then
							Call PasstDimension(oLos, b, sngRestAnfang, blnPassend)
							'Bestehende Länge erhöhen
							If blnPassend Then
								Laenge = sngRestAnfang
							End If
						End If
					End If
				End If
			Else
			End If
		Catch ex As Exception
			Dim strMeld As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
			MsgBox(strMeld)
		Finally
			' Because the assignment sits in Finally, an exception still returns the last value of
			' Laenge.
			FnRestStueckOptimum = Laenge
		End Try
	End Function
	''' <summary>
	''' When Xlang is set, the whole rest up to HoeheDerbholz becomes one long piece with LosNr -1.
	''' Otherwise, when XholzLaenge is positive, a short piece with LosNr -2 is booked. Both use
	''' sort 4 and grade 0, and both raise HoeheAkt.
	''' </summary>
	Public Sub KollateralSortimente(ByRef b As ModellBaum)

		'Variablen
		Dim blnKronenbruch As Boolean = False

		Try

			If b.Xlang = True Then
				Dim stcXholz As New stcSortiment
				stcXholz.LosNr = -1
				stcXholz.Laenge = b.HoeheDerbholz - b.HoeheAkt
				stcXholz.Guete = 0
				stcXholz.AnzahlStueck = 1
				stcXholz.AnzahlStueckLang = 1
				stcXholz.KurzHolz = False
				stcXholz.LosSorteID = 4
				Call SetSortimentXholzVolDu(b, stcXholz)

				Call SortimentaufStapel(stcXholz, b, AktuellerKey)
				b.HoeheAkt = b.HoeheDerbholz
				'als X-Holz auf dem Scheitholz aufliegenden Teil aufbereiten
				stcXholz = Nothing

			ElseIf b.XholzLaenge > 0 Then
				Dim stcXholz As New stcSortiment
				If b.HoeheAkt + b.XholzLaenge > b.HoeheDerbholz Then
					' When the piece would pass HoeheDerbholz, the remaining height is floored to
					' decimetres after subtracting 0.05. For example, 2.37 gives Int(23.2) × 0.1 =
					' 2.3, and 2.34 gives 2.2.
					stcXholz.Laenge = Int((b.HoeheDerbholz - b.HoeheAkt) * 10 - 0.5) * 0.1
				Else
					stcXholz.Laenge = b.XholzLaenge
				End If

				stcXholz.LosNr = -2
				stcXholz.Guete = 0
				stcXholz.AnzahlStueck = 1
				stcXholz.AnzahlStueckLang = 1
				stcXholz.KurzHolz = True
				stcXholz.LosSorteID = 4
				Call SetSortimentXholzVolDu(b, stcXholz)

				Call SortimentaufStapel(stcXholz, b, AktuellerKey)
				b.HoeheAkt = Round(b.HoeheAkt + stcXholz.Laenge, 2)
				stcXholz = Nothing

			End If

			If b.Kronenbruch = True And Not b.Xlang Then
				Dim sngHoeheBruch As Single = b.Hoehe * 0.75
			End If
		Catch ex As Exception
			Dim strMeld As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
			MsgBox(strMeld)
		Finally
		End Try
	End Sub
	''' <summary>
	''' Chains the sections from the current height: each section starts where the previous one
	''' ended. It ends after GueteLaenge, or at HoeheAzopf when GueteLaenge is zero or less. The
	''' first section that reaches HoeheAzopf or passes SL + HoeheAkt is clipped and becomes the
	''' last one counted.
	''' </summary>
	Public Sub BaumAbschnitteSetzen(ByVal slGueteAbschnittDefIL As SortedList, ByRef myBaum As ModellBaum)
		Try
			Dim intIndex, intAbschnitteGesamt, intGuete As Short
			Dim sngBaHoeheAkt, sngAstungsrest As Single

			intAbschnitteGesamt = myBaum.AnzahlGueteAbschnitte
			sngBaHoeheAkt = myBaum.HoeheAkt

			For intIndex = 0 To intAbschnitteGesamt - 1
				intGuete = myBaum.Abschnitt(intIndex).Guete

				' GueteIL takes the larger of the tree's value and the definition for the
				' section's grade. Grade 70 on a tree with GueteIL 100 is raised to 120. For
				' example, a tree value of 80 against a definition of 100 gives 100.
				If myBaum.GueteIL < slGueteAbschnittDefIL(intGuete) Then
					myBaum.Abschnitt(intIndex).GueteIL = slGueteAbschnittDefIL(intGuete)
				Else
					myBaum.Abschnitt(intIndex).GueteIL = myBaum.GueteIL
					If intGuete = 70 And myBaum.GueteIL = 100 Then
						myBaum.Abschnitt(intIndex).GueteIL = 120
					End If
				End If
				myBaum.Abschnitt(intIndex).HoeheAnfang = Round(sngBaHoeheAkt, 2)

				'Neues Gütenende berechnen
				If myBaum.Abschnitt(intIndex).GueteLaenge > 0 Then
					myBaum.Abschnitt(intIndex).HoeheEnde = Round(sngBaHoeheAkt + myBaum.Abschnitt(intIndex).GueteLaenge, 2)
				Else
					myBaum.Abschnitt(intIndex).HoeheEnde = Round(sngBaHoeheAkt + (myBaum.HoeheAzopf - sngBaHoeheAkt), 2)
				End If

				If myBaum.Abschnitt(intIndex).HoeheEnde > myBaum.SL + myBaum.HoeheAkt Or myBaum.HoeheAzopf <= myBaum.Abschnitt(intIndex).HoeheEnde Then
					If myBaum.HoeheAzopf <= myBaum.Abschnitt(intIndex).HoeheEnde Then
						'Näher an Krone als Schaftende. Ende ist Kronenanfang
						myBaum.Abschnitt(intIndex).HoeheEnde = myBaum.HoeheAzopf
					End If
					' For example, with SL 8 and HoeheAkt 0.3 the end is clipped to 8.3 and SL
					' becomes 8.08 + 0.3 = 8.38.
					If myBaum.Abschnitt(intIndex).HoeheEnde > myBaum.SL + myBaum.HoeheAkt Then
						'Wenn letzer Abschnitt ist, BaSL vergrößern !
						myBaum.Abschnitt(intIndex).HoeheEnde = Round(myBaum.SL + myBaum.HoeheAkt, 2)
						sngAstungsrest = myBaum.SL * 1.01
						myBaum.SL = Round(sngAstungsrest + myBaum.HoeheAkt, 2)
					End If
					'Nächsten Abschnitt neu setzen
					If myBaum.AnzahlGueteAbschnitte > intIndex + 1 Then
						intGuete = myBaum.Abschnitt(intIndex + 1).Guete
						If myBaum.GueteIL < slGueteAbschnittDefIL(intGuete) Then
							myBaum.Abschnitt(intIndex + 1).GueteIL = slGueteAbschnittDefIL(intGuete)
						Else
							myBaum.Abschnitt(intIndex + 1).GueteIL = myBaum.GueteIL
							If intGuete = 70 And myBaum.GueteIL = 100 Then
								myBaum.Abschnitt(intIndex + 1).GueteIL = 120
							End If
						End If
						If myBaum.AnzahlGueteAbschnitte = 2 Then
							myBaum.Abschnitt(intIndex + 1).HoeheAnfang = myBaum.Laenge_1
						End If
						If myBaum.AnzahlGueteAbschnitte = 3 Then
							myBaum.Abschnitt(intIndex + 1).HoeheAnfang = myBaum.Laenge_2
						End If

					End If
					' Loops that run to AnzahlGueteAbschnitte - 1 no longer reach the later
					' sections.
					myBaum.AnzahlGueteAbschnitte = intIndex + 1
					Exit For
				End If
				sngBaHoeheAkt = myBaum.Abschnitt(intIndex).HoeheEnde
			Next
			' Keeps SL from ending above HoeheAzopf.
			If myBaum.SL > myBaum.HoeheAzopf Then myBaum.SL = myBaum.HoeheAzopf
		Catch ex As Exception
			Dim strMeld As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
			MsgBox(strMeld)
		Finally
		End Try
	End Sub

	''' <summary>
	''' Calls Delete on every row not yet flagged deleted whose IDLosNr matches, and removes that
	''' lot's key from the volume list. If the key is missing, SortedList.Remove leaves the list
	''' unchanged.
	''' </summary>
	Sub LosEntfernen(ByVal LosNr As Short, ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable)
		Try
			Dim rowLos As DataRow

			For Each rowLos In tblLosListe.Rows
				If rowLos.RowState <> DataRowState.Deleted AndAlso rowLos("IDLosNr") = LosNr Then
					rowLos.Delete()
					slLosVolumenAkt.Remove(LosNr)
					slLosVolumenAkt.TrimToSize()
				End If
			Next

		Catch ex As Exception
			Dim strMeld As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString
			MsgBox(strMeld)
		Finally
		End Try
	End Sub
End Module
