Partial Class formstamm
    Inherits System.Windows.Forms.Form

    Friend WithEvents rtbError As System.Windows.Forms.RichTextBox
    Friend WithEvents grpDurchm As System.Windows.Forms.GroupBox
    Friend WithEvents ucbeFussmin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeFussmax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblFdmax As System.Windows.Forms.Label
    Friend WithEvents lblFußDurch As System.Windows.Forms.Label
    Friend WithEvents lblRind As System.Windows.Forms.Label
    Friend WithEvents cbRind As System.Windows.Forms.CheckBox
    Friend WithEvents ucbeMittmin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeMittmax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeZopfmax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeZopfmin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblzmax As System.Windows.Forms.Label
    Friend WithEvents lblzmin As System.Windows.Forms.Label
    Friend WithEvents lblMdmax As System.Windows.Forms.Label
    Friend WithEvents lblMdmin As System.Windows.Forms.Label
    Friend WithEvents lblMitDurch As System.Windows.Forms.Label
    Friend WithEvents lblZopf As System.Windows.Forms.Label
    Friend WithEvents lblFdmin As System.Windows.Forms.Label
    Friend WithEvents OleDbSelectCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbInsertCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbUpdateCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbDeleteCommand1 As System.Data.OleDb.OleDbCommand
End Class
