' Controls of formVork: their creation and placement (the designer code of the form). Every
' control declared in formVork.vb and its designer pieces is created here and put on the tab
' page its handlers work on.
Partial Class formVork
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnZurVork = New System.Windows.Forms.Button()
        Me.pnlAdr = New System.Windows.Forms.Panel()
        Me.lblJahr = New System.Windows.Forms.Label()
        Me.txtJahr = New System.Windows.Forms.TextBox()
        Me.ucbAdr = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblHerkunft = New System.Windows.Forms.Label()
        Me.lblFB = New System.Windows.Forms.Label()
        Me.ucbFB = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbHieb = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblHieb = New System.Windows.Forms.Label()
        Me.lblHiebID = New System.Windows.Forms.Label()
        Me.ucbHiebID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.tbctrlVork = New System.Windows.Forms.TabControl()
        Me.tbpgvorInfo = New System.Windows.Forms.TabPage()
        Me.tbpgvorBHD = New System.Windows.Forms.TabPage()
        Me.tbpgvorGut = New System.Windows.Forms.TabPage()
        Me.tbpgvorLos = New System.Windows.Forms.TabPage()
        Me.tbpgvorPreis = New System.Windows.Forms.TabPage()
        Me.lblErheb = New System.Windows.Forms.Label()
        Me.ucbErh = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.btnSavetbpgVorkInfo = New System.Windows.Forms.Button()
        Me.ugrBHDuH = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddEHSchaft = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddHoehest = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddFormigkeit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddSchaetz = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddEHAush = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddVertBreit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddBHDrund = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddhoeheart = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.grpBA = New System.Windows.Forms.GroupBox()
        Me.lblBA = New System.Windows.Forms.Label()
        Me.lblKoll = New System.Windows.Forms.Label()
        Me.lblSchatz = New System.Windows.Forms.Label()
        Me.lblHoehe = New System.Windows.Forms.Label()
        Me.lblFormigkeit = New System.Windows.Forms.Label()
        Me.ucbFormigkeit = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbHoeheart = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbSchaetz = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblMessh = New System.Windows.Forms.Label()
        Me.lblBHDrund = New System.Windows.Forms.Label()
        Me.ucbBHDRund = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbBHDBer = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblBHDBereich = New System.Windows.Forms.Label()
        Me.ucbVertbreit = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblBHDVert = New System.Windows.Forms.Label()
        Me.ucbeBHDvon = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblBaumart = New System.Windows.Forms.Label()
        Me.lblKollv = New System.Windows.Forms.Label()
        Me.grpvorb = New System.Windows.Forms.GroupBox()
        Me.ucbMessh = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblvon = New System.Windows.Forms.Label()
        Me.lblbis = New System.Windows.Forms.Label()
        Me.ucbeBHDbis = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpSchaetz = New System.Windows.Forms.GroupBox()
        Me.ucbEHAusH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpugr = New System.Windows.Forms.GroupBox()
        Me.ugrBHDVert = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ugrHoehe = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.nudmBHD = New System.Windows.Forms.NumericUpDown()
        Me.nudMHoehe = New System.Windows.Forms.NumericUpDown()
        Me.lblMHoehe = New System.Windows.Forms.Label()
        Me.ucbBA = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbEHSchaft = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblmitBHD = New System.Windows.Forms.Label()
        Me.lblstufe = New System.Windows.Forms.Label()
        Me.ucbHoehest = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.btnAnlegen = New System.Windows.Forms.Button()
        Me.lblBASch = New System.Windows.Forms.Label()
        Me.nudSchaftl = New System.Windows.Forms.NumericUpDown()
        Me.nudAushieb = New System.Windows.Forms.NumericUpDown()
        Me.btnSelVorK = New System.Windows.Forms.Button()
        Me.btnworkVork = New System.Windows.Forms.Button()
        Me.btnclearVork = New System.Windows.Forms.Button()
        Me.grpMess = New System.Windows.Forms.GroupBox()
        Me.btnSavetbpgBHD = New System.Windows.Forms.Button()
        Me.lblSchaft = New System.Windows.Forms.Label()
        Me.btnNewtbpgBHD = New System.Windows.Forms.Button()
        Me.btnDeltbpgBHD = New System.Windows.Forms.Button()
        Me.nudHbsfl = New System.Windows.Forms.NumericUpDown()
        Me.lblHbsfl = New System.Windows.Forms.Label()
        Me.lblha2 = New System.Windows.Forms.Label()
        Me.lblBHDbis = New System.Windows.Forms.Label()
        Me.lblBHDvon = New System.Windows.Forms.Label()
        Me.ucbKoll = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.btntoggleVork = New System.Windows.Forms.Button()
        Me.ucbeStufenbr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpTeilkoll = New System.Windows.Forms.GroupBox()
        Me.btndelBHD = New System.Windows.Forms.Button()
        Me.btnnewBHD = New System.Windows.Forms.Button()
        Me.ucbelang11 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang12 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbgut12 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut11 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut13 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbePr1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblLang2 = New System.Windows.Forms.Label()
        Me.lblGut3 = New System.Windows.Forms.Label()
        Me.lblgut2 = New System.Windows.Forms.Label()
        Me.lblGutPr1 = New System.Windows.Forms.Label()
        Me.lblGut1 = New System.Windows.Forms.Label()
        Me.lbllang1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbK = New System.Windows.Forms.CheckBox()
        Me.lblK = New System.Windows.Forms.Label()
        Me.cbB = New System.Windows.Forms.CheckBox()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblNbLb = New System.Windows.Forms.Label()
        Me.txtSorti = New System.Windows.Forms.TextBox()
        Me.lblSorti = New System.Windows.Forms.Label()
        Me.lblHKSLos = New System.Windows.Forms.Label()
        Me.lblLos = New System.Windows.Forms.Label()
        Me.ucbBaLos = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblBaLos = New System.Windows.Forms.Label()
        Me.ucbeLos = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnPrinttbpgvorLos = New System.Windows.Forms.Button()
        Me.btnExceltbpgvorLos = New System.Windows.Forms.Button()
        Me.btnDeltbpgvorLos = New System.Windows.Forms.Button()
        Me.btnNewtbpgvorLos = New System.Windows.Forms.Button()
        Me.btnSavetbpgvorLos = New System.Windows.Forms.Button()
        Me.grpLange = New System.Windows.Forms.GroupBox()
        Me.lblZugabe = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lblzugmin = New System.Windows.Forms.Label()
        Me.ucbeLMin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeLMax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lbllangmax = New System.Windows.Forms.Label()
        Me.lbllangmin = New System.Windows.Forms.Label()
        Me.lblRund = New System.Windows.Forms.Label()
        Me.ucbRund = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbLaeZu = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbeueberm = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblEH = New System.Windows.Forms.Label()
        Me.uneLZugMincm = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblZmincm = New System.Windows.Forms.Label()
        Me.ucbeBHDmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeBHDmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeVolmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpKennLos = New System.Windows.Forms.GroupBox()
        Me.grpGuete = New System.Windows.Forms.GroupBox()
        Me.ucbgutvSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutbSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutnSTH = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutvIL = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgutbIL = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cbKlamm = New System.Windows.Forms.CheckBox()
        Me.lblKlamm = New System.Windows.Forms.Label()
        Me.lbllgutb = New System.Windows.Forms.Label()
        Me.lbllgutv = New System.Windows.Forms.Label()
        Me.ucbHKSSort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblgutn = New System.Windows.Forms.Label()
        Me.lblBgrmin = New System.Windows.Forms.Label()
        Me.lblBgrmax = New System.Windows.Forms.Label()
        Me.lblBgrBHD = New System.Windows.Forms.Label()
        Me.lbllgm2 = New System.Windows.Forms.Label()
        Me.lbllgm3 = New System.Windows.Forms.Label()
        Me.lbllgm1 = New System.Windows.Forms.Label()
        Me.lblMdmax = New System.Windows.Forms.Label()
        Me.lblMdmin = New System.Windows.Forms.Label()
        Me.uddEHbegr = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.btnNewVork = New System.Windows.Forms.Button()
        Me.btncopyVork = New System.Windows.Forms.Button()
        Me.uceHieb = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtIDHieb = New System.Windows.Forms.TextBox()
        Me.btncopyLosetbpgvorPreis = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtDistrikt = New System.Windows.Forms.TextBox()
        Me.lblDistrikt = New System.Windows.Forms.Label()
        Me.txtAbt = New System.Windows.Forms.TextBox()
        Me.lblAbteilung = New System.Windows.Forms.Label()
        Me.txtUabt = New System.Windows.Forms.TextBox()
        Me.lblBE = New System.Windows.Forms.Label()
        Me.txtRevier = New System.Windows.Forms.TextBox()
        Me.lblRevier = New System.Windows.Forms.Label()
        Me.txtTFL = New System.Windows.Forms.TextBox()
        Me.lblTFL = New System.Windows.Forms.Label()
        Me.txtBKL = New System.Windows.Forms.TextBox()
        Me.lblBKL = New System.Windows.Forms.Label()
        Me.grpVariante = New System.Windows.Forms.GroupBox()
        Me.lblVarinfo = New System.Windows.Forms.Label()
        Me.lblVariante = New System.Windows.Forms.Label()
        Me.rtbVarInfo = New System.Windows.Forms.RichTextBox()
        Me.grpModell = New System.Windows.Forms.GroupBox()
        Me.lblModell = New System.Windows.Forms.Label()
        Me.cbModell = New System.Windows.Forms.CheckBox()
        Me.txtModell = New System.Windows.Forms.TextBox()
        Me.grpFl = New System.Windows.Forms.GroupBox()
        Me.lblNutz = New System.Windows.Forms.Label()
        Me.lblDring = New System.Windows.Forms.Label()
        Me.ucbNutz = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbDring = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpErh = New System.Windows.Forms.GroupBox()
        Me.lblForm = New System.Windows.Forms.Label()
        Me.ucbForm = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.uceAnzahl = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblAnzahlSP = New System.Windows.Forms.Label()
        Me.ucbRadius = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblm = New System.Windows.Forms.Label()
        Me.lblm2 = New System.Windows.Forms.Label()
        Me.ucbFlaeche = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.rtbError = New System.Windows.Forms.RichTextBox()
        Me.uddBA = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.grpModellCopy = New System.Windows.Forms.GroupBox()
        Me.btncopyModell = New System.Windows.Forms.Button()
        Me.ucbModell = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblGBHDshow = New System.Windows.Forms.Label()
        Me.lblPartnerModell = New System.Windows.Forms.Label()
        Me.ucbPartnerModell = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbVariante = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cbModellStandard = New System.Windows.Forms.CheckBox()
        Me.ugrPreise = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UltraCombo2 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.UltraCombo1 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbln2 = New System.Windows.Forms.Label()
        Me.lbln3 = New System.Windows.Forms.Label()
        Me.lbln4 = New System.Windows.Forms.Label()
        Me.lbln1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblBHD = New System.Windows.Forms.Label()
        Me.uneBHD = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ucbelang41 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang32 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang21 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang31 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang42 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbelang22 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbgut43 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut33 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut21 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut23 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut42 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut31 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut41 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut32 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbgut22 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbePr4 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbePr3 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbePr2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblTeilk = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pbl2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ugrGutIL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.lblGutQual = New System.Windows.Forms.Label()
        Me.ucbgutQual = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.uddGutIL = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.ugrGute = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uddGutGuete = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.lblBag = New System.Windows.Forms.Label()
        Me.grpAushaltung = New System.Windows.Forms.GroupBox()
        Me.lblAufarbz = New System.Windows.Forms.Label()
        Me.lblbBHD1 = New System.Windows.Forms.Label()
        Me.lblbBHD2 = New System.Windows.Forms.Label()
        Me.lblKroneNz = New System.Windows.Forms.Label()
        Me.lblStPr = New System.Windows.Forms.Label()
        Me.ucbeTransl = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblxLangbis = New System.Windows.Forms.Label()
        Me.lblXHolz = New System.Windows.Forms.Label()
        Me.lblTransp = New System.Windows.Forms.Label()
        Me.ucbeKroneNz = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeBHDb = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeBHDv = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblBHDbG = New System.Windows.Forms.Label()
        Me.lblBHDvG = New System.Windows.Forms.Label()
        Me.lblStamm = New System.Windows.Forms.Label()
        Me.lblkrpr = New System.Windows.Forms.Label()
        Me.lblKronbr = New System.Windows.Forms.Label()
        Me.ucbeStpr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeStLang = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblStLang = New System.Windows.Forms.Label()
        Me.ucbexlang = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ucbeKrBr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblmHoeh = New System.Windows.Forms.Label()
        Me.ucbGutBA = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblmHoeheG = New System.Windows.Forms.Label()
        Me.btnchoosetbpgvorkgut = New System.Windows.Forms.Button()
        Me.btnworktbpgVorkGut = New System.Windows.Forms.Button()
        Me.btnSavetbpgvorkgut = New System.Windows.Forms.Button()
        Me.btnExceltbpgvorkgut = New System.Windows.Forms.Button()
        Me.btnPrinttbpgvorkgut = New System.Windows.Forms.Button()
        Me.unelkollg = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ucbgutqualHK = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbGutBHDVor = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.btnExceltbpgvorkBHD = New System.Windows.Forms.Button()
        Me.btnPrinttbpgvorkBHD = New System.Windows.Forms.Button()
        Me.ugrLose = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.grpDefSort = New System.Windows.Forms.GroupBox()
        Me.grpBegr = New System.Windows.Forms.GroupBox()
        Me.lblVol = New System.Windows.Forms.Label()
        Me.ucbeVolmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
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
        Me.grpDurchm = New System.Windows.Forms.GroupBox()
        Me.lblRind = New System.Windows.Forms.Label()
        Me.cbRind = New System.Windows.Forms.CheckBox()
        Me.ucbeMittmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeMittmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeZopfmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeZopfmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblzmax = New System.Windows.Forms.Label()
        Me.lblzmin = New System.Windows.Forms.Label()
        Me.lblMitDurch = New System.Windows.Forms.Label()
        Me.lblZopf = New System.Windows.Forms.Label()
        Me.grpIL = New System.Windows.Forms.GroupBox()
        Me.cbW = New System.Windows.Forms.CheckBox()
        Me.lblW = New System.Windows.Forms.Label()
        Me.uddHKSSorte = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddZugBezGr = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.lbllosNr = New System.Windows.Forms.Label()
        Me.ucbVorSort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.LblVorSort = New System.Windows.Forms.Label()
        Me.lblEHNr = New System.Windows.Forms.Label()
        Me.lblKollNr = New System.Windows.Forms.Label()
        Me.lblKollektiv = New System.Windows.Forms.Label()
        Me.uddBaGr = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddallguete = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddDArt = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddgutall = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddKaeufer = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddWerteinheit = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uddHKSKlasse = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.btnExceltbpgvorPreis = New System.Windows.Forms.Button()
        Me.btnPrinttbpgvorPreis = New System.Windows.Forms.Button()
        Me.grpLosWahl = New System.Windows.Forms.GroupBox()
        Me.lblLosAuswahl = New System.Windows.Forms.Label()
        Me.ucbVorPreis = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.ucbLosAusw = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblvorPreis = New System.Windows.Forms.Label()
        Me.uddZuAbschlag = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.btnbertbpgvorPreis = New System.Windows.Forms.Button()
        Me.btnVorgtbpgvorPreis = New System.Windows.Forms.Button()
        Me.lblFdmax = New System.Windows.Forms.Label()
        Me.lblFdmin = New System.Windows.Forms.Label()
        Me.lblFußDurch = New System.Windows.Forms.Label()
        Me.grpsort = New System.Windows.Forms.GroupBox()
        Me.ugrEnergie = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cbEnergie = New System.Windows.Forms.CheckBox()
        Me.lblEnergie = New System.Windows.Forms.Label()
        Me.ucbDefOpt = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblOpt = New System.Windows.Forms.Label()
        Me.ucbDefSort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.ucbeFussmin = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ucbeFussmax = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblKolltext = New System.Windows.Forms.Label()
        Me.btnDelBaKolltbpgBHD = New System.Windows.Forms.Button()
        Me.lblKolln = New System.Windows.Forms.Label()
        Me.lblGuetlang = New System.Windows.Forms.Label()
        Me.uddGuetelang = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.uneKollG = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ucbGutLang = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.btncopyGuttbpgVork = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.UgrPrio = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnLosPrio = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ucbePrio = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnDeltbpgVorkInfo = New System.Windows.Forms.Button()
        Me.pnlAdr.SuspendLayout()
        Me.tbctrlVork.SuspendLayout()
        Me.tbpgvorInfo.SuspendLayout()
        Me.tbpgvorBHD.SuspendLayout()
        Me.tbpgvorGut.SuspendLayout()
        Me.tbpgvorLos.SuspendLayout()
        Me.tbpgvorPreis.SuspendLayout()
        Me.grpBA.SuspendLayout()
        Me.grpvorb.SuspendLayout()
        Me.grpSchaetz.SuspendLayout()
        Me.grpugr.SuspendLayout()
        Me.grpMess.SuspendLayout()
        Me.grpTeilkoll.SuspendLayout()
        Me.grpLange.SuspendLayout()
        Me.grpKennLos.SuspendLayout()
        Me.grpGuete.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpVariante.SuspendLayout()
        Me.grpModell.SuspendLayout()
        Me.grpFl.SuspendLayout()
        Me.grpErh.SuspendLayout()
        Me.grpModellCopy.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpAushaltung.SuspendLayout()
        Me.grpDefSort.SuspendLayout()
        Me.grpBegr.SuspendLayout()
        Me.grpVerarb.SuspendLayout()
        Me.grpDurchm.SuspendLayout()
        Me.grpIL.SuspendLayout()
        Me.grpLosWahl.SuspendLayout()
        Me.grpsort.SuspendLayout()
        Me.SuspendLayout()
        '
        'the drop-downs as value lists of the grid columns they fill
        '
        Dim bandugrBHDuHM2BaKoll As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2BaKoll", -1)
        Dim colugrBHDuHM2BaKollIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrBHDuHM2BaKollIDBa.ValueList = Me.uddBA
        Dim colugrBHDuHM2BaKollHoehenArtID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HoehenArtID")
        colugrBHDuHM2BaKollHoehenArtID.ValueList = Me.uddhoeheart
        Dim colugrBHDuHM2BaKollEinheitSLID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitSLID")
        colugrBHDuHM2BaKollEinheitSLID.ValueList = Me.uddEHSchaft
        Dim colugrBHDuHM2BaKollHStufeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HStufeID")
        colugrBHDuHM2BaKollHStufeID.ValueList = Me.uddHoehest
        Dim colugrBHDuHM2BaKollFStufeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("FStufeID")
        colugrBHDuHM2BaKollFStufeID.ValueList = Me.uddFormigkeit
        Dim colugrBHDuHM2BaKollSchaetzartID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("SchaetzartID")
        colugrBHDuHM2BaKollSchaetzartID.ValueList = Me.uddSchaetz
        Dim colugrBHDuHM2BaKollEinheitAushiebID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitAushiebID")
        colugrBHDuHM2BaKollEinheitAushiebID.ValueList = Me.uddEHAush
        Dim colugrBHDuHM2BaKollVerteilungsbreiteID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("VerteilungsbreiteID")
        colugrBHDuHM2BaKollVerteilungsbreiteID.ValueList = Me.uddVertBreit
        Dim colugrBHDuHM2BaKollBHDAbrundenID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("BHDAbrundenID")
        colugrBHDuHM2BaKollBHDAbrundenID.ValueList = Me.uddBHDrund
        Dim colugrBHDuHM2BaKollM3_GueteLaengeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("M3_GueteLaengeID")
        colugrBHDuHM2BaKollM3_GueteLaengeID.ValueList = Me.uddGuetelang
        bandugrBHDuHM2BaKoll.Columns.AddRange(New Object() {colugrBHDuHM2BaKollIDBa, colugrBHDuHM2BaKollHoehenArtID, colugrBHDuHM2BaKollEinheitSLID, colugrBHDuHM2BaKollHStufeID, colugrBHDuHM2BaKollFStufeID, colugrBHDuHM2BaKollSchaetzartID, colugrBHDuHM2BaKollEinheitAushiebID, colugrBHDuHM2BaKollVerteilungsbreiteID, colugrBHDuHM2BaKollBHDAbrundenID, colugrBHDuHM2BaKollM3_GueteLaengeID})
        Me.ugrBHDuH.DisplayLayout.BandsSerializer.Add(bandugrBHDuHM2BaKoll)
        Dim bandugrBHDVertM2BHD As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2BHD", -1)
        Dim colugrBHDVertM2BHDIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrBHDVertM2BHDIDBa.ValueList = Me.uddBA
        bandugrBHDVertM2BHD.Columns.AddRange(New Object() {colugrBHDVertM2BHDIDBa})
        Me.ugrBHDVert.DisplayLayout.BandsSerializer.Add(bandugrBHDVertM2BHD)
        Dim bandugrHoeheM2Hoehe As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2Hoehe", -1)
        Dim colugrHoeheM2HoeheIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrHoeheM2HoeheIDBa.ValueList = Me.uddBA
        bandugrHoeheM2Hoehe.Columns.AddRange(New Object() {colugrHoeheM2HoeheIDBa})
        Me.ugrHoehe.DisplayLayout.BandsSerializer.Add(bandugrHoeheM2Hoehe)
        Dim bandugrGuteM2BaKoll As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2BaKoll", -1)
        Dim colugrGuteM2BaKollIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrGuteM2BaKollIDBa.ValueList = Me.uddBA
        Dim colugrGuteM2BaKollHoehenArtID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HoehenArtID")
        colugrGuteM2BaKollHoehenArtID.ValueList = Me.uddhoeheart
        Dim colugrGuteM2BaKollEinheitSLID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitSLID")
        colugrGuteM2BaKollEinheitSLID.ValueList = Me.uddEHSchaft
        Dim colugrGuteM2BaKollHStufeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HStufeID")
        colugrGuteM2BaKollHStufeID.ValueList = Me.uddHoehest
        Dim colugrGuteM2BaKollFStufeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("FStufeID")
        colugrGuteM2BaKollFStufeID.ValueList = Me.uddFormigkeit
        Dim colugrGuteM2BaKollSchaetzartID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("SchaetzartID")
        colugrGuteM2BaKollSchaetzartID.ValueList = Me.uddSchaetz
        Dim colugrGuteM2BaKollEinheitAushiebID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitAushiebID")
        colugrGuteM2BaKollEinheitAushiebID.ValueList = Me.uddEHAush
        Dim colugrGuteM2BaKollVerteilungsbreiteID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("VerteilungsbreiteID")
        colugrGuteM2BaKollVerteilungsbreiteID.ValueList = Me.uddVertBreit
        Dim colugrGuteM2BaKollBHDAbrundenID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("BHDAbrundenID")
        colugrGuteM2BaKollBHDAbrundenID.ValueList = Me.uddBHDrund
        Dim colugrGuteM2BaKollM3_GueteLaengeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("M3_GueteLaengeID")
        colugrGuteM2BaKollM3_GueteLaengeID.ValueList = Me.uddGuetelang
        bandugrGuteM2BaKoll.Columns.AddRange(New Object() {colugrGuteM2BaKollIDBa, colugrGuteM2BaKollHoehenArtID, colugrGuteM2BaKollEinheitSLID, colugrGuteM2BaKollHStufeID, colugrGuteM2BaKollFStufeID, colugrGuteM2BaKollSchaetzartID, colugrGuteM2BaKollEinheitAushiebID, colugrGuteM2BaKollVerteilungsbreiteID, colugrGuteM2BaKollBHDAbrundenID, colugrGuteM2BaKollM3_GueteLaengeID})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(bandugrGuteM2BaKoll)
        Dim bandugrGuteM2BaKollM3GueteIL As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2BaKollM3GueteIL", 0)
        Dim colugrGuteM2BaKollM3GueteILIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrGuteM2BaKollM3GueteILIDBa.ValueList = Me.uddBA
        Dim colugrGuteM2BaKollM3GueteILIDGuete As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGuete")
        colugrGuteM2BaKollM3GueteILIDGuete.ValueList = Me.uddGutIL
        bandugrGuteM2BaKollM3GueteIL.Columns.AddRange(New Object() {colugrGuteM2BaKollM3GueteILIDBa, colugrGuteM2BaKollM3GueteILIDGuete})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(bandugrGuteM2BaKollM3GueteIL)
        Dim bandugrGuteM2BaKollM3GueteBHD As New Infragistics.Win.UltraWinGrid.UltraGridBand("M2BaKollM3GueteBHD", 0)
        Dim colugrGuteM2BaKollM3GueteBHDIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrGuteM2BaKollM3GueteBHDIDBa.ValueList = Me.uddBA
        bandugrGuteM2BaKollM3GueteBHD.Columns.AddRange(New Object() {colugrGuteM2BaKollM3GueteBHDIDBa})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(bandugrGuteM2BaKollM3GueteBHD)
        Dim bandugrGuteM3GueteBHDM3GueteStamm As New Infragistics.Win.UltraWinGrid.UltraGridBand("M3GueteBHDM3GueteStamm", 2)
        Dim colugrGuteM3GueteBHDM3GueteStammIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrGuteM3GueteBHDM3GueteStammIDBa.ValueList = Me.uddBA
        Dim colugrGuteM3GueteBHDM3GueteStammGueteID1 As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteID1")
        colugrGuteM3GueteBHDM3GueteStammGueteID1.ValueList = Me.uddGutGuete
        Dim colugrGuteM3GueteBHDM3GueteStammGueteID2 As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteID2")
        colugrGuteM3GueteBHDM3GueteStammGueteID2.ValueList = Me.uddGutGuete
        Dim colugrGuteM3GueteBHDM3GueteStammGueteID3 As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteID3")
        colugrGuteM3GueteBHDM3GueteStammGueteID3.ValueList = Me.uddGutGuete
        bandugrGuteM3GueteBHDM3GueteStamm.Columns.AddRange(New Object() {colugrGuteM3GueteBHDM3GueteStammIDBa, colugrGuteM3GueteBHDM3GueteStammGueteID1, colugrGuteM3GueteBHDM3GueteStammGueteID2, colugrGuteM3GueteBHDM3GueteStammGueteID3})
        Me.ugrGute.DisplayLayout.BandsSerializer.Add(bandugrGuteM3GueteBHDM3GueteStamm)
        Dim bandugrGutILM3GueteIL As New Infragistics.Win.UltraWinGrid.UltraGridBand("M3GueteIL", -1)
        Dim colugrGutILM3GueteILIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrGutILM3GueteILIDBa.ValueList = Me.uddBA
        Dim colugrGutILM3GueteILIDGuete As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGuete")
        colugrGutILM3GueteILIDGuete.ValueList = Me.uddGutIL
        bandugrGutILM3GueteIL.Columns.AddRange(New Object() {colugrGutILM3GueteILIDBa, colugrGutILM3GueteILIDGuete})
        Me.ugrGutIL.DisplayLayout.BandsSerializer.Add(bandugrGutILM3GueteIL)
        Dim bandugrLoseM4Los As New Infragistics.Win.UltraWinGrid.UltraGridBand("M4Los", -1)
        Dim colugrLoseM4LosIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrLoseM4LosIDBa.ValueList = Me.uddBA
        Dim colugrLoseM4LosHKSSorteID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSSorteID")
        colugrLoseM4LosHKSSorteID.ValueList = Me.uddHKSSorte
        Dim colugrLoseM4LosGueteVonID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteVonID")
        colugrLoseM4LosGueteVonID.ValueList = Me.uddgutall
        Dim colugrLoseM4LosGueteBisID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteBisID")
        colugrLoseM4LosGueteBisID.ValueList = Me.uddgutall
        Dim colugrLoseM4LosNaechstAbschnittGute As New Infragistics.Win.UltraWinGrid.UltraGridColumn("NaechstAbschnittGute")
        colugrLoseM4LosNaechstAbschnittGute.ValueList = Me.uddallguete
        Dim colugrLoseM4LosZugBezgrID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("ZugBezgrID")
        colugrLoseM4LosZugBezgrID.ValueList = Me.uddZugBezGr
        Dim colugrLoseM4LosEinheitMengeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitMengeID")
        colugrLoseM4LosEinheitMengeID.ValueList = Me.uddEHbegr
        bandugrLoseM4Los.Columns.AddRange(New Object() {colugrLoseM4LosIDBa, colugrLoseM4LosHKSSorteID, colugrLoseM4LosGueteVonID, colugrLoseM4LosGueteBisID, colugrLoseM4LosNaechstAbschnittGute, colugrLoseM4LosZugBezgrID, colugrLoseM4LosEinheitMengeID})
        Me.ugrLose.DisplayLayout.BandsSerializer.Add(bandugrLoseM4Los)
        Dim bandUgrPrioLosPrio As New Infragistics.Win.UltraWinGrid.UltraGridBand("LosPrio", -1)
        Dim colUgrPrioLosPrioIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colUgrPrioLosPrioIDBa.ValueList = Me.uddBA
        Dim colUgrPrioLosPrioHKSSorteID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSSorteID")
        colUgrPrioLosPrioHKSSorteID.ValueList = Me.uddHKSSorte
        Dim colUgrPrioLosPrioGuetevonID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GuetevonID")
        colUgrPrioLosPrioGuetevonID.ValueList = Me.uddgutall
        Dim colUgrPrioLosPrioGueteBisID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("GueteBisID")
        colUgrPrioLosPrioGueteBisID.ValueList = Me.uddgutall
        bandUgrPrioLosPrio.Columns.AddRange(New Object() {colUgrPrioLosPrioIDBa, colUgrPrioLosPrioHKSSorteID, colUgrPrioLosPrioGuetevonID, colUgrPrioLosPrioGueteBisID})
        Me.UgrPrio.DisplayLayout.BandsSerializer.Add(bandUgrPrioLosPrio)
        Dim bandugrPreiseM5Holzpreise As New Infragistics.Win.UltraWinGrid.UltraGridBand("M5Holzpreise", -1)
        Dim colugrPreiseM5HolzpreiseIDBa As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBa")
        colugrPreiseM5HolzpreiseIDBa.ValueList = Me.uddBA
        Dim colugrPreiseM5HolzpreiseHKSSorteID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSSorteID")
        colugrPreiseM5HolzpreiseHKSSorteID.ValueList = Me.uddHKSSorte
        Dim colugrPreiseM5HolzpreiseIDGuete As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGuete")
        colugrPreiseM5HolzpreiseIDGuete.ValueList = Me.uddgutall
        Dim colugrPreiseM5HolzpreiseEinheitMengeID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitMengeID")
        colugrPreiseM5HolzpreiseEinheitMengeID.ValueList = Me.uddEHbegr
        Dim colugrPreiseM5HolzpreiseEinheitErloesID As New Infragistics.Win.UltraWinGrid.UltraGridColumn("EinheitErloesID")
        colugrPreiseM5HolzpreiseEinheitErloesID.ValueList = Me.uddWerteinheit
        Dim colugrPreiseM5HolzpreiseKaeufer As New Infragistics.Win.UltraWinGrid.UltraGridColumn("Kaeufer")
        colugrPreiseM5HolzpreiseKaeufer.ValueList = Me.uddKaeufer
        bandugrPreiseM5Holzpreise.Columns.AddRange(New Object() {colugrPreiseM5HolzpreiseIDBa, colugrPreiseM5HolzpreiseHKSSorteID, colugrPreiseM5HolzpreiseIDGuete, colugrPreiseM5HolzpreiseEinheitMengeID, colugrPreiseM5HolzpreiseEinheitErloesID, colugrPreiseM5HolzpreiseKaeufer})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(bandugrPreiseM5Holzpreise)
        Dim bandugrPreiseM5HolzpreiseM5KlassePreise As New Infragistics.Win.UltraWinGrid.UltraGridBand("M5HolzpreiseM5KlassePreise", 0)
        Dim colugrPreiseM5HolzpreiseM5KlassePreiseHKSKlId As New Infragistics.Win.UltraWinGrid.UltraGridColumn("HKSKlId")
        colugrPreiseM5HolzpreiseM5KlassePreiseHKSKlId.ValueList = Me.uddHKSKlasse
        bandugrPreiseM5HolzpreiseM5KlassePreise.Columns.AddRange(New Object() {colugrPreiseM5HolzpreiseM5KlassePreiseHKSKlId})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(bandugrPreiseM5HolzpreiseM5KlassePreise)
        Dim bandugrPreiseM5HolzpreiseM5ZuAbschlag As New Infragistics.Win.UltraWinGrid.UltraGridBand("M5HolzpreiseM5ZuAbschlag", 0)
        Dim colugrPreiseM5HolzpreiseM5ZuAbschlagIDZuAb As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDZuAb")
        colugrPreiseM5HolzpreiseM5ZuAbschlagIDZuAb.ValueList = Me.uddZuAbschlag
        bandugrPreiseM5HolzpreiseM5ZuAbschlag.Columns.AddRange(New Object() {colugrPreiseM5HolzpreiseM5ZuAbschlagIDZuAb})
        Me.ugrPreise.DisplayLayout.BandsSerializer.Add(bandugrPreiseM5HolzpreiseM5ZuAbschlag)
        Dim bandugrEnergieM4EnergieholzNutzung As New Infragistics.Win.UltraWinGrid.UltraGridBand("M4EnergieholzNutzung", -1)
        Dim colugrEnergieM4EnergieholzNutzungIDBaGr As New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDBaGr")
        colugrEnergieM4EnergieholzNutzungIDBaGr.ValueList = Me.uddBaGr
        bandugrEnergieM4EnergieholzNutzung.Columns.AddRange(New Object() {colugrEnergieM4EnergieholzNutzungIDBaGr})
        Me.ugrEnergie.DisplayLayout.BandsSerializer.Add(bandugrEnergieM4EnergieholzNutzung)
        Me.tbctrlVork.Controls.Add(Me.tbpgvorInfo)
        Me.tbctrlVork.Controls.Add(Me.tbpgvorBHD)
        Me.tbctrlVork.Controls.Add(Me.tbpgvorGut)
        Me.tbctrlVork.Controls.Add(Me.tbpgvorLos)
        Me.tbctrlVork.Controls.Add(Me.tbpgvorPreis)
        '
        'btnZurVork
        '
        Me.btnZurVork.Location = New System.Drawing.Point(904, 662)
        Me.btnZurVork.Name = "btnZurVork"
        Me.btnZurVork.Size = New System.Drawing.Size(100, 26)
        Me.btnZurVork.TabIndex = 0
        Me.btnZurVork.Text = "&Zurück"
        '
        'pnlAdr
        '
        Me.pnlAdr.Location = New System.Drawing.Point(4, 4)
        Me.pnlAdr.Name = "pnlAdr"
        Me.pnlAdr.Size = New System.Drawing.Size(1000, 68)
        Me.pnlAdr.TabIndex = 1
        Me.pnlAdr.Controls.Add(Me.lblJahr)
        Me.pnlAdr.Controls.Add(Me.txtJahr)
        Me.pnlAdr.Controls.Add(Me.lblHerkunft)
        Me.pnlAdr.Controls.Add(Me.ucbAdr)
        Me.pnlAdr.Controls.Add(Me.lblFB)
        Me.pnlAdr.Controls.Add(Me.ucbFB)
        Me.pnlAdr.Controls.Add(Me.lblHieb)
        Me.pnlAdr.Controls.Add(Me.ucbHieb)
        Me.pnlAdr.Controls.Add(Me.uceHieb)
        Me.pnlAdr.Controls.Add(Me.lblHiebID)
        Me.pnlAdr.Controls.Add(Me.ucbHiebID)
        Me.pnlAdr.Controls.Add(Me.txtIDHieb)
        Me.pnlAdr.Controls.Add(Me.btnNewVork)
        Me.pnlAdr.Controls.Add(Me.btncopyVork)
        Me.pnlAdr.Controls.Add(Me.btnworkVork)
        Me.pnlAdr.Controls.Add(Me.btnclearVork)
        '
        'lblJahr
        '
        Me.lblJahr.Location = New System.Drawing.Point(8, 11)
        Me.lblJahr.Name = "lblJahr"
        Me.lblJahr.Size = New System.Drawing.Size(40, 17)
        Me.lblJahr.TabIndex = 0
        Me.lblJahr.Text = "Jahr :"
        '
        'txtJahr
        '
        Me.txtJahr.Location = New System.Drawing.Point(50, 8)
        Me.txtJahr.Name = "txtJahr"
        Me.txtJahr.Size = New System.Drawing.Size(60, 20)
        Me.txtJahr.TabIndex = 1
        '
        'ucbAdr
        '
        Me.ucbAdr.Location = New System.Drawing.Point(190, 8)
        Me.ucbAdr.Name = "ucbAdr"
        Me.ucbAdr.Size = New System.Drawing.Size(200, 22)
        Me.ucbAdr.TabIndex = 2
        '
        'lblHerkunft
        '
        Me.lblHerkunft.Location = New System.Drawing.Point(120, 11)
        Me.lblHerkunft.Name = "lblHerkunft"
        Me.lblHerkunft.Size = New System.Drawing.Size(70, 17)
        Me.lblHerkunft.TabIndex = 3
        Me.lblHerkunft.Text = "Forstamt :"
        '
        'lblFB
        '
        Me.lblFB.Location = New System.Drawing.Point(400, 11)
        Me.lblFB.Name = "lblFB"
        Me.lblFB.Size = New System.Drawing.Size(80, 17)
        Me.lblFB.TabIndex = 4
        Me.lblFB.Text = "Forstbetrieb :"
        '
        'ucbFB
        '
        Me.ucbFB.Location = New System.Drawing.Point(480, 8)
        Me.ucbFB.Name = "ucbFB"
        Me.ucbFB.Size = New System.Drawing.Size(200, 22)
        Me.ucbFB.TabIndex = 5
        '
        'ucbHieb
        '
        Me.ucbHieb.Location = New System.Drawing.Point(50, 38)
        Me.ucbHieb.Name = "ucbHieb"
        Me.ucbHieb.Size = New System.Drawing.Size(340, 22)
        Me.ucbHieb.TabIndex = 6
        '
        'lblHieb
        '
        Me.lblHieb.Location = New System.Drawing.Point(8, 41)
        Me.lblHieb.Name = "lblHieb"
        Me.lblHieb.Size = New System.Drawing.Size(40, 17)
        Me.lblHieb.TabIndex = 7
        Me.lblHieb.Text = "Hieb :"
        '
        'lblHiebID
        '
        Me.lblHiebID.Location = New System.Drawing.Point(400, 41)
        Me.lblHiebID.Name = "lblHiebID"
        Me.lblHiebID.Size = New System.Drawing.Size(80, 17)
        Me.lblHiebID.TabIndex = 8
        Me.lblHiebID.Text = "Hieb-ID :"
        '
        'ucbHiebID
        '
        Me.ucbHiebID.Location = New System.Drawing.Point(480, 38)
        Me.ucbHiebID.Name = "ucbHiebID"
        Me.ucbHiebID.Size = New System.Drawing.Size(100, 22)
        Me.ucbHiebID.TabIndex = 9
        '
        'tbctrlVork
        '
        Me.tbctrlVork.Location = New System.Drawing.Point(4, 76)
        Me.tbctrlVork.Name = "tbctrlVork"
        Me.tbctrlVork.Size = New System.Drawing.Size(1000, 580)
        Me.tbctrlVork.TabIndex = 2
        '
        'lblErheb
        '
        Me.lblErheb.Location = New System.Drawing.Point(10, 25)
        Me.lblErheb.Name = "lblErheb"
        Me.lblErheb.Size = New System.Drawing.Size(128, 17)
        Me.lblErheb.TabIndex = 0
        Me.lblErheb.Text = "Erhebungsart :"
        '
        'ucbErh
        '
        Me.ucbErh.Location = New System.Drawing.Point(140, 22)
        Me.ucbErh.Name = "ucbErh"
        Me.ucbErh.Size = New System.Drawing.Size(170, 22)
        Me.ucbErh.TabIndex = 1
        '
        'btnSavetbpgVorkInfo
        '
        Me.btnSavetbpgVorkInfo.Location = New System.Drawing.Point(664, 350)
        Me.btnSavetbpgVorkInfo.Name = "btnSavetbpgVorkInfo"
        Me.btnSavetbpgVorkInfo.Size = New System.Drawing.Size(150, 28)
        Me.btnSavetbpgVorkInfo.TabIndex = 0
        Me.btnSavetbpgVorkInfo.Text = "&Speichern"
        '
        'ugrBHDuH
        '
        Me.ugrBHDuH.Location = New System.Drawing.Point(8, 8)
        Me.ugrBHDuH.Name = "ugrBHDuH"
        Me.ugrBHDuH.Size = New System.Drawing.Size(700, 120)
        Me.ugrBHDuH.TabIndex = 0
        Me.ugrBHDuH.Text = "Baumarten / Kollektive"
        '
        'uddEHSchaft
        '
        Me.uddEHSchaft.Location = New System.Drawing.Point(0, 0)
        Me.uddEHSchaft.Name = "uddEHSchaft"
        Me.uddEHSchaft.Size = New System.Drawing.Size(200, 100)
        Me.uddEHSchaft.TabIndex = 3
        Me.uddEHSchaft.Visible = False
        '
        'uddHoehest
        '
        Me.uddHoehest.Location = New System.Drawing.Point(0, 0)
        Me.uddHoehest.Name = "uddHoehest"
        Me.uddHoehest.Size = New System.Drawing.Size(200, 100)
        Me.uddHoehest.TabIndex = 4
        Me.uddHoehest.Visible = False
        '
        'uddFormigkeit
        '
        Me.uddFormigkeit.Location = New System.Drawing.Point(0, 0)
        Me.uddFormigkeit.Name = "uddFormigkeit"
        Me.uddFormigkeit.Size = New System.Drawing.Size(200, 100)
        Me.uddFormigkeit.TabIndex = 5
        Me.uddFormigkeit.Visible = False
        '
        'uddSchaetz
        '
        Me.uddSchaetz.Location = New System.Drawing.Point(0, 0)
        Me.uddSchaetz.Name = "uddSchaetz"
        Me.uddSchaetz.Size = New System.Drawing.Size(200, 100)
        Me.uddSchaetz.TabIndex = 6
        Me.uddSchaetz.Visible = False
        '
        'uddEHAush
        '
        Me.uddEHAush.Location = New System.Drawing.Point(0, 0)
        Me.uddEHAush.Name = "uddEHAush"
        Me.uddEHAush.Size = New System.Drawing.Size(200, 100)
        Me.uddEHAush.TabIndex = 7
        Me.uddEHAush.Visible = False
        '
        'uddVertBreit
        '
        Me.uddVertBreit.Location = New System.Drawing.Point(0, 0)
        Me.uddVertBreit.Name = "uddVertBreit"
        Me.uddVertBreit.Size = New System.Drawing.Size(200, 100)
        Me.uddVertBreit.TabIndex = 8
        Me.uddVertBreit.Visible = False
        '
        'uddBHDrund
        '
        Me.uddBHDrund.Location = New System.Drawing.Point(0, 0)
        Me.uddBHDrund.Name = "uddBHDrund"
        Me.uddBHDrund.Size = New System.Drawing.Size(200, 100)
        Me.uddBHDrund.TabIndex = 9
        Me.uddBHDrund.Visible = False
        '
        'uddhoeheart
        '
        Me.uddhoeheart.Location = New System.Drawing.Point(0, 0)
        Me.uddhoeheart.Name = "uddhoeheart"
        Me.uddhoeheart.Size = New System.Drawing.Size(200, 100)
        Me.uddhoeheart.TabIndex = 10
        Me.uddhoeheart.Visible = False
        '
        'grpBA
        '
        Me.grpBA.Location = New System.Drawing.Point(8, 134)
        Me.grpBA.Name = "grpBA"
        Me.grpBA.Size = New System.Drawing.Size(330, 310)
        Me.grpBA.TabIndex = 1
        Me.grpBA.Text = "Baumart / Kollektiv"
        Me.grpBA.Controls.Add(Me.lblBA)
        Me.grpBA.Controls.Add(Me.ucbBA)
        Me.grpBA.Controls.Add(Me.lblBaumart)
        Me.grpBA.Controls.Add(Me.lblKoll)
        Me.grpBA.Controls.Add(Me.ucbKoll)
        Me.grpBA.Controls.Add(Me.lblKollv)
        Me.grpBA.Controls.Add(Me.lblKolltext)
        Me.grpBA.Controls.Add(Me.lblHoehe)
        Me.grpBA.Controls.Add(Me.ucbHoeheart)
        Me.grpBA.Controls.Add(Me.lblMHoehe)
        Me.grpBA.Controls.Add(Me.nudMHoehe)
        Me.grpBA.Controls.Add(Me.lblstufe)
        Me.grpBA.Controls.Add(Me.ucbHoehest)
        Me.grpBA.Controls.Add(Me.lblFormigkeit)
        Me.grpBA.Controls.Add(Me.ucbFormigkeit)
        Me.grpBA.Controls.Add(Me.lblSchaft)
        Me.grpBA.Controls.Add(Me.nudSchaftl)
        Me.grpBA.Controls.Add(Me.ucbEHSchaft)
        Me.grpBA.Controls.Add(Me.lblSchatz)
        Me.grpBA.Controls.Add(Me.ucbSchaetz)
        Me.grpBA.Controls.Add(Me.lblBHDrund)
        Me.grpBA.Controls.Add(Me.ucbBHDRund)
        Me.grpBA.Controls.Add(Me.lblMessh)
        Me.grpBA.Controls.Add(Me.ucbMessh)
        '
        'lblBA
        '
        Me.lblBA.Location = New System.Drawing.Point(8, 23)
        Me.lblBA.Name = "lblBA"
        Me.lblBA.Size = New System.Drawing.Size(118, 17)
        Me.lblBA.TabIndex = 0
        Me.lblBA.Text = "Baumart :"
        '
        'lblKoll
        '
        Me.lblKoll.Location = New System.Drawing.Point(8, 51)
        Me.lblKoll.Name = "lblKoll"
        Me.lblKoll.Size = New System.Drawing.Size(118, 17)
        Me.lblKoll.TabIndex = 1
        Me.lblKoll.Text = "Kollektiv :"
        '
        'lblSchatz
        '
        Me.lblSchatz.Location = New System.Drawing.Point(8, 219)
        Me.lblSchatz.Name = "lblSchatz"
        Me.lblSchatz.Size = New System.Drawing.Size(118, 17)
        Me.lblSchatz.TabIndex = 2
        Me.lblSchatz.Text = "Schätzart :"
        '
        'lblHoehe
        '
        Me.lblHoehe.Location = New System.Drawing.Point(8, 79)
        Me.lblHoehe.Name = "lblHoehe"
        Me.lblHoehe.Size = New System.Drawing.Size(118, 17)
        Me.lblHoehe.TabIndex = 3
        Me.lblHoehe.Text = "Höhenart :"
        '
        'lblFormigkeit
        '
        Me.lblFormigkeit.Location = New System.Drawing.Point(8, 163)
        Me.lblFormigkeit.Name = "lblFormigkeit"
        Me.lblFormigkeit.Size = New System.Drawing.Size(118, 17)
        Me.lblFormigkeit.TabIndex = 4
        Me.lblFormigkeit.Text = "Formigkeit :"
        '
        'ucbFormigkeit
        '
        Me.ucbFormigkeit.Location = New System.Drawing.Point(128, 160)
        Me.ucbFormigkeit.Name = "ucbFormigkeit"
        Me.ucbFormigkeit.Size = New System.Drawing.Size(190, 22)
        Me.ucbFormigkeit.TabIndex = 5
        '
        'ucbHoeheart
        '
        Me.ucbHoeheart.Location = New System.Drawing.Point(128, 76)
        Me.ucbHoeheart.Name = "ucbHoeheart"
        Me.ucbHoeheart.Size = New System.Drawing.Size(190, 22)
        Me.ucbHoeheart.TabIndex = 6
        '
        'ucbSchaetz
        '
        Me.ucbSchaetz.Location = New System.Drawing.Point(128, 216)
        Me.ucbSchaetz.Name = "ucbSchaetz"
        Me.ucbSchaetz.Size = New System.Drawing.Size(190, 22)
        Me.ucbSchaetz.TabIndex = 7
        '
        'lblMessh
        '
        Me.lblMessh.Location = New System.Drawing.Point(8, 275)
        Me.lblMessh.Name = "lblMessh"
        Me.lblMessh.Size = New System.Drawing.Size(118, 17)
        Me.lblMessh.TabIndex = 8
        Me.lblMessh.Text = "Messhöhe (m) :"
        '
        'lblBHDrund
        '
        Me.lblBHDrund.Location = New System.Drawing.Point(8, 247)
        Me.lblBHDrund.Name = "lblBHDrund"
        Me.lblBHDrund.Size = New System.Drawing.Size(118, 17)
        Me.lblBHDrund.TabIndex = 9
        Me.lblBHDrund.Text = "BHD runden :"
        '
        'ucbBHDRund
        '
        Me.ucbBHDRund.Location = New System.Drawing.Point(128, 244)
        Me.ucbBHDRund.Name = "ucbBHDRund"
        Me.ucbBHDRund.Size = New System.Drawing.Size(190, 22)
        Me.ucbBHDRund.TabIndex = 10
        '
        'ucbBHDBer
        '
        Me.ucbBHDBer.Location = New System.Drawing.Point(120, 76)
        Me.ucbBHDBer.Name = "ucbBHDBer"
        Me.ucbBHDBer.Size = New System.Drawing.Size(134, 22)
        Me.ucbBHDBer.TabIndex = 0
        '
        'lblBHDBereich
        '
        Me.lblBHDBereich.Location = New System.Drawing.Point(8, 79)
        Me.lblBHDBereich.Name = "lblBHDBereich"
        Me.lblBHDBereich.Size = New System.Drawing.Size(110, 17)
        Me.lblBHDBereich.TabIndex = 1
        Me.lblBHDBereich.Text = "BHD-Bereich :"
        '
        'ucbVertbreit
        '
        Me.ucbVertbreit.Location = New System.Drawing.Point(120, 48)
        Me.ucbVertbreit.Name = "ucbVertbreit"
        Me.ucbVertbreit.Size = New System.Drawing.Size(134, 22)
        Me.ucbVertbreit.TabIndex = 2
        '
        'lblBHDVert
        '
        Me.lblBHDVert.Location = New System.Drawing.Point(8, 51)
        Me.lblBHDVert.Name = "lblBHDVert"
        Me.lblBHDVert.Size = New System.Drawing.Size(110, 17)
        Me.lblBHDVert.TabIndex = 3
        Me.lblBHDVert.Text = "Verteilungsbreite :"
        '
        'ucbeBHDvon
        '
        Me.ucbeBHDvon.Location = New System.Drawing.Point(68, 346)
        Me.ucbeBHDvon.Name = "ucbeBHDvon"
        Me.ucbeBHDvon.Size = New System.Drawing.Size(50, 22)
        Me.ucbeBHDvon.TabIndex = 0
        '
        'lblBaumart
        '
        Me.lblBaumart.Location = New System.Drawing.Point(128, 23)
        Me.lblBaumart.Name = "lblBaumart"
        Me.lblBaumart.Size = New System.Drawing.Size(190, 17)
        Me.lblBaumart.TabIndex = 11
        Me.lblBaumart.Text = ""
        '
        'lblKollv
        '
        Me.lblKollv.Location = New System.Drawing.Point(128, 51)
        Me.lblKollv.Name = "lblKollv"
        Me.lblKollv.Size = New System.Drawing.Size(50, 17)
        Me.lblKollv.TabIndex = 12
        Me.lblKollv.Text = "0"
        '
        'grpvorb
        '
        Me.grpvorb.Location = New System.Drawing.Point(344, 134)
        Me.grpvorb.Name = "grpvorb"
        Me.grpvorb.Size = New System.Drawing.Size(262, 134)
        Me.grpvorb.TabIndex = 2
        Me.grpvorb.Text = "BHD-Verteilung"
        Me.grpvorb.Controls.Add(Me.lblmitBHD)
        Me.grpvorb.Controls.Add(Me.nudmBHD)
        Me.grpvorb.Controls.Add(Me.lblBHDVert)
        Me.grpvorb.Controls.Add(Me.ucbVertbreit)
        Me.grpvorb.Controls.Add(Me.lblBHDBereich)
        Me.grpvorb.Controls.Add(Me.ucbBHDBer)
        Me.grpvorb.Controls.Add(Me.lblBHDvon)
        Me.grpvorb.Controls.Add(Me.lblBHDbis)
        '
        'ucbMessh
        '
        Me.ucbMessh.Location = New System.Drawing.Point(128, 272)
        Me.ucbMessh.Name = "ucbMessh"
        Me.ucbMessh.Size = New System.Drawing.Size(80, 22)
        Me.ucbMessh.TabIndex = 13
        '
        'lblvon
        '
        Me.lblvon.Location = New System.Drawing.Point(6, 349)
        Me.lblvon.Name = "lblvon"
        Me.lblvon.Size = New System.Drawing.Size(60, 17)
        Me.lblvon.TabIndex = 1
        Me.lblvon.Text = "BHD von :"
        '
        'lblbis
        '
        Me.lblbis.Location = New System.Drawing.Point(124, 349)
        Me.lblbis.Name = "lblbis"
        Me.lblbis.Size = New System.Drawing.Size(30, 17)
        Me.lblbis.TabIndex = 2
        Me.lblbis.Text = "bis :"
        '
        'ucbeBHDbis
        '
        Me.ucbeBHDbis.Location = New System.Drawing.Point(156, 346)
        Me.ucbeBHDbis.Name = "ucbeBHDbis"
        Me.ucbeBHDbis.Size = New System.Drawing.Size(50, 22)
        Me.ucbeBHDbis.TabIndex = 3
        '
        'grpSchaetz
        '
        Me.grpSchaetz.Location = New System.Drawing.Point(344, 274)
        Me.grpSchaetz.Name = "grpSchaetz"
        Me.grpSchaetz.Size = New System.Drawing.Size(262, 54)
        Me.grpSchaetz.TabIndex = 3
        Me.grpSchaetz.Text = "geschätzter Aushieb"
        Me.grpSchaetz.Visible = False
        Me.grpSchaetz.Controls.Add(Me.nudAushieb)
        Me.grpSchaetz.Controls.Add(Me.ucbEHAusH)
        '
        'ucbEHAusH
        '
        Me.ucbEHAusH.Location = New System.Drawing.Point(104, 22)
        Me.ucbEHAusH.Name = "ucbEHAusH"
        Me.ucbEHAusH.Size = New System.Drawing.Size(150, 22)
        Me.ucbEHAusH.TabIndex = 0
        '
        'grpugr
        '
        Me.grpugr.Location = New System.Drawing.Point(612, 134)
        Me.grpugr.Name = "grpugr"
        Me.grpugr.Size = New System.Drawing.Size(372, 414)
        Me.grpugr.TabIndex = 4
        Me.grpugr.Text = "BHD-Verteilung und Höhen"
        Me.grpugr.Controls.Add(Me.lblBASch)
        Me.grpugr.Controls.Add(Me.ugrBHDVert)
        Me.grpugr.Controls.Add(Me.ugrHoehe)
        Me.grpugr.Controls.Add(Me.lblvon)
        Me.grpugr.Controls.Add(Me.ucbeBHDvon)
        Me.grpugr.Controls.Add(Me.lblbis)
        Me.grpugr.Controls.Add(Me.ucbeBHDbis)
        Me.grpugr.Controls.Add(Me.ucbeStufenbr)
        Me.grpugr.Controls.Add(Me.btnAnlegen)
        '
        'ugrBHDVert
        '
        Me.ugrBHDVert.Location = New System.Drawing.Point(6, 38)
        Me.ugrBHDVert.Name = "ugrBHDVert"
        Me.ugrBHDVert.Size = New System.Drawing.Size(178, 300)
        Me.ugrBHDVert.TabIndex = 4
        Me.ugrBHDVert.Text = "BHD-Verteilung"
        '
        'ugrHoehe
        '
        Me.ugrHoehe.Location = New System.Drawing.Point(188, 38)
        Me.ugrHoehe.Name = "ugrHoehe"
        Me.ugrHoehe.Size = New System.Drawing.Size(178, 300)
        Me.ugrHoehe.TabIndex = 5
        Me.ugrHoehe.Text = "Höhen :"
        '
        'nudmBHD
        '
        Me.nudmBHD.Location = New System.Drawing.Point(120, 20)
        Me.nudmBHD.Name = "nudmBHD"
        Me.nudmBHD.Size = New System.Drawing.Size(80, 20)
        Me.nudmBHD.TabIndex = 4
        Me.nudmBHD.DecimalPlaces = 1
        Me.nudmBHD.Maximum = 100
        '
        'nudMHoehe
        '
        Me.nudMHoehe.Location = New System.Drawing.Point(128, 104)
        Me.nudMHoehe.Name = "nudMHoehe"
        Me.nudMHoehe.Size = New System.Drawing.Size(80, 20)
        Me.nudMHoehe.TabIndex = 14
        Me.nudMHoehe.DecimalPlaces = 1
        Me.nudMHoehe.Maximum = 100
        '
        'lblMHoehe
        '
        Me.lblMHoehe.Location = New System.Drawing.Point(8, 107)
        Me.lblMHoehe.Name = "lblMHoehe"
        Me.lblMHoehe.Size = New System.Drawing.Size(118, 17)
        Me.lblMHoehe.TabIndex = 15
        Me.lblMHoehe.Text = "mittl. Höhe (m) :"
        '
        'ucbBA
        '
        Me.ucbBA.Location = New System.Drawing.Point(128, 20)
        Me.ucbBA.Name = "ucbBA"
        Me.ucbBA.Size = New System.Drawing.Size(190, 22)
        Me.ucbBA.TabIndex = 16
        Me.ucbBA.Visible = False
        '
        'ucbEHSchaft
        '
        Me.ucbEHSchaft.Location = New System.Drawing.Point(204, 188)
        Me.ucbEHSchaft.Name = "ucbEHSchaft"
        Me.ucbEHSchaft.Size = New System.Drawing.Size(114, 22)
        Me.ucbEHSchaft.TabIndex = 17
        '
        'lblmitBHD
        '
        Me.lblmitBHD.Location = New System.Drawing.Point(8, 23)
        Me.lblmitBHD.Name = "lblmitBHD"
        Me.lblmitBHD.Size = New System.Drawing.Size(110, 17)
        Me.lblmitBHD.TabIndex = 5
        Me.lblmitBHD.Text = "mittl. BHD (cm) :"
        '
        'lblstufe
        '
        Me.lblstufe.Location = New System.Drawing.Point(8, 135)
        Me.lblstufe.Name = "lblstufe"
        Me.lblstufe.Size = New System.Drawing.Size(118, 17)
        Me.lblstufe.TabIndex = 18
        Me.lblstufe.Text = "Höhenstufe :"
        '
        'ucbHoehest
        '
        Me.ucbHoehest.Location = New System.Drawing.Point(128, 132)
        Me.ucbHoehest.Name = "ucbHoehest"
        Me.ucbHoehest.Size = New System.Drawing.Size(190, 22)
        Me.ucbHoehest.TabIndex = 19
        '
        'btnAnlegen
        '
        Me.btnAnlegen.Location = New System.Drawing.Point(258, 344)
        Me.btnAnlegen.Name = "btnAnlegen"
        Me.btnAnlegen.Size = New System.Drawing.Size(108, 26)
        Me.btnAnlegen.TabIndex = 6
        Me.btnAnlegen.Text = "Stufen anlegen"
        '
        'lblBASch
        '
        Me.lblBASch.Location = New System.Drawing.Point(6, 19)
        Me.lblBASch.Name = "lblBASch"
        Me.lblBASch.Size = New System.Drawing.Size(360, 17)
        Me.lblBASch.TabIndex = 7
        Me.lblBASch.Text = ""
        '
        'nudSchaftl
        '
        Me.nudSchaftl.Location = New System.Drawing.Point(128, 188)
        Me.nudSchaftl.Name = "nudSchaftl"
        Me.nudSchaftl.Size = New System.Drawing.Size(70, 20)
        Me.nudSchaftl.TabIndex = 20
        Me.nudSchaftl.DecimalPlaces = 1
        Me.nudSchaftl.Maximum = 100
        '
        'nudAushieb
        '
        Me.nudAushieb.Location = New System.Drawing.Point(8, 22)
        Me.nudAushieb.Name = "nudAushieb"
        Me.nudAushieb.Size = New System.Drawing.Size(90, 20)
        Me.nudAushieb.TabIndex = 1
        Me.nudAushieb.DecimalPlaces = 1
        Me.nudAushieb.Maximum = 1000000
        '
        'btnSelVorK
        '
        Me.btnSelVorK.Location = New System.Drawing.Point(128, 662)
        Me.btnSelVorK.Name = "btnSelVorK"
        Me.btnSelVorK.Size = New System.Drawing.Size(120, 26)
        Me.btnSelVorK.TabIndex = 11
        Me.btnSelVorK.Text = "Hieb &auswählen"
        '
        'btnworkVork
        '
        Me.btnworkVork.Location = New System.Drawing.Point(700, 36)
        Me.btnworkVork.Name = "btnworkVork"
        Me.btnworkVork.Size = New System.Drawing.Size(95, 26)
        Me.btnworkVork.TabIndex = 10
        Me.btnworkVork.Text = "   &bearbeiten"
        '
        'btnclearVork
        '
        Me.btnclearVork.Location = New System.Drawing.Point(800, 36)
        Me.btnclearVork.Name = "btnclearVork"
        Me.btnclearVork.Size = New System.Drawing.Size(95, 26)
        Me.btnclearVork.TabIndex = 11
        Me.btnclearVork.Text = "Zu&rücksetzen"
        '
        'grpMess
        '
        Me.grpMess.Location = New System.Drawing.Point(344, 334)
        Me.grpMess.Name = "grpMess"
        Me.grpMess.Size = New System.Drawing.Size(262, 48)
        Me.grpMess.TabIndex = 5
        Me.grpMess.Text = "Messung"
        Me.grpMess.Visible = False
        Me.grpMess.Controls.Add(Me.lblKolln)
        '
        'btnSavetbpgBHD
        '
        Me.btnSavetbpgBHD.Location = New System.Drawing.Point(852, 8)
        Me.btnSavetbpgBHD.Name = "btnSavetbpgBHD"
        Me.btnSavetbpgBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnSavetbpgBHD.TabIndex = 6
        Me.btnSavetbpgBHD.Text = "&Speichern"
        '
        'lblSchaft
        '
        Me.lblSchaft.Location = New System.Drawing.Point(8, 191)
        Me.lblSchaft.Name = "lblSchaft"
        Me.lblSchaft.Size = New System.Drawing.Size(118, 17)
        Me.lblSchaft.TabIndex = 21
        Me.lblSchaft.Text = "astfr. Schaftlänge :"
        '
        'btnNewtbpgBHD
        '
        Me.btnNewtbpgBHD.Location = New System.Drawing.Point(716, 8)
        Me.btnNewtbpgBHD.Name = "btnNewtbpgBHD"
        Me.btnNewtbpgBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnNewtbpgBHD.TabIndex = 7
        Me.btnNewtbpgBHD.Text = "&Neu"
        '
        'btnDeltbpgBHD
        '
        Me.btnDeltbpgBHD.Location = New System.Drawing.Point(716, 38)
        Me.btnDeltbpgBHD.Name = "btnDeltbpgBHD"
        Me.btnDeltbpgBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnDeltbpgBHD.TabIndex = 8
        Me.btnDeltbpgBHD.Text = "Baumart löschen"
        '
        'nudHbsfl
        '
        Me.nudHbsfl.Location = New System.Drawing.Point(140, 78)
        Me.nudHbsfl.Name = "nudHbsfl"
        Me.nudHbsfl.Size = New System.Drawing.Size(90, 20)
        Me.nudHbsfl.TabIndex = 0
        Me.nudHbsfl.DecimalPlaces = 2
        Me.nudHbsfl.Maximum = 100000
        '
        'lblHbsfl
        '
        Me.lblHbsfl.Location = New System.Drawing.Point(10, 81)
        Me.lblHbsfl.Name = "lblHbsfl"
        Me.lblHbsfl.Size = New System.Drawing.Size(128, 17)
        Me.lblHbsfl.TabIndex = 1
        Me.lblHbsfl.Text = "Hiebsfläche :"
        '
        'lblha2
        '
        Me.lblha2.Location = New System.Drawing.Point(236, 81)
        Me.lblha2.Name = "lblha2"
        Me.lblha2.Size = New System.Drawing.Size(30, 17)
        Me.lblha2.TabIndex = 2
        Me.lblha2.Text = "ha"
        '
        'lblBHDbis
        '
        Me.lblBHDbis.Location = New System.Drawing.Point(176, 107)
        Me.lblBHDbis.Name = "lblBHDbis"
        Me.lblBHDbis.Size = New System.Drawing.Size(50, 17)
        Me.lblBHDbis.TabIndex = 6
        Me.lblBHDbis.Text = ""
        '
        'lblBHDvon
        '
        Me.lblBHDvon.Location = New System.Drawing.Point(120, 107)
        Me.lblBHDvon.Name = "lblBHDvon"
        Me.lblBHDvon.Size = New System.Drawing.Size(50, 17)
        Me.lblBHDvon.TabIndex = 7
        Me.lblBHDvon.Text = ""
        '
        'ucbKoll
        '
        Me.ucbKoll.Location = New System.Drawing.Point(128, 48)
        Me.ucbKoll.Name = "ucbKoll"
        Me.ucbKoll.Size = New System.Drawing.Size(50, 22)
        Me.ucbKoll.SyncWithCurrencyManager = True
        Me.ucbKoll.TabIndex = 22
        Me.ucbKoll.Visible = False
        '
        'btntoggleVork
        '
        Me.btntoggleVork.Location = New System.Drawing.Point(4, 662)
        Me.btntoggleVork.Name = "btntoggleVork"
        Me.btntoggleVork.Size = New System.Drawing.Size(120, 26)
        Me.btntoggleVork.TabIndex = 12
        Me.btntoggleVork.Text = "Fehlerliste"
        '
        'ucbeStufenbr
        '
        Me.ucbeStufenbr.Location = New System.Drawing.Point(212, 346)
        Me.ucbeStufenbr.Name = "ucbeStufenbr"
        Me.ucbeStufenbr.Size = New System.Drawing.Size(40, 22)
        Me.ucbeStufenbr.TabIndex = 8
        '
        'grpTeilkoll
        '
        Me.grpTeilkoll.Location = New System.Drawing.Point(8, 324)
        Me.grpTeilkoll.Name = "grpTeilkoll"
        Me.grpTeilkoll.Size = New System.Drawing.Size(560, 170)
        Me.grpTeilkoll.TabIndex = 0
        Me.grpTeilkoll.Text = "Teilkollektive Stammholz"
        Me.grpTeilkoll.Controls.Add(Me.lblTeilk)
        Me.grpTeilkoll.Controls.Add(Me.lblGutPr1)
        Me.grpTeilkoll.Controls.Add(Me.lblGut1)
        Me.grpTeilkoll.Controls.Add(Me.lbllang1)
        Me.grpTeilkoll.Controls.Add(Me.lblgut2)
        Me.grpTeilkoll.Controls.Add(Me.lblLang2)
        Me.grpTeilkoll.Controls.Add(Me.lblGut3)
        Me.grpTeilkoll.Controls.Add(Me.lbln1)
        Me.grpTeilkoll.Controls.Add(Me.ucbePr1)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut11)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang11)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut12)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang12)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut13)
        Me.grpTeilkoll.Controls.Add(Me.lbln2)
        Me.grpTeilkoll.Controls.Add(Me.ucbePr2)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut21)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang21)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut22)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang22)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut23)
        Me.grpTeilkoll.Controls.Add(Me.lbln3)
        Me.grpTeilkoll.Controls.Add(Me.ucbePr3)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut31)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang31)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut32)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang32)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut33)
        Me.grpTeilkoll.Controls.Add(Me.lbln4)
        Me.grpTeilkoll.Controls.Add(Me.ucbePr4)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut41)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang41)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut42)
        Me.grpTeilkoll.Controls.Add(Me.ucbelang42)
        Me.grpTeilkoll.Controls.Add(Me.ucbgut43)
        '
        'btndelBHD
        '
        Me.btndelBHD.Location = New System.Drawing.Point(892, 158)
        Me.btndelBHD.Name = "btndelBHD"
        Me.btndelBHD.Size = New System.Drawing.Size(92, 26)
        Me.btndelBHD.TabIndex = 1
        Me.btndelBHD.Text = "Stufe löschen"
        '
        'btnnewBHD
        '
        Me.btnnewBHD.Location = New System.Drawing.Point(796, 158)
        Me.btnnewBHD.Name = "btnnewBHD"
        Me.btnnewBHD.Size = New System.Drawing.Size(92, 26)
        Me.btnnewBHD.TabIndex = 2
        Me.btnnewBHD.Text = "Neue Stufe"
        '
        'ucbelang11
        '
        Me.ucbelang11.Location = New System.Drawing.Point(210, 44)
        Me.ucbelang11.Name = "ucbelang11"
        Me.ucbelang11.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang11.TabIndex = 0
        '
        'ucbelang12
        '
        Me.ucbelang12.Location = New System.Drawing.Point(380, 44)
        Me.ucbelang12.Name = "ucbelang12"
        Me.ucbelang12.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang12.TabIndex = 1
        '
        'ucbgut12
        '
        Me.ucbgut12.Location = New System.Drawing.Point(290, 44)
        Me.ucbgut12.Name = "ucbgut12"
        Me.ucbgut12.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut12.TabIndex = 2
        Me.ucbgut12.DisplayMember = "Guete"
        Me.ucbgut12.ValueMember = "IDGuete"
        '
        'ucbgut11
        '
        Me.ucbgut11.Location = New System.Drawing.Point(120, 44)
        Me.ucbgut11.Name = "ucbgut11"
        Me.ucbgut11.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut11.TabIndex = 3
        Me.ucbgut11.DisplayMember = "Guete"
        Me.ucbgut11.ValueMember = "IDGuete"
        '
        'ucbgut13
        '
        Me.ucbgut13.Location = New System.Drawing.Point(460, 44)
        Me.ucbgut13.Name = "ucbgut13"
        Me.ucbgut13.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut13.TabIndex = 4
        Me.ucbgut13.DisplayMember = "Guete"
        Me.ucbgut13.ValueMember = "IDGuete"
        '
        'ucbePr1
        '
        Me.ucbePr1.Location = New System.Drawing.Point(40, 44)
        Me.ucbePr1.Name = "ucbePr1"
        Me.ucbePr1.Size = New System.Drawing.Size(70, 22)
        Me.ucbePr1.TabIndex = 5
        '
        'lblLang2
        '
        Me.lblLang2.Location = New System.Drawing.Point(380, 21)
        Me.lblLang2.Name = "lblLang2"
        Me.lblLang2.Size = New System.Drawing.Size(80, 17)
        Me.lblLang2.TabIndex = 6
        Me.lblLang2.Text = "Länge (m) :"
        '
        'lblGut3
        '
        Me.lblGut3.Location = New System.Drawing.Point(460, 21)
        Me.lblGut3.Name = "lblGut3"
        Me.lblGut3.Size = New System.Drawing.Size(80, 17)
        Me.lblGut3.TabIndex = 7
        Me.lblGut3.Text = "Güte 3"
        '
        'lblgut2
        '
        Me.lblgut2.Location = New System.Drawing.Point(290, 21)
        Me.lblgut2.Name = "lblgut2"
        Me.lblgut2.Size = New System.Drawing.Size(80, 17)
        Me.lblgut2.TabIndex = 8
        Me.lblgut2.Text = "Güte 2"
        '
        'lblGutPr1
        '
        Me.lblGutPr1.Location = New System.Drawing.Point(40, 21)
        Me.lblGutPr1.Name = "lblGutPr1"
        Me.lblGutPr1.Size = New System.Drawing.Size(80, 17)
        Me.lblGutPr1.TabIndex = 9
        Me.lblGutPr1.Text = "Anteil (%)"
        '
        'lblGut1
        '
        Me.lblGut1.Location = New System.Drawing.Point(120, 21)
        Me.lblGut1.Name = "lblGut1"
        Me.lblGut1.Size = New System.Drawing.Size(80, 17)
        Me.lblGut1.TabIndex = 10
        Me.lblGut1.Text = "Güte 1"
        '
        'lbllang1
        '
        Me.lbllang1.Location = New System.Drawing.Point(210, 21)
        Me.lbllang1.Name = "lbllang1"
        Me.lbllang1.Size = New System.Drawing.Size(80, 17)
        Me.lbllang1.TabIndex = 11
        Me.lbllang1.Text = "Länge (m) :"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(576, 520)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 20)
        Me.Label14.TabIndex = 3
        Me.Label14.Visible = False
        '
        'cbK
        '
        Me.cbK.Location = New System.Drawing.Point(8, 44)
        Me.cbK.Name = "cbK"
        Me.cbK.Size = New System.Drawing.Size(20, 20)
        Me.cbK.TabIndex = 0
        '
        'lblK
        '
        Me.lblK.Location = New System.Drawing.Point(30, 47)
        Me.lblK.Name = "lblK"
        Me.lblK.Size = New System.Drawing.Size(130, 17)
        Me.lblK.TabIndex = 1
        Me.lblK.Text = "Kranlänge Baum"
        '
        'cbB
        '
        Me.cbB.Location = New System.Drawing.Point(8, 20)
        Me.cbB.Name = "cbB"
        Me.cbB.Size = New System.Drawing.Size(20, 20)
        Me.cbB.TabIndex = 2
        '
        'lblB
        '
        Me.lblB.Location = New System.Drawing.Point(30, 23)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(130, 17)
        Me.lblB.TabIndex = 3
        Me.lblB.Text = "Baumfallende"
        '
        'lblNbLb
        '
        Me.lblNbLb.Location = New System.Drawing.Point(334, 23)
        Me.lblNbLb.Name = "lblNbLb"
        Me.lblNbLb.Size = New System.Drawing.Size(30, 17)
        Me.lblNbLb.TabIndex = 0
        Me.lblNbLb.Text = "1"
        '
        'txtSorti
        '
        Me.txtSorti.Location = New System.Drawing.Point(76, 48)
        Me.txtSorti.Name = "txtSorti"
        Me.txtSorti.Size = New System.Drawing.Size(290, 20)
        Me.txtSorti.TabIndex = 1
        '
        'lblSorti
        '
        Me.lblSorti.Location = New System.Drawing.Point(8, 51)
        Me.lblSorti.Name = "lblSorti"
        Me.lblSorti.Size = New System.Drawing.Size(66, 17)
        Me.lblSorti.TabIndex = 2
        Me.lblSorti.Text = "Sortiment :"
        '
        'lblHKSLos
        '
        Me.lblHKSLos.Location = New System.Drawing.Point(370, 51)
        Me.lblHKSLos.Name = "lblHKSLos"
        Me.lblHKSLos.Size = New System.Drawing.Size(80, 17)
        Me.lblHKSLos.TabIndex = 3
        Me.lblHKSLos.Text = "HKS-Sorte :"
        '
        'lblLos
        '
        Me.lblLos.Location = New System.Drawing.Point(370, 23)
        Me.lblLos.Name = "lblLos"
        Me.lblLos.Size = New System.Drawing.Size(52, 17)
        Me.lblLos.TabIndex = 4
        Me.lblLos.Text = "Los-Nr. :"
        '
        'ucbBaLos
        '
        Me.ucbBaLos.Location = New System.Drawing.Point(70, 20)
        Me.ucbBaLos.Name = "ucbBaLos"
        Me.ucbBaLos.Size = New System.Drawing.Size(160, 22)
        Me.ucbBaLos.TabIndex = 5
        '
        'lblBaLos
        '
        Me.lblBaLos.Location = New System.Drawing.Point(8, 23)
        Me.lblBaLos.Name = "lblBaLos"
        Me.lblBaLos.Size = New System.Drawing.Size(62, 17)
        Me.lblBaLos.TabIndex = 6
        Me.lblBaLos.Text = "Baumart :"
        '
        'ucbeLos
        '
        Me.ucbeLos.Location = New System.Drawing.Point(424, 20)
        Me.ucbeLos.Name = "ucbeLos"
        Me.ucbeLos.Size = New System.Drawing.Size(60, 22)
        Me.ucbeLos.TabIndex = 7
        Me.ucbeLos.Visible = False
        '
        'btnPrinttbpgvorLos
        '
        Me.btnPrinttbpgvorLos.Location = New System.Drawing.Point(880, 128)
        Me.btnPrinttbpgvorLos.Name = "btnPrinttbpgvorLos"
        Me.btnPrinttbpgvorLos.Size = New System.Drawing.Size(100, 26)
        Me.btnPrinttbpgvorLos.TabIndex = 0
        Me.btnPrinttbpgvorLos.Text = "&Drucken"
        '
        'btnExceltbpgvorLos
        '
        Me.btnExceltbpgvorLos.Location = New System.Drawing.Point(880, 98)
        Me.btnExceltbpgvorLos.Name = "btnExceltbpgvorLos"
        Me.btnExceltbpgvorLos.Size = New System.Drawing.Size(100, 26)
        Me.btnExceltbpgvorLos.TabIndex = 1
        Me.btnExceltbpgvorLos.Text = "&Excel"
        '
        'btnDeltbpgvorLos
        '
        Me.btnDeltbpgvorLos.Location = New System.Drawing.Point(880, 68)
        Me.btnDeltbpgvorLos.Name = "btnDeltbpgvorLos"
        Me.btnDeltbpgvorLos.Size = New System.Drawing.Size(100, 26)
        Me.btnDeltbpgvorLos.TabIndex = 2
        Me.btnDeltbpgvorLos.Text = "&Löschen"
        '
        'btnNewtbpgvorLos
        '
        Me.btnNewtbpgvorLos.Location = New System.Drawing.Point(880, 8)
        Me.btnNewtbpgvorLos.Name = "btnNewtbpgvorLos"
        Me.btnNewtbpgvorLos.Size = New System.Drawing.Size(100, 26)
        Me.btnNewtbpgvorLos.TabIndex = 3
        Me.btnNewtbpgvorLos.Text = "&Neu"
        '
        'btnSavetbpgvorLos
        '
        Me.btnSavetbpgvorLos.Location = New System.Drawing.Point(880, 38)
        Me.btnSavetbpgvorLos.Name = "btnSavetbpgvorLos"
        Me.btnSavetbpgvorLos.Size = New System.Drawing.Size(100, 26)
        Me.btnSavetbpgvorLos.TabIndex = 4
        Me.btnSavetbpgvorLos.Text = "&Speichern"
        '
        'grpLange
        '
        Me.grpLange.Location = New System.Drawing.Point(244, 16)
        Me.grpLange.Name = "grpLange"
        Me.grpLange.Size = New System.Drawing.Size(330, 184)
        Me.grpLange.TabIndex = 0
        Me.grpLange.Text = "Länge"
        Me.grpLange.Controls.Add(Me.cbB)
        Me.grpLange.Controls.Add(Me.lblB)
        Me.grpLange.Controls.Add(Me.cbK)
        Me.grpLange.Controls.Add(Me.lblK)
        Me.grpLange.Controls.Add(Me.grpIL)
        Me.grpLange.Controls.Add(Me.lbllangmin)
        Me.grpLange.Controls.Add(Me.ucbeLMin)
        Me.grpLange.Controls.Add(Me.lbllgm1)
        Me.grpLange.Controls.Add(Me.lbllangmax)
        Me.grpLange.Controls.Add(Me.ucbeLMax)
        Me.grpLange.Controls.Add(Me.lbllgm2)
        Me.grpLange.Controls.Add(Me.lblRund)
        Me.grpLange.Controls.Add(Me.ucbRund)
        Me.grpLange.Controls.Add(Me.lbllgm3)
        Me.grpLange.Controls.Add(Me.PictureBox4)
        Me.grpLange.Controls.Add(Me.lblZugabe)
        Me.grpLange.Controls.Add(Me.ucbLaeZu)
        Me.grpLange.Controls.Add(Me.ucbeueberm)
        Me.grpLange.Controls.Add(Me.lblEH)
        Me.grpLange.Controls.Add(Me.lblEHNr)
        Me.grpLange.Controls.Add(Me.lblzugmin)
        Me.grpLange.Controls.Add(Me.uneLZugMincm)
        Me.grpLange.Controls.Add(Me.lblZmincm)
        '
        'lblZugabe
        '
        Me.lblZugabe.Location = New System.Drawing.Point(8, 159)
        Me.lblZugabe.Name = "lblZugabe"
        Me.lblZugabe.Size = New System.Drawing.Size(90, 17)
        Me.lblZugabe.TabIndex = 4
        Me.lblZugabe.Text = "Zugabe"
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(200, 72)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(120, 78)
        Me.PictureBox4.TabIndex = 5
        '
        'lblzugmin
        '
        Me.lblzugmin.Location = New System.Drawing.Point(212, 159)
        Me.lblzugmin.Name = "lblzugmin"
        Me.lblzugmin.Size = New System.Drawing.Size(32, 17)
        Me.lblzugmin.TabIndex = 6
        Me.lblzugmin.Text = "min :"
        '
        'ucbeLMin
        '
        Me.ucbeLMin.Location = New System.Drawing.Point(100, 72)
        Me.ucbeLMin.Name = "ucbeLMin"
        Me.ucbeLMin.Size = New System.Drawing.Size(60, 22)
        Me.ucbeLMin.TabIndex = 7
        '
        'ucbeLMax
        '
        Me.ucbeLMax.Location = New System.Drawing.Point(100, 100)
        Me.ucbeLMax.Name = "ucbeLMax"
        Me.ucbeLMax.Size = New System.Drawing.Size(60, 22)
        Me.ucbeLMax.TabIndex = 8
        '
        'lbllangmax
        '
        Me.lbllangmax.Location = New System.Drawing.Point(8, 103)
        Me.lbllangmax.Name = "lbllangmax"
        Me.lbllangmax.Size = New System.Drawing.Size(90, 17)
        Me.lbllangmax.TabIndex = 9
        Me.lbllangmax.Text = "Länge max :"
        '
        'lbllangmin
        '
        Me.lbllangmin.Location = New System.Drawing.Point(8, 75)
        Me.lbllangmin.Name = "lbllangmin"
        Me.lbllangmin.Size = New System.Drawing.Size(90, 17)
        Me.lbllangmin.TabIndex = 10
        Me.lbllangmin.Text = "Länge min :"
        '
        'lblRund
        '
        Me.lblRund.Location = New System.Drawing.Point(8, 131)
        Me.lblRund.Name = "lblRund"
        Me.lblRund.Size = New System.Drawing.Size(90, 17)
        Me.lblRund.TabIndex = 11
        Me.lblRund.Text = "Rundung :"
        '
        'ucbRund
        '
        Me.ucbRund.Location = New System.Drawing.Point(100, 128)
        Me.ucbRund.Name = "ucbRund"
        Me.ucbRund.Size = New System.Drawing.Size(60, 22)
        Me.ucbRund.TabIndex = 12
        '
        'ucbLaeZu
        '
        Me.ucbLaeZu.Location = New System.Drawing.Point(100, 156)
        Me.ucbLaeZu.Name = "ucbLaeZu"
        Me.ucbLaeZu.Size = New System.Drawing.Size(60, 22)
        Me.ucbLaeZu.TabIndex = 13
        '
        'ucbeueberm
        '
        Me.ucbeueberm.Location = New System.Drawing.Point(100, 156)
        Me.ucbeueberm.Name = "ucbeueberm"
        Me.ucbeueberm.Size = New System.Drawing.Size(60, 22)
        Me.ucbeueberm.TabIndex = 14
        Me.ucbeueberm.Visible = False
        '
        'lblEH
        '
        Me.lblEH.Location = New System.Drawing.Point(164, 159)
        Me.lblEH.Name = "lblEH"
        Me.lblEH.Size = New System.Drawing.Size(30, 17)
        Me.lblEH.TabIndex = 15
        Me.lblEH.Text = "%"
        '
        'uneLZugMincm
        '
        Me.uneLZugMincm.Location = New System.Drawing.Point(246, 156)
        Me.uneLZugMincm.Name = "uneLZugMincm"
        Me.uneLZugMincm.Size = New System.Drawing.Size(50, 22)
        Me.uneLZugMincm.TabIndex = 16
        '
        'lblZmincm
        '
        Me.lblZmincm.Location = New System.Drawing.Point(298, 159)
        Me.lblZmincm.Name = "lblZmincm"
        Me.lblZmincm.Size = New System.Drawing.Size(26, 17)
        Me.lblZmincm.TabIndex = 17
        Me.lblZmincm.Text = "cm"
        '
        'ucbeBHDmax
        '
        Me.ucbeBHDmax.Location = New System.Drawing.Point(242, 20)
        Me.ucbeBHDmax.Name = "ucbeBHDmax"
        Me.ucbeBHDmax.Size = New System.Drawing.Size(70, 22)
        Me.ucbeBHDmax.TabIndex = 0
        '
        'ucbeBHDmin
        '
        Me.ucbeBHDmin.Location = New System.Drawing.Point(132, 20)
        Me.ucbeBHDmin.Name = "ucbeBHDmin"
        Me.ucbeBHDmin.Size = New System.Drawing.Size(70, 22)
        Me.ucbeBHDmin.TabIndex = 1
        '
        'ucbeVolmin
        '
        Me.ucbeVolmin.Location = New System.Drawing.Point(132, 48)
        Me.ucbeVolmin.Name = "ucbeVolmin"
        Me.ucbeVolmin.Size = New System.Drawing.Size(70, 22)
        Me.ucbeVolmin.TabIndex = 2
        '
        'grpKennLos
        '
        Me.grpKennLos.Location = New System.Drawing.Point(8, 164)
        Me.grpKennLos.Name = "grpKennLos"
        Me.grpKennLos.Size = New System.Drawing.Size(976, 78)
        Me.grpKennLos.TabIndex = 5
        Me.grpKennLos.Text = "Los"
        Me.grpKennLos.Controls.Add(Me.lblBaLos)
        Me.grpKennLos.Controls.Add(Me.ucbBaLos)
        Me.grpKennLos.Controls.Add(Me.lblKollektiv)
        Me.grpKennLos.Controls.Add(Me.lblKollNr)
        Me.grpKennLos.Controls.Add(Me.lblNbLb)
        Me.grpKennLos.Controls.Add(Me.lblLos)
        Me.grpKennLos.Controls.Add(Me.lbllosNr)
        Me.grpKennLos.Controls.Add(Me.ucbeLos)
        Me.grpKennLos.Controls.Add(Me.Label4)
        Me.grpKennLos.Controls.Add(Me.ucbePrio)
        Me.grpKennLos.Controls.Add(Me.lblSorti)
        Me.grpKennLos.Controls.Add(Me.txtSorti)
        Me.grpKennLos.Controls.Add(Me.lblHKSLos)
        Me.grpKennLos.Controls.Add(Me.ucbHKSSort)
        '
        'grpGuete
        '
        Me.grpGuete.Location = New System.Drawing.Point(8, 16)
        Me.grpGuete.Name = "grpGuete"
        Me.grpGuete.Size = New System.Drawing.Size(230, 132)
        Me.grpGuete.TabIndex = 1
        Me.grpGuete.Text = "Güte"
        Me.grpGuete.Controls.Add(Me.lbllgutv)
        Me.grpGuete.Controls.Add(Me.ucbgutvIL)
        Me.grpGuete.Controls.Add(Me.ucbgutvSTH)
        Me.grpGuete.Controls.Add(Me.lbllgutb)
        Me.grpGuete.Controls.Add(Me.ucbgutbIL)
        Me.grpGuete.Controls.Add(Me.ucbgutbSTH)
        Me.grpGuete.Controls.Add(Me.lblgutn)
        Me.grpGuete.Controls.Add(Me.ucbgutnSTH)
        Me.grpGuete.Controls.Add(Me.cbKlamm)
        Me.grpGuete.Controls.Add(Me.lblKlamm)
        '
        'ucbgutvSTH
        '
        Me.ucbgutvSTH.Location = New System.Drawing.Point(100, 20)
        Me.ucbgutvSTH.Name = "ucbgutvSTH"
        Me.ucbgutvSTH.Size = New System.Drawing.Size(120, 22)
        Me.ucbgutvSTH.TabIndex = 0
        '
        'ucbgutbSTH
        '
        Me.ucbgutbSTH.Location = New System.Drawing.Point(100, 48)
        Me.ucbgutbSTH.Name = "ucbgutbSTH"
        Me.ucbgutbSTH.Size = New System.Drawing.Size(120, 22)
        Me.ucbgutbSTH.TabIndex = 1
        '
        'ucbgutnSTH
        '
        Me.ucbgutnSTH.Location = New System.Drawing.Point(100, 76)
        Me.ucbgutnSTH.Name = "ucbgutnSTH"
        Me.ucbgutnSTH.Size = New System.Drawing.Size(120, 22)
        Me.ucbgutnSTH.TabIndex = 2
        '
        'ucbgutvIL
        '
        Me.ucbgutvIL.Location = New System.Drawing.Point(100, 20)
        Me.ucbgutvIL.Name = "ucbgutvIL"
        Me.ucbgutvIL.Size = New System.Drawing.Size(120, 22)
        Me.ucbgutvIL.TabIndex = 3
        Me.ucbgutvIL.Visible = False
        '
        'ucbgutbIL
        '
        Me.ucbgutbIL.Location = New System.Drawing.Point(100, 48)
        Me.ucbgutbIL.Name = "ucbgutbIL"
        Me.ucbgutbIL.Size = New System.Drawing.Size(120, 22)
        Me.ucbgutbIL.TabIndex = 4
        Me.ucbgutbIL.Visible = False
        '
        'cbKlamm
        '
        Me.cbKlamm.Location = New System.Drawing.Point(8, 104)
        Me.cbKlamm.Name = "cbKlamm"
        Me.cbKlamm.Size = New System.Drawing.Size(20, 20)
        Me.cbKlamm.TabIndex = 5
        '
        'lblKlamm
        '
        Me.lblKlamm.Location = New System.Drawing.Point(30, 107)
        Me.lblKlamm.Name = "lblKlamm"
        Me.lblKlamm.Size = New System.Drawing.Size(190, 17)
        Me.lblKlamm.TabIndex = 6
        Me.lblKlamm.Text = "Klammerstamm"
        '
        'lbllgutb
        '
        Me.lbllgutb.Location = New System.Drawing.Point(8, 51)
        Me.lbllgutb.Name = "lbllgutb"
        Me.lbllgutb.Size = New System.Drawing.Size(90, 17)
        Me.lbllgutb.TabIndex = 7
        Me.lbllgutb.Text = "Güte bis :"
        '
        'lbllgutv
        '
        Me.lbllgutv.Location = New System.Drawing.Point(8, 23)
        Me.lbllgutv.Name = "lbllgutv"
        Me.lbllgutv.Size = New System.Drawing.Size(90, 17)
        Me.lbllgutv.TabIndex = 8
        Me.lbllgutv.Text = "Güte von :"
        '
        'ucbHKSSort
        '
        Me.ucbHKSSort.Location = New System.Drawing.Point(454, 48)
        Me.ucbHKSSort.Name = "ucbHKSSort"
        Me.ucbHKSSort.Size = New System.Drawing.Size(160, 22)
        Me.ucbHKSSort.TabIndex = 8
        '
        'lblgutn
        '
        Me.lblgutn.Location = New System.Drawing.Point(8, 79)
        Me.lblgutn.Name = "lblgutn"
        Me.lblgutn.Size = New System.Drawing.Size(90, 17)
        Me.lblgutn.TabIndex = 9
        Me.lblgutn.Text = "Baumfallende :"
        '
        'lblBgrmin
        '
        Me.lblBgrmin.Location = New System.Drawing.Point(100, 23)
        Me.lblBgrmin.Name = "lblBgrmin"
        Me.lblBgrmin.Size = New System.Drawing.Size(30, 17)
        Me.lblBgrmin.TabIndex = 3
        Me.lblBgrmin.Text = "min"
        '
        'lblBgrmax
        '
        Me.lblBgrmax.Location = New System.Drawing.Point(210, 23)
        Me.lblBgrmax.Name = "lblBgrmax"
        Me.lblBgrmax.Size = New System.Drawing.Size(30, 17)
        Me.lblBgrmax.TabIndex = 4
        Me.lblBgrmax.Text = "max"
        '
        'lblBgrBHD
        '
        Me.lblBgrBHD.Location = New System.Drawing.Point(8, 23)
        Me.lblBgrBHD.Name = "lblBgrBHD"
        Me.lblBgrBHD.Size = New System.Drawing.Size(90, 17)
        Me.lblBgrBHD.TabIndex = 5
        Me.lblBgrBHD.Text = "BHD (cm) :"
        '
        'lbllgm2
        '
        Me.lbllgm2.Location = New System.Drawing.Point(164, 103)
        Me.lbllgm2.Name = "lbllgm2"
        Me.lbllgm2.Size = New System.Drawing.Size(20, 17)
        Me.lbllgm2.TabIndex = 18
        Me.lbllgm2.Text = "m"
        '
        'lbllgm3
        '
        Me.lbllgm3.Location = New System.Drawing.Point(164, 131)
        Me.lbllgm3.Name = "lbllgm3"
        Me.lbllgm3.Size = New System.Drawing.Size(20, 17)
        Me.lbllgm3.TabIndex = 19
        Me.lbllgm3.Text = "m"
        '
        'lbllgm1
        '
        Me.lbllgm1.Location = New System.Drawing.Point(164, 75)
        Me.lbllgm1.Name = "lbllgm1"
        Me.lbllgm1.Size = New System.Drawing.Size(20, 17)
        Me.lbllgm1.TabIndex = 20
        Me.lbllgm1.Text = "m"
        '
        'lblMdmax
        '
        Me.lblMdmax.Location = New System.Drawing.Point(210, 49)
        Me.lblMdmax.Name = "lblMdmax"
        Me.lblMdmax.Size = New System.Drawing.Size(30, 17)
        Me.lblMdmax.TabIndex = 0
        Me.lblMdmax.Text = "max"
        '
        'lblMdmin
        '
        Me.lblMdmin.Location = New System.Drawing.Point(100, 49)
        Me.lblMdmin.Name = "lblMdmin"
        Me.lblMdmin.Size = New System.Drawing.Size(30, 17)
        Me.lblMdmin.TabIndex = 1
        Me.lblMdmin.Text = "min"
        '
        'uddEHbegr
        '
        Me.uddEHbegr.Location = New System.Drawing.Point(0, 0)
        Me.uddEHbegr.Name = "uddEHbegr"
        Me.uddEHbegr.Size = New System.Drawing.Size(200, 100)
        Me.uddEHbegr.TabIndex = 13
        Me.uddEHbegr.Visible = False
        '
        'btnNewVork
        '
        Me.btnNewVork.Location = New System.Drawing.Point(700, 6)
        Me.btnNewVork.Name = "btnNewVork"
        Me.btnNewVork.Size = New System.Drawing.Size(95, 26)
        Me.btnNewVork.TabIndex = 12
        Me.btnNewVork.Text = "&Neu"
        '
        'btncopyVork
        '
        Me.btncopyVork.Location = New System.Drawing.Point(800, 6)
        Me.btncopyVork.Name = "btncopyVork"
        Me.btncopyVork.Size = New System.Drawing.Size(95, 26)
        Me.btncopyVork.TabIndex = 13
        Me.btncopyVork.Text = "&Kopieren"
        '
        'uceHieb
        '
        Me.uceHieb.Location = New System.Drawing.Point(50, 38)
        Me.uceHieb.Name = "uceHieb"
        Me.uceHieb.Size = New System.Drawing.Size(340, 22)
        Me.uceHieb.TabIndex = 14
        Me.uceHieb.Visible = False
        '
        'txtIDHieb
        '
        Me.txtIDHieb.Location = New System.Drawing.Point(480, 38)
        Me.txtIDHieb.Name = "txtIDHieb"
        Me.txtIDHieb.Size = New System.Drawing.Size(100, 20)
        Me.txtIDHieb.TabIndex = 15
        Me.txtIDHieb.Visible = False
        '
        'btncopyLosetbpgvorPreis
        '
        Me.btncopyLosetbpgvorPreis.Location = New System.Drawing.Point(8, 68)
        Me.btncopyLosetbpgvorPreis.Name = "btncopyLosetbpgvorPreis"
        Me.btncopyLosetbpgvorPreis.Size = New System.Drawing.Size(190, 26)
        Me.btncopyLosetbpgvorPreis.TabIndex = 0
        Me.btncopyLosetbpgvorPreis.Text = "alle Lose übernehmen"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 200)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Waldort"
        Me.GroupBox2.Controls.Add(Me.lblBKL)
        Me.GroupBox2.Controls.Add(Me.txtBKL)
        Me.GroupBox2.Controls.Add(Me.lblRevier)
        Me.GroupBox2.Controls.Add(Me.txtRevier)
        Me.GroupBox2.Controls.Add(Me.lblDistrikt)
        Me.GroupBox2.Controls.Add(Me.txtDistrikt)
        Me.GroupBox2.Controls.Add(Me.lblAbteilung)
        Me.GroupBox2.Controls.Add(Me.txtAbt)
        Me.GroupBox2.Controls.Add(Me.lblBE)
        Me.GroupBox2.Controls.Add(Me.txtUabt)
        Me.GroupBox2.Controls.Add(Me.lblTFL)
        Me.GroupBox2.Controls.Add(Me.txtTFL)
        '
        'txtDistrikt
        '
        Me.txtDistrikt.Location = New System.Drawing.Point(140, 78)
        Me.txtDistrikt.Name = "txtDistrikt"
        Me.txtDistrikt.Size = New System.Drawing.Size(170, 20)
        Me.txtDistrikt.TabIndex = 0
        '
        'lblDistrikt
        '
        Me.lblDistrikt.Location = New System.Drawing.Point(10, 81)
        Me.lblDistrikt.Name = "lblDistrikt"
        Me.lblDistrikt.Size = New System.Drawing.Size(128, 17)
        Me.lblDistrikt.TabIndex = 1
        Me.lblDistrikt.Text = "Distrikt :"
        '
        'txtAbt
        '
        Me.txtAbt.Location = New System.Drawing.Point(140, 106)
        Me.txtAbt.Name = "txtAbt"
        Me.txtAbt.Size = New System.Drawing.Size(170, 20)
        Me.txtAbt.TabIndex = 2
        '
        'lblAbteilung
        '
        Me.lblAbteilung.Location = New System.Drawing.Point(10, 109)
        Me.lblAbteilung.Name = "lblAbteilung"
        Me.lblAbteilung.Size = New System.Drawing.Size(128, 17)
        Me.lblAbteilung.TabIndex = 3
        Me.lblAbteilung.Text = "Abteilung :"
        '
        'txtUabt
        '
        Me.txtUabt.Location = New System.Drawing.Point(140, 134)
        Me.txtUabt.Name = "txtUabt"
        Me.txtUabt.Size = New System.Drawing.Size(170, 20)
        Me.txtUabt.TabIndex = 4
        '
        'lblBE
        '
        Me.lblBE.Location = New System.Drawing.Point(10, 137)
        Me.lblBE.Name = "lblBE"
        Me.lblBE.Size = New System.Drawing.Size(128, 17)
        Me.lblBE.TabIndex = 5
        Me.lblBE.Text = "Behandlungseinheit :"
        '
        'txtRevier
        '
        Me.txtRevier.Location = New System.Drawing.Point(140, 50)
        Me.txtRevier.Name = "txtRevier"
        Me.txtRevier.Size = New System.Drawing.Size(170, 20)
        Me.txtRevier.TabIndex = 6
        '
        'lblRevier
        '
        Me.lblRevier.Location = New System.Drawing.Point(10, 53)
        Me.lblRevier.Name = "lblRevier"
        Me.lblRevier.Size = New System.Drawing.Size(128, 17)
        Me.lblRevier.TabIndex = 7
        Me.lblRevier.Text = "Revier :"
        '
        'txtTFL
        '
        Me.txtTFL.Location = New System.Drawing.Point(140, 162)
        Me.txtTFL.Name = "txtTFL"
        Me.txtTFL.Size = New System.Drawing.Size(170, 20)
        Me.txtTFL.TabIndex = 8
        '
        'lblTFL
        '
        Me.lblTFL.Location = New System.Drawing.Point(10, 165)
        Me.lblTFL.Name = "lblTFL"
        Me.lblTFL.Size = New System.Drawing.Size(128, 17)
        Me.lblTFL.TabIndex = 9
        Me.lblTFL.Text = "Teilfläche :"
        '
        'txtBKL
        '
        Me.txtBKL.Location = New System.Drawing.Point(140, 22)
        Me.txtBKL.Name = "txtBKL"
        Me.txtBKL.Size = New System.Drawing.Size(170, 20)
        Me.txtBKL.TabIndex = 10
        '
        'lblBKL
        '
        Me.lblBKL.Location = New System.Drawing.Point(10, 25)
        Me.lblBKL.Name = "lblBKL"
        Me.lblBKL.Size = New System.Drawing.Size(128, 17)
        Me.lblBKL.TabIndex = 11
        Me.lblBKL.Text = "Betriebsklasse :"
        '
        'grpVariante
        '
        Me.grpVariante.Location = New System.Drawing.Point(336, 8)
        Me.grpVariante.Name = "grpVariante"
        Me.grpVariante.Size = New System.Drawing.Size(320, 200)
        Me.grpVariante.TabIndex = 2
        Me.grpVariante.Text = "Variante"
        Me.grpVariante.Controls.Add(Me.lblVariante)
        Me.grpVariante.Controls.Add(Me.ucbVariante)
        Me.grpVariante.Controls.Add(Me.lblVarinfo)
        Me.grpVariante.Controls.Add(Me.rtbVarInfo)
        '
        'lblVarinfo
        '
        Me.lblVarinfo.Location = New System.Drawing.Point(10, 53)
        Me.lblVarinfo.Name = "lblVarinfo"
        Me.lblVarinfo.Size = New System.Drawing.Size(100, 17)
        Me.lblVarinfo.TabIndex = 0
        Me.lblVarinfo.Text = "Info :"
        '
        'lblVariante
        '
        Me.lblVariante.Location = New System.Drawing.Point(10, 25)
        Me.lblVariante.Name = "lblVariante"
        Me.lblVariante.Size = New System.Drawing.Size(100, 17)
        Me.lblVariante.TabIndex = 1
        Me.lblVariante.Text = "Variante :"
        '
        'rtbVarInfo
        '
        Me.rtbVarInfo.Location = New System.Drawing.Point(10, 72)
        Me.rtbVarInfo.Name = "rtbVarInfo"
        Me.rtbVarInfo.Size = New System.Drawing.Size(300, 118)
        Me.rtbVarInfo.TabIndex = 2
        '
        'grpModell
        '
        Me.grpModell.Location = New System.Drawing.Point(336, 214)
        Me.grpModell.Name = "grpModell"
        Me.grpModell.Size = New System.Drawing.Size(320, 140)
        Me.grpModell.TabIndex = 3
        Me.grpModell.Text = "Modell"
        Me.grpModell.Controls.Add(Me.lblModell)
        Me.grpModell.Controls.Add(Me.txtModell)
        Me.grpModell.Controls.Add(Me.cbModell)
        Me.grpModell.Controls.Add(Me.cbModellStandard)
        Me.grpModell.Controls.Add(Me.lblPartnerModell)
        Me.grpModell.Controls.Add(Me.ucbPartnerModell)
        '
        'lblModell
        '
        Me.lblModell.Location = New System.Drawing.Point(10, 25)
        Me.lblModell.Name = "lblModell"
        Me.lblModell.Size = New System.Drawing.Size(110, 17)
        Me.lblModell.TabIndex = 0
        Me.lblModell.Text = "Modellkennung :"
        '
        'cbModell
        '
        Me.cbModell.Location = New System.Drawing.Point(10, 50)
        Me.cbModell.Name = "cbModell"
        Me.cbModell.Size = New System.Drawing.Size(200, 20)
        Me.cbModell.TabIndex = 1
        Me.cbModell.Text = "Modellhieb"
        '
        'txtModell
        '
        Me.txtModell.Location = New System.Drawing.Point(120, 22)
        Me.txtModell.Name = "txtModell"
        Me.txtModell.Size = New System.Drawing.Size(190, 20)
        Me.txtModell.TabIndex = 2
        '
        'grpFl
        '
        Me.grpFl.Location = New System.Drawing.Point(8, 214)
        Me.grpFl.Name = "grpFl"
        Me.grpFl.Size = New System.Drawing.Size(320, 112)
        Me.grpFl.TabIndex = 4
        Me.grpFl.Text = "Hieb"
        Me.grpFl.Controls.Add(Me.lblDring)
        Me.grpFl.Controls.Add(Me.ucbDring)
        Me.grpFl.Controls.Add(Me.lblNutz)
        Me.grpFl.Controls.Add(Me.ucbNutz)
        Me.grpFl.Controls.Add(Me.lblHbsfl)
        Me.grpFl.Controls.Add(Me.nudHbsfl)
        Me.grpFl.Controls.Add(Me.lblha2)
        '
        'lblNutz
        '
        Me.lblNutz.Location = New System.Drawing.Point(10, 53)
        Me.lblNutz.Name = "lblNutz"
        Me.lblNutz.Size = New System.Drawing.Size(128, 17)
        Me.lblNutz.TabIndex = 3
        Me.lblNutz.Text = "Nutzungsart :"
        '
        'lblDring
        '
        Me.lblDring.Location = New System.Drawing.Point(10, 25)
        Me.lblDring.Name = "lblDring"
        Me.lblDring.Size = New System.Drawing.Size(128, 17)
        Me.lblDring.TabIndex = 4
        Me.lblDring.Text = "Dringlichkeit :"
        '
        'ucbNutz
        '
        Me.ucbNutz.Location = New System.Drawing.Point(140, 50)
        Me.ucbNutz.Name = "ucbNutz"
        Me.ucbNutz.Size = New System.Drawing.Size(170, 22)
        Me.ucbNutz.TabIndex = 5
        '
        'ucbDring
        '
        Me.ucbDring.Location = New System.Drawing.Point(140, 22)
        Me.ucbDring.Name = "ucbDring"
        Me.ucbDring.Size = New System.Drawing.Size(170, 22)
        Me.ucbDring.TabIndex = 6
        '
        'grpErh
        '
        Me.grpErh.Location = New System.Drawing.Point(8, 332)
        Me.grpErh.Name = "grpErh"
        Me.grpErh.Size = New System.Drawing.Size(320, 140)
        Me.grpErh.TabIndex = 5
        Me.grpErh.Text = "Erhebung"
        Me.grpErh.Controls.Add(Me.lblErheb)
        Me.grpErh.Controls.Add(Me.ucbErh)
        Me.grpErh.Controls.Add(Me.lblForm)
        Me.grpErh.Controls.Add(Me.ucbForm)
        Me.grpErh.Controls.Add(Me.lblAnzahlSP)
        Me.grpErh.Controls.Add(Me.uceAnzahl)
        Me.grpErh.Controls.Add(Me.ucbRadius)
        Me.grpErh.Controls.Add(Me.lblm)
        Me.grpErh.Controls.Add(Me.ucbFlaeche)
        Me.grpErh.Controls.Add(Me.lblm2)
        '
        'lblForm
        '
        Me.lblForm.Location = New System.Drawing.Point(10, 53)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(128, 17)
        Me.lblForm.TabIndex = 2
        Me.lblForm.Text = "Stichprobenform :"
        '
        'ucbForm
        '
        Me.ucbForm.Location = New System.Drawing.Point(140, 50)
        Me.ucbForm.Name = "ucbForm"
        Me.ucbForm.Size = New System.Drawing.Size(170, 22)
        Me.ucbForm.TabIndex = 3
        '
        'uceAnzahl
        '
        Me.uceAnzahl.Location = New System.Drawing.Point(140, 78)
        Me.uceAnzahl.Name = "uceAnzahl"
        Me.uceAnzahl.Size = New System.Drawing.Size(80, 22)
        Me.uceAnzahl.TabIndex = 4
        '
        'lblAnzahlSP
        '
        Me.lblAnzahlSP.Location = New System.Drawing.Point(10, 81)
        Me.lblAnzahlSP.Name = "lblAnzahlSP"
        Me.lblAnzahlSP.Size = New System.Drawing.Size(128, 17)
        Me.lblAnzahlSP.TabIndex = 5
        Me.lblAnzahlSP.Text = "Anzahl Stichproben :"
        '
        'ucbRadius
        '
        Me.ucbRadius.Location = New System.Drawing.Point(140, 106)
        Me.ucbRadius.Name = "ucbRadius"
        Me.ucbRadius.Size = New System.Drawing.Size(80, 22)
        Me.ucbRadius.TabIndex = 6
        '
        'lblm
        '
        Me.lblm.Location = New System.Drawing.Point(224, 109)
        Me.lblm.Name = "lblm"
        Me.lblm.Size = New System.Drawing.Size(60, 17)
        Me.lblm.TabIndex = 7
        Me.lblm.Text = "m Radius"
        '
        'lblm2
        '
        Me.lblm2.Location = New System.Drawing.Point(224, 109)
        Me.lblm2.Name = "lblm2"
        Me.lblm2.Size = New System.Drawing.Size(60, 17)
        Me.lblm2.TabIndex = 8
        Me.lblm2.Text = "m² Fläche"
        '
        'ucbFlaeche
        '
        Me.ucbFlaeche.Location = New System.Drawing.Point(140, 106)
        Me.ucbFlaeche.Name = "ucbFlaeche"
        Me.ucbFlaeche.Size = New System.Drawing.Size(80, 22)
        Me.ucbFlaeche.TabIndex = 9
        '
        'rtbError
        '
        Me.rtbError.Location = New System.Drawing.Point(657, 76)
        Me.rtbError.Name = "rtbError"
        Me.rtbError.Size = New System.Drawing.Size(335, 580)
        Me.rtbError.TabIndex = 14
        Me.rtbError.Visible = False
        '
        'uddBA
        '
        Me.uddBA.Location = New System.Drawing.Point(0, 0)
        Me.uddBA.Name = "uddBA"
        Me.uddBA.Size = New System.Drawing.Size(200, 100)
        Me.uddBA.TabIndex = 15
        Me.uddBA.Visible = False
        '
        'grpModellCopy
        '
        Me.grpModellCopy.Location = New System.Drawing.Point(344, 388)
        Me.grpModellCopy.Name = "grpModellCopy"
        Me.grpModellCopy.Size = New System.Drawing.Size(262, 56)
        Me.grpModellCopy.TabIndex = 9
        Me.grpModellCopy.Text = "Daten aus Modellhieb"
        Me.grpModellCopy.Visible = False
        Me.grpModellCopy.Controls.Add(Me.ucbModell)
        Me.grpModellCopy.Controls.Add(Me.btncopyModell)
        '
        'btncopyModell
        '
        Me.btncopyModell.Location = New System.Drawing.Point(124, 20)
        Me.btncopyModell.Name = "btncopyModell"
        Me.btncopyModell.Size = New System.Drawing.Size(130, 26)
        Me.btncopyModell.TabIndex = 0
        Me.btncopyModell.Text = "Modell kopieren"
        '
        'ucbModell
        '
        Me.ucbModell.Location = New System.Drawing.Point(8, 22)
        Me.ucbModell.Name = "ucbModell"
        Me.ucbModell.Size = New System.Drawing.Size(110, 22)
        Me.ucbModell.TabIndex = 1
        '
        'lblGBHDshow
        '
        Me.lblGBHDshow.Location = New System.Drawing.Point(690, 163)
        Me.lblGBHDshow.Name = "lblGBHDshow"
        Me.lblGBHDshow.Size = New System.Drawing.Size(60, 17)
        Me.lblGBHDshow.TabIndex = 4
        Me.lblGBHDshow.Text = ""
        '
        'lblPartnerModell
        '
        Me.lblPartnerModell.Location = New System.Drawing.Point(10, 103)
        Me.lblPartnerModell.Name = "lblPartnerModell"
        Me.lblPartnerModell.Size = New System.Drawing.Size(110, 17)
        Me.lblPartnerModell.TabIndex = 3
        Me.lblPartnerModell.Text = "Partner-Modell :"
        '
        'ucbPartnerModell
        '
        Me.ucbPartnerModell.Location = New System.Drawing.Point(120, 100)
        Me.ucbPartnerModell.Name = "ucbPartnerModell"
        Me.ucbPartnerModell.Size = New System.Drawing.Size(190, 22)
        Me.ucbPartnerModell.TabIndex = 4
        '
        'ucbVariante
        '
        Me.ucbVariante.Location = New System.Drawing.Point(110, 22)
        Me.ucbVariante.Name = "ucbVariante"
        Me.ucbVariante.Size = New System.Drawing.Size(200, 22)
        Me.ucbVariante.TabIndex = 3
        '
        'cbModellStandard
        '
        Me.cbModellStandard.Location = New System.Drawing.Point(10, 74)
        Me.cbModellStandard.Name = "cbModellStandard"
        Me.cbModellStandard.Size = New System.Drawing.Size(200, 20)
        Me.cbModellStandard.TabIndex = 5
        Me.cbModellStandard.Text = "Standard-Modellhieb"
        '
        'ugrPreise
        '
        Me.ugrPreise.Location = New System.Drawing.Point(8, 8)
        Me.ugrPreise.Name = "ugrPreise"
        Me.ugrPreise.Size = New System.Drawing.Size(760, 540)
        Me.ugrPreise.TabIndex = 0
        Me.ugrPreise.Text = "Holzpreise"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(336, 429)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 17)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Label7"
        Me.Label7.Visible = False
        '
        'UltraCombo2
        '
        Me.UltraCombo2.Location = New System.Drawing.Point(420, 398)
        Me.UltraCombo2.Name = "UltraCombo2"
        Me.UltraCombo2.Size = New System.Drawing.Size(120, 22)
        Me.UltraCombo2.TabIndex = 7
        Me.UltraCombo2.Visible = False
        '
        'UltraCombo1
        '
        Me.UltraCombo1.Location = New System.Drawing.Point(420, 370)
        Me.UltraCombo1.Name = "UltraCombo1"
        Me.UltraCombo1.Size = New System.Drawing.Size(120, 22)
        Me.UltraCombo1.TabIndex = 8
        Me.UltraCombo1.Visible = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(420, 426)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown1.TabIndex = 9
        Me.NumericUpDown1.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(336, 401)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Label6"
        Me.Label6.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(336, 373)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 17)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Label5"
        Me.Label5.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(576, 520)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(576, 520)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(20, 20)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.Visible = False
        '
        'lbln2
        '
        Me.lbln2.Location = New System.Drawing.Point(8, 77)
        Me.lbln2.Name = "lbln2"
        Me.lbln2.Size = New System.Drawing.Size(30, 17)
        Me.lbln2.TabIndex = 12
        Me.lbln2.Text = "2"
        '
        'lbln3
        '
        Me.lbln3.Location = New System.Drawing.Point(8, 107)
        Me.lbln3.Name = "lbln3"
        Me.lbln3.Size = New System.Drawing.Size(30, 17)
        Me.lbln3.TabIndex = 13
        Me.lbln3.Text = "3"
        '
        'lbln4
        '
        Me.lbln4.Location = New System.Drawing.Point(8, 137)
        Me.lbln4.Name = "lbln4"
        Me.lbln4.Size = New System.Drawing.Size(30, 17)
        Me.lbln4.TabIndex = 14
        Me.lbln4.Text = "4"
        '
        'lbln1
        '
        Me.lbln1.Location = New System.Drawing.Point(8, 47)
        Me.lbln1.Name = "lbln1"
        Me.lbln1.Size = New System.Drawing.Size(30, 17)
        Me.lbln1.TabIndex = 15
        Me.lbln1.Text = "1"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(576, 520)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(20, 20)
        Me.Panel1.TabIndex = 7
        Me.Panel1.Visible = False
        '
        'lblBHD
        '
        Me.lblBHD.Location = New System.Drawing.Point(576, 163)
        Me.lblBHD.Name = "lblBHD"
        Me.lblBHD.Size = New System.Drawing.Size(110, 17)
        Me.lblBHD.TabIndex = 8
        Me.lblBHD.Text = "BHD-Stufe :"
        '
        'uneBHD
        '
        Me.uneBHD.Location = New System.Drawing.Point(690, 160)
        Me.uneBHD.Name = "uneBHD"
        Me.uneBHD.Size = New System.Drawing.Size(60, 22)
        Me.uneBHD.TabIndex = 9
        '
        'ucbelang41
        '
        Me.ucbelang41.Location = New System.Drawing.Point(210, 134)
        Me.ucbelang41.Name = "ucbelang41"
        Me.ucbelang41.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang41.TabIndex = 16
        '
        'ucbelang32
        '
        Me.ucbelang32.Location = New System.Drawing.Point(380, 104)
        Me.ucbelang32.Name = "ucbelang32"
        Me.ucbelang32.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang32.TabIndex = 17
        '
        'ucbelang21
        '
        Me.ucbelang21.Location = New System.Drawing.Point(210, 74)
        Me.ucbelang21.Name = "ucbelang21"
        Me.ucbelang21.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang21.TabIndex = 18
        '
        'ucbelang31
        '
        Me.ucbelang31.Location = New System.Drawing.Point(210, 104)
        Me.ucbelang31.Name = "ucbelang31"
        Me.ucbelang31.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang31.TabIndex = 19
        '
        'ucbelang42
        '
        Me.ucbelang42.Location = New System.Drawing.Point(380, 134)
        Me.ucbelang42.Name = "ucbelang42"
        Me.ucbelang42.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang42.TabIndex = 20
        '
        'ucbelang22
        '
        Me.ucbelang22.Location = New System.Drawing.Point(380, 74)
        Me.ucbelang22.Name = "ucbelang22"
        Me.ucbelang22.Size = New System.Drawing.Size(70, 22)
        Me.ucbelang22.TabIndex = 21
        '
        'ucbgut43
        '
        Me.ucbgut43.Location = New System.Drawing.Point(460, 134)
        Me.ucbgut43.Name = "ucbgut43"
        Me.ucbgut43.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut43.TabIndex = 22
        Me.ucbgut43.DisplayMember = "Guete"
        Me.ucbgut43.ValueMember = "IDGuete"
        '
        'ucbgut33
        '
        Me.ucbgut33.Location = New System.Drawing.Point(460, 104)
        Me.ucbgut33.Name = "ucbgut33"
        Me.ucbgut33.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut33.TabIndex = 23
        Me.ucbgut33.DisplayMember = "Guete"
        Me.ucbgut33.ValueMember = "IDGuete"
        '
        'ucbgut21
        '
        Me.ucbgut21.Location = New System.Drawing.Point(120, 74)
        Me.ucbgut21.Name = "ucbgut21"
        Me.ucbgut21.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut21.TabIndex = 24
        Me.ucbgut21.DisplayMember = "Guete"
        Me.ucbgut21.ValueMember = "IDGuete"
        '
        'ucbgut23
        '
        Me.ucbgut23.Location = New System.Drawing.Point(460, 74)
        Me.ucbgut23.Name = "ucbgut23"
        Me.ucbgut23.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut23.TabIndex = 25
        Me.ucbgut23.DisplayMember = "Guete"
        Me.ucbgut23.ValueMember = "IDGuete"
        '
        'ucbgut42
        '
        Me.ucbgut42.Location = New System.Drawing.Point(290, 134)
        Me.ucbgut42.Name = "ucbgut42"
        Me.ucbgut42.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut42.TabIndex = 26
        Me.ucbgut42.DisplayMember = "Guete"
        Me.ucbgut42.ValueMember = "IDGuete"
        '
        'ucbgut31
        '
        Me.ucbgut31.Location = New System.Drawing.Point(120, 104)
        Me.ucbgut31.Name = "ucbgut31"
        Me.ucbgut31.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut31.TabIndex = 27
        Me.ucbgut31.DisplayMember = "Guete"
        Me.ucbgut31.ValueMember = "IDGuete"
        '
        'ucbgut41
        '
        Me.ucbgut41.Location = New System.Drawing.Point(120, 134)
        Me.ucbgut41.Name = "ucbgut41"
        Me.ucbgut41.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut41.TabIndex = 28
        Me.ucbgut41.DisplayMember = "Guete"
        Me.ucbgut41.ValueMember = "IDGuete"
        '
        'ucbgut32
        '
        Me.ucbgut32.Location = New System.Drawing.Point(290, 104)
        Me.ucbgut32.Name = "ucbgut32"
        Me.ucbgut32.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut32.TabIndex = 29
        Me.ucbgut32.DisplayMember = "Guete"
        Me.ucbgut32.ValueMember = "IDGuete"
        '
        'ucbgut22
        '
        Me.ucbgut22.Location = New System.Drawing.Point(290, 74)
        Me.ucbgut22.Name = "ucbgut22"
        Me.ucbgut22.Size = New System.Drawing.Size(80, 22)
        Me.ucbgut22.TabIndex = 30
        Me.ucbgut22.DisplayMember = "Guete"
        Me.ucbgut22.ValueMember = "IDGuete"
        '
        'ucbePr4
        '
        Me.ucbePr4.Location = New System.Drawing.Point(40, 134)
        Me.ucbePr4.Name = "ucbePr4"
        Me.ucbePr4.Size = New System.Drawing.Size(70, 22)
        Me.ucbePr4.TabIndex = 31
        '
        'ucbePr3
        '
        Me.ucbePr3.Location = New System.Drawing.Point(40, 104)
        Me.ucbePr3.Name = "ucbePr3"
        Me.ucbePr3.Size = New System.Drawing.Size(70, 22)
        Me.ucbePr3.TabIndex = 32
        '
        'ucbePr2
        '
        Me.ucbePr2.Location = New System.Drawing.Point(40, 74)
        Me.ucbePr2.Name = "ucbePr2"
        Me.ucbePr2.Size = New System.Drawing.Size(70, 22)
        Me.ucbePr2.TabIndex = 33
        '
        'lblTeilk
        '
        Me.lblTeilk.Location = New System.Drawing.Point(8, 21)
        Me.lblTeilk.Name = "lblTeilk"
        Me.lblTeilk.Size = New System.Drawing.Size(30, 17)
        Me.lblTeilk.TabIndex = 34
        Me.lblTeilk.Text = "Nr."
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(576, 520)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.Visible = False
        '
        'pbl2
        '
        Me.pbl2.Location = New System.Drawing.Point(576, 520)
        Me.pbl2.Name = "pbl2"
        Me.pbl2.Size = New System.Drawing.Size(20, 20)
        Me.pbl2.TabIndex = 11
        Me.pbl2.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(576, 520)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.TabIndex = 12
        Me.PictureBox3.Visible = False
        '
        'ugrGutIL
        '
        Me.ugrGutIL.Location = New System.Drawing.Point(576, 378)
        Me.ugrGutIL.Name = "ugrGutIL"
        Me.ugrGutIL.Size = New System.Drawing.Size(408, 170)
        Me.ugrGutIL.TabIndex = 13
        Me.ugrGutIL.Text = "IL-Anteile (%)"
        Me.ugrGutIL.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        '
        'lblGutQual
        '
        Me.lblGutQual.Location = New System.Drawing.Point(576, 135)
        Me.lblGutQual.Name = "lblGutQual"
        Me.lblGutQual.Size = New System.Drawing.Size(110, 17)
        Me.lblGutQual.TabIndex = 14
        Me.lblGutQual.Text = "Qualität :"
        '
        'ucbgutQual
        '
        Me.ucbgutQual.Location = New System.Drawing.Point(690, 132)
        Me.ucbgutQual.Name = "ucbgutQual"
        Me.ucbgutQual.Size = New System.Drawing.Size(150, 22)
        Me.ucbgutQual.TabIndex = 15
        '
        'uddGutIL
        '
        Me.uddGutIL.Location = New System.Drawing.Point(0, 0)
        Me.uddGutIL.Name = "uddGutIL"
        Me.uddGutIL.Size = New System.Drawing.Size(200, 100)
        Me.uddGutIL.TabIndex = 16
        Me.uddGutIL.Visible = False
        '
        'ugrGute
        '
        Me.ugrGute.Location = New System.Drawing.Point(8, 8)
        Me.ugrGute.Name = "ugrGute"
        Me.ugrGute.Size = New System.Drawing.Size(560, 310)
        Me.ugrGute.TabIndex = 16
        Me.ugrGute.Text = "Güte-Ansprache"
        '
        'uddGutGuete
        '
        Me.uddGutGuete.Location = New System.Drawing.Point(0, 0)
        Me.uddGutGuete.Name = "uddGutGuete"
        Me.uddGutGuete.Size = New System.Drawing.Size(200, 100)
        Me.uddGutGuete.TabIndex = 17
        Me.uddGutGuete.Visible = False
        '
        'lblBag
        '
        Me.lblBag.Location = New System.Drawing.Point(576, 79)
        Me.lblBag.Name = "lblBag"
        Me.lblBag.Size = New System.Drawing.Size(110, 17)
        Me.lblBag.TabIndex = 17
        Me.lblBag.Text = "Baumart / Koll. :"
        '
        'grpAushaltung
        '
        Me.grpAushaltung.Location = New System.Drawing.Point(576, 218)
        Me.grpAushaltung.Name = "grpAushaltung"
        Me.grpAushaltung.Size = New System.Drawing.Size(408, 154)
        Me.grpAushaltung.TabIndex = 18
        Me.grpAushaltung.Text = "Aushaltung"
        Me.grpAushaltung.Controls.Add(Me.lblStamm)
        Me.grpAushaltung.Controls.Add(Me.lblAufarbz)
        Me.grpAushaltung.Controls.Add(Me.lblbBHD1)
        Me.grpAushaltung.Controls.Add(Me.lblBHDvG)
        Me.grpAushaltung.Controls.Add(Me.ucbeBHDv)
        Me.grpAushaltung.Controls.Add(Me.lblbBHD2)
        Me.grpAushaltung.Controls.Add(Me.lblBHDbG)
        Me.grpAushaltung.Controls.Add(Me.ucbeBHDb)
        Me.grpAushaltung.Controls.Add(Me.lblTransp)
        Me.grpAushaltung.Controls.Add(Me.ucbeTransl)
        Me.grpAushaltung.Controls.Add(Me.lblKroneNz)
        Me.grpAushaltung.Controls.Add(Me.ucbeKroneNz)
        Me.grpAushaltung.Controls.Add(Me.lblXHolz)
        Me.grpAushaltung.Controls.Add(Me.lblxLangbis)
        Me.grpAushaltung.Controls.Add(Me.ucbexlang)
        Me.grpAushaltung.Controls.Add(Me.Label3)
        Me.grpAushaltung.Controls.Add(Me.lblStPr)
        Me.grpAushaltung.Controls.Add(Me.ucbeStpr)
        Me.grpAushaltung.Controls.Add(Me.Label1)
        Me.grpAushaltung.Controls.Add(Me.lblStLang)
        Me.grpAushaltung.Controls.Add(Me.ucbeStLang)
        Me.grpAushaltung.Controls.Add(Me.Label2)
        Me.grpAushaltung.Controls.Add(Me.lblKronbr)
        Me.grpAushaltung.Controls.Add(Me.ucbeKrBr)
        Me.grpAushaltung.Controls.Add(Me.lblkrpr)
        '
        'lblAufarbz
        '
        Me.lblAufarbz.Location = New System.Drawing.Point(112, 19)
        Me.lblAufarbz.Name = "lblAufarbz"
        Me.lblAufarbz.Size = New System.Drawing.Size(90, 17)
        Me.lblAufarbz.TabIndex = 0
        Me.lblAufarbz.Text = "Zopf (cm)"
        '
        'lblbBHD1
        '
        Me.lblbBHD1.Location = New System.Drawing.Point(8, 43)
        Me.lblbBHD1.Name = "lblbBHD1"
        Me.lblbBHD1.Size = New System.Drawing.Size(72, 17)
        Me.lblbBHD1.TabIndex = 1
        Me.lblbBHD1.Text = "bei BHD von"
        '
        'lblbBHD2
        '
        Me.lblbBHD2.Location = New System.Drawing.Point(8, 71)
        Me.lblbBHD2.Name = "lblbBHD2"
        Me.lblbBHD2.Size = New System.Drawing.Size(72, 17)
        Me.lblbBHD2.TabIndex = 2
        Me.lblbBHD2.Text = "bei BHD bis"
        '
        'lblKroneNz
        '
        Me.lblKroneNz.Location = New System.Drawing.Point(8, 127)
        Me.lblKroneNz.Name = "lblKroneNz"
        Me.lblKroneNz.Size = New System.Drawing.Size(102, 17)
        Me.lblKroneNz.TabIndex = 3
        Me.lblKroneNz.Text = "Kronennutz. (%)"
        '
        'lblStPr
        '
        Me.lblStPr.Location = New System.Drawing.Point(206, 71)
        Me.lblStPr.Name = "lblStPr"
        Me.lblStPr.Size = New System.Drawing.Size(102, 17)
        Me.lblStPr.TabIndex = 4
        Me.lblStPr.Text = "Anteil"
        '
        'ucbeTransl
        '
        Me.ucbeTransl.Location = New System.Drawing.Point(112, 96)
        Me.ucbeTransl.Name = "ucbeTransl"
        Me.ucbeTransl.Size = New System.Drawing.Size(60, 22)
        Me.ucbeTransl.TabIndex = 5
        '
        'lblxLangbis
        '
        Me.lblxLangbis.Location = New System.Drawing.Point(206, 43)
        Me.lblxLangbis.Name = "lblxLangbis"
        Me.lblxLangbis.Size = New System.Drawing.Size(102, 17)
        Me.lblxLangbis.TabIndex = 6
        Me.lblxLangbis.Text = "lang bis BHD"
        '
        'lblXHolz
        '
        Me.lblXHolz.Location = New System.Drawing.Point(206, 19)
        Me.lblXHolz.Name = "lblXHolz"
        Me.lblXHolz.Size = New System.Drawing.Size(100, 17)
        Me.lblXHolz.TabIndex = 7
        Me.lblXHolz.Text = "X-Holz"
        '
        'lblTransp
        '
        Me.lblTransp.Location = New System.Drawing.Point(8, 99)
        Me.lblTransp.Name = "lblTransp"
        Me.lblTransp.Size = New System.Drawing.Size(102, 17)
        Me.lblTransp.TabIndex = 8
        Me.lblTransp.Text = "Transportl. (m)"
        '
        'ucbeKroneNz
        '
        Me.ucbeKroneNz.Location = New System.Drawing.Point(112, 124)
        Me.ucbeKroneNz.Name = "ucbeKroneNz"
        Me.ucbeKroneNz.Size = New System.Drawing.Size(60, 22)
        Me.ucbeKroneNz.TabIndex = 9
        '
        'ucbeBHDb
        '
        Me.ucbeBHDb.Location = New System.Drawing.Point(112, 68)
        Me.ucbeBHDb.Name = "ucbeBHDb"
        Me.ucbeBHDb.Size = New System.Drawing.Size(60, 22)
        Me.ucbeBHDb.TabIndex = 10
        '
        'ucbeBHDv
        '
        Me.ucbeBHDv.Location = New System.Drawing.Point(112, 40)
        Me.ucbeBHDv.Name = "ucbeBHDv"
        Me.ucbeBHDv.Size = New System.Drawing.Size(60, 22)
        Me.ucbeBHDv.TabIndex = 11
        '
        'lblBHDbG
        '
        Me.lblBHDbG.Location = New System.Drawing.Point(80, 71)
        Me.lblBHDbG.Name = "lblBHDbG"
        Me.lblBHDbG.Size = New System.Drawing.Size(30, 17)
        Me.lblBHDbG.TabIndex = 12
        Me.lblBHDbG.Text = "0"
        '
        'lblBHDvG
        '
        Me.lblBHDvG.Location = New System.Drawing.Point(80, 43)
        Me.lblBHDvG.Name = "lblBHDvG"
        Me.lblBHDvG.Size = New System.Drawing.Size(30, 17)
        Me.lblBHDvG.TabIndex = 13
        Me.lblBHDvG.Text = "0"
        '
        'lblStamm
        '
        Me.lblStamm.Location = New System.Drawing.Point(8, 19)
        Me.lblStamm.Name = "lblStamm"
        Me.lblStamm.Size = New System.Drawing.Size(100, 17)
        Me.lblStamm.TabIndex = 14
        Me.lblStamm.Text = "Stammholz"
        '
        'lblkrpr
        '
        Me.lblkrpr.Location = New System.Drawing.Point(372, 127)
        Me.lblkrpr.Name = "lblkrpr"
        Me.lblkrpr.Size = New System.Drawing.Size(30, 17)
        Me.lblkrpr.TabIndex = 15
        Me.lblkrpr.Text = "%"
        '
        'lblKronbr
        '
        Me.lblKronbr.Location = New System.Drawing.Point(206, 127)
        Me.lblKronbr.Name = "lblKronbr"
        Me.lblKronbr.Size = New System.Drawing.Size(102, 17)
        Me.lblKronbr.TabIndex = 16
        Me.lblKronbr.Text = "Kronenbruch"
        '
        'ucbeStpr
        '
        Me.ucbeStpr.Location = New System.Drawing.Point(310, 68)
        Me.ucbeStpr.Name = "ucbeStpr"
        Me.ucbeStpr.Size = New System.Drawing.Size(60, 22)
        Me.ucbeStpr.TabIndex = 17
        '
        'ucbeStLang
        '
        Me.ucbeStLang.Location = New System.Drawing.Point(310, 96)
        Me.ucbeStLang.Name = "ucbeStLang"
        Me.ucbeStLang.Size = New System.Drawing.Size(60, 22)
        Me.ucbeStLang.TabIndex = 18
        '
        'lblStLang
        '
        Me.lblStLang.Location = New System.Drawing.Point(206, 99)
        Me.lblStLang.Name = "lblStLang"
        Me.lblStLang.Size = New System.Drawing.Size(102, 17)
        Me.lblStLang.TabIndex = 19
        Me.lblStLang.Text = "Länge"
        '
        'ucbexlang
        '
        Me.ucbexlang.Location = New System.Drawing.Point(310, 40)
        Me.ucbexlang.Name = "ucbexlang"
        Me.ucbexlang.Size = New System.Drawing.Size(60, 22)
        Me.ucbexlang.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(372, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 17)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "%"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(372, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 17)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "m"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(372, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 17)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "cm"
        '
        'ucbeKrBr
        '
        Me.ucbeKrBr.Location = New System.Drawing.Point(310, 124)
        Me.ucbeKrBr.Name = "ucbeKrBr"
        Me.ucbeKrBr.Size = New System.Drawing.Size(60, 22)
        Me.ucbeKrBr.TabIndex = 24
        '
        'lblmHoeh
        '
        Me.lblmHoeh.Location = New System.Drawing.Point(690, 107)
        Me.lblmHoeh.Name = "lblmHoeh"
        Me.lblmHoeh.Size = New System.Drawing.Size(60, 17)
        Me.lblmHoeh.TabIndex = 19
        Me.lblmHoeh.Text = ""
        '
        'ucbGutBA
        '
        Me.ucbGutBA.Location = New System.Drawing.Point(690, 76)
        Me.ucbGutBA.Name = "ucbGutBA"
        Me.ucbGutBA.Size = New System.Drawing.Size(150, 22)
        Me.ucbGutBA.TabIndex = 20
        '
        'lblmHoeheG
        '
        Me.lblmHoeheG.Location = New System.Drawing.Point(576, 107)
        Me.lblmHoeheG.Name = "lblmHoeheG"
        Me.lblmHoeheG.Size = New System.Drawing.Size(110, 17)
        Me.lblmHoeheG.TabIndex = 21
        Me.lblmHoeheG.Text = "mittl. Höhe (m) :"
        '
        'btnchoosetbpgvorkgut
        '
        Me.btnchoosetbpgvorkgut.Location = New System.Drawing.Point(680, 8)
        Me.btnchoosetbpgvorkgut.Name = "btnchoosetbpgvorkgut"
        Me.btnchoosetbpgvorkgut.Size = New System.Drawing.Size(100, 26)
        Me.btnchoosetbpgvorkgut.TabIndex = 22
        Me.btnchoosetbpgvorkgut.Text = "&Abbrechen"
        '
        'btnworktbpgVorkGut
        '
        Me.btnworktbpgVorkGut.Location = New System.Drawing.Point(576, 8)
        Me.btnworktbpgVorkGut.Name = "btnworktbpgVorkGut"
        Me.btnworktbpgVorkGut.Size = New System.Drawing.Size(100, 26)
        Me.btnworktbpgVorkGut.TabIndex = 23
        Me.btnworktbpgVorkGut.Text = "&Bearbeiten"
        '
        'btnSavetbpgvorkgut
        '
        Me.btnSavetbpgvorkgut.Location = New System.Drawing.Point(784, 8)
        Me.btnSavetbpgvorkgut.Name = "btnSavetbpgvorkgut"
        Me.btnSavetbpgvorkgut.Size = New System.Drawing.Size(100, 26)
        Me.btnSavetbpgvorkgut.TabIndex = 24
        Me.btnSavetbpgvorkgut.Text = "&Speichern"
        '
        'btnExceltbpgvorkgut
        '
        Me.btnExceltbpgvorkgut.Location = New System.Drawing.Point(784, 38)
        Me.btnExceltbpgvorkgut.Name = "btnExceltbpgvorkgut"
        Me.btnExceltbpgvorkgut.Size = New System.Drawing.Size(100, 26)
        Me.btnExceltbpgvorkgut.TabIndex = 25
        Me.btnExceltbpgvorkgut.Text = "&Excel"
        '
        'btnPrinttbpgvorkgut
        '
        Me.btnPrinttbpgvorkgut.Location = New System.Drawing.Point(888, 38)
        Me.btnPrinttbpgvorkgut.Name = "btnPrinttbpgvorkgut"
        Me.btnPrinttbpgvorkgut.Size = New System.Drawing.Size(96, 26)
        Me.btnPrinttbpgvorkgut.TabIndex = 26
        Me.btnPrinttbpgvorkgut.Text = "&Drucken"
        '
        'unelkollg
        '
        Me.unelkollg.Location = New System.Drawing.Point(900, 76)
        Me.unelkollg.Name = "unelkollg"
        Me.unelkollg.Size = New System.Drawing.Size(50, 22)
        Me.unelkollg.TabIndex = 27
        Me.unelkollg.Visible = False
        '
        'ucbgutqualHK
        '
        Me.ucbgutqualHK.Location = New System.Drawing.Point(846, 132)
        Me.ucbgutqualHK.Name = "ucbgutqualHK"
        Me.ucbgutqualHK.Size = New System.Drawing.Size(100, 22)
        Me.ucbgutqualHK.TabIndex = 28
        Me.ucbgutqualHK.Visible = False
        '
        'ucbGutBHDVor
        '
        Me.ucbGutBHDVor.Location = New System.Drawing.Point(690, 160)
        Me.ucbGutBHDVor.Name = "ucbGutBHDVor"
        Me.ucbGutBHDVor.Size = New System.Drawing.Size(100, 22)
        Me.ucbGutBHDVor.TabIndex = 29
        Me.ucbGutBHDVor.Visible = False
        '
        'btnExceltbpgvorkBHD
        '
        Me.btnExceltbpgvorkBHD.Location = New System.Drawing.Point(716, 68)
        Me.btnExceltbpgvorkBHD.Name = "btnExceltbpgvorkBHD"
        Me.btnExceltbpgvorkBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnExceltbpgvorkBHD.TabIndex = 10
        Me.btnExceltbpgvorkBHD.Text = "&Excel"
        '
        'btnPrinttbpgvorkBHD
        '
        Me.btnPrinttbpgvorkBHD.Location = New System.Drawing.Point(852, 68)
        Me.btnPrinttbpgvorkBHD.Name = "btnPrinttbpgvorkBHD"
        Me.btnPrinttbpgvorkBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnPrinttbpgvorkBHD.TabIndex = 11
        Me.btnPrinttbpgvorkBHD.Text = "&Drucken"
        '
        'ugrLose
        '
        Me.ugrLose.Location = New System.Drawing.Point(8, 8)
        Me.ugrLose.Name = "ugrLose"
        Me.ugrLose.Size = New System.Drawing.Size(640, 150)
        Me.ugrLose.TabIndex = 6
        Me.ugrLose.Text = "Lose"
        '
        'grpDefSort
        '
        Me.grpDefSort.Location = New System.Drawing.Point(8, 246)
        Me.grpDefSort.Name = "grpDefSort"
        Me.grpDefSort.Size = New System.Drawing.Size(976, 304)
        Me.grpDefSort.TabIndex = 7
        Me.grpDefSort.Text = "Sortiment"
        Me.grpDefSort.Controls.Add(Me.grpGuete)
        Me.grpDefSort.Controls.Add(Me.grpLange)
        Me.grpDefSort.Controls.Add(Me.grpBegr)
        Me.grpDefSort.Controls.Add(Me.grpVerarb)
        Me.grpDefSort.Controls.Add(Me.grpDurchm)
        '
        'grpBegr
        '
        Me.grpBegr.Location = New System.Drawing.Point(580, 16)
        Me.grpBegr.Name = "grpBegr"
        Me.grpBegr.Size = New System.Drawing.Size(388, 104)
        Me.grpBegr.TabIndex = 2
        Me.grpBegr.Text = "Begrenzung"
        Me.grpBegr.Controls.Add(Me.lblBgrBHD)
        Me.grpBegr.Controls.Add(Me.lblBgrmin)
        Me.grpBegr.Controls.Add(Me.ucbeBHDmin)
        Me.grpBegr.Controls.Add(Me.lblBgrmax)
        Me.grpBegr.Controls.Add(Me.ucbeBHDmax)
        Me.grpBegr.Controls.Add(Me.lblVol)
        Me.grpBegr.Controls.Add(Me.ucbeVolmin)
        Me.grpBegr.Controls.Add(Me.ucbeVolmax)
        Me.grpBegr.Controls.Add(Me.lblEHBegr)
        Me.grpBegr.Controls.Add(Me.ucbEHBegr)
        '
        'lblVol
        '
        Me.lblVol.Location = New System.Drawing.Point(8, 51)
        Me.lblVol.Name = "lblVol"
        Me.lblVol.Size = New System.Drawing.Size(90, 17)
        Me.lblVol.TabIndex = 6
        Me.lblVol.Text = "Menge :"
        '
        'ucbeVolmax
        '
        Me.ucbeVolmax.Location = New System.Drawing.Point(242, 48)
        Me.ucbeVolmax.Name = "ucbeVolmax"
        Me.ucbeVolmax.Size = New System.Drawing.Size(70, 22)
        Me.ucbeVolmax.TabIndex = 7
        '
        'ucbEHBegr
        '
        Me.ucbEHBegr.Location = New System.Drawing.Point(132, 76)
        Me.ucbEHBegr.Name = "ucbEHBegr"
        Me.ucbEHBegr.Size = New System.Drawing.Size(180, 22)
        Me.ucbEHBegr.TabIndex = 8
        '
        'lblEHBegr
        '
        Me.lblEHBegr.Location = New System.Drawing.Point(8, 79)
        Me.lblEHBegr.Name = "lblEHBegr"
        Me.lblEHBegr.Size = New System.Drawing.Size(90, 17)
        Me.lblEHBegr.TabIndex = 9
        Me.lblEHBegr.Text = "Einheit :"
        '
        'grpVerarb
        '
        Me.grpVerarb.Location = New System.Drawing.Point(8, 154)
        Me.grpVerarb.Name = "grpVerarb"
        Me.grpVerarb.Size = New System.Drawing.Size(230, 100)
        Me.grpVerarb.TabIndex = 3
        Me.grpVerarb.Text = "Verarbeitung"
        Me.grpVerarb.Controls.Add(Me.cbent)
        Me.grpVerarb.Controls.Add(Me.lblent)
        Me.grpVerarb.Controls.Add(Me.cbMitt)
        Me.grpVerarb.Controls.Add(Me.lblMitte)
        Me.grpVerarb.Controls.Add(Me.cbverm)
        Me.grpVerarb.Controls.Add(Me.lblverm)
        Me.grpVerarb.Controls.Add(Me.cbabgelangt)
        Me.grpVerarb.Controls.Add(Me.lblabgelangt)
        Me.grpVerarb.Controls.Add(Me.cbges)
        Me.grpVerarb.Controls.Add(Me.lblges)
        Me.grpVerarb.Controls.Add(Me.cbabgelegt)
        Me.grpVerarb.Controls.Add(Me.lblabgelegt)
        '
        'cbverm
        '
        Me.cbverm.Location = New System.Drawing.Point(8, 68)
        Me.cbverm.Name = "cbverm"
        Me.cbverm.Size = New System.Drawing.Size(20, 20)
        Me.cbverm.TabIndex = 0
        '
        'lblent
        '
        Me.lblent.Location = New System.Drawing.Point(30, 23)
        Me.lblent.Name = "lblent"
        Me.lblent.Size = New System.Drawing.Size(86, 17)
        Me.lblent.TabIndex = 1
        Me.lblent.Text = "entrindet"
        '
        'cbabgelegt
        '
        Me.cbabgelegt.Location = New System.Drawing.Point(120, 68)
        Me.cbabgelegt.Name = "cbabgelegt"
        Me.cbabgelegt.Size = New System.Drawing.Size(20, 20)
        Me.cbabgelegt.TabIndex = 2
        '
        'cbges
        '
        Me.cbges.Location = New System.Drawing.Point(120, 44)
        Me.cbges.Name = "cbges"
        Me.cbges.Size = New System.Drawing.Size(20, 20)
        Me.cbges.TabIndex = 3
        '
        'cbabgelangt
        '
        Me.cbabgelangt.Location = New System.Drawing.Point(120, 20)
        Me.cbabgelangt.Name = "cbabgelangt"
        Me.cbabgelangt.Size = New System.Drawing.Size(20, 20)
        Me.cbabgelangt.TabIndex = 4
        '
        'cbMitt
        '
        Me.cbMitt.Location = New System.Drawing.Point(8, 44)
        Me.cbMitt.Name = "cbMitt"
        Me.cbMitt.Size = New System.Drawing.Size(20, 20)
        Me.cbMitt.TabIndex = 5
        '
        'cbent
        '
        Me.cbent.Location = New System.Drawing.Point(8, 20)
        Me.cbent.Name = "cbent"
        Me.cbent.Size = New System.Drawing.Size(20, 20)
        Me.cbent.TabIndex = 6
        '
        'lblabgelegt
        '
        Me.lblabgelegt.Location = New System.Drawing.Point(142, 71)
        Me.lblabgelegt.Name = "lblabgelegt"
        Me.lblabgelegt.Size = New System.Drawing.Size(86, 17)
        Me.lblabgelegt.TabIndex = 7
        Me.lblabgelegt.Text = "abgelegt"
        '
        'lblges
        '
        Me.lblges.Location = New System.Drawing.Point(142, 47)
        Me.lblges.Name = "lblges"
        Me.lblges.Size = New System.Drawing.Size(86, 17)
        Me.lblges.TabIndex = 8
        Me.lblges.Text = "gesetzt"
        '
        'lblabgelangt
        '
        Me.lblabgelangt.Location = New System.Drawing.Point(142, 23)
        Me.lblabgelangt.Name = "lblabgelangt"
        Me.lblabgelangt.Size = New System.Drawing.Size(86, 17)
        Me.lblabgelangt.TabIndex = 9
        Me.lblabgelangt.Text = "abgelängt"
        '
        'lblverm
        '
        Me.lblverm.Location = New System.Drawing.Point(30, 71)
        Me.lblverm.Name = "lblverm"
        Me.lblverm.Size = New System.Drawing.Size(86, 17)
        Me.lblverm.TabIndex = 10
        Me.lblverm.Text = "vermessen"
        '
        'lblMitte
        '
        Me.lblMitte.Location = New System.Drawing.Point(30, 47)
        Me.lblMitte.Name = "lblMitte"
        Me.lblMitte.Size = New System.Drawing.Size(86, 17)
        Me.lblMitte.TabIndex = 11
        Me.lblMitte.Text = "Mittenring"
        '
        'grpDurchm
        '
        Me.grpDurchm.Location = New System.Drawing.Point(580, 126)
        Me.grpDurchm.Name = "grpDurchm"
        Me.grpDurchm.Size = New System.Drawing.Size(388, 130)
        Me.grpDurchm.TabIndex = 4
        Me.grpDurchm.Text = "Durchmesser (cm m.R.)"
        Me.grpDurchm.Controls.Add(Me.cbRind)
        Me.grpDurchm.Controls.Add(Me.lblRind)
        Me.grpDurchm.Controls.Add(Me.lblMitDurch)
        Me.grpDurchm.Controls.Add(Me.lblMdmin)
        Me.grpDurchm.Controls.Add(Me.ucbeMittmin)
        Me.grpDurchm.Controls.Add(Me.lblMdmax)
        Me.grpDurchm.Controls.Add(Me.ucbeMittmax)
        Me.grpDurchm.Controls.Add(Me.lblZopf)
        Me.grpDurchm.Controls.Add(Me.lblzmin)
        Me.grpDurchm.Controls.Add(Me.ucbeZopfmin)
        Me.grpDurchm.Controls.Add(Me.lblzmax)
        Me.grpDurchm.Controls.Add(Me.ucbeZopfmax)
        Me.grpDurchm.Controls.Add(Me.lblFußDurch)
        Me.grpDurchm.Controls.Add(Me.lblFdmin)
        Me.grpDurchm.Controls.Add(Me.ucbeFussmin)
        Me.grpDurchm.Controls.Add(Me.lblFdmax)
        Me.grpDurchm.Controls.Add(Me.ucbeFussmax)
        '
        'lblRind
        '
        Me.lblRind.Location = New System.Drawing.Point(30, 23)
        Me.lblRind.Name = "lblRind"
        Me.lblRind.Size = New System.Drawing.Size(150, 17)
        Me.lblRind.TabIndex = 2
        Me.lblRind.Text = "Maße mit Rinde"
        '
        'cbRind
        '
        Me.cbRind.Location = New System.Drawing.Point(8, 20)
        Me.cbRind.Name = "cbRind"
        Me.cbRind.Size = New System.Drawing.Size(20, 20)
        Me.cbRind.TabIndex = 3
        '
        'ucbeMittmin
        '
        Me.ucbeMittmin.Location = New System.Drawing.Point(132, 46)
        Me.ucbeMittmin.Name = "ucbeMittmin"
        Me.ucbeMittmin.Size = New System.Drawing.Size(70, 22)
        Me.ucbeMittmin.TabIndex = 4
        '
        'ucbeMittmax
        '
        Me.ucbeMittmax.Location = New System.Drawing.Point(242, 46)
        Me.ucbeMittmax.Name = "ucbeMittmax"
        Me.ucbeMittmax.Size = New System.Drawing.Size(70, 22)
        Me.ucbeMittmax.TabIndex = 5
        '
        'ucbeZopfmax
        '
        Me.ucbeZopfmax.Location = New System.Drawing.Point(242, 72)
        Me.ucbeZopfmax.Name = "ucbeZopfmax"
        Me.ucbeZopfmax.Size = New System.Drawing.Size(70, 22)
        Me.ucbeZopfmax.TabIndex = 6
        '
        'ucbeZopfmin
        '
        Me.ucbeZopfmin.Location = New System.Drawing.Point(132, 72)
        Me.ucbeZopfmin.Name = "ucbeZopfmin"
        Me.ucbeZopfmin.Size = New System.Drawing.Size(70, 22)
        Me.ucbeZopfmin.TabIndex = 7
        '
        'lblzmax
        '
        Me.lblzmax.Location = New System.Drawing.Point(210, 75)
        Me.lblzmax.Name = "lblzmax"
        Me.lblzmax.Size = New System.Drawing.Size(30, 17)
        Me.lblzmax.TabIndex = 8
        Me.lblzmax.Text = "max"
        '
        'lblzmin
        '
        Me.lblzmin.Location = New System.Drawing.Point(100, 75)
        Me.lblzmin.Name = "lblzmin"
        Me.lblzmin.Size = New System.Drawing.Size(30, 17)
        Me.lblzmin.TabIndex = 9
        Me.lblzmin.Text = "min"
        '
        'lblMitDurch
        '
        Me.lblMitDurch.Location = New System.Drawing.Point(8, 49)
        Me.lblMitDurch.Name = "lblMitDurch"
        Me.lblMitDurch.Size = New System.Drawing.Size(90, 17)
        Me.lblMitDurch.TabIndex = 10
        Me.lblMitDurch.Text = "Mitte :"
        '
        'lblZopf
        '
        Me.lblZopf.Location = New System.Drawing.Point(8, 75)
        Me.lblZopf.Name = "lblZopf"
        Me.lblZopf.Size = New System.Drawing.Size(90, 17)
        Me.lblZopf.TabIndex = 11
        Me.lblZopf.Text = "Zopf :"
        '
        'grpIL
        '
        Me.grpIL.Location = New System.Drawing.Point(168, 12)
        Me.grpIL.Name = "grpIL"
        Me.grpIL.Size = New System.Drawing.Size(154, 52)
        Me.grpIL.TabIndex = 21
        Me.grpIL.Text = "Industrieholz"
        Me.grpIL.Controls.Add(Me.cbW)
        Me.grpIL.Controls.Add(Me.lblW)
        '
        'cbW
        '
        Me.cbW.Location = New System.Drawing.Point(8, 22)
        Me.cbW.Name = "cbW"
        Me.cbW.Size = New System.Drawing.Size(20, 20)
        Me.cbW.TabIndex = 0
        '
        'lblW
        '
        Me.lblW.Location = New System.Drawing.Point(30, 25)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(118, 17)
        Me.lblW.TabIndex = 1
        Me.lblW.Text = "Kranlänge Wipfel"
        '
        'uddHKSSorte
        '
        Me.uddHKSSorte.Location = New System.Drawing.Point(0, 0)
        Me.uddHKSSorte.Name = "uddHKSSorte"
        Me.uddHKSSorte.Size = New System.Drawing.Size(200, 100)
        Me.uddHKSSorte.TabIndex = 18
        Me.uddHKSSorte.Visible = False
        '
        'uddZugBezGr
        '
        Me.uddZugBezGr.Location = New System.Drawing.Point(0, 0)
        Me.uddZugBezGr.Name = "uddZugBezGr"
        Me.uddZugBezGr.Size = New System.Drawing.Size(200, 100)
        Me.uddZugBezGr.TabIndex = 19
        Me.uddZugBezGr.Visible = False
        '
        'lbllosNr
        '
        Me.lbllosNr.Location = New System.Drawing.Point(424, 23)
        Me.lbllosNr.Name = "lbllosNr"
        Me.lbllosNr.Size = New System.Drawing.Size(60, 17)
        Me.lbllosNr.TabIndex = 9
        Me.lbllosNr.Text = "0"
        '
        'ucbVorSort
        '
        Me.ucbVorSort.Location = New System.Drawing.Point(656, 66)
        Me.ucbVorSort.Name = "ucbVorSort"
        Me.ucbVorSort.Size = New System.Drawing.Size(216, 22)
        Me.ucbVorSort.TabIndex = 8
        '
        'LblVorSort
        '
        Me.LblVorSort.Location = New System.Drawing.Point(656, 47)
        Me.LblVorSort.Name = "LblVorSort"
        Me.LblVorSort.Size = New System.Drawing.Size(180, 17)
        Me.LblVorSort.TabIndex = 9
        Me.LblVorSort.Text = "Vorgabe-Sortiment :"
        '
        'lblEHNr
        '
        Me.lblEHNr.Location = New System.Drawing.Point(194, 159)
        Me.lblEHNr.Name = "lblEHNr"
        Me.lblEHNr.Size = New System.Drawing.Size(16, 17)
        Me.lblEHNr.TabIndex = 22
        Me.lblEHNr.Text = ""
        Me.lblEHNr.Visible = False
        '
        'lblKollNr
        '
        Me.lblKollNr.Location = New System.Drawing.Point(300, 23)
        Me.lblKollNr.Name = "lblKollNr"
        Me.lblKollNr.Size = New System.Drawing.Size(30, 17)
        Me.lblKollNr.TabIndex = 10
        Me.lblKollNr.Text = ""
        '
        'lblKollektiv
        '
        Me.lblKollektiv.Location = New System.Drawing.Point(238, 23)
        Me.lblKollektiv.Name = "lblKollektiv"
        Me.lblKollektiv.Size = New System.Drawing.Size(62, 17)
        Me.lblKollektiv.TabIndex = 11
        Me.lblKollektiv.Text = "Kollektiv :"
        '
        'uddBaGr
        '
        Me.uddBaGr.Location = New System.Drawing.Point(0, 0)
        Me.uddBaGr.Name = "uddBaGr"
        Me.uddBaGr.Size = New System.Drawing.Size(200, 100)
        Me.uddBaGr.TabIndex = 20
        Me.uddBaGr.Visible = False
        '
        'uddallguete
        '
        Me.uddallguete.Location = New System.Drawing.Point(0, 0)
        Me.uddallguete.Name = "uddallguete"
        Me.uddallguete.Size = New System.Drawing.Size(200, 100)
        Me.uddallguete.TabIndex = 21
        Me.uddallguete.Visible = False
        '
        'uddDArt
        '
        Me.uddDArt.Location = New System.Drawing.Point(0, 0)
        Me.uddDArt.Name = "uddDArt"
        Me.uddDArt.Size = New System.Drawing.Size(200, 100)
        Me.uddDArt.TabIndex = 22
        Me.uddDArt.Visible = False
        '
        'uddgutall
        '
        Me.uddgutall.Location = New System.Drawing.Point(0, 0)
        Me.uddgutall.Name = "uddgutall"
        Me.uddgutall.Size = New System.Drawing.Size(200, 100)
        Me.uddgutall.TabIndex = 23
        Me.uddgutall.Visible = False
        '
        'uddKaeufer
        '
        Me.uddKaeufer.Location = New System.Drawing.Point(0, 0)
        Me.uddKaeufer.Name = "uddKaeufer"
        Me.uddKaeufer.Size = New System.Drawing.Size(200, 100)
        Me.uddKaeufer.TabIndex = 24
        Me.uddKaeufer.Visible = False
        '
        'uddWerteinheit
        '
        Me.uddWerteinheit.Location = New System.Drawing.Point(0, 0)
        Me.uddWerteinheit.Name = "uddWerteinheit"
        Me.uddWerteinheit.Size = New System.Drawing.Size(200, 100)
        Me.uddWerteinheit.TabIndex = 25
        Me.uddWerteinheit.Visible = False
        '
        'uddHKSKlasse
        '
        Me.uddHKSKlasse.Location = New System.Drawing.Point(0, 0)
        Me.uddHKSKlasse.Name = "uddHKSKlasse"
        Me.uddHKSKlasse.Size = New System.Drawing.Size(200, 100)
        Me.uddHKSKlasse.TabIndex = 26
        Me.uddHKSKlasse.Visible = False
        '
        'btnExceltbpgvorPreis
        '
        Me.btnExceltbpgvorPreis.Location = New System.Drawing.Point(776, 256)
        Me.btnExceltbpgvorPreis.Name = "btnExceltbpgvorPreis"
        Me.btnExceltbpgvorPreis.Size = New System.Drawing.Size(102, 26)
        Me.btnExceltbpgvorPreis.TabIndex = 1
        Me.btnExceltbpgvorPreis.Text = "&Excel"
        '
        'btnPrinttbpgvorPreis
        '
        Me.btnPrinttbpgvorPreis.Location = New System.Drawing.Point(882, 256)
        Me.btnPrinttbpgvorPreis.Name = "btnPrinttbpgvorPreis"
        Me.btnPrinttbpgvorPreis.Size = New System.Drawing.Size(102, 26)
        Me.btnPrinttbpgvorPreis.TabIndex = 2
        Me.btnPrinttbpgvorPreis.Text = "&Drucken"
        '
        'grpLosWahl
        '
        Me.grpLosWahl.Location = New System.Drawing.Point(776, 8)
        Me.grpLosWahl.Name = "grpLosWahl"
        Me.grpLosWahl.Size = New System.Drawing.Size(208, 160)
        Me.grpLosWahl.TabIndex = 3
        Me.grpLosWahl.Text = "Übernahme"
        Me.grpLosWahl.Controls.Add(Me.lblLosAuswahl)
        Me.grpLosWahl.Controls.Add(Me.ucbLosAusw)
        Me.grpLosWahl.Controls.Add(Me.btncopyLosetbpgvorPreis)
        Me.grpLosWahl.Controls.Add(Me.lblvorPreis)
        Me.grpLosWahl.Controls.Add(Me.ucbVorPreis)
        '
        'lblLosAuswahl
        '
        Me.lblLosAuswahl.Location = New System.Drawing.Point(8, 21)
        Me.lblLosAuswahl.Name = "lblLosAuswahl"
        Me.lblLosAuswahl.Size = New System.Drawing.Size(190, 17)
        Me.lblLosAuswahl.TabIndex = 1
        Me.lblLosAuswahl.Text = "Ergebnis aus Los :"
        '
        'ucbVorPreis
        '
        Me.ucbVorPreis.Location = New System.Drawing.Point(8, 124)
        Me.ucbVorPreis.Name = "ucbVorPreis"
        Me.ucbVorPreis.Size = New System.Drawing.Size(190, 22)
        Me.ucbVorPreis.TabIndex = 2
        '
        'ucbLosAusw
        '
        Me.ucbLosAusw.Location = New System.Drawing.Point(8, 40)
        Me.ucbLosAusw.Name = "ucbLosAusw"
        Me.ucbLosAusw.Size = New System.Drawing.Size(190, 22)
        Me.ucbLosAusw.TabIndex = 3
        '
        'lblvorPreis
        '
        Me.lblvorPreis.Location = New System.Drawing.Point(8, 105)
        Me.lblvorPreis.Name = "lblvorPreis"
        Me.lblvorPreis.Size = New System.Drawing.Size(190, 17)
        Me.lblvorPreis.TabIndex = 4
        Me.lblvorPreis.Text = "Vorgabe-Preise :"
        '
        'uddZuAbschlag
        '
        Me.uddZuAbschlag.Location = New System.Drawing.Point(0, 0)
        Me.uddZuAbschlag.Name = "uddZuAbschlag"
        Me.uddZuAbschlag.Size = New System.Drawing.Size(200, 100)
        Me.uddZuAbschlag.TabIndex = 27
        Me.uddZuAbschlag.Visible = False
        '
        'btnbertbpgvorPreis
        '
        Me.btnbertbpgvorPreis.Location = New System.Drawing.Point(776, 176)
        Me.btnbertbpgvorPreis.Name = "btnbertbpgvorPreis"
        Me.btnbertbpgvorPreis.Size = New System.Drawing.Size(208, 28)
        Me.btnbertbpgvorPreis.TabIndex = 4
        Me.btnbertbpgvorPreis.Text = "Preise &prüfen"
        '
        'btnVorgtbpgvorPreis
        '
        Me.btnVorgtbpgvorPreis.Location = New System.Drawing.Point(776, 208)
        Me.btnVorgtbpgvorPreis.Name = "btnVorgtbpgvorPreis"
        Me.btnVorgtbpgvorPreis.Size = New System.Drawing.Size(208, 40)
        Me.btnVorgtbpgvorPreis.TabIndex = 5
        Me.btnVorgtbpgvorPreis.Text = "&Preisreihe in Vorgabe-Datei ablegen"
        '
        'lblFdmax
        '
        Me.lblFdmax.Location = New System.Drawing.Point(210, 101)
        Me.lblFdmax.Name = "lblFdmax"
        Me.lblFdmax.Size = New System.Drawing.Size(30, 17)
        Me.lblFdmax.TabIndex = 12
        Me.lblFdmax.Text = "max"
        '
        'lblFdmin
        '
        Me.lblFdmin.Location = New System.Drawing.Point(100, 101)
        Me.lblFdmin.Name = "lblFdmin"
        Me.lblFdmin.Size = New System.Drawing.Size(30, 17)
        Me.lblFdmin.TabIndex = 13
        Me.lblFdmin.Text = "min"
        '
        'lblFußDurch
        '
        Me.lblFußDurch.Location = New System.Drawing.Point(8, 101)
        Me.lblFußDurch.Name = "lblFußDurch"
        Me.lblFußDurch.Size = New System.Drawing.Size(90, 17)
        Me.lblFußDurch.TabIndex = 14
        Me.lblFußDurch.Text = "Fuß :"
        '
        'grpsort
        '
        Me.grpsort.Location = New System.Drawing.Point(664, 8)
        Me.grpsort.Name = "grpsort"
        Me.grpsort.Size = New System.Drawing.Size(320, 330)
        Me.grpsort.TabIndex = 12
        Me.grpsort.Text = "Sortierung / Energieholz"
        Me.grpsort.Controls.Add(Me.lblSort)
        Me.grpsort.Controls.Add(Me.ucbDefSort)
        Me.grpsort.Controls.Add(Me.lblOpt)
        Me.grpsort.Controls.Add(Me.ucbDefOpt)
        Me.grpsort.Controls.Add(Me.cbEnergie)
        Me.grpsort.Controls.Add(Me.lblEnergie)
        Me.grpsort.Controls.Add(Me.ugrEnergie)
        '
        'ugrEnergie
        '
        Me.ugrEnergie.Location = New System.Drawing.Point(10, 106)
        Me.ugrEnergie.Name = "ugrEnergie"
        Me.ugrEnergie.Size = New System.Drawing.Size(300, 214)
        Me.ugrEnergie.TabIndex = 0
        Me.ugrEnergie.Text = "Energieholz-Nutzung"
        Me.ugrEnergie.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
        Me.ugrEnergie.Visible = False
        '
        'cbEnergie
        '
        Me.cbEnergie.Location = New System.Drawing.Point(10, 80)
        Me.cbEnergie.Name = "cbEnergie"
        Me.cbEnergie.Size = New System.Drawing.Size(20, 20)
        Me.cbEnergie.TabIndex = 1
        '
        'lblEnergie
        '
        Me.lblEnergie.Location = New System.Drawing.Point(32, 83)
        Me.lblEnergie.Name = "lblEnergie"
        Me.lblEnergie.Size = New System.Drawing.Size(200, 17)
        Me.lblEnergie.TabIndex = 2
        Me.lblEnergie.Text = "Energieholz-Nutzung"
        '
        'ucbDefOpt
        '
        Me.ucbDefOpt.Location = New System.Drawing.Point(110, 50)
        Me.ucbDefOpt.Name = "ucbDefOpt"
        Me.ucbDefOpt.Size = New System.Drawing.Size(200, 22)
        Me.ucbDefOpt.TabIndex = 3
        '
        'lblOpt
        '
        Me.lblOpt.Location = New System.Drawing.Point(10, 53)
        Me.lblOpt.Name = "lblOpt"
        Me.lblOpt.Size = New System.Drawing.Size(100, 17)
        Me.lblOpt.TabIndex = 4
        Me.lblOpt.Text = "Optimierung :"
        '
        'ucbDefSort
        '
        Me.ucbDefSort.Location = New System.Drawing.Point(110, 22)
        Me.ucbDefSort.Name = "ucbDefSort"
        Me.ucbDefSort.Size = New System.Drawing.Size(200, 22)
        Me.ucbDefSort.TabIndex = 5
        '
        'lblSort
        '
        Me.lblSort.Location = New System.Drawing.Point(10, 25)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(100, 17)
        Me.lblSort.TabIndex = 6
        Me.lblSort.Text = "Sortierung :"
        '
        'ucbeFussmin
        '
        Me.ucbeFussmin.Location = New System.Drawing.Point(132, 98)
        Me.ucbeFussmin.Name = "ucbeFussmin"
        Me.ucbeFussmin.Size = New System.Drawing.Size(70, 22)
        Me.ucbeFussmin.TabIndex = 15
        '
        'ucbeFussmax
        '
        Me.ucbeFussmax.Location = New System.Drawing.Point(242, 98)
        Me.ucbeFussmax.Name = "ucbeFussmax"
        Me.ucbeFussmax.Size = New System.Drawing.Size(70, 22)
        Me.ucbeFussmax.TabIndex = 16
        '
        'lblKolltext
        '
        Me.lblKolltext.Location = New System.Drawing.Point(182, 51)
        Me.lblKolltext.Name = "lblKolltext"
        Me.lblKolltext.Size = New System.Drawing.Size(136, 17)
        Me.lblKolltext.TabIndex = 23
        Me.lblKolltext.Text = ""
        '
        'btnDelBaKolltbpgBHD
        '
        Me.btnDelBaKolltbpgBHD.Location = New System.Drawing.Point(852, 38)
        Me.btnDelBaKolltbpgBHD.Name = "btnDelBaKolltbpgBHD"
        Me.btnDelBaKolltbpgBHD.Size = New System.Drawing.Size(130, 26)
        Me.btnDelBaKolltbpgBHD.TabIndex = 12
        Me.btnDelBaKolltbpgBHD.Text = "Kollektiv löschen"
        '
        'lblKolln
        '
        Me.lblKolln.Location = New System.Drawing.Point(8, 23)
        Me.lblKolln.Name = "lblKolln"
        Me.lblKolln.Size = New System.Drawing.Size(246, 17)
        Me.lblKolln.TabIndex = 0
        Me.lblKolln.Text = "BHD je Sorte"
        '
        'lblGuetlang
        '
        Me.lblGuetlang.Location = New System.Drawing.Point(576, 191)
        Me.lblGuetlang.Name = "lblGuetlang"
        Me.lblGuetlang.Size = New System.Drawing.Size(110, 17)
        Me.lblGuetlang.TabIndex = 30
        Me.lblGuetlang.Text = "Längenangabe :"
        '
        'uddGuetelang
        '
        Me.uddGuetelang.Location = New System.Drawing.Point(0, 0)
        Me.uddGuetelang.Name = "uddGuetelang"
        Me.uddGuetelang.Size = New System.Drawing.Size(200, 100)
        Me.uddGuetelang.TabIndex = 28
        Me.uddGuetelang.Visible = False
        '
        'uneKollG
        '
        Me.uneKollG.Location = New System.Drawing.Point(846, 76)
        Me.uneKollG.Name = "uneKollG"
        Me.uneKollG.Size = New System.Drawing.Size(50, 22)
        Me.uneKollG.TabIndex = 31
        '
        'ucbGutLang
        '
        Me.ucbGutLang.Location = New System.Drawing.Point(690, 188)
        Me.ucbGutLang.Name = "ucbGutLang"
        Me.ucbGutLang.Size = New System.Drawing.Size(150, 22)
        Me.ucbGutLang.TabIndex = 32
        '
        'btncopyGuttbpgVork
        '
        Me.btncopyGuttbpgVork.Location = New System.Drawing.Point(576, 38)
        Me.btncopyGuttbpgVork.Name = "btncopyGuttbpgVork"
        Me.btncopyGuttbpgVork.Size = New System.Drawing.Size(204, 26)
        Me.btncopyGuttbpgVork.TabIndex = 33
        Me.btncopyGuttbpgVork.Text = "Güte aus Vorgaben"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(256, 666)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(400, 18)
        Me.ProgressBar1.TabIndex = 29
        Me.ProgressBar1.Maximum = 100
        Me.ProgressBar1.Visible = False
        '
        'UgrPrio
        '
        Me.UgrPrio.Location = New System.Drawing.Point(8, 8)
        Me.UgrPrio.Name = "UgrPrio"
        Me.UgrPrio.Size = New System.Drawing.Size(640, 150)
        Me.UgrPrio.TabIndex = 10
        Me.UgrPrio.Text = "Los-Priorität"
        Me.UgrPrio.Visible = False
        '
        'btnLosPrio
        '
        Me.btnLosPrio.Location = New System.Drawing.Point(656, 8)
        Me.btnLosPrio.Name = "btnLosPrio"
        Me.btnLosPrio.Size = New System.Drawing.Size(180, 26)
        Me.btnLosPrio.TabIndex = 11
        Me.btnLosPrio.Text = "Los-Priorität einblenden"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(492, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Priorität :"
        '
        'ucbePrio
        '
        Me.ucbePrio.Location = New System.Drawing.Point(554, 20)
        Me.ucbePrio.Name = "ucbePrio"
        Me.ucbePrio.Size = New System.Drawing.Size(60, 22)
        Me.ucbePrio.TabIndex = 13
        '
        'btnDeltbpgVorkInfo
        '
        Me.btnDeltbpgVorkInfo.Location = New System.Drawing.Point(824, 350)
        Me.btnDeltbpgVorkInfo.Name = "btnDeltbpgVorkInfo"
        Me.btnDeltbpgVorkInfo.Size = New System.Drawing.Size(150, 28)
        Me.btnDeltbpgVorkInfo.TabIndex = 13
        Me.btnDeltbpgVorkInfo.Text = "Hieb &löschen"
        '
        'tbpgvorInfo
        '
        Me.tbpgvorInfo.Controls.Add(Me.GroupBox2)
        Me.tbpgvorInfo.Controls.Add(Me.grpFl)
        Me.tbpgvorInfo.Controls.Add(Me.grpErh)
        Me.tbpgvorInfo.Controls.Add(Me.grpVariante)
        Me.tbpgvorInfo.Controls.Add(Me.grpModell)
        Me.tbpgvorInfo.Controls.Add(Me.grpsort)
        Me.tbpgvorInfo.Controls.Add(Me.btnSavetbpgVorkInfo)
        Me.tbpgvorInfo.Controls.Add(Me.btnDeltbpgVorkInfo)
        Me.tbpgvorInfo.Controls.Add(Me.Label5)
        Me.tbpgvorInfo.Controls.Add(Me.Label6)
        Me.tbpgvorInfo.Controls.Add(Me.Label7)
        Me.tbpgvorInfo.Controls.Add(Me.UltraCombo1)
        Me.tbpgvorInfo.Controls.Add(Me.UltraCombo2)
        Me.tbpgvorInfo.Controls.Add(Me.NumericUpDown1)
        Me.tbpgvorInfo.Location = New System.Drawing.Point(4, 22)
        Me.tbpgvorInfo.Name = "tbpgvorInfo"
        Me.tbpgvorInfo.Size = New System.Drawing.Size(992, 554)
        Me.tbpgvorInfo.TabIndex = 0
        Me.tbpgvorInfo.Text = "Hiebsinfo"
        '
        'tbpgvorBHD
        '
        Me.tbpgvorBHD.Controls.Add(Me.ugrBHDuH)
        Me.tbpgvorBHD.Controls.Add(Me.btnNewtbpgBHD)
        Me.tbpgvorBHD.Controls.Add(Me.btnSavetbpgBHD)
        Me.tbpgvorBHD.Controls.Add(Me.btnDeltbpgBHD)
        Me.tbpgvorBHD.Controls.Add(Me.btnDelBaKolltbpgBHD)
        Me.tbpgvorBHD.Controls.Add(Me.btnExceltbpgvorkBHD)
        Me.tbpgvorBHD.Controls.Add(Me.btnPrinttbpgvorkBHD)
        Me.tbpgvorBHD.Controls.Add(Me.grpBA)
        Me.tbpgvorBHD.Controls.Add(Me.grpvorb)
        Me.tbpgvorBHD.Controls.Add(Me.grpSchaetz)
        Me.tbpgvorBHD.Controls.Add(Me.grpMess)
        Me.tbpgvorBHD.Controls.Add(Me.grpModellCopy)
        Me.tbpgvorBHD.Controls.Add(Me.grpugr)
        Me.tbpgvorBHD.Location = New System.Drawing.Point(4, 22)
        Me.tbpgvorBHD.Name = "tbpgvorBHD"
        Me.tbpgvorBHD.Size = New System.Drawing.Size(992, 554)
        Me.tbpgvorBHD.TabIndex = 1
        Me.tbpgvorBHD.Text = "BHD/Höhe"
        '
        'tbpgvorGut
        '
        Me.tbpgvorGut.Controls.Add(Me.ugrGute)
        Me.tbpgvorGut.Controls.Add(Me.btnworktbpgVorkGut)
        Me.tbpgvorGut.Controls.Add(Me.btnchoosetbpgvorkgut)
        Me.tbpgvorGut.Controls.Add(Me.btnSavetbpgvorkgut)
        Me.tbpgvorGut.Controls.Add(Me.btncopyGuttbpgVork)
        Me.tbpgvorGut.Controls.Add(Me.btnExceltbpgvorkgut)
        Me.tbpgvorGut.Controls.Add(Me.btnPrinttbpgvorkgut)
        Me.tbpgvorGut.Controls.Add(Me.lblBag)
        Me.tbpgvorGut.Controls.Add(Me.ucbGutBA)
        Me.tbpgvorGut.Controls.Add(Me.uneKollG)
        Me.tbpgvorGut.Controls.Add(Me.unelkollg)
        Me.tbpgvorGut.Controls.Add(Me.lblmHoeheG)
        Me.tbpgvorGut.Controls.Add(Me.lblmHoeh)
        Me.tbpgvorGut.Controls.Add(Me.lblGutQual)
        Me.tbpgvorGut.Controls.Add(Me.ucbgutQual)
        Me.tbpgvorGut.Controls.Add(Me.ucbgutqualHK)
        Me.tbpgvorGut.Controls.Add(Me.lblBHD)
        Me.tbpgvorGut.Controls.Add(Me.lblGBHDshow)
        Me.tbpgvorGut.Controls.Add(Me.uneBHD)
        Me.tbpgvorGut.Controls.Add(Me.ucbGutBHDVor)
        Me.tbpgvorGut.Controls.Add(Me.btnnewBHD)
        Me.tbpgvorGut.Controls.Add(Me.btndelBHD)
        Me.tbpgvorGut.Controls.Add(Me.lblGuetlang)
        Me.tbpgvorGut.Controls.Add(Me.ucbGutLang)
        Me.tbpgvorGut.Controls.Add(Me.grpTeilkoll)
        Me.tbpgvorGut.Controls.Add(Me.grpAushaltung)
        Me.tbpgvorGut.Controls.Add(Me.ugrGutIL)
        Me.tbpgvorGut.Controls.Add(Me.Label14)
        Me.tbpgvorGut.Controls.Add(Me.GroupBox1)
        Me.tbpgvorGut.Controls.Add(Me.Panel1)
        Me.tbpgvorGut.Controls.Add(Me.PictureBox1)
        Me.tbpgvorGut.Controls.Add(Me.PictureBox2)
        Me.tbpgvorGut.Controls.Add(Me.PictureBox3)
        Me.tbpgvorGut.Controls.Add(Me.pbl2)
        Me.tbpgvorGut.Location = New System.Drawing.Point(4, 22)
        Me.tbpgvorGut.Name = "tbpgvorGut"
        Me.tbpgvorGut.Size = New System.Drawing.Size(992, 554)
        Me.tbpgvorGut.TabIndex = 2
        Me.tbpgvorGut.Text = "Güte"
        '
        'tbpgvorLos
        '
        Me.tbpgvorLos.Controls.Add(Me.UgrPrio)
        Me.tbpgvorLos.Controls.Add(Me.ugrLose)
        Me.tbpgvorLos.Controls.Add(Me.btnLosPrio)
        Me.tbpgvorLos.Controls.Add(Me.LblVorSort)
        Me.tbpgvorLos.Controls.Add(Me.ucbVorSort)
        Me.tbpgvorLos.Controls.Add(Me.btnNewtbpgvorLos)
        Me.tbpgvorLos.Controls.Add(Me.btnSavetbpgvorLos)
        Me.tbpgvorLos.Controls.Add(Me.btnDeltbpgvorLos)
        Me.tbpgvorLos.Controls.Add(Me.btnExceltbpgvorLos)
        Me.tbpgvorLos.Controls.Add(Me.btnPrinttbpgvorLos)
        Me.tbpgvorLos.Controls.Add(Me.grpKennLos)
        Me.tbpgvorLos.Controls.Add(Me.grpDefSort)
        Me.tbpgvorLos.Location = New System.Drawing.Point(4, 22)
        Me.tbpgvorLos.Name = "tbpgvorLos"
        Me.tbpgvorLos.Size = New System.Drawing.Size(992, 554)
        Me.tbpgvorLos.TabIndex = 3
        Me.tbpgvorLos.Text = "Lose"
        '
        'tbpgvorPreis
        '
        Me.tbpgvorPreis.Controls.Add(Me.ugrPreise)
        Me.tbpgvorPreis.Controls.Add(Me.grpLosWahl)
        Me.tbpgvorPreis.Controls.Add(Me.btnbertbpgvorPreis)
        Me.tbpgvorPreis.Controls.Add(Me.btnVorgtbpgvorPreis)
        Me.tbpgvorPreis.Controls.Add(Me.btnExceltbpgvorPreis)
        Me.tbpgvorPreis.Controls.Add(Me.btnPrinttbpgvorPreis)
        Me.tbpgvorPreis.Location = New System.Drawing.Point(4, 22)
        Me.tbpgvorPreis.Name = "tbpgvorPreis"
        Me.tbpgvorPreis.Size = New System.Drawing.Size(992, 554)
        Me.tbpgvorPreis.TabIndex = 4
        Me.tbpgvorPreis.Text = "Preise"
        '
        'formVork
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 694)
        Me.Controls.Add(Me.rtbError)
        Me.Controls.Add(Me.pnlAdr)
        Me.Controls.Add(Me.tbctrlVork)
        Me.Controls.Add(Me.btntoggleVork)
        Me.Controls.Add(Me.btnSelVorK)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnZurVork)
        Me.Controls.Add(Me.uddEHSchaft)
        Me.Controls.Add(Me.uddHoehest)
        Me.Controls.Add(Me.uddFormigkeit)
        Me.Controls.Add(Me.uddSchaetz)
        Me.Controls.Add(Me.uddEHAush)
        Me.Controls.Add(Me.uddVertBreit)
        Me.Controls.Add(Me.uddBHDrund)
        Me.Controls.Add(Me.uddhoeheart)
        Me.Controls.Add(Me.uddEHbegr)
        Me.Controls.Add(Me.uddBA)
        Me.Controls.Add(Me.uddGutIL)
        Me.Controls.Add(Me.uddGutGuete)
        Me.Controls.Add(Me.uddHKSSorte)
        Me.Controls.Add(Me.uddZugBezGr)
        Me.Controls.Add(Me.uddBaGr)
        Me.Controls.Add(Me.uddallguete)
        Me.Controls.Add(Me.uddDArt)
        Me.Controls.Add(Me.uddgutall)
        Me.Controls.Add(Me.uddKaeufer)
        Me.Controls.Add(Me.uddWerteinheit)
        Me.Controls.Add(Me.uddHKSKlasse)
        Me.Controls.Add(Me.uddZuAbschlag)
        Me.Controls.Add(Me.uddGuetelang)
        Me.Name = "formVork"
        Me.Text = "Vorkalkulation"
        Me.grpsort.ResumeLayout(False)
        Me.grpLosWahl.ResumeLayout(False)
        Me.grpIL.ResumeLayout(False)
        Me.grpDurchm.ResumeLayout(False)
        Me.grpVerarb.ResumeLayout(False)
        Me.grpBegr.ResumeLayout(False)
        Me.grpDefSort.ResumeLayout(False)
        Me.grpAushaltung.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpModellCopy.ResumeLayout(False)
        Me.grpErh.ResumeLayout(False)
        Me.grpFl.ResumeLayout(False)
        Me.grpModell.ResumeLayout(False)
        Me.grpVariante.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grpGuete.ResumeLayout(False)
        Me.grpKennLos.ResumeLayout(False)
        Me.grpLange.ResumeLayout(False)
        Me.grpTeilkoll.ResumeLayout(False)
        Me.grpMess.ResumeLayout(False)
        Me.grpugr.ResumeLayout(False)
        Me.grpSchaetz.ResumeLayout(False)
        Me.grpvorb.ResumeLayout(False)
        Me.grpBA.ResumeLayout(False)
        Me.tbpgvorPreis.ResumeLayout(False)
        Me.tbpgvorLos.ResumeLayout(False)
        Me.tbpgvorGut.ResumeLayout(False)
        Me.tbpgvorBHD.ResumeLayout(False)
        Me.tbpgvorInfo.ResumeLayout(False)
        Me.tbctrlVork.ResumeLayout(False)
        Me.pnlAdr.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
