Option Explicit On
Option Strict On

''' <summary>
''' The EST work-time lookups as clsEST answers them: times per table, tree species group,
''' diameter, length and distance class.
''' </summary>
Public Interface IfvaEST
    ''' <summary>
    ''' Takes the same three keys as the MS felling lookup on the next line: table number, EST tree
    ''' species and mid-diameter.
    ''' </summary>
    Function GetArbeiterZeit_Faellen(ByVal TabellenNr As Int16, ByVal IDBaumartEST As Int16, ByVal MittenDu As Int16) As Int16
    Function GetMSZeit_Faellen(ByVal TabellenNr As Int16, ByVal IDBaumartEST As Int16, ByVal MittenDu As Int16) As Int16
    ''' <summary>
    ''' Keyed by distance class alone, with no species, length or diameter, unlike the IS lookup
    ''' below it.
    ''' </summary>
    Function GetArbeiterZeit_VorliefernIL(ByVal EntfernungsStufe As Int16) As Int16
    Function GetArbeiterZeit_VorliefernIS(ByVal IDBaumartGruppe As Int16, ByVal Laenge_m As Int16, ByVal MittenDu As Int16, ByVal EntfernungsStufe As Int16) As Int16
    Function GetArbeiterZeit_ISSetzen(ByVal IDBaumartGruppe As Int16, ByVal StosslaengenStufe As Int16) As Int16
    Function GetArbeiterZeit_ISAblegen(ByVal IDBaumartGruppe As Int16) As Int16
    Function GetArbeiterZeit_ISBuendeln(ByVal IDBaumartGruppe As Int16) As Int16
    ''' <summary>
    ''' Takes a mid-diameter class rather than the raw mid-diameter that the felling lookups take.
    ''' </summary>
    Function GetArbeiterZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Int16, ByVal MittenDuStufe As Int16, ByVal Laenge As Int16) As Int16
    Function GetMSZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Int16, ByVal MittenDuStufe As Int16, ByVal Laenge As Int16) As Int16
    ''' <summary>
    ''' This lookup and the next return Single, while every other lookup here returns Int16, so
    ''' their times need not be whole numbers.
    ''' </summary>
    Function GetArbeiterZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Int16, ByVal BhdStufe As Int16) As Single
    Function GetMSZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Int16, ByVal BhdStufe As Int16) As Single
End Interface
