' Handles a tree model that is cut upward from its current height HoeheAkt, through quality
' sections (Abschnitt) bounded by HoeheAnfang and HoeheEnde. FnAktuellerGueteAbschnittIndex finds
' the section that holds HoeheAkt. Abschnittsrest and GuetegrenzenVerschieben use that section to
' book leftover pieces or move section boundaries. FnLaengeSortiment and FnLaengenZugabe derive a
' piece length and its allowance from a lot row, and SetSortiment fills that piece's diameters,
' volumes and classes. FnLosMinimasErreicht checks each lot's collected volume against its
' minimum. Every routine except KurzholzAbschneiden shows exceptions in a message box and then
' returns the value it holds at that point.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Module modM4
	
	''' <summary>
	''' Lots with IDLosNr 0 or below, or with no positive MengeMin, are skipped. The first lot whose
	''' volume is below its minimum is removed through LosEntfernen, and the function returns False
	''' at once. So each call drops at most one lot. Example: MengeMin 5 and a current volume of 3.2
	''' remove the lot.
	''' </summary>
	Public Function FnLosMinimasErreicht(ByRef tblLosliste As DataTable, ByRef slLosVolumenAkt As SortedList) As Boolean
		Dim b_ret As Boolean = True ' Entscheidung wird teilweise ueber IF Anweisung gesetzt

		Try
			Dim i As Short
			Dim sngVolAkt As Single
			Dim sngMengMin As Single
			Dim drLos As System.Data.DataRow
			Dim rows() As DataRow
			Dim row As DataRow

			rows = tblLosliste.Select()
			For Each row In rows
				drLos = row
				i = drLos("IDLosNr")
				If i > 0 Then
					sngMengMin = drLos("MengeMin")
					If sngMengMin > 0 Then
						' The SortedList is keyed by lot number. A missing key yields Nothing,
						' which becomes 0 here, so a lot with no volume entry counts as below its
						' minimum.
						sngVolAkt = slLosVolumenAkt(i)
						If sngVolAkt < sngMengMin Then
							LosEntfernen(i, slLosVolumenAkt, tblLosliste)
							b_ret = False
							Exit For
						Else
						End If
					End If
				End If

			Next row
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
		Finally

		End Try
		' After an exception, the True default is returned.
		Return b_ret
	End Function
	
	
	''' <summary>
	''' AbschnittAkt is set to the section holding HoeheAkt. The routine acts only when HoeheAkt
	''' lies below the end of the passed section and the found section is not the last. Example:
	''' HoeheAkt 7.3, section end 8.0, Guete 2 against 1 for the next section gives 0.7 m of short
	''' wood and HoeheAkt 8.0. With Guete 1 against 2, the boundary moves down to 7.3 instead.
	''' </summary>
	Sub Abschnittsrest(ByVal IndexAktuellerAbschnitt As Short, ByRef oBaum As clsGlobal.ModellBaum, ByRef slLosVolumenAkt As SortedList) ' 5.2.09
		Try
			Dim idxAbsAkt As Short
			Dim idxGueteAbs As Short
			
			idxAbsAkt = IndexAktuellerAbschnitt
			idxGueteAbs = FnAktuellerGueteAbschnittIndex(oBaum, idxAbsAkt)
			oBaum.AbschnittAkt = idxGueteAbs
			
			If oBaum.HoeheAkt < oBaum.Abschnitt(idxAbsAkt).HoeheEnde AndAlso idxGueteAbs < oBaum.AnzahlGueteAbschnitte - 1 Then
				
				If oBaum.Abschnitt(idxAbsAkt).Guete > oBaum.Abschnitt(idxAbsAkt + 1).Guete Then
					' The short-wood length runs from HoeheAkt to the end of the passed section,
					' not the found one.
					KurzholzAbschneiden(oBaum, oBaum.Abschnitt(idxAbsAkt).HoeheEnde - oBaum.HoeheAkt, AktuellerKey)
					oBaum.HoeheAkt = oBaum.Abschnitt(idxGueteAbs).HoeheEnde

				Else
					oBaum.Abschnitt(idxGueteAbs).HoeheEnde = Math.Round(oBaum.HoeheAkt, 2)
					oBaum.Abschnitt(idxGueteAbs + 1).HoeheAnfang = Math.Round(oBaum.HoeheAkt, 2)
				End If
			Else
			End If
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
		Finally

		End Try
	End Sub
	
	''' <summary>
	''' Books the piece of the given length from HoeheAkt up as short wood: over 0.5 m with
	''' LosNr -2, otherwise -3. Used by Abschnittsrest and by modOptimierung for the wood below
	''' a piece that starts higher up.
	''' </summary>
	Sub KurzholzAbschneiden(ByRef oBaum As clsGlobal.ModellBaum, ByVal sngLaenge As Single, ByRef Key As clsGlobal.stcKeyKollektiv)
		Dim oSort As New clsGlobal.stcSortiment
		oSort.Laenge = sngLaenge
		If oSort.Laenge > 0.5 Then
			oSort.LosNr = -2
		Else
			oSort.LosNr = -3
		End If
		oSort.LosSorteID = 4
		oSort.Guete = 0
		oSort.AnzahlStueck = 1
		oSort.AnzahlStueckLang = 1
		oSort.KurzHolz = True
		' Diameters and volumes are filled in before the piece is put onto the stack.
		SetSortimentXholzVolDu(oBaum, oSort)
		SortimentaufStapel(oSort, oBaum, Key)
	End Sub
	
	''' <summary>
	''' Scans upward from the given index for the first section whose end is at or above HoeheAkt,
	''' so a height exactly on a boundary belongs to the lower section. Example: ends 4.0, 8.0 and
	''' 12.0 with HoeheAkt 8.0 give 1. If no section matches, or an exception occurs, the unset
	''' local 0 is returned.
	''' </summary>
	Public Function FnAktuellerGueteAbschnittIndex(ByRef oBaum As clsGlobal.ModellBaum, ByVal IndexAbschnittMomentan As Short) As Short ' 29.6.06
		Dim GueteAbschnIndexAkt As Short
		Dim i As Short
		Dim idxAbschnAkt As Short

		Try
			idxAbschnAkt = IndexAbschnittMomentan

			'===== '18.9.13
			For i = idxAbschnAkt To oBaum.AnzahlGueteAbschnitte - 1
				If oBaum.HoeheAkt <= oBaum.Abschnitt(i).HoeheEnde Then
					GueteAbschnIndexAkt = i
					Exit For
				Else
				End If
			Next i
			'========
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
		Finally
			FnAktuellerGueteAbschnittIndex = GueteAbschnIndexAkt
		End Try
	End Function
	
	''' <summary>
	''' Finds the section holding HoeheAkt minus the allowance, then raises that section's end and
	''' every later section's end by the allowance, capped at HoeheAzopf. Each later section's start
	''' is raised by the same amount without a cap. Example: allowance 0.1, HoeheAkt 6.1, ends
	''' 4.0/8.0/12.0 and HoeheAzopf 11.5 give ends 4.0/8.1/11.5.
	''' </summary>
	Sub GuetegrenzenVerschieben(ByVal Laengenzugabe As Single, ByVal AktuGueteAbschnittIndex As Short, ByRef oBaum As clsGlobal.ModellBaum)
		Dim i_start As Short
		Dim i_gefunden As Short

		Try
			Dim i As Short
			Dim sngHoeheSort As Single
			Dim sngHoeheEnde As Single
			Dim sngHoeheNeu As Single

			i_start = AktuGueteAbschnittIndex

			'---------- Find Start-Index at which drop is positioned '18.9.13
			For i = i_start To oBaum.AnzahlGueteAbschnitte - 1
				sngHoeheSort = Math.Round(oBaum.HoeheAkt - Laengenzugabe, 2)
				sngHoeheEnde = oBaum.Abschnitt(i).HoeheEnde
				If sngHoeheSort <= sngHoeheEnde Then
					i_gefunden = i
					Exit For
				End If
			Next i

			'-------- correction of quality group boundaries '18.9.13
			If i_gefunden < oBaum.AnzahlGueteAbschnitte - 1 Then
				For i = i_gefunden To oBaum.AnzahlGueteAbschnitte - 1
					sngHoeheNeu = Math.Round(oBaum.Abschnitt(i).HoeheEnde + Laengenzugabe, 2)
					If sngHoeheNeu > oBaum.HoeheAzopf Then
						sngHoeheNeu = oBaum.HoeheAzopf
					End If
					oBaum.Abschnitt(i).HoeheEnde = sngHoeheNeu
					If i < oBaum.AnzahlGueteAbschnitte - 1 Then
						oBaum.Abschnitt(i + 1).HoeheAnfang = Math.Round(oBaum.Abschnitt(i + 1).HoeheAnfang + Laengenzugabe, 2)
					End If
				Next i
			End If
			'=========
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
		Finally

		End Try
	End Sub
	
    ''' <summary>
    ''' Describes a piece of the given length starting at HoeheAkt. Its quality is raised to at
    ''' least the lot's GuetevonID. Mid diameters, with and without bark, are taken at half the
    ''' length. Top diameters are taken at the full length. Volumes come from the mid diameters.
    ''' </summary>
    Sub SetSortiment(ByVal laenge As Single, ByVal Guete As Short, ByRef oLos As DataRow, ByRef b As clsGlobal.ModellBaum, ByRef oSort As clsGlobal.stcSortiment) ' 5.2.09

        Try
            Dim sngDuR As Single
            Dim sngDmmR As Single
            Dim sngHoeheRef As Single
            Dim sngBaRef As Short
            Dim sngWaldrundung As Single
            Dim idHKS As Short

            idHKS = CShort(oLos("HKSSorteID"))
            oSort.BaumNr = b.BaumNr
            If Guete < oLos("GuetevonID") Then
                oSort.Guete = CShort(oLos("GuetevonID"))
            Else
                oSort.Guete = Guete
            End If
            oSort.LosNr = CShort(oLos("IDLosNr"))
            oSort.Laenge = laenge
            oSort.BaumNrAnzahl = b.Anzahl
            oSort.AnzahlStueck = 1
            oSort.KurzHolz = CBool(oLos("Kurzholz"))


            '-------- Starkes Ende
            sngBaRef = b.Ba
            sngHoeheRef = b.HoeheAkt + oSort.Laenge * 0.5
            sngDmmR = libSchaft.GetSchaftDx(sngHoeheRef)
            sngWaldrundung = FnWaldRundung(True, sngDmmR, idHKS)
            oSort.DmmR = sngWaldrundung
            oSort.Volumen_mR = libSchaft.GetSchaftVolumen(oSort.Laenge, oSort.DmmR)
            ' ghtBARinde maps b.Ba to the integer that DuOhneRinde_cm needs for the bark
            ' deduction.
            sngWaldrundung = libRinde.DuOhneRinde_cm(Convert.ToInt32(ghtBARinde.Item(sngBaRef)), b.Hoehe, sngHoeheRef, sngDmmR)
            sngWaldrundung = FnWaldRundung(True, sngWaldrundung, idHKS)

            oSort.DmoR = sngWaldrundung
            oSort.Volumen_oR = libSchaft.GetSchaftVolumen(oSort.Laenge, oSort.DmoR)
            sngHoeheRef = b.HoeheAkt + oSort.Laenge
            sngDuR = libSchaft.GetSchaftDx(sngHoeheRef)
            oSort.DzmR = FnWaldRundung(False, sngDuR, idHKS)

            oSort.DzoR = libRinde.DuOhneRinde_cm(Convert.ToInt32(ghtBARinde.Item(sngBaRef)), b.Hoehe, sngHoeheRef, sngDuR)
            oSort.DzoR = FnWaldRundung(False, oSort.DzoR, idHKS)

            '-------- ESTKLasse
            '--------- HKSKLasse
            If idHKS = 1 Then
                oSort.ESTKlasse = FnGetIdEST(oSort.DmoR, arlESTklassen)
                oSort.HKSKlasse = FnGetIdHKS(oSort.DmmR, oSort.DmoR, arlHKSklassen)
            End If

            '-------- Zugabe
            If IsDBNull(oLos("ZugBezGrID")) = False AndAlso oLos("ZugBezGrID") <> 1 Then
                '====== 5.2.09
                oSort.Volumen_mR = oSort.Volumen_mR * (100 - oLos("ZugabeWert")) * 0.01
                oSort.Volumen_oR = oSort.Volumen_oR * (100 - oLos("ZugabeWert")) * 0.01
                '=======
            End If

            '------- Ende
        Catch ex As Exception
            Dim meldung As String
            meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
            MsgBox(meldung)
        Finally

        End Try
    End Sub
	
	''' <summary>
	''' Returns an allowance in metres only for ZugBezGrID 1, and 0 otherwise. The unit "cm" is
	''' matched ignoring case and blanks, and converts ZugabeWert from cm to m. Any other unit
	''' treats ZugabeWert as a percentage of Laenge, with ZugabeMin_cm as a floor. Example: Laenge 5
	''' with 2 % gives 0.10 m, raised to 0.15 by a 15 cm minimum.
	''' </summary>
	Public Function FnLaengenZugabe(ByRef oLos As DataRow, ByVal Laenge As Single) As Single
		Dim sngZugabe As Single
		
		sngZugabe = 0
		
		Try
			If IsDBNull(oLos.Item("ZugBezGrID")) = False Then
				If oLos.Item("ZugBezGrID") = 1 Then
					
					If LCase(Trim(oLos.Item("ZugabeEinheit"))) = "cm" Then
						sngZugabe = oLos.Item("ZugabeWert") * 0.01
					Else
						sngZugabe = Laenge * oLos.Item("ZugabeWert") * 0.01
						If oLos("ZugabeMin_cm") > 0 Then
							If sngZugabe < oLos("ZugabeMin_cm") * 0.01 Then
								sngZugabe = CSng(oLos("ZugabeMin_cm")) * 0.01F
							End If
						End If
					End If
				End If
			Else
			End If
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
			
		Finally
			FnLaengenZugabe = sngZugabe
		End Try
	End Function
	
	''' <summary>
	''' Starts with the length to the end of the current section. It extends through later sections
	''' while their Guete lies between the current section's Guete and the lot's GuetevonID, and
	''' stops at the first that does not.
	''' </summary>
	Public Function FnLaengeSortiment(ByRef oLos As DataRow, ByRef oBaum As clsGlobal.ModellBaum, ByVal nAktuAbs As Short) As Single ' 5.2.09
		Dim i As Short
		Dim idx As Short
		Dim sngLaenge As Single

		idx = nAktuAbs
		Try
			sngLaenge = oBaum.Abschnitt(idx).HoeheEnde - oBaum.HoeheAkt

			For i = idx + 1 To oBaum.AnzahlGueteAbschnitte - 1
				If oBaum.Abschnitt(i).Guete >= oBaum.Abschnitt(idx).Guete And oBaum.Abschnitt(i).Guete <= oLos("GuetevonID") Then
					sngLaenge = oBaum.Abschnitt(i).HoeheEnde - oBaum.HoeheAkt
				Else
					Exit For
				End If
			Next i

			' A piece reaching HoeheAzopf is shortened by 1 % so that it ends just below it.
			If Math.Round(oBaum.HoeheAkt + sngLaenge, 2) >= Math.Round(oBaum.HoeheAzopf, 2) Then ' 27.11.09
				sngLaenge = sngLaenge * 0.99
			End If
			' Pieces more than 1 m over the transport length let FnRestStueckOptimum choose a
			' length when the lot's minimum length is at most 4 m. Anything still more than 1 m
			' over is cut to the transport length. Example: transport length 20 cuts 21.5 to 20
			' but leaves 20.8.
			If sngLaenge > sngTransportLaenge + 1 And oLos("LaengeMin_m") <= 4 Then
				sngLaenge = FnRestStueckOptimum(oLos, oBaum, sngLaenge)
			End If

			If sngLaenge > sngTransportLaenge + 1 Then
				sngLaenge = sngTransportLaenge
			End If
		Catch ex As Exception
			Dim meldung As String
			meldung = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message() & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & " Methode:" & vbTab & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString()
			MsgBox(meldung)
		Finally
			FnLaengeSortiment = sngLaenge
		End Try
	End Function
	
	
End Module
