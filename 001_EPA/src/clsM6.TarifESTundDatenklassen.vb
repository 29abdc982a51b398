' Computes the time, earnings and cost lines of EST work for one partial work and one lot, and
' passes each line to InsertWorkM6ResKostenEST. It also holds the data classes and SQL filter
' builders that go with this calculation. TarifEST scales counts and volume by the partial work's
' area share and turns table minutes into hours. It then turns those hours into money by cost
' type, work type and deployment type, filling a stcTeilarbeitResultat record as it goes. clsM6Los
' supplies the lot's species, grade and assortment to that calculation, and clsStueckmasse is a
' property holder for piece and volume data. The GetSQLFilter functions turn a partial work's
' species and limit settings into WHERE fragments, and errors raised inside their Try blocks are
' shown in a message box rather than rethrown.
Imports System.Data.SqlClient
Imports System.IO.StringWriter
Imports EPA.clsGlobal
Imports EPA.clsTarifdaten
Imports EPA.clsKosten
Imports EPA.clsDbEPA
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Partial Public Class clsM6
    ''' <summary>
    ''' One result line of the calculation. TarifEST fills it field by field and hands it to
    ''' InsertWorkM6ResKostenEST, and it may reuse the same record for a second line, so any field
    ''' it does not overwrite carries over from the first line.
    ''' </summary>
    Structure stcTeilarbeitResultat

        Dim TeilarbeitName As String      '>>> Ergebnisse der Kalkulation
        Dim TarifName As String
        Dim FlaecheBearbeitet_ha As Single

        Dim ArbeitDefinition As String
        Dim BaumartID As Int16
        Dim BaumartName As String
        Dim NbLbHolzart As Int16

        Dim FlagVolumen As Boolean
        Dim mDm_cmoR As Single
        ''' <summary>
        ''' Volume scaled by the area share and rounded to two decimals.
        ''' </summary>
        Dim Volumen_EfmoR As Single
        Dim Volumen_EfmmR As Single
        ''' <summary>
        ''' Wage hours divided by group size and rounded to two decimals; only set on LohnAF lines,
        ''' otherwise left at 0.
        ''' </summary>
        Dim Dauer_h As Single
        Dim Seil_FlagSorteKlasseUnterteilung As Boolean
        ''' <summary>
        ''' Count scaled by the area share and rounded half up to a whole number, e.g. 37 at 50 %
        ''' gives Int(18.5 + 0.5) = 19.
        ''' </summary>
        Dim AnzahlBaumOderSorte As Single

        Dim EST_TabellenNr As Int16
        Dim TabellenZeiten As Single
        ''' <summary>
        ''' Surcharge in percent derived from the factor, e.g. zufakt 1.15 gives (1.15 - 1) × 100 =
        ''' 15.
        ''' </summary>
        Dim Zuschlag_pz As Single
        Dim ESTSeil_Vorgabezeit As Single
        ''' <summary>
        ''' Billed hours, rounded to two decimals, that Kosten was computed from.
        ''' </summary>
        Dim KostenZeit_h As Single
        ''' <summary>
        ''' Hourly rate in EUR behind Kosten: the wage, saw or tool rate, depending on the line.
        ''' </summary>
        Dim ESTSeilZeit_EUR_h As Single
        Dim KostenartNr As Int16
        Dim Kosten As Single
        ''' <summary>
        ''' Hours used for earnings; can differ from KostenZeit_h by the Zeitgrad scaling.
        ''' </summary>
        Dim VerdienstZeit As Single
        Dim Verdienst As Single
        Dim BezugName As String

        Dim Lohnnebenkosten_pz As Single
        Dim Zeitgrad_pz As Single
        ''' <summary>
        ''' Group size copied unchanged, so it can be 0 even though the duration is then divided by
        ''' 1.
        ''' </summary>
        Dim Rotte As Single

        Dim LosNrID As Int16
        Dim HksSorteID As Int16
        Dim HksSorteName As String
        Dim HksKlasseID As Int16
        Dim HksKlasseName As String
        Dim SortimentName As String

    End Structure
    ''' <summary>
    ''' Builds one or two result lines for a partial work and a lot. Table time times zufakt times
    ''' area-scaled volume, divided by 60, gives the billed hours; these times a rate give cost, and
    ''' LohnAF adds earnings, limits and on-costs. The structure is passed ByVal, so every
    ''' assignment goes to a local copy and the results leave only through InsertWorkM6ResKostenEST.
    ''' </summary>
    Public Shared Sub TarifEST(ByVal KostenartNr As Int16, _
                        ByVal zufakt As Single, _
                        ByVal sngZeit As Single, _
                        ByVal anz As Single, ByVal vol As Single, _
                        ByVal oTeilarbeit As clsTeilarbeit, _
                        ByVal oKosten As clsKosten.EST, _
                        ByRef oESTLos As clsM6Los, _
                        ByVal oESTResultat As stcTeilarbeitResultat)
        Try
            oESTResultat.Verdienst = 0
            oESTResultat.VerdienstZeit = 0
            ' Half-up rounding via Int(x + 0.5), e.g. anz 37 with Flaechenanteil_pz 50 gives
            ' Int(19.0) = 19.
            oESTResultat.AnzahlBaumOderSorte = Int(anz * (0.01 * oTeilarbeit.Flaechenanteil_pz) + 0.5)
            ' Same rounding to two decimals, e.g. vol 12.345 at 40 % gives 493.8 + 0.5, Int 494,
            ' times 0.01 = 4.94.
            oESTResultat.Volumen_EfmoR = Int(vol * (0.01 * oTeilarbeit.Flaechenanteil_pz) * 100 + 0.5) * 0.01
            ' sngZeitMotorsaege_h holds an hourly rate in EUR, not a time; sngDauer_h stays 0
            ' unless KostenartNr is LohnAF.
            Dim sngKosten, sngVerdienst, sngZeitMotorsaege_h, sngFaktor, sngZeit_h, sngDauer_h, sngVgZeit As Single
                sngVgZeit = sngZeit * zufakt
                Dim intBaumartIdSeil As Int16 = oESTLos.BaumartID
                ' Species weight from the global lookup, used only in the volume conversion below.
                Dim intGewicht As Int16 = ghtBAGewicht(intBaumartIdSeil)
                '>>> Resultate bereitstellen
                oESTResultat.BaumartID = oESTLos.BaumartID
                oESTResultat.BaumartName = ghtBAGerm(intBaumartIdSeil)
                oESTResultat.NbLbHolzart = CShort(ghtBANbLb(intBaumartIdSeil))
                oESTResultat.ESTSeil_Vorgabezeit = sngVgZeit
                oESTResultat.TabellenZeiten = sngZeit
                ' Stored as a percentage so the factor can be shown as a surcharge, e.g. 1.15
                ' gives 15.
                oESTResultat.Zuschlag_pz = (zufakt - 1) * 100

                ' Grade 3 converts the volume from Raummeter to ForstmeterOR with a factor that
                ' depends on NbLbHolzart and the species weight before deriving time. Every other
                ' grade multiplies time by the volume directly.
                If oESTLos.HKSSorteID = 3 Then
                    sngFaktor = FnGetUmrechFaktor(EnumBasisEinheit.Raummeter, EnumBasisEinheit.ForstmeterOR, _
                                                  oESTResultat.NbLbHolzart, intGewicht, 0, 0)
                    sngZeit_h = sngVgZeit * oESTResultat.Volumen_EfmoR * sngFaktor / 60
                Else
                    ' e.g. 30 × 4.94 / 60 = 2.47 hours.
                    sngZeit_h = sngVgZeit * oESTResultat.Volumen_EfmoR / 60
                End If
                ' For DstHandVorliefern the Zeitgrad percentage is applied already here, e.g. 2.47
                ' × 100 / 125 = 1.976, rounded next to 1.98. The Zeitgrad_pz > 0 test guards the
                ' division.
                If oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstHandVorliefern And oKosten.Zeitgrad_pz > 0 Then
                    sngZeit_h = sngZeit_h * 100 / oKosten.Zeitgrad_pz
                End If
                ' Rounding before any rate is applied means all costs and earnings below use the
                ' two-decimal hours.
                sngZeit_h = Math.Round(sngZeit_h, 2)

                Dim sngZeitLohn As Single = sngZeit_h
                ' DstHandVorliefern uses hourly EUR rates as stored. Other work types convert
                ' cents per minute to EUR per hour with × 0.6, e.g. 25 ct/min gives 15 EUR/h.
                ' LohnAF picks the wage rate; any other cost type picks the saw rate.
                If oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstHandVorliefern Then
                    If KostenartNr = EnumKostenart.LohnAF Then sngZeitMotorsaege_h = oKosten.Lohn_EURh _
                    Else sngZeitMotorsaege_h = oKosten.MSSatz_EURh
                Else
                    If KostenartNr = EnumKostenart.LohnAF Then _
                        sngZeitMotorsaege_h = CSng(oKosten.GeldFaktorArbeiter_CtMin * 0.6) _
                    Else sngZeitMotorsaege_h = CSng(oKosten.GeldFaktorMotorsaege_CtMin * 0.6)
                End If
                oESTResultat.Rotte = oKosten.Gruppengroesse
                oESTResultat.LosNrID = oESTLos.LosNrID
                oESTResultat.HksSorteID = oESTLos.HKSSorteID
                ' VB treats a Nothing string as equal to String.Empty here, so an unset lot name
                ' leaves the result's SortimentName as it was.
                If oESTLos.SortimentName <> String.Empty Then
                    oESTResultat.SortimentName = oESTLos.SortimentName
                End If


                ' Default cost for every cost type; the LohnAF branch below replaces it with
                ' earnings plus on-costs.
                sngKosten = (sngZeitMotorsaege_h * sngZeit_h)
                If KostenartNr = EnumKostenart.LohnAF Then
                    ' Wage hours get the Zeitgrad scaling here. DstHandVorliefern is reset to
                    ' sngZeit_h because its hours were already scaled above, and scaling again
                    ' would apply the percentage twice.
                    If oKosten.Zeitgrad_pz > 0 Then sngZeitLohn = sngZeit_h * 100 / oKosten.Zeitgrad_pz
                    If oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstHandVorliefern Then
                        sngZeitLohn = sngZeit_h
                    End If
                    Dim intRotte As Int16 = oKosten.Gruppengroesse
                    ' A group size of 0 counts as 1 so the division cannot fail, e.g. 3.0 wage
                    ' hours with group size 2 give a duration of 1.5.
                    If intRotte = 0 Then intRotte = 1
                    sngDauer_h = sngZeitLohn / intRotte
                    sngDauer_h = Math.Round(sngDauer_h, 2)
                    ' Earnings start from rate times billed hours, not wage hours; the limits
                    ' below act on earnings per wage hour.
                    sngVerdienst = sngZeitMotorsaege_h * sngZeit_h
                    If oTeilarbeit.TeilarbeitArtID <> EnumTeilarbeitArt.DstHandVorliefern Then
                        ' Both limits are tested against the same unclamped hourly figure, and
                        ' each only when set above 0. E.g. 30 EUR over 2.5 wage hours is 12 EUR/h;
                        ' with a guarantee of 14 this gives 14 × 2.5 = 35 EUR.
                        If (oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstHauerHandfaellen Or _
                        oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstBaumkraxler) And sngZeitLohn > 0 Then
                            Dim sngVerdienststunde = sngVerdienst / sngZeitLohn
                            If oKosten.GarantieLohn_EURh > 0 AndAlso sngVerdienststunde < oKosten.GarantieLohn_EURh Then sngVerdienst = oKosten.GarantieLohn_EURh * sngZeitLohn
                            If oKosten.VerdienstGrenze_EURh > 0 AndAlso sngVerdienststunde > oKosten.VerdienstGrenze_EURh Then sngVerdienst = oKosten.VerdienstGrenze_EURh * sngZeitLohn
                        End If

                        If oTeilarbeit.TeilarbeitArtID = EnumTeilarbeitArt.DstSeilschlitten Then
                            ' At a Zeitgrad of 110 % or less with a guarantee set, the guarantee
                            ' replaces the computed earnings entirely. Otherwise Sockellohn_EURh
                            ' per wage hour is added on top and the sum is capped at
                            ' VerdienstGrenze_EURh when that is above 0.
                            If oKosten.Zeitgrad_pz <= 110 And oKosten.GarantieLohn_EURh > 0 Then
                                sngVerdienst = oKosten.GarantieLohn_EURh * sngZeitLohn
                            Else
                                sngVerdienst += oKosten.Sockellohn_EURh * sngZeitLohn
                                If sngZeitLohn > 0 Then
                                    Dim sngVerdienststunde = sngVerdienst / sngZeitLohn
                                    If sngVerdienststunde > oKosten.VerdienstGrenze_EURh And oKosten.VerdienstGrenze_EURh > 0 Then sngVerdienst = oKosten.VerdienstGrenze_EURh * sngZeitLohn
                                End If
                            End If
                        End If
                    End If
                    'Kosten werden auf Lohn- oder Unternehmeranteil verteilt
                    If oTeilarbeit.EinsatzartID = 1 Then
                        ' EinsatzartID 1 adds LohnNebenKosten_pz, e.g. 50 EUR at 80 % gives 90
                        ' EUR.
                        sngKosten = sngVerdienst * (1 + oKosten.LohnNebenKosten_pz * 0.01)
                    Else
                        ' Any other deployment adds ZuschlagUnternehmer_pz instead, and the line
                        ' is relabelled DstUnternehmer.
                        sngKosten = sngVerdienst * (1 + oKosten.ZuschlagUnternehmer_pz * 0.01)
                        KostenartNr = EnumKostenart.DstUnternehmer
                    End If
                End If
                '23.1.08 GeldFaktorObjekt gespeichert, um in Details Zeitgrad: ... prozent angeben zu können
                oESTResultat.ESTSeilZeit_EUR_h = sngZeitMotorsaege_h
                ' Wage hours, billed hours and duration are stored separately, since they can
                ' differ by Zeitgrad scaling and group size.
                oESTResultat.VerdienstZeit = sngZeitLohn
                oESTResultat.KostenZeit_h = sngZeit_h
                oESTResultat.Kosten = sngKosten
                oESTResultat.Dauer_h = sngDauer_h
                oESTResultat.Verdienst = sngVerdienst
                oESTResultat.KostenartNr = KostenartNr
                oESTResultat.Lohnnebenkosten_pz = oKosten.LohnNebenKosten_pz
                oESTResultat.Zeitgrad_pz = oKosten.Zeitgrad_pz
                ' First line written, with every field set above.
                InsertWorkM6ResKostenEST(oESTResultat, oTeilarbeit)

            'Sachkostenmotorsäge
            If KostenartNr = EnumKostenart.LohnAF Then
                ' Tool cost is only written for work types whose enum value is below
                ' DstHandVorliefern and when a tool rate is set. It reuses the billed hours and
                ' the same record, replacing rate, hours, cost and cost type, so earnings,
                ' duration and wage hours of the first line also appear on this one.
                If oKosten.Werkzeug_EURh > 0 And oTeilarbeit.TeilarbeitArtID < EnumTeilarbeitArt.DstHandVorliefern Then
                    sngZeitMotorsaege_h = oKosten.Werkzeug_EURh
                    sngKosten = oKosten.Werkzeug_EURh * sngZeit_h
                    KostenartNr = EnumKostenart.Werkzeug
                    oESTResultat.ESTSeilZeit_EUR_h = sngZeitMotorsaege_h
                    oESTResultat.KostenZeit_h = sngZeit_h
                    oESTResultat.Kosten = sngKosten
                    oESTResultat.KostenartNr = KostenartNr
                    InsertWorkM6ResKostenEST(oESTResultat, oTeilarbeit)

                End If

            End If
        Catch ex As Exception
            ' The message gathers time, text, source, method and stack. The exception is not
            ' rethrown, so the caller sees the failure only through the message box.
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & _
                " Quelle:" & Chr(9) & ex.Source & vbCrLf & " Methode:" & Chr(9) & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString() & vbCrLf & "------------------------------"
             MsgBox(strMessage)

        Finally
        End Try
    End Sub
    Public Sub ESTResultatSchreiben(ByVal ESTResultat As stcTeilarbeitResultat, ByVal oTeilarbeit As clsTeilarbeit, _
                                    ByVal oKosten As clsKosten.EST)
    End Sub
    ''' <summary>
    ''' Property holder for piece data of a partial work: diameter, counts, volumes in several units
    ''' and flags; no logic besides the constructor defaults.
    ''' </summary>
    Public Class clsStueckmasse
        Private shtIDTeilarbeit As Int16
        Private shtLosNrID As Int16     'gehört zum Masse- und Verwertungssortiment
        Private shtNbLb As Int16
        Private shtBaumartID As Int16
        Private shtHksSorteID As Int16

        Private strSortimentName As String

        Private sngBHD_cmmR As Single
        Private sngStueckzahl As Single
        Private sngVolumenVerwertet_EfmoR As Single
        Private sngVolumenVerwertet_EfmmR As Single
        Private sngVolumenBaum_EfmoR As Single
        Private sngVolumenBaum_EfmmR As Single
        Private sngVolumenSorten_EfmoR As Single
        Private sngVolumenEnergieholz_SrmmR As Single
        Private sngXlangBHD_cmmR As Single
        Private intXlangStueckzahl As Int32
        Private sngXlangVolumenBaum_EfmoR As Single

        Private blnVermessen As Boolean
        Private blnKurzholz As Boolean
        Private shtIDEinheitBezug As Int16
        Private blnAktMasseFlag As Boolean
        Private blnNkEntrindet As Boolean
        Private sngNkVolumenStueck_EfmoR As Single
        Private sngNkVolumenEnergieholz_EfmmR As Single

        ''' <summary>
        ''' Sets -1 on IDs, diameters, counts and volumes, False on flags and an empty sortiment
        ''' name. IDTeilarbeit, VolumenBaum_EfmoR and AktMasseFlag are not set here and keep 0 or
        ''' False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            strSortimentName = String.Empty
            shtLosNrID = -1
            shtNbLb = -1
            shtBaumartID = -1
            shtHksSorteID = -1

            sngBHD_cmmR = -1
            sngStueckzahl = -1
            sngVolumenVerwertet_EfmoR = -1
            sngVolumenVerwertet_EfmmR = -1
            sngVolumenBaum_EfmmR = -1
            sngVolumenSorten_EfmoR = -1
            sngVolumenEnergieholz_SrmmR = -1
            sngXlangVolumenBaum_EfmoR = -1
            intXlangStueckzahl = -1
            sngXlangBHD_cmmR = -1

            blnVermessen = False
            blnKurzholz = False
            shtIDEinheitBezug = -1

            blnNkEntrindet = False
            sngNkVolumenStueck_EfmoR = -1
            sngNkVolumenEnergieholz_EfmmR = -1

        End Sub
        Public Property IDEinheitBezug() As Int16
            Get
                Return shtIDEinheitBezug
            End Get
            Set(ByVal Value As Int16)
                shtIDEinheitBezug = Value
            End Set
        End Property
        Public Property IDTeilarbeit() As Int16
            Get
                Return shtIDTeilarbeit
            End Get
            Set(ByVal Value As Int16)
                shtIDTeilarbeit = Value
            End Set
        End Property
        'gehören zum Masse- und Verwertungssortiment
        Public Property LosNrID() As Int16
            Get
                Return shtLosNrID
            End Get
            Set(ByVal Value As Int16)
                shtLosNrID = Value
            End Set
        End Property
        Public Property NbLb() As Int16
            Get
                Return shtNbLb
            End Get
            Set(ByVal Value As Int16)
                shtNbLb = Value
            End Set
        End Property
        Public Property BaumartID() As Int16
            Get
                Return shtBaumartID
            End Get
            Set(ByVal Value As Int16)
                shtBaumartID = Value
            End Set
        End Property
        Public Property HksSorteID() As Int16
            Get
                Return shtHksSorteID
            End Get
            Set(ByVal Value As Int16)
                shtHksSorteID = Value
            End Set
        End Property
        Public Property SortimentName() As String
            Get
                Return strSortimentName
            End Get
            Set(ByVal Value As String)
                strSortimentName = Value
            End Set
        End Property
        Public Property BHD_cmmR() As Single
            Get
                Return sngBHD_cmmR
            End Get
            Set(ByVal Value As Single)
                sngBHD_cmmR = Value
            End Set
        End Property
        Public Property Stueckzahl() As Single
            Get
                Return sngStueckzahl
            End Get
            Set(ByVal Value As Single)
                sngStueckzahl = Value
            End Set
        End Property
        Public Property VolumenVerwertet_EfmoR() As Single
            Get
                Return sngVolumenVerwertet_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngVolumenVerwertet_EfmoR = Value
            End Set
        End Property
        Public Property VolumenVerwertet_EfmmR() As Single
            Get
                Return sngVolumenVerwertet_EfmmR
            End Get
            Set(ByVal Value As Single)
                sngVolumenVerwertet_EfmmR = Value
            End Set
        End Property
        Public Property VolumenBaum_EfmoR() As Single
            Get
                Return sngVolumenBaum_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngVolumenBaum_EfmoR = Value
            End Set
        End Property
        Public Property VolumenBaum_EfmmR() As Single
            Get
                Return sngVolumenBaum_EfmmR
            End Get
            Set(ByVal Value As Single)
                sngVolumenBaum_EfmmR = Value
            End Set
        End Property
        Public Property VolumenSorten_EfmoR() As Single
            Get
                Return sngVolumenSorten_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngVolumenSorten_EfmoR = Value
            End Set
        End Property

        Public Property XlangBHD_cmmR() As Single
            Get
                Return sngXlangBHD_cmmR
            End Get
            Set(ByVal Value As Single)
                sngXlangBHD_cmmR = Value
            End Set
        End Property
        ''' <summary>
        ''' Whole-number count, unlike Stueckzahl, which is Single.
        ''' </summary>
        Public Property XlangStueckzahl() As Int32
            Get
                Return intXlangStueckzahl
            End Get
            Set(ByVal Value As Int32)
                intXlangStueckzahl = Value
            End Set
        End Property
        Public Property XlangVolumenBaum_EfmoR() As Single
            Get
                Return sngXlangVolumenBaum_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngXlangVolumenBaum_EfmoR = Value
            End Set
        End Property
        Public Property Vermessen() As Boolean
            Get
                Return blnVermessen
            End Get
            Set(ByVal Value As Boolean)
                blnVermessen = Value
            End Set
        End Property
        Public Property Kurzholz() As Boolean
            Get
                Return blnKurzholz
            End Get
            Set(ByVal Value As Boolean)
                blnKurzholz = Value
            End Set
        End Property
        Public Property AktMasseFlag() As Boolean
            Get
                Return blnAktMasseFlag
            End Get
            Set(ByVal Value As Boolean)
                blnAktMasseFlag = Value
            End Set
        End Property
        'nur Energieholz
        Public Property VolumenEnergieholz_SrmmR() As Single
            Get
                Return sngVolumenEnergieholz_SrmmR
            End Get
            Set(ByVal Value As Single)
                sngVolumenEnergieholz_SrmmR = Value
            End Set
        End Property
        'nur Entrinden Nicht-Kurzholz
        Public Property NkVolumenEnergieholz_EfmmR() As Single
            Get
                Return sngNkVolumenEnergieholz_EfmmR
            End Get
            Set(ByVal Value As Single)
                sngNkVolumenEnergieholz_EfmmR = Value
            End Set
        End Property
        'nur Entrinden Nicht-Kurzholz
        Public Property NkVolumenStueck_EfmoR() As Single
            Get
                Return sngNkVolumenStueck_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngNkVolumenStueck_EfmoR = Value
            End Set
        End Property
        'nur Entrinden Nicht-Kurzholz
        Public Property NkEntrindet() As Boolean
            Get
                Return blnNkEntrindet
            End Get
            Set(ByVal Value As Boolean)
                blnNkEntrindet = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Lot data read by TarifEST: BaumartID drives the species lookups, HKSSorteID 3 switches on
    ''' the volume conversion, and LosNrID and SortimentName are copied into the result. Without a
    ''' constructor, numbers start at 0, flags at False and SortimentName at Nothing.
    ''' </summary>
    Public Class clsM6Los
        Private shtLosNrID As Int16
        Private shtKollektivID As Int16
        Private shtBaumartID As Int16
        Private strSortimentName As String
        Private shtHKSSorteID As Int16
        Private blnKurzHolz As Boolean
        Private blnEntrindet As Boolean
        Private blnMittenring As Boolean
        Private blnVermessen As Boolean
        Private blnAbgelaengt As Boolean
        Private blnGesetzt As Boolean
        Private blnAbgelegt As Boolean
        Private sngSumVol_EfmoR As Single
        Private sngSumVol_EfmmR As Single

        Public Property LosNrID() As Int16
            Get
                Return shtLosNrID
            End Get
            Set(ByVal Value As Int16)
                shtLosNrID = Value
            End Set
        End Property

        Public Property KollektivID() As Int16
            Get
                Return shtKollektivID
            End Get
            Set(ByVal Value As Int16)
                shtKollektivID = Value
            End Set
        End Property
        Public Property BaumartID() As Int16
            Get
                Return shtBaumartID
            End Get
            Set(ByVal Value As Int16)
                shtBaumartID = Value
            End Set
        End Property
        Public Property SortimentName() As String
            Get
                Return strSortimentName
            End Get
            Set(ByVal Value As String)
                strSortimentName = Value
            End Set
        End Property
        ''' <summary>
        ''' TarifEST compares this with 3 to decide whether the lot volume needs the Raummeter
        ''' conversion.
        ''' </summary>
        Public Property HKSSorteID() As Int16
            Get
                Return shtHKSSorteID
            End Get
            Set(ByVal Value As Int16)
                shtHKSSorteID = Value
            End Set
        End Property
        Public Property KurzHolz() As Boolean
            Get
                Return blnKurzHolz
            End Get
            Set(ByVal Value As Boolean)
                blnKurzHolz = Value
            End Set
        End Property
        Public Property Entrindet() As Boolean
            Get
                Return blnEntrindet
            End Get
            Set(ByVal Value As Boolean)
                blnEntrindet = Value
            End Set
        End Property
        Public Property Mittenring() As Boolean
            Get
                Return blnMittenring
            End Get
            Set(ByVal Value As Boolean)
                blnMittenring = Value
            End Set
        End Property
        Public Property Vermessen() As Boolean
            Get
                Return blnVermessen
            End Get
            Set(ByVal Value As Boolean)
                blnVermessen = Value
            End Set
        End Property
        Public Property Abgelaengt() As Boolean
            Get
                Return blnAbgelaengt
            End Get
            Set(ByVal Value As Boolean)
                blnAbgelaengt = Value
            End Set
        End Property
        Public Property Gesetzt() As Boolean
            Get
                Return blnGesetzt
            End Get
            Set(ByVal Value As Boolean)
                blnGesetzt = Value
            End Set
        End Property
        Public Property Abgelegt() As Boolean
            Get
                Return blnAbgelegt
            End Get
            Set(ByVal Value As Boolean)
                blnAbgelegt = Value
            End Set
        End Property
        Public Property SumVol_EfmoR() As Single
            Get
                Return sngSumVol_EfmoR
            End Get
            Set(ByVal Value As Single)
                sngSumVol_EfmoR = Value
            End Set
        End Property
        Public Property SumVol_EfmmR() As Single
            Get
                Return sngSumVol_EfmmR
            End Get
            Set(ByVal Value As Single)
                sngSumVol_EfmmR = Value
            End Set
        End Property
    End Class

#Region "SQL-String-Funktionen M-6"

    ''' <summary>
    ''' Turns the partial work's species choice into a condition on IDBa, e.g. BaumartID 5 gives
    ''' "IDBa = 5".
    ''' </summary>
    Public Shared Function GetSQLFilterBaumart(ByVal oTeilarbeit As clsTeilarbeit) As String

        Dim strFilterBaumartID As String = String.Empty
        Dim shtBaumartID As Int16 = oTeilarbeit.BaumartID
        Try

            If shtBaumartID > 0 Then _
            strFilterBaumartID = "IDBa = " & Convert.ToString(shtBaumartID)

            ' -1 and -2 expand into an ID list from the helper functions, and -3 admits any
            ' positive ID. Other negatives and 0 leave the filter empty.
            If shtBaumartID < 0 Then
                Select Case shtBaumartID
                    Case -1 : strFilterBaumartID = " IDBa IN(" & FnGetNadelBaumartListe(shtBaumartID) & ")"
                    Case -2 : strFilterBaumartID = " IDBa IN(" & FnGetLaubBaumartListe(shtBaumartID) & ")"
                    Case -3 : strFilterBaumartID = " IDBa > 0 "
                End Select
            End If
            ' Partial work ID 80 overrides any species choice with the FnGetNadelBaumartListe
            ' list, passing the current BaumartID through.
            If oTeilarbeit.ID = 80 Then strFilterBaumartID = "IDBa IN(" & FnGetNadelBaumartListe(shtBaumartID) & ")"
        Catch ex As Exception
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & _
                   " Quelle:" & Chr(9) & ex.Source & vbCrLf & " Methode:" & Chr(9) & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString() & vbCrLf & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Assigned in Finally, so after a caught error the caller still gets the string as far
            ' as it was built.
            GetSQLFilterBaumart = strFilterBaumartID
        End Try
    End Function
    ''' <summary>
    ''' Turns the partial work's limit setting into a condition on diameter or class; an unknown
    ''' limit type or a missing partial work gives an empty string.
    ''' </summary>
    Public Shared Function GetSQLFilterBegrenzung(ByVal oTeilarbeit As clsTeilarbeit) As String

        Dim strFilterBegrenzung As String = String.Empty

        Try
            If Not oTeilarbeit Is Nothing Then
                Select Case oTeilarbeit.BegrenzungArtID
                    Case 1
                        ' Widens a whole-centimetre upper limit to the end of that centimetre,
                        ' e.g. 35.4 becomes 35.99; the variable is Single despite its prefix.
                        Dim intBegrenzungsWert As Single = Int(oTeilarbeit.BegrenzungWert) + 0.99
                        ' A value below 1, e.g. 0.5 giving 0.99, is replaced by 999.
                        If intBegrenzungsWert < 1 Then intBegrenzungsWert = 999
                        ' InvariantCulture keeps a dot as the decimal separator in the SQL text
                        ' whatever the user's locale.
                        strFilterBegrenzung = " M2_Bhd_cmmR <= " & Convert.ToString(intBegrenzungsWert, System.Globalization.CultureInfo.InvariantCulture)
                    Case 2
                        ' The lower limit uses the value as given, without the widening of case 1.
                        strFilterBegrenzung = " M2_Bhd_cmmR >= " & Convert.ToString(oTeilarbeit.BegrenzungWert, System.Globalization.CultureInfo.InvariantCulture)
                    Case 3
                        ' The class limit also keeps rows whose HKSKlasse is NULL.
                        strFilterBegrenzung = " (HKSKlasse <= " & Convert.ToString(oTeilarbeit.BegrenzungWert) & " OR HKSKlasse IS NULL )"
                    Case Else
                        strFilterBegrenzung = String.Empty
                End Select
            End If
        Catch ex As Exception
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & _
                   " Quelle:" & Chr(9) & ex.Source & vbCrLf & " Methode:" & Chr(9) & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString() & vbCrLf & "------------------------------"
            MsgBox(strMessage)
        Finally
            GetSQLFilterBegrenzung = strFilterBegrenzung
        End Try
    End Function
    ''' <summary>
    ''' Same species rules as GetSQLFilterBaumart, but each IDBa is prefixed with TabellenName, e.g.
    ''' table B and species 5 give "B.IDBa = 5".
    ''' </summary>
    Public Shared Function GetSQLFilterBaumart_ohneFeldNbLb(ByVal oTeilarbeit As clsTeilarbeit, ByVal TabellenName As String) As String

        Dim strFilterBaumartID As String = String.Empty
        Dim shtBaumartID As Int16 = oTeilarbeit.BaumartID
        Try

            If shtBaumartID > 0 Then _
            strFilterBaumartID = TabellenName & ".IDBa = " & Convert.ToString(shtBaumartID)

            If shtBaumartID < 0 Then
                Select Case shtBaumartID
                    Case -1 : strFilterBaumartID = " " & TabellenName & ".IDBa IN(" & FnGetNadelBaumartListe(shtBaumartID) & ") "
                    Case -2 : strFilterBaumartID = " " & TabellenName & ".IDBa IN(" & FnGetLaubBaumartListe(shtBaumartID) & ") "
                    Case -3 : strFilterBaumartID = " " & TabellenName & ".IDBa > 0 "
                End Select
            End If
            If oTeilarbeit.ID = 80 Then strFilterBaumartID = TabellenName & ".IDBa IN(" & FnGetNadelBaumartListe(shtBaumartID) & ") "
        Catch ex As Exception
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & _
                   " Quelle:" & Chr(9) & ex.Source & vbCrLf & " Methode:" & Chr(9) & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString() & vbCrLf & "------------------------------"
            MsgBox(strMessage)
        Finally
            GetSQLFilterBaumart_ohneFeldNbLb = strFilterBaumartID
        End Try
    End Function
    ''' <summary>
    ''' Filters by species ID or by the NbLb column instead of an ID list. Each fragment begins with
    ''' "AND", so it is meant to follow an existing condition.
    ''' </summary>
    Public Shared Function GetSQLFilterBaumart_mitFeldNbLb(ByVal oTeilarbeit As clsTeilarbeit, ByVal TabellenName As String) As String

        Dim strFilterBaumartID_NbLb As String = String.Empty

        Try
            If oTeilarbeit.BaumartID > 0 Then _
            strFilterBaumartID_NbLb = "AND " & TabellenName & ".IDBa = " & Convert.ToString(oTeilarbeit.BaumartID)

            If oTeilarbeit.BaumartID < 0 Then
                Select Case oTeilarbeit.BaumartID
                    '//Umrechnung in Werte f NbLb bei neuen Baum-IDs: -1:Nadel=1, -2:Laub=2
                    Case -1, -2 : strFilterBaumartID_NbLb = "AND " & TabellenName & ".NbLb =" & CStr(oTeilarbeit.BaumartID * -1)
                    ' -3, like 0 or any unlisted negative, adds no condition.
                    Case -3 : strFilterBaumartID_NbLb = String.Empty
                End Select
            End If
            ' Partial work ID 80 forces NbLb = 1 whatever the species setting.
            If oTeilarbeit.ID = 80 Then strFilterBaumartID_NbLb = "AND " & TabellenName & ".NbLb = 1"
        Catch ex As Exception
            Dim strMessage As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & " Meldung: " & ex.Message & vbCrLf & _
                   " Quelle:" & Chr(9) & ex.Source & vbCrLf & " Methode:" & Chr(9) & ex.TargetSite.ToString() & vbCrLf & " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString() & vbCrLf & "------------------------------"
            MsgBox(strMessage)
        Finally
            ' Assigned in Finally, so a caught error still returns the fragment built so far.
            GetSQLFilterBaumart_mitFeldNbLb = strFilterBaumartID_NbLb
        End Try
    End Function

#End Region

End Class
