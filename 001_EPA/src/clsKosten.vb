' clsKosten: the cost data of one work step (clsTeilarbeit) by wage form - Zeit (time wage),
' Stueck (piece rate), EST (tariff tables) and the cable-crane tariffs KSV, WV, WIND and MGV - with
' their surcharges, and clsResultatKostZeitDetail, one result row of M6ResKosten. All are classes:
' clsM6 and clsTarifSeil pass them ByVal and read the totals back.
Imports System.Collections.Specialized

Public Class clsKosten

    ''' <summary>What every cost kind holds: its work step, crew and wage overheads.</summary>
    Public Class Basis
        Public Teilarbeit As clsTeilarbeit
        Public Gruppengroesse As Short
        Public LohnNebenKosten_pz As Single
        Public ZuschlagUnternehmer_pz As Single

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            Teilarbeit = oTeilarbeit
            ZuschlagUnternehmer_pz = oTeilarbeit.ZuschlagUnternehmer_pz
        End Sub
    End Class

    ''' <summary>Wage factors and limits the EST and cable-crane tariffs share.</summary>
    Public Class Tarif
        Inherits Basis
        Public Werkzeug_EURh As Single
        Public GarantieLohn_EURh As Single
        Public VerdienstGrenze_EURh As Single
        Public GeldFaktorArbeiter_CtMin As Single
        Public GeldFaktorMotorsaege_CtMin As Single
        Public Zeitgrad_pz As Single

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class Zeit
        Inherits Basis
        Public Werkzeug_EURh As Single
        Public FASproMAS As Single
        Public TarifID As Short
        Public Anzahl As Single
        Public LeistungMaschine As Single
        Public ZeitbedarfArbeiter As Single
        Public ZeitbedarfMotorsaege As Single
        Public MotorsaegeSatz_EURh As Single
        Public SonstigeKosten_EUR As Single
        Public Lohn_EURh As Single
        ' -1 = keine Maschine
        Public IdMaschine As Short
        Public MaschineName As String
        Public MietsatzMaschine_EURpMas As Single
        Public BezugsEinheitID As Short
        Public BezugWert As Single
        Public Zuschlag_pz As Single
        ' 0 manuell, -1 motormanuell
        Public MotormanuellID As Short
        Public EinheitID As Short

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class Stueck
        Inherits Basis
        Public IdMaschine As Short
        Public MaschineName As String
        Public BezugsEinheitID As Short
        Public BezugWert As Single
        Public TarifID As Short
        Public EinheitID As Short
        Public KostenartID As Short
        Public Zuschlag_pz As Single
        Public Anzahl As Single
        Public LohnKosten As Single
        Public SachKosten As Single
        Public MwSteuerID As Boolean
        Public MwSteuer_pz As Single
        Public Dauer_h As Single

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class EST
        Inherits Tarif
        Public Sockellohn_EURh As Single
        Public ZuschlagA_pz As Single
        Public VorliefEntfIL_m As Single
        Public VorliefEntfIS_m As Single
        Public StosslaengeIS_m As Single
        Public EntrindManuell As Boolean
        ' class ID as text, put into SQL as it is
        Public EntrindAbKlasse As String = String.Empty
        Public EntrindImSaft_pz As Short
        Public EntrindAusserSaft_pz As Short
        Public EntrindNachtraeglich_pz As Short
        Public ZuschlagSth_pz As Single
        Public Lohn_EURh As Single
        Public MSSatz_EURh As Single
        Public ZuschlagB As New ZuschlagBListe
        Private mStuecksaetze As New OrderedDictionary

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub

        ''' <summary>Piece rates of the step, in the order read; values are clsKosten.Stueck.</summary>
        Public Function GetStücksatzListe() As IDictionary
            Return mStuecksaetze
        End Function

        Public Sub StücksatzHinzufügen(ByVal oStueck As Stueck)
            mStuecksaetze.Add(mStuecksaetze.Count, oStueck)
        End Sub
    End Class

    ''' <summary>Cable crane: the common data of the four tariffs and their running totals.</summary>
    Public Class Seil
        Inherits Tarif
        Public MietsatzMaschine_EURpMas As Single
        Public TarifID As Short
        Public KostenartID As Short
        ' totals: clsM6 zeroes them, clsTarifSeil adds to them
        Public ZeitGesamt As Single
        Public KostenLohn As Single
        Public KostenSach As Single

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub

        ''' <summary>
        ''' Checks the cable line before the calculation (the rules of clsPlausiM6.altCheckSeillinie):
        ''' a cable step needs a tariff and, before the work (Vorkalkulation), a Zeitgrad. With wage
        ''' overheads but no money factors, the factors and wage limits come from the wage tariff
        ''' table htLohnTarif (clsDbEPA.ReadDef1LohnTarif, Int16 keys: 22 worker at tariff 10, 21
        ''' worker at other tariffs, 30 chainsaw, 26 guaranteed wage, 25 earnings limit). Values
        ''' still 0 are noted as hints. True when no error was added.
        ''' </summary>
        Public Function CheckSeillinie(ByVal htLohnTarif As Hashtable, ByVal Nachkalkulation As Boolean) As Boolean
            Dim intFehler As Integer = Teilarbeit.GetFehlerliste.Count
            If Teilarbeit.TeilarbeitArtID = eTeilarbeitArt.Seilkran Then
                If Teilarbeit.TarifIDSeil = 0 Then Teilarbeit.FehlerHinzufügen(" Keine Tarif-Angabe")
                If Not Nachkalkulation And Zeitgrad_pz <= 0 Then Teilarbeit.FehlerHinzufügen(" Zeitgrad = 0")
            End If
            If LohnNebenKosten_pz > 0 And GeldFaktorArbeiter_CtMin <= 0 And GeldFaktorMotorsaege_CtMin <= 0 Then
                If htLohnTarif IsNot Nothing AndAlso htLohnTarif.Count > 0 Then
                    GeldFaktorArbeiter_CtMin = FnTarifWert(htLohnTarif, CShort(IIf(Teilarbeit.TarifIDSeil = eSeilbahn.Stueckkopplung, 22, 21)))
                    GeldFaktorMotorsaege_CtMin = FnTarifWert(htLohnTarif, 30)
                    If GarantieLohn_EURh <= 0 Then GarantieLohn_EURh = FnTarifWert(htLohnTarif, 26)
                    If VerdienstGrenze_EURh <= 0 Then VerdienstGrenze_EURh = FnTarifWert(htLohnTarif, 25)
                    Teilarbeit.DatenVeraendert = True
                Else
                    Teilarbeit.FehlerHinzufügen(" Keine Geldfaktoren aus Vorgabedatei netHieb.Def1LohnTarif vorhanden")
                End If
            End If
            If GarantieLohn_EURh <= 0 Then Teilarbeit.HinweisHinzufügen(" Garantielohn = 0 ")
            If VerdienstGrenze_EURh <= 0 Then Teilarbeit.HinweisHinzufügen(" Verdienstbegrenzung = 0 ")
            If GeldFaktorArbeiter_CtMin <= 0 Then Teilarbeit.HinweisHinzufügen(" Lohn = 0")
            If MietsatzMaschine_EURpMas <= 0 Then Teilarbeit.HinweisHinzufügen(" Mietsatz Maschine = 0")
            If Teilarbeit.EinsatzartID = 1 Then
                If LohnNebenKosten_pz <= 0 Then Teilarbeit.HinweisHinzufügen("Lohnnebenkosten = 0")
            Else
                If ZuschlagUnternehmer_pz <= 0 Then Teilarbeit.HinweisHinzufügen("Unternehmerzuschlag = 0")
                If Teilarbeit.MwSt_pz <= 0 Then Teilarbeit.HinweisHinzufügen("Mehrwertsteuer = 0")
            End If
            Return Teilarbeit.GetFehlerliste.Count = intFehler
        End Function

        Private Shared Function FnTarifWert(ByVal htLohnTarif As Hashtable, ByVal shtID As Short) As Single
            If Not htLohnTarif.ContainsKey(shtID) OrElse IsDBNull(htLohnTarif(shtID)) Then Return 0
            Return CSng(htLohnTarif(shtID))
        End Function
    End Class

    Public Class SeilTarifKSV
        Inherits Seil
        Public ZuschlagA_pz As Single
        Public ZuschlagB As New ZuschlagBListe

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class SeilTarifWIND
        Inherits Seil
        Public ZuschlagArbeiter_MinproBaum As Single
        Public ZuschlagMotorsaege_MinproBaum As Single
        Public KorrFaktSchlepper As Single

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class SeilTarifMGV
        Inherits SeilTarifWIND
        Public RueckeEntfernung_m As Short

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub
    End Class

    Public Class SeilTarifWV
        Inherits Seil
        Public ZuschlagArbeiter_pz As Single
        Public ZuschlagMotorsaege_pz As Single
        Public ZuschlagB As New ZuschlagBListe
        Private mBAZuschlaege As New OrderedDictionary

        ''' <summary>Surcharges of one species (M6ZuschlagBaumWV); a species may have several.</summary>
        Public Class WVZuschlagProBaumart
            Public BaumartID As Short
            Public KurzholzAufgearbeitet As Boolean
            Public Vermessen As Boolean
        End Class

        Public Sub New(ByVal oTeilarbeit As clsTeilarbeit)
            MyBase.New(oTeilarbeit)
        End Sub

        Public Sub ZuschlagProBArtHinzufügen(ByVal IDBa As Short, ByVal Kurzholz As Boolean, ByVal Vermessen As Boolean)
            Dim oZuschlag As New WVZuschlagProBaumart
            oZuschlag.BaumartID = IDBa
            oZuschlag.KurzholzAufgearbeitet = Kurzholz
            oZuschlag.Vermessen = Vermessen
            mBAZuschlaege.Add(mBAZuschlaege.Count, oZuschlag)
        End Sub

        Public Function GetBAZuschlagListe() As IDictionary
            Return mBAZuschlaege
        End Function
    End Class

    ''' <summary>Surcharge B of one species, debarked or not, at one Hoehenstufe (M6ZuschlagBaumESTuKSV).</summary>
    Public Class clsZuschlagB
        Public BaumartID As Short
        Public Entrindet As Boolean
        Public HoehenStufe As Short
        Public SummeZuschlag_pz As Single
    End Class

    ''' <summary>
    ''' The surcharges B of a step. A surcharge already held for the same species, bark state and
    ''' Hoehenstufe is kept, so rows read again are not counted twice.
    ''' </summary>
    Public Class ZuschlagBListe
        Private marlZuschlaege As New ArrayList

        Public ReadOnly Property Anzahl() As Integer
            Get
                Return marlZuschlaege.Count
            End Get
        End Property

        Public Sub Hinzufügen(ByVal oZuschlag As clsZuschlagB)
            For Each oVorhanden As clsZuschlagB In marlZuschlaege
                If oVorhanden.BaumartID = oZuschlag.BaumartID AndAlso oVorhanden.Entrindet = oZuschlag.Entrindet _
                        AndAlso oVorhanden.HoehenStufe = oZuschlag.HoehenStufe Then Exit Sub
            Next
            marlZuschlaege.Add(oZuschlag)
        End Sub

        Public Sub Hinzufügen(ByVal IDBa As Short, ByVal Entrindet As Boolean, ByVal Hoehenstufe As Short, ByVal SummeZuschlag_pz As Single)
            Dim oZuschlag As New clsZuschlagB
            oZuschlag.BaumartID = IDBa
            oZuschlag.Entrindet = Entrindet
            oZuschlag.HoehenStufe = Hoehenstufe
            oZuschlag.SummeZuschlag_pz = SummeZuschlag_pz
            Hinzufügen(oZuschlag)
        End Sub

        ''' <summary>Surcharge in percent for debarked wood of the species; 0 if none.</summary>
        Public Function GetZuschlagB_entrindet(ByVal BaumartID As Short) As Single
            Return FnZuschlag(BaumartID, True)
        End Function

        ''' <summary>Surcharge in percent for wood in bark of the species; 0 if none.</summary>
        Public Function GetZuschlagB_unentrindet(ByVal BaumartID As Short) As Single
            Return FnZuschlag(BaumartID, False)
        End Function

        Private Function FnZuschlag(ByVal BaumartID As Short, ByVal Entrindet As Boolean) As Single
            For Each oZuschlag As clsZuschlagB In marlZuschlaege
                If oZuschlag.BaumartID = BaumartID AndAlso oZuschlag.Entrindet = Entrindet Then Return oZuschlag.SummeZuschlag_pz
            Next
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One result row of a step (M6ResKosten). New(True) marks every number -1 and every text
    ''' empty: clsDbEPA.InsertM6ResKosten stores those as NULL.
    ''' </summary>
    Public Class clsResultatKostZeitDetail
        Public TeilarbeitID, TeilarbeitArtID, TarifID, TarifHerkunftID, EinsatzArtId As Short
        Public BaumartID, HolzartNbLbID, LosID, HKSSorteID, HKSKlasseID As Short
        Public KostenartID, BezugEinheitID, ZuschlagEinheit As Short
        Public TeilarbeitName, TeilarbeitDefinition, TarifName, BaumartName, HKSSorteName As String
        Public HKSKlasseName, SortimentName, BezeichnungHolzLang, BezugText, ESTTabelle As String
        Public FlagTaVolumen, SeilSorteKlasse As Boolean
        Public Anzahl, Flaeche_ha, TAVolumen_EfmoR, TAVolumen_EfmmR, TAVolumenEnergieholz_SrmmR As Single
        Public VolumenGesamt_EfmoR, MittlMDu_cmoR, BezugWert, TabellenZeit_MinpFmRm, VorgabeZeit As Single
        Public Zuschlag, KostenZeit_h, Verdienstzeit_h, TADauer_h, Rotte, Zeitgrad_pz As Single
        Public KostenOrLohn_EURph, Kosten_EUR, Verdienst_EUR, Lohnnebenkosten_pz As Single

        Public Sub New(ByVal blnUnbesetzt As Boolean)
            If Not blnUnbesetzt Then Exit Sub
            TeilarbeitID = -1 : TeilarbeitArtID = -1 : TarifID = -1 : TarifHerkunftID = -1 : EinsatzArtId = -1
            BaumartID = -1 : HolzartNbLbID = -1 : LosID = -1 : HKSSorteID = -1 : HKSKlasseID = -1
            KostenartID = -1 : BezugEinheitID = -1 : ZuschlagEinheit = -1
            TeilarbeitName = String.Empty : TeilarbeitDefinition = String.Empty : TarifName = String.Empty
            BaumartName = String.Empty : HKSSorteName = String.Empty : HKSKlasseName = String.Empty
            SortimentName = String.Empty : BezeichnungHolzLang = String.Empty : BezugText = String.Empty
            ESTTabelle = String.Empty
            Anzahl = -1 : Flaeche_ha = -1 : TAVolumen_EfmoR = -1 : TAVolumen_EfmmR = -1 : TAVolumenEnergieholz_SrmmR = -1
            VolumenGesamt_EfmoR = -1 : MittlMDu_cmoR = -1 : BezugWert = -1 : TabellenZeit_MinpFmRm = -1 : VorgabeZeit = -1
            Zuschlag = -1 : KostenZeit_h = -1 : Verdienstzeit_h = -1 : TADauer_h = -1 : Rotte = -1 : Zeitgrad_pz = -1
            KostenOrLohn_EURph = -1 : Kosten_EUR = -1 : Verdienst_EUR = -1 : Lohnnebenkosten_pz = -1
        End Sub
    End Class

End Class
