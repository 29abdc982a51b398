Partial Class formSerien
    Inherits System.Windows.Forms.Form

    'Wichtig: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance183 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance184 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand5 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Defm2Erhebungsart", -1)
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDErhArt", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim UltraGridColumn20 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Erhebungsart")
        Dim UltraGridColumn51 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Standard")
        Dim Appearance185 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance186 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance187 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance188 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance189 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance190 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance191 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance192 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance193 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance194 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance195 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance171 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance172 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance173 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance174 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance175 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance176 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance177 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance178 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance179 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance180 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance181 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance182 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance196 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance159 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance160 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance161 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance162 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance163 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance164 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance165 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance166 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance167 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance168 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance169 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance170 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance197 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance147 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance148 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance149 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance150 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance151 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance152 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance153 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance154 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance155 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance156 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance157 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance158 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance198 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.grpSerieBearb.Controls.Add(Me.tbSerienNr)
        Me.grpSerieBearb.Controls.Add(Me.tbBeschreibung)
        Me.grpSerieBearb.Controls.Add(Me.lblErstellungsdatum)
        Me.grpSerieBearb.Controls.Add(Me.lblDatum)
        Me.grpSerieBearb.Controls.Add(Me.lblErh)
        Me.grpSerieBearb.Controls.Add(Me.lblBeschr)
        Me.grpSerieBearb.Controls.Add(Me.Label1)
        Me.grpSerieBearb.Location = New System.Drawing.Point(6, 4)
        Me.grpSerieBearb.Name = "grpSerieBearb"
        Me.grpSerieBearb.Size = New System.Drawing.Size(474, 145)
        Me.grpSerieBearb.TabIndex = 150
        Me.grpSerieBearb.TabStop = False
        '
        'ucbHerkunft
        '
        Appearance109.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbHerkunft.Appearance = Appearance109
        Me.ucbHerkunft.CheckedListSettings.CheckStateMember = ""
        Appearance110.BackColor = System.Drawing.SystemColors.Window
        Appearance110.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbHerkunft.DisplayLayout.Appearance = Appearance110
        Me.ucbHerkunft.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbHerkunft.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance111.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance111.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance111.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance111.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbHerkunft.DisplayLayout.GroupByBox.Appearance = Appearance111
        Appearance112.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbHerkunft.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance112
        Me.ucbHerkunft.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance113.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance113.BackColor2 = System.Drawing.SystemColors.Control
        Appearance113.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance113.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbHerkunft.DisplayLayout.GroupByBox.PromptAppearance = Appearance113
        Me.ucbHerkunft.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbHerkunft.DisplayLayout.MaxRowScrollRegions = 1
        Appearance114.BackColor = System.Drawing.SystemColors.Window
        Appearance114.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbHerkunft.DisplayLayout.Override.ActiveCellAppearance = Appearance114
        Appearance115.BackColor = System.Drawing.SystemColors.Highlight
        Appearance115.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbHerkunft.DisplayLayout.Override.ActiveRowAppearance = Appearance115
        Me.ucbHerkunft.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbHerkunft.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance116.BackColor = System.Drawing.SystemColors.Window
        Me.ucbHerkunft.DisplayLayout.Override.CardAreaAppearance = Appearance116
        Appearance117.BorderColor = System.Drawing.Color.Silver
        Appearance117.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbHerkunft.DisplayLayout.Override.CellAppearance = Appearance117
        Me.ucbHerkunft.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbHerkunft.DisplayLayout.Override.CellPadding = 0
        Appearance118.BackColor = System.Drawing.SystemColors.Control
        Appearance118.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance118.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance118.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance118.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbHerkunft.DisplayLayout.Override.GroupByRowAppearance = Appearance118
        Appearance119.TextHAlignAsString = "Left"
        Me.ucbHerkunft.DisplayLayout.Override.HeaderAppearance = Appearance119
        Me.ucbHerkunft.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbHerkunft.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance120.BackColor = System.Drawing.SystemColors.Window
        Appearance120.BorderColor = System.Drawing.Color.Silver
        Me.ucbHerkunft.DisplayLayout.Override.RowAppearance = Appearance120
        Me.ucbHerkunft.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance121.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbHerkunft.DisplayLayout.Override.TemplateAddRowAppearance = Appearance121
        Me.ucbHerkunft.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbHerkunft.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbHerkunft.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbHerkunft.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbHerkunft.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbHerkunft.Location = New System.Drawing.Point(206, 18)
        Me.ucbHerkunft.Name = "ucbHerkunft"
        Me.ucbHerkunft.Size = New System.Drawing.Size(240, 23)
        Me.ucbHerkunft.SyncWithCurrencyManager = True
        Me.ucbHerkunft.TabIndex = 76
        '
        'ucbErh
        '
        Appearance183.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbErh.Appearance = Appearance183
        Me.ucbErh.CheckedListSettings.CheckStateMember = ""
        Appearance184.BackColor = System.Drawing.SystemColors.Window
        Appearance184.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbErh.DisplayLayout.Appearance = Appearance184
        UltraGridColumn13.Header.VisiblePosition = 0
        UltraGridColumn13.Hidden = True
        UltraGridColumn20.Header.VisiblePosition = 1
        UltraGridColumn51.Header.VisiblePosition = 2
        UltraGridBand5.Columns.AddRange(New Object() {UltraGridColumn13, UltraGridColumn20, UltraGridColumn51})
        Me.ucbErh.DisplayLayout.BandsSerializer.Add(UltraGridBand5)
        Me.ucbErh.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbErh.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance185.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance185.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance185.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance185.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbErh.DisplayLayout.GroupByBox.Appearance = Appearance185
        Appearance186.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbErh.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance186
        Me.ucbErh.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance187.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance187.BackColor2 = System.Drawing.SystemColors.Control
        Appearance187.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance187.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbErh.DisplayLayout.GroupByBox.PromptAppearance = Appearance187
        Me.ucbErh.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbErh.DisplayLayout.MaxRowScrollRegions = 1
        Appearance188.BackColor = System.Drawing.SystemColors.Window
        Appearance188.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbErh.DisplayLayout.Override.ActiveCellAppearance = Appearance188
        Appearance189.BackColor = System.Drawing.SystemColors.Highlight
        Appearance189.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbErh.DisplayLayout.Override.ActiveRowAppearance = Appearance189
        Me.ucbErh.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbErh.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance190.BackColor = System.Drawing.SystemColors.Window
        Me.ucbErh.DisplayLayout.Override.CardAreaAppearance = Appearance190
        Appearance191.BorderColor = System.Drawing.Color.Silver
        Appearance191.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbErh.DisplayLayout.Override.CellAppearance = Appearance191
        Me.ucbErh.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbErh.DisplayLayout.Override.CellPadding = 0
        Appearance192.BackColor = System.Drawing.SystemColors.Control
        Appearance192.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance192.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance192.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance192.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbErh.DisplayLayout.Override.GroupByRowAppearance = Appearance192
        Appearance193.TextHAlignAsString = "Left"
        Me.ucbErh.DisplayLayout.Override.HeaderAppearance = Appearance193
        Me.ucbErh.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbErh.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance194.BackColor = System.Drawing.SystemColors.Window
        Appearance194.BorderColor = System.Drawing.Color.Silver
        Me.ucbErh.DisplayLayout.Override.RowAppearance = Appearance194
        Me.ucbErh.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance195.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbErh.DisplayLayout.Override.TemplateAddRowAppearance = Appearance195
        Me.ucbErh.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbErh.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbErh.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbErh.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbErh.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbErh.Location = New System.Drawing.Point(98, 107)
        Me.ucbErh.Name = "ucbErh"
        Me.ucbErh.Size = New System.Drawing.Size(143, 23)
        Me.ucbErh.SyncWithCurrencyManager = True
        Me.ucbErh.TabIndex = 72
        '
        'tbSerienNr
        '
        Me.tbSerienNr.Location = New System.Drawing.Point(15, 20)
        Me.tbSerienNr.Name = "tbSerienNr"
        Me.tbSerienNr.Size = New System.Drawing.Size(60, 20)
        Me.tbSerienNr.TabIndex = 71
        '
        'tbBeschreibung
        '
        Me.tbBeschreibung.Enabled = False
        Me.tbBeschreibung.Location = New System.Drawing.Point(98, 52)
        Me.tbBeschreibung.Multiline = True
        Me.tbBeschreibung.Name = "tbBeschreibung"
        Me.tbBeschreibung.Size = New System.Drawing.Size(348, 51)
        Me.tbBeschreibung.TabIndex = 42
        '
        'lblErstellungsdatum
        '
        Me.lblErstellungsdatum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblErstellungsdatum.Location = New System.Drawing.Point(336, 112)
        Me.lblErstellungsdatum.Name = "lblErstellungsdatum"
        Me.lblErstellungsdatum.Size = New System.Drawing.Size(110, 20)
        Me.lblErstellungsdatum.TabIndex = 44
        Me.lblErstellungsdatum.Text = "dd.mm.yyyy hh:mm:ss"
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Location = New System.Drawing.Point(266, 112)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(54, 13)
        Me.lblDatum.TabIndex = 45
        Me.lblDatum.Text = "erstellt am"
        '
        'lblErh
        '
        Me.lblErh.AutoSize = True
        Me.lblErh.Location = New System.Drawing.Point(9, 109)
        Me.lblErh.Name = "lblErh"
        Me.lblErh.Size = New System.Drawing.Size(70, 13)
        Me.lblErh.TabIndex = 58
        Me.lblErh.Text = "Erhebungsart"
        '
        'lblBeschr
        '
        Me.lblBeschr.AutoSize = True
        Me.lblBeschr.Location = New System.Drawing.Point(12, 58)
        Me.lblBeschr.Name = "lblBeschr"
        Me.lblBeschr.Size = New System.Drawing.Size(72, 13)
        Me.lblBeschr.TabIndex = 43
        Me.lblBeschr.Text = "Beschreibung"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(152, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Herkunft"
        '
        'grpDatenDef
        '
        Me.grpDatenDef.Controls.Add(Me.ucbBACodeGruppe)
        Me.grpDatenDef.Controls.Add(Me.ucbSeparator)
        Me.grpDatenDef.Controls.Add(Me.ucbTabelleDB)
        Me.grpDatenDef.Controls.Add(Me.ucbFileType)
        Me.grpDatenDef.Controls.Add(Me.ckbIndikator)
        Me.grpDatenDef.Controls.Add(Me.lblDateityp)
        Me.grpDatenDef.Controls.Add(Me.lblSeperator)
        Me.grpDatenDef.Controls.Add(Me.ckbTitel)
        Me.grpDatenDef.Controls.Add(Me.lblBACodeGruppe)
        Me.grpDatenDef.Controls.Add(Me.lblTabelle)
        Me.grpDatenDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDatenDef.ForeColor = System.Drawing.Color.Blue
        Me.grpDatenDef.Location = New System.Drawing.Point(504, 4)
        Me.grpDatenDef.Name = "grpDatenDef"
        Me.grpDatenDef.Size = New System.Drawing.Size(477, 147)
        Me.grpDatenDef.TabIndex = 151
        Me.grpDatenDef.TabStop = False
        Me.grpDatenDef.Text = "Importangaben Datenquellen extern:"
        '
        'ucbBACodeGruppe
        '
        Appearance171.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbBACodeGruppe.Appearance = Appearance171
        Me.ucbBACodeGruppe.CheckedListSettings.CheckStateMember = ""
        Appearance172.BackColor = System.Drawing.SystemColors.Window
        Appearance172.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbBACodeGruppe.DisplayLayout.Appearance = Appearance172
        Me.ucbBACodeGruppe.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbBACodeGruppe.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance173.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance173.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance173.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance173.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbBACodeGruppe.DisplayLayout.GroupByBox.Appearance = Appearance173
        Appearance174.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbBACodeGruppe.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance174
        Me.ucbBACodeGruppe.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance175.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance175.BackColor2 = System.Drawing.SystemColors.Control
        Appearance175.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance175.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbBACodeGruppe.DisplayLayout.GroupByBox.PromptAppearance = Appearance175
        Me.ucbBACodeGruppe.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbBACodeGruppe.DisplayLayout.MaxRowScrollRegions = 1
        Appearance176.BackColor = System.Drawing.SystemColors.Window
        Appearance176.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbBACodeGruppe.DisplayLayout.Override.ActiveCellAppearance = Appearance176
        Appearance177.BackColor = System.Drawing.SystemColors.Highlight
        Appearance177.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbBACodeGruppe.DisplayLayout.Override.ActiveRowAppearance = Appearance177
        Me.ucbBACodeGruppe.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbBACodeGruppe.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance178.BackColor = System.Drawing.SystemColors.Window
        Me.ucbBACodeGruppe.DisplayLayout.Override.CardAreaAppearance = Appearance178
        Appearance179.BorderColor = System.Drawing.Color.Silver
        Appearance179.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbBACodeGruppe.DisplayLayout.Override.CellAppearance = Appearance179
        Me.ucbBACodeGruppe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbBACodeGruppe.DisplayLayout.Override.CellPadding = 0
        Appearance180.BackColor = System.Drawing.SystemColors.Control
        Appearance180.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance180.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance180.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance180.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbBACodeGruppe.DisplayLayout.Override.GroupByRowAppearance = Appearance180
        Appearance181.TextHAlignAsString = "Left"
        Me.ucbBACodeGruppe.DisplayLayout.Override.HeaderAppearance = Appearance181
        Me.ucbBACodeGruppe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbBACodeGruppe.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance182.BackColor = System.Drawing.SystemColors.Window
        Appearance182.BorderColor = System.Drawing.Color.Silver
        Me.ucbBACodeGruppe.DisplayLayout.Override.RowAppearance = Appearance182
        Me.ucbBACodeGruppe.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance196.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbBACodeGruppe.DisplayLayout.Override.TemplateAddRowAppearance = Appearance196
        Me.ucbBACodeGruppe.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbBACodeGruppe.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbBACodeGruppe.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbBACodeGruppe.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbBACodeGruppe.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbBACodeGruppe.Location = New System.Drawing.Point(89, 101)
        Me.ucbBACodeGruppe.Name = "ucbBACodeGruppe"
        Me.ucbBACodeGruppe.Size = New System.Drawing.Size(143, 23)
        Me.ucbBACodeGruppe.SyncWithCurrencyManager = True
        Me.ucbBACodeGruppe.TabIndex = 76
        '
        'ucbSeparator
        '
        Appearance13.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbSeparator.Appearance = Appearance13
        Me.ucbSeparator.CheckedListSettings.CheckStateMember = ""
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbSeparator.DisplayLayout.Appearance = Appearance14
        Me.ucbSeparator.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbSeparator.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbSeparator.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbSeparator.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.ucbSeparator.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbSeparator.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.ucbSeparator.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbSeparator.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbSeparator.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbSeparator.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.ucbSeparator.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbSeparator.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Me.ucbSeparator.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbSeparator.DisplayLayout.Override.CellAppearance = Appearance21
        Me.ucbSeparator.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbSeparator.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbSeparator.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.ucbSeparator.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.ucbSeparator.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbSeparator.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.ucbSeparator.DisplayLayout.Override.RowAppearance = Appearance24
        Me.ucbSeparator.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance25.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbSeparator.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.ucbSeparator.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbSeparator.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbSeparator.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbSeparator.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbSeparator.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbSeparator.Location = New System.Drawing.Point(87, 55)
        Me.ucbSeparator.Name = "ucbSeparator"
        Me.ucbSeparator.Size = New System.Drawing.Size(102, 23)
        Me.ucbSeparator.SyncWithCurrencyManager = True
        Me.ucbSeparator.TabIndex = 75
        '
        'ucbTabelleDB
        '
        Appearance159.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbTabelleDB.Appearance = Appearance159
        Me.ucbTabelleDB.CheckedListSettings.CheckStateMember = ""
        Appearance160.BackColor = System.Drawing.SystemColors.Window
        Appearance160.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbTabelleDB.DisplayLayout.Appearance = Appearance160
        Me.ucbTabelleDB.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbTabelleDB.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance161.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance161.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance161.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance161.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbTabelleDB.DisplayLayout.GroupByBox.Appearance = Appearance161
        Appearance162.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbTabelleDB.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance162
        Me.ucbTabelleDB.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance163.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance163.BackColor2 = System.Drawing.SystemColors.Control
        Appearance163.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance163.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbTabelleDB.DisplayLayout.GroupByBox.PromptAppearance = Appearance163
        Me.ucbTabelleDB.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbTabelleDB.DisplayLayout.MaxRowScrollRegions = 1
        Appearance164.BackColor = System.Drawing.SystemColors.Window
        Appearance164.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbTabelleDB.DisplayLayout.Override.ActiveCellAppearance = Appearance164
        Appearance165.BackColor = System.Drawing.SystemColors.Highlight
        Appearance165.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbTabelleDB.DisplayLayout.Override.ActiveRowAppearance = Appearance165
        Me.ucbTabelleDB.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbTabelleDB.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance166.BackColor = System.Drawing.SystemColors.Window
        Me.ucbTabelleDB.DisplayLayout.Override.CardAreaAppearance = Appearance166
        Appearance167.BorderColor = System.Drawing.Color.Silver
        Appearance167.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbTabelleDB.DisplayLayout.Override.CellAppearance = Appearance167
        Me.ucbTabelleDB.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbTabelleDB.DisplayLayout.Override.CellPadding = 0
        Appearance168.BackColor = System.Drawing.SystemColors.Control
        Appearance168.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance168.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance168.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance168.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbTabelleDB.DisplayLayout.Override.GroupByRowAppearance = Appearance168
        Appearance169.TextHAlignAsString = "Left"
        Me.ucbTabelleDB.DisplayLayout.Override.HeaderAppearance = Appearance169
        Me.ucbTabelleDB.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbTabelleDB.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance170.BackColor = System.Drawing.SystemColors.Window
        Appearance170.BorderColor = System.Drawing.Color.Silver
        Me.ucbTabelleDB.DisplayLayout.Override.RowAppearance = Appearance170
        Me.ucbTabelleDB.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance197.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbTabelleDB.DisplayLayout.Override.TemplateAddRowAppearance = Appearance197
        Me.ucbTabelleDB.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbTabelleDB.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbTabelleDB.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbTabelleDB.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbTabelleDB.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbTabelleDB.Location = New System.Drawing.Point(288, 24)
        Me.ucbTabelleDB.Name = "ucbTabelleDB"
        Me.ucbTabelleDB.Size = New System.Drawing.Size(164, 23)
        Me.ucbTabelleDB.SyncWithCurrencyManager = True
        Me.ucbTabelleDB.TabIndex = 74
        '
        'ucbFileType
        '
        Appearance147.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ucbFileType.Appearance = Appearance147
        Me.ucbFileType.CheckedListSettings.CheckStateMember = ""
        Appearance148.BackColor = System.Drawing.SystemColors.Window
        Appearance148.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbFileType.DisplayLayout.Appearance = Appearance148
        Me.ucbFileType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbFileType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance149.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance149.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance149.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance149.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbFileType.DisplayLayout.GroupByBox.Appearance = Appearance149
        Appearance150.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbFileType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance150
        Me.ucbFileType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance151.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance151.BackColor2 = System.Drawing.SystemColors.Control
        Appearance151.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance151.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbFileType.DisplayLayout.GroupByBox.PromptAppearance = Appearance151
        Me.ucbFileType.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbFileType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance152.BackColor = System.Drawing.SystemColors.Window
        Appearance152.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbFileType.DisplayLayout.Override.ActiveCellAppearance = Appearance152
        Appearance153.BackColor = System.Drawing.SystemColors.Highlight
        Appearance153.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbFileType.DisplayLayout.Override.ActiveRowAppearance = Appearance153
        Me.ucbFileType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbFileType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance154.BackColor = System.Drawing.SystemColors.Window
        Me.ucbFileType.DisplayLayout.Override.CardAreaAppearance = Appearance154
        Appearance155.BorderColor = System.Drawing.Color.Silver
        Appearance155.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbFileType.DisplayLayout.Override.CellAppearance = Appearance155
        Me.ucbFileType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucbFileType.DisplayLayout.Override.CellPadding = 0
        Appearance156.BackColor = System.Drawing.SystemColors.Control
        Appearance156.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance156.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance156.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance156.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbFileType.DisplayLayout.Override.GroupByRowAppearance = Appearance156
        Appearance157.TextHAlignAsString = "Left"
        Me.ucbFileType.DisplayLayout.Override.HeaderAppearance = Appearance157
        Me.ucbFileType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbFileType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance158.BackColor = System.Drawing.SystemColors.Window
        Appearance158.BorderColor = System.Drawing.Color.Silver
        Me.ucbFileType.DisplayLayout.Override.RowAppearance = Appearance158
        Me.ucbFileType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance198.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbFileType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance198
        Me.ucbFileType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbFileType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbFileType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbFileType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbFileType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbFileType.Location = New System.Drawing.Point(87, 27)
        Me.ucbFileType.Name = "ucbFileType"
        Me.ucbFileType.Size = New System.Drawing.Size(143, 23)
        Me.ucbFileType.SyncWithCurrencyManager = True
        Me.ucbFileType.TabIndex = 73
        '
        'ckbIndikator
        '
        Me.ckbIndikator.AutoSize = True
        Me.ckbIndikator.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckbIndikator.Enabled = False
        Me.ckbIndikator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbIndikator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckbIndikator.Location = New System.Drawing.Point(288, 88)
        Me.ckbIndikator.Name = "ckbIndikator"
        Me.ckbIndikator.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ckbIndikator.Size = New System.Drawing.Size(176, 17)
        Me.ckbIndikator.TabIndex = 70
        Me.ckbIndikator.Text = "mit Texterkennungszeichen ( "" )"
        Me.ckbIndikator.UseVisualStyleBackColor = True
        '
        'lblDateityp
        '
        Me.lblDateityp.AutoSize = True
        Me.lblDateityp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateityp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateityp.Location = New System.Drawing.Point(9, 28)
        Me.lblDateityp.Name = "lblDateityp"
        Me.lblDateityp.Size = New System.Drawing.Size(46, 13)
        Me.lblDateityp.TabIndex = 61
        Me.lblDateityp.Text = "Dateityp"
        '
        'lblSeperator
        '
        Me.lblSeperator.AutoSize = True
        Me.lblSeperator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeperator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeperator.Location = New System.Drawing.Point(9, 60)
        Me.lblSeperator.Name = "lblSeperator"
        Me.lblSeperator.Size = New System.Drawing.Size(72, 13)
        Me.lblSeperator.TabIndex = 62
        Me.lblSeperator.Text = "Trennzeichen"
        '
        'ckbTitel
        '
        Me.ckbTitel.AutoSize = True
        Me.ckbTitel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckbTitel.Enabled = False
        Me.ckbTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbTitel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckbTitel.Location = New System.Drawing.Point(288, 109)
        Me.ckbTitel.Name = "ckbTitel"
        Me.ckbTitel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ckbTitel.Size = New System.Drawing.Size(164, 17)
        Me.ckbTitel.TabIndex = 66
        Me.ckbTitel.Text = "erste Zeile enthält Überschrift"
    End Sub

End Class
