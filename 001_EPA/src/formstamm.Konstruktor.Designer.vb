Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    Private dsStamm As DataSet = New DataSet()
    Private parentCol(1) As DataColumn
    Private childCol(1) As DataColumn
    Private parentCol2(2) As DataColumn
    Private childCol2(2) As DataColumn
    Private parentCol3(3) As DataColumn
    Private childCol3(3) As DataColumn
    Private parentCol4(2) As DataColumn
    Private childCol4(2) As DataColumn
    Private strfield As String = ""
    Private strvalue As String = ""
    Private stradd As String = ""
    Private strhaving As String = ""
    Private blnfirstsort As Boolean = False
    Private blnedit As Boolean = False
    Private blneditsort As Boolean = False
    Private blnvalue As Boolean = False
    Private blnnewGutQualBA As Boolean = False
    Private blnnewGutIL As Boolean = False
    Private blnnewGutStamm As Boolean = False
    Private blnnewGutBHD As Boolean = False
    Private blnnewgut As Boolean = False
    Private blnkollPr As Boolean = False
    Private blnnewBHD As Boolean = False
    Private blnILsave As Boolean = False
    Private blnexitsavesorti As Boolean = False
    Private blnnewSorti As Boolean = False
    Private blnnewpreis As Boolean = False
    Private blnproofpreis As Boolean = False
    Private blnnewTA As Boolean = False
    Private intVerfHerkunft As Integer = 0
    Private intVerf As Integer = 0
    Private intTA As Integer = 0
    Private intGueteKoll As Integer = 0
    Private intkollsum As Integer = 0
    Private intILsum As Integer = 0
    Private introws As Integer = 0
    Private intHKSSO As Integer = 0
    Private intGute As Integer = 0
    Private intfirstgut As Integer = 0
    Private intlastgut As Integer = 0
    Private intArbID As Integer = 0
    Private intEinsatz As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnZurtbctrlStamm As System.Windows.Forms.Button
    Friend WithEvents OleDbDataAdapter1 As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents DataSet31 As EPA.DataSet3
    Friend WithEvents tbpgbasadr As System.Windows.Forms.TabPage
    Friend WithEvents tbpgbassort As System.Windows.Forms.TabPage
    Friend WithEvents tbctrlstamm As System.Windows.Forms.TabControl
    Friend WithEvents tbpgbasgut As System.Windows.Forms.TabPage
    Friend WithEvents uddGutIL As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents grpGutVor As System.Windows.Forms.GroupBox
    Friend WithEvents pnlGut As System.Windows.Forms.Panel
    Friend WithEvents ucbGutQual As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblGutQual As System.Windows.Forms.Label
    Friend WithEvents lblBA As System.Windows.Forms.Label
    Friend WithEvents grpTeilkoll As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblBHD As System.Windows.Forms.Label
    Friend WithEvents ucbGutBHD As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbelang41 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang32 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang11 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang21 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang31 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang42 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang22 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbgut43 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut33 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut12 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut11 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut21 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut23 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut42 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut31 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut41 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut32 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut22 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut13 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbePr4 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbePr3 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbePr2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbePr1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblGutPr1 As System.Windows.Forms.Label
    Friend WithEvents ugrGutIL As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnNewtbpgbasgut As System.Windows.Forms.Button
    Friend WithEvents btnSavetbpgbasgut As System.Windows.Forms.Button

End Class
