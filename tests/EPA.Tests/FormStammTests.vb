Imports Infragistics.Win.UltraWinGrid
Imports System.Data.Common
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' formstamm's jobs on a fresh database, driven through the form's own handlers as its buttons
''' and grids call them; the rows are then looked up in the database.
''' </summary>
Public Class FormStammTests

    ''' <summary>formstamm on a fresh database (changed first by the statements given), at a tab.</summary>
    Friend Shared Function Oeffnen(ByVal intTab As Integer, ByVal ParamArray strSqls() As String) As formstamm
        TestDb.Frisch()
        For Each strSql As String In strSqls
            TestDb.Befehl(clsDbEPA.DBConnection1, strSql).ExecuteNonQuery()
        Next
        Dim frm As New formstamm
        frm.Show()
        frm.tbctrlstamm.SelectedIndex = intTab
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Rufe(ByVal frm As formstamm, ByVal strName As String, ParamArray args() As Object) As Object
        Dim mi As MethodInfo = GetType(formstamm).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance)
        If args.Length = 0 AndAlso mi.GetParameters().Length = 2 Then args = New Object() {frm, EventArgs.Empty}
        Return mi.Invoke(frm, args)
    End Function

    Private Shared Function Tabelle(ByVal frm As formstamm, ByVal strName As String) As DataTable
        Dim ds As DataSet = GetType(formstamm).GetField("dsStamm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
        Return ds.Tables(strName)
    End Function

    ''' <summary>Text typed into a control letter by letter, as the keyboard sends it (WM_CHAR).</summary>
    Private Shared Sub Tippen(ByVal ctl As Control, ByVal strText As String)
        For Each c As Char In strText
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {Message.Create(ctl.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>Neu on the grades tab, species and quality chosen in the entry combos.</summary>
    Private Shared Sub NeueGuete(ByVal frm As formstamm, ByVal intBA As Integer, ByVal intQual As Integer)
        Rufe(frm, "btnNewtbpgbasgut_Click")
        frm.ucbgutban.Value = intBA
        frm.ucbgutQualn.Value = intQual
        Rufe(frm, "ucbgutQualn_AfterCloseUp")
    End Sub

    Private Shared Function Anzahl(ByVal strSql As String, ParamArray werte() As Object) As Integer
        Return CInt(TestDb.Befehl(clsDbEPA.DBConnection1, strSql, werte).ExecuteScalar())
    End Function

    <Fact>
    Public Sub Sortimente_SaveChecksIL_DeleteRefusedWhilePricesExist()
        Dim frm As formstamm = Oeffnen(2)
        Try
            Rufe(frm, "btnnewtbpgbassort_Click")
            Dim intID As Integer = CInt(frm.txtsortiid.Text)
            frm.txtSorti.Text = "IL Test"
            frm.ucbBASort.Value = 1
            frm.ucbHKSSort.Value = 2
            Rufe(frm, "ucbHKSSort_AfterCloseUp")
            frm.ucbgutvIL.Value = 5
            ' industrial wood needs B, K or W: the save is refused and the reason shown
            Rufe(frm, "btnsavetbpgbassort_Click")
            Assert.Contains("Keine IL-Angabe", frm.rtbError.Text)
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor4Sortimente WHERE IDSortiment = ?", intID))

            frm.cbB.Checked = True
            frm.ucbeLMin.Value = 8
            Rufe(frm, "btnsavetbpgbassort_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor4Sortimente WHERE IDSortiment = ? AND Baumfallende <> 0", intID))

            ' a WZ price on the assortment blocks its deletion
            TestDb.Befehl(clsDbEPA.DBConnection1, "INSERT INTO Vor5Holzpreise (IDPreis, IDSortiment, INAKT, WZUsed, WZPreisKZ) VALUES (999, ?, 0, 0, -1)", intID).ExecuteNonQuery()
            Assert.True(Rufe(frm, "proofgutex", intID))
            TestDb.Befehl(clsDbEPA.DBConnection1, "DELETE FROM Vor5Holzpreise WHERE IDPreis = 999").ExecuteNonQuery()
            Rufe(frm, "btndeltbpgbassort_Click")
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor4Sortimente WHERE IDSortiment = ?", intID))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Forstaemter_RowSavedAtOnce()
        Dim frm As formstamm = Oeffnen(0)
        Try
            Dim dr As DataRow = Tabelle(frm, "Def1Forstamt").NewRow
            dr("IDHerkunft") = 2 : dr("IDStaat") = 1 : dr("IDBL") = 1 : dr("IDForstamt") = 2 : dr("ForstamtName") = "Forstamt 2"
            Tabelle(frm, "Def1Forstamt").Rows.Add(dr)
            Rufe(frm, "ugrForst_AfterRowUpdate", frm.ugrForst, Nothing)
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Def1Forstamt WHERE IDHerkunft = 2 AND ForstamtName = 'Forstamt 2'"))
            Tabelle(frm, "Def1Forstbetrieb").Rows.Add(2, 1, "Forstbetrieb 2")
            Rufe(frm, "ugrForst_AfterRowUpdate", frm.ugrForst, Nothing)
            ' the start knows the default office, which the grid keeps from being deleted
            Assert.Equal(1, Lib_BELDETEC.intpbIDFHerkunft)
            dr.Delete()
            Rufe(frm, "ugrForst_AfterRowsDeleted")
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Def1Forstamt WHERE IDHerkunft = 2"))
            ' its Forstbetriebe go along, so the next office 2 starts without them
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Def1Forstbetrieb WHERE IDHerkunft = 2"))
            frm.ugrForst.PerformAction(UltraGridAction.AppendRow)
            Assert.Equal(2, CInt(frm.ugrForst.ActiveRow.Cells("IDHerkunft").Value))
            Assert.Equal(0, frm.ugrForst.ActiveRow.ChildBands("ForstamtBetrieb").Rows.Count)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Forstaemter_DefaultOfficeAmongSelectedRowsKeepsAll()
        Dim frm As formstamm = Oeffnen(0, "INSERT INTO Def1Forstamt (IDHerkunft, IDStaat, IDBL, IDForstamt, ForstamtName) VALUES (2, 1, 1, 2, 'Forstamt 2')")
        Try
            ' the default office selected first, office 2 after it: Delete is refused for both
            frm.ugrForst.Rows(0).Selected = True
            frm.ugrForst.Rows(1).Selected = True
            Assert.Equal(1, ChainHieb.OhneMsgBox(Sub() FormVorkTests.Taste(frm.ugrForst, Keys.Delete), "Initialisierungs-Forstamt"))
            Assert.Equal(2, Anzahl("SELECT COUNT(*) FROM Def1Forstamt WHERE IDHerkunft IN (1, 2)"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Holzpreise_DeletedPriceTakesItsClassPricesAndSurcharges()
        ' the last price gets a class price and a surcharge
        Dim frm As formstamm = Oeffnen(3, "INSERT INTO Vor5KLPreise VALUES (4, 1, 50)", "INSERT INTO Vor5ZuAbschlag VALUES (4, 3, -5)")
        Try
            Tabelle(frm, "Vor5Holzpreise").Select("IDPreis = 4")(0).Delete()
            Rufe(frm, "ugrPreise_AfterRowsDeleted")
            For Each strTabelle As String In {"Vor5Holzpreise", "Vor5KLPreise", "Vor5ZuAbschlag"}
                Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM " & strTabelle & " WHERE IDPreis = 4"))
            Next
            ' the next new price takes number 4 again and shows none of them
            frm.ugrPreise.PerformAction(UltraGridAction.AppendRow)
            Assert.Equal(4, CInt(frm.ugrPreise.ActiveRow.Cells("IDPreis").Value))
            Assert.Equal(0, frm.ugrPreise.ActiveRow.ChildBands("PreisKL").Rows.Count)
            Assert.Equal(0, frm.ugrPreise.ActiveRow.ChildBands("PreisZuAb").Rows.Count)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Holzpreise_NewPriceSavedWithTheSortimentEntered()
        Dim frm As formstamm = Oeffnen(3)
        Try
            frm.ugrPreise.PerformAction(UltraGridAction.AppendRow)
            frm.ugrPreise.ActiveRow.Cells("Sortiment").Value = "Buche Stammholz"
            ' the ID of the Sortiment (as the Sortimente tab shows it) typed into its column
            FormVorkTests.Tippen(frm.ugrPreise, frm.ugrPreise.Rows.Count - 1, "IDSortiment", "5")
            frm.ugrPreise.ActiveRow = frm.ugrPreise.Rows(0)
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor5Holzpreise WHERE IDPreis = 5 AND IDSortiment = 5"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Sortimente_LotWithoutNextGradeChangedAndSaved()
        Dim frm As formstamm = Oeffnen(2, "UPDATE Vor4Sortimente SET NaechstAbschnittGute = NULL WHERE IDSortiment = 1")
        Try
            frm.ucbSorti.Value = 1
            Rufe(frm, "ucbSorti_AfterCloseUp")
            frm.ucbeLMax.Value = 18
            ChainHieb.OhneMsgBox(Sub() Rufe(frm, "btnsavetbpgbassort_Click"))
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor4Sortimente WHERE IDSortiment = 1 AND LaengeMax_m = 18 AND NaechstAbschnittGute IS NULL"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Sortimente_MainGroupListClosedWithoutRow_CmGroupChosenTwice()
        Dim frm As formstamm = Oeffnen(2)
        Try
            Rufe(frm, "btnnewtbpgbassort_Click")
            frm.ucbBASort.Value = 1
            Rufe(frm, "ucbBASort_AfterCloseUp")
            ' the main group's list closed with no row chosen
            Rufe(frm, "ucbHKSSort_AfterCloseUp")
            ' IL kurz, whose surcharge is in cm, chosen twice: no minimum in cm
            For i As Integer = 1 To 2
                frm.ucbHKSSort.Value = 3
                Rufe(frm, "ucbHKSSort_AfterCloseUp")
                Assert.False(frm.uneLZugMincm.Visible)
            Next
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Gueten_BrowseNewGradeWithILAndCollectives_EditAndDelete()
        Dim frm As formstamm = Oeffnen(1)
        Try
            Const strStamm As String = "SELECT COUNT(*) FROM Vor3GueteStamm WHERE IDHerkunft = 0 AND IDBa = 1 AND IDGQual = 1 AND IDBHD = 40"
            ' browsing shows the collectives of the first grade's diameter class
            Assert.Equal(999, CInt(frm.ucbGutBHD.Value))
            Assert.Equal(70, CInt(frm.ucbePr1.Value))
            Assert.Equal(2, CInt(frm.ucbgut11.Value))

            Rufe(frm, "btnNewtbpgbasgut_Click")
            Assert.True(frm.ucbgutban.Visible And frm.btnIL.Visible And Not frm.grpTeilkoll.Enabled)
            frm.ucbgutban.Value = 1
            frm.ucbgutQualn.Value = 1
            Rufe(frm, "ucbgutQualn_AfterCloseUp")
            frm.uneBHD.Value = 40
            frm.ucbePr1.Value = 60 : frm.ucbgut11.Value = 2 : frm.ucbelang11.Value = 4
            frm.ucbePr2.Value = 40 : frm.ucbgut21.Value = 3
            ' the shares may add up to exactly 100 %
            Assert.True(Rufe(frm, "proofsumteilkoll"))
            Rufe(frm, "btnIL_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor3GueteQualBA WHERE IDHerkunft = 0 AND IDBa = 1 AND IDGQual = 1"))
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor3GueteBHD WHERE IDHerkunft = 0 AND IDBa = 1 AND IDGQual = 1 AND IDBHD = 40"))
            Assert.Equal(1, Anzahl(strStamm & " AND IDGueteKoll = 1 AND GueteID1 = 2 AND Laenge1_m = 4 AND StammAnt_PZ = 60"))
            ' the grid and the selection combos follow the new grade
            Assert.Equal(40, CInt(frm.ucbGutBHD.Value))
            Assert.Equal(60, CInt(frm.ucbePr1.Value))

            ' an IL share of the new grade, saved on leaving the row; 100 % is allowed
            frm.ugrGutIL.PerformAction(UltraGridAction.AppendRow)
            frm.ugrGutIL.ActiveRow.Cells("IDGuete").Value = 5
            frm.ugrGutIL.ActiveRow.Cells("StammAnt_pz").Value = 100
            Rufe(frm, "proofIL")
            Assert.Null(GetType(formstamm).GetField("cbadcell", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
            frm.ugrGutIL.ActiveRow = Nothing
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor3GueteIL WHERE IDBa = 1 AND IDGQual = 1 AND IDGuete = 5 AND StammAnt_pz = 100"))
            Rufe(frm, "btnSavetbpgbasgut_Click")

            ' editing: a share of 0 deletes its collective
            Rufe(frm, "btnworktbpgBasGtu_Click")
            frm.ucbePr2.Value = 0
            Rufe(frm, "btnSavetbpgbasgut_Click")
            Assert.Equal(1, Anzahl(strStamm))

            Rufe(frm, "btnDeltbpgbasgut_Click")
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor3GueteQualBA WHERE IDHerkunft = 0 AND IDBa = 1 AND IDGQual = 1"))
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor3GueteIL WHERE IDBa = 1 AND IDGQual = 1"))
            Assert.Equal(0, Anzahl(strStamm))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Gueten_NewGradeRefused_RetryKeepsSpeciesAndQuality()
        Dim frm As formstamm = Oeffnen(1)
        Try
            ' Tanne/schlecht, collective 2 without its first grade: refused, while the grid shows Fichte/normal
            NeueGuete(frm, 2, 4)
            frm.ucbePr2.Value = 30
            ChainHieb.OhneMsgBox(Sub() Rufe(frm, "btnIL_Click"), "Bitte geben Sie eine Güteklasse ein")
            Assert.Equal(2, CInt(frm.ucbgutban.Value))
            Assert.Equal(4, CInt(frm.ucbgutQualn.Value))
            frm.ucbgut21.Value = 3
            Rufe(frm, "btnIL_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor3GueteStamm WHERE IDBa = 2 AND IDGQual = 4 AND IDBHD = 999 AND IDGueteKoll = 2 AND GueteID1 = 3"))
            Assert.Equal(2, Anzahl("SELECT COUNT(*) FROM Vor3GueteStamm WHERE IDBa = 1 AND IDGQual = 3 AND IDBHD = 999"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Gueten_GradeTypedIntoNewGrade_Saved()
        Dim frm As formstamm = Oeffnen(1)
        Try
            ' Güte 2 of collective 1 showed C (Fichte/normal); the new grade empties it, C typed in again is stored
            NeueGuete(frm, 2, 4)
            frm.ucbePr1.Value = 100
            Tippen(frm.ucbgut12, "C")
            Rufe(frm, "btnIL_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor3GueteStamm WHERE IDBa = 2 AND IDGQual = 4 AND IDGueteKoll = 1 AND GueteID2 = 3"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Arbeitsverfahren_NewProcedure_TeilarbeitNewSaveDelete()
        Dim frm As formstamm = Oeffnen(4)
        Try
            ' a new procedure of the default office, written on leaving its row
            frm.ugrVerf.PerformAction(UltraGridAction.AppendRow)
            frm.ugrVerf.ActiveRow.Cells("Verfahrensname").Value = "Harvester"
            frm.ugrVerf.ActiveRow = frm.ugrVerf.Rows(0)
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor6Verfahren WHERE IDHerkunft = 1 AND IDVerfahren = 2 AND Verfahrensname = 'Harvester'"))

            ' chosen, it has no work steps yet: the first new one is number 1
            frm.ugrVerf.ActiveRow = frm.ugrVerf.Rows(1)
            Rufe(frm, "ugrVerf_AfterSelectChange", frm.ugrVerf, Nothing)
            Assert.Equal("1", frm.lblArbID.Text)
            Rufe(frm, "btnSavetbpgArbeit_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor6Teilarbeit WHERE IDHerkunft = 1 AND IDVerfahren = 2 AND IDTeilarbeit = 1"))
            frm.ugrTA.ActiveRow = frm.ugrTA.Rows(0)
            Rufe(frm, "btnDeltbpgArbeit_Click")
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor6Teilarbeit WHERE IDVerfahren = 2"))

            ' the procedure deleted in the grid (which writes the procedure only) takes its work steps along
            Rufe(frm, "btnSavetbpgArbeit_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor6Teilarbeit WHERE IDVerfahren = 2"))
            Tabelle(frm, "Vor6Verfahren").Select("IDVerfahren = 2")(0).Delete()
            Rufe(frm, "ugrVerf_AfterRowsDeleted")
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor6Verfahren WHERE IDVerfahren = 2"))
            Assert.Equal(0, Anzahl("SELECT COUNT(*) FROM Vor6Teilarbeit WHERE IDVerfahren = 2"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Arbeitsverfahren_StepSavedUnchangedKeepsItsTimeTariff()
        Dim frm As formstamm = Oeffnen(4, "INSERT INTO Def1TarifZeit VALUES (3, '2024-01-01', 'Fällen Schwachholz', 0, 1, 1, NULL, 1)",
                                       "UPDATE Vor6Teilarbeit SET ZeitTarifID = 3 WHERE IDTeilarbeit = 1")
        Try
            ' felling shows its own tariff, not the first one of its kind, and keeps it
            Assert.Equal("Fällen Schwachholz", frm.ucbLZ.Text)
            Rufe(frm, "btnSavetbpgArbeit_Click")
            Assert.Equal(1, Anzahl("SELECT COUNT(*) FROM Vor6Teilarbeit WHERE IDVerfahren = 1 AND IDTeilarbeit = 1 AND ZeitTarifID = 3"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Arbeitsverfahren_HourlyWagePickedIsStoredAsTheWage()
        Dim frm As formstamm = Oeffnen(4)
        Try
            frm.ucbLohn.ActiveRow = frm.ucbLohn.Rows(1)
            Rufe(frm, "btnSavetbpgArbeit_Click")
            Assert.Equal(19.5F, CSng(TestDb.Befehl(clsDbEPA.DBConnection1, "SELECT ZeitESTLohn_EURh FROM Vor6Teilarbeit WHERE IDVerfahren = 1 AND IDTeilarbeit = 1").ExecuteScalar()))
            Rufe(frm, "fillTA")
            Assert.Equal(19.5F, CSng(frm.ucbLohn.Text))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Arbeitsverfahren_DiameterLimitStored()
        Dim frm As formstamm = Oeffnen(4)
        Try
            ' the class combo emptied under limit type 3, then limit "BHD bis" 30 cm
            frm.ucbBegr.Value = 3
            frm.ucbHKSB.Value = Nothing
            frm.ucbBegr.Value = 1
            frm.nudBHD.Value = 30
            Rufe(frm, "btnSavetbpgArbeit_Click")
            Assert.Equal(30, Anzahl("SELECT Begrenzung FROM Vor6Teilarbeit WHERE IDVerfahren = 1 AND IDTeilarbeit = 1 AND BegrenzungsartID = 1"))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Holzpreise_TabAfterRefusedPriceGoesOn()
        Dim frm As formstamm = Oeffnen(3)
        Try
            ' a new price: text in Preis is held in the cell, corrected, Tab goes on to Skonto
            FormVorkTests.Klicken(frm.ugrPreise, 3)
            FormVorkTests.Taste(frm.ugrPreise, Keys.Down)
            FormVorkTests.Tippen(frm.ugrPreise, 4, "Dpreis", "abc")
            FormVorkTests.Taste(frm.ugrPreise, Keys.Tab)
            Dim dgv As DataGridView = FormVorkTests.Ansicht(frm.ugrPreise)
            Assert.Equal("abc", dgv.EditingControl.Text)
            dgv.EditingControl.Text = "45"
            FormVorkTests.Taste(frm.ugrPreise, Keys.Tab)
            Application.DoEvents()
            Assert.Equal("Skonto_pz", dgv.CurrentCell.OwningColumn.DataPropertyName)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Zurueck_ReenablesMenuItemAndCloses()
        Dim frm As formstamm = Oeffnen(0)
        EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled = False
        Rufe(frm, "btnZurtbctrlStamm_Click")
        Assert.True(EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled)
        Assert.True(frm.IsDisposed)
    End Sub

End Class
