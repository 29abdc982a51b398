-- EPA work database (clsDbEPA.UserDBConnection1-3, clsGlobal.cnnDbWork): the per-user tables the calculation
-- M2-M6 fills and reads back, the copies of a series run and the bundling exchange tables.
-- The start makes db/EPAWork.sqlite from it.
-- Statements are plain SQLite. Declared types give the .NET types Mono.Data.Sqlite hands back, as the Jet
-- columns did: SMALLINT Int16 (Jet Integer), INT Int32 (Jet Long), REAL Single, TEXT String, DATETIME DateTime,
-- BIT Boolean (Jet Yes/No: -1 yes, 0 no, never NULL, a NULL written becomes 0). Only INTEGER PRIMARY KEY
-- AUTOINCREMENT (Jet AutoNumber) reads as Int64. Primary keys are set where the program updates or finds rows by key.

-- ---------------------------------------------------------------------------------------------
-- Series and external inventory (M0)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE M0SerienExternVoll (Id INT, KennungBestand TEXT, BaumartID SMALLINT, KollektivID SMALLINT, KollektivBeschreibung TEXT, BHD_cm REAL, Hoehe_m REAL, D7_cm REAL, Anzahl INT,
  AstfreieSchaftlaenge_m REAL, Beschreibung TEXT, Kronenbruch BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, XHolzLaenge_m REAL, GueteIdAbschnitt1 SMALLINT, LaengeAbschnitt1_m REAL,
  GueteIdAbschnitt2 SMALLINT, LaengeAbschnitt2_m REAL, GueteIdAbschnitt3 SMALLINT, ModellHiebID INT, ModellHiebIDPartner INT);

-- ---------------------------------------------------------------------------------------------
-- Harvest input (M1-M5, main database)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE M4Los (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, Sortiment TEXT, IDSortiment SMALLINT, HKSSorteID SMALLINT, Prioritaet SMALLINT,
  GuetevonID SMALLINT, GuetebisID SMALLINT, NaechstAbschnittGute SMALLINT, Klammerstamm BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Baumfallende BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranBaum BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, KranWipfel BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  LaengeMin_m REAL, LaengeMax_m REAL, ZugBezGrID SMALLINT, ZugabeWert REAL, ZugabeEinheit TEXT, ZugabeMin_cm REAL, LaengeRund_m REAL, BHDMin_cm REAL,
  BHDMax_cm REAL, DmDzmRind BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, DfMin_cm REAL, DfMax_cm REAL, DmMin_cm REAL, DmMax_cm REAL, DzMin_cm REAL, DzMax_cm REAL, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Mittenring BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Gesetzt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelegt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, EinheitMengeID SMALLINT, MengeMin REAL, MengeMax REAL);

-- ---------------------------------------------------------------------------------------------
-- Work database: model trees, pieces, lots, costs (cnnDbWork)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE M2ModellBaum (Id INT, IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, M2_Bhd_cmmR REAL, M2_Anzahl INT, M2_Hoehe_m REAL, M2_SL_m REAL, M2_VolDerb_EfmmR REAL,
  M2_VolDerb_EfmoR REAL, M2_VolVorrat_Vfm REAL, M2_D7_cmmR REAL, M2_VolBaum_EfmmR REAL, M2_Formigkeitszahl REAL);
CREATE TABLE M3Modellbaum (Id INT, IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, M2_Bhd_cmmR REAL, M2_Anzahl INT, M2_Hoehe_m REAL, M2_SL_m REAL, M2_VolDerb_EfmmR REAL,
  M2_VolDerb_EfmoR REAL, M2_VolVorrat_Vfm REAL, M2_D7_cmmR REAL, M2_VolBaum_EfmmR REAL, M2_Formigkeitszahl REAL, M3_Azopf_cm SMALLINT,
  M3_HoeheAZopf_m REAL, M3_HoeheDerbholz_m REAL, M3_VolAzopf_EfmmR REAL, M3_VolAzopf_EfmoR REAL, M3_GueteIL SMALLINT, M3_BaumNr INT, M3_Xlang BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  M3_XholzLaenge_m REAL, M3_Kronenbruch BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, M3_Guete_1 SMALLINT, M3_Laenge_1 REAL, M3_Guete_2 SMALLINT, M3_Laenge_2 REAL, M3_Guete_3 SMALLINT,
  M3_KronenNutzungsGrad SMALLINT, IDBP SMALLINT, Messhoehe_m REAL, BHDAbrundenID SMALLINT, FStufeID SMALLINT);
