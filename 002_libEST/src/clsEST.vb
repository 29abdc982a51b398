' Keeps a set of fixed lookup tables in memory and answers indexed reads into them through the
' IfvaEST functions. The constructor runs DatablockEST once, which writes every table cell as a
' literal. After that the public functions only read the arrays, so an instance's answers never
' change. Each function indexes its table with the caller's numbers, sometimes after first turning
' a diameter into a class or stage through Klasse or one of the two private Select Case helpers. A
' cell that DatablockEST never writes reads 0, while an index outside an array's bounds is caught
' and reported as -1.
Option Explicit On
Option Strict On


''' <summary>
''' Every table is an instance field rather than Shared, so each New builds its own full set of
''' arrays and fills them through DatablockEST before the object can answer anything. No member
''' writes to an array after the constructor, so the same arguments always give the same result for
''' the life of an instance. Each public function implements one IfvaEST member, named in the
''' Implements clause on its own declaration, and wraps its reads in the same Try/Catch that turns a
''' bad index into -1.
''' </summary>
Public Class clsEST
    Implements IfvaEST

    ''' <summary>
    ''' DatablockEST writes rows 1 to 14 here, with the smaller value in column 1 and the larger in
    ''' column 2; row 0 and column 0 stay 0. The bands line up with Klasse: every diameter d from 8
    ''' to 59 with dm(k, 1) &lt;= d &lt;= dm(k, 2) has Klasse(d) = k. For example dm(8, 1) = 20 and
    ''' dm(8, 2) = 24, while Klasse(20) to Klasse(24) are all 8. Row 14 runs from 60 to 1000, but
    ''' Klasse ends at index 60.
    ''' </summary>
    Private dm(14, 2) As Int16

    ''' <summary>
    ''' Index is a diameter and the value is the class used as the third index of Arb and MS for
    ''' tables below 16. Indices 0 to 7 stay 0. Indices 8, 9 and 10 map one to one to classes 1, 2
    ''' and 3, and after that come wider bands: 11 and 12 give 4, 20 to 24 give 8, 40 to 49 give 12,
    ''' 50 to 59 give 13, and only 60 gives 14. The array ends at 60, so a larger diameter raises an
    ''' index error in the Faellen functions and comes back as -1.
    ''' </summary>
    Private Klasse(60) As Int16

    ''' <summary>
    ''' Arb is indexed as (table number 0 to 37, block within the table 0 to 5, diameter class, or
    ''' from table 16 on the diameter, 0 to 40). Only the cells written in DatablockEST hold
    ''' values. Everything else stays 0, including every index 0 and the whole of tables 0, 1, 3,
    ''' 5, 7, 9, 15, 25, 34 and 35. A lookup there returns 0, not -1.
    ''' </summary>
    Private Arb(37, 5, 40) As Int16
    ''' <summary>
    ''' MS has the same shape and indexing as Arb, and for most tables the same statement writes
    ''' both, so an Arb cell and its MS cell always share indices. Tables 8 and 10 are written only
    ''' into Arb. All their MS cells stay 0, so GetMSZeit_Faellen returns 0 for them even where
    ''' GetArbeiterZeit_Faellen returns a value. Example: Arb(8, 1, 8) = 53 while MS(8, 1, 8) = 0.
    ''' </summary>
    Private MS(37, 5, 40) As Int16

    ''' <summary>
    ''' Only indices 1 and 2 are written, with 19 and 24, and index 0 stays 0.
    ''' GetArbeiterZeit_VorliefernIL reads this array directly with EntfernungsStufe, so stage 0
    ''' answers 0 and any stage outside 0 to 2 answers -1.
    ''' </summary>
    Private ArbILVorl(2) As Int16

    ''' <summary>
    ''' The four indices follow the order used by GetArbeiterZeit_VorliefernIS: first 1 or 2, second
    ''' 1 or 2, third a diameter from 10 to 27, fourth a stage from 1 to 6. Where the second index
    ''' is 1, DatablockEST fills diameters up to 27 with stages 1 to 6. Where it is 2, it fills
    ''' diameters up to 25 with stages 1 to 5 only, so diameters 26 and 27 and stage 6 read 0 there.
    ''' Diameters 0 to 9 are never written and read 0 in every block.
    ''' </summary>
    Private ArbISVorl(2, 2, 27, 6) As Int16

    ''' <summary>
    ''' Indices 1 to 4 hold the rising values 1, 2, 5 and 99, written after the felling tables;
    ''' index 0 stays 0.
    ''' </summary>
    Private ArbISbisStossLang(4) As Int16

    ''' <summary>
    ''' The first index, 1 or 2, is the group passed as IDBaumartGruppe. The second, 1 to 4, is the
    ''' stage passed as StosslaengenStufe. All eight cells with both indices above 0 are written,
    ''' and at each stage group 2 holds less than group 1: 22 against 17 at stage 1, and 11 against
    ''' 10 at stage 4. A 0 in either index reads 0.
    ''' </summary>
    Private ArbISSetzen(2, 4) As Int16
    ''' <summary>
    ''' Indexed by group only: group 1 holds 6, group 2 holds 5, and index 0 stays 0.
    ''' </summary>
    Private ArbISAblegen(2) As Int16
    ''' <summary>
    ''' Indexed by group only: group 1 holds 18, group 2 holds 16, and index 0 stays 0.
    ''' GetArbeiterZeit_ISBuendeln returns -1 for any other group.
    ''' </summary>
    Private ArbISBuendeln(2) As Int16

    Private dmX(7, 2) As Int16
    ''' <summary>
    ''' Indexed as (group 1 or 2, stage 1 to 7 from GetRollendurchmesserstufe_XHolzkurz, length step
    ''' 1 to 3). All 42 cells with every index above 0 are written, and any cell with a 0 index
    ''' reads 0. Within a group and stage the value falls as the length step rises, and within a
    ''' group and length step it falls as the stage rises. Example: ArbX(1, 1, 1 to 3) = 96, 83, 70,
    ''' and ArbX(1, 1 to 7, 1) runs from 96 down to 26.
    ''' </summary>
    Private ArbX(2, 7, 3) As Int16
    ''' <summary>
    ''' MSX has the same indexing as ArbX and is written in the same statements, so each MSX cell
    ''' sits beside the ArbX cell with the same indices. The rules for stage 0 and for out-of-range
    ''' groups or lengths are the same as for ArbX.
    ''' </summary>
    Private MSX(2, 7, 3) As Int16
    Private BHDXL(5, 2) As Int16
    ''' <summary>
    ''' Declared Single so that one-decimal values such as 2.5 and 4.2 keep their fraction. Indexed
    ''' as (group 1 or 2, stage 1 to 5 from GetBhdStufe_XHolzlang). For group 1, stages 3 to 5 all
    ''' hold 4.2. Group 2 rises at every stage, from 1.1 at stage 1 to 8.3 at stage 5. Index 0 in
    ''' either place reads 0.
    ''' </summary>
    Private ArbXL(2, 5) As Single
    ''' <summary>
    ''' Filled cell for cell with ArbXL in the same statements. Group 1 holds 0.4 and 0.6 and then
    ''' 1.1 for stages 3 to 5. Group 2 rises from 0.4 at stage 1 to 3.3 at stage 5.
    ''' </summary>
    Private MSXL(2, 5) As Single

    ''' <summary>
    ''' DatablockEST is called only here, and every lookup depends on it having run, since until
    ''' then all arrays hold 0. An assignment in DatablockEST with an index beyond an array's bounds
    ''' is not caught, so it would make New itself throw instead of producing a -1 later.
    ''' </summary>
    Public Sub New()
        DatablockEST()
    End Sub

    ''' <summary>
    ''' The other two arguments also index Arb directly, so a TabellenNr outside 0 to 37 or an
    ''' IDBaumartEST outside 0 to 5 throws too and gives -1. From table 16 on, a MittenDu below 0 or
    ''' above 40 gives -1. A result of 0 therefore only means that the cell holds 0, written or not,
    ''' while -1 means some index fell outside an array. Example on the direct path: TabellenNr 22,
    ''' IDBaumartEST 2, MittenDu 15 returns Arb(22, 2, 15) = 49.
    ''' </summary>
    Function GetArbeiterZeit_Faellen(ByVal TabellenNr As Int16, ByVal IDBaumartEST As Int16, ByVal MittenDu As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_Faellen
        Dim AZ As Int16

        Try
            ' Below table 16 the diameter is first turned into a class through Klasse, and only
            ' that class is used as the third index of Arb. Klasse spans indices 0 to 60, so a
            ' MittenDu below 0 or above 60 throws at this point and the call returns -1. A MittenDu
            ' of 0 to 7 reads Klasse as 0, and class 0 of Arb is never written, so the call returns
            ' 0 rather than -1. Example: TabellenNr 2, IDBaumartEST 1, MittenDu 22 gives Klasse(22)
            ' = 8 and Arb(2, 1, 8) = 36. From table 16 on MittenDu itself is the index (up to 40).
            If TabellenNr >= 16 Then Return Arb(TabellenNr, IDBaumartEST, MittenDu)
            AZ = Arb(TabellenNr, IDBaumartEST, Klasse(MittenDu))

        Catch
            ' The Try body does nothing but compare values and read arrays, so what lands here is
            ' an index outside an array's bounds. The catch keeps exceptions from reaching the
            ' caller and reports such calls as -1. The early Return inside the Try is covered too,
            ' because its array read runs before control leaves the block.
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' Returns the MS value by the same path as GetArbeiterZeit_Faellen, including the Klasse step
    ''' below table 16 and the -1 / 0 rules.
    ''' </summary>
    Function GetMSZeit_Faellen(ByVal TabellenNr As Int16, ByVal IDBaumartEST As Int16, ByVal MittenDu As Int16) As Int16 Implements IfvaEST.GetMSZeit_Faellen
        Dim MSZ As Int16

        Try
            ' For tables 8 and 10 no MS cell is written, so this returns 0 for every diameter
            ' there even though Arb has values. Example on the Klasse path: TabellenNr 13,
            ' IDBaumartEST 3, MittenDu 35 gives Klasse(35) = 11 and MS(13, 3, 11) = 4.
            If TabellenNr >= 16 Then Return MS(TabellenNr, IDBaumartEST, MittenDu)
            MSZ = MS(TabellenNr, IDBaumartEST, Klasse(MittenDu))

        Catch
            MSZ = -1

        End Try

        Return MSZ
    End Function

    ''' <summary>
    ''' A direct read of ArbILVorl with no conversion. EntfernungsStufe 1 returns 19, 2 returns 24
    ''' and 0 returns 0. Any other value, negative ones included, throws and returns -1.
    ''' </summary>
    Function GetArbeiterZeit_VorliefernIL(ByVal EntfernungsStufe As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_VorliefernIL
        Dim AZ As Int16

        Try
            AZ = ArbILVorl(EntfernungsStufe)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function

    ''' <summary>
    ''' No class step is applied: all four arguments index ArbISVorl as given. A MittenDu from 0 to
    ''' 9 therefore returns 0, as do the cells that DatablockEST sets to an explicit 0 in the second
    ''' group's second block. Example: group 2, Laenge_m 1, MittenDu 15, EntfernungsStufe 4 returns
    ''' ArbISVorl(2, 1, 15, 4) = 33.
    ''' </summary>
    Function GetArbeiterZeit_VorliefernIS(ByVal IDBaumartGruppe As Int16, ByVal Laenge_m As Int16, ByVal MittenDu As Int16,
                                          ByVal EntfernungsStufe As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_VorliefernIS
        Dim AZ As Int16

        Try
            ' Laenge_m lands on the second index, which only spans 0 to 2. MittenDu lands on the
            ' third (0 to 27) and EntfernungsStufe on the fourth (0 to 6). A value outside any of
            ' these ranges throws and gives -1, for example a MittenDu of 28 or a stage of 7.
            AZ = ArbISVorl(IDBaumartGruppe, Laenge_m, MittenDu, EntfernungsStufe)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' Reads ArbISSetzen(IDBaumartGruppe, StosslaengenStufe) directly. Group 1 or 2 with stage 1 to
    ''' 4 hits a written cell. A 0 in either place returns 0, and a group above 2 or a stage above
    ''' 4, or any negative value, returns -1. Example: group 2, stage 3 returns 11.
    ''' </summary>
    Function GetArbeiterZeit_ISSetzen(ByVal IDBaumartGruppe As Int16, ByVal StosslaengenStufe As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_ISSetzen
        Dim AZ As Int16

        Try
            AZ = ArbISSetzen(IDBaumartGruppe, StosslaengenStufe)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' A one-index read: group 1 gives 6, group 2 gives 5, group 0 gives 0, and anything else gives
    ''' -1.
    ''' </summary>
    Function GetArbeiterZeit_ISAblegen(ByVal IDBaumartGruppe As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_ISAblegen
        Dim AZ As Int16

        Try
            AZ = ArbISAblegen(IDBaumartGruppe)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' The same one-index read on ArbISBuendeln: group 1 gives 18, group 2 gives 16, group 0 gives
    ''' 0, and anything else gives -1.
    ''' </summary>
    Function GetArbeiterZeit_ISBuendeln(ByVal IDBaumartGruppe As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_ISBuendeln
        Dim AZ As Int16

        Try
            AZ = ArbISBuendeln(IDBaumartGruppe)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function

    ''' <summary>
    ''' The diameter first goes through GetRollendurchmesserstufe_XHolzkurz. The stage it returns,
    ''' together with the group and the length step, then indexes ArbX. Example: group 1,
    ''' MittenDuStufe 22, Laenge 2 gives stage 3 and ArbX(1, 3, 2) = 36. A MittenDuStufe below 10
    ''' gives stage 0, and the call returns 0 rather than -1.
    ''' </summary>
    Function GetArbeiterZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Int16, ByVal MittenDuStufe As Int16,
                                         ByVal Laenge As Int16) As Int16 Implements IfvaEST.GetArbeiterZeit_XholzkurzTrennen
        Dim AZ As Int16

        Dim Durchmesserstufe As Int16

        Try
            Durchmesserstufe = GetRollendurchmesserstufe_XHolzkurz(MittenDuStufe)
            ' The helper cannot throw and always returns 0 to 7, which fits ArbX's second index.
            ' So -1 here only comes from an IDBaumartGruppe outside 0 to 2 or a Laenge outside 0
            ' to 3.
            AZ = ArbX(IDBaumartGruppe, Durchmesserstufe, Laenge)

        Catch
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' Follows the same path as GetArbeiterZeit_XholzkurzTrennen but reads MSX. Example: group 2,
    ''' MittenDuStufe 45, Laenge 1 gives stage 6 and MSX(2, 6, 1) = 14. A MittenDuStufe of 9 gives
    ''' stage 0 and returns 0.
    ''' </summary>
    Function GetMSZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Int16, ByVal MittenDuStufe As Int16,
                                         ByVal Laenge As Int16) As Int16 Implements IfvaEST.GetMSZeit_XholzkurzTrennen
        Dim MSZ As Int16

        Dim Durchmesserstufe As Int16

        Try
            Durchmesserstufe = GetRollendurchmesserstufe_XHolzkurz(MittenDuStufe)
            MSZ = MSX(IDBaumartGruppe, Durchmesserstufe, Laenge)

        Catch
            MSZ = -1

        End Try

        Return MSZ
    End Function

    ''' <summary>
    ''' The BHD is first cut into a stage by GetBhdStufe_XHolzlang, which never throws and always
    ''' yields 0 to 5. Only an IDBaumartGruppe outside 0 to 2 can therefore produce -1. Example:
    ''' group 2, BhdStufe 22 gives stage 4 and ArbXL(2, 4) = 6. A BhdStufe below 6 gives stage 0 and
    ''' returns 0.
    ''' </summary>
    Function GetArbeiterZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Int16, ByVal BhdStufe As Int16) As Single _
        Implements IfvaEST.GetArbeiterZeit_XholzlangFaellen
        Dim AZ As Single

        Dim bhdStufeX As Int16

        Try
            bhdStufeX = GetBhdStufe_XHolzlang(BhdStufe)
            AZ = ArbXL(IDBaumartGruppe, bhdStufeX)

        Catch
            ' -1 converts to the Single value -1.0, so callers of the two Single functions see the
            ' same sentinel as callers of the Int16 ones.
            AZ = -1

        End Try

        Return AZ
    End Function
    ''' <summary>
    ''' Follows the same path on MSXL. Example: group 1, BhdStufe 30 gives stage 5 and MSXL(1, 5) =
    ''' 1.1, while group 2 at the same BHD returns 3.3.
    ''' </summary>
    Function GetMSZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Int16, ByVal BhdStufe As Int16) As Single _
        Implements IfvaEST.GetMSZeit_XholzlangFaellen
        Dim MSZ As Single

        Dim bhdStufeX As Int16

        Try
            bhdStufeX = GetBhdStufe_XHolzlang(BhdStufe)
            MSZ = MSXL(IDBaumartGruppe, bhdStufeX)

        Catch
            MSZ = -1

        End Try

        Return MSZ
    End Function

    ''' <summary>
    ''' Writes every table as literal assignments, table by table, and reads nothing, so statement
    ''' order only matters where two statements name the same cell. A cell it never names keeps the
    ''' default 0, and the many explicit assignments of 0 leave that same value, so both kinds of
    ''' cell give 0 in the lookups. To change a value, edit its assignment. A new Arb or MS cell
    ''' must stay within table 37, block 5 and diameter 40, or the declarations must grow with it.
    ''' </summary>
    Private Sub DatablockEST()

        '**************************************************************************
        '* Tabelle: Durchmesserstufen-Zuordnung                                   *
        '*Entnommen aus: ref_EST.mdb,                                            *
        '*Durchmesserstufen-Zuordnung, EDV-Nr. 14001-4XX-99009                   *
        '**************************************************************************
        dm(1, 1) = 8 : dm(1, 2) = 8
        ' Rows 1 to 3 each cover a single diameter (8, 9 and 10). After that the bands widen: rows
        ' 4 to 6 are two wide, row 7 three, rows 8 to 11 five, and rows 12 and 13 ten. The top row
        ' 14 runs from 60 to 1000.
        dm(2, 1) = 9 : dm(2, 2) = 9
        dm(3, 1) = 10 : dm(3, 2) = 10
        dm(4, 1) = 11 : dm(4, 2) = 12
        dm(5, 1) = 13 : dm(5, 2) = 14
        dm(6, 1) = 15 : dm(6, 2) = 16
        dm(7, 1) = 17 : dm(7, 2) = 19
        dm(8, 1) = 20 : dm(8, 2) = 24
        dm(9, 1) = 25 : dm(9, 2) = 29
        dm(10, 1) = 30 : dm(10, 2) = 34
        dm(11, 1) = 35 : dm(11, 2) = 39
        dm(12, 1) = 40 : dm(12, 2) = 49
        dm(13, 1) = 50 : dm(13, 2) = 59
        dm(14, 1) = 60 : dm(14, 2) = 1000

        '**************************************************************************
        '* Tabelle: Klassen-Zuordnung                                             *
        '*Entnommen aus: ref_EST.mdb,                                            *
        '*Durchmesserstufen-Zuordnung, EDV-Nr. 14001-4XX-99010                   *
        '**************************************************************************
        Klasse(8) = 1
        ' Writes the same bands as dm, one entry per diameter from 8 to 60, so the Faellen
        ' functions find a class with a single array read instead of searching dm. Example:
        ' diameter 37 lies in dm row 11 (35 to 39), and Klasse(37) = 11.
        Klasse(9) = 2
        Klasse(10) = 3
        Klasse(11) = 4
        Klasse(12) = 4
        Klasse(13) = 5
        Klasse(14) = 5
        Klasse(15) = 6
        Klasse(16) = 6
        Klasse(17) = 7
        Klasse(18) = 7
        Klasse(19) = 7
        Klasse(20) = 8
        Klasse(21) = 8
        Klasse(22) = 8
        Klasse(23) = 8
        Klasse(24) = 8
        Klasse(25) = 9
        Klasse(26) = 9
        Klasse(27) = 9
        Klasse(28) = 9
        Klasse(29) = 9
        Klasse(30) = 10
        Klasse(31) = 10
        Klasse(32) = 10
        Klasse(33) = 10
        Klasse(34) = 10
        Klasse(35) = 11
        Klasse(36) = 11
        Klasse(37) = 11
        Klasse(38) = 11
        Klasse(39) = 11
        Klasse(40) = 12
        Klasse(41) = 12
        Klasse(42) = 12
        Klasse(43) = 12
        Klasse(44) = 12
        Klasse(45) = 12
        Klasse(46) = 12
        Klasse(47) = 12
        Klasse(48) = 12
        Klasse(49) = 12
        Klasse(50) = 13
        Klasse(51) = 13
        Klasse(52) = 13
        Klasse(53) = 13
        Klasse(54) = 13
        Klasse(55) = 13
        Klasse(56) = 13
        Klasse(57) = 13
        Klasse(58) = 13
        Klasse(59) = 13
        ' The last entry: 60 maps to 14, the lower edge of dm row 14. Diameters of 61 and up lie
        ' beyond the array, so on tables below 16 the Faellen functions return -1 for them rather
        ' than class 14's value.
        Klasse(60) = 14

        '**************************************************************************
        '* Tabelle: Arbeiter-Zeit-Funktion                                        *
        '* Entnommen aus: ref_EST.mdb,                                            *
        '* Fällen, EDV-Nr. 14001-4XX-99020                                        *
        '**************************************************************************
        'Fichte, Küstentanne, Lärche, Weymouthskiefer mit mäßiger Bodenbearbeitung
        Arb(2, 1, 1) = 258 : MS(2, 1, 1) = 92
        ' Within a table the second index is the block named in the heading comment, and the third
        ' is the class from Klasse, or from table 16 on the diameter itself. Each line writes the
        ' same cell in Arb and MS.
        Arb(2, 1, 2) = 190 : MS(2, 1, 2) = 65
        ' Below table 16 the third index is the class, not the diameter, so each of these blocks
        ' has at most 14 entries. In table 2, blocks 1 and 2 share their values for classes 1 and
        ' 2 (258/92 and 190/65) and differ from class 3 on. The same sharing of the first two
        ' classes shows in blocks 1 and 2 of tables 11, 12, 13 and 14.
        Arb(2, 1, 3) = 141 : MS(2, 1, 3) = 50
        Arb(2, 1, 4) = 102 : MS(2, 1, 4) = 38
        Arb(2, 1, 5) = 67 : MS(2, 1, 5) = 29
        Arb(2, 1, 6) = 54 : MS(2, 1, 6) = 23
        Arb(2, 1, 7) = 46 : MS(2, 1, 7) = 18
        Arb(2, 1, 8) = 36 : MS(2, 1, 8) = 14
        Arb(2, 1, 9) = 30 : MS(2, 1, 9) = 11
        Arb(2, 1, 10) = 26 : MS(2, 1, 10) = 9
        Arb(2, 1, 11) = 22 : MS(2, 1, 11) = 8
        Arb(2, 1, 12) = 17 : MS(2, 1, 12) = 6
        Arb(2, 1, 13) = 15 : MS(2, 1, 13) = 5
        Arb(2, 1, 14) = 13 : MS(2, 1, 14) = 4

        'Fichte, Küstentanne, Lärche, Weymouthskiefer mit intensiver Bodenbearbeitung
        Arb(2, 2, 1) = 258 : MS(2, 2, 1) = 92
        Arb(2, 2, 2) = 190 : MS(2, 2, 2) = 65
        Arb(2, 2, 3) = 153 : MS(2, 2, 3) = 57
        Arb(2, 2, 4) = 114 : MS(2, 2, 4) = 47
        Arb(2, 2, 5) = 78 : MS(2, 2, 5) = 36
        Arb(2, 2, 6) = 58 : MS(2, 2, 6) = 28
        Arb(2, 2, 7) = 49 : MS(2, 2, 7) = 21
        Arb(2, 2, 8) = 40 : MS(2, 2, 8) = 16
        Arb(2, 2, 9) = 34 : MS(2, 2, 9) = 12
        Arb(2, 2, 10) = 29 : MS(2, 2, 10) = 9
        Arb(2, 2, 11) = 24 : MS(2, 2, 11) = 8
        Arb(2, 2, 12) = 19 : MS(2, 2, 12) = 6
        Arb(2, 2, 13) = 16 : MS(2, 2, 13) = 5
        Arb(2, 2, 14) = 15 : MS(2, 2, 14) = 4

        'Fichte, Küstentanne, Lärche, Weymouthskiefer mit Auspflockung
        Arb(2, 3, 1) = 205 : MS(2, 3, 1) = 72
        ' Block 3 fills all 14 classes as blocks 1 and 2 do, and its Arb value is lower than block
        ' 1's at every class. Example: MittenDu 30 gives class 10, where Arb(2, 3, 10) = 17
        ' against Arb(2, 1, 10) = 26.
        Arb(2, 3, 2) = 144 : MS(2, 3, 2) = 55
        Arb(2, 3, 3) = 108 : MS(2, 3, 3) = 43
        Arb(2, 3, 4) = 78 : MS(2, 3, 4) = 31
        Arb(2, 3, 5) = 56 : MS(2, 3, 5) = 22
        Arb(2, 3, 6) = 43 : MS(2, 3, 6) = 16
        Arb(2, 3, 7) = 35 : MS(2, 3, 7) = 11
        Arb(2, 3, 8) = 27 : MS(2, 3, 8) = 8
        Arb(2, 3, 9) = 20 : MS(2, 3, 9) = 5
        Arb(2, 3, 10) = 17 : MS(2, 3, 10) = 4
        Arb(2, 3, 11) = 14 : MS(2, 3, 11) = 3
        Arb(2, 3, 12) = 10 : MS(2, 3, 12) = 3
        Arb(2, 3, 13) = 9 : MS(2, 3, 13) = 3
        Arb(2, 3, 14) = 8 : MS(2, 3, 14) = 3

        'Eiche, Esche mit mäßiger Bodenbearbeitung
        Arb(4, 1, 1) = 311 : MS(4, 1, 1) = 50
        ' Table 4 fills classes 1 to 12 only. Classes 13 and 14 keep 0, so diameters 50 to 60
        ' return 0 for this table rather than a table value, while 61 and up return -1.
        Arb(4, 1, 2) = 234 : MS(4, 1, 2) = 40
        Arb(4, 1, 3) = 167 : MS(4, 1, 3) = 31
        Arb(4, 1, 4) = 134 : MS(4, 1, 4) = 25
        Arb(4, 1, 5) = 108 : MS(4, 1, 5) = 20
        Arb(4, 1, 6) = 80 : MS(4, 1, 6) = 15
        Arb(4, 1, 7) = 64 : MS(4, 1, 7) = 12
        Arb(4, 1, 8) = 55 : MS(4, 1, 8) = 10
        Arb(4, 1, 9) = 48 : MS(4, 1, 9) = 9
        Arb(4, 1, 10) = 39 : MS(4, 1, 10) = 6
        Arb(4, 1, 11) = 36 : MS(4, 1, 11) = 5
        Arb(4, 1, 12) = 33 : MS(4, 1, 12) = 4

        'Eiche, Esche mit intensiver Bodenbearbeitung
        Arb(4, 2, 1) = 324 : MS(4, 2, 1) = 57
        Arb(4, 2, 2) = 246 : MS(4, 2, 2) = 48
        Arb(4, 2, 3) = 178 : MS(4, 2, 3) = 38
        Arb(4, 2, 4) = 138 : MS(4, 2, 4) = 30
        Arb(4, 2, 5) = 112 : MS(4, 2, 5) = 23
        Arb(4, 2, 6) = 88 : MS(4, 2, 6) = 18
        Arb(4, 2, 7) = 72 : MS(4, 2, 7) = 13
        Arb(4, 2, 8) = 61 : MS(4, 2, 8) = 10
        Arb(4, 2, 9) = 54 : MS(4, 2, 9) = 9
        Arb(4, 2, 10) = 45 : MS(4, 2, 10) = 6
        Arb(4, 2, 11) = 39 : MS(4, 2, 11) = 5
        Arb(4, 2, 12) = 34 : MS(4, 2, 12) = 4

        'Eiche mit Auspflockung
        Arb(4, 3, 1) = 295 : MS(4, 3, 1) = 44
        Arb(4, 3, 2) = 228 : MS(4, 3, 2) = 32
        Arb(4, 3, 3) = 171 : MS(4, 3, 3) = 23
        Arb(4, 3, 4) = 138 : MS(4, 3, 4) = 16
        Arb(4, 3, 5) = 115 : MS(4, 3, 5) = 12
        Arb(4, 3, 6) = 88 : MS(4, 3, 6) = 8
        Arb(4, 3, 7) = 69 : MS(4, 3, 7) = 6
        Arb(4, 3, 8) = 58 : MS(4, 3, 8) = 5
        Arb(4, 3, 9) = 50 : MS(4, 3, 9) = 4
        Arb(4, 3, 10) = 40 : MS(4, 3, 10) = 3
        Arb(4, 3, 11) = 35 : MS(4, 3, 11) = 3
        Arb(4, 3, 12) = 30 : MS(4, 3, 12) = 3

        'Roteiche mit mäßiger Bodenbearbeitung
        Arb(6, 1, 1) = 311 : MS(6, 1, 1) = 50
        ' Table 6 also stops at class 12. Its block 3 repeats table 4's block 3 cell for cell in
        ' both Arb and MS, and its MS values in blocks 1 and 2 equal table 4's. Block 1 Arb first
        ' differs from table 4 at class 5, with 109 against 108.
        Arb(6, 1, 2) = 234 : MS(6, 1, 2) = 40
        Arb(6, 1, 3) = 167 : MS(6, 1, 3) = 31
        Arb(6, 1, 4) = 134 : MS(6, 1, 4) = 25
        Arb(6, 1, 5) = 109 : MS(6, 1, 5) = 20
        Arb(6, 1, 6) = 82 : MS(6, 1, 6) = 15
        Arb(6, 1, 7) = 67 : MS(6, 1, 7) = 12
        Arb(6, 1, 8) = 59 : MS(6, 1, 8) = 10
        Arb(6, 1, 9) = 53 : MS(6, 1, 9) = 9
        Arb(6, 1, 10) = 45 : MS(6, 1, 10) = 6
        Arb(6, 1, 11) = 42 : MS(6, 1, 11) = 5
        Arb(6, 1, 12) = 39 : MS(6, 1, 12) = 4

        'Roteiche mit intensiver Bodenbearbeitung
        Arb(6, 2, 1) = 326 : MS(6, 2, 1) = 57
        Arb(6, 2, 2) = 253 : MS(6, 2, 2) = 48
        Arb(6, 2, 3) = 188 : MS(6, 2, 3) = 38
        Arb(6, 2, 4) = 148 : MS(6, 2, 4) = 30
        Arb(6, 2, 5) = 123 : MS(6, 2, 5) = 23
        Arb(6, 2, 6) = 99 : MS(6, 2, 6) = 18
        Arb(6, 2, 7) = 84 : MS(6, 2, 7) = 13
        Arb(6, 2, 8) = 74 : MS(6, 2, 8) = 10
        Arb(6, 2, 9) = 68 : MS(6, 2, 9) = 9
        Arb(6, 2, 10) = 61 : MS(6, 2, 10) = 6
        Arb(6, 2, 11) = 56 : MS(6, 2, 11) = 5
        Arb(6, 2, 12) = 52 : MS(6, 2, 12) = 4

        'Roteiche mit Auspflockung
        Arb(6, 3, 1) = 295 : MS(6, 3, 1) = 44
        Arb(6, 3, 2) = 228 : MS(6, 3, 2) = 32
        Arb(6, 3, 3) = 171 : MS(6, 3, 3) = 23
        Arb(6, 3, 4) = 138 : MS(6, 3, 4) = 16
        Arb(6, 3, 5) = 115 : MS(6, 3, 5) = 12
        Arb(6, 3, 6) = 88 : MS(6, 3, 6) = 8
        Arb(6, 3, 7) = 69 : MS(6, 3, 7) = 6
        Arb(6, 3, 8) = 58 : MS(6, 3, 8) = 5
        Arb(6, 3, 9) = 50 : MS(6, 3, 9) = 4
        Arb(6, 3, 10) = 40 : MS(6, 3, 10) = 3
        Arb(6, 3, 11) = 35 : MS(6, 3, 11) = 3
        Arb(6, 3, 12) = 30 : MS(6, 3, 12) = 3

        'Kiefer mit mäßiger Bodenbearbeitung
        Arb(8, 1, 3) = 188
        ' Table 8 writes only Arb and begins at class 3. Diameters 8 and 9 (classes 1 and 2)
        ' therefore read 0 here, and so does every MS lookup into this table.
        Arb(8, 1, 4) = 147
        Arb(8, 1, 5) = 110
        Arb(8, 1, 6) = 89
        Arb(8, 1, 7) = 70
        Arb(8, 1, 8) = 53
        Arb(8, 1, 9) = 43
        Arb(8, 1, 10) = 39
        Arb(8, 1, 11) = 37
        Arb(8, 1, 12) = 34
        Arb(8, 1, 13) = 33
        Arb(8, 1, 14) = 32

        'Kiefer mit intensiver Bodenbearbeitung
        Arb(8, 2, 3) = 195
        Arb(8, 2, 4) = 158
        Arb(8, 2, 5) = 125
        Arb(8, 2, 6) = 103
        Arb(8, 2, 7) = 84
        Arb(8, 2, 8) = 68
        Arb(8, 2, 9) = 59
        Arb(8, 2, 10) = 53
        Arb(8, 2, 11) = 51
        Arb(8, 2, 12) = 49
        Arb(8, 2, 13) = 47
        Arb(8, 2, 14) = 45

        'Kiefer mit Auspflockung
        Arb(8, 3, 3) = 212
        Arb(8, 3, 4) = 171
        Arb(8, 3, 5) = 132
        Arb(8, 3, 6) = 109
        Arb(8, 3, 7) = 91
        Arb(8, 3, 8) = 70
        Arb(8, 3, 9) = 57
        Arb(8, 3, 10) = 47
        Arb(8, 3, 11) = 41
        Arb(8, 3, 12) = 36
        Arb(8, 3, 13) = 31
        Arb(8, 3, 14) = 27

        'Birke mit mäßiger Bodenbearbeitung
        Arb(10, 3, 1) = 4 : Arb(10, 3, 2) = 4 : Arb(10, 3, 3) = 3 : Arb(10, 3, 4) = 3 : Arb(10, 3, 5) = 3 : Arb(10, 3, 6) = 2
        ' Table 10 uses block indices 3, 4 and 5, whereas most other tables start at block 1, and
        ' it writes no MS. An IDBaumartEST of 1 or 2 therefore reads 0 for every diameter in this
        ' table. Its values are single digits. Example: MittenDu 20 with IDBaumartEST 3 gives
        ' class 8 and Arb(10, 3, 8) = 3.
        Arb(10, 3, 7) = 2 : Arb(10, 3, 8) = 3 : Arb(10, 3, 9) = 3 : Arb(10, 3, 10) = 2 : Arb(10, 3, 11) = 2 : Arb(10, 3, 12) = 2
        Arb(10, 3, 13) = 1 : Arb(10, 3, 14) = 1
        'Birke mit intensiver Bodenbearbeitung
        Arb(10, 4, 1) = 0 : Arb(10, 4, 2) = 0 : Arb(10, 4, 3) = 3
        Arb(10, 4, 4) = 3
        Arb(10, 4, 5) = 3 : Arb(10, 4, 6) = 2 : Arb(10, 4, 7) = 2 : Arb(10, 4, 8) = 3 : Arb(10, 4, 9) = 3 : Arb(10, 4, 10) = 2
        Arb(10, 4, 11) = 2 : Arb(10, 4, 12) = 1 : Arb(10, 4, 13) = 1 : Arb(10, 4, 14) = 1
        'Birke mit Auspflockung
        Arb(10, 5, 1) = 0 : Arb(10, 5, 2) = 0 : Arb(10, 5, 3) = 8 : Arb(10, 5, 4) = 7 : Arb(10, 5, 5) = 7 : Arb(10, 5, 6) = 6
        Arb(10, 5, 7) = 6 : Arb(10, 5, 8) = 8 : Arb(10, 5, 9) = 7 : Arb(10, 5, 10) = 6 : Arb(10, 5, 11) = 5 : Arb(10, 5, 12) = 4
        Arb(10, 5, 13) = 3 : Arb(10, 5, 14) = 3

        'Pappeln mit mäßiger Bodenbearbeitung
        Arb(11, 1, 1) = 306 : MS(11, 1, 1) = 111
        ' Tables 11 to 14 fill five blocks over all 14 classes, in both arrays. Example: table 11,
        ' IDBaumartEST 2, MittenDu 45 gives class 12, Arb(11, 2, 12) = 22 and MS(11, 2, 12) = 7.
        Arb(11, 1, 2) = 226 : MS(11, 1, 2) = 79
        Arb(11, 1, 3) = 167 : MS(11, 1, 3) = 60
        Arb(11, 1, 4) = 121 : MS(11, 1, 4) = 46
        Arb(11, 1, 5) = 79 : MS(11, 1, 5) = 34
        Arb(11, 1, 6) = 64 : MS(11, 1, 6) = 27
        Arb(11, 1, 7) = 55 : MS(11, 1, 7) = 21
        Arb(11, 1, 8) = 43 : MS(11, 1, 8) = 17
        Arb(11, 1, 9) = 36 : MS(11, 1, 9) = 13
        Arb(11, 1, 10) = 31 : MS(11, 1, 10) = 11
        Arb(11, 1, 11) = 26 : MS(11, 1, 11) = 10
        Arb(11, 1, 12) = 20 : MS(11, 1, 12) = 7
        Arb(11, 1, 13) = 18 : MS(11, 1, 13) = 6
        Arb(11, 1, 14) = 15 : MS(11, 1, 14) = 5

        'Pappeln mit intensiver Bodenbearbeitung
        Arb(11, 2, 1) = 306 : MS(11, 2, 1) = 111
        Arb(11, 2, 2) = 226 : MS(11, 2, 2) = 79
        Arb(11, 2, 3) = 179 : MS(11, 2, 3) = 67
        Arb(11, 2, 4) = 133 : MS(11, 2, 4) = 55
        Arb(11, 2, 5) = 90 : MS(11, 2, 5) = 41
        Arb(11, 2, 6) = 68 : MS(11, 2, 6) = 32
        Arb(11, 2, 7) = 58 : MS(11, 2, 7) = 24
        Arb(11, 2, 8) = 47 : MS(11, 2, 8) = 19
        Arb(11, 2, 9) = 40 : MS(11, 2, 9) = 14
        Arb(11, 2, 10) = 34 : MS(11, 2, 10) = 11
        Arb(11, 2, 11) = 28 : MS(11, 2, 11) = 10
        Arb(11, 2, 12) = 22 : MS(11, 2, 12) = 7
        Arb(11, 2, 13) = 19 : MS(11, 2, 13) = 6
        Arb(11, 2, 14) = 17 : MS(11, 2, 14) = 5

        'Pappeln mit Auspflockung
        Arb(11, 3, 1) = 259 : MS(11, 3, 1) = 91
        Arb(11, 3, 2) = 182 : MS(11, 3, 2) = 68
        Arb(11, 3, 3) = 136 : MS(11, 3, 3) = 53
        Arb(11, 3, 4) = 98 : MS(11, 3, 4) = 38
        Arb(11, 3, 5) = 71 : MS(11, 3, 5) = 27
        Arb(11, 3, 6) = 54 : MS(11, 3, 6) = 20
        Arb(11, 3, 7) = 44 : MS(11, 3, 7) = 14
        Arb(11, 3, 8) = 34 : MS(11, 3, 8) = 10
        Arb(11, 3, 9) = 25 : MS(11, 3, 9) = 7
        Arb(11, 3, 10) = 22 : MS(11, 3, 10) = 6
        Arb(11, 3, 11) = 18 : MS(11, 3, 11) = 4
        Arb(11, 3, 12) = 13 : MS(11, 3, 12) = 4
        Arb(11, 3, 13) = 11 : MS(11, 3, 13) = 4
        Arb(11, 3, 14) = 10 : MS(11, 3, 14) = 4

        'Pappeln mit intensiver Bodenbearbeitung und Naßlager des begradigten Holzes
        Arb(11, 4, 1) = 0 : MS(11, 4, 1) = 0
        ' In blocks 4 and 5 of tables 11 to 14, classes 1 to 5 are set to 0 in both arrays.
        ' MittenDu 8 to 14 therefore returns 0 there, and values begin at class 6, which covers
        ' diameters 15 and 16.
        Arb(11, 4, 2) = 0 : MS(11, 4, 2) = 0
        Arb(11, 4, 3) = 0 : MS(11, 4, 3) = 0
        Arb(11, 4, 4) = 0 : MS(11, 4, 4) = 0
        Arb(11, 4, 5) = 0 : MS(11, 4, 5) = 0
        Arb(11, 4, 6) = 52 : MS(11, 4, 6) = 17
        Arb(11, 4, 7) = 44 : MS(11, 4, 7) = 14
        Arb(11, 4, 8) = 36 : MS(11, 4, 8) = 12
        Arb(11, 4, 9) = 30 : MS(11, 4, 9) = 9
        Arb(11, 4, 10) = 26 : MS(11, 4, 10) = 8
        Arb(11, 4, 11) = 23 : MS(11, 4, 11) = 7
        Arb(11, 4, 12) = 20 : MS(11, 4, 12) = 6
        Arb(11, 4, 13) = 17 : MS(11, 4, 13) = 5
        Arb(11, 4, 14) = 15 : MS(11, 4, 14) = 5

        'Pappeln mit intensiver Bodenbearbeitung und Auspflockung
        Arb(11, 5, 1) = 0 : MS(11, 5, 1) = 0
        Arb(11, 5, 2) = 0 : MS(11, 5, 2) = 0
        Arb(11, 5, 3) = 0 : MS(11, 5, 3) = 0
        Arb(11, 5, 4) = 0 : MS(11, 5, 4) = 0
        Arb(11, 5, 5) = 0 : MS(11, 5, 5) = 0
        Arb(11, 5, 6) = 67 : MS(11, 5, 6) = 23
        Arb(11, 5, 7) = 57 : MS(11, 5, 7) = 19
        Arb(11, 5, 8) = 46 : MS(11, 5, 8) = 16
        Arb(11, 5, 9) = 37 : MS(11, 5, 9) = 12
        Arb(11, 5, 10) = 31 : MS(11, 5, 10) = 10
        Arb(11, 5, 11) = 27 : MS(11, 5, 11) = 9
        Arb(11, 5, 12) = 24 : MS(11, 5, 12) = 8
        Arb(11, 5, 13) = 21 : MS(11, 5, 13) = 7
        Arb(11, 5, 14) = 19 : MS(11, 5, 14) = 7

        'Robinie mit mäßiger Bodenbearbeitung
        Arb(12, 1, 1) = 278 : MS(12, 1, 1) = 103
        Arb(12, 1, 2) = 205 : MS(12, 1, 2) = 73
        Arb(12, 1, 3) = 152 : MS(12, 1, 3) = 56
        Arb(12, 1, 4) = 110 : MS(12, 1, 4) = 42
        Arb(12, 1, 5) = 72 : MS(12, 1, 5) = 32
        Arb(12, 1, 6) = 58 : MS(12, 1, 6) = 25
        Arb(12, 1, 7) = 49 : MS(12, 1, 7) = 20
        Arb(12, 1, 8) = 39 : MS(12, 1, 8) = 15
        Arb(12, 1, 9) = 32 : MS(12, 1, 9) = 12
        Arb(12, 1, 10) = 28 : MS(12, 1, 10) = 10
        Arb(12, 1, 11) = 24 : MS(12, 1, 11) = 9
        Arb(12, 1, 12) = 18 : MS(12, 1, 12) = 7
        Arb(12, 1, 13) = 16 : MS(12, 1, 13) = 6
        Arb(12, 1, 14) = 14 : MS(12, 1, 14) = 5

        'Robinie mit intensiver Bodenbearbeitung
        Arb(12, 2, 1) = 278 : MS(12, 2, 1) = 103
        Arb(12, 2, 2) = 205 : MS(12, 2, 2) = 73
        Arb(12, 2, 3) = 164 : MS(12, 2, 3) = 63
        Arb(12, 2, 4) = 122 : MS(12, 2, 4) = 51
        Arb(12, 2, 5) = 83 : MS(12, 2, 5) = 39
        Arb(12, 2, 6) = 62 : MS(12, 2, 6) = 30
        Arb(12, 2, 7) = 52 : MS(12, 2, 7) = 23
        Arb(12, 2, 8) = 43 : MS(12, 2, 8) = 17
        Arb(12, 2, 9) = 36 : MS(12, 2, 9) = 13
        Arb(12, 2, 10) = 31 : MS(12, 2, 10) = 10
        Arb(12, 2, 11) = 26 : MS(12, 2, 11) = 9
        Arb(12, 2, 12) = 20 : MS(12, 2, 12) = 7
        Arb(12, 2, 13) = 17 : MS(12, 2, 13) = 6
        Arb(12, 2, 14) = 16 : MS(12, 2, 14) = 5

        'Robinie mit Auspflockung
        Arb(12, 3, 1) = 233 : MS(12, 3, 1) = 83
        Arb(12, 3, 2) = 163 : MS(12, 3, 2) = 63
        Arb(12, 3, 3) = 122 : MS(12, 3, 3) = 49
        Arb(12, 3, 4) = 88 : MS(12, 3, 4) = 35
        Arb(12, 3, 5) = 63 : MS(12, 3, 5) = 25
        Arb(12, 3, 6) = 49 : MS(12, 3, 6) = 18
        Arb(12, 3, 7) = 40 : MS(12, 3, 7) = 13
        Arb(12, 3, 8) = 31 : MS(12, 3, 8) = 9
        Arb(12, 3, 9) = 23 : MS(12, 3, 9) = 6
        Arb(12, 3, 10) = 19 : MS(12, 3, 10) = 5
        Arb(12, 3, 11) = 16 : MS(12, 3, 11) = 4
        Arb(12, 3, 12) = 11 : MS(12, 3, 12) = 4
        Arb(12, 3, 13) = 10 : MS(12, 3, 13) = 3
        Arb(12, 3, 14) = 9 : MS(12, 3, 14) = 3

        '** Robinie mit intensiver Bodenbearbeitung und Naßlager des begradigten Holzes **
        Arb(12, 4, 1) = 0 : MS(12, 4, 1) = 0
        Arb(12, 4, 2) = 0 : MS(12, 4, 2) = 0
        Arb(12, 4, 3) = 0 : MS(12, 4, 3) = 0
        Arb(12, 4, 4) = 0 : MS(12, 4, 4) = 0
        Arb(12, 4, 5) = 0 : MS(12, 4, 5) = 0
        ' Example for block 4: MittenDu 17 gives class 7, where Arb(12, 4, 7) = 39 and MS(12, 4,
        ' 7) = 13.
        Arb(12, 4, 6) = 46 : MS(12, 4, 6) = 15
        Arb(12, 4, 7) = 39 : MS(12, 4, 7) = 13
        Arb(12, 4, 8) = 33 : MS(12, 4, 8) = 10
        Arb(12, 4, 9) = 27 : MS(12, 4, 9) = 8
        Arb(12, 4, 10) = 23 : MS(12, 4, 10) = 7
        Arb(12, 4, 11) = 21 : MS(12, 4, 11) = 6
        Arb(12, 4, 12) = 18 : MS(12, 4, 12) = 6
        Arb(12, 4, 13) = 15 : MS(12, 4, 13) = 5
        Arb(12, 4, 14) = 14 : MS(12, 4, 14) = 5

        '** Robinie mit intensiver Bodenbearbeitung und Auspflockung **
        Arb(12, 5, 1) = 0 : MS(12, 5, 1) = 0
        Arb(12, 5, 2) = 0 : MS(12, 5, 2) = 0
        Arb(12, 5, 3) = 0 : MS(12, 5, 3) = 0
        Arb(12, 5, 4) = 0 : MS(12, 5, 4) = 0
        Arb(12, 5, 5) = 0 : MS(12, 5, 5) = 0
        Arb(12, 5, 6) = 61 : MS(12, 5, 6) = 21
        Arb(12, 5, 7) = 52 : MS(12, 5, 7) = 18
        Arb(12, 5, 8) = 43 : MS(12, 5, 8) = 14
        Arb(12, 5, 9) = 34 : MS(12, 5, 9) = 11
        Arb(12, 5, 10) = 28 : MS(12, 5, 10) = 9
        Arb(12, 5, 11) = 25 : MS(12, 5, 11) = 8
        Arb(12, 5, 12) = 22 : MS(12, 5, 12) = 8
        Arb(12, 5, 13) = 19 : MS(12, 5, 13) = 7
        Arb(12, 5, 14) = 18 : MS(12, 5, 14) = 7

        '** Roßkastanie mit mäßiger Bodenbearbeitung **
        Arb(13, 1, 1) = 252 : MS(13, 1, 1) = 108
        Arb(13, 1, 2) = 186 : MS(13, 1, 2) = 77
        Arb(13, 1, 3) = 138 : MS(13, 1, 3) = 59
        Arb(13, 1, 4) = 100 : MS(13, 1, 4) = 44
        Arb(13, 1, 5) = 66 : MS(13, 1, 5) = 33
        Arb(13, 1, 6) = 53 : MS(13, 1, 6) = 26
        Arb(13, 1, 7) = 45 : MS(13, 1, 7) = 21
        Arb(13, 1, 8) = 35 : MS(13, 1, 8) = 16
        Arb(13, 1, 9) = 29 : MS(13, 1, 9) = 13
        Arb(13, 1, 10) = 25 : MS(13, 1, 10) = 11
        Arb(13, 1, 11) = 21 : MS(13, 1, 11) = 9
        Arb(13, 1, 12) = 17 : MS(13, 1, 12) = 7
        Arb(13, 1, 13) = 15 : MS(13, 1, 13) = 6
        Arb(13, 1, 14) = 13 : MS(13, 1, 14) = 5

        '** Roßkastanie mit intensiver Bodenbearbeitung
        Arb(13, 2, 1) = 252 : MS(13, 2, 1) = 108
        Arb(13, 2, 2) = 186 : MS(13, 2, 2) = 77
        Arb(13, 2, 3) = 150 : MS(13, 2, 3) = 66
        Arb(13, 2, 4) = 112 : MS(13, 2, 4) = 53
        Arb(13, 2, 5) = 77 : MS(13, 2, 5) = 40
        Arb(13, 2, 6) = 57 : MS(13, 2, 6) = 31
        Arb(13, 2, 7) = 48 : MS(13, 2, 7) = 24
        Arb(13, 2, 8) = 39 : MS(13, 2, 8) = 18
        Arb(13, 2, 9) = 33 : MS(13, 2, 9) = 14
        Arb(13, 2, 10) = 28 : MS(13, 2, 10) = 11
        Arb(13, 2, 11) = 23 : MS(13, 2, 11) = 9
        Arb(13, 2, 12) = 19 : MS(13, 2, 12) = 7
        Arb(13, 2, 13) = 16 : MS(13, 2, 13) = 6
        Arb(13, 2, 14) = 15 : MS(13, 2, 14) = 5

        '** Roßkastanie mit Auspflockung
        Arb(13, 3, 1) = 196 : MS(13, 3, 1) = 84
        Arb(13, 3, 2) = 137 : MS(13, 3, 2) = 63
        Arb(13, 3, 3) = 103 : MS(13, 3, 3) = 49
        Arb(13, 3, 4) = 74 : MS(13, 3, 4) = 35
        Arb(13, 3, 5) = 53 : MS(13, 3, 5) = 25
        Arb(13, 3, 6) = 41 : MS(13, 3, 6) = 18
        Arb(13, 3, 7) = 33 : MS(13, 3, 7) = 13
        Arb(13, 3, 8) = 26 : MS(13, 3, 8) = 10
        Arb(13, 3, 9) = 19 : MS(13, 3, 9) = 6
        Arb(13, 3, 10) = 16 : MS(13, 3, 10) = 5
        Arb(13, 3, 11) = 13 : MS(13, 3, 11) = 4
        Arb(13, 3, 12) = 10 : MS(13, 3, 12) = 4
        Arb(13, 3, 13) = 9 : MS(13, 3, 13) = 4
        Arb(13, 3, 14) = 8 : MS(13, 3, 14) = 3

        '** Roßkastanie mit intensiver Bodenbearbeitung und Naßlager des begradigten Holzes **
        Arb(13, 4, 1) = 0 : MS(13, 4, 1) = 0
        Arb(13, 4, 2) = 0 : MS(13, 4, 2) = 0
        Arb(13, 4, 3) = 0 : MS(13, 4, 3) = 0
        Arb(13, 4, 4) = 0 : MS(13, 4, 4) = 0
        Arb(13, 4, 5) = 0 : MS(13, 4, 5) = 0
        Arb(13, 4, 6) = 40 : MS(13, 4, 6) = 16
        Arb(13, 4, 7) = 34 : MS(13, 4, 7) = 14
        Arb(13, 4, 8) = 28 : MS(13, 4, 8) = 11
        Arb(13, 4, 9) = 23 : MS(13, 4, 9) = 9
        Arb(13, 4, 10) = 20 : MS(13, 4, 10) = 8
        Arb(13, 4, 11) = 18 : MS(13, 4, 11) = 6
        Arb(13, 4, 12) = 17 : MS(13, 4, 12) = 6
        Arb(13, 4, 13) = 14 : MS(13, 4, 13) = 5
        Arb(13, 4, 14) = 13 : MS(13, 4, 14) = 5

        '** Roßkastanie mit intensiver Bodenbearbeitung und Auspflockung
        Arb(13, 5, 1) = 0 : MS(13, 5, 1) = 0
        Arb(13, 5, 2) = 0 : MS(13, 5, 2) = 0
        Arb(13, 5, 3) = 0 : MS(13, 5, 3) = 0
        Arb(13, 5, 4) = 0 : MS(13, 5, 4) = 0
        Arb(13, 5, 5) = 0 : MS(13, 5, 5) = 0
        Arb(13, 5, 6) = 55 : MS(13, 5, 6) = 22
        Arb(13, 5, 7) = 47 : MS(13, 5, 7) = 19
        Arb(13, 5, 8) = 38 : MS(13, 5, 8) = 15
        Arb(13, 5, 9) = 30 : MS(13, 5, 9) = 12
        Arb(13, 5, 10) = 25 : MS(13, 5, 10) = 10
        Arb(13, 5, 11) = 22 : MS(13, 5, 11) = 8
        Arb(13, 5, 12) = 21 : MS(13, 5, 12) = 8
        Arb(13, 5, 13) = 18 : MS(13, 5, 13) = 7
        Arb(13, 5, 14) = 17 : MS(13, 5, 14) = 7

        '***** Linde mit mäßiger Bodenbearbeitung
        Arb(14, 1, 1) = 242 : MS(14, 1, 1) = 101
        ' Example for the top of the Klasse path: TabellenNr 14, IDBaumartEST 5, MittenDu 60 gives
        ' class 14, Arb(14, 5, 14) = 16 and MS(14, 5, 14) = 6.
        Arb(14, 1, 2) = 178 : MS(14, 1, 2) = 71
        Arb(14, 1, 3) = 132 : MS(14, 1, 3) = 55
        Arb(14, 1, 4) = 96 : MS(14, 1, 4) = 41
        Arb(14, 1, 5) = 63 : MS(14, 1, 5) = 31
        Arb(14, 1, 6) = 51 : MS(14, 1, 6) = 25
        Arb(14, 1, 7) = 43 : MS(14, 1, 7) = 20
        Arb(14, 1, 8) = 34 : MS(14, 1, 8) = 15
        Arb(14, 1, 9) = 28 : MS(14, 1, 9) = 12
        Arb(14, 1, 10) = 24 : MS(14, 1, 10) = 10
        Arb(14, 1, 11) = 21 : MS(14, 1, 11) = 9
        Arb(14, 1, 12) = 16 : MS(14, 1, 12) = 7
        Arb(14, 1, 13) = 14 : MS(14, 1, 13) = 6
        Arb(14, 1, 14) = 12 : MS(14, 1, 14) = 4

        '***** Linde mit intensiver Bodenbearbeitung
        Arb(14, 2, 1) = 242 : MS(14, 2, 1) = 101
        Arb(14, 2, 2) = 178 : MS(14, 2, 2) = 71
        Arb(14, 2, 3) = 144 : MS(14, 2, 3) = 62
        Arb(14, 2, 4) = 108 : MS(14, 2, 4) = 50
        Arb(14, 2, 5) = 74 : MS(14, 2, 5) = 38
        Arb(14, 2, 6) = 55 : MS(14, 2, 6) = 30
        Arb(14, 2, 7) = 46 : MS(14, 2, 7) = 23
        Arb(14, 2, 8) = 38 : MS(14, 2, 8) = 17
        Arb(14, 2, 9) = 32 : MS(14, 2, 9) = 13
        Arb(14, 2, 10) = 27 : MS(14, 2, 10) = 10
        Arb(14, 2, 11) = 23 : MS(14, 2, 11) = 9
        Arb(14, 2, 12) = 18 : MS(14, 2, 12) = 7
        Arb(14, 2, 13) = 15 : MS(14, 2, 13) = 6
        Arb(14, 2, 14) = 14 : MS(14, 2, 14) = 4

        '***** Linde mit Auspflockung
        Arb(14, 3, 1) = 187 : MS(14, 3, 1) = 79
        Arb(14, 3, 2) = 132 : MS(14, 3, 2) = 60
        Arb(14, 3, 3) = 99 : MS(14, 3, 3) = 46
        Arb(14, 3, 4) = 71 : MS(14, 3, 4) = 33
        Arb(14, 3, 5) = 51 : MS(14, 3, 5) = 24
        Arb(14, 3, 6) = 39 : MS(14, 3, 6) = 17
        Arb(14, 3, 7) = 32 : MS(14, 3, 7) = 12
        Arb(14, 3, 8) = 25 : MS(14, 3, 8) = 9
        Arb(14, 3, 9) = 18 : MS(14, 3, 9) = 6
        Arb(14, 3, 10) = 15 : MS(14, 3, 10) = 5
        Arb(14, 3, 11) = 13 : MS(14, 3, 11) = 3
        Arb(14, 3, 12) = 9 : MS(14, 3, 12) = 3
        Arb(14, 3, 13) = 8 : MS(14, 3, 13) = 3
        Arb(14, 3, 14) = 7 : MS(14, 3, 14) = 3

        '***** Linde mit intensiver Bodenbearbeitung und Naßlager des begradigten Holzes
        Arb(14, 4, 1) = 0 : MS(14, 4, 1) = 0
        Arb(14, 4, 2) = 0 : MS(14, 4, 2) = 0
        Arb(14, 4, 3) = 0 : MS(14, 4, 3) = 0
        Arb(14, 4, 4) = 0 : MS(14, 4, 4) = 0
        Arb(14, 4, 5) = 0 : MS(14, 4, 5) = 0
        Arb(14, 4, 6) = 38 : MS(14, 4, 6) = 15
        Arb(14, 4, 7) = 32 : MS(14, 4, 7) = 13
        Arb(14, 4, 8) = 27 : MS(14, 4, 8) = 10
        Arb(14, 4, 9) = 22 : MS(14, 4, 9) = 8
        Arb(14, 4, 10) = 19 : MS(14, 4, 10) = 7
        Arb(14, 4, 11) = 18 : MS(14, 4, 11) = 6
        Arb(14, 4, 12) = 16 : MS(14, 4, 12) = 6
        Arb(14, 4, 13) = 13 : MS(14, 4, 13) = 5
        Arb(14, 4, 14) = 12 : MS(14, 4, 14) = 4

        '***** Linde mit intensiver Bodenbearbeitung und Auspflockung
        Arb(14, 5, 1) = 0 : MS(14, 5, 1) = 0
        Arb(14, 5, 2) = 0 : MS(14, 5, 2) = 0
        Arb(14, 5, 3) = 0 : MS(14, 5, 3) = 0
        Arb(14, 5, 4) = 0 : MS(14, 5, 4) = 0
        Arb(14, 5, 5) = 0 : MS(14, 5, 5) = 0
        Arb(14, 5, 6) = 53 : MS(14, 5, 6) = 21
        Arb(14, 5, 7) = 45 : MS(14, 5, 7) = 18
        Arb(14, 5, 8) = 37 : MS(14, 5, 8) = 14
        Arb(14, 5, 9) = 29 : MS(14, 5, 9) = 11
        Arb(14, 5, 10) = 24 : MS(14, 5, 10) = 9
        Arb(14, 5, 11) = 22 : MS(14, 5, 11) = 8
        Arb(14, 5, 12) = 20 : MS(14, 5, 12) = 8
        Arb(14, 5, 13) = 17 : MS(14, 5, 13) = 7
        Arb(14, 5, 14) = 16 : MS(14, 5, 14) = 6

        '**** Esskastanie mit mäßiger Bodenbearbeitung *
        Arb(16, 1, 8) = 221 : MS(16, 1, 8) = 88
        ' Tables 16 to 21 start at index 8; from table 16 on the index is the diameter itself.
        Arb(16, 1, 9) = 161 : MS(16, 1, 9) = 62
        ' Table 16 covers diameters 8 to 25 directly, so a MittenDu from 26 to 40 reads 0 and one
        ' above 40 gives -1. Example: IDBaumartEST 1, MittenDu 12 returns Arb(16, 1, 12) = 81 with
        ' no Klasse step.
        Arb(16, 1, 10) = 119 : MS(16, 1, 10) = 47
        Arb(16, 1, 11) = 97 : MS(16, 1, 11) = 38
        Arb(16, 1, 12) = 81 : MS(16, 1, 12) = 32
        Arb(16, 1, 13) = 67 : MS(16, 1, 13) = 28
        Arb(16, 1, 14) = 57 : MS(16, 1, 14) = 25
        Arb(16, 1, 15) = 50 : MS(16, 1, 15) = 23
        Arb(16, 1, 16) = 45 : MS(16, 1, 16) = 21
        Arb(16, 1, 17) = 42 : MS(16, 1, 17) = 19
        Arb(16, 1, 18) = 39 : MS(16, 1, 18) = 18
        Arb(16, 1, 19) = 36 : MS(16, 1, 19) = 17
        Arb(16, 1, 20) = 34 : MS(16, 1, 20) = 16
        Arb(16, 1, 21) = 32 : MS(16, 1, 21) = 15
        Arb(16, 1, 22) = 30 : MS(16, 1, 22) = 14
        Arb(16, 1, 23) = 29 : MS(16, 1, 23) = 13
        Arb(16, 1, 24) = 28 : MS(16, 1, 24) = 12
        Arb(16, 1, 25) = 27 : MS(16, 1, 25) = 12

        '**** Esskastanie mit intensiver Bodenbearbeitung *
        Arb(16, 2, 8) = 160 : MS(16, 2, 8) = 68
        Arb(16, 2, 9) = 109 : MS(16, 2, 9) = 52
        Arb(16, 2, 10) = 84 : MS(16, 2, 10) = 41
        Arb(16, 2, 11) = 67 : MS(16, 2, 11) = 33
        Arb(16, 2, 12) = 55 : MS(16, 2, 12) = 26
        Arb(16, 2, 13) = 47 : MS(16, 2, 13) = 21
        Arb(16, 2, 14) = 40 : MS(16, 2, 14) = 18
        Arb(16, 2, 15) = 34 : MS(16, 2, 15) = 15
        Arb(16, 2, 16) = 30 : MS(16, 2, 16) = 13
        Arb(16, 2, 17) = 27 : MS(16, 2, 17) = 12
        Arb(16, 2, 18) = 25 : MS(16, 2, 18) = 11
        Arb(16, 2, 19) = 24 : MS(16, 2, 19) = 10
        Arb(16, 2, 20) = 22 : MS(16, 2, 20) = 9
        Arb(16, 2, 21) = 20 : MS(16, 2, 21) = 8
        Arb(16, 2, 22) = 19 : MS(16, 2, 22) = 8
        Arb(16, 2, 23) = 18 : MS(16, 2, 23) = 7
        Arb(16, 2, 24) = 17 : MS(16, 2, 24) = 7
        Arb(16, 2, 25) = 16 : MS(16, 2, 25) = 6

        '**** Esskastanie mit Auspflockung *
        Arb(16, 3, 8) = 0 : MS(16, 3, 8) = 0
        ' In this block diameters 8 and 9 are explicit 0 and values begin at 10. Most later
        ' blocks of tables 16 to 21 do the same.
        Arb(16, 3, 9) = 0 : MS(16, 3, 9) = 0
        Arb(16, 3, 10) = 57 : MS(16, 3, 10) = 22
        Arb(16, 3, 11) = 45 : MS(16, 3, 11) = 19
        Arb(16, 3, 12) = 38 : MS(16, 3, 12) = 16
        Arb(16, 3, 13) = 34 : MS(16, 3, 13) = 14
        Arb(16, 3, 14) = 30 : MS(16, 3, 14) = 13
        Arb(16, 3, 15) = 27 : MS(16, 3, 15) = 12
        Arb(16, 3, 16) = 25 : MS(16, 3, 16) = 11
        Arb(16, 3, 17) = 23 : MS(16, 3, 17) = 10
        Arb(16, 3, 18) = 22 : MS(16, 3, 18) = 9
        Arb(16, 3, 19) = 21 : MS(16, 3, 19) = 9
        Arb(16, 3, 20) = 20 : MS(16, 3, 20) = 8
        Arb(16, 3, 21) = 19 : MS(16, 3, 21) = 8
        Arb(16, 3, 22) = 18 : MS(16, 3, 22) = 8
        Arb(16, 3, 23) = 17 : MS(16, 3, 23) = 7
        Arb(16, 3, 24) = 16 : MS(16, 3, 24) = 7
        Arb(16, 3, 25) = 15 : MS(16, 3, 25) = 7

        '**** Sommerlinde mit mäßiger Bodenbearbeitung
        Arb(17, 1, 8) = 242 : MS(17, 1, 8) = 92
        ' Block 3 holds the same MS values in tables 16, 17 and 18. Tables 17 and 18 also share
        ' their MS values in blocks 1 and 2, so within those three blocks the two tables differ
        ' only in Arb.
        Arb(17, 1, 9) = 178 : MS(17, 1, 9) = 65
        Arb(17, 1, 10) = 134 : MS(17, 1, 10) = 50
        Arb(17, 1, 11) = 110 : MS(17, 1, 11) = 41
        Arb(17, 1, 12) = 91 : MS(17, 1, 12) = 35
        Arb(17, 1, 13) = 77 : MS(17, 1, 13) = 31
        Arb(17, 1, 14) = 65 : MS(17, 1, 14) = 28
        Arb(17, 1, 15) = 56 : MS(17, 1, 15) = 25
        Arb(17, 1, 16) = 51 : MS(17, 1, 16) = 23
        Arb(17, 1, 17) = 48 : MS(17, 1, 17) = 20
        Arb(17, 1, 18) = 45 : MS(17, 1, 18) = 18
        Arb(17, 1, 19) = 43 : MS(17, 1, 19) = 17
        Arb(17, 1, 20) = 40 : MS(17, 1, 20) = 16
        Arb(17, 1, 21) = 38 : MS(17, 1, 21) = 15
        Arb(17, 1, 22) = 36 : MS(17, 1, 22) = 14
        Arb(17, 1, 23) = 34 : MS(17, 1, 23) = 13
        Arb(17, 1, 24) = 32 : MS(17, 1, 24) = 12
        Arb(17, 1, 25) = 31 : MS(17, 1, 25) = 12

        '**** Sommerlinde mit intensiver Bodenbearbeitung
        Arb(17, 2, 8) = 184 : MS(17, 2, 8) = 72
        Arb(17, 2, 9) = 128 : MS(17, 2, 9) = 55
        Arb(17, 2, 10) = 99 : MS(17, 2, 10) = 43
        Arb(17, 2, 11) = 81 : MS(17, 2, 11) = 35
        Arb(17, 2, 12) = 67 : MS(17, 2, 12) = 28
        Arb(17, 2, 13) = 57 : MS(17, 2, 13) = 24
        Arb(17, 2, 14) = 49 : MS(17, 2, 14) = 20
        Arb(17, 2, 15) = 43 : MS(17, 2, 15) = 17
        Arb(17, 2, 16) = 39 : MS(17, 2, 16) = 15
        Arb(17, 2, 17) = 35 : MS(17, 2, 17) = 13
        Arb(17, 2, 18) = 33 : MS(17, 2, 18) = 11
        Arb(17, 2, 19) = 31 : MS(17, 2, 19) = 10
        Arb(17, 2, 20) = 29 : MS(17, 2, 20) = 9
        Arb(17, 2, 21) = 27 : MS(17, 2, 21) = 8
        Arb(17, 2, 22) = 25 : MS(17, 2, 22) = 8
        Arb(17, 2, 23) = 23 : MS(17, 2, 23) = 7
        Arb(17, 2, 24) = 22 : MS(17, 2, 24) = 7
        Arb(17, 2, 25) = 21 : MS(17, 2, 25) = 6

        '**** Sommerlinde mit Auspflockung
        Arb(17, 3, 8) = 0 : MS(17, 3, 8) = 0
        Arb(17, 3, 9) = 0 : MS(17, 3, 9) = 0
        Arb(17, 3, 10) = 73 : MS(17, 3, 10) = 22
        Arb(17, 3, 11) = 58 : MS(17, 3, 11) = 19
        Arb(17, 3, 12) = 50 : MS(17, 3, 12) = 16
        Arb(17, 3, 13) = 44 : MS(17, 3, 13) = 14
        Arb(17, 3, 14) = 39 : MS(17, 3, 14) = 13
        Arb(17, 3, 15) = 35 : MS(17, 3, 15) = 12
        Arb(17, 3, 16) = 32 : MS(17, 3, 16) = 11
        Arb(17, 3, 17) = 30 : MS(17, 3, 17) = 10
        Arb(17, 3, 18) = 28 : MS(17, 3, 18) = 9
        Arb(17, 3, 19) = 26 : MS(17, 3, 19) = 9
        Arb(17, 3, 20) = 24 : MS(17, 3, 20) = 8
        Arb(17, 3, 21) = 23 : MS(17, 3, 21) = 8
        Arb(17, 3, 22) = 22 : MS(17, 3, 22) = 8
        Arb(17, 3, 23) = 21 : MS(17, 3, 23) = 7
        Arb(17, 3, 24) = 20 : MS(17, 3, 24) = 7
        Arb(17, 3, 25) = 19 : MS(17, 3, 25) = 7

        '**** Winterlinde mit mäßiger Bodenbearbeitung
        Arb(18, 1, 8) = 258 : MS(18, 1, 8) = 92
        Arb(18, 1, 9) = 190 : MS(18, 1, 9) = 65
        Arb(18, 1, 10) = 141 : MS(18, 1, 10) = 50
        Arb(18, 1, 11) = 115 : MS(18, 1, 11) = 41
        Arb(18, 1, 12) = 96 : MS(18, 1, 12) = 35
        Arb(18, 1, 13) = 80 : MS(18, 1, 13) = 31
        Arb(18, 1, 14) = 68 : MS(18, 1, 14) = 28
        Arb(18, 1, 15) = 59 : MS(18, 1, 15) = 25
        Arb(18, 1, 16) = 54 : MS(18, 1, 16) = 23
        Arb(18, 1, 17) = 51 : MS(18, 1, 17) = 20
        Arb(18, 1, 18) = 48 : MS(18, 1, 18) = 18
        Arb(18, 1, 19) = 45 : MS(18, 1, 19) = 17
        Arb(18, 1, 20) = 42 : MS(18, 1, 20) = 16
        Arb(18, 1, 21) = 39 : MS(18, 1, 21) = 15
        Arb(18, 1, 22) = 37 : MS(18, 1, 22) = 14
        Arb(18, 1, 23) = 35 : MS(18, 1, 23) = 13
        Arb(18, 1, 24) = 33 : MS(18, 1, 24) = 12
        Arb(18, 1, 25) = 32 : MS(18, 1, 25) = 12

        '**** Winterlinde mit intensiver Bodenbearbeitung
        Arb(18, 2, 8) = 205 : MS(18, 2, 8) = 72
        Arb(18, 2, 9) = 144 : MS(18, 2, 9) = 55
        Arb(18, 2, 10) = 108 : MS(18, 2, 10) = 43
        Arb(18, 2, 11) = 87 : MS(18, 2, 11) = 35
        Arb(18, 2, 12) = 72 : MS(18, 2, 12) = 28
        Arb(18, 2, 13) = 62 : MS(18, 2, 13) = 24
        Arb(18, 2, 14) = 52 : MS(18, 2, 14) = 20
        Arb(18, 2, 15) = 45 : MS(18, 2, 15) = 17
        Arb(18, 2, 16) = 41 : MS(18, 2, 16) = 15
        Arb(18, 2, 17) = 37 : MS(18, 2, 17) = 13
        Arb(18, 2, 18) = 35 : MS(18, 2, 18) = 11
        Arb(18, 2, 19) = 33 : MS(18, 2, 19) = 10
        Arb(18, 2, 20) = 31 : MS(18, 2, 20) = 9
        Arb(18, 2, 21) = 29 : MS(18, 2, 21) = 8
        Arb(18, 2, 22) = 27 : MS(18, 2, 22) = 8
        Arb(18, 2, 23) = 25 : MS(18, 2, 23) = 7
        Arb(18, 2, 24) = 24 : MS(18, 2, 24) = 7
        Arb(18, 2, 25) = 23 : MS(18, 2, 25) = 6

        '**** Winterlinde mit Auspflockung
        Arb(18, 3, 8) = 0 : MS(18, 3, 8) = 0
        Arb(18, 3, 9) = 0 : MS(18, 3, 9) = 0
        Arb(18, 3, 10) = 78 : MS(18, 3, 10) = 22
        Arb(18, 3, 11) = 61 : MS(18, 3, 11) = 19
        Arb(18, 3, 12) = 52 : MS(18, 3, 12) = 16
        Arb(18, 3, 13) = 45 : MS(18, 3, 13) = 14
        Arb(18, 3, 14) = 41 : MS(18, 3, 14) = 13
        Arb(18, 3, 15) = 37 : MS(18, 3, 15) = 12
        Arb(18, 3, 16) = 34 : MS(18, 3, 16) = 11
        Arb(18, 3, 17) = 32 : MS(18, 3, 17) = 10
        Arb(18, 3, 18) = 30 : MS(18, 3, 18) = 9
        Arb(18, 3, 19) = 28 : MS(18, 3, 19) = 9
        Arb(18, 3, 20) = 26 : MS(18, 3, 20) = 8
        Arb(18, 3, 21) = 25 : MS(18, 3, 21) = 8
        Arb(18, 3, 22) = 24 : MS(18, 3, 22) = 8
        Arb(18, 3, 23) = 23 : MS(18, 3, 23) = 7
        Arb(18, 3, 24) = 22 : MS(18, 3, 24) = 7
        Arb(18, 3, 25) = 21 : MS(18, 3, 25) = 7

        '*** Ulme mit mäßiger Bodenbearbeitung **
        Arb(19, 1, 8) = 235 : MS(19, 1, 8) = 93
        ' In table 19 the explicit zeros at diameters 8 and 9 cover block 2 as well as block 3, so
        ' block 1 is the only block with values below 10.
        Arb(19, 1, 9) = 172 : MS(19, 1, 9) = 67
        Arb(19, 1, 10) = 128 : MS(19, 1, 10) = 53
        Arb(19, 1, 11) = 106 : MS(19, 1, 11) = 44
        Arb(19, 1, 12) = 88 : MS(19, 1, 12) = 38
        Arb(19, 1, 13) = 74 : MS(19, 1, 13) = 33
        Arb(19, 1, 14) = 62 : MS(19, 1, 14) = 29
        Arb(19, 1, 15) = 54 : MS(19, 1, 15) = 26
        Arb(19, 1, 16) = 48 : MS(19, 1, 16) = 23
        Arb(19, 1, 17) = 44 : MS(19, 1, 17) = 21
        Arb(19, 1, 18) = 41 : MS(19, 1, 18) = 20
        Arb(19, 1, 19) = 38 : MS(19, 1, 19) = 19
        Arb(19, 1, 20) = 36 : MS(19, 1, 20) = 18
        Arb(19, 1, 21) = 35 : MS(19, 1, 21) = 16
        Arb(19, 1, 22) = 33 : MS(19, 1, 22) = 15
        Arb(19, 1, 23) = 32 : MS(19, 1, 23) = 14
        Arb(19, 1, 24) = 31 : MS(19, 1, 24) = 13
        Arb(19, 1, 25) = 30 : MS(19, 1, 25) = 13

        '*** Ulme mit intensiver Bodenbearbeitung **
        Arb(19, 2, 8) = 0 : MS(19, 2, 8) = 0
        Arb(19, 2, 9) = 0 : MS(19, 2, 9) = 0
        Arb(19, 2, 10) = 92 : MS(19, 2, 10) = 44
        Arb(19, 2, 11) = 77 : MS(19, 2, 11) = 37
        Arb(19, 2, 12) = 63 : MS(19, 2, 12) = 31
        Arb(19, 2, 13) = 53 : MS(19, 2, 13) = 26
        Arb(19, 2, 14) = 45 : MS(19, 2, 14) = 23
        Arb(19, 2, 15) = 39 : MS(19, 2, 15) = 20
        Arb(19, 2, 16) = 35 : MS(19, 2, 16) = 17
        Arb(19, 2, 17) = 32 : MS(19, 2, 17) = 15
        Arb(19, 2, 18) = 30 : MS(19, 2, 18) = 13
        Arb(19, 2, 19) = 28 : MS(19, 2, 19) = 11
        Arb(19, 2, 20) = 26 : MS(19, 2, 20) = 10
        Arb(19, 2, 21) = 25 : MS(19, 2, 21) = 9
        Arb(19, 2, 22) = 23 : MS(19, 2, 22) = 9
        Arb(19, 2, 23) = 22 : MS(19, 2, 23) = 8
        Arb(19, 2, 24) = 21 : MS(19, 2, 24) = 8
        Arb(19, 2, 25) = 20 : MS(19, 2, 25) = 7

        '*** Ulme mit Auspflockung **
        Arb(19, 3, 8) = 0 : MS(19, 3, 8) = 0
        Arb(19, 3, 9) = 0 : MS(19, 3, 9) = 0
        Arb(19, 3, 10) = 63 : MS(19, 3, 10) = 27
        Arb(19, 3, 11) = 51 : MS(19, 3, 11) = 23
        Arb(19, 3, 12) = 43 : MS(19, 3, 12) = 20
        Arb(19, 3, 13) = 39 : MS(19, 3, 13) = 18
        Arb(19, 3, 14) = 35 : MS(19, 3, 14) = 15
        Arb(19, 3, 15) = 32 : MS(19, 3, 15) = 14
        Arb(19, 3, 16) = 30 : MS(19, 3, 16) = 13
        Arb(19, 3, 17) = 28 : MS(19, 3, 17) = 13
        Arb(19, 3, 18) = 26 : MS(19, 3, 18) = 12
        Arb(19, 3, 19) = 24 : MS(19, 3, 19) = 11
        Arb(19, 3, 20) = 23 : MS(19, 3, 20) = 11
        Arb(19, 3, 21) = 22 : MS(19, 3, 21) = 10
        Arb(19, 3, 22) = 21 : MS(19, 3, 22) = 10
        Arb(19, 3, 23) = 20 : MS(19, 3, 23) = 9
        Arb(19, 3, 24) = 19 : MS(19, 3, 24) = 9
        Arb(19, 3, 25) = 18 : MS(19, 3, 25) = 9

        '**** Hainbuche bzw. Esche intensive Bodenbearbeitung
        Arb(20, 1, 8) = 257 : MS(20, 1, 8) = 99
        ' Tables 20 and 21 hold the same MS values block by block, and only their Arb values
        ' differ. In both tables, blocks 2 and 3 start with zeros at 8 and 9.
        Arb(20, 1, 9) = 190 : MS(20, 1, 9) = 71
        Arb(20, 1, 10) = 143 : MS(20, 1, 10) = 56
        Arb(20, 1, 11) = 119 : MS(20, 1, 11) = 46
        Arb(20, 1, 12) = 99 : MS(20, 1, 12) = 40
        Arb(20, 1, 13) = 84 : MS(20, 1, 13) = 35
        Arb(20, 1, 14) = 71 : MS(20, 1, 14) = 31
        Arb(20, 1, 15) = 60 : MS(20, 1, 15) = 27
        Arb(20, 1, 16) = 54 : MS(20, 1, 16) = 24
        Arb(20, 1, 17) = 51 : MS(20, 1, 17) = 22
        Arb(20, 1, 18) = 49 : MS(20, 1, 18) = 20
        Arb(20, 1, 19) = 46 : MS(20, 1, 19) = 19
        Arb(20, 1, 20) = 44 : MS(20, 1, 20) = 18
        Arb(20, 1, 21) = 41 : MS(20, 1, 21) = 16
        Arb(20, 1, 22) = 39 : MS(20, 1, 22) = 15
        Arb(20, 1, 23) = 37 : MS(20, 1, 23) = 14
        Arb(20, 1, 24) = 35 : MS(20, 1, 24) = 13
        Arb(20, 1, 25) = 34 : MS(20, 1, 25) = 13

        '**** Hainbuche bzw. Esche mit Auspflockung
        Arb(20, 2, 8) = 0 : MS(20, 2, 8) = 0
        Arb(20, 2, 9) = 0 : MS(20, 2, 9) = 0
        Arb(20, 2, 10) = 108 : MS(20, 2, 10) = 48
        Arb(20, 2, 11) = 90 : MS(20, 2, 11) = 40
        Arb(20, 2, 12) = 75 : MS(20, 2, 12) = 33
        Arb(20, 2, 13) = 65 : MS(20, 2, 13) = 28
        Arb(20, 2, 14) = 55 : MS(20, 2, 14) = 25
        Arb(20, 2, 15) = 48 : MS(20, 2, 15) = 22
        Arb(20, 2, 16) = 43 : MS(20, 2, 16) = 19
        Arb(20, 2, 17) = 39 : MS(20, 2, 17) = 16
        Arb(20, 2, 18) = 37 : MS(20, 2, 18) = 14
        Arb(20, 2, 19) = 35 : MS(20, 2, 19) = 12
        Arb(20, 2, 20) = 33 : MS(20, 2, 20) = 10
        Arb(20, 2, 21) = 31 : MS(20, 2, 21) = 9
        Arb(20, 2, 22) = 29 : MS(20, 2, 22) = 9
        Arb(20, 2, 23) = 27 : MS(20, 2, 23) = 8
        Arb(20, 2, 24) = 25 : MS(20, 2, 24) = 8
        Arb(20, 2, 25) = 24 : MS(20, 2, 25) = 7

        '**** Hainbuche bzw. Esche mit Auspflockung
        Arb(20, 3, 8) = 0 : MS(20, 3, 8) = 0
        Arb(20, 3, 9) = 0 : MS(20, 3, 9) = 0
        Arb(20, 3, 10) = 77 : MS(20, 3, 10) = 27
        Arb(20, 3, 11) = 64 : MS(20, 3, 11) = 23
        Arb(20, 3, 12) = 54 : MS(20, 3, 12) = 20
        Arb(20, 3, 13) = 48 : MS(20, 3, 13) = 18
        Arb(20, 3, 14) = 44 : MS(20, 3, 14) = 15
        Arb(20, 3, 15) = 41 : MS(20, 3, 15) = 14
        Arb(20, 3, 16) = 38 : MS(20, 3, 16) = 13
        Arb(20, 3, 17) = 35 : MS(20, 3, 17) = 13
        Arb(20, 3, 18) = 33 : MS(20, 3, 18) = 12
        Arb(20, 3, 19) = 31 : MS(20, 3, 19) = 11
        Arb(20, 3, 20) = 29 : MS(20, 3, 20) = 11
        Arb(20, 3, 21) = 27 : MS(20, 3, 21) = 10
        Arb(20, 3, 22) = 26 : MS(20, 3, 22) = 10
        Arb(20, 3, 23) = 25 : MS(20, 3, 23) = 9
        Arb(20, 3, 24) = 24 : MS(20, 3, 24) = 9
        Arb(20, 3, 25) = 23 : MS(20, 3, 25) = 9

        '**** Robinie mit intensiver Bodenbearbeitung und Naßlager des begradigten Holzes
        Arb(21, 1, 8) = 292 : MS(21, 1, 8) = 99
        ' Example: IDBaumartEST 2, MittenDu 18 returns Arb(21, 2, 18) = 41 and MS(21, 2, 18) = 14.
        ' The same MS cell of table 20 also holds 14.
        Arb(21, 1, 9) = 216 : MS(21, 1, 9) = 71
        Arb(21, 1, 10) = 160 : MS(21, 1, 10) = 56
        Arb(21, 1, 11) = 130 : MS(21, 1, 11) = 46
        Arb(21, 1, 12) = 109 : MS(21, 1, 12) = 40
        Arb(21, 1, 13) = 90 : MS(21, 1, 13) = 35
        Arb(21, 1, 14) = 77 : MS(21, 1, 14) = 31
        Arb(21, 1, 15) = 66 : MS(21, 1, 15) = 27
        Arb(21, 1, 16) = 59 : MS(21, 1, 16) = 24
        Arb(21, 1, 17) = 56 : MS(21, 1, 17) = 22
        Arb(21, 1, 18) = 53 : MS(21, 1, 18) = 20
        Arb(21, 1, 19) = 50 : MS(21, 1, 19) = 19
        Arb(21, 1, 20) = 48 : MS(21, 1, 20) = 18
        Arb(21, 1, 21) = 45 : MS(21, 1, 21) = 16
        Arb(21, 1, 22) = 42 : MS(21, 1, 22) = 15
        Arb(21, 1, 23) = 40 : MS(21, 1, 23) = 14
        Arb(21, 1, 24) = 38 : MS(21, 1, 24) = 13
        Arb(21, 1, 25) = 37 : MS(21, 1, 25) = 13

        '**** Robinie mit intensiver Bodenbearbeitung und Auspflockung
        Arb(21, 2, 8) = 0 : MS(21, 2, 8) = 0
        Arb(21, 2, 9) = 0 : MS(21, 2, 9) = 0
        Arb(21, 2, 10) = 128 : MS(21, 2, 10) = 48
        Arb(21, 2, 11) = 103 : MS(21, 2, 11) = 40
        Arb(21, 2, 12) = 86 : MS(21, 2, 12) = 33
        Arb(21, 2, 13) = 73 : MS(21, 2, 13) = 28
        Arb(21, 2, 14) = 61 : MS(21, 2, 14) = 25
        Arb(21, 2, 15) = 54 : MS(21, 2, 15) = 22
        Arb(21, 2, 16) = 48 : MS(21, 2, 16) = 19
        Arb(21, 2, 17) = 43 : MS(21, 2, 17) = 16
        Arb(21, 2, 18) = 41 : MS(21, 2, 18) = 14
        Arb(21, 2, 19) = 39 : MS(21, 2, 19) = 12
        Arb(21, 2, 20) = 37 : MS(21, 2, 20) = 10
        Arb(21, 2, 21) = 35 : MS(21, 2, 21) = 9
        Arb(21, 2, 22) = 33 : MS(21, 2, 22) = 9
        Arb(21, 2, 23) = 31 : MS(21, 2, 23) = 8
        Arb(21, 2, 24) = 29 : MS(21, 2, 24) = 8
        Arb(21, 2, 25) = 28 : MS(21, 2, 25) = 7

        '**** Robinie mit Auspflockung
        Arb(21, 3, 8) = 0 : MS(21, 3, 8) = 0
        Arb(21, 3, 9) = 0 : MS(21, 3, 9) = 0
        Arb(21, 3, 10) = 85 : MS(21, 3, 10) = 27
        Arb(21, 3, 11) = 71 : MS(21, 3, 11) = 23
        Arb(21, 3, 12) = 60 : MS(21, 3, 12) = 20
        Arb(21, 3, 13) = 53 : MS(21, 3, 13) = 18
        Arb(21, 3, 14) = 48 : MS(21, 3, 14) = 15
        Arb(21, 3, 15) = 43 : MS(21, 3, 15) = 14
        Arb(21, 3, 16) = 40 : MS(21, 3, 16) = 13
        Arb(21, 3, 17) = 37 : MS(21, 3, 17) = 13
        Arb(21, 3, 18) = 35 : MS(21, 3, 18) = 12
        Arb(21, 3, 19) = 33 : MS(21, 3, 19) = 11
        Arb(21, 3, 20) = 31 : MS(21, 3, 20) = 11
        Arb(21, 3, 21) = 29 : MS(21, 3, 21) = 10
        Arb(21, 3, 22) = 28 : MS(21, 3, 22) = 10
        Arb(21, 3, 23) = 27 : MS(21, 3, 23) = 9
        Arb(21, 3, 24) = 26 : MS(21, 3, 24) = 9
        Arb(21, 3, 25) = 25 : MS(21, 3, 25) = 9

        ' --- Bergahorn, Spitzahorn (Pappelahorn) oder Bruchweide mit mäßiger Bodenbearbeitung ---
        Arb(22, 1, 10) = 135 : MS(22, 1, 10) = 50
        ' Tables 22 to 24, 26 to 33, 36 and 37 start at diameter 10, so diameters 8 and 9 read 0
        ' in them.
        Arb(22, 1, 11) = 115 : MS(22, 1, 11) = 48
        ' Tables 22, 23 and 24 run to diameter 30, so 31 to 40 read 0 in them. Their MS values
        ' agree block by block across all three tables, and only Arb differs.
        Arb(22, 1, 12) = 96 : MS(22, 1, 12) = 46
        Arb(22, 1, 13) = 83 : MS(22, 1, 13) = 44
        Arb(22, 1, 14) = 75 : MS(22, 1, 14) = 42
        Arb(22, 1, 15) = 70 : MS(22, 1, 15) = 40
        Arb(22, 1, 16) = 67 : MS(22, 1, 16) = 38
        Arb(22, 1, 17) = 64 : MS(22, 1, 17) = 36
        Arb(22, 1, 18) = 61 : MS(22, 1, 18) = 34
        Arb(22, 1, 19) = 58 : MS(22, 1, 19) = 32
        Arb(22, 1, 20) = 56 : MS(22, 1, 20) = 30
        Arb(22, 1, 21) = 53 : MS(22, 1, 21) = 28
        Arb(22, 1, 22) = 50 : MS(22, 1, 22) = 27
        Arb(22, 1, 23) = 47 : MS(22, 1, 23) = 25
        Arb(22, 1, 24) = 45 : MS(22, 1, 24) = 23
        Arb(22, 1, 25) = 42 : MS(22, 1, 25) = 22
        Arb(22, 1, 26) = 39 : MS(22, 1, 26) = 20
        Arb(22, 1, 27) = 37 : MS(22, 1, 27) = 18
        Arb(22, 1, 28) = 34 : MS(22, 1, 28) = 17
        Arb(22, 1, 29) = 32 : MS(22, 1, 29) = 15
        Arb(22, 1, 30) = 30 : MS(22, 1, 30) = 14

        ' --- Bergahorn, Spitzahorn (Pappelahorn) oder Bruchweide mit intensiver Bodenbearbeitung ---
        Arb(22, 2, 10) = 95 : MS(22, 2, 10) = 32
        Arb(22, 2, 11) = 79 : MS(22, 2, 11) = 31
        Arb(22, 2, 12) = 68 : MS(22, 2, 12) = 30
        Arb(22, 2, 13) = 59 : MS(22, 2, 13) = 29
        Arb(22, 2, 14) = 53 : MS(22, 2, 14) = 27
        Arb(22, 2, 15) = 49 : MS(22, 2, 15) = 26
        Arb(22, 2, 16) = 46 : MS(22, 2, 16) = 24
        Arb(22, 2, 17) = 44 : MS(22, 2, 17) = 22
        Arb(22, 2, 18) = 42 : MS(22, 2, 18) = 20
        Arb(22, 2, 19) = 39 : MS(22, 2, 19) = 19
        Arb(22, 2, 20) = 37 : MS(22, 2, 20) = 18
        Arb(22, 2, 21) = 35 : MS(22, 2, 21) = 17
        Arb(22, 2, 22) = 33 : MS(22, 2, 22) = 16
        Arb(22, 2, 23) = 32 : MS(22, 2, 23) = 15
        Arb(22, 2, 24) = 31 : MS(22, 2, 24) = 14
        Arb(22, 2, 25) = 29 : MS(22, 2, 25) = 13
        Arb(22, 2, 26) = 27 : MS(22, 2, 26) = 11
        Arb(22, 2, 27) = 25 : MS(22, 2, 27) = 10
        Arb(22, 2, 28) = 23 : MS(22, 2, 28) = 9
        Arb(22, 2, 29) = 22 : MS(22, 2, 29) = 9
        Arb(22, 2, 30) = 20 : MS(22, 2, 30) = 8

        ' --- Bergahorn, Spitzahorn (Pappelahorn) oder Bruchweide mit Auspflockung ---
        Arb(22, 3, 10) = 63 : MS(22, 3, 10) = 27
        ' For diameters 10 to 25, block 3 of table 22 repeats table 19's block 3 in both arrays.
        ' It then holds Arb at 17 from 26 to 30, while MS goes on falling to 7.
        Arb(22, 3, 11) = 51 : MS(22, 3, 11) = 23
        Arb(22, 3, 12) = 43 : MS(22, 3, 12) = 20
        Arb(22, 3, 13) = 39 : MS(22, 3, 13) = 18
        Arb(22, 3, 14) = 35 : MS(22, 3, 14) = 15
        Arb(22, 3, 15) = 32 : MS(22, 3, 15) = 14
        Arb(22, 3, 16) = 30 : MS(22, 3, 16) = 13
        Arb(22, 3, 17) = 28 : MS(22, 3, 17) = 13
        Arb(22, 3, 18) = 26 : MS(22, 3, 18) = 12
        Arb(22, 3, 19) = 24 : MS(22, 3, 19) = 11
        Arb(22, 3, 20) = 23 : MS(22, 3, 20) = 11
        Arb(22, 3, 21) = 22 : MS(22, 3, 21) = 10
        Arb(22, 3, 22) = 21 : MS(22, 3, 22) = 10
        Arb(22, 3, 23) = 20 : MS(22, 3, 23) = 9
        Arb(22, 3, 24) = 19 : MS(22, 3, 24) = 9
        Arb(22, 3, 25) = 18 : MS(22, 3, 25) = 9
        Arb(22, 3, 26) = 17 : MS(22, 3, 26) = 8
        Arb(22, 3, 27) = 17 : MS(22, 3, 27) = 8
        Arb(22, 3, 28) = 17 : MS(22, 3, 28) = 7
        Arb(22, 3, 29) = 17 : MS(22, 3, 29) = 7
        Arb(22, 3, 30) = 17 : MS(22, 3, 30) = 7

        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Entnommen aus: unv.Manuskr., Tb.6                                    *
        ' --- Bergahorn, Spitzahorn, (Bruchweide) mit mäßiger Bodenbearbeitung ---
        Arb(23, 1, 10) = 147 : MS(23, 1, 10) = 50
        ' Example: IDBaumartEST 1, MittenDu 30 returns Arb(23, 1, 30) = 33 and MS(23, 1, 30) = 14,
        ' the last written diameter of this block.
        Arb(23, 1, 11) = 127 : MS(23, 1, 11) = 48
        Arb(23, 1, 12) = 107 : MS(23, 1, 12) = 46
        Arb(23, 1, 13) = 93 : MS(23, 1, 13) = 44
        Arb(23, 1, 14) = 84 : MS(23, 1, 14) = 42
        Arb(23, 1, 15) = 79 : MS(23, 1, 15) = 40
        Arb(23, 1, 16) = 75 : MS(23, 1, 16) = 38
        Arb(23, 1, 17) = 71 : MS(23, 1, 17) = 36
        Arb(23, 1, 18) = 68 : MS(23, 1, 18) = 34
        Arb(23, 1, 19) = 65 : MS(23, 1, 19) = 32
        Arb(23, 1, 20) = 61 : MS(23, 1, 20) = 30
        Arb(23, 1, 21) = 58 : MS(23, 1, 21) = 28
        Arb(23, 1, 22) = 55 : MS(23, 1, 22) = 27
        Arb(23, 1, 23) = 51 : MS(23, 1, 23) = 25
        Arb(23, 1, 24) = 48 : MS(23, 1, 24) = 23
        Arb(23, 1, 25) = 46 : MS(23, 1, 25) = 22
        Arb(23, 1, 26) = 43 : MS(23, 1, 26) = 20
        Arb(23, 1, 27) = 40 : MS(23, 1, 27) = 18
        Arb(23, 1, 28) = 37 : MS(23, 1, 28) = 17
        Arb(23, 1, 29) = 35 : MS(23, 1, 29) = 15
        Arb(23, 1, 30) = 33 : MS(23, 1, 30) = 14

        ' --- Bergahorn, Spitzahorn, (Bruchweide) mit intensiver Bodenbearbeitung ---
        Arb(23, 2, 10) = 109 : MS(23, 2, 10) = 32
        Arb(23, 2, 11) = 93 : MS(23, 2, 11) = 31
        Arb(23, 2, 12) = 80 : MS(23, 2, 12) = 30
        Arb(23, 2, 13) = 70 : MS(23, 2, 13) = 29
        Arb(23, 2, 14) = 62 : MS(23, 2, 14) = 27
        Arb(23, 2, 15) = 57 : MS(23, 2, 15) = 26
        Arb(23, 2, 16) = 54 : MS(23, 2, 16) = 24
        Arb(23, 2, 17) = 52 : MS(23, 2, 17) = 22
        Arb(23, 2, 18) = 49 : MS(23, 2, 18) = 20
        Arb(23, 2, 19) = 46 : MS(23, 2, 19) = 19
        Arb(23, 2, 20) = 43 : MS(23, 2, 20) = 18
        Arb(23, 2, 21) = 41 : MS(23, 2, 21) = 17
        Arb(23, 2, 22) = 38 : MS(23, 2, 22) = 16
        Arb(23, 2, 23) = 36 : MS(23, 2, 23) = 15
        Arb(23, 2, 24) = 34 : MS(23, 2, 24) = 14
        Arb(23, 2, 25) = 32 : MS(23, 2, 25) = 13
        Arb(23, 2, 26) = 31 : MS(23, 2, 26) = 11
        Arb(23, 2, 27) = 29 : MS(23, 2, 27) = 10
        Arb(23, 2, 28) = 27 : MS(23, 2, 28) = 9
        Arb(23, 2, 29) = 26 : MS(23, 2, 29) = 9
        Arb(23, 2, 30) = 24 : MS(23, 2, 30) = 8

        ' --- Bergahorn, Spitzahorn, (Bruchweide) mit Auspflockung ---
        Arb(23, 3, 10) = 81 : MS(23, 3, 10) = 27
        Arb(23, 3, 11) = 67 : MS(23, 3, 11) = 23
        Arb(23, 3, 12) = 56 : MS(23, 3, 12) = 20
        Arb(23, 3, 13) = 50 : MS(23, 3, 13) = 18
        Arb(23, 3, 14) = 46 : MS(23, 3, 14) = 15
        Arb(23, 3, 15) = 43 : MS(23, 3, 15) = 14
        Arb(23, 3, 16) = 40 : MS(23, 3, 16) = 13
        Arb(23, 3, 17) = 37 : MS(23, 3, 17) = 13
        Arb(23, 3, 18) = 34 : MS(23, 3, 18) = 12
        Arb(23, 3, 19) = 32 : MS(23, 3, 19) = 11
        Arb(23, 3, 20) = 30 : MS(23, 3, 20) = 11
        Arb(23, 3, 21) = 28 : MS(23, 3, 21) = 10
        Arb(23, 3, 22) = 26 : MS(23, 3, 22) = 10
        Arb(23, 3, 23) = 25 : MS(23, 3, 23) = 9
        Arb(23, 3, 24) = 24 : MS(23, 3, 24) = 9
        Arb(23, 3, 25) = 23 : MS(23, 3, 25) = 9
        Arb(23, 3, 26) = 22 : MS(23, 3, 26) = 8
        Arb(23, 3, 27) = 22 : MS(23, 3, 27) = 8
        Arb(23, 3, 28) = 22 : MS(23, 3, 28) = 7
        Arb(23, 3, 29) = 22 : MS(23, 3, 29) = 7
        Arb(23, 3, 30) = 22 : MS(23, 3, 30) = 7

        ' --- gewöhnliche Esche mit mäßiger Bodenbearbeitung ---
        Arb(24, 1, 10) = 160 : MS(24, 1, 10) = 50
        ' Within each block of tables 22 to 24 the Arb value never rises as the diameter grows. In
        ' block 1 of table 24 it falls from 160 at 10 to 36 at 30.
        Arb(24, 1, 11) = 140 : MS(24, 1, 11) = 48
        Arb(24, 1, 12) = 117 : MS(24, 1, 12) = 46
        Arb(24, 1, 13) = 100 : MS(24, 1, 13) = 44
        Arb(24, 1, 14) = 89 : MS(24, 1, 14) = 42
        Arb(24, 1, 15) = 84 : MS(24, 1, 15) = 40
        Arb(24, 1, 16) = 79 : MS(24, 1, 16) = 38
        Arb(24, 1, 17) = 75 : MS(24, 1, 17) = 36
        Arb(24, 1, 18) = 71 : MS(24, 1, 18) = 34
        Arb(24, 1, 19) = 68 : MS(24, 1, 19) = 32
        Arb(24, 1, 20) = 64 : MS(24, 1, 20) = 30
        Arb(24, 1, 21) = 61 : MS(24, 1, 21) = 28
        Arb(24, 1, 22) = 58 : MS(24, 1, 22) = 27
        Arb(24, 1, 23) = 55 : MS(24, 1, 23) = 25
        Arb(24, 1, 24) = 52 : MS(24, 1, 24) = 23
        Arb(24, 1, 25) = 48 : MS(24, 1, 25) = 22
        Arb(24, 1, 26) = 46 : MS(24, 1, 26) = 20
        Arb(24, 1, 27) = 44 : MS(24, 1, 27) = 18
        Arb(24, 1, 28) = 41 : MS(24, 1, 28) = 17
        Arb(24, 1, 29) = 38 : MS(24, 1, 29) = 15
        Arb(24, 1, 30) = 36 : MS(24, 1, 30) = 14

        ' --- gewöhnliche Esche mit intensiver Bodenbearbeitung ---
        Arb(24, 2, 10) = 120 : MS(24, 2, 10) = 32
        Arb(24, 2, 11) = 106 : MS(24, 2, 11) = 31
        Arb(24, 2, 12) = 92 : MS(24, 2, 12) = 30
        Arb(24, 2, 13) = 78 : MS(24, 2, 13) = 29
        Arb(24, 2, 14) = 69 : MS(24, 2, 14) = 27
        Arb(24, 2, 15) = 64 : MS(24, 2, 15) = 26
        Arb(24, 2, 16) = 60 : MS(24, 2, 16) = 24
        Arb(24, 2, 17) = 56 : MS(24, 2, 17) = 22
        Arb(24, 2, 18) = 53 : MS(24, 2, 18) = 20
        Arb(24, 2, 19) = 51 : MS(24, 2, 19) = 19
        Arb(24, 2, 20) = 47 : MS(24, 2, 20) = 18
        Arb(24, 2, 21) = 45 : MS(24, 2, 21) = 17
        Arb(24, 2, 22) = 42 : MS(24, 2, 22) = 16
        Arb(24, 2, 23) = 40 : MS(24, 2, 23) = 15
        Arb(24, 2, 24) = 38 : MS(24, 2, 24) = 14
        Arb(24, 2, 25) = 36 : MS(24, 2, 25) = 13
        Arb(24, 2, 26) = 34 : MS(24, 2, 26) = 11
        Arb(24, 2, 27) = 32 : MS(24, 2, 27) = 10
        Arb(24, 2, 28) = 31 : MS(24, 2, 28) = 9
        Arb(24, 2, 29) = 30 : MS(24, 2, 29) = 9
        Arb(24, 2, 30) = 28 : MS(24, 2, 30) = 8

        ' --- gewöhnliche Esche mit Auspflockung ---
        Arb(24, 3, 10) = 89 : MS(24, 3, 10) = 27
        Arb(24, 3, 11) = 74 : MS(24, 3, 11) = 23
        Arb(24, 3, 12) = 63 : MS(24, 3, 12) = 20
        Arb(24, 3, 13) = 56 : MS(24, 3, 13) = 18
        Arb(24, 3, 14) = 50 : MS(24, 3, 14) = 15
        Arb(24, 3, 15) = 45 : MS(24, 3, 15) = 14
        Arb(24, 3, 16) = 42 : MS(24, 3, 16) = 13
        Arb(24, 3, 17) = 39 : MS(24, 3, 17) = 13
        Arb(24, 3, 18) = 36 : MS(24, 3, 18) = 12
        Arb(24, 3, 19) = 34 : MS(24, 3, 19) = 11
        Arb(24, 3, 20) = 32 : MS(24, 3, 20) = 11
        Arb(24, 3, 21) = 30 : MS(24, 3, 21) = 10
        Arb(24, 3, 22) = 28 : MS(24, 3, 22) = 10
        Arb(24, 3, 23) = 27 : MS(24, 3, 23) = 9
        Arb(24, 3, 24) = 26 : MS(24, 3, 24) = 9
        Arb(24, 3, 25) = 25 : MS(24, 3, 25) = 9
        Arb(24, 3, 26) = 24 : MS(24, 3, 26) = 8
        Arb(24, 3, 27) = 24 : MS(24, 3, 27) = 8
        Arb(24, 3, 28) = 24 : MS(24, 3, 28) = 7
        Arb(24, 3, 29) = 24 : MS(24, 3, 29) = 7
        Arb(24, 3, 30) = 24 : MS(24, 3, 30) = 7

        '*** Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '*** Entnommen aus: unv.Manuskr., Tb.7                                    *
        ' Arbeitszeit Anteil Vorliefern:
        ArbILVorl(1) = 19
        ' Written among the Arb tables, but only GetArbeiterZeit_VorliefernIL reads it. Index 0
        ' keeps 0.
        ArbILVorl(2) = 24

        ' --- Nadelholz einreihig mit mäßiger Bodenbearbeitung ---
        Arb(26, 1, 10) = 112 : MS(26, 1, 10) = 53
        ' Example for this table: MittenDu 11 gives Arb(26, 1, 11) = 97, MS(26, 1, 11) = 48.
        Arb(26, 1, 11) = 97 : MS(26, 1, 11) = 48
        ' Tables 26, 28, 30 and 32 fill every diameter from 10 up to 40 in blocks 1 and 2. Since
        ' 40 is the last index Arb allows, any MittenDu from 10 to 40 hits a written value there
        ' and only values past 40 give -1.
        Arb(26, 1, 12) = 88 : MS(26, 1, 12) = 44
        Arb(26, 1, 13) = 81 : MS(26, 1, 13) = 41
        Arb(26, 1, 14) = 76 : MS(26, 1, 14) = 38
        Arb(26, 1, 15) = 71 : MS(26, 1, 15) = 36
        Arb(26, 1, 16) = 67 : MS(26, 1, 16) = 34
        Arb(26, 1, 17) = 62 : MS(26, 1, 17) = 32
        Arb(26, 1, 18) = 58 : MS(26, 1, 18) = 29
        Arb(26, 1, 19) = 54 : MS(26, 1, 19) = 27
        Arb(26, 1, 20) = 50 : MS(26, 1, 20) = 25
        Arb(26, 1, 21) = 47 : MS(26, 1, 21) = 23
        Arb(26, 1, 22) = 43 : MS(26, 1, 22) = 21
        Arb(26, 1, 23) = 39 : MS(26, 1, 23) = 19
        Arb(26, 1, 24) = 37 : MS(26, 1, 24) = 18
        Arb(26, 1, 25) = 35 : MS(26, 1, 25) = 16
        Arb(26, 1, 26) = 33 : MS(26, 1, 26) = 15
        Arb(26, 1, 27) = 31 : MS(26, 1, 27) = 14
        Arb(26, 1, 28) = 29 : MS(26, 1, 28) = 13
        Arb(26, 1, 29) = 28 : MS(26, 1, 29) = 12
        Arb(26, 1, 30) = 27 : MS(26, 1, 30) = 12
        Arb(26, 1, 31) = 26 : MS(26, 1, 31) = 11
        Arb(26, 1, 32) = 26 : MS(26, 1, 32) = 11
        Arb(26, 1, 33) = 25 : MS(26, 1, 33) = 10
        Arb(26, 1, 34) = 25 : MS(26, 1, 34) = 10
        Arb(26, 1, 35) = 24 : MS(26, 1, 35) = 10
        Arb(26, 1, 36) = 24 : MS(26, 1, 36) = 9
        Arb(26, 1, 37) = 23 : MS(26, 1, 37) = 9
        Arb(26, 1, 38) = 23 : MS(26, 1, 38) = 9
        Arb(26, 1, 39) = 22 : MS(26, 1, 39) = 9
        Arb(26, 1, 40) = 22 : MS(26, 1, 40) = 9

        ' --- Nadelholz einreihig mit intensiver Bodenbearbeitung ---
        Arb(26, 2, 10) = 94 : MS(26, 2, 10) = 40
        Arb(26, 2, 11) = 81 : MS(26, 2, 11) = 36
        Arb(26, 2, 12) = 73 : MS(26, 2, 12) = 33
        Arb(26, 2, 13) = 65 : MS(26, 2, 13) = 31
        Arb(26, 2, 14) = 60 : MS(26, 2, 14) = 29
        Arb(26, 2, 15) = 55 : MS(26, 2, 15) = 27
        Arb(26, 2, 16) = 52 : MS(26, 2, 16) = 25
        Arb(26, 2, 17) = 49 : MS(26, 2, 17) = 23
        Arb(26, 2, 18) = 46 : MS(26, 2, 18) = 22
        Arb(26, 2, 19) = 43 : MS(26, 2, 19) = 20
        Arb(26, 2, 20) = 40 : MS(26, 2, 20) = 19
        Arb(26, 2, 21) = 38 : MS(26, 2, 21) = 17
        Arb(26, 2, 22) = 35 : MS(26, 2, 22) = 16
        Arb(26, 2, 23) = 33 : MS(26, 2, 23) = 15
        Arb(26, 2, 24) = 31 : MS(26, 2, 24) = 14
        Arb(26, 2, 25) = 29 : MS(26, 2, 25) = 14
        Arb(26, 2, 26) = 27 : MS(26, 2, 26) = 13
        Arb(26, 2, 27) = 26 : MS(26, 2, 27) = 12
        Arb(26, 2, 28) = 25 : MS(26, 2, 28) = 11
        Arb(26, 2, 29) = 24 : MS(26, 2, 29) = 10
        Arb(26, 2, 30) = 23 : MS(26, 2, 30) = 10
        Arb(26, 2, 31) = 22 : MS(26, 2, 31) = 9
        Arb(26, 2, 32) = 21 : MS(26, 2, 32) = 9
        Arb(26, 2, 33) = 21 : MS(26, 2, 33) = 9
        Arb(26, 2, 34) = 20 : MS(26, 2, 34) = 8
        Arb(26, 2, 35) = 19 : MS(26, 2, 35) = 8
        Arb(26, 2, 36) = 19 : MS(26, 2, 36) = 8
        Arb(26, 2, 37) = 19 : MS(26, 2, 37) = 8
        Arb(26, 2, 38) = 18 : MS(26, 2, 38) = 8
        Arb(26, 2, 39) = 18 : MS(26, 2, 39) = 7
        Arb(26, 2, 40) = 17 : MS(26, 2, 40) = 7

        ' --- Nadelholz mehrreihig mit mäßiger Bodenbearbeitung ---
        Arb(27, 1, 10) = 103 : MS(27, 1, 10) = 50
        ' Table 27 writes blocks 1 and 2 one after the other under one heading and stops at
        ' diameter 25, so MittenDu 26 to 40 reads 0. Tables 29, 31 and 33 also end at 25.
        Arb(27, 1, 11) = 83 : MS(27, 1, 11) = 42
        Arb(27, 1, 12) = 73 : MS(27, 1, 12) = 36
        Arb(27, 1, 13) = 66 : MS(27, 1, 13) = 33
        Arb(27, 1, 14) = 60 : MS(27, 1, 14) = 30
        Arb(27, 1, 15) = 56 : MS(27, 1, 15) = 28
        Arb(27, 1, 16) = 53 : MS(27, 1, 16) = 26
        Arb(27, 1, 17) = 51 : MS(27, 1, 17) = 24
        Arb(27, 1, 18) = 49 : MS(27, 1, 18) = 23
        Arb(27, 1, 19) = 47 : MS(27, 1, 19) = 21
        Arb(27, 1, 20) = 45 : MS(27, 1, 20) = 20
        Arb(27, 1, 21) = 43 : MS(27, 1, 21) = 18
        Arb(27, 1, 22) = 41 : MS(27, 1, 22) = 17
        Arb(27, 1, 23) = 39 : MS(27, 1, 23) = 16
        Arb(27, 1, 24) = 37 : MS(27, 1, 24) = 15
        Arb(27, 1, 25) = 35 : MS(27, 1, 25) = 14
        ' Start of block 2 of table 27, which IDBaumartEST 2 reaches. Example: MittenDu 20 gives
        ' Arb(27, 2, 20) = 36 and MS(27, 2, 20) = 14.
        Arb(27, 2, 10) = 83 : MS(27, 2, 10) = 43
        Arb(27, 2, 11) = 71 : MS(27, 2, 11) = 37
        Arb(27, 2, 12) = 63 : MS(27, 2, 12) = 32
        Arb(27, 2, 13) = 56 : MS(27, 2, 13) = 28
        Arb(27, 2, 14) = 51 : MS(27, 2, 14) = 25
        Arb(27, 2, 15) = 47 : MS(27, 2, 15) = 23
        Arb(27, 2, 16) = 44 : MS(27, 2, 16) = 21
        Arb(27, 2, 17) = 42 : MS(27, 2, 17) = 19
        Arb(27, 2, 18) = 40 : MS(27, 2, 18) = 17
        Arb(27, 2, 19) = 38 : MS(27, 2, 19) = 15
        Arb(27, 2, 20) = 36 : MS(27, 2, 20) = 14
        Arb(27, 2, 21) = 34 : MS(27, 2, 21) = 13
        Arb(27, 2, 22) = 32 : MS(27, 2, 22) = 12
        Arb(27, 2, 23) = 30 : MS(27, 2, 23) = 11
        Arb(27, 2, 24) = 28 : MS(27, 2, 24) = 11
        Arb(27, 2, 25) = 27 : MS(27, 2, 25) = 10

        ' --- Laubholz einreihig mit mäßiger Bodenbearbeitung ---
        Arb(28, 1, 10) = 101 : MS(28, 1, 10) = 48
        ' Example: IDBaumartEST 1, MittenDu 40 returns Arb(28, 1, 40) = 20 and MS(28, 1, 40) = 8,
        ' the highest diameter the array holds.
        Arb(28, 1, 11) = 87 : MS(28, 1, 11) = 43
        Arb(28, 1, 12) = 79 : MS(28, 1, 12) = 40
        Arb(28, 1, 13) = 73 : MS(28, 1, 13) = 37
        Arb(28, 1, 14) = 68 : MS(28, 1, 14) = 34
        Arb(28, 1, 15) = 64 : MS(28, 1, 15) = 32
        Arb(28, 1, 16) = 60 : MS(28, 1, 16) = 30
        Arb(28, 1, 17) = 56 : MS(28, 1, 17) = 28
        Arb(28, 1, 18) = 52 : MS(28, 1, 18) = 26
        Arb(28, 1, 19) = 48 : MS(28, 1, 19) = 24
        Arb(28, 1, 20) = 45 : MS(28, 1, 20) = 22
        Arb(28, 1, 21) = 42 : MS(28, 1, 21) = 21
        Arb(28, 1, 22) = 38 : MS(28, 1, 22) = 19
        Arb(28, 1, 23) = 36 : MS(28, 1, 23) = 17
        Arb(28, 1, 24) = 33 : MS(28, 1, 24) = 16
        Arb(28, 1, 25) = 31 : MS(28, 1, 25) = 15
        Arb(28, 1, 26) = 29 : MS(28, 1, 26) = 14
        Arb(28, 1, 27) = 27 : MS(28, 1, 27) = 13
        Arb(28, 1, 28) = 26 : MS(28, 1, 28) = 12
        Arb(28, 1, 29) = 26 : MS(28, 1, 29) = 11
        Arb(28, 1, 30) = 25 : MS(28, 1, 30) = 11
        Arb(28, 1, 31) = 24 : MS(28, 1, 31) = 10
        Arb(28, 1, 32) = 23 : MS(28, 1, 32) = 10
        Arb(28, 1, 33) = 23 : MS(28, 1, 33) = 9
        Arb(28, 1, 34) = 22 : MS(28, 1, 34) = 9
        Arb(28, 1, 35) = 21 : MS(28, 1, 35) = 9
        Arb(28, 1, 36) = 21 : MS(28, 1, 36) = 8
        Arb(28, 1, 37) = 21 : MS(28, 1, 37) = 8
        Arb(28, 1, 38) = 20 : MS(28, 1, 38) = 8
        Arb(28, 1, 39) = 20 : MS(28, 1, 39) = 8
        Arb(28, 1, 40) = 20 : MS(28, 1, 40) = 8

        ' --- Laubholz einreihig mit intensiver Bodenbearbeitung ---
        Arb(28, 2, 10) = 84 : MS(28, 2, 10) = 35
        Arb(28, 2, 11) = 73 : MS(28, 2, 11) = 32
        Arb(28, 2, 12) = 65 : MS(28, 2, 12) = 30
        Arb(28, 2, 13) = 58 : MS(28, 2, 13) = 28
        Arb(28, 2, 14) = 54 : MS(28, 2, 14) = 26
        Arb(28, 2, 15) = 50 : MS(28, 2, 15) = 24
        Arb(28, 2, 16) = 47 : MS(28, 2, 16) = 22
        Arb(28, 2, 17) = 44 : MS(28, 2, 17) = 20
        Arb(28, 2, 18) = 41 : MS(28, 2, 18) = 19
        Arb(28, 2, 19) = 38 : MS(28, 2, 19) = 18
        Arb(28, 2, 20) = 35 : MS(28, 2, 20) = 17
        Arb(28, 2, 21) = 33 : MS(28, 2, 21) = 16
        Arb(28, 2, 22) = 32 : MS(28, 2, 22) = 15
        Arb(28, 2, 23) = 30 : MS(28, 2, 23) = 14
        Arb(28, 2, 24) = 28 : MS(28, 2, 24) = 13
        Arb(28, 2, 25) = 26 : MS(28, 2, 25) = 13
        Arb(28, 2, 26) = 25 : MS(28, 2, 26) = 12
        Arb(28, 2, 27) = 24 : MS(28, 2, 27) = 11
        Arb(28, 2, 28) = 23 : MS(28, 2, 28) = 10
        Arb(28, 2, 29) = 22 : MS(28, 2, 29) = 9
        Arb(28, 2, 30) = 21 : MS(28, 2, 30) = 9
        Arb(28, 2, 31) = 20 : MS(28, 2, 31) = 8
        Arb(28, 2, 32) = 19 : MS(28, 2, 32) = 8
        Arb(28, 2, 33) = 19 : MS(28, 2, 33) = 8
        Arb(28, 2, 34) = 18 : MS(28, 2, 34) = 7
        Arb(28, 2, 35) = 17 : MS(28, 2, 35) = 7
        Arb(28, 2, 36) = 17 : MS(28, 2, 36) = 7
        Arb(28, 2, 37) = 17 : MS(28, 2, 37) = 7
        Arb(28, 2, 38) = 16 : MS(28, 2, 38) = 7
        Arb(28, 2, 39) = 16 : MS(28, 2, 39) = 6
        Arb(28, 2, 40) = 15 : MS(28, 2, 40) = 6

        ' --- Laubholz mehrreihig mit mäßiger Bodenbearbeitung ---
        Arb(29, 1, 10) = 92 : MS(29, 1, 10) = 45
        ' Table 29 follows table 27's layout: blocks 1 and 2 from diameter 10 to 25, with no
        ' separate heading for block 2.
        Arb(29, 1, 11) = 77 : MS(29, 1, 11) = 38
        Arb(29, 1, 12) = 65 : MS(29, 1, 12) = 34
        Arb(29, 1, 13) = 59 : MS(29, 1, 13) = 30
        Arb(29, 1, 14) = 55 : MS(29, 1, 14) = 28
        Arb(29, 1, 15) = 51 : MS(29, 1, 15) = 26
        Arb(29, 1, 16) = 49 : MS(29, 1, 16) = 24
        Arb(29, 1, 17) = 47 : MS(29, 1, 17) = 22
        Arb(29, 1, 18) = 45 : MS(29, 1, 18) = 21
        Arb(29, 1, 19) = 43 : MS(29, 1, 19) = 19
        Arb(29, 1, 20) = 41 : MS(29, 1, 20) = 18
        Arb(29, 1, 21) = 39 : MS(29, 1, 21) = 16
        Arb(29, 1, 22) = 37 : MS(29, 1, 22) = 15
        Arb(29, 1, 23) = 35 : MS(29, 1, 23) = 14
        Arb(29, 1, 24) = 33 : MS(29, 1, 24) = 13
        Arb(29, 1, 25) = 31 : MS(29, 1, 25) = 12
        Arb(29, 2, 10) = 74 : MS(29, 2, 10) = 39
        Arb(29, 2, 11) = 64 : MS(29, 2, 11) = 34
        Arb(29, 2, 12) = 57 : MS(29, 2, 12) = 29
        Arb(29, 2, 13) = 51 : MS(29, 2, 13) = 26
        Arb(29, 2, 14) = 47 : MS(29, 2, 14) = 24
        Arb(29, 2, 15) = 42 : MS(29, 2, 15) = 22
        Arb(29, 2, 16) = 40 : MS(29, 2, 16) = 20
        Arb(29, 2, 17) = 38 : MS(29, 2, 17) = 18
        Arb(29, 2, 18) = 36 : MS(29, 2, 18) = 15
        Arb(29, 2, 19) = 34 : MS(29, 2, 19) = 14
        Arb(29, 2, 20) = 32 : MS(29, 2, 20) = 13
        Arb(29, 2, 21) = 30 : MS(29, 2, 21) = 12
        Arb(29, 2, 22) = 28 : MS(29, 2, 22) = 11
        Arb(29, 2, 23) = 26 : MS(29, 2, 23) = 10
        Arb(29, 2, 24) = 25 : MS(29, 2, 24) = 10
        Arb(29, 2, 25) = 24 : MS(29, 2, 25) = 9

        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Entnommen aus: unv.Manuskr., Tb.11                                   *
        ' --- Robinie - Seilsystem --- einreihig mäßige Bodenbearbeitung du = 10 - 59 --- Rückeweite aufgerundet bis:  20  30  40  50  60  70m---
        ' bei mehr als 70 m Rückeweite "(Uebersetzungspunkt)" mit Speziellem Seilsystem fällen (innen)
        Arb(30, 1, 10) = 213 : MS(30, 1, 10) = 60
        ' Tables 26 to 33 fill blocks 1 and 2 only, so IDBaumartEST 3 to 5 reads 0 in them. The
        ' diameter is used as the index unchanged. Example: IDBaumartEST 2, MittenDu 25 returns
        ' Arb(30, 2, 25) = 67 with MS 15.
        Arb(30, 1, 11) = 188 : MS(30, 1, 11) = 54
        Arb(30, 1, 12) = 171 : MS(30, 1, 12) = 50
        Arb(30, 1, 13) = 157 : MS(30, 1, 13) = 47
        Arb(30, 1, 14) = 146 : MS(30, 1, 14) = 43
        Arb(30, 1, 15) = 136 : MS(30, 1, 15) = 41
        Arb(30, 1, 16) = 126 : MS(30, 1, 16) = 38
        Arb(30, 1, 17) = 117 : MS(30, 1, 17) = 36
        Arb(30, 1, 18) = 109 : MS(30, 1, 18) = 33
        Arb(30, 1, 19) = 101 : MS(30, 1, 19) = 30
        Arb(30, 1, 20) = 93 : MS(30, 1, 20) = 27
        Arb(30, 1, 21) = 86 : MS(30, 1, 21) = 24
        Arb(30, 1, 22) = 79 : MS(30, 1, 22) = 22
        Arb(30, 1, 23) = 72 : MS(30, 1, 23) = 20
        Arb(30, 1, 24) = 68 : MS(30, 1, 24) = 18
        Arb(30, 1, 25) = 64 : MS(30, 1, 25) = 17
        Arb(30, 1, 26) = 61 : MS(30, 1, 26) = 16
        Arb(30, 1, 27) = 58 : MS(30, 1, 27) = 15
        Arb(30, 1, 28) = 56 : MS(30, 1, 28) = 14
        Arb(30, 1, 29) = 54 : MS(30, 1, 29) = 13
        Arb(30, 1, 30) = 53 : MS(30, 1, 30) = 13
        Arb(30, 1, 31) = 52 : MS(30, 1, 31) = 12
        Arb(30, 1, 32) = 51 : MS(30, 1, 32) = 12
        Arb(30, 1, 33) = 50 : MS(30, 1, 33) = 11
        Arb(30, 1, 34) = 49 : MS(30, 1, 34) = 11
        Arb(30, 1, 35) = 48 : MS(30, 1, 35) = 11
        Arb(30, 1, 36) = 47 : MS(30, 1, 36) = 10
        Arb(30, 1, 37) = 46 : MS(30, 1, 37) = 10
        Arb(30, 1, 38) = 45 : MS(30, 1, 38) = 9
        Arb(30, 1, 39) = 44 : MS(30, 1, 39) = 9
        Arb(30, 1, 40) = 43 : MS(30, 1, 40) = 9
        ' --- Robinie - Seilsystem --- einreihig intensive Bodenbearbeitung du = 10 - 59 --- Rückeweite aufgerundet bis:  20  30 40 50 60 70m  ----
        Arb(30, 2, 10) = 226 : MS(30, 2, 10) = 46
        Arb(30, 2, 11) = 189 : MS(30, 2, 11) = 41
        Arb(30, 2, 12) = 168 : MS(30, 2, 12) = 37
        Arb(30, 2, 13) = 151 : MS(30, 2, 13) = 34
        Arb(30, 2, 14) = 140 : MS(30, 2, 14) = 32
        Arb(30, 2, 15) = 129 : MS(30, 2, 15) = 30
        Arb(30, 2, 16) = 121 : MS(30, 2, 16) = 28
        Arb(30, 2, 17) = 114 : MS(30, 2, 17) = 26
        Arb(30, 2, 18) = 107 : MS(30, 2, 18) = 24
        Arb(30, 2, 19) = 101 : MS(30, 2, 19) = 22
        Arb(30, 2, 20) = 94 : MS(30, 2, 20) = 20
        Arb(30, 2, 21) = 89 : MS(30, 2, 21) = 18
        Arb(30, 2, 22) = 82 : MS(30, 2, 22) = 17
        Arb(30, 2, 23) = 77 : MS(30, 2, 23) = 16
        Arb(30, 2, 24) = 72 : MS(30, 2, 24) = 15
        Arb(30, 2, 25) = 67 : MS(30, 2, 25) = 15
        Arb(30, 2, 26) = 63 : MS(30, 2, 26) = 14
        Arb(30, 2, 27) = 60 : MS(30, 2, 27) = 13
        Arb(30, 2, 28) = 57 : MS(30, 2, 28) = 12
        Arb(30, 2, 29) = 54 : MS(30, 2, 29) = 11
        Arb(30, 2, 30) = 51 : MS(30, 2, 30) = 11
        Arb(30, 2, 31) = 49 : MS(30, 2, 31) = 10
        Arb(30, 2, 32) = 47 : MS(30, 2, 32) = 10
        Arb(30, 2, 33) = 45 : MS(30, 2, 33) = 10
        Arb(30, 2, 34) = 43 : MS(30, 2, 34) = 9
        Arb(30, 2, 35) = 42 : MS(30, 2, 35) = 9
        Arb(30, 2, 36) = 41 : MS(30, 2, 36) = 9
        Arb(30, 2, 37) = 40 : MS(30, 2, 37) = 9
        Arb(30, 2, 38) = 39 : MS(30, 2, 38) = 9
        Arb(30, 2, 39) = 38 : MS(30, 2, 39) = 8
        Arb(30, 2, 40) = 37 : MS(30, 2, 40) = 8

        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Entnommen aus: unv.Manuskr., Tb.12                                   *
        ' --- Robinie - 3-Seil-System --- einreihig mäßige Bodenbearbeitung du = 10 - 69 --- Rückeweite aufgerundet bis:  20  30  40  50  60  70  80  90  100m    ---
        Arb(31, 1, 10) = 209 : MS(31, 1, 10) = 55
        ' Example: IDBaumartEST 1, MittenDu 16 returns Arb(31, 1, 16) = 105 and MS(31, 1, 16) =
        ' 29. From 26 to 40 this table reads 0.
        Arb(31, 1, 11) = 176 : MS(31, 1, 11) = 46
        Arb(31, 1, 12) = 154 : MS(31, 1, 12) = 40
        Arb(31, 1, 13) = 138 : MS(31, 1, 13) = 36
        Arb(31, 1, 14) = 123 : MS(31, 1, 14) = 33
        Arb(31, 1, 15) = 113 : MS(31, 1, 15) = 31
        Arb(31, 1, 16) = 105 : MS(31, 1, 16) = 29
        Arb(31, 1, 17) = 100 : MS(31, 1, 17) = 27
        Arb(31, 1, 18) = 94 : MS(31, 1, 18) = 25
        Arb(31, 1, 19) = 90 : MS(31, 1, 19) = 24
        Arb(31, 1, 20) = 86 : MS(31, 1, 20) = 22
        Arb(31, 1, 21) = 82 : MS(31, 1, 21) = 21
        Arb(31, 1, 22) = 78 : MS(31, 1, 22) = 19
        Arb(31, 1, 23) = 74 : MS(31, 1, 23) = 18
        Arb(31, 1, 24) = 70 : MS(31, 1, 24) = 17
        Arb(31, 1, 25) = 67 : MS(31, 1, 25) = 16
        ' --- Robinie - 3-Seil-System --- einreihig intensive Bodenbearbeitung du = 10 - 69 --- Rückeweite aufgerundet bis:  20  30  40  50  60  70  80  90  100m  ----
        Arb(31, 2, 10) = 220 : MS(31, 2, 10) = 45
        Arb(31, 2, 11) = 184 : MS(31, 2, 11) = 39
        Arb(31, 2, 12) = 163 : MS(31, 2, 12) = 34
        Arb(31, 2, 13) = 145 : MS(31, 2, 13) = 30
        Arb(31, 2, 14) = 130 : MS(31, 2, 14) = 27
        Arb(31, 2, 15) = 118 : MS(31, 2, 15) = 25
        Arb(31, 2, 16) = 110 : MS(31, 2, 16) = 22
        Arb(31, 2, 17) = 103 : MS(31, 2, 17) = 20
        Arb(31, 2, 18) = 97 : MS(31, 2, 18) = 18
        Arb(31, 2, 19) = 91 : MS(31, 2, 19) = 16
        Arb(31, 2, 20) = 85 : MS(31, 2, 20) = 15
        Arb(31, 2, 21) = 80 : MS(31, 2, 21) = 14
        Arb(31, 2, 22) = 76 : MS(31, 2, 22) = 12
        Arb(31, 2, 23) = 72 : MS(31, 2, 23) = 11
        Arb(31, 2, 24) = 68 : MS(31, 2, 24) = 11
        Arb(31, 2, 25) = 65 : MS(31, 2, 25) = 10

        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Entnommen aus: unv.Manuskr., Tb.15                                   *
        ' --- Robinie "Doppelpark" --- einreihig, mäßige Bodenbearbeitung du = 10 - 69 --- Rückeweite aufgerundet bis:  20  30  40  50  60  70  80  90  100m   ---
        '     gefälltes Holz wird in zwei Lagerplätze geliefert name: 'Mitte'
        Arb(32, 1, 10) = 202 : MS(32, 1, 10) = 54
        ' Table 32 covers 10 to 40 in both blocks. Example: IDBaumartEST 2, MittenDu 38 returns
        ' Arb(32, 2, 38) = 38 and MS(32, 2, 38) = 8.
        Arb(32, 1, 11) = 178 : MS(32, 1, 11) = 49
        Arb(32, 1, 12) = 162 : MS(32, 1, 12) = 45
        Arb(32, 1, 13) = 149 : MS(32, 1, 13) = 42
        Arb(32, 1, 14) = 138 : MS(32, 1, 14) = 39
        Arb(32, 1, 15) = 129 : MS(32, 1, 15) = 37
        Arb(32, 1, 16) = 120 : MS(32, 1, 16) = 34
        Arb(32, 1, 17) = 113 : MS(32, 1, 17) = 32
        Arb(32, 1, 18) = 103 : MS(32, 1, 18) = 30
        Arb(32, 1, 19) = 95 : MS(32, 1, 19) = 27
        Arb(32, 1, 20) = 88 : MS(32, 1, 20) = 24
        Arb(32, 1, 21) = 81 : MS(32, 1, 21) = 22
        Arb(32, 1, 22) = 74 : MS(32, 1, 22) = 20
        Arb(32, 1, 23) = 69 : MS(32, 1, 23) = 18
        Arb(32, 1, 24) = 64 : MS(32, 1, 24) = 17
        Arb(32, 1, 25) = 60 : MS(32, 1, 25) = 16
        Arb(32, 1, 26) = 57 : MS(32, 1, 26) = 15
        Arb(32, 1, 27) = 54 : MS(32, 1, 27) = 14
        Arb(32, 1, 28) = 52 : MS(32, 1, 28) = 13
        Arb(32, 1, 29) = 51 : MS(32, 1, 29) = 12
        Arb(32, 1, 30) = 50 : MS(32, 1, 30) = 12
        Arb(32, 1, 31) = 49 : MS(32, 1, 31) = 11
        Arb(32, 1, 32) = 48 : MS(32, 1, 32) = 11
        Arb(32, 1, 33) = 47 : MS(32, 1, 33) = 10
        Arb(32, 1, 34) = 46 : MS(32, 1, 34) = 10
        Arb(32, 1, 35) = 45 : MS(32, 1, 35) = 10
        Arb(32, 1, 36) = 44 : MS(32, 1, 36) = 9
        Arb(32, 1, 37) = 43 : MS(32, 1, 37) = 9
        Arb(32, 1, 38) = 42 : MS(32, 1, 38) = 8
        Arb(32, 1, 39) = 42 : MS(32, 1, 39) = 8
        Arb(32, 1, 40) = 41 : MS(32, 1, 40) = 8
        ' --- Robinie "Doppelpark" --- einreihig, intensive Bodenbearbeitung du = 10 - 69 --- Rückeweite aufgerundet bis:  20  30  40  50  60  70  80  90  100m   ----
        Arb(32, 2, 10) = 216 : MS(32, 2, 10) = 42
        Arb(32, 2, 11) = 182 : MS(32, 2, 11) = 37
        Arb(32, 2, 12) = 161 : MS(32, 2, 12) = 34
        Arb(32, 2, 13) = 144 : MS(32, 2, 13) = 31
        Arb(32, 2, 14) = 134 : MS(32, 2, 14) = 29
        Arb(32, 2, 15) = 124 : MS(32, 2, 15) = 27
        Arb(32, 2, 16) = 116 : MS(32, 2, 16) = 26
        Arb(32, 2, 17) = 109 : MS(32, 2, 17) = 24
        Arb(32, 2, 18) = 102 : MS(32, 2, 18) = 22
        Arb(32, 2, 19) = 96 : MS(32, 2, 19) = 20
        Arb(32, 2, 20) = 89 : MS(32, 2, 20) = 19
        Arb(32, 2, 21) = 84 : MS(32, 2, 21) = 17
        Arb(32, 2, 22) = 79 : MS(32, 2, 22) = 16
        Arb(32, 2, 23) = 74 : MS(32, 2, 23) = 15
        Arb(32, 2, 24) = 69 : MS(32, 2, 24) = 14
        Arb(32, 2, 25) = 64 : MS(32, 2, 25) = 14
        Arb(32, 2, 26) = 61 : MS(32, 2, 26) = 13
        Arb(32, 2, 27) = 58 : MS(32, 2, 27) = 12
        Arb(32, 2, 28) = 55 : MS(32, 2, 28) = 11
        Arb(32, 2, 29) = 52 : MS(32, 2, 29) = 10
        Arb(32, 2, 30) = 49 : MS(32, 2, 30) = 10
        Arb(32, 2, 31) = 47 : MS(32, 2, 31) = 9
        Arb(32, 2, 32) = 45 : MS(32, 2, 32) = 9
        Arb(32, 2, 33) = 43 : MS(32, 2, 33) = 9
        Arb(32, 2, 34) = 41 : MS(32, 2, 34) = 8
        Arb(32, 2, 35) = 40 : MS(32, 2, 35) = 8
        Arb(32, 2, 36) = 39 : MS(32, 2, 36) = 8
        Arb(32, 2, 37) = 38 : MS(32, 2, 37) = 8
        Arb(32, 2, 38) = 38 : MS(32, 2, 38) = 8
        Arb(32, 2, 39) = 36 : MS(32, 2, 39) = 7
        Arb(32, 2, 40) = 35 : MS(32, 2, 40) = 7

        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Entnommen aus: unv.Manuskr., Tb.2                                    *
        ' --- Flaechendurchforstung --- einreihig mäßige Bodenbearbeitung du = 10 - 69 ---
        '     Fichte, Douglasie, Kanadische Gelbkiefer und Küstentanne
        Arb(33, 1, 10) = 198 : MS(33, 1, 10) = 49
        ' Example: IDBaumartEST 2, MittenDu 24 returns Arb(33, 2, 24) = 65 and MS(33, 2, 24) = 10.
        Arb(33, 1, 11) = 170 : MS(33, 1, 11) = 43
        Arb(33, 1, 12) = 146 : MS(33, 1, 12) = 38
        Arb(33, 1, 13) = 131 : MS(33, 1, 13) = 33
        Arb(33, 1, 14) = 118 : MS(33, 1, 14) = 31
        Arb(33, 1, 15) = 108 : MS(33, 1, 15) = 28
        Arb(33, 1, 16) = 101 : MS(33, 1, 16) = 27
        Arb(33, 1, 17) = 96 : MS(33, 1, 17) = 25
        Arb(33, 1, 18) = 90 : MS(33, 1, 18) = 23
        Arb(33, 1, 19) = 86 : MS(33, 1, 19) = 21
        Arb(33, 1, 20) = 82 : MS(33, 1, 20) = 20
        Arb(33, 1, 21) = 78 : MS(33, 1, 21) = 19
        Arb(33, 1, 22) = 74 : MS(33, 1, 22) = 17
        Arb(33, 1, 23) = 70 : MS(33, 1, 23) = 16
        Arb(33, 1, 24) = 66 : MS(33, 1, 24) = 15
        Arb(33, 1, 25) = 63 : MS(33, 1, 25) = 14
        ' --- Flaechendurchforstung --- einreihig intensive Bodenbearbeitung du = 10 - 69 ---
        Arb(33, 2, 10) = 211 : MS(33, 2, 10) = 42
        Arb(33, 2, 11) = 177 : MS(33, 2, 11) = 36
        Arb(33, 2, 12) = 157 : MS(33, 2, 12) = 31
        Arb(33, 2, 13) = 140 : MS(33, 2, 13) = 28
        Arb(33, 2, 14) = 126 : MS(33, 2, 14) = 26
        Arb(33, 2, 15) = 113 : MS(33, 2, 15) = 24
        Arb(33, 2, 16) = 106 : MS(33, 2, 16) = 22
        Arb(33, 2, 17) = 99 : MS(33, 2, 17) = 20
        Arb(33, 2, 18) = 93 : MS(33, 2, 18) = 17
        Arb(33, 2, 19) = 87 : MS(33, 2, 19) = 15
        Arb(33, 2, 20) = 81 : MS(33, 2, 20) = 14
        Arb(33, 2, 21) = 76 : MS(33, 2, 21) = 13
        Arb(33, 2, 22) = 72 : MS(33, 2, 22) = 11
        Arb(33, 2, 23) = 68 : MS(33, 2, 23) = 10
        Arb(33, 2, 24) = 65 : MS(33, 2, 24) = 10
        Arb(33, 2, 25) = 62 : MS(33, 2, 25) = 9

        '(((       Einreihig und mäßige Bodenbearbeitung                        )))
        ArbISVorl(1, 1, 10, 1) = 21
        ' First group, first block: diameters 10 to 27, each with stages 1 to 6. In this block the
        ' values rise with the stage for each diameter, and for each stage they fall or hold as
        ' the diameter grows. Stage 1, for example, goes 21, 20, 18 for diameters 10, 11, 12, and
        ' stage 6 goes from 68 down to 29.
        ArbISVorl(1, 1, 10, 2) = 29
        ArbISVorl(1, 1, 10, 3) = 36
        ArbISVorl(1, 1, 10, 4) = 44
        ArbISVorl(1, 1, 10, 5) = 53
        ArbISVorl(1, 1, 10, 6) = 68
        ArbISVorl(1, 1, 11, 1) = 20
        ArbISVorl(1, 1, 11, 2) = 26
        ArbISVorl(1, 1, 11, 3) = 33
        ArbISVorl(1, 1, 11, 4) = 40
        ArbISVorl(1, 1, 11, 5) = 49
        ArbISVorl(1, 1, 11, 6) = 62
        ArbISVorl(1, 1, 12, 1) = 18
        ArbISVorl(1, 1, 12, 2) = 25
        ArbISVorl(1, 1, 12, 3) = 30
        ArbISVorl(1, 1, 12, 4) = 37
        ArbISVorl(1, 1, 12, 5) = 45
        ArbISVorl(1, 1, 12, 6) = 58
        ArbISVorl(1, 1, 13, 1) = 17
        ArbISVorl(1, 1, 13, 2) = 23
        ArbISVorl(1, 1, 13, 3) = 28
        ArbISVorl(1, 1, 13, 4) = 35
        ArbISVorl(1, 1, 13, 5) = 42
        ArbISVorl(1, 1, 13, 6) = 54
        ArbISVorl(1, 1, 14, 1) = 16
        ArbISVorl(1, 1, 14, 2) = 21
        ArbISVorl(1, 1, 14, 3) = 26
        ArbISVorl(1, 1, 14, 4) = 32
        ArbISVorl(1, 1, 14, 5) = 39
        ArbISVorl(1, 1, 14, 6) = 50
        ArbISVorl(1, 1, 15, 1) = 15
        ArbISVorl(1, 1, 15, 2) = 20
        ArbISVorl(1, 1, 15, 3) = 25
        ArbISVorl(1, 1, 15, 4) = 30
        ArbISVorl(1, 1, 15, 5) = 37
        ArbISVorl(1, 1, 15, 6) = 47
        ArbISVorl(1, 1, 16, 1) = 14
        ArbISVorl(1, 1, 16, 2) = 19
        ArbISVorl(1, 1, 16, 3) = 23
        ArbISVorl(1, 1, 16, 4) = 29
        ArbISVorl(1, 1, 16, 5) = 35
        ArbISVorl(1, 1, 16, 6) = 45
        ArbISVorl(1, 1, 17, 1) = 13
        ArbISVorl(1, 1, 17, 2) = 18
        ArbISVorl(1, 1, 17, 3) = 22
        ArbISVorl(1, 1, 17, 4) = 27
        ArbISVorl(1, 1, 17, 5) = 33
        ArbISVorl(1, 1, 17, 6) = 42
        ArbISVorl(1, 1, 18, 1) = 13
        ArbISVorl(1, 1, 18, 2) = 17
        ArbISVorl(1, 1, 18, 3) = 21
        ArbISVorl(1, 1, 18, 4) = 26
        ArbISVorl(1, 1, 18, 5) = 31
        ArbISVorl(1, 1, 18, 6) = 40
        ArbISVorl(1, 1, 19, 1) = 12
        ArbISVorl(1, 1, 19, 2) = 16
        ArbISVorl(1, 1, 19, 3) = 20
        ArbISVorl(1, 1, 19, 4) = 25
        ArbISVorl(1, 1, 19, 5) = 30
        ArbISVorl(1, 1, 19, 6) = 38
        ArbISVorl(1, 1, 20, 1) = 12
        ArbISVorl(1, 1, 20, 2) = 16
        ArbISVorl(1, 1, 20, 3) = 19
        ArbISVorl(1, 1, 20, 4) = 23
        ArbISVorl(1, 1, 20, 5) = 29
        ArbISVorl(1, 1, 20, 6) = 37
        ArbISVorl(1, 1, 21, 1) = 11
        ArbISVorl(1, 1, 21, 2) = 15
        ArbISVorl(1, 1, 21, 3) = 18
        ArbISVorl(1, 1, 21, 4) = 22
        ArbISVorl(1, 1, 21, 5) = 27
        ArbISVorl(1, 1, 21, 6) = 35
        ArbISVorl(1, 1, 22, 1) = 11
        ArbISVorl(1, 1, 22, 2) = 14
        ArbISVorl(1, 1, 22, 3) = 18
        ArbISVorl(1, 1, 22, 4) = 22
        ArbISVorl(1, 1, 22, 5) = 26
        ArbISVorl(1, 1, 22, 6) = 34
        ArbISVorl(1, 1, 23, 1) = 10
        ArbISVorl(1, 1, 23, 2) = 14
        ArbISVorl(1, 1, 23, 3) = 17
        ArbISVorl(1, 1, 23, 4) = 21
        ArbISVorl(1, 1, 23, 5) = 25
        ArbISVorl(1, 1, 23, 6) = 32
        ArbISVorl(1, 1, 24, 1) = 10
        ArbISVorl(1, 1, 24, 2) = 13
        ArbISVorl(1, 1, 24, 3) = 17
        ArbISVorl(1, 1, 24, 4) = 20
        ArbISVorl(1, 1, 24, 5) = 25
        ArbISVorl(1, 1, 24, 6) = 31
        ArbISVorl(1, 1, 25, 1) = 10
        ArbISVorl(1, 1, 25, 2) = 13
        ArbISVorl(1, 1, 25, 3) = 16
        ArbISVorl(1, 1, 25, 4) = 20
        ArbISVorl(1, 1, 25, 5) = 24
        ArbISVorl(1, 1, 25, 6) = 30
        ArbISVorl(1, 1, 26, 1) = 9
        ArbISVorl(1, 1, 26, 2) = 13
        ArbISVorl(1, 1, 26, 3) = 16
        ArbISVorl(1, 1, 26, 4) = 19
        ArbISVorl(1, 1, 26, 5) = 23
        ArbISVorl(1, 1, 26, 6) = 30
        ArbISVorl(1, 1, 27, 1) = 9
        ArbISVorl(1, 1, 27, 2) = 12
        ArbISVorl(1, 1, 27, 3) = 15
        ArbISVorl(1, 1, 27, 4) = 19
        ArbISVorl(1, 1, 27, 5) = 23
        ArbISVorl(1, 1, 27, 6) = 29

        '(((       Einreihig und intensive Bodenbearbeitung                     )))
        ArbISVorl(1, 2, 10, 1) = 16
        ' The second block of the first group stops at stage 5 and diameter 25. Stage 6 and
        ' diameters 26 and 27 therefore read 0 through GetArbeiterZeit_VorliefernIS here, though
        ' the first block has values for them.
        ArbISVorl(1, 2, 10, 2) = 21
        ArbISVorl(1, 2, 10, 3) = 26
        ArbISVorl(1, 2, 10, 4) = 32
        ArbISVorl(1, 2, 10, 5) = 39
        ArbISVorl(1, 2, 11, 1) = 14
        ArbISVorl(1, 2, 11, 2) = 19
        ArbISVorl(1, 2, 11, 3) = 24
        ArbISVorl(1, 2, 11, 4) = 29
        ArbISVorl(1, 2, 11, 5) = 36
        ArbISVorl(1, 2, 12, 1) = 13
        ArbISVorl(1, 2, 12, 2) = 18
        ArbISVorl(1, 2, 12, 3) = 22
        ArbISVorl(1, 2, 12, 4) = 27
        ArbISVorl(1, 2, 12, 5) = 33
        ArbISVorl(1, 2, 13, 1) = 13
        ArbISVorl(1, 2, 13, 2) = 17
        ArbISVorl(1, 2, 13, 3) = 21
        ArbISVorl(1, 2, 13, 4) = 25
        ArbISVorl(1, 2, 13, 5) = 31
        ArbISVorl(1, 2, 14, 1) = 12
        ArbISVorl(1, 2, 14, 2) = 16
        ArbISVorl(1, 2, 14, 3) = 19
        ArbISVorl(1, 2, 14, 4) = 24
        ArbISVorl(1, 2, 14, 5) = 29
        ArbISVorl(1, 2, 15, 1) = 11
        ArbISVorl(1, 2, 15, 2) = 15
        ArbISVorl(1, 2, 15, 3) = 18
        ArbISVorl(1, 2, 15, 4) = 22
        ArbISVorl(1, 2, 15, 5) = 27
        ArbISVorl(1, 2, 16, 1) = 10
        ArbISVorl(1, 2, 16, 2) = 14
        ArbISVorl(1, 2, 16, 3) = 17
        ArbISVorl(1, 2, 16, 4) = 21
        ArbISVorl(1, 2, 16, 5) = 26
        ArbISVorl(1, 2, 17, 1) = 10
        ArbISVorl(1, 2, 17, 2) = 13
        ArbISVorl(1, 2, 17, 3) = 16
        ArbISVorl(1, 2, 17, 4) = 20
        ArbISVorl(1, 2, 17, 5) = 24
        ArbISVorl(1, 2, 18, 1) = 9
        ArbISVorl(1, 2, 18, 2) = 13
        ArbISVorl(1, 2, 18, 3) = 16
        ArbISVorl(1, 2, 18, 4) = 19
        ArbISVorl(1, 2, 18, 5) = 23
        ArbISVorl(1, 2, 19, 1) = 9
        ArbISVorl(1, 2, 19, 2) = 12
        ArbISVorl(1, 2, 19, 3) = 15
        ArbISVorl(1, 2, 19, 4) = 18
        ArbISVorl(1, 2, 19, 5) = 22
        ArbISVorl(1, 2, 20, 1) = 8
        ArbISVorl(1, 2, 20, 2) = 11
        ArbISVorl(1, 2, 20, 3) = 14
        ArbISVorl(1, 2, 20, 4) = 17
        ArbISVorl(1, 2, 20, 5) = 21
        ArbISVorl(1, 2, 21, 1) = 8
        ArbISVorl(1, 2, 21, 2) = 11
        ArbISVorl(1, 2, 21, 3) = 14
        ArbISVorl(1, 2, 21, 4) = 17
        ArbISVorl(1, 2, 21, 5) = 20
        ArbISVorl(1, 2, 22, 1) = 8
        ArbISVorl(1, 2, 22, 2) = 11
        ArbISVorl(1, 2, 22, 3) = 13
        ArbISVorl(1, 2, 22, 4) = 16
        ArbISVorl(1, 2, 22, 5) = 19
        ArbISVorl(1, 2, 23, 1) = 8
        ArbISVorl(1, 2, 23, 2) = 10
        ArbISVorl(1, 2, 23, 3) = 13
        ArbISVorl(1, 2, 23, 4) = 15
        ArbISVorl(1, 2, 23, 5) = 19
        ArbISVorl(1, 2, 24, 1) = 7
        ArbISVorl(1, 2, 24, 2) = 10
        ArbISVorl(1, 2, 24, 3) = 12
        ArbISVorl(1, 2, 24, 4) = 15
        ArbISVorl(1, 2, 24, 5) = 18
        ArbISVorl(1, 2, 25, 1) = 7
        ArbISVorl(1, 2, 25, 2) = 10
        ArbISVorl(1, 2, 25, 3) = 12
        ArbISVorl(1, 2, 25, 4) = 14
        ArbISVorl(1, 2, 25, 5) = 18

        '(((       Mehrreihig und mäßige Bodenbearbeitung                       )))
        ArbISVorl(2, 1, 10, 1) = 24
        ' The second group repeats the first group's layout: block 1 with stages 1 to 6 up to
        ' diameter 27, block 2 with stages 1 to 5 up to 25. In block 1 every cell is larger than
        ' the same cell of the first group; for example ArbISVorl(2, 1, 10, 1) = 24 against 21.
        ArbISVorl(2, 1, 10, 2) = 32
        ArbISVorl(2, 1, 10, 3) = 39
        ArbISVorl(2, 1, 10, 4) = 48
        ArbISVorl(2, 1, 10, 5) = 58
        ArbISVorl(2, 1, 10, 6) = 74
        ArbISVorl(2, 1, 11, 1) = 22
        ArbISVorl(2, 1, 11, 2) = 29
        ArbISVorl(2, 1, 11, 3) = 36
        ArbISVorl(2, 1, 11, 4) = 44
        ArbISVorl(2, 1, 11, 5) = 53
        ArbISVorl(2, 1, 11, 6) = 68
        ArbISVorl(2, 1, 12, 1) = 20
        ArbISVorl(2, 1, 12, 2) = 27
        ArbISVorl(2, 1, 12, 3) = 33
        ArbISVorl(2, 1, 12, 4) = 41
        ArbISVorl(2, 1, 12, 5) = 49
        ArbISVorl(2, 1, 12, 6) = 63
        ArbISVorl(2, 1, 13, 1) = 19
        ArbISVorl(2, 1, 13, 2) = 25
        ArbISVorl(2, 1, 13, 3) = 31
        ArbISVorl(2, 1, 13, 4) = 38
        ArbISVorl(2, 1, 13, 5) = 46
        ArbISVorl(2, 1, 13, 6) = 59
        ArbISVorl(2, 1, 14, 1) = 17
        ArbISVorl(2, 1, 14, 2) = 23
        ArbISVorl(2, 1, 14, 3) = 29
        ArbISVorl(2, 1, 14, 4) = 35
        ArbISVorl(2, 1, 14, 5) = 43
        ArbISVorl(2, 1, 14, 6) = 55
        ArbISVorl(2, 1, 15, 1) = 16
        ArbISVorl(2, 1, 15, 2) = 22
        ArbISVorl(2, 1, 15, 3) = 27
        ArbISVorl(2, 1, 15, 4) = 33
        ArbISVorl(2, 1, 15, 5) = 41
        ArbISVorl(2, 1, 15, 6) = 52
        ArbISVorl(2, 1, 16, 1) = 15
        ArbISVorl(2, 1, 16, 2) = 21
        ArbISVorl(2, 1, 16, 3) = 26
        ArbISVorl(2, 1, 16, 4) = 31
        ArbISVorl(2, 1, 16, 5) = 38
        ArbISVorl(2, 1, 16, 6) = 49
        ArbISVorl(2, 1, 17, 1) = 15
        ArbISVorl(2, 1, 17, 2) = 20
        ArbISVorl(2, 1, 17, 3) = 24
        ArbISVorl(2, 1, 17, 4) = 30
        ArbISVorl(2, 1, 17, 5) = 36
        ArbISVorl(2, 1, 17, 6) = 46
        ArbISVorl(2, 1, 18, 1) = 14
        ArbISVorl(2, 1, 18, 2) = 19
        ArbISVorl(2, 1, 18, 3) = 23
        ArbISVorl(2, 1, 18, 4) = 28
        ArbISVorl(2, 1, 18, 5) = 34
        ArbISVorl(2, 1, 18, 6) = 44
        ArbISVorl(2, 1, 19, 1) = 13
        ArbISVorl(2, 1, 19, 2) = 18
        ArbISVorl(2, 1, 19, 3) = 22
        ArbISVorl(2, 1, 19, 4) = 27
        ArbISVorl(2, 1, 19, 5) = 33
        ArbISVorl(2, 1, 19, 6) = 42
        ArbISVorl(2, 1, 20, 1) = 13
        ArbISVorl(2, 1, 20, 2) = 17
        ArbISVorl(2, 1, 20, 3) = 21
        ArbISVorl(2, 1, 20, 4) = 26
        ArbISVorl(2, 1, 20, 5) = 31
        ArbISVorl(2, 1, 20, 6) = 40
        ArbISVorl(2, 1, 21, 1) = 12
        ArbISVorl(2, 1, 21, 2) = 16
        ArbISVorl(2, 1, 21, 3) = 20
        ArbISVorl(2, 1, 21, 4) = 25
        ArbISVorl(2, 1, 21, 5) = 30
        ArbISVorl(2, 1, 21, 6) = 38
        ArbISVorl(2, 1, 22, 1) = 12
        ArbISVorl(2, 1, 22, 2) = 16
        ArbISVorl(2, 1, 22, 3) = 19
        ArbISVorl(2, 1, 22, 4) = 24
        ArbISVorl(2, 1, 22, 5) = 29
        ArbISVorl(2, 1, 22, 6) = 37
        ArbISVorl(2, 1, 23, 1) = 11
        ArbISVorl(2, 1, 23, 2) = 15
        ArbISVorl(2, 1, 23, 3) = 19
        ArbISVorl(2, 1, 23, 4) = 23
        ArbISVorl(2, 1, 23, 5) = 28
        ArbISVorl(2, 1, 23, 6) = 35
        ArbISVorl(2, 1, 24, 1) = 11
        ArbISVorl(2, 1, 24, 2) = 15
        ArbISVorl(2, 1, 24, 3) = 18
        ArbISVorl(2, 1, 24, 4) = 22
        ArbISVorl(2, 1, 24, 5) = 27
        ArbISVorl(2, 1, 24, 6) = 34
        ArbISVorl(2, 1, 25, 1) = 11
        ArbISVorl(2, 1, 25, 2) = 14
        ArbISVorl(2, 1, 25, 3) = 18
        ArbISVorl(2, 1, 25, 4) = 21
        ArbISVorl(2, 1, 25, 5) = 26
        ArbISVorl(2, 1, 25, 6) = 33
        ArbISVorl(2, 1, 26, 1) = 10
        ArbISVorl(2, 1, 26, 2) = 14
        ArbISVorl(2, 1, 26, 3) = 17
        ArbISVorl(2, 1, 26, 4) = 21
        ArbISVorl(2, 1, 26, 5) = 26
        ArbISVorl(2, 1, 26, 6) = 33
        ArbISVorl(2, 1, 27, 1) = 10
        ArbISVorl(2, 1, 27, 2) = 13
        ArbISVorl(2, 1, 27, 3) = 17
        ArbISVorl(2, 1, 27, 4) = 20
        ArbISVorl(2, 1, 27, 5) = 25
        ArbISVorl(2, 1, 27, 6) = 32

        '(((       Mehrreihig und intensive Bodenbearbeitung                    )))
        ArbISVorl(2, 2, 10, 1) = 17
        ArbISVorl(2, 2, 10, 2) = 23
        ArbISVorl(2, 2, 10, 3) = 29
        ArbISVorl(2, 2, 10, 4) = 35
        ArbISVorl(2, 2, 10, 5) = 43
        ArbISVorl(2, 2, 11, 1) = 16
        ArbISVorl(2, 2, 11, 2) = 22
        ArbISVorl(2, 2, 11, 3) = 26
        ArbISVorl(2, 2, 11, 4) = 32
        ArbISVorl(2, 2, 11, 5) = 39
        ArbISVorl(2, 2, 12, 1) = 15
        ArbISVorl(2, 2, 12, 2) = 20
        ArbISVorl(2, 2, 12, 3) = 24
        ArbISVorl(2, 2, 12, 4) = 30
        ArbISVorl(2, 2, 12, 5) = 36
        ArbISVorl(2, 2, 13, 1) = 14
        ArbISVorl(2, 2, 13, 2) = 18
        ArbISVorl(2, 2, 13, 3) = 23
        ArbISVorl(2, 2, 13, 4) = 28
        ArbISVorl(2, 2, 13, 5) = 34
        ArbISVorl(2, 2, 14, 1) = 13
        ArbISVorl(2, 2, 14, 2) = 17
        ArbISVorl(2, 2, 14, 3) = 21
        ArbISVorl(2, 2, 14, 4) = 26
        ArbISVorl(2, 2, 14, 5) = 32
        ArbISVorl(2, 2, 15, 1) = 12
        ArbISVorl(2, 2, 15, 2) = 16
        ArbISVorl(2, 2, 15, 3) = 20
        ArbISVorl(2, 2, 15, 4) = 25
        ArbISVorl(2, 2, 15, 5) = 30
        ArbISVorl(2, 2, 16, 1) = 11
        ArbISVorl(2, 2, 16, 2) = 15
        ArbISVorl(2, 2, 16, 3) = 19
        ArbISVorl(2, 2, 16, 4) = 23
        ArbISVorl(2, 2, 16, 5) = 28
        ArbISVorl(2, 2, 17, 1) = 11
        ArbISVorl(2, 2, 17, 2) = 15
        ArbISVorl(2, 2, 17, 3) = 18
        ArbISVorl(2, 2, 17, 4) = 22
        ArbISVorl(2, 2, 17, 5) = 27
        ArbISVorl(2, 2, 18, 1) = 10
        ArbISVorl(2, 2, 18, 2) = 14
        ArbISVorl(2, 2, 18, 3) = 17
        ArbISVorl(2, 2, 18, 4) = 21
        ArbISVorl(2, 2, 18, 5) = 25
        ArbISVorl(2, 2, 19, 1) = 10
        ArbISVorl(2, 2, 19, 2) = 13
        ArbISVorl(2, 2, 19, 3) = 16
        ArbISVorl(2, 2, 19, 4) = 20
        ArbISVorl(2, 2, 19, 5) = 24
        ArbISVorl(2, 2, 20, 1) = 9
        ArbISVorl(2, 2, 20, 2) = 12
        ArbISVorl(2, 2, 20, 3) = 15
        ArbISVorl(2, 2, 20, 4) = 19
        ArbISVorl(2, 2, 20, 5) = 23
        ArbISVorl(2, 2, 21, 1) = 9
        ArbISVorl(2, 2, 21, 2) = 12
        ArbISVorl(2, 2, 21, 3) = 15
        ' Explicit zeros start here: stages 4 and 5 at diameters 21 and 22, then stages 2 to 5
        ' from 23 to 25. They read the same as unwritten cells, so GetArbeiterZeit_VorliefernIS
        ' returns 0 for them rather than -1.
        ArbISVorl(2, 2, 21, 4) = 0
        ArbISVorl(2, 2, 21, 5) = 0
        ArbISVorl(2, 2, 22, 1) = 9
        ArbISVorl(2, 2, 22, 2) = 12
        ArbISVorl(2, 2, 22, 3) = 14
        ArbISVorl(2, 2, 22, 4) = 0
        ArbISVorl(2, 2, 22, 5) = 0
        ArbISVorl(2, 2, 23, 1) = 8
        ArbISVorl(2, 2, 23, 2) = 0
        ArbISVorl(2, 2, 23, 3) = 0
        ArbISVorl(2, 2, 23, 4) = 0
        ArbISVorl(2, 2, 23, 5) = 0
        ArbISVorl(2, 2, 24, 1) = 8
        ArbISVorl(2, 2, 24, 2) = 0
        ArbISVorl(2, 2, 24, 3) = 0
        ArbISVorl(2, 2, 24, 4) = 0
        ArbISVorl(2, 2, 24, 5) = 0
        ArbISVorl(2, 2, 25, 1) = 8
        ArbISVorl(2, 2, 25, 2) = 0
        ArbISVorl(2, 2, 25, 3) = 0
        ArbISVorl(2, 2, 25, 4) = 0
        ArbISVorl(2, 2, 25, 5) = 0

        '((( --- Flaechendurchforstung --- mehrreihig mäßige Bodenbearbeitung,   )))))))))
        '((( --- Flaechendurchforstung --- mehrreihig genutzt --- du = 10 - 69   )))))))))
        Arb(36, 3, 10) = 81 : MS(36, 3, 10) = 30
        ' Tables 36 and 37 are written only in block 3, so IDBaumartEST 1, 2, 4 and 5 read 0 in
        ' them. Table 36 covers diameters 10 to 40. Example: MittenDu 20 with IDBaumartEST 3
        ' returns Arb(36, 3, 20) = 31 and MS(36, 3, 20) = 14.
        Arb(36, 3, 11) = 67 : MS(36, 3, 11) = 27
        Arb(36, 3, 12) = 58 : MS(36, 3, 12) = 24
        Arb(36, 3, 13) = 52 : MS(36, 3, 13) = 22
        Arb(36, 3, 14) = 47 : MS(36, 3, 14) = 20
        Arb(36, 3, 15) = 44 : MS(36, 3, 15) = 19
        Arb(36, 3, 16) = 41 : MS(36, 3, 16) = 18
        Arb(36, 3, 17) = 38 : MS(36, 3, 17) = 17
        Arb(36, 3, 18) = 35 : MS(36, 3, 18) = 16
        Arb(36, 3, 19) = 33 : MS(36, 3, 19) = 15
        Arb(36, 3, 20) = 31 : MS(36, 3, 20) = 14
        Arb(36, 3, 21) = 30 : MS(36, 3, 21) = 13
        Arb(36, 3, 22) = 29 : MS(36, 3, 22) = 13
        Arb(36, 3, 23) = 27 : MS(36, 3, 23) = 12
        Arb(36, 3, 24) = 26 : MS(36, 3, 24) = 12
        Arb(36, 3, 25) = 25 : MS(36, 3, 25) = 11
        Arb(36, 3, 26) = 24 : MS(36, 3, 26) = 11
        Arb(36, 3, 27) = 24 : MS(36, 3, 27) = 10
        Arb(36, 3, 28) = 23 : MS(36, 3, 28) = 10
        Arb(36, 3, 29) = 23 : MS(36, 3, 29) = 10
        Arb(36, 3, 30) = 23 : MS(36, 3, 30) = 9
        Arb(36, 3, 31) = 22 : MS(36, 3, 31) = 9
        Arb(36, 3, 32) = 22 : MS(36, 3, 32) = 9
        Arb(36, 3, 33) = 22 : MS(36, 3, 33) = 9
        Arb(36, 3, 34) = 21 : MS(36, 3, 34) = 9
        Arb(36, 3, 35) = 21 : MS(36, 3, 35) = 9
        Arb(36, 3, 36) = 21 : MS(36, 3, 36) = 9
        Arb(36, 3, 37) = 21 : MS(36, 3, 37) = 9
        Arb(36, 3, 38) = 21 : MS(36, 3, 38) = 9
        Arb(36, 3, 39) = 21 : MS(36, 3, 39) = 9
        Arb(36, 3, 40) = 21 : MS(36, 3, 40) = 9

        '((( --- Flaechendurchforstung --- mehrreihig mäßige Bodenbearbeitung,   )))))))))
        '((( --- Flaechendurchforstung --- einreihig genutzt --- du = 10 - 69    )))))))))
        Arb(37, 3, 10) = 76 : MS(37, 3, 10) = 27
        ' Table 37 stops at diameter 25, while table 36 goes on to 40.
        Arb(37, 3, 11) = 64 : MS(37, 3, 11) = 24
        Arb(37, 3, 12) = 55 : MS(37, 3, 12) = 21
        Arb(37, 3, 13) = 49 : MS(37, 3, 13) = 19
        Arb(37, 3, 14) = 45 : MS(37, 3, 14) = 18
        Arb(37, 3, 15) = 42 : MS(37, 3, 15) = 17
        Arb(37, 3, 16) = 39 : MS(37, 3, 16) = 16
        Arb(37, 3, 17) = 36 : MS(37, 3, 17) = 15
        Arb(37, 3, 18) = 33 : MS(37, 3, 18) = 14
        Arb(37, 3, 19) = 31 : MS(37, 3, 19) = 13
        Arb(37, 3, 20) = 30 : MS(37, 3, 20) = 12
        Arb(37, 3, 21) = 28 : MS(37, 3, 21) = 11
        Arb(37, 3, 22) = 27 : MS(37, 3, 22) = 11
        Arb(37, 3, 23) = 26 : MS(37, 3, 23) = 11
        Arb(37, 3, 24) = 25 : MS(37, 3, 24) = 11
        Arb(37, 3, 25) = 24 : MS(37, 3, 25) = 10

        '(((   fuer das Faellen wird eine Stück-List geführt und ausgegeben) )))))))
        ArbISbisStossLang(1) = 1
        ArbISbisStossLang(2) = 2
        ArbISbisStossLang(3) = 5
        ArbISbisStossLang(4) = 99

        '    * Tabelle: Arbeiter-Zeit-Funktion                                     *
        '    * Entnommen aus: unv.Manuskr., Tb.14                                  *
        ' Setzen = Zeit zum Auflasten der Stösse
        ' Ablegen = Zeit zum Ablegen (Trennen) der Stösse
        ' Buendeln = Zeit je Stoss um die Buendel zu publizieren und zu binden
        '  Vollernter-Brusthoehendurchmesser-Stufen:
        '    1=<0.20m    2=>0.20m<=0.35m     3=>0.36m<=0.70m    4=>0.70m
        '  Stosslaengen Stufen:
        '    1=1        2= 2         3= 3           4=99       (1 bis 2 Stämme / 3 bis 5 Stämme Unter- und Oberstamm)

        ' --- Aufstapeln und Setzen der Stösse --- Setzhoehe H= -> 4m
        '      Stosslaenge Klasse in m:     1=1  2=2  3=bis 5  4=99   +=und so weiter
        '                                   5=6-8    6=9-11....
        ' --- Buchen, Ahorn, Linde --- einzeln (bis 2 Stämmen im Stoss) auf Traktor mit Seilwinde
        'Brusthoehendurchmesser   1=1 2=2   3=>5    4=>99
        ArbISSetzen(1, 1) = 22
        ' Each stage writes group 1 and then group 2, in the index order that
        ' GetArbeiterZeit_ISSetzen reads: group first, stage second. Example: IDBaumartGruppe 1
        ' with StosslaengenStufe 2 reads ArbISSetzen(1, 2) = 16.
        ArbISSetzen(2, 1) = 17
        ' --- Buchen, Ahorn, Linde --- einzeln (in Stösse von 3 - 5 Stämmen) auf Traktor mit Seilwinde
        'Brusthoehendurchmesser   1=1 2=2   3=>5    4=>99
        ArbISSetzen(1, 2) = 16
        ArbISSetzen(2, 2) = 13
        ' --- Buchen, Ahorn, Linde --- in Bündelpakete von 5 - 10 Stämmen, auf Traktor mit Seilwinde
        'Brusthoehendurchmesser   1=1 2=2   3=>5    4=>99
        ArbISSetzen(1, 3) = 13
        ArbISSetzen(2, 3) = 11
        ' --- Buchen, Ahorn, Linde --- Bündelpakete in Einzelhölzer trennen, auf Traktor mit Seilwinde
        'Brusthoehendurchmesser   1=1 2=2   3=>5    4=>99
        ArbISSetzen(1, 4) = 11
        ArbISSetzen(2, 4) = 10

        ' --- Ablegen - vom Stapel nehmen Buchen, Ahorn, Linde-- und Bündelpakete trennen, auf Traktor mit Seilwinde
        ArbISAblegen(1) = 6
        ArbISAblegen(2) = 5

        ' --- Buchen, Ahorn, Linde --- in Einzelstämme aufarbeiten
        ' zum einzelnen Publizieren und Binden von Stangenhölzern und Bündel-Paketen für Stapeltransport
        'Brusthoehendurchmesser   1=1 2=2
        ArbISBuendeln(1) = 18
        ArbISBuendeln(2) = 16
        '(((       Arbeitszeit-Funktionswerte für 1 Meter  N u r z e i l e n       )))
        '   * Tabelle:  Arbeiter-Zeit-Funktion                                     *
        '   * Holzkurz-List-Trennen                                    *
        '******************************************************************************
        '**** Tabelle:  Arbeiter-Zeit-Funktion                                                                     *
        '**** Entnommen aus: Arbeitsstudie                                                                         *
        '**** Zeitfunktion                             t = b0 + b1 * l  Zeit in min. je Meter (dmin) Stangenlänge  *
        '**** in Abhängigkeit von |Zeit|Zeit|Zeit|Zeit|Zeit|Stangenlänge und dem Rückemittel dm in Klassen          *
        '******************************************************************************
        '** f E i c h e **
        '*** Rückemitteldurchmesserstufe 1   10,00 - 14,99  in cm
        ArbX(1, 1, 1) = 96 : MSX(1, 1, 1) = 32 '4m   2,5m   2,5m   1,5m   1,5m
        ' Each statement writes the ArbX and MSX cells for one group, stage and length step
        ' together. Example for the first group: MittenDuStufe 12 gives stage 1, and Laenge 3 then
        ' reads ArbX(1, 1, 3) = 70 and MSX(1, 1, 3) = 22.
        ArbX(1, 1, 2) = 83 : MSX(1, 1, 2) = 25 '     4m     4m     4m     2m
        ArbX(1, 1, 3) = 70 : MSX(1, 1, 3) = 22 '            5m     6m     6m
        '*** Rückemitteldurchmesserstufe 2   15,00 - 19,99  in cm
        ArbX(1, 2, 1) = 60 : MSX(1, 2, 1) = 21 '4m    2,5m   2,5m    2m     2m
        ArbX(1, 2, 2) = 49 : MSX(1, 2, 2) = 16 '     4m     4m     4m     4m
        ArbX(1, 2, 3) = 43 : MSX(1, 2, 3) = 13 '            6m     6m     8m
        '*** Rückemitteldurchmesserstufe 3   20,00 - 29,99  in cm
        ArbX(1, 3, 1) = 48 : MSX(1, 3, 1) = 17 '4m    3m     3m    2,5m    3m
        ArbX(1, 3, 2) = 36 : MSX(1, 3, 2) = 13 '     4m     4m     4m     5m
        ArbX(1, 3, 3) = 32 : MSX(1, 3, 3) = 11 '            6m     6m     8m
        '*** Rückemitteldurchmesserstufe 4   30,00 - 39,99  in cm
        ArbX(1, 4, 1) = 40 : MSX(1, 4, 1) = 15 '4m    3m     3m     4m     3m
        ArbX(1, 4, 2) = 29 : MSX(1, 4, 2) = 11 '     4m     4m     4m     5m
        ArbX(1, 4, 3) = 26 : MSX(1, 4, 3) = 9  '            6m     6m     7m
        '*** Rückemitteldurchmesserstufe 5   40,00 - 49,99  in cm
        ArbX(1, 5, 1) = 33 : MSX(1, 5, 1) = 13 '4m    3m     3m     4m     3m
        ArbX(1, 5, 2) = 24 : MSX(1, 5, 2) = 9  '     4m     4m     4m     5m
        ArbX(1, 5, 3) = 22 : MSX(1, 5, 3) = 7  '            6m     6m     7m
        '*** Rückemitteldurchmesserstufe 6   50,00 - 59,99  in cm
        ArbX(1, 6, 1) = 29 : MSX(1, 6, 1) = 11 '4m    2,6m   2,6m    4m     2,6m
        ArbX(1, 6, 2) = 21 : MSX(1, 6, 2) = 7  '     4m     4m     4m     4m
        ArbX(1, 6, 3) = 18 : MSX(1, 6, 3) = 5  '            6m     6m     6m
        '*** Rückemitteldurchmesserstufe 7   60,00        in cm
        ArbX(1, 7, 1) = 26 : MSX(1, 7, 1) = 9  '4m    2,6m   2,6m     4m    2,6m
        ArbX(1, 7, 2) = 18 : MSX(1, 7, 2) = 6  '     4m     4m     4m     4m
        ArbX(1, 7, 3) = 15 : MSX(1, 7, 3) = 4  '            6m     6m     6m
        '** B u c h e   R o t - B u c h e   H a i n - B u c h e **
        '*** Rückemitteldurchmesserstufe 1   10,00 - 14,99  in cm
        ArbX(2, 1, 1) = 76 : MSX(2, 1, 1) = 33 '4m    2,5m   2,5m   1,5m   1,5m
        ' The second group fills the same 21 stage and length cells. Its Arb values at stage 1
        ' (76, 63, 56) are below the first group's. Its MSX values are higher in 19 of the 21
        ' cells; for example MSX(2, 4, 1) = 18 against 15.
        ArbX(2, 1, 2) = 63 : MSX(2, 1, 2) = 25 '     4m     4m     4m     2m
        ArbX(2, 1, 3) = 56 : MSX(2, 1, 3) = 21 '            5m     6m     6m
        '*** Rückemitteldurchmesserstufe 2   15,00 - 19,99  in cm
        ArbX(2, 2, 1) = 54 : MSX(2, 2, 1) = 24 '4m    2,5m   2,5m    2m     2m
        ArbX(2, 2, 2) = 43 : MSX(2, 2, 2) = 18 '     4m     4m     4m     4m
        ArbX(2, 2, 3) = 37 : MSX(2, 2, 3) = 15 '            6m     6m     8m
        '*** Rückemitteldurchmesserstufe 3   20,00 - 29,99  in cm
        ArbX(2, 3, 1) = 44 : MSX(2, 3, 1) = 20 '4m    3m     3m    2,5m    3m
        ArbX(2, 3, 2) = 34 : MSX(2, 3, 2) = 14 '     4m     4m     4m     5m
        ArbX(2, 3, 3) = 29 : MSX(2, 3, 3) = 12 '            6m     6m     8m
        '*** Rückemitteldurchmesserstufe 4   30,00 - 39,99  in cm
        ArbX(2, 4, 1) = 38 : MSX(2, 4, 1) = 18 '4m    3m     3m     4m     3m
        ArbX(2, 4, 2) = 28 : MSX(2, 4, 2) = 12 '     4m     4m     4m     5m
        ArbX(2, 4, 3) = 24 : MSX(2, 4, 3) = 10 '            6m     6m     7m
        '*** Rückemitteldurchmesserstufe 5   40,00 - 49,99  in cm
        ArbX(2, 5, 1) = 34 : MSX(2, 5, 1) = 16 '4m    3m     3m     4m     3m
        ArbX(2, 5, 2) = 24 : MSX(2, 5, 2) = 10 '     4m     4m     4m     5m
        ArbX(2, 5, 3) = 20 : MSX(2, 5, 3) = 8  '            6m     6m     7m
        '*** Rückemitteldurchmesserstufe 6   50,00 - 59,99  in cm
        ArbX(2, 6, 1) = 29 : MSX(2, 6, 1) = 14 '4m    2,6m   2,6m    4m     2,6m
        ArbX(2, 6, 2) = 20 : MSX(2, 6, 2) = 8  '     4m     4m     4m     4m
        ArbX(2, 6, 3) = 17 : MSX(2, 6, 3) = 7  '            6m     6m     6m
        '*** Rückemitteldurchmesserstufe 7   60,00        in cm
        ArbX(2, 7, 1) = 26 : MSX(2, 7, 1) = 13 '4m    2,6m   2,6m     4m    2,6m
        ArbX(2, 7, 2) = 18 : MSX(2, 7, 2) = 8  '     4m     4m     4m     4m
        ArbX(2, 7, 3) = 15 : MSX(2, 7, 3) = 6  '            6m     6m     6m
        '(((       List Holzlang                                                )))
        '** Bhd Stufe 1  6 bis  9 cm
        ArbXL(1, 1) = 2.5 : MSXL(1, 1) = 0.4
        ' Example: group 1 with BhdStufe 8 gives stage 1, where ArbXL(1, 1) = 2.5 and MSXL(1, 1) =
        ' 0.4.
        ArbXL(2, 1) = 1.1 : MSXL(2, 1) = 0.4
        '** Bhd Stufe 2  10 bis  14 cm
        ArbXL(1, 2) = 3 : MSXL(1, 2) = 0.6
        ArbXL(2, 2) = 2 : MSXL(2, 2) = 0.6
        '** Bhd Stufe 3  15 bis  19 cm
        ArbXL(1, 3) = 4.2 : MSXL(1, 3) = 1.1
        ArbXL(2, 3) = 3.8 : MSXL(2, 3) = 1.3
        '** Bhd Stufe 4  20 bis  24 cm
        ArbXL(1, 4) = 4.2 : MSXL(1, 4) = 1.1
        ' From stage 3 on, group 1 stays at 4.2 and 1.1 while group 2 keeps rising, so the gap
        ' between the groups grows with the BHD. At BhdStufe 27 (stage 5) group 1 gives 4.2 and
        ' group 2 gives 8.3.
        ArbXL(2, 4) = 6 : MSXL(2, 4) = 2.3
        '** Bhd Stufe 5  25 bis  29 cm
        ArbXL(1, 5) = 4.2 : MSXL(1, 5) = 1.1
        ArbXL(2, 5) = 8.3 : MSXL(2, 5) = 3.3
    End Sub
    ''' <summary>
    ''' Cuts a diameter into the stage 1 to 7 used as the second index of ArbX and MSX. The bands
    ''' are 5 wide from 10 to 29, 10 wide from 30 to 49, and open from 50 up. A value below 10,
    ''' negative ones included, matches no Case, so Durchmesserstufe keeps its default 0.
    ''' </summary>
    Private Function GetRollendurchmesserstufe_XHolzkurz(ByVal shtBhd As Int16) As Int16
        Dim Durchmesserstufe As Int16
        Select Case shtBhd
            Case 10 To 14
                Durchmesserstufe = 1
            Case 15 To 19
                Durchmesserstufe = 2
            Case 20 To 24
                Durchmesserstufe = 3
            Case 25 To 29
                Durchmesserstufe = 4
            ' Bands widen to ten here: 30 to 39 is stage 5 and 40 to 49 is stage 6. A diameter of
            ' 35 therefore reads ArbX at stage 5.
            Case 30 To 39
                Durchmesserstufe = 5
            Case 40 To 49
                Durchmesserstufe = 6
            ' Every value from 50 up, however large, lands in stage 7, so this helper never
            ' returns an index beyond the bounds of ArbX or MSX.
            Case Is >= 50
                Durchmesserstufe = 7
        End Select

        ' Returns 0 for inputs below 10. The callers pass that 0 straight to ArbX or MSX, whose
        ' stage-0 cells are never written, so the lookup gives 0.
        Return Durchmesserstufe
    End Function

    ''' <summary>
    ''' Cuts a BHD into the stage 1 to 5 used by ArbXL and MSXL: 6 to 9, 10 to 14, 15 to 19, 20 to
    ''' 24, and 25 or more. Below 6 no Case matches and the result stays 0, which reads an unwritten
    ''' cell and gives 0. Example: 14 gives stage 2 and 15 gives stage 3.
    ''' </summary>
    Private Function GetBhdStufe_XHolzlang(ByVal shtBhd As Int16) As Int16
        Dim bhdStufe As Int16
        Select Case shtBhd
            Case 6 To 9
                bhdStufe = 1
            Case 10 To 14
                bhdStufe = 2
            Case 15 To 19
                bhdStufe = 3
            Case 20 To 24
                bhdStufe = 4
            ' The top stage is open, so any large BHD stays within the second bound of 5 in ArbXL
            ' and MSXL and cannot cause -1.
            Case Is >= 25
                bhdStufe = 5
        End Select

        Return bhdStufe
    End Function

End Class
