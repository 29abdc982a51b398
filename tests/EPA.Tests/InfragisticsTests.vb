Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' formstamm's jobs that run through the grids and combos of the Infragistics stand-in: the
''' form's own handlers, raised by the controls, on a fresh database.
''' </summary>
Public Class InfragisticsTests

    ''' <summary>A new wood price row gets the next key and its defaults from the grid's handlers,
    ''' and leaving the row writes it to the database; it can be changed again.</summary>
    <Fact>
    Public Sub Holzpreis_NeueZeileBekommtSchluessel_UndWirdBeimVerlassenGespeichert()
        Dim frm As formstamm = FormStammTests.Oeffnen(3)
        Try
            Dim intZeilen As Integer = frm.ugrPreise.Rows.Count
            frm.ugrPreise.PerformAction(UltraGridAction.AppendRow)
            Dim neu As UltraGridRow = frm.ugrPreise.ActiveRow
            Assert.True(neu.IsAddRow)
            ' AfterRowInsert: the key after the highest one, origin 0; BeforeRowActivate: no WZ price
            Assert.Equal(5, CInt(neu.Cells("IDPreis").Value))
            Assert.Equal(0, CInt(neu.Cells("HerkunftID").Value))
            Assert.False(CBool(neu.Cells("WZPreisKZ").Value))
            neu.Cells("Baumart").Value = 6
            neu.Cells("Sortiment").Value = "Buche Brennholz"
            frm.ugrPreise.ActiveRow = frm.ugrPreise.Rows(0)

            Assert.Equal(intZeilen + 1, frm.ugrPreise.Rows.Count)
            ' its yes/no fields start as No (the grid's defaults)
            Dim cmd As Data.Common.DbCommand = TestDb.Befehl(clsDbEPA.DBConnection1, "SELECT Sortiment FROM Vor5Holzpreise WHERE IDPreis = 5 AND HerkunftID = 0 AND FlagDPreis = 0 AND INAKT = 0 AND WZUsed = 0")
            Assert.Equal("Buche Brennholz", CStr(cmd.ExecuteScalar()))

            ' the saved row is taken up and changed again
            frm.ugrPreise.ActiveRow = neu
            neu.Cells("Sortiment").Value = "Buche Brennholz lang"
            frm.ugrPreise.ActiveRow = frm.ugrPreise.Rows(0)
            cmd.CommandText = "SELECT Sortiment FROM Vor5Holzpreise WHERE IDPreis = 5"
            Assert.Equal("Buche Brennholz lang", CStr(cmd.ExecuteScalar()))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>The work type chooses which time-wage tariffs are offered; a tariff shows only its
    ''' worker and count figures (the previous tariff's filter is replaced) and its time unit switches
    ''' between worker and count input.</summary>
    <Fact>
    Public Sub Teilarbeit_BietetZeittarife_TarifFiltertArbeiterUndAnzahl()
        Dim frm As formstamm = FormStammTests.Oeffnen(4)
        Try
            ' felling is work by worker and saw minutes: only the tariff of that kind
            frm.ucbTA.Value = 10
            Assert.Equal(1, frm.ucbLZ.Rows.Count)
            frm.ucbLZ.Value = 1
            Assert.Equal(5, frm.ucbArbeiter.Rows.Count)
            Assert.Equal(1, CInt(frm.ucbLEH.Value))

            ' forwarding is machine work: the machine tariff and the machine units
            frm.ucbTA.Value = 50
            Assert.Equal(1, frm.ucbLZ.Rows.Count)
            For Each zeile As UltraGridRow In frm.ucbLEH.Rows
                Assert.Equal(-1, CInt(zeile.Cells("IDMotormanuell").Value))
            Next
            frm.ucbLZ.Value = 2
            Assert.Equal(3, frm.ucbArbeiter.Rows.Count)
            Assert.Equal(3, frm.ucbAnzahl.Rows.Count)
            For Each zeile As UltraGridRow In frm.ucbAnzahl.Rows
                Assert.Equal(2, CInt(zeile.Cells("IDTarifNr").Value))
            Next
            Assert.Equal(frm.ucbLZ.ActiveRow.Cells("BezugEinheit").Value, frm.lblBezug.Text)
            ' time unit 11 is a motor-manual one: worker input
            Assert.Equal(11, CInt(frm.ucbLEH.Value))
            Assert.True(frm.ucbArbeiter.Visible)
            Assert.False(frm.ucbAnzahl.Visible)

            frm.ucbTA.Value = 10
            frm.ucbLZ.Value = 1
            Assert.Equal(5, frm.ucbAnzahl.Rows.Count)
            ' time unit 1 is a manual one: count input
            Assert.Equal(1, CInt(frm.ucbLEH.Value))
            Assert.True(frm.ucbAnzahl.Visible)
            Assert.False(frm.ucbArbeiter.Visible)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
