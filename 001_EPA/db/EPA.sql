-- EPA main database (clsDbEPA.DBConnection1-4, clsGlobal.cnnDbHieb): harvests, series, results and the
-- definition, default and initialisation tables with their base rows. The start makes db/EPA.sqlite from it.
-- Statements are plain SQLite. Declared types give the .NET types Mono.Data.Sqlite hands back, as the Jet
-- columns did: SMALLINT Int16 (Jet Integer), INT Int32 (Jet Long), REAL Single, TEXT String, DATETIME DateTime,
-- BIT Boolean (Jet Yes/No: -1 yes, 0 no, never NULL, a NULL written becomes 0). Only INTEGER PRIMARY KEY
-- AUTOINCREMENT (Jet AutoNumber) reads as Int64. Primary keys are set where the program updates or finds rows by key.
-- Foreign keys with ON DELETE CASCADE stand for the Jet relationships the program leaves its deletes to: it deletes
-- a harvest, a species, a species-collective, a diameter class of grades, a lot, a price, a work step, a default
-- procedure, an office or a default price and reads or writes anew as if the rows below were gone. Every insert
-- writes the parent row first.

-- ---------------------------------------------------------------------------------------------
-- Series and external inventory (M0)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE M0Serien (IDSerie INT, IDHerkunft SMALLINT, Beschreibung TEXT, Datum DATETIME, ErhebungsartID SMALLINT, ExterneDatei TEXT, ExterneTabelle TEXT,
  ExterneGeoDatei TEXT, ExterneDateiTyp SMALLINT, ExtDatTrennZeichen SMALLINT, ExtDatTextindikator BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ExtDatErsteZeileTitel BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  ExtBACodeGruppeID SMALLINT, EV_DH_NH_Prozent REAL, EV_DH_LH_Prozent REAL, EV_NDH_NH_Prozent REAL, EV_NDH_LH_Prozent REAL, TransportEntfer_km INT,
  KostenFaellVollBaum INT, KostenRueckTrag_EURpMAS INT, KostenRueckSeil_EURpMAS INT, KostenHackTeilBaum_EURpMAS INT, KostenHackVollBaum_EURpMAS INT,
  KostenTransport_EURpMAS INT, MpsHoch_EURpEfm INT, MpsMittel_EURpEfm INT, MpsNiedrig_EURpEfm INT, ReadBestand BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, PRIMARY KEY (IDSerie));
CREATE TABLE M0SerienZuordnung (IDSerie INT, IDBestand SMALLINT, Kennung SMALLINT, ModellHiebID INT, ModellHiebIDPartner INT, FlagMitGueten BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, HiebIDNeu INT, HiebIDNeuPartner INT,
  PRIMARY KEY (IDSerie, IDBestand));
CREATE TABLE M0SerienExternSchaetzung (IDSerie INT, Id INT, KennungBestand SMALLINT, BaumartID SMALLINT, KollektivID SMALLINT, KollektivBeschreibung TEXT, MittlBHD_cm REAL,
  MittlHoehe_m REAL, MengeAushieb INT, Beschreibung TEXT, Flaeche_ha REAL, ModellHiebID INT, ModellHiebIDPartner INT);
CREATE TABLE M0SerienExternVoll (Id INT, KennungBestand TEXT, BaumartID SMALLINT, KollektivID SMALLINT, KollektivBeschreibung TEXT, BHD_cm REAL, Hoehe_m REAL, D7_cm REAL, Anzahl INT,
  AstfreieSchaftlaenge_m REAL, Beschreibung TEXT, Kronenbruch BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, XHolzLaenge_m REAL, GueteIdAbschnitt1 SMALLINT, LaengeAbschnitt1_m REAL,
  GueteIdAbschnitt2 SMALLINT, LaengeAbschnitt2_m REAL, GueteIdAbschnitt3 SMALLINT, ModellHiebID INT, ModellHiebIDPartner INT);

-- ---------------------------------------------------------------------------------------------
-- Harvest input (M1-M5, main database)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE M1HiebID (IDHieb INT, Jahr SMALLINT, IDHerkunft SMALLINT, IDFBNummer SMALLINT, FaName TEXT, FbName TEXT, Hieb TEXT, Variante SMALLINT, VarInfo TEXT,
  IDKalkulationsart SMALLINT, Datenstand DATETIME, Betriebsklasse TEXT, Distr TEXT, Abt TEXT, Be TEXT, Teilflaeche TEXT, Revier TEXT, DringID SMALLINT,
  NutzartID SMALLINT, Hiebsflaeche_ha REAL, Selbstwerber BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, M2_ErhebungsArtID SMALLINT, M2_AnzProbe SMALLINT, M2_StichprobeFormID SMALLINT,
  M2_Groesse REAL, M4_OptimierungsartID SMALLINT, M4_SortierungsartID SMALLINT, M4_EnergieHolzFlag BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZKZ BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, UID TEXT, GesperrtU BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  StatusID SMALLINT, IDHiebsblock INT, EinKZ SMALLINT, changeable BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, BPKZ BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, VerfahrensName TEXT, Modell BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ModellStandard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ModellHiebID INT,
  ModellPartner INT, ModellKennung TEXT, ModellSortierung SMALLINT, SerieSortKZ INT, ExterneDateiKennungBestand SMALLINT, PRIMARY KEY (IDHieb));
CREATE TABLE M2BaInfo (IDHieb INT, IDBa SMALLINT, Bemerkung TEXT, Datenstand DATETIME, fmSTH REAL, fmRest REAL, WZGes REAL, Gesamt_Stck INT, mBHDArith_cmmR REAL,
  PRIMARY KEY (IDHieb, IDBa),
  FOREIGN KEY (IDHieb) REFERENCES M1HiebID (IDHieb) ON DELETE CASCADE);
CREATE TABLE M2BaKollInfo (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, EKluppe BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, SchaetzartID SMALLINT, VerteilungsbreiteID SMALLINT, KurvenNr SMALLINT, BHDVonBis TEXT,
  BHDvon SMALLINT, BHDbis SMALLINT, BHDAbrundenID SMALLINT, HoehenArtID SMALLINT, mBHD_cmmR SMALLINT, mHoehe_m REAL, HStufeID SMALLINT,
  FStufeID SMALLINT, SLaenge REAL, EinheitSLID SMALLINT, Aushieb REAL, EinheitAushiebID SMALLINT, MessHoehe_m REAL, M3_XholzBHD_cmmR SMALLINT,
  M3_XholzAnteil_pz SMALLINT, M3_XholzLaenge_m REAL, M3_KbruchAnt_pz SMALLINT, M3_BHDMin_cmmR SMALLINT, M3_BHDMax_cmmR SMALLINT,
  M3_AzopfMin_cmmR SMALLINT, M3_AzopfMax_cmmR SMALLINT, M3_TLaenge_m REAL, M3_KroneNutz_pz SMALLINT, M3_GueteLaengeID SMALLINT, BaumIDfremd SMALLINT,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv),
  FOREIGN KEY (IDHieb, IDBa) REFERENCES M2BaInfo (IDHieb, IDBa) ON DELETE CASCADE);
CREATE TABLE M2BHD (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, BHD_cmmR SMALLINT, Anzahl INT, AstfreieSL_m REAL, PRIMARY KEY (IDHieb, IDBa, IDKollektiv, BHD_cmmR),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv) REFERENCES M2BaKollInfo (IDHieb, IDBa, IDKollektiv) ON DELETE CASCADE);
CREATE TABLE M2Hoehe (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDBHD SMALLINT, BHD_cmmR SMALLINT, Hoehe_m REAL, PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDBHD),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv) REFERENCES M2BaKollInfo (IDHieb, IDBa, IDKollektiv) ON DELETE CASCADE);
CREATE TABLE M3GueteBHD (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDBHD SMALLINT, IDHerkunft SMALLINT, IDGQual SMALLINT,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDBHD),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv) REFERENCES M2BaKollInfo (IDHieb, IDBa, IDKollektiv) ON DELETE CASCADE);
CREATE TABLE M3GueteStamm (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDBHD SMALLINT, IDGueteKoll SMALLINT, StammAnt_pz REAL, GueteID1 SMALLINT, Laenge1_m REAL,
  GueteID2 SMALLINT, Laenge2_m REAL, GueteID3 SMALLINT, IDGuete SMALLINT, IDHerkunft SMALLINT, IDGQual SMALLINT,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDBHD, IDGueteKoll),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv, IDBHD) REFERENCES M3GueteBHD (IDHieb, IDBa, IDKollektiv, IDBHD) ON DELETE CASCADE);
CREATE TABLE M3GueteIL (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDGuete SMALLINT, StammAnt_pz REAL, IDHerkunft SMALLINT, IDGQual SMALLINT,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDGuete),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv) REFERENCES M2BaKollInfo (IDHieb, IDBa, IDKollektiv) ON DELETE CASCADE);
CREATE TABLE M4EnergieHolzNutzung (IDHieb INT, IDBaGr SMALLINT, DerbholzNutz_pz SMALLINT, ReisigNutz_pz SMALLINT, Dmax_cmmR SMALLINT, PRIMARY KEY (IDHieb, IDBaGr),
  FOREIGN KEY (IDHieb) REFERENCES M1HiebID (IDHieb) ON DELETE CASCADE);
CREATE TABLE M4Los (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, Sortiment TEXT, IDSortiment SMALLINT, HKSSorteID SMALLINT, Prioritaet SMALLINT,
  GuetevonID SMALLINT, GuetebisID SMALLINT, NaechstAbschnittGute SMALLINT, Klammerstamm BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Baumfallende BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranBaum BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranWipfel BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  LaengeMin_m REAL, LaengeMax_m REAL, ZugBezGrID SMALLINT, ZugabeWert REAL, ZugabeEinheit TEXT, ZugabeMin_cm REAL, LaengeRund_m REAL, BHDMin_cm REAL,
  BHDMax_cm REAL, DmDzmRind BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, DfMin_cm REAL, DfMax_cm REAL, DmMin_cm REAL, DmMax_cm REAL, DzMin_cm REAL, DzMax_cm REAL, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Mittenring BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Gesetzt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelegt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, EinheitMengeID SMALLINT, MengeMin REAL, MengeMax REAL,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDLosNr),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv) REFERENCES M2BaKollInfo (IDHieb, IDBa, IDKollektiv) ON DELETE CASCADE);
CREATE TABLE M5Holzpreise (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, IDGuete SMALLINT, Sortiment TEXT, Kaeufer TEXT, EinheitMengeID SMALLINT,
  EinheitErloesID SMALLINT, FlagDPreis BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Dpreis REAL, Skonto_pz REAL, MwSt_pz REAL, Vol_EfmoR REAL, Vol_EfmmR REAL, IDPreis SMALLINT,
  OptiDuArtID SMALLINT, LaengeRund_m REAL, PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv, IDLosNr) REFERENCES M4Los (IDHieb, IDBa, IDKollektiv, IDLosNr) ON DELETE CASCADE);
CREATE TABLE M5KLPreise (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, IDGuete SMALLINT, HKSKlID SMALLINT, Vol_EfmoR REAL, Vol_EfmmR REAL, Preis REAL,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) REFERENCES M5Holzpreise (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) ON DELETE CASCADE);
CREATE TABLE M5ZuAbschlag (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, IDGuete SMALLINT, IDZuAb SMALLINT, Abschlag REAL,
  PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, IDZuAb),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) REFERENCES M5Holzpreise (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) ON DELETE CASCADE);
CREATE TABLE M5LosWert (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, IDGuete SMALLINT, Laenge_cm INT, Dmin_mm INT, Dmax_mm INT, WertOptimierung REAL,
  Wert REAL, PRIMARY KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Laenge_cm, Dmin_mm),
  FOREIGN KEY (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) REFERENCES M5Holzpreise (IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete) ON DELETE CASCADE);
CREATE TABLE M6Teilarbeit (IDHieb INT, IDTeilarbeit SMALLINT, TeilarbeitArtID SMALLINT, LohnformID SMALLINT, EinsatzID SMALLINT, Flaechenanteil_pz SMALLINT,
  BegrenzungsartID SMALLINT, Begrenzung SMALLINT, BaID SMALLINT, LNK_pz REAL, Rotte SMALLINT, UnternehmerZu_pz REAL, MwSt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, MwSt_pz REAL,
  ESTSeilZeitWerkzeug_EURh REAL, ESTSeilGarantieLohn_EURh REAL, ESTSeilVerdienstGrenze_EURh REAL, ESTSeilGfaktArbeiter_CtMin REAL,
  ESTSeilGfaktMS_CtMin REAL, ESTSeilZeitgrad_pz REAL, SeilZeitMietsatz_EURMAS REAL, ZeitStckMaschineID SMALLINT, ZeitStckBezugID SMALLINT,
  ZeitStckBezug_Wert REAL, ZeitStckZuschlag_pz REAL, ESTSockellohn_EURh REAL, ESTZuschlagA_pz REAL, ESTVorliefEntfIL_m REAL, ESTVorliefEntfIS_m REAL,
  ESTStosslaengeIS_m REAL, ESTEntrindetManuell BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ESTEntrindAbKlasseID SMALLINT, ESTEntrindimSaft_pz SMALLINT, ESTEntrindausserSaft_pz SMALLINT,
  ESTEntrindnachtraeglich_pz SMALLINT, ESTZuschlagSth_pz REAL, SeilTarifID SMALLINT, SeilRueckEntf SMALLINT, SeilKorrFakt REAL,
  SeilZuschlagAodArb REAL, SeilZuschlagBodMS REAL, StckTarifID SMALLINT, StckEinheitID SMALLINT, StckAnzahl REAL, StckLohnKosten REAL,
  StckSachkosten REAL, StckDauer_h REAL, ZeitFASproMAS REAL, ZeitTarifID SMALLINT, ZeitEinheitID SMALLINT, ZeitAnzahl REAL, ZeitLeistungMaschine REAL,
  ZeitArbZeit REAL, ZeitMSZeit REAL, ZeitESTLohn_EURh REAL, ZeitESTMSSatz_EURh REAL, ZeitSonstKosten_EUR REAL, PRIMARY KEY (IDHieb, IDTeilarbeit),
  FOREIGN KEY (IDHieb) REFERENCES M1HiebID (IDHieb) ON DELETE CASCADE);
CREATE TABLE M6TeilarbeitLos (IDHieb INT, IDTeilarbeit SMALLINT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT,
  PRIMARY KEY (IDHieb, IDTeilarbeit, IDBa, IDKollektiv, IDLosNr),
  FOREIGN KEY (IDHieb, IDTeilarbeit) REFERENCES M6Teilarbeit (IDHieb, IDTeilarbeit) ON DELETE CASCADE);