CREATE TABLE M4Schnittstueck (Id SMALLINT, IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, BaumNr SMALLINT, BaumNrAnzahl INT, LosNr SMALLINT, Laenge REAL, DmmR REAL, DmoR REAL,
  DzmR REAL, DzoR REAL, Guete SMALLINT, AnzahlStueck SMALLINT, AnzahlStueckLang SMALLINT, Vol_EfmmR REAL, Vol_EfmoR REAL, ESTKlasse SMALLINT,
  HKSKlasse SMALLINT, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, HksSorteID SMALLINT, LosEntrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, LosAbgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, LosVermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Lage SMALLINT, BaumBHD REAL,
  BaumHoehe REAL, BaumSL REAL, BaumHoeheZopf REAL, BaumHoeheDgren REAL);
CREATE TABLE M4Sortenstueck (Id SMALLINT, IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, BaumNr SMALLINT, BaumNrAnzahl INT, LosNr SMALLINT, Laenge REAL, DmmR REAL, DmoR REAL,
  DzmR REAL, DzoR REAL, Guete SMALLINT, AnzahlStueck SMALLINT, AnzahlStueckLang SMALLINT, Vol_EfmmR REAL, Vol_EfmoR REAL, ESTKlasse SMALLINT,
  HKSKlasse SMALLINT, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, HksSorteID SMALLINT, LosEntrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, LosAbgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, OptiWert REAL, HKS_Sorte_Nr SMALLINT, BaumBHD REAL,
  BaumHoehe REAL, BaumSL REAL, BaumHoeheZopf REAL, BaumHoeheDgren REAL);
CREATE TABLE M4LosPrioritaet (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IdLosNr SMALLINT, Sortiment TEXT, HKSSorteID SMALLINT, Prioritaet SMALLINT, GuetevonID SMALLINT,
  GuetebisID SMALLINT, LaengeMin_m REAL, LaengeMax_m REAL, DmMin_cm REAL, DmMax_cm REAL, DzMin_cm REAL, DzMax_cm REAL, Sortiernummer SMALLINT);
CREATE TABLE M5LosWertAuftrag (ID INT, IdHieb INT, IdBa SMALLINT, IdKollektiv SMALLINT, IdLosNr SMALLINT, Laenge_cm INT, Zugabe_cm SMALLINT, DmMin_mm INT, DmMax_mm INT,
  DzMin_mm INT, DzMax_mm INT, GueteVonID SMALLINT, GueteBisID SMALLINT, Wert REAL, PRIMARY KEY (ID));
CREATE TABLE M5ResLos (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, IDLosNr SMALLINT, BaumartName TEXT, SortimentName TEXT, GueteID SMALLINT, GueteName TEXT,
  HKSSorteID SMALLINT, HKSSorteName TEXT, Anzahl REAL, mLaenge_m REAL, mDm_cmoR REAL, Vol_EfmmR REAL, Vol_EfmoR REAL);
CREATE TABLE M5ResLosKlasse (IDHieb INT, IDBa SMALLINT, BaumartName TEXT, IDKollektiv SMALLINT, IDLosNr SMALLINT, SortimentName TEXT, GueteID SMALLINT, GueteName TEXT,
  HKSKlasseID SMALLINT, HKSKlasseName TEXT, Vol_EfmmR REAL, Vol_EfmoR REAL);
