Imports System.Linq
Imports System.Reflection

''' <summary>
''' formVork's jobs on a fresh database, driven through the form's own buttons, combos, grids and
''' handlers as a user would, in the Vorkalkulation mode unless a test names the other one.
''' </summary>
Public Class FormVorkTests

    Private Shared Function Oeffnen(Optional ByVal strModus As String = "Vorkalkulation") As formVork
        TestDb.Frisch()
        Dim frmVork As New formVork
        frmVork.Text = strModus
        frmVork.Show()
        Return frmVork
    End Function

    ''' <summary>Runs one of the form's private handlers or methods.</summary>
    Private Shared Function Rufe(ByVal frmVork As formVork, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Return GetType(formVork).GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmVork, args)
    End Function

    ''' <summary>The Excel file a grid was exported to, below the export folder (with or without MONO_IOMAP).</summary>
    Private Shared Function Exportiert(ByVal strDatei As String) As Boolean
        Return IO.Directory.GetFiles(IO.Path.GetDirectoryName(clsDbEPA.strEXCELExportPath), "*" & strDatei, IO.SearchOption.AllDirectories).Length > 0
    End Function

    ''' <summary>The view of a grid's first band, focused as by a click into it.</summary>
    Friend Shared Function Ansicht(ByVal ugr As Windows.Forms.Control) As Windows.Forms.DataGridView
        Dim dgv As Windows.Forms.DataGridView = ugr.Controls.OfType(Of Windows.Forms.DataGridView)().First(Function(c) c.Dock = Windows.Forms.DockStyle.Fill)
        dgv.Focus()
        Return dgv
    End Function

    ''' <summary>A click into a row of a grid: its first visible cell becomes the current one.</summary>
    Friend Shared Sub Klicken(ByVal ugr As Windows.Forms.Control, ByVal intZeile As Integer)
        Dim dgv As Windows.Forms.DataGridView = Ansicht(ugr)
        dgv.CurrentCell = dgv.Rows(intZeile).Cells.Cast(Of Windows.Forms.DataGridViewCell)().First(Function(c) c.Visible)
    End Sub

    ''' <summary>A key pressed in a grid (Down in a grid without rows gives its add row, where the grid allows one);
    ''' a key the grid takes as no command goes on as a dialog key (Tab).</summary>
    Friend Shared Sub Taste(ByVal ugr As Windows.Forms.Control, ByVal taste As Windows.Forms.Keys)
        Dim dgv As Windows.Forms.DataGridView = Ansicht(ugr)
        If Not CBool(dgv.GetType().GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, New Object() {New Windows.Forms.Message, taste})) Then
            dgv.GetType().GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, New Object() {taste})
        End If
    End Sub

    ''' <summary>Text typed into a cell of a grid, still being edited.</summary>
    Friend Shared Sub Tippen(ByVal ugr As Windows.Forms.Control, ByVal intZeile As Integer, ByVal strSpalte As String, ByVal strText As String)
        Dim dgv As Windows.Forms.DataGridView = Ansicht(ugr)
        dgv.CurrentCell = dgv.Rows(intZeile).Cells.Cast(Of Windows.Forms.DataGridViewCell)().First(Function(c) c.OwningColumn.DataPropertyName = strSpalte)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = strText
    End Sub

    ''' <summary>A new harvest as the user makes it: office and estate, Neu, a name, anlegen.</summary>
    Private Shared Function NeuerHieb(ByVal frmVork As formVork, ByVal strHieb As String) As Integer
        frmVork.ucbAdr.Value = 1
        frmVork.ucbFB.Value = 1
        frmVork.btnNewVork.PerformClick()
        frmVork.uceHieb.Value = strHieb
        frmVork.btnworkVork.PerformClick()
        Return CInt(frmVork.ucbHiebID.Value)
    End Function

    <Fact>
    Public Sub NeuerHieb_AnlegenUndHiebsinfoSpeichern()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen()
                Dim intHieb As Integer = NeuerHieb(frmVork, "Testhieb")
                Assert.Equal("Testhieb", ChainHieb.Wert("SELECT Hieb FROM M1HiebID WHERE IDHieb = " & intHieb))
                Assert.True(frmVork.tbctrlVork.Enabled)
                Assert.False(frmVork.pnlAdr.Enabled)
                ' an estimate (the default survey) has no sample fields
                Assert.Equal(3, CInt(frmVork.ucbErh.Value))
                Assert.False(frmVork.uceAnzahl.Visible)

                ' a sample survey shows its form, count and the size the form asks for
                frmVork.ucbErh.Value = 2
                Assert.True(frmVork.ucbForm.Visible)
                frmVork.ucbForm.Text = "Probefläche"
                Assert.True(frmVork.ucbFlaeche.Visible)
                Assert.False(frmVork.ucbRadius.Visible)
                frmVork.ucbForm.Text = "Probekreis"
                Assert.True(frmVork.ucbRadius.Visible)
                Assert.False(frmVork.ucbFlaeche.Visible)
                frmVork.ucbForm.Text = "Probefläche"
                frmVork.uceAnzahl.Value = 5
                frmVork.ucbFlaeche.Value = 200
                frmVork.nudHbsfl.Value = 2.5D
                frmVork.txtRevier.Text = "Revier 7"
                ' energy wood: the grid shows with the flag, and a row typed in is stored at once
                frmVork.cbEnergie.CheckState = Windows.Forms.CheckState.Checked
                Assert.True(frmVork.ugrEnergie.Visible)
                Taste(frmVork.ugrEnergie, Windows.Forms.Keys.Down)
                frmVork.ugrEnergie.ActiveRow.Cells("IDBaGr").Value = 1
                frmVork.ugrEnergie.ActiveRow.Cells("DerbholzNutz_pz").Value = 40
                frmVork.ugrEnergie.ActiveRow = Nothing
                Assert.Equal(40, CInt(ChainHieb.Wert("SELECT DerbholzNutz_pz FROM M4EnergieholzNutzung WHERE IDHieb = " & intHieb & " AND IDBaGr = 1")))
                frmVork.btnSavetbpgVorkInfo.PerformClick()
                Assert.Equal("Revier 7", ChainHieb.Wert("SELECT Revier FROM M1HiebID WHERE IDHieb = " & intHieb))
                Assert.Equal(5, CInt(ChainHieb.Wert("SELECT M2_AnzProbe FROM M1HiebID WHERE IDHieb = " & intHieb)))
                Assert.Equal(200, CDbl(ChainHieb.Wert("SELECT M2_Groesse FROM M1HiebID WHERE IDHieb = " & intHieb)))
                ' the calculation takes the sample plots as areas
                Dim hieb As New clsGlobal.stcHieb With {.HiebID = intHieb}
                clsDbEPA.ReadM1HiebID(hieb)
                Assert.False(hieb.RadiusOrFlaeche)
                Assert.Equal(2.5, CDbl(ChainHieb.Wert("SELECT Hiebsflaeche_ha FROM M1HiebID WHERE IDHieb = " & intHieb)))
                Assert.True(CBool(ChainHieb.Wert("SELECT M4_EnergieHolzFlag FROM M1HiebID WHERE IDHieb = " & intHieb)))

                ' any other survey hides the sample fields and clears them
                frmVork.ucbErh.Value = 1
                Assert.False(frmVork.ucbForm.Visible)
                Assert.False(frmVork.uceAnzahl.Visible)
                Assert.Equal(0, CInt(frmVork.uceAnzahl.Value))
                frmVork.btnSavetbpgVorkInfo.PerformClick()
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT M2_ErhebungsArtID FROM M1HiebID WHERE IDHieb = " & intHieb)))
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT M2_AnzProbe FROM M1HiebID WHERE IDHieb = " & intHieb)))
            End Using
        End Sub)
    End Sub

    ''' <summary>A harvest surveyed in full (Vollerhebung), saved, on the BHD tab.</summary>
    Private Shared Function HiebAufBHD(ByVal frmVork As formVork) As Integer
        Dim intHieb As Integer = NeuerHieb(frmVork, "Testhieb")
        frmVork.ucbErh.Value = 1
        frmVork.btnSavetbpgVorkInfo.PerformClick()
        frmVork.tbctrlVork.SelectedIndex = 1
        Return intHieb
    End Function

    ''' <summary>A new species-collective as the user enters it on the BHD tab (with a mean BHD other
    ''' than the preset one where given), saved.</summary>
    Private Shared Sub NeuesKollektiv(ByVal frmVork As formVork, ByVal intBa As Integer, ByVal intKoll As Integer, ByVal intHoeheart As Integer, Optional ByVal intmBHD As Integer = 0)
        frmVork.btnNewtbpgBHD.PerformClick()
        frmVork.ucbBA.Value = intBa
        Rufe(frmVork, "ucbBA_AfterCloseUp", frmVork.ucbBA, EventArgs.Empty)
        frmVork.ucbKoll.Value = intKoll
        Rufe(frmVork, "ucbkoll_Leave", frmVork.ucbKoll, EventArgs.Empty)
        frmVork.ucbHoeheart.Value = intHoeheart
        frmVork.nudMHoehe.Value = 20
        If intmBHD > 0 Then
            frmVork.nudmBHD.Value = intmBHD
            Rufe(frmVork, "nudmBHD_Leave", frmVork.nudmBHD, EventArgs.Empty)
        End If
        frmVork.btnSavetbpgBHD.PerformClick()
    End Sub

    <Fact>
    Public Sub BHD_KollektiveAnlegenStufenHoehenUndAuswahl()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen()
                Dim intHieb As Integer = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 1)
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT HoehenArtID FROM M2BaKollInfo WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDKollektiv = 1")))
                Assert.Equal("Fichte", frmVork.lblBaumart.Text)
                Assert.Equal("Höhen :", frmVork.ugrHoehe.Text)
                Assert.True(frmVork.ugrBHDVert.Visible)

                ' BHD steps 10 to 20 by 5 for the collective shown
                frmVork.ucbeBHDvon.Value = 10
                frmVork.ucbeBHDbis.Value = 20
                frmVork.ucbeStufenbr.Value = 5
                frmVork.btnAnlegen.PerformClick()
                Assert.Equal(3, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2BHD WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDKollektiv = 1")))
                ' a count typed into the last step, Enter: the add row below it, which a click on the first
                ' step leaves unsaved
                Tippen(frmVork.ugrBHDVert, 2, "Anzahl", "7")
                Taste(frmVork.ugrBHDVert, Windows.Forms.Keys.Enter)
                Klicken(frmVork.ugrBHDVert, 0)
                Assert.Equal(3, frmVork.ugrBHDVert.Rows.Count)
                Assert.Equal(7, CInt(ChainHieb.Wert("SELECT Anzahl FROM M2BHD WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND BHD_cmmR = 20")))
                frmVork.btnExceltbpgvorkBHD.PerformClick()
                Assert.True(Exportiert("BHDVerteilung.xls"))

                ' a height typed into the height grid is numbered and stored at once
                Taste(frmVork.ugrHoehe, Windows.Forms.Keys.Down)
                Tippen(frmVork.ugrHoehe, 0, "BHD_cmmR", "15")
                Tippen(frmVork.ugrHoehe, 0, "Hoehe_m", "17.5")
                frmVork.ugrHoehe.ActiveRow = Nothing
                Assert.Equal(17.5, CDbl(ChainHieb.Wert("SELECT Hoehe_m FROM M2Hoehe WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDKollektiv = 1 AND IDBHD = 1")))

                ' a second collective with mean height only: the height grid hides, the grids show its rows alone
                NeuesKollektiv(frmVork, 6, 1, 3)
                Assert.False(frmVork.ugrHoehe.Visible)
                Assert.Equal(0, frmVork.ugrBHDVert.Rows.Count)

                ' choosing the first row again fills the fields from it
                Klicken(frmVork.ugrBHDuH, 0)
                Assert.Equal(1, CInt(frmVork.ucbBA.Value))
                Assert.Equal(1, CInt(frmVork.ucbHoeheart.Value))
                Assert.Equal(3, frmVork.ugrBHDVert.Rows.Count)
                Assert.True(frmVork.ugrHoehe.Visible)

                ' deleting its only collective deletes the species of the harvest too, the database its steps
                ' and heights; the next one is shown
                frmVork.btnDelBaKolltbpgBHD.PerformClick()
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2BaKollInfo WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2BaInfo WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2BHD WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2Hoehe WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Assert.Equal(6, CInt(frmVork.ucbBA.Value))
                ' loaded anew, the grid shows the species-collective above the bands below it
                Assert.True(Ansicht(frmVork.ugrBHDuH).DisplayedRowCount(False) > 0)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub BHD_KollektivZeigtSeinenNamen()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen()
                HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 2, 3)
                Assert.Equal("Z-Bäume", frmVork.lblKolltext.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_AusVorgabenBearbeitenUndSpeichern()
        ChainHieb.OhneMsgBox(Sub()
            ' a model harvest: the tab change checks the entries and runs no calculation
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)

                frmVork.tbctrlVork.SelectedIndex = 2
                Assert.Equal(1, frmVork.ugrGute.Rows.Count)
                frmVork.ugrGute.ActiveRow = frmVork.ugrGute.Rows(0)
                frmVork.btnworktbpgVorkGut.PerformClick()
                ' the species' default grades: one diameter class 999, stem shares 70 and 30
                Assert.Equal(999, CInt(frmVork.uneBHD.Value))
                Assert.Equal(70, CInt(frmVork.ucbePr1.Value))
                Assert.Equal(30, CInt(frmVork.ucbePr2.Value))
                ' shares typed in instead
                frmVork.ucbePr1.Text = "60"
                frmVork.ucbePr2.Text = "40"
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Equal(3, CInt(ChainHieb.Wert("SELECT IDGQual FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999")))
                Assert.Equal(60, CInt(ChainHieb.Wert("SELECT StammAnt_pz FROM M3GueteStamm WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999 AND IDGueteKoll = 1")))
                Assert.Equal(100, CInt(ChainHieb.Wert("SELECT SUM(StammAnt_pz) FROM M3GueteStamm WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999")))
                frmVork.btnExceltbpgvorkgut.PerformClick()
                Assert.True(Exportiert("Güteansprache.xls"))
                Assert.Equal(100, CInt(ChainHieb.Wert("SELECT SUM(StammAnt_pz) FROM M3GueteIL WHERE IDHieb = " & intHieb & " AND IDBa = 1")))

                ' an IL share changed in the grid is stored at once; the grid lets shares below 100 % pass
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ugrGutIL.ActiveRow = frmVork.ugrGutIL.Rows(0)
                frmVork.ugrGutIL.ActiveRow.Cells("StammAnt_pz").Value = 60
                frmVork.ugrGutIL.ActiveRow = Nothing
                Assert.Equal(80, CInt(ChainHieb.Wert("SELECT SUM(StammAnt_pz) FROM M3GueteIL WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Rufe(frmVork, "proofIL")
                Assert.Null(GetType(formVork).GetField("cbadcell", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmVork))

                ' a second diameter class: saved only once the IL shares make 100 %, and deleted again
                frmVork.btnnewBHD.PerformClick()
                frmVork.uneBHD.Value = 30
                Rufe(frmVork, "uneBHD_Leave", frmVork.uneBHD, EventArgs.Empty)
                frmVork.ucbePr1.Value = 100
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Contains("Industrieholz-Anteile ergeben nicht 100 %", frmVork.rtbError.Text)
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                frmVork.ugrGutIL.ActiveRow = frmVork.ugrGutIL.Rows(1)
                frmVork.ugrGutIL.ActiveRow.Cells("StammAnt_pz").Value = 40
                frmVork.ugrGutIL.ActiveRow = Nothing
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Equal(100, CInt(ChainHieb.Wert("SELECT SUM(StammAnt_pz) FROM M3GueteStamm WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 30")))
                frmVork.btnworktbpgVorkGut.PerformClick()
                Dim intKlasse As Integer = CInt(frmVork.lblGBHDshow.Text)
                frmVork.btndelBHD.PerformClick()
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDBa = 1")))
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M3GueteStamm WHERE IDHieb = " & intHieb & " AND IDBHD = " & intKlasse)))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_EditierenAbbrechenBeimTabwechsel()
        Using frmVork As formVork = Oeffnen("Modelldefinition")
            ChainHieb.OhneMsgBox(Sub()
                HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)
                frmVork.tbctrlVork.SelectedIndex = 2
                Rufe(frmVork, "tbpgvorGut_Validated", frmVork.tbpgvorGut, EventArgs.Empty)
                frmVork.btnworktbpgVorkGut.PerformClick()
            End Sub)
            ' leaving the tab while editing: Yes to 'cancel editing' loads the grades anew
            ChainHieb.OhneMsgBox(Sub() frmVork.tbctrlVork.SelectedIndex = 3, "Editiervorgang abbrechen")
            Assert.Equal(1, frmVork.ugrGute.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub BHD_ZurueckNachNeuSchliesstDasFormular()
        Using frmVork As formVork = Oeffnen("Modelldefinition")
            ChainHieb.OhneMsgBox(Sub()
                HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 6, 1, 3)
                frmVork.tbctrlVork.SelectedIndex = 2
                frmVork.tbctrlVork.SelectedIndex = 1
                ' Neu clicked (the button takes the focus): the form is in edit
                frmVork.btnNewtbpgBHD.Focus()
                frmVork.btnNewtbpgBHD.PerformClick()
            End Sub)
            ' Zurück, Yes to 'cancel editing': the collectives are loaded anew and the form closes
            Assert.Equal(1, ChainHieb.OhneMsgBox(Sub() frmVork.btnZurVork.PerformClick(), "Editiervorgang abbrechen"))
            Assert.False(frmVork.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Guete_ZweitesKollektivMitEigenenAngaben()
        ChainHieb.OhneMsgBox(Sub()
            ' an estimate: each collective's BHD range comes from its mean BHD
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = NeuerHieb(frmVork, "Testhieb")
                frmVork.btnSavetbpgVorkInfo.PerformClick()
                frmVork.tbctrlVork.SelectedIndex = 1
                NeuesKollektiv(frmVork, 1, 1, 3)
                NeuesKollektiv(frmVork, 1, 2, 3, 30)
                frmVork.tbctrlVork.SelectedIndex = 2
                Klicken(frmVork.ugrGute, 0)
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.btnSavetbpgvorkgut.PerformClick()

                ' the second one shows its own BHD range and gets the species' default grades
                Klicken(frmVork.ugrGute, 1)
                Dim intVon As Integer = CInt(ChainHieb.Wert("SELECT BHDvon FROM M2BaKollInfo WHERE IDHieb = " & intHieb & " AND IDKollektiv = 2"))
                Assert.Equal(CStr(intVon), frmVork.lblBHDvG.Text)
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Equal(intVon, CInt(ChainHieb.Wert("SELECT M3_BHDMin_cmmR FROM M2BaKollInfo WHERE IDHieb = " & intHieb & " AND IDKollektiv = 2")))
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDKollektiv = 2")))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_BaumartListeGeoeffnetUndGeschlossenAendertNichts()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 6, 1, 3)
                frmVork.tbctrlVork.SelectedIndex = 2
                ' the species list opened and closed again: Buche stays
                frmVork.ucbGutBA.DroppedDown = True
                frmVork.ucbGutBA.DroppedDown = False
                Assert.Equal("Buche", frmVork.ucbGutBA.Text)
                Assert.Equal(6, CInt(frmVork.ugrGute.Rows(0).Cells("IDBa").Value))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_BaumartBetretenHoeheAufBHDGespeichert()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 6, 1, 3)
                ' left in the edit of BHD/Höhe (Yes to "Editiervorgang abbrechen?"), the Güte tab leaves the species box enabled
                frmVork.nudMHoehe.Focus()
                frmVork.tbctrlVork.SelectedIndex = 2
                ' the box entered and left as it was: the mean height changed on BHD/Höhe afterwards is saved
                frmVork.ucbGutBA.Focus()
                frmVork.tbctrlVork.SelectedIndex = 1
                frmVork.nudMHoehe.Value = 26
                frmVork.btnSavetbpgBHD.PerformClick()
                Assert.Equal(26, CInt(ChainHieb.Wert("SELECT mHoehe_m FROM M2BaKollInfo WHERE IDHieb = " & intHieb)))
            End Using
        End Sub, "Editiervorgang")
    End Sub

    ''' <summary>A model harvest with one species-collective (Fichte) whose default grades are saved, on the grades tab.</summary>
    Private Shared Function HiebMitGuete(ByVal frmVork As formVork) As Integer
        Dim intHieb As Integer = HiebAufBHD(frmVork)
        NeuesKollektiv(frmVork, 1, 1, 3)
        frmVork.tbctrlVork.SelectedIndex = 2
        frmVork.ugrGute.ActiveRow = frmVork.ugrGute.Rows(0)
        frmVork.btnworktbpgVorkGut.PerformClick()
        frmVork.btnSavetbpgvorkgut.PerformClick()
        Return intHieb
    End Function

    ''' <summary>The model harvest opened anew in a new form, on the grades tab.</summary>
    Private Shared Function Wiedergeoeffnet(ByVal intHieb As Integer) As formVork
        Dim frmVork As New formVork
        frmVork.Text = "Modelldefinition"
        frmVork.Show()
        frmVork.txtJahr.Text = CStr(ChainHieb.Wert("SELECT Jahr FROM M1HiebID WHERE IDHieb = " & intHieb))
        frmVork.ucbHiebID.Value = intHieb
        Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
        frmVork.btnworkVork.PerformClick()
        frmVork.tbctrlVork.SelectedIndex = 2
        Return frmVork
    End Function

    <Fact>
    Public Sub Guete_KollektivGeklicktZeigtSeineAnteile()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                HiebMitGuete(frmVork)
                ' a second collective with stem shares of its own
                frmVork.tbctrlVork.SelectedIndex = 1
                NeuesKollektiv(frmVork, 1, 2, 3)
                frmVork.tbctrlVork.SelectedIndex = 2
                Klicken(frmVork.ugrGute, 1)
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ucbePr1.Text = "60"
                frmVork.ucbePr2.Text = "40"
                frmVork.btnSavetbpgvorkgut.PerformClick()
                ' the first collective clicked shows its own (the defaults 70 and 30)
                Klicken(frmVork.ugrGute, 0)
                Assert.Equal(70, CInt(frmVork.ucbePr1.Value))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_ZopfUndTransportlaengeNachSpeichernGezeigt()
        ChainHieb.OhneMsgBox(Sub()
            Dim intHieb As Integer
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                intHieb = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)
                NeuesKollektiv(frmVork, 1, 2, 3)
            End Using
            ' the harvest opened anew: the first collective's grades edited, Transportlänge 12 typed beside the
            ' preset Zopf 7, saved; the collective shows both when chosen again
            Using frmVork As formVork = Wiedergeoeffnet(intHieb)
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ucbeTransl.Focus()
                frmVork.ucbeTransl.Text = "12"
                frmVork.btnSavetbpgvorkgut.Focus()
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Klicken(frmVork.ugrGute, 1)
                Klicken(frmVork.ugrGute, 0)
                Assert.Equal("7 12", frmVork.ucbeBHDv.Text & " " & frmVork.ucbeTransl.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_ILAnteilUeber100EinmalAbgelehnt()
        Using frmVork As formVork = Oeffnen("Modelldefinition")
            Dim intHieb As Integer
            ChainHieb.OhneMsgBox(Sub()
                intHieb = HiebMitGuete(frmVork)
                frmVork.btnworktbpgVorkGut.PerformClick()
            End Sub)
            ' IL N 80 raised to 90 beside IL K 20, Enter: said once, and the share stays 80
            Assert.Equal(1, ChainHieb.OhneMsgBox(Sub()
                Tippen(frmVork.ugrGutIL, 0, "StammAnt_pz", "90")
                Taste(frmVork.ugrGutIL, Windows.Forms.Keys.Enter)
            End Sub, "IL-Prozente"))
            Assert.Equal("80", frmVork.ugrGutIL.Rows(0).Cells("StammAnt_pz").Text)
            Assert.Equal(80, CInt(ChainHieb.Wert("SELECT StammAnt_pz FROM M3GueteIL WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDGuete = 5")))
        End Using
    End Sub

    <Fact>
    Public Sub Guete_ILZeileNeuMitPfeilNachUnten()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitGuete(frmVork)
                frmVork.btnworktbpgVorkGut.PerformClick()
                ' IL K deleted, Down on IL N: a new row below, where IL K is entered again
                frmVork.ugrGutIL.Rows(1).Selected = True
                Taste(frmVork.ugrGutIL, Windows.Forms.Keys.Delete)
                Klicken(frmVork.ugrGutIL, 0)
                Taste(frmVork.ugrGutIL, Windows.Forms.Keys.Down)
                Assert.Equal(2, frmVork.ugrGutIL.Rows.Count)
                Tippen(frmVork.ugrGutIL, 1, "IDGuete", "IL K")
                Tippen(frmVork.ugrGutIL, 1, "StammAnt_pz", "20")
                frmVork.ugrGutIL.ActiveRow = Nothing
                Assert.Equal(20, CInt(ChainHieb.Wert("SELECT StammAnt_pz FROM M3GueteIL WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDKollektiv = 1 AND IDGuete = 6")))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_GespeicherteKlasseMitNeuerQualitaetGespeichert()
        ChainHieb.OhneMsgBox(Sub()
            Dim intHieb As Integer
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                intHieb = HiebMitGuete(frmVork)
                ' the saved class 999 edited again: quality "gut" instead of "normal"
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ucbgutQual.Focus()
                frmVork.ucbgutQual.Value = 2
                frmVork.btnSavetbpgvorkgut.Focus()
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Equal(2, CInt(ChainHieb.Wert("SELECT IDGQual FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999")))
            End Using
            ' the harvest opened anew: the class loaded from the database edited to "schlecht"
            Using frmVork As formVork = Wiedergeoeffnet(intHieb)
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ucbgutQual.Focus()
                frmVork.ucbgutQual.Value = 4
                frmVork.btnSavetbpgvorkgut.Focus()
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.Equal(4, CInt(ChainHieb.Wert("SELECT IDGQual FROM M3GueteBHD WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999")))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Guete_LaengeOhneFolgeGueteAbgelehnt()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitGuete(frmVork)
                ' the first collective's second grade cleared, its first length of 6 m left
                frmVork.btnworktbpgVorkGut.PerformClick()
                frmVork.ucbgut12.Text = Nothing
                frmVork.btnSavetbpgvorkgut.PerformClick()
                Assert.StartsWith("Fehlerliste: Einzelbearbeitung-Baumart", frmVork.rtbError.Text)
                Assert.Contains("Fehlende Folge-Güte-Angabe im GüteKollektiv 1 Abschnitt 2", frmVork.rtbError.Text)
                Assert.Equal(3, CInt(ChainHieb.Wert("SELECT GueteID2 FROM M3GueteStamm WHERE IDHieb = " & intHieb & " AND IDBa = 1 AND IDBHD = 999 AND IDGueteKoll = 1")))
            End Using
        End Sub)
    End Sub

    ''' <summary>A model harvest with one species-collective whose default grades are saved, and its lot 1 (logs).</summary>
    Private Shared Function HiebMitLos(ByVal frmVork As formVork) As Integer
        Dim intHieb As Integer = HiebMitGuete(frmVork)
        frmVork.tbctrlVork.SelectedIndex = 3
        NeuesLos(frmVork, 1, "Stammholz lang", 1, 4)
        Return intHieb
    End Function

    ''' <summary>A lot as the user enters it: species, number, name, HKS sort (which presets the rest) and upper grade.</summary>
    Private Shared Sub NeuesLos(ByVal frmVork As formVork, ByVal intLos As Integer, ByVal strSorti As String, ByVal intHKS As Integer, ByVal intGuetebis As Integer)
        frmVork.ucbBaLos.Value = 1
        frmVork.ucbeLos.Value = intLos
        Rufe(frmVork, "ucbeLos_AfterExitEditMode", frmVork.ucbeLos, EventArgs.Empty)
        frmVork.txtSorti.Text = strSorti
        frmVork.ucbHKSSort.Value = intHKS
        Rufe(frmVork, "ucbHKSSort_AfterCloseUp", frmVork.ucbHKSSort, EventArgs.Empty)
        If intHKS = 1 Then
            frmVork.ucbgutbSTH.Value = intGuetebis
        Else
            ' industrial wood is made from the tree's end
            frmVork.ucbgutbIL.Value = intGuetebis
            frmVork.cbB.Checked = True
        End If
        frmVork.btnSavetbpgvorLos.PerformClick()
    End Sub

    <Fact>
    Public Sub Lose_AnlegenNeuUndLoeschen()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitLos(frmVork)
                Assert.Equal("Stammholz lang", ChainHieb.Wert("SELECT Sortiment FROM M4Los WHERE IDHieb = " & intHieb & " AND IDLosNr = 1"))
                Assert.Equal(1, frmVork.ugrLose.Rows.Count)

                frmVork.btnNewtbpgvorLos.PerformClick()
                NeuesLos(frmVork, 2, "Industrieholz", 2, 6)
                Assert.Equal(2, CInt(ChainHieb.Wert("SELECT HKSSorteID FROM M4Los WHERE IDHieb = " & intHieb & " AND IDLosNr = 2")))
                Assert.Equal(2, frmVork.ugrLose.Rows.Count)
                frmVork.btnExceltbpgvorLos.PerformClick()
                Assert.True(Exportiert("HiebsLose.xls"))

                ' the priority list of the species' lots shows over the lot grid, and hides again
                frmVork.btnLosPrio.PerformClick()
                Assert.True(frmVork.UgrPrio.Visible)
                Dim lstLose As New List(Of Integer)
                For Each rowPrio As Infragistics.Win.UltraWinGrid.UltraGridRow In frmVork.UgrPrio.Rows
                    lstLose.Add(CInt(rowPrio.Cells("IDLosNr").Value))
                Next
                Assert.Contains(1, lstLose)
                Assert.Contains(2, lstLose)
                frmVork.btnLosPrio.PerformClick()
                Assert.False(frmVork.UgrPrio.Visible)

                ' the lot chosen in the grid fills the fields, and is the one deleted
                Klicken(frmVork.ugrLose, 0)
                Assert.Equal("1", frmVork.lbllosNr.Text)
                frmVork.btnDeltbpgvorLos.PerformClick()
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M4Los WHERE IDHieb = " & intHieb & " AND IDLosNr = 1")))
                Assert.Equal(1, frmVork.ugrLose.Rows.Count)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Lose_SortimentListeOhneWahlGeschlossen()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                HiebMitGuete(frmVork)
                frmVork.tbctrlVork.SelectedIndex = 3
                frmVork.ucbBaLos.Value = 1
                ' the HKS sort list of the first lot opened and closed again without a choice
                frmVork.ucbHKSSort.DroppedDown = True
                frmVork.ucbHKSSort.DroppedDown = False
                Assert.Null(frmVork.ucbHKSSort.ActiveRow)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Preise_VorgabePruefenUndAlsVorgabeAblegen()
        ChainHieb.OhneMsgBox(Sub()
            ' the model harvest's lot gets its price rows on the price tab (no calculation)
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitLos(frmVork)
                frmVork.tbctrlVork.SelectedIndex = 4
                Assert.True(frmVork.ugrPreise.Rows.Count > 0)
                Assert.Equal(frmVork.ugrPreise.Rows.Count, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb)))

                ' default price series 1 (spruce logs) into the first price row
                frmVork.ugrPreise.ActiveRow = frmVork.ugrPreise.Rows(0)
                frmVork.ucbVorPreis.Value = 1
                Rufe(frmVork, "ucbVorPreis_KeyPress", frmVork.ucbVorPreis, New Windows.Forms.KeyPressEventArgs(ChrW(13)))
                Rufe(frmVork, "ucbVorPreis_AfterCloseUp", frmVork.ucbVorPreis, EventArgs.Empty)
                Assert.Equal(60, CInt(ChainHieb.Wert("SELECT Preis FROM M5KLPreise WHERE IDHieb = " & intHieb & " AND HKSKlID = 2 AND IDGuete = " & frmVork.ugrPreise.Rows(0).Cells("IDGuete").Value)))
                ' the class prices of the row show below it
                Dim dgvKlassen As Windows.Forms.DataGridView = frmVork.ugrPreise.Controls.OfType(Of Windows.Forms.DataGridView)().First(Function(c) c.Dock = Windows.Forms.DockStyle.Bottom)
                Assert.Equal(CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5KLPreise WHERE IDHieb = " & intHieb & " AND IDLosNr = 1 AND IDGuete = " & frmVork.ugrPreise.Rows(0).Cells("IDGuete").Value)), dgvKlassen.Rows.Count)

                frmVork.btnExceltbpgvorPreis.PerformClick()
                Assert.True(Exportiert("PreisjeHieb.xls"))

                frmVork.btnbertbpgvorPreis.PerformClick()
                Assert.Equal(5, CInt(ChainHieb.Wert("SELECT EinKZ FROM M1HiebID WHERE IDHieb = " & intHieb)))

                Dim intVorgaben As Integer = CInt(ChainHieb.Wert("SELECT COUNT(*) FROM Vor5Holzpreise"))
                frmVork.ugrPreise.ActiveRow = frmVork.ugrPreise.Rows(0)
                frmVork.btnVorgtbpgvorPreis.PerformClick()
                Assert.Equal(intVorgaben + 1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM Vor5Holzpreise")))
                Assert.Equal("Preise gespeichert !", frmVork.btnVorgtbpgvorPreis.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Preise_NachNeuemLosAlleZeilenSichtbar()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitLos(frmVork)
                frmVork.tbctrlVork.SelectedIndex = 4
                ' a second lot: its price row, filled into the price list anew, shows with the first
                frmVork.tbctrlVork.SelectedIndex = 3
                frmVork.btnNewtbpgvorLos.PerformClick()
                NeuesLos(frmVork, 2, "Industrieholz", 2, 6)
                frmVork.tbctrlVork.SelectedIndex = 4
                Assert.Equal(CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb)), Ansicht(frmVork.ugrPreise).Rows.Count)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Preise_ZweiZeilenNachRueckfrageGeloescht()
        Assert.Equal(1, ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitLos(frmVork)
                frmVork.tbctrlVork.SelectedIndex = 4
                Dim intVorher As Integer = CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb))
                ' two price rows selected and deleted, the question answered Yes: both are gone
                Klicken(frmVork.ugrPreise, 0)
                Ansicht(frmVork.ugrPreise).Rows(0).Selected = True
                Ansicht(frmVork.ugrPreise).Rows(1).Selected = True
                Taste(frmVork.ugrPreise, Windows.Forms.Keys.Delete)
                Assert.Equal(intVorher - 2, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb)))
            End Using
        End Sub, "markierten Zeilen"))
    End Sub

    <Fact>
    Public Sub Preise_GueteEinerPreiszeileGeaendertGespeichert()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                Dim intHieb As Integer = HiebMitLos(frmVork)
                frmVork.tbctrlVork.SelectedIndex = 4
                ' the all-grades row (-1) gets grade 5: the stored row follows
                Tippen(frmVork.ugrPreise, 0, "IDGuete", "5")
                Taste(frmVork.ugrPreise, Windows.Forms.Keys.Tab)
                Taste(frmVork.ugrPreise, Windows.Forms.Keys.Down)
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb & " AND IDGuete = -1")))
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M5Holzpreise WHERE IDHieb = " & intHieb & " AND IDGuete = 5")))
            End Using
        End Sub)
    End Sub

    ''' <summary>The chain tests' harvest opened in the Vorkalkulation (the price tab not yet visited), and its optimisation checked.</summary>
    Private Shared Function OptiGeprueft() As Boolean
        Dim blnOk As Boolean
        Using frmVork As New formVork
            frmVork.Text = "Vorkalkulation"
            ChainHieb.OhneMsgBox(Sub()
                                     frmVork.Show()
                                     frmVork.ucbHiebID.Value = ChainHieb.HiebID
                                     Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
                                     frmVork.btnworkVork.PerformClick()
                                     blnOk = CBool(Rufe(frmVork, "proofOpti"))
                                 End Sub)
        End Using
        Return blnOk
    End Function

    <Fact>
    Public Sub Preise_PreisoptimierungGeprueft_LaengenrundungDesLoses()
        ChainHieb.Speichern()
        ChainHieb.Sql("UPDATE M1HiebID SET M4_SortierungsartID = 2, M4_OptimierungsartID = 1")
        ChainHieb.Sql("UPDATE M4Los SET LaengeMin_m = 4, LaengeMax_m = 6, LaengeRund_m = 0.1")
        Assert.True(OptiGeprueft())
        ' 4 m to 6 m in steps of 10 cm
        Assert.Contains("Längenrundung < 25 cm 20 mögliche Längen", Lib_BELDETEC.writestr)
    End Sub

    <Fact>
    Public Sub Preise_WertoptimierungGeprueft_ZopfdurchmesserGegenLos()
        ChainHieb.Speichern()
        ChainHieb.Wertoptimierung()
        ' lot 1's price rows give top diameters: 10 cm lies below the lot's least top diameter of 14 cm
        ChainHieb.Sql("UPDATE M5Holzpreise SET OptiDuArtID = 2 WHERE IDLosNr = 1")
        Assert.True(OptiGeprueft())
        Assert.Contains("HINWEIS: Zopfdurchmesser von 14", Lib_BELDETEC.writestr)
        Assert.DoesNotContain("Mittendurchmesser", Lib_BELDETEC.writestr)
    End Sub

    <Fact>
    Public Sub Modell_AufHiebKopiertUndErneutKopiert()
        Dim intModell As Integer
        Assert.Equal(1, ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen("Modelldefinition")
                intModell = HiebMitLos(frmVork)
            End Using
            Using frmVork As New formVork
                frmVork.Text = "Vorkalkulation"
                frmVork.Show()
                ' a harvest with the model's species-collective takes the model's lot, and again
                ' after its data are deleted on the second copy
                Dim intHieb As Integer = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)
                frmVork.ucbModell.Value = intModell
                frmVork.btncopyModell.PerformClick()
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M4Los WHERE IDHieb = " & intHieb)))
                frmVork.btncopyModell.PerformClick()
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M4Los WHERE IDHieb = " & intHieb)))
            End Using
        End Sub, "Sollen die Daten gel"))
    End Sub

    <Fact>
    Public Sub Hieb_FilternWaehlenKopierenLoeschenOeffnen()
        ChainHieb.OhneMsgBox(Sub()
            Dim intHieb As Integer
            Using frmVork As formVork = Oeffnen()
                intHieb = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)
                frmVork.btnZurVork.PerformClick()
            End Using
            Using frmVork As New formVork
                frmVork.Text = "Vorkalkulation"
                frmVork.Show()
                ' the year filters the harvest lists
                frmVork.txtJahr.Text = "1999"
                Assert.Equal(0, frmVork.ucbHiebID.Rows.Count)
                frmVork.txtJahr.Text = CStr(ChainHieb.Wert("SELECT Jahr FROM M1HiebID WHERE IDHieb = " & intHieb))
                Assert.Equal(1, frmVork.ucbHiebID.Rows.Count)
                ' picking the harvest fills the panel and the info tab
                frmVork.ucbHiebID.Value = intHieb
                Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
                Assert.Equal("Testhieb", CStr(frmVork.ucbHieb.Value))
                Assert.Equal(1, CInt(frmVork.ucbErh.Value))

                ' a copy under a new name takes the species-collectives along
                frmVork.btncopyVork.PerformClick()
                frmVork.ucbAdr.Value = 1
                frmVork.ucbFB.Value = 1
                frmVork.uceHieb.Value = "Kopie"
                frmVork.btnworkVork.PerformClick()
                Dim intKopie As Integer = CInt(frmVork.ucbHiebID.Value)
                Assert.NotEqual(intHieb, intKopie)
                Assert.Equal("Kopie", ChainHieb.Wert("SELECT Hieb FROM M1HiebID WHERE IDHieb = " & intKopie))
                Assert.Equal(1, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M2BaKollInfo WHERE IDHieb = " & intKopie)))

                ' deleting it returns to the selection
                frmVork.btnDeltbpgVorkInfo.PerformClick()
                Assert.Equal(0, CInt(ChainHieb.Wert("SELECT COUNT(*) FROM M1HiebID WHERE IDHieb = " & intKopie)))
                Assert.True(frmVork.pnlAdr.Enabled)

                ' the first harvest opened again shows its species-collective; after a save
                ' 'Hieb auswählen' leads back to the choice, where the harvest shows what was saved
                frmVork.ucbHiebID.Value = intHieb
                Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
                frmVork.btnworkVork.PerformClick()
                Assert.True(frmVork.tbctrlVork.Enabled)
                Assert.Equal(1, frmVork.ugrBHDuH.Rows.Count)
                frmVork.txtRevier.Text = "Revier 9"
                frmVork.btnSavetbpgVorkInfo.PerformClick()
                frmVork.btnSelVorK.PerformClick()
                Assert.False(frmVork.tbctrlVork.Enabled)
                Assert.True(frmVork.pnlAdr.Enabled)
                frmVork.ucbHiebID.Value = intHieb
                Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
                Assert.Equal("Revier 9", frmVork.txtRevier.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub Hieb_AuswaehlenAufBHDReiter_GeoeffneterHiebZeigtSeinKollektiv()
        ChainHieb.OhneMsgBox(Sub()
            Using frmVork As formVork = Oeffnen()
                Dim intHieb As Integer = HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 1, 1, 3)
                ' 'Hieb auswählen' on the BHD tab, a second harvest with Buche, then the first opened again
                frmVork.btnSelVorK.PerformClick()
                HiebAufBHD(frmVork)
                NeuesKollektiv(frmVork, 6, 1, 3)
                frmVork.btnSelVorK.PerformClick()
                frmVork.ucbHiebID.Value = intHieb
                Rufe(frmVork, "ucbHiebID_AfterCloseUp", frmVork.ucbHiebID, EventArgs.Empty)
                frmVork.btnworkVork.PerformClick()
                frmVork.tbctrlVork.SelectedIndex = 1
                Assert.Equal("Fichte", frmVork.lblBaumart.Text)
            End Using
        End Sub)
    End Sub

End Class
