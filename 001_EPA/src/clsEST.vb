' Holds fixed numeric tables of time values and answers lookups into them by index. New calls
' DatablockEST, which writes every nonzero cell as a constant. After that no member of the class
' writes to the arrays again, and each public getter only reads them. For tables below 16 the two
' Faellen getters turn a diameter into a row through Klasse, and the X-wood getters turn theirs
' into a row through the two private step functions. Every getter wraps its lookup in Try and
' returns -1 on any exception, usually an index outside an array bound; cells never assigned read
' 0.
Option Explicit On
''' <summary>
''' Nothing here is Shared. Every table belongs to the instance, so separate instances hold separate
''' but identical copies, and each one pays for the full fill in its constructor. Since the getters
''' never write, one instance can be built once and reused for any number of lookups.
''' </summary>
Public Class clsEST : Implements IfvaEST

#Region "Felder"
    ''' <summary>
    ''' Holds 14 inclusive diameter ranges, lower bound in column 1 and upper bound in column 2; row
    ''' 0 and column 0 are never written. The rows match the runs of Klasse exactly: row 4 is 11 to
    ''' 12 and Klasse maps both to 4, and row 12 is 40 to 49 and Klasse maps all ten to 12. Row 14
    ''' ends at 1000, but Klasse stops at index 60, so the Faellen getters still return -1 for
    ''' diameters above 60.
    ''' </summary>
    Private dm(14, 2) As Short
    ''' <summary>
    ''' Maps a diameter from 8 to 60 to one of 14 classes, in runs that widen as the diameter grows:
    ''' 8, 9 and 10 each get a class of their own, 20 to 24 share class 8, 40 to 49 share class 12,
    ''' and 60 alone is class 14. Indexes 0 to 7 are never written and stay 0, so a diameter below 8
    ''' selects class 0, which no table fills, and the Faellen getters return 0. A diameter above 60
    ''' overruns this array and they return -1.
    ''' </summary>
    Private Klasse(60) As Short
    ''' <summary>
    ''' Crew times indexed by (TabellenNr, IDBaumartEST, class), with upper bounds 37, 5 and 40. For
    ''' tables below 16 the fall lookups pass Klasse(MittenDu) as the third index, and from table 16
    ''' on MittenDu itself. Each instance holds 38 × 6 × 41 =
    ''' 9348 cells in this array, and the same number in MS.
    ''' </summary>
    Private Arb(37, 5, 40) As Single
    ''' <summary>
    ''' Same shape and indexing as Arb, and read by GetMSZeit_Faellen. Most blocks assign an Arb
    ''' cell and its MS cell on the same row. Tables 8 and 10 assign only Arb, so MS stays 0 there,
    ''' and GetMSZeit_Faellen returns 0 for those tables even where GetArbeiterZeit_Faellen returns
    ''' a positive value for the same arguments.
    ''' </summary>
    Private MS(37, 5, 40) As Single
    ''' <summary>
    ''' Indexed by distance step. DatablockEST writes steps 1 and 2 (19 and 24), so step 0 reads 0,
    ''' and any step above 2 or below 0 makes GetArbeiterZeit_VorliefernIL return -1.
    ''' </summary>
    Private ArbILVorl(2) As Single
    ''' <summary>
    ''' Indexed by (IDBaumartGruppe 1 to 2, length step 1 to 2, MittenDu 10 to 27 used as given,
    ''' distance step 1 to 6). Length step 1 fills diameters 10 to 27 and distances 1 to 6. Length
    ''' step 2 fills only diameters 10 to 25 and distances 1 to 5, so its distance 6 and its
    ''' diameters 26 and 27 stay 0. The values are stored as Short and widen to Single when
    ''' GetArbeiterZeit_VorliefernIS returns them.
    ''' </summary>
    Private ArbISVorl(2, 2, 27, 6) As Short
    ''' <summary>
    ''' Four ascending values at indexes 1 to 4 (1, 2, 5 and 99), the same count as the
    ''' StosslaengenStufe columns of ArbISSetzen; index 0 stays 0.
    ''' </summary>
    Private ArbISbisStossLang(4) As Single
    ''' <summary>
    ''' Indexed by (IDBaumartGruppe 1 to 2, StosslaengenStufe 1 to 4). Row 0 and column 0 stay 0, so
    ''' a zero argument yields 0 from GetArbeiterZeit_ISSetzen. A group of 3 or more, or a step of 5
    ''' or more, yields -1.
    ''' </summary>
    Private ArbISSetzen(2, 4) As Single
    ''' <summary>
    ''' Indexed by IDBaumartGruppe: 6 for group 1 and 5 for group 2. Index 0 stays 0, and 3 or more
    ''' makes GetArbeiterZeit_ISAblegen return -1.
    ''' </summary>
    Private ArbISAblegen(2) As Single
    ''' <summary>
    ''' Indexed by IDBaumartGruppe: 18 for group 1 and 16 for group 2. Index 0 stays 0, and 3 or
    ''' more makes GetArbeiterZeit_ISBuendeln return -1.
    ''' </summary>
    Private ArbISBuendeln(2) As Single
    Private dmX(7, 2) As Short
    ''' <summary>
    ''' Indexed by (IDBaumartGruppe 1 to 2, step 1 to 7 from GetRollendurchmesserstufe_XHolzkurz,
    ''' Laenge 1 to 3). Within each group the values fall as the step and the length rise; group 1
    ''' goes from 96 at step 1, length 1 down to 15 at step 7, length 3. Step 0, which the step
    ''' function returns for diameters below 10, is never filled, so those lookups give 0.
    ''' </summary>
    Private ArbX(2, 7, 3) As Single
    ''' <summary>
    ''' Same layout as ArbX, read by GetMSZeit_XholzkurzTrennen. The fill alternates the two arrays,
    ''' with each ArbX row of a step followed by the MSX row of the same step.
    ''' </summary>
    Private MSX(2, 7, 3) As Single
    Private BHDXL(5, 2) As Short
    ''' <summary>
    ''' Indexed by (IDBaumartGruppe 1 to 2, step 1 to 5 from GetBhdStufe_XHolzlang). Unlike the
    ''' other tables these hold fractional values, written with the F suffix. Group 1 stays at 4.2
    ''' from step 3 to step 5, while group 2 keeps rising to 8.3 at step 5. Step 0, returned for a
    ''' BHD below 6, stays 0.
    ''' </summary>
    Private ArbXL(2, 5) As Single
    ''' <summary>
    ''' Same layout as ArbXL, read by GetMSZeit_XholzlangFaellen. Group 1 stays at 1.1 from step 3
    ''' on, while group 2 rises to 3.3 at step 5.
    ''' </summary>
    Private MSXL(2, 5) As Single
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Filling the tables in the constructor means they are complete before any getter can run on
    ''' the instance. Without this call every array would keep its default zeros, and every lookup
    ''' inside the bounds would return 0 instead of a table value.
    ''' </summary>
    Public Sub New()
        DatablockEST()
    End Sub
#End Region

