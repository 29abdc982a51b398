' Handlers of formSerien (EPA-Abschätzung), second part: the model assignment of the stands, the
' calculation of the series, the potentials and their sums, the error and hint lists and the
' Excel export.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Public Class formSerien

#Region "Modellzuweisung"

    ''' <summary>
    ''' On every tab change the two import labels are shown only while cbReadBestand is unchecked.
    ''' The grid is reloaded from the database only when the model assignment tab is chosen and a
    ''' series is selected, so assignments that were not saved are lost when the tab is entered
    ''' again.
    ''' </summary>
    Private Sub tabSerien_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSerien.SelectedIndexChanged
        lblStatusImportExtern.Visible = Not cbReadBestand.Checked
        lblInfoImportOk.Visible = Not cbReadBestand.Checked
        If tabSerien.SelectedTab Is tabpageModellzuweisung AndAlso ucbSerienNr.Value IsNot Nothing Then
            ZeigeZuordnung(CInt(ucbSerienNr.Value))
        End If
    End Sub

    ''' <summary>
    ''' Bestände der Serie je Modellhiebpaar (M0SerienExternSchaetzung), ihre Baumarten und die
    ''' Baumarten der zugeordneten Modellhiebe
    ''' </summary>
    Private Sub ZeigeZuordnung(ByVal intID As Integer)
        Dim rowModell() As DataRow
        dtZuordnung = clsDbEPA.GetTableM0SerienExternSchaetzung(intID)
        ' Renamed so the grid and SpeichereZuordnung address the stand key as Kennung. The column
        ' name KennungBestand is used again only in the database statements.
        dtZuordnung.Columns("KennungBestand").ColumnName = "Kennung"
        ' IDBestand is the 1-based position of the row as read, for example 1, 2, 3.
        ' pbtZuweisen_Click finds the table row for a selected grid row through this value, so the
        ' grid can be sorted without breaking the lookup.
        dtZuordnung.Columns.Add("IDBestand", GetType(Short))
        dtZuordnung.Columns.Add("Variante", GetType(Integer))
        dtZuordnung.Columns.Add("DuBereichID", GetType(Integer))
        dtZuordnung.Columns.Add("DuBereich", GetType(String))
        For i As Integer = 0 To dtZuordnung.Rows.Count - 1
            dtZuordnung.Rows(i)("IDBestand") = i + 1
            ' A null ModellHiebID becomes 0, so the filter reads "Modellhieb = 0". A stored ID of
            ' 17 gives "Modellhieb = 17". When no model row matches, Variante and the diameter
            ' range columns stay empty.
            rowModell = dtModell.Select("Modellhieb = " & CInt(If(DbWert(dtZuordnung.Rows(i)("ModellHiebID")), 0)))
            If rowModell.Length > 0 Then SetzeModell(dtZuordnung.Rows(i), rowModell(0))
        Next
        ' Accepting here makes the values filled by SetzeModell the original state. Only later
        ' assignments leave rows Modified, and the Original ModellHiebID then still holds the
        ' database value that SpeichereZuordnung needs in its WHERE clause.
        dtZuordnung.AcceptChanges()
        ugrMozu.DataSource = dtZuordnung
        ugrBaVoll.DataSource = clsDbEPA.GetSerieQuelltable("SELECT IDSerie, KennungBestand, BaumartID FROM M0SerienExternSchaetzung " & _
            "WHERE IDSerie = ? GROUP BY IDSerie, KennungBestand, BaumartID ORDER BY KennungBestand, BaumartID", intID)
        ugrBaModelle.DataSource = clsEPA.GetDataBaumartenModelle(intID, String.Empty)
        ' The save button is enabled again only when pbtZuweisen assigns a model to at least one
        ' selected row.
        pbtZuordnungSpeichern.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies the key pair and the descriptive columns of one dtModell row into a stand row.
    ''' Writing a value that differs from the stored one marks the row Modified.
    ''' </summary>
    Private Sub SetzeModell(ByVal rowBestand As DataRow, ByVal rowModell As DataRow)
        rowBestand("ModellHiebID") = rowModell("Modellhieb")
        rowBestand("ModellHiebIDPartner") = rowModell("ModellPartner")
        rowBestand("Variante") = rowModell("Variante")
        rowBestand("DuBereichID") = rowModell("IDDuBereich")
        rowBestand("DuBereich") = rowModell("DuBereich")
    End Sub

    Private Sub pbtZuweisen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtZuweisen.Click
        Dim rowModell() As DataRow
        If dtZuordnung Is Nothing OrElse ucbModell.Value Is Nothing Then Exit Sub
        ' The value of the model combo is used directly as the Modellhieb key.
        rowModell = dtModell.Select("Modellhieb = " & CInt(ucbModell.Value))
        If rowModell.Length = 0 Then Exit Sub
        For i As Integer = 0 To ugrMozu.Rows.Count - 1
            If ugrMozu.Rows(i).Selected Then
                ' Select on IDBestand returns exactly one row, because ZeigeZuordnung numbers the
                ' rows uniquely.
                SetzeModell(dtZuordnung.Select("IDBestand = " & CInt(ugrMozu.Rows(i).Cells("IDBestand").Value))(0), rowModell(0))
                pbtZuordnungSpeichern.Enabled = True
            End If
        Next
    End Sub

    Private Sub pbtZuordnungSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtZuordnungSpeichern.Click
        Try
            ' The grid is reloaded only after a successful save, which also disables the save
            ' button again. If an error occurs, the message is shown and the unsaved edits stay in
            ' the grid.
            SpeichereZuordnung(CInt(ucbSerienNr.Value), dtZuordnung)
            ZeigeZuordnung(CInt(ucbSerienNr.Value))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Schreibt neu zugewiesene Modellhiebpaare zu den Bestandesdaten der Serie und baut daraus die
    ''' Modellhiebzuordnung (M0SerienZuordnung) neu auf: ein Satz je Bestand und Modellhiebpaar.
    ''' </summary>
    Private Sub SpeichereZuordnung(ByVal intID As Integer, ByVal dtGeaendert As DataTable)
        Dim dtBestand As DataTable
        If dtGeaendert IsNot Nothing Then
            For Each rowBestand As DataRow In dtGeaendert.Rows
                ' Only reassigned rows are written. The WHERE clause matches on the original
                ' ModellHiebID, so every record of that stand that still holds the old model is
                ' changed.
                If rowBestand.RowState = DataRowState.Modified Then
                    FuehreAus("UPDATE M0SerienExternSchaetzung SET ModellHiebID = ?, ModellHiebIDPartner = ? " & _
                              "WHERE IDSerie = ? AND KennungBestand = ? AND ModellHiebID = ?", _
                              rowBestand("ModellHiebID"), rowBestand("ModellHiebIDPartner"), intID, _
                              rowBestand("Kennung"), rowBestand("ModellHiebID", DataRowVersion.Original))
                End If
            Next
        End If
        ' The assignment table is rebuilt from a fresh read. Each stand is numbered i + 1 in read
        ' order, the same way ZeigeZuordnung numbers its rows. FlagMitGueten is stored as
        ' intFalse, and both new hieb IDs are stored as 0.
        clsEPA.DeleteTabelle("M0SerienZuordnung", "IDSerie = " & intID)
        dtBestand = clsDbEPA.GetTableM0SerienExternSchaetzung(intID)
        For i As Integer = 0 To dtBestand.Rows.Count - 1
            FuehreAus("INSERT INTO M0SerienZuordnung (IDSerie, IDBestand, Kennung, ModellHiebID, ModellHiebIDPartner, " & _
                      "FlagMitGueten, HiebIDNeu, HiebIDNeuPartner) VALUES (?, ?, ?, ?, ?, ?, 0, 0)", _
                      intID, i + 1, dtBestand.Rows(i)("KennungBestand"), dtBestand.Rows(i)("ModellHiebID"), _
                      dtBestand.Rows(i)("ModellHiebIDPartner"), intFalse)
        Next
    End Sub

    Private Shared Sub FuehreAus(ByVal strSQL As String, ByVal ParamArray objWerte() As Object)
        Dim cmdSQL As New OleDbCommand(strSQL, clsGlobal.cnnDbHieb)
        If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then clsGlobal.cnnDbHieb.Open()
        For i As Integer = 0 To objWerte.Length - 1
            cmdSQL.Parameters.AddWithValue("@p" & i, objWerte(i))
        Next
        cmdSQL.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Only switches to the calculation tab; nothing is calculated here.
    ''' </summary>
    Private Sub btnBerechnungM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBerechnungM.Click
        tabSerien.SelectedTab = tabPageBerechnung
    End Sub

#End Region

#Region "Berechnung"

    ''' <summary>
    ''' Rechnet die Serie: clsSerieEPA kopiert je Bestand die Modellhiebe und rechnet sie durch
    ''' (Status je Bestand in tbStatus), danach ergibt StartEPAAbschaetzung die Potentiale. Die
    ''' Ergebnisse eines früheren Laufs werden vorher gelöscht.
    ''' </summary>
    Private Sub pbtBerechnung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtBerechnung.Click
        Dim intID As Integer
        Dim dqSerie As clsEPASchnittstellen.DatenquelleSerie
        Try
            If ucbSerienNr.ActiveRow Is Nothing Then Exit Sub
            ' Unlike the other handlers, the series ID is taken from the active row's IDSerie
            ' cell.
            intID = CInt(ucbSerienNr.ActiveRow.Cells("IDSerie").Value)
            ' the species tables the calculation chain reads, as formVork_Load reads them (its Zurück empties them)
            If clsGlobal.ghtBAGerm.Count = 0 Then clsDbEPA.ReadDef1BaZuordnung()
            ' The potentials and the copied hiebs of an earlier run are removed before
            ' recalculating, so old and new results never mix.
            clsEPA.DeleteTabelle("EHPotentiale", "IDSerie = " & intID)
            DeleteTabelleEPASerienHiebe(intID)
            ' CShort requires the series ID to fit into 16 bits.
            dqSerie = clsDbEPA.GetDataSerie(CShort(intID))
            oSerieEPA = New clsSerieEPA(intID, clsDbEPA.strSprache)
            ' The flags are set before StartBerechnungEPA, which runs with them.
            oSerieEPA.FlagEnergieholzPotential = True
            oSerieEPA.Vollerhebung = dqSerie.Vollerhebung
            oSerieEPA.ErhebungsArt = dqSerie.ErhebungsartID
            ' The three text boxes are cleared because the progress events and ZeigeListen only
            ' append to them.
            tbStatus.Text = String.Empty
            tbFehlerListe.Text = String.Empty
            tbHinweisListe.Text = String.Empty
            oSerieEPA.StartBerechnungEPA()
            ZeigeListen(oSerieEPA)
            ' The potentials are estimated only after the series calculation has finished and the
            ' lists are shown.
            StartEPAAbschaetzung()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub oSerieEPA_BestandBerechnungsSTART(ByVal sender As Object, ByVal e As BestandBerechnungsSTARTEventArgs) Handles oSerieEPA.BestandBerechnungsSTART
        ' One line is written when a stand starts and one when it is done, for example "B12
        ' (Fehler: 3)".
        tbStatus.AppendText(e.KennungAktuellerBestand & vbCrLf)
    End Sub

    Private Sub oSerieEPA_BestandBerechnet(ByVal sender As Object, ByVal e As BestandBerechnetEventArgs) Handles oSerieEPA.BestandBerechnet
        tbStatus.AppendText(e.KennungAktuellerBestand & " (Fehler: " & e.Fehleranzahl & ")" & vbCrLf)
    End Sub

