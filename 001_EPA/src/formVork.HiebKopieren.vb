' Copies one complete Hieb record inside a single database transaction on the shared
' clsDbEPA.DBConnection1. It inserts a new header row into M1HiebID, then copies each dependent
' row of the M2 to M6 tables. The source key is the form's intcopyhieb and the new key is inthieb.
' The header takes year, variant, origin, FB number and Hieb values from the form's controls
' instead of the source. The form caption (Me.Text) picks the variant: "Modelldefinition" marks
' the copy as a model and ticks cbModell, and only "Vorkalkulation" also copies M2BHD and M2Hoehe.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after every INSERT has run and the transaction has committed. On any
    ''' exception it shows the message, rolls back and returns False. It does not check that the
    ''' source exists: if no row has IDHieb = intcopyhieb, each INSERT ... SELECT adds zero rows and
    ''' the function still returns True.
    ''' </summary>
    Private Function copyhieb(ByVal intvonhiebID As Integer, ByVal intzuhiebID As Integer) As Boolean
        ' The shared connection is opened only when it is closed and is left open afterwards,
        ' because the Finally block disposes only the command and the transaction.
        If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()

        'Die Transaktion starten/erzeugen
        Dim DBTrans As OleDb.OleDbTransaction = clsDbEPA.DBConnection1.BeginTransaction()

        'Das Command-Objekt starten/erzeugen und der Transaktion zuordnen
        Dim DBCommand As OleDb.OleDbCommand = clsDbEPA.DBConnection1.CreateCommand()
        ' OleDb refuses to run a command on a connection that has a pending local transaction
        ' unless the command's Transaction is set to it. This binding puts every statement below
        ' into one unit of work, and the single command object is reused for all of them.
        DBCommand.Transaction = DBTrans

        ' Starts as False so that every path that misses the Commit, including any exception,
        ' reports failure to the caller.
        copyhieb = False
        Try
            ' The column list and the SELECT list pair up by position: IDHieb gets inthieb,
            ' IDHerkunft and IDFBNummer get the first two ? markers, Jahr gets CInt(txtJahr.Text),
            ' Hieb gets the third ?, Variante gets intMPVariante, FaName and FbName get the fourth
            ' and fifth ?, EinKZ gets 0, changeable gets clsDbEPA.intTrue, and the rest come from
            ' the source row. Adding a column needs matching edits in both lists. A year text such
            ' as "20a" makes CInt throw before any statement runs, which lands in the Catch.
            Lib_global.strsql = "INSERT INTO M1HiebID ( IDHieb, IDHerkunft, IDFBNummer, Jahr, Hieb, " & _
                                          "Variante, IDKalkulationsart, VarInfo, Datenstand, " & _
                                          "FaName, FbName, Betriebsklasse, Distr, Abt, Be, Teilflaeche, " & _
                                          "Revier, DringID, NutzartID, Hiebsflaeche_ha, Selbstwerber, " & _
                                          "M2_ErhebungsArtID, M2_AnzProbe, M2_StichprobeFormID, " & _
                                          "M2_Groesse, M4_OptimierungsartID, M4_SortierungsartID, " & _
                                          "M4_EnergieHolzFlag, WZKZ, " & _
                                          "UID, GesperrtU, StatusID, IDHiebsblock, EinKZ, changeable, " & _
                                          "BPKZ,  ModellHiebID, ModellKennung, ModellSortierung, " & _
                                          "SerieSortKZ, ModellPartner, Modell )" & _
                      "SELECT " & inthieb & ", ?, ?," & _
                                  CInt(txtJahr.Text) & ", ?, " & intMPVariante & ", " & _
                      "M1HiebID.IDKalkulationsart, M1HiebID.VarInfo, M1HiebID.Datenstand, ?, ?, " & _
                      "M1HiebID.Betriebsklasse, M1HiebID.Distr, M1HiebID.Abt, M1HiebID.Be, M1HiebID.Teilflaeche, " & _
                      "M1HiebID.Revier, M1HiebID.DringID, M1HiebID.NutzartID, M1HiebID.Hiebsflaeche_ha, M1HiebID.Selbstwerber, " & _
                      "M1HiebID.M2_ErhebungsArtID, M1HiebID.M2_AnzProbe, M1HiebID.M2_StichprobeFormID, " & _
                      "M1HiebID.M2_Groesse, M1HiebID.M4_OptimierungsartID, M1HiebID.M4_SortierungsartID, " & _
                      "M1HiebID.M4_EnergieHolzFlag, M1HiebID.WZKZ, " & _
                      "M1HiebID.UID, M1HiebID.GesperrtU, M1HiebID.StatusID, M1HiebID.IDHiebsblock, 0, " & _
                      clsDbEPA.intTrue & ", M1HiebID.BPKZ, M1HiebID.ModellHiebID, M1HiebID.ModellKennung, " & _
                      "M1HiebID.ModellSortierung, M1HiebID.SerieSortKZ, M1HiebID.ModellPartner, "

            ' The SELECT text ends with a trailing comma, so exactly one expression must be
            ' appended here for the Modell column: intTrue in the model-definition form, otherwise
            ' the source row's own Modell value.
            If Me.Text = "Modelldefinition" Then
                Lib_global.strsql = Lib_global.strsql & clsDbEPA.intTrue
            Else : Lib_global.strsql = Lib_global.strsql & "M1HiebID.Modell"
            End If

            ' Every M1HiebID row whose IDHieb equals intcopyhieb is copied. Both keys are
            ' concatenated into the text as numbers, while the user-chosen values go through
            ' parameters.
            Lib_global.strsql = Lib_global.strsql & " FROM M1HiebID WHERE ((M1HiebID.IDHieb)= " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            ' OleDb binds ? markers by position and ignores the @ names, so these five calls must
            ' stay in the same order as the markers: IDHerkunft, IDFBNummer, Hieb, FaName, FbName.
            ' Swapping the two Text lines would, for example, store the ucbFB text in FaName. Each
            ' combo supplies its Value for the ID column and its displayed Text for the name
            ' column.
            DBCommand.Parameters.AddWithValue("@IDHerkunft", ucbAdr.Value)
            DBCommand.Parameters.AddWithValue("@IDFBNummer", ucbFB.Value)
            DBCommand.Parameters.AddWithValue("@Hieb", uceHieb.Value)
            DBCommand.Parameters.AddWithValue("@FaName", ucbAdr.Text)
            DBCommand.Parameters.AddWithValue("@FbName", ucbFB.Text)
            DBCommand.ExecuteNonQuery()
            ' The remaining statements have no markers and reuse this command, so the five header
            ' values are removed before the command is used again.
            DBCommand.Parameters.Clear()

            ' Each block from here on follows one pattern: copy all rows of one table whose IDHieb
            ' is intcopyhieb and replace only IDHieb with inthieb. Sub-keys such as IDBa and
            ' IDKollektiv are kept unchanged, so a source row (intcopyhieb, IDBa 3) becomes
            ' (inthieb, IDBa 3), and the copied rows keep the same key matches with one another as
            ' in the source. A table with no rows for the source adds nothing and raises no error.
            Lib_global.strsql = "INSERT INTO M2BaInfo ( IDHieb, IDBa, Bemerkung, Datenstand, fmSTH, fmRest, " & _
                                      "WZGes, Gesamt_Stck, mBHDArith_cmmR ) " & _
              "SELECT " & inthieb & ", M2BaInfo.IDBa, M2BaInfo.Bemerkung, " & _
                          "M2BaInfo.Datenstand, M2BaInfo.fmSTH, M2BaInfo.fmRest, M2BaInfo.WZGes, M2BaInfo.Gesamt_Stck, M2BaInfo.mBHDArith_cmmR " & _
              "FROM M2BaInfo WHERE ((M2BaInfo.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Copies the per-IDBa, per-IDKollektiv settings, including all M3_ columns, unchanged
            ' apart from IDHieb.
            Lib_global.strsql = "INSERT INTO M2BaKollInfo ( IDHieb, IDBa, IDKollektiv, EKluppe, " & _
                                      "SchaetzartID, VerteilungsbreiteID, KurvenNr, BHDVonBis, BHDAbrundenID, " & _
                                      "HoehenArtID, mBHD_cmmR, mHoehe_m, HStufeID, FStufeID, SLaenge, " & _
                                      "EinheitSLID, Aushieb, EinheitAushiebID, MessHoehe_m, " & _
                                      "M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, M3_KbruchAnt_pz, M3_BHDMin_cmmR, M3_AzopfMin_cmmR, " & _
                                      "M3_BHDMax_cmmR, M3_AzopfMax_cmmR, M3_TLaenge_m, M3_KroneNutz_pz, M3_GueteLaengeID, BHDvon, BHDbis ) " & _
            "SELECT " & inthieb & ",  M2BaKollInfo.IDBa, M2BaKollInfo.IDKollektiv, M2BaKollInfo.EKluppe, " & _
                        "M2BaKollInfo.SchaetzartID, M2BaKollInfo.VerteilungsbreiteID, M2BaKollInfo.KurvenNr, M2BaKollInfo.BHDVonBis, M2BaKollInfo.BHDAbrundenID, " & _
                        "M2BaKollInfo.HoehenArtID, M2BaKollInfo.mBHD_cmmR, M2BaKollInfo.mHoehe_m, M2BaKollInfo.HStufeID, M2BaKollInfo.FStufeID, M2BaKollInfo.SLaenge, " & _
                        "M2BaKollInfo.EinheitSLID, M2BaKollInfo.Aushieb, M2BaKollInfo.EinheitAushiebID, M2BaKollInfo.MessHoehe_m, M2BaKollInfo.M3_XholzBHD_cmmR, " & _
                        "M2BaKollInfo.M3_XholzAnteil_pz, M2BaKollInfo.M3_XholzLaenge_m, M2BaKollInfo.M3_KbruchAnt_pz, M2BaKollInfo.M3_BHDMin_cmmR, M2BaKollInfo.M3_AzopfMin_cmmR, " & _
                        "M2BaKollInfo.M3_BHDMax_cmmR, M2BaKollInfo.M3_AzopfMax_cmmR,  M2BaKollInfo.M3_TLaenge_m, M2BaKollInfo.M3_KroneNutz_pz, M2BaKollInfo.M3_GueteLaengeID, M2BaKollInfo.BHDvon, M2BaKollInfo.BHDbis " & _
            "FROM M2BaKollInfo WHERE ((M2BaKollInfo.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()
            ' Only the "Vorkalkulation" caption copies these two tables, so copies made from
            ' "Modelldefinition" or any other caption get no M2BHD or M2Hoehe rows. M3GueteBHD
            ' below, which also carries IDBHD, is copied in every mode.
            If Me.Text = "Vorkalkulation" Then
                Lib_global.strsql = "INSERT INTO M2BHD ( IDHieb, IDBa, IDKollektiv, BHD_cmmR, Anzahl, " & _
                                          "AstfreieSL_m ) " & _
              "SELECT " & inthieb & ", M2BHD.IDBa, M2BHD.IDKollektiv, M2BHD.BHD_cmmR, M2BHD.Anzahl, M2BHD.AstfreieSL_m " & _
              "FROM M2BHD WHERE ((M2BHD.IDHieb)= " & intcopyhieb & ")"
                DBCommand.CommandText = Lib_global.strsql
                DBCommand.ExecuteNonQuery()

                ' IDBHD and BHD_cmmR are copied as they are, so each height row keeps the same
                ' IDBHD value it had under the source Hieb.
                Lib_global.strsql = "INSERT INTO M2Hoehe ( IDHieb, IDBa, IDKollektiv, IDBHD, BHD_cmmR, Hoehe_m ) " & _
              "SELECT " & inthieb & ", M2Hoehe.IDBa, M2Hoehe.IDKollektiv, M2Hoehe.IDBHD, M2Hoehe.BHD_cmmR, M2Hoehe.Hoehe_m " & _
              "FROM M2Hoehe WHERE ((M2Hoehe.IDHieb)= " & intcopyhieb & ")"
                DBCommand.CommandText = Lib_global.strsql
                DBCommand.ExecuteNonQuery()
            End If

            ' This block and every block after it run for every caption.
            Lib_global.strsql = "INSERT INTO M3GueteBHD ( IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual ) " & _
              "SELECT " & inthieb & ", M3GueteBHD.IDBa, M3GueteBHD.IDKollektiv, M3GueteBHD.IDBHD, M3GueteBHD.IDHerkunft, M3GueteBHD.IDGQual " & _
              "FROM M3GueteBHD WHERE ((M3GueteBHD.IDHieb)= " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            Lib_global.strsql = "INSERT INTO M3GueteStamm ( IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, " & _
                                         "StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 ) " & _
            "SELECT  " & inthieb & ",  M3GueteStamm.IDBa, M3GueteStamm.IDKollektiv, M3GueteStamm.IDBHD, M3GueteStamm.IDGueteKoll, " & _
                        "M3GueteStamm.StammAnt_pz, M3GueteStamm.GueteID1, M3GueteStamm.Laenge1_m, M3GueteStamm.GueteID2, M3GueteStamm.Laenge2_m, M3GueteStamm.GueteID3 " & _
            "FROM M3GueteStamm WHERE ((M3GueteStamm.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            Lib_global.strsql = "INSERT INTO M3GueteIL ( IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, " & _
                                      "IDHerkunft, IDGQual ) " & _
            "SELECT  " & inthieb & ", M3GueteIL.IDBa, M3GueteIL.IDKollektiv, M3GueteIL.IDGuete, M3GueteIL.StammAnt_pz, M3GueteIL.IDHerkunft, M3GueteIL.IDGQual " & _
            "FROM M3GueteIL WHERE ((M3GueteIL.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Rows here are keyed by IDBaGr instead of IDBa and IDKollektiv, and only IDHieb
            ' changes.
            Lib_global.strsql = "INSERT INTO M4EnergieHolzNutzung ( IDHieb, IDBaGr, DerbholzNutz_pz, " & _
                                         "ReisigNutz_pz, Dmax_cmmR ) " & _
              "SELECT " & inthieb & ", M4EnergieHolzNutzung.IDBaGr, M4EnergieHolzNutzung.DerbholzNutz_pz, M4EnergieHolzNutzung.ReisigNutz_pz, " & _
                          "M4EnergieHolzNutzung.Dmax_cmmR " & _
              "FROM M4EnergieHolzNutzung WHERE ((M4EnergieHolzNutzung.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' IDLosNr is copied unchanged. The M5 price tables and M6TeilarbeitLos below also
            ' carry IDLosNr unchanged, so rows that matched on it under the source still match
            ' under inthieb.
            Lib_global.strsql = "INSERT INTO M4Los ( IDHieb, IDBa, IDKollektiv, IDLosNr, Sortiment, HKSSorteID, Prioritaet, GuetevonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, " & _
                      "Baumfallende, KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezGrID, ZugabeWert, ZugabeEinheit, ZugabeMin_cm, LaengeRund_m, BHDMin_cm, " & _
                      "BHDMax_cm, DmDzmRind, DfMin_cm, DfMax_cm, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, Mittenring, Vermessen, Abgelaengt, " & _
                      "Gesetzt, Abgelegt, EinheitMengeID, MengeMin, MengeMax, IDSortiment ) " & _
              "SELECT " & inthieb & ", M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr, M4Los.Sortiment, M4Los.HKSSorteID, M4Los.Prioritaet, M4Los.GuetevonID, M4Los.GueteBisID, M4Los.NaechstAbschnittGute, M4Los.Klammerstamm, " & _
                          "M4Los.Baumfallende, M4Los.KranBaum, M4Los.KranWipfel, M4Los.LaengeMin_m, M4Los.LaengeMax_m, M4Los.ZugBezGrID, M4Los.ZugabeWert, M4Los.ZugabeEinheit, M4Los.ZugabeMin_cm, M4Los.LaengeRund_m, M4Los.BHDMin_cm, " & _
                          "M4Los.BHDMax_cm, M4Los.DmDzmRind, M4Los.DfMin_cm, M4Los.DfMax_cm, M4Los.DmMin_cm, M4Los.DmMax_cm, M4Los.DzMin_cm, M4Los.DzMax_cm, M4Los.Entrindet, M4Los.Mittenring, M4Los.Vermessen, M4Los.Abgelaengt, " & _
                          "M4Los.Gesetzt, M4Los.Abgelegt, M4Los.EinheitMengeID, M4Los.MengeMin, M4Los.MengeMax, M4Los.IDSortiment " & _
              "FROM M4Los WHERE ((M4Los.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' The price rows keep IDBa, IDKollektiv, IDLosNr and IDGuete as they are, so they line
            ' up with the copied M4Los rows by the same values.
            Lib_global.strsql = "INSERT INTO M5Holzpreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, Kaeufer, " & _
                                      "EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, " & _
                                      "MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis ) " & _
              "SELECT " & inthieb & ", M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete, M5Holzpreise.Sortiment, M5Holzpreise.Kaeufer, " & _
                          "M5Holzpreise.EinheitMengeID, M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5Holzpreise.Skonto_pz, " & _
                          "M5Holzpreise.MwSt_pz, M5Holzpreise.Vol_EfmoR, M5Holzpreise.Vol_EfmmR, M5Holzpreise.IDPreis " & _
              "FROM M5Holzpreise WHERE ((M5Holzpreise.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Copies the class-price rows with the same sub-keys, replacing only IDHieb.
            Lib_global.strsql = "INSERT INTO M5KLPreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, " & _
                                      "Vol_EfmoR, Vol_EfmmR, Preis ) " & _
              "SELECT " & inthieb & ", M5KLPreise.IDBa, M5KLPreise.IDKollektiv, M5KLPreise.IDLosNr, M5KLPreise.IDGuete, M5KLPreise.HKSKlID, " & _
                          "M5KLPreise.Vol_EfmoR, M5KLPreise.Vol_EfmmR, M5KLPreise.Preis " & _
              "FROM M5KLPreise WHERE ((M5KLPreise.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' M5LosWert has no IDLosNr column; its rows are keyed by IDBa, IDKollektiv and IDGuete
            ' plus length and diameter.
            Lib_global.strsql = "INSERT INTO M5LosWert ( IDHieb, IDBa, IDKollektiv, IDGuete, Laenge_cm, " & _
                                         "Dmin_mm, Dmax_mm, WertOptimierung ) " & _
              "SELECT " & inthieb & ", M5LosWert.IDBa, M5LosWert.IDKollektiv, M5LosWert.IDGuete, M5LosWert.Laenge_cm, M5LosWert.Dmin_mm, M5LosWert.Dmax_mm, M5LosWert.WertOptimierung " & _
              "FROM M5LosWert WHERE ((M5LosWert.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Copies the surcharge and discount rows; IDZuAb is kept as it stands.
            Lib_global.strsql = "INSERT INTO M5ZuAbschlag ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, " & _
                                      "IDZuAb, Abschlag ) " & _
              "SELECT " & inthieb & ", M5ZuAbschlag.IDBa, M5ZuAbschlag.IDKollektiv, M5ZuAbschlag.IDLosNr, M5ZuAbschlag.IDGuete, " & _
                          "M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag " & _
              "FROM M5ZuAbschlag WHERE ((M5ZuAbschlag.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' IDTeilarbeit is copied unchanged, and the four M6 tables after this one also carry
            ' IDTeilarbeit unchanged, so their rows still match the copied M6Teilarbeit rows.
            Lib_global.strsql = "INSERT INTO M6Teilarbeit ( IDHieb, IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung, " & _
                   "BaID, LNK_pz, Rotte, UnternehmerZu_pz, MwSt_pz, " & _
                   "ESTSeilZeitWerkzeug_EURh, ESTSeilGarantieLohn_EURh, ESTSeilVerdienstGrenze_EURh, ESTSeilGfaktArbeiter_CtMin, ESTSeilGfaktMS_CtMin, ESTSeilZeitgrad_pz, " & _
                   "SeilZeitMietsatz_EURMAS, ZeitStckMaschineID, ZeitStckBezugID, ZeitStckBezug_Wert, ZeitStckZuschlag_pz, ESTSockellohn_EURh, ESTZuschlagA_pz, ESTVorliefEntfIL_m, " & _
                   "ESTVorliefEntfIS_m, ESTStosslaengeIS_m, ESTEntrindetManuell, ESTEntrindAbKlasseID, ESTEntrindimSaft_pz, ESTEntrindausserSaft_pz, ESTEntrindnachtraeglich_pz, ESTZuschlagSth_pz, " & _
                   "SeilTarifID, SeilRueckEntf, SeilKorrFakt, SeilZuschlagAodArb, SeilZuschlagBodMS, " & _
                   "StckTarifID, StckEinheitID, StckAnzahl, StckLohnKosten, StckSachkosten, MwSt, StckDauer_h, ZeitFASproMAS, " & _
                   "ZeitTarifID, ZeitEinheitID, ZeitAnzahl, ZeitLeistungMaschine, ZeitArbZeit, ZeitMSZeit, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh, ZeitSonstKosten_EUR ) " & _
              "SELECT " & inthieb & ", M6Teilarbeit.IDTeilarbeit, M6Teilarbeit.TeilarbeitArtID, M6Teilarbeit.LohnformID, M6Teilarbeit.EinsatzID, M6Teilarbeit.Flaechenanteil_pz, M6Teilarbeit.BegrenzungsartID, M6Teilarbeit.Begrenzung, " & _
                          "M6Teilarbeit.BaID, M6Teilarbeit.LNK_pz, M6Teilarbeit.Rotte, M6Teilarbeit.UnternehmerZu_pz, M6Teilarbeit.MwSt_pz, " & _
                          "M6Teilarbeit.ESTSeilZeitWerkzeug_EURh, M6Teilarbeit.ESTSeilGarantieLohn_EURh, M6Teilarbeit.ESTSeilVerdienstGrenze_EURh, M6Teilarbeit.ESTSeilGfaktArbeiter_CtMin, M6Teilarbeit.ESTSeilGfaktMS_CtMin, M6Teilarbeit.ESTSeilZeitgrad_pz, " & _
                          "M6Teilarbeit.SeilZeitMietsatz_EURMAS, M6Teilarbeit.ZeitStckMaschineID, M6Teilarbeit.ZeitStckBezugID, M6Teilarbeit.ZeitStckBezug_Wert, M6Teilarbeit.ZeitStckZuschlag_pz, M6Teilarbeit.ESTSockellohn_EURh, M6Teilarbeit.ESTZuschlagA_pz, M6Teilarbeit.ESTVorliefEntfIL_m, " & _
                          "M6Teilarbeit.ESTVorliefEntfIS_m, M6Teilarbeit.ESTStosslaengeIS_m, M6Teilarbeit.ESTEntrindetManuell, M6Teilarbeit.ESTEntrindAbKlasseID, M6Teilarbeit.ESTEntrindimSaft_pz, M6Teilarbeit.ESTEntrindausserSaft_pz, M6Teilarbeit.ESTEntrindnachtraeglich_pz, M6Teilarbeit.ESTZuschlagSth_pz, " & _
                          "M6Teilarbeit.SeilTarifID, M6Teilarbeit.SeilRueckEntf, M6Teilarbeit.SeilKorrFakt, M6Teilarbeit.SeilZuschlagAodArb, M6Teilarbeit.SeilZuschlagBodMS, " & _
                          "M6Teilarbeit.StckTarifID, M6Teilarbeit.StckEinheitID, M6Teilarbeit.StckAnzahl, M6Teilarbeit.StckLohnKosten, M6Teilarbeit.StckSachkosten, M6Teilarbeit.MwSt, M6Teilarbeit.StckDauer_h, M6Teilarbeit.ZeitFASproMAS, " & _
                          "M6Teilarbeit.ZeitTarifID, M6Teilarbeit.ZeitEinheitID, M6Teilarbeit.ZeitAnzahl, M6Teilarbeit.ZeitLeistungMaschine, M6Teilarbeit.ZeitArbZeit, M6Teilarbeit.ZeitMSZeit, M6Teilarbeit.ZeitESTLohn_EURh, M6Teilarbeit.ZeitESTMSSatz_EURh, M6Teilarbeit.ZeitSonstKosten_EUR " & _
              "FROM M6Teilarbeit WHERE ((M6Teilarbeit.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Links each copied Teilarbeit to its lots through the unchanged IDTeilarbeit, IDBa,
            ' IDKollektiv and IDLosNr values.
            Lib_global.strsql = "INSERT INTO M6TeilarbeitLos ( IDHieb, IDTeilarbeit, IDBa, IDKollektiv, IDLosNr ) " & _
              "SELECT " & inthieb & ", M6TeilarbeitLos.IDTeilarbeit, M6TeilarbeitLos.IDBa, M6TeilarbeitLos.IDKollektiv, M6TeilarbeitLos.IDLosNr " & _
              "FROM M6TeilarbeitLos WHERE ((M6TeilarbeitLos.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Copies the per-tree surcharge rows for each Teilarbeit and IDBa.
            Lib_global.strsql = "INSERT INTO M6ZuschlagBaumESTuKSV ( IDHieb, IDTeilarbeit, IDBa, Entrindet, " & _
                                                     "Hoehenstufe, " & _
                                                     "SummeZuschlagB ) " & _
              "SELECT " & inthieb & ", M6ZuschlagBaumESTuKSV.IDTeilarbeit, M6ZuschlagBaumESTuKSV.IDBa, " & _
                          "M6ZuschlagBaumESTuKSV.Entrindet, M6ZuschlagBaumESTuKSV.Hoehenstufe, M6ZuschlagBaumESTuKSV.SummeZuschlagB " & _
              "FROM M6ZuschlagBaumESTuKSV WHERE ((M6ZuschlagBaumESTuKSV.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' Copies the piece-rate cost lines for each Teilarbeit and KostenartID.
            Lib_global.strsql = "INSERT INTO M6ESTStuecksaetze ( IDHieb, IDTeilarbeit, KostenartID, EinheitID, " & _
                                      "AnzahlEinheit, LohnKosten, Sachkosten, Zuschlag_pz, " & _
                                      "MwSt, MwSt_pz, Dauer_h, Rotte, LNK_pz ) " & _
              "SELECT " & inthieb & ", M6ESTStuecksaetze.IDTeilarbeit, M6ESTStuecksaetze.KostenartID, M6ESTStuecksaetze.EinheitID, " & _
                          "M6ESTStuecksaetze.AnzahlEinheit, M6ESTStuecksaetze.LohnKosten, M6ESTStuecksaetze.Sachkosten, M6ESTStuecksaetze.Zuschlag_pz, " & _
                          "M6ESTStuecksaetze.MwSt, M6ESTStuecksaetze.MwSt_pz, M6ESTStuecksaetze.Dauer_h, M6ESTStuecksaetze.Rotte, M6ESTStuecksaetze.LNK_pz " & _
              "FROM M6ESTStuecksaetze WHERE ((M6ESTStuecksaetze.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            ' This is the last table copied; after it the whole set of inserts is committed
            ' together.
            Lib_global.strsql = "INSERT INTO M6ZuschlagBaumWV ( IDHieb, IDTeilarbeit, IDBa, " & _
                                          "Kurzholz, Vermessen ) " & _
              "SELECT " & inthieb & ", M6ZuschlagBaumWV.IDTeilarbeit, M6ZuschlagBaumWV.IDBa, " & _
                           " M6ZuschlagBaumWV.Kurzholz, M6ZuschlagBaumWV.Vermessen " & _
              "FROM M6ZuschlagBaumWV WHERE ((M6ZuschlagBaumWV.IDHieb) = " & intcopyhieb & ")"
            DBCommand.CommandText = Lib_global.strsql
            DBCommand.ExecuteNonQuery()

            'Alles erfolgreich, Transaktion abarbeiten
            DBTrans.Commit()
            ' Set only after Commit has returned. If Commit itself throws, the Catch runs and the
            ' result stays False.
            copyhieb = True

        Catch ex As Exception
            ' Every insert already made in this transaction is undone, so a failure at, say,
            ' M5Holzpreise also removes the new header and the M2 to M4 copies. The caller then
            ' gets False.
            MsgBox(ex.Message)
            DBTrans.Rollback()
        Finally
            ' Runs on both paths; only the command and the transaction are disposed, and the
            ' shared connection stays open for other users of clsDbEPA.
            DBCommand.Dispose()
            DBTrans.Dispose()
        End Try

        ' The checkbox is set only once the copy has been committed.
        If copyhieb AndAlso Me.Text = "Modelldefinition" Then cbModell.Checked = clsDbEPA.intTrue

    End Function
End Class
