' clsTeilarbeit: one work step (M6Teilarbeit row) of a Hieb, with the lots it applies to
' (M6TeilarbeitLos) and its error and notice lists (clsHEError).
Public Class clsTeilarbeit
    Inherits clsHEError

    Public ID As Short
    Public TeilarbeitArtID As Short
    Public LohnformID As Short
    ' 1 = eigene Arbeiter (Staatswald), sonst Unternehmer
    Public EinsatzartID As Short
    Public Flaechenanteil_pz As Short
    Public Flaechenanteil_ha As Single
    ' 1 = BHD bis, 2 = BHD ab, 3 = HKS-Klasse bis (clsM6.GetSQLFilterBegrenzung)
    Public BegrenzungArtID As Short
    Public BegrenzungWert As Single
    ' > 0 eine Baumart; -1 alle Nadel-, -2 alle Laubhölzer, -3 alle
    Public BaumartID As Short
    Public TarifIDSeil As Short
    Public TarifIDStueck As Short
    Public TarifIDZeit As Short
    Public MwSt_pz As Single
    Public ZuschlagUnternehmer_pz As Single
    Public DatenVeraendert As Boolean

    Private mhtLose As New Specialized.OrderedDictionary

    ''' <summary>One lot (species, collective, lot number) the work step applies to.</summary>
    Public Class TeilarbeitLos
        Public BaumartID As Short
        Public KollektivID As Short
        Public LosNrID As Short
    End Class

    ''' <summary>
    ''' Adds a lot. The lots are read again for every step of a run, so a lot already in the list
    ''' replaces its entry instead of being added twice.
    ''' </summary>
    Public Sub LosHinzufügen(ByVal oLos As TeilarbeitLos)
        mhtLose(oLos.BaumartID & ";" & oLos.KollektivID & ";" & oLos.LosNrID) = oLos
    End Sub

    ''' <summary>The lots, keyed by species, collective and lot number; values are TeilarbeitLos.</summary>
    Public Function GetLosListe() As IDictionary
        Return mhtLose
    End Function

    ''' <summary>
    ''' The limit type must be one clsM6.GetSQLFilterBegrenzung knows: 0 (none) or 1 to 3. Another
    ''' type is added to the error list.
    ''' </summary>
    Public Function CheckBegrenzungsartOk() As Boolean
        If BegrenzungArtID < 0 OrElse BegrenzungArtID > 3 Then
            FehlerHinzufügen("Teilarbeit " & ID & ": unbekannte Begrenzungsart " & BegrenzungArtID)
            Return False
        End If
        Return True
    End Function
End Class