#End Region

#Region "Ergebnisse, Listen, Export"

    Private Sub pbtAnzeigenErgebnis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtAnzeigenErgebnis.Click, pbtShowResult.Click
        Dim intID As Integer
        If ucbSerienNr.Value Is Nothing Then Exit Sub
        intID = CInt(ucbSerienNr.Value)
        tabSerien.SelectedTab = tabPageBerechnung
        ' All four grids bind the same object, so one query serves every potential view.
        ugrEHPoteniale.DataSource = clsEPA.GetEHPotentialealleNEU(intID)
        ugrEHWirtschaft.DataSource = ugrEHPoteniale.DataSource
        ugrEHTechnisch.DataSource = ugrEHPoteniale.DataSource
        ugrEHTheorie.DataSource = ugrEHPoteniale.DataSource
        ZeigeErgebnisSummen(clsEPA.GetDataErgebnisSummen(intID))
    End Sub

    ''' <summary>
    ''' Summen der Potentiale je Typvariante in der Form von dsSummen
    ''' </summary>
    Private Sub ZeigeErgebnisSummen(ByVal dt As DataTable)
        ' Source columns are copied by name into the typed table. Columns missing from the source
        ' stay null, extra source columns are dropped, and a Nothing table binds an empty
        ' dtSummen.
        Dim dsErgebnis As New dsSummen
        Dim rowSumme As DataRow
        If dt IsNot Nothing Then
            For Each row As DataRow In dt.Rows
                rowSumme = dsErgebnis.dtSummen.NewRow
                For Each col As DataColumn In dsErgebnis.dtSummen.Columns
                    If dt.Columns.Contains(col.ColumnName) Then rowSumme(col.ColumnName) = row(col.ColumnName)
                Next
                dsErgebnis.dtSummen.Rows.Add(rowSumme)
            Next
        End If
        dgvSummen.DataSource = dsErgebnis.dtSummen
    End Sub

    ''' <summary>
    ''' Die Potential-Auswahl zeigt das gewählte Ergebnis groß an.
    ''' </summary>
    Private Sub rbAlle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles rbAlle.CheckedChanged, rbTheorie.CheckedChanged, rbTechnisch.CheckedChanged, rbWirtschaft.CheckedChanged, rbSumme.CheckedChanged
        ' The two arrays are paired by index, so each radio button shows the control at the same
        ' position.
        Dim rbAuswahl() As RadioButton = {rbAlle, rbTheorie, rbTechnisch, rbWirtschaft, rbSumme}
        Dim ctlErgebnis() As Control = {ugrEHPoteniale, ugrEHTheorie, ugrEHTechnisch, ugrEHWirtschaft, dgvSummen}
        ' the area the five views share in the designer, scaled with the form's font (so not before the form is laid out)
        If Not IsHandleCreated Then Exit Sub
        ' The shared area is computed once and cached. For example, bounds (10,10,200,100) and
        ' (220,10,200,100) unite to (10,10,410,100).
        If rectErgebnis.IsEmpty Then rectErgebnis = Rectangle.Union(Rectangle.Union(ugrEHPoteniale.Bounds, ugrEHTheorie.Bounds), dgvSummen.Bounds)
        ' The handler also runs for the button being unchecked. Each run sets all five controls,
        ' so exactly the checked view ends up visible.
        For i As Integer = 0 To rbAuswahl.Length - 1
            ctlErgebnis(i).Visible = rbAuswahl(i).Checked
            ctlErgebnis(i).Bounds = rectErgebnis
        Next
    End Sub

    Private Sub btnExcelEPA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExcelEPA.Click
        ' With rbAlle or rbSumme checked, the full potentials grid is exported. The file name
        ' follows the series, for example series 7 gives EPA_Serie7.xls in strEXCELExportPath.
        Dim ugrExport As UltraGrid = ugrEHPoteniale
        If rbTheorie.Checked Then ugrExport = ugrEHTheorie
        If rbTechnisch.Checked Then ugrExport = ugrEHTechnisch
        If rbWirtschaft.Checked Then ugrExport = ugrEHWirtschaft
        Try
            UltraGridExcelExporter1.Export(ugrExport, IO.Path.Combine(strEXCELExportPath, "EPA_Serie" & CStr(ucbSerienNr.Value) & ".xls"))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ptnFehlerliste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ptnFehlerliste.Click
        ZeigeListe(grpFehler)
    End Sub

    Private Sub pbtHinweisliste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbtHinweisliste.Click
        ZeigeListe(grpHinweis)
    End Sub

    ''' <summary>
    ''' Die Listen liegen unterhalb des Fensters; der Knopf holt sie so groß wie ihr Textfeld herein und
    ''' wieder an ihren Platz (Tag).
    ''' </summary>
    Private Sub ZeigeListe(ByVal grpListe As GroupBox)
        ' Tag serves as the toggle state: a stored Top means the list is currently pulled in.
        ' Restoring resets only Top, and the enlarged height stays.
        If grpListe.Tag IsNot Nothing Then
            grpListe.Top = CInt(grpListe.Tag)
            grpListe.Tag = Nothing
        Else
            grpListe.Tag = grpListe.Top
            ' The list is moved to the top of the tab control. Its height becomes the bottom of
            ' its first child control plus 8 pixels.
            grpListe.SetBounds(grpListe.Left, tabSerien.Top, grpListe.Width, grpListe.Controls(0).Bottom + 8)
            grpListe.BringToFront()
        End If
    End Sub

#End Region

End Class
