Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDbEPA

#Region "Funktionen"

   ''' <summary>
   ''' Diese Funktion liest den Volumenwert des betreffenden Holzsortimentes
   ''' aus der Tabelle M4Sortenstueck aus.
   ''' </summary>
   ''' <param name="Key">Struktur mit Filterkriterien</param>
   ''' <param name="intBaumNr">Baumnummer</param>
   ''' <returns>Volumenwert [Volumen]</returns>
   ''' <remarks>
   ''' Die Volumenangabe erfolgt in der Holzmasseneinheit Festmeter
   ''' mit Rinde Efm mR. [1000 Efm mR = 1 Vfm mR]
   ''' </remarks>
   Public Shared Function FnGetVolumenBaumAusStuecke(ByVal Key As clsGlobal.stcKeyKollektiv, ByVal intBaumNr As Integer) As Single

      Dim cmdGetVol As OleDb.OleDbCommand
      Dim prmPara As OleDb.OleDbParameter
      Dim rdrGetVol As OleDb.OleDbDataReader = Nothing

      Dim strSQL As String
      Dim sngVolumen As Single = 0

      cmdGetVol = New OleDb.OleDbCommand
      prmPara = New OleDb.OleDbParameter


      Try


         ' OLE DB binds ? placeholders by position, not by name, so the parameters below must be
         ' added in the order of the marks.
         strSQL = "SELECT SUM(Vol_EfmmR) as VolumenEH FROM   M4Sortenstueck " & _
             "WHERE  (IDHieb = ? ) AND (IDKollektiv = ? ) AND (IDBa = ? ) AND (BaumNr = ? )"

         ' The shared connection is opened only when it is closed, and it is left open for later
         ' calls.
         If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
            clsGlobal.cnnDbWork.Open()
         End If

         'setzt connection
         With cmdGetVol
            .Connection = clsGlobal.cnnDbWork
            .CommandText = strSQL
         End With

         ' IDHieb
         prmPara = cmdGetVol.Parameters.Add("@IDHieb", OleDbType.Integer)
         prmPara.SourceColumn = "IDHieb"
         prmPara.Value = Key.IdHieb

         ' ID-Kollektiv
         prmPara = cmdGetVol.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDKollektiv"
         prmPara.Value = Key.IdKollektiv

         'Baumart
         prmPara = cmdGetVol.Parameters.Add("@IDBa", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDBa"
         prmPara.Value = Key.IdBa

         'BaumNummer
         prmPara = cmdGetVol.Parameters.Add("@BaumNr", OleDbType.Integer)
         prmPara.SourceColumn = "BaumNr"
         prmPara.Value = intBaumNr


         ' den Datareader mit Daten fllen:
         rdrGetVol = cmdGetVol.ExecuteReader()

         'Volumen aus Stcken aufsummieren
         If rdrGetVol.HasRows Then

            While rdrGetVol.Read()

               '1.Feld sollte Volumen sein
               If Not rdrGetVol.IsDBNull(0) Then
                  ' SUM returns a single row, and with no matching pieces it is NULL, so the
                  ' result stays 0. GetDouble requires the sum to come back as Double.
                  sngVolumen = rdrGetVol.GetDouble(0)
               End If

            End While

         End If

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.FnGetVolumenBaumAusStuecke:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrGetVol Is Nothing AndAlso Not rdrGetVol.IsClosed Then
            rdrGetVol.Close()
         End If
         If Not rdrGetVol Is Nothing Then
            rdrGetVol = Nothing

         End If
         If Not prmPara Is Nothing Then
            prmPara = Nothing

         End If
         If Not cmdGetVol Is Nothing Then
            cmdGetVol = Nothing

         End If


         ' This is assigned in Finally, so the caller also gets a value after an error: 0, unless
         ' the sum was already read.
         FnGetVolumenBaumAusStuecke = sngVolumen


      End Try

   End Function

   ''' <summary>
   ''' Datenbank-Funktion. Liest den Umrechnungsfaktor zwischen den angegebenen
   ''' Holzmaszeneinheiten (Def1HolzmassEH) und je nach Eingabe fr die
   ''' Wassergehaltklasse (Baumgruppe Lutro bzw. Frisch) aus.
   ''' Function nutzt Datenbank : Def1UmrechnungEinheit
   ''' </summary>
   ''' <param name="shtIDEhMenge">ID Masseinheit EH Menge</param>
   ''' <param name="shtIDzuEHMenge">ID Masseinheit zu EH Menge</param>
   ''' <param name="shtIDBaGruppe">Baumgruppe</param>
   ''' <param name="shtIDBaGewicht">Baumgewicht</param>
   ''' <returns>Umrechnungsfaktor [Faktor]</returns>
   ''' <remarks>ID-Holzmasseneinheit Menge ist die Hauptmasseinheit
   ''' des Holzsortimentes.</remarks>
   Public Shared Function FnGetUmrechFaktor(ByVal shtIDEhMenge As Short,
                                           ByVal shtIDzuEHMenge As Short,
                                           ByVal shtIDBaGruppe As Short,
                                           ByVal shtIDBaGewicht As Short,
                                           ByVal WasserGehaltFrisch As Short,
                                           ByVal WasserGehaltLutro As Short) As Single

      Dim cmdUmr As OleDb.OleDbCommand
      Dim prmPara As OleDb.OleDbParameter
      Dim rdrUmr As OleDb.OleDbDataReader = Nothing

      Dim strSQL As String
      ' 1.0 is returned when no table row and no formula applies, so unknown unit pairs convert
      ' unchanged.
      Dim sngFaktor As Single = 1.0


      cmdUmr = Nothing
      prmPara = Nothing

      Try

         strSQL = "SELECT Faktor FROM Def1UmrechnungEinheit " & _
                    "WHERE IDEHMeng = ? AND IDzuEHMeng = ? AND IDBaGr = ? AND (IDBaGew = ? OR IDBaGew = 0 );"

         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
         End If

         cmdUmr = New OleDb.OleDbCommand
         prmPara = New OleDb.OleDbParameter

         'setzt connection
         With cmdUmr
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         'ID Masseinheit EH Menge
         prmPara = cmdUmr.Parameters.Add("@IDEHMeng", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDEHMeng"
         prmPara.Value = shtIDEhMenge

         ' ID-Masseinheit zu EH Menge
         prmPara = cmdUmr.Parameters.Add("@IDzuEHMeng", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDzuEHMeng"
         prmPara.Value = shtIDzuEHMenge

         'Baumgruppe
         prmPara = cmdUmr.Parameters.Add("@IDBaGr", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDBaGr"
         prmPara.Value = shtIDBaGruppe

         'Baumgewicht
         prmPara = cmdUmr.Parameters.Add("@IDBaGew", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDBaGew"
         prmPara.Value = shtIDBaGewicht

         ' den Datareader mit Daten fllen:
         rdrUmr = cmdUmr.ExecuteReader()

         ' nur wenn Sortierdaten vorhanden sind weiter verarbeiten :
         If rdrUmr.HasRows Then

            While rdrUmr.Read()
               'Faktor
               If Not rdrUmr.IsDBNull(0) Then
                  ' Two rows can match, the weight-specific one and the generic IDBaGew = 0 row;
                  ' the last one read is kept.
                  sngFaktor = rdrUmr.GetFloat(0)
               End If
            End While


         Else
            ' Es wurde kein Umrechnungsfaktor zwischen den angegebenen Masseinheiten
            ' gefunden . Ist der Faktor ev. zwischen den zwei zu umrechnenden
            ' Einheiten andersherum ?
            cmdUmr = Nothing
            prmPara = Nothing
            cmdUmr = New OleDb.OleDbCommand
            prmPara = New OleDb.OleDbParameter

            ' The first reader must be closed before the next ExecuteReader, because the
            ' connection cannot run another command while a reader is open on it.
            rdrUmr.Close()

            ' This second attempt swaps the two unit IDs, so a row stored for the reverse
            ' direction is used as its reciprocal. Example: a stored factor of 4 gives 0.25.
            strSQL = "SELECT Faktor FROM Def1UmrechnungEinheit " & _
               "WHERE IDEHMeng = ? AND IDzuEHMeng = ? AND IDBaGr = ? AND (IDBaGew = ? OR IDBaGew = 0 );"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
               clsGlobal.cnnDbHieb.Open()
            End If

            'setzt connection
            With cmdUmr
               .Connection = clsGlobal.cnnDbHieb
               .CommandText = strSQL
            End With

            'ID Masseinheit EH Menge
            prmPara = cmdUmr.Parameters.Add("@IDEHMeng", OleDbType.SmallInt)
            prmPara.SourceColumn = "IDEHMeng"
            prmPara.Value = shtIDzuEHMenge

            ' ID-Masseinheit zu EH Menge
            prmPara = cmdUmr.Parameters.Add("@IDzuEHMeng", OleDbType.SmallInt)
            prmPara.SourceColumn = "IDzuEHMeng"
            prmPara.Value = shtIDEhMenge

            'Baumgruppe
            prmPara = cmdUmr.Parameters.Add("@IDBaGr", OleDbType.SmallInt)
            prmPara.SourceColumn = "IDBaGr"
            prmPara.Value = shtIDBaGruppe

            'Baumgewicht
            prmPara = cmdUmr.Parameters.Add("@IDBaGew", OleDbType.SmallInt)
            prmPara.SourceColumn = "IDBaGew"
            prmPara.Value = shtIDBaGewicht

            ' den Datareader mit Daten fllen:
            rdrUmr = cmdUmr.ExecuteReader()

            ' nur wenn Sortierdaten vorhanden sind weiter verarbeiten :
            If rdrUmr.HasRows Then

               While rdrUmr.Read()
                  'Faktor
                  If Not rdrUmr.IsDBNull(0) Then
                     sngFaktor = 1 / rdrUmr.GetFloat(0)
                  End If
               End While

            Else
               'Es wurde kein Umrechnungsfaktor zwischen den angegebenen Masseinheiten
               ' gefunden. In Frage kommen Umrechungen die ber die Festmeter erfolgen:
               'Doppelfunktionalit zwischen Raummeter und Festmeter abhängig von der Wassergehaltklasse(Lutro + Frisch)
               ' Also : RmR <-> kg <-> Efm  mR (Lutro und Frisch)
               ' oder : Plm mR <-> Efm mR (nur Lutro)
               'bzw. Efm mR <-> Tonnen-Lutro)

               cmdUmr = Nothing
               prmPara = Nothing
               cmdUmr = New OleDb.OleDbCommand
               prmPara = New OleDb.OleDbParameter

               ' The reader is closed before the recursive call, which opens its own reader on
               ' cnnDbHieb.
               rdrUmr.Close()

               ' The factor between units 6 and 4 is fetched recursively before the pair is
               ' checked, so this call also runs for pairs that match none of the formulas below;
               ' those pairs keep the default 1.0. The lookup for the pair 6/4 itself makes no
               ' further recursive call, so the recursion always ends. In the pair tests below
               ' And binds tighter than Or. Both directions of a pair get the same factor, with
               ' no inversion as in the swapped lookup. Example:
               ' sngFaktorFm 2 and water content 20 give 2 * 100 / 80 = 2.5. A water content of
               ' 100 divides by zero in Single arithmetic and yields infinity, not an exception.
               Dim sngFaktorFm As Single

               'Faktor Efm mR <-> Raummeter zum kg Gewicht Frisch
               If Not (shtIDEhMenge = 6 And shtIDzuEHMenge = 4) Then
                  sngFaktorFm = FnGetUmrechFaktor(6, 4, shtIDBaGruppe, shtIDBaGewicht, WasserGehaltFrisch, WasserGehaltLutro)
               End If

               ' Berechnung  Raummeter mR <-> Raummeter oR
               ' Efm mR <-> Efm oR lut -> wegen Dichte Verlustffekt nicht bercksichtigen
               If shtIDEhMenge = 6 And shtIDzuEHMenge = 9 Or
               shtIDEhMenge = 9 And shtIDzuEHMenge = 6 Then

                  ' Raummeter ist eingegeben und soll in Festmeter umgerechnet werden
                  ' Berechnung Efm mR + Verlust abzglich Rinde = Efm oR
                  '  / (100 - Wp) ergibt Efm oR  Faktor bezieht sich auf Festmeter
                  '  mit Rinde
                  sngFaktor = sngFaktorFm * 100 / (100 - WasserGehaltFrisch)
               End If


               ' Berechnung Raummeter mR <-> Raummeter oR
               ' Efm mR <-> Efm oR lut
               If shtIDEhMenge = 6 And shtIDzuEHMenge = 5 Or
               shtIDEhMenge = 5 And shtIDzuEHMenge = 6 Then

                  ' Festmeter ist eingegeben , und soll in Festmeter lutro
                  ' umgerechnet werden
                  ' Berechnung Efm mR + Verlust abzglich Rinde = Efm oR
                  '  / (100 - Wp) ergibt Efm oR  Faktor bezieht sich auf die Festmeter
                  '  ohne Rinde
                  sngFaktor = sngFaktorFm * 100 / (100 - WasserGehaltLutro)
               End If

               'Eingabe Raummeter mR Prognose Frischmasse
               ' gleichgestellt mit Festmeter mR Prognose Frischmasse

               If shtIDEhMenge = 6 And shtIDzuEHMenge = 8 Or
               shtIDEhMenge = 8 And shtIDzuEHMenge = 6 Then

                  ' Berechnung Efm mR + Verlust abzglich Rinde = Efm oR
                  '  / (100 - Wp) ergibt Efm oR  Faktor bezieht sich auf die Festmeter
                  '  der Probe
                  sngFaktor = sngFaktorFm * 100 / (100 - WasserGehaltFrisch)

                  ' Only tree groups 1 and 2 get this extra term; other groups keep the factor
                  ' from the line above. Example: water content 30 gives 5200.5 - 58.8 * 30 =
                  ' 3436.5 for group 1.
                  Select Case shtIDBaGruppe

                     'Nadelholz
                     Case 1

                        'für Fichte nur
                        sngFaktor = sngFaktor * (5200.5 - 58.8 * WasserGehaltFrisch)

                     Case 2

                        'für Kiefer
                        sngFaktor = sngFaktor * (5000.5 - 56.8 * WasserGehaltFrisch)

                  End Select

               End If
            End If

         End If

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.FnGetUmrechFaktor:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrUmr Is Nothing AndAlso Not rdrUmr.IsClosed Then
            rdrUmr.Close()
         End If
         If Not cmdUmr Is Nothing Then
            cmdUmr = Nothing
         End If
         If Not prmPara Is Nothing Then
            prmPara = Nothing
         End If
         If Not rdrUmr Is Nothing Then
            rdrUmr = Nothing
         End If

         ' This is assigned in Finally, so after an error the caller receives 1.0 or the factor
         ' found before the failure. The error is shown but not passed on.
         FnGetUmrechFaktor = sngFaktor
      End Try

   End Function

   ''' <summary>
   ''' Reads the class price for harvest, species, collective, lot, quality and HKS class from
   ''' M5KlPreise. It returns 0 when no row matches or on error; when several rows match, the last
   ''' one read is returned.
   ''' </summary>
   Public Shared Function FnGetM5KlPreis(ByVal AktuellerKey As clsGlobal.stcKeyKollektiv, ByVal shtIDLosNr As Short, ByVal shtIDGuete As Short, ByVal shtHksKlassenID As Short) As Single

      Dim cmdM5KlPreis As OleDb.OleDbCommand
      Dim prmPara As OleDb.OleDbParameter
      Dim rdrM5KlPreis As OleDb.OleDbDataReader = Nothing


      Dim strSQL As String
      Dim sngPreis As Single

      cmdM5KlPreis = New OleDb.OleDbCommand
      prmPara = New OleDb.OleDbParameter

      Try

         ' The parameters below follow this WHERE clause, with IDBa before IDKollektiv.
         strSQL = "SELECT Preis " & _
         "FROM M5KlPreise " & _
         "WHERE IDHieb = ? AND IDBa = ? AND IDKollektiv = ? " & _
         "AND IDLosNr = ? " & _
         " AND IDGuete = ? AND HKSKlID = ? " & _
         " ORDER BY IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, HKSKlID;"


         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
         End If

         'setzt connection
         With cmdM5KlPreis
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         ' IDHieb
         prmPara = cmdM5KlPreis.Parameters.Add("@IDHieb", OleDbType.Integer)
         prmPara.SourceColumn = "IDHieb"
         prmPara.Value = AktuellerKey.IdHieb

         'Baumart
         prmPara = cmdM5KlPreis.Parameters.Add("@IDBa", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDBa"
         prmPara.Value = AktuellerKey.IdBa

         ' ID-Kollektiv
         prmPara = cmdM5KlPreis.Parameters.Add("@IDKollektiv", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDKollektiv"
         prmPara.Value = AktuellerKey.IdKollektiv

         ' ID-LosNr
         prmPara = cmdM5KlPreis.Parameters.Add("@IDLosNr", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDLosNr"
         prmPara.Value = shtIDLosNr

         ' ID-Guete
         prmPara = cmdM5KlPreis.Parameters.Add("@IDGuete", OleDbType.SmallInt)
         prmPara.SourceColumn = "IDGuete"
         prmPara.Value = shtIDGuete

         'HkSKlId
         prmPara = cmdM5KlPreis.Parameters.Add("@HKSKlID", OleDbType.SmallInt)
         prmPara.SourceColumn = "HKSKlID"
         prmPara.Value = shtHksKlassenID

         ' den Datareader mit Daten fllen:
         rdrM5KlPreis = cmdM5KlPreis.ExecuteReader()

         If rdrM5KlPreis.HasRows Then

            While rdrM5KlPreis.Read()

               'alle Positionen des Sortiments einlesen
               If Not rdrM5KlPreis.IsDBNull(0) Then
                  sngPreis = (rdrM5KlPreis.GetFloat(0))
               End If
            End While


         End If


      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.FnGetM5KlPreis:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrM5KlPreis Is Nothing AndAlso Not rdrM5KlPreis.IsClosed Then
            rdrM5KlPreis.Close()
         End If
         If Not rdrM5KlPreis Is Nothing Then
            rdrM5KlPreis = Nothing
         End If
         If Not prmPara Is Nothing Then
            prmPara = Nothing

         End If
         If Not cmdM5KlPreis Is Nothing Then
            cmdM5KlPreis = Nothing
         End If
         FnGetM5KlPreis = sngPreis

      End Try

   End Function

#End Region

#Region "Private Funktionen"

   ''' <summary>Tabelle Def1KlasseHKS wird eingelesen.</summary>
   ''' <param name="arlKlassenHKS">[out] Arraylist fr Aufnahme der Klassen</param>
   Public Shared Sub ReadDef1KlasseHKS(ByRef arlKlassenHKS As ArrayList)

      Dim cmdM3KlasseHKS As OleDb.OleDbCommand
      Dim rdrM3KlasseHKS As OleDb.OleDbDataReader = Nothing
      Dim strSQL As String

      'Handelsklassendefinition
      Dim stcHandelsklasse As clsGlobal.stcHandelsKlassen

      cmdM3KlasseHKS = New OleDb.OleDbCommand

      Try
         ' Negative class IDs are excluded, and entries arrive in ascending IDHKSKl order.
         strSQL = "SELECT IDHKSKl" & ", " & _
                      "HKSKlName" & ", " & _
                      "DmmRinde" & ", " & _
                      "vonDm_cm" & ", " & _
                      "bisDm_cm" & " " & _
                    "FROM Def1KlasseHKS " & _
                    "WHERE IDHKSKl >= 0 " & _
                    "ORDER BY IDHKSKl"

         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
         End If

         'setzt connection
         With cmdM3KlasseHKS
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         ' den Datareader mit Daten fllen:
         rdrM3KlasseHKS = cmdM3KlasseHKS.ExecuteReader()

         ' nur wenn Daten vorhanden sind weiter verarbeiten :

         If rdrM3KlasseHKS.HasRows Then

            'Handelsklassen Struktur mit Daten fllen
            While rdrM3KlasseHKS.Read()

               ' Resetting gives every field its default, so a NULL column leaves 0 or Nothing
               ' instead of the previous row's value.
               stcHandelsklasse = Nothing

               'ID-Klasse
               If Not rdrM3KlasseHKS.IsDBNull(0) Then
                  stcHandelsklasse.IDKlasse = rdrM3KlasseHKS.GetInt16(0)
               End If
               'Bezeichnung
               If Not rdrM3KlasseHKS.IsDBNull(1) Then
                  stcHandelsklasse.KlassenName = rdrM3KlasseHKS.GetString(1)
               End If
               'Durchmesser mit Rinde
               If Not rdrM3KlasseHKS.IsDBNull(2) Then
                  stcHandelsklasse.DmMitRinde = rdrM3KlasseHKS.GetBoolean(2)
               End If
               'Untere Grenze-Klasse
               If Not rdrM3KlasseHKS.IsDBNull(3) Then
                  stcHandelsklasse.vonDm_cm = rdrM3KlasseHKS.GetInt16(3)
               End If
               'Obere Grenze-Klasse
               If Not rdrM3KlasseHKS.IsDBNull(4) Then
                  stcHandelsklasse.bisDm_cm = rdrM3KlasseHKS.GetInt16(4)
               End If

               ' Entries are appended, since the caller's list is not cleared; the list must not
               ' be Nothing.
               arlKlassenHKS.Add(stcHandelsklasse)

               'Strukturzeiger wieder nullen
               stcHandelsklasse = Nothing

            End While

            'Puffer der Liste()kleiner machen
            arlKlassenHKS.TrimToSize()

         End If

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.ReadDef1KlasseHKS:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrM3KlasseHKS Is Nothing AndAlso Not rdrM3KlasseHKS.IsClosed Then
            rdrM3KlasseHKS.Close()
         End If
         If Not rdrM3KlasseHKS Is Nothing Then
            rdrM3KlasseHKS = Nothing
         End If
         If Not cmdM3KlasseHKS Is Nothing Then
            cmdM3KlasseHKS = Nothing
         End If
      End Try

   End Sub

   ''' <summary>Tabelle DefM3KoeffAzopf wird eingelesen.</summary>
   ''' <param name="arrKoeffAzopf">[out] Koeffizienten je Baumart</param>
   Public Shared Sub ReadDefM3KoeffAzopf(ByRef arrKoeffAzopf As clsGlobal.stcKoeffAzopf())

      Dim cmdM3KoeffAzopf As OleDb.OleDbCommand
      Dim rdrM3KoeffAzopf As OleDb.OleDbDataReader = Nothing

      cmdM3KoeffAzopf = Nothing

      Dim strSQL As String
      Dim shtIDBaut As Short
      Dim shtAnzahl As Short

      ' MAX(IdBa) always returns one row. The ReDim to that value gives indexes 0 to the highest
      ' IdBa, and rows are stored at index IdBa, so gaps in the numbering stay at defaults.
      ' Example: five rows with IdBa 1 to 5 give indexes 0 to 5, with index 0 left at
      ' defaults. A negative IdBa raises IndexOutOfRangeException, shows the message
      ' and leaves later rows unread. ReDim without Preserve discards whatever the caller's array
      ' held.
      strSQL = "SELECT MAX(IdBa) AS Anzahl FROM DefM3KoeffAzopf ;"

      Try

         cmdM3KoeffAzopf = New OleDb.OleDbCommand
         ' ---------------------------------------------------------------
         ' DefM3KoeffAzopf-Tabelle auslesen zwecks Array-Dimensionierung
         ' ---------------------------------------------------------------
         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then

            clsGlobal.cnnDbHieb.Open()

         End If
         'setzt connection
         With cmdM3KoeffAzopf
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With


         rdrM3KoeffAzopf = cmdM3KoeffAzopf.ExecuteReader()
         If rdrM3KoeffAzopf.HasRows Then

            rdrM3KoeffAzopf.Read()

            ' Höchste Baumart-ID
            If Not rdrM3KoeffAzopf.IsDBNull(0) Then
               ' CType converts whatever numeric type MAX returns, and it throws above 32767.
               shtAnzahl = CType(rdrM3KoeffAzopf.GetValue(0), Short)
            End If

            rdrM3KoeffAzopf.Close()
            cmdM3KoeffAzopf = Nothing
         End If

         ' Höchste Baumart-ID - wird als Array Dimension verwendet
         ReDim arrKoeffAzopf(shtAnzahl)

         'Jetzt werden alle Koeffizienten der Baumarten in die neue Stuktur
         ' arrKoeffAzopf eingelesen, Index ist die Baumart.
         strSQL = "SELECT *  FROM DefM3KoeffAzopf ORDER BY IdBa;"


         'Instanz des Datenbankkommandos schaffen
         cmdM3KoeffAzopf = New OleDb.OleDbCommand

         ' ----------------------------
         ' Koeffizienten einlesen
         ' ----------------------------

         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then

            clsGlobal.cnnDbHieb.Open()

         End If

         'setzt connection
         With cmdM3KoeffAzopf
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         ' den Datareader mit Daten fllen:
         rdrM3KoeffAzopf = cmdM3KoeffAzopf.ExecuteReader()


         If rdrM3KoeffAzopf.HasRows Then

            Do While rdrM3KoeffAzopf.Read()

               If Not rdrM3KoeffAzopf.IsDBNull(0) Then
                  ' A NULL IdBa keeps the previous row's index, so that row's coefficients
                  ' overwrite the previous species.
                  shtIDBaut = rdrM3KoeffAzopf.GetInt16(0)
               End If
               ' a
               If Not rdrM3KoeffAzopf.IsDBNull(1) Then
                  ' SELECT * is read by position. IdBa, a, b, c and d must be the first five
                  ' columns, and GetFloat needs the coefficients stored as Single.
                  arrKoeffAzopf(shtIDBaut).a = rdrM3KoeffAzopf.GetFloat(1)
               End If
               ' b
               If Not rdrM3KoeffAzopf.IsDBNull(2) Then
                  arrKoeffAzopf(shtIDBaut).b = rdrM3KoeffAzopf.GetFloat(2)
               End If
               ' c
               If Not rdrM3KoeffAzopf.IsDBNull(3) Then
                  arrKoeffAzopf(shtIDBaut).c = rdrM3KoeffAzopf.GetFloat(3)
               End If
               ' d
               If Not rdrM3KoeffAzopf.IsDBNull(4) Then
                  arrKoeffAzopf(shtIDBaut).d = rdrM3KoeffAzopf.GetFloat(4)
               End If

            Loop
         End If

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.ReadDefM3KoeffAzopf:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrM3KoeffAzopf Is Nothing AndAlso Not rdrM3KoeffAzopf.IsClosed Then
            rdrM3KoeffAzopf.Close()
         End If
         If Not rdrM3KoeffAzopf Is Nothing Then
            rdrM3KoeffAzopf = Nothing
         End If
         If Not cmdM3KoeffAzopf Is Nothing Then
            cmdM3KoeffAzopf = Nothing
         End If
      End Try

   End Sub


   ''' <summary>
   ''' Reads the EST diameter classes from DefM6KlasseEST and appends them to the caller's list in
   ''' ascending IDESTKl order, skipping negative IDs.
   ''' </summary>
   Public Shared Sub ReadDefM6KlasseEST(ByRef arlKlassenEST As ArrayList)


      Dim cmdM3KlasseEST As OleDb.OleDbCommand
      Dim rdrM3KlasseEST As OleDb.OleDbDataReader = Nothing
      Dim strSQL As String

      'Handelsklassendefinition
      Dim stcM6Klassen As clsGlobal.stcHandelsKlassen

      cmdM3KlasseEST = New OleDb.OleDbCommand

      Try
         strSQL = "SELECT IDESTKl" & ", " & _
                      "ESTKlName" & ", " & _
                      "BisDm_cmoR" & ", " & _
                      "VonDm_cmoR" & " " & _
                    "FROM DefM6KlasseEST " & _
                    "WHERE IDESTKl >= 0 " & _
                    "ORDER BY IDESTKl"

         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
         End If

         'setzt connection
         With cmdM3KlasseEST
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         ' den Datareader mit Daten fllen:
         rdrM3KlasseEST = cmdM3KlasseEST.ExecuteReader()

         ' nur wenn Daten vorhanden sind weiter verarbeiten :

         If rdrM3KlasseEST.HasRows Then

            'Handelsklassen Struktur mit Daten fllen
            While rdrM3KlasseEST.Read()

               stcM6Klassen = Nothing

               'ID-Klasse
               If Not rdrM3KlasseEST.IsDBNull(0) Then
                  stcM6Klassen.IDKlasse = rdrM3KlasseEST.GetInt16(0)
               End If
               'Bezeichnung
               If Not rdrM3KlasseEST.IsDBNull(1) Then
                  stcM6Klassen.KlassenName = rdrM3KlasseEST.GetString(1)
               End If
               'Obere_Grenze-Klasse
               If Not rdrM3KlasseEST.IsDBNull(2) Then
                  ' The SELECT lists BisDm_cmoR before VonDm_cmoR, so index 2 is the upper bound
                  ' and index 3 the lower bound.
                  stcM6Klassen.bisDm_cm = rdrM3KlasseEST.GetInt16(2)
               End If
               'Untere _Grenze-Klasse
               If Not rdrM3KlasseEST.IsDBNull(3) Then
                  stcM6Klassen.vonDm_cm = rdrM3KlasseEST.GetInt16(3)
               End If
               ' The query reads no bark flag, so every EST class is stored with DmMitRinde False.
               stcM6Klassen.DmMitRinde = False
               arlKlassenEST.Add(stcM6Klassen)

               'Strukturzeiger wieder nullen
               stcM6Klassen = Nothing

            End While

            'Puffer der Liste()kleiner machen
            arlKlassenEST.TrimToSize()

         End If

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.ReadDefM6KlasseEST:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrM3KlasseEST Is Nothing AndAlso Not rdrM3KlasseEST.IsClosed Then
            rdrM3KlasseEST.Close()
         End If
         If Not rdrM3KlasseEST Is Nothing Then
            rdrM3KlasseEST = Nothing
         End If
         If Not cmdM3KlasseEST Is Nothing Then
            cmdM3KlasseEST = Nothing
         End If
      End Try

   End Sub

   ''' <summary>
   ''' Routine lädt Lohntarife mit Gruppen ID Lohn nach ID Lohntarif.
   ''' </summary>
   ''' <param name="htLTW">[out] Hashliste mit Lohntarifen</param>
   Public Shared Sub ReadDef1LohnTarif(ByRef htLTW As Hashtable)


      Dim cmdLTW As OleDb.OleDbCommand
      Dim rdrLTW As OleDb.OleDbDataReader = Nothing
      Dim strSQL As String
      Dim shtIDLTW As Short
      Dim sngLTW As Single

      cmdLTW = New OleDb.OleDbCommand

      Try
         strSQL = "SELECT IDEHLohn, LWert " & _
                  "FROM Def1LohnTarif " & _
                  "ORDER BY IDEHLohn"


         If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
            clsGlobal.cnnDbHieb.Open()
         End If

         'Lohntarif lesen
         'setzt connection
         With cmdLTW
            .Connection = clsGlobal.cnnDbHieb
            .CommandText = strSQL
         End With

         ' den Datareader mit Daten fllen:
         rdrLTW = cmdLTW.ExecuteReader()


         ' nur wenn Daten vorhanden sind weiter verarbeiten :
         If rdrLTW.HasRows Then

            ' Keys are boxed Short values, so lookups must use a Short key; an Integer with the
            ' same value does not match. The hashtable is not cleared first, and Hashtable.Add
            ' throws on a duplicate key, which ends the read with a message and leaves later rows
            ' out. A NULL IDEHLohn repeats the previous row's key and so raises that duplicate. A
            ' NULL LWert repeats the previous wage value.
            While rdrLTW.Read()

               'Werte aus Zeile lesen:
               If Not rdrLTW.IsDBNull(0) Then
                  shtIDLTW = rdrLTW.GetInt16(0)
               End If
               If Not rdrLTW.IsDBNull(1) Then
                  sngLTW = rdrLTW.GetFloat(1)
               End If

               'Eintrag Hashtable
               htLTW.Add(shtIDLTW, sngLTW)

            End While

         End If


      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.ReadDef1LohnTarif:" & ex.Message()
         MsgBox(ErrMessage)

      Finally
         If Not rdrLTW Is Nothing AndAlso Not rdrLTW.IsClosed Then
            rdrLTW.Close()
         End If
         If Not rdrLTW Is Nothing Then
            rdrLTW = Nothing
         End If
         If Not cmdLTW Is Nothing Then
            cmdLTW = Nothing
         End If
      End Try


   End Sub


   ''' <summary>
   ''' Groups the cut pieces of each model tree of one harvest into per-tree records and passes them
   ''' to InsertM6Modellbaum. An exception while reading ends the run with a message before anything
   ''' is passed on.
   ''' </summary>
   Public Shared Sub InsertM6BaumSortenDaten(ByVal intIDHieb As Int32)

      Dim cmdM3Baum As OleDb.OleDbCommand
      Dim prmPara As OleDb.OleDbParameter
      Dim rdrM3Baum As OleDb.OleDbDataReader = Nothing

      cmdM3Baum = New OleDb.OleDbCommand
      prmPara = New OleDb.OleDbParameter

      Dim strSQL As String
      Dim arlM6ModellBaum As ArrayList
      Dim stcM6Modellbaum As clsGlobal.stcM6ModellBaum
      Dim shtOldBaumnr As Short
      Dim shtOldIDBa As Short
      Dim bolXstueckAbgeschnitteneXHolz As Boolean
      Dim bolXstueckAlleKriterienErfuellt As Boolean
      Dim bolXstueckAbgelaengt As Boolean
      Dim bolXstueckVermessen As Boolean
      Dim shtIDLaenge_BaumfallOderKran As Short
      Dim shtAnzStamm As Short
      Dim shtAnzStueck As Short
      Dim shtIDBaut As Short
      Dim shtKollektivID As Short
      Dim shtBaumNr As Short
      Dim shtIDStueck As Short
      Dim shtIDSortimentEH As Short
      Dim sngBaumBHD As Single
      Dim sngBaumEH As Single
      Dim shtAnzahlZ As Short

      Dim shtIDLosnr As Short

      Dim sngSortVol_mitNvD_EfmoR As Single
      Dim sngSortVol_ohneNvD_EfmmR As Single
      Dim sngVolDerb_EfmoR As Single
      Dim sngVolVorrat_Vfm As Single
      Dim sngVolAzopf_EfmoR As Single
      Dim sngVolBaum_EfmmR As Single

      Try

         ' The grouping below depends on this ORDER BY, which makes the pieces of one tree arrive
         ' one after another.
         strSQL = "SELECT  M3Modellbaum.IDBa, M3Modellbaum.IDKollektiv, " & _
             " M4Schnittstueck.BaumNr, " & _
             " M4Schnittstueck.Id AS IdStueck,  " & _
             " M3Modellbaum.M2_Anzahl, " & _
             " M4Schnittstueck.HksSorteID,  " & _
             " M3Modellbaum.M2_VolVorrat_Vfm,  " & _
             " M3Modellbaum.M2_VolDerb_EfmoR, " & _
             " M3Modellbaum.M3_VolAzopf_EfmoR, " & _
             " M3Modellbaum.M2_VolBaum_EfmmR, " & _
             " M4Schnittstueck.Vol_EfmmR AS SortVol_EfmmR, " & _
             " M4Schnittstueck.Vol_EfmoR AS SortVol_EfmoR, " & _
             " M4Schnittstueck.Kurzholz, " & _
             " M4Schnittstueck.LosEntrindet, " & _
             " M4Schnittstueck.LosAbgelaengt, " & _
             " M4Schnittstueck.LosVermessen, " & _
             " M4Schnittstueck.Lage, " & _
             " M4Schnittstueck.AnzahlStueck, " & _
             " M4Schnittstueck.LosNr, " & _
             " M4Schnittstueck.BaumBHD, " & _
             " M4Schnittstueck.HKSKlasse, " & _
             " M4Schnittstueck.AnzahlStueckLang " & _
             " FROM M3Modellbaum   " & _
             " INNER JOIN M4Schnittstueck  " & _
             " ON (M3Modellbaum.Id = M4Schnittstueck.BaumNr) " & _
             " AND (M3Modellbaum.IDKollektiv = M4Schnittstueck.IDKollektiv) " & _
             " AND (M3Modellbaum.IDBa = M4Schnittstueck.IDBa) " & _
             " AND (M3Modellbaum.IDHieb = M4Schnittstueck.IDHieb) " & _
             " WHERE ((M3Modellbaum.IDHieb) = ? ) " & _
             " ORDER BY M3Modellbaum.IDHieb, M3Modellbaum.IDBa, M3Modellbaum.IDKollektiv, " & _
             " M4Schnittstueck.BaumNr, M4Schnittstueck.Id;  "

         If clsGlobal.cnnDbWork.State = ConnectionState.Closed Then
            clsGlobal.cnnDbWork.Open()
         End If

         'setzt connection
         With cmdM3Baum
            .Connection = clsGlobal.cnnDbWork
            .CommandText = strSQL
         End With

         ' IDHieb
         prmPara = cmdM3Baum.Parameters.Add("@IDHieb", OleDbType.Integer)
         prmPara.SourceColumn = "IDHieb"
         prmPara.Value = intIDHieb


         ' den Datareader mit Daten fllen:
         rdrM3Baum = cmdM3Baum.ExecuteReader()

         shtOldBaumnr = -1
         shtOldIDBa = -1
         arlM6ModellBaum = New ArrayList


         ' Baum einlesen
         If rdrM3Baum.HasRows Then

            ' Each column is copied only when it is not NULL, and the variables live outside the
            ' loop. A NULL therefore keeps the value from the previous row, which may belong to
            ' another tree.
            While rdrM3Baum.Read()

               ' IdBaumart
               If Not rdrM3Baum.IsDBNull(0) Then
                  shtIDBaut = rdrM3Baum.GetInt16(0)
               End If
               ' KollektivId
               If Not rdrM3Baum.IsDBNull(1) Then
                  shtKollektivID = rdrM3Baum.GetInt16(1)
               End If
               ' Baumnummer
               If Not rdrM3Baum.IsDBNull(2) Then
                  shtBaumNr = rdrM3Baum.GetInt16(2)
               End If
               ' IdStueck
               If Not rdrM3Baum.IsDBNull(3) Then
                  shtIDStueck = rdrM3Baum.GetInt16(3)
               End If
               ' Anzahl Stamm /ha
               If Not rdrM3Baum.IsDBNull(4) Then
                  ' M2_Anzahl is read as Int32 and narrowed. A value above 32767 throws
                  ' OverflowException, and the whole run ends in the catch without inserting any
                  ' tree.
                  shtAnzStamm = CShort(rdrM3Baum.GetInt32(4))
               End If
               ' Sorten Id
               If Not rdrM3Baum.IsDBNull(5) Then
                  shtIDSortimentEH = rdrM3Baum.GetInt16(5)
               End If
               ' Volumen Vorrat Vfm
               If Not rdrM3Baum.IsDBNull(6) Then
                  sngVolVorrat_Vfm = rdrM3Baum.GetFloat(6)
               End If

               ' VolDerb EfmoR
               If Not rdrM3Baum.IsDBNull(7) Then
                  sngVolDerb_EfmoR = rdrM3Baum.GetFloat(7)
               End If

               ' M3_VolAzopf_EfmoR
               If Not rdrM3Baum.IsDBNull(8) Then
                  sngVolAzopf_EfmoR = rdrM3Baum.GetFloat(8)
               End If

               ' VolBaum EfmmR
               If Not rdrM3Baum.IsDBNull(9) Then
                  sngVolBaum_EfmmR = rdrM3Baum.GetFloat(9)
               End If

               ' Volumen Sorte EfmmR
               If Not rdrM3Baum.IsDBNull(10) Then
                  sngSortVol_ohneNvD_EfmmR = rdrM3Baum.GetFloat(10)
               End If

               ' Volumen Sorte EfmoR
               If Not rdrM3Baum.IsDBNull(11) Then
                  sngSortVol_mitNvD_EfmoR = rdrM3Baum.GetFloat(11)
               End If

               ' Kurzholz
               If Not rdrM3Baum.IsDBNull(12) Then
                  bolXstueckAbgeschnitteneXHolz = rdrM3Baum.GetBoolean(12)
               End If
               ' LosEntrindet
               If Not rdrM3Baum.IsDBNull(13) Then
                  bolXstueckAlleKriterienErfuellt = rdrM3Baum.GetBoolean(13)
               End If

               ' losAbgelaengt
               If Not rdrM3Baum.IsDBNull(14) Then
                  bolXstueckAbgelaengt = rdrM3Baum.GetBoolean(14)
               End If

               ' LosVermessen
               If Not rdrM3Baum.IsDBNull(15) Then
                  bolXstueckVermessen = rdrM3Baum.GetBoolean(15)
               End If

               ' Lage
               If Not rdrM3Baum.IsDBNull(16) Then
                  shtIDLaenge_BaumfallOderKran = rdrM3Baum.GetInt16(16)
               End If

               ' Anzahl Stenme
               If Not rdrM3Baum.IsDBNull(17) Then
                  shtAnzStueck = rdrM3Baum.GetInt16(17)
               End If

               ' IDLosnr
               If Not rdrM3Baum.IsDBNull(18) Then
                  shtIDLosnr = rdrM3Baum.GetInt16(18)
               End If

               ' BaumBHD
               If Not rdrM3Baum.IsDBNull(19) Then
                  sngBaumBHD = rdrM3Baum.GetFloat(19)
               End If

               ' BaumHKSKlasse
               If Not rdrM3Baum.IsDBNull(20) Then
                  ' The HKS class is read as Int16 and kept in a Single, and HksKlasse receives
                  ' that value.
                  sngBaumEH = rdrM3Baum.GetInt16(20)
               End If

               ' AnzahlStueckLang
               If Not rdrM3Baum.IsDBNull(21) Then
                  shtAnzahlZ = rdrM3Baum.GetInt16(21)
               End If


               'Neuer Baum wenn IDBaumart oder Baumnummer sich ndert :
               If shtBaumNr <> shtOldBaumnr Or _
                       shtIDBaut <> shtOldIDBa And shtBaumNr = shtOldBaumnr Then

                  ' This block runs when BaumNr changes, or when IDBa changes under the same
                  ' BaumNr, because And binds tighter than Or. A change of IDKollektiv alone
                  ' starts no new tree. The previous tree is added only if its BaumNr is above 0.
                  ' The -1 start value therefore adds nothing on the first row, and a tree
                  ' numbered 0 is replaced without being added unless it is the last one.
                  If shtOldBaumnr > 0 Then
                     'Baum in Liste einfgen
                     M6BaumInListe(stcM6Modellbaum, arlM6ModellBaum)
                  End If

                  'Neuen Baum aufbauen:
                  stcM6Modellbaum = Nothing
                  stcM6Modellbaum.IdHieb = intIDHieb
                  stcM6Modellbaum.BaumNr = shtBaumNr
                  stcM6Modellbaum.IdBA = shtIDBaut
                  stcM6Modellbaum.IdKollektiv = shtKollektivID
                  stcM6Modellbaum.BaumAnzahl = shtAnzStamm
                  ' Tree-level values come from the tree's first piece row and are scaled by the
                  ' number of stems. Example: M2_Anzahl 120 and M2_VolDerb_EfmoR 0.85 give 102.
                  stcM6Modellbaum.SumVolVorrat_Vfm = (shtAnzStamm) * (sngVolVorrat_Vfm)
                  stcM6Modellbaum.SumVolDerb_EfmoR = (shtAnzStamm) * (sngVolDerb_EfmoR)
                  stcM6Modellbaum.SumVolAzopf_EfmoR = shtAnzStamm * sngVolAzopf_EfmoR
                  stcM6Modellbaum.SumVolBaum_EfmmR = (shtAnzStamm) * (sngVolBaum_EfmmR)
                  stcM6Modellbaum.BaumBHD = sngBaumBHD                                          ' Info Dicke Baum BHD
                  stcM6Modellbaum.HksKlasse = sngBaumEH                                         ' HKS-Klasse


               End If

               stcM6Modellbaum.SortVol_mitNvD_EfmoR = stcM6Modellbaum.SortVol_mitNvD_EfmoR + (sngSortVol_mitNvD_EfmoR * shtAnzStueck)  ' Hier Vol+Rinde und Verlust Prod
               ' This is reset for every piece, so after the loop XHolzLang reflects only the
               ' tree's last piece: it is True only if that piece has LosNr -1.
               stcM6Modellbaum.XHolzLang = False

               ' Only pieces with a positive LosNr enter the two ohneNvD sums.
               ' SortVol_ohneNvD_EfmoR takes the same piece volume, column 11, that
               ' SortVol_mitNvD_EfmoR sums for every piece. All of these are still per single
               ' tree.
               If shtIDLosnr > 0 Then
                  stcM6Modellbaum.SortVol_ohneNvD_EfmmR = stcM6Modellbaum.SortVol_ohneNvD_EfmmR + (sngSortVol_ohneNvD_EfmmR * shtAnzStueck) ' Hier Vol+Rinde
                  stcM6Modellbaum.SortVol_ohneNvD_EfmoR = stcM6Modellbaum.SortVol_ohneNvD_EfmoR + (sngSortVol_mitNvD_EfmoR * shtAnzStueck) ' Hier Vol+Rinde und Verlust Prod

               ElseIf shtIDLosnr < 0 Then
                  If shtIDLosnr = -1 Then
                     stcM6Modellbaum.XHolzLang = True
                  End If
               End If 'Info Extraholz nur bei Beilngung
               ' Einzelstammauswertung
               Select Case shtIDSortimentEH
                  ' Counts are per single tree and are scaled later. Sort 3 and any other ID add
                  ' to no count, and CType to Short throws above 32767.
                  Case 1 ' STH
                     stcM6Modellbaum.KSV_StueckzahlSTH = CType(stcM6Modellbaum.KSV_StueckzahlSTH + shtAnzStueck, Short) ' Stckzahl STH
                  Case 2 ' Kran abgelngt
                     ' A crane piece counts as cut to length when either flag is set; only pieces
                     ' with both flags False count as unmeasured.
                     If bolXstueckAbgelaengt Or bolXstueckVermessen Then 'STH
                        stcM6Modellbaum.KSV_StueckzahlKranAbgelaengt = CType(stcM6Modellbaum.KSV_StueckzahlKranAbgelaengt + shtAnzStueck, Short) 'Kranstckzahl abgelngt
                     Else
                        stcM6Modellbaum.KSV_StueckzahlKranUnvermessen = CType(stcM6Modellbaum.KSV_StueckzahlKranUnvermessen + shtAnzStueck, Short) ' Kran unvermessen
                     End If
                  Case 3 ' Baumfall unvermessen
               End Select

               shtOldBaumnr = shtBaumNr
               shtOldIDBa = shtIDBaut

            End While

            'Letzten Baum in Liste bertragen:
            M6BaumInListe(stcM6Modellbaum, arlM6ModellBaum)

            'Array trimmen
            arlM6ModellBaum.TrimToSize()

         End If

         ' The reader is closed here, not only in Finally, so no reader is open on cnnDbWork while
         ' InsertM6Modellbaum runs. If the query returned no rows, the list passed on is empty.
         If Not rdrM3Baum.IsClosed Then
            rdrM3Baum.Close()
         End If

         'Modellbume einfgen:-------------------------------------------------------------
         ' Szenario mit Verlustzurechnung
         InsertM6Modellbaum(arlM6ModellBaum)

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.InsertM6BaumSortenDaten:" & ex.Message()
         MsgBox(ErrMessage)
      Finally
         If Not rdrM3Baum Is Nothing AndAlso Not rdrM3Baum.IsClosed Then
            rdrM3Baum.Close()
         End If
         If Not rdrM3Baum Is Nothing Then
            rdrM3Baum = Nothing
         End If

         If Not cmdM3Baum Is Nothing Then
            cmdM3Baum = Nothing
         End If
      End Try
   End Sub


   ''' <summary>Fügt Baumdaten zu Array hinzu.</summary>
   ''' <param name="oM6ModellBaum">[in, out] Baumdaten</param>
   ''' <param name="arlM6ModellBaum">[in, out] Array (Liste) zum Einfgen des Baumes</param>
   Private Shared Sub M6BaumInListe(ByRef oM6ModellBaum As clsGlobal.stcM6ModellBaum, ByRef arlM6ModellBaum As ArrayList)

      Try

         'Summenfelder werden mit Anzahl multipliziert sodass Summe
         'der jeweiligen Felder gebildet und beim spteren Export der richtige
         'Summenwert vorhanden ist. (Optimierung Modell).
         'Deshalb Aufsummierung bei Sortenwhrend Daten eintragen
         'funktioniert nicht.

         oM6ModellBaum.SortVol_ohneNvD_EfmoR = oM6ModellBaum.SortVol_ohneNvD_EfmoR * oM6ModellBaum.BaumAnzahl
         ' The piece sums were built for a single tree. They are scaled by BaumAnzahl here, once
         ' per tree, so this routine must not run twice for the same record. The Sum fields were
         ' already multiplied when the tree was started. Example: 2 pieces of 0.4 give 0.8, and
         ' BaumAnzahl 120 turns that into 96.
         oM6ModellBaum.SortVol_ohneNvD_EfmmR = oM6ModellBaum.SortVol_ohneNvD_EfmmR * oM6ModellBaum.BaumAnzahl
         oM6ModellBaum.SortVol_mitNvD_EfmoR = oM6ModellBaum.SortVol_mitNvD_EfmoR * oM6ModellBaum.BaumAnzahl

         ' CType to Short throws OverflowException above 32767, for example 3 pieces times 12000
         ' trees = 36000. The catch below then shows the message and passes the exception on, so
         ' the caller ends the run before anything is inserted.
         oM6ModellBaum.KSV_StueckzahlSTH = CType(oM6ModellBaum.KSV_StueckzahlSTH * oM6ModellBaum.BaumAnzahl, Short)
         oM6ModellBaum.KSV_StueckzahlKranAbgelaengt = CType(oM6ModellBaum.KSV_StueckzahlKranAbgelaengt * oM6ModellBaum.BaumAnzahl, Short)
         oM6ModellBaum.KSV_StueckzahlKranUnvermessen = CType(oM6ModellBaum.KSV_StueckzahlKranUnvermessen * oM6ModellBaum.BaumAnzahl, Short)

         ' IdLaenge_BaumfallOderKran
         If (oM6ModellBaum.KSV_StueckzahlSTH + oM6ModellBaum.KSV_StueckzahlKranAbgelaengt + oM6ModellBaum.KSV_StueckzahlKranUnvermessen) > 0 Then
            ' Any counted piece of sort 1 or 2 gives 2. Only when no piece was counted does a
            ' positive SortVol_ohneNvD_EfmmR give 1; otherwise the value is 0.
            oM6ModellBaum.IdLaenge_BaumfallOderKran = 2   ' das ist Kran
         Else
            If oM6ModellBaum.SortVol_ohneNvD_EfmmR > 0 Then
               oM6ModellBaum.IdLaenge_BaumfallOderKran = 1     ' das ist STH
            Else
               oM6ModellBaum.IdLaenge_BaumfallOderKran = 0     ' das Variente ist unbestimmt
            End If
         End If
         arlM6ModellBaum.Add(oM6ModellBaum)
         oM6ModellBaum = Nothing

      Catch ex As Exception
         Dim ErrMessage As String = "Fehler Routine clsDbEPA.M6BaumInListe:" & ex.Message()
         MsgBox(ErrMessage)
         Throw
      End Try

   End Sub


#End Region

End Class
