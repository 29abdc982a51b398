' Handlers of formSerien (EPA-Abschätzung), whose code-behind is lost apart from
' StartEPAAbschaetzung: the lists, a series (new, edit, save, delete), its source files (choose,
' show, import with the checks), the model assignment, the calculation, the results and the
' Excel export. The work is done by clsDbEPA, clsEPA, clsEPASchnittstellen and clsSerieEPA.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Partial Public Class formSerien

    ''' <summary>
    ''' Holds every table the form binds to: Serien from LadeSerien, plus Herkunft,
    ''' Defm2Erhebungsart and Modellhieb from the Load handler; the combos show these tables
    ''' directly.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' LadeSerien makes this adapter anew on each call, and pbtSave_Click writes the Serien table
    ''' back through it; its insert and update commands come from the command builder attached in
    ''' LadeSerien.
    ''' </summary>
    Private daSerien As OleDbDataAdapter
    Private dtModell As DataTable
    Private dtZuordnung As DataTable
    ''' <summary>
    ''' Set by pbtNeu_Click and cleared by selecting, editing or saving; pbtSave_Click uses it to
    ''' choose between a new row under lblSerienNrforAddNew and the selected series' row.
    ''' </summary>
    Private blnNeu As Boolean
    Private rectErgebnis As Rectangle
    Private WithEvents oSerieEPA As clsSerieEPA

    ''' <summary>
    ''' Standard-Modellhiebpaar zum mittleren BHD (clsEPASchnittstellen beim Import); das Paar steht
    ''' danach in clsDbEPA.intModellhieb1/2.
    ''' </summary>
    Public Shared Function FnGetModellhiebDuBereich(ByVal sngBHD As Single) As Boolean
        ' The pair is written into the shared fields clsDbEPA.intModellhieb1/2, so the caller
        ' reads the result there rather than from the return value.
        clsDbEPA.FnGetModellhiebDuBereich(sngBHD, clsDbEPA.intModellhieb1, clsDbEPA.intModellhieb2)
        ' A first model cut above 0 counts as found; 0 or less means no model cut pair covers the
        ' diameter.
        Return clsDbEPA.intModellhieb1 > 0
    End Function

#Region "Laden, Serie anzeigen"

    ''' <summary>
    ''' The order matters: the list sources must be bound before LeereFelder sets their defaults by
    ''' ID, and the fields are locked until Neu or Bearbeiten is pressed.
    ''' </summary>
    Private Sub formSerien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dtListe As DataTable
        Try
            LadeSerien()
            ' clsGlobal.cnnDbHieb serves every table of this form, including the Serien adapter in
            ' LadeSerien.
            clsDbEPA.AddTableToDS(ds, "Herkunft", clsGlobal.cnnDbHieb, "SELECT IDHerkunft, ForstamtName FROM Def1Forstamt ORDER BY IDHerkunft")
            ucbHerkunft.DataSource = ds.Tables("Herkunft")
            ucbHerkunft.ValueMember = "IDHerkunft"
            ucbHerkunft.DisplayMember = "ForstamtName"
            ' strSprache picks the language column that is shown as Erhebungsart; strStandardSort
            ' is appended as is after the table name.
            clsDbEPA.AddTableToDS(ds, "Defm2Erhebungsart", clsGlobal.cnnDbHieb, "SELECT IDErhArt, " & strSprache & " AS Erhebungsart, Standard FROM DefM2Erhebungsart" & strStandardSort)
            ucbErh.DataSource = ds.Tables("Defm2Erhebungsart")
            ucbErh.ValueMember = "IDErhArt"
            ucbErh.DisplayMember = "Erhebungsart"

            ' Dateityp, Trennzeichen und Baumart-Codegruppe sind die Schlüssel, die
            ' clsEPASchnittstellen.ImportTextdatei und clsEPA.ImportTextGeo erwarten.
            dtListe = New DataTable
            ' Each of the three lists stores its ID in the series row and shows the name in column
            ' 1; ImportiereQuellen passes these IDs on to the import.
            dtListe.Columns.Add("ID", GetType(Short))
            dtListe.Columns.Add("Dateityp")
            dtListe.Rows.Add(1, "Textdatei")
            dtListe.Rows.Add(2, "CSV-Datei")
            ucbFileType.DataSource = dtListe
            dtListe = New DataTable
            dtListe.Columns.Add("ID", GetType(Short))
            dtListe.Columns.Add("Trennzeichen")
            dtListe.Columns.Add("Zeichen")
            ' ZeigeQuelle reads the Zeichen column to split a file for the preview, while the
            ' series row keeps only the ID; for example, ID 2 is stored and ';' is the split
            ' character.
            dtListe.Rows.Add(1, "Komma", ",")
            dtListe.Rows.Add(2, "Semikolon", ";")
            dtListe.Rows.Add(3, "Leerzeichen", " ")
            dtListe.Rows.Add(4, "Tabulator", vbTab)
            dtListe.Rows.Add(5, "Doppelpunkt", ":")
            ucbSeparator.DataSource = dtListe
            dtListe = New DataTable
            dtListe.Columns.Add("ID", GetType(Short))
            dtListe.Columns.Add("Codegruppe")
            dtListe.Rows.Add(1, "Holzernte-Code")
            dtListe.Rows.Add(2, "Zuordnungstabelle")
            ucbBACodeGruppe.DataSource = dtListe
            ' Column 1 is Dateityp, Trennzeichen or Codegruppe in turn, so each combo shows that
            ' name and holds the Short ID.
            For Each ucb As UltraCombo In New UltraCombo() {ucbFileType, ucbSeparator, ucbBACodeGruppe}
                ucb.ValueMember = "ID"
                ucb.DisplayMember = DirectCast(ucb.DataSource, DataTable).Columns(1).ColumnName
            Next

            ' Modellhiebe mit Partner und Durchmesserbereich für die Zuordnung
            clsDbEPA.AddTableToDS(ds, "Modellhieb", clsGlobal.cnnDbHieb, _
                "SELECT M1HiebID.IDHieb AS Modellhieb, M1HiebID.ModellKennung AS Kennung, M1HiebID.ModellPartner, " & _
                "Partner.ModellKennung AS [Partner-Kennung], EHDefVariante.DuBereichID AS IDDuBereich, M1HiebID.Variante, " & _
                "EHDef1DuBereichModellhieb.VonDu_cm, EHDef1DuBereichModellhieb.BisDu_cm " & _
                "FROM ((M1HiebID LEFT JOIN M1HiebID AS Partner ON M1HiebID.ModellPartner = Partner.IDHieb) " & _
                "INNER JOIN EHDefVariante ON M1HiebID.Variante = EHDefVariante.IDEHVariante) " & _
                "INNER JOIN EHDef1DuBereichModellhieb ON EHDefVariante.DuBereichID = EHDef1DuBereichModellhieb.IDDuBereich " & _
                "WHERE M1HiebID.Modell <> 0 ORDER BY M1HiebID.IDHieb")
            dtModell = ds.Tables("Modellhieb")
            ' The expression column is computed by the DataTable from each row; VonDu_cm 20 and
            ' BisDu_cm 30 show as "20 - 30 cm".
            dtModell.Columns.Add("DuBereich", GetType(String), "Convert(VonDu_cm, 'System.String') + ' - ' + Convert(BisDu_cm, 'System.String') + ' cm'")
            ucbModell.DataSource = dtModell
            ucbModell.ValueMember = "Modellhieb"
            ucbModell.DisplayMember = "Modellhieb"

            ' The tree species drop-down shows the language column named by clsDbEPA.strSprache.
            uddBaumart.DataSource = clsDbEPA.GetTableBaumartName()
            uddBaumart.DisplayMember = clsDbEPA.strSprache

            LeereFelder()
            SchalteBearbeitung(False)
            ' Runs the rbAlle handler once, as if that option had just been checked, so the start
            ' view matches it.
            rbAlle_CheckedChanged(rbAlle, EventArgs.Empty)
        Catch ex As Exception
            ' A failure partway leaves the form open with whatever was bound before the failing
            ' step.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub LadeSerien()
        ' Clearing first drops rows that no longer exist in the database, such as a series just
        ' deleted by pbtDelete_Click; on the first call the table does not exist yet and Fill
        ' creates it.
        If ds.Tables.Contains("Serien") Then ds.Tables("Serien").Clear()
        daSerien = New OleDbDataAdapter("SELECT * FROM M0Serien ORDER BY IDSerie", clsGlobal.cnnDbHieb)
        ' AddWithKey gives the table the primary key of M0Serien, so the builder's update and
        ' delete commands can find the row for each changed DataRow.
        daSerien.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' The builder attaches itself to the adapter and supplies its insert, update and delete
        ' commands; it needs no other reference to keep working.
        Dim cb As New OleDbCommandBuilder(daSerien)
        daSerien.Fill(ds, "Serien")
        ' Rebinding the combo to the refilled table lets a newly saved or deleted series show up
        ' in the list.
        ucbSerienNr.DataSource = ds.Tables("Serien")
        ucbSerienNr.ValueMember = "IDSerie"
        ucbSerienNr.DisplayMember = "IDSerie"
    End Sub

    ''' <summary>
    ''' Spalte der Serie (M0Serien) und ihr Editor auf der Parameterseite
    ''' </summary>
    Private Function ParameterEditoren() As Dictionary(Of String, UltraNumericEditor)
        ' Keys are M0Serien column names. Loading, clearing and saving all walk this same map, so
        ' a new parameter needs only one entry here plus its column.
        Dim dicEditoren As New Dictionary(Of String, UltraNumericEditor)
        dicEditoren.Add("EV_DH_NH_Prozent", uneNdDHPr)
        dicEditoren.Add("EV_NDH_NH_Prozent", uneNdNDHPr)
        dicEditoren.Add("EV_DH_LH_Prozent", uneLbDHPr)
        dicEditoren.Add("EV_NDH_LH_Prozent", uneLbNDHPr)
        dicEditoren.Add("KostenFaellVollBaum", uneFallVoll)
        dicEditoren.Add("KostenRueckTrag_EURpMAS", uneRuckTrag)
        dicEditoren.Add("KostenRueckSeil_EURpMAS", uneRuckSeil)
        dicEditoren.Add("KostenHackTeilBaum_EURpMAS", uneHackTeil)
        dicEditoren.Add("KostenHackVollBaum_EURpMAS", uneHackVoll)
        dicEditoren.Add("KostenTransport_EURpMAS", uneTrans)
        dicEditoren.Add("TransportEntfer_km", uneTranspkm)
        dicEditoren.Add("MpsHoch_EURpEfm", uneMPHoch)
        dicEditoren.Add("MpsMittel_EURpEfm", uneMPMittel)
        dicEditoren.Add("MpsNiedrig_EURpEfm", uneMPNieder)
        Return dicEditoren
    End Function

    Private Sub ucbSerienNr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucbSerienNr.ValueChanged
        Dim rowSerie() As DataRow
        ' The value is Nothing after pbtSelSerie_Click clears the choice, and the handler then
        ' leaves the shown fields unchanged.
        If ucbSerienNr.Value Is Nothing OrElse IsDBNull(ucbSerienNr.Value) Then Exit Sub
        ' A series ID that is not in the loaded table, for example one typed in, leaves the form
        ' as it is.
        rowSerie = ds.Tables("Serien").Select("IDSerie = " & CInt(ucbSerienNr.Value))
        If rowSerie.Length = 0 Then Exit Sub
        blnNeu = False
        With rowSerie(0)
            tbSerienNr.Text = .Item("IDSerie").ToString
            tbBeschreibung.Text = .Item("Beschreibung").ToString
            lblErstellungsdatum.Text = .Item("Datum").ToString
            ' DbWert turns a database null into Nothing, so the combo shows no entry instead of
            ' failing on DBNull.
            ucbHerkunft.Value = DbWert(.Item("IDHerkunft"))
            ucbErh.Value = DbWert(.Item("ErhebungsArtID"))
            ucbFileType.Value = DbWert(.Item("ExterneDateiTyp"))
            ucbSeparator.Value = DbWert(.Item("ExtDatTrennZeichen"))
            ucbBACodeGruppe.Value = DbWert(.Item("ExtBACodeGruppeID"))
            ' A null flag gives an empty string and reads as unchecked; otherwise the stored
            ' intTrue or intFalse is converted to a Boolean.
            ckbIndikator.Checked = (.Item("ExtDatTextindikator").ToString <> String.Empty AndAlso CBool(.Item("ExtDatTextindikator")))
            ckbTitel.Checked = (.Item("ExtDatErsteZeileTitel").ToString <> String.Empty AndAlso CBool(.Item("ExtDatErsteZeileTitel")))
            cbReadBestand.Checked = (.Item("ReadBestand").ToString <> String.Empty AndAlso CBool(.Item("ReadBestand")))
            tbExterneDatei.Text = .Item("ExterneDatei").ToString
            tbGeoExtern.Text = .Item("ExterneGeoDatei").ToString
            For Each kvEditor As KeyValuePair(Of String, UltraNumericEditor) In ParameterEditoren()
                ' A parameter with no value in the database shows as 0, the same as after
                ' LeereFelder.
                kvEditor.Value.Value = If(IsDBNull(.Item(kvEditor.Key)), 0, .Item(kvEditor.Key))
            Next
        End With
        ' Showing a series always locks it; editing needs pbtBearbeiten_Click.
        SchalteBearbeitung(False)
    End Sub

    Private Shared Function DbWert(ByVal objWert As Object) As Object
        Return If(IsDBNull(objWert), Nothing, objWert)
    End Function

    Private Sub LeereFelder()
        tbSerienNr.Text = String.Empty
        tbBeschreibung.Text = String.Empty
        ' Only a display value: the Datum actually stored for a new series is taken at save time.
        lblErstellungsdatum.Text = Now.ToString
        tbExterneDatei.Text = String.Empty
        tbGeoExtern.Text = String.Empty
        cbReadBestand.Checked = False
        ckbTitel.Checked = False
        ckbIndikator.Checked = False
        ' Berechnet wird nur die Schätzung (Erhebungsart 3).
        ucbErh.Value = 3
        ucbFileType.Value = 1
        ucbSeparator.Value = 2
        ucbBACodeGruppe.Value = 1
        For Each uneEditor As UltraNumericEditor In ParameterEditoren().Values
            uneEditor.Value = 0
        Next
    End Sub

    Private Sub SchalteBearbeitung(ByVal blnEin As Boolean)
        ' Disabling a group box also disables every editor inside it, so one entry covers all
        ' source settings or all parameters.
        For Each ctl As Control In New Control() {tbBeschreibung, ucbHerkunft, ucbErh, grpDatenDef, pbtOpenQuelle, pbtOpenGeoQuelle, grpEPAParameter, pbtSave}
            ctl.Enabled = blnEin
        Next
        ckbTitel.Enabled = blnEin
        ckbIndikator.Enabled = blnEin
    End Sub

    Private Sub pbtSelSerie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtSelSerie.Click
        blnNeu = False
        LadeSerien()
        ' Setting Nothing makes ucbSerienNr_ValueChanged return at once, so LeereFelder alone
        ' decides what the fields show.
        ucbSerienNr.Value = Nothing
        LeereFelder()
        SchalteBearbeitung(False)
        tabSerien.SelectedTab = tabpageSerien
    End Sub

    Private Sub pbtEnde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtEnde.Click
        Me.Close()
    End Sub

