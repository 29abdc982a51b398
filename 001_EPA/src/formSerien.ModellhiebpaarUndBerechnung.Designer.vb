Partial Class formSerien
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSerien))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Modellhieb", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Modellhieb")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Kennung")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ModellPartner")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Partner-Kennung")
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DuBereich")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDDuBereich")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.GroupBox1.Controls.Add(Me.pbtZuweisen)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 422)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 68)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Modellhieb-Paar das den markierten Beständen zugeordnet werden soll"
        '
        'ucbModell
        '
        Me.ucbModell.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbModell.DisplayLayout.Appearance = Appearance1
        Me.ucbModell.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Width = 72
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.Width = 280
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.Width = 81
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.Width = 282
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.Width = 137
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.Hidden = True
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6})
        Me.ucbModell.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ucbModell.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbModell.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbModell.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbModell.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ucbModell.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbModell.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ucbModell.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbModell.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbModell.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbModell.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ucbModell.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbModell.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.ucbModell.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbModell.DisplayLayout.Override.CellAppearance = Appearance8
        Me.ucbModell.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbModell.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbModell.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.ucbModell.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.ucbModell.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbModell.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.ucbModell.DisplayLayout.Override.RowAppearance = Appearance11
        Me.ucbModell.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbModell.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.ucbModell.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbModell.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbModell.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbModell.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbModell.Location = New System.Drawing.Point(93, 33)
        Me.ucbModell.MaxDropDownItems = 10
        Me.ucbModell.Name = "ucbModell"
        Me.ucbModell.Size = New System.Drawing.Size(80, 22)
        Me.ucbModell.TabIndex = 12
        '
        'pbtZuweisen
        '
        Me.pbtZuweisen.Image = CType(resources.GetObject("pbtZuweisen.Image"), System.Drawing.Image)
        Me.pbtZuweisen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtZuweisen.Location = New System.Drawing.Point(196, 33)
        Me.pbtZuweisen.Name = "pbtZuweisen"
        Me.pbtZuweisen.Size = New System.Drawing.Size(83, 22)
        Me.pbtZuweisen.TabIndex = 11
        Me.pbtZuweisen.Text = "zu&ordnen"
        Me.pbtZuweisen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbtZuweisen.UseVisualStyleBackColor = True
        '
        'pbtZuordnungSpeichern
        '
        Me.pbtZuordnungSpeichern.Enabled = False
        Me.pbtZuordnungSpeichern.Image = CType(resources.GetObject("pbtZuordnungSpeichern.Image"), System.Drawing.Image)
        Me.pbtZuordnungSpeichern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtZuordnungSpeichern.Location = New System.Drawing.Point(100, 506)
        Me.pbtZuordnungSpeichern.Name = "pbtZuordnungSpeichern"
        Me.pbtZuordnungSpeichern.Size = New System.Drawing.Size(139, 28)
        Me.pbtZuordnungSpeichern.TabIndex = 4
        Me.pbtZuordnungSpeichern.Text = "Zuordnung &Speichern"
        Me.pbtZuordnungSpeichern.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbtZuordnungSpeichern.UseVisualStyleBackColor = True
        '
        'tabPageBerechnung
        '
        Me.tabPageBerechnung.BackColor = System.Drawing.Color.Transparent
        Me.tabPageBerechnung.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabPageBerechnung.Controls.Add(Me.grpStatus)
        Me.tabPageBerechnung.Controls.Add(Me.pbtBerechnung)
        Me.tabPageBerechnung.Controls.Add(Me.grpBerEnde)
        Me.tabPageBerechnung.Location = New System.Drawing.Point(4, 22)
        Me.tabPageBerechnung.Name = "tabPageBerechnung"
        Me.tabPageBerechnung.Size = New System.Drawing.Size(982, 554)
        Me.tabPageBerechnung.TabIndex = 2
        Me.tabPageBerechnung.Text = "Berechnung"
        Me.tabPageBerechnung.UseVisualStyleBackColor = True
        '
        'grpStatus
        '
        Me.grpStatus.Controls.Add(Me.lblInfoImportOk)
        Me.grpStatus.Controls.Add(Me.tbStatus)
        Me.grpStatus.Location = New System.Drawing.Point(23, 55)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Size = New System.Drawing.Size(422, 393)
        Me.grpStatus.TabIndex = 2
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Status Berechnung"
        '
        'lblInfoImportOk
        '
        Me.lblInfoImportOk.AutoSize = True
        Me.lblInfoImportOk.ForeColor = System.Drawing.Color.Red
        Me.lblInfoImportOk.Location = New System.Drawing.Point(131, 16)
        Me.lblInfoImportOk.Name = "lblInfoImportOk"
        Me.lblInfoImportOk.Size = New System.Drawing.Size(181, 13)
        Me.lblInfoImportOk.TabIndex = 19
        Me.lblInfoImportOk.Text = "noch keine externen Daten importiert"
        Me.lblInfoImportOk.Visible = False
        '
        'tbStatus
        '
        Me.tbStatus.Location = New System.Drawing.Point(6, 32)
        Me.tbStatus.Multiline = True
        Me.tbStatus.Name = "tbStatus"
        Me.tbStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbStatus.Size = New System.Drawing.Size(405, 355)
        Me.tbStatus.TabIndex = 0
        '
        'pbtBerechnung
        '
        Me.pbtBerechnung.Image = CType(resources.GetObject("pbtBerechnung.Image"), System.Drawing.Image)
        Me.pbtBerechnung.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbtBerechnung.Location = New System.Drawing.Point(29, 21)
        Me.pbtBerechnung.Name = "pbtBerechnung"
        Me.pbtBerechnung.Size = New System.Drawing.Size(125, 28)
        Me.pbtBerechnung.TabIndex = 0
        Me.pbtBerechnung.Text = "   Start &Berechnung"
        Me.pbtBerechnung.UseVisualStyleBackColor = True
        '
        'grpBerEnde
        '
        Me.grpBerEnde.Controls.Add(Me.dgvSummen)
        Me.grpBerEnde.Controls.Add(Me.ugrEHTheorie)
        Me.grpBerEnde.Controls.Add(Me.ugrEHTechnisch)
        Me.grpBerEnde.Controls.Add(Me.grpPotentiale)
        Me.grpBerEnde.Controls.Add(Me.ugrEHWirtschaft)
        Me.grpBerEnde.Controls.Add(Me.ugrEHPoteniale)
        Me.grpBerEnde.Controls.Add(Me.btnExcelEPA)
        Me.grpBerEnde.Controls.Add(Me.pbtShowResult)
        Me.grpBerEnde.Location = New System.Drawing.Point(3, 8)
        Me.grpBerEnde.Name = "grpBerEnde"
        Me.grpBerEnde.Size = New System.Drawing.Size(972, 541)
        Me.grpBerEnde.TabIndex = 73
        Me.grpBerEnde.TabStop = False
        '
        'dgvSummen
        '
        Me.dgvSummen.AllowUserToAddRows = False
        Me.dgvSummen.AllowUserToDeleteRows = False
        Me.dgvSummen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSummen.Location = New System.Drawing.Point(854, 19)
        Me.dgvSummen.Name = "dgvSummen"
        Me.dgvSummen.ReadOnly = True
        Me.dgvSummen.RowHeadersVisible = False
        Me.dgvSummen.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvSummen.Size = New System.Drawing.Size(91, 439)
        Me.dgvSummen.TabIndex = 77
        '
        'ugrEHTheorie
        '
        Me.ugrEHTheorie.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance13.BackColor = System.Drawing.Color.Silver
        Me.ugrEHTheorie.DisplayLayout.Appearance = Appearance13
    End Sub
End Class