CREATE TABLE M6ESTStuecksaetze (IDHieb INT, IDTeilarbeit SMALLINT, KostenartID SMALLINT, EinheitID SMALLINT, AnzahlEinheit REAL, LohnKosten REAL, Sachkosten REAL, Zuschlag_pz REAL,
  MwSt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, MwSt_pz REAL, Dauer_h REAL, Rotte SMALLINT, LNK_pz REAL,
  FOREIGN KEY (IDHieb, IDTeilarbeit) REFERENCES M6Teilarbeit (IDHieb, IDTeilarbeit) ON DELETE CASCADE);
CREATE TABLE M6ZuschlagBaumESTuKSV (IDHieb INT, IDTeilarbeit SMALLINT, IDBa SMALLINT, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Hoehenstufe SMALLINT, SummeZuschlagB REAL,
  FOREIGN KEY (IDHieb, IDTeilarbeit) REFERENCES M6Teilarbeit (IDHieb, IDTeilarbeit) ON DELETE CASCADE);
CREATE TABLE M6ZuschlagBaumWV (IDHieb INT, IDTeilarbeit SMALLINT, IDBa SMALLINT, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  FOREIGN KEY (IDHieb, IDTeilarbeit) REFERENCES M6Teilarbeit (IDHieb, IDTeilarbeit) ON DELETE CASCADE);
CREATE TABLE M6NkLohn (IDHieb INT, IDTeilarbeit SMALLINT, Zeit_h REAL, Lohn_EURph REAL,
  FOREIGN KEY (IDHieb, IDTeilarbeit) REFERENCES M6Teilarbeit (IDHieb, IDTeilarbeit) ON DELETE CASCADE);
CREATE TABLE Vor6Teilarbeit (IDHerkunft SMALLINT, IDVerfahren SMALLINT, IDTeilarbeit SMALLINT, TeilarbeitArtID SMALLINT, LohnformID SMALLINT, EinsatzID SMALLINT,
  Flaechenanteil_pz SMALLINT, BegrenzungsartID SMALLINT, Begrenzung SMALLINT, BaID SMALLINT, LNK_pz REAL, Rotte SMALLINT, UnternehmerZu_pz REAL,
  MwSt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, MwSt_pz REAL, ESTSeilZeitWerkzeug_EURh REAL, ESTSeilGarantieLohn_EURh REAL, ESTSeilVerdienstGrenze_EURh REAL,
  ESTSeilGfaktArbeiter_CtMin REAL, ESTSeilGfaktMS_CtMin REAL, ESTSeilZeitgrad_pz REAL, SeilZeitMietsatz_EURMAS REAL, ZeitStckMaschineID SMALLINT,
  ZeitStckBezugID SMALLINT, ZeitStckBezug_Wert REAL, ZeitStckZuschlag_pz REAL, ESTSockellohn_EURh REAL, ESTZuschlagA_pz REAL, ESTVorliefEntfIL_m REAL,
  ESTVorliefEntfIS_m REAL, ESTStosslaengeIS_m REAL, ESTEntrindetManuell BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ESTEntrindAbKlasseID SMALLINT, ESTEntrindimSaft_pz SMALLINT,
  ESTEntrindausserSaft_pz SMALLINT, ESTEntrindnachtraeglich_pz SMALLINT, ESTZuschlagSth_pz REAL, SeilTarifID SMALLINT, SeilRueckEntf SMALLINT,
  SeilKorrFakt REAL, SeilZuschlagAodArb REAL, SeilZuschlagBodMS REAL, StckTarifID SMALLINT, StckEinheitID SMALLINT, StckAnzahl REAL,
  StckLohnKosten REAL, StckSachkosten REAL, StckDauer_h REAL, ZeitFASproMAS REAL, ZeitTarifID SMALLINT, ZeitEinheitID SMALLINT, ZeitAnzahl REAL,
  ZeitLeistungMaschine REAL, ZeitArbZeit REAL, ZeitMSZeit REAL, ZeitESTLohn_EURh REAL, ZeitESTMSSatz_EURh REAL, ZeitSonstKosten_EUR REAL,
  PRIMARY KEY (IDHerkunft, IDVerfahren, IDTeilarbeit),
  FOREIGN KEY (IDHerkunft, IDVerfahren) REFERENCES Vor6Verfahren (IDHerkunft, IDVerfahren) ON DELETE CASCADE);

-- ---------------------------------------------------------------------------------------------
-- Results (main database)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE ResBaHieb (IDHieb INT, IDBa SMALLINT, Stichprobe_Stck INT, Gesamt_Stck INT, HStufeID SMALLINT, FStufeID SMALLINT, FormigkeitsZahl REAL, mBhdArith_cmmR REAL,
  mBhdGrundfl_cmmR REAL, mHoehe_m REAL, mAstfreieSL_m REAL, mAZopf_cmmR REAL, mVolVorrat_Vfm REAL, VolVorrat_Vfm REAL, VolDerb_EfmoR REAL,
  VolDerb_EfmmR REAL, VolAZopf_EfmoR REAL, VolAZopf_EfmmR REAL, VolSorte_EfmoR REAL, VolSorte_EfmmR REAL, VolNVDerb_EfmoR REAL, VolNVDerb_EfmmR REAL,
  VolBaum_EfmmR REAL, EHolzVol_EfmmR REAL, EHolzRestVol_EfmmR REAL, EHolzVol_SrmmR REAL, NettoErloes REAL, BruttoErloes REAL, MwSt_Euro REAL,
  Skonto REAL, Kosten REAL, KostenfreierErloes REAL, EHolzNettoErloes REAL, EHolzBruttoErloes REAL, EHolzMwSt REAL, EHolzSkonto REAL, EHolzKosten REAL,
  EHolzKostenfreierErloes REAL, PRIMARY KEY (IDHieb, IDBa));
CREATE TABLE ResBaKollHieb (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, Stichprobe_Stck INT, Gesamt_Stck INT, HStufeID SMALLINT, FStufeID SMALLINT, FormigkeitsZahl REAL,
  BhdKorrektur_cm REAL, mBhdArith_cmmR REAL, mBhdGrundfl_cmmR REAL, mHoehe_m REAL, mAstfreieSL_m REAL, mAZopf_cmmR REAL, mVolVorrat_Vfm REAL,
  mVolNVDerb_EfmoR REAL, VolVorrat_Vfm REAL, VolDerb_EfmoR REAL, VolDerb_EfmmR REAL, VolAZopf_EfmoR REAL, VolAZopf_EfmmR REAL, VolSorte_EfmoR REAL,
  VolSorte_EfmmR REAL, VolNVDerb_EfmoR REAL, VolNVDerb_EfmmR REAL, VolBaum_EfmmR REAL, EHolzVol_EfmmR REAL, EHolzRestVol_EfmmR REAL, NettoErloes REAL,
  BruttoErloes REAL, MwSt_Euro REAL, Skonto REAL, Kosten REAL, KostenfreierErloes REAL, EHolzNettoErloes REAL, EHolzBruttoErloes REAL, EHolzMwSt REAL,
  EHolzSkonto REAL, EHolzKosten REAL, EHolzKostenfreierErloes REAL, PRIMARY KEY (IDHieb, IDBa, IDKollektiv));
CREATE TABLE ResSorterloes (ID INTEGER PRIMARY KEY AUTOINCREMENT, IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, GueteID SMALLINT, HKSSorteID SMALLINT,
  HKSKlasseID SMALLINT, Anzahl REAL, mDm_cmoR REAL, mLaenge_m REAL, Vol_EfmoR REAL, Vol_EfmmR REAL, Vol_RmmR REAL, Vol_RmoR REAL, Vol_SrmmR REAL,
  Gewicht_tatro REAL, Gewicht_tlutro REAL, Gewicht_tfrisch REAL, Heizwert_kWh REAL, ResMesszahl SMALLINT, EinheitMengeID SMALLINT, PreisBetrag REAL,
  NettoErloes REAL, BruttoErloes REAL, MwSt_Euro REAL, Skonto REAL, SortenAnteilLos_pz REAL, SortenAnteilGesamt_pz REAL);
CREATE TABLE ResPZZopf (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IdLosNr SMALLINT, Laenge_m REAL, HKSGueteID SMALLINT, HKSSorteID SMALLINT, Dz_cmoR REAL,
  Anzahl REAL, Vol_EfmoR REAL, Vol_EfmmR REAL, NettoErloes REAL, MwSt_pz REAL, Skonto_pz REAL);
CREATE TABLE ResKostzeit (IDHieb INT, IDTeilarbeit SMALLINT, TarifHerkunftID TEXT, TarifID SMALLINT, Tarifname TEXT, BerichtTABezeichnung TEXT, Flaeche_ha REAL, BaID SMALLINT,
  KostenartID SMALLINT, Bearbeitet_EfmoR REAL, Bearbeitet_EfmmR REAL, Zeitaufwand_h REAL, Kosten REAL, VerdienstZeit_h REAL, Verdienst REAL,
  Rotte SMALLINT, Zeitgrad_pz REAL, BezugID SMALLINT, BezugWert REAL);
CREATE TABLE ResKostenSorteKl (IDHieb INT, IdBa SMALLINT, IdKollektiv SMALLINT, IdLosNr SMALLINT, HKSSorteID SMALLINT, HKSKlasseID SMALLINT, Anzahl REAL, Vol_EfmoR REAL,
  Vol_EfmmR REAL, Vol_SrmmR REAL, GesErloes REAL, GesKosten REAL, EfmErloes REAL, EfmKosten REAL, Datenstand DATETIME);
CREATE TABLE ResBhdVolumen (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, BhdStufe_cmmR SMALLINT, Anzahl REAL, mHoehe_m REAL, mAstfreieSL_m REAL, VolVorrat_Vfm REAL,
  VolDerb_EfmoR REAL, VolDerb_EfmmR REAL, VolBaum_EfmmR REAL, VolAZopf_EfmoR REAL, VolAZopf_EfmmR REAL);
CREATE TABLE ResModellbaum (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDModellbaum INT, IDBP SMALLINT, M2_Bhd_cmmR REAL, M2_Anzahl INT, M2_Hoehe_m REAL, M2_SL_m REAL,
  M2_VolDerb_EfmmR REAL, M2_VolDerb_EfmoR REAL, M2_VolVorrat_Vfm REAL, M2_D7_cmmR REAL, M2_VolBaum_EfmmR REAL, M2_Formigkeitszahl REAL,
  M3_Azopf_cm SMALLINT, M3_HoeheAZopf_m REAL, M3_HoeheDerbholz_m REAL, M3_VolAzopf_EfmmR REAL, M3_VolAzopf_EfmoR REAL, M3_GueteIL SMALLINT,
  M3_BaumNr INT, M3_Xlang BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, M3_XholzLaenge_m REAL, M3_Kronenbruch BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, M3_Guete_1 SMALLINT, M3_Laenge_1 REAL, M3_Guete_2 SMALLINT, M3_Laenge_2 REAL,
  M3_Guete_3 SMALLINT, M3_KronenNutzungsGrad SMALLINT, Messhoehe_m REAL, BHDAbrundenID SMALLINT, FStufeID SMALLINT);

-- ---------------------------------------------------------------------------------------------
-- Energy-wood potential (EPA series, main database)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE EHGeodaten (IDSerie INT, IDObjekt INT, Area_ha REAL, AreaohneBio_ha REAL, BHEID SMALLINT, AltersindexID SMALLINT, Hangneigungsklasse SMALLINT, FoA98ID SMALLINT,
  BHTID SMALLINT, HiebskennungID SMALLINT);
CREATE TABLE EHPotentiale (IDSerie INT, IDObjekt INT, IDHieb INT, IDTypVariante SMALLINT, Zopfdurchmesser_cm REAL, mBHDBereich REAL, STH_NH_ha REAL, STH_LH_ha REAL,
  IH_NH_ha REAL, IH_LH_ha REAL, EH_DH_NH_ha REAL, EH_DH_LH_ha REAL, RH_DH_NH_ha REAL, RH_DH_LH_ha REAL, EH_R_NH_ha REAL, EH_R_LH_ha REAL,
  RH_R_NH_ha REAL, RH_R_LH_ha REAL, STH_NH_Bestand REAL, STH_LH_Bestand REAL, IH_NH_Bestand REAL, IH_LH_Bestand REAL, EH_DH_NH_Bestand REAL,
  EH_DH_LH_Bestand REAL, RH_DH_NH_Bestand REAL, RH_DH_LH_Bestand REAL, EH_R_NH_Bestand REAL, EH_R_LH_Bestand REAL, RH_R_NH_Bestand REAL,
  RH_R_LH_Bestand REAL, TechPot_DH_NH REAL, TechPot_DH_LH REAL, TechPot_NDH_NH REAL, TechPot_NDH_LH REAL, TechPot_DH_NH_nachBio REAL,
  TechPot_DH_LH_nachBio REAL, TechPot_NDH_NH_nachBio REAL, TechPot_NDH_LH_nachBio REAL, TechPot_Gesamt_nachBio REAL, TechPot_DH_NH_nachPfleg REAL,
  TechPot_DH_LH_nachPfleg REAL, TechPot_NDH_NH_nachPfleg REAL, TechPot_NDH_LH_nachPfleg REAL, TechPot_Gesamt_nachPfleg REAL, TechPot_DH_NH_nachEV REAL,
  TechPot_DH_LH_nachEV REAL, TechPot_NDH_NH_nachEV REAL, TechPot_NDH_LH_nachEV REAL, TechPot_Gesamt_nachEV REAL, TechPot_DH_NH_nachEV_ha REAL,
  TechPot_DH_LH_nachEV_ha REAL, TechPot_NDH_NH_nachEV_ha REAL, TechPot_NDH_LH_nachEV_ha REAL, TechPot_Gesamt_nachEV_ha REAL,
  ProduktivitaetHackVollBaum REAL, ProduktivitaetHackTeilBaum REAL, ProduktivitaetRueckTrag REAL, ProduktivitaetRueckSeil REAL,
  ProduktivitaetTransport REAL, BereitstellungHack REAL, BereitstellungRueckTrag REAL, BereitstellungRueckSeil REAL, BereitstellungTransport REAL,
  BereitstellungGesamt REAL, ErfolgMpsHoch REAL, ErfolgMpsMittel REAL, ErfolgMpsNiedrig REAL, WirtPot_MpsHoch REAL, WirtPot_MpsMittel REAL,
  WirtPot_MpsNiedrig REAL);
