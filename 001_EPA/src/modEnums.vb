' The codes the models M3, M4 and M6 compare with: states and grade qualities of model trees,
' work-step kinds, cost kinds, cable-crane tariffs and basic units (values as the database holds them).

''' <summary>
''' State of a model tree (ModellBaum.ZustandGuete, modM3.ErgebnisModellBaumM3): 1 normal, 2 crown
''' break, 3 X-wood, 4 X-wood and crown break, 5 long X-wood, 6 long X-wood and crown break.
''' </summary>
Public Enum enuZustand As Short
    XholzLang = 5
    XholzLangUndKronenbruch = 6
End Enum

''' <summary>
''' Quality of a grade (Def1GueteKlassen.IDGQual): 1 very good, 2 good, 3 normal, 4 poor, 5 very
''' poor; below Normal is better, above worse.
''' </summary>
Public Enum enuGueteQualitaet As Short
    Normal = 3
    SehrSchlecht = 5
End Enum

''' <summary>Cost kind of a result row (M6ResKosten.KostenartID); clsTarifSeil writes 3 for a contractor.</summary>
Public Enum enuKostenart As Short
    Arbeit = 1
    Sach = 2
End Enum

''' <summary>Work-step kinds (M6Teilarbeit.TeilarbeitArtID) the M6 dispatch names.</summary>
Public Enum eTeilarbeitArt As Short
    Fällung = 1
    Rückung = 2
    RücknachLagerpolter = 5
    Seilkran = 30
End Enum

''' <summary>Cable-crane tariffs (M6Teilarbeit.SeilTarifID): 10 KSV, 40 to 43 WV.</summary>
Public Enum eSeilbahn As Short
    Stueckkopplung = 10
    neu = 40
    neu_StueckKopplung = 41
    neu_TeillastfaktorKopplung = 42
    neu_StundenlohnKopplung = 43
End Enum

''' <summary>EST work-step kinds; TarifEST relies on the numeric order (below DstHandVorliefern).</summary>
Public Enum EnumTeilarbeitArt As Short
    DstHauerHandfaellen = 1
    DstSeilschlitten = 2
    DstBaumkraxler = 3
    DstHandVorliefern = 5
End Enum

''' <summary>Cost kind of an EST result row: wage, tool (Sachkosten), contractor.</summary>
Public Enum EnumKostenart As Short
    LohnAF = 1
    Werkzeug = 2
    DstUnternehmer = 3
End Enum

''' <summary>Units of Def1UmrechnungEinheit: 1 Efm oR, 2 Rm mR.</summary>
Public Enum EnumBasisEinheit As Short
    ForstmeterOR = 1
    Raummeter = 2
End Enum