#Region "Einzelzeit Methoden (private)"
    ''' <summary>
    ''' Writes each table cell by assigning a constant, grouped by table and column under the
    ''' headers; any cell not named keeps the default 0, which the getters then return. No
    ''' assignment reads another cell, so blocks can be reordered or extended one by one. Every
    ''' index must stay inside the declared bounds, because an index outside them would throw from
    ''' the constructor, where nothing catches it.
    ''' </summary>
    Private Sub DatablockEST()
        ' Row i holds the inclusive bounds of class i, and consecutive rows meet without gaps: row
        ' 7 ends at 19 and row 8 begins at 20, and row 13 ends at 59 and row 14 begins at 60.
        dm(1, 1) = 8
        dm(1, 2) = 8
        dm(2, 1) = 9
        dm(2, 2) = 9
        dm(3, 1) = 10
        dm(3, 2) = 10
        dm(4, 1) = 11
        dm(4, 2) = 12
        dm(5, 1) = 13
        dm(5, 2) = 14
        dm(6, 1) = 15
        dm(6, 2) = 16
        dm(7, 1) = 17
        dm(7, 2) = 19
        dm(8, 1) = 20
        dm(8, 2) = 24
        dm(9, 1) = 25
        dm(9, 2) = 29
        dm(10, 1) = 30
        dm(10, 2) = 34
        dm(11, 1) = 35
        dm(11, 2) = 39
        dm(12, 1) = 40
        dm(12, 2) = 49
        dm(13, 1) = 50
        dm(13, 2) = 59
        dm(14, 1) = 60
        dm(14, 2) = 1000

        ' Worked example: a diameter of 27 falls in the run 25 to 29, so Klasse(27) is 9.
        ' GetArbeiterZeit_Faellen(2, 1, 27) then reads Arb(2, 1, 9), which is 30, and
        ' GetMSZeit_Faellen(2, 1, 27) reads MS(2, 1, 9), which is 11.
        Klasse(8) = 1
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
        Klasse(60) = 14

        '***************************************************************************
        'Tabelle A1
        '***************************************************************************

        'Rotbuche, Mittenp 1, Klasse 1-14
        Arb(2, 1, 1) = 258 : MS(2, 1, 1) = 92
        ' Table 2 column 1 fills all 14 classes in both arrays, so every diameter from 8 to 60
        ' gets a nonzero value here. Arb falls steadily from 258 at class 1 to 13 at class 14, and
        ' MS from 92 to 4. For a diameter of 9, Klasse gives 2 and the two lookups return 190 and
        ' 65.
        Arb(2, 1, 2) = 190 : MS(2, 1, 2) = 65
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

        'Rotbuche, Mittenp 2, Klasse 1-14
        Arb(2, 2, 1) = 258 : MS(2, 2, 1) = 92
        ' Column 2 repeats column 1 for classes 1 and 2 (258 with 92, 190 with 65) and lies above
        ' it from class 3 on, for example 153 against 141 at class 3, the class of diameter 10.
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

        'Rotbuche, Mittenp 3, Klasse 1-14
        Arb(2, 3, 1) = 205 : MS(2, 3, 1) = 72
        ' Column 3 holds the lowest Arb values of table 2 at every class. Its MS values level off
        ' at 3 for classes 11 to 14, which Klasse assigns to diameters 35 and above.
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

        'Fichte, Tanne, Mittenp 1, Klasse 1-12
        Arb(4, 1, 1) = 311 : MS(4, 1, 1) = 50
        ' Tables 4 and 6 fill only classes 1 to 12 in every column. Classes 13 and 14 stay 0, so a
        ' diameter of 50 or more, which Klasse maps to 13 or 14, returns 0 from both Faellen
        ' getters for these tables rather than -1.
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

        'Fichte, Tanne, Mittenp 2, Klasse 1-12
        Arb(4, 2, 1) = 324 : MS(4, 2, 1) = 57
        ' Column 2 of table 4 runs above column 1 in Arb at every class, 324 against 311 at class
        ' 1 and 34 against 33 at class 12. Its MS values reappear unchanged in table 6 column 2.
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

        'Fichte, Tanne, Mittenp 3, Klasse 1-12
        Arb(4, 3, 1) = 295 : MS(4, 3, 1) = 44
        ' Column 3 of table 4 is repeated value for value in table 6 column 3, in both Arb and MS.
        ' Editing only one of the two blocks makes the tables differ in that column.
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

        'Kiefer, L?rche, Mittenp 1, Klasse 1-12
        Arb(6, 1, 1) = 311 : MS(6, 1, 1) = 50
        ' Table 6 column 1 matches table 4 column 1 in Arb for classes 1 to 4 and then runs
        ' higher, 109 against 108 at class 5 and 39 against 33 at class 12. Its MS values match
        ' table 4 column 1 at every class.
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

        'Kiefer, L?rche, Mittenp 2, Klasse 1-12
        Arb(6, 2, 1) = 326 : MS(6, 2, 1) = 57
        ' Column 2 keeps the MS values of table 4 column 2 exactly, while its Arb values run
        ' higher at every class, from 326 against 324 at class 1 to 52 against 34 at class 12.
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

        'Kiefer, L?rche, Mittenp 3, Klasse 1-12
        Arb(6, 3, 1) = 295 : MS(6, 3, 1) = 44
        ' Identical to table 4 column 3, row for row, in both arrays.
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

        'sonst Laubholz weich, Mittenp 1, Klasse 3-14
        Arb(8, 1, 3) = 188
        ' Table 8 fills Arb only, for classes 3 to 14 in each column. Classes 1 and 2 stay 0, so
        ' diameters 8 and 9 read 0. Because MS is never written for table 8, GetMSZeit_Faellen
        ' returns 0 here for every diameter from 8 to 60. Example: diameter 22 gives class 8, and
        ' Arb(8, 1, 8) is 53.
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

        'sonst Laubholz weich, Mittenp 2, Klasse 3-14
        Arb(8, 2, 3) = 195
        ' Column 2 lies above column 1 at every class, from 195 against 188 at class 3 to 45
        ' against 32 at class 14.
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

        'sonst Laubholz weich, Mittenp 3, Klasse 3-14
        Arb(8, 3, 3) = 212
        ' Column 3 starts highest of the three at class 3 (212) but falls the furthest, ending at
        ' 27 at class 14, below both other columns.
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

        'Fichte, Tanne, Spaltenmittenp, Klasse 1-2
        Arb(10, 3, 1) = 4
        ' Table 10 fills Arb only, and only in columns 3 to 5. Columns 1 and 2 stay 0, and
        ' GetMSZeit_Faellen gives 0 for all of table 10. The values here are small, between 1 and
        ' 4 in this column.
        Arb(10, 3, 2) = 4
        'Fichte, Tanne, Spaltenmittenp, Klasse 3-14
        Arb(10, 3, 3) = 3
        Arb(10, 3, 4) = 3
        Arb(10, 3, 5) = 3
        Arb(10, 3, 6) = 2
        Arb(10, 3, 7) = 2
        Arb(10, 3, 8) = 3
        Arb(10, 3, 9) = 3
        Arb(10, 3, 10) = 2
        Arb(10, 3, 11) = 2
        Arb(10, 3, 12) = 2
        Arb(10, 3, 13) = 1
        Arb(10, 3, 14) = 1

        'Kiefer, L?rche, Spaltenmittenp, Klasse 1-2
        Arb(10, 4, 1) = 0
        ' Classes 1 and 2 of columns 4 and 5 are assigned 0 explicitly, which equals the default,
        ' so diameters 8 and 9 read 0 in those columns. Column 3 gives 4 for the same diameters.
        Arb(10, 4, 2) = 0
        'Kiefer, L?rche, Spaltenmittenp, Klasse 3-14
        Arb(10, 4, 3) = 3
        Arb(10, 4, 4) = 3
        Arb(10, 4, 5) = 3
        Arb(10, 4, 6) = 2
        Arb(10, 4, 7) = 2
        Arb(10, 4, 8) = 3
        Arb(10, 4, 9) = 3
        Arb(10, 4, 10) = 2
        Arb(10, 4, 11) = 2
        Arb(10, 4, 12) = 1
        Arb(10, 4, 13) = 1
        Arb(10, 4, 14) = 1


        'sonst Laubholz weich, Spaltenmittenp, Klasse 1-2
        Arb(10, 5, 1) = 0
        Arb(10, 5, 2) = 0
        'sonst Laubholz weich, Spaltenmittenp, Klasse 3-14
        Arb(10, 5, 3) = 8
        ' Column 5 holds the largest values of table 10, from 8 at class 3 down to 3 at classes 13
        ' and 14. Like columns 3 and 4, it rises again at class 8 (diameters 20 to 24) before
        ' falling.
        Arb(10, 5, 4) = 7
        Arb(10, 5, 5) = 7
        Arb(10, 5, 6) = 6
        Arb(10, 5, 7) = 6
        Arb(10, 5, 8) = 8
        Arb(10, 5, 9) = 7
        Arb(10, 5, 10) = 6
        Arb(10, 5, 11) = 5
        Arb(10, 5, 12) = 4
        Arb(10, 5, 13) = 3
        Arb(10, 5, 14) = 3

        'A2
        '***************************************************************************

        'Eiche, Mittenp 1, Klasse 1-14
        Arb(11, 1, 1) = 306 : MS(11, 1, 1) = 111
        ' Table 11 fills classes 1 to 14 of columns 1 to 3 in both arrays. Example: diameter 45
        ' gives class 12, and Arb(11, 1, 12) is 20 with MS 7.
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

        'Eiche, Mittenp 2, Klasse 1-14
        Arb(11, 2, 1) = 306 : MS(11, 2, 1) = 111
        ' As in table 2, column 2 repeats column 1 for classes 1 and 2 and runs higher from class
        ' 3 on, 179 against 167 at class 3.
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

        'Eiche, Mittenp 3, Klasse 1-14
        Arb(11, 3, 1) = 259 : MS(11, 3, 1) = 91
        ' Column 3 has the lowest Arb values of table 11 at every class. Its MS values settle at 4
        ' for classes 11 to 14.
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

        'Eiche, Spaltenmittenp, Klasse 1-5
        Arb(11, 4, 1) = 0 : MS(11, 4, 1) = 0
        ' Tables 11 to 14 assign 0 explicitly to columns 4 and 5 for classes 1 to 5 and give
        ' values only from class 6, which Klasse first reaches at diameter 15. Diameters 8 to 14
        ' therefore return 0 from both Faellen getters in these columns.
        Arb(11, 4, 2) = 0 : MS(11, 4, 2) = 0
        Arb(11, 4, 3) = 0 : MS(11, 4, 3) = 0
        Arb(11, 4, 4) = 0 : MS(11, 4, 4) = 0
        Arb(11, 4, 5) = 0 : MS(11, 4, 5) = 0
        'Eiche, Spaltenmittenp, Klasse 6-14
        Arb(11, 4, 6) = 52 : MS(11, 4, 6) = 17
        ' Class 6 is the first nonzero class: diameters 15 and 16 read 52 with MS 17, and
        ' diameters 17 to 19, class 7, read 44 with MS 14.
        Arb(11, 4, 7) = 44 : MS(11, 4, 7) = 14
        Arb(11, 4, 8) = 36 : MS(11, 4, 8) = 12
        Arb(11, 4, 9) = 30 : MS(11, 4, 9) = 9
        Arb(11, 4, 10) = 26 : MS(11, 4, 10) = 8
        Arb(11, 4, 11) = 23 : MS(11, 4, 11) = 7
        Arb(11, 4, 12) = 20 : MS(11, 4, 12) = 6
        Arb(11, 4, 13) = 17 : MS(11, 4, 13) = 5
        Arb(11, 4, 14) = 15 : MS(11, 4, 14) = 5

        'Eiche, Spalte 5, Klasse 1-5
        Arb(11, 5, 1) = 0 : MS(11, 5, 1) = 0
        ' Column 5 has the same zero prefix as column 4 and runs above it from class 6 on, 67
        ' against 52 at class 6 and 19 against 15 at class 14.
        Arb(11, 5, 2) = 0 : MS(11, 5, 2) = 0
        Arb(11, 5, 3) = 0 : MS(11, 5, 3) = 0
        Arb(11, 5, 4) = 0 : MS(11, 5, 4) = 0
        Arb(11, 5, 5) = 0 : MS(11, 5, 5) = 0
        'Eiche, Spalte 5, Klasse 6-14
        Arb(11, 5, 6) = 67 : MS(11, 5, 6) = 23
        Arb(11, 5, 7) = 57 : MS(11, 5, 7) = 19
        Arb(11, 5, 8) = 46 : MS(11, 5, 8) = 16
        Arb(11, 5, 9) = 37 : MS(11, 5, 9) = 12
        Arb(11, 5, 10) = 31 : MS(11, 5, 10) = 10
        Arb(11, 5, 11) = 27 : MS(11, 5, 11) = 9
        Arb(11, 5, 12) = 24 : MS(11, 5, 12) = 8
        Arb(11, 5, 13) = 21 : MS(11, 5, 13) = 7
        Arb(11, 5, 14) = 19 : MS(11, 5, 14) = 7

        'Buche, Mittenp 1, Klasse 1-14
        Arb(12, 1, 1) = 278 : MS(12, 1, 1) = 103
        ' Table 12 repeats the layout of table 11: classes 1 to 14 in columns 1 to 3, and classes
        ' 6 to 14 in columns 4 and 5. Its column 1 Arb values lie below those of table 11 column 1
        ' at every class, 278 against 306 at class 1.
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

        'Buche, Mittenp 2, Klasse 1-14
        Arb(12, 2, 1) = 278 : MS(12, 2, 1) = 103
        ' Column 2 repeats column 1 for classes 1 and 2 (278 with 103, 205 with 73) and runs
        ' higher from class 3 on.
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

        'Buche, Mittenp 3, Klasse 1-14
        Arb(12, 3, 1) = 233 : MS(12, 3, 1) = 83
        ' Example: diameter 50 gives class 13, and Arb(12, 3, 13) is 10 with MS 3.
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

        'Buche, Spaltenmittenp, Klasse 1-5
        Arb(12, 4, 1) = 0 : MS(12, 4, 1) = 0
        Arb(12, 4, 2) = 0 : MS(12, 4, 2) = 0
        Arb(12, 4, 3) = 0 : MS(12, 4, 3) = 0
        Arb(12, 4, 4) = 0 : MS(12, 4, 4) = 0
        Arb(12, 4, 5) = 0 : MS(12, 4, 5) = 0
        'Buche, Spaltenmittenp, Klasse 6-14
        Arb(12, 4, 6) = 46 : MS(12, 4, 6) = 15
        ' Example: diameter 33 gives class 10, and Arb(12, 4, 10) is 23 with MS 7. Diameters 8 to
        ' 14 read the explicit zeros above.
        Arb(12, 4, 7) = 39 : MS(12, 4, 7) = 13
        Arb(12, 4, 8) = 33 : MS(12, 4, 8) = 10
        Arb(12, 4, 9) = 27 : MS(12, 4, 9) = 8
        Arb(12, 4, 10) = 23 : MS(12, 4, 10) = 7
        Arb(12, 4, 11) = 21 : MS(12, 4, 11) = 6
        Arb(12, 4, 12) = 18 : MS(12, 4, 12) = 6
        Arb(12, 4, 13) = 15 : MS(12, 4, 13) = 5
        Arb(12, 4, 14) = 14 : MS(12, 4, 14) = 5

        'Es Bu RE Ah Ul WeiBl sonLaubhartl, Spaltenmittenp, Klasse 1-5
        Arb(12, 5, 1) = 0 : MS(12, 5, 1) = 0
        Arb(12, 5, 2) = 0 : MS(12, 5, 2) = 0
        Arb(12, 5, 3) = 0 : MS(12, 5, 3) = 0
        Arb(12, 5, 4) = 0 : MS(12, 5, 4) = 0
        Arb(12, 5, 5) = 0 : MS(12, 5, 5) = 0
        'Es Bu RE Ah Ul WeiBl sonLaubhartl, Spaltenmittenp, Klasse 6-14
        Arb(12, 5, 6) = 61 : MS(12, 5, 6) = 21
        ' Column 5 runs above column 4 at every nonzero class, from 61 against 46 at class 6 to 18
        ' against 14 at class 14.
        Arb(12, 5, 7) = 52 : MS(12, 5, 7) = 18
        Arb(12, 5, 8) = 43 : MS(12, 5, 8) = 14
        Arb(12, 5, 9) = 34 : MS(12, 5, 9) = 11
        Arb(12, 5, 10) = 28 : MS(12, 5, 10) = 9
        Arb(12, 5, 11) = 25 : MS(12, 5, 11) = 8
        Arb(12, 5, 12) = 22 : MS(12, 5, 12) = 8
        Arb(12, 5, 13) = 19 : MS(12, 5, 13) = 7
        Arb(12, 5, 14) = 18 : MS(12, 5, 14) = 7

        'Esche, Mittenp 1, Klasse 1-14
        Arb(13, 1, 1) = 252 : MS(13, 1, 1) = 108
        ' Table 13 follows the same layout. At class 1 its column 1 MS value lies above that of
        ' table 12 (108 against 103), while its Arb value lies below (252 against 278).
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

        'Esche, Mittenp 2, Klasse 1-14
        Arb(13, 2, 1) = 252 : MS(13, 2, 1) = 108
        ' Column 2 again repeats column 1 for classes 1 and 2 (252 with 108, 186 with 77) and runs
        ' higher from class 3 on.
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

        'Esche, Mittenp 3, Klasse 1-14
        Arb(13, 3, 1) = 196 : MS(13, 3, 1) = 84
        ' Example: diameter 30 gives class 10, and Arb(13, 3, 10) is 16 with MS 5.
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

        'Esche, Spaltenmittenp, Klasse 1-5
        Arb(13, 4, 1) = 0 : MS(13, 4, 1) = 0
        Arb(13, 4, 2) = 0 : MS(13, 4, 2) = 0
        Arb(13, 4, 3) = 0 : MS(13, 4, 3) = 0
        Arb(13, 4, 4) = 0 : MS(13, 4, 4) = 0
        Arb(13, 4, 5) = 0 : MS(13, 4, 5) = 0
        'Esche, Spaltenmittenp, Klasse 6-14
        Arb(13, 4, 6) = 40 : MS(13, 4, 6) = 16
        ' Example: diameter 40 gives class 12, and column 4 then reads Arb(13, 4, 12) = 17 with MS
        ' 6.
        Arb(13, 4, 7) = 34 : MS(13, 4, 7) = 14
        Arb(13, 4, 8) = 28 : MS(13, 4, 8) = 11
        Arb(13, 4, 9) = 23 : MS(13, 4, 9) = 9
        Arb(13, 4, 10) = 20 : MS(13, 4, 10) = 8
        Arb(13, 4, 11) = 18 : MS(13, 4, 11) = 6
        Arb(13, 4, 12) = 17 : MS(13, 4, 12) = 6
        Arb(13, 4, 13) = 14 : MS(13, 4, 13) = 5
        Arb(13, 4, 14) = 13 : MS(13, 4, 14) = 5

        'Esche, Spalte 5, Klasse 1-5
        Arb(13, 5, 1) = 0 : MS(13, 5, 1) = 0
        Arb(13, 5, 2) = 0 : MS(13, 5, 2) = 0
        Arb(13, 5, 3) = 0 : MS(13, 5, 3) = 0
        Arb(13, 5, 4) = 0 : MS(13, 5, 4) = 0
        Arb(13, 5, 5) = 0 : MS(13, 5, 5) = 0
        'Esche, Spalte 5, Klasse 6-14
        Arb(13, 5, 6) = 55 : MS(13, 5, 6) = 22
        ' Column 5 runs above column 4 at every nonzero class, from 55 against 40 at class 6 to 17
        ' against 13 at class 14.
        Arb(13, 5, 7) = 47 : MS(13, 5, 7) = 19
        Arb(13, 5, 8) = 38 : MS(13, 5, 8) = 15
        Arb(13, 5, 9) = 30 : MS(13, 5, 9) = 12
        Arb(13, 5, 10) = 25 : MS(13, 5, 10) = 10
        Arb(13, 5, 11) = 22 : MS(13, 5, 11) = 8
        Arb(13, 5, 12) = 21 : MS(13, 5, 12) = 8
        Arb(13, 5, 13) = 18 : MS(13, 5, 13) = 7
        Arb(13, 5, 14) = 17 : MS(13, 5, 14) = 7

        'Berg Spitz Feld Ahorn u?brigen Harthl, Mittenp 1, Klasse 1-14
        Arb(14, 1, 1) = 242 : MS(14, 1, 1) = 101
        ' Table 14 again fills columns 1 to 3 for classes 1 to 14 and columns 4 and 5 from class
        ' 6. Its column 1 has the lowest class 1 Arb value of tables 11 to 14 (242), and its class
        ' 14 MS value is 4, where tables 11 to 13 have 5.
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

        'Berg Spitz Feld Ahorn u?brigen Harthl, Mittenp 2, Klasse 1-14
        Arb(14, 2, 1) = 242 : MS(14, 2, 1) = 101
        ' Column 2 repeats column 1 for classes 1 and 2 (242 with 101, 178 with 71) and runs
        ' higher from class 3 on.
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

        'Berg Spitz Feld Ahorn u?brigen Harthl, Mittenp 3, Klasse 1-14
        Arb(14, 3, 1) = 187 : MS(14, 3, 1) = 79
        ' Column 3 MS settles at 3 for classes 11 to 14, which Klasse assigns to diameters 35 and
        ' above.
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

        'Berg Spitz Feld Ahorn u?brigen Harthl, Spaltenmittenp, Klasse 1-5
        Arb(14, 4, 1) = 0 : MS(14, 4, 1) = 0
        Arb(14, 4, 2) = 0 : MS(14, 4, 2) = 0
        Arb(14, 4, 3) = 0 : MS(14, 4, 3) = 0
        Arb(14, 4, 4) = 0 : MS(14, 4, 4) = 0
        Arb(14, 4, 5) = 0 : MS(14, 4, 5) = 0
        'Berg Spitz Feld Ahorn u?brigen Harthl, Spaltenmittenp, Klasse 6-14
        Arb(14, 4, 6) = 38 : MS(14, 4, 6) = 15
        ' Example: diameter 36 gives class 11, and Arb(14, 4, 11) is 18 with MS 6.
        Arb(14, 4, 7) = 32 : MS(14, 4, 7) = 13
        Arb(14, 4, 8) = 27 : MS(14, 4, 8) = 10
        Arb(14, 4, 9) = 22 : MS(14, 4, 9) = 8
        Arb(14, 4, 10) = 19 : MS(14, 4, 10) = 7
        Arb(14, 4, 11) = 18 : MS(14, 4, 11) = 6
        Arb(14, 4, 12) = 16 : MS(14, 4, 12) = 6
        Arb(14, 4, 13) = 13 : MS(14, 4, 13) = 5
        Arb(14, 4, 14) = 12 : MS(14, 4, 14) = 4

        'Berg Spitz Feld Ahorn u?brigen Harthl, Spalte 5, Klasse 1-5
        Arb(14, 5, 1) = 0 : MS(14, 5, 1) = 0
        Arb(14, 5, 2) = 0 : MS(14, 5, 2) = 0
        Arb(14, 5, 3) = 0 : MS(14, 5, 3) = 0
        Arb(14, 5, 4) = 0 : MS(14, 5, 4) = 0
        Arb(14, 5, 5) = 0 : MS(14, 5, 5) = 0
        'Berg Spitz Feld Ahorn u?brigen Harthl, Spalte 5, Klasse 6-14
        Arb(14, 5, 6) = 53 : MS(14, 5, 6) = 21
        ' Column 5 runs above column 4 at every nonzero class, from 53 against 38 at class 6 to 16
        ' against 12 at class 14.
        Arb(14, 5, 7) = 45 : MS(14, 5, 7) = 18
        Arb(14, 5, 8) = 37 : MS(14, 5, 8) = 14
        Arb(14, 5, 9) = 29 : MS(14, 5, 9) = 11
        Arb(14, 5, 10) = 24 : MS(14, 5, 10) = 9
        Arb(14, 5, 11) = 22 : MS(14, 5, 11) = 8
        Arb(14, 5, 12) = 20 : MS(14, 5, 12) = 8
        Arb(14, 5, 13) = 17 : MS(14, 5, 13) = 7
        Arb(14, 5, 14) = 16 : MS(14, 5, 14) = 6

        'Ei jGroKuns Bu RpllB, Mittenp8-41 1, Klasse 1-14
        Arb(16, 1, 8) = 221 : MS(16, 1, 8) = 88
        ' Tables 16 to 21 are filled from index 8 upward, and indexes 0 to 7 stay 0. From table
        ' 16 on the lookups use MittenDu itself as the index, so smaller diameters read 0 here.
        Arb(16, 1, 9) = 161 : MS(16, 1, 9) = 62
        ' Column 1 covers MittenDu 8 to 25 only. Indexes 26 to 40 are never written, so those
        ' diameters return 0, and 41 or more overruns the third dimension and returns -1. Example:
        ' MittenDu 12 reads Arb(16, 1, 12) = 81 and MS(16, 1, 12) = 32, with no Klasse step in
        ' between.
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

        'Ei jGroKuns Bu RpllB, Mittenp8-41 2, Klasse 1-14
        Arb(16, 2, 8) = 160 : MS(16, 2, 8) = 68
        ' Column 2 here fills index 8 and 9 with real values, unlike tables 19 to 21, and lies
        ' below column 1 at every diameter, 160 against 221 at index 8.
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

        'Ei jGroKuns Bu RpllB, Mittenp8-41 3, Klasse 10-14 s.!!
        Arb(16, 3, 8) = 0 : MS(16, 3, 8) = 0
        ' Classes 8 and 9 of column 3 are written as 0 in tables 16 to 21, as are those of column
        ' 2 in tables 19 to 21. Values start at index 10, which is MittenDu 10 in these tables.
        Arb(16, 3, 9) = 0 : MS(16, 3, 9) = 0
        Arb(16, 3, 10) = 57 : MS(16, 3, 10) = 22
        ' Example: MittenDu 11 reads 45 with MS 19, while MittenDu 9 reads the explicit 0 written
        ' above.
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

        'Ei RpllB, Mittenp8-41 1, Klasse 1-14
        Arb(17, 1, 8) = 242 : MS(17, 1, 8) = 92
        ' Table 17 has the same layout as table 16: columns 1 and 2 from index 8, column 3 from
        ' index 10, all ending at 25. Its MS values equal those of table 18 in every column, so
        ' the two tables differ only in Arb.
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

        'Ei RpllB, Mittenp8-41 2, Klasse 1-14
        Arb(17, 2, 8) = 184 : MS(17, 2, 8) = 72
        ' Column 2 lies below column 1 at every index. Example: MittenDu 15 reads 43 with MS 17.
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

        'Ei RpllB, Mittenp8-41 3, Klasse 10-14 s.!!
        Arb(17, 3, 8) = 0 : MS(17, 3, 8) = 0
        Arb(17, 3, 9) = 0 : MS(17, 3, 9) = 0
        ' The column 3 MS values here equal column 3 MS of tables 16 and 18, from 22 at index 10
        ' to 7 at index 25; only Arb differs among the three tables.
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

        'Amerikanische Eiche, Mittenp8-41 1, Klasse 1-14
        Arb(18, 1, 8) = 258 : MS(18, 1, 8) = 92
        ' Table 18 keeps the MS values of table 17 row for row and lies above it in Arb at every
        ' filled index, for example 258 against 242 at index 8 of column 1.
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

        'Amerikanische Eiche, Mittenp8-41 2, Klasse 1-14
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

        'Amerikanische Eiche, Mittenp8-41 3, Klasse 10-14 s.!!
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

        'Esskastanie, Mittenp8-41 1, Klasse 1-14
        Arb(19, 1, 8) = 235 : MS(19, 1, 8) = 93
        ' Table 19 starts the layout it shares with tables 20 and 21: column 1 from index 8,
        ' columns 2 and 3 written as 0 at 8 and 9 and filled from 10, all ending at 25. Example:
        ' MittenDu 20 reads 36 with MS 18.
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

        'Esskastanie, Mittenp8-41 2, Klasse 8-14
        Arb(19, 2, 8) = 0 : MS(19, 2, 8) = 0
        ' Column 2 gives 0 for MittenDu 8 and 9; its first value, 92 with MS 44, comes at index
        ' 10.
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

        'Esskastanie, Mittenp8-41 3, Klasse 10-14 s.!!
        Arb(19, 3, 8) = 0 : MS(19, 3, 8) = 0
        Arb(19, 3, 9) = 0 : MS(19, 3, 9) = 0
        ' Column 3 of table 19 equals table 22 column 3 for indexes 10 to 25 in both Arb and MS,
        ' and its MS values also equal column 3 MS of tables 20 and 21.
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

        'Edelkastanie, Mittenp8-41 1, Klasse 1-14
        Arb(20, 1, 8) = 257 : MS(20, 1, 8) = 99
        ' Table 20 shares all its MS values with table 21, column by column. Only Arb differs, and
        ' table 21 lies above table 20 at every filled index, 292 against 257 at index 8 of column
        ' 1.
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

        'Edelkastanie, Mittenp8-41 2, Klasse 8-14
        Arb(20, 2, 8) = 0 : MS(20, 2, 8) = 0
        ' As in table 19, column 2 reads 0 for MittenDu 8 and 9; the first value, 108 with MS 48,
        ' comes at index 10.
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

        'Edelkastanie, Mittenp8-41 3, Klasse 10-14 s.!!
        Arb(20, 3, 8) = 0 : MS(20, 3, 8) = 0
        Arb(20, 3, 9) = 0 : MS(20, 3, 9) = 0
        ' Example: MittenDu 16 reads Arb(20, 3, 16) = 38 with MS 13.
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

        'sonst Harthl Toleranz (Rosskast. Robinie), Mittenp 1, Klasse 3-14
        Arb(21, 1, 8) = 292 : MS(21, 1, 8) = 99
        ' As in tables 16 to 20, the third index here is MittenDu as given, not a Klasse class.
        ' Example: MittenDu 20 reads Arb(21, 1, 20) = 48 with MS 18.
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

        'sonst Harthl Toleranz (Rosskast. Robinie), Mittenp 2, Klasse 8-14
        Arb(21, 2, 8) = 0 : MS(21, 2, 8) = 0
        ' Column 2 reads 0 for MittenDu 8 and 9 and starts at 128 with MS 48 at index 10.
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

        'sonst Harthl Toleranz (Rosskast. Robinie), Mittenp 3, Klasse 10-14 s.!!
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


        '***************************************************************************
        'Tabelle A3
        '***************************************************************************

        'Es Bu RE Ah Ul WeiBl sonLaubhartl, B1, Klasse 10-14 s.!!
        Arb(22, 1, 10) = 135 : MS(22, 1, 10) = 50
        ' Tables 22 to 24 fill columns 1 to 3 for MittenDu 10 to 30. Indexes 31 to 40, as well as
        ' 8 and 9, return 0. Within each column the three tables share the same MS values and
        ' differ in Arb, which rises from table 22 to table 24: at index 10 of column 1 the values
        ' are 135, 147 and 160, all with MS 50.
        Arb(22, 1, 11) = 115 : MS(22, 1, 11) = 48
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

        'Es Bu RE Ah Ul WeiBl sonLaubhartl, B2, Klasse 10-14 s.!!
        Arb(22, 2, 10) = 95 : MS(22, 2, 10) = 32
        ' Example: MittenDu 18 reads 42 with MS 20.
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

        'Es Bu RE Ah Ul WeiBl sonLaubhartl, B3, Klasse 10-14 s.!!
        Arb(22, 3, 10) = 63 : MS(22, 3, 10) = 27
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
        ' From index 26 to 30 column 3 keeps Arb at 17 while MS steps down from 8 to 7. Tables 23
        ' and 24 hold their column 3 Arb flat at 22 and 24 over the same indexes.
        Arb(22, 3, 26) = 17 : MS(22, 3, 26) = 8
        Arb(22, 3, 27) = 17 : MS(22, 3, 27) = 8
        Arb(22, 3, 28) = 17 : MS(22, 3, 28) = 7
        Arb(22, 3, 29) = 17 : MS(22, 3, 29) = 7
        Arb(22, 3, 30) = 17 : MS(22, 3, 30) = 7

        'sonst Harthl <=136, B1, Klasse 10-14 s.!!
        Arb(23, 1, 10) = 147 : MS(23, 1, 10) = 50
        ' Example: MittenDu 25 reads Arb(23, 1, 25) = 46 with MS 22, against 42 in table 22 and 48
        ' in table 24 with the same MS.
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

        'sonst Harthl <=136, B2, Klasse 10-14 s.!!
        Arb(23, 2, 10) = 109 : MS(23, 2, 10) = 32
        ' Example: MittenDu 13 reads 70 with MS 29.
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

        'sonst Harthl <=136, B3, Klasse 10-14 s.!!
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

        'sonst Harthl <=202, B1, Klasse 10-14 s.!!
        Arb(24, 1, 10) = 160 : MS(24, 1, 10) = 50
        ' Like tables 22 and 23, this column ends at index 30, where it reads 36 with MS 14.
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

        'sonst Harthl <=202, B2, Klasse 10-14 s.!!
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

        'sonst Harthl <=202, B3, Klasse 10-14 s.!!
        Arb(24, 3, 10) = 89 : MS(24, 3, 10) = 27
        ' Column 3 flattens at 24 from index 26 to 30, with MS falling from 8 to 7 over the same
        ' indexes.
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

        ' ArbILVorl is filled in the middle of the Arb blocks. Its position has no effect because
        ' no cell depends on another; step 2 (24) lies above step 1 (19).
        ArbILVorl(1) = 19
        ArbILVorl(2) = 24

        'sonst Harthl >136, B1, Klasse 10-14 s.!!
        Arb(26, 1, 10) = 112 : MS(26, 1, 10) = 53
        ' Table 26 fills columns 1 and 2 for MittenDu 10 to 40, the full third dimension; column 3
        ' is never written and returns 0. Like tables 1, 3, 5, 7, 9, 15, 34 and 35, table 25
        ' receives no cells at all, so every in-bounds lookup into it returns 0.
        Arb(26, 1, 11) = 97 : MS(26, 1, 11) = 48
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

        'sonst Harthl >136, B2, Klasse 10-14 s.!!
        Arb(26, 2, 10) = 94 : MS(26, 2, 10) = 40
        ' Example: MittenDu 40, the largest accepted, reads 17 with MS 7.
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

        'sonst Harthl >170, B1, Klasse 10-14 s.!!
        Arb(27, 1, 10) = 103 : MS(27, 1, 10) = 50
        ' Table 27 fills only indexes 10 to 25, so MittenDu 26 to 40 return 0 here while table 26
        ' still has values there.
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

        'sonst Harthl >170, B2, Klasse 10-14 s.!!
        Arb(27, 2, 10) = 83 : MS(27, 2, 10) = 43
        ' Example: MittenDu 25, the last filled index, reads 27 with MS 10.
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

        'sonst Harthl >243, B1, Klasse 10-14 s.!!
        Arb(28, 1, 10) = 101 : MS(28, 1, 10) = 48
        ' Table 28, like table 26, runs to index 40 in columns 1 and 2. Its column 1 Arb holds at
        ' 20 from index 38 to 40.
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

        'sonst Harthl >243, B2, Klasse 10-14 s.!!
        Arb(28, 2, 10) = 84 : MS(28, 2, 10) = 35
        ' Example: MittenDu 33 reads 19 with MS 8.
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

        'sonst Harthl >346, B1, Klasse 10-14 s.!!
        Arb(29, 1, 10) = 92 : MS(29, 1, 10) = 45
        ' Table 29 stops at index 25 like table 27, so MittenDu 26 to 40 return 0 here.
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

        'sonst Harthl >346, B2, Klasse 10-14 s.!!
        Arb(29, 2, 10) = 74 : MS(29, 2, 10) = 39
        ' Example: MittenDu 18 reads 36 with MS 15.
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

        '****************************************************************
        'Tabelle A4
        '****************************************************************

        'sonst Harthl Toleranz (Rosskasta Roni), Durchforstung, S1, Klasse 10-14 s.!!
        Arb(30, 1, 10) = 213 : MS(30, 1, 10) = 60
        ' Tables 30 and 32 run to index 40 in columns 1 and 2, while tables 31 and 33 stop at 25;
        ' column 3 stays 0 in all four. Example: MittenDu 30 in table 30 column 1 reads 53 with MS
        ' 13.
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

        'sonst Harthl Toleranz (Rosskasta Roni), Durchforstung, S2, Klasse 10-14 s.!!
        Arb(30, 2, 10) = 226 : MS(30, 2, 10) = 46
        ' Column 2 MS is never above column 1 MS at the same index, 46 against 60 at index 10, and
        ' the two meet at 9 at index 38.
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

        'sonst Harthl Toleranz (Rosskast Roni) festerZustand, Klasse 10-14 s.!!
        Arb(31, 1, 10) = 209 : MS(31, 1, 10) = 55
        ' Table 31 fills indexes 10 to 25 only. Example: MittenDu 14 reads 123 with MS 33.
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

        'sonst Harthl Toleranz (Rothkast Roni) mit StammV?, home, Klasse 10-14 s.!!
        Arb(31, 2, 10) = 220 : MS(31, 2, 10) = 45
        ' Example: MittenDu 25, the last filled index of this column, reads 65 with MS 10; 26 and
        ' above read 0.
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

        'sonst Harthl Toleranz (Rothkast Roni) festerZustand, erstDu, Klasse 10-14 s.!!
        Arb(32, 1, 10) = 202 : MS(32, 1, 10) = 54
        Arb(32, 1, 11) = 178 : MS(32, 1, 11) = 49#
        ' Table 32 runs to index 40 in both columns. Example: MittenDu 36 in column 1 reads 44
        ' with MS 9.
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

        'sonst Harthl Toleranz (Rothkast Roni) festerZustand, ab 2Du, Klasse 10-14 s.!!
        Arb(32, 2, 10) = 216 : MS(32, 2, 10) = 42
        ' Column 2 holds 38 with MS 8 at both index 37 and index 38 before falling to 36 and 35.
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

        'sonst Harthl Toleranz (Rothkast Roni) alteBaeume, erstDu, Klasse 10-14 s.!!
        Arb(33, 1, 10) = 198 : MS(33, 1, 10) = 49
        ' Table 33 fills indexes 10 to 25 only. Example: MittenDu 20 reads 82 with MS 20.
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

        'sonst Harthl Toleranz (Rothkast Roni) alteBaeume, ab 2Du, Klasse 10-14 s.!!
        Arb(33, 2, 10) = 211 : MS(33, 2, 10) = 42
        ' Like column 1, this column ends at index 25, so MittenDu 26 to 40 return 0.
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

        '****************************************************************
        'Vorliefern IS
        '****************************************************************

        'Baumartgruppe 1, Laenge 1, MittenDu 10-27, Entfernung 1-6
        ArbISVorl(1, 1, 10, 1) = 21 : ArbISVorl(1, 1, 10, 2) = 29 : ArbISVorl(1, 1, 10, 3) = 36 : ArbISVorl(1, 1, 10, 4) = 44 : ArbISVorl(1, 1, 10, 5) = 53 : ArbISVorl(1, 1, 10, 6) = 68
        ' Each row is one MittenDu for group 1, length step 1, with distance steps 1 to 6 across.
        ' Values rise with distance and fall with diameter. Example:
        ' GetArbeiterZeit_VorliefernIS(1, 1, 15, 4) reads 30. MittenDu 10 is the first filled row,
        ' so 8 or 9 read 0, and 28 or more return -1.
        ArbISVorl(1, 1, 11, 1) = 20 : ArbISVorl(1, 1, 11, 2) = 26 : ArbISVorl(1, 1, 11, 3) = 33 : ArbISVorl(1, 1, 11, 4) = 40 : ArbISVorl(1, 1, 11, 5) = 49 : ArbISVorl(1, 1, 11, 6) = 62
        ArbISVorl(1, 1, 12, 1) = 18 : ArbISVorl(1, 1, 12, 2) = 25 : ArbISVorl(1, 1, 12, 3) = 30 : ArbISVorl(1, 1, 12, 4) = 37 : ArbISVorl(1, 1, 12, 5) = 45 : ArbISVorl(1, 1, 12, 6) = 58
        ArbISVorl(1, 1, 13, 1) = 17 : ArbISVorl(1, 1, 13, 2) = 23 : ArbISVorl(1, 1, 13, 3) = 28 : ArbISVorl(1, 1, 13, 4) = 35 : ArbISVorl(1, 1, 13, 5) = 42 : ArbISVorl(1, 1, 13, 6) = 54
        ArbISVorl(1, 1, 14, 1) = 16 : ArbISVorl(1, 1, 14, 2) = 21 : ArbISVorl(1, 1, 14, 3) = 26 : ArbISVorl(1, 1, 14, 4) = 32 : ArbISVorl(1, 1, 14, 5) = 39 : ArbISVorl(1, 1, 14, 6) = 50
        ArbISVorl(1, 1, 15, 1) = 15 : ArbISVorl(1, 1, 15, 2) = 20 : ArbISVorl(1, 1, 15, 3) = 25 : ArbISVorl(1, 1, 15, 4) = 30 : ArbISVorl(1, 1, 15, 5) = 37 : ArbISVorl(1, 1, 15, 6) = 47
        ArbISVorl(1, 1, 16, 1) = 14 : ArbISVorl(1, 1, 16, 2) = 19 : ArbISVorl(1, 1, 16, 3) = 23 : ArbISVorl(1, 1, 16, 4) = 29 : ArbISVorl(1, 1, 16, 5) = 35 : ArbISVorl(1, 1, 16, 6) = 45
        ArbISVorl(1, 1, 17, 1) = 13 : ArbISVorl(1, 1, 17, 2) = 18 : ArbISVorl(1, 1, 17, 3) = 22 : ArbISVorl(1, 1, 17, 4) = 27 : ArbISVorl(1, 1, 17, 5) = 33 : ArbISVorl(1, 1, 17, 6) = 42
        ArbISVorl(1, 1, 18, 1) = 13 : ArbISVorl(1, 1, 18, 2) = 17 : ArbISVorl(1, 1, 18, 3) = 21 : ArbISVorl(1, 1, 18, 4) = 26 : ArbISVorl(1, 1, 18, 5) = 31 : ArbISVorl(1, 1, 18, 6) = 40
        ArbISVorl(1, 1, 19, 1) = 12 : ArbISVorl(1, 1, 19, 2) = 16 : ArbISVorl(1, 1, 19, 3) = 20 : ArbISVorl(1, 1, 19, 4) = 25 : ArbISVorl(1, 1, 19, 5) = 30 : ArbISVorl(1, 1, 19, 6) = 38
        ArbISVorl(1, 1, 20, 1) = 12 : ArbISVorl(1, 1, 20, 2) = 16 : ArbISVorl(1, 1, 20, 3) = 19 : ArbISVorl(1, 1, 20, 4) = 23 : ArbISVorl(1, 1, 20, 5) = 29 : ArbISVorl(1, 1, 20, 6) = 37
        ArbISVorl(1, 1, 21, 1) = 11 : ArbISVorl(1, 1, 21, 2) = 15 : ArbISVorl(1, 1, 21, 3) = 18 : ArbISVorl(1, 1, 21, 4) = 22 : ArbISVorl(1, 1, 21, 5) = 27 : ArbISVorl(1, 1, 21, 6) = 35
        ArbISVorl(1, 1, 22, 1) = 11 : ArbISVorl(1, 1, 22, 2) = 14 : ArbISVorl(1, 1, 22, 3) = 18 : ArbISVorl(1, 1, 22, 4) = 22 : ArbISVorl(1, 1, 22, 5) = 26 : ArbISVorl(1, 1, 22, 6) = 34
        ArbISVorl(1, 1, 23, 1) = 10 : ArbISVorl(1, 1, 23, 2) = 14 : ArbISVorl(1, 1, 23, 3) = 17 : ArbISVorl(1, 1, 23, 4) = 21 : ArbISVorl(1, 1, 23, 5) = 25 : ArbISVorl(1, 1, 23, 6) = 32
        ArbISVorl(1, 1, 24, 1) = 10 : ArbISVorl(1, 1, 24, 2) = 13 : ArbISVorl(1, 1, 24, 3) = 17 : ArbISVorl(1, 1, 24, 4) = 20 : ArbISVorl(1, 1, 24, 5) = 25 : ArbISVorl(1, 1, 24, 6) = 31
        ArbISVorl(1, 1, 25, 1) = 10 : ArbISVorl(1, 1, 25, 2) = 13 : ArbISVorl(1, 1, 25, 3) = 16 : ArbISVorl(1, 1, 25, 4) = 20 : ArbISVorl(1, 1, 25, 5) = 24 : ArbISVorl(1, 1, 25, 6) = 30
        ArbISVorl(1, 1, 26, 1) = 9 : ArbISVorl(1, 1, 26, 2) = 13 : ArbISVorl(1, 1, 26, 3) = 16 : ArbISVorl(1, 1, 26, 4) = 19 : ArbISVorl(1, 1, 26, 5) = 23 : ArbISVorl(1, 1, 26, 6) = 30
        ArbISVorl(1, 1, 27, 1) = 9 : ArbISVorl(1, 1, 27, 2) = 12 : ArbISVorl(1, 1, 27, 3) = 15 : ArbISVorl(1, 1, 27, 4) = 19 : ArbISVorl(1, 1, 27, 5) = 23 : ArbISVorl(1, 1, 27, 6) = 29

        'Baumartgruppe 1, Laenge 2, MittenDu 10-25, Entfernung 1-5
        ArbISVorl(1, 2, 10, 1) = 16 : ArbISVorl(1, 2, 10, 2) = 21 : ArbISVorl(1, 2, 10, 3) = 26 : ArbISVorl(1, 2, 10, 4) = 32 : ArbISVorl(1, 2, 10, 5) = 39
        ' Length step 2 stops at distance 5 and at MittenDu 25; distance 6 and MittenDu 26 or 27
        ' stay 0 for it. Its values lie below the length step 1 value of the same cell, for
        ' example 16 against 21 at MittenDu 10, distance 1.
        ArbISVorl(1, 2, 11, 1) = 14 : ArbISVorl(1, 2, 11, 2) = 19 : ArbISVorl(1, 2, 11, 3) = 24 : ArbISVorl(1, 2, 11, 4) = 29 : ArbISVorl(1, 2, 11, 5) = 36
        ArbISVorl(1, 2, 12, 1) = 13 : ArbISVorl(1, 2, 12, 2) = 18 : ArbISVorl(1, 2, 12, 3) = 22 : ArbISVorl(1, 2, 12, 4) = 27 : ArbISVorl(1, 2, 12, 5) = 33
        ArbISVorl(1, 2, 13, 1) = 13 : ArbISVorl(1, 2, 13, 2) = 17 : ArbISVorl(1, 2, 13, 3) = 21 : ArbISVorl(1, 2, 13, 4) = 25 : ArbISVorl(1, 2, 13, 5) = 31
        ArbISVorl(1, 2, 14, 1) = 12 : ArbISVorl(1, 2, 14, 2) = 16 : ArbISVorl(1, 2, 14, 3) = 19 : ArbISVorl(1, 2, 14, 4) = 24 : ArbISVorl(1, 2, 14, 5) = 29
        ArbISVorl(1, 2, 15, 1) = 11 : ArbISVorl(1, 2, 15, 2) = 15 : ArbISVorl(1, 2, 15, 3) = 18 : ArbISVorl(1, 2, 15, 4) = 22 : ArbISVorl(1, 2, 15, 5) = 27
        ArbISVorl(1, 2, 16, 1) = 10 : ArbISVorl(1, 2, 16, 2) = 14 : ArbISVorl(1, 2, 16, 3) = 17 : ArbISVorl(1, 2, 16, 4) = 21 : ArbISVorl(1, 2, 16, 5) = 26
        ArbISVorl(1, 2, 17, 1) = 10 : ArbISVorl(1, 2, 17, 2) = 13 : ArbISVorl(1, 2, 17, 3) = 16 : ArbISVorl(1, 2, 17, 4) = 20 : ArbISVorl(1, 2, 17, 5) = 24
        ArbISVorl(1, 2, 18, 1) = 9 : ArbISVorl(1, 2, 18, 2) = 13 : ArbISVorl(1, 2, 18, 3) = 16 : ArbISVorl(1, 2, 18, 4) = 19 : ArbISVorl(1, 2, 18, 5) = 23
        ArbISVorl(1, 2, 19, 1) = 9 : ArbISVorl(1, 2, 19, 2) = 12 : ArbISVorl(1, 2, 19, 3) = 15 : ArbISVorl(1, 2, 19, 4) = 18 : ArbISVorl(1, 2, 19, 5) = 22
        ArbISVorl(1, 2, 20, 1) = 8 : ArbISVorl(1, 2, 20, 2) = 11 : ArbISVorl(1, 2, 20, 3) = 14 : ArbISVorl(1, 2, 20, 4) = 17 : ArbISVorl(1, 2, 20, 5) = 21
        ArbISVorl(1, 2, 21, 1) = 8 : ArbISVorl(1, 2, 21, 2) = 11 : ArbISVorl(1, 2, 21, 3) = 14 : ArbISVorl(1, 2, 21, 4) = 17 : ArbISVorl(1, 2, 21, 5) = 20
        ArbISVorl(1, 2, 22, 1) = 8 : ArbISVorl(1, 2, 22, 2) = 11 : ArbISVorl(1, 2, 22, 3) = 13 : ArbISVorl(1, 2, 22, 4) = 16 : ArbISVorl(1, 2, 22, 5) = 19
        ArbISVorl(1, 2, 23, 1) = 8 : ArbISVorl(1, 2, 23, 2) = 10 : ArbISVorl(1, 2, 23, 3) = 13 : ArbISVorl(1, 2, 23, 4) = 15 : ArbISVorl(1, 2, 23, 5) = 19
        ArbISVorl(1, 2, 24, 1) = 7 : ArbISVorl(1, 2, 24, 2) = 10 : ArbISVorl(1, 2, 24, 3) = 12 : ArbISVorl(1, 2, 24, 4) = 15 : ArbISVorl(1, 2, 24, 5) = 18
        ArbISVorl(1, 2, 25, 1) = 7 : ArbISVorl(1, 2, 25, 2) = 10 : ArbISVorl(1, 2, 25, 3) = 12 : ArbISVorl(1, 2, 25, 4) = 14 : ArbISVorl(1, 2, 25, 5) = 18

        'Baumartgruppe 2, Laenge 1, MittenDu 10-27, Entfernung 1-6
        ArbISVorl(2, 1, 10, 1) = 24 : ArbISVorl(2, 1, 10, 2) = 32 : ArbISVorl(2, 1, 10, 3) = 39 : ArbISVorl(2, 1, 10, 4) = 48 : ArbISVorl(2, 1, 10, 5) = 58 : ArbISVorl(2, 1, 10, 6) = 74
        ' Group 2 with length step 1 runs above group 1 in the same cell, 24 against 21 at
        ' MittenDu 10, distance 1, and 32 against 29 at MittenDu 27, distance 6.
        ArbISVorl(2, 1, 11, 1) = 22 : ArbISVorl(2, 1, 11, 2) = 29 : ArbISVorl(2, 1, 11, 3) = 36 : ArbISVorl(2, 1, 11, 4) = 44 : ArbISVorl(2, 1, 11, 5) = 53 : ArbISVorl(2, 1, 11, 6) = 68
        ArbISVorl(2, 1, 12, 1) = 20 : ArbISVorl(2, 1, 12, 2) = 27 : ArbISVorl(2, 1, 12, 3) = 33 : ArbISVorl(2, 1, 12, 4) = 41 : ArbISVorl(2, 1, 12, 5) = 49 : ArbISVorl(2, 1, 12, 6) = 63
        ArbISVorl(2, 1, 13, 1) = 19 : ArbISVorl(2, 1, 13, 2) = 25 : ArbISVorl(2, 1, 13, 3) = 31 : ArbISVorl(2, 1, 13, 4) = 38 : ArbISVorl(2, 1, 13, 5) = 46 : ArbISVorl(2, 1, 13, 6) = 59
        ArbISVorl(2, 1, 14, 1) = 17 : ArbISVorl(2, 1, 14, 2) = 23 : ArbISVorl(2, 1, 14, 3) = 29 : ArbISVorl(2, 1, 14, 4) = 35 : ArbISVorl(2, 1, 14, 5) = 43 : ArbISVorl(2, 1, 14, 6) = 55
        ArbISVorl(2, 1, 15, 1) = 16 : ArbISVorl(2, 1, 15, 2) = 22 : ArbISVorl(2, 1, 15, 3) = 27 : ArbISVorl(2, 1, 15, 4) = 33 : ArbISVorl(2, 1, 15, 5) = 41 : ArbISVorl(2, 1, 15, 6) = 52
        ArbISVorl(2, 1, 16, 1) = 15 : ArbISVorl(2, 1, 16, 2) = 21 : ArbISVorl(2, 1, 16, 3) = 26 : ArbISVorl(2, 1, 16, 4) = 31 : ArbISVorl(2, 1, 16, 5) = 38 : ArbISVorl(2, 1, 16, 6) = 49
        ArbISVorl(2, 1, 17, 1) = 15 : ArbISVorl(2, 1, 17, 2) = 20 : ArbISVorl(2, 1, 17, 3) = 24 : ArbISVorl(2, 1, 17, 4) = 30 : ArbISVorl(2, 1, 17, 5) = 36 : ArbISVorl(2, 1, 17, 6) = 46
        ArbISVorl(2, 1, 18, 1) = 14 : ArbISVorl(2, 1, 18, 2) = 19 : ArbISVorl(2, 1, 18, 3) = 23 : ArbISVorl(2, 1, 18, 4) = 28 : ArbISVorl(2, 1, 18, 5) = 34 : ArbISVorl(2, 1, 18, 6) = 44
        ArbISVorl(2, 1, 19, 1) = 13 : ArbISVorl(2, 1, 19, 2) = 18 : ArbISVorl(2, 1, 19, 3) = 22 : ArbISVorl(2, 1, 19, 4) = 27 : ArbISVorl(2, 1, 19, 5) = 33 : ArbISVorl(2, 1, 19, 6) = 42
        ArbISVorl(2, 1, 20, 1) = 13 : ArbISVorl(2, 1, 20, 2) = 17 : ArbISVorl(2, 1, 20, 3) = 21 : ArbISVorl(2, 1, 20, 4) = 26 : ArbISVorl(2, 1, 20, 5) = 31 : ArbISVorl(2, 1, 20, 6) = 40
        ArbISVorl(2, 1, 21, 1) = 12 : ArbISVorl(2, 1, 21, 2) = 16 : ArbISVorl(2, 1, 21, 3) = 20 : ArbISVorl(2, 1, 21, 4) = 25 : ArbISVorl(2, 1, 21, 5) = 30 : ArbISVorl(2, 1, 21, 6) = 38
        ArbISVorl(2, 1, 22, 1) = 12 : ArbISVorl(2, 1, 22, 2) = 16 : ArbISVorl(2, 1, 22, 3) = 19 : ArbISVorl(2, 1, 22, 4) = 24 : ArbISVorl(2, 1, 22, 5) = 29 : ArbISVorl(2, 1, 22, 6) = 37
        ArbISVorl(2, 1, 23, 1) = 11 : ArbISVorl(2, 1, 23, 2) = 15 : ArbISVorl(2, 1, 23, 3) = 19 : ArbISVorl(2, 1, 23, 4) = 23 : ArbISVorl(2, 1, 23, 5) = 28 : ArbISVorl(2, 1, 23, 6) = 35
        ArbISVorl(2, 1, 24, 1) = 11 : ArbISVorl(2, 1, 24, 2) = 15 : ArbISVorl(2, 1, 24, 3) = 18 : ArbISVorl(2, 1, 24, 4) = 22 : ArbISVorl(2, 1, 24, 5) = 27 : ArbISVorl(2, 1, 24, 6) = 34
        ArbISVorl(2, 1, 25, 1) = 11 : ArbISVorl(2, 1, 25, 2) = 14 : ArbISVorl(2, 1, 25, 3) = 18 : ArbISVorl(2, 1, 25, 4) = 21 : ArbISVorl(2, 1, 25, 5) = 26 : ArbISVorl(2, 1, 25, 6) = 33
        ArbISVorl(2, 1, 26, 1) = 10 : ArbISVorl(2, 1, 26, 2) = 14 : ArbISVorl(2, 1, 26, 3) = 17 : ArbISVorl(2, 1, 26, 4) = 21 : ArbISVorl(2, 1, 26, 5) = 26 : ArbISVorl(2, 1, 26, 6) = 33
        ArbISVorl(2, 1, 27, 1) = 10 : ArbISVorl(2, 1, 27, 2) = 13 : ArbISVorl(2, 1, 27, 3) = 17 : ArbISVorl(2, 1, 27, 4) = 20 : ArbISVorl(2, 1, 27, 5) = 25 : ArbISVorl(2, 1, 27, 6) = 32

        'Baumartgruppe 2, Laenge 2, MittenDu 10-25, Entfernung 1-5
        ArbISVorl(2, 2, 10, 1) = 17 : ArbISVorl(2, 2, 10, 2) = 23 : ArbISVorl(2, 2, 10, 3) = 29 : ArbISVorl(2, 2, 10, 4) = 35 : ArbISVorl(2, 2, 10, 5) = 43
        ' Group 2 with length step 2 fills all five distances only up to MittenDu 20. Example:
        ' MittenDu 12, distance 4 reads 30.
        ArbISVorl(2, 2, 11, 1) = 16 : ArbISVorl(2, 2, 11, 2) = 22 : ArbISVorl(2, 2, 11, 3) = 26 : ArbISVorl(2, 2, 11, 4) = 32 : ArbISVorl(2, 2, 11, 5) = 39
        ArbISVorl(2, 2, 12, 1) = 15 : ArbISVorl(2, 2, 12, 2) = 20 : ArbISVorl(2, 2, 12, 3) = 24 : ArbISVorl(2, 2, 12, 4) = 30 : ArbISVorl(2, 2, 12, 5) = 36
        ArbISVorl(2, 2, 13, 1) = 14 : ArbISVorl(2, 2, 13, 2) = 18 : ArbISVorl(2, 2, 13, 3) = 23 : ArbISVorl(2, 2, 13, 4) = 28 : ArbISVorl(2, 2, 13, 5) = 34
        ArbISVorl(2, 2, 14, 1) = 13 : ArbISVorl(2, 2, 14, 2) = 17 : ArbISVorl(2, 2, 14, 3) = 21 : ArbISVorl(2, 2, 14, 4) = 26 : ArbISVorl(2, 2, 14, 5) = 32
        ArbISVorl(2, 2, 15, 1) = 12 : ArbISVorl(2, 2, 15, 2) = 16 : ArbISVorl(2, 2, 15, 3) = 20 : ArbISVorl(2, 2, 15, 4) = 25 : ArbISVorl(2, 2, 15, 5) = 30
        ArbISVorl(2, 2, 16, 1) = 11 : ArbISVorl(2, 2, 16, 2) = 15 : ArbISVorl(2, 2, 16, 3) = 19 : ArbISVorl(2, 2, 16, 4) = 23 : ArbISVorl(2, 2, 16, 5) = 28
        ArbISVorl(2, 2, 17, 1) = 11 : ArbISVorl(2, 2, 17, 2) = 15 : ArbISVorl(2, 2, 17, 3) = 18 : ArbISVorl(2, 2, 17, 4) = 22 : ArbISVorl(2, 2, 17, 5) = 27
        ArbISVorl(2, 2, 18, 1) = 10 : ArbISVorl(2, 2, 18, 2) = 14 : ArbISVorl(2, 2, 18, 3) = 17 : ArbISVorl(2, 2, 18, 4) = 21 : ArbISVorl(2, 2, 18, 5) = 25
        ArbISVorl(2, 2, 19, 1) = 10 : ArbISVorl(2, 2, 19, 2) = 13 : ArbISVorl(2, 2, 19, 3) = 16 : ArbISVorl(2, 2, 19, 4) = 20 : ArbISVorl(2, 2, 19, 5) = 24
        ArbISVorl(2, 2, 20, 1) = 9 : ArbISVorl(2, 2, 20, 2) = 12 : ArbISVorl(2, 2, 20, 3) = 15 : ArbISVorl(2, 2, 20, 4) = 19 : ArbISVorl(2, 2, 20, 5) = 23
        ' From MittenDu 21 the rows are cut short by explicit zeros: distances 4 and 5 at 21 and
        ' 22, and distances 2 to 5 at 23 to 25. A lookup there returns 0, not -1, the same result
        ' as any cell that was never written.
        ArbISVorl(2, 2, 21, 1) = 9 : ArbISVorl(2, 2, 21, 2) = 12 : ArbISVorl(2, 2, 21, 3) = 15 : ArbISVorl(2, 2, 21, 4) = 0 : ArbISVorl(2, 2, 21, 5) = 0
        ArbISVorl(2, 2, 22, 1) = 9 : ArbISVorl(2, 2, 22, 2) = 12 : ArbISVorl(2, 2, 22, 3) = 14 : ArbISVorl(2, 2, 22, 4) = 0 : ArbISVorl(2, 2, 22, 5) = 0
        ArbISVorl(2, 2, 23, 1) = 8 : ArbISVorl(2, 2, 23, 2) = 0 : ArbISVorl(2, 2, 23, 3) = 0 : ArbISVorl(2, 2, 23, 4) = 0 : ArbISVorl(2, 2, 23, 5) = 0
        ArbISVorl(2, 2, 24, 1) = 8 : ArbISVorl(2, 2, 24, 2) = 0 : ArbISVorl(2, 2, 24, 3) = 0 : ArbISVorl(2, 2, 24, 4) = 0 : ArbISVorl(2, 2, 24, 5) = 0
        ArbISVorl(2, 2, 25, 1) = 8 : ArbISVorl(2, 2, 25, 2) = 0 : ArbISVorl(2, 2, 25, 3) = 0 : ArbISVorl(2, 2, 25, 4) = 0 : ArbISVorl(2, 2, 25, 5) = 0

        'Tabelle 36, Spalte 3, Klasse 10-40
        Arb(36, 3, 10) = 81 : MS(36, 3, 10) = 30
        ' Tables 36 and 37 fill column 3 only, so columns 1 and 2 read 0. Table 36 runs from
        ' MittenDu 10 to 40 and holds Arb at 21 with MS 9 from index 34 to 40, so every diameter
        ' in that range reads the same pair.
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

        'Tabelle 37, Spalte 3, Klasse 10-25
        Arb(37, 3, 10) = 76 : MS(37, 3, 10) = 27
        ' Table 37 stops at index 25, so MittenDu 26 to 40 read 0 here. Its values lie below those
        ' of table 36 at each shared index, 76 against 81 at index 10.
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

        'IS Stosslaengen, Setzen, Ablegen, Buendeln
        ArbISbisStossLang(1) = 1
        ArbISbisStossLang(2) = 2
        ArbISbisStossLang(3) = 5
        ArbISbisStossLang(4) = 99

        ' The first index is IDBaumartGruppe and the second the step. Group 2 lies below group 1
        ' at each step, and both fall as the step rises, from 22 and 17 at step 1 to 11 and 10 at
        ' step 4. Example: GetArbeiterZeit_ISSetzen(1, 3) returns 13.
        ArbISSetzen(1, 1) = 22 : ArbISSetzen(2, 1) = 17
        ArbISSetzen(1, 2) = 16 : ArbISSetzen(2, 2) = 13
        ArbISSetzen(1, 3) = 13 : ArbISSetzen(2, 3) = 11
        ArbISSetzen(1, 4) = 11 : ArbISSetzen(2, 4) = 10

        ArbISAblegen(1) = 6
        ArbISAblegen(2) = 5

        ArbISBuendeln(1) = 18
        ArbISBuendeln(2) = 16

        'X-Holz kurz, Baumartgruppe 1, Rollendurchmesserstufe 1-7, Laenge 1-3
        ArbX(1, 1, 1) = 96 : ArbX(1, 1, 2) = 83 : ArbX(1, 1, 3) = 70
        ' Each pair of rows is one roll-diameter step of group 1, with ArbX across lengths 1 to 3
        ' followed by MSX. Example: a diameter of 27 gives step 4, and with Laenge 2 the lookups
        ' return 29 and 11.
        MSX(1, 1, 1) = 32 : MSX(1, 1, 2) = 25 : MSX(1, 1, 3) = 22
        ArbX(1, 2, 1) = 60 : ArbX(1, 2, 2) = 49 : ArbX(1, 2, 3) = 43
        MSX(1, 2, 1) = 21 : MSX(1, 2, 2) = 16 : MSX(1, 2, 3) = 13
        ArbX(1, 3, 1) = 48 : ArbX(1, 3, 2) = 36 : ArbX(1, 3, 3) = 32
        MSX(1, 3, 1) = 17 : MSX(1, 3, 2) = 13 : MSX(1, 3, 3) = 11
        ArbX(1, 4, 1) = 40 : ArbX(1, 4, 2) = 29 : ArbX(1, 4, 3) = 26
        MSX(1, 4, 1) = 15 : MSX(1, 4, 2) = 11 : MSX(1, 4, 3) = 9
        ArbX(1, 5, 1) = 33 : ArbX(1, 5, 2) = 24 : ArbX(1, 5, 3) = 22
        MSX(1, 5, 1) = 13 : MSX(1, 5, 2) = 9 : MSX(1, 5, 3) = 7
        ArbX(1, 6, 1) = 29 : ArbX(1, 6, 2) = 21 : ArbX(1, 6, 3) = 18
        MSX(1, 6, 1) = 11 : MSX(1, 6, 2) = 7 : MSX(1, 6, 3) = 5
        ArbX(1, 7, 1) = 26 : ArbX(1, 7, 2) = 18 : ArbX(1, 7, 3) = 15
        MSX(1, 7, 1) = 9 : MSX(1, 7, 2) = 6 : MSX(1, 7, 3) = 4

        'X-Holz kurz, Baumartgruppe 2, Rollendurchmesserstufe 1-7, Laenge 1-3
        ArbX(2, 1, 1) = 76 : ArbX(2, 1, 2) = 63 : ArbX(2, 1, 3) = 56
        ' At step 7 both groups share the ArbX values 26, 18 and 15. At step 1, group 2 lies below
        ' group 1 in ArbX (76 against 96), but its MSX at length 1 is 33 against 32.
        MSX(2, 1, 1) = 33 : MSX(2, 1, 2) = 25 : MSX(2, 1, 3) = 21
        ArbX(2, 2, 1) = 54 : ArbX(2, 2, 2) = 43 : ArbX(2, 2, 3) = 37
        MSX(2, 2, 1) = 24 : MSX(2, 2, 2) = 18 : MSX(2, 2, 3) = 15
        ArbX(2, 3, 1) = 44 : ArbX(2, 3, 2) = 34 : ArbX(2, 3, 3) = 29
        MSX(2, 3, 1) = 20 : MSX(2, 3, 2) = 14 : MSX(2, 3, 3) = 12
        ArbX(2, 4, 1) = 38 : ArbX(2, 4, 2) = 28 : ArbX(2, 4, 3) = 24
        MSX(2, 4, 1) = 18 : MSX(2, 4, 2) = 12 : MSX(2, 4, 3) = 10
        ArbX(2, 5, 1) = 34 : ArbX(2, 5, 2) = 24 : ArbX(2, 5, 3) = 20
        MSX(2, 5, 1) = 16 : MSX(2, 5, 2) = 10 : MSX(2, 5, 3) = 8
        ArbX(2, 6, 1) = 29 : ArbX(2, 6, 2) = 20 : ArbX(2, 6, 3) = 17
        MSX(2, 6, 1) = 14 : MSX(2, 6, 2) = 8 : MSX(2, 6, 3) = 7
        ArbX(2, 7, 1) = 26 : ArbX(2, 7, 2) = 18 : ArbX(2, 7, 3) = 15
        MSX(2, 7, 1) = 13 : MSX(2, 7, 2) = 8 : MSX(2, 7, 3) = 6

        'X-Holz lang, Baumartgruppe 1-2, Bhd-Stufe 1-5
        ArbXL(1, 1) = 2.5F : MSXL(1, 1) = 0.4F
        ' Groups 1 and 2 alternate row by row here. Example: a BHD of 12 gives step 2, so group 1
        ' reads 3.0 with MS 0.6, and group 2 reads 2.0 with MS 0.6.
        ArbXL(2, 1) = 1.1F : MSXL(2, 1) = 0.4F
        ArbXL(1, 2) = 3.0F : MSXL(1, 2) = 0.6F
        ArbXL(2, 2) = 2.0F : MSXL(2, 2) = 0.6F
        ArbXL(1, 3) = 4.2F : MSXL(1, 3) = 1.1F
        ArbXL(2, 3) = 3.8F : MSXL(2, 3) = 1.3F
        ArbXL(1, 4) = 4.2F : MSXL(1, 4) = 1.1F
        ArbXL(2, 4) = 6.0F : MSXL(2, 4) = 2.3F
        ArbXL(1, 5) = 4.2F : MSXL(1, 5) = 1.1F
        ArbXL(2, 5) = 8.3F : MSXL(2, 5) = 3.3F

    End Sub

    ''' <summary>
    ''' Turns a raw diameter into the roll-diameter step 1 to 7 that ArbX and MSX use as their
    ''' second index. Steps 1 to 4 are five wide (10 to 14, 15 to 19, 20 to 24, 25 to 29), steps 5
    ''' and 6 are ten wide, and step 7 takes everything from 50. With no Case Else, a value below
    ''' 10, including any negative, matches nothing, and the function returns its default 0. That
    ''' selects the unfilled step 0, so the getters give 0, not -1. Example: 32 falls in 30 To 39
    ''' and gives 5.
    ''' </summary>
    Private Function GetRollendurchmesserstufe_XHolzkurz(ByVal shtBhd As Short) As Short
        'Definition der Bhd-Stufe
        Select Case shtBhd
            Case 10 To 14
                GetRollendurchmesserstufe_XHolzkurz = 1
            Case 15 To 19
                GetRollendurchmesserstufe_XHolzkurz = 2
            Case 20 To 24
                GetRollendurchmesserstufe_XHolzkurz = 3
            Case 25 To 29
                GetRollendurchmesserstufe_XHolzkurz = 4
            Case 30 To 39
                GetRollendurchmesserstufe_XHolzkurz = 5
            Case 40 To 49
                GetRollendurchmesserstufe_XHolzkurz = 6
            Case Is >= 50
                GetRollendurchmesserstufe_XHolzkurz = 7
        End Select
    End Function

    ''' <summary>
    ''' Turns a raw BHD into the step 1 to 5 used as the second index of ArbXL and MSXL: 6 to 9 is
    ''' step 1, five-wide steps follow from 10 to 24, and 25 or more is step 5. With no Case Else,
    ''' values below 6 return 0, and the getters then read the unfilled column 0 and return 0.
    ''' Example: 17 falls in 15 To 19 and gives 3.
    ''' </summary>
    Private Function GetBhdStufe_XHolzlang(ByVal shtBhd As Short) As Short
        'Definition der Bhd-Stufe
        Select Case shtBhd
            Case 6 To 9
                GetBhdStufe_XHolzlang = 1
            Case 10 To 14
                GetBhdStufe_XHolzlang = 2
            Case 15 To 19
                GetBhdStufe_XHolzlang = 3
            Case 20 To 24
                GetBhdStufe_XHolzlang = 4
            Case Is >= 25
                GetBhdStufe_XHolzlang = 5
        End Select
    End Function
#End Region

#Region "Einzelzeit Methoden (public)"
    ''' <summary>
    ''' Crew felling time. TabellenNr and IDBaumartEST index Arb directly. For TabellenNr below 16,
    ''' MittenDu is turned into a class by Klasse first; from 16 on it is the index itself. The
    ''' result is -1 when TabellenNr exceeds 37, IDBaumartEST exceeds 5, MittenDu exceeds 60 (40
    ''' from table 16 on), or any argument is negative.
    ''' </summary>
    Public Function GetArbeiterZeit_Faellen(ByVal TabellenNr As Short, ByVal IDBaumartEST As Short, ByVal MittenDu As Short) As Single Implements IfvaEST.GetArbeiterZeit_Faellen
        ' The arguments index the arrays unchecked, so an out-of-range value raises an exception,
        ' usually IndexOutOfRangeException, and any exception lands in the Catch.
        Try
            ' From table 16 on, the diameter is the third index as given.
            ' GetArbeiterZeit_Faellen(16, 1, 12) reads Arb(16, 1, 12) = 81, while a diameter of 41
            ' overruns the bound of 40 and yields -1.
            If TabellenNr >= 16 Then Return Arb(TabellenNr, IDBaumartEST, MittenDu)
            ' Below table 16, Klasse turns the diameter into a class first, so diameters up to 60
            ' are accepted. (2, 1, 23) gives Klasse(23) = 8 and reads 36; (2, 1, 7) reads class 0
            ' and returns 0; (2, 1, 61) fails inside Klasse. A negative table number also takes
            ' this branch and throws when Arb is indexed.
            Return Arb(TabellenNr, IDBaumartEST, Klasse(MittenDu))
        Catch
            ' -1 is the only error signal. Unfilled cells inside the bounds come back as 0, so a
            ' caller has to test for -1 and for 0 separately to tell bad input from a table gap.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Uses the same branching as GetArbeiterZeit_Faellen, over MS. Example: table 2, column 1,
    ''' diameter 23 gives Klasse 8 and MS(2, 1, 8) = 14. For tables 8 and 10, where only Arb is
    ''' filled, any in-range input returns 0, and out-of-range input still returns -1.
    ''' </summary>
    Public Function GetMSZeit_Faellen(ByVal TabellenNr As Short, ByVal IDBaumartEST As Short, ByVal MittenDu As Short) As Single Implements IfvaEST.GetMSZeit_Faellen
        Try
            If TabellenNr >= 16 Then Return MS(TabellenNr, IDBaumartEST, MittenDu)
            Return MS(TabellenNr, IDBaumartEST, Klasse(MittenDu))
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Entfernungsstufe indexes ArbILVorl directly: 1 returns 19, 2 returns 24, 0 returns 0, and 3
    ''' or more, or any negative value, returns -1 through the Catch.
    ''' </summary>
    Public Function GetArbeiterZeit_VorliefernIL(ByVal EntfernungsStufe As Short) As Single Implements IfvaEST.GetArbeiterZeit_VorliefernIL
        Try
            Return ArbILVorl(EntfernungsStufe)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Every argument is used as an index as given, and MittenDu does not pass through Klasse.
    ''' Example: (2, 1, 15, 3) returns 27. MittenDu below 10 returns 0, and 28 or more returns -1.
    ''' Laenge_m is the second index, whose bound is 2, so only 1 and 2 reach filled cells and 3 or
    ''' more returns -1.
    ''' </summary>
    Public Function GetArbeiterZeit_VorliefernIS(ByVal IDBaumartGruppe As Short, ByVal Laenge_m As Short, ByVal MittenDu As Short, ByVal EntfernungsStufe As Short) As Single Implements IfvaEST.GetArbeiterZeit_VorliefernIS
        Try
            Return ArbISVorl(IDBaumartGruppe, Laenge_m, MittenDu, EntfernungsStufe)
        Catch
            Return -1
        End Try
    End Function

    'Return(Arb / Stosslänge[Zeit / Fm] 
    Public Function GetArbeiterZeit_ISSetzen(ByVal IDBaumartGruppe As Short, ByVal StosslaengenStufe As Short) As Single Implements IfvaEST.GetArbeiterZeit_ISSetzen
        ' Example: (2, 3) returns ArbISSetzen(2, 3) = 11. A step of 0 returns 0, and a step of 5
        ' or a group of 3 returns -1.
        Try
            Return ArbISSetzen(IDBaumartGruppe, StosslaengenStufe)
        Catch
            Return -1
        End Try
    End Function

    'Return(Arb / Umlage[Zeit / Fm] ==> Umlage 2.5m
    Public Function GetArbeiterZeit_ISAblegen(ByVal IDBaumartGruppe As Short) As Single Implements IfvaEST.GetArbeiterZeit_ISAblegen
        ' Group 1 returns 6 and group 2 returns 5; group 0 returns 0, and any other value returns
        ' -1.
        Try
            Return ArbISAblegen(IDBaumartGruppe)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Group 1 returns 18 and group 2 returns 16; group 0 returns 0, and any other value returns
    ''' -1.
    ''' </summary>
    Public Function GetArbeiterZeit_ISBuendeln(ByVal IDBaumartGruppe As Short) As Single Implements IfvaEST.GetArbeiterZeit_ISBuendeln
        Try
            Return ArbISBuendeln(IDBaumartGruppe)
        Catch
            Return -1
        End Try
    End Function

    Public Function GetArbeiterZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Short, ByVal MittenDuStufe As Short, Laenge As Short) As Single Implements IfvaEST.GetArbeiterZeit_XholzkurzTrennen
        Dim Rollendurchmesserstufe As Short
        Try
            ' MittenDuStufe is handed to the step function as a raw diameter. A value that is
            ' already a step, such as 3, falls below 10, maps to step 0, and returns 0. Example:
            ' group 1, MittenDuStufe 32, Laenge 2 gives step 5 and returns ArbX(1, 5, 2) = 24;
            ' Laenge 4 returns -1.
            Rollendurchmesserstufe = GetRollendurchmesserstufe_XHolzkurz(MittenDuStufe)
            Return ArbX(IDBaumartGruppe, Rollendurchmesserstufe, Laenge)
        Catch
            Return -1
        End Try
    End Function

    Public Function GetMSZeit_XholzkurzTrennen(ByVal IDBaumartGruppe As Short, ByVal MittenDuStufe As Short, Laenge As Short) As Single Implements IfvaEST.GetMSZeit_XholzkurzTrennen
        Dim Rollendurchmesserstufe As Short
        Try
            ' Uses the same step mapping as GetArbeiterZeit_XholzkurzTrennen. For group 1,
            ' diameter 32, Laenge 2 this returns MSX(1, 5, 2) = 9.
            Rollendurchmesserstufe = GetRollendurchmesserstufe_XHolzkurz(MittenDuStufe)
            Return MSX(IDBaumartGruppe, Rollendurchmesserstufe, Laenge)
        Catch
            Return -1
        End Try
    End Function

    Public Function GetArbeiterZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Short, ByVal BhdStufe As Short) As Single Implements IfvaEST.GetArbeiterZeit_XholzlangFaellen
        Dim bhdstufelang As Short
        Try
            ' BhdStufe goes through GetBhdStufe_XHolzlang as a raw BHD, so a value that is already
            ' a step, such as 3, falls below 6, maps to step 0, and returns 0. Example: group 2
            ' with BHD 17 gives step 3 and returns 3.8; group 3 returns -1.
            bhdstufelang = GetBhdStufe_XHolzlang(BhdStufe)
            Return ArbXL(IDBaumartGruppe, bhdstufelang)
        Catch
            Return -1
        End Try
    End Function

    Public Function GetMSZeit_XholzlangFaellen(ByVal IDBaumartGruppe As Short, ByVal BhdStufe As Short) As Single Implements IfvaEST.GetMSZeit_XholzlangFaellen
        Dim bhdstufelang As Short
        Try
            ' Uses the same mapping as GetArbeiterZeit_XholzlangFaellen. For group 2 with BHD 17
            ' this returns MSXL(2, 3) = 1.3, and for a BHD of 25 or more it returns 3.3.
            bhdstufelang = GetBhdStufe_XHolzlang(BhdStufe)
            Return MSXL(IDBaumartGruppe, bhdstufelang)
        Catch
            Return -1
        End Try
    End Function

#End Region

End Class
