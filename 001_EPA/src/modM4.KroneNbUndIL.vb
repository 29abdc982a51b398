Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms


Partial Module modM4
	

	''' <summary>
	''' Splits the crown between HoeheAkt and HoeheAzopf into slices and sums cylinder volumes with
	''' and without bark. The rest of the given volumes counts as not usable. The constant
	''' 7.85398151E-05 is π/4 × 10⁻⁴, turning a diameter in cm into a cross-section in m².
	''' </summary>
	Public Sub KroneNb(ByRef Volum_mR As Single, ByRef Volum_oR As Single, ByRef voluIL_oR As Single, ByRef voluIL_mR As Single, ByRef voluNV_oR As Single, ByRef voluNV_mR As Single, ByRef dmIL_oR As Single, ByRef dmNV_oR As Single, ByRef dmIL_mR As Single, ByRef dmNV_mR As Single, ByRef b As clsGlobal.ModellBaum, ByRef kronenlaenge As Single)
		'Berechnet sowohl den Volumenanteil von Industholz, als auch von Nichtverwertbarem!
		
		'Übergabeparameter:
		'======================================================
		' b.Guete ... Qualität des Baumes
		' b.Bhd  ..... Brusthöhendurchmesser
		' b.Hoehe  ... Baumhöhe
		' b.Azopf  ... Durchmesser am Zopfende
		' b.HoeheAzopf ... Höhe des Zopfdurchmessers
		
		'Rückgabe
		'=======================================================
		' voluIL_oR = Volumen Industrieholz ohne Rinde
		' voluNV_oR = Volumen Nicht verwertbar (dazwischen)ohne Rinde


		Dim dH As Single
		Dim vH As Single
		Dim sektH As Single
		Dim sektDX As Single
		Dim DmInRinde As Single
		Dim DmOhneRinde As Single
		Dim sngDxAnsatz As Single
		Dim sngVolum_mR As Single
		Dim sngVolum_oR As Single
		
		Dim sngDxOberst As Single
		Dim BaRinde As Short
		Dim BaID As Short
		
		Try
			BaID = b.Ba
			BaRinde = CShort(clsGlobal.ghtBARinde(BaID))
			
			dH = b.HoeheAkt
			
			sngVolum_mR = Volum_mR
			sngVolum_oR = Volum_oR
			
			kronenlaenge = b.HoeheAzopf - dH
			
			voluIL_oR = 0
			voluIL_mR = 0
			dmIL_oR = 0
			dmIL_mR = 0

			sngDxOberst = b.HoeheAzopf
			
			'Stammholz hochrechnen
			If kronenlaenge >= 1 Then
				
				
				'Berechnungen in 0.5 m Schritten zur Volumenermittlung (sin Verjüngung)
				'Die Sektionslänge in sektH
				vH = dH
				sngDxAnsatz = clsGlobal.libSchaft.GetSchaftDx(vH)
				
				Do While vH < sngDxOberst
					sektH = sngDxOberst - vH
					' Sektion must be above zero, or vH never advances. The last slice is shorter
					' when less than Sektion remains.
					If sektH > Sektion Then sektH = Sektion
					
					DmInRinde = clsGlobal.libSchaft.GetSchaftDx(vH + sektH * 0.5)
					
					' For example, 30 cm at mid-slice over 0.5 m gives 900 × 7.854E-05 × 0.5,
					' about 0.035 m³.
					voluIL_mR = voluIL_mR + ((DmInRinde * DmInRinde) * 7.85398151E-05) * sektH
					
					'ZE I.
					'Liegt der Ansprechpunkt im Moment am oberen Ende?
					'Wenn ja, dann müssen unter jeden Fall die Durchmesser unter Rinde ermittelt werden (Grobschnitt)
					'gelten aber nur für die Kalibrierung am oberen Ende, sonst nicht, deswegen ohne Rinde lokale Variable dH
					
					sektDX = vH + sektH * 0.5
					
					'Durchmesser ohne Rinde ermitteln, um in der Folge die Durchmesser unter Rinde ermitteln zu können
					DmInRinde = clsGlobal.libRinde.DuOhneRinde_cm(CInt(BaRinde), b.Hoehe, sektDX, DmInRinde)
					
					DmOhneRinde = clsGlobal.FnWaldRundung(True, DmInRinde, 2)
					
					voluIL_oR = voluIL_oR + ((DmOhneRinde * DmOhneRinde) * 7.85398151E-05) * sektH
					vH = vH + sektH
					
				Loop 
				
				' This is the diameter of a cylinder of kronenlaenge holding that volume. For
				' example, 0.35 m³ over 5 m gives about 29.9 cm.
				dmIL_oR = System.Math.Sqrt(voluIL_oR / (7.85398151E-05 * kronenlaenge)) 'Achtung diese Werte sind noch ohne Verjüngung
				dmIL_mR = System.Math.Sqrt(voluIL_mR / (7.85398151E-05 * kronenlaenge))
				

				' KronenNutzungsGrad is a percent, so 80 keeps 80 % of the volume.
				voluIL_mR = voluIL_mR * b.KronenNutzungsGrad * 0.01
				voluIL_oR = voluIL_oR * b.KronenNutzungsGrad * 0.01
				
				' dmIL_mR moves toward the crown-base diameter by a quarter of the unused share.
				' For example, base 40, mean 30 and grade 80 give 30 + 10 × 0.25 × 0.2 = 30.5 cm.
				If (sngDxAnsatz > dmIL_mR And b.KronenNutzungsGrad < 100) Then
					'Berücksichtigung bei NV Vereinbarung und abweichend KFH-IL
					dmIL_mR = dmIL_mR + (sngDxAnsatz - dmIL_mR) * 0.25 * (100 - b.KronenNutzungsGrad) * 0.01
					' Uses sektDX from the last slice of the loop.
					dmIL_oR = clsGlobal.libRinde.DuOhneRinde_cm(CInt(BaRinde), b.Hoehe, sektDX, dmIL_mR)
					' kronenlaenge is reset so the reduced volume fits the new diameter, and the
					' caller gets this length back.
					kronenlaenge = CSng(voluIL_mR / (dmIL_mR * dmIL_mR * 7.85398151E-05))
				End If
				
				
			End If

			' Under 1 m of crown the usable volumes and diameters stay 0 and all volume counts as
			' not usable. The two residual diameter outputs are not set here.
			voluNV_mR = sngVolum_mR - voluIL_mR
			voluNV_oR = sngVolum_oR - voluIL_oR


		Catch excep As Exception
			MsgBox("Error: modM4.KroneNb :" & excep.Message.ToString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Books one piece into both lists and counts it on the tree. AnzahlStueck is forced to 1
	''' whatever value came in.
	''' </summary>
	Public Sub SortimentEHaufStapel(ByRef arlSortenstueckListeEH As ArrayList, ByRef arlSchnittstueckListeEH As ArrayList, ByRef oSort As clsGlobal.stcSortiment, ByRef oBaum As clsGlobal.ModellBaum)
		
		Try
			
			oSort.IdHieb = AktuellerKey.IdHieb
			oSort.IdBa = AktuellerKey.IdBa
			oSort.IdKollektiv = AktuellerKey.IdKollektiv '(gleich idbasp)
			
			oSort.Laenge = CSng(Math.Round(oSort.Laenge, 2))
			oSort.DmmR = CSng(Math.Round(oSort.DmmR, 2))
			oSort.DmoR = CSng(Math.Round(oSort.DmoR, 2))
			oSort.DzmR = CSng(Math.Round(oSort.DzmR, 2))
			oSort.DzoR = CSng(Math.Round(oSort.DzoR, 2))
			
			
			'die Werte sind die straken Durchmesser wie sie in der Tabelle Kantel stehen
			oSort.AnzahlStueck = 1
			
			oBaum.AnzahlSortimentAkt = CShort(oBaum.AnzahlSortimentAkt + oSort.AnzahlStueck)

			arlSchnittstueckListeEH.Add(oSort)
			arlSortenstueckListeEH.Add(oSort)

		Catch excep As Exception
			MsgBox("Error: modM4.SortimentEHaufStapel (4 Parameter):" & excep.Message.ToString)
		End Try
	End Sub
	
	''' <summary>
	''' Returns the IDKlasse of the first class whose range holds the diameter, or 0 when none does
	''' or on error. Each class chooses whether the diameter is with or without bark.
	''' </summary>
	Public Function FnGetIdHKS(ByVal Dm_cmmR As Single, ByVal Dm_cmoR As Single, ByRef arlHKSklasse As ArrayList) As Short
		
		'Durchmesser in Hundertstel
		
		Dim hkstKL As clsGlobal.stcHandelsKlassen
		Dim lngDm_cmmR As Single
		Dim i As Short
		Dim IdHKS As Short = 0
		
		Try
			
			For i = 0 To arlHKSklasse.Count - 1 'Anzahl der Handelsklassen
				
				hkstKL = CType(arlHKSklasse.Item(i), clsGlobal.stcHandelsKlassen)
				
				If hkstKL.DmMitRinde Then
					' Int floors, so 29.9 cm is checked as 29.
					lngDm_cmmR = Int(Dm_cmmR)
				Else
					lngDm_cmmR = Int(Dm_cmoR)
				End If
				
				With hkstKL
					If lngDm_cmmR >= .vonDm_cm And lngDm_cmmR <= .bisDm_cm Then
						IdHKS = hkstKL.IDKlasse
						Exit For
					End If
				End With
			Next i
			
			
			
		Catch excep As Exception
			MsgBox("Error: modM4.FnGetIdHKS :" & excep.Message.ToString)
		Finally
			FnGetIdHKS = IdHKS
		End Try
	End Function
	
	''' <summary>
	''' Same rule as FnGetIdHKS, using only the diameter without bark.
	''' </summary>
	Public Function FnGetIdEST(ByVal Dm_cmoR As Single, ByRef arlESTklasse As ArrayList) As Short
		
		'Durchmesser in Hundertstel
		
		Dim hkstKL As clsGlobal.stcHandelsKlassen
		Dim lngDm_cm As Integer
		Dim i As Short
		Dim IdHKS As Short = 0
		
		Try
			For i = 0 To arlESTklasse.Count - 1 'Anzahl der Handelsklassen
				hkstKL = CType(arlESTklasse.Item(i), clsGlobal.stcHandelsKlassen)
				
				lngDm_cm = CInt(Int(Dm_cmoR))
				With hkstKL
					If lngDm_cm >= .vonDm_cm And lngDm_cm <= .bisDm_cm Then
						IdHKS = hkstKL.IDKlasse
						Exit For
					End If
				End With
			Next i
			
		Catch excep As Exception
			MsgBox("Error: modM4.FnGetIdEST :" & excep.Message.ToString)
		Finally
			FnGetIdEST = IdHKS
		End Try
	End Function
	
	Public Sub KroneIL(ByRef rowsLos() As DataRow, ByRef b As clsGlobal.ModellBaum, ByVal kronenlaenge As Single, ByRef Lang As Single, ByRef dmmR As Single, ByRef dmoR As Single, ByRef Volum_or As Single, ByRef Volum_mR As Single, ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable, ByRef arlModellM3 As ArrayList, ByVal FlagGuete_Dvorhanden As Boolean)
		
		Dim langREST As Single ' Die Restlänge einer Krone im Modell
		Dim st As Single
		Dim GueteIL As Short
		
		Dim FlagIL As Boolean
		
		Dim rowLos As DataRow
		
		Dim oSortLos As clsGlobal.stcSortiment
		Dim oSort As clsGlobal.stcSortiment
		Dim flagoSort As Boolean = False
		
		Dim MaxLaenge As Single = 0
		

		
		Try
			If FlagGuete_Dvorhanden Then
				GueteIL = 120 'Diese Güte soll auf jeden Fall geschnitten werden, die Güte kann nie auf der Bestellung stehen und wird immer zum Vorhalt geschnitten.
			Else
				GueteIL = b.GueteIL 'Faustregel: GueteIL entspricht Gütestufe und Güteabschnitt1
			End If
			
			For Each rowLos In rowsLos
				If Not rowLos.RowState = DataRowState.Deleted Then
					' Only lots with HKSSorteID above 1 count toward the largest minimum length.
					If rowLos.Item("HKSSorteID") > 1 Then '"'nur IL Sortimente durchlaufen
						If MaxLaenge <= rowLos.Item("LaengeMin_m") Then
							MaxLaenge = rowLos.Item("LaengeMin_m")
						End If
					End If
				End If
			Next 
			
			If MaxLaenge > 0 Then
				If Lang < MaxLaenge Then
					'wenn die größnte Mindestlänge der IL-Sortimente größer ist als die Sortimentslänge
					'dann wird die Sortimentslänge auf die größte Mindestlänge gesetzt
					dmmR = CSng(System.Math.Sqrt(Volum_mR / 7.85398151E-05 / MaxLaenge))
					
					' dmmR has already been overwritten when this exits, and neither a lot piece
					' nor the KVH piece is booked.
					If dmmR < b.Azopf Then
						'Wenn die Grundfläche des Bloches unter dem Zopfdurchmesser liegen, dann geht das nicht auf, es bleibt unverändert
						Exit Sub
					Else
						Lang = MaxLaenge
						dmoR = CSng(System.Math.Sqrt(Volum_or / 7.85398151E-05 / MaxLaenge))
					End If
					
				End If
			End If
			
			'solange noch Restlänge vorhanden ist 1. Mal Index = 0 für die Start
			
			FlagIL = True
			langREST = Lang
			
			If (langREST >= 1) And (kronenlaenge >= 1) Then
				
				For Each rowLos In rowsLos
					
					'zurücksetzen der Flag
					FlagIL = True 'Initialisierung
					
					If Not rowLos.RowState = DataRowState.Deleted Then
						
						' HKSSorteID 2 lots stay with the stem wood once the tree has stem pieces,
						' unless KranWipfel is set.
						If rowLos.Item("HKSSorteID") = 2 And b.AnzahlStammholz > 0 Then 'IL-Spezialsortimente bleiben dem Stammholz erhalten
							If Not rowLos.Item("KranWipfel") Then
								FlagIL = False
							End If
						End If
						
						If FlagIL = True Then
							'schneidet das IL um das Restanstücklungs NV runter
							'Für dieses Los:
							'- Bestelllänge > als Restlänge: überspringen, "Continue For"!
							'- Maximalmenge (Festmeter) erreicht: evtl. un-
							'  ter Verwendung der zugabe: überspringen
							'  (wurde bereits zu Prüfung des Verfahrens eingesetzt)
							'- Maximale Güte > Güte des Schaftabschnittes:
							'  überspringen
							If langREST < rowLos.Item("LaengeMin_m") Then FlagIL = False
							
							If FlagIL Then
								
								If rowLos.Item("MengeMax") <= 0 Then
									FlagIL = False
								End If
								
								
								If FlagIL AndAlso rowLos.Item("HKSSorteID") > 1 Then '"'nur IL Sortimente durchlaufen
									
									
									' Lots whose GuetevonID is below the crown grade are skipped.
									If GueteIL > rowLos.Item("GuetevonID") Then
										FlagIL = False
									End If
									
									If b.AnzahlGueteAbschnitte = 1 Then
										' A single quality section of grade 70 never goes to a lot
										' whose GuetevonID is 100.
										If b.Abschnitt(0).Guete = 70 And rowLos.Item("GuetevonID") = 100 Then
											FlagIL = False
										End If
									End If
									
									If FlagIL Then
										
										'Bestellänge berücksichtigen
										If rowLos.Item("LaengeMax_m") < 99 Then
											' The target length is the middle of the order range,
											' pushed toward the maximum by the unused crown share.
											' For example, min 3, max 5 and KronenNutzungsGrad 80
											' give 4 + 1 × 0.2 = 4.2 m.
											st = (rowLos.Item("LaengeMin_m") + rowLos.Item("LaengeMax_m")) * 0.5
											st = st + ((rowLos.Item("LaengeMax_m") - st) * (100 - b.KronenNutzungsGrad) * 0.01)
										Else 'bei Unendlichbesellung im Drittelmix
											st = 7
										End If
										
										If st > kronenlaenge Then
											st = kronenlaenge
										End If
										' Rounds to 0.1 m, so 4.26 becomes 4.3.
										st = CSng(Int((st * 10 + 0.5)) * 0.1) 'Runden der Anstückleänge
										
										'wenn Verkaufslänge kleiner als die Restanstückmenge dann also auf die Mindestlänge anheben
										If st < rowLos.Item("LaengeMin_m") Then st = rowLos.Item("LaengeMin_m")
										
										'endgültige LängenPrüfung
										If langREST < rowLos.Item("LaengeMin_m") Then FlagIL = False 'also wenn nach Zugabe noch immer kleienr, dann überspringen
										
										If FlagIL Then
											'sortiment für Kalibrierende und Schnittstückliste
											oSort = Nothing
											
											
											Lang = st '13.12.2005 Änderung des Schnittmanagements (Überprüfung ermöglicht Anpassung der Länge im Hopo-File)
											
											oSort.BaumNr = b.BaumNr
											oSort.BaumNrAnzahl = b.Anzahl
											oSort.LosNr = CShort(rowLos.Item("IDLosNr"))
											oSort.Laenge = st
											oSort.DmoR = dmoR
											oSort.DmmR = dmmR
											oSort.Guete = rowLos.Item("GuetevonID")
											' The piece count is rounded, but the per-piece volume
											' divides by the unrounded ratio langREST / st, so
											' count × volume need not equal the total. For
											' example, a 10 m rest and 4.2 m pieces give 2 pieces
											' of V / 2.38 each.
											oSort.AnzahlStueck = CSng(Math.Round(langREST / st, 0))
											If oSort.AnzahlStueck < 1 Then oSort.AnzahlStueck = 1
											oSort.AnzahlStueckLang = CSng(Math.Round(langREST / 7, 0)) 'Achtung Werte sind noch ohne Verjüngung
											If oSort.AnzahlStueckLang < 1 Then oSort.AnzahlStueckLang = 1
											oSort.Volumen_mR = Volum_mR / (langREST / st)
											oSort.Volumen_oR = Volum_or / (langREST / st)
											
											If Not IsDBNull(rowLos.Item("ZugBezGrID")) Then
												'Prüfung ob Bezugsgröße umgelegt werden muss !!
												If rowLos.Item("ZugBezGrID") <> 1 Then
													' A reference size other than 1 takes ZugabeWert
													' percent off both volumes.
													oSort.Volumen_mR = oSort.Volumen_mR * (100 - rowLos.Item("ZugabeWert")) * 0.01
													oSort.Volumen_oR = oSort.Volumen_oR * (100 - rowLos.Item("ZugabeWert")) * 0.01
												End If
											End If
											
											oSort.KurzHolz = rowLos.Item("Kurzholz")
											'alle SchnittstückInfos ins Modell und outbox übertragen
											LosSortimentaufStapel(rowLos, oSort, b, slLosVolumenAkt, tblLosListe, arlModellM3, True, AktuellerKey, sngTransportLaenge)
											oSort = Nothing
											
											flagoSort = True
											' Only the first lot that fits is used.
											Exit For 'bei Schnittmöglichkeiten JEDES Los abgearbeitet Gefunden, daher exit for
										End If
									End If
									
								End If
								
							End If
						End If
					End If
					
				Next 
				
			End If
			
			'wenn auf Fest nix geschniten werden kann, ohne NV gibts KVH UNDART !!!!
			If Not flagoSort And b.AnzahlSortimentAkt > 0 Then
				'also Egal welche Güte aufbringen auf KVH-Spaltholz
				dmmR = CSng(System.Math.Sqrt(Volum_mR / 7.85398151E-05 / Lang))
				
				oSortLos = Nothing
				
				oSortLos.BaumNr = b.BaumNr
				oSortLos.BaumNrAnzahl = b.Anzahl
				oSortLos.LosNr = -3
				oSortLos.LosSorteID = 4
				oSortLos.Laenge = 0
				oSortLos.DmmR = dmmR
				oSortLos.DmoR = dmoR
				oSortLos.Guete = 0
				oSortLos.AnzahlStueck = 1
				oSortLos.AnzahlStueckLang = 1 'Achtung Werte sind noch ohne Verjüngung
				oSortLos.Volumen_oR = Volum_or
				oSortLos.Volumen_mR = Volum_mR
				SortimentaufStapel(oSortLos, b, AktuellerKey)
				oSortLos = Nothing
			End If
			
			
		Catch excep As Exception
			MsgBox("Error: modM4.KroneIL :" & excep.Message.ToString)
		End Try
	End Sub
	
	Public Sub PrepareDatatableM4LosWork(ByVal FlagPreis As Boolean, ByVal tblM4Los As DataTable, ByVal arlGueteDef As ArrayList, ByRef tblLosTemp As DataTable)
		
		Dim w As Integer
		Dim RowLos As DataRow
		Dim z As Integer
		Dim losIdNr As Short
		Dim flagKlammerstamm As Boolean
		Dim gueteVon As Short
		Dim gueteBis As Short
		Dim gueteIDArray() As Short
		
		Try
			If Not tblM4Los Is Nothing Then
				' Copy followed by Clear gives an empty table with the same columns.
				tblLosTemp = tblM4Los.Copy
				tblLosTemp.Clear()
				For w = 0 To tblM4Los.Rows.Count - 1
					RowLos = tblM4Los.Rows(w)
					
					losIdNr = RowLos.Item("IDLosNr")
					
					'Vervollständigung der Daten für die Tabelle tblLosTemp
					RowLos = FnInitM4Los(FlagPreis, RowLos)
					
					' ImportRow copies the row, so the later edits to RowLos do not change this
					' imported row.
					tblLosTemp.ImportRow(RowLos)
					
					' flagKlammerstamm, gueteVon and gueteBis keep the previous row's value when
					' the column is null.
					If Not RowLos.IsNull("Klammerstamm") Then
						flagKlammerstamm = RowLos.Item("Klammerstamm")
					End If
					
					If Not flagKlammerstamm Then
						If Not RowLos.IsNull("GuetevonID") Then
							gueteVon = RowLos.Item("GuetevonID")
						End If
						If Not RowLos.IsNull("GuetebisID") Then
							gueteBis = RowLos.Item("GuetebisID")
							If gueteBis <> 0 And gueteBis <> gueteVon Then
								'Import der Tabelle mit jeder einzelnen Güte, wenn mehr als zwei bei Von und Bis angegeben sind.
								'also Güte von 6 bis 4 Import auch mit 5
								'Verhindern, das ein Import mit gewohnter RowLos gemacht wird.
								RowLos.Item("GuetebisID") = System.DBNull.Value
								' The loop starts at 1, so element 0 gets no extra row. The row
								' imported above keeps the original GuetevonID and GuetebisID.
								gueteIDArray = FnErzeugeGueteIDarray(gueteVon, gueteBis, arlGueteDef)
								For z = 1 To gueteIDArray.GetLength(0) - 1
									RowLos.BeginEdit()
									RowLos.Item("GuetevonID") = gueteIDArray(z)
									RowLos.Item("GuetebisID") = System.DBNull.Value
									RowLos.EndEdit()
									tblLosTemp.ImportRow(RowLos)
								Next z
							End If
						End If
					End If
					
					
				Next w
			End If
		Catch excep As Exception 
			MsgBox("Error: modM4.PrepareDatatableM4LosWork :" & excep.Message.ToString)
		End Try
	End Sub
	
	Public Sub LosSortimentaufStapel(ByRef oLos As DataRow, ByRef oSort As clsGlobal.stcSortiment, ByRef oBaum As clsGlobal.ModellBaum, ByRef slLosVolumenAkt As SortedList, ByRef tblLosListe As DataTable, ByRef arlModellM3 As ArrayList, ByVal FlagKronenstueck As Boolean, ByRef AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal sngTransportLaenge As Single)
		
		Dim z As Integer
		Dim FlagKlammerStamm As Boolean = False
		
		Dim IntZaehl As Integer
		Dim IntZaehl2 As Integer
		
		Dim sngLiefermenge As Single
		Dim Volumen_oR_Anzahlstueck As Single
		Dim losIdNr As Short
		
		Dim iMBaum As clsGlobal.ModellBaum
		
		Dim oSortPrevious As clsGlobal.stcSortiment
		
		Try
			oSort.IdHieb = AktuellerKey.IdHieb
			oSort.IdBa = AktuellerKey.IdBa
			oSort.IdKollektiv = AktuellerKey.IdKollektiv '(gleich idbbaum)
			oSort.LosSorteID = CShort(oLos.Item("HKSSorteID"))
			oSort.LosEntrindet = CBool(oLos.Item("Entrindet"))
			oSort.LosAbgelaengt = CBool(oLos.Item("Abgelaengt"))
			oSort.LosVermessen = CBool(oLos.Item("Vermessen"))
			
			z = CInt(oSort.AnzahlStueck * oSort.BaumNrAnzahl)
			oSort.Laenge = CSng(Math.Round(oSort.Laenge, 2))
			oSort.DmmR = CSng(Math.Round(oSort.DmmR, 2))
			oSort.DmoR = CSng(Math.Round(oSort.DmoR, 2))
			oSort.DzmR = CSng(Math.Round(oSort.DzmR, 2))
			oSort.DzoR = CSng(Math.Round(oSort.DzoR, 2))
			
			oSort.BaumBHD_cm = oBaum.Bhd
			oSort.BaumAZopf_cm = oBaum.Azopf
			oSort.BaumHoeheZopf_m = oBaum.HoeheAzopf
			oSort.BaumSL_m = oBaum.SL
			oSort.BaumHoeheDgren_m = oBaum.HoeheDerbholz
			oSort.BaumHoehe_m = oBaum.Hoehe
			
			'Werte sind die Durchmesser wie sie in der Tabelle "tblModellKantel" stehen
			If Not IsNothing(oLos) Then
				losIdNr = oSort.LosNr
				sngLiefermenge = CSng(oLos.Item("MengeMax")) 'Liefermenge its ausgewiesene Festmeter des Sortimentes
				Volumen_oR_Anzahlstueck = z * oSort.Volumen_oR
				' The remaining quantity is MengeMax minus the volume already booked for this lot
				' in slLosVolumenAkt.
				sngLiefermenge = CSng(oLos.Item("MengeMax") - slLosVolumenAkt.Item(losIdNr))
				FlagKlammerStamm = CBool(oLos.Item("Klammerstamm"))
				' If the whole batch would exceed what the lot still takes, the tree record is
				' split. Only as many trees as fit stay here, at least one, and the rest go into
				' arlModellM3; then the lot is dropped. For example, with 3.0 m³ left, 0.5 m³ per
				' piece, 2 pieces and 5 trees, 5 m³ > 3, so 3 trees stay and 2 are passed on.
				If Volumen_oR_Anzahlstueck > sngLiefermenge Then '"dann wird nur der verbleibende Rest geschnitten
					
					IntZaehl2 = CInt(Int(sngLiefermenge / (oSort.Volumen_oR * oSort.AnzahlStueck)))
					If IntZaehl2 < 1 Then IntZaehl2 = 1
					IntZaehl = (oBaum.Anzahl - IntZaehl2)
					oBaum.Anzahl = IntZaehl2
					oSort.BaumNrAnzahl = IntZaehl2
					iMBaum = Nothing
					iMBaum = oBaum
					iMBaum.Anzahl = IntZaehl
					arlModellM3.Add(iMBaum)
					LosEntfernen(losIdNr, slLosVolumenAkt, tblLosListe) 'an dem Stamm rom nimmer schneiden
				Else
					' Delivered volume is only added when the batch fits. In the split branch the
					' lot is removed instead.
					slLosVolumenAkt.Item(losIdNr) = slLosVolumenAkt.Item(losIdNr) + oSort.AnzahlStueck * oSort.BaumNrAnzahl * oSort.Volumen_oR
				End If
			End If
			
			' Lage depends on FlagSTHStueck and FlagILStueck, which earlier pieces of the same
			' tree set, so the order of calls per tree decides it.
			If oSort.LosSorteID = 1 Then
				oBaum.FlagSTHStueck = True
			ElseIf oSort.LosSorteID = 2 Then
				oBaum.FlagILStueck = True
				If oSort.Laenge <= 7 Then
					If oBaum.FlagSTHStueck Then
						oSort.Lage = 3
					Else
						oSort.Lage = 2
					End If
				Else
					oSort.Lage = 1
				End If
			ElseIf oSort.LosSorteID = 3 Then
				If oBaum.FlagSTHStueck Or oBaum.FlagILStueck Then
					oSort.Lage = 3
				Else
					oSort.Lage = 2
				End If
			End If
			
			oBaum.AnzahlSortimentAkt = CShort(oBaum.AnzahlSortimentAkt + oSort.AnzahlStueck)
			' AnzahlStammholz grows for every kind of lot. KroneIL uses it to hold HKSSorteID 2
			' lots back.
			oBaum.AnzahlStammholz = CShort(oBaum.AnzahlStammholz + oSort.AnzahlStueck)
			
			arlSortenstueckListe.Add(oSort)
			arlSortenstueckListe.TrimToSize()


			If Not FlagKlammerStamm Then
				' Die Schnittstückliste enthält keine Klammerstämme
				arlSchnittstueckListe.Add(oSort)
				arlSchnittstueckListe.TrimToSize()
			Else
				'Nachträglich erkannter Klammetstamm: vorheriges Stück löschen und Klammerstamm hinzufügen
				oSortPrevious = CType(arlSchnittstueckListe.Item(arlSchnittstueckListe.Count - 1), clsGlobal.stcSortiment) 'Simulation eines "New Clsto"
				If oSort.BaumNr = oSortPrevious.BaumNr And oSort.LosNr = oSortPrevious.LosNr And Not FlagKronenstueck Then
					'Bei Klammerstämmen gehören zu jedem Baum und Sortiment mehrere Schnittstücke
					If oSortPrevious.Laenge + oSort.Laenge > sngTransportLaenge + 1 Then
						arlSchnittstueckListe.Add(oSort)
						arlSchnittstueckListe.TrimToSize()
					Else
						' The old entry is removed and the joined one added back, so the list ends
						' with the joined piece.
						arlSchnittstueckListe.RemoveAt(arlSchnittstueckListe.Count - 1)
						oSortPrevious.Volumen_mR = oSortPrevious.Volumen_mR + oSort.Volumen_mR
						oSortPrevious.Volumen_oR = oSortPrevious.Volumen_oR + oSort.Volumen_oR
						oSortPrevious.Laenge = oSortPrevious.Laenge + oSort.Laenge
						' Mean diameters are recomputed from summed volume over summed length. For
						' example, 0.3 + 0.2 m³ over 4 + 3 m gives sqrt(0.5 / 7 / 7.854E-05),
						' about 30.2 cm.
						oSortPrevious.DmmR = CSng(System.Math.Sqrt((oSortPrevious.Volumen_mR / oSortPrevious.Laenge) / 7.85398151E-05))
						oSortPrevious.DmoR = CSng(System.Math.Sqrt((oSortPrevious.Volumen_oR / oSortPrevious.Laenge) / 7.85398151E-05))
						oSortPrevious.DzmR = oSort.DzmR
						oSortPrevious.DzoR = oSort.DzoR
						' -1 marks a joined piece made of differing grades.
						If oSortPrevious.Guete <> oSort.Guete Then oSortPrevious.Guete = -1
						arlSchnittstueckListe.Add(oSortPrevious)
						arlSchnittstueckListe.TrimToSize()
					End If
				Else
					arlSchnittstueckListe.Add(oSort)
					arlSchnittstueckListe.TrimToSize()
				End If

			End If
			
		Catch excep As Exception
			MsgBox("Error: modM4.LosSortimentaufStapel (5 Parameter):" & excep.Message.ToString)
		End Try
		
	End Sub
End Module