CREATE TABLE EHResObjektSummen (IDSerie INT, IDObjekt INT, IDTypVariante SMALLINT, TechPot_DH_NH_nachEV_ha REAL, TechPot_DH_LH_nachEV_ha REAL, TechPot_NDH_NH_nachEV_ha REAL,
  TechPot_NDH_LH_nachEV_ha REAL, mBHDBereich REAL, Zopfdurchmesser_cm REAL, ProduktivitaetRueckTrag REAL, BereitstellungRueckTrag REAL,
  BereitstellungGesamt REAL, ErfolgMpsHoch REAL, ErfolgMpsMittel REAL, ErfolgMpsNiedrig REAL, WirtPot_MpsHoch REAL, WirtPot_MpsMittel REAL,
  WirtPot_MpsNiedrig REAL, Datenstand DATETIME);
CREATE TABLE EHSortimenteBehandlungstypen (IDHieb INT, STH_NH_BHT REAL, STH_LH_BHT REAL, IH_NH_BHT REAL, IH_LH_BHT REAL, EH_DH_NH_BHT REAL, EH_DH_LH_BHT REAL, RH_DH_NH_BHT REAL,
  RH_DH_LH_BHT REAL, EH_R_NH_BHT REAL, EH_R_LH_BHT REAL, RH_R_NH_BHT REAL, RH_R_LH_BHT REAL, STH_NH_ha REAL, STH_LH_ha REAL, IH_NH_ha REAL,
  IH_LH_ha REAL, EH_DH_NH_ha REAL, EH_DH_LH_ha REAL, RH_DH_NH_ha REAL, RH_DH_LH_ha REAL, EH_R_NH_ha REAL, EH_R_LH_ha REAL, RH_R_NH_ha REAL,
  RH_R_LH_ha REAL);

-- ---------------------------------------------------------------------------------------------
-- Forest-owner bundling (BELDETEC edition; Lib_BELDETEC)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE Def1Befahr (IDBefahr SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDBefahr));
CREATE TABLE Def1Bestart (IDBestart SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDBestart));
CREATE TABLE Def1Bestaufb (IDBestauf SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDBestauf));
CREATE TABLE Def1Betrstat (IDBetrstat SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDBetrstat));
CREATE TABLE Def1Mischart (IDMisch SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDMisch));
CREATE TABLE Def1Mobistat (IDMobi SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDMobi));
CREATE TABLE Def1Schlussgrad (IDSchluss SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDSchluss));
CREATE TABLE Def1Schutzgebiet (IDSchutz SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDSchutz));
CREATE TABLE Def1Waldfunktion (IDWaldf SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, PRIMARY KEY (IDWaldf));
CREATE TABLE MnHiebsblockID (IDHiebsblock INT, BPIDHieb INT, IDHB SMALLINT);
CREATE TABLE MnMobiProFlur (IDMobiPr SMALLINT, IDADR SMALLINT, IDFlurst SMALLINT, IDMobiStat SMALLINT);
CREATE TABLE VorFlurstueck (IDADR SMALLINT, IDFlurst SMALLINT, WOKZ TEXT, IDStaat TEXT, Kreis TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, Unterabt TEXT, Bestand TEXT,
  Altersindex TEXT, KoOrdrechts TEXT, KoOrdlinks TEXT, KarteNr TEXT, TOP25 TEXT, ZustFBH TEXT, ZustFBG TEXT, Aufdat DATETIME, Bearbeiter TEXT,
  Betrstatus TEXT, Betrdauer SMALLINT, Flaeche REAL, FlaecheWald REAL, Hangneigung SMALLINT, Befempf TEXT, NNHoehe REAL, RGAbstand REAL,
  Rueckeentf REAL, Wegestruktur TEXT, Bemerkung TEXT, Vorratha REAL, Schaedenpz REAL, Abschlagpz REAL, DLpz REAL, IDBefahr SMALLINT,
  IDBestart SMALLINT, IDBestauf SMALLINT, IDMisch SMALLINT, IDSchluss SMALLINT, IDSchutz SMALLINT, IDWaldf SMALLINT, PRIMARY KEY (IDADR, IDFlurst));
CREATE TABLE VorFlurstueckBA (IDADR SMALLINT, IDFlurst SMALLINT, IDBa SMALLINT, BaumartPZ REAL, Bemerkung TEXT, PRIMARY KEY (IDADR, IDFlurst, IDBa));
CREATE TABLE VorFlurstueckTA (IDADR SMALLINT, IDFlurst SMALLINT, IDTA SMALLINT, Aufwand REAL, Bemerkung TEXT, PRIMARY KEY (IDADR, IDFlurst, IDTA));

-- ---------------------------------------------------------------------------------------------
-- Saved queries
-- ---------------------------------------------------------------------------------------------
-- Lot lengths per harvest, species and collective (clsDbEPA.ReadM4LosWertLaenge).
CREATE VIEW M4LosWert_Test AS SELECT IDHieb, IDBa, IDKollektiv, Laenge_cm FROM M5LosWert;
-- ---------------------------------------------------------------------------------------------
-- Offices, states and settings
-- ---------------------------------------------------------------------------------------------
CREATE TABLE Def1Staat (IDStaat TEXT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, DerbholzZopf_cmmR SMALLINT);
INSERT INTO Def1Staat VALUES ('D', 'Deutschland', 'Allemagne', 'Germany', -1, 7);

CREATE TABLE Def1Bundesland (IDBL SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO Def1Bundesland VALUES (8, 'Baden-Württemberg', 'Bade-Wurtemberg', 'Baden-Württemberg');
INSERT INTO Def1Bundesland VALUES (9, 'Bayern', 'Bavière', 'Bavaria');

CREATE TABLE Def1Forstamt (IDHerkunft SMALLINT PRIMARY KEY, IDStaat TEXT, IDBL SMALLINT, IDForstamt SMALLINT, ForstamtName TEXT);
INSERT INTO Def1Forstamt VALUES (1, 'D', 8, 1, 'Forstamt 1');

CREATE TABLE Def1ForstBetrieb (IDHerkunft SMALLINT, IDFBNummer SMALLINT, FB_Name TEXT, DT_Bezeichnung TEXT, BH_Name TEXT, PRIMARY KEY (IDHerkunft, IDFBNummer),
  FOREIGN KEY (IDHerkunft) REFERENCES Def1Forstamt (IDHerkunft) ON DELETE CASCADE);
INSERT INTO Def1ForstBetrieb VALUES (1, 1, 'Forstbetrieb 1', 'Staatswald', 'Forstbetrieb 1');

-- Names (and short names) of the forest-office levels; Lib_BELDETEC.readForstamt reads the first row.
CREATE TABLE IniM1Forstamt (IDHerkunft SMALLINT, IDStaat TEXT, IDBL SMALLINT, WestOst TEXT, FwjBeginn SMALLINT, FAName TEXT,
  Forstamt TEXT, Forstbetrieb TEXT, Betriebsklasse TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, BehandEinheit TEXT, Unterflaeche TEXT,
  ForstamtAbk TEXT, ForstbetriebAbk TEXT, BetriebsklasseAbk TEXT, RevierAbk TEXT, DistriktAbk TEXT, AbteilungAbk TEXT, BehandEinheitAbk TEXT, UnterflaecheAbk TEXT);
INSERT INTO IniM1Forstamt VALUES (1, 'D', 8, 'West', 1, 'Forstamt 1',
  'Forstamt', 'Forstbetrieb', 'Betriebsklasse', 'Revier', 'Distrikt', 'Abteilung', 'Behandlungseinheit', 'Unterfläche',
  'FA', 'FB', 'BKL', 'Rev', 'Distr', 'Abt', 'BE', 'UFL');

CREATE TABLE Def1LaenderSpez (IDStaat TEXT, IDBL SMALLINT, Forstamt TEXT, Forstbetrieb TEXT, Betriebsklasse TEXT, Revier TEXT, Distrikt TEXT,
  Abteilung TEXT, BehandEinheit TEXT, Unterflaeche TEXT, ForstamtAbk TEXT, ForstbetriebAbk TEXT, BetriebsklasseAbk TEXT, RevierAbk TEXT,
  DistriktAbk TEXT, AbteilungAbk TEXT, BehandEinheitAbk TEXT, UnterflaecheAbk TEXT);
INSERT INTO Def1LaenderSpez VALUES ('D', 8, 'Forstamt', 'Forstbetrieb', 'Betriebsklasse', 'Revier', 'Distrikt', 'Abteilung', 'Behandlungseinheit',
  'Unterfläche', 'FA', 'FB', 'BKL', 'Rev', 'Distr', 'Abt', 'BE', 'UFL');

-- Bundling project defaults (Lib_BELDETEC.readini: the start year and the address of the project).
CREATE TABLE IniM0Buendelungsprojekt (IDAdr SMALLINT, IDDEFAULT SMALLINT, Jahr SMALLINT, BPNr TEXT, Bemerkung TEXT, IROMINFOID SMALLINT);
INSERT INTO IniM0Buendelungsprojekt VALUES (1, 1, 2024, '1', 'Standard', NULL);

CREATE TABLE IniM1Waldorte (Kreis TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, Unterabt TEXT, Bestand TEXT, Altersindex TEXT, KreisAbk TEXT,
  RevierAbk TEXT, DistriktAbk TEXT, AbteilungAbk TEXT, UnterabtAbk TEXT, BestandAbk TEXT, IndexAbk TEXT, IDWA SMALLINT);
CREATE TABLE DefM0Waldorte (Kreis TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, Unterabt TEXT, Bestand TEXT, Altersindex TEXT, KreisAbk TEXT,
  RevierAbk TEXT, DistriktAbk TEXT, AbteilungAbk TEXT, UnterabtAbk TEXT, BestandAbk TEXT, IndexAbk TEXT, IDWA SMALLINT);
INSERT INTO DefM0Waldorte VALUES ('Kreis', 'Revier', 'Distrikt', 'Abteilung', 'Unterabteilung', 'Bestand', 'Altersindex', 'Kr', 'Rev', 'Distr',
  'Abt', 'UAbt', 'Best', 'AI', 1);

CREATE TABLE Def1MWSTSatz (IDMWST SMALLINT PRIMARY KEY, Prozentsatz REAL, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO Def1MWSTSatz VALUES (1, 19, 0);
INSERT INTO Def1MWSTSatz VALUES (2, 7, -1);
INSERT INTO Def1MWSTSatz VALUES (3, 5.5, 0);

-- ---------------------------------------------------------------------------------------------
-- Species (IDBa) and their settings; -1, -2, -3 stand for all conifers, all broadleaves, all species.
-- NbLb 1 conifer, 2 broadleaf. Hoehenkurve, Hoehenstufe, Schaftform, Rinde, EHolz: species-group code
-- of the calculation components (1 Fichte, 2 Tanne, 3 Kiefer, 4 Lärche, 5 Douglasie, 6 Buche,
-- 7 Eiche, 8 other broadleaves). BHDKurve and Messzahl: key into DefM2Verteilungskurven and
-- Def1Messzahl (1 conifers, 2 broadleaves). EST1: block of the EST tables for logs (1 Fichte/Tanne,
-- 2 Kiefer, 3 Lärche/Douglasie, 4 Buche and others, 5 Eiche), EST2: for industrial wood (1 Fichte/Tanne,
-- 2 Kiefer/Lärche/Douglasie, 3 broadleaves). Gewicht: weight class (1 light, 2 medium, 3 heavy).
-- Water content in percent of the fresh and the air-dry weight.
-- ---------------------------------------------------------------------------------------------
CREATE TABLE Def1BaZuordnung (IDBa SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, NbLb SMALLINT, Krone BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, BDAT SMALLINT,
  Hoehenkurve SMALLINT, BHDKurve SMALLINT, Messzahl SMALLINT, EST1 SMALLINT, EST2 SMALLINT, Gewicht SMALLINT, mRdmBHD SMALLINT,
  EHolz SMALLINT, Formigkeit SMALLINT, Schaftform SMALLINT, AufarbeitungZopf SMALLINT, NVDerbholz SMALLINT, Astdurchmesser SMALLINT,
  Hoehenstufe SMALLINT, Rinde SMALLINT, WassergehaltLutro_PZ SMALLINT, WassergehaltFrisch_PZ SMALLINT);
INSERT INTO Def1BaZuordnung VALUES (-3, 'alle Baumarten', 'toutes les essences', 'all species', 0, 0, 1, 1, 1, 1, 1, 1, 1, 0, 1, 3, 1, 7, 0, 0, 1, 1, 15, 50);
INSERT INTO Def1BaZuordnung VALUES (-2, 'alle Laubbäume', 'tous les feuillus', 'all broadleaves', 2, -1, 6, 6, 2, 2, 4, 3, 3, 0, 6, 3, 6, 7, 0, 1, 6, 6, 15, 45);
INSERT INTO Def1BaZuordnung VALUES (-1, 'alle Nadelbäume', 'tous les résineux', 'all conifers', 1, 0, 1, 1, 1, 1, 1, 1, 1, 0, 1, 3, 1, 7, 0, 0, 1, 1, 15, 55);
INSERT INTO Def1BaZuordnung VALUES (1, 'Fichte', 'Épicéa', 'Norway spruce', 1, 0, 1, 1, 1, 1, 1, 1, 1, 0, 1, 3, 1, 7, 0, 0, 1, 1, 15, 55);
INSERT INTO Def1BaZuordnung VALUES (2, 'Tanne', 'Sapin', 'Silver fir', 1, 0, 2, 2, 1, 1, 1, 1, 1, 0, 2, 3, 2, 7, 0, 0, 2, 2, 15, 55);
INSERT INTO Def1BaZuordnung VALUES (3, 'Kiefer', 'Pin sylvestre', 'Scots pine', 1, 0, 3, 3, 1, 1, 2, 2, 2, 0, 3, 3, 3, 7, 0, 0, 3, 3, 15, 50);
INSERT INTO Def1BaZuordnung VALUES (4, 'Lärche', 'Mélèze', 'Larch', 1, 0, 4, 4, 1, 1, 3, 2, 2, 0, 4, 3, 4, 7, 0, 0, 4, 4, 15, 45);
INSERT INTO Def1BaZuordnung VALUES (5, 'Douglasie', 'Douglas', 'Douglas fir', 1, 0, 5, 5, 1, 1, 3, 2, 2, 0, 5, 3, 5, 7, 0, 0, 5, 5, 15, 50);
INSERT INTO Def1BaZuordnung VALUES (6, 'Buche', 'Hêtre', 'Beech', 2, -1, 6, 6, 2, 2, 4, 3, 3, 0, 6, 3, 6, 7, 0, 1, 6, 6, 15, 45);
INSERT INTO Def1BaZuordnung VALUES (7, 'Eiche', 'Chêne', 'Oak', 2, -1, 7, 7, 2, 2, 5, 3, 3, 0, 7, 3, 7, 7, 0, 1, 7, 7, 15, 45);
INSERT INTO Def1BaZuordnung VALUES (8, 'Esche', 'Frêne', 'Ash', 2, -1, 8, 8, 2, 2, 4, 3, 3, 0, 8, 3, 8, 7, 0, 1, 8, 8, 15, 40);
INSERT INTO Def1BaZuordnung VALUES (9, 'Bergahorn', 'Érable sycomore', 'Sycamore maple', 2, -1, 8, 8, 2, 2, 4, 3, 2, 0, 8, 3, 8, 7, 0, 1, 8, 8, 15, 45);

-- Species groups of the energy-wood use (M4EnergieHolzNutzung.IDBaGr = NbLb).
CREATE TABLE DefBaGruppe (IDBaGr SMALLINT PRIMARY KEY, Kurzgerm TEXT, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO DefBaGruppe VALUES (1, 'Ndh', 'Nadelholz', 'Résineux', 'Conifers');
INSERT INTO DefBaGruppe VALUES (2, 'Lbh', 'Laubholz', 'Feuillus', 'Broadleaves');

-- Foreign species codes of an external inventory file (IDCodeGruppe = M0Serien.ExtBACodeGruppeID).
CREATE TABLE Def1BASchnittstellen (IDCodeGruppe SMALLINT, IDBaumartFremd SMALLINT, IDBaumartHolzernte SMALLINT, PRIMARY KEY (IDCodeGruppe, IDBaumartFremd));
INSERT INTO Def1BASchnittstellen VALUES (2, 10, 1);
INSERT INTO Def1BASchnittstellen VALUES (2, 20, 6);

CREATE TABLE Def1BaKollektiv (IDKollektiv SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ZBaumKoll BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO Def1BaKollektiv VALUES (1, 'Gesamtbestand', 'Peuplement entier', 'Whole stand', -1, 0);
INSERT INTO Def1BaKollektiv VALUES (2, 'Z-Bäume', 'Arbres d''avenir', 'Crop trees', 0, -1);
INSERT INTO Def1BaKollektiv VALUES (3, 'Bedränger', 'Concurrents', 'Competitors', 0, 0);

-- Unit conversion between the quantity units 1 Efm o.R., 2 Rm m.R., 3 Rm o.R., 4 t atro, 5 t lutro,
-- 6 Efm m.R., 7 Srm m.R., 8 kWh, 9 t frisch, per species group (NbLb; 0 for the all-species row) and
-- weight class (0 = any). t lutro, t frisch and kWh follow from the t atro factor (FnGetUmrechFaktor),
-- which needs the 6 -> 4 row of every group.
CREATE TABLE Def1UmrechnungEinheit (IDEHMeng SMALLINT, IDzuEHMeng SMALLINT, IDBaGr SMALLINT, IDBaGew SMALLINT, Faktor REAL,
  PRIMARY KEY (IDEHMeng, IDzuEHMeng, IDBaGr, IDBaGew));
INSERT INTO Def1UmrechnungEinheit VALUES (1, 2, 0, 0, 1.43);
INSERT INTO Def1UmrechnungEinheit VALUES (1, 2, 1, 0, 1.43);
INSERT INTO Def1UmrechnungEinheit VALUES (1, 2, 2, 0, 1.54);
INSERT INTO Def1UmrechnungEinheit VALUES (1, 3, 0, 0, 1.36);
INSERT INTO Def1UmrechnungEinheit VALUES (1, 3, 1, 0, 1.36);
INSERT INTO Def1UmrechnungEinheit VALUES (1, 3, 2, 0, 1.45);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 4, 0, 0, 0.4);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 4, 1, 0, 0.4);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 4, 2, 0, 0.56);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 7, 0, 0, 2.5);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 7, 1, 0, 2.5);
INSERT INTO Def1UmrechnungEinheit VALUES (6, 7, 2, 0, 2.5);

