''' <summary>
''' Computes revenues at Los level for one harvest. For each IDBa/IDKollektiv pair of the harvest,
''' StartM5 reads the Los/Guete result rows and their prices. It has ErloesBerechnung work out each
''' row's unit price, volume, net amount, MwSt and Skonto, then writes the rows back through an
''' OleDb adapter. ErloesBerechnung picks the matching price, converts the volume to the price unit
''' and calls FnGetPreisNachAbschlag to apply the Abschlag rows. After every pair has been
''' processed, the collective-level and then the harvest-level result updates run. The shared myHieb
''' holds the harvest being processed.
''' </summary>
Module modM5
    ''' <summary>
    ''' Filled at the start of each StartM5 run with the GueteIDs found for the names C and CGW.
    ''' They stay at their default 0 until then.
    ''' </summary>
    Public mshtGueteID_C As Short
    Public mshtGueteID_CGW As Short
    Sub StartM5(ByVal intHiebID As Integer)

        Dim AktKey As stcKeyKollektiv
        Dim arlKollektivInfo As New ArrayList
        Dim intI As Integer
        Dim intR As Integer
        Dim intK As Integer
        Dim stcBa As New stcBaKollektiv
        Dim rowstkLos As DataRow
        Dim rowStk As DataRow
        Dim shtHiebOptimierungsArtID As Short
        Dim tblStk As DataTable
        Dim arlHolzPreise As ArrayList
        Dim shtLosNrID As Short
        Dim shtGueteID As Short
        Dim cmd As OleDb.OleDbCommand
        Dim sdad As OleDb.OleDbDataAdapter
        Dim cmdb As OleDb.OleDbCommandBuilder
        Dim tblResStk As DataTable
        Dim stcErloesAkt As stcErloes

        Try

            'Initialisierung der Holzsortimente
            modM5.mshtGueteID_C = FnGetGueteIDbyName("C")
            modM5.mshtGueteID_CGW = FnGetGueteIDbyName("CGW")

            ' ReadM1HiebID reads the harvest by the ID set here, and M4_OptimierungsartID is taken
            ' from the result.
            myHieb.HiebID = intHiebID

            ' Information über den Hieb aus der Datenbank holen
            Call ReadM1HiebID(myHieb)

            'Array aus den Klassen holen
            Call ReadM2BaKollInfo(myHieb.HiebID, arlKollektivInfo)

            ' The optimisation type decides in ErloesBerechnung whether prices are applied at all.
            ' Type 2 keeps the row's stored NettoErloes.
            shtHiebOptimierungsArtID = myHieb.M4_OptimierungsartID


            ' Feststellung der Restholzerlöse auf (Los-Ebene)
            Call InsertResZeroErloese(myHieb.HiebID, "ResBaKollHieb")
            ' Both result tables are prepared for the whole harvest before any row is priced.
            Call InsertResZeroErloese(myHieb.HiebID, "ResSorterloes")
            For intI = 0 To arlKollektivInfo.Count - 1

                stcBa = arlKollektivInfo.Item(intI)
                AktKey.IdHieb = myHieb.HiebID
                AktKey.IdBa = stcBa.Ba
                AktKey.IdKollektiv = stcBa.Kollektiv

                tblStk = Nothing
                ' tblStk is reset so the previous collective's table cannot be reused. If the read
                ' leaves it Nothing, the access to Rows throws and the catch ends the run.
                Call ReadM5ResLos(AktKey, tblStk)

                For intR = 0 To tblStk.Rows.Count - 1

                    rowstkLos = tblStk.Rows(intR)
                    shtLosNrID = rowstkLos.Item("IDLosNr")
                    shtGueteID = rowstkLos.Item("GueteID")
                    arlHolzPreise = New ArrayList
                    ' A Los/Guete pair without any price is skipped, so its result rows keep their
                    ' stored values.
                    Call ReadM5Holzpreise(AktKey, shtLosNrID, shtGueteID, arlHolzPreise)
                    If arlHolzPreise.Count > 0 Then

                        tblResStk = Nothing

                        sdad = Nothing
                        cmd = New OleDb.OleDbCommand

                        ' ReadResSortErloes supplies the table together with the adapter that
                        ' filled it. The command builder attached to that adapter gives Update its
                        ' UPDATE command.
                        Call ReadResSortErloes(AktKey, shtLosNrID, shtGueteID, tblResStk, cmd, sdad)
                        cmdb = New OleDb.OleDbCommandBuilder(sdad)

                        For intK = 0 To tblResStk.Rows.Count - 1
                            rowStk = tblResStk.Rows(intK)

                            ' Preis und festmeter berechnen
                            stcErloesAkt = New stcErloes
                            ' A fresh stcErloes for each row means that when no price matches, the
                            ' values written are those of this new instance, not the previous
                            ' row's.
                            Call ErloesBerechnung(AktKey, rowStk, arlHolzPreise, _
                                                  shtHiebOptimierungsArtID, stcErloesAkt)

                            rowStk.BeginEdit()
                            rowStk.Item("BruttoErloes") = stcErloesAkt.BruttoErloes
                            rowStk.Item("NettoErloes") = stcErloesAkt.NettoErloes
                            rowStk.Item("MwSt_Euro") = stcErloesAkt.MwSt
                            rowStk.Item("Skonto") = stcErloesAkt.Skonto
                            rowStk.Item("PreisBetrag") = stcErloesAkt.PreisBetrag
                            rowStk.Item("EinheitMengeID") = stcErloesAkt.EinheitMengeID
                            rowStk.EndEdit()

                        Next intK
                        ' Changes are saved per Los/Guete pair, so rows written before an error
                        ' stay saved when the catch ends the run.
                        sdad.Update(tblResStk)
                        cmd = cmdb.GetUpdateCommand
                    End If
                Next intR
                ' Collective totals are updated only after all of its Los rows are written. The
                ' harvest-level calls after the loop rely on every collective having passed
                ' through here.
                Call InsertEditResBaKollHieb(5, AktKey, stcBa)

            Next intI

            Call InsertEditResBaHieb(5, myHieb.HiebID)
            Call EditResSorterloes(myHieb.HiebID)
        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine _
            & "------------------------------"
            MsgBox(strError)
            Return
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Uses the first entry of arlPreise whose IDGuete equals the row's GueteID or is -1, so list
    ''' order decides between a specific price and an all-Guete price. With no match, oErloes is
    ''' left as passed in.
    ''' </summary>
    Public Sub ErloesBerechnung(ByVal AktKey As stcKeyKollektiv, _
                               ByVal rowstk As DataRow _
        , ByVal arlPreise As ArrayList, ByVal shtHiebOptimierungsArtID As Short, ByRef oErloes As stcErloes)

        Dim sngUmrechAtoB As Single
        Dim i As Integer
        Dim stcPreis As stcHolzpreis
        Dim sngPreisGefunden As Single


        Dim shtBaID As Short
        Dim shtHKSSorteID As Short
        Dim shtGueteID As Short
        Dim shtHKSKlasseID As Short
        Dim shtEinheitPreisVon As Short
        Dim shtEinheitPreisBis As Short
        Dim sngVolEfm_oR As Single
        Dim sngVolEfm_mR As Single
        Dim sngVolEfm_in As Single
        Dim sngBruttoErloes As Single
        Dim shtResMesszahl As Short

        Try

            shtBaID = rowstk.Item("IDBa")
            shtHKSSorteID = rowstk.Item("HKSSorteID")
            shtGueteID = rowstk.Item("GueteID")
            shtHKSKlasseID = rowstk.Item("HKSKlasseID")
            sngVolEfm_oR = rowstk.Item("Vol_EfmoR")
            sngVolEfm_mR = rowstk.Item("Vol_EfmmR")
            shtResMesszahl = rowstk.Item("ResMesszahl")
            ' Despite its name, sngBruttoErloes holds the row's stored NettoErloes, or 0 when that
            ' is null. It is used only under optimisation type 2.
            If Not IsDBNull(rowstk.Item("NettoErloes")) Then
                sngBruttoErloes = rowstk.Item("NettoErloes")
            End If

            For i = 0 To arlPreise.Count - 1

                stcPreis = arlPreise.Item(i)
                If shtGueteID = stcPreis.IDGuete Or stcPreis.IDGuete = -1 Then

                    shtEinheitPreisBis = stcPreis.EinheitMengeID

                    ' gefundenen Preis mit den Volumenwerten zusammen schmeißen
                    If shtHKSSorteID < 5 Then

                        If shtEinheitPreisBis <> 1 Then
                            If shtEinheitPreisBis < 6 Then
                                shtEinheitPreisVon = 1

                                sngUmrechAtoB = FnGetUmrechFaktor( _
                                shtEinheitPreisVon, shtEinheitPreisBis, _
                                ghtBANbLb.Item(shtBaID), ghtBAGewicht.Item(shtBaID), _
                                ghtBAH2oGehaltFrisch.Item(shtBaID), ghtBAH2oGehaltLutro.Item(shtBaID))
                                sngVolEfm_in = sngVolEfm_oR * sngUmrechAtoB

                            Else
                                sngVolEfm_in = sngVolEfm_mR

                            End If
                        Else
                            sngVolEfm_in = sngVolEfm_oR
                        End If

                    Else
                        shtEinheitPreisVon = 6

                        sngUmrechAtoB = FnGetUmrechFaktor( _
                        shtEinheitPreisVon, shtEinheitPreisBis, _
                        ghtBANbLb.Item(shtBaID), ghtBAGewicht.Item(shtBaID), _
                        ghtBAH2oGehaltFrisch.Item(shtBaID), ghtBAH2oGehaltLutro.Item(shtBaID))
                        sngVolEfm_in = sngVolEfm_mR * sngUmrechAtoB

                    End If

                    ' Type 2 keeps the stored net revenue and records a zero price, while MwSt and
                    ' Skonto below are still recomputed from that net value.
                    If shtHiebOptimierungsArtID = 2 Then
                        oErloes.NettoErloes = sngBruttoErloes
                        oErloes.PreisBetrag = 0
                    Else


                        ' Preis holen
                        If stcPreis.FlagDPreis = True Then
                            sngPreisGefunden = stcPreis.DPreis
                        Else
                            sngPreisGefunden = FnGetM5KlPreis(AktKey, stcPreis.IDLosNr, stcPreis.IDGuete, shtHKSKlasseID)
                        End If
                        If shtHKSSorteID = 1 Then
                            ' Preis auf die DB-Messzahl

                            If stcPreis.EinheitErloesID = 2 Then
                                ' Scales the price by ResMesszahl as a percentage, so a price of
                                ' 80 with ResMesszahl 90 becomes 72.
                                sngPreisGefunden = sngPreisGefunden * shtResMesszahl * 0.01
                            End If

                        End If

                        ' The Abschlag rows adjust the unit price before it is multiplied by the
                        ' volume.
                        oErloes.PreisBetrag = FnGetPreisNachAbschlag(AktKey, stcPreis.IDLosNr, stcPreis.IDGuete, shtGueteID, sngPreisGefunden)

                        'Betrag errechnen
                        oErloes.NettoErloes = Math.Round(sngVolEfm_in * oErloes.PreisBetrag, 2)

                    End If

                    ' MwSt berechnen
                    oErloes.MwSt = Math.Round(oErloes.NettoErloes * stcPreis.Mwst_pz * 0.01, 2)
                    ' Worked example: net 100.00 with Mwst_pz 7 gives MwSt 7.00 and gross 107.00.
                    ' Skonto_pz 2 then gives Skonto 2.14 and a final BruttoErloes of 104.86.
                    oErloes.BruttoErloes = oErloes.NettoErloes + oErloes.MwSt
                    ' Skonto abziehen
                    oErloes.Skonto = Math.Round(oErloes.BruttoErloes * stcPreis.Skonto_pz * 0.01, 2)

                    oErloes.BruttoErloes = oErloes.BruttoErloes - oErloes.Skonto
                    ' Stores the price unit so the revenue can be read against the unit the volume
                    ' was converted to.
                    oErloes.EinheitMengeID = stcPreis.EinheitMengeID

                    Exit For
                End If
            Next i

        Catch ex As Exception
            ' After an error the method returns with oErloes partly filled, and StartM5 still
            ' writes those values to the row.
            Dim strError As String
            strError = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine _
            & "------------------------------"
            MsgBox(strError)
            Return
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Applies the Abschlag rows for a Los and price Guete in table order, each changing the
    ''' running price: EHAbschlagID 1 adds a percentage, 2 adds an amount, 3 replaces the price, and
    ''' any other value does nothing. A row counts when its AbZuGuete matches the piece's Guete
    ''' under an all-Guete price, or when its AbZuGuete is -1.
    ''' </summary>
    Private Function FnGetPreisNachAbschlag(ByVal AktKey As stcKeyKollektiv, _
    ByVal IDLosNr As Short, _
    ByVal IDGuetePreis As Short, ByVal IDGueteStk As Short, _
    ByVal Preis As Single) As Single


        Dim row As DataRow
        Dim tblAbschlag As DataTable = Nothing
        Dim intI As Integer
        Dim sngAbZuBetrag As Single
        Dim shtAbZuGuete As Short
        Dim shDMessmethodeID As Short


        Try

            Call ReadM5ZuAbschlag(AktKey, IDLosNr, IDGuetePreis, tblAbschlag)

            For intI = 0 To tblAbschlag.Rows.Count - 1

                row = tblAbschlag.Rows(intI)
                ' Null fields become 0, so a row without EHAbschlagID leaves the price unchanged.
                If Not row.IsNull("Abschlag") Then sngAbZuBetrag = row.Item("Abschlag") Else sngAbZuBetrag = 0
                If Not row.IsNull("AbZuGuete") Then shtAbZuGuete = row.Item("AbZuGuete") Else shtAbZuGuete = 0
                If Not row.IsNull("EHAbschlagID") Then shDMessmethodeID = row.Item("EHAbschlagID") Else shDMessmethodeID = 0
                ' Example: a price of 50, then a 10% row, then a -5 amount row give 55 and then
                ' 50. A later fixed-price row would override both.
                If IDGuetePreis = -1 Then
                    ' Preis für alle Güten
                    If IDGueteStk = shtAbZuGuete Then
                        ' Abschlag
                        Select Case shDMessmethodeID
                            Case 1
                                'in %
                                Preis = Preis + (Preis * sngAbZuBetrag * 0.01)
                            Case 2
                                'Geldwert
                                Preis = Preis + sngAbZuBetrag
                            Case 3
                                'Festpreis
                                Preis = sngAbZuBetrag
                            Case Else
                        End Select

                    End If
                End If

                ' This check is independent of the one above. A row with AbZuGuete -1 applies
                ' under every price, including prices for a single Guete.
                If shtAbZuGuete = -1 Then

                    Select Case shDMessmethodeID
                        Case 1
                            'in %
                            Preis = Preis + (Preis * sngAbZuBetrag * 0.01)
                        Case 2
                            'Geldwert
                            Preis = Preis + sngAbZuBetrag
                        Case 3
                            'Festpreis
                            Preis = sngAbZuBetrag
                        Case Else
                    End Select

                End If
            Next intI
        Catch ex As Exception
            Dim strError As String
            strError = Now.ToLongTimeString & " - Fehler !" & vbNewLine & " Meldung: " & ex.Message & vbNewLine _
            & " Quelle:" & vbTab & ex.Source & vbNewLine _
            & " Methode:" & vbTab & ex.TargetSite.ToString & vbNewLine _
            & " Stack:" & vbNewLine & " Fehler" & ex.StackTrace.ToString() & vbNewLine _
            & "------------------------------"
            MsgBox(strError)
        Finally
            ' Assigned in Finally so the price as adjusted up to an error is still returned. If
            ' ReadM5ZuAbschlag fails outright, that is the unchanged input price.
            FnGetPreisNachAbschlag = Preis
        End Try

    End Function

End Module
