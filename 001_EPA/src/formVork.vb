' Holds the shared state of a Windows Forms form built on Infragistics grids, combos and
' drop-downs. The state is a large set of OleDb data adapters, many paired by name with an
' OleDbCommandBuilder, plus DataRow, DataRelation and grid-row holders, Boolean flags, integer and
' string working values, and the WithEvents controls. Because the class is Partial, every field
' here is visible to all parts of formVork, so any part can read or replace it. Nothing is
' initialised in these declarations, so each reference starts as Nothing, each Boolean as False
' and each Integer as 0 until some method assigns it.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Shared


Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region "Dimensions Section"
    ''' <summary>
    ''' A field declared with Dim at class level is Private. A DataRelation only links rows once it
    ''' is added to a DataSet's Relations collection; until then GetChildRows and GetParentRow
    ''' cannot follow it.
    ''' </summary>
    Dim DataRelAdr As DataRelation

    Dim myDataRelation As DataRelation

    ''' <summary>
    ''' These row holders keep a row between calls. They are Nothing until assigned, so using a
    ''' member on one earlier throws a NullReferenceException.
    ''' </summary>
    Dim foundrow As DataRow
    Dim foundrow2 As DataRow
    ''' <summary>
    ''' The array is unsized and is Nothing until assigned, so reading Length or indexing before
    ''' assignment throws.
    ''' </summary>
    Dim childrow() As DataRow
    ''' <summary>
    ''' Adding a GridKeyActionMapping to a grid's KeyActionMappings changes what a key does in that
    ''' grid when the mapping's state conditions match.
    ''' </summary>
    Dim keymapping As GridKeyActionMapping
    ''' <summary>
    ''' System.Data.DataRow is the same type as the DataRow used above; the full name changes
    ''' nothing.
    ''' </summary>
    Dim RowTA As System.Data.DataRow
    Dim testrow As System.Data.DataRow

    ''' <summary>
    ''' An adapter's Fill loads rows through its SelectCommand. Its Update can only write changed
    ''' rows back when Insert, Update or Delete commands exist, either set directly or produced by a
    ''' command builder.
    ''' </summary>
    Dim daAdr As OleDb.OleDbDataAdapter
    Dim daFlurs As OleDb.OleDbDataAdapter
    Dim daHieb As OleDb.OleDbDataAdapter
    Dim daHiebID As OleDb.OleDbDataAdapter
    Dim daRF As OleDb.OleDbDataAdapter
    Dim daStichprobe As OleDb.OleDbDataAdapter
    Dim daDring As OleDb.OleDbDataAdapter
    Dim daNutz As OleDb.OleDbDataAdapter
    Dim daModellID As OleDb.OleDbDataAdapter
    Dim dastaat As OleDb.OleDbDataAdapter
    Dim daFlur As OleDb.OleDbDataAdapter
    Dim daBazu As OleDb.OleDbDataAdapter
    Dim dauddBA As OleDb.OleDbDataAdapter
    Dim daTeilarbeitFL As OleDb.OleDbDataAdapter
    Dim dauddTeilarbeit As OleDb.OleDbDataAdapter
    Dim daucbFlur As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' An OleDbCommandBuilder produces commands for the one adapter it is built on. Its
    ''' SelectCommand must read a single table that returns a primary key or unique column, or
    ''' building update and delete commands throws InvalidOperationException.
    ''' </summary>
    Dim dcbFlur As OleDb.OleDbCommandBuilder
    Dim dcbBazu As OleDb.OleDbCommandBuilder
    Dim dcbBA As OleDb.OleDbCommandBuilder
    Dim dcbTAFL As OleDb.OleDbCommandBuilder
    Dim dcbTA As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' daErh through dakoll have no builder declared with them, so they can write back only through
    ''' commands assigned to them directly.
    ''' </summary>
    Dim daErh As OleDb.OleDbDataAdapter
    Dim daHBl As OleDb.OleDbDataAdapter
    Dim daM2BaKoll As OleDb.OleDbDataAdapter
    Dim daM2BHD As OleDb.OleDbDataAdapter
    Dim daM2Hoehe As OleDb.OleDbDataAdapter
    Dim dahoeheart As OleDb.OleDbDataAdapter
    Dim daEHSchaft As OleDb.OleDbDataAdapter
    Dim dahoehest As OleDb.OleDbDataAdapter
    Dim daformigkeit As OleDb.OleDbDataAdapter
    Dim daSchaetz As OleDb.OleDbDataAdapter
    Dim daEHAush As OleDb.OleDbDataAdapter
    Dim davertbreit As OleDb.OleDbDataAdapter
    Dim dabhdrund As OleDb.OleDbDataAdapter
    Dim damessh As OleDb.OleDbDataAdapter
    Dim davertber As OleDb.OleDbDataAdapter
    Dim dakoll As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Each builder is meant for the adapter of the same suffix. A builder attached to a different
    ''' adapter would produce commands for that adapter's table instead.
    ''' </summary>
    Dim dcbM2BaKoll As OleDb.OleDbCommandBuilder
    Dim dcbM2BHD As OleDb.OleDbCommandBuilder
    Dim dcbM2Hoehe As OleDb.OleDbCommandBuilder
    ''' <summary>
    ''' The M3 adapters are each declared directly before their builder.
    ''' </summary>
    Dim daM3GueteBHD As OleDb.OleDbDataAdapter
    Dim dcbM3GueteBHD As OleDb.OleDbCommandBuilder
    Dim daM3GueteStamm As OleDb.OleDbDataAdapter
    Dim dcbM3GueteStamm As OleDb.OleDbCommandBuilder
    Dim daM3GueteIL As OleDb.OleDbDataAdapter
    Dim dcbM3GueteIL As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' In this group, daGutIL, daGutST, daGutStammKoll and daGutLang are declared without a builder
    ''' on the next line. daGutIL and daGutST do have builders of the same suffix two lines further
    ''' down.
    ''' </summary>
    Dim daGutQual As OleDb.OleDbDataAdapter
    Dim dcbGutQual As OleDb.OleDbCommandBuilder
    Dim daGutQualBA As OleDb.OleDbDataAdapter
    Dim dcbGutQualBA As OleDb.OleDbCommandBuilder
    Dim daucbGut As OleDb.OleDbDataAdapter
    Dim dcbGut As OleDb.OleDbCommandBuilder
    Dim daucbGuetIL As OleDb.OleDbDataAdapter
    Dim dcbGuetIL As OleDb.OleDbCommandBuilder
    Dim daucbGutSTH As OleDb.OleDbDataAdapter
    Dim dcbGutSTH As OleDb.OleDbCommandBuilder
    Dim daGutIL As OleDb.OleDbDataAdapter
    Dim daGutST As OleDb.OleDbDataAdapter
    Dim dcbGutIL As OleDb.OleDbCommandBuilder
    Dim dcbGutST As OleDb.OleDbCommandBuilder
    Dim daucbGutBHD As OleDb.OleDbDataAdapter
    Dim dcbGutBHD As OleDb.OleDbCommandBuilder
    Dim daGutStammKoll As OleDb.OleDbDataAdapter
    Dim daGutLang As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Every adapter from daSorti to daZugBezGr is declared next to a builder of the same suffix.
    ''' </summary>
    Dim daSorti As OleDb.OleDbDataAdapter
    Dim dcbSorti As OleDb.OleDbCommandBuilder
    Dim daucbEHMeng As OleDb.OleDbDataAdapter
    Dim dcbEHMeng As OleDb.OleDbCommandBuilder
    Dim daucbRund As OleDb.OleDbDataAdapter
    Dim dcbRund As OleDb.OleDbCommandBuilder
    Dim daucbLaeZu As OleDb.OleDbDataAdapter
    Dim dcbLaeZu As OleDb.OleDbCommandBuilder
    Dim daucbHKSSort As OleDb.OleDbDataAdapter
    Dim dcbHKSSort As OleDb.OleDbCommandBuilder
    Dim daZugBezGr As OleDb.OleDbDataAdapter
    Dim dcbZugBezGr As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' daBaLos has no builder of its own. The Sorti, DefSort and DefOpt adapters each have one.
    ''' </summary>
    Dim daBaLos As OleDb.OleDbDataAdapter
    Dim daSortiV As OleDb.OleDbDataAdapter
    Dim dcbSortiV As OleDb.OleDbCommandBuilder
    Dim daDefSort As OleDb.OleDbDataAdapter
    Dim dcbDefSort As OleDb.OleDbCommandBuilder
    Dim daDefOpt As OleDb.OleDbDataAdapter
    Dim dcbDefOpt As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' daWZused and daPrio close this group without builders; the other four adapters here are
    ''' paired.
    ''' </summary>
    Dim daBaGrupp As OleDb.OleDbDataAdapter
    Dim dcbBaGrupp As OleDb.OleDbCommandBuilder
    Dim daEnergie As OleDb.OleDbDataAdapter
    Dim dcbEnergie As OleDb.OleDbCommandBuilder
    Dim daLosWert As OleDb.OleDbDataAdapter
    Dim dcbLosWert As OleDb.OleDbCommandBuilder
    Dim daDArt As OleDb.OleDbDataAdapter
    Dim dcbDArt As OleDb.OleDbCommandBuilder
    Dim daWZused As OleDb.OleDbDataAdapter
    Dim daPrio As OleDb.OleDbDataAdapter


    ''' <summary>
    ''' All four M5 adapters are paired with builders of the same suffix.
    ''' </summary>
    Dim daM5Holzpreise As OleDb.OleDbDataAdapter
    Dim dcbM5Holzpreise As OleDb.OleDbCommandBuilder
    Dim daM5ResLos As OleDb.OleDbDataAdapter
    Dim dcbM5ResLos As OleDb.OleDbCommandBuilder
    Dim daM5KLPreise As OleDb.OleDbDataAdapter
    Dim dcbM5KLPreise As OleDb.OleDbCommandBuilder
    Dim daM5ZuAbschlag As OleDb.OleDbDataAdapter
    Dim dcbM5ZuAbschlag As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' From daPreisAusw onward this run holds only adapters. Each of those has no builder declared
    ''' anywhere in the class.
    ''' </summary>
    Dim daKauf As OleDb.OleDbDataAdapter
    Dim dcbKauf As OleDb.OleDbCommandBuilder
    Dim daHKSKl As OleDb.OleDbDataAdapter
    Dim dcbHKSKl As OleDb.OleDbCommandBuilder
    Dim daEHErlos As OleDb.OleDbDataAdapter
    Dim dcbEHErlos As OleDb.OleDbCommandBuilder
    Dim daZuAbschl As OleDb.OleDbDataAdapter
    Dim dcbZuAbschl As OleDb.OleDbCommandBuilder
    Dim daPreisAusw As OleDb.OleDbDataAdapter
    Dim daDefM6EinheitStueck As OleDb.OleDbDataAdapter
    Dim daMwSt As OleDb.OleDbDataAdapter
    Dim daEinheitBezug As OleDb.OleDbDataAdapter
    Dim daHKSSorte As OleDb.OleDbDataAdapter
    Dim daDefM6EinheitZeit As OleDb.OleDbDataAdapter
    Dim daEinsatzart As OleDb.OleDbDataAdapter
    Dim daLohnform As OleDb.OleDbDataAdapter
    Dim daBegrenzungsart As OleDb.OleDbDataAdapter
    Dim daTarifSeillinie As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' None of the Def adapters here has a builder.
    ''' </summary>
    Dim daDefM6KlasseEST As OleDb.OleDbDataAdapter
    Dim daDef1BaZu As OleDb.OleDbDataAdapter
    Dim daDef1Lohnstunde As OleDb.OleDbDataAdapter
    Dim daDef1Maschine As OleDb.OleDbDataAdapter
    Dim daDefM6ESTStuecksatz As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Only daM6Teilarbeit is paired here; daBaLosTA, daVor6Verfahren and daTeilarbeit stand alone.
    ''' </summary>
    Dim daBaLosTA As OleDb.OleDbDataAdapter
    Dim daVor6Verfahren As OleDb.OleDbDataAdapter
    Dim daM6Teilarbeit As OleDb.OleDbDataAdapter
    Dim dcbM6Teilarbeit As OleDb.OleDbCommandBuilder
    Dim daTeilarbeit As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' None of the five Tarif adapters has a builder.
    ''' </summary>
    Dim daDef1TarifStueckWertAusw As OleDb.OleDbDataAdapter
    Dim daDef1TarifStueckWertInfo As OleDb.OleDbDataAdapter
    Dim daDef1TarifZeitWertAusw As OleDb.OleDbDataAdapter
    Dim daDef1TarifStueckAusw As OleDb.OleDbDataAdapter
    Dim daDef1TarifZeitAusw As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' All four M6 adapters in this block have builders of the same suffix.
    ''' </summary>
    Dim daM6TeilarbeitLos As OleDb.OleDbDataAdapter
    Dim dcbM6TeilarbeitLos As OleDb.OleDbCommandBuilder
    Dim daM6ZuschlagBaumESTuKSV As OleDb.OleDbDataAdapter
    Dim dcbM6ZuschlagBaumESTuKSV As OleDb.OleDbCommandBuilder
    Dim daM6ZuschlagBaumWV As OleDb.OleDbDataAdapter
    Dim dcbM6ZuschlagBaumWV As OleDb.OleDbCommandBuilder
    Dim daM6ESTStuecksaetze As OleDb.OleDbDataAdapter
    Dim dcbM6ESTStuecksaetze As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' For ZuschlagB, ZuschlagBAuf and ESTStuecksaetze, each builder is declared before its
    ''' adapter. Declaration order has no effect, because neither is initialised here.
    ''' </summary>
    Dim daTALos As OleDb.OleDbDataAdapter
    Dim dcbZuschlagB As OleDb.OleDbCommandBuilder
    Dim daZuschlagB As OleDb.OleDbDataAdapter
    Dim dcbZuschlagBAuf As OleDb.OleDbCommandBuilder
    Dim daZuschlagBAuf As OleDb.OleDbDataAdapter
    Dim dcbESTStuecksaetze As OleDb.OleDbCommandBuilder
    Dim daESTStuecksaetze As OleDb.OleDbDataAdapter
    Dim daM6Stueckmasse As OleDb.OleDbDataAdapter
    Dim dcbM6Stueckmasse As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' Neither EH adapter has a builder.
    ''' </summary>
    Dim daEHVariante As OleDb.OleDbDataAdapter
    Dim daEHModellPartner As OleDb.OleDbDataAdapter

    ''' <summary>
    ''' These Integer fields start at 0, which cannot be told apart from a stored 0.
    ''' </summary>
    Dim intMPVariante As Integer
    Dim intModellPartner As Integer

    ''' <summary>
    ''' The UltraGridRow references are Nothing until assigned.
    ''' </summary>
    Dim ugrpreiseparent As UltraGridRow

    ''' <summary>
    ''' UltraGridCell and UltraGridRow fields keep a grid position between events. Each must be
    ''' checked for Nothing before use.
    ''' </summary>
    Dim ugraktrow As UltraGridRow
    Dim cbadcellen As UltraGridCell
    Dim cbadcell As UltraGridCell
    Dim rowakt As UltraGridRow
    ''' <summary>
    ''' tbpg1 is the only Public field in the declarations region, so code outside the form can read
    ''' or replace it.
    ''' </summary>
    Public tbpg1 As TabPage

    ''' <summary>
    ''' Like the other DataRow holders, rowsorti is Nothing until assigned.
    ''' </summary>
    Dim rowsorti As DataRow


    ''' <summary>
    ''' The Boolean fields all start as False when the form is constructed.
    ''' </summary>
    Dim blnedit As Boolean
    Dim blnfirstload As Boolean
    Dim blnnewBHD As Boolean
    Dim blnproofsingle As Boolean
    Dim blnsavegut As Boolean
    Dim blnnewGut As Boolean
    Dim blnnewsorti As Boolean
    Dim blnugrpreiseparent As Boolean
    Dim blnaction As Boolean
    Dim blnnewHieb As Boolean
    Dim blncopyHieb As Boolean
    Dim blnnewTA As Boolean
    Dim blnBegr As Boolean
    ''' <summary>
    ''' These Integer fields start at 0 when the form is constructed.
    ''' </summary>
    Dim intschatz As Integer
    Dim inthoeheart As Integer
    Dim intEHSchaft As Integer
    Dim inthoehest As Integer
    Dim intEHAushieb As Integer
    Dim intBHDrund As Integer
    Dim intvertbreit As Integer

    ''' <summary>
    ''' These Integer fields also start at 0, so a value of 0 here does not show whether one was
    ''' ever set.
    ''' </summary>
    Dim introw As Integer
    Dim intGstand As Integer
    Dim intGutstandSTH As Integer
    Dim intGutstandIL As Integer
    Dim inteinkz As Integer
    Dim intehmenge As Integer
    Dim intvorgsort As Integer
    Dim intGlang As Integer
    Dim intKrNutzPr As Integer
    Dim intHKSKLKlein As Integer
    Dim intKalk As Integer
    Dim intDring As Integer
    Dim intNutz As Integer
    Dim intErh As Integer
    Dim intStich As Integer
    Dim intOpt As Integer
    Dim intSort As Integer
    Dim intStatus As Integer
    Dim intTA As Integer
    Dim intTAIndex As Integer

    ''' <summary>
    ''' These last Integer fields start at 0 like the rest.
    ''' </summary>
    Dim intArbID As Integer
    Dim intEinsatz As Integer
    Dim intverf As Integer
    Dim intBaub As Integer
    Dim intgutrow As Integer

    ''' <summary>
    ''' String fields start as Nothing. VB's &amp; operator and = comparisons treat Nothing like an
    ''' empty string, but instance members such as Length throw on Nothing.
    ''' </summary>
    Dim strwokz As String
    Dim strcolumn As String
    Dim strLbaub As String
    Dim strLBHD As String
    Dim strLBHDTa As String


#End Region


#Region "Windows Form Designer generated code"

#End Region

    ''' <summary>
    ''' strhaving sits outside both regions but is still a Private String that starts as Nothing.
    ''' </summary>
    Dim strhaving As String

    ''' <summary>
    ''' An IContainer groups components so they can be disposed together. This field is Nothing
    ''' until something creates it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls with Handles clauses. Assigning a new
    ''' control to such a field moves those handlers from the old control to the new one. Friend
    ''' makes the fields reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents btnZurVork As System.Windows.Forms.Button
    Friend WithEvents pnlAdr As System.Windows.Forms.Panel
    Friend WithEvents lblJahr As System.Windows.Forms.Label
    Friend WithEvents txtJahr As System.Windows.Forms.TextBox
    ''' <summary>
    ''' UltraCombo is a stand-alone control whose list is a grid of rows. Its Value and Text can
    ''' differ when ValueMember and DisplayMember name different columns.
    ''' </summary>
    Friend WithEvents ucbAdr As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblHerkunft As System.Windows.Forms.Label
    Friend WithEvents lblFB As System.Windows.Forms.Label
    Friend WithEvents ucbFB As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbHieb As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblHieb As System.Windows.Forms.Label
    Friend WithEvents lblHiebID As System.Windows.Forms.Label
    Friend WithEvents ucbHiebID As Infragistics.Win.UltraWinGrid.UltraCombo
    ''' <summary>
    ''' The TabControl holds five declared TabPages, from tbpgvorInfo to tbpgvorPreis.
    ''' </summary>
    Friend WithEvents tbctrlVork As System.Windows.Forms.TabControl
    Friend WithEvents tbpgvorInfo As System.Windows.Forms.TabPage
    Friend WithEvents tbpgvorBHD As System.Windows.Forms.TabPage
    Friend WithEvents tbpgvorGut As System.Windows.Forms.TabPage
    Friend WithEvents tbpgvorLos As System.Windows.Forms.TabPage
    Friend WithEvents tbpgvorPreis As System.Windows.Forms.TabPage
    Friend WithEvents lblErheb As System.Windows.Forms.Label
    Friend WithEvents ucbErh As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents btnSavetbpgVorkInfo As System.Windows.Forms.Button
    ''' <summary>
    ''' UltraGrid fields show bound rows. Their Rows collections are rebuilt when the DataSource
    ''' changes.
    ''' </summary>
    Friend WithEvents ugrBHDuH As Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' UltraDropDown is not used on its own. It serves as a column's ValueList inside an UltraGrid,
    ''' turning stored values into display text in the cells.
    ''' </summary>
    Friend WithEvents uddEHSchaft As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddHoehest As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddFormigkeit As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddSchaetz As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddEHAush As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddVertBreit As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddBHDrund As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents uddhoeheart As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents grpBA As System.Windows.Forms.GroupBox
    Friend WithEvents lblBA As System.Windows.Forms.Label
    Friend WithEvents lblKoll As System.Windows.Forms.Label
    Friend WithEvents lblSchatz As System.Windows.Forms.Label
    Friend WithEvents lblHoehe As System.Windows.Forms.Label
    Friend WithEvents lblFormigkeit As System.Windows.Forms.Label
    Friend WithEvents ucbFormigkeit As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbHoeheart As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbSchaetz As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblMessh As System.Windows.Forms.Label
    Friend WithEvents lblBHDrund As System.Windows.Forms.Label
    Friend WithEvents ucbBHDRund As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbBHDBer As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblBHDBereich As System.Windows.Forms.Label
    Friend WithEvents ucbVertbreit As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblBHDVert As System.Windows.Forms.Label
    ''' <summary>
    ''' UltraComboEditor takes its items from a ValueList instead of a bound grid of rows.
    ''' </summary>
    Friend WithEvents ucbeBHDvon As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblBaumart As System.Windows.Forms.Label
    Friend WithEvents lblKollv As System.Windows.Forms.Label
    Friend WithEvents grpvorb As System.Windows.Forms.GroupBox
    Friend WithEvents ucbMessh As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblvon As System.Windows.Forms.Label
    Friend WithEvents lblbis As System.Windows.Forms.Label
    Friend WithEvents ucbeBHDbis As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpSchaetz As System.Windows.Forms.GroupBox
    Friend WithEvents ucbEHAusH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents grpugr As System.Windows.Forms.GroupBox
    Friend WithEvents ugrBHDVert As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugrHoehe As Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' A NumericUpDown holds a Decimal Value kept between Minimum and Maximum. Setting Value
    ''' outside that range in code throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents nudmBHD As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMHoehe As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMHoehe As System.Windows.Forms.Label
    Friend WithEvents ucbBA As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbEHSchaft As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblmitBHD As System.Windows.Forms.Label
    Friend WithEvents lblstufe As System.Windows.Forms.Label
    Friend WithEvents ucbHoehest As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents btnAnlegen As System.Windows.Forms.Button
    Friend WithEvents lblBASch As System.Windows.Forms.Label
    Friend WithEvents nudSchaftl As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAushieb As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSelVorK As System.Windows.Forms.Button
    Friend WithEvents btnworkVork As System.Windows.Forms.Button
    Friend WithEvents btnclearVork As System.Windows.Forms.Button
    Friend WithEvents grpMess As System.Windows.Forms.GroupBox
    Friend WithEvents btnSavetbpgBHD As System.Windows.Forms.Button
    Friend WithEvents lblSchaft As System.Windows.Forms.Label
    Friend WithEvents btnNewtbpgBHD As System.Windows.Forms.Button
    Friend WithEvents btnDeltbpgBHD As System.Windows.Forms.Button
    Friend WithEvents nudHbsfl As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHbsfl As System.Windows.Forms.Label
    Friend WithEvents lblha2 As System.Windows.Forms.Label
    Friend WithEvents lblBHDbis As System.Windows.Forms.Label
    Friend WithEvents lblBHDvon As System.Windows.Forms.Label
    Friend WithEvents ucbKoll As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents btntoggleVork As System.Windows.Forms.Button
    Friend WithEvents ucbeStufenbr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpTeilkoll As System.Windows.Forms.GroupBox
    Friend WithEvents btndelBHD As System.Windows.Forms.Button
    Friend WithEvents btnnewBHD As System.Windows.Forms.Button
    Friend WithEvents ucbelang11 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbelang12 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    ''' <summary>
    ''' The ucbgut combos and the ucbelang and ucbePr editors are numbered. No other declared member
    ''' links them.
    ''' </summary>
    Friend WithEvents ucbgut12 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut11 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgut13 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbePr1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblLang2 As System.Windows.Forms.Label
    Friend WithEvents lblGut3 As System.Windows.Forms.Label
    Friend WithEvents lblgut2 As System.Windows.Forms.Label
    Friend WithEvents lblGutPr1 As System.Windows.Forms.Label
    Friend WithEvents lblGut1 As System.Windows.Forms.Label
    Friend WithEvents lbllang1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBox.Checked is False until set, matching the start value of the Boolean fields.
    ''' </summary>
    Friend WithEvents cbK As System.Windows.Forms.CheckBox
    Friend WithEvents lblK As System.Windows.Forms.Label
    Friend WithEvents cbB As System.Windows.Forms.CheckBox
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents lblNbLb As System.Windows.Forms.Label
    Friend WithEvents txtSorti As System.Windows.Forms.TextBox
    Friend WithEvents lblSorti As System.Windows.Forms.Label
    Friend WithEvents lblHKSLos As System.Windows.Forms.Label
    Friend WithEvents lblLos As System.Windows.Forms.Label
    ''' <summary>
    ''' ucbBaLos is an UltraCombo, while ucbeLos is an UltraComboEditor, so the two are filled in
    ''' different ways.
    ''' </summary>
    Friend WithEvents ucbBaLos As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblBaLos As System.Windows.Forms.Label
    Friend WithEvents ucbeLos As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents btnPrinttbpgvorLos As System.Windows.Forms.Button
    Friend WithEvents btnExceltbpgvorLos As System.Windows.Forms.Button
    Friend WithEvents btnDeltbpgvorLos As System.Windows.Forms.Button
    Friend WithEvents btnNewtbpgvorLos As System.Windows.Forms.Button
    Friend WithEvents btnSavetbpgvorLos As System.Windows.Forms.Button
    Friend WithEvents grpLange As System.Windows.Forms.GroupBox
    Friend WithEvents lblZugabe As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblzugmin As System.Windows.Forms.Label
    Friend WithEvents ucbeLMin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeLMax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lbllangmax As System.Windows.Forms.Label
    Friend WithEvents lbllangmin As System.Windows.Forms.Label
    Friend WithEvents lblRund As System.Windows.Forms.Label
    Friend WithEvents ucbRund As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbLaeZu As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbeueberm As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblEH As System.Windows.Forms.Label
    ''' <summary>
    ''' UltraNumericEditor holds numeric input. Its Value can be Nothing or DBNull when the editor
    ''' is empty, depending on its settings.
    ''' </summary>
    Friend WithEvents uneLZugMincm As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblZmincm As System.Windows.Forms.Label
    Friend WithEvents ucbeBHDmax As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeBHDmin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucbeVolmin As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpKennLos As System.Windows.Forms.GroupBox
    Friend WithEvents grpGuete As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The ucbgut combos with the STH and IL suffixes share a naming pattern with the Gut adapters
    ''' above. No binding between them is declared here.
    ''' </summary>
    Friend WithEvents ucbgutvSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutbSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutnSTH As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutvIL As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucbgutbIL As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cbKlamm As System.Windows.Forms.CheckBox
    Friend WithEvents lblKlamm As System.Windows.Forms.Label
    Friend WithEvents lbllgutb As System.Windows.Forms.Label
    Friend WithEvents lbllgutv As System.Windows.Forms.Label
    Friend WithEvents ucbHKSSort As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblgutn As System.Windows.Forms.Label
    Friend WithEvents lblBgrmin As System.Windows.Forms.Label
    Friend WithEvents lblBgrmax As System.Windows.Forms.Label
    Friend WithEvents lblBgrBHD As System.Windows.Forms.Label
    Friend WithEvents lbllgm2 As System.Windows.Forms.Label
    Friend WithEvents lbllgm3 As System.Windows.Forms.Label
    Friend WithEvents lbllgm1 As System.Windows.Forms.Label
    Friend WithEvents lblMdmax As System.Windows.Forms.Label
    Friend WithEvents lblMdmin As System.Windows.Forms.Label
    ''' <summary>
    ''' uddEHbegr is the only UltraDropDown declared after the other drop-downs, so like them it
    ''' takes effect only once a grid column uses it as its ValueList.
    ''' </summary>
    Friend WithEvents uddEHbegr As Infragistics.Win.UltraWinGrid.UltraDropDown

End Class