-- ---------------------------------------------------------------------------------------------
-- Grades, lot kinds, trade classes
-- ---------------------------------------------------------------------------------------------
-- Quality of a grade or of a stand collective (enuGueteQualitaet: 1 very good ... 5 very poor).
CREATE TABLE DefM3GueteQual (IDGQual SMALLINT PRIMARY KEY, IDGuete SMALLINT, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM3GueteQual VALUES (1, 1, 'sehr gut', 'très bonne', 'very good', 0);
INSERT INTO DefM3GueteQual VALUES (2, 2, 'gut', 'bonne', 'good', 0);
INSERT INTO DefM3GueteQual VALUES (3, 3, 'normal', 'normale', 'normal', -1);
INSERT INTO DefM3GueteQual VALUES (4, 4, 'schlecht', 'mauvaise', 'poor', 0);
INSERT INTO DefM3GueteQual VALUES (5, 5, 'sehr schlecht', 'très mauvaise', 'very poor', 0);

-- Lot kinds (HKS-Sorte): 1 logs, 2 long industrial wood, 3 short industrial wood (measured in Rm),
-- 4 unused merchantable wood, 5 energy wood, 6 residual wood (clsDbEPA.InsertM4LosNegativ, clsM6.TarifEST).
CREATE TABLE DefM4ZugabeBezugsgroesse (IDZugBezGr SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO DefM4ZugabeBezugsgroesse VALUES (1, 'Länge', 'Longueur', 'Length');
INSERT INTO DefM4ZugabeBezugsgroesse VALUES (2, 'Volumen', 'Volume', 'Volume');

CREATE TABLE DefM4HKSSorte (IDHKSSO SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Def BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ZugBezGrID SMALLINT,
  ZugabeWert REAL, ZugabeEinheit TEXT, ZugabeMin_cm REAL);
INSERT INTO DefM4HKSSorte VALUES (1, 'Stammholz', 'Grumes', 'Saw logs', -1, -1, 1, 1, '%', 10);
INSERT INTO DefM4HKSSorte VALUES (2, 'Industrieholz lang', 'Bois d''industrie long', 'Pulpwood, long', -1, 0, 1, 1, '%', 10);
INSERT INTO DefM4HKSSorte VALUES (3, 'Industrieholz kurz', 'Bois d''industrie court', 'Pulpwood, short', -1, 0, 1, 0, 'cm', 0);
INSERT INTO DefM4HKSSorte VALUES (4, 'Nicht verwertetes Derbholz', 'Bois fort non utilisé', 'Unused merchantable wood', 0, 0, 2, 0, '%', 0);
INSERT INTO DefM4HKSSorte VALUES (5, 'Energieholz', 'Bois énergie', 'Energy wood', 0, 0, 2, 0, '%', 0);
INSERT INTO DefM4HKSSorte VALUES (6, 'Restholz', 'Bois résiduel', 'Residual wood', 0, 0, 2, 0, '%', 0);

-- Grades: IDHKSSO is the lot kind the grade belongs to, IDGQual its quality, BHDmin_cmmR the least
-- breast-height diameter for it. -1 stands for all grades (prices, surcharges), 0 for no grade.
CREATE TABLE Def1Gueteklassen (IDGuete SMALLINT PRIMARY KEY, Guete TEXT, IDHKSSO SMALLINT, IDGQual SMALLINT, BHDmin_cmmR SMALLINT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO Def1Gueteklassen VALUES (-1, 'alle', 0, 0, 0, 0, 'alle Güten', 'toutes les qualités', 'all grades');
INSERT INTO Def1Gueteklassen VALUES (0, '-', 0, 0, 0, 0, 'ohne Güte', 'sans qualité', 'no grade');
INSERT INTO Def1Gueteklassen VALUES (1, 'A', 1, 1, 35, 0, 'Stammholz A, fehlerfrei', 'Grumes A', 'Logs grade A');
INSERT INTO Def1Gueteklassen VALUES (2, 'B', 1, 2, 20, -1, 'Stammholz B, normale Qualität', 'Grumes B', 'Logs grade B');
INSERT INTO Def1Gueteklassen VALUES (3, 'C', 1, 3, 15, 0, 'Stammholz C, verwendbar', 'Grumes C', 'Logs grade C');
INSERT INTO Def1Gueteklassen VALUES (4, 'D', 1, 4, 0, 0, 'Stammholz D, gering', 'Grumes D', 'Logs grade D');
INSERT INTO Def1Gueteklassen VALUES (5, 'IL N', 2, 3, 0, -1, 'Industrieholz lang, normal', 'Bois d''industrie long N', 'Long pulpwood N');
INSERT INTO Def1Gueteklassen VALUES (6, 'IL K', 2, 5, 0, 0, 'Industrieholz lang, krank', 'Bois d''industrie long K', 'Long pulpwood K');
INSERT INTO Def1Gueteklassen VALUES (7, 'IS', 3, 5, 0, 0, 'Industrieholz kurz', 'Bois d''industrie court', 'Short pulpwood');

-- Trade classes (mid diameter under bark, whole cm, bounds included), after the German mid-diameter grading.
CREATE TABLE Def1KlasseHKS (IDHKSKl SMALLINT PRIMARY KEY, HKSKlName TEXT, DmmRinde BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, vonDm_cm SMALLINT, bisDm_cm SMALLINT);
INSERT INTO Def1KlasseHKS VALUES (1, 'L0', 0, 0, 9);
INSERT INTO Def1KlasseHKS VALUES (2, 'L1a', 0, 10, 14);
INSERT INTO Def1KlasseHKS VALUES (3, 'L1b', 0, 15, 19);
INSERT INTO Def1KlasseHKS VALUES (4, 'L2a', 0, 20, 24);
INSERT INTO Def1KlasseHKS VALUES (5, 'L2b', 0, 25, 29);
INSERT INTO Def1KlasseHKS VALUES (6, 'L3a', 0, 30, 34);
INSERT INTO Def1KlasseHKS VALUES (7, 'L3b', 0, 35, 39);
INSERT INTO Def1KlasseHKS VALUES (8, 'L4', 0, 40, 49);
INSERT INTO Def1KlasseHKS VALUES (9, 'L5', 0, 50, 59);
INSERT INTO Def1KlasseHKS VALUES (10, 'L6', 0, 60, 999);

-- Price index per trade class (percent of the base price of class L2b), per Def1BaZuordnung.Messzahl.
CREATE TABLE Def1Messzahl (IDBaMZ SMALLINT, HKSKlID SMALLINT, Messzahl SMALLINT, PRIMARY KEY (IDBaMZ, HKSKlID));
INSERT INTO Def1Messzahl SELECT g, k, CASE k WHEN 1 THEN 40 WHEN 2 THEN 60 WHEN 3 THEN 75 WHEN 4 THEN 90 WHEN 5 THEN 100 WHEN 6 THEN 105
  WHEN 7 THEN 110 WHEN 8 THEN 115 WHEN 9 THEN 115 ELSE 110 END
  FROM (SELECT 1 AS g UNION SELECT 2), (SELECT 1 AS k UNION SELECT 2 UNION SELECT 3 UNION SELECT 4 UNION SELECT 5 UNION SELECT 6
  UNION SELECT 7 UNION SELECT 8 UNION SELECT 9 UNION SELECT 10);

-- EST classes (mid diameter under bark), the diameter classes of the EST tables in libEST.
CREATE TABLE DefM6KlasseEST (IDESTKl SMALLINT PRIMARY KEY, ESTKlName TEXT, VonDm_cmoR SMALLINT, BisDm_cmoR SMALLINT);
INSERT INTO DefM6KlasseEST VALUES (1, '8', 8, 8);
INSERT INTO DefM6KlasseEST VALUES (2, '9', 9, 9);
INSERT INTO DefM6KlasseEST VALUES (3, '10', 10, 10);
INSERT INTO DefM6KlasseEST VALUES (4, '11-12', 11, 12);
INSERT INTO DefM6KlasseEST VALUES (5, '13-14', 13, 14);
INSERT INTO DefM6KlasseEST VALUES (6, '15-16', 15, 16);
INSERT INTO DefM6KlasseEST VALUES (7, '17-19', 17, 19);
INSERT INTO DefM6KlasseEST VALUES (8, '20-24', 20, 24);
INSERT INTO DefM6KlasseEST VALUES (9, '25-29', 25, 29);
INSERT INTO DefM6KlasseEST VALUES (10, '30-34', 30, 34);
INSERT INTO DefM6KlasseEST VALUES (11, '35-39', 35, 39);
INSERT INTO DefM6KlasseEST VALUES (12, '40-49', 40, 49);
INSERT INTO DefM6KlasseEST VALUES (13, '50-59', 50, 59);
INSERT INTO DefM6KlasseEST VALUES (14, 'ab 60', 60, 999);

-- ---------------------------------------------------------------------------------------------
-- Harvest set-up (M0-M2)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE DefM0Kalkulationsart (IDKalkArt SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM0Kalkulationsart VALUES (1, 'Vorkalkulation', 'Calcul préalable', 'Pre-calculation', -1);
INSERT INTO DefM0Kalkulationsart VALUES (2, 'Nachkalkulation', 'Calcul final', 'Post-calculation', 0);

CREATE TABLE DefM0Aufarbeitungszopf (IdAZopf SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM0Aufarbeitungszopf VALUES (1, 'Derbholzgrenze', 'Limite du bois fort', 'Merchantable limit', -1);
INSERT INTO DefM0Aufarbeitungszopf VALUES (2, 'nach Baumart', 'selon l''essence', 'by species', 0);

CREATE TABLE DefM1Dringlichkeit (IDDring SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM1Dringlichkeit VALUES (1, 'sofort', 'immédiate', 'immediate', 0);
INSERT INTO DefM1Dringlichkeit VALUES (2, 'dringend', 'urgente', 'urgent', 0);
INSERT INTO DefM1Dringlichkeit VALUES (3, 'normal', 'normale', 'normal', -1);

CREATE TABLE DefM1Nutzart (IDNutz SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM1Nutzart VALUES (1, 'Durchforstung', 'Éclaircie', 'Thinning', -1);
INSERT INTO DefM1Nutzart VALUES (2, 'Endnutzung', 'Coupe définitive', 'Final felling', 0);
INSERT INTO DefM1Nutzart VALUES (3, 'Zufällige Nutzung', 'Coupe accidentelle', 'Salvage felling', 0);

-- Survey kinds: 1 full survey, 2 sample plots, 3 estimate.
CREATE TABLE DefM2Erhebungsart (IDErhArt SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2Erhebungsart VALUES (1, 'Vollerhebung', 'Inventaire complet', 'Full survey', 0);
INSERT INTO DefM2Erhebungsart VALUES (2, 'Stichprobe', 'Échantillonnage', 'Sample plots', 0);
INSERT INTO DefM2Erhebungsart VALUES (3, 'Schätzung', 'Estimation', 'Estimate', -1);

-- Sample plot form: a non-zero ID means circular plots given by their radius.
CREATE TABLE DefM2StichprobeForm (IDStichprobeForm SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2StichprobeForm VALUES (1, 'Probekreis', 'Placette circulaire', 'Circular plot', -1);
INSERT INTO DefM2StichprobeForm VALUES (2, 'Probefläche', 'Placette', 'Plot area', 0);

CREATE TABLE DefM2RadiusFlae (Radius_m REAL PRIMARY KEY, Flaeche_m2 REAL);
INSERT INTO DefM2RadiusFlae VALUES (5.64, 100);
INSERT INTO DefM2RadiusFlae VALUES (7.98, 200);
INSERT INTO DefM2RadiusFlae VALUES (9.77, 300);
INSERT INTO DefM2RadiusFlae VALUES (12.62, 500);
INSERT INTO DefM2RadiusFlae VALUES (17.84, 1000);

-- Estimate kinds: 1 with recorded diameters, 2 standard distribution (modM2).
CREATE TABLE DefM2Schaetzart (IDSA SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2Schaetzart VALUES (1, 'mit BHD-Angaben', 'avec diamètres', 'with diameters', 0);
INSERT INTO DefM2Schaetzart VALUES (2, 'Standardverteilung', 'distribution standard', 'standard distribution', -1);

-- Height kinds: 1 measured heights (unit height curve), 2 height class, 3 mean height,
-- 4 individual height curve from at least 10 heights (modM2.HoehenBerechnen).
CREATE TABLE DefM2HoehenArt (IDHoeArt SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2HoehenArt VALUES (1, 'Höhenmessung', 'hauteurs mesurées', 'measured heights', 0);
INSERT INTO DefM2HoehenArt VALUES (2, 'Höhenstufe', 'classe de hauteur', 'height class', -1);
INSERT INTO DefM2HoehenArt VALUES (3, 'Mittelhöhe', 'hauteur moyenne', 'mean height', 0);
INSERT INTO DefM2HoehenArt VALUES (4, 'Höhenkurve (mind. 10 Höhen)', 'courbe de hauteur', 'height curve', 0);

CREATE TABLE DefM2ESTHoehenstufe (IDHoeEST SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2ESTHoehenstufe VALUES (1, 'Höhenstufe I', 'classe I', 'class I', 0);
INSERT INTO DefM2ESTHoehenstufe VALUES (2, 'Höhenstufe II', 'classe II', 'class II', -1);
INSERT INTO DefM2ESTHoehenstufe VALUES (3, 'Höhenstufe III', 'classe III', 'class III', 0);
INSERT INTO DefM2ESTHoehenstufe VALUES (4, 'Höhenstufe IV', 'classe IV', 'class IV', 0);

-- Stem length units: 1 m, 2 percent of the mean height, 3 percent of the height of each tree (modM2).
CREATE TABLE DefM2EinheitSL (IDEHSL SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Proz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2EinheitSL VALUES (1, 'm', 'm', 'm', -1, 0);
INSERT INTO DefM2EinheitSL VALUES (2, '% der Mittelhöhe', '% de la hauteur moyenne', '% of mean height', 0, -1);
INSERT INTO DefM2EinheitSL VALUES (3, '% der Baumhöhe', '% de la hauteur', '% of tree height', 0, -1);

-- Units of the planned cut: 1 Efm o.R./ha, 2 Efm o.R., 3 trees/ha, 4 trees, 5 Vfm/ha, 6 Vfm (modM2.HiebAnpassen).
CREATE TABLE DefM2EinheitAushieb (IDEHAus SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, ha BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2EinheitAushieb VALUES (1, 'Efm o.R./ha', 'm³ s.é./ha', 'm³ u.b./ha', 0, -1);
INSERT INTO DefM2EinheitAushieb VALUES (2, 'Efm o.R.', 'm³ s.é.', 'm³ u.b.', -1, 0);
INSERT INTO DefM2EinheitAushieb VALUES (3, 'Stück/ha', 'tiges/ha', 'trees/ha', 0, -1);
INSERT INTO DefM2EinheitAushieb VALUES (4, 'Stück', 'tiges', 'trees', 0, 0);
INSERT INTO DefM2EinheitAushieb VALUES (5, 'Vfm/ha', 'm³ bois fort/ha', 'm³ o.b./ha', 0, -1);
INSERT INTO DefM2EinheitAushieb VALUES (6, 'Vfm', 'm³ bois fort', 'm³ o.b.', 0, 0);

-- Widths of the diameter distribution; the ID names the column of DefM2Verteilungskurven.
CREATE TABLE DefM2VerteilungsBreite (IDVB SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM2VerteilungsBreite VALUES (1, 'sehr eng', 'très étroite', 'very narrow', 0);
INSERT INTO DefM2VerteilungsBreite VALUES (2, 'eng', 'étroite', 'narrow', 0);
INSERT INTO DefM2VerteilungsBreite VALUES (3, 'mittel', 'moyenne', 'medium', -1);
INSERT INTO DefM2VerteilungsBreite VALUES (4, 'breit', 'large', 'wide', 0);
INSERT INTO DefM2VerteilungsBreite VALUES (5, 'sehr breit', 'très large', 'very wide', 0);

-- Diameter distributions per species curve (IDBa = Def1BaZuordnung.BHDKurve) and mean diameter: one curve
-- per width; column [n] is 11 for the curve of width n. The curve number is that of the distribution component
-- (standard deviation mBHD * (0.05 + 0.05 * Kurve)), the range is mBHD +- 2.5 standard deviations.
CREATE TABLE DefM2Verteilungskurven (IDBa SMALLINT, mBHD SMALLINT, Kurve SMALLINT, BHDVonBis TEXT, BHDvon SMALLINT, BHDbis SMALLINT,
  [1] SMALLINT, [2] SMALLINT, [3] SMALLINT, [4] SMALLINT, [5] SMALLINT, PRIMARY KEY (IDBa, mBHD, Kurve));
INSERT INTO DefM2Verteilungskurven
  WITH RECURSIVE m(d) AS (SELECT 7 UNION ALL SELECT d + 1 FROM m WHERE d < 80),
  b(w) AS (SELECT 1 UNION ALL SELECT w + 1 FROM b WHERE w < 5),
  g(c) AS (SELECT 1 UNION SELECT 2),
  r AS (SELECT c, d, w, 2 * w - 1 AS k, MAX(1, CAST(d * (1 - 2.5 * (0.05 + 0.05 * (2 * w - 1))) AS INT)) AS v,
        CAST(d * (1 + 2.5 * (0.05 + 0.05 * (2 * w - 1))) + 0.999 AS INT) AS z FROM g, m, b)
  SELECT c, d, k, v || ' - ' || z, v, z, CASE w WHEN 1 THEN 11 ELSE 0 END, CASE w WHEN 2 THEN 11 ELSE 0 END,
    CASE w WHEN 3 THEN 11 ELSE 0 END, CASE w WHEN 4 THEN 11 ELSE 0 END, CASE w WHEN 5 THEN 11 ELSE 0 END FROM r;

-- Rounding of recorded diameters: 1 rounded down by the callipers (+0.5 cm), 2 rounded (modM2).
CREATE TABLE DefM2BHDRund (IDBHDRund SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Korrektur REAL);
INSERT INTO DefM2BHDRund VALUES (1, 'abgerundet', 'arrondi vers le bas', 'rounded down', -1, 0.5);
INSERT INTO DefM2BHDRund VALUES (2, 'gerundet', 'arrondi', 'rounded', 0, 0);

CREATE TABLE DefM2MessHoehe (MessHoehe_m REAL PRIMARY KEY);
INSERT INTO DefM2MessHoehe VALUES (1.3);
INSERT INTO DefM2MessHoehe VALUES (1.0);

-- Form classes by the form quotient q0.3 (upper limit, centre), the classes of the form-class component.
CREATE TABLE DefM2Formigkeit (IDForm SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Marker BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, OberGrenze REAL, StufenMitte REAL);
INSERT INTO DefM2Formigkeit VALUES (1, 'sehr abholzig', 'très conique', 'very tapered', 0, 0.72, 0.7);
INSERT INTO DefM2Formigkeit VALUES (2, 'abholzig', 'conique', 'tapered', 0, 0.76, 0.74);
INSERT INTO DefM2Formigkeit VALUES (3, 'normal', 'normale', 'normal', -1, 0.8, 0.78);
INSERT INTO DefM2Formigkeit VALUES (4, 'vollholzig', 'cylindrique', 'full-boled', 0, 0.84, 0.82);
INSERT INTO DefM2Formigkeit VALUES (5, 'sehr vollholzig', 'très cylindrique', 'very full-boled', 0, 9.99, 0.86);

-- Form classes measured on sample trees (IniM0FormigkeitBaum) and their mean per species (IniM0FormigkeitStufe).
CREATE TABLE IniM0FormigkeitBaum (IDBa SMALLINT, BHD REAL, D7 REAL, H REAL, Gewicht REAL, Bemerkung TEXT, EingabeDatum DATETIME,
  IDFormigkeit SMALLINT, FormigkeitZahl REAL, PRIMARY KEY (IDBa, BHD, D7, H));
CREATE TABLE IniM0FormigkeitStufe (IDBa SMALLINT PRIMARY KEY, Anzahl INT, mBHD REAL, FormigkeitID SMALLINT);
INSERT INTO IniM0FormigkeitStufe SELECT IDBa, 0, 0, 3 FROM Def1BaZuordnung WHERE IDBa > 0;
-- The default form class of a species (formVork).
CREATE VIEW IniM0Formigkeit AS SELECT IDBa AS IDBA, FormigkeitID AS IDFormigkeit FROM IniM0FormigkeitStufe;

-- Top-diameter coefficients per species: a + b * BHD + c * BHD² + d * height (read by position).
CREATE TABLE DefM3KoeffAzopf (IdBa SMALLINT PRIMARY KEY, a REAL, b REAL, c REAL, d REAL);
INSERT INTO DefM3KoeffAzopf SELECT IDBa, 7, 0.1, 0, 0 FROM Def1BaZuordnung WHERE IDBa > 0;

-- Grade section lengths in m or in percent (Proz).
CREATE TABLE DefM3GueteLaenge (IDGLang SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Proz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM3GueteLaenge VALUES (1, 'Meter', 'mètres', 'metres', -1, 0);
INSERT INTO DefM3GueteLaenge VALUES (2, 'Prozent', 'pour cent', 'percent', 0, -1);

-- ---------------------------------------------------------------------------------------------
-- Lots and prices (M4, M5)
-- ---------------------------------------------------------------------------------------------
-- 1 sorting by the lot settings, 2 sorting by prices (modM4).
CREATE TABLE DefM4Sortierung (IDSort SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM4Sortierung VALUES (1, 'nach Losvorgabe', 'selon les lots', 'by lot settings', -1);
INSERT INTO DefM4Sortierung VALUES (2, 'nach Preisen', 'selon les prix', 'by prices', 0);

-- 1 prices by trade class, 2 value optimisation by lot value (M5LosWert).
CREATE TABLE DefM4Optimierung (IDOptimierung SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM4Optimierung VALUES (1, 'Preis nach HKS-Klasse', 'prix par classe', 'price by class', -1);
INSERT INTO DefM4Optimierung VALUES (2, 'Wertoptimierung', 'optimisation de la valeur', 'value optimisation', 0);

-- Quantity units (the units of Def1UmrechnungEinheit).
CREATE TABLE DefM4EinheitMenge (IDEHMeng SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM4EinheitMenge VALUES (1, 'Efm o.R.', 'm³ s.é.', 'm³ u.b.', -1);
INSERT INTO DefM4EinheitMenge VALUES (2, 'Rm m.R.', 'stère a.é.', 'stacked m³ o.b.', 0);
INSERT INTO DefM4EinheitMenge VALUES (3, 'Rm o.R.', 'stère s.é.', 'stacked m³ u.b.', 0);
INSERT INTO DefM4EinheitMenge VALUES (4, 't atro', 't anhydre', 't oven-dry', 0);
INSERT INTO DefM4EinheitMenge VALUES (5, 't lutro', 't sec à l''air', 't air-dry', 0);
INSERT INTO DefM4EinheitMenge VALUES (6, 'Efm m.R.', 'm³ a.é.', 'm³ o.b.', 0);
INSERT INTO DefM4EinheitMenge VALUES (7, 'Srm m.R.', 'map a.é.', 'bulk m³', 0);
INSERT INTO DefM4EinheitMenge VALUES (8, 'kWh', 'kWh', 'kWh', 0);
INSERT INTO DefM4EinheitMenge VALUES (9, 't frisch', 't frais', 't fresh', 0);

CREATE TABLE Defm4LaeRund (Wert REAL PRIMARY KEY);
INSERT INTO Defm4LaeRund VALUES (0.1);
INSERT INTO Defm4LaeRund VALUES (0.5);
INSERT INTO Defm4LaeRund VALUES (1);

CREATE TABLE Defm4LaeZugabe (Wert REAL PRIMARY KEY, Einheit TEXT, MindestWert_cm REAL);
INSERT INTO Defm4LaeZugabe VALUES (0, 'cm', 0);
INSERT INTO Defm4LaeZugabe VALUES (1, '%', 10);
INSERT INTO Defm4LaeZugabe VALUES (2, '%', 10);
INSERT INTO Defm4LaeZugabe VALUES (10, 'cm', 0);
INSERT INTO Defm4LaeZugabe VALUES (20, 'cm', 0);

-- Diameter used by the value optimisation.
CREATE TABLE DefM5DurchmesserArt (IDDMArt SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM5DurchmesserArt VALUES (1, 'Mittendurchmesser', 'diamètre médian', 'mid diameter', -1);
INSERT INTO DefM5DurchmesserArt VALUES (2, 'Zopfdurchmesser', 'diamètre fin bout', 'top diameter', 0);

-- Price units: 2 is a base price scaled by the trade-class price index (modM5).
CREATE TABLE DefM5EinheitErloes (IDEHErloes SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM5EinheitErloes VALUES (1, 'EUR je Einheit', 'EUR par unité', 'EUR per unit', -1);
INSERT INTO DefM5EinheitErloes VALUES (2, 'EUR Grundpreis (Messzahl)', 'EUR prix de base', 'EUR base price (index)', 0);

-- Surcharge kinds: 1 percent, 2 amount, 3 fixed price (modM5.FnGetPreisNachAbschlag).
CREATE TABLE DefM5EinheitAbschlag (IDEHAbschlag SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO DefM5EinheitAbschlag VALUES (1, '%', '%', '%');
INSERT INTO DefM5EinheitAbschlag VALUES (2, 'EUR', 'EUR', 'EUR');
INSERT INTO DefM5EinheitAbschlag VALUES (3, 'Festpreis', 'prix fixe', 'fixed price');

CREATE TABLE Def1ZuAbschlagEH (IDZuAb SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, GueteID SMALLINT, EHAbschlagID SMALLINT);
INSERT INTO Def1ZuAbschlagEH VALUES (1, 'Zu-/Abschlag in %', 'majoration/réduction en %', 'surcharge in %', -1, 1);
INSERT INTO Def1ZuAbschlagEH VALUES (2, 'Zu-/Abschlag in EUR', 'majoration/réduction en EUR', 'surcharge in EUR', -1, 2);
INSERT INTO Def1ZuAbschlagEH VALUES (3, 'Abschlag Güte C in %', 'réduction qualité C en %', 'deduction grade C in %', 3, 1);
INSERT INTO Def1ZuAbschlagEH VALUES (4, 'Festpreis Güte D', 'prix fixe qualité D', 'fixed price grade D', 4, 3);

-- ---------------------------------------------------------------------------------------------
-- Work steps, wages and tariffs (M6)
-- ---------------------------------------------------------------------------------------------
-- Work-step kinds (M6Teilarbeit.TeilarbeitArtID): 1, 2, 5 EST steps (felling, skidding with a winch
-- sledge, hand forwarding to the roadside), below 30 and 91-119 timed by worker and saw minutes,
-- 30 cable crane, 30-90 machines by output per hour, 80 debarking, above 100 energy wood (clsM6, clsPlausiM6).
-- Motormanuell as the time units and tariffs: -1 machine work by output per hour, 0 work by worker and saw minutes
-- (formstamm offers a step the units and tariffs of its kind, and the machines only to machine work).
CREATE TABLE Def1Teilarbeit (IDTA SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Motormanuell BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, FaellenAufarbeiten BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Ruecken BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Entrinden BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, EST BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Energieholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, BELDETEC BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO Def1Teilarbeit VALUES (1, 'Fällen und Aufarbeiten (EST)', 'Abattage et façonnage (EST)', 'Felling and processing (EST)', 0, -1, 0, 0, -1, 0, 0);
INSERT INTO Def1Teilarbeit VALUES (2, 'Rücken mit Seilschlitten (EST)', 'Débardage au treuil (EST)', 'Skidding by winch (EST)', 0, 0, -1, 0, -1, 0, 0);
INSERT INTO Def1Teilarbeit VALUES (5, 'Vorliefern von Hand (EST)', 'Débusquage manuel (EST)', 'Hand forwarding (EST)', 0, 0, -1, 0, -1, 0, 0);
INSERT INTO Def1Teilarbeit VALUES (10, 'Fällen und Aufarbeiten motormanuell', 'Abattage motomanuel', 'Motor-manual felling', 0, -1, 0, 0, 0, 0, -1);
INSERT INTO Def1Teilarbeit VALUES (30, 'Seilkran', 'Câble-grue', 'Cable crane', -1, 0, -1, 0, 0, 0, 0);
INSERT INTO Def1Teilarbeit VALUES (40, 'Harvester', 'Abatteuse', 'Harvester', -1, -1, 0, 0, 0, 0, -1);
INSERT INTO Def1Teilarbeit VALUES (50, 'Rücken mit Forwarder', 'Débardage porteur', 'Forwarding', -1, 0, -1, 0, 0, 0, -1);
INSERT INTO Def1Teilarbeit VALUES (80, 'Entrinden', 'Écorçage', 'Debarking', 0, 0, 0, -1, 0, 0, 0);
INSERT INTO Def1Teilarbeit VALUES (101, 'Energieholz aufarbeiten motormanuell', 'Bois énergie motomanuel', 'Energy wood, motor-manual', 0, -1, 0, 0, 0, -1, 0);
INSERT INTO Def1Teilarbeit VALUES (120, 'Energieholz hacken', 'Déchiquetage', 'Chipping', -1, 0, 0, 0, 0, -1, 0);

-- Wage forms: 1 time wage, 2 piece rate, 3 performance wage (EST or cable-crane tariff) (clsM6.StartM6).
CREATE TABLE DefM6Lohnform (IDLohn SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM6Lohnform VALUES (1, 'Zeitlohn', 'Salaire horaire', 'Time wage', -1);
INSERT INTO DefM6Lohnform VALUES (2, 'Stücklohn', 'Salaire à la pièce', 'Piece rate', 0);
INSERT INTO DefM6Lohnform VALUES (3, 'Leistungslohn', 'Salaire au rendement', 'Performance wage', 0);

CREATE TABLE DefM6Einsatzart (IDEinart SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM6Einsatzart VALUES (1, 'Regie', 'Régie', 'Own staff', -1);
INSERT INTO DefM6Einsatzart VALUES (2, 'Unternehmer', 'Entrepreneur', 'Contractor', 0);

-- Limits of a work step: 1 up to a diameter, 2 from a diameter, 3 up to a trade class (clsM6.GetSQLFilterBegrenzung).
CREATE TABLE DefM6Begrenzungsart (IDBGArt SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM6Begrenzungsart VALUES (0, 'keine', 'aucune', 'none', -1);
INSERT INTO DefM6Begrenzungsart VALUES (1, 'BHD bis', 'DHP jusqu''à', 'DBH up to', 0);
INSERT INTO DefM6Begrenzungsart VALUES (2, 'BHD ab', 'DHP à partir de', 'DBH from', 0);
INSERT INTO DefM6Begrenzungsart VALUES (3, 'HKS-Klasse bis', 'classe jusqu''à', 'trade class up to', 0);

-- Reference of the ranges of a tariff and of a work step (clsPlausiM6.Leistung): 1 tree volume (Efm),
-- 2 diameter at breast height (cm), 3 lot kind and trade class, 4 assortment volume (Efm).
CREATE TABLE DefM6EinheitBezug (IDEHBezug SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM6EinheitBezug VALUES (1, 'Baumvolumen (Efm)', 'volume de l''arbre (m³)', 'tree volume (m³)', -1);
INSERT INTO DefM6EinheitBezug VALUES (2, 'BHD (cm)', 'DHP (cm)', 'DBH (cm)', 0);
INSERT INTO DefM6EinheitBezug VALUES (3, 'Sorte und HKS-Klasse', 'sorte et classe', 'lot kind and trade class', 0);
INSERT INTO DefM6EinheitBezug VALUES (4, 'Sortenvolumen (Efm)', 'volume de l''assortiment (m³)', 'assortment volume (m³)', 0);

-- Units of time and piece-rate work (clsM6.KalkulationZeit/Stueck): 1, 2, 9 volume under bark,
-- 8 volume over bark, 3 and 7 pieces, 4 area, 5 lump sum, 6 long X-wood.
CREATE TABLE DefM6EinheitStueck (IDEHStueck SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT, Standard BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO DefM6EinheitStueck VALUES (1, 'Efm o.R.', 'm³ s.é.', 'm³ u.b.', -1);
INSERT INTO DefM6EinheitStueck VALUES (2, 'Rm o.R.', 'stère s.é.', 'stacked m³ u.b.', 0);
INSERT INTO DefM6EinheitStueck VALUES (3, 'Stück Baum', 'arbre', 'tree', 0);
INSERT INTO DefM6EinheitStueck VALUES (4, 'ha', 'ha', 'ha', 0);
INSERT INTO DefM6EinheitStueck VALUES (5, 'pauschal', 'forfait', 'lump sum', 0);
INSERT INTO DefM6EinheitStueck VALUES (6, 'Stück X-Holz lang', 'pièce bois X long', 'long X-wood piece', 0);
INSERT INTO DefM6EinheitStueck VALUES (7, 'Stück Abschnitt', 'billon', 'log', 0);
INSERT INTO DefM6EinheitStueck VALUES (8, 'Efm m.R.', 'm³ a.é.', 'm³ o.b.', 0);
INSERT INTO DefM6EinheitStueck VALUES (9, 't o.R.', 't s.é.', 't u.b.', 0);

-- The same units for time work, once for work timed in worker and saw minutes (IDMotormanuell 0) and once for
-- machines timed by their output per hour (-1) (clsM6.KalkulationZeit).
CREATE TABLE DefM6EinheitZeit (IDEHZeitPK SMALLINT PRIMARY KEY, IDEHZeit SMALLINT, IDMotormanuell SMALLINT, Leistung BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO DefM6EinheitZeit SELECT IDEHStueck, IDEHStueck, 0, 0, Germ || ' (manuell)', Franz || ' (manuel)', Engl || ' (manual)' FROM DefM6EinheitStueck;
INSERT INTO DefM6EinheitZeit SELECT IDEHStueck + 10, IDEHStueck, -1, -1, Germ || ' (Maschine)', Franz || ' (machine)', Engl || ' (machine)' FROM DefM6EinheitStueck;

-- Extra piece rates of the EST (M6ESTStuecksaetze.KostenartID).
CREATE TABLE DefM6ESTStuecksaetze (IDEST SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO DefM6ESTStuecksaetze VALUES (1, 'Zulage Entrinden', 'supplément écorçage', 'debarking bonus');
INSERT INTO DefM6ESTStuecksaetze VALUES (2, 'Zulage Aufsetzen', 'supplément empilage', 'stacking bonus');
INSERT INTO DefM6ESTStuecksaetze VALUES (3, 'sonstige Zulage', 'autre supplément', 'other bonus');

-- Wage settings (clsPlausiM6): 21/22 money factor worker (ct/min, cable crane / EST), 23 and 30, 31
-- money factor saw (ct/min), 24 tool allowance (EUR/h), 25 and 45 earnings limit (EUR/h), 26 guaranteed
-- wage (EUR/h), 40 base wage (EUR/h).
CREATE TABLE Def1LohnTarif (IDEHLohn SMALLINT PRIMARY KEY, LWert REAL);
INSERT INTO Def1LohnTarif VALUES (21, 28);
INSERT INTO Def1LohnTarif VALUES (22, 28);
INSERT INTO Def1LohnTarif VALUES (23, 6);
INSERT INTO Def1LohnTarif VALUES (24, 1.5);
INSERT INTO Def1LohnTarif VALUES (25, 22);
INSERT INTO Def1LohnTarif VALUES (26, 17);
INSERT INTO Def1LohnTarif VALUES (30, 6);
INSERT INTO Def1LohnTarif VALUES (31, 6);
INSERT INTO Def1LohnTarif VALUES (40, 5);
INSERT INTO Def1LohnTarif VALUES (45, 24);

CREATE TABLE Def1LohnStunde (IDStdLohn SMALLINT PRIMARY KEY, StdLohn REAL, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO Def1LohnStunde VALUES (1, 17.5, 'Forstwirt', 'Forestier', 'Forest worker');
INSERT INTO Def1LohnStunde VALUES (2, 19.5, 'Forstwirtschaftsmeister', 'Chef d''équipe', 'Foreman');

CREATE TABLE Def1Maschine (IDMasch SMALLINT PRIMARY KEY, Datum DATETIME, MaschName TEXT, Mietsatz REAL, FaellenAufarbeiten BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Ruecken BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Entrinden BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Regie BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Unternehmer BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, HerkunftID SMALLINT);
INSERT INTO Def1Maschine VALUES (1, '2024-01-01', 'Harvester', 150, -1, 0, 0, 0, -1, 1);
INSERT INTO Def1Maschine VALUES (2, '2024-01-01', 'Forwarder', 100, 0, -1, 0, 0, -1, 1);
INSERT INTO Def1Maschine VALUES (3, '2024-01-01', 'Seilkran', 180, 0, -1, 0, 0, -1, 1);
INSERT INTO Def1Maschine VALUES (4, '2024-01-01', 'Motorsäge', 3, -1, 0, 0, -1, 0, 1);

-- Time tariffs: minutes per unit for worker and saw, output per hour for machines, by range of the reference.
CREATE TABLE Def1TarifZeit (IDTarifNr SMALLINT PRIMARY KEY, Datum DATETIME, TarifName TEXT, MotormanuellID SMALLINT, EinheitBezugID SMALLINT,
  EinheitZeitID SMALLINT, Bemerkung TEXT, HerkunftID SMALLINT);
INSERT INTO Def1TarifZeit VALUES (1, '2024-01-01', 'Fällen und Aufarbeiten motormanuell', 0, 1, 1, NULL, 1);
INSERT INTO Def1TarifZeit VALUES (2, '2024-01-01', 'Rücken mit Forwarder', -1, 1, 11, NULL, 1);
CREATE TABLE Def1TarifZeitWert (IDTarifNr SMALLINT, HKSSorteID SMALLINT, SortimentID SMALLINT, HKSKlasseID SMALLINT, BezugVon REAL, BezugBis REAL,
  WertArbeiter REAL, WertMSaege REAL, WertLeistungMaschine REAL, HerkunftID SMALLINT);
INSERT INTO Def1TarifZeitWert VALUES (1, NULL, NULL, NULL, 0, 0.1, 90, 45, 0.7, 1);
INSERT INTO Def1TarifZeitWert VALUES (1, NULL, NULL, NULL, 0.1, 0.2, 60, 30, 1, 1);
INSERT INTO Def1TarifZeitWert VALUES (1, NULL, NULL, NULL, 0.2, 0.4, 40, 20, 1.5, 1);
INSERT INTO Def1TarifZeitWert VALUES (1, NULL, NULL, NULL, 0.4, 0.7, 30, 15, 2, 1);
INSERT INTO Def1TarifZeitWert VALUES (1, NULL, NULL, NULL, 0.7, 99, 24, 12, 2.5, 1);
INSERT INTO Def1TarifZeitWert VALUES (2, NULL, NULL, NULL, 0, 0.2, 0, 0, 8, 1);
INSERT INTO Def1TarifZeitWert VALUES (2, NULL, NULL, NULL, 0.2, 0.5, 0, 0, 10, 1);
INSERT INTO Def1TarifZeitWert VALUES (2, NULL, NULL, NULL, 0.5, 99, 0, 0, 12, 1);

-- Piece-rate tariffs: wage and material costs in EUR per unit, by range of the reference.
CREATE TABLE Def1TarifStueck (IDTarifNr SMALLINT PRIMARY KEY, Datum DATETIME, TarifName TEXT, EinheitBezugID SMALLINT, EinheitStueckID SMALLINT,
  MwSt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, MwSt_pz REAL, Bemerkung TEXT, HerkunftID SMALLINT);
INSERT INTO Def1TarifStueck VALUES (1, '2024-01-01', 'Fällen und Aufarbeiten Stücklohn', 1, 1, 0, 0, NULL, 1);
INSERT INTO Def1TarifStueck VALUES (2, '2024-01-01', 'Rücken Unternehmer', 1, 1, -1, 19, NULL, 1);
CREATE TABLE Def1TarifStueckWert (IDTarifNr SMALLINT, HKSSorteID SMALLINT, SortimentID SMALLINT, HKSKlasseID SMALLINT, BezugVon REAL, BezugBis REAL,
  Lohnkosten REAL, Sachkosten REAL, HerkunftID SMALLINT);
INSERT INTO Def1TarifStueckWert VALUES (1, NULL, NULL, NULL, 0, 0.2, 18, 2, 1);
INSERT INTO Def1TarifStueckWert VALUES (1, NULL, NULL, NULL, 0.2, 0.5, 13, 1.5, 1);
INSERT INTO Def1TarifStueckWert VALUES (1, NULL, NULL, NULL, 0.5, 99, 10, 1, 1);
INSERT INTO Def1TarifStueckWert VALUES (2, NULL, NULL, NULL, 0, 0.3, 0, 14, 1);
INSERT INTO Def1TarifStueckWert VALUES (2, NULL, NULL, NULL, 0.3, 99, 0, 11, 1);

-- Cable-crane tariffs (M6Teilarbeit.SeilTarifID, clsM6.StartM6): 10 piece coupling (KSV), 20-25 windthrow
-- (WIND), 30-32 slopes (MGV), 40-43 new tariff (WV). Minutes per tree, per piece or per Efm o.R.
CREATE TABLE Def1TarifSeillinie (IDTarifSL SMALLINT PRIMARY KEY, Germ TEXT, Franz TEXT, Engl TEXT);
INSERT INTO Def1TarifSeillinie VALUES (10, 'Seilkran Stückkopplung (KSV)', 'câble-grue, couplage à la pièce', 'cable crane, piece coupling');
INSERT INTO Def1TarifSeillinie VALUES (20, 'Seilkran Windwurf (WIND)', 'câble-grue, chablis', 'cable crane, windthrow');
INSERT INTO Def1TarifSeillinie VALUES (21, 'Seilkran Windwurf, Tarif 21', 'câble-grue, chablis, tarif 21', 'cable crane, windthrow, tariff 21');
INSERT INTO Def1TarifSeillinie VALUES (22, 'Seilkran Windwurf, Tarif 22', 'câble-grue, chablis, tarif 22', 'cable crane, windthrow, tariff 22');
INSERT INTO Def1TarifSeillinie VALUES (23, 'Seilkran Windwurf, Tarif 23', 'câble-grue, chablis, tarif 23', 'cable crane, windthrow, tariff 23');
INSERT INTO Def1TarifSeillinie VALUES (24, 'Seilkran Windwurf, Tarif 24', 'câble-grue, chablis, tarif 24', 'cable crane, windthrow, tariff 24');
INSERT INTO Def1TarifSeillinie VALUES (25, 'Seilkran Windwurf, Tarif 25', 'câble-grue, chablis, tarif 25', 'cable crane, windthrow, tariff 25');
INSERT INTO Def1TarifSeillinie VALUES (30, 'Seilkran Hanglage (MGV)', 'câble-grue, pente', 'cable crane, slope');
INSERT INTO Def1TarifSeillinie VALUES (31, 'Seilkran Hanglage, Tarif 31', 'câble-grue, pente, tarif 31', 'cable crane, slope, tariff 31');
INSERT INTO Def1TarifSeillinie VALUES (32, 'Seilkran Hanglage nach Baumart', 'câble-grue, pente, par essence', 'cable crane, slope, by species');
INSERT INTO Def1TarifSeillinie VALUES (40, 'Seilkran neu (WV)', 'câble-grue, nouveau tarif', 'cable crane, new tariff');
INSERT INTO Def1TarifSeillinie VALUES (41, 'Seilkran neu, Stückkopplung', 'câble-grue, nouveau, à la pièce', 'cable crane, new, piece coupling');
INSERT INTO Def1TarifSeillinie VALUES (42, 'Seilkran neu, Teillastfaktor', 'câble-grue, nouveau, charge partielle', 'cable crane, new, part load');
INSERT INTO Def1TarifSeillinie VALUES (43, 'Seilkran neu, Stundenlohn', 'câble-grue, nouveau, horaire', 'cable crane, new, hourly');

CREATE TABLE Def1TarifTabKSV (D1_cm SMALLINT PRIMARY KEY, LbhBaumArbZeit_MinpBaum REAL, LbhBaumMSZeit_MinpBaum REAL, LbhSthArbZeit_MinpBaum REAL,
  LbhSthMSZeit_MinpBaum REAL, NdhArbZeit_MinpBaum REAL, NdhMSZeit_MinpBaum REAL);
INSERT INTO Def1TarifTabKSV WITH RECURSIVE d(x) AS (SELECT 10 UNION ALL SELECT x + 1 FROM d WHERE x < 70)
  SELECT x, 4 + 0.3 * x, 1 + 0.1 * x, 6 + 0.4 * x, 1.5 + 0.12 * x, 3 + 0.25 * x, 0.8 + 0.08 * x FROM d;
CREATE TABLE Def1TarifTabKSVZusatz (ZeitLbhStammholz_MinpStk REAL, ZeitLbhKranAbgelaengt_MinpStk REAL, ZeitLbhKranUnvermessen_MinpStk REAL,
  ZeitGesundschnittNdh_MinpBaum REAL);
INSERT INTO Def1TarifTabKSVZusatz VALUES (2, 1.5, 1, 0.5);

-- Piece-volume classes of the MGV, WIND and WV tables (Efm o.R., lower bound included).
CREATE TABLE Def1TarifTabMGVStufe (IDStufe SMALLINT PRIMARY KEY, StueckmassVon_EfmoR REAL, StueckmassBis_EfmoR REAL);
INSERT INTO Def1TarifTabMGVStufe WITH RECURSIVE s(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM s WHERE i < 25)
  SELECT i, (i - 1) * 0.1, CASE i WHEN 25 THEN 99 ELSE i * 0.1 END FROM s;
CREATE TABLE Def1TarifTabWINDStufe (IDStufe SMALLINT PRIMARY KEY, StueckmassVon_EfmoR REAL, StueckmassBis_EfmoR REAL);
INSERT INTO Def1TarifTabWINDStufe WITH RECURSIVE s(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM s WHERE i < 16)
  SELECT i, (i - 1) * 0.15, CASE i WHEN 16 THEN 99 ELSE i * 0.15 END FROM s;
CREATE TABLE Def1TarifTabWVStufe (IDStufe SMALLINT PRIMARY KEY, StueckmassVon_EfmoR REAL, StueckmassBis_EfmoR REAL);
INSERT INTO Def1TarifTabWVStufe WITH RECURSIVE s(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM s WHERE i < 11)
  SELECT i, (i - 1) * 0.2, CASE i WHEN 11 THEN 99 ELSE i * 0.2 END FROM s;

-- Base times per volume class (minutes per Efm o.R.; ArbMSNr 1 worker, 2 saw) for the tariff numbers
-- clsM6.BerechneSeilTarifMGV/WIND/WV build (MGV also by skidding-distance class EntfStufe 1-5).
CREATE TABLE Def1TarifTabMGV (NbLb SMALLINT, TarifNr SMALLINT, ArbMSNr SMALLINT, EntfStufe SMALLINT, Stufe01 REAL, Stufe02 REAL, Stufe03 REAL, Stufe04 REAL,
  Stufe05 REAL, Stufe06 REAL, Stufe07 REAL, Stufe08 REAL, Stufe09 REAL, Stufe10 REAL, Stufe11 REAL, Stufe12 REAL, Stufe13 REAL, Stufe14 REAL, Stufe15 REAL,
  Stufe16 REAL, Stufe17 REAL, Stufe18 REAL, Stufe19 REAL, Stufe20 REAL, Stufe21 REAL, Stufe22 REAL, Stufe23 REAL, Stufe24 REAL, Stufe25 REAL);
INSERT INTO Def1TarifTabMGV WITH t(n) AS (VALUES (111), (121), (122), (123), (124)), g(b) AS (VALUES (1), (2)),
  e(a, s) AS (VALUES (1, 1), (1, 2), (1, 3), (1, 4), (1, 5), (2, 0)),
  f(a, s, k) AS (SELECT a, s, CASE a WHEN 1 THEN 1 + 0.1 * s ELSE 0.3 END FROM e)
  SELECT b, n, a, s, 40 * k, 30 * k, 25 * k, 22 * k, 20 * k, 18 * k, 17 * k, 16 * k, 15 * k, 14 * k, 13.5 * k, 13 * k, 12.5 * k, 12 * k, 11.5 * k,
    11 * k, 10.5 * k, 10 * k, 9.5 * k, 9 * k, 8.8 * k, 8.6 * k, 8.4 * k, 8.2 * k, 8 * k FROM t, g, f;
CREATE TABLE Def1TarifTabWIND (NbLb SMALLINT, TarifNr SMALLINT, ArbMSNr SMALLINT, Stufe01 REAL, Stufe02 REAL, Stufe03 REAL, Stufe04 REAL, Stufe05 REAL,
  Stufe06 REAL, Stufe07 REAL, Stufe08 REAL, Stufe09 REAL, Stufe10 REAL, Stufe11 REAL, Stufe12 REAL, Stufe13 REAL, Stufe14 REAL, Stufe15 REAL, Stufe16 REAL);
INSERT INTO Def1TarifTabWIND WITH t(n) AS (VALUES (211), (221), (222), (223), (2231), (2232), (2233), (2234), (2241), (2242), (2243), (2244),
  (2251), (2252), (2253), (2254)), g(b) AS (VALUES (1), (2)), f(a, k) AS (VALUES (1, 1.2), (2, 0.35))
  SELECT b, n, a, 45 * k, 34 * k, 28 * k, 24 * k, 21 * k, 19 * k, 17.5 * k, 16 * k, 15 * k, 14 * k, 13 * k, 12.5 * k, 12 * k, 11.5 * k, 11 * k,
    10.5 * k FROM t, g, f;
CREATE TABLE Def1TarifTabWV (NbLb SMALLINT, Ba SMALLINT, TarifNr SMALLINT, ArbMSNr SMALLINT, Stufe_01 REAL, Stufe_02 REAL, Stufe_I REAL, Stufe_II REAL,
  Stufe_III REAL, Stufe_IV REAL, Stufe_V REAL, Stufe_VI REAL, Stufe_VII REAL, Stufe_VIII REAL, Stufe_IX REAL);
INSERT INTO Def1TarifTabWV WITH t(n, w) AS (VALUES (0, 1), (11, 0.1), (13, 0.05), (121, 0.08), (122, 0.06)), g(b) AS (VALUES (1), (2)),
  c(e) AS (VALUES (0), (1), (2), (3)), f(a, k) AS (VALUES (1, 1), (2, 0.3))
  SELECT b, e, n, a, 42 * w * k, 32 * w * k, 26 * w * k, 22 * w * k, 19 * w * k, 17 * w * k, 15.5 * w * k, 14 * w * k, 13 * w * k, 12 * w * k,
    11 * w * k FROM t, g, c, f WHERE e = 0 OR n > 100;

-- ---------------------------------------------------------------------------------------------
-- Energy-wood potential (EPA series)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE EHDefTypVariante (IDTypVariante SMALLINT PRIMARY KEY);
INSERT INTO EHDefTypVariante VALUES (1);
INSERT INTO EHDefTypVariante VALUES (2);

-- Diameter ranges of the model harvests.
CREATE TABLE EHDef1DuBereichModellhieb (IDDuBereich SMALLINT PRIMARY KEY, VonDu_cm REAL, BisDu_cm REAL);
INSERT INTO EHDef1DuBereichModellhieb VALUES (1, 0, 20);
INSERT INTO EHDef1DuBereichModellhieb VALUES (2, 20, 35);
INSERT INTO EHDef1DuBereichModellhieb VALUES (3, 35, 999);

-- Variants of a model harvest (M1HiebID.Variante).
CREATE TABLE EHDefVariante (IDEHVariante SMALLINT PRIMARY KEY, NameVariante TEXT, TypVarianteID SMALLINT, Zopfdurchmesser_cm REAL, DuBereichID SMALLINT);
INSERT INTO EHDefVariante VALUES (1, 'Vollbaum bis 20 cm', 1, 7, 1);
INSERT INTO EHDefVariante VALUES (2, 'Vollbaum 20 bis 35 cm', 1, 7, 2);
INSERT INTO EHDefVariante VALUES (3, 'Vollbaum ab 35 cm', 1, 7, 3);
INSERT INTO EHDefVariante VALUES (4, 'Teilbaum 20 bis 35 cm', 2, 12, 2);

CREATE TABLE EHDefBehandlungstyp (IDBHT SMALLINT PRIMARY KEY, Bezeichnung TEXT);
INSERT INTO EHDefBehandlungstyp VALUES (1, 'Jungdurchforstung');
INSERT INTO EHDefBehandlungstyp VALUES (2, 'Durchforstung');
INSERT INTO EHDefBehandlungstyp VALUES (3, 'Altdurchforstung');
INSERT INTO EHDefBehandlungstyp VALUES (4, 'Vorratspflege');
INSERT INTO EHDefBehandlungstyp VALUES (5, 'Zielstärkennutzung');

CREATE TABLE EHDefBehandlungseinheiten (IDBHE SMALLINT PRIMARY KEY, BHEKuerzel TEXT, BHEBezeichnung TEXT, BHENamelang TEXT);
INSERT INTO EHDefBehandlungseinheiten VALUES (1, 'FI', 'Fichte', 'Behandlungseinheit Fichte');
INSERT INTO EHDefBehandlungseinheiten VALUES (2, 'KI', 'Kiefer', 'Behandlungseinheit Kiefer');
INSERT INTO EHDefBehandlungseinheiten VALUES (3, 'BU', 'Buche', 'Behandlungseinheit Buche');

CREATE TABLE EHDefForstamt98 (IDFoA98 SMALLINT PRIMARY KEY, Bezeichnung TEXT);
INSERT INTO EHDefForstamt98 VALUES (1, 'Forstamt 1');

-- Age classes (years) and the treatment type of each age class and treatment unit.
CREATE TABLE EHDefAltersindex (IDAltersindex SMALLINT PRIMARY KEY, untere_Grenze SMALLINT, obere_Grenze SMALLINT);
INSERT INTO EHDefAltersindex VALUES (1, 0, 40);
INSERT INTO EHDefAltersindex VALUES (2, 40, 70);
INSERT INTO EHDefAltersindex VALUES (3, 70, 100);
INSERT INTO EHDefAltersindex VALUES (4, 100, 140);
INSERT INTO EHDefAltersindex VALUES (5, 140, 999);
CREATE TABLE EHDef1AltersindexzuBHT (ID INTEGER PRIMARY KEY AUTOINCREMENT, AltersindexID SMALLINT, BHTID SMALLINT, BHEID SMALLINT);
INSERT INTO EHDef1AltersindexzuBHT (AltersindexID, BHTID, BHEID) SELECT a.IDAltersindex, a.IDAltersindex, e.IDBHE FROM EHDefAltersindex a, EHDefBehandlungseinheiten e;

-- Harvest codes: each combination of treatment unit, treatment type and forest office.
CREATE TABLE EHDefHiebskennung (IDHiebskennung SMALLINT PRIMARY KEY, Hiebskennung SMALLINT, BHEID SMALLINT, BHTID SMALLINT, FoA98ID SMALLINT);
INSERT INTO EHDefHiebskennung SELECT 10 * e.IDBHE + t.IDBHT, 10 * e.IDBHE + t.IDBHT, e.IDBHE, t.IDBHT, 1 FROM EHDefBehandlungseinheiten e, EHDefBehandlungstyp t;

-- ---------------------------------------------------------------------------------------------
-- Defaults copied into a harvest (formstamm edits them, formVork copies them)
-- ---------------------------------------------------------------------------------------------
-- Grades: per species and quality, the IL grade shares and the grade collective of the stems
-- (IDBHD 999 = all diameters). IDHerkunft is 0 for these tables.
CREATE TABLE Vor3GueteQualBA (IDHerkunft SMALLINT, IDBa SMALLINT, IDGQual SMALLINT, PRIMARY KEY (IDHerkunft, IDBa, IDGQual));
INSERT INTO Vor3GueteQualBA SELECT 0, IDBa, 3 FROM Def1BaZuordnung WHERE IDBa > 0;
CREATE TABLE Vor3GueteIL (IDHerkunft SMALLINT, IDBa SMALLINT, IDGQual SMALLINT, IDGuete SMALLINT, StammAnt_pz REAL, PRIMARY KEY (IDHerkunft, IDBa, IDGQual, IDGuete));
INSERT INTO Vor3GueteIL SELECT 0, IDBa, 3, 5, 80 FROM Def1BaZuordnung WHERE IDBa > 0;
INSERT INTO Vor3GueteIL SELECT 0, IDBa, 3, 6, 20 FROM Def1BaZuordnung WHERE IDBa > 0;
CREATE TABLE Vor3GueteBHD (IDHerkunft SMALLINT, IDBa SMALLINT, IDGQual SMALLINT, IDBHD SMALLINT, PRIMARY KEY (IDHerkunft, IDBa, IDGQual, IDBHD));
INSERT INTO Vor3GueteBHD SELECT 0, IDBa, 3, 999 FROM Def1BaZuordnung WHERE IDBa > 0;
CREATE TABLE Vor3GueteStamm (IDHerkunft SMALLINT, IDBa SMALLINT, IDGQual SMALLINT, IDBHD SMALLINT, IDGueteKoll SMALLINT, StammAnt_PZ REAL,
  GueteID1 SMALLINT, Laenge1_m REAL, GueteID2 SMALLINT, Laenge2_m REAL, GueteID3 SMALLINT, PRIMARY KEY (IDHerkunft, IDBa, IDGQual, IDBHD, IDGueteKoll));
INSERT INTO Vor3GueteStamm SELECT 0, IDBa, 3, 999, 1, 70, 2, 6, 3, 6, 5 FROM Def1BaZuordnung WHERE IDBa > 0;
INSERT INTO Vor3GueteStamm SELECT 0, IDBa, 3, 999, 2, 30, 3, 4, 4, 4, 6 FROM Def1BaZuordnung WHERE IDBa > 0;

-- Assortments (lot settings).
CREATE TABLE Vor4Sortimente (IDSortiment SMALLINT PRIMARY KEY, BaID SMALLINT, Sortiment TEXT, Datum DATETIME, HKSSorteID SMALLINT, GueteVonID SMALLINT,
  GueteBisID SMALLINT, NaechstAbschnittGute SMALLINT, Klammerstamm BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Baumfallende BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranBaum BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranWipfel BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, LaengeMin_m REAL, LaengeMax_m REAL,
  ZugBezGrID SMALLINT, ZugabeWert REAL, ZugabeEinheit TEXT, ZugabeMin_cm REAL, LaengeRund_m REAL, EinheitMengeID SMALLINT, BHDMin_cm REAL, BHDMax_cm REAL,
  DmDzmRind BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, DfMin_cm REAL, DfMax_cm REAL, DmMin_cm REAL, DmMax_cm REAL, DzMin_cm REAL, DzMax_cm REAL, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Mittenring BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Abgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Gesetzt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelegt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Bemerkung TEXT, HerkunftID SMALLINT, INAKT BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZSortKZ BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZUsed BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZKombiSatzID SMALLINT);
INSERT INTO Vor4Sortimente VALUES (1, 1, 'Fichte Stammholz lang', '2024-01-01', 1, 1, 4, 5, 0, 0, 0, 0, 8, 20, 1, 1, '%', 10, 0.1, 1, 0, 0,
  0, 0, 0, 0, 0, 14, 0, 0, 0, -1, -1, 0, 0, NULL, 1, 0, 0, 0, 0);
INSERT INTO Vor4Sortimente VALUES (2, 1, 'Fichte Abschnitte 5 m', '2024-01-01', 1, 2, 4, 5, 0, 0, 0, 0, 5, 5, 1, 10, 'cm', 0, 0.1, 1, 0, 0,
  0, 0, 0, 0, 0, 14, 0, 0, 0, -1, -1, 0, 0, NULL, 1, 0, 0, 0, 0);
INSERT INTO Vor4Sortimente VALUES (3, 1, 'Fichte Industrieholz lang', '2024-01-01', 2, 5, 6, 0, 0, -1, 0, 0, 3, 20, 1, 1, '%', 10, 0.1, 1, 0, 0,
  0, 0, 0, 0, 0, 7, 0, 0, 0, 0, -1, 0, 0, NULL, 1, 0, 0, 0, 0);
INSERT INTO Vor4Sortimente VALUES (4, 1, 'Fichte Industrieholz kurz 2 m', '2024-01-01', 3, 7, 7, 0, 0, 0, 0, 0, 2, 2, 1, 0, 'cm', 0, 0.1, 3, 0, 0,
  0, 0, 0, 0, 0, 7, 0, 0, 0, 0, -1, -1, 0, NULL, 1, 0, 0, 0, 0);
INSERT INTO Vor4Sortimente VALUES (5, 6, 'Buche Stammholz', '2024-01-01', 1, 1, 4, 5, 0, 0, 0, 0, 4, 12, 1, 1, '%', 10, 0.1, 1, 0, 0,
  0, 0, 0, 0, 0, 20, 0, 0, 0, -1, -1, 0, 0, NULL, 1, 0, 0, 0, 0);
INSERT INTO Vor4Sortimente VALUES (6, 6, 'Buche Industrieholz lang', '2024-01-01', 2, 5, 6, 0, 0, -1, 0, 0, 3, 12, 1, 1, '%', 10, 0.1, 1, 0, 0,
  0, 0, 0, 0, 0, 7, 0, 0, 0, 0, -1, 0, 0, NULL, 1, 0, 0, 0, 0);

-- Addresses; IDAdrart 3 are the wood buyers formVork offers (M5Holzpreise.Kaeufer), sorted and shown by Sortierung.
CREATE TABLE VorAdressen (IDADR SMALLINT PRIMARY KEY, IDAdrart SMALLINT, Sortierung TEXT, Anrede TEXT, WBName TEXT, WBVorname TEXT, Branche TEXT, Strasse TEXT,
  IDStaat TEXT, PLZ TEXT, Ort TEXT, Teilort TEXT, HAF TEXT, BLZ TEXT, BName TEXT, BKto TEXT, MwStID SMALLINT, PEFCNr TEXT, FSCNr TEXT);
INSERT INTO VorAdressen VALUES (1, 3, 'Sägewerk', 'Firma', 'Sägewerk', NULL, 'Sägeindustrie', NULL, 'D', NULL, NULL, NULL, NULL, NULL, NULL, NULL, 2, NULL, NULL);
INSERT INTO VorAdressen VALUES (2, 3, 'Papierwerk', 'Firma', 'Papierwerk', NULL, 'Holzwerkstoffe', NULL, 'D', NULL, NULL, NULL, NULL, NULL, NULL, NULL, 2, NULL, NULL);

-- Prices: per species, lot kind and grade a price per unit (FlagDPreis) or per trade class (Vor5KLPreise),
-- with surcharges (Vor5ZuAbschlag).
CREATE TABLE Vor5Holzpreise (IDPreis SMALLINT PRIMARY KEY, BaID SMALLINT, HKSSorteID SMALLINT, GueteID SMALLINT, Sortiment TEXT, IDSortiment SMALLINT, Kaeufer TEXT,
  EinheitMengeID SMALLINT, EinheitErloesID SMALLINT, FlagDPreis BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Dpreis REAL, Skonto_pz REAL, MwSt_pz REAL, Datum DATETIME, ADRID SMALLINT, Bemerkung TEXT,
  HerkunftID SMALLINT, INAKT BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZUsed BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, WZPreisKZ BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO Vor5Holzpreise VALUES (1, 1, 1, 2, 'Fichte Stammholz lang', 1, 'Sägewerk', 1, 1, 0, 0, 2, 5.5, '2024-01-01', 1, NULL, 1, 0, 0, 0);
INSERT INTO Vor5Holzpreise VALUES (2, 1, 2, 5, 'Fichte Industrieholz lang', 3, 'Papierwerk', 1, 1, -1, 40, 2, 5.5, '2024-01-01', 2, NULL, 1, 0, 0, 0);
INSERT INTO Vor5Holzpreise VALUES (3, 6, 1, 2, 'Buche Stammholz', 5, 'Sägewerk', 1, 1, 0, 0, 2, 5.5, '2024-01-01', 1, NULL, 1, 0, 0, 0);
INSERT INTO Vor5Holzpreise VALUES (4, 6, 2, 5, 'Buche Industrieholz lang', 6, 'Papierwerk', 1, 1, -1, 50, 2, 5.5, '2024-01-01', 2, NULL, 1, 0, 0, 0);
CREATE TABLE Vor5KLPreise (IDPreis SMALLINT, HKSKlID SMALLINT, Preis REAL, PRIMARY KEY (IDPreis, HKSKlID),
  FOREIGN KEY (IDPreis) REFERENCES Vor5Holzpreise (IDPreis) ON DELETE CASCADE);
INSERT INTO Vor5KLPreise SELECT 1, IDHKSKl, CASE IDHKSKl WHEN 1 THEN 40 WHEN 2 THEN 60 WHEN 3 THEN 75 WHEN 4 THEN 88 WHEN 5 THEN 95 WHEN 6 THEN 98
  WHEN 7 THEN 98 WHEN 8 THEN 95 WHEN 9 THEN 90 ELSE 85 END FROM Def1KlasseHKS;
INSERT INTO Vor5KLPreise SELECT 3, IDHKSKl, CASE IDHKSKl WHEN 1 THEN 45 WHEN 2 THEN 55 WHEN 3 THEN 60 WHEN 4 THEN 70 WHEN 5 THEN 80 WHEN 6 THEN 90
  WHEN 7 THEN 100 WHEN 8 THEN 110 WHEN 9 THEN 115 ELSE 110 END FROM Def1KlasseHKS;
CREATE TABLE Vor5ZuAbschlag (IDPreis SMALLINT, IDZuAb SMALLINT, Abschlag REAL, PRIMARY KEY (IDPreis, IDZuAb),
  FOREIGN KEY (IDPreis) REFERENCES Vor5Holzpreise (IDPreis) ON DELETE CASCADE);
INSERT INTO Vor5ZuAbschlag VALUES (1, 3, -10);

-- Work procedures and their steps (copied into M6Teilarbeit of a harvest).
CREATE TABLE Vor6Verfahren (IDHerkunft SMALLINT, IDVerfahren SMALLINT, Datum DATETIME, Verfahrensname TEXT, Bemerkung TEXT, PRIMARY KEY (IDHerkunft, IDVerfahren));
INSERT INTO Vor6Verfahren VALUES (1, 1, '2024-01-01', 'Motormanuell mit Forwarder', NULL);
INSERT INTO Vor6Teilarbeit (IDHerkunft, IDVerfahren, IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung,
  BaID, LNK_pz, Rotte, UnternehmerZu_pz, MwSt, MwSt_pz, ZeitStckMaschineID, ZeitStckBezugID, ZeitTarifID, ZeitEinheitID, ZeitFASproMAS, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh)
  VALUES (1, 1, 1, 10, 1, 1, 100, 0, 0, -3, 80, 2, 0, 0, 0, 4, 1, 1, 1, 1, 17.5, 3);
INSERT INTO Vor6Teilarbeit (IDHerkunft, IDVerfahren, IDTeilarbeit, TeilarbeitArtID, LohnformID, EinsatzID, Flaechenanteil_pz, BegrenzungsartID, Begrenzung,
  BaID, LNK_pz, Rotte, UnternehmerZu_pz, MwSt, MwSt_pz, ZeitStckMaschineID, ZeitStckBezugID, ZeitTarifID, ZeitEinheitID, ZeitFASproMAS, ZeitESTLohn_EURh, ZeitESTMSSatz_EURh,
  SeilZeitMietsatz_EURMAS)
  VALUES (1, 1, 2, 50, 1, 2, 100, 0, 0, -3, 0, 1, 0, -1, 19, 2, 1, 2, 11, 1, 0, 0, 100);
