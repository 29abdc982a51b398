Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' formSerien (EPA-Abschätzung): each job through the form's own buttons on a fresh database,
''' with a stand file and a geo file made here.
''' </summary>
Public Class FormSerienTests

    ' Geo rows: IDObjekt; Area_ha; AreaohneBio_ha; BHEID; AltersindexID; Hangneigungsklasse; FoA98ID.
    ' BHE 1 with age index 2 has treatment type 2 and so Hiebskennung 12 (forest office 1).
    Private Const GeoDatei As String = "IDObjekt;Area;AreaohneBio;BHE;Altersindex;Hang;FoA" & vbLf & "1001;3;2;1;2;1;1" & vbLf & "1002;4;4;1;2;2;1" & vbLf
    ' Stand rows: Kennung; Baumart; BHD; Höhe; Menge; Fläche; Beschreibung; Kollektiv; Kollektivbeschreibung
    Private Const BestandDatei As String = "Kennung;Baumart;BHD;Hoehe;Menge;Flaeche;Beschreibung;Koll;KollBeschreibung" & vbLf &
        "12;1;25;22;40;3;Fichte;1;Hauptbestand" & vbLf & "12;6;28;24;10;3;Buche;1;Hauptbestand" & vbLf

    Private Shared Function Oeffnen() As formSerien
        TestDb.Frisch()
        ' Two model harvest pairs for the BHD range 20 to 35 cm (variant 2); 9001 is the standard.
        For Each intHieb As Integer In {9001, 9002, 9003, 9004}
            ChainHieb.Sql("INSERT INTO M1HiebID (IDHieb, Hieb, Variante, Modell, ModellStandard, ModellPartner, ModellKennung, M2_ErhebungsArtID) VALUES (?, ?, 2, -1, ?, ?, ?, 3)",
                intHieb, "Modell " & intHieb, If(intHieb = 9001, -1, 0), If(intHieb Mod 2 = 1, intHieb + 1, intHieb - 1), "M" & intHieb)
        Next
        Dim frm As New formSerien
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>The view painted, its last visible column (by display order) lies whole in it.</summary>
    Private Shared Function LetzteSpalteGezeigt(ByVal dgv As DataGridView) As DataGridViewColumn
        dgv.Refresh()
        Dim letzte As DataGridViewColumn = dgv.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Last()
        Assert.InRange(dgv.GetColumnDisplayRectangle(letzte.Index, False).Right, letzte.Width, dgv.ClientSize.Width)
        Return letzte
    End Function

    Private Shared Function Zeilen(ByVal strSQL As String, ByVal intSerie As Integer) As DataTable
        Return clsDbEPA.GetSerieQuelltable(strSQL, intSerie)
    End Function

    ''' <summary>New series with the two files (title row, semicolon), saved: the files are imported.</summary>
    Private Shared Function NeueSerie(ByVal frm As formSerien, ByVal strBestand As String, Optional ByVal strGeo As String = GeoDatei) As Integer
        Dim strOrdner As String = Path.GetDirectoryName(clsDbEPA.strDBPath32)
        frm.pbtNeu.PerformClick()
        frm.tbBeschreibung.Text = "Testserie"
        frm.ckbTitel.Checked = True
        frm.uneMPHoch.Value = 60
        File.WriteAllText(Path.Combine(strOrdner, "bestand.txt"), strBestand)
        File.WriteAllText(Path.Combine(strOrdner, "geo.txt"), strGeo)
        frm.tbExterneDatei.Text = Path.Combine(strOrdner, "bestand.txt")
        frm.tbGeoExtern.Text = Path.Combine(strOrdner, "geo.txt")
        frm.pbtSave.PerformClick()
        Return CInt(frm.tbSerienNr.Text)
    End Function

    <Fact>
    Public Sub Serie_NeuSpeichernBearbeiten()
        Using frm As formSerien = Oeffnen()
            frm.pbtNeu.PerformClick()
            Assert.Equal("1", frm.tbSerienNr.Text)
            Assert.True(frm.pbtSave.Enabled)
            frm.tbBeschreibung.Text = "erste Serie"
            frm.uneMPHoch.Value = 55
            frm.pbtSave.PerformClick()
            Dim dtSerie As DataTable = Zeilen("SELECT Beschreibung, MpsHoch_EURpEfm, ErhebungsartID FROM M0Serien WHERE IDSerie = ?", 1)
            Assert.Equal("erste Serie", dtSerie.Rows(0)("Beschreibung"))
            Assert.Equal(55, CInt(dtSerie.Rows(0)("MpsHoch_EURpEfm")))
            Assert.Equal(3, CInt(dtSerie.Rows(0)("ErhebungsartID")))
            Assert.False(frm.pbtSave.Enabled)

            frm.pbtBearbeiten.PerformClick()
            frm.tbBeschreibung.Text = "geändert"
            frm.pbtSave.PerformClick()
            Assert.Equal("geändert", Zeilen("SELECT Beschreibung FROM M0Serien WHERE IDSerie = ?", 1).Rows(0)(0))
            frm.pbtNeu.PerformClick()
            Assert.Equal("2", frm.tbSerienNr.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Quelldateien_VorschauUndImport()
        Using frm As formSerien = Oeffnen()
            Dim intSerie As Integer = NeueSerie(frm, BestandDatei)
            Assert.Contains("12;6;28;24;10;3;Buche", frm.tbQuelle.Text)
            frm.pbtOpenFile.PerformClick()
            Dim dtVorschau As DataTable = DirectCast(frm.dgvXML.DataSource, DataTable)
            Assert.Equal(2, dtVorschau.Rows.Count)
            Assert.Equal("BHD", dtVorschau.Columns(2).ColumnName)
            Assert.Equal("28", dtVorschau.Rows(1)("BHD"))

            Assert.Equal(2, Zeilen("SELECT * FROM M0SerienExternSchaetzung WHERE IDSerie = ?", intSerie).Rows.Count)
            Dim dtGeo As DataTable = Zeilen("SELECT HiebskennungID, BHTID FROM EHGeodaten WHERE IDSerie = ? ORDER BY IDObjekt", intSerie)
            Assert.Equal(2, dtGeo.Rows.Count)
            Assert.Equal(12, CInt(dtGeo.Rows(0)("HiebskennungID")))
            ' both species fall into 20-35 cm: one stand with the standard pair 9001/9002
            Dim dtZuordnung As DataTable = Zeilen("SELECT Kennung, ModellHiebID, ModellHiebIDPartner FROM M0SerienZuordnung WHERE IDSerie = ?", intSerie)
            Assert.Equal(1, dtZuordnung.Rows.Count)
            Assert.Equal(9001, CInt(dtZuordnung.Rows(0)("ModellHiebID")))
            Assert.Equal(9002, CInt(dtZuordnung.Rows(0)("ModellHiebIDPartner")))
            Assert.True(frm.cbReadBestand.Checked)
            Assert.True(CBool(Zeilen("SELECT ReadBestand FROM M0Serien WHERE IDSerie = ?", intSerie).Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Import_BestandOhneGeodaten_WirdWiederGeloescht()
        Using frm As formSerien = Oeffnen()
            ' stand 13 has no parcel in the geo file
            Dim intSerie As Integer = NeueSerie(frm, BestandDatei & "13;1;22;20;5;2;Fichte" & vbLf)
            Assert.Contains("nicht für alle Bestandes-Daten GeoDaten", frm.tbFehlerListe.Text)
            Assert.Equal(0, Zeilen("SELECT * FROM M0SerienExternSchaetzung WHERE IDSerie = ?", intSerie).Rows.Count)
            Assert.Equal(0, Zeilen("SELECT * FROM EHGeodaten WHERE IDSerie = ?", intSerie).Rows.Count)
            Assert.False(frm.cbReadBestand.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' A full survey as text or CSV file: a Buche without stem length (the hint on it comes once), a Fichte whose
    ''' stem is longer than the tree, and a row that stops within the grade columns (left out, the rest imported).
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Import_Vollerhebung_HinweiseJeZeileUndUnvollstaendigeZeileUebergangen(ByVal flagCSV As Boolean)
        TestDb.Frisch()
        Dim strDatei As String = Path.Combine(Path.GetDirectoryName(clsDbEPA.strDBPath32), "voll.txt")
        File.WriteAllText(strDatei, "12;6;30;25;4;0;Buche" & vbLf & "12;1;35;20;3;25;Fichte" & vbLf & "12;1;35;27;3;12;Fichte;0;0;2" & vbLf)
        Dim oImport As New clsEPASchnittstellen(clsGlobal.cnnDbHieb, 1)
        oImport.ImportTextdatei(strDatei, 2, 1, 1, False, False, flagCSV, 1)
        Assert.Equal(2, ChainHieb.Zeilen("SELECT * FROM M0SerienExternVoll").Count)
        Assert.Contains("Schaftlänge größer als Höhe", String.Join("|", oImport.GetHEErrorListen.GetHinweisliste.ToArray()))
        Assert.Single(oImport.GetHEErrorListen.GetFehlerliste)
    End Sub

    ''' <summary>A full survey file with its title line only: nothing read, no error.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Import_VollerhebungNurTitel_OhneFehler(ByVal flagCSV As Boolean)
        TestDb.Frisch()
        Dim strDatei As String = Path.Combine(Path.GetDirectoryName(clsDbEPA.strDBPath32), "voll.txt")
        File.WriteAllText(strDatei, "Bestand;Baumart;BHD;Hoehe;Anzahl;Schaftlaenge;Name" & vbLf)
        Dim oImport As New clsEPASchnittstellen(clsGlobal.cnnDbHieb, 1)
        oImport.ImportTextdatei(strDatei, 2, 1, 1, False, True, flagCSV, 1)
        Assert.Empty(oImport.GetHEErrorListen.GetFehlerliste)
    End Sub

    ''' <summary>An estimate without the energy-wood option, one row with a model harvest that is no number: only it is left out.</summary>
    <Fact>
    Public Sub Import_SchaetzungOhneEnergieholz_ZeileMitFalscherModellhiebIDUebergangen()
        TestDb.Frisch()
        Dim strDatei As String = Path.Combine(Path.GetDirectoryName(clsDbEPA.strDBPath32), "schaetzung.txt")
        File.WriteAllText(strDatei, "12;1;25;22;40;9001;Fichte" & vbLf & "12;6;28;24;10;M9001;Buche" & vbLf)
        Dim oImport As New clsEPASchnittstellen(clsGlobal.cnnDbHieb, 1, False)
        Assert.Equal(1, ChainHieb.OhneMsgBox(Sub() oImport.ImportTextdatei(strDatei, 2, 3, 1, False, False, False, 1), "fehlerhafte Hiebmodell-ID"))
        Assert.Equal(9001, CInt(ChainHieb.Wert("SELECT ModellHiebID FROM M0SerienExternSchaetzung WHERE IDSerie = 1")))
        Assert.Equal(1, ChainHieb.Zeilen("SELECT * FROM M0SerienExternSchaetzung").Count)
    End Sub

    <Fact>
    Public Sub Import_GeodateiNurTitel_WirdWiederGeloescht()
        Using frm As formSerien = Oeffnen()
            Dim intSerie As Integer
            ChainHieb.OhneMsgBox(Sub() intSerie = NeueSerie(frm, BestandDatei, GeoDatei.Split(CChar(vbLf))(0) & vbLf))
            Assert.Contains("keine Geo-Daten eingelesen", frm.tbFehlerListe.Text)
            Assert.Equal(0, Zeilen("SELECT * FROM M0SerienExternSchaetzung WHERE IDSerie = ?", intSerie).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Import_GeozeileZuKurz_WirdUebergangen()
        Using frm As formSerien = Oeffnen()
            Dim intSerie As Integer
            Assert.Equal(1, ChainHieb.OhneMsgBox(Sub() intSerie = NeueSerie(frm, BestandDatei, GeoDatei & "1003;4" & vbLf), "ist ungültig"))
            Assert.Equal(2, Zeilen("SELECT * FROM EHGeodaten WHERE IDSerie = ?", intSerie).Rows.Count)
            Assert.True(frm.cbReadBestand.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Modellzuweisung_ZuordnenUndSpeichern()
        Using frm As formSerien = Oeffnen()
            Dim intSerie As Integer = NeueSerie(frm, BestandDatei)
            frm.tabSerien.SelectedTab = frm.tabpageModellzuweisung
            Application.DoEvents()
            Assert.Equal(1, frm.ugrMozu.Rows.Count)
            Assert.Equal("20 - 35 cm", frm.ugrMozu.Rows(0).Cells("DuBereich").Value)
            ' the species by name (the designer names uddBaumart as the column's value list)
            Assert.Equal("Fichte", frm.ugrBaVoll.Rows(0).Cells("BaumartID").Text)
            frm.ugrMozu.Rows(0).Selected = True
            frm.ucbModell.Value = 9003
            frm.pbtZuweisen.PerformClick()
            frm.pbtZuordnungSpeichern.PerformClick()
            Dim dtZuordnung As DataTable = Zeilen("SELECT ModellHiebID, ModellHiebIDPartner FROM M0SerienZuordnung WHERE IDSerie = ?", intSerie)
            Assert.Equal(9003, CInt(dtZuordnung.Rows(0)("ModellHiebID")))
            Assert.Equal(9004, CInt(dtZuordnung.Rows(0)("ModellHiebIDPartner")))
            Assert.Equal(2, Zeilen("SELECT * FROM M0SerienExternSchaetzung WHERE IDSerie = ? AND ModellHiebID = 9003", intSerie).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Loeschen_EntferntSerieMitQuelldaten()
        Using frm As formSerien = Oeffnen()
            Dim intSerie As Integer = NeueSerie(frm, BestandDatei)
            frm.pbtDelete.PerformClick()
            For Each strTabelle As String In {"M0Serien", "M0SerienExternSchaetzung", "EHGeodaten", "M0SerienZuordnung"}
                Assert.Equal(0, Zeilen("SELECT * FROM " & strTabelle & " WHERE IDSerie = ?", intSerie).Rows.Count)
            Next
            Assert.Equal(String.Empty, frm.tbSerienNr.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The series calculated from the form on a model pair with its data (the chain tests' harvest): status log, lists,
    ''' potentials per parcel and sums per object; then shown again on a new form, and exported.
    ''' </summary>
    <Fact>
    Public Sub Berechnung_PotentialeSummenAnzeigeExport()
        ChainHieb.Speichern()
        ChainHieb.AlsModell()
        ' the program's start has read no species tables (formVork does when it loads)
        clsGlobal.DeleteBAHashtables()
        Dim intSerie As Integer
        Using frm As New formSerien
            frm.Show()
            intSerie = NeueSerie(frm, BestandDatei)
            frm.tabSerien.SelectedTab = frm.tabpageModellzuweisung
            frm.btnBerechnungM.PerformClick()
            ChainHieb.OhneMsgBox(Sub() frm.pbtBerechnung.PerformClick())
            Assert.Contains("Start Berechnung, Bestand= 12", frm.tbStatus.Text)
            Assert.Contains("Berechnungsende EPA", frm.tbStatus.Text)
            Assert.Equal("", frm.tbFehlerListe.Text)
            Assert.Contains("Bestand erhält neue HiebID=2", frm.tbHinweisListe.Text)
            Assert.Equal(2, frm.ugrEHPoteniale.Rows.Count)
            ' the results beside the status log, not over it
            Assert.True(frm.grpBerEnde.Left + frm.ugrEHPoteniale.Left >= frm.grpStatus.Right)
            ' calculated again: the harvests of the last run go, with their rows, before the stand gets the same ID anew;
            ' formVork's Zurück in between has emptied the species tables
            clsGlobal.DeleteBAHashtables()
            ChainHieb.OhneMsgBox(Sub() frm.pbtBerechnung.PerformClick())
            Assert.Equal("", frm.tbFehlerListe.Text)
            Assert.Contains("Bestand erhält neue HiebID=2", frm.tbHinweisListe.Text)
        End Using
        ' per new harvest (the stand and its partner) and parcel: the potential grows with the area without the
        ' protected part (2 and 4 ha); the high price alone covers the costs
        Dim dtPot As DataTable = Zeilen("SELECT TechPot_Gesamt_nachEV, TechPot_Gesamt_nachEV_ha, WirtPot_MpsHoch, WirtPot_MpsMittel " &
                                        "FROM EHPotentiale WHERE IDSerie = ? ORDER BY IDHieb, IDObjekt", intSerie)
        Assert.Equal(4, dtPot.Rows.Count)
        Assert.True(CSng(dtPot.Rows(0)(0)) > 0)
        Assert.Equal(2 * CSng(dtPot.Rows(0)(0)), CSng(dtPot.Rows(1)(0)), 3)
        Assert.Equal(CSng(dtPot.Rows(0)(1)), CSng(dtPot.Rows(1)(1)), 3)
        Assert.Equal(CSng(dtPot.Rows(0)(0)), CSng(dtPot.Rows(0)(2)), 3)
        Assert.Equal(0, CSng(dtPot.Rows(0)(3)))
        ' the sums per object, their forwarding productivity by the natural logarithm of the mean BHD
        Dim dtSumme As DataTable = Zeilen("SELECT mBHDBereich, TechPot_DH_NH_nachEV_ha + TechPot_DH_LH_nachEV_ha + TechPot_NDH_NH_nachEV_ha + " &
                                          "TechPot_NDH_LH_nachEV_ha, Zopfdurchmesser_cm, ProduktivitaetRueckTrag FROM EHResObjektSummen WHERE IDSerie = ?", intSerie)
        Assert.Equal(4, dtSumme.Rows.Count)
        With dtSumme.Rows(0)
            Assert.Equal(6.171 * Math.Log(CDbl(.Item(0))) + 0.021 * CDbl(.Item(1)) + 0.268 * CDbl(.Item(2)) - 15.586, CDbl(.Item(3)), 3)
        End With

        Using frm As New formSerien
            frm.Show()
            frm.ucbSerienNr.Value = intSerie
            frm.pbtAnzeigenErgebnis.PerformClick()
            Assert.Equal(2, frm.ugrEHTheorie.Rows.Count)
            frm.rbSumme.Checked = True
            Assert.True(frm.dgvSummen.Visible)
            Assert.Equal(CSng(dtPot.Rows(0)(2)) + CSng(dtPot.Rows(1)(2)), CSng(frm.dgvSummen.Rows(0).Cells("WirtPot_MpsHoch").Value), 3)
            ' each visible column of the views with hidden columns comes into view: the thumb dragged to the end, Right from the first cell
            frm.rbTechnisch.Checked = True
            Dim dgv As DataGridView = FormVorkTests.Ansicht(frm.ugrEHTechnisch)
            Dim hsb As HScrollBar = dgv.Controls.OfType(Of HScrollBar)().First()
            dgv.Refresh()
            hsb.Value = hsb.Maximum - hsb.LargeChange + 1
            GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(hsb, {New ScrollEventArgs(ScrollEventType.ThumbPosition, hsb.Value)})
            LetzteSpalteGezeigt(dgv)
            frm.rbWirtschaft.Checked = True
            dgv = FormVorkTests.Ansicht(frm.ugrEHWirtschaft)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            For i As Integer = 1 To dgv.Columns.Count
                GetType(DataGridView).GetMethod("ProcessDataGridViewKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dgv, {New KeyEventArgs(Keys.Right)})
            Next
            Assert.Equal(LetzteSpalteGezeigt(dgv).Index, dgv.CurrentCell.ColumnIndex)
            frm.btnExcelEPA.PerformClick()
            Using datei As New FileStream(Path.Combine(clsDbEPA.strEXCELExportPath, "EPA_Serie" & intSerie & ".xls"), FileMode.Open)
                Dim blatt As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(datei).GetSheetAt(0)
                Assert.Equal(2, blatt.LastRowNum)
            End Using
        End Using
    End Sub

    ''' <summary>An object whose forwarding productivity is missing or negative (a small mean BHD): its sums are saved, its forwarding cost 0.</summary>
    <Theory>
    <InlineData("NULL")>
    <InlineData("-2.0")>
    Public Sub ObjektSummen_ProduktivitaetFehltOderNegativ_RueckekostenNull(ByVal strProduktivitaet As String)
        TestDb.Frisch()
        Dim strQuelle As String = "SELECT ? AS IDSerie, 1001 AS IDObjekt, 1 AS IDTypVariante, 20.0 AS SummevonTechPot_DH_NH_nachEV_ha, " &
            "0.0 AS SummevonTechPot_DH_LH_nachEV_ha, 0.0 AS SummevonTechPot_NDH_NH_nachEV_ha, 0.0 AS SummevonTechPot_NDH_LH_nachEV_ha, " &
            "25.0 AS MittelwertvonmBHDBereich, 7.0 AS MinvonZopfdurchmesser_cm, " & strProduktivitaet & " AS ProduktivitaetRueckTrag, " &
            "0.0 AS FIRSTvonBereitstellungRueckSeil, 5.0 AS FIRSTvonBereitstellungHack, 10.0 AS FIRSTvonBereitstellungTransport, 40.0 AS SummevonTechPot_Gesamt_nachEV"
        ChainHieb.OhneMsgBox(Sub() clsDbEPA.InsertEHResObjektsumme(1, strQuelle, 90, 60, 40, 20))
        Dim row As DataRow = Zeilen("SELECT BereitstellungRueckTrag, BereitstellungGesamt, WirtPot_MpsHoch FROM EHResObjektSummen WHERE IDSerie = ?", 1).Rows(0)
        Assert.Equal(0.0, CDbl(row(0)))
        Assert.Equal(15.0, CDbl(row(1)))
        Assert.Equal(40.0, CDbl(row(2)))
    End Sub

End Class
