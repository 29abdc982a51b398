Partial Class formSerien
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSerien))
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridLayout1 As Infragistics.Win.UltraWinGrid.UltraGridLayout = New Infragistics.Win.UltraWinGrid.UltraGridLayout("test")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Def1Mobistat", -1)
        Dim UltraGridColumn17 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Status", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand4 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Serien", -1)
        Dim UltraGridColumn18 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDSerie")
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDHerkunft")
        Dim UltraGridColumn19 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Beschreibung")
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Datum")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ErhebungsArtID")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExterneDatei")
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExterneTabelle")
        Dim UltraGridColumn20 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExterneGeoDatei")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExterneDateiTyp")
        Dim UltraGridColumn21 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExtDatTrennZeichen")
        Dim UltraGridColumn22 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExtDatTextindikator")
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExtDatErsteZeileTitel")
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ExtBACodeGruppeID")
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EV_DH_NH_Prozent")
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EV_DH_LH_Prozent")
        Dim UltraGridColumn14 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EV_NDH_NH_Prozent")
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EV_NDH_LH_Prozent")
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TransportEntfer_km")
        Dim UltraGridColumn23 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenRueckTrag_EURpMAS")
        Dim UltraGridColumn24 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenRueckSeil_EURpMAS")
        Dim UltraGridColumn25 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenFaellVollBaum")
        Dim UltraGridColumn26 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenHackTeilBaum_EURpMAS")
        Dim UltraGridColumn27 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenHackVollBaum_EURpMAS")
        Dim UltraGridColumn28 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("KostenTransport_EURpMAS")
        Dim UltraGridColumn29 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MpsMittel_EURpEfm")
        Dim UltraGridColumn30 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MpsNiedrig_EURpEfm")
        Dim UltraGridColumn31 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MpsHoch_EURpEfm")
        Dim UltraGridColumn32 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ReadBestand")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Appearance11.FontData.BoldAsString = "True"
        Me.ugrEHPoteniale.DisplayLayout.CaptionAppearance = Appearance11
        Me.ugrEHPoteniale.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugrEHPoteniale.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugrEHPoteniale.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugrEHPoteniale.DisplayLayout.Override.BorderStyleHeader = Infragistics.Win.UIElementBorderStyle.Raised
        Appearance12.BackColor = System.Drawing.Color.Transparent
        Me.ugrEHPoteniale.DisplayLayout.Override.CardAreaAppearance = Appearance12
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ugrEHPoteniale.DisplayLayout.Override.DataErrorRowAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ugrEHPoteniale.DisplayLayout.Override.DataErrorRowSelectorAppearance = Appearance4
        Me.ugrEHPoteniale.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Appearance5.BorderColor = System.Drawing.Color.LightGray
        Me.ugrEHPoteniale.DisplayLayout.Override.RowAppearance = Appearance5
        Me.ugrEHPoteniale.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Appearance2.BackColor = System.Drawing.Color.Navy
        Appearance2.ForeColor = System.Drawing.Color.White
        Me.ugrEHPoteniale.DisplayLayout.Override.SelectedRowAppearance = Appearance2
        Me.ugrEHPoteniale.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.ugrEHPoteniale.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.ExtendedAutoDrag
        Me.ugrEHPoteniale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        UltraGridLayout1.Appearance = Appearance13
        UltraGridColumn17.DefaultCellValue = "0"
        UltraGridColumn17.Header.VisiblePosition = 0
        UltraGridColumn17.MaskInput = ""
        UltraGridColumn17.Width = 63
        UltraGridColumn1.Header.VisiblePosition = 1
        UltraGridColumn1.Width = 339
        UltraGridBand2.Columns.AddRange(New Object() {UltraGridColumn17, UltraGridColumn1})
        UltraGridLayout1.BandsSerializer.Add(UltraGridBand2)
        UltraGridLayout1.Key = "test"
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance14.ForeColor = System.Drawing.Color.Blue
        UltraGridLayout1.Override.ActiveRowAppearance = Appearance14
        UltraGridLayout1.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnBottom
        UltraGridLayout1.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridLayout1.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridLayout1.Override.BorderStyleHeader = Infragistics.Win.UIElementBorderStyle.Raised
        Appearance15.BackColor = System.Drawing.Color.Transparent
        UltraGridLayout1.Override.CardAreaAppearance = Appearance15
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        UltraGridLayout1.Override.DataErrorRowAppearance = Appearance21
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        UltraGridLayout1.Override.DataErrorRowSelectorAppearance = Appearance22
        Appearance9.BorderColor = System.Drawing.Color.LightGray
        UltraGridLayout1.Override.RowAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        UltraGridLayout1.Override.SelectedCellAppearance = Appearance10
        Appearance1.BackColor = System.Drawing.SystemColors.Info
        Appearance1.ForeColor = System.Drawing.Color.Blue
        UltraGridLayout1.Override.SelectedRowAppearance = Appearance1
        UltraGridLayout1.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        UltraGridLayout1.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance24.BackColor = System.Drawing.SystemColors.Info
        Appearance24.ForeColor = System.Drawing.Color.Black
        UltraGridLayout1.Override.TemplateAddRowAppearance = Appearance24
        Me.ugrEHPoteniale.Layouts.Add(UltraGridLayout1)
        Me.ugrEHPoteniale.Location = New System.Drawing.Point(474, 19)
        Me.ugrEHPoteniale.Name = "ugrEHPoteniale"
        Me.ugrEHPoteniale.Size = New System.Drawing.Size(173, 253)
        Me.ugrEHPoteniale.TabIndex = 22
        Me.ugrEHPoteniale.Text = "EHPotentiale"
        Me.ugrEHPoteniale.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnExcelEPA
        '
        Me.btnExcelEPA.Image = CType(resources.GetObject("btnExcelEPA.Image"), System.Drawing.Image)
        Me.btnExcelEPA.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnExcelEPA.Location = New System.Drawing.Point(847, 506)
        Me.btnExcelEPA.Name = "btnExcelEPA"
        Me.btnExcelEPA.Size = New System.Drawing.Size(98, 28)
        Me.btnExcelEPA.TabIndex = 71
        Me.btnExcelEPA.Text = "Excel Export"
        Me.btnExcelEPA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbtShowResult
        '
        Me.pbtShowResult.Image = CType(resources.GetObject("pbtShowResult.Image"), System.Drawing.Image)
        Me.pbtShowResult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtShowResult.Location = New System.Drawing.Point(474, 506)
        Me.pbtShowResult.Name = "pbtShowResult"
        Me.pbtShowResult.Size = New System.Drawing.Size(209, 28)
        Me.pbtShowResult.TabIndex = 3
        Me.pbtShowResult.Text = "Berechnungs-&Ergebnis anzeigen"
        Me.pbtShowResult.UseVisualStyleBackColor = True
        '
        'grpHinweis
        '
        Me.grpHinweis.Controls.Add(Me.tbHinweisListe)
        Me.grpHinweis.Location = New System.Drawing.Point(101, 694)
        Me.grpHinweis.Name = "grpHinweis"
        Me.grpHinweis.Size = New System.Drawing.Size(422, 53)
        Me.grpHinweis.TabIndex = 1
        Me.grpHinweis.TabStop = False
        Me.grpHinweis.Text = "Hinweisliste"
        '
        'tbHinweisListe
        '
        Me.tbHinweisListe.Location = New System.Drawing.Point(17, 19)
        Me.tbHinweisListe.Multiline = True
        Me.tbHinweisListe.Name = "tbHinweisListe"
        Me.tbHinweisListe.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbHinweisListe.Size = New System.Drawing.Size(389, 489)
        Me.tbHinweisListe.TabIndex = 1
        '
        'grpFehler
        '
        Me.grpFehler.Controls.Add(Me.tbFehlerListe)
        Me.grpFehler.Location = New System.Drawing.Point(538, 694)
        Me.grpFehler.Name = "grpFehler"
        Me.grpFehler.Size = New System.Drawing.Size(422, 129)
        Me.grpFehler.TabIndex = 63
        Me.grpFehler.TabStop = False
        Me.grpFehler.Text = "Fehlerliste"
        '
        'tbFehlerListe
        '
        Me.tbFehlerListe.Location = New System.Drawing.Point(13, 18)
        Me.tbFehlerListe.Multiline = True
        Me.tbFehlerListe.Name = "tbFehlerListe"
        Me.tbFehlerListe.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbFehlerListe.Size = New System.Drawing.Size(398, 498)
        Me.tbFehlerListe.TabIndex = 63
        '
        'pbtNeu
        '
        Me.pbtNeu.Image = CType(resources.GetObject("pbtNeu.Image"), System.Drawing.Image)
        Me.pbtNeu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtNeu.Location = New System.Drawing.Point(249, 21)
        Me.pbtNeu.Name = "pbtNeu"
        Me.pbtNeu.Size = New System.Drawing.Size(88, 25)
        Me.pbtNeu.TabIndex = 55
        Me.pbtNeu.Text = "&neu"
        Me.pbtNeu.UseVisualStyleBackColor = True
        '
        'pbtEnde
        '
        Me.pbtEnde.Image = CType(resources.GetObject("pbtEnde.Image"), System.Drawing.Image)
        Me.pbtEnde.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtEnde.Location = New System.Drawing.Point(12, 672)
        Me.pbtEnde.Name = "pbtEnde"
        Me.pbtEnde.Size = New System.Drawing.Size(88, 25)
        Me.pbtEnde.TabIndex = 54
        Me.pbtEnde.Text = "&zurück"
        Me.pbtEnde.UseVisualStyleBackColor = True
        '
        'pbtBearbeiten
        '
        Me.pbtBearbeiten.BackColor = System.Drawing.SystemColors.Control
        Me.pbtBearbeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbtBearbeiten.Image = CType(resources.GetObject("pbtBearbeiten.Image"), System.Drawing.Image)
        Me.pbtBearbeiten.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtBearbeiten.Location = New System.Drawing.Point(343, 21)
        Me.pbtBearbeiten.Name = "pbtBearbeiten"
        Me.pbtBearbeiten.Size = New System.Drawing.Size(88, 25)
        Me.pbtBearbeiten.TabIndex = 60
        Me.pbtBearbeiten.Text = "      &bearbeiten        "
        Me.pbtBearbeiten.UseVisualStyleBackColor = True
        '
        'grpSerieHd
        '
        Me.grpSerieHd.Controls.Add(Me.pbtAnzeigenErgebnis)
        Me.grpSerieHd.Controls.Add(Me.cbReadBestand)
        Me.grpSerieHd.Controls.Add(Me.lbllfdNr)
        Me.grpSerieHd.Controls.Add(Me.ucbSerienNr)
        Me.grpSerieHd.Controls.Add(Me.pbtBearbeiten)
        Me.grpSerieHd.Controls.Add(Me.lblSerienNrforAddNew)
        Me.grpSerieHd.Controls.Add(Me.pbtNeu)
        Me.grpSerieHd.Location = New System.Drawing.Point(8, 2)
        Me.grpSerieHd.Name = "grpSerieHd"
        Me.grpSerieHd.Size = New System.Drawing.Size(990, 57)
        Me.grpSerieHd.TabIndex = 61
        Me.grpSerieHd.TabStop = False
        '
        'pbtAnzeigenErgebnis
        '
        Me.pbtAnzeigenErgebnis.Image = CType(resources.GetObject("pbtAnzeigenErgebnis.Image"), System.Drawing.Image)
        Me.pbtAnzeigenErgebnis.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtAnzeigenErgebnis.Location = New System.Drawing.Point(438, 21)
        Me.pbtAnzeigenErgebnis.Name = "pbtAnzeigenErgebnis"
        Me.pbtAnzeigenErgebnis.Size = New System.Drawing.Size(156, 25)
        Me.pbtAnzeigenErgebnis.TabIndex = 65
        Me.pbtAnzeigenErgebnis.Text = " &Ergebnis anzeigen"
        Me.pbtAnzeigenErgebnis.UseVisualStyleBackColor = True
        '
        'cbReadBestand
        '
        Me.cbReadBestand.AutoSize = True
        Me.cbReadBestand.Enabled = False
        Me.cbReadBestand.Location = New System.Drawing.Point(615, 25)
        Me.cbReadBestand.Name = "cbReadBestand"
        Me.cbReadBestand.Size = New System.Drawing.Size(125, 17)
        Me.cbReadBestand.TabIndex = 63
        Me.cbReadBestand.Text = "Bestände eingelesen"
        Me.cbReadBestand.UseVisualStyleBackColor = True
        '
        'lbllfdNr
        '
        Me.lbllfdNr.AutoSize = True
        Me.lbllfdNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllfdNr.Location = New System.Drawing.Point(15, 26)
        Me.lbllfdNr.Name = "lbllfdNr"
        Me.lbllfdNr.Size = New System.Drawing.Size(106, 13)
        Me.lbllfdNr.TabIndex = 62
        Me.lbllfdNr.Text = " Auswertung- Nr.:"
        '
        'ucbSerienNr
        '
        Me.ucbSerienNr.CheckedListSettings.CheckStateMember = ""
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbSerienNr.DisplayLayout.Appearance = Appearance19
        UltraGridColumn18.Header.VisiblePosition = 0
        UltraGridColumn18.Width = 62
        UltraGridColumn7.Header.VisiblePosition = 1
        UltraGridColumn7.Hidden = True
        UltraGridColumn7.Width = 68
        UltraGridColumn19.Header.VisiblePosition = 2
        UltraGridColumn19.Width = 189
        UltraGridColumn8.Header.VisiblePosition = 3
        UltraGridColumn8.Width = 64
        UltraGridColumn3.Header.VisiblePosition = 7
        UltraGridColumn3.Hidden = True
        UltraGridColumn3.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        UltraGridColumn4.Header.VisiblePosition = 4
        UltraGridColumn4.Width = 263
        UltraGridColumn9.Header.VisiblePosition = 6
        UltraGridColumn9.Hidden = True
        UltraGridColumn20.Header.VisiblePosition = 5
        UltraGridColumn20.Width = 256
        UltraGridColumn2.Header.VisiblePosition = 8
        UltraGridColumn2.Hidden = True
        UltraGridColumn21.Header.VisiblePosition = 9
        UltraGridColumn21.Hidden = True
        UltraGridColumn22.Header.VisiblePosition = 10
        UltraGridColumn22.Hidden = True
        UltraGridColumn10.Header.VisiblePosition = 11
        UltraGridColumn10.Hidden = True
        UltraGridColumn11.Header.VisiblePosition = 12
        UltraGridColumn11.Hidden = True
        UltraGridColumn12.Header.VisiblePosition = 13
        UltraGridColumn12.Hidden = True
        UltraGridColumn13.Header.VisiblePosition = 14
        UltraGridColumn13.Hidden = True
        UltraGridColumn14.Header.VisiblePosition = 15
        UltraGridColumn14.Hidden = True
        UltraGridColumn15.Header.VisiblePosition = 16
        UltraGridColumn15.Hidden = True
        UltraGridColumn16.Header.VisiblePosition = 17
        UltraGridColumn16.Hidden = True
        UltraGridColumn23.Header.VisiblePosition = 18
        UltraGridColumn23.Hidden = True
        UltraGridColumn24.Header.VisiblePosition = 19
        UltraGridColumn24.Hidden = True
        UltraGridColumn25.Header.VisiblePosition = 20
        UltraGridColumn25.Hidden = True
        UltraGridColumn26.Header.VisiblePosition = 21
        UltraGridColumn26.Hidden = True
        UltraGridColumn27.Header.VisiblePosition = 22
        UltraGridColumn27.Hidden = True
        UltraGridColumn28.Header.VisiblePosition = 23
        UltraGridColumn28.Hidden = True
        UltraGridColumn29.Header.VisiblePosition = 24
        UltraGridColumn29.Hidden = True
        UltraGridColumn30.Header.VisiblePosition = 25
        UltraGridColumn30.Hidden = True
        UltraGridColumn31.Header.VisiblePosition = 26
        UltraGridColumn31.Hidden = True
        UltraGridColumn32.Header.VisiblePosition = 27
        UltraGridColumn32.Hidden = True
        UltraGridBand4.Columns.AddRange(New Object() {UltraGridColumn18, UltraGridColumn7, UltraGridColumn19, UltraGridColumn8, UltraGridColumn3, UltraGridColumn4, UltraGridColumn9, UltraGridColumn20, UltraGridColumn2, UltraGridColumn21, UltraGridColumn22, UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn13, UltraGridColumn14, UltraGridColumn15, UltraGridColumn16, UltraGridColumn23, UltraGridColumn24, UltraGridColumn25, UltraGridColumn26, UltraGridColumn27, UltraGridColumn28, UltraGridColumn29, UltraGridColumn30, UltraGridColumn31, UltraGridColumn32})
        Me.ucbSerienNr.DisplayLayout.BandsSerializer.Add(UltraGridBand4)
        Me.ucbSerienNr.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbSerienNr.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbSerienNr.DisplayLayout.GroupByBox.Appearance = Appearance18
        Appearance20.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbSerienNr.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance20
        Me.ucbSerienNr.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbSerienNr.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.ucbSerienNr.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbSerienNr.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbSerienNr.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbSerienNr.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ucbSerienNr.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbSerienNr.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.ucbSerienNr.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance33.BorderColor = System.Drawing.Color.Silver
        Appearance33.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbSerienNr.DisplayLayout.Override.CellAppearance = Appearance33
        Me.ucbSerienNr.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbSerienNr.DisplayLayout.Override.CellPadding = 0
        Appearance34.BackColor = System.Drawing.SystemColors.Control
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbSerienNr.DisplayLayout.Override.GroupByRowAppearance = Appearance34
        Appearance23.TextHAlignAsString = "Left"
        Me.ucbSerienNr.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.ucbSerienNr.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbSerienNr.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance48.BackColor = System.Drawing.SystemColors.Window
        Appearance48.BorderColor = System.Drawing.Color.Silver
        Me.ucbSerienNr.DisplayLayout.Override.RowAppearance = Appearance48
        Me.ucbSerienNr.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbSerienNr.DisplayLayout.Override.TemplateAddRowAppearance = Appearance8
        Me.ucbSerienNr.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbSerienNr.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbSerienNr.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbSerienNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbSerienNr.Location = New System.Drawing.Point(127, 21)
        Me.ucbSerienNr.Name = "ucbSerienNr"
        Me.ucbSerienNr.Size = New System.Drawing.Size(91, 22)
        Me.ucbSerienNr.TabIndex = 61
        '
        'OpenFileDialogGeo
        '
        Me.OpenFileDialogGeo.InitialDirectory = "C:\EPA\Daten\Import\"
        Me.OpenFileDialogGeo.Title = "Externe Quelldaten"
        '
        'pbtSelSerie
        '
        Me.pbtSelSerie.AccessibleDescription = ""
        Me.pbtSelSerie.AccessibleName = ""
        Me.pbtSelSerie.BackColor = System.Drawing.SystemColors.Control
        Me.pbtSelSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbtSelSerie.Image = CType(resources.GetObject("pbtSelSerie.Image"), System.Drawing.Image)
        Me.pbtSelSerie.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtSelSerie.Location = New System.Drawing.Point(114, 672)
        Me.pbtSelSerie.Name = "pbtSelSerie"
        Me.pbtSelSerie.Size = New System.Drawing.Size(104, 25)
        Me.pbtSelSerie.TabIndex = 62
        Me.pbtSelSerie.Tag = ""
        Me.pbtSelSerie.Text = "  &neue Auswahl"
        Me.pbtSelSerie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbtSelSerie.UseVisualStyleBackColor = False
        '
        'ptnFehlerliste
        '
        Me.ptnFehlerliste.AccessibleDescription = ""
        Me.ptnFehlerliste.AccessibleName = ""
        Me.ptnFehlerliste.BackColor = System.Drawing.SystemColors.Control
        Me.ptnFehlerliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ptnFehlerliste.Image = CType(resources.GetObject("ptnFehlerliste.Image"), System.Drawing.Image)
        Me.ptnFehlerliste.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ptnFehlerliste.Location = New System.Drawing.Point(830, 672)
        Me.ptnFehlerliste.Name = "ptnFehlerliste"
        Me.ptnFehlerliste.Size = New System.Drawing.Size(159, 25)
        Me.ptnFehlerliste.TabIndex = 63
        Me.ptnFehlerliste.Tag = ""
        Me.ptnFehlerliste.Text = "  &Fehlerliste anzeigen"
        Me.ptnFehlerliste.UseVisualStyleBackColor = False
        '
        'pbtHinweisliste
        '
        Me.pbtHinweisliste.AccessibleDescription = ""
        Me.pbtHinweisliste.AccessibleName = ""
        Me.pbtHinweisliste.BackColor = System.Drawing.SystemColors.Control
        Me.pbtHinweisliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbtHinweisliste.Image = CType(resources.GetObject("pbtHinweisliste.Image"), System.Drawing.Image)
        Me.pbtHinweisliste.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtHinweisliste.Location = New System.Drawing.Point(667, 672)
        Me.pbtHinweisliste.Name = "pbtHinweisliste"
        Me.pbtHinweisliste.Size = New System.Drawing.Size(157, 25)
        Me.pbtHinweisliste.TabIndex = 64
        Me.pbtHinweisliste.Tag = ""
        Me.pbtHinweisliste.Text = "  &Hinweisliste anzeigen"
        Me.pbtHinweisliste.UseVisualStyleBackColor = False
        '
        'formSerien
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 706)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpHinweis)
        Me.Controls.Add(Me.grpFehler)
        Me.Controls.Add(Me.pbtHinweisliste)
        Me.Controls.Add(Me.ptnFehlerliste)
        Me.Controls.Add(Me.pbtSelSerie)
        Me.Controls.Add(Me.pbtEnde)
        Me.Controls.Add(Me.grpSerieHd)
        Me.Controls.Add(Me.tabSerien)
        Me.Name = "formSerien"
        Me.Text = "EPA-Abschätzung"
        CType(Me.BindingSourceSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceHerkunft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceErhebArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceDateityp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceSeperator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSerien.ResumeLayout(False)
        Me.tabpageSerien.ResumeLayout(False)
        Me.grpEPAParameter.ResumeLayout(False)
        Me.grpKostBe.ResumeLayout(False)
        Me.grpKostBe.PerformLayout()
        CType(Me.uneTranspkm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneHackVoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneHackTeil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneRuckSeil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneRuckTrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneFallVoll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEVEner.ResumeLayout(False)
        Me.grpEVEner.PerformLayout()
        CType(Me.uneLbNDHPr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneLbDHPr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneNdNDHPr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneNdDHPr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMarktPreis.ResumeLayout(False)
        Me.grpMarktPreis.PerformLayout()
        CType(Me.uneMPNieder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneMPMittel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uneMPHoch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSerieBearb.ResumeLayout(False)
        Me.grpSerieBearb.PerformLayout()
        CType(Me.ucbHerkunft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbErh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDatenDef.ResumeLayout(False)
        Me.grpDatenDef.PerformLayout()
        CType(Me.ucbBACodeGruppe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbTabelleDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbFileType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDatext.ResumeLayout(False)
        Me.grpDatext.PerformLayout()
        Me.grpQuelle.ResumeLayout(False)
        Me.grpQuelle.PerformLayout()
        CType(Me.dgvGeo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvXML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpageModellzuweisung.ResumeLayout(False)
        Me.tabpageModellzuweisung.PerformLayout()
        CType(Me.ugrMozu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uddBaumart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.ugrBaVoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugrBaModelle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ucbModell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageBerechnung.ResumeLayout(False)
        Me.grpStatus.ResumeLayout(False)
        Me.grpStatus.PerformLayout()
        Me.grpBerEnde.ResumeLayout(False)
        CType(Me.dgvSummen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugrEHTheorie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugrEHTechnisch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPotentiale.ResumeLayout(False)
        Me.grpPotentiale.PerformLayout()
        CType(Me.ugrEHWirtschaft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugrEHPoteniale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHinweis.ResumeLayout(False)
        Me.grpHinweis.PerformLayout()
        Me.grpFehler.ResumeLayout(False)
        Me.grpFehler.PerformLayout()
        CType(Me.BindingSourceBACodeGruppe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceModell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSerieHd.ResumeLayout(False)
        Me.grpSerieHd.PerformLayout()
        CType(Me.ucbSerienNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceParameter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
