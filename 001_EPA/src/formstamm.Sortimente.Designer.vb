Partial Class formstamm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Friend WithEvents ucbeVolmax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblmax As System.Windows.Forms.Label
    Friend WithEvents ucbEHBegr As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblEHBegr As System.Windows.Forms.Label
    Friend WithEvents grpVerarb As System.Windows.Forms.GroupBox
    Friend WithEvents cbverm As System.Windows.Forms.CheckBox
    Friend WithEvents lblent As System.Windows.Forms.Label
    Friend WithEvents cbabgelegt As System.Windows.Forms.CheckBox
    Friend WithEvents cbges As System.Windows.Forms.CheckBox
    Friend WithEvents cbabgelangt As System.Windows.Forms.CheckBox
    Friend WithEvents cbMitt As System.Windows.Forms.CheckBox
    Friend WithEvents cbent As System.Windows.Forms.CheckBox
    Friend WithEvents lblabgelegt As System.Windows.Forms.Label
    Friend WithEvents lblges As System.Windows.Forms.Label
    Friend WithEvents lblabgelangt As System.Windows.Forms.Label
    Friend WithEvents lblverm As System.Windows.Forms.Label
    Friend WithEvents lblMitte As System.Windows.Forms.Label
    Friend WithEvents grpGuete As System.Windows.Forms.GroupBox
    Friend WithEvents ucbgutvSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutbSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutnSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutvIL As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutbIL As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cbKlamm As System.Windows.Forms.CheckBox
    Friend WithEvents lblKlamm As System.Windows.Forms.Label
    Friend WithEvents lblgutn As System.Windows.Forms.Label
    Friend WithEvents lbllgutb As System.Windows.Forms.Label
    Friend WithEvents lbllgutv As System.Windows.Forms.Label
    Friend WithEvents grpIL As System.Windows.Forms.GroupBox
    Friend WithEvents cbW As System.Windows.Forms.CheckBox
    Friend WithEvents lblW As System.Windows.Forms.Label
    Friend WithEvents cbK As System.Windows.Forms.CheckBox
    Friend WithEvents lblK As System.Windows.Forms.Label
    Friend WithEvents cbB As System.Windows.Forms.CheckBox
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents grpSorti As System.Windows.Forms.GroupBox
    Friend WithEvents lblNbLb As System.Windows.Forms.Label
    Friend WithEvents ucbHKSSort As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblHKSS As System.Windows.Forms.Label
    Friend WithEvents txtsortiid As System.Windows.Forms.Label
    Friend WithEvents lblSortiID As System.Windows.Forms.Label
    Friend WithEvents txtSorti As System.Windows.Forms.TextBox
    Friend WithEvents lblSorti As System.Windows.Forms.Label
    Friend WithEvents udtesorti As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents ucbBASort As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lbldatsorti As System.Windows.Forms.Label
    Friend WithEvents lblBAS As System.Windows.Forms.Label
    Friend WithEvents grpBem As System.Windows.Forms.GroupBox
    Friend WithEvents txtBemerk As System.Windows.Forms.TextBox
    Friend WithEvents tbctrlsorti As System.Windows.Forms.TabControl
    Friend WithEvents tbpgbaspreis As System.Windows.Forms.TabPage
    Friend WithEvents uddHKSKLasse As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddEHZuAb As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddM4EHMeng As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddM5EHErl As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddprGut As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents btnExceltbpgbaspreis As System.Windows.Forms.Button
    Friend WithEvents btnPrinttbpgbaspreis As System.Windows.Forms.Button
    Friend WithEvents lblZBA As System.Windows.Forms.Label
    Friend WithEvents lblZG1 As System.Windows.Forms.Label
    Friend WithEvents lblZG2 As System.Windows.Forms.Label
    Friend WithEvents lblZEHM As System.Windows.Forms.Label
    Friend WithEvents lblZHKSSO As System.Windows.Forms.Label
    Friend WithEvents lblzugmin As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
#End Region
End Class