#End Region

#Region "Serie neu, bearbeiten, speichern, löschen"

    Private Sub pbtNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtNeu.Click
        blnNeu = True
        LeereFelder()
        ' The new ID is the highest IDSerie in the database plus one (17 gives 18); pbtSave_Click
        ' reads it back from this label.
        lblSerienNrforAddNew.Text = (clsDbEPA.GetM0SerienIDSerieMax() + 1).ToString
        tbSerienNr.Text = lblSerienNrforAddNew.Text
        SchalteBearbeitung(True)
    End Sub

    Private Sub pbtBearbeiten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtBearbeiten.Click
        ' Editing needs a selected series; the fields keep the values that
        ' ucbSerienNr_ValueChanged loaded.
        If ucbSerienNr.Value Is Nothing Then Exit Sub
        blnNeu = False
        SchalteBearbeitung(True)
    End Sub

    Private Sub pbtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtSave.Click
        Dim intID As Integer
        Dim rowSerie As DataRow
        Try
            ' A new row is filled here but joins the table only at the end, after the import, so
            ' the import works with the ID alone.
            If blnNeu Then
                intID = CInt(lblSerienNrforAddNew.Text)
                rowSerie = ds.Tables("Serien").NewRow
                rowSerie("IDSerie") = intID
                rowSerie("Datum") = Now
            Else
                If ucbSerienNr.Value Is Nothing Then Exit Sub
                intID = CInt(ucbSerienNr.Value)
                ' Indexing the first match throws if the series is no longer in the loaded table;
                ' the Catch below reports it.
                rowSerie = ds.Tables("Serien").Select("IDSerie = " & intID)(0)
            End If
            ' The two-argument If turns an empty combo (Nothing) into DBNull for the database.
            rowSerie("IDHerkunft") = If(ucbHerkunft.Value, DBNull.Value)
            rowSerie("Beschreibung") = tbBeschreibung.Text
            rowSerie("ErhebungsArtID") = If(ucbErh.Value, DBNull.Value)
            rowSerie("ExterneDatei") = tbExterneDatei.Text
            rowSerie("ExterneGeoDatei") = tbGeoExtern.Text
            rowSerie("ExterneDateiTyp") = If(ucbFileType.Value, DBNull.Value)
            rowSerie("ExtDatTrennZeichen") = If(ucbSeparator.Value, DBNull.Value)
            rowSerie("ExtDatTextindikator") = If(ckbIndikator.Checked, intTrue, intFalse)
            rowSerie("ExtDatErsteZeileTitel") = If(ckbTitel.Checked, intTrue, intFalse)
            rowSerie("ExtBACodeGruppeID") = If(ucbBACodeGruppe.Value, DBNull.Value)
            For Each kvEditor As KeyValuePair(Of String, UltraNumericEditor) In ParameterEditoren()
                ' An empty editor is stored as 0, so every parameter column gets a number.
                rowSerie(kvEditor.Key) = If(kvEditor.Value.Value, 0)
            Next
            ' The import runs only while the series is not marked as read and a source file is
            ' given, so saving again does not import the same data twice.
            If Not cbReadBestand.Checked AndAlso tbExterneDatei.Text <> String.Empty Then
                ImportiereQuellen(intID)
            End If
            ' Read after the import, because ImportiereQuellen sets cbReadBestand according to its
            ' check.
            rowSerie("ReadBestand") = If(cbReadBestand.Checked, intTrue, intFalse)
            ' An existing series' row is already in the table and is changed in place.
            If blnNeu Then ds.Tables("Serien").Rows.Add(rowSerie)
            daSerien.Update(ds, "Serien")
            blnNeu = False
            SchalteBearbeitung(False)
            ' Selecting the saved ID reloads the fields from the row through
            ' ucbSerienNr_ValueChanged.
            ucbSerienNr.Value = intID
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Liest die Bestandesdatei (Schätzung) und die Geodatei der Serie ein. Fehlen zu einem Bestand
    ''' die Geodaten, werden beide wieder gelöscht (FnProofBestandzuGeoDaten).
    ''' </summary>
    Private Sub ImportiereQuellen(ByVal intID As Integer)
        Dim oImport As New clsEPASchnittstellen(clsGlobal.cnnDbHieb, CInt(ucbBACodeGruppe.Value), True)
        Dim oGeo As New clsEPA
        ' ID 2 is CSV-Datei in the file type list; every other value is read as a text file.
        Dim flagCSV As Boolean = (CInt(ucbFileType.Value) = 2)
        Dim strPruefung As String

        ' The lists are emptied so they show only the messages of this import.
        tbFehlerListe.Text = String.Empty
        tbHinweisListe.Text = String.Empty
        oImport.ImportTextdatei(tbExterneDatei.Text, CShort(ucbSeparator.Value), CShort(ucbErh.Value), CInt(ucbBACodeGruppe.Value), _
                                ckbIndikator.Checked, ckbTitel.Checked, flagCSV, intID)
        ' The geodata file is optional; without it, clsEPA's lists are still shown and the check
        ' below decides.
        If tbGeoExtern.Text <> String.Empty Then
            oGeo.ImportTextGeo(tbGeoExtern.Text, CShort(ucbSeparator.Value), ckbIndikator.Checked, ckbTitel.Checked, flagCSV, intID)
        End If
        ZeigeListen(oImport.GetHEErrorListen)
        ZeigeListen(oGeo.GetHEErrorListen)

        ' The check returns "ok" or a message text; any other text counts as failure.
        strPruefung = clsEPA.FnProofBestandzuGeoDaten(intID)
        If strPruefung = "ok" Then
            SpeichereZuordnung(intID, Nothing)
            ' Marks the series as read, so the save that follows stores ReadBestand and later
            ' saves skip the import.
            cbReadBestand.Checked = True
        Else
            ' Both tables are emptied for this series, so no half-imported data stays behind; with
            ' ReadBestand cleared, the next save imports again.
            clsEPA.DeleteTabelle("M0SerienExternSchaetzung", "IDSerie = " & intID)
            clsEPA.DeleteTabelle("EHGeodaten", "IDSerie = " & intID)
            tbFehlerListe.AppendText(strPruefung & vbCrLf)
            cbReadBestand.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Both importers expose their errors and notes through IHEErrorList; the lines are added to
    ''' whatever the lists already show.
    ''' </summary>
    Private Sub ZeigeListen(ByVal oListen As IHEErrorList)
        For Each strText As String In oListen.GetFehlerliste
            tbFehlerListe.AppendText(strText & vbCrLf)
        Next
        For Each strText As String In oListen.GetHinweisliste
            tbHinweisListe.AppendText(strText & vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' Deletes without asking. Everything stored under the series ID goes first, and its M0Serien
    ''' row goes last in the loop.
    ''' </summary>
    Private Sub pbtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtDelete.Click
        Dim intID As Integer
        If ucbSerienNr.Value Is Nothing Then Exit Sub
        intID = CInt(ucbSerienNr.Value)
        DeleteTabelleEPASerienHiebe(intID)
        DeleteSerienHiebe(intID)
        DeleteEHResObjektSummen(intID)
        For Each strTabelle As String In New String() {"EHPotentiale", "EHGeodaten", "M0SerienExternSchaetzung", "M0SerienZuordnung", "M0Serien"}
            clsEPA.DeleteTabelle(strTabelle, "IDSerie = " & intID)
        Next
        ' Returns to the list exactly as pbtSelSerie_Click does, reloading Serien so the deleted
        ' series disappears.
        pbtSelSerie_Click(sender, e)
    End Sub

#End Region

#Region "Quelldateien"

    Private Sub pbtOpenQuelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtOpenQuelle.Click
        ' Only a confirmed choice changes the path; the TextChanged handler then shows the file as
        ' text.
        If OpenFileDialogExtDatei.ShowDialog() = Windows.Forms.DialogResult.OK Then tbExterneDatei.Text = OpenFileDialogExtDatei.FileName
    End Sub

    Private Sub pbtOpenGeoQuelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtOpenGeoQuelle.Click
        If OpenFileDialogGeo.ShowDialog() = Windows.Forms.DialogResult.OK Then tbGeoExtern.Text = OpenFileDialogGeo.FileName
    End Sub

    Private Sub tbExterneDatei_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbExterneDatei.TextChanged
        ' Every change of the path, typed or chosen, shows the file as plain text; the split table
        ' needs pbtOpenFile_Click.
        ZeigeQuelle(tbExterneDatei.Text, tbQuelle, dgvXML, False)
    End Sub

    Private Sub tbGeoExtern_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbGeoExtern.TextChanged
        ZeigeQuelle(tbGeoExtern.Text, tbGeoQuelle, dgvGeo, False)
    End Sub

    Private Sub pbtOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtOpenFile.Click
        ZeigeQuelle(tbExterneDatei.Text, tbQuelle, dgvXML, True)
    End Sub

    Private Sub pbtOpenGeoFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtOpenGeoFile.Click
        ZeigeQuelle(tbGeoExtern.Text, tbGeoQuelle, dgvGeo, True)
    End Sub

    Private Sub btnQuellDatenPar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuellDatenPar.Click
        ' grpQuelle liegt unter den Parametern an derselben Stelle.
        grpEPAParameter.Visible = Not grpEPAParameter.Visible
    End Sub

    ''' <summary>
    ''' Zeigt eine Quelldatei als Text oder (blnTabelle) mit Trennzeichen, Titelzeile und
    ''' Texterkennungszeichen der Importangaben zerlegt als Tabelle.
    ''' </summary>
    Private Sub ZeigeQuelle(ByVal strDatei As String, ByVal tbText As TextBox, ByVal dgvTabelle As DataGridView, ByVal blnTabelle As Boolean)
        Dim dtQuelle As New DataTable
        Dim strFelder() As String
        ' A local copy, so only the first record is taken as titles while the checkbox stays as it
        ' is.
        Dim blnTitel As Boolean = ckbTitel.Checked
        Try
            ' The table view needs an existing file; otherwise the grid keeps its old content but
            ' is still switched visible below.
            If blnTabelle AndAlso IO.File.Exists(strDatei) Then
                Using parser As New TextFieldParser(strDatei)
                    parser.TextFieldType = FieldType.Delimited
                    ' Uses the separator of the selected row of ucbSeparator, for example ';' for
                    ' Semikolon.
                    parser.Delimiters = New String() {CStr(ucbSeparator.ActiveRow.Cells("Zeichen").Value)}
                    ' With Texterkennung checked, quoted fields may contain the separator, so
                    ' "a;b" stays one field.
                    parser.HasFieldsEnclosedInQuotes = ckbIndikator.Checked
                    Do While Not parser.EndOfData
                        strFelder = parser.ReadFields()
                        ' Columns grow with the widest record so far: a first record of 3 fields
                        ' gives Spalte1 to Spalte3, and a later one of 5 adds Spalte4 and Spalte5;
                        ' shorter records leave the rest empty.
                        For i As Integer = dtQuelle.Columns.Count To strFelder.Length - 1
                            ' Titles come only from the first record; columns added later are
                            ' named SpalteN even when a title row was used.
                            dtQuelle.Columns.Add(If(blnTitel, strFelder(i), "Spalte" & (i + 1)))
                        Next
                        If blnTitel Then
                            blnTitel = False
                        Else
                            dtQuelle.Rows.Add(strFelder)
                        End If
                    Loop
                End Using
                dgvTabelle.DataSource = dtQuelle
            ElseIf Not blnTabelle Then
                ' A missing file shows as empty text rather than raising an error.
                tbText.Text = If(IO.File.Exists(strDatei), IO.File.ReadAllText(strDatei), String.Empty)
            End If
            ' Only one of the two views is visible, matching the requested kind.
            dgvTabelle.Visible = blnTabelle
            tbText.Visible = Not blnTabelle
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
