' Copies a model Hieb and its dependent rows under a new IDHieb for a series, and offers two small
' lookups on the Hieb tables. CopyModellhiebFuerSerie asks GetLastID for the current maximum
' IDHieb and adds one. It then runs a chain of INSERT ... SELECT statements on the shared
' DBConnection1, all inside one transaction, and each statement swaps the source IDHieb for the
' new one. Most child tables are narrowed to the IDBa values in the caller's CSV list, and two
' flags choose which column set or which tables are copied. Every statement's text passes through
' the shared Lib_global.strsql field, so each assignment overwrites the previous SQL.
' GetErhebungsart reads a single column through a different connection, clsGlobal.cnnDbHieb.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Partial Public Class clsDbEPA

    ''' <summary>
    ''' Returns the new IDHieb on success or -1 after a rollback. strBAListeCSV must be a
    ''' comma-separated list of numeric IDBa values, because it is pasted verbatim into each IN
    ''' (...) clause.
    ''' </summary>
    Public Shared Function CopyModellhiebFuerSerie(ByVal shtIdSerie As Short, ByVal intQuellHiebID As Integer, ByVal FlagMitGueteangaben As Boolean, ByVal FlagExternVollerhebung As Boolean, ByVal strBAListeCSV As String) As Integer

        Dim cmdInsert As OleDbCommand
        Dim intNewHiebID As Integer = 0

        ' The constant 3 is written into IDKalkulationsart of the copy. M2_ErhebungsArtID itself
        ' is copied unchanged from the source row.
        Dim shtIDErhebungsart As Short = 3

        ' The ID is taken before the transaction begins. Example: if the highest IDHieb in
        ' M1HiebID is 57, the copy gets 58. On an empty table, or if GetLastID fails and returns
        ' 0, the copy gets 1.
        intNewHiebID = GetLastID("IDHieb", "M1HiebID") + 1

        ' The connection must be open before BeginTransaction can be called on it.
        If DBConnection1.State = ConnectionState.Closed Then
            DBConnection1.Open()
        End If

        ' All of the inserts below share this transaction, so either the whole copy is committed
        ' or none of it is.
        Dim trx As OleDbTransaction = DBConnection1.BeginTransaction

        cmdInsert = DBConnection1.CreateCommand
        ' With OleDb, a command on a connection that has a pending transaction must be enlisted in
        ' it, or ExecuteNonQuery throws. The single command object is reused for every statement.
        cmdInsert.Transaction = trx
        Try

            '... M1HiebID
            Lib_global.strsql = "INSERT INTO M1HiebID " & _
                "( IDHieb, IDHerkunft, IDFBNummer, Jahr, Hieb, Variante, IDKalkulationsart, VarInfo, Datenstand, FaName, FbName, Betriebsklasse, Distr, Abt, Be, Teilflaeche, Revier, DringID, NutzartID, Hiebsflaeche_ha, Selbstwerber, M2_ErhebungsArtID, M2_AnzProbe, M2_StichprobeFormID, M2_Groesse, M4_OptimierungsartID, M4_SortierungsartID, M4_EnergieHolzFlag, WZKZ, UID, GesperrtU, StatusID, IDHiebsblock, EinKZ, changeable, BPKZ, Modell, ModellHiebID, ModellKennung, ModellSortierung, SerieSortKZ )" & _
                "SELECT " & intNewHiebID & ", M1HiebID.IDHerkunft, M1HiebID.IDFBNummer, M1HiebID.Jahr, M1HiebID.Hieb, M1HiebID.Variante, " & shtIDErhebungsart & ", M1HiebID.VarInfo, M1HiebID.Datenstand, M1HiebID.FaName, M1HiebID.FbName, M1HiebID.Betriebsklasse, M1HiebID.Distr, M1HiebID.Abt, M1HiebID.Be, M1HiebID.Teilflaeche, M1HiebID.Revier, M1HiebID.DringID, M1HiebID.NutzartID, M1HiebID.Hiebsflaeche_ha, M1HiebID.Selbstwerber, M1HiebID.M2_ErhebungsArtID, M1HiebID.M2_AnzProbe, M1HiebID.M2_StichprobeFormID, M1HiebID.M2_Groesse, M1HiebID.M4_OptimierungsartID, M1HiebID.M4_SortierungsartID, M1HiebID.M4_EnergieHolzFlag, M1HiebID.WZKZ, M1HiebID.UID, M1HiebID.GesperrtU, M1HiebID.StatusID, M1HiebID.IDHiebsblock, 0, " & intTrue & ", M1HiebID.BPKZ, " & intFalse & ", " & intQuellHiebID & ", M1HiebID.ModellKennung, M1HiebID.ModellSortierung, " & shtIdSerie & " FROM M1HiebID WHERE ((M1HiebID.IDHieb)= " & intQuellHiebID & ")"

            ' The head row is inserted first. Besides the new ID and the fixed IDKalkulationsart,
            ' the copy gets EinKZ 0, changeable intTrue, Modell intFalse, ModellHiebID set to the
            ' source ID and SerieSortKZ set to the series ID. If no row has intQuellHiebID,
            ' nothing is inserted and no error is raised, so the later steps still run.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()

            'M2BaInfo
            Lib_global.strsql = "INSERT INTO M2BaInfo ( IDHieb, IDBa, Bemerkung, Datenstand, fmSTH, fmRest, WZGes, Gesamt_Stck, mBHDArith_cmmR ) " & _
                "SELECT " & intNewHiebID & ", M2BaInfo.IDBa, M2BaInfo.Bemerkung, M2BaInfo.Datenstand, M2BaInfo.fmSTH, M2BaInfo.fmRest, M2BaInfo.WZGes, M2BaInfo.Gesamt_Stck, M2BaInfo.mBHDArith_cmmR " & _
                "FROM M2BaInfo " & _
                "WHERE ((M2BaInfo.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Only species rows whose IDBa is in the list are copied. Example: strBAListeCSV "3,7"
            ' becomes IDBa IN(3,7).
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()

            '... M2BaKollInfo
            If FlagExternVollerhebung Then
                ' With FlagExternVollerhebung set, only the key columns, FStufeID and
                ' BHDAbrundenID are copied. All other columns of the new rows receive whatever the
                ' table supplies by default.
                Lib_global.strsql = "INSERT INTO M2BaKollInfo (IDHieb, IDBa, IDKollektiv, FStufeID, BHDAbrundenID) " & _
                 "SELECT " & intNewHiebID & ",  M2BaKollInfo.IDBa, M2BaKollInfo.IDKollektiv, M2BaKollInfo.FStufeID, BHDAbrundenID " & _
                 "FROM M2BaKollInfo " & _
                 "WHERE ((M2BaKollInfo.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            Else
                ' Without the flag, the full collective description is copied, including the M3
                ' length and top-diameter fields.
                Lib_global.strsql = "INSERT INTO M2BaKollInfo ( IDHieb, IDBa, IDKollektiv, EKluppe, SchaetzartID, VerteilungsbreiteID, KurvenNr, BHDVonBis, BHDAbrundenID, HoehenArtID, mBHD_cmmR, mHoehe_m, HStufeID, FStufeID, SLaenge, EinheitSLID, Aushieb, EinheitAushiebID, MessHoehe_m, M3_XholzBHD_cmmR, M3_XholzAnteil_pz, M3_XholzLaenge_m, M3_KbruchAnt_pz, M3_AzopfMin_cmmR, M3_AzopfMax_cmmR, M3_TLaenge_m, M3_KroneNutz_pz, M3_GueteLaengeID, BHDvon, BHDbis ) " & _
                "SELECT " & intNewHiebID & ",  M2BaKollInfo.IDBa, M2BaKollInfo.IDKollektiv, M2BaKollInfo.EKluppe, M2BaKollInfo.SchaetzartID, M2BaKollInfo.VerteilungsbreiteID, M2BaKollInfo.KurvenNr, M2BaKollInfo.BHDVonBis, M2BaKollInfo.BHDAbrundenID, M2BaKollInfo.HoehenArtID, M2BaKollInfo.mBHD_cmmR, M2BaKollInfo.mHoehe_m, M2BaKollInfo.HStufeID, M2BaKollInfo.FStufeID, M2BaKollInfo.SLaenge, M2BaKollInfo.EinheitSLID, M2BaKollInfo.Aushieb, M2BaKollInfo.EinheitAushiebID, M2BaKollInfo.MessHoehe_m, M2BaKollInfo.M3_XholzBHD_cmmR, M2BaKollInfo.M3_XholzAnteil_pz, M2BaKollInfo.M3_XholzLaenge_m,M2BaKollInfo.M3_KbruchAnt_pz, M2BaKollInfo.M3_AzopfMin_cmmR, M2BaKollInfo.M3_AzopfMax_cmmR, M2BaKollInfo.M3_TLaenge_m, M2BaKollInfo.M3_KroneNutz_pz, M2BaKollInfo.M3_GueteLaengeID, M2BaKollInfo.BHDvon, M2BaKollInfo.BHDbis " & _
                "FROM M2BaKollInfo " & _
                "WHERE ((M2BaKollInfo.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            End If

            ' One execution serves whichever of the two statements was chosen above.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()

            ' The two quality tables are copied only when FlagMitGueteangaben is False. When it is
            ' True, the new Hieb gets no rows in M3GueteBHD or M3GueteStamm.
            If Not FlagMitGueteangaben Then
                '... M3GueteBHD
                Lib_global.strsql = "INSERT INTO M3GueteBHD ( IDHieb, IDBa, IDKollektiv, IDBHD, IDHerkunft, IDGQual ) " & _
                    "SELECT " & intNewHiebID & ", M3GueteBHD.IDBa, M3GueteBHD.IDKollektiv, M3GueteBHD.IDBHD, M3GueteBHD.IDHerkunft, M3GueteBHD.IDGQual " & _
                    "FROM M3GueteBHD " & _
                    "WHERE ((M3GueteBHD.IDHieb)= " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
                cmdInsert.CommandText = Lib_global.strsql
                cmdInsert.ExecuteNonQuery()

                '... M3GueteStamm
                Lib_global.strsql = "INSERT INTO M3GueteStamm ( IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll, StammAnt_pz, GueteID1, Laenge1_m, GueteID2, Laenge2_m, GueteID3 ) " & _
                    "SELECT  " & intNewHiebID & ",  M3GueteStamm.IDBa, M3GueteStamm.IDKollektiv, M3GueteStamm.IDBHD, M3GueteStamm.IDGueteKoll, M3GueteStamm.StammAnt_pz, M3GueteStamm.GueteID1, M3GueteStamm.Laenge1_m, M3GueteStamm.GueteID2, M3GueteStamm.Laenge2_m, M3GueteStamm.GueteID3 " & _
                    "FROM M3GueteStamm " & _
                    "WHERE ((M3GueteStamm.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
                ' M3GueteStamm uses the same IDBa filter as M3GueteBHD, so both quality tables
                ' hold the same species subset.
                cmdInsert.CommandText = Lib_global.strsql
                cmdInsert.ExecuteNonQuery()
                '... M3GueteStamm
            End If

            '... M3GueteIL
            Lib_global.strsql = "INSERT INTO M3GueteIL ( IDHieb, IDBa, IDKollektiv, IDGuete, StammAnt_pz, IDHerkunft, IDGQual ) " & _
                "SELECT  " & intNewHiebID & ", M3GueteIL.IDBa, M3GueteIL.IDKollektiv, M3GueteIL.IDGuete, M3GueteIL.StammAnt_pz, M3GueteIL.IDHerkunft, M3GueteIL.IDGQual " & _
                "FROM M3GueteIL " & _
                "WHERE ((M3GueteIL.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' M3GueteIL is copied whatever FlagMitGueteangaben is, filtered by the same IDBa list.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            '... M3GueteIL

            '... M4EnergieHolzNutzung
            Dim IDBaGruppenliste As String = "1,2"
            ' This table is filtered by IDBaGr against the fixed groups 1 and 2, not by
            ' strBAListeCSV. Rows of other groups are not carried over.
            Lib_global.strsql = "INSERT INTO M4EnergieHolzNutzung ( IDHieb, IDBaGr, DerbholzNutz_pz, ReisigNutz_pz, Dmax_cmmR ) " & _
                "SELECT " & intNewHiebID & ", M4EnergieHolzNutzung.IDBaGr, M4EnergieHolzNutzung.DerbholzNutz_pz, M4EnergieHolzNutzung.ReisigNutz_pz, M4EnergieHolzNutzung.Dmax_cmmR " & _
                "FROM M4EnergieHolzNutzung " & _
                "WHERE ((M4EnergieHolzNutzung.IDHieb) = " & intQuellHiebID & ") AND (IDBaGr IN(" & IDBaGruppenliste & ")) ; "

            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M4EnergieHolzNutzung

            'M4Los
            Lib_global.strsql = "INSERT INTO M4Los ( IDHieb, IDBa, IDKollektiv, IDLosNr, Sortiment, HKSSorteID, Prioritaet, GuetevonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezGrID, ZugabeWert, ZugabeEinheit, ZugabeMin_cm, LaengeRund_m, BHDMin_cm, BHDMax_cm, DmDzmRind, DfMin_cm, DfMax_cm, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, EinheitMengeID, MengeMin, MengeMax, IDSortiment ) " & _
                "SELECT " & intNewHiebID & ", M4Los.IDBa, M4Los.IDKollektiv, M4Los.IDLosNr, M4Los.Sortiment, M4Los.HKSSorteID, M4Los.Prioritaet, M4Los.GuetevonID, M4Los.GueteBisID, M4Los.NaechstAbschnittGute, M4Los.Klammerstamm, M4Los.Baumfallende, M4Los.KranBaum, M4Los.KranWipfel, M4Los.LaengeMin_m, M4Los.LaengeMax_m, M4Los.ZugBezGrID, M4Los.ZugabeWert, M4Los.ZugabeEinheit, M4Los.ZugabeMin_cm, M4Los.LaengeRund_m, M4Los.BHDMin_cm, M4Los.BHDMax_cm, M4Los.DmDzmRind, M4Los.DfMin_cm, M4Los.DfMax_cm, M4Los.DmMin_cm, M4Los.DmMax_cm, M4Los.DzMin_cm, M4Los.DzMax_cm, M4Los.Entrindet, M4Los.Mittenring, M4Los.Vermessen, M4Los.Abgelaengt, M4Los.Gesetzt, M4Los.Abgelegt, M4Los.EinheitMengeID, M4Los.MengeMin, M4Los.MengeMax, M4Los.IDSortiment " & _
                "FROM M4Los " & _
                "WHERE ((M4Los.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Lot definitions keep their IDBa, IDKollektiv and IDLosNr keys unchanged, so the
            ' price and value tables copied next still match them under the new IDHieb.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M4Los

            'M5Holzpreise
            Lib_global.strsql = "INSERT INTO M5Holzpreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Sortiment, Kaeufer, EinheitMengeID, EinheitErloesID, FlagDPreis, Dpreis, Skonto_pz, MwSt_pz, Vol_EfmoR, Vol_EfmmR, IDPreis ) " & _
                "SELECT " & intNewHiebID & ", M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr, M5Holzpreise.IDGuete, M5Holzpreise.Sortiment, M5Holzpreise.Kaeufer, M5Holzpreise.EinheitMengeID, M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, M5Holzpreise.Skonto_pz, M5Holzpreise.MwSt_pz, M5Holzpreise.Vol_EfmoR, M5Holzpreise.Vol_EfmmR, M5Holzpreise.IDPreis " & _
                "FROM M5Holzpreise " & _
                "WHERE ((M5Holzpreise.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Price rows are keyed by IDBa, IDKollektiv, IDLosNr and IDGuete, and they pass
            ' through the same IDBa filter as the lots.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M5Holzpreise

            'M5KLPreise
            Lib_global.strsql = "INSERT INTO M5KLPreise ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID, Vol_EfmoR, Vol_EfmmR, Preis ) " & _
                "SELECT " & intNewHiebID & ", M5KLPreise.IDBa, M5KLPreise.IDKollektiv, M5KLPreise.IDLosNr, M5KLPreise.IDGuete, M5KLPreise.HKSKlID, M5KLPreise.Vol_EfmoR, M5KLPreise.Vol_EfmmR, M5KLPreise.Preis " & _
                "FROM M5KLPreise " & _
                "WHERE ((M5KLPreise.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Class prices are copied with the same keys and IDBa filter as M5Holzpreise.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M5KLPreise

            'M5LosWert
            Lib_global.strsql = "INSERT INTO M5LosWert ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Laenge_cm, Dmin_mm, Dmax_mm, WertOptimierung ) " & _
                "SELECT " & intNewHiebID & ", M5LosWert.IDBa, M5LosWert.IDKollektiv, M5LosWert.IDLosNr, M5LosWert.IDGuete, M5LosWert.Laenge_cm, M5LosWert.Dmin_mm, M5LosWert.Dmax_mm, M5LosWert.WertOptimierung " & _
                "FROM M5LosWert " & _
                "WHERE ((M5LosWert.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Value-optimisation rows follow the same key and filter pattern as the other M5
            ' tables.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M5LosWert

            'M5ZuAbschlag
            Lib_global.strsql = "INSERT INTO M5ZuAbschlag ( IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, IDZuAb, Abschlag ) " & _
                "SELECT " & intNewHiebID & ", M5ZuAbschlag.IDBa, M5ZuAbschlag.IDKollektiv, M5ZuAbschlag.IDLosNr, M5ZuAbschlag.IDGuete, M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag " & _
                "FROM M5ZuAbschlag " & _
                "WHERE ((M5ZuAbschlag.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Surcharge and discount rows complete the M5 tables. They are copied with the same
            ' IDBa restriction.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            'M5ZuAbschlag

            '... M6Teilarbeit
            Lib_global.strsql = "INSERT INTO M6Teilarbeit ( IDHieb, IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung, BaID, LNK_pz, Rotte, UnternehmerZu_pz, MwSt_pz, ESTSeilZeitWerkzeug_EURh, ESTSeilGarantieLohn_EURh, ESTSeilVerdienstGrenze_EURh, ESTSeilGfaktArbeiter_CtMin, ESTSeilGfaktMS_CtMin, ESTSeilZeitgrad_pz, SeilZeitMietsatz_EURMAS, ZeitStckMaschineID, ZeitStckBezugID, ZeitStckBezug_Wert, ZeitStckZuschlag_pz, ESTSockellohn_EURh, ESTZuschlagA_pz, ESTVorliefEntfIL_m, ESTVorliefEntfIS_m, ESTStosslaengeIS_m, ESTEntrindetManuell, ESTEntrindAbKlasseID, ESTEntrindimSaft_pz, ESTEntrindausserSaft_pz, ESTEntrindnachtraeglich_pz, ESTZuschlagSth_pz, SeilTarifID, SeilRueckEntf, SeilKorrFakt, SeilZuschlagAodArb, SeilZuschlagBodMS, StckTarifID, StckEinheitID, StckAnzahl, StckLohnKosten, StckSachkosten, MwSt, StckDauer_h, ZeitFASproMAS, ZeitTarifID, ZeitEinheitID, ZeitAnzahl, ZeitLeistungMaschine, ZeitArbZeit, ZeitMSZeit, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh, ZeitSonstKosten_EUR ) " & _
                "SELECT " & intNewHiebID & ", M6Teilarbeit.IDTeilarbeit, M6Teilarbeit.TeilarbeitArtID, M6Teilarbeit.LohnformID, M6Teilarbeit.EinsatzID, M6Teilarbeit.Flaechenanteil_pz, M6Teilarbeit.BegrenzungsartID, M6Teilarbeit.Begrenzung, M6Teilarbeit.BaID, M6Teilarbeit.LNK_pz, M6Teilarbeit.Rotte, M6Teilarbeit.UnternehmerZu_pz, M6Teilarbeit.MwSt_pz, M6Teilarbeit.ESTSeilZeitWerkzeug_EURh, M6Teilarbeit.ESTSeilGarantieLohn_EURh, M6Teilarbeit.ESTSeilVerdienstGrenze_EURh, M6Teilarbeit.ESTSeilGfaktArbeiter_CtMin, M6Teilarbeit.ESTSeilGfaktMS_CtMin, M6Teilarbeit.ESTSeilZeitgrad_pz, M6Teilarbeit.SeilZeitMietsatz_EURMAS, M6Teilarbeit.ZeitStckMaschineID, M6Teilarbeit.ZeitStckBezugID, M6Teilarbeit.ZeitStckBezug_Wert, M6Teilarbeit.ZeitStckZuschlag_pz, M6Teilarbeit.ESTSockellohn_EURh, M6Teilarbeit.ESTZuschlagA_pz, M6Teilarbeit.ESTVorliefEntfIL_m, M6Teilarbeit.ESTVorliefEntfIS_m, M6Teilarbeit.ESTStosslaengeIS_m, M6Teilarbeit.ESTEntrindetManuell, M6Teilarbeit.ESTEntrindAbKlasseID, M6Teilarbeit.ESTEntrindimSaft_pz, M6Teilarbeit.ESTEntrindausserSaft_pz, M6Teilarbeit.ESTEntrindnachtraeglich_pz, M6Teilarbeit.ESTZuschlagSth_pz, M6Teilarbeit.SeilTarifID, M6Teilarbeit.SeilRueckEntf, M6Teilarbeit.SeilKorrFakt, M6Teilarbeit.SeilZuschlagAodArb, M6Teilarbeit.SeilZuschlagBodMS, M6Teilarbeit.StckTarifID, M6Teilarbeit.StckEinheitID, M6Teilarbeit.StckAnzahl, M6Teilarbeit.StckLohnKosten, M6Teilarbeit.StckSachkosten, M6Teilarbeit.MwSt, M6Teilarbeit.StckDauer_h, M6Teilarbeit.ZeitFASproMAS, M6Teilarbeit.ZeitTarifID, M6Teilarbeit.ZeitEinheitID, M6Teilarbeit.ZeitAnzahl, M6Teilarbeit.ZeitLeistungMaschine, M6Teilarbeit.ZeitArbZeit, M6Teilarbeit.ZeitMSZeit, M6Teilarbeit.ZeitESTLohn_EURh, M6Teilarbeit.ZeitESTMSSatz_EURh, M6Teilarbeit.ZeitSonstKosten_EUR " & _
                "FROM M6Teilarbeit " & _
                "WHERE ((M6Teilarbeit.IDHieb) = " & intQuellHiebID & ")"
            ' M6Teilarbeit has no IDBa filter, so every work item of the source is copied.
            ' M6TeilarbeitLos and M6ZuschlagBaumESTuKSV below are filtered, so only the links for
            ' the listed species follow.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()
            '' ...M6Teilarbeit

            '... M6TeilarbeitLos
            Lib_global.strsql = "INSERT INTO M6TeilarbeitLos ( IDHieb, IDTeilarbeit, IDBa, IDKollektiv, IDLosNr ) " & _
                "SELECT " & intNewHiebID & ", M6TeilarbeitLos.IDTeilarbeit, M6TeilarbeitLos.IDBa, M6TeilarbeitLos.IDKollektiv, M6TeilarbeitLos.IDLosNr " & _
                "FROM M6TeilarbeitLos " & _
                "WHERE ((M6TeilarbeitLos.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' Links from work items to lots keep IDTeilarbeit, so they point at the work items
            ' just copied under the new IDHieb.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()

            '... M6ZuschlagBaumESTuKSV
            Lib_global.strsql = "INSERT INTO M6ZuschlagBaumESTuKSV ( IDHieb, IDTeilarbeit, IDBa, Entrindet, Hoehenstufe, SummeZuschlagB ) " & _
                "SELECT " & intNewHiebID & ", M6ZuschlagBaumESTuKSV.IDTeilarbeit, M6ZuschlagBaumESTuKSV.IDBa, M6ZuschlagBaumESTuKSV.Entrindet, M6ZuschlagBaumESTuKSV.Hoehenstufe, M6ZuschlagBaumESTuKSV.SummeZuschlagB " & _
                "FROM M6ZuschlagBaumESTuKSV " & _
                "WHERE ((M6ZuschlagBaumESTuKSV.IDHieb) = " & intQuellHiebID & ") AND (IDBa IN(" & strBAListeCSV & ")) ; "
            ' The per-tree surcharges are the last insert and are also restricted to the listed
            ' IDBa values.
            cmdInsert.CommandText = Lib_global.strsql
            cmdInsert.ExecuteNonQuery()

            ' Commit is reached only if every ExecuteNonQuery above succeeded. Any exception jumps
            ' to the Catch before this line.
            trx.Commit()
        Catch ex As Exception
            ' The error text is shown before the rollback.
            MsgBox(ex.Message)
            ' Rolling back removes the head row and every child row inserted so far, so no partial
            ' copy stays behind.
            trx.Rollback()
            intNewHiebID = -1
        Finally
            ' Setting the result in Finally covers both paths: the new ID after a commit, or -1
            ' when the Catch has run.
            CopyModellhiebFuerSerie = intNewHiebID
        End Try

    End Function

    ''' <summary>
    ''' Returns the highest value of column strID in table strTabelle, or 0 when the table is empty
    ''' or the query fails. Callers add one to get a new key.
    ''' </summary>
    Public Shared Function GetLastID(ByVal strID As String, ByVal strTabelle As String) As Integer
        ' ermittelt die aktuell letzte ID in der angegeben Tabelle; 
        ' Usage: GetLastID("IDHieb","M1Temp1")
        Dim intID As Integer = 0
        Try
            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
            ' The column and table names are joined straight into the SQL. A MAX aggregate with no
            ' GROUP BY always yields exactly one row, so the ORDER BY has nothing to sort.
            Lib_global.strsql = "SELECT Max(" & strID & ") AS HIGHEST FROM " & strTabelle & " ORDER BY Max(" & strID & ")"
            ' sqlCommand and reader are shared fields of the class, not locals, so they hold the
            ' last command and reader used by any caller.
            sqlCommand = New OleDbCommand(Lib_global.strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader()
            ' The return value of Read is not checked, because the aggregate always supplies one
            ' row.
            reader.Read()
            ' On an empty table MAX gives NULL, which is skipped, so intID stays 0.
            If Not reader.IsDBNull(0) Then
                intID = CInt(reader.GetValue(0))
            End If

        Catch ex As Exception
            ' Errors are only shown to the user. The method then returns 0, the same value as for
            ' an empty table.
            MsgBox(ex.Message)

        Finally
            ' The reader is closed so that the next command on DBConnection1, such as the inserts
            ' in CopyModellhiebFuerSerie, is not blocked by an open reader.
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return intID
    End Function

    ''' <summary>
    ''' Returns M2_ErhebungsArtID of the given Hieb. It returns 0 when the row is missing, when the
    ''' value is NULL or when an error occurs.
    ''' </summary>
    Public Shared Function GetErhebungsart(ByVal HiebId As Int32) As Int16
        ' Gibt die Aufnahmeart zurück; Parameter: IDHieb
        Dim reader1 As OleDbDataReader = Nothing
        Dim myCommand As New OleDbCommand
        Dim param As New OleDbParameter
        Dim Erhebungsart As Int16 = 0
        Try
            ' OleDb binds the ? placeholders by position, not by name.
            Dim strlist1 As String = "SELECT M1HiebID.M2_ErhebungsArtID FROM M1HiebID WHERE (((M1HiebID.IDHieb)= ? ));"
            'Prüfe den Status der Datenbank-Verbindung
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
            myCommand.Connection = clsGlobal.cnnDbHieb
            myCommand.CommandText = strlist1
            ' The name "@IDHieb" has no effect on binding. Only the order in which parameters are
            ' added counts, and here there is just one.
            param = myCommand.Parameters.Add("@IDHieb", OleDb.OleDbType.Integer)
            param.SourceColumn = "IDHieb"
            param.Value = HiebId
            reader1 = myCommand.ExecuteReader()
            '_______Die Methode "HasRows" stellt fest, ob der OleDataReader einen Datensatz enthält
            If reader1.HasRows Then
                reader1.Read()
                If Not reader1.IsDBNull(0) Then
                    ' The conversion to Int16 throws for a value outside -32768 to 32767. The
                    ' Catch then shows the error and 0 is returned.
                    Erhebungsart = CType(reader1.GetValue(0), Int16)
                End If
                reader1.Close()
                myCommand = Nothing
            End If
        Catch ex As Exception
            ' The message combines the text, source, failing method and stack trace, and separates
            ' the parts with blank lines and tabs.
            Dim strMsg As String = "Fehler !" & vbNewLine & vbNewLine & "Meldung: " & ex.Message & vbNewLine & vbNewLine & "Quelle:" & Chr(9) & ex.Source & vbNewLine & vbNewLine & "Methode:" & Chr(9) & ex.TargetSite.ToString & vbNewLine & vbNewLine & "Stack:" & vbNewLine & "Fehler" & ex.StackTrace.ToString
            MsgBox(strMsg)
        Finally
            ' The result is assigned in Finally, so the last value of Erhebungsart is returned on
            ' both the success and the error path.
            GetErhebungsart = Erhebungsart
            ' The reader is closed here only if the HasRows branch did not close it already, for
            ' example when no row matched or an exception followed ExecuteReader.
            If reader1 IsNot Nothing AndAlso Not reader1.IsClosed Then reader1.Close()
        End Try

    End Function


End Class
