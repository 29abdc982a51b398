Imports System.Data.OleDb

''' <summary>
''' Moves forestry survey data between the main database on DBConnection1 and a local work database
''' on UserDBConnection1, and checks lot definitions before they are processed. Every query result
''' passes through the shared DataSet dsBELDETEC under a fixed table name. Most methods clear their
''' table before or after use, so the next call starts empty. Results reach callers mostly through
''' public module fields rather than return values: ini values, origin and region settings, Waldort
''' labels and the writestr error list. The order of calls therefore decides which values are
''' current. The module-wide reader, sqlCommand and strsql are reassigned by nearly every method, so
''' a reader opened on a connection must be closed before the next command runs on that connection.
''' </summary>
Module Lib_BELDETEC

    'Datasets
    Private daWaldort As OleDbDataAdapter
    ''' <summary>
    ''' Scratch DataSet used by every method, each under its own table name. A table exists only
    ''' after the first Fill into that name, which is why several methods check Tables.Contains
    ''' before clearing. Fill appends to an existing table, so a table that is not cleared keeps the
    ''' rows of the previous call.
    ''' </summary>
    Public dsBELDETEC As New DataSet

    'neue Start-Variablen
    Public blnstamm As Boolean

    ''' <summary>
    ''' Set by seekstandard to "ID " plus the first column, followed by " Status " plus the second
    ''' column when that is not null. It is an empty string when the query returns no rows.
    ''' </summary>
    Public strstandard As String

    'beldetec
    Public strKluppDatei As String

    'ini 
    Public strINIADRID As String
    Public strINIFLDEF As String
    Public strINIjahr As String
    Public strINIBPNR As String
    ''' <summary>
    ''' Empty string when IROMINFOID is null in the ini row, otherwise its value converted to text.
    ''' </summary>
    Public strINIIROMINFO As String

    'beldetec Import
    Public strwhere As String
    ''' <summary>
    ''' strpbIDFStaat and intpbIDFBL are set by readFAHerkunft, which uses "D" and 0 when the office
    ''' row has nulls. readForstamt copies them into strpbIDWStaat and intpbIDWBL when its own row
    ''' leaves the state or IDBL empty. readForstamt also uses them to pick the country defaults.
    ''' </summary>
    Public strpbIDFStaat As String
    Public strpbIDWStaat As String
    Public strseek As String
    ' Einschlagüberwachung
    Public singEinKZ As Single
    'ELDAT-Export
    Public writestr As String
    ''' <summary>
    ''' Messages collected for the single lot currently being checked in proofLos. It is reset per
    ''' lot and appended to writestr only when it is not empty.
    ''' </summary>
    Public strba As String
    'Zuordnung zum Hieb für Flurstück
    Public intpbHieb As Integer
    Public intpbBA As Integer
    ''' <summary>
    ''' Set by readFAHerkunft from Def1Forstamt (0 when null) and by readForstamt from IniM1Forstamt
    ''' before it calls readFAHerkunft.
    ''' </summary>
    Public intpbIDFHerkunft As Integer
    Public intpbIDFBL As Integer
    ''' <summary>
    ''' Set by readForstamt from the IDBL of its settings row, falling back to intpbIDFBL when that
    ''' column is null.
    ''' </summary>
    Public intpbIDWBL As Integer

    'ms
    Public blnDatei As Boolean
    Public blnOffeneKlupp As Boolean
    Public blnkeinSatz As Boolean
    Public blnsave As Boolean
    Public blncellupd As Boolean
    Public blnlist As Boolean
    Public blnAusbl As Boolean

    'Waldorte
    Public strlKreis As String
    Public strlRevier As String
    Public strlDistrikt As String
    Public strlAbt As String
    Public strlUabt As String
    Public strlBestand As String
    Public strlAind As String
    Public strkKreis As String
    Public strkRevier As String
    Public strkDistrikt As String
    Public strkAbt As String
    Public strkUabt As String
    Public strkBestand As String
    Public strkAind As String
    Public strDelDate As String

    ''' <summary>
    ''' Set by readForstamt from WestOst, and "West" when that column is null.
    ''' </summary>
    Public strRegion As String
    ''' <summary>
    ''' Set by readForstamt from FwjBeginn as text, and "1" when the column is null.
    ''' </summary>
    Public strFWJM As String

    ''' <summary>
    ''' Prefix labels set by readForstamt. Each strl field comes from a name column and each strk
    ''' field from its Abk column, and both become an empty string when the column is null.
    ''' </summary>
    Public strlFA As String
    Public strkFA As String
    Public strlFB As String
    Public strkFB As String
    Public strlBK As String
    Public strkBK As String
    Public strlUFL As String
    Public strkUFL As String
    Public strlBehandlg As String
    Public strkBehandlg As String

    ''' <summary>
    ''' Returns True and shows a critical message when active rows of Vor4Sortimente have WZSortKZ =
    ''' 1 and WZKombiSatzID = 0; the message treats these as WZ assortments without a partner
    ''' assortment. Only the count is reported; the rows are discarded in Finally, so callers get
    ''' nothing but the flag.
    ''' </summary>
    Public Function seekWZoPa() As Boolean
        Dim daKluppd As OleDbDataAdapter
        seekWZoPa = False
        Try
            'Datenbank wieder verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = " SELECT Vor4Sortimente.INAKT, Vor4Sortimente.WZSortKZ, Vor4Sortimente.BaID, " & _
                     "Vor4Sortimente.WZUsed, Vor4Sortimente.IDSortiment, Vor4Sortimente.WZKombiSatzID " & _
                     "FROM Vor4Sortimente " & _
                     "WHERE ((Vor4Sortimente.INAKT= " & intFalse & ") " & _
                     "AND (Vor4Sortimente.WZSortKZ= 1 ) AND (Vor4Sortimente.WZKombiSatzID=0))"
            daKluppd = New OleDbDataAdapter(strsql, DBConnection1)
            daKluppd.Fill(dsBELDETEC, "SortWZoPA")

            ' One matching row is enough to return True. For three rows the message starts with
            ' "Es gibt insgesamt 3 WZ-Sortiment(e)".
            If dsBELDETEC.Tables("SortWZoPA").Rows.Count > 0 Then
                seekWZoPa = True
                strmessage = " Es gibt insgesamt " & dsBELDETEC.Tables("SortWZoPA").Rows.Count.ToString & _
                    " WZ-Sortiment(e) für das/die kein Partner-Sortiment angelegt wurde." & vbCrLf & _
                    " Kluppen-Datenbestände für Werteziffer-Sortimente können somit nicht verarbeitet werden!"
                MsgBox(strmessage, MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Clearing here keeps the next call's Fill from adding its rows to the ones left over
            ' from this call.
            dsBELDETEC.Tables("SortWZoPA").Clear()
        End Try
    End Function


    ''' <summary>
    ''' Works like seekWZoPa, but it reports active WZ assortments for which no price exists.
    ''' </summary>
    Public Function seekWZPreis() As Boolean
        Dim daKluppd As OleDbDataAdapter
        seekWZPreis = False
        Try
            'Datenbank wieder verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' The LEFT JOIN keeps every assortment, and the Is Null test on Vor5Holzpreise.IDPreis
            ' then keeps only those with no price row at all. An assortment with one or more
            ' prices drops out, while one without prices appears once.
            strsql = "SELECT Vor4Sortimente.IDSortiment, Vor4Sortimente.WZSortKZ, Vor4Sortimente.INAKT, " & _
                     "Vor5Holzpreise.IDPreis FROM Vor4Sortimente  LEFT JOIN Vor5Holzpreise " & _
                     "ON Vor4Sortimente.IDSortiment = Vor5Holzpreise.IDSortiment WHERE ((Vor4Sortimente.WZSortKZ= " & intTrue & ") AND " & _
                     "(Vor4Sortimente.INAKT= " & intFalse & ") AND (Vor5Holzpreise.IDPreis Is Null))"
            daKluppd = New OleDbDataAdapter(strsql, DBConnection1)
            daKluppd.Fill(dsBELDETEC, "SortWZPreis")

            If dsBELDETEC.Tables("SortWZPreis").Rows.Count > 0 Then
                seekWZPreis = True
                strmessage = "     Es gibt insgesamt " & dsBELDETEC.Tables("SortWZPreis").Rows.Count.ToString & _
                    " WZ-Sortiment(e) für das/die kein Preis angelegt wurde." & vbCrLf & _
                    " Kluppen-Datenbestände für Werteziffer-Sortimente können somit nicht verarbeitet werden!"
                MsgBox(strmessage, MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dsBELDETEC.Tables("SortWZPreis").Clear()
        End Try
    End Function
    ''' <summary>
    ''' Runs the caller's query and looks only at the first row: column 0 becomes the ID and column
    ''' 1 the optional status. For a first row (7, "offen") strstandard becomes "ID 7 Status offen".
    ''' With a null second column it is "ID 7".
    ''' </summary>
    Public Function seekstandard(ByVal strsql As String) As Boolean
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            ' sqlCommand and reader are module-wide, so this reader must be closed (done in
            ' Finally) before any other method runs a reader on DBConnection1.
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader

            If reader.HasRows = True Then
                reader.Read()
                strstandard = "ID " & reader.GetValue(0)
                If Not IsDBNull(reader.GetValue(1)) Then
                    strstandard = strstandard & " Status " & reader.GetValue(1)
                End If
                seekstandard = True
            Else
                seekstandard = False
                strstandard = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Closing in Finally releases the connection for the next reader, even when reading
            ' the row threw.
            reader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Loads the bundling-project settings into the strINI fields. Only the first row counts when
    ''' the table holds several. With none, the user is told to create the data and the fields keep
    ''' their previous values.
    ''' </summary>
    Public Function readini() As Boolean
        Dim daIDefault As OleDbDataAdapter


        readini = False
        Try
            'Datenbank wieder verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = "SELECT IDAdr, IDDEFAULT, Jahr, BPNr, Bemerkung, IROMINFOID FROM IniM0Buendelungsprojekt"
            daIDefault = New OleDbDataAdapter(strsql, DBConnection1)
            daIDefault.Fill(dsBELDETEC, "IniBP")

            If dsBELDETEC.Tables("IniBP").Rows.Count = 0 Then
                strmessage = " Es wurden noch keine Initialisierungsdaten für das Bündelungsprojekt angelegt. " & _
                             "Bitte legen Sie diese Daten unter Verwaltung - Initialisierung an."
                MsgBox(strmessage, MsgBoxStyle.Critical)
                Exit Function
            Else
                ' Jahr, IDAdr, IDDEFAULT and BPNr have to be non-null, because CType to String
                ' throws on DBNull. The Catch then shows the message, and fields after the failing
                ' one stay unchanged. Only IROMINFOID is tested for null.
                strINIjahr = CType(dsBELDETEC.Tables("IniBP").Rows(0)("Jahr"), String)
                strINIADRID = CType(dsBELDETEC.Tables("IniBP").Rows(0)("IDAdr"), String)
                strINIFLDEF = CType(dsBELDETEC.Tables("IniBP").Rows(0)("IDDEFAULT"), String)
                strINIBPNR = CType(dsBELDETEC.Tables("IniBP").Rows(0)("BPNr"), String)
                'HINWEIS-ID BELDETEC
                If dsBELDETEC.Tables("IniBP").Rows(0)("IROMINFOID") Is DBNull.Value Then
                    strINIIROMINFO = ""
                Else
                    strINIIROMINFO = CType(dsBELDETEC.Tables("IniBP").Rows(0)("IROMINFOID"), String)
                End If


            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Finally also runs on the Exit Function path, so IniBP is emptied in every case.
            dsBELDETEC.Tables("IniBP").Clear()
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row of the caller's query as Integer, or 0 when no
    ''' rows come back. If CInt cannot convert the value, the Catch shows the message and the
    ''' function returns its default of 0.
    ''' </summary>
    Public Function readstandard(ByVal strsql As String) As Integer
        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader

            If reader.HasRows = True Then
                reader.Read()
                readstandard = CInt(reader.GetValue(0))

            Else
                readstandard = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            reader.Close()
        End Try
    End Function

    'Prüfen ob Indexeintrag vorhanden, wenn ja Datensatz zurück -----
    Public Function seekhieb(ByVal strseek As String) As Integer
        ' strseek is a ready WHERE condition that is pasted inside parentheses. The result is
        ' IDHieb of the first row in ascending Jahr, IDHerkunft, IDFBNummer, Hieb, Variante order.
        ' For example, "IDHerkunft = 12" yields the hieb with the lowest year, then the lowest
        ' parcel number, hieb and variant.
        Dim datemp As OleDbDataAdapter
        ' -1 means no match or a failed query, which keeps it apart from any real IDHieb.
        seekhieb = -1
        Try
            'Datenbank verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = "SELECT Jahr, IDHerkunft, IDFBNummer, Hieb, Variante, IDHieb  FROM M1HiebID" & _
                     " WHERE(" & strseek & ") ORDER BY Jahr, IDHerkunft, IDFBNummer,  Hieb, Variante "

            datemp = New OleDbDataAdapter(strsql, DBConnection1)

            datemp.Fill(dsBELDETEC, "M1HiebSeek")

            If dsBELDETEC.Tables("M1HiebSeek").Rows.Count > 0 Then
                seekhieb = CInt((dsBELDETEC.Tables("M1HiebSeek").Rows(0)("IDHieb")))
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dsBELDETEC.Tables("M1HiebSeek").Clear()
        End Try
        strseek = vbNullString
    End Function

    'Status im Mobiprojekt einspielen
    Public Function writeaufnahme(ByVal intadr As Integer, ByVal intflurst As Integer, Optional ByVal inthieb As Integer = 0, _
                                  Optional ByVal intMP As Integer = 0) As Boolean
        ' Rebuilds the local work tables Flurstueck, FlurstueckTA and FlurstueckBA for one parcel
        ' (intadr, intflurst). Each local table is emptied in the database, rebuilt in the DataSet
        ' from the main database, and written back with its adapter's Update. A nonzero inthieb
        ' selects that hieb instead of the newest one for the ini year, and a nonzero intMP limits
        ' the status lookup to that project. The function returns False after any exception, once
        ' unsaved in-memory changes have been rejected.
        Dim daFlurst, daFlurstBA, daFlurstTA As OleDbDataAdapter
        Dim cdFlurst, cdFlurstBA, cdFlurstTA As OleDbCommandBuilder
        Dim inti As Integer
        Dim rowFlurst As DataRow
        ' Key for Rows.Find on FlurstueckBA in the order IDADR, IDFlurst, IDBa. The order must
        ' match the primary key columns that AddWithKey reads from the local table.
        Dim objFlurstBA(2) As Object
        ' True while the current FlurstueckBA row was newly created rather than found, so it is
        ' added to the table exactly once.
        Dim blnaddba As Boolean

        inti = 0

        writeaufnahme = True
        Try
            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If

            ' Removes in-memory rows from an earlier parcel. The tables exist only after a
            ' previous Fill, hence the Contains checks.
            If dsBELDETEC.Tables.Contains("Flurstueck") Then
                dsBELDETEC.Tables("Flurstueck").Clear()
            End If
            If dsBELDETEC.Tables.Contains("FlurstueckBA") Then
                dsBELDETEC.Tables("FlurstueckBA").Clear()
            End If
            If dsBELDETEC.Tables.Contains("FlurstueckTA") Then
                dsBELDETEC.Tables("FlurstueckTA").Clear()
            End If

            ' strDelete is placed before FROM to form a delete statement. Emptying the local table
            ' first means Update later inserts only the rows built in this call.
            strsql = strDelete & " FROM Flurstueck "
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()

            strsql = "SELECT IDADR, IDFlurst, IDMobiPro, IDHB, IDBP, Status, WOKZ, IDStaat, Kreis, Revier, " & _
                "Distrikt, Abteilung, Unterabt, Bestand, Altersindex, KoOrdrechts, KoOrdlinks, KarteNr, " & _
                "TOP25, ZustFBH, ZustFBG, Aufdat, Bearbeiter, Betrstatus, Betrdauer, WBName, WBVorname, Ort, " & _
                "Flaeche, FlaecheWald, Schutzgebiet, Waldfunktion, Befahrbarkeit, Hangneigung, Befempf, NNHoehe, " & _
                "RGAbstand, Rueckeentf, Wegestruktur,Bemerkung, Vorratha, Mischart, Bestandart, Bestandaufbau, " & _
                "Schlussgrad, Schaedenpz, Abschlagpz, DLpz, ErhebungsArtID, IDHieb, Hieb, PEFCNr, FSCNr " & _
                "FROM Flurstueck"
            daFlurst = New OleDbDataAdapter(strsql, UserDBConnection1)
            ' The command builder derives the INSERT that daFlurst.Update uses for the row added
            ' further down.
            cdFlurst = New OleDbCommandBuilder(daFlurst)
            ' After the delete this Fill loads no rows. It gives the DataTable the columns of the
            ' local Flurstueck table, so NewRow has every column named below.
            daFlurst.Fill(dsBELDETEC, "Flurstueck")

            strsql = strDelete & " FROM FlurstueckBA "
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()


            strsql = "SELECT IDADR, IDFlurst, IDBa, BAName, BaumartPZ, Bemerkung, HoehenArtID, Hoehenart, " & _
                     "mHoehe_m, Hoehenstufe, Schaetzart, mBHD_cmmR, Aushieb, EinheitAushieb, IDGQual, Verteilungsbreite, " & _
                     "XholzBHD_cmmR, XholzAnteil_pz, XholzLaenge_m, KbruchAnt_pz " & _
                     "FROM FlurstueckBA"

            daFlurstBA = New OleDbDataAdapter(strsql, UserDBConnection1)
            ' AddWithKey copies the primary key of FlurstueckBA into the DataTable. Rows.Find in
            ' the collective merge needs that key, and the same key makes a duplicate
            ' IDADR/IDFlurst/IDBa row fail on Rows.Add.
            daFlurstBA.MissingSchemaAction = MissingSchemaAction.AddWithKey
            cdFlurstBA = New OleDbCommandBuilder(daFlurstBA)
            daFlurstBA.Fill(dsBELDETEC, "FlurstueckBA")

            strsql = strDelete & " FROM FlurstueckTA "
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()

            strsql = "SELECT IDADR, IDFlurst,Teilarbeit, " & _
                      "Aufwand, Bemerkung FROM FlurstueckTA"
            daFlurstTA = New OleDbDataAdapter(strsql, UserDBConnection1)
            cdFlurstTA = New OleDbCommandBuilder(daFlurstTA)
            daFlurstTA.Fill(dsBELDETEC, "FlurstueckTA")

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' Lookup codes are replaced by their Germ texts through a chain of RIGHT JOINs. The
            ' chain keeps the VorFlurstueck row even when a code has no lookup entry, in which
            ' case that text arrives as DBNull. Owner name, place and certificate numbers come
            ' from VorAdressen in the same query.
            strsql = "SELECT VorFlurstueck.IDADR, VorFlurstueck.IDFlurst, VorFlurstueck.WOKZ, " & _
            "VorFlurstueck.IDStaat, VorFlurstueck.Kreis, VorFlurstueck.Revier, VorFlurstueck.Distrikt, " & _
            "VorFlurstueck.Abteilung, VorFlurstueck.Unterabt, VorFlurstueck.Bestand, VorFlurstueck.Altersindex, " & _
            "VorFlurstueck.KoOrdrechts, VorFlurstueck.KoOrdlinks, VorFlurstueck.KarteNr, VorFlurstueck.TOP25, " & _
            "VorFlurstueck.ZustFBH, VorFlurstueck.ZustFBG, VorFlurstueck.Aufdat, VorFlurstueck.Bearbeiter, " & _
            "Def1Betrstat.Germ AS BetrStatus, VorFlurstueck.Betrdauer, " & _
            "VorAdressen.WBName, VorAdressen.WBVorname, VorAdressen.Ort, VorFlurstueck.Flaeche, " & _
            "VorFlurstueck.FlaecheWald, Def1Schutzgebiet.Germ AS Schutzgebiet, Def1Waldfunktion.Germ AS Waldfunktion, " & _
            "Def1Befahr.Germ AS Befahrbarkeit, VorFlurstueck.Hangneigung, VorFlurstueck.Befempf, VorFlurstueck.NNHoehe, " & _
            "VorFlurstueck.RGAbstand, VorFlurstueck.Rueckeentf, VorFlurstueck.Wegestruktur, VorFlurstueck.Bemerkung, " & _
            "VorFlurstueck.Vorratha, Def1Mischart.Germ AS Mischart, Def1Bestart.Germ AS Bestandart, " & _
            "Def1Bestaufb.Germ AS Bestandaufbau, Def1Schlussgrad.Germ AS Schlusssgrad, VorFlurstueck.Schaedenpz, " & _
            "VorFlurstueck.Abschlagpz, VorFlurstueck.DLpz, VorAdressen.PEFCNr, VorAdressen.FSCNr " & _
            " FROM VorAdressen RIGHT JOIN (Def1Waldfunktion RIGHT JOIN (Def1Schutzgebiet RIGHT JOIN " & _
            "(Def1Schlussgrad RIGHT JOIN (Def1Mischart RIGHT JOIN (Def1Betrstat RIGHT JOIN (Def1Bestaufb " & _
            "RIGHT JOIN (Def1Bestart RIGHT JOIN (Def1Befahr RIGHT JOIN VorFlurstueck ON " & _
            "Def1Befahr.IDBefahr = VorFlurstueck.IDBefahr) ON Def1Bestart.IDBestart = VorFlurstueck.IDBestart) ON " & _
            "Def1Bestaufb.IDBestauf = VorFlurstueck.IDBestauf) ON Def1Betrstat.IDBetrstat = VorFlurstueck.Betrstatus) " & _
            "ON Def1Mischart.IDMisch = VorFlurstueck.IDMisch) ON Def1Schlussgrad.IDSchluss = " & _
            "VorFlurstueck.IDSchluss) ON Def1Schutzgebiet.IDSchutz = VorFlurstueck.IDSchutz) ON " & _
            "Def1Waldfunktion.IDWaldf = VorFlurstueck.IDWaldf) ON VorAdressen.IDADR = VorFlurstueck.IDADR" & _
            " WHERE (((VorFlurstueck.IDADR)= " & intadr & ") AND ((VorFlurstueck.IDFlurst)=" & _
            intflurst & "))"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader

            ' Only the first returned row is copied into the work table.
            If reader.HasRows = True Then
                reader.Read()

                rowFlurst = dsBELDETEC.Tables("Flurstueck").NewRow
                ' Values are taken by reader position, so this list has to stay in step with the
                ' SELECT above. Index 19 is the status text, 21 to 23 are the owner name and
                ' place, and 44 and 45 are the certificate numbers. Because the copy is
                ' positional, alias spellings in the query do not matter.
                rowFlurst("IDADR") = reader.GetValue(0)
                rowFlurst("IDFlurst") = reader.GetValue(1)
                rowFlurst("WOKZ") = reader.GetValue(2)
                rowFlurst("IDStaat") = reader.GetValue(3)
                rowFlurst("Kreis") = reader.GetValue(4)
                rowFlurst("Revier") = reader.GetValue(5)
                rowFlurst("Distrikt") = reader.GetValue(6)
                rowFlurst("Abteilung") = reader.GetValue(7)
                rowFlurst("Unterabt") = reader.GetValue(8)
                rowFlurst("Bestand") = reader.GetValue(9)
                rowFlurst("Altersindex") = reader.GetValue(10)
                rowFlurst("KoOrdrechts") = reader.GetValue(11)
                rowFlurst("KoOrdlinks") = reader.GetValue(12)
                rowFlurst("KarteNr") = reader.GetValue(13)
                rowFlurst("TOP25") = reader.GetValue(14)
                rowFlurst("ZustFBH") = reader.GetValue(15)
                rowFlurst("ZustFBG") = reader.GetValue(16)
                rowFlurst("Aufdat") = reader.GetValue(17)
                rowFlurst("Bearbeiter") = reader.GetValue(18)
                rowFlurst("Betrstatus") = reader.GetValue(19)
                rowFlurst("Betrdauer") = reader.GetValue(20)
                rowFlurst("WBName") = reader.GetValue(21)
                rowFlurst("WBVorname") = reader.GetValue(22)
                rowFlurst("Ort") = reader.GetValue(23)
                rowFlurst("Flaeche") = reader.GetValue(24)
                rowFlurst("FlaecheWald") = reader.GetValue(25)
                rowFlurst("Schutzgebiet") = reader.GetValue(26)
                rowFlurst("Waldfunktion") = reader.GetValue(27)
                rowFlurst("Befahrbarkeit") = reader.GetValue(28)
                rowFlurst("Hangneigung") = reader.GetValue(29)
                rowFlurst("Befempf") = reader.GetValue(30)
                rowFlurst("NNHoehe") = reader.GetValue(31)
                rowFlurst("RGAbstand") = reader.GetValue(32)
                rowFlurst("Rueckeentf") = reader.GetValue(33)
                rowFlurst("Wegestruktur") = reader.GetValue(34)
                rowFlurst("Bemerkung") = reader.GetValue(35)
                rowFlurst("Vorratha") = reader.GetValue(36)
                rowFlurst("Mischart") = reader.GetValue(37)
                rowFlurst("Bestandart") = reader.GetValue(38)
                rowFlurst("Bestandaufbau") = reader.GetValue(39)
                rowFlurst("Schlussgrad") = reader.GetValue(40)
                rowFlurst("Schaedenpz") = reader.GetValue(41)
                rowFlurst("Abschlagpz") = reader.GetValue(42)
                rowFlurst("DLpz") = reader.GetValue(43)
                rowFlurst("PEFCNr") = reader.GetValue(44)
                rowFlurst("FSCNr") = reader.GetValue(45)
                ' The parcel reader is closed before the next command, because the same connection
                ' is used for the project lookup.
                reader.Close()


                'MobiPro und Aufnahmestatus Flurstuck auslesen**********************
                If intMP = 0 Then
                    ' Without a project number, every project of the parcel qualifies. ORDER BY
                    ' IDMobiPr DESC then puts the highest project id first: with projects 4 and 9,
                    ' the id and status of project 9 are used.
                    strwhere = "WHERE(((MnMobiProFlur.IDADR) = " & intadr & ") And ((MnMobiProFlur.IDFlurst) = " & _
                                intflurst & ")) "
                Else
                    strwhere = "WHERE(((MnMobiProFlur.IDMobiPr) = " & intMP & ") And ((MnMobiProFlur.IDADR) = " & intadr & ") And ((MnMobiProFlur.IDFlurst) = " & _
                                intflurst & ")) "
                End If

                ' strSprache supplies the Def1Mobistat column whose text is returned as MobiStat.
                strsql = "SELECT MnMobiProFlur.IDMobiPr, Def1Mobistat." & strSprache & " AS MobiStat " & _
                         "FROM Def1Mobistat INNER JOIN MnMobiProFlur ON Def1Mobistat.IDMobi = MnMobiProFlur.IDMobiStat " & _
                         strwhere & "ORDER BY MnMobiProFlur.IDMobiPr DESC"

                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                reader = sqlCommand.ExecuteReader

                If reader.HasRows = True Then
                    reader.Read()
                    rowFlurst("IDMobiPro") = reader.GetValue(0)
                    rowFlurst("Status") = reader.GetValue(1)

                Else

                    ' Defaults for a parcel that has no project row.
                    rowFlurst("IDMobiPro") = 0
                    rowFlurst("Status") = DBNull.Value
                End If

                reader.Close()

                'Hiebsblock und Erhebungsart aus M1Hiebs-Block
                If inthieb = 0 Then
                    ' Without an explicit hieb, the hieb is searched by ini year, origin (intadr)
                    ' and parcel number, with the newest Datenstand first. With an explicit hieb,
                    ' the single row is read by IDHieb.
                    strsql = "SELECT Jahr, IDHerkunft, IDFBNummer, IDHiebsblock, M2_ErhebungsartID, Hieb, IDHieb, " & _
                          "Datenstand FROM M1HiebID WHERE (((Jahr)= " & strINIjahr & ") AND ((IDHerkunft)=" & intadr & ") AND ((IDFBNummer)=" & _
                                intflurst & ")) ORDER BY Datenstand DESC"
                Else
                    strsql = "SELECT Jahr, IDHerkunft, IDFBNummer, IDHiebsblock, M2_ErhebungsartID, Hieb, IDHieb, " & _
                          "Datenstand FROM M1HiebID WHERE (IDHieb = " & inthieb & ")"
                End If

                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                reader = sqlCommand.ExecuteReader
                If reader.HasRows = True Then
                    ' Only the first row fills the record. A second row shows the warning and
                    ' leaves the loop, so the newest assignment wins and later ones are ignored.
                    i = 0
                    Do While reader.Read()
                        If i = 0 Then
                            rowFlurst("IDHB") = reader.GetValue(3)
                            rowFlurst("ErhebungsArtID") = reader.GetValue(4)
                            rowFlurst("Hieb") = reader.GetValue(5)
                            rowFlurst("IDHieb") = reader.GetValue(6)
                            ' inthieb is replaced by the hieb found here, so the collective query
                            ' at the end of the method uses it. When nothing is found, the
                            ' caller's value stays, which is 0 by default.
                            inthieb = CInt((reader.GetValue(6)))
                        Else
                            MsgBox("        Es gibt mehr als einen Hieb zum Flurstück ! " & vbNewLine & _
                                   "Das Aufnahme-Formular gibt die jüngsten Zuordnungen wieder!")
                            Exit Do
                        End If
                        i = 1
                    Loop
                Else
                    ' Defaults when the parcel has no hieb for the year, or when the given IDHieb
                    ' does not exist.
                    rowFlurst("IDHB") = 0
                    rowFlurst("ErhebungsArtID") = DBNull.Value
                    rowFlurst("Hieb") = 0
                    rowFlurst("IDHieb") = 0
                End If

                reader.Close()

                'Bündelungsprojekt-ID selektieren
                If rowFlurst("IDHB") Is DBNull.Value Then
                    ' A null or 0 hiebsblock gives IDBP 0 without a further query. The ElseIf
                    ' comparison runs only for non-null values.
                    rowFlurst("IDBP") = 0
                ElseIf rowFlurst("IDHB") = 0 Then
                    rowFlurst("IDBP") = 0
                Else
                    ' BPIDHieb of the hiebsblock becomes IDBP, and 0 when MnHiebsblockID has no
                    ' such row.
                    strsql = "SELECT IDHiebsblock, BPIDHieb FROM MnHiebsblockID WHERE IDHiebsblock = " & _
                              rowFlurst("IDHB")

                    sqlCommand = New OleDbCommand(strsql, DBConnection1)
                    reader = sqlCommand.ExecuteReader
                    If reader.HasRows = True Then
                        reader.Read()
                        rowFlurst("IDBP") = reader.GetValue(1)

                    Else
                        rowFlurst("IDBP") = 0
                    End If

                    reader.Close()
                End If


                ' The row is added only when the parcel exists in VorFlurstueck. Otherwise the
                ' local Flurstueck table stays empty, and the following Update has nothing to
                ' insert.
                dsBELDETEC.Tables("Flurstueck").Rows.Add(rowFlurst)

            Else
                reader.Close()
            End If


            ' Update inserts the added row, and AcceptChanges marks it unchanged so that the
            ' RejectChanges in the Catch does not discard a row that is already saved.
            daFlurst.Update(dsBELDETEC, "Flurstueck")
            dsBELDETEC.Tables("Flurstueck").AcceptChanges()

            ' Work steps of the parcel, each paired with its Teilarbeit text from Def1Teilarbeit.
            strsql = "SELECT VorFlurstueckTA.IDADR, VorFlurstueckTA.IDFlurst, VorFlurstueckTA.IDTA, VorFlurstueckTA.Aufwand, VorFlurstueckTA.Bemerkung, " & _
                        "Def1Teilarbeit.Germ AS Teilarbeit FROM Def1Teilarbeit INNER JOIN VorFlurstueckTA ON Def1Teilarbeit.IDTA = " & _
                        "VorFlurstueckTA.IDTA WHERE (((VorFlurstueckTA.IDADR)= " & intadr & ") AND ((VorFlurstueckTA.IDFlurst)= " & _
                        intflurst & "))"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader

            If reader.HasRows = True Then
                Do While reader.Read
                    rowFlurst = dsBELDETEC.Tables("FlurstueckTA").NewRow

                    rowFlurst("IDADR") = reader.GetValue(0)
                    rowFlurst("IDFlurst") = reader.GetValue(1)
                    'hier soll jedesmal ein neuer Autowert angehängt werden!

                    rowFlurst("Aufwand") = reader.GetValue(3)
                    rowFlurst("Bemerkung") = reader.GetValue(4)
                    rowFlurst("Teilarbeit") = reader.GetValue(5)
                    dsBELDETEC.Tables("FlurstueckTA").Rows.Add(rowFlurst)
                Loop
            Else 'neue leere Zeile bei BELDETEC-Import - keine Angabe Teilarbeitsart
                ' Without work steps for the parcel, every Teilarbeit flagged BELDETEC = intTrue
                ' gets a template row, sorted by name. These rows have IDADR, IDFlurst and Aufwand
                ' set to 0 and no remark.
                reader.Close()
                strsql = "SELECT Germ AS Teilarbeit, BELDETEC FROM Def1Teilarbeit WHERE(((BELDETEC) = " & intTrue & ")) ORDER BY Germ"
                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                reader = sqlCommand.ExecuteReader
                If reader.HasRows = True Then
                    Do While reader.Read
                        rowFlurst = dsBELDETEC.Tables("FlurstueckTA").NewRow
                        rowFlurst("IDADR") = 0
                        rowFlurst("IDFlurst") = 0
                        rowFlurst("Aufwand") = 0
                        rowFlurst("Bemerkung") = Nothing
                        rowFlurst("Teilarbeit") = reader.GetValue(0)

                        dsBELDETEC.Tables("FlurstueckTA").Rows.Add(rowFlurst)
                    Loop
                End If
            End If

            ' Closes whichever reader is still open: the work-step reader, or the template reader
            ' in the Else branch.
            reader.Close()
            daFlurstTA.Update(dsBELDETEC, "FlurstueckTA")
            dsBELDETEC.Tables("FlurstueckTA").AcceptChanges()

            ' Species rows of the parcel, ordered by IDBa, with the species text from
            ' Def1BaZuordnung. Height, diameter and quality columns stay empty until the
            ' collective merge below.
            strsql = "SELECT VorFlurstueckBA.IDADR, VorFlurstueckBA.IDFlurst, " & _
                        "VorFlurstueckBA.IDBa, Def1BaZuordnung.Germ AS BAName, " & _
                        "VorFlurstueckBA.BaumartPZ, VorFlurstueckBA.Bemerkung " & _
                        "FROM Def1BaZuordnung INNER JOIN VorFlurstueckBA ON Def1BaZuordnung.IDBa = " & _
                        "VorFlurstueckBA.IDBa WHERE (((VorFlurstueckBA.IDADR)= " & intadr & ") AND " & _
                        "((VorFlurstueckBA.IDFlurst)= " & intflurst & "))" & _
                        "ORDER BY VorFlurstueckBA.IDBa"

            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                Do While reader.Read
                    rowFlurst = dsBELDETEC.Tables("FlurstueckBA").NewRow
                    rowFlurst("IDADR") = reader.GetValue(0)
                    rowFlurst("IDFlurst") = reader.GetValue(1)
                    rowFlurst("IDBA") = reader.GetValue(2)
                    rowFlurst("BAName") = reader.GetValue(3)
                    rowFlurst("BaumartPZ") = reader.GetValue(4)
                    rowFlurst("Bemerkung") = reader.GetValue(5)
                    dsBELDETEC.Tables("FlurstueckBA").Rows.Add(rowFlurst)
                Loop
            End If

            reader.Close()
            ' AcceptChanges turns the inserted species rows into unchanged rows. The merge below
            ' then makes them Modified, so the second Update sends UPDATEs for them and INSERTs
            ' only for species the merge adds.
            daFlurstBA.Update(dsBELDETEC, "FlurstueckBA")
            dsBELDETEC.Tables("FlurstueckBA").AcceptChanges()

            'baumartweise Kollektive aus Iroaufnahme M2BaKollInfo
            'Erster Schritt: Hiebbezug
            blnaddba = False
            ' Collective data for the resolved hieb, ordered by IDBa and IDKollektiv so that the
            ' collectives of one species are adjacent and the lowest comes first. Lookup ids
            ' become texts through RIGHT JOINs that keep every M2BaKollInfo row. StammQual and
            ' ILQual come from LEFT JOINs and are null when no quality row exists.
            strsql = "SELECT M2BaKollInfo.IDHieb, M2BaKollInfo.IDBa, Def1BaZuordnung.Germ AS BAName, M2BaKollInfo.IDKollektiv, " & _
                     "M2BaKollInfo.HoehenArtID, DefM2HoehenArt.Germ AS Hoehenart, M2BaKollInfo.mHoehe_m, DefM2ESTHoehenstufe.Germ AS Hoehenstufe, " & _
                     "DefM2Schaetzart.Germ AS Schaetzart, M2BaKollInfo.mBHD_cmmR, M2BaKollInfo.Aushieb, DefM2EinheitAushieb.Germ AS EinheitAushieb, " & _
                     "DefM2VerteilungsBreite.Germ AS Verteilungsbreite, M2BaKollInfo.M3_XholzBHD_cmmR, " & _
                     "M2BaKollInfo.M3_XholzAnteil_pz, M2BaKollInfo.M3_XholzLaenge_m, M2BaKollInfo.M3_KbruchAnt_pz, " & _
                     "M3GueteBHD.IDGQual AS StammQual, M3GueteIL.IDGQual AS ILQual " & _
                     "FROM (((DefM2VerteilungsBreite RIGHT JOIN (DefM2EinheitAushieb RIGHT JOIN (DefM2Schaetzart " & _
                     "RIGHT JOIN (DefM2ESTHoehenstufe RIGHT JOIN (DefM2HoehenArt RIGHT JOIN M2BaKollInfo ON " & _
                     "DefM2HoehenArt.IDHoeArt = M2BaKollInfo.HoehenArtID) ON DefM2ESTHoehenstufe.IDHoeEST = M2BaKollInfo.HStufeID) ON " & _
                     "DefM2Schaetzart.IDSA = M2BaKollInfo.SchaetzartID) ON DefM2EinheitAushieb.IDEHAus = M2BaKollInfo.EinheitAushiebID) ON " & _
                     "DefM2VerteilungsBreite.IDVB = M2BaKollInfo.VerteilungsbreiteID) LEFT JOIN M3GueteIL ON " & _
                     "(M2BaKollInfo.IDKollektiv = M3GueteIL.IDKollektiv) AND (M2BaKollInfo.IDBa = M3GueteIL.IDBa) AND " & _
                     "(M2BaKollInfo.IDHieb = M3GueteIL.IDHieb)) LEFT JOIN M3GueteBHD ON " & _
                     "(M2BaKollInfo.IDKollektiv = M3GueteBHD.IDKollektiv) AND (M2BaKollInfo.IDBa = M3GueteBHD.IDBa) AND " & _
                     "(M2BaKollInfo.IDHieb = M3GueteBHD.IDHieb)) LEFT JOIN Def1BaZuordnung ON M2BaKollInfo.IDBa = Def1BaZuordnung.IDBa " & _
                     " WHERE (M2BaKollInfo.IDHieb= " & inthieb & ") ORDER BY M2BaKollInfo.IDHieb, " & _
                     "M2BaKollInfo.IDBa, M2BaKollInfo.IDKollektiv"


            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                ' inti holds the IDBa of the previous collective row.
                inti = 0
                Do While reader.Read
                    ' A change of species starts a merge, and a repeated IDBa (another collective
                    ' of the same species) only shows the warning. Rows (Ba 1, Koll 1), (Ba 1,
                    ' Koll 2), (Ba 3, Koll 1) merge collective 1 of species 1 and 3 and warn once.
                    ' An IDBa of 0 equals the starting value of inti and therefore also goes to
                    ' the warning branch.
                    If inti <> reader(1) Then
                        inti = CInt(reader(1))
                        objFlurstBA(0) = intadr
                        objFlurstBA(1) = intflurst
                        objFlurstBA(2) = inti  'Baumartenlfdnummer
                        ' If the species is missing from VorFlurstueckBA, a new row with BaumartPZ
                        ' 0 is built and added after its collective columns are set.
                        rowFlurst = dsBELDETEC.Tables("FlurstueckBA").Rows.Find(objFlurstBA)
                        If rowFlurst Is Nothing Then
                            blnaddba = True
                            rowFlurst = dsBELDETEC.Tables("FlurstueckBA").NewRow()
                            rowFlurst("IDADR") = intadr
                            rowFlurst("IDFlurst") = intflurst
                            rowFlurst("IDBA") = reader.GetValue(1)
                            rowFlurst("BAName") = reader.GetValue(2)
                            rowFlurst("BaumartPZ") = 0
                            rowFlurst("Bemerkung") = Nothing
                        End If
                        rowFlurst("HoehenartID") = reader.GetValue(4)
                        rowFlurst("Hoehenart") = reader.GetValue(5)
                        rowFlurst("mHoehe_m") = reader.GetValue(6)
                        rowFlurst("Hoehenstufe") = reader.GetValue(7)
                        rowFlurst("Schaetzart") = reader.GetValue(8)
                        rowFlurst("mBHD_cmmR") = reader.GetValue(9)
                        rowFlurst("Aushieb") = reader.GetValue(10)
                        rowFlurst("EinheitAushieb") = reader.GetValue(11)
                        rowFlurst("Verteilungsbreite") = reader.GetValue(12)
                        rowFlurst("XholzBHD_cmmR") = reader.GetValue(13)
                        rowFlurst("XholzAnteil_pz") = reader.GetValue(14)
                        rowFlurst("XholzLaenge_m") = reader.GetValue(15)
                        rowFlurst("KbruchAnt_pz") = reader.GetValue(16)
                        ' The stem quality is preferred; the IL quality fills IDGQual only when
                        ' StammQual is null.
                        rowFlurst("IDGQual") = reader.GetValue(17)
                        If reader.IsDBNull(17) Then
                            rowFlurst("IDGQual") = reader.GetValue(18)
                        End If
                        If blnaddba Then
                            dsBELDETEC.Tables("FlurstueckBA").Rows.Add(rowFlurst)
                            blnaddba = False
                        End If
                    Else
                        MsgBox("Es gibt mehr als ein Kollektiv zur Baumart des Flurstücks ! " & vbNewLine & _
                            "Das Aufnahme-Formular gibt das erste Kollektiv wieder!")
                    End If
                Loop
            End If

            reader.Close()
            ' Writes the merged collective values and any species added by the merge.
            daFlurstBA.Update(dsBELDETEC, "FlurstueckBA")
            dsBELDETEC.Tables("FlurstueckBA").AcceptChanges()


        Catch ex As Exception
            ' RejectChanges only drops rows added or changed since the last AcceptChanges. Rows
            ' already written by an earlier Update stay in the local database, so a failure midway
            ' leaves those tables partly rebuilt.
            MsgBox(ex.Message)
            dsBELDETEC.Tables("Flurstueck").RejectChanges()
            dsBELDETEC.Tables("FlurstueckTA").RejectChanges()
            dsBELDETEC.Tables("FlurstueckBA").RejectChanges()
            writeaufnahme = False

        Finally
            ' Only the user connection is closed; DBConnection1 stays open for later methods.
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Replaces the content of the local Waldorte table with a single row holding the current strl
    ''' and strk fields, as getwaldorte or readForstamt left them.
    ''' </summary>
    Public Sub writeworkWaldOrte()
        Try
            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If

            strsql = "DELETE * FROM Waldorte"
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()

            strsql = "INSERT INTO Waldorte ( Kreis, Revier, Distrikt, Abteilung, Unterabt, Bestand, " & _
                    " Altersindex, KreisAbk, RevierAbk, DistriktAbk, AbteilungAbk, UnterabtAbk, BestandAbk, " & _
                    "IndexAbk )  VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

            ' OleDb binds ? placeholders by position, not by name.
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            ' The array order must follow the column list: the seven name labels first, then the
            ' seven abbreviations. A field that is Nothing is sent as an empty string instead of
            ' null.
            For Each strwert As String In New String() {strlKreis, strlRevier, strlDistrikt, strlAbt, strlUabt, strlBestand, strlAind, _
                                                        strkKreis, strkRevier, strkDistrikt, strkAbt, strkUabt, strkBestand, strkAind}
                sqlCommand.Parameters.AddWithValue("?", If(strwert, ""))
            Next
            sqlCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns EinKZ of one hieb, or 0 when the hieb does not exist.
    ''' </summary>
    Public Function seekEinKZ(ByVal inthieb As Integer) As Integer
        Dim daEinKZ As OleDbDataAdapter
        seekEinKZ = 0
        Try
            'Datenbank verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = "SELECT EinKZ FROM M1HiebID WHERE (IDHieb = " & inthieb & ")"
            daEinKZ = New OleDbDataAdapter(strsql, DBConnection1)
            daEinKZ.Fill(dsBELDETEC, "M1HiebEK")

            If dsBELDETEC.Tables("M1HiebEK").Rows.Count > 0 Then
                ' CInt rounds a fractional EinKZ to the nearest whole number, with ties going to
                ' the even number: 2.5 gives 2 and 3.5 gives 4.
                seekEinKZ = CInt((dsBELDETEC.Tables("M1HiebEK").Rows(0)("EinKZ")))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Emptied so that the next lookup reads only its own row.
            dsBELDETEC.Tables("M1HiebEK").Clear()
        End Try
    End Function

    ''' <summary>
    ''' Writes singEinkz as EinKZ of one hieb in the main database.
    ''' </summary>
    Public Function setEinKZ(ByVal inthieb As Integer, ByVal singEinkz As Single) As Boolean
        setEinKZ = False
        Try
            'Datenbank verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = "UPDATE M1HiebID SET EinKZ = " & singEinkz & " WHERE IDHieb  = " & inthieb
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.ExecuteNonQuery()
            ' True once the statement has run, even if no row had that IDHieb.
            setEinKZ = True
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try

    End Function

    'Flurstückstand aus BELDETEC
    Public Function writeFlur(ByVal intadr As Integer, ByVal intflurst As Integer, ByVal inthiebid As Integer, ByVal first As Boolean) As Boolean
        ' Copies one parcel, with owner address and bank data, from the main database into the
        ' local Flurstueck table. Unlike writeaufnahme it looks up no project, hieb or hiebsblock:
        ' those columns get 0 or null, and IDHieb comes from inthiebid. With first = True the
        ' local table is emptied beforehand. With False the row is appended, so a caller collects
        ' several parcels by passing True only on the first call. The function returns False after
        ' an exception.
        Dim daFlurst As OleDbDataAdapter
        Dim cdFlurst As OleDbCommandBuilder
        Dim rowFlurst As DataRow
        rowFlurst = Nothing
        writeFlur = True
        Try
            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If

            'Falls im Dataset bereits Data vorhanden - diese löschen - von vorigem Flurstück
            If dsBELDETEC.Tables.Contains("Flurstueck") Then
                ' Only the in-memory copy is cleared here; whether the database rows are removed
                ' depends on first.
                dsBELDETEC.Tables("Flurstueck").Clear()
            End If

            If first = True Then
                strsql = "DELETE * FROM Flurstueck "
                sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
                sqlCommand.ExecuteNonQuery()
            End If

            strsql = "SELECT IDADR, IDFlurst, IDMobiPro, IDHB, IDBP, Status, WOKZ, IDStaat, Kreis, Revier, " & _
                "Distrikt, Abteilung, Unterabt, Bestand, Altersindex, KoOrdrechts, KoOrdlinks, KarteNr, " & _
                "TOP25, ZustFBH, ZustFBG, Aufdat, Bearbeiter, Betrstatus, Betrdauer, " & _
                "Flaeche, FlaecheWald, Schutzgebiet, Waldfunktion, Befahrbarkeit, Hangneigung, Befempf, NNHoehe, " & _
                "RGAbstand, Rueckeentf, Wegestruktur,Bemerkung, Vorratha, Mischart, Bestandart, Bestandaufbau, " & _
                "Schlussgrad, Schaedenpz, Abschlagpz, DLpz, ErhebungsArtID, IDHieb, Hieb, PEFCNr, FSCNr, " & _
                "Anrede, WBName, WBVorname, Branche, Strasse, Staat, PLZ, Ort, Teilort, HAF, MWSTPz, " & _
                "BLZ, Bank, KontoNr " & _
                " FROM Flurstueck"
            daFlurst = New OleDbDataAdapter(strsql, UserDBConnection1)
            cdFlurst = New OleDbCommandBuilder(daFlurst)
            ' The Fill loads the rows already in the local table, which is none after a first
            ' call. Fill leaves them unchanged, so Update does not send them again.
            daFlurst.Fill(dsBELDETEC, "Flurstueck")

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' Uses the same join chain as writeaufnahme, extended by the owner's address and the
            ' VAT percentage from Def1MWSTSatz. Lookup texts come from the column named by
            ' strSprache instead of Germ.
            strsql = "SELECT VorFlurstueck.IDADR, VorFlurstueck.IDFlurst, VorFlurstueck.WOKZ, " & _
            "VorFlurstueck.IDStaat, VorFlurstueck.Kreis, VorFlurstueck.Revier, VorFlurstueck.Distrikt, " & _
            "VorFlurstueck.Abteilung, VorFlurstueck.Unterabt, VorFlurstueck.Bestand, VorFlurstueck.Altersindex, " & _
            "VorFlurstueck.KoOrdrechts, VorFlurstueck.KoOrdlinks, VorFlurstueck.KarteNr, VorFlurstueck.TOP25, " & _
            "VorFlurstueck.ZustFBH, VorFlurstueck.ZustFBG, VorFlurstueck.Aufdat, VorFlurstueck.Bearbeiter, " & _
            "Def1Betrstat." & strSprache & " AS BetrStatus, VorFlurstueck.Betrdauer, " & _
            " VorFlurstueck.Flaeche, VorFlurstueck.FlaecheWald, Def1Schutzgebiet." & strSprache & " AS Schutzgebiet, Def1Waldfunktion." & strSprache & " AS Waldfunktion, " & _
            "Def1Befahr." & strSprache & " AS Befahrbarkeit, VorFlurstueck.Hangneigung, VorFlurstueck.Befempf, VorFlurstueck.NNHoehe, " & _
            "VorFlurstueck.RGAbstand, VorFlurstueck.Rueckeentf, VorFlurstueck.Wegestruktur, VorFlurstueck.Bemerkung, " & _
            "VorFlurstueck.Vorratha, Def1Mischart." & strSprache & " AS Mischart, Def1Bestart." & strSprache & " AS Bestandart, " & _
            "Def1Bestaufb." & strSprache & " AS Bestandaufbau, Def1Schlussgrad." & strSprache & " AS Schlusssgrad, VorFlurstueck.Schaedenpz, " & _
            "VorFlurstueck.Abschlagpz, VorFlurstueck.DLpz, VorAdressen.PEFCNr, VorAdressen.FSCNr, " & _
            "VorAdressen.Anrede,VorAdressen.WBName, VorAdressen.WBVorname, VorAdressen.Branche," & _
            "VorAdressen.Strasse, VorAdressen.IDStaat, VorAdressen.PLZ, VorAdressen.Ort, " & _
            "VorAdressen.Teilort, VorAdressen.HAF, Def1MWSTSatz.Prozentsatz AS MWSTPZ, " & _
            "VorAdressen.BLZ, VorAdressen.BName, VorAdressen.BKto " & _
            " FROM (Def1MWSTSatz RIGHT JOIN VorAdressen ON Def1MWSTSatz.IDMWST = VorAdressen.MwStID) RIGHT JOIN " & _
            "(Def1Waldfunktion RIGHT JOIN (Def1Schutzgebiet RIGHT JOIN " & _
            "(Def1Schlussgrad RIGHT JOIN (Def1Mischart RIGHT JOIN (Def1Betrstat RIGHT JOIN (Def1Bestaufb " & _
            "RIGHT JOIN (Def1Bestart RIGHT JOIN (Def1Befahr RIGHT JOIN VorFlurstueck ON " & _
            "Def1Befahr.IDBefahr = VorFlurstueck.IDBefahr) ON Def1Bestart.IDBestart = VorFlurstueck.IDBestart) ON " & _
            "Def1Bestaufb.IDBestauf = VorFlurstueck.IDBestauf) ON Def1Betrstat.IDBetrstat = VorFlurstueck.Betrstatus) " & _
            "ON Def1Mischart.IDMisch = VorFlurstueck.IDMisch) ON Def1Schlussgrad.IDSchluss = " & _
            "VorFlurstueck.IDSchluss) ON Def1Schutzgebiet.IDSchutz = VorFlurstueck.IDSchutz) ON " & _
            "Def1Waldfunktion.IDWaldf = VorFlurstueck.IDWaldf) ON VorAdressen.IDADR = VorFlurstueck.IDADR" & _
            " WHERE (((VorFlurstueck.IDADR)= " & intadr & ") AND ((VorFlurstueck.IDFlurst)=" & _
            intflurst & "))"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader

            If reader.HasRows = True Then
                reader.Read()

                rowFlurst = dsBELDETEC.Tables("Flurstueck").NewRow
                ' Positional copy. Columns 43 to 56 are address and bank data: the address IDStaat
                ' is stored as Staat, BName as Bank and BKto as KontoNr.
                rowFlurst("IDADR") = reader.GetValue(0)
                rowFlurst("IDFlurst") = reader.GetValue(1)
                rowFlurst("WOKZ") = reader.GetValue(2)
                rowFlurst("IDStaat") = reader.GetValue(3)
                rowFlurst("Kreis") = reader.GetValue(4)
                rowFlurst("Revier") = reader.GetValue(5)
                rowFlurst("Distrikt") = reader.GetValue(6)
                rowFlurst("Abteilung") = reader.GetValue(7)
                rowFlurst("Unterabt") = reader.GetValue(8)
                rowFlurst("Bestand") = reader.GetValue(9)
                rowFlurst("Altersindex") = reader.GetValue(10)
                rowFlurst("KoOrdrechts") = reader.GetValue(11)
                rowFlurst("KoOrdlinks") = reader.GetValue(12)
                rowFlurst("KarteNr") = reader.GetValue(13)
                rowFlurst("TOP25") = reader.GetValue(14)
                rowFlurst("ZustFBH") = reader.GetValue(15)
                rowFlurst("ZustFBG") = reader.GetValue(16)
                rowFlurst("Aufdat") = reader.GetValue(17)
                rowFlurst("Bearbeiter") = reader.GetValue(18)
                rowFlurst("Betrstatus") = reader.GetValue(19)
                rowFlurst("Betrdauer") = reader.GetValue(20)
                rowFlurst("Flaeche") = reader.GetValue(21)
                rowFlurst("FlaecheWald") = reader.GetValue(22)
                rowFlurst("Schutzgebiet") = reader.GetValue(23)
                rowFlurst("Waldfunktion") = reader.GetValue(24)
                rowFlurst("Befahrbarkeit") = reader.GetValue(25)
                rowFlurst("Hangneigung") = reader.GetValue(26)
                rowFlurst("Befempf") = reader.GetValue(27)
                rowFlurst("NNHoehe") = reader.GetValue(28)
                rowFlurst("RGAbstand") = reader.GetValue(29)
                rowFlurst("Rueckeentf") = reader.GetValue(30)
                rowFlurst("Wegestruktur") = reader.GetValue(31)
                rowFlurst("Bemerkung") = reader.GetValue(32)
                rowFlurst("Vorratha") = reader.GetValue(33)
                rowFlurst("Mischart") = reader.GetValue(34)
                rowFlurst("Bestandart") = reader.GetValue(35)
                rowFlurst("Bestandaufbau") = reader.GetValue(36)
                rowFlurst("Schlussgrad") = reader.GetValue(37)
                rowFlurst("Schaedenpz") = reader.GetValue(38)
                rowFlurst("Abschlagpz") = reader.GetValue(39)
                rowFlurst("DLpz") = reader.GetValue(40)
                rowFlurst("PEFCNr") = reader.GetValue(41)
                rowFlurst("FSCNr") = reader.GetValue(42)
                rowFlurst("Anrede") = reader.GetValue(43)
                rowFlurst("WBName") = reader.GetValue(44)
                rowFlurst("WBVorname") = reader.GetValue(45)
                rowFlurst("Branche") = reader.GetValue(46)
                rowFlurst("Strasse") = reader.GetValue(47)
                rowFlurst("Staat") = reader.GetValue(48)
                rowFlurst("PLZ") = reader.GetValue(49)
                rowFlurst("Ort") = reader.GetValue(50)
                rowFlurst("Teilort") = reader.GetValue(51)
                rowFlurst("HAF") = reader.GetValue(52)
                rowFlurst("MWSTPz") = reader.GetValue(53)
                rowFlurst("BLZ") = reader.GetValue(54)
                rowFlurst("Bank") = reader.GetValue(55)
                rowFlurst("KontoNr") = reader.GetValue(56)

                reader.Close()


                'MobiPro und Aufnahmestatus Flurstuck auslesen**********************


                rowFlurst("IDMobiPro") = 0
                rowFlurst("Status") = DBNull.Value

                'Hiebsblock und Erhebungsart aus M1Hiebs-Block


                rowFlurst("IDHB") = 0
                rowFlurst("ErhebungsArtID") = DBNull.Value
                rowFlurst("Hieb") = 0
                ' The hieb is not looked up; the caller's id is stored as given.
                rowFlurst("IDHieb") = inthiebid
                rowFlurst("IDBP") = 0

                dsBELDETEC.Tables("Flurstueck").Rows.Add(rowFlurst)
            Else
                reader.Close()
            End If

            ' Inserts the single new row; any rows loaded by Fill are not sent again.
            daFlurst.Update(dsBELDETEC, "Flurstueck")
            dsBELDETEC.Tables("Flurstueck").AcceptChanges()

        Catch ex As Exception
            MsgBox(ex.Message)
            dsBELDETEC.Tables("Flurstueck").RejectChanges()
            writeFlur = False

        Finally
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the local estimate tables from a caller-supplied query on the main database. sqlstr
    ''' has to return at least 22 columns in the fixed order read below: IDHieb, IDBa, species,
    ''' collective, lot sort value, IDLosNr, and so on. Columns 22 to 25 are optional and are
    ''' recognised by the column count. Amounts are rounded and nulls become 0 before the rows are
    ''' inserted into WBSchaetzung. With blnwbges the rows are then totalled per species into
    ''' WBSchaetzungGes, which is loaded into dsBELDETEC.
    ''' </summary>
    Public Sub writeworkschaetzung(ByVal sqlstr As String, ByVal blnwbges As Boolean)
        Dim daWBSchaetzung, daresWBGes As OleDbDataAdapter
        Dim cdWBSchaetzung, cdWBgEs As OleDbCommandBuilder
        Dim rowWBSchaetzung As DataRow
        Dim SQLCmd As OleDbCommand

        Try

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If

            ' Both local tables are emptied first, so the later INSERT ... SELECT totals only the
            ' rows written by this call.
            strsql = "DELETE * FROM WBSchaetzung"
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()


            strsql = "DELETE * FROM WBSchaetzungGes"
            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            sqlCommand.ExecuteNonQuery()

            If dsBELDETEC.Tables.Contains("WBSchaetzungGes") Then
                dsBELDETEC.Tables("WBSchaetzungGes").Clear()
            End If

            If dsBELDETEC.Tables.Contains("WBSchaetzung") Then
                dsBELDETEC.Tables("WBSchaetzung").Clear()
            End If

            strsql = "SELECT IDHiebsblock, IDHieb, BPID, Variante, IDBa, Baumart, IDKollektiv,  LosNrSort, " & _
                    "IDLosNr, HKSSorteID, HKSSorte, GueteID, Guete, HKSKlasseID, HKSKlName,  Anzahl, " & _
                    "mLaenge_m, mDm_cmoR, StMasse, Vol_EfmoR, PreisBetrag, NettoErloes, BruttoErloes, " & _
                    " Abschlagpz, WZNetto, WZProz, WZVolAntEfmoR, WZNettoAnt, WOKZ, Kaeufer " & _
                    " FROM WBSchaetzung"

            daWBSchaetzung = New OleDbDataAdapter(strsql, UserDBConnection1)
            cdWBSchaetzung = New OleDbCommandBuilder(daWBSchaetzung)

            ' Loads no rows after the delete; it only gives the DataTable the local column layout
            ' for NewRow.
            daWBSchaetzung.Fill(dsBELDETEC, "WBSchaetzung")

            'Kostenvoranschlag, Schaetzung, wert im Flurstueck
            sqlCommand = New OleDbCommand(sqlstr, DBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                Do While reader.Read

                    rowWBSchaetzung = dsBELDETEC.Tables("WBSchaetzung").NewRow

                    rowWBSchaetzung("IDHieb") = reader.GetValue(0)
                    rowWBSchaetzung("IDBa") = reader.GetValue(1)
                    rowWBSchaetzung("Baumart") = reader.GetValue(2)
                    rowWBSchaetzung("IDKollektiv") = reader.GetValue(3)
                    ' Negative lot numbers become positive sort keys through multiplication by
                    ' -10000. Lot -3 gets key 30000, above any non-negative lot number below
                    ' 10000, while lot 5 keeps 5.
                    rowWBSchaetzung("LosNrSort") = IIf(reader.GetValue(4) < 0, _
                                                   reader.GetValue(4) * -10000, _
                                                   reader.GetValue(4))
                    rowWBSchaetzung("IDLosNr") = reader.GetValue(5)
                    rowWBSchaetzung("HKSSorteID") = reader.GetValue(6)
                    rowWBSchaetzung("HKSSorte") = reader.GetValue(7)
                    rowWBSchaetzung("GueteID") = reader.GetValue(8)
                    rowWBSchaetzung("Guete") = reader.GetValue(9)
                    rowWBSchaetzung("HKSKlasseID") = reader.GetValue(10)
                    rowWBSchaetzung("HKSKlName") = reader.GetValue(11)
                    rowWBSchaetzung("Anzahl") = reader.GetValue(12)
                    rowWBSchaetzung("mLaenge_m") = reader.GetValue(13)
                    rowWBSchaetzung("mDm_cmoR") = reader.GetValue(14)

                    ' Each amount becomes 0 when null. Otherwise it is rounded: two decimals for
                    ' mass and money (12.3456 becomes 12.35) and three for volume (12.3456 becomes
                    ' 12.346).
                    If reader.IsDBNull(15) Then
                        rowWBSchaetzung("StMasse") = 0
                    Else
                        rowWBSchaetzung("StMasse") = Math.Round(reader.GetValue(15), 2)
                    End If
                    If reader.IsDBNull(16) Then
                        rowWBSchaetzung("Vol_EfmoR") = 0
                    Else
                        rowWBSchaetzung("Vol_EfmoR") = Math.Round(reader.GetValue(16), 3)
                    End If
                    If reader.IsDBNull(17) Then
                        rowWBSchaetzung("PreisBetrag") = 0
                    Else
                        rowWBSchaetzung("PreisBetrag") = Math.Round(reader.GetValue(17), 2)
                    End If
                    If reader.IsDBNull(18) Then
                        rowWBSchaetzung("NettoErloes") = 0
                    Else
                        rowWBSchaetzung("NettoErloes") = Math.Round(reader.GetValue(18), 2)
                    End If
                    If reader.IsDBNull(19) Then
                        rowWBSchaetzung("BruttoErloes") = 0
                    Else
                        rowWBSchaetzung("BruttoErloes") = Math.Round(reader.GetValue(19), 2)
                    End If
                    If reader.IsDBNull(20) Then
                        rowWBSchaetzung("Abschlagpz") = 0
                    Else
                        rowWBSchaetzung("Abschlagpz") = Math.Round(reader.GetValue(20), 2)
                    End If
                    If reader.IsDBNull(21) Then
                        rowWBSchaetzung("WZNetto") = 0
                    Else
                        rowWBSchaetzung("WZNetto") = Math.Round(reader.GetValue(21), 2)
                    End If

                    ' The column count says which optional columns the query supplies. With 23
                    ' columns IDHiebsblock is set, 24 adds BPID, 25 adds Variante and 26 adds
                    ' Kaeufer. Any other count, including 22, sets IDHiebsblock, BPID and Variante
                    ' to 0 and Kaeufer to null. With 23 to 25 columns, the fields not supplied
                    ' stay unset in the new row.
                    Select Case reader.FieldCount
                        Case 23
                            rowWBSchaetzung("IDHiebsblock") = reader.GetValue(22)
                        Case 24
                            rowWBSchaetzung("IDHiebsblock") = reader.GetValue(22)
                            rowWBSchaetzung("BPID") = reader.GetValue(23)
                        Case 25
                            rowWBSchaetzung("IDHiebsblock") = reader.GetValue(22)
                            rowWBSchaetzung("BPID") = reader.GetValue(23)
                            rowWBSchaetzung("Variante") = reader.GetValue(24)
                        Case 26
                            rowWBSchaetzung("IDHiebsblock") = reader.GetValue(22)
                            rowWBSchaetzung("BPID") = reader.GetValue(23)
                            rowWBSchaetzung("Variante") = reader.GetValue(24)
                            rowWBSchaetzung("Kaeufer") = reader.GetValue(25)
                        Case Else
                            rowWBSchaetzung("IDHiebsblock") = 0
                            rowWBSchaetzung("BPID") = 0
                            rowWBSchaetzung("Variante") = 0
                            rowWBSchaetzung("Kaeufer") = DBNull.Value
                    End Select

                    ' The WZ share columns and WOKZ are not part of the input; they start at 0 or
                    ' null.
                    rowWBSchaetzung("WZProz") = 0
                    rowWBSchaetzung("WZVolAntEfmoR") = 0
                    rowWBSchaetzung("WZNettoAnt") = 0
                    rowWBSchaetzung("WOKZ") = DBNull.Value
                    dsBELDETEC.Tables("WBSchaetzung").Rows.Add(rowWBSchaetzung)
                Loop

            End If

            reader.Close()
            ' Inserts all rows built above through the command builder.
            daWBSchaetzung.Update(dsBELDETEC, "WBSchaetzung")
            dsBELDETEC.Tables("WBSchaetzung").AcceptChanges()

            ' Applies the same -10000 mapping directly in the local table to any LosNrSort that is
            ' still negative.
            SQLCmd = New OleDbCommand("UPDATE WBSchaetzung SET WBSchaetzung.LosNrSort = WBSchaetzung.LosNrSort*-10000 " & _
    " WHERE (((WBSchaetzung.LosNrSort)<0))")
            daWBSchaetzung.UpdateCommand = SQLCmd
            SQLCmd.Connection = UserDBConnection1
            SQLCmd.ExecuteNonQuery()
            ' The user connection is closed here and reopened only for the summary step.
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If

            If blnwbges = True Then
                If UserDBConnection1.State = ConnectionState.Closed Then
                    UserDBConnection1.Open()
                End If

                ' Groups the estimate rows per species into two kinds: rows without HKSSorte count
                ' as 'Rest', all others as 'STH/IL'. Volume, base value and end value are summed,
                ' and Abschlagpz takes the largest value in the group. Sorting the kind descending
                ' puts 'STH/IL' before 'Rest'. Two rows of species 3 with HKSSorte set and 4.0 and
                ' 2.5 Efm give one 'STH/IL' row with Volumen 6.5.
                strsql = "INSERT INTO WBSchaetzungGes (HKSSorte, IDBA, Baumart, Volumen, BasisWZ, Abschlagpz, EndWZ) " & _
                " SELECT IIf(WBSchaetzung.HKSSorte Is Null,'Rest', 'STH/IL') AS HKSSORTE, IDBa, Baumart, " & _
                " Sum(WBSchaetzung.Vol_EfmoR) AS Volumen, " & _
                " Sum(WBSchaetzung.NettoErloes) AS BasisWZ, " & _
                " Max(WBSchaetzung.Abschlagpz) AS Abschlagpz, " & _
                " Sum(WBSchaetzung.WZNetto) AS EndWZ " & _
                " FROM WBSchaetzung " & _
                 " GROUP BY IIf(WBSchaetzung.HKSSorte Is Null,'Rest','STH/IL'), WBSchaetzung.IDBa, WBSchaetzung.Baumart " & _
                " ORDER BY IIf(WBSchaetzung.HKSSorte Is Null,'Rest','STH/IL') DESC, WBSchaetzung.IDBa "

                sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
                sqlCommand.ExecuteNonQuery()

                strsql = "SELECT * FROM WBSchaetzungGes"


                daresWBGes = New OleDbDataAdapter(strsql, UserDBConnection1)
                cdWBgEs = New OleDbCommandBuilder(daresWBGes)

                ' The totals are loaded into dsBELDETEC under WBSchaetzungGes, a table that was
                ' cleared at the start, for the caller to read.
                daresWBGes.Fill(dsBELDETEC, "WBSchaetzungGes")

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the model-tree rows of one hieb from the local M3Modellbaum into ResModellbaum of the
    ''' main database. Rows already in ResModellbaum for that hieb are loaded and left untouched, so
    ''' running delModellbaum beforehand is what keeps a second copy from being added next to them.
    ''' The local column Id becomes IDModellbaum. The function returns False after any exception.
    ''' </summary>
    Public Function copyresModellBaum(ByVal inthieb As Integer) As Boolean

        Try

            copyresModellBaum = True

            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            If UserDBConnection1.State = ConnectionState.Closed Then
                UserDBConnection1.Open()
            End If

            If dsBELDETEC.Tables.Contains("ResModellBaum") Then
                dsBELDETEC.Tables("ResModellBaum").Clear()
            End If

            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDModellbaum, M2_Bhd_cmmR, M2_Anzahl, M2_Hoehe_m, M2_SL_m, M2_VolDerb_EfmmR, " & _
                     " M2_VolDerb_EfmoR, M2_VolVorrat_Vfm, M2_D7_cmmR, M2_VolBaum_EfmmR, M3_Azopf_cm, M3_HoeheAZopf_m, " & _
                     " M3_HoeheDerbholz_m, M3_VolAzopf_EfmmR, M3_VolAzopf_EfmoR, M3_GueteIL, M3_BaumNr, M3_Xlang, " & _
                     " M3_XholzLaenge_m, M3_Kronenbruch, M3_Guete_1, M3_Laenge_1, M3_Guete_2, M3_Laenge_2, M3_Guete_3, " & _
                     " M3_KronenNutzungsGrad, M2_Formigkeitszahl, IDBP, Messhoehe_m, BHDAbrundenID, FStufeID " & _
                     " FROM ResModellbaum " & _
                     " WHERE (IDHieb = " & inthieb & ")"

            ' The command builder derives the INSERT that Update uses for the rows added below.
            Dim daresBaumTemp As New OleDbDataAdapter(strsql, DBConnection1)
            Dim cdresTemp As New OleDbCommandBuilder(daresBaumTemp)
            daresBaumTemp.Fill(dsBELDETEC, "ResModellBaum")

            strsql = "SELECT IDHieb, IDBa, IDKollektiv, Id, M2_Bhd_cmmR, M2_Anzahl, M2_Hoehe_m, M2_SL_m, M2_VolDerb_EfmmR, " & _
                     " M2_VolDerb_EfmoR, M2_VolVorrat_Vfm, M2_D7_cmmR, M2_VolBaum_EfmmR, M3_Azopf_cm, M3_HoeheAZopf_m, " & _
                     " M3_HoeheDerbholz_m, M3_VolAzopf_EfmmR, M3_VolAzopf_EfmoR, M3_GueteIL, M3_BaumNr, M3_Xlang, " & _
                     " M3_XholzLaenge_m, M3_Kronenbruch, M3_Guete_1, M3_Laenge_1, M3_Guete_2, M3_Laenge_2, M3_Guete_3, " & _
                     " M3_KronenNutzungsGrad, M2_Formigkeitszahl, IDBP, Messhoehe_m, BHDAbrundenID, FstufeID " & _
                     " FROM M3Modellbaum " & _
                     " WHERE (IDHieb = " & inthieb & ")"

            sqlCommand = New OleDbCommand(strsql, UserDBConnection1)
            reader = sqlCommand.ExecuteReader
            If reader.HasRows = True Then
                Do While reader.Read

                    Dim drBaumTemp As DataRow = dsBELDETEC.Tables("ResModellBaum").NewRow()

                    ' Null source values are skipped, so those columns of the new row stay null.
                    If Not reader.IsDBNull(0) Then
                        drBaumTemp("IDHieb") = reader.GetValue(0)
                    End If
                    If Not reader.IsDBNull(1) Then
                        drBaumTemp("IDBa") = reader.GetValue(1)
                    End If
                    If Not reader.IsDBNull(2) Then
                        drBaumTemp("IDKollektiv") = reader.GetValue(2)
                    End If
                    If Not reader.IsDBNull(3) Then
                        drBaumTemp("IDModellbaum") = reader.GetValue(3)
                    End If
                    If Not reader.IsDBNull(4) Then
                        drBaumTemp("M2_Bhd_cmmR") = reader.GetValue(4)
                    End If
                    If Not reader.IsDBNull(5) Then
                        drBaumTemp("M2_Anzahl") = reader.GetValue(5)
                    End If
                    If Not reader.IsDBNull(6) Then
                        drBaumTemp("M2_Hoehe_m") = reader.GetValue(6)
                    End If
                    If Not reader.IsDBNull(7) Then
                        drBaumTemp("M2_SL_m") = reader.GetValue(7)
                    End If
                    If Not reader.IsDBNull(8) Then
                        drBaumTemp("M2_VolDerb_EfmmR") = reader.GetValue(8)
                    End If
                    If Not reader.IsDBNull(9) Then
                        drBaumTemp("M2_VolDerb_EfmoR") = reader.GetValue(9)
                    End If
                    If Not reader.IsDBNull(10) Then
                        drBaumTemp("M2_VolVorrat_Vfm") = reader.GetValue(10)
                    End If
                    If Not reader.IsDBNull(11) Then
                        drBaumTemp("M2_D7_cmmR") = reader.GetValue(11)
                    End If
                    If Not reader.IsDBNull(12) Then
                        drBaumTemp("M2_VolBaum_EfmmR") = reader.GetValue(12)
                    End If
                    If Not reader.IsDBNull(13) Then
                        drBaumTemp("M3_Azopf_cm") = reader.GetValue(13)
                    End If
                    If Not reader.IsDBNull(14) Then
                        drBaumTemp("M3_HoeheAZopf_m") = reader.GetValue(14)
                    End If
                    If Not reader.IsDBNull(15) Then
                        drBaumTemp("M3_HoeheDerbholz_m") = reader.GetValue(15)
                    End If
                    If Not reader.IsDBNull(16) Then
                        drBaumTemp("M3_VolAzopf_EfmmR") = reader.GetValue(16)
                    End If
                    If Not reader.IsDBNull(17) Then
                        drBaumTemp("M3_VolAzopf_EfmoR") = reader.GetValue(17)
                    End If
                    If Not reader.IsDBNull(18) Then
                        drBaumTemp("M3_GueteIL") = reader.GetValue(18)
                    End If
                    If Not reader.IsDBNull(19) Then
                        drBaumTemp("M3_BaumNr") = reader.GetValue(19)
                    End If
                    If Not reader.IsDBNull(20) Then
                        drBaumTemp("M3_Xlang") = reader.GetValue(20)
                    End If
                    If Not reader.IsDBNull(21) Then
                        drBaumTemp("M3_XholzLaenge_m") = reader.GetValue(21)
                    End If
                    If Not reader.IsDBNull(22) Then
                        drBaumTemp("M3_Kronenbruch") = reader.GetValue(22)
                    End If
                    If Not reader.IsDBNull(23) Then
                        drBaumTemp("M3_Guete_1") = reader.GetValue(23)
                    End If
                    If Not reader.IsDBNull(24) Then
                        drBaumTemp("M3_Laenge_1") = reader.GetValue(24)
                    End If
                    If Not reader.IsDBNull(25) Then
                        drBaumTemp("M3_Guete_2") = reader.GetValue(25)
                    End If
                    If Not reader.IsDBNull(26) Then
                        drBaumTemp("M3_Laenge_2") = reader.GetValue(26)
                    End If
                    If Not reader.IsDBNull(27) Then
                        drBaumTemp("M3_Guete_3") = reader.GetValue(27)
                    End If
                    If Not reader.IsDBNull(28) Then
                        drBaumTemp("M3_KronenNutzungsGrad") = reader.GetValue(28)
                    End If
                    If Not reader.IsDBNull(29) Then
                        drBaumTemp("M2_Formigkeitszahl") = reader.GetValue(29)
                    End If
                    If Not reader.IsDBNull(30) Then
                        drBaumTemp("IDBP") = reader.GetValue(30)
                    End If
                    If Not reader.IsDBNull(31) Then
                        drBaumTemp("MessHoehe_m") = reader.GetValue(31)
                    End If
                    If Not reader.IsDBNull(32) Then
                        drBaumTemp("BHDAbrundenID") = reader.GetValue(32)
                    End If
                    If Not reader.IsDBNull(33) Then
                        drBaumTemp("FstufeID") = reader.GetValue(33)
                    End If

                    dsBELDETEC.Tables("ResModellBaum").Rows.Add(drBaumTemp)

                Loop

            End If

            reader.Close()
            ' Inserts the copied rows into ResModellbaum; AcceptChanges then marks them saved in
            ' memory.
            daresBaumTemp.Update(dsBELDETEC, "ResModellBaum")
            dsBELDETEC.Tables("ResModellBaum").AcceptChanges()


        Catch ex As Exception
            copyresModellBaum = False

            MsgBox(ex.Message)

        Finally

            ' Only the user connection is closed; DBConnection1 stays open.
            If UserDBConnection1.State = ConnectionState.Open Then
                UserDBConnection1.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deletes every ResModellbaum row of one hieb in the main database.
    ''' </summary>
    Public Function delModellbaum(ByVal inthieb As Integer) As Boolean

        Try
            delModellbaum = True

            'Datenbank verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            ' Returns True once the statement has run, even when no rows matched.
            strsql = strDelete & " FROM ResModellbaum " & _
                     " WHERE (IDHieb =  " & inthieb & ")"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            sqlCommand.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            delModellbaum = False

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Checks the lot definitions of one hieb and collects findings in writestr. It returns False
    ''' when any error entry is written or an exception occurs; HINWEIS entries are hints only and
    ''' leave the result as it is. Three connections are needed because readers stay open across
    ''' nested queries: the collective list on DBConnection1, the lots of each collective on
    ''' DBConnection2, and the follow-up query of guetefolge on DBConnection3. Checks run per lot,
    ''' then once per collective after its lots.
    ''' </summary>
    Public Function proofLos(ByVal inthieb As Integer) As Boolean
        Dim blnm4es As Boolean
        ' Indices 1 to 3 record whether any lot of HKSSorteID 2 in the current collective has
        ' Baumfallende, KranBaum or KranWipfel set (IL-B, IL-K and IL-W in the messages).
        Dim bolIL(3) As Boolean
        Dim blnstartaufnahme As Boolean
        Dim mittenstreichmass As Integer
        Dim intSorte As Integer
        ' Indexed by the HKSSorteID of each lot, with valid ids 0 to 4. An id outside that range
        ' throws, and the check ends in the Catch with False.
        Dim bolWege(4) As Boolean

        ' Starts optimistic; each error below sets the result to False, and nothing sets it back.
        proofLos = True
        writestr = "Fehlerliste: Lose " & vbNewLine

        Try
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If

            'Mittendurchmesser für STH
            strsql = "SELECT IDHKSKL, vonDM_cm " & _
                             " FROM Def1KlasseHKS" & _
                             " WHERE vonDM_cm  > 0" & _
                             " ORDER By vonDM_cm "

            ' Takes vonDM_cm of the first row in ascending order, which is the smallest positive
            ' lower diameter bound among the classes. mittenstreichmass stays 0 if no class has
            ' such a bound.
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader()

            If reader.HasRows = True Then
                reader.Read()
                mittenstreichmass = CInt(reader.GetValue(1))

            End If

            reader.Close()

            ' Reads the energy-wood flag and the optimisation and sorting settings of the hieb.
            ' Only the flag is used below.
            strsql = "SELECT IDHieb, M4_Energieholzflag, M4_OptimierungsartID, M4_SortierungsartID " & _
                                " FROM M1HiebID" & _
                                " WHERE IDHieb  = " & inthieb

            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader()

            If reader.HasRows = True Then
                reader.Read()
                ' blnm4es also relaxes the per-collective checks later: with energy wood set, a
                ' collective without lots and the missing top-section hint are not reported.
                blnm4es = CBool(reader.GetValue(1))
                If reader.GetValue(1) = True Then
                    ' Sums DerbholzNutz_pz and ReisigNutz_pz per species group. Either sum above
                    ' 100, for example 60 + 50 = 110, is an error, and so is the absence of any
                    ' energy-wood row.
                    strsql = "SELECT IDHieb, IDBAGr, Sum(DerbholzNutz_pz) as SumDerb, Sum(ReisigNutz_pz) as SumReisig " & _
                    " FROM M4EnergieHolzNutzung " & _
                    " GROUP BY IDHieb, IDBaGr HAVING(M4EnergieHolzNutzung.IDHieb = " & inthieb & ")" & _
                    " ORDER BY IDHieb, IDBaGr "

                    sqlCommand = New OleDbCommand(strsql, DBConnection2)
                    Dim rdstempes As OleDbDataReader

                    rdstempes = sqlCommand.ExecuteReader()
                    If rdstempes.HasRows = True Then
                        Do While rdstempes.Read
                            If rdstempes.GetValue(2) > 100 Or rdstempes.GetValue(3) > 100 Then
                                writestr = writestr & "FEHLER: Energieholz-Nutzung > 100 % bei Baumartengruppe " & rdstempes.GetValue(1)
                                proofLos = False
                            End If

                        Loop

                    Else
                        writestr = writestr & "FEHLER: Keine Angabe für Energieholz bei Hieb-ID:  " & inthieb
                        proofLos = False
                    End If

                    rdstempes.Close()
                Else
                    ' Without energy wood, at least one M4Los row has to exist for the hieb. The
                    ' empty Then branch below is the case where it does.
                    strsql = "SELECT IDHieb FROM M4Los WHERE IDHieb  = " & inthieb
                    sqlCommand = New OleDbCommand(strsql, DBConnection2)
                    Dim rdslosanlage As OleDbDataReader

                    rdslosanlage = sqlCommand.ExecuteReader()
                    If rdslosanlage.HasRows = True Then
                    Else
                        writestr = writestr & "FEHLER: Keine Lose angelegt und keine Energieholz-Angaben gemacht!"
                        proofLos = False
                    End If

                    rdslosanlage.Close()
                End If

            End If

            ' The hieb reader is closed before DBConnection1 is reused for the collective list.
            reader.Close()

            'BaGr und Kollektivspezifische Abfragen
            strsql = "SELECT IDHieb, M2BaKollInfo.IDBa, IDKollektiv, M3_AzopfMin_cmmR, M3_AzopfMax_cmmR,  " & _
                            strSprache & " AS Baumart FROM " & _
                            " Def1BaZuordnung INNER JOIN M2BaKollInfo ON Def1BaZuordnung.IDBa = M2BaKollInfo.IDBa " & _
                            " WHERE (IDHieb = " & inthieb & ") " & _
                            " ORDER BY M2BaKollInfo.IDBa, IDKollektiv "
            ' One outer row per species and collective of the hieb. Column 3 is M3_AzopfMin_cmmR,
            ' the top diameter the lot diameters are compared with, and column 5 is the species
            ' text taken from the strSprache column.
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader()

            If reader.HasRows = True Then
                Do While reader.Read
                    'IL-Vorhandensein je Kollektiv testen

                    bolWege(1) = False
                    ' The per-collective flags are reset before its lots are read.
                    bolWege(2) = False
                    bolWege(3) = False
                    bolWege(4) = False
                    bolIL(1) = False
                    bolIL(2) = False
                    bolIL(3) = False
                    intSorte = 0
                    blnstartaufnahme = False

                    ' Lots with IDLosnr >= 0 of this species and collective; negative lot numbers
                    ' are not checked. Positions used below: 5 HKSSorteID, 9 NaechstAbschnittGute,
                    ' 11 to 13 the IL-B/K/W flags, 14/15 length min/max, 21 EinheitMengeID, 25/26
                    ' middle diameter, 27/28 top diameter, 29 Entrindet, 35/36 quantity min/max,
                    ' 38 species, 39 NbLb, 40/41 foot diameter.
                    strsql = "SELECT IDHieb, M4Los.IDBa, IDKollektiv, IDLosNr, Sortiment, " & _
                            " HKSSorteID, Prioritaet, GueteVonID, GueteBisID, NaechstAbschnittGute, Klammerstamm, Baumfallende, " & _
                            " KranBaum, KranWipfel, LaengeMin_m, LaengeMax_m, ZugBezgrID, ZugabeWert, ZugabeEinheit, " & _
                            " ZugabeMin_cm, LaengeRund_m, EinheitMengeID, BHDMin_cm, BHDMax_cm, " & _
                            " DmDzmRind, DmMin_cm, DmMax_cm, DzMin_cm, DzMax_cm, Entrindet, " & _
                            " Mittenring, Vermessen, Abgelaengt, Gesetzt, Abgelegt, MengeMin, MengeMax, IDSortiment, " & _
                            strSprache & " AS Baumart, NbLb, DfMin_cm, DfMax_cm " & _
                            " FROM " & _
                            " Def1BaZuordnung INNER JOIN M4Los ON Def1BaZuordnung.IDBa = M4Los.IDBa " & _
                            " WHERE (IDHieb = " & inthieb & ") and (M4Los.IDBa = " & reader.GetValue(1) & ") AND (IDKollektiv = " & reader.GetValue(2) & ")" & _
                            " AND IDLosnr >= 0 " & _
                            " ORDER BY M4Los.IDBa, IDKollektiv, IDLosNr "

                    ' Runs on DBConnection2 because the collective reader still holds
                    ' DBConnection1.
                    sqlCommand = New OleDbCommand(strsql, DBConnection2)
                    Dim rdsTemp As OleDbDataReader

                    rdsTemp = sqlCommand.ExecuteReader()
                    If rdsTemp.HasRows = True Then
                        Do While rdsTemp.Read
                            blnstartaufnahme = True
                            strba = ""
                            ' After the loop intSorte holds the NbLb of the last lot read, and the
                            ' broadleaf hint for the collective uses that value.
                            intSorte = CInt(rdsTemp.GetValue(39))

                            ' Marks which HKSSorteID values occur in this collective.
                            bolWege(rdsTemp.GetValue(5)) = True

                            ' IL flags are collected only from lots with HKSSorteID 2.
                            If rdsTemp.GetValue(5) = 2 Then
                                If rdsTemp.GetValue(11) Then
                                    bolIL(1) = True
                                End If
                                If rdsTemp.GetValue(12) Then
                                    bolIL(2) = True
                                End If
                                If rdsTemp.GetValue(13) Then
                                    bolIL(3) = True
                                End If
                            End If

                            ' The minimum length must be above 0; a minimum above 18 m is only a
                            ' hint.
                            If rdsTemp.GetValue(14) <= 0 Then
                                strba = strba & "FEHLER: Länge-Minimum <= 0 " & vbNewLine
                                proofLos = False
                            End If


                            If rdsTemp.GetValue(14) > 18 Then
                                strba = strba & "HINWEIS: Länge-Minimum > 18 m " & vbNewLine
                            End If
                            ' A maximum of 0 means no limit, so min/max comparisons run only for a
                            ' positive maximum: min 5 with max 4 is an error, while min 5 with max
                            ' 0 passes. The same rule holds for foot, middle and top diameter and
                            ' for quantity below. VB And evaluates both operands, whatever the
                            ' first one yields.
                            If rdsTemp.GetValue(15) > 0 And _
                              rdsTemp.GetValue(15) < rdsTemp.GetValue(14) Then
                                strba = strba & "FEHLER: Länge (Minimum/Maximum) " & vbNewLine
                                proofLos = False
                            End If

                            If rdsTemp.GetValue(41) > 0 And _
                           rdsTemp.GetValue(40) > rdsTemp.GetValue(41) Then
                                strba = strba & "FEHLER: Fußdurchmesser Maximum < Minimum" & vbNewLine
                                proofLos = False
                            End If

                            If rdsTemp.GetValue(26) > 0 And _
                           rdsTemp.GetValue(25) > rdsTemp.GetValue(26) Then
                                strba = strba & "FEHLER: Mittendurchmesser Maximum < Minimum" & vbNewLine
                                proofLos = False
                            End If

                            If rdsTemp.GetValue(28) > 0 And _
                           rdsTemp.GetValue(27) > rdsTemp.GetValue(28) Then
                                strba = strba & "FEHLER: Zopfdurchmesser Maximum < Minimum" & vbNewLine
                                proofLos = False
                            End If

                            ' Top-diameter bounds above the middle-diameter bounds are hints only.
                            ' A top minimum of 20 with a middle minimum of 18 gives the first
                            ' hint.
                            If rdsTemp.GetValue(25) > 0 And _
                            rdsTemp.GetValue(27) > rdsTemp.GetValue(25) Then
                                strba = strba & "HINWEIS: Zopfdurchmesser Minimum > Mitten-Durchmesser Minimum" & vbNewLine
                            End If

                            If rdsTemp.GetValue(26) > 0 And _
                            rdsTemp.GetValue(28) > rdsTemp.GetValue(26) Then
                                strba = strba & "HINWEIS: Zopfdurchmesser Maximum > Mitten-Durchmesser Maximum" & vbNewLine
                            End If

                            ' Diameter bounds below the collective's M3_AzopfMin_cmmR are hints
                            ' only. For the top diameter, the message adds that cutting only goes
                            ' down to that top diameter.
                            If rdsTemp.GetValue(25) > 0 And _
                            rdsTemp.GetValue(25) < reader.GetValue(3) Then
                                strba = strba & "HINWEIS: Mittendurchmesser Minimum < Aufarbeitungszopf " & vbNewLine
                            End If

                            If rdsTemp.GetValue(27) > 0 And _
                            rdsTemp.GetValue(27) < reader.GetValue(3) Then
                                strba = strba & "HINWEIS: Zopfdurchmesser Minimum < Aufarbeitungszopf " & vbNewLine & _
                                        "(Aushaltung nur bis Aufarbeitungszopf)" & vbNewLine
                            End If

                            If rdsTemp.GetValue(26) > 0 And _
                            rdsTemp.GetValue(26) < reader.GetValue(3) Then
                                strba = strba & "HINWEIS: Mittendurchmesser Maximum < Aufarbeitungszopf " & vbNewLine
                            End If

                            If rdsTemp.GetValue(28) > 0 And _
                            rdsTemp.GetValue(28) < reader.GetValue(3) Then
                                strba = strba & "HINWEIS: Zopfdurchmesser Maximum < Aufarbeitungszopf " & vbNewLine & _
                                        "(Aushaltung nur bis Aufarbeitungszopf)" & vbNewLine
                            End If

                            ' For HKSSorteID 1 the middle-diameter minimum is compared with
                            ' mittenstreichmass. Unlike the rules above, there is no test for a
                            ' positive value first, so a minimum of 0 also triggers the hint when
                            ' mittenstreichmass is positive.
                            If rdsTemp.GetValue(5) = 1 And _
                            rdsTemp.GetValue(25) < mittenstreichmass Then
                                strba = strba & "HINWEIS: Mindest-Mittendurchmesser für STH < " & mittenstreichmass & vbNewLine
                            End If
                            ' An NbLb of 2 combined with Entrindet is an error; the message calls
                            ' it debarking for broadleaf.
                            If rdsTemp.GetValue(39) = 2 And rdsTemp.GetValue(29) = True Then
                                strba = strba & "FEHLER: Entrindung für Laubholz" & vbNewLine
                                proofLos = False
                            End If

                            ' A lot of HKSSorteID 2 needs at least one IL flag. IL-B with IL-K is
                            ' an error, and IL-B without IL-W and with a minimum length under 3 m
                            ' is a hint.
                            If rdsTemp.GetValue(5) = 2 And rdsTemp.GetValue(11) = False And _
                                rdsTemp.GetValue(12) = False And rdsTemp.GetValue(13) = False Then
                                strba = strba & "FEHLER: Keine IL-Angabe B/K/W" & vbNewLine
                                proofLos = False
                            End If

                            If rdsTemp.GetValue(11) = True And _
                                rdsTemp.GetValue(12) = True Then
                                strba = strba & "FEHLER: IL-B und IL-K zusammen nicht möglich" & vbNewLine
                                proofLos = False
                            End If
                            If rdsTemp.GetValue(11) = True And rdsTemp.GetValue(13) = False And _
                                rdsTemp.GetValue(14) < 3 Then
                                strba = strba & "HINWEIS: IL-B Länge-Minimum < 3 m" & vbNewLine
                            End If

                            ' Lots with IL-K, or with IL-W but without IL-B, need a positive
                            ' maximum length: IL-K set with LaengeMax 0 fails.
                            If (rdsTemp.GetValue(12) = True Or _
                                (rdsTemp.GetValue(11) = False And rdsTemp.GetValue(13) = True)) And _
                                rdsTemp.GetValue(15) <= 0 Then
                                strba = strba & "Fehler: IL-K/W Länge-Maximum <= 0" & vbNewLine
                                proofLos = False
                            End If

                            ' A quantity bound (min or max above 0) needs a positive
                            ' EinheitMengeID. The DBNull test comes first, so the numeric
                            ' comparison only sees a real value.
                            If rdsTemp.GetValue(35) > 0 Or _
                                rdsTemp.GetValue(36) > 0 Then
                                If rdsTemp.GetValue(21) Is DBNull.Value Then
                                    strba = strba & "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbNewLine
                                    proofLos = False
                                ElseIf rdsTemp.GetValue(21) <= 0 Then
                                    strba = strba & "FEHLER: Fehlende Mengeneinheit für Volumenbegrenzung" & vbNewLine
                                    proofLos = False
                                End If

                            End If

                            If rdsTemp.GetValue(36) > 0 And _
                                rdsTemp.GetValue(35) > rdsTemp.GetValue(36) Then
                                strba = strba & "FEHLER: Minimum > Maximum bei Volumen" & vbNewLine
                                proofLos = False
                            End If

                            ' A positive NaechstAbschnittGute is passed to guetefolge, which
                            ' appends its own hint. Its return value does not change the result of
                            ' proofLos.
                            If rdsTemp.GetValue(9) IsNot DBNull.Value Then
                                If rdsTemp.GetValue(9) > 0 Then
                                    guetefolge(CInt(rdsTemp.GetValue(0)), _
                                                CInt(rdsTemp.GetValue(1)), _
                                                CInt(rdsTemp.GetValue(2)), _
                                                CInt(rdsTemp.GetValue(9)))
                                End If
                            End If

                            ' The lot's messages are written under a heading with species,
                            ' collective and lot number, and only when the lot produced any.
                            If strba <> "" Then
                                writestr = writestr & vbNewLine & "Baumart : " & rdsTemp.GetValue(38) & vbNewLine & "Kollektiv : " & _
                                        rdsTemp.GetValue(2) & vbNewLine & "LosNr : " & rdsTemp.GetValue(3) & vbNewLine & _
                                        strba
                            End If

                        Loop
                    End If

                    rdsTemp.Close()

                    ' Without energy wood, a collective with lots of HKSSorteID 1 and 2, but none
                    ' of 3 and no IL-W flag, gets the hint that the top section falls into
                    ' non-usable timber.
                    If blnm4es = False Then
                        If bolWege(1) = True And bolWege(2) = True And _
                            bolWege(3) = False And bolIL(3) = False Then
                            writestr = writestr & "HINWEIS: Die Aushaltung von Wipfelstücken ist nicht berücksichtigt " & vbNewLine & _
                                                  "         Der Wipfel fällt in das NV-Derbholz. " & vbNewLine & _
                                                  "            (IL-Angaben B/K/W nachprüfen )" & vbNewLine
                        End If
                    End If

                    ' Broadleaf (intSorte 2) with lots of HKSSorteID 2 and 3 and IL-W set gets the
                    ' hint that only IL or IS can be taken in the crown.
                    If intSorte = 2 Then
                        If bolWege(2) = True And bolWege(3) = True And _
                            bolIL(3) = True Then
                            writestr = writestr & "HINWEIS: Bei Laubholz kann im Kronenbereich   " & vbNewLine & _
                                                  "    nur IL oder IS ausgehalten werden " & vbNewLine
                        End If
                    End If


                    ' A collective without any lot with IDLosnr >= 0 is an error unless energy
                    ' wood is set. The message names the species text and the collective number.
                    If blnstartaufnahme = False And blnm4es = False Then
                        writestr = writestr & vbNewLine & "FEHLER: Keine Lose zu Baumart - Kollektiv : " & reader.GetValue(5) & " " & _
                                    reader.GetValue(2) & " angelegt" & vbNewLine
                        proofLos = False
                    End If
                Loop

            End If
            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
            proofLos = False
        Finally
            ' Only DBConnection2 is closed; DBConnection1 stays open for other methods.
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
        End Try

    End Function
    'Guetefolge pruefen
    Public Function guetefolge(ByVal inthieb As Integer, ByVal intba As Integer, _
                               ByVal intkoll As Integer, ByVal intnextguete As Integer) As Boolean
        ' Checks whether any lot of the same hieb, species and collective covers quality
        ' intnextguete with its GuetevonID to GueteBisID range. Quality 3 is covered by a lot with
        ' range 2 to 4, but not by one with 4 to 5; the lot that asked can match itself. When
        ' nothing matches, a hint goes into writestr and the result is False. DBConnection3 is
        ' opened and closed on every call.
        Dim rdsguete As OleDbDataReader = Nothing
        Try
            If DBConnection3.State = ConnectionState.Closed Then
                DBConnection3.Open()
            End If

            ' Only positive qualities are searched; proofLos calls this method only with such
            ' values.
            If intnextguete > 0 Then
                strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, GuetevonID, GueteBisID, NaechstAbschnittGute " & _
                         " FROM M4Los " & _
                         " WHERE ((IDHieb = " & inthieb & ") AND (IDBa = " & intba & ") AND (IDKollektiv = " & intkoll & ")" & _
                         " AND (GuetevonID <= " & intnextguete & ") AND (GueteBisID >= " & intnextguete & "))"
                sqlCommand = New OleDbCommand(strsql, DBConnection3)
                rdsguete = sqlCommand.ExecuteReader()
                If rdsguete.HasRows = True Then
                    guetefolge = True
                Else
                    writestr = writestr & "HINWEIS: Nächster Abschnitt soll in Güte " & intnextguete & _
                                    " fallen  " & vbNewLine & " aber es gibt kein Folge-Los mit dieser Güte! " & vbNewLine
                    guetefolge = False
                End If
            End If
            rdsguete.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If DBConnection3.State = ConnectionState.Open Then
                DBConnection3.Close()
            End If
        End Try
    End Function

    'ELDAT-Exportdateien löschen 
    Public Sub clearELDAT(ByVal strdeldate As String)
        ' Deletes files in strELDATExportPath whose stamp sorts below strdeldate. The stamp is the
        ' eight characters that end eleven characters before the end of the full path: for a
        ' 50-character path these are zero-based positions 31 to 38. The comparison is plain
        ' string ordering, so "00001234" is deleted for strdeldate "00001235". A path shorter than
        ' 19 characters throws, and the Catch ends the loop.
        Dim Files() As String
        Dim file As String
        Dim intLenDel As Integer
        Dim strDdDel As String

        Try
            'abfragen ob Verzeichnis existiert
            If IO.Directory.Exists(strELDATExportPath) = False Then
                ' A missing directory is only reported; no files are touched.
                strmessage = "Das angegebene Verzeichnis  " & strELDATExportPath & "  existiert nicht!" & vbNewLine & _
                  " Bitte prüfen Sie die IROMINI.xml - Einstellungen und Ihre Verzeichnisse! "

                msgbres = MsgBox(strmessage, MsgBoxStyle.Information, "Achtung")
                Exit Sub
            End If

            ' GetFiles returns full paths, so the stamp position counts from the end of the whole
            ' path, not from the file name alone.
            Files = IO.Directory.GetFiles(strELDATExportPath)

            For Each file In Files
                intLenDel = file.Length
                strDdDel = file.Substring((intLenDel - 19), 8)

                If strDdDel < strdeldate Then
                    IO.File.Delete(file)
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Reads the forestry office with the given IDHerkunft and stores its origin, IDStaat and IDBL
    ''' in intpbIDFHerkunft, strpbIDFStaat and intpbIDFBL, using 0, "D" and 0 for nulls. It returns
    ''' True only when a row was found; with no row the three fields keep their old values.
    ''' </summary>
    Public Function readFAHerkunft(ByVal intIDHerkunft As Integer) As Boolean
        Try
            readFAHerkunft = False
            If DBConnection2.State = ConnectionState.Closed Then
                DBConnection2.Open()
            End If

            If dsBELDETEC.Tables.Contains("Def1Forstamt") Then
                dsBELDETEC.Tables("Def1Forstamt").Clear()
            End If

            strsql = "SELECT Def1Forstamt.IDHerkunft, Def1Forstamt.IDStaat, " & _
           "Def1Forstamt.IDBL, Def1Forstamt.IDForstamt, Def1Forstamt.ForstamtName, " & _
           "Def1Staat." & strSprache & ", Def1Bundesland." & strSprache & " FROM (Def1Forstamt LEFT JOIN " & _
           "Def1Bundesland ON Def1Forstamt.IDBL = Def1Bundesland.IDBL) LEFT JOIN Def1Staat " & _
           "ON Def1Forstamt.IDStaat = Def1Staat.IDStaat WHERE (Def1Forstamt.IDHerkunft = " & _
           intIDHerkunft & ")"

            sqlCommand = New OleDbCommand(strsql, DBConnection2)
            reader = sqlCommand.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ' IIf evaluates both branches, which is harmless here because GetValue returns
                ' DBNull instead of throwing.
                intpbIDFHerkunft = CType(IIf(reader.IsDBNull(0), 0, reader.GetValue(0)), Integer)
                ' IDStaat is read with GetString, so a non-null value has to be text.
                strpbIDFStaat = If(reader.IsDBNull(1), "D", reader.GetString(1))
                intpbIDFBL = CType(IIf(reader.IsDBNull(2), 0, reader.GetValue(2)), Integer)
                readFAHerkunft = True
            End If
            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If DBConnection2.State = ConnectionState.Open Then
                DBConnection2.Close()
            End If
        End Try
    End Function

    Public Function getwaldorte() As Boolean
        getwaldorte = False
        Try
            'Indexdataset löschen
            If dsBELDETEC.Tables.Contains("Waldorte") Then
                ' Emptied so that the Fill at the end loads only the table chosen below.
                dsBELDETEC.Tables("Waldorte").Clear()
            End If

            'Datenbank verbinden
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If

            strsql = "SELECT Kreis, Revier, Distrikt, Abteilung,Unterabt, Bestand,Altersindex, KreisAbk, RevierAbk, DistriktAbk, AbteilungAbk, UnterabtAbk, BestandAbk, IndexAbk, IDWA FROM IniM1Waldorte"
            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            reader = sqlCommand.ExecuteReader
            ' The ini table takes precedence. The default table DefM0Waldorte is read only when
            ' IniM1Waldorte has no rows, and the result is False only when both are empty.
            If reader.HasRows = True Then
                getwaldorte = True

            Else
                reader.Close()
                strsql = "SELECT Kreis, Revier, Distrikt, Abteilung,Unterabt, Bestand,Altersindex, KreisAbk, RevierAbk, DistriktAbk, AbteilungAbk, UnterabtAbk, BestandAbk, IndexAbk, IDWA FROM DefM0Waldorte"
                sqlCommand = New OleDbCommand(strsql, DBConnection1)
                reader = sqlCommand.ExecuteReader
                If reader.HasRows = True Then
                    getwaldorte = True
                Else
                    reader.Close()
                    Exit Function
                End If
            End If

            ' The first row supplies the labels: name columns go into the strl fields and Abk
            ' columns into the strk fields. Each column has to be non-null for CStr to succeed.
            reader.Read()
            strlKreis = CType(reader.GetValue(0), String)
            strlRevier = CStr(reader.GetValue(1))
            strlDistrikt = CStr(reader.GetValue(2))
            strlAbt = CStr(reader.GetValue(3))
            strlUabt = CStr(reader.GetValue(4))
            strlBestand = CStr(reader.GetValue(5))
            strlAind = CStr(reader.GetValue(6))
            strkKreis = CStr(reader.GetValue(7))
            strkRevier = CStr(reader.GetValue(8))
            strkDistrikt = CStr(reader.GetValue(9))
            strkAbt = CStr(reader.GetValue(10))
            strkUabt = CStr(reader.GetValue(11))
            strkBestand = CStr(reader.GetValue(12))
            strkAind = CStr(reader.GetValue(13))
            'Datenbank schliessen
            reader.Close()

            ' strsql still holds the query of the table that had rows, so the DataSet gets the
            ' same source as the fields. The adapter is kept in the module field daWaldort.
            daWaldort = New OleDbDataAdapter(strsql, DBConnection1)
            daWaldort.Fill(dsBELDETEC, "Waldorte")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Loads the forest-administration settings into the IniWald table and the module fields.
    ''' IniM1Forstamt comes first; when it is empty, the defaults from Def1LaenderSpez for
    ''' strpbIDFStaat and intpbIDFBL are used, so those fields must already hold the intended
    ''' values. The result is False when neither source has a row.
    ''' </summary>
    Public Function readForstamt() As Boolean

        Try
            Dim daVerw As New OleDbDataAdapter

            ' Wait cursor for the duration; Finally restores the default cursor on every path.
            Cursor.Current = Cursors.WaitCursor
            readForstamt = True
            If dsBELDETEC.Tables.Contains("IniWald") Then
                dsBELDETEC.Tables("IniWald").Clear()
            End If

            strsql = "SELECT IDHerkunft, IDStaat, IDBL, WestOst, FwjBeginn, FAName, Forstamt, Forstbetrieb, " & _
                     "Betriebsklasse, Revier, Distrikt, Abteilung, BehandEinheit, Unterflaeche, ForstamtAbk, ForstbetriebAbk, " & _
                     "BetriebsklasseAbk, RevierAbk, DistriktAbk, AbteilungAbk, BehandEinheitAbk, UnterflaecheAbk" & _
                     " FROM IniM1Forstamt "


            sqlCommand = New OleDbCommand(strsql, DBConnection1)
            daVerw = New OleDbDataAdapter(strsql, DBConnection1)

            daVerw.Fill(dsBELDETEC, "IniWald")


            If dsBELDETEC.Tables("IniWald").Rows.Count = 0 Then
                ' The state is passed as a positional parameter and IDBL is pasted as a number.
                ' The first Fill already created IniWald with the IniM1Forstamt columns, so these
                ' rows are appended to that table, and the columns missing here (IDHerkunft,
                ' WestOst, FwjBeginn) stay null.
                strsql = "SELECT IDStaat, IDBL, Forstamt, Forstbetrieb, " & _
                     "Betriebsklasse, Revier, Distrikt, Abteilung, BehandEinheit, Unterflaeche, ForstamtAbk," & _
                     " ForstbetriebAbk, BetriebsklasseAbk, RevierAbk, DistriktAbk, AbteilungAbk, BehandEinheitAbk," & _
                     " UnterflaecheAbk" & _
                     " FROM Def1LaenderSpez " & _
                     "WHERE IDStaat = ? AND IDBL = " & intpbIDFBL
                daVerw = New OleDbDataAdapter(strsql, DBConnection1)
                daVerw.SelectCommand.Parameters.AddWithValue("?", If(strpbIDFStaat, ""))

                daVerw.Fill(dsBELDETEC, "IniWald")
            End If

            If dsBELDETEC.Tables("IniWald").Rows.Count = 0 Then
                readForstamt = False
                Exit Function
            End If

            ' When IDHerkunft is set, readFAHerkunft refreshes the origin fields before they serve
            ' as fallbacks for the state and IDBL below.
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("IDHerkunft")) = False Then
                intpbIDFHerkunft = CInt(dsBELDETEC.Tables("IniWald").Rows(0)("IDHerkunft"))
                readFAHerkunft(intpbIDFHerkunft)
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("IDStaat")) = False Then
                strpbIDWStaat = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("IDStaat"))
            Else
                strpbIDWStaat = strpbIDFStaat
            End If

            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("IDBL")) = False Then
                intpbIDWBL = CInt(dsBELDETEC.Tables("IniWald").Rows(0)("IDBL"))
            Else
                intpbIDWBL = intpbIDFBL
            End If

            ' Null WestOst, as with rows from Def1LaenderSpez, falls back to "West".
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("WestOst")) = True Then
                strRegion = "West"
            Else
                strRegion = dsBELDETEC.Tables("IniWald").Rows(0)("WestOst").ToString
            End If

            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("FwjBeginn")) = True Then
                ' The integer 1 is turned into the text "1" on assignment to the String field.
                strFWJM = 1
            Else
                strFWJM = dsBELDETEC.Tables("IniWald").Rows(0)("FwjBeginn").ToString
            End If


            'Präfixe Forstamt
            '------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Forstamt")) = True Then
                ' Each prefix pair takes the name column and its Abk column, and either becomes an
                ' empty string when null.
                strlFA = ""
            Else
                strlFA = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Forstamt"))
            End If

            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("ForstamtAbk")) = True Then
                strkFA = ""
            Else
                strkFA = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("ForstamtAbk"))
            End If
            'Präfixe Forstbetrieb
            '--------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Forstbetrieb")) = True Then
                strlFB = ""
            Else
                strlFB = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Forstbetrieb"))
            End If

            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("ForstbetriebAbk")) = True Then
                strkFB = ""
            Else
                strkFB = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("ForstbetriebAbk"))
            End If

            'Präfixe Betriebsklasse
            '--------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Betriebsklasse")) = True Then
                strlBK = ""
            Else
                strlBK = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Betriebsklasse"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("BetriebsklasseAbk")) = True Then
                strkBK = ""
            Else
                strkBK = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("BetriebsklasseAbk"))
            End If

            'Präfixe Revier
            '--------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Revier")) = True Then
                ' Overwrites the Revier labels that getwaldorte may have set; Distrikt and Abt
                ' below do the same.
                strlRevier = ""
            Else
                strlRevier = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Revier"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("RevierAbk")) = True Then
                strkRevier = ""
            Else
                strkRevier = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("RevierAbk"))
            End If

            'Präfixe Distrikt
            '--------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Distrikt")) = True Then
                strlDistrikt = ""
            Else
                strlDistrikt = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Distrikt"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("DistriktAbk")) = True Then
                strkDistrikt = ""
            Else
                strkDistrikt = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("DistriktAbk"))
            End If

            'Präfixe Abteilung
            '--------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Abteilung")) = True Then
                strlAbt = ""
            Else
                strlAbt = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Abteilung"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("AbteilungAbk")) = True Then
                strkAbt = ""
            Else
                strkAbt = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("AbteilungAbk"))
            End If

            'Präfixe Behandlungseinheit
            '-----------------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("BehandEinheit")) = True Then
                strlBehandlg = ""
            Else
                strlBehandlg = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("BehandEinheit"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("BehandEinheitAbk")) = True Then
                strkBehandlg = ""
            Else
                strkBehandlg = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("BehandEinheitAbk"))
            End If

            'Präfixe Unterfläche
            '------------------------
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("Unterflaeche")) = True Then
                strlUFL = ""
            Else
                strlUFL = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("Unterflaeche"))
            End If
            If IsDBNull(dsBELDETEC.Tables("IniWald").Rows(0)("UnterflaecheAbk")) = True Then
                strkUFL = ""
            Else
                strkUFL = CStr(dsBELDETEC.Tables("IniWald").Rows(0)("UnterflaecheAbk"))
            End If

            ' Reached only when a settings row exists and every column read above is present.
            readForstamt = True


        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

End Module
