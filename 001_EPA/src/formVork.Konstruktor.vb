' Holds the per-instance state of the formVork window: one DataSet, two cost calculators sharing a
' single clsTeilarbeit, column arrays for parent/child pairs and integer counters. The constructor
' only builds the designer controls, and Dispose releases them before the base form.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    Dim dsvork As New DataSet
    Dim cTeilarbeit As New clsTeilarbeit
    ''' <summary>
    ''' Field initializers run in declaration order, so cTeilarbeit exists before both cost objects
    ''' receive that same instance.
    ''' </summary>
    Dim cKostenZeit As New clsKosten.Zeit(cTeilarbeit)
    Dim cKostenStueck As New clsKosten.Stueck(cTeilarbeit)
    Dim M6Plausi As New clsPlausiM6(True, True)

    ''' <summary>
    ''' VB array bounds are upper indices: (1) holds two columns, (2) three, (3) four, (4) five.
    ''' </summary>
    Dim parentCol(1), childCol(1) As DataColumn
    Dim parentCol1(2), childCol1(2) As DataColumn
    Dim parentCol2(2), childCol2(2) As DataColumn
    Dim parentCol3(3), childCol3(3) As DataColumn
    Dim parentColSort(2), childColSort(2) As DataColumn
    Dim parentColPreis(4), childColPreis(4) As DataColumn
    Dim parentColAbschlag(4), childColAbschlag(4) As DataColumn
    Dim parentColWert(4), childColWert(4) As DataColumn
    Dim parentColL(1), childColL(1) As DataColumn
    Dim parentColW(1), childColW(1) As DataColumn
    Dim parentColE(1), childColE(1) As DataColumn
    Dim parentColEST(1), childColEST(1) As DataColumn
    Dim inthieb As Integer = 0
    Dim intBA As Integer = 0
    Dim intKoll As Integer = 0
    Dim intBHD As Integer = 999
    Dim intGueteKoll As Integer = 0
    Dim intkollsum As Integer = 0
    Dim intmerke(10) As Integer
    Dim intherkunft As Integer = 0
    Dim intcopyhieb As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose, not during
        ' finalization; the base Dispose always runs afterwards.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
