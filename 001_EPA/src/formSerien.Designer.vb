Partial Class formSerien
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSerien))
        Me.BindingSourceSerie = New System.Windows.Forms.BindingSource(Me.components)
        Me.OpenFileDialogExtDatei = New System.Windows.Forms.OpenFileDialog
        Me.lblSerienNrforAddNew = New System.Windows.Forms.Label
        Me.BindingSourceHerkunft = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSourceErhebArt = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSourceDateityp = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSourceSeperator = New System.Windows.Forms.BindingSource(Me.components)
        Me.tabSerien = New System.Windows.Forms.TabControl
        Me.tabpageSerien = New System.Windows.Forms.TabPage
        Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.grpEPAParameter = New System.Windows.Forms.GroupBox
        Me.grpKostBe = New System.Windows.Forms.GroupBox
        Me.lblkm = New System.Windows.Forms.Label
        Me.uneTranspkm = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblEntf = New System.Windows.Forms.Label
        Me.lblTransadd = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.uneTrans = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label27 = New System.Windows.Forms.Label
        Me.uneHackVoll = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label24 = New System.Windows.Forms.Label
        Me.uneHackTeil = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label23 = New System.Windows.Forms.Label
        Me.uneRuckSeil = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label21 = New System.Windows.Forms.Label
        Me.uneRuckTrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label19 = New System.Windows.Forms.Label
        Me.uneFallVoll = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblTransp = New System.Windows.Forms.Label
        Me.lblFTb = New System.Windows.Forms.Label
        Me.lblHackVb = New System.Windows.Forms.Label
        Me.lblHackTb = New System.Windows.Forms.Label
        Me.lblRSeilS = New System.Windows.Forms.Label
        Me.lblRTragS = New System.Windows.Forms.Label
        Me.grpEVEner = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblProz = New System.Windows.Forms.Label
        Me.lblLbNDH = New System.Windows.Forms.Label
        Me.lblLbDH = New System.Windows.Forms.Label
        Me.lblNdNDH = New System.Windows.Forms.Label
        Me.lblNdDH = New System.Windows.Forms.Label
        Me.uneLbNDHPr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.uneLbDHPr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.uneNdNDHPr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.uneNdDHPr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.grpMarktPreis = New System.Windows.Forms.GroupBox
        Me.lblEEfm3 = New System.Windows.Forms.Label
        Me.uneMPNieder = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblEEfm2 = New System.Windows.Forms.Label
        Me.uneMPMittel = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblEEfm = New System.Windows.Forms.Label
        Me.uneMPHoch = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblMPHoch = New System.Windows.Forms.Label
        Me.lblMpNiedrig = New System.Windows.Forms.Label
        Me.lblMPMittel = New System.Windows.Forms.Label
        Me.pbtDelete = New System.Windows.Forms.Button
        Me.pbtSave = New System.Windows.Forms.Button
        Me.grpSerieBearb = New System.Windows.Forms.GroupBox
        Me.ucbHerkunft = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbErh = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.tbSerienNr = New System.Windows.Forms.TextBox
        Me.tbBeschreibung = New System.Windows.Forms.TextBox
        Me.lblErstellungsdatum = New System.Windows.Forms.Label
        Me.lblDatum = New System.Windows.Forms.Label
        Me.lblErh = New System.Windows.Forms.Label
        Me.lblBeschr = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpDatenDef = New System.Windows.Forms.GroupBox
        Me.ucbBACodeGruppe = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbSeparator = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbTabelleDB = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbFileType = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ckbIndikator = New System.Windows.Forms.CheckBox
        Me.lblDateityp = New System.Windows.Forms.Label
        Me.lblSeperator = New System.Windows.Forms.Label
        Me.ckbTitel = New System.Windows.Forms.CheckBox
        Me.lblBACodeGruppe = New System.Windows.Forms.Label
        Me.lblTabelle = New System.Windows.Forms.Label
        Me.grpDatext = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnQuellDatenPar = New System.Windows.Forms.Button
        Me.pbtOpenQuelle = New System.Windows.Forms.Button
        Me.tbExterneDatei = New System.Windows.Forms.TextBox
        Me.pbtOpenGeoQuelle = New System.Windows.Forms.Button
        Me.tbGeoExtern = New System.Windows.Forms.TextBox
        Me.lblGeo = New System.Windows.Forms.Label
        Me.lblBestand = New System.Windows.Forms.Label
        Me.grpQuelle = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.pbtOpenGeoFile = New System.Windows.Forms.Button
        Me.dgvGeo = New System.Windows.Forms.DataGridView
        Me.tbGeoQuelle = New System.Windows.Forms.TextBox
        Me.dgvXML = New System.Windows.Forms.DataGridView
        Me.pbtOpenFile = New System.Windows.Forms.Button
        Me.tbQuelle = New System.Windows.Forms.TextBox
        Me.tabpageModellzuweisung = New System.Windows.Forms.TabPage
        Me.ugrMozu = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.uddBaumart = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.lblStatusImportExtern = New System.Windows.Forms.Label
        Me.btnBerechnungM = New System.Windows.Forms.Button
        Me.lblZuord = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ugrBaVoll = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugrBaModelle = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ucbModell = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.pbtZuweisen = New System.Windows.Forms.Button
        Me.pbtZuordnungSpeichern = New System.Windows.Forms.Button
        Me.tabPageBerechnung = New System.Windows.Forms.TabPage
        Me.grpStatus = New System.Windows.Forms.GroupBox
        Me.lblInfoImportOk = New System.Windows.Forms.Label
        Me.tbStatus = New System.Windows.Forms.TextBox
        Me.pbtBerechnung = New System.Windows.Forms.Button
        Me.grpBerEnde = New System.Windows.Forms.GroupBox
        Me.dgvSummen = New System.Windows.Forms.DataGridView
        Me.ugrEHTheorie = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugrEHTechnisch = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.grpPotentiale = New System.Windows.Forms.GroupBox
        Me.rbSumme = New System.Windows.Forms.RadioButton
        Me.rbAlle = New System.Windows.Forms.RadioButton
        Me.rbTechnisch = New System.Windows.Forms.RadioButton
        Me.rbWirtschaft = New System.Windows.Forms.RadioButton
        Me.rbTheorie = New System.Windows.Forms.RadioButton
        Me.ugrEHWirtschaft = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugrEHPoteniale = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.btnExcelEPA = New System.Windows.Forms.Button
        Me.pbtShowResult = New System.Windows.Forms.Button
        Me.grpHinweis = New System.Windows.Forms.GroupBox
        Me.tbHinweisListe = New System.Windows.Forms.TextBox
        Me.grpFehler = New System.Windows.Forms.GroupBox
        Me.tbFehlerListe = New System.Windows.Forms.TextBox
        Me.pbtNeu = New System.Windows.Forms.Button
        Me.pbtEnde = New System.Windows.Forms.Button
        Me.BindingSourceBACodeGruppe = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSourceModell = New System.Windows.Forms.BindingSource(Me.components)
        Me.pbtBearbeiten = New System.Windows.Forms.Button
        Me.grpSerieHd = New System.Windows.Forms.GroupBox
        Me.pbtAnzeigenErgebnis = New System.Windows.Forms.Button
        Me.cbReadBestand = New System.Windows.Forms.CheckBox
        Me.lbllfdNr = New System.Windows.Forms.Label
        Me.ucbSerienNr = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.OpenFileDialogGeo = New System.Windows.Forms.OpenFileDialog
        Me.pbtSelSerie = New System.Windows.Forms.Button
        Me.BindingSourceParameter = New System.Windows.Forms.BindingSource(Me.components)
        Me.ptnFehlerliste = New System.Windows.Forms.Button
        Me.pbtHinweisliste = New System.Windows.Forms.Button
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        CType(Me.BindingSourceSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceHerkunft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceErhebArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceDateityp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceSeperator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSerien.SuspendLayout()
        Me.tabpageSerien.SuspendLayout()
        Me.grpEPAParameter.SuspendLayout()
        Me.grpKostBe.SuspendLayout()
        CType(Me.uneTranspkm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneHackVoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneHackTeil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneRuckSeil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneRuckTrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneFallVoll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEVEner.SuspendLayout()
        CType(Me.uneLbNDHPr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneLbDHPr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneNdNDHPr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneNdDHPr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMarktPreis.SuspendLayout()
        CType(Me.uneMPNieder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneMPMittel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uneMPHoch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSerieBearb.SuspendLayout()
        CType(Me.ucbHerkunft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbErh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDatenDef.SuspendLayout()
        CType(Me.ucbBACodeGruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbTabelleDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbFileType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDatext.SuspendLayout()
        Me.grpQuelle.SuspendLayout()
        CType(Me.dgvGeo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvXML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpageModellzuweisung.SuspendLayout()
        CType(Me.ugrMozu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uddBaumart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ugrBaVoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugrBaModelle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ucbModell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageBerechnung.SuspendLayout()
        Me.grpStatus.SuspendLayout()
        Me.grpBerEnde.SuspendLayout()
        CType(Me.dgvSummen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugrEHTheorie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugrEHTechnisch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPotentiale.SuspendLayout()
        CType(Me.ugrEHWirtschaft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugrEHPoteniale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHinweis.SuspendLayout()
        Me.grpFehler.SuspendLayout()
        CType(Me.BindingSourceBACodeGruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceModell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSerieHd.SuspendLayout()
        CType(Me.ucbSerienNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceParameter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialogExtDatei
        '
        Me.OpenFileDialogExtDatei.InitialDirectory = "C:\EPA\Daten\Import\"
        Me.OpenFileDialogExtDatei.Title = "Externe Quelldaten"
        '
        'lblSerienNrforAddNew
        '
        Me.lblSerienNrforAddNew.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblSerienNrforAddNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSerienNrforAddNew.Location = New System.Drawing.Point(775, 19)
        Me.lblSerienNrforAddNew.Name = "lblSerienNrforAddNew"
        Me.lblSerienNrforAddNew.Size = New System.Drawing.Size(91, 22)
        Me.lblSerienNrforAddNew.TabIndex = 26
        Me.lblSerienNrforAddNew.Visible = False
        '
        'tabSerien
        '
        Me.tabSerien.Controls.Add(Me.tabpageSerien)
        Me.tabSerien.Controls.Add(Me.tabpageModellzuweisung)
        Me.tabSerien.Controls.Add(Me.tabPageBerechnung)
        Me.tabSerien.Location = New System.Drawing.Point(8, 78)
        Me.tabSerien.Name = "tabSerien"
        Me.tabSerien.SelectedIndex = 0
        Me.tabSerien.Size = New System.Drawing.Size(990, 580)
        Me.tabSerien.TabIndex = 41
        '
        'tabpageSerien
        '
        Me.tabpageSerien.BackColor = System.Drawing.Color.Transparent
        Me.tabpageSerien.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabpageSerien.Controls.Add(Me.UltraProgressBar1)
        Me.tabpageSerien.Controls.Add(Me.grpEPAParameter)
        Me.tabpageSerien.Controls.Add(Me.pbtDelete)
        Me.tabpageSerien.Controls.Add(Me.pbtSave)
        Me.tabpageSerien.Controls.Add(Me.grpSerieBearb)
        Me.tabpageSerien.Controls.Add(Me.grpDatenDef)
        Me.tabpageSerien.Controls.Add(Me.grpDatext)
        Me.tabpageSerien.Controls.Add(Me.grpQuelle)
        Me.tabpageSerien.Location = New System.Drawing.Point(4, 22)
        Me.tabpageSerien.Name = "tabpageSerien"
        Me.tabpageSerien.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageSerien.Size = New System.Drawing.Size(982, 554)
        Me.tabpageSerien.TabIndex = 0
        Me.tabpageSerien.Text = "Definition"
        Me.tabpageSerien.UseVisualStyleBackColor = True
        '
        'UltraProgressBar1
        '
        Me.UltraProgressBar1.Location = New System.Drawing.Point(16, 520)
        Me.UltraProgressBar1.Name = "UltraProgressBar1"
        Me.UltraProgressBar1.Size = New System.Drawing.Size(310, 25)
        Me.UltraProgressBar1.Style = Infragistics.Win.UltraWinProgressBar.ProgressBarStyle.Continuous
        Me.UltraProgressBar1.TabIndex = 153
        Me.UltraProgressBar1.Text = "[Formatted]"
        Me.UltraProgressBar1.UseWaitCursor = True
        Me.UltraProgressBar1.Visible = False
        '
        'grpEPAParameter
        '
        Me.grpEPAParameter.Controls.Add(Me.grpKostBe)
        Me.grpEPAParameter.Controls.Add(Me.grpEVEner)
        Me.grpEPAParameter.Controls.Add(Me.grpMarktPreis)
        Me.grpEPAParameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpEPAParameter.ForeColor = System.Drawing.Color.Blue
        Me.grpEPAParameter.Location = New System.Drawing.Point(7, 239)
        Me.grpEPAParameter.Name = "grpEPAParameter"
        Me.grpEPAParameter.Size = New System.Drawing.Size(971, 272)
        Me.grpEPAParameter.TabIndex = 54
        Me.grpEPAParameter.TabStop = False
        Me.grpEPAParameter.Text = "Parameter"
        '
        'grpKostBe
        '
        Me.grpKostBe.Controls.Add(Me.lblkm)
        Me.grpKostBe.Controls.Add(Me.uneTranspkm)
        Me.grpKostBe.Controls.Add(Me.lblEntf)
        Me.grpKostBe.Controls.Add(Me.lblTransadd)
        Me.grpKostBe.Controls.Add(Me.Label28)
        Me.grpKostBe.Controls.Add(Me.uneTrans)
        Me.grpKostBe.Controls.Add(Me.Label27)
        Me.grpKostBe.Controls.Add(Me.uneHackVoll)
        Me.grpKostBe.Controls.Add(Me.Label24)
        Me.grpKostBe.Controls.Add(Me.uneHackTeil)
        Me.grpKostBe.Controls.Add(Me.Label23)
        Me.grpKostBe.Controls.Add(Me.uneRuckSeil)
        Me.grpKostBe.Controls.Add(Me.Label21)
        Me.grpKostBe.Controls.Add(Me.uneRuckTrag)
        Me.grpKostBe.Controls.Add(Me.Label19)
        Me.grpKostBe.Controls.Add(Me.uneFallVoll)
        Me.grpKostBe.Controls.Add(Me.lblTransp)
        Me.grpKostBe.Controls.Add(Me.lblFTb)
        Me.grpKostBe.Controls.Add(Me.lblHackVb)
        Me.grpKostBe.Controls.Add(Me.lblHackTb)
        Me.grpKostBe.Controls.Add(Me.lblRSeilS)
        Me.grpKostBe.Controls.Add(Me.lblRTragS)
        Me.grpKostBe.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpKostBe.ForeColor = System.Drawing.Color.Black
        Me.grpKostBe.Location = New System.Drawing.Point(330, 25)
        Me.grpKostBe.Name = "grpKostBe"
        Me.grpKostBe.Size = New System.Drawing.Size(313, 228)
        Me.grpKostBe.TabIndex = 2
        Me.grpKostBe.TabStop = False
        Me.grpKostBe.Text = "Kostenansatz Bereitstellung"
        '
        'lblkm
        '
        Me.lblkm.AutoSize = True
        Me.lblkm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkm.ForeColor = System.Drawing.Color.Black
        Me.lblkm.Location = New System.Drawing.Point(256, 197)
        Me.lblkm.Name = "lblkm"
        Me.lblkm.Size = New System.Drawing.Size(21, 13)
        Me.lblkm.TabIndex = 27
        Me.lblkm.Text = "km"
        '
        'uneTranspkm
        '
        Me.uneTranspkm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneTranspkm.Location = New System.Drawing.Point(173, 193)
        Me.uneTranspkm.Name = "uneTranspkm"
        Me.uneTranspkm.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneTranspkm.Size = New System.Drawing.Size(77, 21)
        Me.uneTranspkm.TabIndex = 26
        '
        'lblEntf
        '
        Me.lblEntf.AutoSize = True
        Me.lblEntf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntf.ForeColor = System.Drawing.Color.Black
        Me.lblEntf.Location = New System.Drawing.Point(15, 197)
        Me.lblEntf.Name = "lblEntf"
        Me.lblEntf.Size = New System.Drawing.Size(159, 13)
        Me.lblEntf.TabIndex = 25
        Me.lblEntf.Text = "Entfernung zum Heiz-Kraftwerk :"
        '
        'lblTransadd
        '
        Me.lblTransadd.AutoSize = True
        Me.lblTransadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransadd.ForeColor = System.Drawing.Color.Black
        Me.lblTransadd.Location = New System.Drawing.Point(15, 179)
        Me.lblTransadd.Name = "lblTransadd"
        Me.lblTransadd.Size = New System.Drawing.Size(103, 13)
        Me.lblTransadd.TabIndex = 24
        Me.lblTransadd.Text = "(LKW + 2 Container)"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(256, 170)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(41, 13)
        Me.Label28.TabIndex = 23
        Me.Label28.Text = "€/MAS"
        '
        'uneTrans
        '
        Me.uneTrans.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneTrans.Location = New System.Drawing.Point(173, 166)
        Me.uneTrans.Name = "uneTrans"
        Me.uneTrans.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneTrans.Size = New System.Drawing.Size(77, 21)
        Me.uneTrans.TabIndex = 22
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(256, 143)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(41, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "€/MAS"
        '
        'uneHackVoll
        '
        Me.uneHackVoll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneHackVoll.Location = New System.Drawing.Point(173, 139)
        Me.uneHackVoll.Name = "uneHackVoll"
        Me.uneHackVoll.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneHackVoll.Size = New System.Drawing.Size(77, 21)
        Me.uneHackVoll.TabIndex = 20
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(256, 116)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(41, 13)
        Me.Label24.TabIndex = 19
        Me.Label24.Text = "€/MAS"
        '
        'uneHackTeil
        '
        Me.uneHackTeil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneHackTeil.Location = New System.Drawing.Point(173, 112)
        Me.uneHackTeil.Name = "uneHackTeil"
        Me.uneHackTeil.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneHackTeil.Size = New System.Drawing.Size(77, 21)
        Me.uneHackTeil.TabIndex = 18
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(256, 89)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 13)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "€/MAS"
        '
        'uneRuckSeil
        '
        Me.uneRuckSeil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneRuckSeil.Location = New System.Drawing.Point(173, 85)
        Me.uneRuckSeil.Name = "uneRuckSeil"
        Me.uneRuckSeil.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneRuckSeil.Size = New System.Drawing.Size(77, 21)
        Me.uneRuckSeil.TabIndex = 16
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(256, 62)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(41, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "€/MAS"
        '
        'uneRuckTrag
        '
        Me.uneRuckTrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneRuckTrag.Location = New System.Drawing.Point(173, 58)
        Me.uneRuckTrag.Name = "uneRuckTrag"
        Me.uneRuckTrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneRuckTrag.Size = New System.Drawing.Size(77, 21)
        Me.uneRuckTrag.TabIndex = 14
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(256, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 13)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "€/MAS"
        '
        'uneFallVoll
        '
        Me.uneFallVoll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneFallVoll.Location = New System.Drawing.Point(173, 31)
        Me.uneFallVoll.Name = "uneFallVoll"
        Me.uneFallVoll.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneFallVoll.Size = New System.Drawing.Size(77, 21)
        Me.uneFallVoll.TabIndex = 12
        '
        'lblTransp
        '
        Me.lblTransp.AutoSize = True
        Me.lblTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransp.ForeColor = System.Drawing.Color.Black
        Me.lblTransp.Location = New System.Drawing.Point(15, 166)
        Me.lblTransp.Name = "lblTransp"
        Me.lblTransp.Size = New System.Drawing.Size(55, 13)
        Me.lblTransp.TabIndex = 11
        Me.lblTransp.Text = "Tansport :"
        '
        'lblFTb
        '
        Me.lblFTb.AutoSize = True
        Me.lblFTb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFTb.ForeColor = System.Drawing.Color.Black
        Me.lblFTb.Location = New System.Drawing.Point(15, 35)
        Me.lblFTb.Name = "lblFTb"
        Me.lblFTb.Size = New System.Drawing.Size(87, 13)
        Me.lblFTb.TabIndex = 10
        Me.lblFTb.Text = "Fällen Vollbaum :"
        '
        'lblHackVb
        '
        Me.lblHackVb.AutoSize = True
        Me.lblHackVb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHackVb.ForeColor = System.Drawing.Color.Black
        Me.lblHackVb.Location = New System.Drawing.Point(15, 143)
        Me.lblHackVb.Name = "lblHackVb"
        Me.lblHackVb.Size = New System.Drawing.Size(97, 13)
        Me.lblHackVb.TabIndex = 9
        Me.lblHackVb.Text = "Hacken Vollbaum :"
        '
        'lblHackTb
        '
        Me.lblHackTb.AutoSize = True
        Me.lblHackTb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHackTb.ForeColor = System.Drawing.Color.Black
        Me.lblHackTb.Location = New System.Drawing.Point(15, 116)
        Me.lblHackTb.Name = "lblHackTb"
        Me.lblHackTb.Size = New System.Drawing.Size(97, 13)
        Me.lblHackTb.TabIndex = 8
        Me.lblHackTb.Text = "Hacken Teilbaum :"
        '
        'lblRSeilS
        '
        Me.lblRSeilS.AutoSize = True
        Me.lblRSeilS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRSeilS.ForeColor = System.Drawing.Color.Black
        Me.lblRSeilS.Location = New System.Drawing.Point(15, 89)
        Me.lblRSeilS.Name = "lblRSeilS"
        Me.lblRSeilS.Size = New System.Drawing.Size(117, 13)
        Me.lblRSeilS.TabIndex = 7
        Me.lblRSeilS.Text = "Rücken Seilschlepper :"
        '
        'lblRTragS
        '
        Me.lblRTragS.AutoSize = True
        Me.lblRTragS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRTragS.ForeColor = System.Drawing.Color.Black
        Me.lblRTragS.Location = New System.Drawing.Point(15, 62)
        Me.lblRTragS.Name = "lblRTragS"
        Me.lblRTragS.Size = New System.Drawing.Size(122, 13)
        Me.lblRTragS.TabIndex = 6
        Me.lblRTragS.Text = "Rücken Tragschlepper :"
        '
        'grpEVEner
        '
        Me.grpEVEner.Controls.Add(Me.Label16)
        Me.grpEVEner.Controls.Add(Me.Label15)
        Me.grpEVEner.Controls.Add(Me.Label13)
        Me.grpEVEner.Controls.Add(Me.lblProz)
        Me.grpEVEner.Controls.Add(Me.lblLbNDH)
        Me.grpEVEner.Controls.Add(Me.lblLbDH)
        Me.grpEVEner.Controls.Add(Me.lblNdNDH)
        Me.grpEVEner.Controls.Add(Me.lblNdDH)
        Me.grpEVEner.Controls.Add(Me.uneLbNDHPr)
        Me.grpEVEner.Controls.Add(Me.uneLbDHPr)
        Me.grpEVEner.Controls.Add(Me.uneNdNDHPr)
        Me.grpEVEner.Controls.Add(Me.uneNdDHPr)
        Me.grpEVEner.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpEVEner.ForeColor = System.Drawing.Color.Black
        Me.grpEVEner.Location = New System.Drawing.Point(8, 25)
        Me.grpEVEner.Name = "grpEVEner"
        Me.grpEVEner.Size = New System.Drawing.Size(315, 228)
        Me.grpEVEner.TabIndex = 0
        Me.grpEVEner.TabStop = False
        Me.grpEVEner.Text = "Ernteverluste Energieholz"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(288, 112)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 17)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "%"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(288, 85)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 17)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "%"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(288, 58)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 17)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "%"
        '
        'lblProz
        '
        Me.lblProz.AutoSize = True
        Me.lblProz.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProz.ForeColor = System.Drawing.Color.Black
        Me.lblProz.Location = New System.Drawing.Point(288, 33)
        Me.lblProz.Name = "lblProz"
        Me.lblProz.Size = New System.Drawing.Size(20, 17)
        Me.lblProz.TabIndex = 10
        Me.lblProz.Text = "%"
        '
        'lblLbNDH
        '
        Me.lblLbNDH.AutoSize = True
        Me.lblLbNDH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLbNDH.ForeColor = System.Drawing.Color.Black
        Me.lblLbNDH.Location = New System.Drawing.Point(14, 116)
        Me.lblLbNDH.Name = "lblLbNDH"
        Me.lblLbNDH.Size = New System.Drawing.Size(158, 13)
        Me.lblLbNDH.TabIndex = 9
        Me.lblLbNDH.Text = "Laubholz Nicht Derbholz Anteil :"
        '
        'lblLbDH
        '
        Me.lblLbDH.AutoSize = True
        Me.lblLbDH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLbDH.ForeColor = System.Drawing.Color.Black
        Me.lblLbDH.Location = New System.Drawing.Point(15, 89)
        Me.lblLbDH.Name = "lblLbDH"
        Me.lblLbDH.Size = New System.Drawing.Size(130, 13)
        Me.lblLbDH.TabIndex = 8
        Me.lblLbDH.Text = "Laubholz Derbholz Anteil :"
        '
        'lblNdNDH
        '
        Me.lblNdNDH.AutoSize = True
        Me.lblNdNDH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNdNDH.ForeColor = System.Drawing.Color.Black
        Me.lblNdNDH.Location = New System.Drawing.Point(14, 62)
        Me.lblNdNDH.Name = "lblNdNDH"
        Me.lblNdNDH.Size = New System.Drawing.Size(162, 13)
        Me.lblNdNDH.TabIndex = 7
        Me.lblNdNDH.Text = "Nadelholz Nicht Derbholz Anteil :"
        '
        'lblNdDH
        '
        Me.lblNdDH.AutoSize = True
        Me.lblNdDH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNdDH.ForeColor = System.Drawing.Color.Black
        Me.lblNdDH.Location = New System.Drawing.Point(15, 35)
        Me.lblNdDH.Name = "lblNdDH"
        Me.lblNdDH.Size = New System.Drawing.Size(134, 13)
        Me.lblNdDH.TabIndex = 6
        Me.lblNdDH.Text = "Nadelholz Derbholz Anteil :"
        '
        'uneLbNDHPr
        '
        Me.uneLbNDHPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneLbNDHPr.Location = New System.Drawing.Point(209, 112)
        Me.uneLbNDHPr.MaskInput = "nnn.nn"
        Me.uneLbNDHPr.MaxValue = 101
        Me.uneLbNDHPr.Name = "uneLbNDHPr"
        Me.uneLbNDHPr.NullText = "0"
        Me.uneLbNDHPr.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uneLbNDHPr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneLbNDHPr.Size = New System.Drawing.Size(73, 21)
        Me.uneLbNDHPr.TabIndex = 5
        '
        'uneLbDHPr
        '
        Me.uneLbDHPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneLbDHPr.Location = New System.Drawing.Point(209, 85)
        Me.uneLbDHPr.MaskInput = "nnn.nn"
        Me.uneLbDHPr.MaxValue = 101
        Me.uneLbDHPr.Name = "uneLbDHPr"
        Me.uneLbDHPr.NullText = "0"
        Me.uneLbDHPr.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uneLbDHPr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneLbDHPr.Size = New System.Drawing.Size(73, 21)
        Me.uneLbDHPr.TabIndex = 4
        '
        'uneNdNDHPr
        '
        Me.uneNdNDHPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneNdNDHPr.Location = New System.Drawing.Point(209, 58)
        Me.uneNdNDHPr.MaskInput = "nnn.nn"
        Me.uneNdNDHPr.MaxValue = 101
        Me.uneNdNDHPr.Name = "uneNdNDHPr"
        Me.uneNdNDHPr.NullText = "0"
        Me.uneNdNDHPr.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uneNdNDHPr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneNdNDHPr.Size = New System.Drawing.Size(73, 21)
        Me.uneNdNDHPr.TabIndex = 3
        '
        'uneNdDHPr
        '
        Me.uneNdDHPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneNdDHPr.Location = New System.Drawing.Point(209, 31)
        Me.uneNdDHPr.MaskInput = "nnn.nn"
        Me.uneNdDHPr.MaxValue = 101
        Me.uneNdDHPr.Name = "uneNdDHPr"
        Me.uneNdDHPr.NullText = "0"
        Me.uneNdDHPr.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uneNdDHPr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneNdDHPr.Size = New System.Drawing.Size(73, 21)
        Me.uneNdDHPr.TabIndex = 2
        '
        'grpMarktPreis
        '
        Me.grpMarktPreis.Controls.Add(Me.lblEEfm3)
        Me.grpMarktPreis.Controls.Add(Me.uneMPNieder)
        Me.grpMarktPreis.Controls.Add(Me.lblEEfm2)
        Me.grpMarktPreis.Controls.Add(Me.uneMPMittel)
        Me.grpMarktPreis.Controls.Add(Me.lblEEfm)
        Me.grpMarktPreis.Controls.Add(Me.uneMPHoch)
        Me.grpMarktPreis.Controls.Add(Me.lblMPHoch)
        Me.grpMarktPreis.Controls.Add(Me.lblMpNiedrig)
        Me.grpMarktPreis.Controls.Add(Me.lblMPMittel)
        Me.grpMarktPreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMarktPreis.ForeColor = System.Drawing.Color.Black
        Me.grpMarktPreis.Location = New System.Drawing.Point(652, 25)
        Me.grpMarktPreis.Name = "grpMarktPreis"
        Me.grpMarktPreis.Size = New System.Drawing.Size(313, 228)
        Me.grpMarktPreis.TabIndex = 2
        Me.grpMarktPreis.TabStop = False
        Me.grpMarktPreis.Text = "Marktpreis-Szenarien"
        '
        'lblEEfm3
        '
        Me.lblEEfm3.AutoSize = True
        Me.lblEEfm3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEEfm3.ForeColor = System.Drawing.Color.Black
        Me.lblEEfm3.Location = New System.Drawing.Point(225, 89)
        Me.lblEEfm3.Name = "lblEEfm3"
        Me.lblEEfm3.Size = New System.Drawing.Size(36, 13)
        Me.lblEEfm3.TabIndex = 17
        Me.lblEEfm3.Text = "€/Efm"
        '
        'uneMPNieder
        '
        Me.uneMPNieder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneMPNieder.Location = New System.Drawing.Point(136, 85)
        Me.uneMPNieder.Name = "uneMPNieder"
        Me.uneMPNieder.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneMPNieder.Size = New System.Drawing.Size(83, 21)
        Me.uneMPNieder.TabIndex = 16
        '
        'lblEEfm2
        '
        Me.lblEEfm2.AutoSize = True
        Me.lblEEfm2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEEfm2.ForeColor = System.Drawing.Color.Black
        Me.lblEEfm2.Location = New System.Drawing.Point(225, 62)
        Me.lblEEfm2.Name = "lblEEfm2"
        Me.lblEEfm2.Size = New System.Drawing.Size(36, 13)
        Me.lblEEfm2.TabIndex = 15
        Me.lblEEfm2.Text = "€/Efm"
        '
        'uneMPMittel
        '
        Me.uneMPMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneMPMittel.Location = New System.Drawing.Point(136, 58)
        Me.uneMPMittel.Name = "uneMPMittel"
        Me.uneMPMittel.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneMPMittel.Size = New System.Drawing.Size(83, 21)
        Me.uneMPMittel.TabIndex = 14
        '
        'lblEEfm
        '
        Me.lblEEfm.AutoSize = True
        Me.lblEEfm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEEfm.ForeColor = System.Drawing.Color.Black
        Me.lblEEfm.Location = New System.Drawing.Point(225, 35)
        Me.lblEEfm.Name = "lblEEfm"
        Me.lblEEfm.Size = New System.Drawing.Size(36, 13)
        Me.lblEEfm.TabIndex = 13
        Me.lblEEfm.Text = "€/Efm"
        '
        'uneMPHoch
        '
        Me.uneMPHoch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uneMPHoch.Location = New System.Drawing.Point(136, 31)
        Me.uneMPHoch.Name = "uneMPHoch"
        Me.uneMPHoch.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.uneMPHoch.Size = New System.Drawing.Size(83, 21)
        Me.uneMPHoch.TabIndex = 12
        '
        'lblMPHoch
        '
        Me.lblMPHoch.AutoSize = True
        Me.lblMPHoch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMPHoch.ForeColor = System.Drawing.Color.Black
        Me.lblMPHoch.Location = New System.Drawing.Point(74, 35)
        Me.lblMPHoch.Name = "lblMPHoch"
        Me.lblMPHoch.Size = New System.Drawing.Size(39, 13)
        Me.lblMPHoch.TabIndex = 10
        Me.lblMPHoch.Text = "Hoch :"
        '
        'lblMpNiedrig
        '
        Me.lblMpNiedrig.AutoSize = True
        Me.lblMpNiedrig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMpNiedrig.ForeColor = System.Drawing.Color.Black
        Me.lblMpNiedrig.Location = New System.Drawing.Point(74, 89)
        Me.lblMpNiedrig.Name = "lblMpNiedrig"
        Me.lblMpNiedrig.Size = New System.Drawing.Size(46, 13)
        Me.lblMpNiedrig.TabIndex = 7
        Me.lblMpNiedrig.Text = "Niedrig :"
        '
        'lblMPMittel
        '
        Me.lblMPMittel.AutoSize = True
        Me.lblMPMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMPMittel.ForeColor = System.Drawing.Color.Black
        Me.lblMPMittel.Location = New System.Drawing.Point(74, 62)
        Me.lblMPMittel.Name = "lblMPMittel"
        Me.lblMPMittel.Size = New System.Drawing.Size(38, 13)
        Me.lblMPMittel.TabIndex = 6
        Me.lblMPMittel.Text = "Mittel :"
        '
        'pbtDelete
        '
        Me.pbtDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbtDelete.Image = CType(resources.GetObject("pbtDelete.Image"), System.Drawing.Image)
        Me.pbtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtDelete.Location = New System.Drawing.Point(118, 520)
        Me.pbtDelete.Name = "pbtDelete"
        Me.pbtDelete.Size = New System.Drawing.Size(88, 24)
        Me.pbtDelete.TabIndex = 149
        Me.pbtDelete.Text = "   &löschen"
        '
        'pbtSave
        '
        Me.pbtSave.Enabled = False
        Me.pbtSave.Image = CType(resources.GetObject("pbtSave.Image"), System.Drawing.Image)
        Me.pbtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtSave.Location = New System.Drawing.Point(16, 520)
        Me.pbtSave.Name = "pbtSave"
        Me.pbtSave.Size = New System.Drawing.Size(88, 24)
        Me.pbtSave.TabIndex = 51
        Me.pbtSave.Text = "&speichern"
        Me.pbtSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbtSave.UseVisualStyleBackColor = True
        '
        'grpSerieBearb
        '
        Me.grpSerieBearb.Controls.Add(Me.ucbHerkunft)
        Me.grpSerieBearb.Controls.Add(Me.ucbErh)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
        InitializeComponentPart9()
    End Sub
End Class
