Public Class FormStammEPATests

    Private Shared Function Tabelle(ByVal frm As formStammEPA) As DataTable
        Return CType(CType(frm.dgvEHDef.DataSource, BindingSource).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub EachTable_ShowsItsRowsWithLookupsByName()
        TestDb.Frisch()
        Using frm As New formStammEPA
            frm.Show()
            For Each opt As RadioButton In {frm.optEHDefHiebskennung, frm.optEHDefBehandlungseinheit, frm.optEHDefBHT,
                                            frm.optEHDefFoA98, frm.optEHDefAltersindex, frm.optEHDefAltersindexzuBHT}
                opt.Checked = True
                Assert.True(Tabelle(frm).Rows.Count > 0, opt.Name)
            Next
            frm.optEHDefHiebskennung.Checked = True
            Dim colBHE As DataGridViewComboBoxColumn = CType(frm.dgvEHDef.Columns("colbxBHE"), DataGridViewComboBoxColumn)
            Assert.Equal("BHENamelang", colBHE.DisplayMember)
            Assert.Equal("Behandlungseinheit Fichte", frm.dgvEHDef.Rows(0).Cells("colbxBHE").FormattedValue.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesAddedChangedAndDeletedRows()
        TestDb.Frisch()
        Using frm As New formStammEPA
            frm.Show()
            frm.optEHDefHiebskennung.Checked = True
            Dim dt As DataTable = Tabelle(frm)
            Dim intAnzahl As Integer = dt.Rows.Count
            Dim rowNeu As DataRow = dt.NewRow()
            rowNeu("IDHiebskennung") = 900 : rowNeu("Hiebskennung") = "4711"
            rowNeu("BHEID") = dt.Rows(0)("BHEID") : rowNeu("BHTID") = dt.Rows(0)("BHTID") : rowNeu("FoA98ID") = dt.Rows(0)("FoA98ID")
            dt.Rows.Add(rowNeu)
            Dim objGeaendert As Object = dt.Rows(0)("IDHiebskennung")
            dt.Rows(0)("Hiebskennung") = "815"
            Dim objGeloescht As Object = dt.Rows(1)("IDHiebskennung")
            dt.Rows(1).Delete()
            frm.btnSpeichern.PerformClick()

            Dim dtDb As DataTable = clsDataEPA.GetDefHiebKennung()
            Assert.Equal("4711", dtDb.Rows.Find(900)("Hiebskennung").ToString())
            Assert.Equal("815", dtDb.Rows.Find(objGeaendert)("Hiebskennung").ToString())
            Assert.Null(dtDb.Rows.Find(objGeloescht))
            Assert.Equal(intAnzahl, dtDb.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Zurueck_WithoutEdits_ClosesAndEnablesTheMenu()
        TestDb.Frisch()
        Global.EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled = False
        Dim frm As New formStammEPA
        frm.Show()
        frm.btnZurueck.PerformClick()
        Assert.True(frm.IsDisposed)
        Assert.True(Global.EPA.My.MyProject.Forms.form1HE.StammdatenToolStripMenuItem.Enabled)
    End Sub

End Class
