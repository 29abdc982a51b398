Partial Class formVork
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents btnNewVork As System.Windows.Forms.Button
    Friend WithEvents btncopyVork As System.Windows.Forms.Button
    Friend WithEvents uceHieb As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtIDHieb As System.Windows.Forms.TextBox
    Friend WithEvents btncopyLosetbpgvorPreis As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDistrikt As System.Windows.Forms.TextBox
    Friend WithEvents lblDistrikt As System.Windows.Forms.Label
    Friend WithEvents txtAbt As System.Windows.Forms.TextBox
    Friend WithEvents lblAbteilung As System.Windows.Forms.Label
    Friend WithEvents txtUabt As System.Windows.Forms.TextBox
    Friend WithEvents lblBE As System.Windows.Forms.Label
    Friend WithEvents txtRevier As System.Windows.Forms.TextBox
    Friend WithEvents lblRevier As System.Windows.Forms.Label
    Friend WithEvents txtTFL As System.Windows.Forms.TextBox
    Friend WithEvents lblTFL As System.Windows.Forms.Label
    Friend WithEvents txtBKL As System.Windows.Forms.TextBox
    Friend WithEvents lblBKL As System.Windows.Forms.Label
    Friend WithEvents grpVariante As System.Windows.Forms.GroupBox
    Friend WithEvents lblVarinfo As System.Windows.Forms.Label
    Friend WithEvents lblVariante As System.Windows.Forms.Label
    Friend WithEvents rtbVarInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents grpModell As System.Windows.Forms.GroupBox
    Friend WithEvents lblModell As System.Windows.Forms.Label
    Friend WithEvents cbModell As System.Windows.Forms.CheckBox
    Friend WithEvents txtModell As System.Windows.Forms.TextBox
    Friend WithEvents grpFl As System.Windows.Forms.GroupBox
    Friend WithEvents lblNutz As System.Windows.Forms.Label
    Friend WithEvents lblDring As System.Windows.Forms.Label
    Friend WithEvents ucbNutz As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbDring As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents grpErh As System.Windows.Forms.GroupBox
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents ucbForm As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents uceAnzahl As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblAnzahlSP As System.Windows.Forms.Label
    Friend WithEvents ucbRadius As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblm As System.Windows.Forms.Label
    Friend WithEvents lblm2 As System.Windows.Forms.Label
    Friend WithEvents ucbFlaeche As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents rtbError As System.Windows.Forms.RichTextBox
    Friend WithEvents uddBA As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents grpModellCopy As System.Windows.Forms.GroupBox
    Friend WithEvents btncopyModell As System.Windows.Forms.Button
    Friend WithEvents ucbModell As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblGBHDshow As System.Windows.Forms.Label
    Friend WithEvents lblPartnerModell As System.Windows.Forms.Label
    Friend WithEvents ucbPartnerModell As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbVariante As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cbModellStandard As System.Windows.Forms.CheckBox
    Friend WithEvents ugrPreise As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UltraCombo2 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UltraCombo1 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

#End Region

End Class
