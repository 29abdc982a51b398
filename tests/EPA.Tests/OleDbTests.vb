Imports System.Data.Common

''' <summary>
''' The Jet SQL the data layer sends, run through the OleDb stand-in on fresh databases: one test
''' for each kind of Jet SQL that SQLite does not take as it stands.
''' </summary>
Public Class OleDbTests

    ' Runs strSql with the given values as its ? parameters and returns the first value read.
    Private Shared Function Sql(cnnDb As DbConnection, strSql As String, ParamArray werte() As Object) As Object
        ' Befehl opens the connection if it is closed and binds each value in order as a
        ' positional parameter, so the number of values must match the ? marks in strSql.
        ' ExecuteScalar returns the first column of the first row; for UPDATE and INSERT the
        ' result is simply not used.
        Using cmd As DbCommand = TestDb.Befehl(cnnDb, strSql, werte)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub SeekTable_AnswersFromTheTableList()
        ' Frisch closes every connection and starts the program on a new folder, so the table list
        ' comes only from the scripts.
        TestDb.Frisch()
        Assert.True(clsDbEPA.seektable("M6Stueckmasse"))
        Assert.False(clsDbEPA.seektable("M6Gibtsnicht"))
    End Sub

    <Fact>
    Public Sub StandardAzopf_IsTheRowWithStandardTrue()
        TestDb.Frisch()
        ' Clearing row 1 first leaves row 2 as the only row with -1, which is Jet's True, so the
        ' function cannot pass by returning the first row it finds.
        Sql(clsDbEPA.DBConnection1, "UPDATE DefM0Aufarbeitungszopf SET Standard = ? WHERE IdAZopf = ?", 0, 1)
        Sql(clsDbEPA.DBConnection1, "UPDATE DefM0Aufarbeitungszopf SET Standard = ? WHERE IdAZopf = ?", -1, 2)
        Assert.Equal(2S, clsDbEPA.FnGetIdAzopf())
    End Sub

    <Fact>
    Public Sub MgvStages_FirstAndLastRow()
        TestDb.Frisch()
        Dim shtErste, shtLetzte As Short
        Dim sngMinVon, sngMinBis, sngMaxVon, sngMaxBis As Single
        ' All six arguments come back filled: the first stage with its lower bound, and the last
        ' stage with its upper bound (1 from 0, 25 up to 99 in the scripts' data).
        clsDbEPA.ReadMinMaxStufeMGV(shtErste, sngMinVon, sngMinBis, shtLetzte, sngMaxVon, sngMaxBis)
        Assert.Equal(1S, shtErste)
        Assert.Equal(25S, shtLetzte)
        Assert.Equal(0.0F, sngMinVon)
        Assert.Equal(99.0F, sngMaxBis)
    End Sub

    <Fact>
    Public Sub DiameterSteps_SelectIntoAndIntRoundHalfUp()
        TestDb.Frisch()
        ' the program drops tmpBHDStufe before it makes it anew
        Sql(clsDbEPA.UserDBConnection1, "CREATE TABLE IF NOT EXISTS tmpBHDStufe (IDHieb INT)")
        ' Each tree is given as diameter and count for IDHieb 7. With half-up rounding 23.5 goes
        ' to stage 24, 23.49 to 23 and 30.2 to 30.
        For Each baum As Object() In {New Object() {23.5, 2}, New Object() {23.49, 1}, New Object() {30.2, 1}}
            Sql(clsDbEPA.UserDBConnection1, "INSERT INTO M2ModellBaum (IDHieb, IDBa, IDKollektiv, M2_Bhd_cmmR, M2_Anzahl, M2_Hoehe_m, M2_SL_m) " &
                "VALUES (?, ?, ?, ?, ?, ?, ?)", 7, 1, 1, baum(0), baum(1), 25, 10)
        Next
        ' The CREATE above makes sure a table exists to drop, so ErzeugetmpBHDStufe can build it
        ' anew with SELECT INTO.
        clsDbEPA.DropWorkTabelle("tmpBHDStufe")
        clsDbEPA.ErzeugetmpBHDStufe(2, 7)
        clsDbEPA.InsertResBhdVolumen(2, 7)
        Dim strAnzahl As String = "SELECT Anzahl FROM ResBhdVolumen WHERE IDHieb = ? AND BhdStufe_cmmR = ?"
        ' Each stage holds the summed M2_Anzahl of its trees: 1 in stage 23, 2 in stage 24 and 1
        ' in stage 30. A count of 3 shows that no other stage was written.
        Assert.Equal(1.0, CDbl(Sql(clsDbEPA.DBConnection1, strAnzahl, 7, 23)))
        Assert.Equal(2.0, CDbl(Sql(clsDbEPA.DBConnection1, strAnzahl, 7, 24)))
        Assert.Equal(1.0, CDbl(Sql(clsDbEPA.DBConnection1, strAnzahl, 7, 30)))
        Assert.Equal(3, CInt(Sql(clsDbEPA.DBConnection1, "SELECT count(*) FROM ResBhdVolumen")))
    End Sub

    <Fact>
    Public Sub Holzpreise_SelectIntoTheWorkDatabaseFile()
        TestDb.Frisch()
        ' The target is the work database path, and the rows are read back through
        ' UserDBConnection1, so the SELECT INTO has to land in that file. The count is 10 + 10
        ' class rows plus one row each for prices 2 and 4, which gives 22.
        clsDbEPA.ErzeugeHolzpreise(clsDbEPA.strUserDBPath)
        ' prices 1 and 3 with a price for each of the 10 classes, 2 and 4 without class prices
        Assert.Equal(22, CInt(Sql(clsDbEPA.UserDBConnection1, "SELECT count(*) FROM Holzpreise")))
        Assert.Equal(88.0, CDbl(Sql(clsDbEPA.UserDBConnection1, "SELECT Preis FROM Holzpreise WHERE IDPreis = ? AND HKSKl = ?", 1, "L2a")))
        ' A price without class prices still gets its row, with HKSKlID left NULL.
        Assert.True(IsDBNull(Sql(clsDbEPA.UserDBConnection1, "SELECT HKSKlID FROM Holzpreise WHERE IDPreis = ?", 2)))
    End Sub

    <Fact>
    Public Sub Waldorte_DeleteStarEmptiesTheTableBeforeTheNewRow()
        TestDb.Frisch()
        ' writeworkWaldOrte reads the Shared strlKreis. Two runs leave only the second county,
        ' which shows that the table is emptied before each insert.
        For Each strKreis As String In {"Kreis A", "Kreis B"}
            Lib_BELDETEC.strlKreis = strKreis
            Lib_BELDETEC.writeworkWaldOrte()
        Next
        Assert.Equal(1, CInt(Sql(clsDbEPA.UserDBConnection1, "SELECT count(*) FROM Waldorte")))
        Assert.Equal("Kreis B", Sql(clsDbEPA.UserDBConnection1, "SELECT Kreis FROM Waldorte"))
    End Sub

    <Fact>
    Public Sub SumVolume_HavingWithoutGroupByFiltersTheRows()
        TestDb.Frisch()
        ' Lots 1 and 2 of IDHieb 7 add up to 2 + 3 = 5 and 2.5 + 3.5 = 6. The lot -1 row and the
        ' IDHieb 8 row must be filtered out, or the sums would take in 50 and 100.
        For Each los As Object() In {New Object() {7, 1, 2.0, 2.5}, New Object() {7, 2, 3.0, 3.5}, New Object() {7, -1, 50, 50}, New Object() {8, 1, 100, 100}}
            Sql(clsDbEPA.DBConnection1, "INSERT INTO ResSorterloes (IDHieb, IDBa, IDKollektiv, IDLosNr, Vol_EfmoR, Vol_EfmmR) VALUES (?, ?, ?, ?, ?, ?)",
                los(0), 1, 1, los(1), los(2), los(3))
        Next
        Dim stcKey As clsGlobal.stcKeyKollektiv
        stcKey.IdHieb = 7 : stcKey.IdBa = 1 : stcKey.IdKollektiv = 1
        Dim sngOhneRinde, sngMitRinde As Single
        clsDbEPA.ReadSumVolAusResSortErloes(1, stcKey, sngOhneRinde, sngMitRinde)
        Assert.Equal(5.0F, sngOhneRinde)
        Assert.Equal(6.0F, sngMitRinde)
    End Sub

    <Fact>
    Public Sub MeanDiameter_WeightsByQuantityShare()
        TestDb.Frisch()
        ' Series 2 uses the same hieb 5 but must not count. The third argument, 100, is the total
        ' that each quantity is divided by.
        For Each zeile As Object() In {New Object() {1, 30, 20}, New Object() {1, 70, 30}, New Object() {2, 50, 90}}
            Sql(clsDbEPA.DBConnection1, "INSERT INTO M0SerienExternSchaetzung (IDSerie, ModellHiebID, MengeAushieb, MittlBHD_cm) VALUES (?, ?, ?, ?)",
                zeile(0), 5, zeile(1), zeile(2))
        Next
        ' 30/100 * 20 + 70/100 * 30
        Assert.Equal(27.0F, clsDbEPA.FnGetmBHDBereich(1, 5, 100), 3)
    End Sub

    <Fact>
    Public Sub MeanDiameter_CutAsMainAndAsPartner_AllGroupsCount()
        TestDb.Frisch()
        ' Hieb 5 is the main hieb in the first row and the partner in the second. Both rows count,
        ' so the total is 30 + 70 = 100 and the weighted mean stays 27.
        For Each zeile As Object() In {New Object() {5, 6, 30, 20}, New Object() {9, 5, 70, 30}}
            Sql(clsDbEPA.DBConnection1, "INSERT INTO M0SerienExternSchaetzung (IDSerie, ModellHiebID, ModellHiebIDPartner, MengeAushieb, MittlBHD_cm) VALUES (?, ?, ?, ?, ?)",
                1, zeile(0), zeile(1), zeile(2), zeile(3))
        Next
        Assert.Equal(100, clsDbEPA.FnSumAushieb(1, 5))
        Assert.Equal(27.0F, clsDbEPA.FnGetmBHDBereich(1, 5, 100), 3)
    End Sub

    <Fact>
    Public Sub ModelHarvest_ForDiameterRange_BracketedParameters()
        TestDb.Frisch()
        ' Only hieb 11 is both variant 2 and a standard model (-1). Hieb 15 drops out by its
        ' variant, so the result is 11 and its partner 12.
        For Each hieb As Object() In {New Object() {11, 2, -1, 12}, New Object() {13, 2, 0, 14}, New Object() {15, 1, -1, 16}}
            Sql(clsDbEPA.DBConnection1, "INSERT INTO M1HiebID (IDHieb, Variante, Modell, ModellStandard, ModellPartner) VALUES (?, ?, ?, ?, ?)",
                hieb(0), hieb(1), -1, hieb(2), hieb(3))
        Next
        Dim intModellhieb1, intModellhieb2 As Integer
        ' 25 cm lies in diameter range 2 (20 to 35 cm) of variant 2; hieb 13 is no standard model
        clsDbEPA.FnGetModellhiebDuBereich(25, intModellhieb1, intModellhieb2)
        Assert.Equal(11, intModellhieb1)
        Assert.Equal(12, intModellhieb2)
    End Sub

    <Fact>
    Public Sub HarvestCodes_ThroughTheProviderFactory_SavedAndReadAgain()
        TestDb.Frisch()
        ' Rows.Find(99S) needs a primary key on the table that comes back. The Short literals
        ' expect Int16 columns.
        Dim tbl As DataTable = clsDataEPA.GetDefHiebKennung()
        Dim intAnzahl As Integer = tbl.Rows.Count
        tbl.Rows(0)("Hiebskennung") = 99
        tbl.Rows.Add(99, 98, 1, 1, 1)
        clsDataEPA.SetDefHiebskennung(tbl)
        tbl = clsDataEPA.GetDefHiebKennung()
        ' One more row means the edited row 0 was saved as an update and only the added row was
        ' inserted.
        Assert.Equal(intAnzahl + 1, tbl.Rows.Count)
        Assert.Equal(99S, tbl.Rows(0)("Hiebskennung"))
        Assert.Equal(98S, tbl.Rows.Find(99S)("Hiebskennung"))
    End Sub

End Class
