Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub Start_LoadsSettingsMakesDatabasesAndConnects()
        ' Starten runs on the folder Frisch prepared and reads the IROMINI.xml copied into it.
        Dim strOrdner As String = TestDb.Frisch()

        Assert.Equal(Path.Combine(strOrdner, "IROMINI.xml"), strIniFileName)
        Assert.Equal("Germ", clsDbEPA.strSprache)
        ' -1 is Jet's True.
        Assert.Equal(-1S, clsDbEPA.intTrue)
        Assert.Equal(" ORDER BY Standard", clsDbEPA.strStandardSort)
        Assert.True(File.Exists(Path.Combine(strOrdner, "db", "EPA.sqlite")))
        Assert.True(File.Exists(Path.Combine(strOrdner, "db", "EPAWork.sqlite")))
        Assert.Contains("Data Source=" & clsDbEPA.strDBPath32 & ";", clsDbEPA.DBConnection1.ConnectionString)
        ' These are the same objects, so Frisch closing the clsDbEPA connections also closes
        ' these.
        Assert.Same(clsDbEPA.DBConnection1, clsGlobal.cnnDbHieb)
        Assert.Same(clsDbEPA.UserDBConnection1, clsGlobal.cnnDbWork)
        ' readini read the bundling project's year from the new main database
        Assert.False(String.IsNullOrEmpty(Lib_BELDETEC.strINIjahr))
        ' Opening the connection succeeds because it points at the EPAWork.sqlite file created
        ' above.
        clsGlobal.cnnDbWork.Open()
        Assert.Equal(ConnectionState.Open, clsGlobal.cnnDbWork.State)
    End Sub

    <Fact>
    Public Sub Menu_OpensTheFormAndDisablesItsItemUntilItCloses()
        TestDb.Frisch()
        Dim frmHaupt As form1HE = Global.EPA.My.MyProject.Forms.form1HE
        frmHaupt.FormStammEPAToolStripMenuItem.PerformClick()
        ' Single fails unless exactly one formStammEPA is open after the click.
        Dim frmStammEPA As formStammEPA = Application.OpenForms.OfType(Of formStammEPA)().Single()
        Assert.False(frmHaupt.StammdatenToolStripMenuItem.Enabled)
        frmStammEPA.btnZurueck.PerformClick()
        Assert.True(frmHaupt.StammdatenToolStripMenuItem.Enabled)
    End Sub

End Class
