' Pieces of formSerien the designer parts need and the tree lacks: the 88 controls that
' InitializeComponent creates but no part declares, the components container, the
' constructor that runs InitializeComponent, and Dispose.
Partial Class formSerien
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents grpEPAParameter As System.Windows.Forms.GroupBox
    Friend WithEvents grpKostBe As System.Windows.Forms.GroupBox
    Friend WithEvents lblkm As System.Windows.Forms.Label
    Friend WithEvents uneTranspkm As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblEntf As System.Windows.Forms.Label
    Friend WithEvents lblTransadd As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents uneTrans As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents uneHackVoll As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents uneHackTeil As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents uneRuckSeil As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents uneRuckTrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents uneFallVoll As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblTransp As System.Windows.Forms.Label
    Friend WithEvents lblFTb As System.Windows.Forms.Label
    Friend WithEvents lblHackVb As System.Windows.Forms.Label
    Friend WithEvents lblHackTb As System.Windows.Forms.Label
    Friend WithEvents lblRSeilS As System.Windows.Forms.Label
    Friend WithEvents lblRTragS As System.Windows.Forms.Label
    Friend WithEvents grpEVEner As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblProz As System.Windows.Forms.Label
    Friend WithEvents lblLbNDH As System.Windows.Forms.Label
    Friend WithEvents lblLbDH As System.Windows.Forms.Label
    Friend WithEvents lblNdNDH As System.Windows.Forms.Label
    Friend WithEvents lblNdDH As System.Windows.Forms.Label
    Friend WithEvents uneLbNDHPr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents uneLbDHPr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents uneNdNDHPr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents uneNdDHPr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents grpMarktPreis As System.Windows.Forms.GroupBox
    Friend WithEvents lblEEfm3 As System.Windows.Forms.Label
    Friend WithEvents uneMPNieder As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblEEfm2 As System.Windows.Forms.Label
    Friend WithEvents uneMPMittel As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblEEfm As System.Windows.Forms.Label
    Friend WithEvents uneMPHoch As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblMPHoch As System.Windows.Forms.Label
    Friend WithEvents lblMpNiedrig As System.Windows.Forms.Label
    Friend WithEvents lblMPMittel As System.Windows.Forms.Label
    Friend WithEvents ucbHerkunft As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbErh As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbBACodeGruppe As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbSeparator As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbTabelleDB As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbFileType As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnQuellDatenPar As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ugrMozu As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents uddBaumart As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents ugrBaVoll As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugrBaModelle As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents grpBerEnde As System.Windows.Forms.GroupBox
    Friend WithEvents dgvSummen As System.Windows.Forms.DataGridView
    Friend WithEvents ugrEHTheorie As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugrEHTechnisch As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents grpPotentiale As System.Windows.Forms.GroupBox
    Friend WithEvents rbSumme As System.Windows.Forms.RadioButton
    Friend WithEvents rbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents rbTechnisch As System.Windows.Forms.RadioButton
    Friend WithEvents rbWirtschaft As System.Windows.Forms.RadioButton
    Friend WithEvents rbTheorie As System.Windows.Forms.RadioButton
    Friend WithEvents ugrEHWirtschaft As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugrEHPoteniale As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnExcelEPA As System.Windows.Forms.Button
    Friend WithEvents pbtShowResult As System.Windows.Forms.Button
    Friend WithEvents grpHinweis As System.Windows.Forms.GroupBox
    Friend WithEvents tbHinweisListe As System.Windows.Forms.TextBox
    Friend WithEvents grpFehler As System.Windows.Forms.GroupBox
    Friend WithEvents tbFehlerListe As System.Windows.Forms.TextBox
    Friend WithEvents pbtAnzeigenErgebnis As System.Windows.Forms.Button
    Friend WithEvents cbReadBestand As System.Windows.Forms.CheckBox
    Friend WithEvents lbllfdNr As System.Windows.Forms.Label
    Friend WithEvents ucbSerienNr As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents pbtSelSerie As System.Windows.Forms.Button
    Friend WithEvents BindingSourceParameter As System.Windows.Forms.BindingSource
    Friend WithEvents ptnFehlerliste As System.Windows.Forms.Button
    Friend WithEvents pbtHinweisliste As System.Windows.Forms.Button
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
End Class
