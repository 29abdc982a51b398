Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' formstamm's jobs that run through the grids and combos of the Infragistics stand-in: the
''' form's own handlers, raised by the controls, on a fresh database.
''' </summary>
Public Class InfragisticsTests

    ''' <summary>A new wood price row gets the next key and its defaults from the grid's handlers,
    ''' and leaving the row writes it to the database.</summary>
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
            Dim cmd As Data.Common.DbCommand = clsDbEPA.DBConnection1.CreateCommand()
            cmd.CommandText = "SELECT Sortiment FROM Vor5Holzpreise WHERE IDPreis = 5 AND HerkunftID = 0"
            Assert.Equal("Buche Brennholz", CStr(cmd.ExecuteScalar()))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>Choosing a time-wage tariff shows only its worker and count figures (the previous
    ''' tariff's filter is replaced) and switches to the input its time unit needs.</summary>
    <Fact>
    Public Sub Zeittarif_FiltertArbeiterUndAnzahl_UndWaehltDieEingabe()
        Dim frm As formstamm = FormStammTests.Oeffnen(4)
        Try
            Assert.Equal(5, frm.ucbArbeiter.Rows.Count)
            frm.ucbLZ.Value = "Rücken mit Forwarder"
            Assert.Equal(3, frm.ucbArbeiter.Rows.Count)
            Assert.Equal(3, frm.ucbAnzahl.Rows.Count)
            For Each zeile As UltraGridRow In frm.ucbAnzahl.Rows
                Assert.Equal(2, CInt(zeile.Cells("IDTarifNr").Value))
            Next
            Assert.Equal(frm.ucbLZ.ActiveRow.Cells("BezugEinheit").Value, frm.lblBezug.Text)
            ' the tariff's time unit 11 is a motor-manual one: worker input instead of count input
            Assert.Equal(11, CInt(frm.ucbLEH.Value))
            Assert.True(frm.ucbArbeiter.Visible)
            Assert.False(frm.ucbAnzahl.Visible)

            frm.ucbLZ.Value = "Fällen und Aufarbeiten motormanuell"
            Assert.Equal(5, frm.ucbArbeiter.Rows.Count)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
