' clsGlobal: the program-wide state of EPA (connections, current Hieb, per-species lookup tables,
' flags), the structures the models M2 to M6 and clsDbEPA pass around, the forest rules they share
' (Waldrundung, Aufarbeitungszopf, non-usable crown share, Formigkeit) and the loading of the
' calculation components named in clsDbEPA's strLibHE*DLL settings.
Imports System.Data.OleDb
Imports System.IO
Imports System.Linq
Imports System.Reflection

Public Class clsGlobal

#Region "Verbindungen, aktueller Hieb, Schalter"
    Public Shared cnnDbHieb As OleDbConnection
    Public Shared cnnDbWork As OleDbConnection
    Public Shared myHieb As stcHieb
    ' Derbholzgrenze in cm mit Rinde (formVork / clsSerieEPA set it from the database)
    Public Shared sngDerbholzgrenze_cmmR As Single
    ' 1 Germ, 2 Franz, 3 Engl (the columns the Def tables hold)
    Public Shared shtgSprache As Short = 1
    ' Number of grade sections of a model tree (ModellBaum.Abschnitt is indexed up to 2)
    Public Shared shtAnzahlGueteAbschnitte As Short = 3
    Public Shared flagFStufeRechnen As Boolean
    Public Shared bFlagBELDETEC As Boolean
#End Region

