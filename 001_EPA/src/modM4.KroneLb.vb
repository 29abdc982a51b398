' Computes crown-wood figures for a modelled tree in module modM4. KroneLb splits a crown volume
' with bark into a usable part and a residual part. It estimates a mean diameter for each part and
' derives the matching volumes without bark from the squared ratio of the diameters. Its results
' come back through its ByRef parameters. KroneILAnteilGueteD picks a stem section from the tree's
' current height and returns the share of the without-bark volume lying in sections whose quality
' code is 70. Both use libSchaft for stem volumes or diameters, and ghtBARinde to turn the species
' into a bark key.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module modM4
	
	
	Public Function KroneILAnteilGueteD(ByRef b As ModellBaum, ByRef dmmR As Single, ByRef dmoR As Single, ByRef Volum_or As Single, ByRef Volum_mR As Single) As Single
		
		Dim AbsNr, aus As Short
		Dim GueteAnteil1R, sngGAntOR, sngGAntMR, sngWert As Single
		Dim dmSec, sngHoeheAkt_m As Single
		
		
		
		' The Laenge checks below run last, so they override the section-boundary result. For
		' example, with HoeheAkt 5, Laenge_1 4 and Laenge_2 3, the test 5 < 7 sets 2 whatever the
		' sections gave. Heights that equal a boundary exactly match none of the strict tests.
		AbsNr = 2 'Vorbesetzung für die Menge unterhalb von 7 m ( dies ist der Normalfall)
		If b.HoeheAkt < b.Abschnitt(2).HoeheEnde And b.HoeheAkt > b.Abschnitt(1).HoeheEnde Then
			AbsNr = 3
		End If
		
		If b.HoeheAkt < b.Abschnitt(1).HoeheEnde And b.HoeheAkt > b.Abschnitt(0).HoeheEnde Then
			AbsNr = 2
		End If
		
		If b.HoeheAkt < b.Abschnitt(0).HoeheEnde Then
			AbsNr = 1
		End If
		
		
		If b.HoeheAkt < b.Laenge_1 + b.Laenge_2 Then
			AbsNr = 2
		End If
		If b.HoeheAkt < b.Laenge_1 Then
			AbsNr = 1
		End If
		
		Select Case AbsNr
			
			Case 1
				
				AbsNr = 0
				
				' The segment sums start from 0, so a section whose code is not 70 adds nothing.
				' Despite its name, dmSec holds a section end height here.
				If b.Abschnitt(0).Guete = 70 Then
					
					sngHoeheAkt_m = b.HoeheAkt
					dmSec = b.Abschnitt(0).HoeheEnde
					sngGAntMR = libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
					sngGAntOR = libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					
				End If
				If b.Abschnitt(1).Guete = 70 Then
					
					sngHoeheAkt_m = b.Abschnitt(1).HoeheAnfang
					dmSec = b.Abschnitt(1).HoeheEnde
					If sngHoeheAkt_m > 0 Then
						' An end height of 0 means the section is open, so it runs up to
						' HoeheDerbholz.
						If dmSec = 0 Then dmSec = b.HoeheDerbholz
						sngGAntMR = sngGAntMR + libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
						sngGAntOR = sngGAntOR + libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					End If
					
				End If
				
				If b.Abschnitt(2).Guete = 70 And b.Abschnitt(1).HoeheEnde > 0 Then
					
					sngHoeheAkt_m = b.Abschnitt(2).HoeheAnfang
					dmSec = b.Abschnitt(2).HoeheEnde
					If sngHoeheAkt_m > 0 Then
						If dmSec = 0 Then dmSec = b.HoeheDerbholz
						sngGAntMR = sngGAntMR + libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
						sngGAntOR = sngGAntOR + libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					End If
					
				End If
				
				' Volumes are Single, so a zero total volume gives Infinity or NaN here rather
				' than an exception.
				GueteAnteil1R = sngGAntMR / Volum_mR
				sngWert = sngGAntOR / Volum_or
				
			Case 2
				If b.Abschnitt(1).Guete = 70 Then
					sngHoeheAkt_m = b.HoeheAkt
					dmSec = b.Abschnitt(1).HoeheEnde
					If sngHoeheAkt_m > 0 Then
						If dmSec = 0 Then dmSec = b.HoeheDerbholz
						sngGAntMR = libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
						sngGAntOR = libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					End If
					
				End If
				
				' If section 1 was skipped, dmSec is still 0, so this test passes whenever
				' HoeheDerbholz is positive.
				If b.Abschnitt(2).Guete = 70 And dmSec < b.HoeheDerbholz Then
					sngHoeheAkt_m = b.Abschnitt(1).HoeheEnde
					dmSec = b.HoeheDerbholz
					If sngHoeheAkt_m > 0 Then
						sngGAntMR = sngGAntMR + libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
						sngGAntOR = sngGAntOR + libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					End If
					
				End If
				
				GueteAnteil1R = sngGAntMR / Volum_mR
				sngWert = sngGAntOR / Volum_or
				
			Case 3
				
				If b.Abschnitt(2).Guete = 70 Then
					sngHoeheAkt_m = b.HoeheAkt
					dmSec = b.HoeheDerbholz
					If sngHoeheAkt_m > 0 Then
						sngGAntMR = libSchaft.GetSchaftVolSekTeilEfmmR(dmSec, sngHoeheAkt_m, True, False)
						sngGAntOR = libSchaft.GetSchaftVolSekTeilEfmoR(ghtBARinde(b.Ba), dmSec, sngHoeheAkt_m, True, False)
					End If
				End If
				
				GueteAnteil1R = sngGAntMR / Volum_mR
				sngWert = sngGAntOR / Volum_or
				
		End Select
		
		KroneILAnteilGueteD = sngWert
		
	End Function
	
	Public Sub KroneLb(ByRef Volum_mR As Single, ByRef Volum_oR As Single, ByRef voluIL_oR As Single, ByRef voluIL_mR As Single, ByRef voluNV_oR As Single, ByRef voluNV_mR As Single, ByRef dmIL_oR As Single, ByRef dmNV_oR As Single, ByRef dmIL_mR As Single, ByRef dmNV_mR As Single, ByRef b As ModellBaum, ByRef kronenlaenge As Single)
		
		Dim AnteilDmIL_oR_mR, aZopf_R, sngAnteilKrone As Single
		Dim AnteilDmNv_oR_mR, sngHoeheAkt_m, sngHoeheFormel_m, sngHoeheAzopf_m, sngHoeheDerbholz_m As Single
		Dim sngAktZHD_cm, sngDx_R As Single
		
		Dim ba, dBarrinde As Short
		
		Try
			
			' The residual and usable-wood outputs are set only on some branches below, so they are zeroed first
			' so that a caller's old value cannot carry through.
			voluNV_oR = 0
			voluNV_mR = 0
			voluIL_oR = 0
			dmIL_oR = 0
			dmIL_mR = 0
			
			sngHoeheAkt_m = b.HoeheAkt
			
			' The crown length is zero when SL already reaches the HoeheAzopf height.
			If b.SL >= b.HoeheAzopf Then
				kronenlaenge = 0
			Else
				kronenlaenge = b.HoeheAzopf - sngHoeheAkt_m
			End If
			
			
			ba = b.Ba
			dBarrinde = ghtBARinde(ba)
			aZopf_R = b.Azopf
			
			' A crown of 1 m or less counts entirely as residual wood. When Azopf is 8 or less,
			' the residual share stays at 0.
			If kronenlaenge <= 1 Then
				voluNV_mR = Volum_mR
			ElseIf aZopf_R > 8 Then
				sngAnteilKrone = FnFaktorKroneAnteilNV(mNvD, aZopf_R, b.Bhd, ba, b.VolVfm, Volum_mR)
				voluNV_mR = Volum_mR * sngAnteilKrone
			End If
			
			voluIL_mR = Volum_mR - voluNV_mR
			
			sngHoeheFormel_m = sngHoeheAkt_m
			' Below 10% of the tree height, the formula uses 15% of the height. This keeps
			' Hoehe/height bounded and avoids dividing by zero at height 0. For example, with
			' Hoehe 30 and HoeheAkt 2, the formula height is 4.5.
			If sngHoeheFormel_m < b.Hoehe * 0.1 Then
				sngHoeheFormel_m = b.Hoehe * 0.15
			End If
			
			If ghtBAAstdurchmesser(ba) = 1 Then
				sngAktZHD_cm = 8.866 - 0.2721 * sngHoeheFormel_m + 0.2035 * b.Bhd + 0.3546 * b.Hoehe / sngHoeheFormel_m + 1.4139 * sngHoeheFormel_m / b.Bhd
			Else
				sngAktZHD_cm = 6.473 - 0.199 * sngHoeheFormel_m + 0.1578 * b.Bhd + 1.4236 * b.Hoehe / sngHoeheFormel_m
			End If
			sngHoeheAzopf_m = b.HoeheAzopf
			sngHoeheDerbholz_m = b.HoeheDerbholz
			
			'ersten Durchmesser berechnen
			sngDx_R = libSchaft.GetSchaftDx(sngHoeheAkt_m)
			' The crown diameter from the regression may not exceed the stem diameter at the
			' current height.
			If sngAktZHD_cm > sngDx_R Then sngAktZHD_cm = sngDx_R
			
			
			'zuerst Kronenanteil innerhalb der Rinde berechnen
			
			'Derbholz
			If voluIL_mR > 0 Then
				
				If sngHoeheAzopf_m < sngHoeheDerbholz_m Then
					' The mean diameter moves from the regression value toward the stem diameter
					' in proportion to the residual share of the volume.
					dmIL_mR = sngAktZHD_cm + (sngDx_R - sngAktZHD_cm) * (voluNV_mR / (voluIL_mR + voluNV_mR))
				Else
					dmIL_mR = sngAktZHD_cm
				End If
				
				' KronenNutzungsGrad is a percentage. For example, with Volum 1.0, residual 0.2
				' and a grade of 75, usable wood becomes 0.6 and residual 0.4.
				voluIL_mR = voluIL_mR * b.KronenNutzungsGrad * 0.01
				voluNV_mR = Volum_mR - voluIL_mR
				
				If sngDx_R > dmIL_mR Then
					' The diameter then closes 25% of the unused-percentage share of its gap to
					' the stem diameter. With a grade of 75 and a 10 cm gap, it rises by 0.625 cm.
					dmIL_mR = dmIL_mR + (sngDx_R - dmIL_mR) * 0.25 * (100 - b.KronenNutzungsGrad) * 0.01
				End If
				
				'm rinde
				dmIL_oR = libRinde.DuOhneRinde_cm(System.Convert.ToInt32(dBarrinde), b.Hoehe, sngHoeheAzopf_m, dmIL_mR)
				
				' Volume scales with the cross-section, so the bark factor is the squared diameter
				' ratio. For example, 18 cm over 20 cm gives 0.81.
				AnteilDmIL_oR_mR = (dmIL_oR * dmIL_oR) / (dmIL_mR * dmIL_mR)
				
				voluIL_oR = voluIL_mR * AnteilDmIL_oR_mR
				
			End If
			
			'Nebennutzung
			If voluNV_mR > 0 Then
				If sngHoeheAzopf_m < sngHoeheDerbholz_m Then
					' The residual diameter moves down toward the module-level
					' sngDerbholzgrenze_cmmR in proportion to the usable share of the volume.
					dmNV_mR = sngAktZHD_cm - (sngAktZHD_cm - sngDerbholzgrenze_cmmR) * (voluIL_mR / (voluIL_mR + voluNV_mR))
				Else
					dmNV_mR = sngAktZHD_cm
				End If
				
				'0 rinde
				dmNV_oR = libRinde.DuOhneRinde_cm(System.Convert.ToInt32(dBarrinde), b.Hoehe, sngHoeheDerbholz_m, dmNV_mR)
				
				AnteilDmNv_oR_mR = (dmNV_oR * dmNV_oR) / (dmNV_mR * dmNV_mR)
				voluNV_oR = voluNV_mR * AnteilDmNv_oR_mR
			End If
			
		Catch excep As Exception
			' After an error, the outputs keep whatever values they had reached so far.
			MsgBox("Error: modM4.KroneLb :" & excep.Message.ToString)
		End Try
	End Sub

End Module
