''' <summary>
''' Checks the felling-time lookups of clsEST through its IfvaEST interface: worker and machine
''' minutes read by table, tree class and mid diameter, with -1 for a diameter outside the table.
''' </summary>
Public Class ESTTests

    <Fact>
    Public Sub Faellen_ReadsTableThroughDiameterClass()
        Dim est As IfvaEST = New clsEST()
        ' MittenDu 22 falls into class 8: Arb(2, 1, 8) = 36 and MS(2, 1, 8) = 14.
        Assert.Equal(36S, est.GetArbeiterZeit_Faellen(2, 1, 22))
        Assert.Equal(14S, est.GetMSZeit_Faellen(2, 1, 22))
    End Sub

    <Fact>
    Public Sub Faellen_FromTable16_ReadsTableByDiameter()
        ' Table 22 is read at the diameter itself, while table 2 first maps diameter 22 to class
        ' 8.
        Dim est As IfvaEST = New clsEST()
        ' table 22, MittenDu 30: Arb(22, 1, 30) = 30 and MS(22, 1, 30) = 14 (not those of diameter 10)
        Assert.Equal(30S, est.GetArbeiterZeit_Faellen(22, 1, 30))
        Assert.Equal(14S, est.GetMSZeit_Faellen(22, 1, 30))
    End Sub

    <Fact>
    Public Sub Lookup_OutsideTheTable_GivesMinusOne()
        Dim est As IfvaEST = New clsEST()
        Assert.Equal(-1S, est.GetArbeiterZeit_Faellen(2, 1, 99))
    End Sub

End Class