CREATE TABLE M6Modellbaum (IdHieb INT, IdBa SMALLINT, IdKollektiv SMALLINT, BaumNr SMALLINT, BaumAnzahl SMALLINT, IdBaumfallOderKranLaenge SMALLINT, KSV_StueckzahlSTH SMALLINT,
  KSV_StueckzahlKranAbgelaengt SMALLINT, KSV_StueckzahlKranUnvermessen SMALLINT, SortVol_mitNvD_EfmoR REAL, SortVol_ohneNvD_EfmoR REAL,
  SortVol_ohneNvD_EfmmR REAL, SumVolAzopf_EfmoR REAL, SumVolBaum_EfmmR REAL, SumVolDerb_EfmoR REAL, SumVolVorrat_Vfm REAL, BaumBHD REAL,
  HksKlasse SMALLINT, XHolzLang BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
CREATE TABLE M6ResLos (IDHieb INT, IDBa SMALLINT, NbLb SMALLINT, BaumartName TEXT, IDKollektiv SMALLINT, IDLosNr SMALLINT, SortimentName TEXT, HKSSorteID SMALLINT,
  HKSSorteName TEXT, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Mittenring BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelaengt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Gesetzt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Abgelegt BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, SumEfmmR REAL,
  SumEfmoR REAL, Anzahl REAL);
CREATE TABLE M6ResKosten (IDHieb INT, IDTeilarbeit SMALLINT, TeilarbeitArtID SMALLINT, TeilarbeitName TEXT, TarifHerkunftCode TEXT, TarifID SMALLINT, TarifName TEXT,
  SorteKlasse BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, BaumartID SMALLINT, BaumartName TEXT, NbLb SMALLINT, FlagVolumen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, LosNrID SMALLINT, HksSorteID SMALLINT, HksSorteName TEXT,
  HksKlasseID SMALLINT, HksKlasseName TEXT, SortimentName TEXT, ArbeitDef TEXT, Flaeche_ha REAL, mDm_cmoR REAL, Volumen_EfmoR REAL, Volumen_EfmmR REAL,
  TAVolumen_EfmoR REAL, TAVolumen_EfmmR REAL, Anzahl REAL, ESTTabellenNr TEXT, Tabellenzeit REAL, VorgabeZeit REAL, Zuschlag_pz REAL,
  KostenZeit_h REAL, EUR_Std REAL, KostenartID SMALLINT, Kosten_EUR REAL, Dauer_h REAL, VerdienstZeit_h REAL, Verdienst_EUR REAL, Zeitgrad_pz REAL,
  Rotte REAL, Lohnnebenkosten_pz REAL, BezugEinheitID SMALLINT, BezugName TEXT, BezugWert REAL);
CREATE TABLE M6Stueckmasse (ID INTEGER PRIMARY KEY AUTOINCREMENT, IDTeilarbeit SMALLINT, LosNrID SMALLINT, NbLb SMALLINT, BaumartID SMALLINT, BaumartName TEXT,
  HksSorteID SMALLINT, HksSorteName TEXT, SortimentName TEXT, Bhd_cmmR REAL, Stueckzahl REAL, VolumenVerwertet_EfmoR REAL, VolumenVerwertet_EfmmR REAL,
  VolumenEnergieholz_SrmmR REAL, VolumenBaum_EfmoR REAL, VolumenBaum_EfmmR REAL, VolumenSorten_EfmoR REAL, BHDXlang_cmmR REAL, StueckzahlXlang REAL,
  VolumenBaumXlang_EfmoR REAL, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Vermessen BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, IDEHBezug SMALLINT, SortenVolumenFlag BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, AktMasseFlag BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Datenstand DATETIME);
CREATE TABLE M6StueckmasseNK (IDTeilarbeit SMALLINT, LosNrID SMALLINT, NbLb SMALLINT, BaumartID SMALLINT, IDBaumart SMALLINT, HksSorteID SMALLINT, SortimentName TEXT,
  Bhd_cmmR REAL, Stueckzahl REAL, Kurzholz BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Entrindet BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, VolumenVerwertet_EfmoR REAL, VolumenVerwertet_EfmmR REAL, VolumenStueck_EfmoR REAL,
  VolumenEnergieholz_EfmmR REAL, VolumenEnergieholz_SrmmR REAL);
CREATE TABLE NKSortenErloes (IDLos SMALLINT, IDBaumart SMALLINT, HksSorteID SMALLINT, HKSKlasseID SMALLINT, HKSKlasseName TEXT, MittLaenge_m REAL, Anzahl REAL,
  Volumen_EfmoR REAL, Volumen_EfmmR REAL);

-- ---------------------------------------------------------------------------------------------
-- Forest-owner bundling (BELDETEC edition; Lib_BELDETEC)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE Flurstueck (IDADR SMALLINT, IDFlurst SMALLINT, IDMobiPro SMALLINT, IDHB SMALLINT, IDBP SMALLINT, Status SMALLINT, ErhebungsArtID SMALLINT, IDHieb INT, Hieb TEXT,
  WOKZ TEXT, IDStaat TEXT, Staat TEXT, Kreis TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, Unterabt TEXT, Bestand TEXT, Altersindex TEXT,
  KoOrdrechts TEXT, KoOrdlinks TEXT, KarteNr TEXT, TOP25 TEXT, ZustFBH TEXT, ZustFBG TEXT, Aufdat DATETIME, Bearbeiter TEXT, Betrstatus TEXT,
  Betrdauer SMALLINT, Flaeche REAL, FlaecheWald REAL, Schutzgebiet TEXT, Waldfunktion TEXT, Befahrbarkeit TEXT, Hangneigung SMALLINT, Befempf TEXT,
  NNHoehe REAL, RGAbstand REAL, Rueckeentf REAL, Wegestruktur TEXT, Bemerkung TEXT, Vorratha REAL, Mischart TEXT, Bestandart TEXT, Bestandaufbau TEXT,
  Schlussgrad TEXT, Schaedenpz REAL, Abschlagpz REAL, DLpz REAL, WBName TEXT, WBVorname TEXT, Anrede TEXT, Branche TEXT, Strasse TEXT, PLZ TEXT,
  Ort TEXT, Teilort TEXT, HAF TEXT, MWSTPz REAL, BLZ TEXT, Bank TEXT, KontoNr TEXT, PEFCNr TEXT, FSCNr TEXT, PRIMARY KEY (IDADR, IDFlurst));
CREATE TABLE FlurstueckBA (IDADR SMALLINT, IDFlurst SMALLINT, IDBa SMALLINT, BAName TEXT, BaumartPZ REAL, Bemerkung TEXT, HoehenArtID SMALLINT, Hoehenart TEXT, mHoehe_m REAL,
  Hoehenstufe TEXT, Schaetzart TEXT, mBHD_cmmR REAL, Aushieb REAL, EinheitAushieb TEXT, IDGQual SMALLINT, Verteilungsbreite TEXT, XholzBHD_cmmR REAL,
  XholzAnteil_pz REAL, XholzLaenge_m REAL, KbruchAnt_pz REAL, PRIMARY KEY (IDADR, IDFlurst, IDBa));
CREATE TABLE FlurstueckTA (IDADR SMALLINT, IDFlurst SMALLINT, Teilarbeit TEXT, Aufwand REAL, Bemerkung TEXT);
CREATE TABLE Waldorte (Kreis TEXT, Revier TEXT, Distrikt TEXT, Abteilung TEXT, Unterabt TEXT, Bestand TEXT, Altersindex TEXT, KreisAbk TEXT, RevierAbk TEXT,
  DistriktAbk TEXT, AbteilungAbk TEXT, UnterabtAbk TEXT, BestandAbk TEXT, IndexAbk TEXT);
CREATE TABLE WBSchaetzung (IDHiebsblock INT, IDHieb INT, BPID SMALLINT, Variante SMALLINT, IDBa SMALLINT, Baumart TEXT, IDKollektiv SMALLINT, LosNrSort SMALLINT,
  IDLosNr SMALLINT, HKSSorteID SMALLINT, HKSSorte TEXT, GueteID SMALLINT, Guete TEXT, HKSKlasseID SMALLINT, HKSKlName TEXT, Anzahl REAL,
  mLaenge_m REAL, mDm_cmoR REAL, StMasse REAL, Vol_EfmoR REAL, PreisBetrag REAL, NettoErloes REAL, BruttoErloes REAL, Abschlagpz REAL, WZNetto REAL,
  WZProz REAL, WZVolAntEfmoR REAL, WZNettoAnt REAL, WOKZ TEXT, Kaeufer TEXT);
CREATE TABLE WBSchaetzungGes (HKSSorte TEXT, IDBa SMALLINT, Baumart TEXT, Volumen REAL, BasisWZ REAL, Abschlagpz REAL, EndWZ REAL, Anzahl REAL, DurchBHD REAL);

-- ---------------------------------------------------------------------------------------------
-- Diameter classes of the model trees; each run of M2 and M3 drops it and makes it again (clsDbEPA.ErzeugetmpBHDStufe)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE tmpBHDStufe (IDHieb INT, IDBa SMALLINT, IDKollektiv SMALLINT, BHD SMALLINT, M2_Anzahl INT, M2_Hoehe_m REAL, M2_SL_m REAL, M2_VolDerb_EfmmR REAL,
  M2_VolDerb_EfmoR REAL, M2_VolVorrat_Vfm REAL, M2_D7_cmmR REAL, M2_VolBaum_EfmmR REAL, M3_VolAZopf_EfmmR REAL, M3_VolAZopf_EfmoR REAL);

-- ---------------------------------------------------------------------------------------------
-- Results of the last series run, the same columns in the same order as their sources
-- ---------------------------------------------------------------------------------------------
CREATE TABLE serieM2Modellbaum AS SELECT * FROM M2ModellBaum WHERE 0;
CREATE TABLE serieM3Modellbaum AS SELECT * FROM M3Modellbaum WHERE 0;
CREATE TABLE serieM4Los AS SELECT * FROM M4Los WHERE 0;
CREATE TABLE serieM4Schnittstueck AS SELECT * FROM M4Schnittstueck WHERE 0;
CREATE TABLE serieM4Sortenstueck AS SELECT * FROM M4Sortenstueck WHERE 0;
CREATE TABLE serieM5ResLos AS SELECT * FROM M5ResLos WHERE 0;
CREATE TABLE serieM5ResLosKlasse AS SELECT * FROM M5ResLosKlasse WHERE 0;
CREATE TABLE serieM6Modellbaum AS SELECT * FROM M6Modellbaum WHERE 0;
CREATE TABLE serieM6ResKosten AS SELECT * FROM M6ResKosten WHERE 0;
CREATE TABLE serieM6ResLos AS SELECT * FROM M6ResLos WHERE 0;
