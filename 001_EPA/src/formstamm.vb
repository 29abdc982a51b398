' Declares the state of a Windows Forms dialog that edits master data held in an OLE DB database
' and shown in Infragistics grids, drop-downs and combos. Each lookup table has its own
' OleDbDataAdapter field, and most are paired with an OleDbCommandBuilder. That builder derives
' the insert, update and delete commands from the adapter's select, so DataTable edits can be
' written back with Update. Row, key and counter fields hold values that persist for the life of
' the form instance. The WithEvents control fields let methods subscribe to control events through
' Handles clauses.
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinDataSource

Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A DataRelation needs parent and child columns of the same data type. Adding one to a
    ''' DataSet's Relations by default also adds unique and foreign-key constraints, so later loads
    ''' or edits that break them throw.
    ''' </summary>
    Dim myDataRelation As DataRelation
    ''' <summary>
    ''' These arrays match the return type of DataRow.GetChildRows and DataTable.Select, which
    ''' return an empty array rather than Nothing when no row matches, so checking Length is enough.
    ''' </summary>
    Dim childRow As DataRow()
    Dim childRow2 As DataRow()
    ''' <summary>
    ''' Single rows match DataRowCollection.Find, which needs a primary key on the table and returns
    ''' Nothing when no row has the key, so test for Nothing before reading columns.
    ''' </summary>
    Dim foundrow As DataRow
    Dim foundrow2 As DataRow
    '****************************************** Grunddaten BA *************************
    Dim dauddBA As OleDbDataAdapter
    ''' <summary>
    ''' A command builder generates commands only for a single-table select that returns a primary
    ''' key or unique column; without one, Update on modified or deleted rows throws
    ''' InvalidOperationException. If the adapter's SelectCommand text changes, RefreshSchema must
    ''' be called before the next Update.
    ''' </summary>
    Dim dcbBA As OleDbCommandBuilder
    '****************************************** Grunddaten Staat *************************
    Dim dauddStaat As OleDbDataAdapter
    Dim dcbStaat As OleDbCommandBuilder
    '****************************************** Grunddaten BL *************************
    Dim dauddBL As OleDbDataAdapter
    Dim dcbBL As OleDbCommandBuilder
    '****************************************** Grunddaten FA *************************
    Dim daDef1Forstamt As OleDbDataAdapter
    Dim dcbDef1Forstamt As OleDbCommandBuilder
    '****************************************** Grunddaten FB *************************
    Dim daDef1Forstbetrieb As OleDbDataAdapter
    Dim dcbDef1Forstbetrieb As OleDbCommandBuilder
    '****************************************** Grunddaten Gutqual *************************
    Dim daGutQual As OleDbDataAdapter
    Dim dcbGutQual As OleDbCommandBuilder
    '****************************************** Grunddaten Gutqual BA *************************
    Dim daGutQualBA As OleDbDataAdapter
    Dim dcbGutQualBA As OleDbCommandBuilder
    '****************************************** Guete **************************
    Dim daucbGut As OleDbDataAdapter
    Dim dcbGut As OleDbCommandBuilder
    '****************************************** GuetenIL **************************
    Dim daucbGuetIL As OleDbDataAdapter
    Dim dcbGuetIL As OleDbCommandBuilder
    '****************************************** GuetenSTH **************************
    Dim daucbGutSTH As OleDbDataAdapter
    Dim dcbGutSTH As OleDbCommandBuilder
    '****************************************** Guetenstamm **************************
    Dim daGutIL As OleDbDataAdapter
    Dim daGutST As OleDbDataAdapter
    ''' <summary>
    ''' Each builder serves exactly one adapter, so the IL and ST adapters need separate builders;
    ''' assigning a builder's DataAdapter to a second adapter detaches it from the first.
    ''' </summary>
    Dim dcbGutIL As OleDbCommandBuilder
    Dim dcbGutST As OleDbCommandBuilder
    Dim daucbGutBHD As OleDbDataAdapter
    Dim dcbGutBHD As OleDbCommandBuilder
    '****************************************** Guetensumme **************************
    Dim daGutStammKoll As OleDbDataAdapter
    '****************************************** H/K-Sorte **************************
    Dim daucbHKSSort As OleDbDataAdapter
    Dim dcbHKSSort As OleDbCommandBuilder
    '****************************************** Einheit Menge **************************
    Dim daucbEHMeng As OleDbDataAdapter
    Dim dcbEHMeng As OleDbCommandBuilder
    '****************************************** Rundung **************************
    Dim daucbRund As OleDbDataAdapter
    Dim dcbRund As OleDbCommandBuilder
    '****************************************** Länge Zugabe **************************
    Dim daucbLaeZu As OleDbDataAdapter
    Dim dcbLaeZu As OleDbCommandBuilder
    '****************************************** Sortiment **************************
    Dim daSorti As OleDbDataAdapter
    Dim dcbSorti As OleDbCommandBuilder
    ''' <summary>
    ''' A second adapter and builder pair in the same group, independent of the first; each builder
    ''' generates commands only for the adapter it is attached to.
    ''' </summary>
    Dim daucbSorti As OleDbDataAdapter
    Dim dcbucbSorti As OleDbCommandBuilder
    '******************************************Holzpreise**************************
    Dim daHolzpreis As OleDbDataAdapter
    Dim dcbHolzpreis As OleDbCommandBuilder
    '******************************************Kleinlasttarif**************************
    Dim daKLpreis As OleDbDataAdapter
    Dim dcbKLpreis As OleDbCommandBuilder
    '****************************************** Zu-Abschlag **************************
    Dim daZuAbschlag As OleDbDataAdapter
    Dim dcbZuAbschlag As OleDbCommandBuilder
    ''' <summary>
    ''' A second pair in the Zu-Abschlag group, so each of its tables gets commands generated from
    ''' its own select.
    ''' </summary>
    Dim daEHZuAbschlag As OleDbDataAdapter
    Dim dcbEHZuAbschlag As OleDbCommandBuilder
    '****************************************** HKSKlasse **************************
    Dim daHKSKlasse As OleDbDataAdapter
    Dim dcbHKSKlasse As OleDbCommandBuilder
    '****************************************** EH_erlaeut **************************
    Dim daM5EHErl As OleDbDataAdapter
    Dim dcbM5EHErl As OleDbCommandBuilder
    '****************************************** Einheitenstück **************************
    Dim daDefM6EinheitStueck As OleDbDataAdapter
    '****************************************** Mehrwertsteuer **************************
    Dim daMwSt As OleDbDataAdapter
    '****************************************** Einheitbezug **************************
    Dim daEinheitBezug As OleDbDataAdapter
    '****************************************** HKSSorte **************************
    Dim daHKSSorte As OleDbDataAdapter
    '****************************************** Einheitzeit **************************
    Dim daDefM6EinheitZeit As OleDbDataAdapter
    '****************************************** Einsatzart **************************
    Dim daEinsatzart As OleDbDataAdapter
    '****************************************** Lohnform **************************
    Dim daLohnform As OleDbDataAdapter
    '****************************************** Begrenzungsart **************************
    Dim daBegrenzungsart As OleDbDataAdapter
    '****************************************** TarifSeillinie **************************
    Dim daTarifSeillinie As OleDbDataAdapter
    '****************************************** Klasse EST **************************
    Dim daDefM6KlasseEST As OleDbDataAdapter
    '****************************************** Begrenzungs-Arbeitstyp **************************
    Dim daDef1BaZu As OleDbDataAdapter
    ''' <summary>
    ''' Declared, like the adapters just above, without a command builder, so Update works on them
    ''' only if insert, update and delete commands are assigned explicitly; otherwise it throws for
    ''' rows in those states.
    ''' </summary>
    Dim daDef1Lohnstunde As OleDbDataAdapter
    Dim daDef1Maschine As OleDbDataAdapter
    '****************************************** Verfahren **************************
    Dim daVor6Verfahren As OleDbDataAdapter
    Dim dcbVor6Verfahren As OleDbCommandBuilder
    '****************************************** Teilarbeit **************************
    Dim daVor6Teilarbeit As OleDbDataAdapter
    Dim dcbVor6Teilarbeit As OleDbCommandBuilder
    Dim daTeilarbeit As OleDbDataAdapter
    '****************************************** TarifStueckWertAusw **************************
    Dim daDef1TarifStueckWertAusw As OleDbDataAdapter
    '****************************************** TarifZeitWertAusw **************************
    Dim daDef1TarifZeitWertAusw As OleDbDataAdapter
    '****************************************** TarifStueckAusw **************************
    Dim daDef1TarifStueckAusw As OleDbDataAdapter
    '****************************************** TarifZeitAusw **************************
    Dim daDef1TarifZeitAusw As OleDbDataAdapter
    '****************************************** Angegutrang **************************
    Dim darangegut As OleDbDataAdapter
    Dim dcbrangegut As OleDbCommandBuilder
    '******************************************************************************

    Dim gutrow As DataRow
    ''' <summary>
    ''' Stays Nothing until assigned, so reading a column from it before then raises
    ''' NullReferenceException.
    ''' </summary>
    Dim RowSorti As DataRow
    ''' <summary>
    ''' Typed Object so it can hold a key of any column type, which is also the argument type
    ''' DataRowCollection.Find accepts.
    ''' </summary>
    Dim pkeysort As Object
    Dim RowTA As DataRow
    Dim pkeyTA As Object

    ''' <summary>
    ''' These Integer fields start at 0 and the Double below at 0.0 until assigned, so a zero read
    ''' from them cannot be told apart from one that was never set.
    ''' </summary>
    Dim intBA As Integer
    Dim intQual As Integer
    Dim intBHD As Integer
    Dim dblnull As Double

    ''' <summary>
    ''' Fields holding TabPage references; a page kept here survives removal from a TabControl's
    ''' TabPages collection and can be added back later.
    ''' </summary>
    Dim tbpg1 As TabPage
    Dim tbpg2 As TabPage
    Dim tbpg3 As TabPage
    ''' <summary>
    ''' Class-level Integer, visible to every method of the instance; if two methods in one call
    ''' chain both use it as a counter, the inner one overwrites the outer's value.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' WithEvents lets methods attach with Handles clauses, and assigning a new control to the
    ''' field moves those handlers to the new instance automatically; Friend exposes the field to
    ''' the whole assembly.
    ''' </summary>
    Friend WithEvents uddBa As UltraWinGrid.UltraDropDown
    Friend WithEvents btnExceltbpgbasadr As System.Windows.Forms.Button
    Friend WithEvents btnPrinttbpgbasadr As System.Windows.Forms.Button
    Friend WithEvents ugrForst As UltraWinGrid.UltraGrid
    Friend WithEvents uddStaat As UltraWinGrid.UltraDropDown
    Friend WithEvents uddBL As UltraWinGrid.UltraDropDown
    Friend WithEvents ugrPreise As UltraWinGrid.UltraGrid
    Friend WithEvents tbpgTA As System.Windows.Forms.TabPage
    Friend WithEvents grpEST As System.Windows.Forms.GroupBox
    Friend WithEvents grpSach As System.Windows.Forms.GroupBox
    Friend WithEvents uneMietsatz As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents uneESTWZGFakt As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblMietsatz As System.Windows.Forms.Label
    Friend WithEvents uneESTMSSatz As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents uneESTSeilGSach As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblESTMSSatz As System.Windows.Forms.Label
    Friend WithEvents lblESTWZGeldfakt As System.Windows.Forms.Label
    Friend WithEvents lblESTSeilGSach As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal bounded by Minimum and Maximum, and setting a value outside
    ''' that range throws ArgumentOutOfRangeException, so database values need range checks before
    ''' assignment.
    ''' </summary>
    Friend WithEvents nudZeitgrad As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblZeitgrad As System.Windows.Forms.Label
    Friend WithEvents uneSockel As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblSockel As System.Windows.Forms.Label
    Friend WithEvents uneVerdienstGr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblVerdienstGr As System.Windows.Forms.Label
    Friend WithEvents uneGarantieLohn As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblGarantieLohn As System.Windows.Forms.Label
    ''' <summary>
    ''' UltraCombo is a stand-alone combo control, unlike the UltraDropDown fields above, which
    ''' supply drop-down lists for grid cells.
    ''' </summary>
    Friend WithEvents ucbLohnEST As UltraWinGrid.UltraCombo
    Friend WithEvents nudESTLNKPZ As System.Windows.Forms.NumericUpDown
    Friend WithEvents uneESTSeilG As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblESTDef1Lohn As System.Windows.Forms.Label
    Friend WithEvents lblESTLNKpz As System.Windows.Forms.Label
    Friend WithEvents lblESTSeilG As System.Windows.Forms.Label
    Friend WithEvents grpZusatz As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbHandentr As System.Windows.Forms.CheckBox
    Friend WithEvents nudStossl As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblStossl As System.Windows.Forms.Label
    Friend WithEvents nudVorliefentfIS As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudVorliefentfIL As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpHand As System.Windows.Forms.GroupBox
    Friend WithEvents ucbHeKlasse As UltraWinGrid.UltraCombo
    Friend WithEvents nudnach As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblnach As System.Windows.Forms.Label
    Friend WithEvents nudaSaft As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblaSaft As System.Windows.Forms.Label
    Friend WithEvents nudImSaft As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblImSaft As System.Windows.Forms.Label
    Friend WithEvents lblabKlasse As System.Windows.Forms.Label
    Friend WithEvents lblVorliefentfIS As System.Windows.Forms.Label
    Friend WithEvents lblVorliefentfIL As System.Windows.Forms.Label
    Friend WithEvents grpZuAb As System.Windows.Forms.GroupBox
    Friend WithEvents nudStammhp As System.Windows.Forms.NumericUpDown
    Friend WithEvents uneZuAbA As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblStammhp As System.Windows.Forms.Label
    Friend WithEvents lblZuAbA As System.Windows.Forms.Label
    Friend WithEvents grpTarif As System.Windows.Forms.GroupBox
    Friend WithEvents nudEntf As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblEntf As System.Windows.Forms.Label
    Friend WithEvents nudSeilKorr As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSeilKorr As System.Windows.Forms.Label
    Friend WithEvents lblTarif As System.Windows.Forms.Label
    ''' <summary>
    ''' Shares the same risk as i: as a field, its value carries over between calls and can be
    ''' changed by any method of the instance.
    ''' </summary>
    Dim j As Integer
    ''' <summary>
    ''' Container for components to be disposed with the form; it stays Nothing until created, so
    ''' any Dispose override must check it before calling its Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