#Region "Hashtables je Baumart (Schlüssel Int16 IDBa, gefüllt von clsDbEPA.ReadDef1BaZuordnung)"
    Public Shared ghtBAGerm As New Hashtable
    Public Shared ghtBAFranz As New Hashtable
    Public Shared ghtBAEngl As New Hashtable
    Public Shared ghtBANbLb As New Hashtable
    Public Shared ghtBAKrone As New Hashtable
    Public Shared ghtBABDAT As New Hashtable
    Public Shared ghtBAHoehenkurve As New Hashtable
    Public Shared ghtBABHDKurve As New Hashtable
    Public Shared ghtBAMesszahl As New Hashtable
    Public Shared ghtBAEST1 As New Hashtable
    Public Shared ghtBAEST2 As New Hashtable
    Public Shared ghtBAGewicht As New Hashtable
    Public Shared ghtBAmRdmBHD As New Hashtable
    Public Shared ghtBAEHolz As New Hashtable
    Public Shared ghtBAFormigkeit As New Hashtable
    Public Shared ghtBASchaftform As New Hashtable
    Public Shared ghtBAAufarbeitungsZopf As New Hashtable
    Public Shared ghtBANVDerbholz As New Hashtable
    Public Shared ghtBAAstdurchmesser As New Hashtable
    Public Shared ghtBAHoehenstufe As New Hashtable
    Public Shared ghtBARinde As New Hashtable
    Public Shared ghtBAH2oGehaltLutro As New Hashtable
    Public Shared ghtBAH2oGehaltFrisch As New Hashtable

    ''' <summary>Empties all species tables, so that ReadDef1BaZuordnung can fill them again.</summary>
    Public Shared Sub DeleteBAHashtables()
        For Each ht As Hashtable In New Hashtable() {ghtBAGerm, ghtBAFranz, ghtBAEngl, ghtBANbLb, ghtBAKrone, ghtBABDAT, _
                ghtBAHoehenkurve, ghtBABHDKurve, ghtBAMesszahl, ghtBAEST1, ghtBAEST2, ghtBAGewicht, ghtBAmRdmBHD, _
                ghtBAEHolz, ghtBAFormigkeit, ghtBASchaftform, ghtBAAufarbeitungsZopf, ghtBANVDerbholz, _
                ghtBAAstdurchmesser, ghtBAHoehenstufe, ghtBARinde, ghtBAH2oGehaltLutro, ghtBAH2oGehaltFrisch}
            ht.Clear()
        Next
    End Sub
#End Region

#Region "Strukturen"
    Public Structure stcKeyKollektiv
        Public IdHieb As Integer
        Public IdBa As Short
        Public IdKollektiv As Short
    End Structure

    Public Structure stcHieb
        Public HiebID As Integer
        Public ErhebungsArtID As Short
        Public AnzProbe As Short
        Public RadiusOrFlaeche As Boolean
        Public Groesse As Single
        Public HiebsFlaeeche As Single
        Public M4_OptimierungsartID As Short
        Public M4_SortierungsartID As Short
        Public M4_EnergieHolzFlag As Boolean
        Public AnzahlBaKollektive As Integer
    End Structure

    Public Structure stcBaKollektiv
        Public Ba As Short
        Public Kollektiv As Short
        Public SchaetzArtID As Short
        Public HoehenArtID As Short
        Public HoehenStufeID As Short
        Public KurvenNr As Short
        Public FormStufeID As Short
        Public AushiebEinheitID As Short
        Public SLEinheitId As Short
        Public BhdRundung As Short
        Public MittHoehe As Single
        Public MittlBHD As Single
        Public Dg As Single
        Public Aushieb As Single
        Public BHDMessHoehe As Single
        Public SL As Single
        Public XholzBHD As Short
        Public XholzAnteil As Short
        Public XholzLaenge As Single
        Public M3_KbruchAnteil As Short
        Public M3_BHDMin As Short
        Public M3_BHDMax As Short
        Public M3_AzopfMin As Short
        Public M3_AzopfMax As Short
        Public M3_MittlAzopf As Single
        Public M3_Tlaenge As Single
        Public M3_KroneNutz As Short
        Public M3VolAZopf_EfmmR As Single
        Public M3VolAZopf_EfmoR As Single
        Public AnzahlStaemme As Integer
        Public AnzahlStaemmeVerguetet As Integer
        Public AnzahlXLang As Integer
        Public AnzMBnotStammholz As Integer
        Public BhdMaxModellBaum As Single
        Public AnzahlModellBaeume As Integer
        Public M2AnzahlBaumStichprobe As Integer
    End Structure

    Public Structure stcGueteAbschnitt
        Public Guete As Short
        Public GueteIL As Short
        Public GueteLaenge As Single
        Public HoeheAnfang As Single
        Public HoeheEnde As Single
    End Structure

    Public Structure stcAbschnitt
        Public GueteAbschnitt() As stcGueteAbschnitt
        Public AnzahlGueteAbschnitte As Short
        Public HoeheUnten As Single
        Public HoeheOben As Single
        Public AnzahlproBhdStufe As Short
    End Structure

    ''' <summary>A model tree; Abschnitt() is shared between copies (BaumSchleife relies on it).</summary>
    Public Structure ModellBaum
        Public Id As Integer
        Public Hieb As Integer
        Public Ba As Short
        Public Kollektiv As Short
        Public BaumNr As Integer
        Public Bhd As Single
        Public Anzahl As Integer
        Public Hoehe As Single
        Public SL As Single
        Public D7 As Single
        Public Formigkeitszahl As Single
        Public VolVfm As Single
        Public VolEfmmR As Single
        Public VolEfmoR As Single
        Public VolBaumEfmmR As Single
        Public Azopf As Short
        Public HoeheAzopf As Single
        Public HoeheDerbholz As Single
        Public VolAzopfmR As Single
        Public VolAzopfoR As Single
        Public GueteIL As Short
        Public GueteILindex As Short
        Public AnzILzuviel As Short
        Public GueteKollektiv As Short
        Public ZustandGuete As Short
        Public Guete_1 As Short
        Public Guete_2 As Short
        Public Guete_3 As Short
        Public Laenge_1 As Single
        Public Laenge_2 As Single
        Public Xlang As Boolean
        Public XholzLaenge As Single
        Public Kronenbruch As Boolean
        Public KronenNutzungsGrad As Short
        Public AnzXholz As Integer
        Public AnzKbruch As Integer
        Public AnzXundKbruch As Integer
        Public AnzM3Normal As Integer
        Public HoeheAkt As Single
        Public AbschnittAkt As Short
        Public AnzahlGueteAbschnitte As Short
        Public Abschnitt() As stcGueteAbschnitt
        Public AnzahlSortimentAkt As Short
        Public AnzahlStammholz As Short
        Public FlagSTHStueck As Boolean
        Public FlagILStueck As Boolean
    End Structure

    ''' <summary>One piece of a model tree (M4Sortenstueck / M4Schnittstueck).</summary>
    Public Structure stcSortiment
        Public IdHieb As Integer
        Public IdBa As Short
        Public IdKollektiv As Short
        Public BaumNr As Integer
        Public BaumNrAnzahl As Integer
        Public LosNr As Short
        Public LosSorteID As Short
        Public Guete As Short
        Public Laenge As Single
        Public DmmR As Single
        Public DmoR As Single
        Public DzmR As Single
        Public DzoR As Single
        Public Volumen_mR As Single
        Public Volumen_oR As Single
        Public AnzahlStueck As Single
        Public AnzahlStueckLang As Single
        Public KurzHolz As Boolean
        Public ESTKlasse As Short
        Public HKSKlasse As Short
        Public LosEntrindet As Boolean
        Public LosAbgelaengt As Boolean
        Public LosVermessen As Boolean
        Public Lage As Short
        Public OptiWert As Single
        Public Zugabe_cm As Short
        Public BaumBHD_cm As Single
        Public BaumAZopf_cm As Short
        Public BaumHoeheZopf_m As Single
        Public BaumSL_m As Single
        Public BaumHoeheDgren_m As Single
        Public BaumHoehe_m As Single
    End Structure

    Public Structure stcKoeffAzopf
        Public a As Single
        Public b As Single
        Public c As Single
        Public d As Single
    End Structure

    Public Structure stcEnergieHolzNutz
        Public DerbholzNutzung As Short
        Public ReisigNutzung As Short
        Public Dmax As Short
    End Structure

    Public Structure stcHandelsKlassen
        Public IDKlasse As Short
        Public KlassenName As String
        Public DmMitRinde As Boolean
        Public vonDm_cm As Short
        Public bisDm_cm As Short
    End Structure

    Public Structure stcHolzpreis
        Public IDHieb As Integer
        Public IDBa As Short
        Public IDKollektiv As Short
        Public IDLosNr As Short
        Public IDGuete As Short
        Public Kaeufer As String
        Public EinheitMengeID As Short
        Public EinheitErloesID As Short
        Public FlagDPreis As Boolean
        Public DPreis As Single
        Public Skonto_pz As Single
        Public Mwst_pz As Single
    End Structure

    Public Structure stcErloes
        Public BruttoErloes As Single
        Public NettoErloes As Single
        Public MwSt As Single
        Public Skonto As Single
        Public PreisBetrag As Single
        Public EinheitMengeID As Short
    End Structure

    Public Structure stcKlPreis
        Public IDHieb As Integer
        Public IDBa As Short
        Public IDKollektiv As Short
        Public IDLosNr As Short
        Public IDGuete As Short
        Public HKSKlID As Short
        Public Preis As Single
    End Structure

    Public Structure stcHoehenListe
        Public BHDcmmR As Short
        Public Hoehe As Single
    End Structure

    Public Structure stcFormStufe
        Public IdBa As Short
        Public BHDmittel As Single
        Public AnzahlBHD As Integer
        Public MittlFormigkeitZahl As Single
    End Structure

    Public Structure stcM6ModellBaum
        Public IdHieb As Integer
        Public BaumNr As Short
        Public IdBA As Short
        Public IdKollektiv As Short
        Public BaumAnzahl As Short
        Public SumVolVorrat_Vfm As Single
        Public SumVolDerb_EfmoR As Single
        Public SumVolAzopf_EfmoR As Single
        Public SumVolBaum_EfmmR As Single
        Public BaumBHD As Single
        Public HksKlasse As Single
        Public SortVol_mitNvD_EfmoR As Single
        Public SortVol_ohneNvD_EfmoR As Single
        Public SortVol_ohneNvD_EfmmR As Single
        Public XHolzLang As Boolean
        Public KSV_StueckzahlSTH As Short
        Public KSV_StueckzahlKranAbgelaengt As Short
        Public KSV_StueckzahlKranUnvermessen As Short
        Public IdLaenge_BaumfallOderKran As Short
    End Structure

    Public Structure stcESTResSortenstueck
        Public Lage As Short
        Public ESTKLasse As Short
        Public HKSKLasse As Short
        Public Guete As Short
        Public SumAnzahl As Single
        Public mDmoR As Single
        Public mLaenge As Single
        Public SumVolumen As Single
    End Structure

    Public Structure stcESTSortenstueckXHolz
        Public BaumartID As Short
        Public LosNr As Short
        Public HksSorteID As Short
        Public Anzahl As Single
        Public mDmoR As Single
        Public mLaenge As Single
        Public SumVolumen As Single
        Public mBHDBaum As Single
    End Structure

    Public Structure stcKSVSortenstueck
        Public LosNr As Short
        Public IDBa As Short
        Public HksSorteID As Short
        Public HKSKLasse As Short
        Public Anzahl As Single
        Public SumVol_EfmoR As Single
        Public SortimentName As String
    End Structure
#End Region

#Region "Forstliche Regeln"
    ''' <summary>
    ''' Waldrundung: a diameter (cm) is rounded the way it is measured in the forest before it is
    ''' compared with the limits of a lot. Lots that are sold by diameter - HKS sort 1 Stammholz,
    ''' 2 Industrieholz lang, 3 Industrieholz kurz, and 0 where the caller checks a lot's limits
    ''' without its sort - are measured in whole cm and begun cm are dropped. A mid diameter
    ''' (MittenDu) of 20 cm and more is measured crosswise; in a round model stem both readings are
    ''' equal, so their mean gives the same whole cm. Sorts 4 to 6 (NvD, Energieholz, Restholz)
    ''' are not sold by diameter: their diameter stays as computed. Negative values give 0.
    ''' </summary>
    Public Shared Function FnWaldRundung(ByVal MittenDu As Boolean, ByVal Du_cm As Single, ByVal HksSorteID As Short) As Single
        If Du_cm <= 0 Then Return 0
        If HksSorteID > 3 Then Return Du_cm
        ' A small tolerance keeps 23.9999 (a float result for 24) in its cm.
        Return CSng(Math.Floor(Du_cm + 0.0001))
    End Function

    ''' <summary>
    ''' Aufarbeitungszopf (cm) for a BHD (cm) from the species' coefficients of DefM3KoeffAzopf
    ''' (arrKoeff is indexed by IDBa): Azopf = a + b*BHD + c*BHD^2 + d*BHD^3, rounded to whole cm
    ''' and never below the Derbholz limit. A species without coefficients gets the Derbholz limit.
    ''' </summary>
    Public Shared Function FnGetAzopfDu(ByVal Ba As Short, ByVal Bhd As Single, ByVal arrKoeff() As stcKoeffAzopf) As Short
        Dim sngAzopf As Single = sngDerbholzgrenze_cmmR
        If arrKoeff IsNot Nothing AndAlso Ba >= 0 AndAlso Ba <= UBound(arrKoeff) Then
            With arrKoeff(Ba)
                sngAzopf = .a + .b * Bhd + .c * Bhd * Bhd + .d * Bhd * Bhd * Bhd
            End With
        End If
        If sngAzopf < sngDerbholzgrenze_cmmR Then sngAzopf = sngDerbholzgrenze_cmmR
        Return CShort(Math.Round(sngAzopf, MidpointRounding.AwayFromZero))
    End Function

    ' Classes of the NvD table: upper limits of the Aufarbeitungszopf classes and the BHD classes (cm).
    Private Shared ReadOnly mAzopfStufen() As Single = {10, 12, 14, 17, 21, Single.MaxValue}
    Private Shared ReadOnly mBhdStufen() As Single = {25, 35, 45, 55, 65, Single.MaxValue}

    ''' <summary>
    ''' Table of non-usable Derbholz in the crown of broadleaved trees (NvD), in percent of the
    ''' tree's Vorratsfestmeter, indexed (NVDerbholz group - 1, Azopf class, BHD class).
    ''' Group 1 (Def1BaZuordnung.NVDerbholz = 1): fine branching; group 2: coarse branching.
    ''' Azopf classes up to 10, 12, 14, 17, 21 cm and above; BHD classes below 25, 35, 45, 55,
    ''' 65 cm and above. The higher the top is cut, the more crown wood is left; a thicker tree
    ''' holds less of its volume in that part of the crown.
    ''' </summary>
    Public Shared Function FnGetDatablockNVD() As Single(,,)
        Dim nvd(,,) As Single = { _
            {{3.0F, 2.5F, 2.0F, 1.5F, 1.2F, 1.0F}, _
             {6.0F, 5.0F, 4.0F, 3.2F, 2.6F, 2.2F}, _
             {10.0F, 8.0F, 6.5F, 5.2F, 4.3F, 3.6F}, _
             {15.0F, 12.0F, 9.5F, 7.8F, 6.5F, 5.5F}, _
             {20.0F, 17.0F, 13.5F, 11.0F, 9.2F, 7.8F}, _
             {25.0F, 21.0F, 17.0F, 14.0F, 12.0F, 10.0F}}, _
            {{4.0F, 3.3F, 2.6F, 2.0F, 1.6F, 1.3F}, _
             {8.0F, 6.5F, 5.2F, 4.2F, 3.4F, 2.9F}, _
             {13.0F, 10.5F, 8.5F, 6.8F, 5.6F, 4.7F}, _
             {19.5F, 15.6F, 12.4F, 10.1F, 8.5F, 7.2F}, _
             {26.0F, 22.0F, 17.5F, 14.3F, 12.0F, 10.1F}, _
             {32.5F, 27.3F, 22.1F, 18.2F, 15.6F, 13.0F}}}
        Return nvd
    End Function

    ''' <summary>
    ''' Share (0 to 1) of the crown volume VolKrone that is not usable: the NvD table value for
    ''' the species' NVDerbholz group (other or missing codes count as group 1), the top and the
    ''' BHD, in percent of the tree's volume VolVfm, related to VolKrone. No crown volume gives 0.
    ''' </summary>
    Public Shared Function FnFaktorKroneAnteilNV(ByVal NvD(,,) As Single, ByVal Azopf As Single, ByVal Bhd As Single, ByVal Ba As Short, ByVal VolVfm As Single, ByVal VolKrone As Single) As Single
        If VolKrone <= 0 OrElse NvD Is Nothing Then Return 0
        Dim intGruppe As Integer = 0
        If ghtBANVDerbholz.ContainsKey(Ba) AndAlso Not IsDBNull(ghtBANVDerbholz(Ba)) AndAlso CInt(ghtBANVDerbholz(Ba)) = 2 Then intGruppe = 1
        Dim sngAnteil As Single = NvD(intGruppe, FnStufe(mAzopfStufen, Azopf), FnStufe(mBhdStufen, Bhd)) * 0.01F * VolVfm / VolKrone
        Return Math.Min(1.0F, Math.Max(0.0F, sngAnteil))
    End Function

    Private Shared Function FnStufe(ByVal arrGrenzen() As Single, ByVal sngWert As Single) As Integer
        Dim i As Integer = 0
        Do While sngWert > arrGrenzen(i)
            i += 1
        Loop
        Return i
    End Function

    ''' <summary>
    ''' Formigkeit of a measured tree: FormigkeitZahl is the form quotient D7 / BHD (diameter at
    ''' 7 m over breast-height diameter), IDFormigkeit its Formstufe from the FormQ03 component.
    ''' Both stay -1 (no result) for a tree lower than 7 m, a D7 not between 0 and BHD, or when the
    ''' component is missing.
    ''' </summary>
    Public Shared Sub RechneFormigkeitBaum(ByVal IDBa As Integer, ByVal BHD As Single, ByVal D7 As Single, ByVal H As Single, ByRef IDFormigkeit As Integer, ByRef FormigkeitZahl As Single)
        IDFormigkeit = -1
        FormigkeitZahl = -1
        If H < 7 OrElse D7 <= 0 OrElse D7 > BHD Then Exit Sub
        Dim objFormQ As Object = GetFormQ03Komponente()
        If objFormQ Is Nothing Then Exit Sub
        FormigkeitZahl = CSng(Math.Round(D7 / BHD, 3))
        IDFormigkeit = CInt(objFormQ.GetFormstufe(FormigkeitZahl))
    End Sub
#End Region

#Region "Komponenten (LibHE)"
    Private Shared mlibSchaft As Object
    Private Shared mlibRinde As Object

    ''' <summary>Stem taper model (strLibHESchaftDLL), loaded on first use; Nothing if missing.</summary>
    Public Shared ReadOnly Property libSchaft() As Object
        Get
            If mlibSchaft Is Nothing Then mlibSchaft = FnLadeKomponente(clsDbEPA.strLibHESchaftDLL, "SetSchaft")
            Return mlibSchaft
        End Get
    End Property

    ''' <summary>Bark model (strLibHESchaftDLL), loaded on first use; Nothing if missing.</summary>
    Public Shared ReadOnly Property libRinde() As Object
        Get
            If mlibRinde Is Nothing Then mlibRinde = FnLadeKomponente(clsDbEPA.strLibHESchaftDLL, "DuOhneRinde_cm")
            Return mlibRinde
        End Get
    End Property

    Public Shared Function GetHoehenkurvenKomponente() As Object
        Return FnLadeKomponente(clsDbEPA.strLibHEHoehenkurvenDLL, "EinhaengepunktEHK")
    End Function

    Public Shared Function GetBHDVerteilkomponente() As Object
        Return FnLadeKomponente(clsDbEPA.strLibHEBhdVerteilDLL, "SetBHDVerteilung")
    End Function

    Public Shared Function GetEnergieholzKomponente() As Object
        Return FnLadeKomponente(clsDbEPA.strLibHEEnergieholzDLL, "GetEnergieholzVolumen")
    End Function

    Public Shared Function GetFormQ03Komponente() As Object
        Return FnLadeKomponente(clsDbEPA.strLibHEHoehenkurvenDLL, "GetFormstufe")
    End Function

    ''' <summary>
    ''' Creates the first exported class of the assembly strDll (next to EPA.exe) that has a public
    ''' method strMethode; Nothing when the file or such a class is missing.
    ''' </summary>
    Private Shared Function FnLadeKomponente(ByVal strDll As String, ByVal strMethode As String) As Object
        Try
            If String.IsNullOrEmpty(strDll) Then Return Nothing
            Dim strPfad As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strDll)
            If Not File.Exists(strPfad) Then Return Nothing
            For Each typ As Type In Assembly.LoadFrom(strPfad).GetExportedTypes()
                If typ.IsClass AndAlso Not typ.IsAbstract AndAlso typ.GetMethods().Any(Function(m As MethodInfo) m.Name = strMethode) Then
                    Return Activator.CreateInstance(typ)
                End If
            Next
        Catch ex As Exception
            MsgBox("Komponente " & strDll & " nicht geladen: " & ex.Message)
        End Try
        Return Nothing
    End Function
#End Region

End Class
