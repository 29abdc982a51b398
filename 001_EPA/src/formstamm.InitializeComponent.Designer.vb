' The lost designer part of formstamm: creates, places and captions every control that the other
' pieces declare, with the grids' bands, their drop-down value lists and the numeric ranges the
' code expects. Tab order of tbctrlstamm as the code reads it: 0 Forstämter, 1 Güten,
' 2 Sortimente, 3 Holzpreise, 4 Arbeitsverfahren/Teilarbeiten.
Partial Class formstamm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ugbForst0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Def1Forstamt", -1)
        Dim ucolForst0IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolForst0IDStaat As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDStaat")
        Dim ucolForst0IDBL As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBL")
        Dim ucolForst0IDForstamt As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDForstamt")
        Dim ucolForst0ForstamtName As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ForstamtName")
        Dim ugbForst1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ForstamtBetrieb", 0)
        Dim ucolForst1IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolForst1IDFBNummer As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDFBNummer")
        Dim ucolForst1FBName As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("FB_Name")
        Dim ucolForst1DTBezeichnung As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DT_Bezeichnung")
        Dim ucolForst1BHName As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("BH_Name")
        Dim ugbGute0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor3GueteQualBA", -1)
        Dim ucolGute0IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolGute0IDBa As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        Dim ucolGute0IDGQual As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGQual")
        Dim ugbGute1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor3GueteQualBAVor3GueteIL", 0)
        Dim ugbGute2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor3GueteQualBAVor3GueteBHD", 0)
        Dim ucolGute2IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolGute2IDBa As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        Dim ucolGute2IDGQual As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGQual")
        Dim ucolGute2IDBHD As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBHD")
        Dim ugbGute3 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor3GueteBHDVor3GueteStamm", 2)
        Dim ugbGutIL0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor3GueteQualBAVor3GueteIL", -1)
        Dim ucolGutIL0IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolGutIL0IDBa As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        Dim ucolGutIL0IDGQual As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGQual")
        Dim ucolGutIL0IDGuete As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGuete")
        Dim ucolGutIL0StammAntpz As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("StammAnt_pz")
        Dim ugbPreise0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor5Holzpreise", -1)
        Dim ucolPreise0IDPreis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDPreis")
        Dim ucolPreise0Baumart As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Baumart")
        Dim ucolPreise0HKSSorte As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSSorte")
        Dim ucolPreise0IDGuete As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGuete")
        Dim ucolPreise0EinheitMengeID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitMengeID")
        Dim ucolPreise0FlagDPreis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("FlagDPreis")
        Dim ucolPreise0Dpreis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Dpreis")
        Dim ucolPreise0Skontopz As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Skonto_pz")
        Dim ucolPreise0MwStpz As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MwSt_pz")
        Dim ucolPreise0EinheitErloesID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitErloesID")
        Dim ucolPreise0Datum As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Datum")
        Dim ucolPreise0IDSortiment As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDSortiment")
        Dim ucolPreise0ADRID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ADRID")
        Dim ucolPreise0WZUsed As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("WZUsed")
        Dim ucolPreise0INAKT As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("INAKT")
        Dim ucolPreise0Bemerkung As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Bemerkung")
        Dim ucolPreise0HerkunftID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("HerkunftID")
        Dim ucolPreise0WZPreisKZ As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("WZPreisKZ")
        Dim ucolPreise0Sortiment As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Sortiment")
        Dim ucolPreise0Kaeufer As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Kaeufer")
        Dim ugbPreise1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("PreisKL", 0)
        Dim ucolPreise1IDPreis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDPreis")
        Dim ucolPreise1HKSKlasse As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSKlasse")
        Dim ucolPreise1Preis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Preis")
        Dim ugbPreise2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("PreisZuAb", 0)
        Dim ucolPreise2IDPreis As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDPreis")
        Dim ucolPreise2Abschlagstyp As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Abschlagstyp")
        Dim ucolPreise2Abschlag As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Abschlag")
        Dim ugbVerf1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("VerfahrenTeilarbeit", 0)
        Dim ugbVerf0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Vor6Verfahren", -1)
        Dim ucolVerf0Datum As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Datum")
        Dim ucolVerf0IDVerfahren As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDVerfahren")
        Dim ucolVerf0Verfahrensname As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Verfahrensname")
        Dim ucolVerf0Bemerkung As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Bemerkung")
        Dim ucolVerf0IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ugbTA0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("VerfahrenTeilarbeit", -1)
        Dim ucolTA0IDHerkunft As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim ucolTA0IDVerfahren As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDVerfahren")
        Dim ucolTA0IDTeilarbeit As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDTeilarbeit")
        Dim ucolTA0TeilarbeitArtID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TeilarbeitArtID")
        Dim ucolTA0LohnformID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LohnformID")
        Dim ucolTA0EinsatzID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinsatzID")
        Dim ucolTA0Flaechenanteilpz As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Flaechenanteil_pz")
        Dim ucolTA0BegrenzungsartID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("BegrenzungsartID")
        Dim ucolTA0BaID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("BaID")
        Dim ucolTA0SeilTarifID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SeilTarifID")
        Dim ucolTA0StckTarifID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("StckTarifID")
        Dim ucolTA0StckEinheitID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("StckEinheitID")
        Dim ucolTA0ZeitStckBezugID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ZeitStckBezugID")
        Dim ucolTA0ZeitEinheitID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ZeitEinheitID")
        Dim ucolTA0ZeitStckMaschineID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ZeitStckMaschineID")
        Dim ucolTA0ESTEntrindAbKlasseID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ESTEntrindAbKlasseID")
        Me.components = New System.ComponentModel.Container()
        Me.btnZurtbctrlStamm = New System.Windows.Forms.Button()
        Me.OleDbDataAdapter1 = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection()
        Me.DataSet31 = New EPA.DataSet3()
        Me.tbpgbasadr = New System.Windows.Forms.TabPage()
        Me.tbpgbassort = New System.Windows.Forms.TabPage()
        Me.tbctrlstamm = New System.Windows.Forms.TabControl()
        Me.tbpgbasgut = New System.Windows.Forms.TabPage()
        Me.uddGutIL = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.grpGutVor = New System.Windows.Forms.GroupBox()
        Me.pnlGut = New System.Windows.Forms.Panel()
        Me.ucbGutQual = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblGutQual = New System.Windows.Forms.Label()
        Me.lblBA = New System.Windows.Forms.Label()
        Me.grpTeilkoll = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblBHD = New System.Windows.Forms.Label()
        Me.ucbGutBHD = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbelang41 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang32 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang11 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang21 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang31 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang42 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang22 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbgut43 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut33 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut12 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut11 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut21 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut23 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut42 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut31 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut41 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut32 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut22 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut13 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbePr4 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbePr3 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbePr2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbePr1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblGutPr1 = New System.Windows.Forms.Label()
        Me.ugrGutIL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnNewtbpgbasgut = New System.Windows.Forms.Button()
        Me.btnSavetbpgbasgut = New System.Windows.Forms.Button()
        Me.btnDeltbpgbasgut = New System.Windows.Forms.Button()
        Me.uddGutBa = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddGutQual = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.ugrGute = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddGutGuete = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.lbln1 = New System.Windows.Forms.Label()
        Me.lbln4 = New System.Windows.Forms.Label()
        Me.lbln3 = New System.Windows.Forms.Label()
        Me.lbln2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pbl2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ucbelang12 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnworktbpgBasGtu = New System.Windows.Forms.Button()
        Me.btnchoosetbpgbasgut = New System.Windows.Forms.Button()
        Me.ucbgutban = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutQualn = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.uneBHD = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.btndelBHD = New System.Windows.Forms.Button()
        Me.btnnewBHD = New System.Windows.Forms.Button()
        Me.btnExceltbpgbasgut = New System.Windows.Forms.Button()
        Me.btnPrinttbpgbasgut = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.btnIL = New System.Windows.Forms.Button()
        Me.lblLang2 = New System.Windows.Forms.Label()
        Me.lblGut3 = New System.Windows.Forms.Label()
        Me.lblgut2 = New System.Windows.Forms.Label()
        Me.lblGut1 = New System.Windows.Forms.Label()
        Me.lbllang1 = New System.Windows.Forms.Label()
        Me.lblTeilk = New System.Windows.Forms.Label()
        Me.ucbSorti = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.pnlSortiment = New System.Windows.Forms.Panel()
        Me.btnnewtbpgbassort = New System.Windows.Forms.Button()
        Me.tbpgsortsorti = New System.Windows.Forms.TabPage()
        Me.btnsavetbpgbassort = New System.Windows.Forms.Button()
        Me.btndeltbpgbassort = New System.Windows.Forms.Button()
        Me.grpDefSort = New System.Windows.Forms.GroupBox()
        Me.grpLange = New System.Windows.Forms.GroupBox()
        Me.ucbeLMin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbRund = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblRund = New System.Windows.Forms.Label()
        Me.lblZugabe = New System.Windows.Forms.Label()
        Me.lblEH = New System.Windows.Forms.Label()
        Me.uneLZugMincm = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ucbeLMax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lbllangmax = New System.Windows.Forms.Label()
        Me.ucbLaeZu = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lbllangmin = New System.Windows.Forms.Label()
        Me.lblZmincm = New System.Windows.Forms.Label()
        Me.ucbeueberm = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpBegr = New System.Windows.Forms.GroupBox()
        Me.ucbeVolmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblVol = New System.Windows.Forms.Label()
        Me.lblmin = New System.Windows.Forms.Label()
        Me.ucbeVolmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblmax = New System.Windows.Forms.Label()
        Me.ucbEHBegr = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblEHBegr = New System.Windows.Forms.Label()
        Me.grpVerarb = New System.Windows.Forms.GroupBox()
        Me.cbverm = New System.Windows.Forms.CheckBox()
        Me.lblent = New System.Windows.Forms.Label()
        Me.cbabgelegt = New System.Windows.Forms.CheckBox()
        Me.cbges = New System.Windows.Forms.CheckBox()
        Me.cbabgelangt = New System.Windows.Forms.CheckBox()
        Me.cbMitt = New System.Windows.Forms.CheckBox()
        Me.cbent = New System.Windows.Forms.CheckBox()
        Me.lblabgelegt = New System.Windows.Forms.Label()
        Me.lblges = New System.Windows.Forms.Label()
        Me.lblabgelangt = New System.Windows.Forms.Label()
        Me.lblverm = New System.Windows.Forms.Label()
        Me.lblMitte = New System.Windows.Forms.Label()
        Me.grpGuete = New System.Windows.Forms.GroupBox()
        Me.ucbgutvSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutbSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutnSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutvIL = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutbIL = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cbKlamm = New System.Windows.Forms.CheckBox()
        Me.lblKlamm = New System.Windows.Forms.Label()
        Me.lblgutn = New System.Windows.Forms.Label()
        Me.lbllgutb = New System.Windows.Forms.Label()
        Me.lbllgutv = New System.Windows.Forms.Label()
        Me.grpIL = New System.Windows.Forms.GroupBox()
        Me.cbW = New System.Windows.Forms.CheckBox()
        Me.lblW = New System.Windows.Forms.Label()
        Me.cbK = New System.Windows.Forms.CheckBox()
        Me.lblK = New System.Windows.Forms.Label()
        Me.cbB = New System.Windows.Forms.CheckBox()
        Me.lblB = New System.Windows.Forms.Label()
        Me.grpSorti = New System.Windows.Forms.GroupBox()
        Me.lblNbLb = New System.Windows.Forms.Label()
        Me.ucbHKSSort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblHKSS = New System.Windows.Forms.Label()
        Me.txtsortiid = New System.Windows.Forms.Label()
        Me.lblSortiID = New System.Windows.Forms.Label()
        Me.txtSorti = New System.Windows.Forms.TextBox()
        Me.lblSorti = New System.Windows.Forms.Label()
        Me.udtesorti = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.ucbBASort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lbldatsorti = New System.Windows.Forms.Label()
        Me.lblBAS = New System.Windows.Forms.Label()
        Me.grpBem = New System.Windows.Forms.GroupBox()
        Me.txtBemerk = New System.Windows.Forms.TextBox()
        Me.tbctrlsorti = New System.Windows.Forms.TabControl()
        Me.tbpgbaspreis = New System.Windows.Forms.TabPage()
        Me.uddHKSKLasse = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEHZuAb = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddM4EHMeng = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddM5EHErl = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddprGut = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.btnExceltbpgbaspreis = New System.Windows.Forms.Button()
        Me.btnPrinttbpgbaspreis = New System.Windows.Forms.Button()
        Me.lblZBA = New System.Windows.Forms.Label()
        Me.lblZG1 = New System.Windows.Forms.Label()
        Me.lblZG2 = New System.Windows.Forms.Label()
        Me.lblZEHM = New System.Windows.Forms.Label()
        Me.lblZHKSSO = New System.Windows.Forms.Label()
        Me.lblzugmin = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rtbError = New System.Windows.Forms.RichTextBox()
        Me.grpDurchm = New System.Windows.Forms.GroupBox()
        Me.ucbeFussmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeFussmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblFdmax = New System.Windows.Forms.Label()
        Me.lblFußDurch = New System.Windows.Forms.Label()
        Me.lblRind = New System.Windows.Forms.Label()
        Me.cbRind = New System.Windows.Forms.CheckBox()
        Me.ucbeMittmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeMittmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeZopfmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeZopfmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblzmax = New System.Windows.Forms.Label()
        Me.lblzmin = New System.Windows.Forms.Label()
        Me.lblMdmax = New System.Windows.Forms.Label()
        Me.lblMdmin = New System.Windows.Forms.Label()
        Me.lblMitDurch = New System.Windows.Forms.Label()
        Me.lblZopf = New System.Windows.Forms.Label()
        Me.lblFdmin = New System.Windows.Forms.Label()
        Me.OleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.lblFaktMAS = New System.Windows.Forms.Label()
        Me.grpStckLohn = New System.Windows.Forms.GroupBox()
        Me.grpDuV = New System.Windows.Forms.GroupBox()
        Me.nudStLNK = New System.Windows.Forms.NumericUpDown()
        Me.lblStLNK = New System.Windows.Forms.Label()
        Me.nudStGrp = New System.Windows.Forms.NumericUpDown()
        Me.lblStGrp = New System.Windows.Forms.Label()
        Me.nudDauer = New System.Windows.Forms.NumericUpDown()
        Me.lblDauer = New System.Windows.Forms.Label()
        Me.groupAufw = New System.Windows.Forms.GroupBox()
        Me.grpMWST = New System.Windows.Forms.GroupBox()
        Me.ucbStMwSt = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cbMwSt = New System.Windows.Forms.CheckBox()
        Me.lblStMWST = New System.Windows.Forms.Label()
        Me.uneStSachkost = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblSTSachkost = New System.Windows.Forms.Label()
        Me.ucbStLK = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblStLK = New System.Windows.Forms.Label()
        Me.ucbStEh = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudStZuAbschl = New System.Windows.Forms.NumericUpDown()
        Me.lblStEH = New System.Windows.Forms.Label()
        Me.lblStZuAbschl = New System.Windows.Forms.Label()
        Me.lblStBezText = New System.Windows.Forms.Label()
        Me.ucbStTarif = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblStTarif = New System.Windows.Forms.Label()
        Me.lblStBez = New System.Windows.Forms.Label()
        Me.ucbStMasch = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblStMasch = New System.Windows.Forms.Label()
        Me.ugrVerf = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddHerkunft = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddBegrenzungsart = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEinheitBezug = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddTarifSeillinie = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddTeilarbeit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEinheitZeit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEinsatzart = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddLohnform = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEinheitStueck = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddMwSt = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.ugrTA = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddKlasseEST = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddBaAll = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddMasch = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddLohnStd = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uneMSSatz = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ucbArbeiter = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.grpSeilZu = New System.Windows.Forms.GroupBox()
        Me.nudArbp = New System.Windows.Forms.NumericUpDown()
        Me.lblArbp = New System.Windows.Forms.Label()
        Me.nudMSp = New System.Windows.Forms.NumericUpDown()
        Me.lblMSp = New System.Windows.Forms.Label()
        Me.nudArb = New System.Windows.Forms.NumericUpDown()
        Me.lblZuArb = New System.Windows.Forms.Label()
        Me.nudMSm = New System.Windows.Forms.NumericUpDown()
        Me.lblZuSeil = New System.Windows.Forms.Label()
        Me.nud30 = New System.Windows.Forms.NumericUpDown()
        Me.lblMSm = New System.Windows.Forms.Label()
        Me.uddHKSSorte = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddTarifStueck = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddTarifZeit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.cbUMwSt = New System.Windows.Forms.CheckBox()
        Me.ucbGutBA = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbTarif = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.uddBa = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.btnExceltbpgbasadr = New System.Windows.Forms.Button()
        Me.btnPrinttbpgbasadr = New System.Windows.Forms.Button()
        Me.ugrForst = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddStaat = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddBL = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.ugrPreise = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tbpgTA = New System.Windows.Forms.TabPage()
        Me.grpEST = New System.Windows.Forms.GroupBox()
        Me.grpSach = New System.Windows.Forms.GroupBox()
        Me.uneMietsatz = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneESTWZGFakt = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblMietsatz = New System.Windows.Forms.Label()
        Me.uneESTMSSatz = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneESTSeilGSach = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblESTMSSatz = New System.Windows.Forms.Label()
        Me.lblESTWZGeldfakt = New System.Windows.Forms.Label()
        Me.lblESTSeilGSach = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nudZeitgrad = New System.Windows.Forms.NumericUpDown()
        Me.lblZeitgrad = New System.Windows.Forms.Label()
        Me.uneSockel = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblSockel = New System.Windows.Forms.Label()
        Me.uneVerdienstGr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblVerdienstGr = New System.Windows.Forms.Label()
        Me.uneGarantieLohn = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblGarantieLohn = New System.Windows.Forms.Label()
        Me.ucbLohnEST = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudESTLNKPZ = New System.Windows.Forms.NumericUpDown()
        Me.uneESTSeilG = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblESTDef1Lohn = New System.Windows.Forms.Label()
        Me.lblESTLNKpz = New System.Windows.Forms.Label()
        Me.lblESTSeilG = New System.Windows.Forms.Label()
        Me.grpZusatz = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbHandentr = New System.Windows.Forms.CheckBox()
        Me.nudStossl = New System.Windows.Forms.NumericUpDown()
        Me.lblStossl = New System.Windows.Forms.Label()
        Me.nudVorliefentfIS = New System.Windows.Forms.NumericUpDown()
        Me.nudVorliefentfIL = New System.Windows.Forms.NumericUpDown()
        Me.grpHand = New System.Windows.Forms.GroupBox()
        Me.ucbHeKlasse = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudnach = New System.Windows.Forms.NumericUpDown()
        Me.lblnach = New System.Windows.Forms.Label()
        Me.nudaSaft = New System.Windows.Forms.NumericUpDown()
        Me.lblaSaft = New System.Windows.Forms.Label()
        Me.nudImSaft = New System.Windows.Forms.NumericUpDown()
        Me.lblImSaft = New System.Windows.Forms.Label()
        Me.lblabKlasse = New System.Windows.Forms.Label()
        Me.lblVorliefentfIS = New System.Windows.Forms.Label()
        Me.lblVorliefentfIL = New System.Windows.Forms.Label()
        Me.grpZuAb = New System.Windows.Forms.GroupBox()
        Me.nudStammhp = New System.Windows.Forms.NumericUpDown()
        Me.uneZuAbA = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblStammhp = New System.Windows.Forms.Label()
        Me.lblZuAbA = New System.Windows.Forms.Label()
        Me.grpTarif = New System.Windows.Forms.GroupBox()
        Me.nudEntf = New System.Windows.Forms.NumericUpDown()
        Me.lblEntf = New System.Windows.Forms.Label()
        Me.nudSeilKorr = New System.Windows.Forms.NumericUpDown()
        Me.lblSeilKorr = New System.Windows.Forms.Label()
        Me.lblTarif = New System.Windows.Forms.Label()
        Me.grpArbVerf = New System.Windows.Forms.GroupBox()
        Me.cbSW = New System.Windows.Forms.CheckBox()
        Me.lblLohnform = New System.Windows.Forms.Label()
        Me.ucbLohnform = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblEinsatz = New System.Windows.Forms.Label()
        Me.ucbEinsatz = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblDefArb = New System.Windows.Forms.Label()
        Me.lblArbID = New System.Windows.Forms.Label()
        Me.lblArbIDt = New System.Windows.Forms.Label()
        Me.ucbTA = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpUmfang = New System.Windows.Forms.GroupBox()
        Me.nudBHD = New System.Windows.Forms.NumericUpDown()
        Me.lblProzent = New System.Windows.Forms.Label()
        Me.ucbBegr = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudFLAnt = New System.Windows.Forms.NumericUpDown()
        Me.lblBaB = New System.Windows.Forms.Label()
        Me.ucbBauB = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbHKSB = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblBegr = New System.Windows.Forms.Label()
        Me.lblFAAnt = New System.Windows.Forms.Label()
        Me.btnPrinttbpgArbeit = New System.Windows.Forms.Button()
        Me.grpRotte = New System.Windows.Forms.GroupBox()
        Me.nudGruppe = New System.Windows.Forms.NumericUpDown()
        Me.lblGruppe = New System.Windows.Forms.Label()
        Me.grpUnternehmer = New System.Windows.Forms.GroupBox()
        Me.uneMWST = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.nudUZ = New System.Windows.Forms.NumericUpDown()
        Me.lblMwst = New System.Windows.Forms.Label()
        Me.lblUZ = New System.Windows.Forms.Label()
        Me.btnDeltbpgArbeit = New System.Windows.Forms.Button()
        Me.btnExceltbpgArbeit = New System.Windows.Forms.Button()
        Me.btnNewtbpgArbeit = New System.Windows.Forms.Button()
        Me.btnSavetbpgArbeit = New System.Windows.Forms.Button()
        Me.grpZeitlohn = New System.Windows.Forms.GroupBox()
        Me.grpSachMan = New System.Windows.Forms.GroupBox()
        Me.uneWZGFakt = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblWZGeldfakt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpSachMot = New System.Windows.Forms.GroupBox()
        Me.ucbZTMietsatz = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudSoKo = New System.Windows.Forms.NumericUpDown()
        Me.lblZTMietsatz = New System.Windows.Forms.Label()
        Me.lblSoKo = New System.Windows.Forms.Label()
        Me.grpLeistung = New System.Windows.Forms.GroupBox()
        Me.ucbAnzahl = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.uneMS = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblMS = New System.Windows.Forms.Label()
        Me.lblArbeiter = New System.Windows.Forms.Label()
        Me.ucbLEH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudLZuAb = New System.Windows.Forms.NumericUpDown()
        Me.lblLEH = New System.Windows.Forms.Label()
        Me.lblLZuAb = New System.Windows.Forms.Label()
        Me.lblBezug = New System.Windows.Forms.Label()
        Me.ucbLZ = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblLZ = New System.Windows.Forms.Label()
        Me.lblBez = New System.Windows.Forms.Label()
        Me.ucbMasch = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpLK = New System.Windows.Forms.GroupBox()
        Me.ucbLohn = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.nudLNKPZ = New System.Windows.Forms.NumericUpDown()
        Me.lblDef1Lohn = New System.Windows.Forms.Label()
        Me.lblLNKpz = New System.Windows.Forms.Label()
        Me.nudFaktMas = New System.Windows.Forms.NumericUpDown()
        Me.lblMasch = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tbctrlstamm
        '
        Me.tbctrlstamm.Location = New System.Drawing.Point(4, 4)
        Me.tbctrlstamm.Name = "tbctrlstamm"
        Me.tbctrlstamm.Size = New System.Drawing.Size(1000, 654)
        Me.tbctrlstamm.TabIndex = 0
        Me.Controls.Add(Me.tbctrlstamm)
        '
        'btnZurtbctrlStamm
        '
        Me.btnZurtbctrlStamm.Location = New System.Drawing.Point(900, 664)
        Me.btnZurtbctrlStamm.Name = "btnZurtbctrlStamm"
        Me.btnZurtbctrlStamm.Size = New System.Drawing.Size(100, 28)
        Me.btnZurtbctrlStamm.TabIndex = 1
        Me.btnZurtbctrlStamm.Text = "Zurück"
        Me.Controls.Add(Me.btnZurtbctrlStamm)
        '
        'tbpgbasadr
        '
        Me.tbpgbasadr.Location = New System.Drawing.Point(4, 22)
        Me.tbpgbasadr.Name = "tbpgbasadr"
        Me.tbpgbasadr.Size = New System.Drawing.Size(992, 628)
        Me.tbpgbasadr.TabIndex = 0
        Me.tbpgbasadr.Text = "Forstämter"
        Me.tbctrlstamm.Controls.Add(Me.tbpgbasadr)
        '
        'tbpgbasgut
        '
        Me.tbpgbasgut.Location = New System.Drawing.Point(4, 22)
        Me.tbpgbasgut.Name = "tbpgbasgut"
        Me.tbpgbasgut.Size = New System.Drawing.Size(992, 628)
        Me.tbpgbasgut.TabIndex = 1
        Me.tbpgbasgut.Text = "Vorgabe-Güten"
        Me.tbctrlstamm.Controls.Add(Me.tbpgbasgut)
        '
        'tbpgbassort
        '
        Me.tbpgbassort.Location = New System.Drawing.Point(4, 22)
        Me.tbpgbassort.Name = "tbpgbassort"
        Me.tbpgbassort.Size = New System.Drawing.Size(992, 628)
        Me.tbpgbassort.TabIndex = 2
        Me.tbpgbassort.Text = "Sortimente"
        Me.tbctrlstamm.Controls.Add(Me.tbpgbassort)
        '
        'tbpgbaspreis
        '
        Me.tbpgbaspreis.Location = New System.Drawing.Point(4, 22)
        Me.tbpgbaspreis.Name = "tbpgbaspreis"
        Me.tbpgbaspreis.Size = New System.Drawing.Size(992, 628)
        Me.tbpgbaspreis.TabIndex = 3
        Me.tbpgbaspreis.Text = "Holzpreise"
        Me.tbctrlstamm.Controls.Add(Me.tbpgbaspreis)
        '
        'tbpgTA
        '
        Me.tbpgTA.Location = New System.Drawing.Point(4, 22)
        Me.tbpgTA.Name = "tbpgTA"
        Me.tbpgTA.Size = New System.Drawing.Size(992, 628)
        Me.tbpgTA.TabIndex = 4
        Me.tbpgTA.Text = "Arbeitsverfahren / Teilarbeiten"
        Me.tbctrlstamm.Controls.Add(Me.tbpgTA)
        '
        'ugrForst
        '
        Me.ugrForst.Location = New System.Drawing.Point(6, 6)
        Me.ugrForst.Name = "ugrForst"
        Me.ugrForst.Size = New System.Drawing.Size(976, 540)
        Me.ugrForst.TabIndex = 0
        Me.ugrForst.Text = "Forstämter und Forstbetriebe"
        ucolForst0IDHerkunft.Header.Caption = "Nr."
        ucolForst0IDStaat.ValueList = Me.uddStaat
        ucolForst0IDStaat.Header.Caption = "Staat"
        ucolForst0IDBL.ValueList = Me.uddBL
        ucolForst0IDBL.Header.Caption = "Bundesland"
        ucolForst0IDForstamt.Header.Caption = "Forstamt-Nr."
        ucolForst0ForstamtName.Header.Caption = "Forstamt"
        ugbForst0.Columns.AddRange(New Object() {ucolForst0IDHerkunft, ucolForst0IDStaat, ucolForst0IDBL, ucolForst0IDForstamt, ucolForst0ForstamtName})
        Me.ugrForst.DisplayLayout.BandsSerializer.Add(ugbForst0)
        ucolForst1IDHerkunft.Hidden = True
        ucolForst1IDFBNummer.Header.Caption = "Betriebs-Nr."
        ucolForst1FBName.Header.Caption = "Forstbetrieb"
        ucolForst1DTBezeichnung.Header.Caption = "Bezeichnung"
        ucolForst1BHName.Header.Caption = "Betriebsleiter"
        ugbForst1.Columns.AddRange(New Object() {ucolForst1IDHerkunft, ucolForst1IDFBNummer, ucolForst1FBName, ucolForst1DTBezeichnung, ucolForst1BHName})
        Me.ugrForst.DisplayLayout.BandsSerializer.Add(ugbForst1)
        Me.ugrForst.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.ugrForst.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugrForst.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.tbpgbasadr.Controls.Add(Me.ugrForst)
        '
        'btnExceltbpgbasadr
        '
        Me.btnExceltbpgbasadr.Location = New System.Drawing.Point(770, 560)
        Me.btnExceltbpgbasadr.Name = "btnExceltbpgbasadr"
        Me.btnExceltbpgbasadr.Size = New System.Drawing.Size(100, 28)
        Me.btnExceltbpgbasadr.TabIndex = 1
        Me.btnExceltbpgbasadr.Text = "Excel"
        Me.tbpgbasadr.Controls.Add(Me.btnExceltbpgbasadr)
        '
        'btnPrinttbpgbasadr
        '
        Me.btnPrinttbpgbasadr.Location = New System.Drawing.Point(880, 560)
        Me.btnPrinttbpgbasadr.Name = "btnPrinttbpgbasadr"
        Me.btnPrinttbpgbasadr.Size = New System.Drawing.Size(100, 28)
        Me.btnPrinttbpgbasadr.TabIndex = 2
        Me.btnPrinttbpgbasadr.Text = "Drucken"
        Me.tbpgbasadr.Controls.Add(Me.btnPrinttbpgbasadr)
        '
        'uddStaat
        '
        Me.uddStaat.Location = New System.Drawing.Point(10, 560)
        Me.uddStaat.Name = "uddStaat"
        Me.uddStaat.Size = New System.Drawing.Size(120, 80)
        Me.uddStaat.TabIndex = 3
        Me.uddStaat.Visible = False
        Me.tbpgbasadr.Controls.Add(Me.uddStaat)
        '
        'uddBL
        '
        Me.uddBL.Location = New System.Drawing.Point(140, 560)
        Me.uddBL.Name = "uddBL"
        Me.uddBL.Size = New System.Drawing.Size(120, 80)
        Me.uddBL.TabIndex = 4
        Me.uddBL.Visible = False
        Me.tbpgbasadr.Controls.Add(Me.uddBL)
        '
        'ugrGute
        '
        Me.ugrGute.Location = New System.Drawing.Point(6, 6)
        Me.ugrGute.Name = "ugrGute"
        Me.ugrGute.Size = New System.Drawing.Size(330, 540)
        Me.ugrGute.TabIndex = 0
        Me.ugrGute.Text = "Baumart / Qualität / BHD"
        ucolGute0IDHerkunft.Hidden = True
        ucolGute0IDBa.ValueList = Me.uddGutBa
        ucolGute0IDBa.Header.Caption = "Baumart"
        ucolGute0IDGQual.ValueList = Me.uddGutQual
        ucolGute0IDGQual.Header.Caption = "Qualität"
        ugbGute0.Columns.AddRange(New Object() {ucolGute0IDHerkunft, ucolGute0IDBa, ucolGute0IDGQual})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(ugbGute0)
        ' the grid shows the diameter classes under each grade; IL shares and collectives have their own fields
        ugbGute1.Hidden = True
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(ugbGute1)
        ucolGute2IDHerkunft.Hidden = True
        ucolGute2IDBa.Hidden = True
        ucolGute2IDGQual.Hidden = True
        ucolGute2IDBHD.Header.Caption = "BHD (cm)"
        ugbGute2.Columns.AddRange(New Object() {ucolGute2IDHerkunft, ucolGute2IDBa, ucolGute2IDGQual, ucolGute2IDBHD})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(ugbGute2)
        ugbGute3.Hidden = True
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(ugbGute3)
        Me.ugrGute.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugrGute.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.ugrGute.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.tbpgbasgut.Controls.Add(Me.ugrGute)
        '
        'grpGutVor
        '
        Me.grpGutVor.Location = New System.Drawing.Point(344, 6)
        Me.grpGutVor.Name = "grpGutVor"
        Me.grpGutVor.Size = New System.Drawing.Size(640, 540)
        Me.grpGutVor.TabIndex = 1
        Me.grpGutVor.Text = "Vorgabe Güten"
        Me.grpGutVor.Enabled = False
        Me.tbpgbasgut.Controls.Add(Me.grpGutVor)
        '
        'btnNewtbpgbasgut
        '
        Me.btnNewtbpgbasgut.Location = New System.Drawing.Point(344, 560)
        Me.btnNewtbpgbasgut.Name = "btnNewtbpgbasgut"
        Me.btnNewtbpgbasgut.Size = New System.Drawing.Size(90, 28)
        Me.btnNewtbpgbasgut.TabIndex = 2
        Me.btnNewtbpgbasgut.Text = "Neu"
        Me.tbpgbasgut.Controls.Add(Me.btnNewtbpgbasgut)
        '
        'btnworktbpgBasGtu
        '
        Me.btnworktbpgBasGtu.Location = New System.Drawing.Point(440, 560)
        Me.btnworktbpgBasGtu.Name = "btnworktbpgBasGtu"
        Me.btnworktbpgBasGtu.Size = New System.Drawing.Size(90, 28)
        Me.btnworktbpgBasGtu.TabIndex = 3
        Me.btnworktbpgBasGtu.Text = "Bearbeiten"
        Me.tbpgbasgut.Controls.Add(Me.btnworktbpgBasGtu)
        '
        'btnSavetbpgbasgut
        '
        Me.btnSavetbpgbasgut.Location = New System.Drawing.Point(536, 560)
        Me.btnSavetbpgbasgut.Name = "btnSavetbpgbasgut"
        Me.btnSavetbpgbasgut.Size = New System.Drawing.Size(90, 28)
        Me.btnSavetbpgbasgut.TabIndex = 4
        Me.btnSavetbpgbasgut.Text = "Speichern"
        Me.btnSavetbpgbasgut.Enabled = False
        Me.tbpgbasgut.Controls.Add(Me.btnSavetbpgbasgut)
        '
        'btnchoosetbpgbasgut
        '
        Me.btnchoosetbpgbasgut.Location = New System.Drawing.Point(632, 560)
        Me.btnchoosetbpgbasgut.Name = "btnchoosetbpgbasgut"
        Me.btnchoosetbpgbasgut.Size = New System.Drawing.Size(90, 28)
        Me.btnchoosetbpgbasgut.TabIndex = 5
        Me.btnchoosetbpgbasgut.Text = "Auswahl"
        Me.btnchoosetbpgbasgut.Enabled = False
        Me.tbpgbasgut.Controls.Add(Me.btnchoosetbpgbasgut)
        '
        'btnDeltbpgbasgut
        '
        Me.btnDeltbpgbasgut.Location = New System.Drawing.Point(728, 560)
        Me.btnDeltbpgbasgut.Name = "btnDeltbpgbasgut"
        Me.btnDeltbpgbasgut.Size = New System.Drawing.Size(90, 28)
        Me.btnDeltbpgbasgut.TabIndex = 6
        Me.btnDeltbpgbasgut.Text = "Löschen"
        Me.tbpgbasgut.Controls.Add(Me.btnDeltbpgbasgut)
        '
        'btnExceltbpgbasgut
        '
        Me.btnExceltbpgbasgut.Location = New System.Drawing.Point(824, 560)
        Me.btnExceltbpgbasgut.Name = "btnExceltbpgbasgut"
        Me.btnExceltbpgbasgut.Size = New System.Drawing.Size(76, 28)
        Me.btnExceltbpgbasgut.TabIndex = 7
        Me.btnExceltbpgbasgut.Text = "Excel"
        Me.tbpgbasgut.Controls.Add(Me.btnExceltbpgbasgut)
        '
        'btnPrinttbpgbasgut
        '
        Me.btnPrinttbpgbasgut.Location = New System.Drawing.Point(906, 560)
        Me.btnPrinttbpgbasgut.Name = "btnPrinttbpgbasgut"
        Me.btnPrinttbpgbasgut.Size = New System.Drawing.Size(76, 28)
        Me.btnPrinttbpgbasgut.TabIndex = 8
        Me.btnPrinttbpgbasgut.Text = "Drucken"
        Me.tbpgbasgut.Controls.Add(Me.btnPrinttbpgbasgut)
        '
        'uddGutBa
        '
        Me.uddGutBa.Location = New System.Drawing.Point(10, 560)
        Me.uddGutBa.Name = "uddGutBa"
        Me.uddGutBa.Size = New System.Drawing.Size(70, 80)
        Me.uddGutBa.TabIndex = 9
        Me.uddGutBa.Visible = False
        Me.tbpgbasgut.Controls.Add(Me.uddGutBa)
        '
        'uddGutQual
        '
        Me.uddGutQual.Location = New System.Drawing.Point(90, 560)
        Me.uddGutQual.Name = "uddGutQual"
        Me.uddGutQual.Size = New System.Drawing.Size(70, 80)
        Me.uddGutQual.TabIndex = 10
        Me.uddGutQual.Visible = False
        Me.uddGutQual.ValueMember = "IDGQual"
        Me.uddGutQual.DisplayMember = "Qualität"
        Me.tbpgbasgut.Controls.Add(Me.uddGutQual)
        '
        'uddGutGuete
        '
        Me.uddGutGuete.Location = New System.Drawing.Point(170, 560)
        Me.uddGutGuete.Name = "uddGutGuete"
        Me.uddGutGuete.Size = New System.Drawing.Size(70, 80)
        Me.uddGutGuete.TabIndex = 11
        Me.uddGutGuete.Visible = False
        Me.tbpgbasgut.Controls.Add(Me.uddGutGuete)
        '
        'uddGutIL
        '
        Me.uddGutIL.Location = New System.Drawing.Point(250, 560)
        Me.uddGutIL.Name = "uddGutIL"
        Me.uddGutIL.Size = New System.Drawing.Size(70, 80)
        Me.uddGutIL.TabIndex = 12
        Me.uddGutIL.Visible = False
        Me.uddGutIL.ValueMember = "IDGuete"
        Me.uddGutIL.DisplayMember = "Guete"
        Me.tbpgbasgut.Controls.Add(Me.uddGutIL)
        '
        'pnlGut
        '
        Me.pnlGut.Location = New System.Drawing.Point(8, 18)
        Me.pnlGut.Name = "pnlGut"
        Me.pnlGut.Size = New System.Drawing.Size(624, 62)
        Me.pnlGut.TabIndex = 0
        Me.grpGutVor.Controls.Add(Me.pnlGut)
        '
        'grpTeilkoll
        '
        Me.grpTeilkoll.Location = New System.Drawing.Point(8, 84)
        Me.grpTeilkoll.Name = "grpTeilkoll"
        Me.grpTeilkoll.Size = New System.Drawing.Size(624, 200)
        Me.grpTeilkoll.TabIndex = 1
        Me.grpTeilkoll.Text = "Teilkollektive (Stammgüten)"
        Me.grpGutVor.Controls.Add(Me.grpTeilkoll)
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 290)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(624, 242)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.Text = "Industrieholz lang (IL-Anteile)"
        Me.grpGutVor.Controls.Add(Me.GroupBox1)
        '
        'lblBA
        '
        Me.lblBA.Location = New System.Drawing.Point(4, 6)
        Me.lblBA.Name = "lblBA"
        Me.lblBA.Size = New System.Drawing.Size(60, 17)
        Me.lblBA.TabIndex = 0
        Me.lblBA.Text = "Baumart"
        Me.pnlGut.Controls.Add(Me.lblBA)
        '
        'ucbGutBA
        '
        Me.ucbGutBA.Location = New System.Drawing.Point(64, 3)
        Me.ucbGutBA.Name = "ucbGutBA"
        Me.ucbGutBA.Size = New System.Drawing.Size(150, 21)
        Me.ucbGutBA.TabIndex = 1
        Me.pnlGut.Controls.Add(Me.ucbGutBA)
        '
        'ucbgutban
        '
        Me.ucbgutban.Location = New System.Drawing.Point(64, 3)
        Me.ucbgutban.Name = "ucbgutban"
        Me.ucbgutban.Size = New System.Drawing.Size(150, 21)
        Me.ucbgutban.TabIndex = 2
        Me.pnlGut.Controls.Add(Me.ucbgutban)
        '
        'lblGutQual
        '
        Me.lblGutQual.Location = New System.Drawing.Point(222, 6)
        Me.lblGutQual.Name = "lblGutQual"
        Me.lblGutQual.Size = New System.Drawing.Size(60, 17)
        Me.lblGutQual.TabIndex = 3
        Me.lblGutQual.Text = "Qualität"
        Me.pnlGut.Controls.Add(Me.lblGutQual)
        '
        'ucbGutQual
        '
        Me.ucbGutQual.Location = New System.Drawing.Point(282, 3)
        Me.ucbGutQual.Name = "ucbGutQual"
        Me.ucbGutQual.Size = New System.Drawing.Size(150, 21)
        Me.ucbGutQual.TabIndex = 4
        Me.pnlGut.Controls.Add(Me.ucbGutQual)
        '
        'ucbgutQualn
        '
        Me.ucbgutQualn.Location = New System.Drawing.Point(282, 3)
        Me.ucbgutQualn.Name = "ucbgutQualn"
        Me.ucbgutQualn.Size = New System.Drawing.Size(150, 21)
        Me.ucbgutQualn.TabIndex = 5
        Me.pnlGut.Controls.Add(Me.ucbgutQualn)
        '
        'lblBHD
        '
        Me.lblBHD.Location = New System.Drawing.Point(440, 6)
        Me.lblBHD.Name = "lblBHD"
        Me.lblBHD.Size = New System.Drawing.Size(70, 17)
        Me.lblBHD.TabIndex = 6
        Me.lblBHD.Text = "BHD (cm)"
        Me.pnlGut.Controls.Add(Me.lblBHD)
        '
        'ucbGutBHD
        '
        Me.ucbGutBHD.Location = New System.Drawing.Point(510, 3)
        Me.ucbGutBHD.Name = "ucbGutBHD"
        Me.ucbGutBHD.Size = New System.Drawing.Size(90, 21)
        Me.ucbGutBHD.TabIndex = 7
        Me.pnlGut.Controls.Add(Me.ucbGutBHD)
        '
        'uneBHD
        '
        Me.uneBHD.Location = New System.Drawing.Point(510, 3)
        Me.uneBHD.Name = "uneBHD"
        Me.uneBHD.Size = New System.Drawing.Size(90, 21)
        Me.uneBHD.TabIndex = 8
        Me.pnlGut.Controls.Add(Me.uneBHD)
        '
        'btnnewBHD
        '
        Me.btnnewBHD.Location = New System.Drawing.Point(300, 32)
        Me.btnnewBHD.Name = "btnnewBHD"
        Me.btnnewBHD.Size = New System.Drawing.Size(96, 26)
        Me.btnnewBHD.TabIndex = 9
        Me.btnnewBHD.Text = "Neuer BHD"
        Me.pnlGut.Controls.Add(Me.btnnewBHD)
        '
        'btndelBHD
        '
        Me.btndelBHD.Location = New System.Drawing.Point(402, 32)
        Me.btndelBHD.Name = "btndelBHD"
        Me.btndelBHD.Size = New System.Drawing.Size(96, 26)
        Me.btndelBHD.TabIndex = 10
        Me.btndelBHD.Text = "BHD löschen"
        Me.pnlGut.Controls.Add(Me.btndelBHD)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(4, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.TabIndex = 11
        Me.pnlGut.Controls.Add(Me.PictureBox1)
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(6, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(612, 178)
        Me.Panel1.TabIndex = 0
        Me.grpTeilkoll.Controls.Add(Me.Panel1)
        '
        'lblTeilk
        '
        Me.lblTeilk.Location = New System.Drawing.Point(4, 4)
        Me.lblTeilk.Name = "lblTeilk"
        Me.lblTeilk.Size = New System.Drawing.Size(44, 17)
        Me.lblTeilk.TabIndex = 0
        Me.lblTeilk.Text = "Teilk."
        Me.Panel1.Controls.Add(Me.lblTeilk)
        '
        'lblGutPr1
        '
        Me.lblGutPr1.Location = New System.Drawing.Point(50, 4)
        Me.lblGutPr1.Name = "lblGutPr1"
        Me.lblGutPr1.Size = New System.Drawing.Size(90, 17)
        Me.lblGutPr1.TabIndex = 1
        Me.lblGutPr1.Text = "Anteil %"
        Me.Panel1.Controls.Add(Me.lblGutPr1)
        '
        'lblGut1
        '
        Me.lblGut1.Location = New System.Drawing.Point(140, 4)
        Me.lblGut1.Name = "lblGut1"
        Me.lblGut1.Size = New System.Drawing.Size(90, 17)
        Me.lblGut1.TabIndex = 2
        Me.lblGut1.Text = "Güte 1"
        Me.Panel1.Controls.Add(Me.lblGut1)
        '
        'lbllang1
        '
        Me.lbllang1.Location = New System.Drawing.Point(240, 4)
        Me.lbllang1.Name = "lbllang1"
        Me.lbllang1.Size = New System.Drawing.Size(90, 17)
        Me.lbllang1.TabIndex = 3
        Me.lbllang1.Text = "Länge 1 (m)"
        Me.Panel1.Controls.Add(Me.lbllang1)
        '
        'lblgut2
        '
        Me.lblgut2.Location = New System.Drawing.Point(340, 4)
        Me.lblgut2.Name = "lblgut2"
        Me.lblgut2.Size = New System.Drawing.Size(90, 17)
        Me.lblgut2.TabIndex = 4
        Me.lblgut2.Text = "Güte 2"
        Me.Panel1.Controls.Add(Me.lblgut2)
        '
        'lblLang2
        '
        Me.lblLang2.Location = New System.Drawing.Point(440, 4)
        Me.lblLang2.Name = "lblLang2"
        Me.lblLang2.Size = New System.Drawing.Size(90, 17)
        Me.lblLang2.TabIndex = 5
        Me.lblLang2.Text = "Länge 2 (m)"
        Me.Panel1.Controls.Add(Me.lblLang2)
        '
        'lblGut3
        '
        Me.lblGut3.Location = New System.Drawing.Point(540, 4)
        Me.lblGut3.Name = "lblGut3"
        Me.lblGut3.Size = New System.Drawing.Size(90, 17)
        Me.lblGut3.TabIndex = 6
        Me.lblGut3.Text = "Güte 3"
        Me.Panel1.Controls.Add(Me.lblGut3)
        '
        'lbln1
        '
        Me.lbln1.Location = New System.Drawing.Point(10, 29)
        Me.lbln1.Name = "lbln1"
        Me.lbln1.Size = New System.Drawing.Size(30, 17)
        Me.lbln1.TabIndex = 7
        Me.lbln1.Text = "1"
        Me.Panel1.Controls.Add(Me.lbln1)
        '
        'ucbePr1
        '
        Me.ucbePr1.Location = New System.Drawing.Point(50, 26)
        Me.ucbePr1.Name = "ucbePr1"
        Me.ucbePr1.Size = New System.Drawing.Size(80, 21)
        Me.ucbePr1.TabIndex = 8
        Me.Panel1.Controls.Add(Me.ucbePr1)
        '
        'ucbgut11
        '
        Me.ucbgut11.Location = New System.Drawing.Point(140, 26)
        Me.ucbgut11.Name = "ucbgut11"
        Me.ucbgut11.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut11.TabIndex = 9
        Me.ucbgut11.ValueMember = "IDGuete"
        Me.ucbgut11.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut11)
        '
        'ucbelang11
        '
        Me.ucbelang11.Location = New System.Drawing.Point(240, 26)
        Me.ucbelang11.Name = "ucbelang11"
        Me.ucbelang11.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang11.TabIndex = 10
        Me.Panel1.Controls.Add(Me.ucbelang11)
        '
        'ucbgut12
        '
        Me.ucbgut12.Location = New System.Drawing.Point(340, 26)
        Me.ucbgut12.Name = "ucbgut12"
        Me.ucbgut12.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut12.TabIndex = 11
        Me.ucbgut12.ValueMember = "IDGuete"
        Me.ucbgut12.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut12)
        '
        'ucbelang12
        '
        Me.ucbelang12.Location = New System.Drawing.Point(440, 26)
        Me.ucbelang12.Name = "ucbelang12"
        Me.ucbelang12.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang12.TabIndex = 12
        Me.Panel1.Controls.Add(Me.ucbelang12)
        '
        'ucbgut13
        '
        Me.ucbgut13.Location = New System.Drawing.Point(540, 26)
        Me.ucbgut13.Name = "ucbgut13"
        Me.ucbgut13.Size = New System.Drawing.Size(66, 21)
        Me.ucbgut13.TabIndex = 13
        Me.ucbgut13.ValueMember = "IDGuete"
        Me.ucbgut13.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut13)
        '
        'lbln2
        '
        Me.lbln2.Location = New System.Drawing.Point(10, 59)
        Me.lbln2.Name = "lbln2"
        Me.lbln2.Size = New System.Drawing.Size(30, 17)
        Me.lbln2.TabIndex = 14
        Me.lbln2.Text = "2"
        Me.Panel1.Controls.Add(Me.lbln2)
        '
        'ucbePr2
        '
        Me.ucbePr2.Location = New System.Drawing.Point(50, 56)
        Me.ucbePr2.Name = "ucbePr2"
        Me.ucbePr2.Size = New System.Drawing.Size(80, 21)
        Me.ucbePr2.TabIndex = 15
        Me.Panel1.Controls.Add(Me.ucbePr2)
        '
        'ucbgut21
        '
        Me.ucbgut21.Location = New System.Drawing.Point(140, 56)
        Me.ucbgut21.Name = "ucbgut21"
        Me.ucbgut21.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut21.TabIndex = 16
        Me.ucbgut21.ValueMember = "IDGuete"
        Me.ucbgut21.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut21)
        '
        'ucbelang21
        '
        Me.ucbelang21.Location = New System.Drawing.Point(240, 56)
        Me.ucbelang21.Name = "ucbelang21"
        Me.ucbelang21.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang21.TabIndex = 17
        Me.Panel1.Controls.Add(Me.ucbelang21)
        '
        'ucbgut22
        '
        Me.ucbgut22.Location = New System.Drawing.Point(340, 56)
        Me.ucbgut22.Name = "ucbgut22"
        Me.ucbgut22.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut22.TabIndex = 18
        Me.ucbgut22.ValueMember = "IDGuete"
        Me.ucbgut22.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut22)
        '
        'ucbelang22
        '
        Me.ucbelang22.Location = New System.Drawing.Point(440, 56)
        Me.ucbelang22.Name = "ucbelang22"
        Me.ucbelang22.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang22.TabIndex = 19
        Me.Panel1.Controls.Add(Me.ucbelang22)
        '
        'ucbgut23
        '
        Me.ucbgut23.Location = New System.Drawing.Point(540, 56)
        Me.ucbgut23.Name = "ucbgut23"
        Me.ucbgut23.Size = New System.Drawing.Size(66, 21)
        Me.ucbgut23.TabIndex = 20
        Me.ucbgut23.ValueMember = "IDGuete"
        Me.ucbgut23.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut23)
        '
        'lbln3
        '
        Me.lbln3.Location = New System.Drawing.Point(10, 89)
        Me.lbln3.Name = "lbln3"
        Me.lbln3.Size = New System.Drawing.Size(30, 17)
        Me.lbln3.TabIndex = 21
        Me.lbln3.Text = "3"
        Me.Panel1.Controls.Add(Me.lbln3)
        '
        'ucbePr3
        '
        Me.ucbePr3.Location = New System.Drawing.Point(50, 86)
        Me.ucbePr3.Name = "ucbePr3"
        Me.ucbePr3.Size = New System.Drawing.Size(80, 21)
        Me.ucbePr3.TabIndex = 22
        Me.Panel1.Controls.Add(Me.ucbePr3)
        '
        'ucbgut31
        '
        Me.ucbgut31.Location = New System.Drawing.Point(140, 86)
        Me.ucbgut31.Name = "ucbgut31"
        Me.ucbgut31.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut31.TabIndex = 23
        Me.ucbgut31.ValueMember = "IDGuete"
        Me.ucbgut31.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut31)
        '
        'ucbelang31
        '
        Me.ucbelang31.Location = New System.Drawing.Point(240, 86)
        Me.ucbelang31.Name = "ucbelang31"
        Me.ucbelang31.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang31.TabIndex = 24
        Me.Panel1.Controls.Add(Me.ucbelang31)
        '
        'ucbgut32
        '
        Me.ucbgut32.Location = New System.Drawing.Point(340, 86)
        Me.ucbgut32.Name = "ucbgut32"
        Me.ucbgut32.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut32.TabIndex = 25
        Me.ucbgut32.ValueMember = "IDGuete"
        Me.ucbgut32.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut32)
        '
        'ucbelang32
        '
        Me.ucbelang32.Location = New System.Drawing.Point(440, 86)
        Me.ucbelang32.Name = "ucbelang32"
        Me.ucbelang32.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang32.TabIndex = 26
        Me.Panel1.Controls.Add(Me.ucbelang32)
        '
        'ucbgut33
        '
        Me.ucbgut33.Location = New System.Drawing.Point(540, 86)
        Me.ucbgut33.Name = "ucbgut33"
        Me.ucbgut33.Size = New System.Drawing.Size(66, 21)
        Me.ucbgut33.TabIndex = 27
        Me.ucbgut33.ValueMember = "IDGuete"
        Me.ucbgut33.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut33)
        '
        'lbln4
        '
        Me.lbln4.Location = New System.Drawing.Point(10, 119)
        Me.lbln4.Name = "lbln4"
        Me.lbln4.Size = New System.Drawing.Size(30, 17)
        Me.lbln4.TabIndex = 28
        Me.lbln4.Text = "4"
        Me.Panel1.Controls.Add(Me.lbln4)
        '
        'ucbePr4
        '
        Me.ucbePr4.Location = New System.Drawing.Point(50, 116)
        Me.ucbePr4.Name = "ucbePr4"
        Me.ucbePr4.Size = New System.Drawing.Size(80, 21)
        Me.ucbePr4.TabIndex = 29
        Me.Panel1.Controls.Add(Me.ucbePr4)
        '
        'ucbgut41
        '
        Me.ucbgut41.Location = New System.Drawing.Point(140, 116)
        Me.ucbgut41.Name = "ucbgut41"
        Me.ucbgut41.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut41.TabIndex = 30
        Me.ucbgut41.ValueMember = "IDGuete"
        Me.ucbgut41.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut41)
        '
        'ucbelang41
        '
        Me.ucbelang41.Location = New System.Drawing.Point(240, 116)
        Me.ucbelang41.Name = "ucbelang41"
        Me.ucbelang41.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang41.TabIndex = 31
        Me.Panel1.Controls.Add(Me.ucbelang41)
        '
        'ucbgut42
        '
        Me.ucbgut42.Location = New System.Drawing.Point(340, 116)
        Me.ucbgut42.Name = "ucbgut42"
        Me.ucbgut42.Size = New System.Drawing.Size(90, 21)
        Me.ucbgut42.TabIndex = 32
        Me.ucbgut42.ValueMember = "IDGuete"
        Me.ucbgut42.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut42)
        '
        'ucbelang42
        '
        Me.ucbelang42.Location = New System.Drawing.Point(440, 116)
        Me.ucbelang42.Name = "ucbelang42"
        Me.ucbelang42.Size = New System.Drawing.Size(90, 21)
        Me.ucbelang42.TabIndex = 33
        Me.Panel1.Controls.Add(Me.ucbelang42)
        '
        'ucbgut43
        '
        Me.ucbgut43.Location = New System.Drawing.Point(540, 116)
        Me.ucbgut43.Name = "ucbgut43"
        Me.ucbgut43.Size = New System.Drawing.Size(66, 21)
        Me.ucbgut43.TabIndex = 34
        Me.ucbgut43.ValueMember = "IDGuete"
        Me.ucbgut43.DisplayMember = "Guete"
        Me.Panel1.Controls.Add(Me.ucbgut43)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(4, 148)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(420, 17)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Die Summe der Anteile darf 100 % nicht überschreiten."
        Me.Panel1.Controls.Add(Me.Label14)
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(560, 146)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 36
        Me.Panel1.Controls.Add(Me.PictureBox2)
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(586, 146)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.TabIndex = 37
        Me.Panel1.Controls.Add(Me.PictureBox3)
        '
        'ugrGutIL
        '
        Me.ugrGutIL.Location = New System.Drawing.Point(8, 18)
        Me.ugrGutIL.Name = "ugrGutIL"
        Me.ugrGutIL.Size = New System.Drawing.Size(500, 216)
        Me.ugrGutIL.TabIndex = 0
        Me.ugrGutIL.Text = "IL-Anteile"
        ucolGutIL0IDHerkunft.Hidden = True
        ucolGutIL0IDBa.Hidden = True
        ucolGutIL0IDGQual.Hidden = True
        ucolGutIL0IDGuete.ValueList = Me.uddGutIL
        ucolGutIL0IDGuete.Header.Caption = "IL-Güte"
        ucolGutIL0StammAntpz.Header.Caption = "Anteil %"
        ugbGutIL0.Columns.AddRange(New Object() {ucolGutIL0IDHerkunft, ucolGutIL0IDBa, ucolGutIL0IDGQual, ucolGutIL0IDGuete, ucolGutIL0StammAntpz})
        Me.ugrGutIL.DisplayLayout.BandsSerializer.Add(ugbGutIL0)
        Me.ugrGutIL.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.ugrGutIL.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugrGutIL.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.GroupBox1.Controls.Add(Me.ugrGutIL)
        '
        'btnIL
        '
        Me.btnIL.Location = New System.Drawing.Point(516, 18)
        Me.btnIL.Name = "btnIL"
        Me.btnIL.Size = New System.Drawing.Size(100, 28)
        Me.btnIL.TabIndex = 1
        Me.btnIL.Text = "IL erfassen"
        Me.btnIL.Visible = False
        Me.GroupBox1.Controls.Add(Me.btnIL)
        '
        'pbl2
        '
        Me.pbl2.Location = New System.Drawing.Point(516, 56)
        Me.pbl2.Name = "pbl2"
        Me.pbl2.Size = New System.Drawing.Size(24, 24)
        Me.pbl2.TabIndex = 2
        Me.GroupBox1.Controls.Add(Me.pbl2)
        '
        'pnlSortiment
        '
        Me.pnlSortiment.Location = New System.Drawing.Point(6, 6)
        Me.pnlSortiment.Name = "pnlSortiment"
        Me.pnlSortiment.Size = New System.Drawing.Size(976, 70)
        Me.pnlSortiment.TabIndex = 0
        Me.tbpgbassort.Controls.Add(Me.pnlSortiment)
        '
        'tbctrlsorti
        '
        Me.tbctrlsorti.Location = New System.Drawing.Point(6, 80)
        Me.tbctrlsorti.Name = "tbctrlsorti"
        Me.tbctrlsorti.Size = New System.Drawing.Size(976, 520)
        Me.tbctrlsorti.TabIndex = 1
        Me.tbpgbassort.Controls.Add(Me.tbctrlsorti)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sortiment"
        Me.pnlSortiment.Controls.Add(Me.Label1)
        '
        'ucbSorti
        '
        Me.ucbSorti.Location = New System.Drawing.Point(76, 5)
        Me.ucbSorti.Name = "ucbSorti"
        Me.ucbSorti.Size = New System.Drawing.Size(260, 21)
        Me.ucbSorti.TabIndex = 1
        Me.pnlSortiment.Controls.Add(Me.ucbSorti)
        '
        'btnnewtbpgbassort
        '
        Me.btnnewtbpgbassort.Location = New System.Drawing.Point(350, 3)
        Me.btnnewtbpgbassort.Name = "btnnewtbpgbassort"
        Me.btnnewtbpgbassort.Size = New System.Drawing.Size(90, 26)
        Me.btnnewtbpgbassort.TabIndex = 2
        Me.btnnewtbpgbassort.Text = "Neu"
        Me.pnlSortiment.Controls.Add(Me.btnnewtbpgbassort)
        '
        'btnsavetbpgbassort
        '
        Me.btnsavetbpgbassort.Location = New System.Drawing.Point(446, 3)
        Me.btnsavetbpgbassort.Name = "btnsavetbpgbassort"
        Me.btnsavetbpgbassort.Size = New System.Drawing.Size(90, 26)
        Me.btnsavetbpgbassort.TabIndex = 3
        Me.btnsavetbpgbassort.Text = "Speichern"
        Me.btnsavetbpgbassort.Enabled = False
        Me.pnlSortiment.Controls.Add(Me.btnsavetbpgbassort)
        '
        'btndeltbpgbassort
        '
        Me.btndeltbpgbassort.Location = New System.Drawing.Point(542, 3)
        Me.btndeltbpgbassort.Name = "btndeltbpgbassort"
        Me.btndeltbpgbassort.Size = New System.Drawing.Size(90, 26)
        Me.btndeltbpgbassort.TabIndex = 4
        Me.btndeltbpgbassort.Text = "Löschen"
        Me.btndeltbpgbassort.Enabled = False
        Me.pnlSortiment.Controls.Add(Me.btndeltbpgbassort)
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(644, 4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox4.TabIndex = 5
        Me.pnlSortiment.Controls.Add(Me.PictureBox4)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Auswahl:"
        Me.pnlSortiment.Controls.Add(Me.Label2)
        '
        'lblZBA
        '
        Me.lblZBA.Location = New System.Drawing.Point(76, 42)
        Me.lblZBA.Name = "lblZBA"
        Me.lblZBA.Size = New System.Drawing.Size(120, 17)
        Me.lblZBA.TabIndex = 7
        Me.pnlSortiment.Controls.Add(Me.lblZBA)
        '
        'lblZHKSSO
        '
        Me.lblZHKSSO.Location = New System.Drawing.Point(202, 42)
        Me.lblZHKSSO.Name = "lblZHKSSO"
        Me.lblZHKSSO.Size = New System.Drawing.Size(120, 17)
        Me.lblZHKSSO.TabIndex = 8
        Me.pnlSortiment.Controls.Add(Me.lblZHKSSO)
        '
        'lblZG1
        '
        Me.lblZG1.Location = New System.Drawing.Point(328, 42)
        Me.lblZG1.Name = "lblZG1"
        Me.lblZG1.Size = New System.Drawing.Size(90, 17)
        Me.lblZG1.TabIndex = 9
        Me.pnlSortiment.Controls.Add(Me.lblZG1)
        '
        'lblZG2
        '
        Me.lblZG2.Location = New System.Drawing.Point(424, 42)
        Me.lblZG2.Name = "lblZG2"
        Me.lblZG2.Size = New System.Drawing.Size(90, 17)
        Me.lblZG2.TabIndex = 10
        Me.pnlSortiment.Controls.Add(Me.lblZG2)
        '
        'lblZEHM
        '
        Me.lblZEHM.Location = New System.Drawing.Point(520, 42)
        Me.lblZEHM.Name = "lblZEHM"
        Me.lblZEHM.Size = New System.Drawing.Size(90, 17)
        Me.lblZEHM.TabIndex = 11
        Me.pnlSortiment.Controls.Add(Me.lblZEHM)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(620, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(340, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Baumart / Sorte / Güte von / Güte bis / Einheit"
        Me.pnlSortiment.Controls.Add(Me.Label3)
        '
        'tbpgsortsorti
        '
        Me.tbpgsortsorti.Location = New System.Drawing.Point(4, 22)
        Me.tbpgsortsorti.Name = "tbpgsortsorti"
        Me.tbpgsortsorti.Size = New System.Drawing.Size(968, 494)
        Me.tbpgsortsorti.TabIndex = 0
        Me.tbpgsortsorti.Text = "Sortimentsdefinition"
        Me.tbctrlsorti.Controls.Add(Me.tbpgsortsorti)
        '
        'grpSorti
        '
        Me.grpSorti.Location = New System.Drawing.Point(6, 4)
        Me.grpSorti.Name = "grpSorti"
        Me.grpSorti.Size = New System.Drawing.Size(950, 78)
        Me.grpSorti.TabIndex = 0
        Me.grpSorti.Text = "Sortiment"
        Me.grpSorti.Enabled = False
        Me.tbpgsortsorti.Controls.Add(Me.grpSorti)
        '
        'grpDefSort
        '
        Me.grpDefSort.Location = New System.Drawing.Point(6, 84)
        Me.grpDefSort.Name = "grpDefSort"
        Me.grpDefSort.Size = New System.Drawing.Size(950, 300)
        Me.grpDefSort.TabIndex = 1
        Me.grpDefSort.Text = "Sortierung"
        Me.grpDefSort.Enabled = False
        Me.tbpgsortsorti.Controls.Add(Me.grpDefSort)
        '
        'grpBem
        '
        Me.grpBem.Location = New System.Drawing.Point(6, 388)
        Me.grpBem.Name = "grpBem"
        Me.grpBem.Size = New System.Drawing.Size(470, 96)
        Me.grpBem.TabIndex = 2
        Me.grpBem.Text = "Bemerkung"
        Me.grpBem.Enabled = False
        Me.tbpgsortsorti.Controls.Add(Me.grpBem)
        '
        'rtbError
        '
        Me.rtbError.Location = New System.Drawing.Point(484, 392)
        Me.rtbError.Name = "rtbError"
        Me.rtbError.Size = New System.Drawing.Size(472, 92)
        Me.rtbError.TabIndex = 3
        Me.rtbError.Visible = False
        Me.tbpgsortsorti.Controls.Add(Me.rtbError)
        '
        'lblSortiID
        '
        Me.lblSortiID.Location = New System.Drawing.Point(8, 22)
        Me.lblSortiID.Name = "lblSortiID"
        Me.lblSortiID.Size = New System.Drawing.Size(24, 17)
        Me.lblSortiID.TabIndex = 0
        Me.lblSortiID.Text = "ID"
        Me.grpSorti.Controls.Add(Me.lblSortiID)
        '
        'txtsortiid
        '
        Me.txtsortiid.Location = New System.Drawing.Point(34, 22)
        Me.txtsortiid.Name = "txtsortiid"
        Me.txtsortiid.Size = New System.Drawing.Size(50, 17)
        Me.txtsortiid.TabIndex = 1
        Me.grpSorti.Controls.Add(Me.txtsortiid)
        '
        'lblSorti
        '
        Me.lblSorti.Location = New System.Drawing.Point(92, 22)
        Me.lblSorti.Name = "lblSorti"
        Me.lblSorti.Size = New System.Drawing.Size(90, 17)
        Me.lblSorti.TabIndex = 2
        Me.lblSorti.Text = "Suchbegriff"
        Me.grpSorti.Controls.Add(Me.lblSorti)
        '
        'txtSorti
        '
        Me.txtSorti.Location = New System.Drawing.Point(184, 19)
        Me.txtSorti.Name = "txtSorti"
        Me.txtSorti.Size = New System.Drawing.Size(220, 20)
        Me.txtSorti.TabIndex = 3
        Me.grpSorti.Controls.Add(Me.txtSorti)
        '
        'lblBAS
        '
        Me.lblBAS.Location = New System.Drawing.Point(414, 22)
        Me.lblBAS.Name = "lblBAS"
        Me.lblBAS.Size = New System.Drawing.Size(60, 17)
        Me.lblBAS.TabIndex = 4
        Me.lblBAS.Text = "Baumart"
        Me.grpSorti.Controls.Add(Me.lblBAS)
        '
        'ucbBASort
        '
        Me.ucbBASort.Location = New System.Drawing.Point(476, 19)
        Me.ucbBASort.Name = "ucbBASort"
        Me.ucbBASort.Size = New System.Drawing.Size(150, 21)
        Me.ucbBASort.TabIndex = 5
        Me.grpSorti.Controls.Add(Me.ucbBASort)
        '
        'lblNbLb
        '
        Me.lblNbLb.Location = New System.Drawing.Point(630, 22)
        Me.lblNbLb.Name = "lblNbLb"
        Me.lblNbLb.Size = New System.Drawing.Size(20, 17)
        Me.lblNbLb.TabIndex = 6
        Me.lblNbLb.Visible = False
        Me.grpSorti.Controls.Add(Me.lblNbLb)
        '
        'lbldatsorti
        '
        Me.lbldatsorti.Location = New System.Drawing.Point(656, 22)
        Me.lbldatsorti.Name = "lbldatsorti"
        Me.lbldatsorti.Size = New System.Drawing.Size(44, 17)
        Me.lbldatsorti.TabIndex = 7
        Me.lbldatsorti.Text = "Datum"
        Me.grpSorti.Controls.Add(Me.lbldatsorti)
        '
        'udtesorti
        '
        Me.udtesorti.Location = New System.Drawing.Point(702, 19)
        Me.udtesorti.Name = "udtesorti"
        Me.udtesorti.Size = New System.Drawing.Size(110, 21)
        Me.udtesorti.TabIndex = 8
        Me.grpSorti.Controls.Add(Me.udtesorti)
        '
        'lblHKSS
        '
        Me.lblHKSS.Location = New System.Drawing.Point(8, 50)
        Me.lblHKSS.Name = "lblHKSS"
        Me.lblHKSS.Size = New System.Drawing.Size(90, 17)
        Me.lblHKSS.TabIndex = 9
        Me.lblHKSS.Text = "H/K/S-Sorte"
        Me.grpSorti.Controls.Add(Me.lblHKSS)
        '
        'ucbHKSSort
        '
        Me.ucbHKSSort.Location = New System.Drawing.Point(100, 47)
        Me.ucbHKSSort.Name = "ucbHKSSort"
        Me.ucbHKSSort.Size = New System.Drawing.Size(200, 21)
        Me.ucbHKSSort.TabIndex = 10
        Me.grpSorti.Controls.Add(Me.ucbHKSSort)
        '
        'grpGuete
        '
        Me.grpGuete.Location = New System.Drawing.Point(8, 18)
        Me.grpGuete.Name = "grpGuete"
        Me.grpGuete.Size = New System.Drawing.Size(300, 130)
        Me.grpGuete.TabIndex = 0
        Me.grpGuete.Text = "Güte"
        Me.grpDefSort.Controls.Add(Me.grpGuete)
        '
        'grpIL
        '
        Me.grpIL.Location = New System.Drawing.Point(8, 152)
        Me.grpIL.Name = "grpIL"
        Me.grpIL.Size = New System.Drawing.Size(300, 100)
        Me.grpIL.TabIndex = 1
        Me.grpIL.Text = "Industrieholz lang"
        Me.grpDefSort.Controls.Add(Me.grpIL)
        '
        'grpLange
        '
        Me.grpLange.Location = New System.Drawing.Point(316, 18)
        Me.grpLange.Name = "grpLange"
        Me.grpLange.Size = New System.Drawing.Size(320, 160)
        Me.grpLange.TabIndex = 2
        Me.grpLange.Text = "Länge"
        Me.grpDefSort.Controls.Add(Me.grpLange)
        '
        'grpBegr
        '
        Me.grpBegr.Location = New System.Drawing.Point(316, 182)
        Me.grpBegr.Name = "grpBegr"
        Me.grpBegr.Size = New System.Drawing.Size(320, 100)
        Me.grpBegr.TabIndex = 3
        Me.grpBegr.Text = "Begrenzung BHD / Volumen"
        Me.grpDefSort.Controls.Add(Me.grpBegr)
        '
        'grpDurchm
        '
        Me.grpDurchm.Location = New System.Drawing.Point(644, 18)
        Me.grpDurchm.Name = "grpDurchm"
        Me.grpDurchm.Size = New System.Drawing.Size(298, 140)
        Me.grpDurchm.TabIndex = 4
        Me.grpDurchm.Text = "Durchmesser (cm o.R.)"
        Me.grpDefSort.Controls.Add(Me.grpDurchm)
        '
        'grpVerarb
        '
        Me.grpVerarb.Location = New System.Drawing.Point(644, 162)
        Me.grpVerarb.Name = "grpVerarb"
        Me.grpVerarb.Size = New System.Drawing.Size(298, 130)
        Me.grpVerarb.TabIndex = 5
        Me.grpVerarb.Text = "Verarbeitung"
        Me.grpDefSort.Controls.Add(Me.grpVerarb)
        '
        'lbllgutv
        '
        Me.lbllgutv.Location = New System.Drawing.Point(8, 24)
        Me.lbllgutv.Name = "lbllgutv"
        Me.lbllgutv.Size = New System.Drawing.Size(90, 17)
        Me.lbllgutv.TabIndex = 0
        Me.lbllgutv.Text = "Güte von"
        Me.grpGuete.Controls.Add(Me.lbllgutv)
        '
        'ucbgutvSTH
        '
        Me.ucbgutvSTH.Location = New System.Drawing.Point(100, 21)
        Me.ucbgutvSTH.Name = "ucbgutvSTH"
        Me.ucbgutvSTH.Size = New System.Drawing.Size(100, 21)
        Me.ucbgutvSTH.TabIndex = 1
        Me.grpGuete.Controls.Add(Me.ucbgutvSTH)
        '
        'ucbgutvIL
        '
        Me.ucbgutvIL.Location = New System.Drawing.Point(100, 21)
        Me.ucbgutvIL.Name = "ucbgutvIL"
        Me.ucbgutvIL.Size = New System.Drawing.Size(100, 21)
        Me.ucbgutvIL.TabIndex = 2
        Me.grpGuete.Controls.Add(Me.ucbgutvIL)
        '
        'lbllgutb
        '
        Me.lbllgutb.Location = New System.Drawing.Point(8, 50)
        Me.lbllgutb.Name = "lbllgutb"
        Me.lbllgutb.Size = New System.Drawing.Size(90, 17)
        Me.lbllgutb.TabIndex = 3
        Me.lbllgutb.Text = "Güte bis"
        Me.grpGuete.Controls.Add(Me.lbllgutb)
        '
        'ucbgutbSTH
        '
        Me.ucbgutbSTH.Location = New System.Drawing.Point(100, 47)
        Me.ucbgutbSTH.Name = "ucbgutbSTH"
        Me.ucbgutbSTH.Size = New System.Drawing.Size(100, 21)
        Me.ucbgutbSTH.TabIndex = 4
        Me.grpGuete.Controls.Add(Me.ucbgutbSTH)
        '
        'ucbgutbIL
        '
        Me.ucbgutbIL.Location = New System.Drawing.Point(100, 47)
        Me.ucbgutbIL.Name = "ucbgutbIL"
        Me.ucbgutbIL.Size = New System.Drawing.Size(100, 21)
        Me.ucbgutbIL.TabIndex = 5
        Me.grpGuete.Controls.Add(Me.ucbgutbIL)
        '
        'lblgutn
        '
        Me.lblgutn.Location = New System.Drawing.Point(8, 76)
        Me.lblgutn.Name = "lblgutn"
        Me.lblgutn.Size = New System.Drawing.Size(90, 17)
        Me.lblgutn.TabIndex = 6
        Me.lblgutn.Text = "nächste Güte"
        Me.grpGuete.Controls.Add(Me.lblgutn)
        '
        'ucbgutnSTH
        '
        Me.ucbgutnSTH.Location = New System.Drawing.Point(100, 73)
        Me.ucbgutnSTH.Name = "ucbgutnSTH"
        Me.ucbgutnSTH.Size = New System.Drawing.Size(100, 21)
        Me.ucbgutnSTH.TabIndex = 7
        Me.grpGuete.Controls.Add(Me.ucbgutnSTH)
        '
        'lblKlamm
        '
        Me.lblKlamm.Location = New System.Drawing.Point(8, 102)
        Me.lblKlamm.Name = "lblKlamm"
        Me.lblKlamm.Size = New System.Drawing.Size(90, 17)
        Me.lblKlamm.TabIndex = 8
        Me.lblKlamm.Text = "Klammerstamm"
        Me.grpGuete.Controls.Add(Me.lblKlamm)
        '
        'cbKlamm
        '
        Me.cbKlamm.Location = New System.Drawing.Point(100, 100)
        Me.cbKlamm.Name = "cbKlamm"
        Me.cbKlamm.Size = New System.Drawing.Size(20, 20)
        Me.cbKlamm.TabIndex = 9
        Me.cbKlamm.UseVisualStyleBackColor = True
        Me.grpGuete.Controls.Add(Me.cbKlamm)
        '
        'lblB
        '
        Me.lblB.Location = New System.Drawing.Point(8, 22)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(120, 17)
        Me.lblB.TabIndex = 0
        Me.lblB.Text = "Baumfallend"
        Me.grpIL.Controls.Add(Me.lblB)
        '
        'cbB
        '
        Me.cbB.Location = New System.Drawing.Point(130, 20)
        Me.cbB.Name = "cbB"
        Me.cbB.Size = New System.Drawing.Size(20, 20)
        Me.cbB.TabIndex = 1
        Me.cbB.UseVisualStyleBackColor = True
        Me.grpIL.Controls.Add(Me.cbB)
        '
        'lblK
        '
        Me.lblK.Location = New System.Drawing.Point(8, 46)
        Me.lblK.Name = "lblK"
        Me.lblK.Size = New System.Drawing.Size(120, 17)
        Me.lblK.TabIndex = 2
        Me.lblK.Text = "Kranlänge Baum"
        Me.grpIL.Controls.Add(Me.lblK)
        '
        'cbK
        '
        Me.cbK.Location = New System.Drawing.Point(130, 44)
        Me.cbK.Name = "cbK"
        Me.cbK.Size = New System.Drawing.Size(20, 20)
        Me.cbK.TabIndex = 3
        Me.cbK.UseVisualStyleBackColor = True
        Me.grpIL.Controls.Add(Me.cbK)
        '
        'lblW
        '
        Me.lblW.Location = New System.Drawing.Point(8, 70)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(120, 17)
        Me.lblW.TabIndex = 4
        Me.lblW.Text = "Kranlänge Wipfel"
        Me.grpIL.Controls.Add(Me.lblW)
        '
        'cbW
        '
        Me.cbW.Location = New System.Drawing.Point(130, 68)
        Me.cbW.Name = "cbW"
        Me.cbW.Size = New System.Drawing.Size(20, 20)
        Me.cbW.TabIndex = 5
        Me.cbW.UseVisualStyleBackColor = True
        Me.grpIL.Controls.Add(Me.cbW)
        '
        'lbllangmin
        '
        Me.lbllangmin.Location = New System.Drawing.Point(8, 23)
        Me.lbllangmin.Name = "lbllangmin"
        Me.lbllangmin.Size = New System.Drawing.Size(110, 17)
        Me.lbllangmin.TabIndex = 0
        Me.lbllangmin.Text = "Länge min (m)"
        Me.grpLange.Controls.Add(Me.lbllangmin)
        '
        'ucbeLMin
        '
        Me.ucbeLMin.Location = New System.Drawing.Point(122, 20)
        Me.ucbeLMin.Name = "ucbeLMin"
        Me.ucbeLMin.Size = New System.Drawing.Size(90, 21)
        Me.ucbeLMin.TabIndex = 1
        Me.grpLange.Controls.Add(Me.ucbeLMin)
        '
        'lbllangmax
        '
        Me.lbllangmax.Location = New System.Drawing.Point(8, 49)
        Me.lbllangmax.Name = "lbllangmax"
        Me.lbllangmax.Size = New System.Drawing.Size(110, 17)
        Me.lbllangmax.TabIndex = 2
        Me.lbllangmax.Text = "Länge max (m)"
        Me.grpLange.Controls.Add(Me.lbllangmax)
        '
        'ucbeLMax
        '
        Me.ucbeLMax.Location = New System.Drawing.Point(122, 46)
        Me.ucbeLMax.Name = "ucbeLMax"
        Me.ucbeLMax.Size = New System.Drawing.Size(90, 21)
        Me.ucbeLMax.TabIndex = 3
        Me.grpLange.Controls.Add(Me.ucbeLMax)
        '
        'lblRund
        '
        Me.lblRund.Location = New System.Drawing.Point(8, 75)
        Me.lblRund.Name = "lblRund"
        Me.lblRund.Size = New System.Drawing.Size(110, 17)
        Me.lblRund.TabIndex = 4
        Me.lblRund.Text = "Rundung (m)"
        Me.grpLange.Controls.Add(Me.lblRund)
        '
        'ucbRund
        '
        Me.ucbRund.Location = New System.Drawing.Point(122, 72)
        Me.ucbRund.Name = "ucbRund"
        Me.ucbRund.Size = New System.Drawing.Size(90, 21)
        Me.ucbRund.TabIndex = 5
        Me.grpLange.Controls.Add(Me.ucbRund)
        '
        'lblZugabe
        '
        Me.lblZugabe.Location = New System.Drawing.Point(8, 101)
        Me.lblZugabe.Name = "lblZugabe"
        Me.lblZugabe.Size = New System.Drawing.Size(110, 17)
        Me.lblZugabe.TabIndex = 6
        Me.lblZugabe.Text = "Zugabe"
        Me.grpLange.Controls.Add(Me.lblZugabe)
        '
        'ucbLaeZu
        '
        Me.ucbLaeZu.Location = New System.Drawing.Point(122, 98)
        Me.ucbLaeZu.Name = "ucbLaeZu"
        Me.ucbLaeZu.Size = New System.Drawing.Size(90, 21)
        Me.ucbLaeZu.TabIndex = 7
        Me.grpLange.Controls.Add(Me.ucbLaeZu)
        '
        'ucbeueberm
        '
        Me.ucbeueberm.Location = New System.Drawing.Point(122, 98)
        Me.ucbeueberm.Name = "ucbeueberm"
        Me.ucbeueberm.Size = New System.Drawing.Size(90, 21)
        Me.ucbeueberm.TabIndex = 8
        Me.grpLange.Controls.Add(Me.ucbeueberm)
        '
        'lblEH
        '
        Me.lblEH.Location = New System.Drawing.Point(216, 101)
        Me.lblEH.Name = "lblEH"
        Me.lblEH.Size = New System.Drawing.Size(40, 17)
        Me.lblEH.TabIndex = 9
        Me.lblEH.Text = "%"
        Me.grpLange.Controls.Add(Me.lblEH)
        '
        'lblZmincm
        '
        Me.lblZmincm.Location = New System.Drawing.Point(8, 127)
        Me.lblZmincm.Name = "lblZmincm"
        Me.lblZmincm.Size = New System.Drawing.Size(110, 17)
        Me.lblZmincm.TabIndex = 10
        Me.lblZmincm.Text = "Zugabe mindestens"
        Me.grpLange.Controls.Add(Me.lblZmincm)
        '
        'uneLZugMincm
        '
        Me.uneLZugMincm.Location = New System.Drawing.Point(122, 124)
        Me.uneLZugMincm.Name = "uneLZugMincm"
        Me.uneLZugMincm.Size = New System.Drawing.Size(90, 21)
        Me.uneLZugMincm.TabIndex = 11
        Me.grpLange.Controls.Add(Me.uneLZugMincm)
        '
        'lblzugmin
        '
        Me.lblzugmin.Location = New System.Drawing.Point(216, 127)
        Me.lblzugmin.Name = "lblzugmin"
        Me.lblzugmin.Size = New System.Drawing.Size(40, 17)
        Me.lblzugmin.TabIndex = 12
        Me.lblzugmin.Text = "cm"
        Me.grpLange.Controls.Add(Me.lblzugmin)
        '
        'lblVol
        '
        Me.lblVol.Location = New System.Drawing.Point(8, 22)
        Me.lblVol.Name = "lblVol"
        Me.lblVol.Size = New System.Drawing.Size(110, 17)
        Me.lblVol.TabIndex = 0
        Me.lblVol.Text = "Volumen"
        Me.grpBegr.Controls.Add(Me.lblVol)
        '
        'lblmin
        '
        Me.lblmin.Location = New System.Drawing.Point(122, 22)
        Me.lblmin.Name = "lblmin"
        Me.lblmin.Size = New System.Drawing.Size(40, 17)
        Me.lblmin.TabIndex = 1
        Me.lblmin.Text = "min"
        Me.grpBegr.Controls.Add(Me.lblmin)
        '
        'ucbeVolmin
        '
        Me.ucbeVolmin.Location = New System.Drawing.Point(160, 19)
        Me.ucbeVolmin.Name = "ucbeVolmin"
        Me.ucbeVolmin.Size = New System.Drawing.Size(60, 21)
        Me.ucbeVolmin.TabIndex = 2
        Me.grpBegr.Controls.Add(Me.ucbeVolmin)
        '
        'lblmax
        '
        Me.lblmax.Location = New System.Drawing.Point(224, 22)
        Me.lblmax.Name = "lblmax"
        Me.lblmax.Size = New System.Drawing.Size(30, 17)
        Me.lblmax.TabIndex = 3
        Me.lblmax.Text = "max"
        Me.grpBegr.Controls.Add(Me.lblmax)
        '
        'ucbeVolmax
        '
        Me.ucbeVolmax.Location = New System.Drawing.Point(254, 19)
        Me.ucbeVolmax.Name = "ucbeVolmax"
        Me.ucbeVolmax.Size = New System.Drawing.Size(60, 21)
        Me.ucbeVolmax.TabIndex = 4
        Me.grpBegr.Controls.Add(Me.ucbeVolmax)
        '
        'lblEHBegr
        '
        Me.lblEHBegr.Location = New System.Drawing.Point(8, 53)
        Me.lblEHBegr.Name = "lblEHBegr"
        Me.lblEHBegr.Size = New System.Drawing.Size(110, 17)
        Me.lblEHBegr.TabIndex = 5
        Me.lblEHBegr.Text = "Einheit"
        Me.grpBegr.Controls.Add(Me.lblEHBegr)
        '
        'ucbEHBegr
        '
        Me.ucbEHBegr.Location = New System.Drawing.Point(122, 50)
        Me.ucbEHBegr.Name = "ucbEHBegr"
        Me.ucbEHBegr.Size = New System.Drawing.Size(150, 21)
        Me.ucbEHBegr.TabIndex = 6
        Me.grpBegr.Controls.Add(Me.ucbEHBegr)
        '
        'lblRind
        '
        Me.lblRind.Location = New System.Drawing.Point(8, 22)
        Me.lblRind.Name = "lblRind"
        Me.lblRind.Size = New System.Drawing.Size(90, 17)
        Me.lblRind.TabIndex = 0
        Me.lblRind.Text = "mit Rinde"
        Me.grpDurchm.Controls.Add(Me.lblRind)
        '
        'cbRind
        '
        Me.cbRind.Location = New System.Drawing.Point(100, 20)
        Me.cbRind.Name = "cbRind"
        Me.cbRind.Size = New System.Drawing.Size(20, 20)
        Me.cbRind.TabIndex = 1
        Me.cbRind.UseVisualStyleBackColor = True
        Me.grpDurchm.Controls.Add(Me.cbRind)
        '
        'lblFußDurch
        '
        Me.lblFußDurch.Location = New System.Drawing.Point(8, 51)
        Me.lblFußDurch.Name = "lblFußDurch"
        Me.lblFußDurch.Size = New System.Drawing.Size(60, 17)
        Me.lblFußDurch.TabIndex = 2
        Me.lblFußDurch.Text = "Fuß"
        Me.grpDurchm.Controls.Add(Me.lblFußDurch)
        '
        'lblFdmin
        '
        Me.lblFdmin.Location = New System.Drawing.Point(70, 51)
        Me.lblFdmin.Name = "lblFdmin"
        Me.lblFdmin.Size = New System.Drawing.Size(30, 17)
        Me.lblFdmin.TabIndex = 3
        Me.lblFdmin.Text = "min"
        Me.grpDurchm.Controls.Add(Me.lblFdmin)
        '
        'ucbeFussmin
        '
        Me.ucbeFussmin.Location = New System.Drawing.Point(102, 48)
        Me.ucbeFussmin.Name = "ucbeFussmin"
        Me.ucbeFussmin.Size = New System.Drawing.Size(70, 21)
        Me.ucbeFussmin.TabIndex = 4
        Me.grpDurchm.Controls.Add(Me.ucbeFussmin)
        '
        'lblFdmax
        '
        Me.lblFdmax.Location = New System.Drawing.Point(178, 51)
        Me.lblFdmax.Name = "lblFdmax"
        Me.lblFdmax.Size = New System.Drawing.Size(30, 17)
        Me.lblFdmax.TabIndex = 5
        Me.lblFdmax.Text = "max"
        Me.grpDurchm.Controls.Add(Me.lblFdmax)
        '
        'ucbeFussmax
        '
        Me.ucbeFussmax.Location = New System.Drawing.Point(210, 48)
        Me.ucbeFussmax.Name = "ucbeFussmax"
        Me.ucbeFussmax.Size = New System.Drawing.Size(70, 21)
        Me.ucbeFussmax.TabIndex = 6
        Me.grpDurchm.Controls.Add(Me.ucbeFussmax)
        '
        'lblMitDurch
        '
        Me.lblMitDurch.Location = New System.Drawing.Point(8, 81)
        Me.lblMitDurch.Name = "lblMitDurch"
        Me.lblMitDurch.Size = New System.Drawing.Size(60, 17)
        Me.lblMitDurch.TabIndex = 7
        Me.lblMitDurch.Text = "Mitte"
        Me.grpDurchm.Controls.Add(Me.lblMitDurch)
        '
        'lblMdmin
        '
        Me.lblMdmin.Location = New System.Drawing.Point(70, 81)
        Me.lblMdmin.Name = "lblMdmin"
        Me.lblMdmin.Size = New System.Drawing.Size(30, 17)
        Me.lblMdmin.TabIndex = 8
        Me.lblMdmin.Text = "min"
        Me.grpDurchm.Controls.Add(Me.lblMdmin)
        '
        'ucbeMittmin
        '
        Me.ucbeMittmin.Location = New System.Drawing.Point(102, 78)
        Me.ucbeMittmin.Name = "ucbeMittmin"
        Me.ucbeMittmin.Size = New System.Drawing.Size(70, 21)
        Me.ucbeMittmin.TabIndex = 9
        Me.grpDurchm.Controls.Add(Me.ucbeMittmin)
        '
        'lblMdmax
        '
        Me.lblMdmax.Location = New System.Drawing.Point(178, 81)
        Me.lblMdmax.Name = "lblMdmax"
        Me.lblMdmax.Size = New System.Drawing.Size(30, 17)
        Me.lblMdmax.TabIndex = 10
        Me.lblMdmax.Text = "max"
        Me.grpDurchm.Controls.Add(Me.lblMdmax)
        '
        'ucbeMittmax
        '
        Me.ucbeMittmax.Location = New System.Drawing.Point(210, 78)
        Me.ucbeMittmax.Name = "ucbeMittmax"
        Me.ucbeMittmax.Size = New System.Drawing.Size(70, 21)
        Me.ucbeMittmax.TabIndex = 11
        Me.grpDurchm.Controls.Add(Me.ucbeMittmax)
        '
        'lblZopf
        '
        Me.lblZopf.Location = New System.Drawing.Point(8, 111)
        Me.lblZopf.Name = "lblZopf"
        Me.lblZopf.Size = New System.Drawing.Size(60, 17)
        Me.lblZopf.TabIndex = 12
        Me.lblZopf.Text = "Zopf"
        Me.grpDurchm.Controls.Add(Me.lblZopf)
        '
        'lblzmin
        '
        Me.lblzmin.Location = New System.Drawing.Point(70, 111)
        Me.lblzmin.Name = "lblzmin"
        Me.lblzmin.Size = New System.Drawing.Size(30, 17)
        Me.lblzmin.TabIndex = 13
        Me.lblzmin.Text = "min"
        Me.grpDurchm.Controls.Add(Me.lblzmin)
        '
        'ucbeZopfmin
        '
        Me.ucbeZopfmin.Location = New System.Drawing.Point(102, 108)
        Me.ucbeZopfmin.Name = "ucbeZopfmin"
        Me.ucbeZopfmin.Size = New System.Drawing.Size(70, 21)
        Me.ucbeZopfmin.TabIndex = 14
        Me.grpDurchm.Controls.Add(Me.ucbeZopfmin)
        '
        'lblzmax
        '
        Me.lblzmax.Location = New System.Drawing.Point(178, 111)
        Me.lblzmax.Name = "lblzmax"
        Me.lblzmax.Size = New System.Drawing.Size(30, 17)
        Me.lblzmax.TabIndex = 15
        Me.lblzmax.Text = "max"
        Me.grpDurchm.Controls.Add(Me.lblzmax)
        '
        'ucbeZopfmax
        '
        Me.ucbeZopfmax.Location = New System.Drawing.Point(210, 108)
        Me.ucbeZopfmax.Name = "ucbeZopfmax"
        Me.ucbeZopfmax.Size = New System.Drawing.Size(70, 21)
        Me.ucbeZopfmax.TabIndex = 16
        Me.grpDurchm.Controls.Add(Me.ucbeZopfmax)
        '
        'lblent
        '
        Me.lblent.Location = New System.Drawing.Point(8, 22)
        Me.lblent.Name = "lblent"
        Me.lblent.Size = New System.Drawing.Size(100, 17)
        Me.lblent.TabIndex = 0
        Me.lblent.Text = "entrindet"
        Me.grpVerarb.Controls.Add(Me.lblent)
        '
        'cbent
        '
        Me.cbent.Location = New System.Drawing.Point(110, 20)
        Me.cbent.Name = "cbent"
        Me.cbent.Size = New System.Drawing.Size(20, 20)
        Me.cbent.TabIndex = 1
        Me.cbent.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbent)
        '
        'lblMitte
        '
        Me.lblMitte.Location = New System.Drawing.Point(158, 22)
        Me.lblMitte.Name = "lblMitte"
        Me.lblMitte.Size = New System.Drawing.Size(100, 17)
        Me.lblMitte.TabIndex = 2
        Me.lblMitte.Text = "Mittenring"
        Me.grpVerarb.Controls.Add(Me.lblMitte)
        '
        'cbMitt
        '
        Me.cbMitt.Location = New System.Drawing.Point(260, 20)
        Me.cbMitt.Name = "cbMitt"
        Me.cbMitt.Size = New System.Drawing.Size(20, 20)
        Me.cbMitt.TabIndex = 3
        Me.cbMitt.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbMitt)
        '
        'lblverm
        '
        Me.lblverm.Location = New System.Drawing.Point(8, 52)
        Me.lblverm.Name = "lblverm"
        Me.lblverm.Size = New System.Drawing.Size(100, 17)
        Me.lblverm.TabIndex = 4
        Me.lblverm.Text = "vermessen"
        Me.grpVerarb.Controls.Add(Me.lblverm)
        '
        'cbverm
        '
        Me.cbverm.Location = New System.Drawing.Point(110, 50)
        Me.cbverm.Name = "cbverm"
        Me.cbverm.Size = New System.Drawing.Size(20, 20)
        Me.cbverm.TabIndex = 5
        Me.cbverm.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbverm)
        '
        'lblabgelangt
        '
        Me.lblabgelangt.Location = New System.Drawing.Point(158, 52)
        Me.lblabgelangt.Name = "lblabgelangt"
        Me.lblabgelangt.Size = New System.Drawing.Size(100, 17)
        Me.lblabgelangt.TabIndex = 6
        Me.lblabgelangt.Text = "abgelängt"
        Me.grpVerarb.Controls.Add(Me.lblabgelangt)
        '
        'cbabgelangt
        '
        Me.cbabgelangt.Location = New System.Drawing.Point(260, 50)
        Me.cbabgelangt.Name = "cbabgelangt"
        Me.cbabgelangt.Size = New System.Drawing.Size(20, 20)
        Me.cbabgelangt.TabIndex = 7
        Me.cbabgelangt.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbabgelangt)
        '
        'lblges
        '
        Me.lblges.Location = New System.Drawing.Point(8, 82)
        Me.lblges.Name = "lblges"
        Me.lblges.Size = New System.Drawing.Size(100, 17)
        Me.lblges.TabIndex = 8
        Me.lblges.Text = "gesetzt"
        Me.grpVerarb.Controls.Add(Me.lblges)
        '
        'cbges
        '
        Me.cbges.Location = New System.Drawing.Point(110, 80)
        Me.cbges.Name = "cbges"
        Me.cbges.Size = New System.Drawing.Size(20, 20)
        Me.cbges.TabIndex = 9
        Me.cbges.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbges)
        '
        'lblabgelegt
        '
        Me.lblabgelegt.Location = New System.Drawing.Point(158, 82)
        Me.lblabgelegt.Name = "lblabgelegt"
        Me.lblabgelegt.Size = New System.Drawing.Size(100, 17)
        Me.lblabgelegt.TabIndex = 10
        Me.lblabgelegt.Text = "abgelegt"
        Me.grpVerarb.Controls.Add(Me.lblabgelegt)
        '
        'cbabgelegt
        '
        Me.cbabgelegt.Location = New System.Drawing.Point(260, 80)
        Me.cbabgelegt.Name = "cbabgelegt"
        Me.cbabgelegt.Size = New System.Drawing.Size(20, 20)
        Me.cbabgelegt.TabIndex = 11
        Me.cbabgelegt.UseVisualStyleBackColor = True
        Me.grpVerarb.Controls.Add(Me.cbabgelegt)
        '
        'txtBemerk
        '
        Me.txtBemerk.Location = New System.Drawing.Point(8, 18)
        Me.txtBemerk.Name = "txtBemerk"
        Me.txtBemerk.Size = New System.Drawing.Size(454, 70)
        Me.txtBemerk.TabIndex = 0
        Me.txtBemerk.Multiline = True
        Me.grpBem.Controls.Add(Me.txtBemerk)
        '
        'ugrPreise
        '
        Me.ugrPreise.Location = New System.Drawing.Point(6, 6)
        Me.ugrPreise.Name = "ugrPreise"
        Me.ugrPreise.Size = New System.Drawing.Size(976, 540)
        Me.ugrPreise.TabIndex = 0
        Me.ugrPreise.Text = "Holzpreise"
        ucolPreise0IDPreis.Header.Caption = "Nr."
        ucolPreise0Baumart.ValueList = Me.uddBa
        ucolPreise0HKSSorte.ValueList = Me.uddHKSSorte
        ucolPreise0HKSSorte.Header.Caption = "H/K/S-Sorte"
        ucolPreise0IDGuete.ValueList = Me.uddprGut
        ucolPreise0IDGuete.Header.Caption = "Güte"
        ucolPreise0EinheitMengeID.ValueList = Me.uddM4EHMeng
        ucolPreise0EinheitMengeID.Header.Caption = "Einheit Menge"
        ucolPreise0FlagDPreis.Header.Caption = "Detailpreis"
        ucolPreise0FlagDPreis.DefaultCellValue = False
        ucolPreise0Dpreis.Header.Caption = "Preis"
        ucolPreise0Skontopz.Header.Caption = "Skonto %"
        ucolPreise0MwStpz.Header.Caption = "MwSt %"
        ucolPreise0EinheitErloesID.ValueList = Me.uddM5EHErl
        ucolPreise0EinheitErloesID.Header.Caption = "Einheit Erlös"
        ucolPreise0IDSortiment.Header.Caption = "Sortiment-ID"
        ucolPreise0ADRID.Hidden = True
        ucolPreise0WZUsed.Hidden = True
        ucolPreise0WZUsed.DefaultCellValue = False
        ucolPreise0INAKT.Header.Caption = "inaktiv"
        ucolPreise0INAKT.DefaultCellValue = False
        ucolPreise0HerkunftID.Hidden = True
        ucolPreise0WZPreisKZ.Hidden = True
        ucolPreise0Kaeufer.Header.Caption = "Käufer"
        ugbPreise0.Columns.AddRange(New Object() {ucolPreise0IDPreis, ucolPreise0Baumart, ucolPreise0HKSSorte, ucolPreise0IDGuete, ucolPreise0EinheitMengeID, ucolPreise0FlagDPreis, ucolPreise0Dpreis, ucolPreise0Skontopz, ucolPreise0MwStpz, ucolPreise0EinheitErloesID, ucolPreise0Datum, ucolPreise0IDSortiment, ucolPreise0ADRID, ucolPreise0WZUsed, ucolPreise0INAKT, ucolPreise0Bemerkung, ucolPreise0HerkunftID, ucolPreise0WZPreisKZ, ucolPreise0Sortiment, ucolPreise0Kaeufer})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(ugbPreise0)
        ucolPreise1IDPreis.Hidden = True
        ucolPreise1HKSKlasse.ValueList = Me.uddHKSKLasse
        ucolPreise1HKSKlasse.Header.Caption = "Stärkeklasse"
        ugbPreise1.Columns.AddRange(New Object() {ucolPreise1IDPreis, ucolPreise1HKSKlasse, ucolPreise1Preis})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(ugbPreise1)
        ucolPreise2IDPreis.Hidden = True
        ucolPreise2Abschlagstyp.ValueList = Me.uddEHZuAb
        ucolPreise2Abschlagstyp.Header.Caption = "Zu-/Abschlag"
        ugbPreise2.Columns.AddRange(New Object() {ucolPreise2IDPreis, ucolPreise2Abschlagstyp, ucolPreise2Abschlag})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(ugbPreise2)
        Me.ugrPreise.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.ugrPreise.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugrPreise.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.tbpgbaspreis.Controls.Add(Me.ugrPreise)
        '
        'btnExceltbpgbaspreis
        '
        Me.btnExceltbpgbaspreis.Location = New System.Drawing.Point(770, 560)
        Me.btnExceltbpgbaspreis.Name = "btnExceltbpgbaspreis"
        Me.btnExceltbpgbaspreis.Size = New System.Drawing.Size(100, 28)
        Me.btnExceltbpgbaspreis.TabIndex = 1
        Me.btnExceltbpgbaspreis.Text = "Excel"
        Me.tbpgbaspreis.Controls.Add(Me.btnExceltbpgbaspreis)
        '
        'btnPrinttbpgbaspreis
        '
        Me.btnPrinttbpgbaspreis.Location = New System.Drawing.Point(880, 560)
        Me.btnPrinttbpgbaspreis.Name = "btnPrinttbpgbaspreis"
        Me.btnPrinttbpgbaspreis.Size = New System.Drawing.Size(100, 28)
        Me.btnPrinttbpgbaspreis.TabIndex = 2
        Me.btnPrinttbpgbaspreis.Text = "Drucken"
        Me.tbpgbaspreis.Controls.Add(Me.btnPrinttbpgbaspreis)
        '
        'uddBa
        '
        Me.uddBa.Location = New System.Drawing.Point(10, 560)
        Me.uddBa.Name = "uddBa"
        Me.uddBa.Size = New System.Drawing.Size(80, 80)
        Me.uddBa.TabIndex = 3
        Me.uddBa.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddBa)
        '
        'uddHKSSorte
        '
        Me.uddHKSSorte.Location = New System.Drawing.Point(100, 560)
        Me.uddHKSSorte.Name = "uddHKSSorte"
        Me.uddHKSSorte.Size = New System.Drawing.Size(80, 80)
        Me.uddHKSSorte.TabIndex = 4
        Me.uddHKSSorte.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddHKSSorte)
        '
        'uddprGut
        '
        Me.uddprGut.Location = New System.Drawing.Point(190, 560)
        Me.uddprGut.Name = "uddprGut"
        Me.uddprGut.Size = New System.Drawing.Size(80, 80)
        Me.uddprGut.TabIndex = 5
        Me.uddprGut.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddprGut)
        '
        'uddM4EHMeng
        '
        Me.uddM4EHMeng.Location = New System.Drawing.Point(280, 560)
        Me.uddM4EHMeng.Name = "uddM4EHMeng"
        Me.uddM4EHMeng.Size = New System.Drawing.Size(80, 80)
        Me.uddM4EHMeng.TabIndex = 6
        Me.uddM4EHMeng.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddM4EHMeng)
        '
        'uddM5EHErl
        '
        Me.uddM5EHErl.Location = New System.Drawing.Point(370, 560)
        Me.uddM5EHErl.Name = "uddM5EHErl"
        Me.uddM5EHErl.Size = New System.Drawing.Size(80, 80)
        Me.uddM5EHErl.TabIndex = 7
        Me.uddM5EHErl.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddM5EHErl)
        '
        'uddHKSKLasse
        '
        Me.uddHKSKLasse.Location = New System.Drawing.Point(460, 560)
        Me.uddHKSKLasse.Name = "uddHKSKLasse"
        Me.uddHKSKLasse.Size = New System.Drawing.Size(80, 80)
        Me.uddHKSKLasse.TabIndex = 8
        Me.uddHKSKLasse.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddHKSKLasse)
        '
        'uddEHZuAb
        '
        Me.uddEHZuAb.Location = New System.Drawing.Point(550, 560)
        Me.uddEHZuAb.Name = "uddEHZuAb"
        Me.uddEHZuAb.Size = New System.Drawing.Size(80, 80)
        Me.uddEHZuAb.TabIndex = 9
        Me.uddEHZuAb.Visible = False
        Me.tbpgbaspreis.Controls.Add(Me.uddEHZuAb)
        '
        'ugrVerf
        '
        Me.ugrVerf.Location = New System.Drawing.Point(3, 3)
        Me.ugrVerf.Name = "ugrVerf"
        Me.ugrVerf.Size = New System.Drawing.Size(470, 168)
        Me.ugrVerf.TabIndex = 0
        Me.ugrVerf.Text = "Arbeitsverfahren"
        ucolVerf0IDVerfahren.Header.Caption = "Nr."
        ucolVerf0Verfahrensname.Header.Caption = "Verfahren"
        ucolVerf0IDHerkunft.ValueList = Me.uddHerkunft
        ucolVerf0IDHerkunft.Header.Caption = "Forstamt"
        ugbVerf0.Columns.AddRange(New Object() {ucolVerf0Datum, ucolVerf0IDVerfahren, ucolVerf0Verfahrensname, ucolVerf0Bemerkung, ucolVerf0IDHerkunft})
        Me.ugrVerf.DisplayLayout.BandsSerializer.Add(ugbVerf0)
        ' the work steps of the chosen procedure show in ugrTA
        ugbVerf1.Hidden = True
        Me.ugrVerf.DisplayLayout.BandsSerializer.Add(ugbVerf1)
        Me.ugrVerf.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.ugrVerf.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugrVerf.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.tbpgTA.Controls.Add(Me.ugrVerf)
        '
        'ugrTA
        '
        Me.ugrTA.Location = New System.Drawing.Point(479, 3)
        Me.ugrTA.Name = "ugrTA"
        Me.ugrTA.Size = New System.Drawing.Size(506, 168)
        Me.ugrTA.TabIndex = 1
        Me.ugrTA.Text = "Teilarbeiten"
        ucolTA0IDHerkunft.Hidden = True
        ucolTA0IDVerfahren.Hidden = True
        ucolTA0IDTeilarbeit.Header.Caption = "Nr."
        ucolTA0TeilarbeitArtID.ValueList = Me.uddTeilarbeit
        ucolTA0TeilarbeitArtID.Header.Caption = "Teilarbeit"
        ucolTA0LohnformID.ValueList = Me.uddLohnform
        ucolTA0LohnformID.Header.Caption = "Lohnform"
        ucolTA0EinsatzID.ValueList = Me.uddEinsatzart
        ucolTA0EinsatzID.Header.Caption = "Einsatz"
        ucolTA0Flaechenanteilpz.Header.Caption = "Fläche %"
        ucolTA0BegrenzungsartID.ValueList = Me.uddBegrenzungsart
        ucolTA0BegrenzungsartID.Header.Caption = "Begrenzung"
        ucolTA0BaID.ValueList = Me.uddBaAll
        ucolTA0BaID.Header.Caption = "Baumart"
        ucolTA0SeilTarifID.ValueList = Me.uddTarifSeillinie
        ucolTA0SeilTarifID.Header.Caption = "Seiltarif"
        ucolTA0StckTarifID.ValueList = Me.uddTarifStueck
        ucolTA0StckTarifID.Header.Caption = "Stücktarif"
        ucolTA0StckEinheitID.ValueList = Me.uddEinheitStueck
        ucolTA0StckEinheitID.Header.Caption = "Stückeinheit"
        ucolTA0ZeitStckBezugID.ValueList = Me.uddEinheitBezug
        ucolTA0ZeitStckBezugID.Header.Caption = "Bezug"
        ucolTA0ZeitEinheitID.ValueList = Me.uddEinheitZeit
        ucolTA0ZeitEinheitID.Header.Caption = "Zeiteinheit"
        ucolTA0ZeitStckMaschineID.ValueList = Me.uddMasch
        ucolTA0ZeitStckMaschineID.Header.Caption = "Maschine"
        ucolTA0ESTEntrindAbKlasseID.ValueList = Me.uddKlasseEST
        ucolTA0ESTEntrindAbKlasseID.Header.Caption = "Entrindung ab"
        ugbTA0.Columns.AddRange(New Object() {ucolTA0IDHerkunft, ucolTA0IDVerfahren, ucolTA0IDTeilarbeit, ucolTA0TeilarbeitArtID, ucolTA0LohnformID, ucolTA0EinsatzID, ucolTA0Flaechenanteilpz, ucolTA0BegrenzungsartID, ucolTA0BaID, ucolTA0SeilTarifID, ucolTA0StckTarifID, ucolTA0StckEinheitID, ucolTA0ZeitStckBezugID, ucolTA0ZeitEinheitID, ucolTA0ZeitStckMaschineID, ucolTA0ESTEntrindAbKlasseID})
        Me.ugrTA.DisplayLayout.BandsSerializer.Add(ugbTA0)
        Me.ugrTA.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugrTA.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.ugrTA.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.tbpgTA.Controls.Add(Me.ugrTA)
        '
        'grpArbVerf
        '
        Me.grpArbVerf.Location = New System.Drawing.Point(3, 175)
        Me.grpArbVerf.Name = "grpArbVerf"
        Me.grpArbVerf.Size = New System.Drawing.Size(310, 130)
        Me.grpArbVerf.TabIndex = 2
        Me.grpArbVerf.Text = "Teilarbeit"
        Me.tbpgTA.Controls.Add(Me.grpArbVerf)
        '
        'grpUmfang
        '
        Me.grpUmfang.Location = New System.Drawing.Point(318, 175)
        Me.grpUmfang.Name = "grpUmfang"
        Me.grpUmfang.Size = New System.Drawing.Size(667, 130)
        Me.grpUmfang.TabIndex = 3
        Me.grpUmfang.Text = "Umfang"
        Me.tbpgTA.Controls.Add(Me.grpUmfang)
        '
        'grpRotte
        '
        Me.grpRotte.Location = New System.Drawing.Point(3, 535)
        Me.grpRotte.Name = "grpRotte"
        Me.grpRotte.Size = New System.Drawing.Size(310, 56)
        Me.grpRotte.TabIndex = 4
        Me.grpRotte.Text = "Rotte"
        Me.tbpgTA.Controls.Add(Me.grpRotte)
        '
        'grpUnternehmer
        '
        Me.grpUnternehmer.Location = New System.Drawing.Point(3, 309)
        Me.grpUnternehmer.Name = "grpUnternehmer"
        Me.grpUnternehmer.Size = New System.Drawing.Size(310, 100)
        Me.grpUnternehmer.TabIndex = 5
        Me.grpUnternehmer.Text = "Unternehmer"
        Me.tbpgTA.Controls.Add(Me.grpUnternehmer)
        '
        'btnNewtbpgArbeit
        '
        Me.btnNewtbpgArbeit.Location = New System.Drawing.Point(3, 420)
        Me.btnNewtbpgArbeit.Name = "btnNewtbpgArbeit"
        Me.btnNewtbpgArbeit.Size = New System.Drawing.Size(100, 28)
        Me.btnNewtbpgArbeit.TabIndex = 6
        Me.btnNewtbpgArbeit.Text = "Neu"
        Me.tbpgTA.Controls.Add(Me.btnNewtbpgArbeit)
        '
        'btnSavetbpgArbeit
        '
        Me.btnSavetbpgArbeit.Location = New System.Drawing.Point(108, 420)
        Me.btnSavetbpgArbeit.Name = "btnSavetbpgArbeit"
        Me.btnSavetbpgArbeit.Size = New System.Drawing.Size(100, 28)
        Me.btnSavetbpgArbeit.TabIndex = 7
        Me.btnSavetbpgArbeit.Text = "Speichern"
        Me.tbpgTA.Controls.Add(Me.btnSavetbpgArbeit)
        '
        'btnDeltbpgArbeit
        '
        Me.btnDeltbpgArbeit.Location = New System.Drawing.Point(213, 420)
        Me.btnDeltbpgArbeit.Name = "btnDeltbpgArbeit"
        Me.btnDeltbpgArbeit.Size = New System.Drawing.Size(100, 28)
        Me.btnDeltbpgArbeit.TabIndex = 8
        Me.btnDeltbpgArbeit.Text = "Löschen"
        Me.tbpgTA.Controls.Add(Me.btnDeltbpgArbeit)
        '
        'btnExceltbpgArbeit
        '
        Me.btnExceltbpgArbeit.Location = New System.Drawing.Point(3, 454)
        Me.btnExceltbpgArbeit.Name = "btnExceltbpgArbeit"
        Me.btnExceltbpgArbeit.Size = New System.Drawing.Size(100, 28)
        Me.btnExceltbpgArbeit.TabIndex = 9
        Me.btnExceltbpgArbeit.Text = "Excel"
        Me.tbpgTA.Controls.Add(Me.btnExceltbpgArbeit)
        '
        'btnPrinttbpgArbeit
        '
        Me.btnPrinttbpgArbeit.Location = New System.Drawing.Point(108, 454)
        Me.btnPrinttbpgArbeit.Name = "btnPrinttbpgArbeit"
        Me.btnPrinttbpgArbeit.Size = New System.Drawing.Size(100, 28)
        Me.btnPrinttbpgArbeit.TabIndex = 10
        Me.btnPrinttbpgArbeit.Text = "Drucken"
        Me.tbpgTA.Controls.Add(Me.btnPrinttbpgArbeit)
        '
        'uddHerkunft
        '
        Me.uddHerkunft.Location = New System.Drawing.Point(3, 490)
        Me.uddHerkunft.Name = "uddHerkunft"
        Me.uddHerkunft.Size = New System.Drawing.Size(70, 10)
        Me.uddHerkunft.TabIndex = 11
        Me.uddHerkunft.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddHerkunft)
        '
        'uddTeilarbeit
        '
        Me.uddTeilarbeit.Location = New System.Drawing.Point(79, 490)
        Me.uddTeilarbeit.Name = "uddTeilarbeit"
        Me.uddTeilarbeit.Size = New System.Drawing.Size(70, 10)
        Me.uddTeilarbeit.TabIndex = 12
        Me.uddTeilarbeit.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddTeilarbeit)
        '
        'uddLohnform
        '
        Me.uddLohnform.Location = New System.Drawing.Point(155, 490)
        Me.uddLohnform.Name = "uddLohnform"
        Me.uddLohnform.Size = New System.Drawing.Size(70, 10)
        Me.uddLohnform.TabIndex = 13
        Me.uddLohnform.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddLohnform)
        '
        'uddEinsatzart
        '
        Me.uddEinsatzart.Location = New System.Drawing.Point(231, 490)
        Me.uddEinsatzart.Name = "uddEinsatzart"
        Me.uddEinsatzart.Size = New System.Drawing.Size(70, 10)
        Me.uddEinsatzart.TabIndex = 14
        Me.uddEinsatzart.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddEinsatzart)
        '
        'uddBegrenzungsart
        '
        Me.uddBegrenzungsart.Location = New System.Drawing.Point(3, 500)
        Me.uddBegrenzungsart.Name = "uddBegrenzungsart"
        Me.uddBegrenzungsart.Size = New System.Drawing.Size(70, 10)
        Me.uddBegrenzungsart.TabIndex = 15
        Me.uddBegrenzungsart.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddBegrenzungsart)
        '
        'uddBaAll
        '
        Me.uddBaAll.Location = New System.Drawing.Point(79, 500)
        Me.uddBaAll.Name = "uddBaAll"
        Me.uddBaAll.Size = New System.Drawing.Size(70, 10)
        Me.uddBaAll.TabIndex = 16
        Me.uddBaAll.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddBaAll)
        '
        'uddTarifSeillinie
        '
        Me.uddTarifSeillinie.Location = New System.Drawing.Point(155, 500)
        Me.uddTarifSeillinie.Name = "uddTarifSeillinie"
        Me.uddTarifSeillinie.Size = New System.Drawing.Size(70, 10)
        Me.uddTarifSeillinie.TabIndex = 17
        Me.uddTarifSeillinie.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddTarifSeillinie)
        '
        'uddTarifStueck
        '
        Me.uddTarifStueck.Location = New System.Drawing.Point(231, 500)
        Me.uddTarifStueck.Name = "uddTarifStueck"
        Me.uddTarifStueck.Size = New System.Drawing.Size(70, 10)
        Me.uddTarifStueck.TabIndex = 18
        Me.uddTarifStueck.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddTarifStueck)
        '
        'uddTarifZeit
        '
        Me.uddTarifZeit.Location = New System.Drawing.Point(3, 510)
        Me.uddTarifZeit.Name = "uddTarifZeit"
        Me.uddTarifZeit.Size = New System.Drawing.Size(70, 10)
        Me.uddTarifZeit.TabIndex = 19
        Me.uddTarifZeit.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddTarifZeit)
        '
        'uddEinheitStueck
        '
        Me.uddEinheitStueck.Location = New System.Drawing.Point(79, 510)
        Me.uddEinheitStueck.Name = "uddEinheitStueck"
        Me.uddEinheitStueck.Size = New System.Drawing.Size(70, 10)
        Me.uddEinheitStueck.TabIndex = 20
        Me.uddEinheitStueck.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddEinheitStueck)
        '
        'uddEinheitBezug
        '
        Me.uddEinheitBezug.Location = New System.Drawing.Point(155, 510)
        Me.uddEinheitBezug.Name = "uddEinheitBezug"
        Me.uddEinheitBezug.Size = New System.Drawing.Size(70, 10)
        Me.uddEinheitBezug.TabIndex = 21
        Me.uddEinheitBezug.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddEinheitBezug)
        '
        'uddEinheitZeit
        '
        Me.uddEinheitZeit.Location = New System.Drawing.Point(231, 510)
        Me.uddEinheitZeit.Name = "uddEinheitZeit"
        Me.uddEinheitZeit.Size = New System.Drawing.Size(70, 10)
        Me.uddEinheitZeit.TabIndex = 22
        Me.uddEinheitZeit.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddEinheitZeit)
        '
        'uddMwSt
        '
        Me.uddMwSt.Location = New System.Drawing.Point(3, 520)
        Me.uddMwSt.Name = "uddMwSt"
        Me.uddMwSt.Size = New System.Drawing.Size(70, 10)
        Me.uddMwSt.TabIndex = 23
        Me.uddMwSt.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddMwSt)
        '
        'uddKlasseEST
        '
        Me.uddKlasseEST.Location = New System.Drawing.Point(79, 520)
        Me.uddKlasseEST.Name = "uddKlasseEST"
        Me.uddKlasseEST.Size = New System.Drawing.Size(70, 10)
        Me.uddKlasseEST.TabIndex = 24
        Me.uddKlasseEST.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddKlasseEST)
        '
        'uddMasch
        '
        Me.uddMasch.Location = New System.Drawing.Point(155, 520)
        Me.uddMasch.Name = "uddMasch"
        Me.uddMasch.Size = New System.Drawing.Size(70, 10)
        Me.uddMasch.TabIndex = 25
        Me.uddMasch.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddMasch)
        '
        'uddLohnStd
        '
        Me.uddLohnStd.Location = New System.Drawing.Point(231, 520)
        Me.uddLohnStd.Name = "uddLohnStd"
        Me.uddLohnStd.Size = New System.Drawing.Size(70, 10)
        Me.uddLohnStd.TabIndex = 26
        Me.uddLohnStd.Visible = False
        Me.tbpgTA.Controls.Add(Me.uddLohnStd)
        '
        'grpEST
        '
        Me.grpEST.Location = New System.Drawing.Point(318, 309)
        Me.grpEST.Name = "grpEST"
        Me.grpEST.Size = New System.Drawing.Size(667, 312)
        Me.grpEST.TabIndex = 27
        Me.grpEST.Text = "EST"
        Me.tbpgTA.Controls.Add(Me.grpEST)
        '
        'grpZeitlohn
        '
        Me.grpZeitlohn.Location = New System.Drawing.Point(318, 309)
        Me.grpZeitlohn.Name = "grpZeitlohn"
        Me.grpZeitlohn.Size = New System.Drawing.Size(667, 312)
        Me.grpZeitlohn.TabIndex = 28
        Me.grpZeitlohn.Text = "Zeitlohn"
        Me.tbpgTA.Controls.Add(Me.grpZeitlohn)
        '
        'grpStckLohn
        '
        Me.grpStckLohn.Location = New System.Drawing.Point(318, 309)
        Me.grpStckLohn.Name = "grpStckLohn"
        Me.grpStckLohn.Size = New System.Drawing.Size(667, 312)
        Me.grpStckLohn.TabIndex = 29
        Me.grpStckLohn.Text = "Stücklohn"
        Me.tbpgTA.Controls.Add(Me.grpStckLohn)
        '
        'lblArbIDt
        '
        Me.lblArbIDt.Location = New System.Drawing.Point(8, 22)
        Me.lblArbIDt.Name = "lblArbIDt"
        Me.lblArbIDt.Size = New System.Drawing.Size(110, 17)
        Me.lblArbIDt.TabIndex = 0
        Me.lblArbIDt.Text = "Teilarbeit-Nr."
        Me.grpArbVerf.Controls.Add(Me.lblArbIDt)
        '
        'lblArbID
        '
        Me.lblArbID.Location = New System.Drawing.Point(122, 22)
        Me.lblArbID.Name = "lblArbID"
        Me.lblArbID.Size = New System.Drawing.Size(50, 17)
        Me.lblArbID.TabIndex = 1
        Me.lblArbID.Text = "1"
        Me.grpArbVerf.Controls.Add(Me.lblArbID)
        '
        'cbSW
        '
        Me.cbSW.Location = New System.Drawing.Point(190, 20)
        Me.cbSW.Name = "cbSW"
        Me.cbSW.Size = New System.Drawing.Size(110, 20)
        Me.cbSW.TabIndex = 2
        Me.cbSW.Text = "Schwachholz"
        Me.grpArbVerf.Controls.Add(Me.cbSW)
        '
        'lblDefArb
        '
        Me.lblDefArb.Location = New System.Drawing.Point(8, 47)
        Me.lblDefArb.Name = "lblDefArb"
        Me.lblDefArb.Size = New System.Drawing.Size(110, 17)
        Me.lblDefArb.TabIndex = 3
        Me.lblDefArb.Text = "Teilarbeit"
        Me.grpArbVerf.Controls.Add(Me.lblDefArb)
        '
        'ucbTA
        '
        Me.ucbTA.Location = New System.Drawing.Point(122, 44)
        Me.ucbTA.Name = "ucbTA"
        Me.ucbTA.Size = New System.Drawing.Size(180, 21)
        Me.ucbTA.TabIndex = 4
        Me.grpArbVerf.Controls.Add(Me.ucbTA)
        '
        'lblEinsatz
        '
        Me.lblEinsatz.Location = New System.Drawing.Point(8, 73)
        Me.lblEinsatz.Name = "lblEinsatz"
        Me.lblEinsatz.Size = New System.Drawing.Size(110, 17)
        Me.lblEinsatz.TabIndex = 5
        Me.lblEinsatz.Text = "Einsatz"
        Me.grpArbVerf.Controls.Add(Me.lblEinsatz)
        '
        'ucbEinsatz
        '
        Me.ucbEinsatz.Location = New System.Drawing.Point(122, 70)
        Me.ucbEinsatz.Name = "ucbEinsatz"
        Me.ucbEinsatz.Size = New System.Drawing.Size(180, 21)
        Me.ucbEinsatz.TabIndex = 6
        Me.grpArbVerf.Controls.Add(Me.ucbEinsatz)
        '
        'lblLohnform
        '
        Me.lblLohnform.Location = New System.Drawing.Point(8, 99)
        Me.lblLohnform.Name = "lblLohnform"
        Me.lblLohnform.Size = New System.Drawing.Size(110, 17)
        Me.lblLohnform.TabIndex = 7
        Me.lblLohnform.Text = "Lohnform"
        Me.grpArbVerf.Controls.Add(Me.lblLohnform)
        '
        'ucbLohnform
        '
        Me.ucbLohnform.Location = New System.Drawing.Point(122, 96)
        Me.ucbLohnform.Name = "ucbLohnform"
        Me.ucbLohnform.Size = New System.Drawing.Size(180, 21)
        Me.ucbLohnform.TabIndex = 8
        Me.grpArbVerf.Controls.Add(Me.ucbLohnform)
        '
        'lblFAAnt
        '
        Me.lblFAAnt.Location = New System.Drawing.Point(8, 25)
        Me.lblFAAnt.Name = "lblFAAnt"
        Me.lblFAAnt.Size = New System.Drawing.Size(110, 17)
        Me.lblFAAnt.TabIndex = 0
        Me.lblFAAnt.Text = "Flächenanteil"
        Me.grpUmfang.Controls.Add(Me.lblFAAnt)
        '
        'nudFLAnt
        '
        Me.nudFLAnt.Location = New System.Drawing.Point(122, 22)
        Me.nudFLAnt.Name = "nudFLAnt"
        Me.nudFLAnt.Size = New System.Drawing.Size(70, 21)
        Me.nudFLAnt.TabIndex = 1
        Me.nudFLAnt.Minimum = New Decimal(0)
        Me.nudFLAnt.Maximum = New Decimal(100)
        Me.grpUmfang.Controls.Add(Me.nudFLAnt)
        '
        'lblProzent
        '
        Me.lblProzent.Location = New System.Drawing.Point(194, 25)
        Me.lblProzent.Name = "lblProzent"
        Me.lblProzent.Size = New System.Drawing.Size(20, 17)
        Me.lblProzent.TabIndex = 2
        Me.lblProzent.Text = "%"
        Me.grpUmfang.Controls.Add(Me.lblProzent)
        '
        'lblBegr
        '
        Me.lblBegr.Location = New System.Drawing.Point(8, 53)
        Me.lblBegr.Name = "lblBegr"
        Me.lblBegr.Size = New System.Drawing.Size(110, 17)
        Me.lblBegr.TabIndex = 3
        Me.lblBegr.Text = "Begrenzung"
        Me.grpUmfang.Controls.Add(Me.lblBegr)
        '
        'ucbBegr
        '
        Me.ucbBegr.Location = New System.Drawing.Point(122, 50)
        Me.ucbBegr.Name = "ucbBegr"
        Me.ucbBegr.Size = New System.Drawing.Size(150, 21)
        Me.ucbBegr.TabIndex = 4
        Me.grpUmfang.Controls.Add(Me.ucbBegr)
        '
        'nudBHD
        '
        Me.nudBHD.Location = New System.Drawing.Point(280, 50)
        Me.nudBHD.Name = "nudBHD"
        Me.nudBHD.Size = New System.Drawing.Size(70, 21)
        Me.nudBHD.TabIndex = 5
        Me.nudBHD.Minimum = New Decimal(0)
        Me.nudBHD.Maximum = New Decimal(999)
        Me.grpUmfang.Controls.Add(Me.nudBHD)
        '
        'ucbHKSB
        '
        Me.ucbHKSB.Location = New System.Drawing.Point(280, 50)
        Me.ucbHKSB.Name = "ucbHKSB"
        Me.ucbHKSB.Size = New System.Drawing.Size(100, 21)
        Me.ucbHKSB.TabIndex = 6
        Me.grpUmfang.Controls.Add(Me.ucbHKSB)
        '
        'lblBaB
        '
        Me.lblBaB.Location = New System.Drawing.Point(8, 81)
        Me.lblBaB.Name = "lblBaB"
        Me.lblBaB.Size = New System.Drawing.Size(110, 17)
        Me.lblBaB.TabIndex = 7
        Me.lblBaB.Text = "Baumart"
        Me.grpUmfang.Controls.Add(Me.lblBaB)
        '
        'ucbBauB
        '
        Me.ucbBauB.Location = New System.Drawing.Point(122, 78)
        Me.ucbBauB.Name = "ucbBauB"
        Me.ucbBauB.Size = New System.Drawing.Size(150, 21)
        Me.ucbBauB.TabIndex = 8
        Me.grpUmfang.Controls.Add(Me.ucbBauB)
        '
        'lblGruppe
        '
        Me.lblGruppe.Location = New System.Drawing.Point(8, 25)
        Me.lblGruppe.Name = "lblGruppe"
        Me.lblGruppe.Size = New System.Drawing.Size(110, 17)
        Me.lblGruppe.TabIndex = 0
        Me.lblGruppe.Text = "Personen je Rotte"
        Me.grpRotte.Controls.Add(Me.lblGruppe)
        '
        'nudGruppe
        '
        Me.nudGruppe.Location = New System.Drawing.Point(122, 22)
        Me.nudGruppe.Name = "nudGruppe"
        Me.nudGruppe.Size = New System.Drawing.Size(60, 21)
        Me.nudGruppe.TabIndex = 1
        Me.nudGruppe.Minimum = New Decimal(0)
        Me.nudGruppe.Maximum = New Decimal(99)
        Me.grpRotte.Controls.Add(Me.nudGruppe)
        '
        'lblUZ
        '
        Me.lblUZ.Location = New System.Drawing.Point(8, 25)
        Me.lblUZ.Name = "lblUZ"
        Me.lblUZ.Size = New System.Drawing.Size(110, 17)
        Me.lblUZ.TabIndex = 0
        Me.lblUZ.Text = "Zuschlag %"
        Me.grpUnternehmer.Controls.Add(Me.lblUZ)
        '
        'nudUZ
        '
        Me.nudUZ.Location = New System.Drawing.Point(122, 22)
        Me.nudUZ.Name = "nudUZ"
        Me.nudUZ.Size = New System.Drawing.Size(70, 21)
        Me.nudUZ.TabIndex = 1
        Me.nudUZ.Minimum = New Decimal(-100)
        Me.nudUZ.Maximum = New Decimal(100)
        Me.nudUZ.DecimalPlaces = 2
        Me.grpUnternehmer.Controls.Add(Me.nudUZ)
        '
        'cbUMwSt
        '
        Me.cbUMwSt.Location = New System.Drawing.Point(8, 48)
        Me.cbUMwSt.Name = "cbUMwSt"
        Me.cbUMwSt.Size = New System.Drawing.Size(200, 20)
        Me.cbUMwSt.TabIndex = 2
        Me.cbUMwSt.Text = "Mehrwertsteuer"
        Me.grpUnternehmer.Controls.Add(Me.cbUMwSt)
        '
        'lblMwst
        '
        Me.lblMwst.Location = New System.Drawing.Point(8, 75)
        Me.lblMwst.Name = "lblMwst"
        Me.lblMwst.Size = New System.Drawing.Size(110, 17)
        Me.lblMwst.TabIndex = 3
        Me.lblMwst.Text = "MwSt %"
        Me.lblMwst.Visible = False
        Me.grpUnternehmer.Controls.Add(Me.lblMwst)
        '
        'uneMWST
        '
        Me.uneMWST.Location = New System.Drawing.Point(122, 72)
        Me.uneMWST.Name = "uneMWST"
        Me.uneMWST.Size = New System.Drawing.Size(70, 21)
        Me.uneMWST.TabIndex = 4
        Me.uneMWST.Visible = False
        Me.grpUnternehmer.Controls.Add(Me.uneMWST)
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(6, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(324, 200)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.Text = "Lohn"
        Me.grpEST.Controls.Add(Me.GroupBox2)
        '
        'grpSach
        '
        Me.grpSach.Location = New System.Drawing.Point(336, 16)
        Me.grpSach.Name = "grpSach"
        Me.grpSach.Size = New System.Drawing.Size(324, 124)
        Me.grpSach.TabIndex = 1
        Me.grpSach.Text = "Sachkosten"
        Me.grpEST.Controls.Add(Me.grpSach)
        '
        'grpZuAb
        '
        Me.grpZuAb.Location = New System.Drawing.Point(336, 142)
        Me.grpZuAb.Name = "grpZuAb"
        Me.grpZuAb.Size = New System.Drawing.Size(324, 74)
        Me.grpZuAb.TabIndex = 2
        Me.grpZuAb.Text = "Zu-/Abschläge"
        Me.grpEST.Controls.Add(Me.grpZuAb)
        '
        'grpZusatz
        '
        Me.grpZusatz.Location = New System.Drawing.Point(6, 218)
        Me.grpZusatz.Name = "grpZusatz"
        Me.grpZusatz.Size = New System.Drawing.Size(654, 90)
        Me.grpZusatz.TabIndex = 3
        Me.grpZusatz.Text = "Zusatzangaben"
        Me.grpEST.Controls.Add(Me.grpZusatz)
        '
        'grpTarif
        '
        Me.grpTarif.Location = New System.Drawing.Point(6, 218)
        Me.grpTarif.Name = "grpTarif"
        Me.grpTarif.Size = New System.Drawing.Size(324, 90)
        Me.grpTarif.TabIndex = 4
        Me.grpTarif.Text = "Seiltarif"
        Me.grpTarif.Visible = False
        Me.grpEST.Controls.Add(Me.grpTarif)
        '
        'grpSeilZu
        '
        Me.grpSeilZu.Location = New System.Drawing.Point(336, 218)
        Me.grpSeilZu.Name = "grpSeilZu"
        Me.grpSeilZu.Size = New System.Drawing.Size(324, 90)
        Me.grpSeilZu.TabIndex = 5
        Me.grpSeilZu.Text = "Seilzuschläge"
        Me.grpSeilZu.Visible = False
        Me.grpEST.Controls.Add(Me.grpSeilZu)
        '
        'lblESTDef1Lohn
        '
        Me.lblESTDef1Lohn.Location = New System.Drawing.Point(8, 21)
        Me.lblESTDef1Lohn.Name = "lblESTDef1Lohn"
        Me.lblESTDef1Lohn.Size = New System.Drawing.Size(150, 17)
        Me.lblESTDef1Lohn.TabIndex = 0
        Me.lblESTDef1Lohn.Text = "Stundenlohn"
        Me.GroupBox2.Controls.Add(Me.lblESTDef1Lohn)
        '
        'ucbLohnEST
        '
        Me.ucbLohnEST.Location = New System.Drawing.Point(162, 18)
        Me.ucbLohnEST.Name = "ucbLohnEST"
        Me.ucbLohnEST.Size = New System.Drawing.Size(100, 21)
        Me.ucbLohnEST.TabIndex = 1
        Me.GroupBox2.Controls.Add(Me.ucbLohnEST)
        '
        'lblESTLNKpz
        '
        Me.lblESTLNKpz.Location = New System.Drawing.Point(8, 47)
        Me.lblESTLNKpz.Name = "lblESTLNKpz"
        Me.lblESTLNKpz.Size = New System.Drawing.Size(150, 17)
        Me.lblESTLNKpz.TabIndex = 2
        Me.lblESTLNKpz.Text = "Lohnnebenkosten %"
        Me.GroupBox2.Controls.Add(Me.lblESTLNKpz)
        '
        'nudESTLNKPZ
        '
        Me.nudESTLNKPZ.Location = New System.Drawing.Point(162, 44)
        Me.nudESTLNKPZ.Name = "nudESTLNKPZ"
        Me.nudESTLNKPZ.Size = New System.Drawing.Size(100, 21)
        Me.nudESTLNKPZ.TabIndex = 3
        Me.nudESTLNKPZ.Minimum = New Decimal(0)
        Me.nudESTLNKPZ.Maximum = New Decimal(300)
        Me.nudESTLNKPZ.DecimalPlaces = 2
        Me.GroupBox2.Controls.Add(Me.nudESTLNKPZ)
        '
        'lblZeitgrad
        '
        Me.lblZeitgrad.Location = New System.Drawing.Point(8, 73)
        Me.lblZeitgrad.Name = "lblZeitgrad"
        Me.lblZeitgrad.Size = New System.Drawing.Size(150, 17)
        Me.lblZeitgrad.TabIndex = 4
        Me.lblZeitgrad.Text = "Zeitgrad %"
        Me.GroupBox2.Controls.Add(Me.lblZeitgrad)
        '
        'nudZeitgrad
        '
        Me.nudZeitgrad.Location = New System.Drawing.Point(162, 70)
        Me.nudZeitgrad.Name = "nudZeitgrad"
        Me.nudZeitgrad.Size = New System.Drawing.Size(100, 21)
        Me.nudZeitgrad.TabIndex = 5
        Me.nudZeitgrad.Minimum = New Decimal(0)
        Me.nudZeitgrad.Maximum = New Decimal(300)
        Me.GroupBox2.Controls.Add(Me.nudZeitgrad)
        '
        'lblSockel
        '
        Me.lblSockel.Location = New System.Drawing.Point(8, 99)
        Me.lblSockel.Name = "lblSockel"
        Me.lblSockel.Size = New System.Drawing.Size(150, 17)
        Me.lblSockel.TabIndex = 6
        Me.lblSockel.Text = "Sockellohn €/h"
        Me.GroupBox2.Controls.Add(Me.lblSockel)
        '
        'uneSockel
        '
        Me.uneSockel.Location = New System.Drawing.Point(162, 96)
        Me.uneSockel.Name = "uneSockel"
        Me.uneSockel.Size = New System.Drawing.Size(100, 21)
        Me.uneSockel.TabIndex = 7
        Me.GroupBox2.Controls.Add(Me.uneSockel)
        '
        'lblGarantieLohn
        '
        Me.lblGarantieLohn.Location = New System.Drawing.Point(8, 125)
        Me.lblGarantieLohn.Name = "lblGarantieLohn"
        Me.lblGarantieLohn.Size = New System.Drawing.Size(150, 17)
        Me.lblGarantieLohn.TabIndex = 8
        Me.lblGarantieLohn.Text = "Garantielohn €/h"
        Me.GroupBox2.Controls.Add(Me.lblGarantieLohn)
        '
        'uneGarantieLohn
        '
        Me.uneGarantieLohn.Location = New System.Drawing.Point(162, 122)
        Me.uneGarantieLohn.Name = "uneGarantieLohn"
        Me.uneGarantieLohn.Size = New System.Drawing.Size(100, 21)
        Me.uneGarantieLohn.TabIndex = 9
        Me.GroupBox2.Controls.Add(Me.uneGarantieLohn)
        '
        'lblVerdienstGr
        '
        Me.lblVerdienstGr.Location = New System.Drawing.Point(8, 151)
        Me.lblVerdienstGr.Name = "lblVerdienstGr"
        Me.lblVerdienstGr.Size = New System.Drawing.Size(150, 17)
        Me.lblVerdienstGr.TabIndex = 10
        Me.lblVerdienstGr.Text = "Verdienstgrenze €/h"
        Me.GroupBox2.Controls.Add(Me.lblVerdienstGr)
        '
        'uneVerdienstGr
        '
        Me.uneVerdienstGr.Location = New System.Drawing.Point(162, 148)
        Me.uneVerdienstGr.Name = "uneVerdienstGr"
        Me.uneVerdienstGr.Size = New System.Drawing.Size(100, 21)
        Me.uneVerdienstGr.TabIndex = 11
        Me.GroupBox2.Controls.Add(Me.uneVerdienstGr)
        '
        'lblESTSeilG
        '
        Me.lblESTSeilG.Location = New System.Drawing.Point(8, 177)
        Me.lblESTSeilG.Name = "lblESTSeilG"
        Me.lblESTSeilG.Size = New System.Drawing.Size(150, 17)
        Me.lblESTSeilG.TabIndex = 12
        Me.lblESTSeilG.Text = "Geldfaktor Arbeiter ct/min"
        Me.GroupBox2.Controls.Add(Me.lblESTSeilG)
        '
        'uneESTSeilG
        '
        Me.uneESTSeilG.Location = New System.Drawing.Point(162, 174)
        Me.uneESTSeilG.Name = "uneESTSeilG"
        Me.uneESTSeilG.Size = New System.Drawing.Size(100, 21)
        Me.uneESTSeilG.TabIndex = 13
        Me.GroupBox2.Controls.Add(Me.uneESTSeilG)
        '
        'lblMietsatz
        '
        Me.lblMietsatz.Location = New System.Drawing.Point(8, 21)
        Me.lblMietsatz.Name = "lblMietsatz"
        Me.lblMietsatz.Size = New System.Drawing.Size(150, 17)
        Me.lblMietsatz.TabIndex = 0
        Me.lblMietsatz.Text = "Mietsatz €/MAS"
        Me.grpSach.Controls.Add(Me.lblMietsatz)
        '
        'uneMietsatz
        '
        Me.uneMietsatz.Location = New System.Drawing.Point(162, 18)
        Me.uneMietsatz.Name = "uneMietsatz"
        Me.uneMietsatz.Size = New System.Drawing.Size(100, 21)
        Me.uneMietsatz.TabIndex = 1
        Me.grpSach.Controls.Add(Me.uneMietsatz)
        '
        'lblESTWZGeldfakt
        '
        Me.lblESTWZGeldfakt.Location = New System.Drawing.Point(8, 47)
        Me.lblESTWZGeldfakt.Name = "lblESTWZGeldfakt"
        Me.lblESTWZGeldfakt.Size = New System.Drawing.Size(150, 17)
        Me.lblESTWZGeldfakt.TabIndex = 2
        Me.lblESTWZGeldfakt.Text = "Werkzeuggeld €/h"
        Me.grpSach.Controls.Add(Me.lblESTWZGeldfakt)
        '
        'uneESTWZGFakt
        '
        Me.uneESTWZGFakt.Location = New System.Drawing.Point(162, 44)
        Me.uneESTWZGFakt.Name = "uneESTWZGFakt"
        Me.uneESTWZGFakt.Size = New System.Drawing.Size(100, 21)
        Me.uneESTWZGFakt.TabIndex = 3
        Me.grpSach.Controls.Add(Me.uneESTWZGFakt)
        '
        'lblESTMSSatz
        '
        Me.lblESTMSSatz.Location = New System.Drawing.Point(8, 73)
        Me.lblESTMSSatz.Name = "lblESTMSSatz"
        Me.lblESTMSSatz.Size = New System.Drawing.Size(150, 17)
        Me.lblESTMSSatz.TabIndex = 4
        Me.lblESTMSSatz.Text = "Motorsägensatz €/h"
        Me.grpSach.Controls.Add(Me.lblESTMSSatz)
        '
        'uneESTMSSatz
        '
        Me.uneESTMSSatz.Location = New System.Drawing.Point(162, 70)
        Me.uneESTMSSatz.Name = "uneESTMSSatz"
        Me.uneESTMSSatz.Size = New System.Drawing.Size(100, 21)
        Me.uneESTMSSatz.TabIndex = 5
        Me.grpSach.Controls.Add(Me.uneESTMSSatz)
        '
        'lblESTSeilGSach
        '
        Me.lblESTSeilGSach.Location = New System.Drawing.Point(8, 99)
        Me.lblESTSeilGSach.Name = "lblESTSeilGSach"
        Me.lblESTSeilGSach.Size = New System.Drawing.Size(150, 17)
        Me.lblESTSeilGSach.TabIndex = 6
        Me.lblESTSeilGSach.Text = "Geldfaktor MS ct/min"
        Me.grpSach.Controls.Add(Me.lblESTSeilGSach)
        '
        'uneESTSeilGSach
        '
        Me.uneESTSeilGSach.Location = New System.Drawing.Point(162, 96)
        Me.uneESTSeilGSach.Name = "uneESTSeilGSach"
        Me.uneESTSeilGSach.Size = New System.Drawing.Size(100, 21)
        Me.uneESTSeilGSach.TabIndex = 7
        Me.grpSach.Controls.Add(Me.uneESTSeilGSach)
        '
        'lblStammhp
        '
        Me.lblStammhp.Location = New System.Drawing.Point(8, 21)
        Me.lblStammhp.Name = "lblStammhp"
        Me.lblStammhp.Size = New System.Drawing.Size(150, 17)
        Me.lblStammhp.TabIndex = 0
        Me.lblStammhp.Text = "Stammholz %"
        Me.grpZuAb.Controls.Add(Me.lblStammhp)
        '
        'nudStammhp
        '
        Me.nudStammhp.Location = New System.Drawing.Point(162, 18)
        Me.nudStammhp.Name = "nudStammhp"
        Me.nudStammhp.Size = New System.Drawing.Size(100, 21)
        Me.nudStammhp.TabIndex = 1
        Me.nudStammhp.Minimum = New Decimal(-100)
        Me.nudStammhp.Maximum = New Decimal(100)
        Me.nudStammhp.DecimalPlaces = 2
        Me.grpZuAb.Controls.Add(Me.nudStammhp)
        '
        'lblZuAbA
        '
        Me.lblZuAbA.Location = New System.Drawing.Point(8, 47)
        Me.lblZuAbA.Name = "lblZuAbA"
        Me.lblZuAbA.Size = New System.Drawing.Size(150, 17)
        Me.lblZuAbA.TabIndex = 2
        Me.lblZuAbA.Text = "Zuschlag A %"
        Me.grpZuAb.Controls.Add(Me.lblZuAbA)
        '
        'uneZuAbA
        '
        Me.uneZuAbA.Location = New System.Drawing.Point(162, 44)
        Me.uneZuAbA.Name = "uneZuAbA"
        Me.uneZuAbA.Size = New System.Drawing.Size(100, 21)
        Me.uneZuAbA.TabIndex = 3
        Me.grpZuAb.Controls.Add(Me.uneZuAbA)
        '
        'lblVorliefentfIL
        '
        Me.lblVorliefentfIL.Location = New System.Drawing.Point(8, 19)
        Me.lblVorliefentfIL.Name = "lblVorliefentfIL"
        Me.lblVorliefentfIL.Size = New System.Drawing.Size(120, 17)
        Me.lblVorliefentfIL.TabIndex = 0
        Me.lblVorliefentfIL.Text = "Vorliefern IL (m)"
        Me.grpZusatz.Controls.Add(Me.lblVorliefentfIL)
        '
        'nudVorliefentfIL
        '
        Me.nudVorliefentfIL.Location = New System.Drawing.Point(132, 16)
        Me.nudVorliefentfIL.Name = "nudVorliefentfIL"
        Me.nudVorliefentfIL.Size = New System.Drawing.Size(60, 21)
        Me.nudVorliefentfIL.TabIndex = 1
        Me.nudVorliefentfIL.Minimum = New Decimal(0)
        Me.nudVorliefentfIL.Maximum = New Decimal(9999)
        Me.grpZusatz.Controls.Add(Me.nudVorliefentfIL)
        '
        'lblVorliefentfIS
        '
        Me.lblVorliefentfIS.Location = New System.Drawing.Point(8, 43)
        Me.lblVorliefentfIS.Name = "lblVorliefentfIS"
        Me.lblVorliefentfIS.Size = New System.Drawing.Size(120, 17)
        Me.lblVorliefentfIS.TabIndex = 2
        Me.lblVorliefentfIS.Text = "Vorliefern IS (m)"
        Me.grpZusatz.Controls.Add(Me.lblVorliefentfIS)
        '
        'nudVorliefentfIS
        '
        Me.nudVorliefentfIS.Location = New System.Drawing.Point(132, 40)
        Me.nudVorliefentfIS.Name = "nudVorliefentfIS"
        Me.nudVorliefentfIS.Size = New System.Drawing.Size(60, 21)
        Me.nudVorliefentfIS.TabIndex = 3
        Me.nudVorliefentfIS.Minimum = New Decimal(0)
        Me.nudVorliefentfIS.Maximum = New Decimal(9999)
        Me.grpZusatz.Controls.Add(Me.nudVorliefentfIS)
        '
        'lblStossl
        '
        Me.lblStossl.Location = New System.Drawing.Point(8, 67)
        Me.lblStossl.Name = "lblStossl"
        Me.lblStossl.Size = New System.Drawing.Size(120, 17)
        Me.lblStossl.TabIndex = 4
        Me.lblStossl.Text = "Stoßlänge IS (m)"
        Me.grpZusatz.Controls.Add(Me.lblStossl)
        '
        'nudStossl
        '
        Me.nudStossl.Location = New System.Drawing.Point(132, 64)
        Me.nudStossl.Name = "nudStossl"
        Me.nudStossl.Size = New System.Drawing.Size(60, 21)
        Me.nudStossl.TabIndex = 5
        Me.nudStossl.Minimum = New Decimal(0)
        Me.nudStossl.Maximum = New Decimal(9999)
        Me.nudStossl.DecimalPlaces = 1
        Me.grpZusatz.Controls.Add(Me.nudStossl)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(200, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Entrindung"
        Me.grpZusatz.Controls.Add(Me.Label5)
        '
        'cbHandentr
        '
        Me.cbHandentr.Location = New System.Drawing.Point(200, 40)
        Me.cbHandentr.Name = "cbHandentr"
        Me.cbHandentr.Size = New System.Drawing.Size(100, 20)
        Me.cbHandentr.TabIndex = 7
        Me.cbHandentr.Text = "Hand"
        Me.grpZusatz.Controls.Add(Me.cbHandentr)
        '
        'grpHand
        '
        Me.grpHand.Location = New System.Drawing.Point(300, 8)
        Me.grpHand.Name = "grpHand"
        Me.grpHand.Size = New System.Drawing.Size(348, 78)
        Me.grpHand.TabIndex = 8
        Me.grpHand.Text = "Handentrindung"
        Me.grpZusatz.Controls.Add(Me.grpHand)
        '
        'lblabKlasse
        '
        Me.lblabKlasse.Location = New System.Drawing.Point(6, 19)
        Me.lblabKlasse.Name = "lblabKlasse"
        Me.lblabKlasse.Size = New System.Drawing.Size(80, 17)
        Me.lblabKlasse.TabIndex = 0
        Me.lblabKlasse.Text = "ab Klasse"
        Me.grpHand.Controls.Add(Me.lblabKlasse)
        '
        'ucbHeKlasse
        '
        Me.ucbHeKlasse.Location = New System.Drawing.Point(90, 16)
        Me.ucbHeKlasse.Name = "ucbHeKlasse"
        Me.ucbHeKlasse.Size = New System.Drawing.Size(80, 21)
        Me.ucbHeKlasse.TabIndex = 1
        Me.grpHand.Controls.Add(Me.ucbHeKlasse)
        '
        'lblImSaft
        '
        Me.lblImSaft.Location = New System.Drawing.Point(180, 19)
        Me.lblImSaft.Name = "lblImSaft"
        Me.lblImSaft.Size = New System.Drawing.Size(90, 17)
        Me.lblImSaft.TabIndex = 2
        Me.lblImSaft.Text = "im Saft %"
        Me.grpHand.Controls.Add(Me.lblImSaft)
        '
        'nudImSaft
        '
        Me.nudImSaft.Location = New System.Drawing.Point(274, 16)
        Me.nudImSaft.Name = "nudImSaft"
        Me.nudImSaft.Size = New System.Drawing.Size(60, 21)
        Me.nudImSaft.TabIndex = 3
        Me.nudImSaft.Minimum = New Decimal(0)
        Me.nudImSaft.Maximum = New Decimal(100)
        Me.grpHand.Controls.Add(Me.nudImSaft)
        '
        'lblaSaft
        '
        Me.lblaSaft.Location = New System.Drawing.Point(6, 49)
        Me.lblaSaft.Name = "lblaSaft"
        Me.lblaSaft.Size = New System.Drawing.Size(80, 17)
        Me.lblaSaft.TabIndex = 4
        Me.lblaSaft.Text = "außer Saft %"
        Me.grpHand.Controls.Add(Me.lblaSaft)
        '
        'nudaSaft
        '
        Me.nudaSaft.Location = New System.Drawing.Point(90, 46)
        Me.nudaSaft.Name = "nudaSaft"
        Me.nudaSaft.Size = New System.Drawing.Size(80, 21)
        Me.nudaSaft.TabIndex = 5
        Me.nudaSaft.Minimum = New Decimal(0)
        Me.nudaSaft.Maximum = New Decimal(100)
        Me.grpHand.Controls.Add(Me.nudaSaft)
        '
        'lblnach
        '
        Me.lblnach.Location = New System.Drawing.Point(180, 49)
        Me.lblnach.Name = "lblnach"
        Me.lblnach.Size = New System.Drawing.Size(90, 17)
        Me.lblnach.TabIndex = 6
        Me.lblnach.Text = "nachträglich %"
        Me.grpHand.Controls.Add(Me.lblnach)
        '
        'nudnach
        '
        Me.nudnach.Location = New System.Drawing.Point(274, 46)
        Me.nudnach.Name = "nudnach"
        Me.nudnach.Size = New System.Drawing.Size(60, 21)
        Me.nudnach.TabIndex = 7
        Me.nudnach.Minimum = New Decimal(0)
        Me.nudnach.Maximum = New Decimal(100)
        Me.grpHand.Controls.Add(Me.nudnach)
        '
        'lblTarif
        '
        Me.lblTarif.Location = New System.Drawing.Point(8, 19)
        Me.lblTarif.Name = "lblTarif"
        Me.lblTarif.Size = New System.Drawing.Size(120, 17)
        Me.lblTarif.TabIndex = 0
        Me.lblTarif.Text = "Tarif"
        Me.grpTarif.Controls.Add(Me.lblTarif)
        '
        'ucbTarif
        '
        Me.ucbTarif.Location = New System.Drawing.Point(132, 16)
        Me.ucbTarif.Name = "ucbTarif"
        Me.ucbTarif.Size = New System.Drawing.Size(180, 21)
        Me.ucbTarif.TabIndex = 1
        Me.grpTarif.Controls.Add(Me.ucbTarif)
        '
        'lblEntf
        '
        Me.lblEntf.Location = New System.Drawing.Point(8, 43)
        Me.lblEntf.Name = "lblEntf"
        Me.lblEntf.Size = New System.Drawing.Size(120, 17)
        Me.lblEntf.TabIndex = 2
        Me.lblEntf.Text = "Rückeentfernung (m)"
        Me.grpTarif.Controls.Add(Me.lblEntf)
        '
        'nudEntf
        '
        Me.nudEntf.Location = New System.Drawing.Point(132, 40)
        Me.nudEntf.Name = "nudEntf"
        Me.nudEntf.Size = New System.Drawing.Size(80, 21)
        Me.nudEntf.TabIndex = 3
        Me.nudEntf.Minimum = New Decimal(0)
        Me.nudEntf.Maximum = New Decimal(9999)
        Me.grpTarif.Controls.Add(Me.nudEntf)
        '
        'lblSeilKorr
        '
        Me.lblSeilKorr.Location = New System.Drawing.Point(8, 67)
        Me.lblSeilKorr.Name = "lblSeilKorr"
        Me.lblSeilKorr.Size = New System.Drawing.Size(120, 17)
        Me.lblSeilKorr.TabIndex = 4
        Me.lblSeilKorr.Text = "Korrekturfaktor"
        Me.grpTarif.Controls.Add(Me.lblSeilKorr)
        '
        'nudSeilKorr
        '
        Me.nudSeilKorr.Location = New System.Drawing.Point(132, 64)
        Me.nudSeilKorr.Name = "nudSeilKorr"
        Me.nudSeilKorr.Size = New System.Drawing.Size(80, 21)
        Me.nudSeilKorr.TabIndex = 5
        Me.nudSeilKorr.Minimum = New Decimal(0)
        Me.nudSeilKorr.Maximum = New Decimal(10)
        Me.nudSeilKorr.DecimalPlaces = 2
        Me.grpTarif.Controls.Add(Me.nudSeilKorr)
        '
        'lblMSm
        '
        Me.lblMSm.Location = New System.Drawing.Point(8, 19)
        Me.lblMSm.Name = "lblMSm"
        Me.lblMSm.Size = New System.Drawing.Size(110, 17)
        Me.lblMSm.TabIndex = 0
        Me.lblMSm.Text = "Zuschlag (Tarif 10)"
        Me.grpSeilZu.Controls.Add(Me.lblMSm)
        '
        'nud30
        '
        Me.nud30.Location = New System.Drawing.Point(122, 16)
        Me.nud30.Name = "nud30"
        Me.nud30.Size = New System.Drawing.Size(50, 21)
        Me.nud30.TabIndex = 1
        Me.nud30.Minimum = New Decimal(0)
        Me.nud30.Maximum = New Decimal(999)
        Me.nud30.DecimalPlaces = 2
        Me.grpSeilZu.Controls.Add(Me.nud30)
        '
        'lblZuArb
        '
        Me.lblZuArb.Location = New System.Drawing.Point(8, 43)
        Me.lblZuArb.Name = "lblZuArb"
        Me.lblZuArb.Size = New System.Drawing.Size(110, 17)
        Me.lblZuArb.TabIndex = 2
        Me.lblZuArb.Text = "Arbeiter (min)"
        Me.grpSeilZu.Controls.Add(Me.lblZuArb)
        '
        'nudArb
        '
        Me.nudArb.Location = New System.Drawing.Point(122, 40)
        Me.nudArb.Name = "nudArb"
        Me.nudArb.Size = New System.Drawing.Size(50, 21)
        Me.nudArb.TabIndex = 3
        Me.nudArb.Minimum = New Decimal(0)
        Me.nudArb.Maximum = New Decimal(999)
        Me.nudArb.DecimalPlaces = 2
        Me.grpSeilZu.Controls.Add(Me.nudArb)
        '
        'lblZuSeil
        '
        Me.lblZuSeil.Location = New System.Drawing.Point(8, 67)
        Me.lblZuSeil.Name = "lblZuSeil"
        Me.lblZuSeil.Size = New System.Drawing.Size(110, 17)
        Me.lblZuSeil.TabIndex = 4
        Me.lblZuSeil.Text = "Motorsäge (min)"
        Me.grpSeilZu.Controls.Add(Me.lblZuSeil)
        '
        'nudMSm
        '
        Me.nudMSm.Location = New System.Drawing.Point(122, 64)
        Me.nudMSm.Name = "nudMSm"
        Me.nudMSm.Size = New System.Drawing.Size(50, 21)
        Me.nudMSm.TabIndex = 5
        Me.nudMSm.Minimum = New Decimal(0)
        Me.nudMSm.Maximum = New Decimal(999)
        Me.nudMSm.DecimalPlaces = 2
        Me.grpSeilZu.Controls.Add(Me.nudMSm)
        '
        'lblArbp
        '
        Me.lblArbp.Location = New System.Drawing.Point(176, 43)
        Me.lblArbp.Name = "lblArbp"
        Me.lblArbp.Size = New System.Drawing.Size(80, 17)
        Me.lblArbp.TabIndex = 6
        Me.lblArbp.Text = "Arbeiter %"
        Me.grpSeilZu.Controls.Add(Me.lblArbp)
        '
        'nudArbp
        '
        Me.nudArbp.Location = New System.Drawing.Point(260, 40)
        Me.nudArbp.Name = "nudArbp"
        Me.nudArbp.Size = New System.Drawing.Size(50, 21)
        Me.nudArbp.TabIndex = 7
        Me.nudArbp.Minimum = New Decimal(0)
        Me.nudArbp.Maximum = New Decimal(999)
        Me.nudArbp.DecimalPlaces = 2
        Me.grpSeilZu.Controls.Add(Me.nudArbp)
        '
        'lblMSp
        '
        Me.lblMSp.Location = New System.Drawing.Point(176, 67)
        Me.lblMSp.Name = "lblMSp"
        Me.lblMSp.Size = New System.Drawing.Size(80, 17)
        Me.lblMSp.TabIndex = 8
        Me.lblMSp.Text = "Motorsäge %"
        Me.grpSeilZu.Controls.Add(Me.lblMSp)
        '
        'nudMSp
        '
        Me.nudMSp.Location = New System.Drawing.Point(260, 64)
        Me.nudMSp.Name = "nudMSp"
        Me.nudMSp.Size = New System.Drawing.Size(50, 21)
        Me.nudMSp.TabIndex = 9
        Me.nudMSp.Minimum = New Decimal(0)
        Me.nudMSp.Maximum = New Decimal(999)
        Me.nudMSp.DecimalPlaces = 2
        Me.grpSeilZu.Controls.Add(Me.nudMSp)
        '
        'grpLK
        '
        Me.grpLK.Location = New System.Drawing.Point(6, 16)
        Me.grpLK.Name = "grpLK"
        Me.grpLK.Size = New System.Drawing.Size(324, 74)
        Me.grpLK.TabIndex = 0
        Me.grpLK.Text = "Lohnkosten"
        Me.grpZeitlohn.Controls.Add(Me.grpLK)
        '
        'grpLeistung
        '
        Me.grpLeistung.Location = New System.Drawing.Point(6, 92)
        Me.grpLeistung.Name = "grpLeistung"
        Me.grpLeistung.Size = New System.Drawing.Size(654, 140)
        Me.grpLeistung.TabIndex = 1
        Me.grpLeistung.Text = "Leistung"
        Me.grpZeitlohn.Controls.Add(Me.grpLeistung)
        '
        'grpSachMan
        '
        Me.grpSachMan.Location = New System.Drawing.Point(336, 16)
        Me.grpSachMan.Name = "grpSachMan"
        Me.grpSachMan.Size = New System.Drawing.Size(324, 74)
        Me.grpSachMan.TabIndex = 2
        Me.grpSachMan.Text = "Sachkosten motormanuell"
        Me.grpZeitlohn.Controls.Add(Me.grpSachMan)
        '
        'grpSachMot
        '
        Me.grpSachMot.Location = New System.Drawing.Point(336, 16)
        Me.grpSachMot.Name = "grpSachMot"
        Me.grpSachMot.Size = New System.Drawing.Size(324, 74)
        Me.grpSachMot.TabIndex = 3
        Me.grpSachMot.Text = "Sachkosten Maschine"
        Me.grpZeitlohn.Controls.Add(Me.grpSachMot)
        '
        'lblDef1Lohn
        '
        Me.lblDef1Lohn.Location = New System.Drawing.Point(8, 21)
        Me.lblDef1Lohn.Name = "lblDef1Lohn"
        Me.lblDef1Lohn.Size = New System.Drawing.Size(150, 17)
        Me.lblDef1Lohn.TabIndex = 0
        Me.lblDef1Lohn.Text = "Stundenlohn"
        Me.grpLK.Controls.Add(Me.lblDef1Lohn)
        '
        'ucbLohn
        '
        Me.ucbLohn.Location = New System.Drawing.Point(162, 18)
        Me.ucbLohn.Name = "ucbLohn"
        Me.ucbLohn.Size = New System.Drawing.Size(100, 21)
        Me.ucbLohn.TabIndex = 1
        Me.grpLK.Controls.Add(Me.ucbLohn)
        '
        'lblLNKpz
        '
        Me.lblLNKpz.Location = New System.Drawing.Point(8, 47)
        Me.lblLNKpz.Name = "lblLNKpz"
        Me.lblLNKpz.Size = New System.Drawing.Size(150, 17)
        Me.lblLNKpz.TabIndex = 2
        Me.lblLNKpz.Text = "Lohnnebenkosten %"
        Me.grpLK.Controls.Add(Me.lblLNKpz)
        '
        'nudLNKPZ
        '
        Me.nudLNKPZ.Location = New System.Drawing.Point(162, 44)
        Me.nudLNKPZ.Name = "nudLNKPZ"
        Me.nudLNKPZ.Size = New System.Drawing.Size(100, 21)
        Me.nudLNKPZ.TabIndex = 3
        Me.nudLNKPZ.Minimum = New Decimal(0)
        Me.nudLNKPZ.Maximum = New Decimal(300)
        Me.nudLNKPZ.DecimalPlaces = 2
        Me.grpLK.Controls.Add(Me.nudLNKPZ)
        '
        'lblLZ
        '
        Me.lblLZ.Location = New System.Drawing.Point(8, 21)
        Me.lblLZ.Name = "lblLZ"
        Me.lblLZ.Size = New System.Drawing.Size(100, 17)
        Me.lblLZ.TabIndex = 0
        Me.lblLZ.Text = "Zeittarif"
        Me.grpLeistung.Controls.Add(Me.lblLZ)
        '
        'ucbLZ
        '
        Me.ucbLZ.Location = New System.Drawing.Point(112, 18)
        Me.ucbLZ.Name = "ucbLZ"
        Me.ucbLZ.Size = New System.Drawing.Size(180, 21)
        Me.ucbLZ.TabIndex = 1
        Me.grpLeistung.Controls.Add(Me.ucbLZ)
        '
        'lblBez
        '
        Me.lblBez.Location = New System.Drawing.Point(8, 47)
        Me.lblBez.Name = "lblBez"
        Me.lblBez.Size = New System.Drawing.Size(100, 17)
        Me.lblBez.TabIndex = 2
        Me.lblBez.Text = "Bezug"
        Me.grpLeistung.Controls.Add(Me.lblBez)
        '
        'lblBezug
        '
        Me.lblBezug.Location = New System.Drawing.Point(112, 47)
        Me.lblBezug.Name = "lblBezug"
        Me.lblBezug.Size = New System.Drawing.Size(180, 17)
        Me.lblBezug.TabIndex = 3
        Me.lblBezug.Text = "0"
        Me.grpLeistung.Controls.Add(Me.lblBezug)
        '
        'lblLEH
        '
        Me.lblLEH.Location = New System.Drawing.Point(8, 73)
        Me.lblLEH.Name = "lblLEH"
        Me.lblLEH.Size = New System.Drawing.Size(100, 17)
        Me.lblLEH.TabIndex = 4
        Me.lblLEH.Text = "Zeiteinheit"
        Me.grpLeistung.Controls.Add(Me.lblLEH)
        '
        'ucbLEH
        '
        Me.ucbLEH.Location = New System.Drawing.Point(112, 70)
        Me.ucbLEH.Name = "ucbLEH"
        Me.ucbLEH.Size = New System.Drawing.Size(180, 21)
        Me.ucbLEH.TabIndex = 5
        Me.grpLeistung.Controls.Add(Me.ucbLEH)
        '
        'lblArbeiter
        '
        Me.lblArbeiter.Location = New System.Drawing.Point(8, 99)
        Me.lblArbeiter.Name = "lblArbeiter"
        Me.lblArbeiter.Size = New System.Drawing.Size(100, 17)
        Me.lblArbeiter.TabIndex = 6
        Me.lblArbeiter.Text = "Arbeiter"
        Me.grpLeistung.Controls.Add(Me.lblArbeiter)
        '
        'ucbArbeiter
        '
        Me.ucbArbeiter.Location = New System.Drawing.Point(112, 96)
        Me.ucbArbeiter.Name = "ucbArbeiter"
        Me.ucbArbeiter.Size = New System.Drawing.Size(100, 21)
        Me.ucbArbeiter.TabIndex = 7
        Me.grpLeistung.Controls.Add(Me.ucbArbeiter)
        '
        'lblAnzahl
        '
        Me.lblAnzahl.Location = New System.Drawing.Point(8, 99)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(100, 17)
        Me.lblAnzahl.TabIndex = 8
        Me.lblAnzahl.Text = "Leistung Maschine"
        Me.grpLeistung.Controls.Add(Me.lblAnzahl)
        '
        'ucbAnzahl
        '
        Me.ucbAnzahl.Location = New System.Drawing.Point(112, 96)
        Me.ucbAnzahl.Name = "ucbAnzahl"
        Me.ucbAnzahl.Size = New System.Drawing.Size(100, 21)
        Me.ucbAnzahl.TabIndex = 9
        Me.grpLeistung.Controls.Add(Me.ucbAnzahl)
        '
        'lblMS
        '
        Me.lblMS.Location = New System.Drawing.Point(330, 21)
        Me.lblMS.Name = "lblMS"
        Me.lblMS.Size = New System.Drawing.Size(130, 17)
        Me.lblMS.TabIndex = 10
        Me.lblMS.Text = "Motorsägenzeit"
        Me.grpLeistung.Controls.Add(Me.lblMS)
        '
        'uneMS
        '
        Me.uneMS.Location = New System.Drawing.Point(464, 18)
        Me.uneMS.Name = "uneMS"
        Me.uneMS.Size = New System.Drawing.Size(90, 21)
        Me.uneMS.TabIndex = 11
        Me.grpLeistung.Controls.Add(Me.uneMS)
        '
        'lblLZuAb
        '
        Me.lblLZuAb.Location = New System.Drawing.Point(330, 47)
        Me.lblLZuAb.Name = "lblLZuAb"
        Me.lblLZuAb.Size = New System.Drawing.Size(130, 17)
        Me.lblLZuAb.TabIndex = 12
        Me.lblLZuAb.Text = "Zu-/Abschlag (Faktor)"
        Me.grpLeistung.Controls.Add(Me.lblLZuAb)
        '
        'nudLZuAb
        '
        Me.nudLZuAb.Location = New System.Drawing.Point(464, 44)
        Me.nudLZuAb.Name = "nudLZuAb"
        Me.nudLZuAb.Size = New System.Drawing.Size(90, 21)
        Me.nudLZuAb.TabIndex = 13
        Me.nudLZuAb.Minimum = New Decimal(0)
        Me.nudLZuAb.Maximum = New Decimal(10)
        Me.nudLZuAb.DecimalPlaces = 2
        Me.grpLeistung.Controls.Add(Me.nudLZuAb)
        '
        'lblMasch
        '
        Me.lblMasch.Location = New System.Drawing.Point(330, 73)
        Me.lblMasch.Name = "lblMasch"
        Me.lblMasch.Size = New System.Drawing.Size(130, 17)
        Me.lblMasch.TabIndex = 14
        Me.lblMasch.Text = "Maschine"
        Me.grpLeistung.Controls.Add(Me.lblMasch)
        '
        'ucbMasch
        '
        Me.ucbMasch.Location = New System.Drawing.Point(464, 70)
        Me.ucbMasch.Name = "ucbMasch"
        Me.ucbMasch.Size = New System.Drawing.Size(150, 21)
        Me.ucbMasch.TabIndex = 15
        Me.grpLeistung.Controls.Add(Me.ucbMasch)
        '
        'lblFaktMAS
        '
        Me.lblFaktMAS.Location = New System.Drawing.Point(330, 99)
        Me.lblFaktMAS.Name = "lblFaktMAS"
        Me.lblFaktMAS.Size = New System.Drawing.Size(130, 17)
        Me.lblFaktMAS.TabIndex = 16
        Me.lblFaktMAS.Text = "FAS je MAS"
        Me.grpLeistung.Controls.Add(Me.lblFaktMAS)
        '
        'nudFaktMas
        '
        Me.nudFaktMas.Location = New System.Drawing.Point(464, 96)
        Me.nudFaktMas.Name = "nudFaktMas"
        Me.nudFaktMas.Size = New System.Drawing.Size(90, 21)
        Me.nudFaktMas.TabIndex = 17
        Me.nudFaktMas.Minimum = New Decimal(0)
        Me.nudFaktMas.Maximum = New Decimal(99)
        Me.nudFaktMas.DecimalPlaces = 2
        Me.grpLeistung.Controls.Add(Me.nudFaktMas)
        '
        'lblWZGeldfakt
        '
        Me.lblWZGeldfakt.Location = New System.Drawing.Point(8, 21)
        Me.lblWZGeldfakt.Name = "lblWZGeldfakt"
        Me.lblWZGeldfakt.Size = New System.Drawing.Size(150, 17)
        Me.lblWZGeldfakt.TabIndex = 0
        Me.lblWZGeldfakt.Text = "Werkzeuggeld €/h"
        Me.grpSachMan.Controls.Add(Me.lblWZGeldfakt)
        '
        'uneWZGFakt
        '
        Me.uneWZGFakt.Location = New System.Drawing.Point(162, 18)
        Me.uneWZGFakt.Name = "uneWZGFakt"
        Me.uneWZGFakt.Size = New System.Drawing.Size(100, 21)
        Me.uneWZGFakt.TabIndex = 1
        Me.grpSachMan.Controls.Add(Me.uneWZGFakt)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Motorsägensatz €/h"
        Me.grpSachMan.Controls.Add(Me.Label4)
        '
        'uneMSSatz
        '
        Me.uneMSSatz.Location = New System.Drawing.Point(162, 44)
        Me.uneMSSatz.Name = "uneMSSatz"
        Me.uneMSSatz.Size = New System.Drawing.Size(100, 21)
        Me.uneMSSatz.TabIndex = 3
        Me.grpSachMan.Controls.Add(Me.uneMSSatz)
        '
        'lblZTMietsatz
        '
        Me.lblZTMietsatz.Location = New System.Drawing.Point(8, 21)
        Me.lblZTMietsatz.Name = "lblZTMietsatz"
        Me.lblZTMietsatz.Size = New System.Drawing.Size(150, 17)
        Me.lblZTMietsatz.TabIndex = 0
        Me.lblZTMietsatz.Text = "Mietsatz €/MAS"
        Me.grpSachMot.Controls.Add(Me.lblZTMietsatz)
        '
        'ucbZTMietsatz
        '
        Me.ucbZTMietsatz.Location = New System.Drawing.Point(162, 18)
        Me.ucbZTMietsatz.Name = "ucbZTMietsatz"
        Me.ucbZTMietsatz.Size = New System.Drawing.Size(100, 21)
        Me.ucbZTMietsatz.TabIndex = 1
        Me.grpSachMot.Controls.Add(Me.ucbZTMietsatz)
        '
        'lblSoKo
        '
        Me.lblSoKo.Location = New System.Drawing.Point(8, 47)
        Me.lblSoKo.Name = "lblSoKo"
        Me.lblSoKo.Size = New System.Drawing.Size(150, 17)
        Me.lblSoKo.TabIndex = 2
        Me.lblSoKo.Text = "Sonstige Kosten €"
        Me.grpSachMot.Controls.Add(Me.lblSoKo)
        '
        'nudSoKo
        '
        Me.nudSoKo.Location = New System.Drawing.Point(162, 44)
        Me.nudSoKo.Name = "nudSoKo"
        Me.nudSoKo.Size = New System.Drawing.Size(100, 21)
        Me.nudSoKo.TabIndex = 3
        Me.nudSoKo.Minimum = New Decimal(0)
        Me.nudSoKo.Maximum = New Decimal(999999)
        Me.nudSoKo.DecimalPlaces = 2
        Me.grpSachMot.Controls.Add(Me.nudSoKo)
        '
        'lblStTarif
        '
        Me.lblStTarif.Location = New System.Drawing.Point(8, 23)
        Me.lblStTarif.Name = "lblStTarif"
        Me.lblStTarif.Size = New System.Drawing.Size(100, 17)
        Me.lblStTarif.TabIndex = 0
        Me.lblStTarif.Text = "Stücktarif"
        Me.grpStckLohn.Controls.Add(Me.lblStTarif)
        '
        'ucbStTarif
        '
        Me.ucbStTarif.Location = New System.Drawing.Point(112, 20)
        Me.ucbStTarif.Name = "ucbStTarif"
        Me.ucbStTarif.Size = New System.Drawing.Size(180, 21)
        Me.ucbStTarif.TabIndex = 1
        Me.grpStckLohn.Controls.Add(Me.ucbStTarif)
        '
        'lblStBez
        '
        Me.lblStBez.Location = New System.Drawing.Point(8, 49)
        Me.lblStBez.Name = "lblStBez"
        Me.lblStBez.Size = New System.Drawing.Size(100, 17)
        Me.lblStBez.TabIndex = 2
        Me.lblStBez.Text = "Bezug"
        Me.grpStckLohn.Controls.Add(Me.lblStBez)
        '
        'lblStBezText
        '
        Me.lblStBezText.Location = New System.Drawing.Point(112, 49)
        Me.lblStBezText.Name = "lblStBezText"
        Me.lblStBezText.Size = New System.Drawing.Size(180, 17)
        Me.lblStBezText.TabIndex = 3
        Me.lblStBezText.Text = "0"
        Me.grpStckLohn.Controls.Add(Me.lblStBezText)
        '
        'lblStEH
        '
        Me.lblStEH.Location = New System.Drawing.Point(8, 75)
        Me.lblStEH.Name = "lblStEH"
        Me.lblStEH.Size = New System.Drawing.Size(100, 17)
        Me.lblStEH.TabIndex = 4
        Me.lblStEH.Text = "Einheit"
        Me.grpStckLohn.Controls.Add(Me.lblStEH)
        '
        'ucbStEh
        '
        Me.ucbStEh.Location = New System.Drawing.Point(112, 72)
        Me.ucbStEh.Name = "ucbStEh"
        Me.ucbStEh.Size = New System.Drawing.Size(180, 21)
        Me.ucbStEh.TabIndex = 5
        Me.grpStckLohn.Controls.Add(Me.ucbStEh)
        '
        'lblStLK
        '
        Me.lblStLK.Location = New System.Drawing.Point(8, 101)
        Me.lblStLK.Name = "lblStLK"
        Me.lblStLK.Size = New System.Drawing.Size(100, 17)
        Me.lblStLK.TabIndex = 6
        Me.lblStLK.Text = "Lohnkosten"
        Me.grpStckLohn.Controls.Add(Me.lblStLK)
        '
        'ucbStLK
        '
        Me.ucbStLK.Location = New System.Drawing.Point(112, 98)
        Me.ucbStLK.Name = "ucbStLK"
        Me.ucbStLK.Size = New System.Drawing.Size(100, 21)
        Me.ucbStLK.TabIndex = 7
        Me.grpStckLohn.Controls.Add(Me.ucbStLK)
        '
        'lblSTSachkost
        '
        Me.lblSTSachkost.Location = New System.Drawing.Point(8, 127)
        Me.lblSTSachkost.Name = "lblSTSachkost"
        Me.lblSTSachkost.Size = New System.Drawing.Size(100, 17)
        Me.lblSTSachkost.TabIndex = 8
        Me.lblSTSachkost.Text = "Sachkosten"
        Me.grpStckLohn.Controls.Add(Me.lblSTSachkost)
        '
        'uneStSachkost
        '
        Me.uneStSachkost.Location = New System.Drawing.Point(112, 124)
        Me.uneStSachkost.Name = "uneStSachkost"
        Me.uneStSachkost.Size = New System.Drawing.Size(100, 21)
        Me.uneStSachkost.TabIndex = 9
        Me.grpStckLohn.Controls.Add(Me.uneStSachkost)
        '
        'lblStZuAbschl
        '
        Me.lblStZuAbschl.Location = New System.Drawing.Point(8, 153)
        Me.lblStZuAbschl.Name = "lblStZuAbschl"
        Me.lblStZuAbschl.Size = New System.Drawing.Size(100, 17)
        Me.lblStZuAbschl.TabIndex = 10
        Me.lblStZuAbschl.Text = "Zu-/Abschlag %"
        Me.grpStckLohn.Controls.Add(Me.lblStZuAbschl)
        '
        'nudStZuAbschl
        '
        Me.nudStZuAbschl.Location = New System.Drawing.Point(112, 150)
        Me.nudStZuAbschl.Name = "nudStZuAbschl"
        Me.nudStZuAbschl.Size = New System.Drawing.Size(100, 21)
        Me.nudStZuAbschl.TabIndex = 11
        Me.nudStZuAbschl.Minimum = New Decimal(-100)
        Me.nudStZuAbschl.Maximum = New Decimal(100)
        Me.nudStZuAbschl.DecimalPlaces = 2
        Me.grpStckLohn.Controls.Add(Me.nudStZuAbschl)
        '
        'lblStMasch
        '
        Me.lblStMasch.Location = New System.Drawing.Point(8, 179)
        Me.lblStMasch.Name = "lblStMasch"
        Me.lblStMasch.Size = New System.Drawing.Size(100, 17)
        Me.lblStMasch.TabIndex = 12
        Me.lblStMasch.Text = "Maschine"
        Me.grpStckLohn.Controls.Add(Me.lblStMasch)
        '
        'ucbStMasch
        '
        Me.ucbStMasch.Location = New System.Drawing.Point(112, 176)
        Me.ucbStMasch.Name = "ucbStMasch"
        Me.ucbStMasch.Size = New System.Drawing.Size(180, 21)
        Me.ucbStMasch.TabIndex = 13
        Me.grpStckLohn.Controls.Add(Me.ucbStMasch)
        '
        'groupAufw
        '
        Me.groupAufw.Location = New System.Drawing.Point(336, 16)
        Me.groupAufw.Name = "groupAufw"
        Me.groupAufw.Size = New System.Drawing.Size(324, 200)
        Me.groupAufw.TabIndex = 14
        Me.groupAufw.Text = "Aufwand"
        Me.grpStckLohn.Controls.Add(Me.groupAufw)
        '
        'grpDuV
        '
        Me.grpDuV.Location = New System.Drawing.Point(6, 16)
        Me.grpDuV.Name = "grpDuV"
        Me.grpDuV.Size = New System.Drawing.Size(312, 100)
        Me.grpDuV.TabIndex = 0
        Me.grpDuV.Text = "Dauer und Gruppe"
        Me.groupAufw.Controls.Add(Me.grpDuV)
        '
        'grpMWST
        '
        Me.grpMWST.Location = New System.Drawing.Point(6, 120)
        Me.grpMWST.Name = "grpMWST"
        Me.grpMWST.Size = New System.Drawing.Size(312, 74)
        Me.grpMWST.TabIndex = 1
        Me.grpMWST.Text = "Mehrwertsteuer"
        Me.groupAufw.Controls.Add(Me.grpMWST)
        '
        'lblDauer
        '
        Me.lblDauer.Location = New System.Drawing.Point(8, 21)
        Me.lblDauer.Name = "lblDauer"
        Me.lblDauer.Size = New System.Drawing.Size(150, 17)
        Me.lblDauer.TabIndex = 0
        Me.lblDauer.Text = "Dauer (h)"
        Me.grpDuV.Controls.Add(Me.lblDauer)
        '
        'nudDauer
        '
        Me.nudDauer.Location = New System.Drawing.Point(162, 18)
        Me.nudDauer.Name = "nudDauer"
        Me.nudDauer.Size = New System.Drawing.Size(80, 21)
        Me.nudDauer.TabIndex = 1
        Me.nudDauer.Minimum = New Decimal(0)
        Me.nudDauer.Maximum = New Decimal(99999)
        Me.nudDauer.DecimalPlaces = 2
        Me.grpDuV.Controls.Add(Me.nudDauer)
        '
        'lblStGrp
        '
        Me.lblStGrp.Location = New System.Drawing.Point(8, 47)
        Me.lblStGrp.Name = "lblStGrp"
        Me.lblStGrp.Size = New System.Drawing.Size(150, 17)
        Me.lblStGrp.TabIndex = 2
        Me.lblStGrp.Text = "Gruppe (Personen)"
        Me.grpDuV.Controls.Add(Me.lblStGrp)
        '
        'nudStGrp
        '
        Me.nudStGrp.Location = New System.Drawing.Point(162, 44)
        Me.nudStGrp.Name = "nudStGrp"
        Me.nudStGrp.Size = New System.Drawing.Size(80, 21)
        Me.nudStGrp.TabIndex = 3
        Me.nudStGrp.Minimum = New Decimal(0)
        Me.nudStGrp.Maximum = New Decimal(99)
        Me.grpDuV.Controls.Add(Me.nudStGrp)
        '
        'lblStLNK
        '
        Me.lblStLNK.Location = New System.Drawing.Point(8, 73)
        Me.lblStLNK.Name = "lblStLNK"
        Me.lblStLNK.Size = New System.Drawing.Size(150, 17)
        Me.lblStLNK.TabIndex = 4
        Me.lblStLNK.Text = "Lohnnebenkosten %"
        Me.grpDuV.Controls.Add(Me.lblStLNK)
        '
        'nudStLNK
        '
        Me.nudStLNK.Location = New System.Drawing.Point(162, 70)
        Me.nudStLNK.Name = "nudStLNK"
        Me.nudStLNK.Size = New System.Drawing.Size(80, 21)
        Me.nudStLNK.TabIndex = 5
        Me.nudStLNK.Minimum = New Decimal(0)
        Me.nudStLNK.Maximum = New Decimal(300)
        Me.nudStLNK.DecimalPlaces = 2
        Me.grpDuV.Controls.Add(Me.nudStLNK)
        '
        'cbMwSt
        '
        Me.cbMwSt.Location = New System.Drawing.Point(8, 18)
        Me.cbMwSt.Name = "cbMwSt"
        Me.cbMwSt.Size = New System.Drawing.Size(200, 20)
        Me.cbMwSt.TabIndex = 0
        Me.cbMwSt.Text = "mit Mehrwertsteuer"
        Me.grpMWST.Controls.Add(Me.cbMwSt)
        '
        'lblStMWST
        '
        Me.lblStMWST.Location = New System.Drawing.Point(8, 47)
        Me.lblStMWST.Name = "lblStMWST"
        Me.lblStMWST.Size = New System.Drawing.Size(150, 17)
        Me.lblStMWST.TabIndex = 1
        Me.lblStMWST.Text = "MwSt %"
        Me.lblStMWST.Visible = False
        Me.grpMWST.Controls.Add(Me.lblStMWST)
        '
        'ucbStMwSt
        '
        Me.ucbStMwSt.Location = New System.Drawing.Point(162, 44)
        Me.ucbStMwSt.Name = "ucbStMwSt"
        Me.ucbStMwSt.Size = New System.Drawing.Size(80, 21)
        Me.ucbStMwSt.TabIndex = 2
        Me.ucbStMwSt.Visible = False
        Me.grpMWST.Controls.Add(Me.ucbStMwSt)
        '
        'formstamm
        '
        Me.ClientSize = New System.Drawing.Size(1008, 700)
        ' closed through Zurück, which re-enables the Stammdaten menu item (as formSerien)
        Me.ControlBox = False
        Me.Name = "formstamm"
        Me.Text = "Stammdaten"
        Me.ResumeLayout(False)
    End Sub

End Class
