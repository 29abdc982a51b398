' Part of the LibHE stand-in for the outside calculation components: the species-group code all
' LibHE classes read from the species settings (Def1BaZuordnung: Schaftform, Rinde, EHolz,
' Hoehenkurve, Hoehenstufe). 1 Fichte, 2 Tanne, 3 Kiefer, 4 Lärche, 5 Douglasie (conifers),
' 6 Buche, 7 Eiche, 8 other broadleaves. Codes below 1 count as 1, codes above 8 as 8.
Friend Module modGruppe

    ''' <summary>Zero-based index 0..7 of the species group for a settings code.</summary>
    Friend Function GruppenIndex(ByVal Code As Integer) As Integer
        Return Math.Min(Math.Max(Code, 1), 8) - 1
    End Function

    ''' <summary>True for the broadleaf groups 6 to 8.</summary>
    Friend Function IstLaubholz(ByVal Code As Integer) As Boolean
        Return GruppenIndex(Code) >= 5
    End Function

End Module
