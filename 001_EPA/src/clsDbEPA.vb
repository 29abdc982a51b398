' Holds the program's shared database settings, builds connection strings from them, and reads
' single settings rows and timing tariff tables. Other code puts paths, server, database name and
' credentials into the shared fields. ConnectToDB then turns them into strings for four main OleDb
' connections, three user-database OleDb connections and three ODBC connections, without opening
' any of them. The lookup methods in the second region all run on clsGlobal.cnnDbHieb, open it
' only when it is closed, leave it open and read columns by position. Errors are shown in a
' message box, not thrown, so callers get defaults or partial results instead of an exception.
Imports System.Data.OleDb
Imports System.Data.ODBC
Imports System.Data.SqlClient

Partial Public Class clsDbEPA
    ''' <summary>
    ''' Filled by ConnectToDB with the Access or the SQL Server string, whichever its blnAccess flag
    ''' chose on the last call.
    ''' </summary>
    Public Shared strDBConnection As String        'Connectionstring
    Public Shared strUserDBConnection As String    'Connectionstring unterverzeichnis
    ''' <summary>
    ''' Shared DataSet: seektable keeps its lookup result in the table "Tab" here and clears it on
    ''' every call.
    ''' </summary>
    Public Shared dsall As New DataSet
    ''' <summary>
    ''' The four main connections always get the same connection string from ConnectToDB, so any of
    ''' them reaches the same database.
    ''' </summary>
    Public Shared DBConnection1 As New OleDbConnection      '0..Connectionobjekt
    Public Shared DBConnection2 As New OleDbConnection      '1..Connectionobjekt
    Public Shared DBConnection3 As New OleDbConnection      '2..Connectionobjekt
    Public Shared DBConnection4 As New OleDbConnection      '3..Connectionobjekt
    ''' <summary>
    ''' Point at the Access file in strUserDBPath once ConnectToDB runs with blnUserDB set;
    ''' seektable uses the first of them.
    ''' </summary>
    Public Shared UserDBConnection1 As New OleDbConnection  '0..unterverzeichnis
    Public Shared UserDBConnection2 As New OleDbConnection  '1..unterverzeichnis
    Public Shared UserDBConnection3 As New OleDbConnection  '2..unterverzeichnis

    ''' <summary>
    ''' All three ODBC connections get one DSN-based string built from strDSN, strUSER, strDB and
    ''' strPWD when blnODBCSQLServer is set.
    ''' </summary>
    Public Shared ODBCConnection1 As New OdbcConnection
    Public Shared ODBCConnection2 As New OdbcConnection
    Public Shared ODBCConnection3 As New OdbcConnection

    Public Shared reader As OleDbDataReader         'DataReader
    Public Shared sqlCommand As OleDbCommand        'Commandobjekt

    Public Shared DBConnect As New clsDbEPA.objDBConnect
    Public Shared strDBArt As String                'DBArt = Access, SQLServer ....
    ''' <summary>
    ''' Becomes the Data Source of the main Access connection string when ConnectToDB is called with
    ''' blnAccess True.
    ''' </summary>
    Public Shared strDBPath32 As String             '32Bit Path
    Public Shared strDB As String                   'DB-Name
    Public Shared strSRVR As String                 'SRVR-Name
    Public Shared strDSN As String                  'Datenquellename
    ''' <summary>
    ''' Becomes the Data Source of the user-database connections, so it can name a different Access
    ''' file from strDBPath32.
    ''' </summary>
    Public Shared strUserDBPath As String           'Pfad der Access-DB
    Public Shared strUserDBPathDefault As String    'Pfad der Access-DB    (Home)

    Public Shared strUSER As String                   'User
    Public Shared strPWD As String                   'Passwort
    Public Shared strUGRUPPE As String
    Public Shared strSprache As String                'Sprache
    Public Shared strKluppFileTyp As String           'Typ der KLUPP-Datei

    Public Shared strAppl As String                   'Applikation
    Public Shared strApplDefault As String            'Applikation (Home)
    Public Shared strInstart As String                'Installation
    Public Shared strZBaum As String                  'ZBaum
    Public Shared strELDATImportPath As String        'strImportPath
    Public Shared strELDATExportPath As String        'strExportPath
    Public Shared strELDATAlreadyImpPath As String        'strAlreadyImportedPath
    Public Shared strKLUPPImportPath As String        'strImportPath
    Public Shared strKLUPPExportPath As String        'strExportPath
    Public Shared strKLUPPAlreadyImpPath As String        'strAlreadyImportedPath
    Public Shared strReportsPath As String
    Public Shared strPDFExportPath As String
    Public Shared strEXCELExportPath As String
    Public Shared strUSEEmail As String
    Public Shared strSMTPSrv As String
    Public Shared strEMUSER As String                 'Email-User
    Public Shared strEMPWD As String                  'Email-Passwort
    Public Shared strEMfrom As String                  'Email-From

    Public Shared strLibHESchaftDLL As String                  'Lib.HE.Schaft dll Name
    Public Shared strLibHEBhdVerteilDLL As String                  'Lib.HE.BhdVert dll Name
    Public Shared strLibHEHoehenkurvenDLL As String                  'Lib.HE.Höhenkurven dll Name
    Public Shared strLibHEEnergieholzDLL As String                  'Lib.HE.Energieholz dll Name
    Public Shared strLibHEEstDLL As String                  'Lib.HE.EST dll Name

    Public Shared intTrue As Short                     'Hebt den TrueWert auf
    Public Shared intFalse As Short                    'True = 1, False = 0
    Public Shared intchecked As Short

    Public Shared strDelete As String                  'Hebt den SQL-Delete String auf
    Public Shared strStandardSort As String            'Hebt die Standardsortierung auf
    Public Shared dblFormat1 As Double                 'Format der Doublezahlen (Punkt oder Comma)
    Public Shared dblFormat2 As Double                 '(Punkt oder Comma)

    Public Shared intModellhieb1 As Integer            'Modellhieb1 ID
    Public Shared intModellhieb2 As Integer            'Modellhieb2 ID

    Public Shared blnsqlserver As Boolean = False      ' Wird bei DB-Verbindung aufgebaut

#Region " Connect to DB "

    ''' <summary>
    ''' The three flags act independently. blnAccess picks either the Access or the SQL Server
    ''' string for the main connections, so one of the two is always built. blnUserDB adds the
    ''' user-database string and blnODBCSQLServer adds the ODBC strings. Only ConnectionString is
    ''' assigned and nothing is opened, so the path, server and credential fields must be set first.
    ''' Assigning ConnectionString to a connection that is already open raises an exception. The
    ''' Catch shows it, and every connection after that point keeps its old string.
    ''' </summary>
    Public Shared Sub ConnectToDB(ByVal blnAccess As Boolean, ByVal blnUserDB As Boolean, ByVal blnODBCSQLServer As Boolean)
        Try 'verbindung mit der datenbank zustande bringen (Providendings und Funktionen)

            If blnAccess = True Then
                ' Jet 4.0 string with the Admin user and empty passwords. Only strDBPath32 varies
                ' between calls, and a wrong path shows up only when a connection is opened.
                strDBConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" _
                & ";User ID=Admin;Data Source=" _
                & strDBPath32 _
                & ";Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=3;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

                DBConnection1.ConnectionString = strDBConnection
                DBConnection2.ConnectionString = strDBConnection
                DBConnection3.ConnectionString = strDBConnection
                DBConnection4.ConnectionString = strDBConnection

            Else
                ' Used whenever blnAccess is False, so strSRVR, strDB, strUSER and strPWD must be
                ' filled before this call even if the ODBC strings are built too.
                strDBConnection = "Provider= SQLOLEDB.1;Password= " & strPWD & ";Persist Security Info=True; User ID= " & strUSER & ";Initial Catalog= " & strDB & ";Data Source= " & strSRVR

                DBConnection1.ConnectionString = strDBConnection
                DBConnection2.ConnectionString = strDBConnection
                DBConnection3.ConnectionString = strDBConnection
                DBConnection4.ConnectionString = strDBConnection
            End If

            If blnUserDB = True Then
                ' Same Jet settings as the main Access string, but with strUserDBPath as the Data
                ' Source.
                strUserDBConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" _
                & ";User ID=Admin;Data Source=" _
                & strUserDBPath _
                & ";Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=3;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

                UserDBConnection1.ConnectionString = strUserDBConnection
                UserDBConnection2.ConnectionString = strUserDBConnection
                UserDBConnection3.ConnectionString = strUserDBConnection
            End If

            If blnODBCSQLServer = True Then
                ' The three ODBC strings are identical. The DSN names a data source set up on the
                ' machine, and DATABASE, UID and PWD are appended from the shared fields.
                ODBCConnection1.ConnectionString = "DSN=" & strDSN & ";" _
                                                 & "UID=" & strUSER & ";" _
                                                 & "DATABASE=" & strDB & ";" _
                                                 & "APP=ComWRC;" _
                                                 & "PWD=" & strPWD

                ODBCConnection2.ConnectionString = "DSN=" & strDSN & ";" _
                                                 & "UID=" & strUSER & ";" _
                                                 & "DATABASE=" & strDB & ";" _
                                                 & "APP=ComWRC;" _
                                                 & "PWD=" & strPWD

                ODBCConnection3.ConnectionString = "DSN=" & strDSN & ";" _
                                                 & "UID=" & strUSER & ";" _
                                                 & "DATABASE=" & strDB & ";" _
                                                 & "APP=ComWRC;" _
                                                 & "PWD=" & strPWD
            End If

        Catch excError As Exception
            ' A failure is only shown and the Sub returns normally, so the caller cannot tell
            ' whether every connection received its string.
            MsgBox(excError.Message)
        End Try
    End Sub 'conntodb

    ''' <summary>
    ''' Gathers the current shared settings, one per line with a label, and shows them together in
    ''' one information box; it changes no state.
    ''' </summary>
    Public Shared Sub showUserRight()
        Dim Nachricht As String

        Nachricht = "strIniFileName : " & Lib_global.strIniFileName & vbCrLf
        Nachricht = Nachricht & "Username : " & strUSER & vbCrLf
        Nachricht = Nachricht & "PWD : " & strPWD & vbCrLf
        Nachricht = Nachricht & "Applikation : " & strAppl & vbCrLf
        Nachricht = Nachricht & "Sprache : " & strSprache & vbCrLf
        Nachricht = Nachricht & "Installationsart : " & strInstart & vbCrLf
        Nachricht = Nachricht & "ZBaum : " & strZBaum & vbCrLf
        Nachricht = Nachricht & "DBArt : " & strDBArt & vbCrLf
        Nachricht = Nachricht & "DBPath : " & strDBPath32 & vbCrLf
        Nachricht = Nachricht & "UserDBPath : " & strUserDBPath & vbCrLf
        Nachricht = Nachricht & "UserDBPathDefault : " & strUserDBPathDefault & vbCrLf


        Nachricht = Nachricht & "DSN : " & strDSN & vbCrLf
        Nachricht = Nachricht & "DB : " & strDB & vbCrLf
        Nachricht = Nachricht & "Server : " & strSRVR & vbCrLf

        Nachricht = Nachricht & "Appl.Pfad : " & strApplDefault & vbCrLf
        Nachricht = Nachricht & "ReportsPath : " & strReportsPath & vbCrLf
        Nachricht = Nachricht & "strExcelPath : " & strEXCELExportPath & vbCrLf
        Nachricht = Nachricht & "Typ der Klupp-Datei : " & strKluppFileTyp & vbCrLf
        Nachricht = Nachricht & "strKLUPPImportPath : " & strKLUPPImportPath & vbCrLf
        Nachricht = Nachricht & "strKLUPPAlreadyImportedPath : " & strKLUPPAlreadyImpPath & vbCrLf

        Nachricht = Nachricht & "Schaftform: " & strLibHESchaftDLL & vbCrLf
        Nachricht = Nachricht & "BHD-Verteilung: " & strLibHEBhdVerteilDLL & vbCrLf
        Nachricht = Nachricht & "Höhenkurven: " & strLibHEHoehenkurvenDLL & vbCrLf
        Nachricht = Nachricht & "Energieholz: " & strLibHEEnergieholzDLL & vbCrLf
        Nachricht = Nachricht & "EST: " & strLibHEEstDLL & vbCrLf


        MsgBox(Nachricht, MsgBoxStyle.Information, "Holzernte Einstellungen")


    End Sub

    'tabelle ermitteln
    Public Shared Function seektable( _
            ByVal tablename As String) _
            As Boolean

        ' Checks whether an object of the given name is listed in the MSysObjects system table of
        ' the user database reached through UserDBConnection1. The adapter opens and closes that
        ' connection itself if it is closed. Returns True when at least one row matches. On an
        ' exception the message is shown and the function ends without a Return, so it yields the
        ' Boolean default False.
        Dim adpDB As OleDbDataAdapter
        Try 'userrights ermitteln        
            ' The query text is stored in the shared Lib_global.strsql, overwriting whatever that
            ' field held before.
            Lib_global.strsql = "Select " _
                         & "MSysObjects.Name " _
                         & "FROM MSysObjects " _
                         & "WHERE (((MSysObjects.Name)= ?))"

            adpDB = New OleDbDataAdapter(Lib_global.strsql, UserDBConnection1)
            ' OleDb binds '?' placeholders by position, so the name @Name is only a label. A
            ' Nothing table name is replaced by String.Empty before binding.
            adpDB.SelectCommand.Parameters.Add("@Name", OleDbType.VarWChar, 255).Value = If(tablename, String.Empty)
            ' Clearing the shared "Tab" table first matters because Fill adds rows to an existing
            ' table. Without it, rows from an earlier lookup would remain and a later miss could
            ' still return True.
            If dsall.Tables.Contains("Tab") Then dsall.Tables("Tab").Clear()
            adpDB.Fill(dsall, "Tab")

            ' For example, a table that exists gives one row and True; a name not listed in
            ' MSysObjects gives zero rows and False.
            If dsall.Tables("Tab").Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch excError As Exception
            MsgBox(excError.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills the table strName in DS from strSQL, creating that table if it does not exist yet.
    ''' This overload passes a connection string, so the adapter makes its own connection and opens
    ''' and closes it around the fill. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Public Shared Sub AddTableToDS(ByVal DS As DataSet, ByVal strName As String, ByVal strConn As String, ByVal strSQL As String)
        Dim adpData As OleDbDataAdapter
        adpData = New OleDbDataAdapter(strSQL, strConn)
        adpData.Fill(DS, strName)
    End Sub

    ''' <summary>
    ''' Like the string overload but uses the caller's connection. Fill opens it and closes it again
    ''' if it was closed, and leaves it open if it was already open.
    ''' </summary>
    Public Shared Sub AddTableToDS(ByVal DS As DataSet, ByVal strName As String, ByVal cnnConn As OleDbConnection, ByVal strSQL As String)
        Dim adpData As OleDbDataAdapter
        adpData = New OleDbDataAdapter(strSQL, cnnConn)
        adpData.Fill(DS, strName)
    End Sub

#End Region '"Connect to DB "

#Region "Daten-Schnittstellen"

    ''' <summary>
    ''' Loads the import settings of one series from M0Serien, selected by IDSerie, into a new
    ''' DatenquelleSerie. Returns Nothing when no row matches or when an error occurs before the
    ''' object is created. NULL columns leave the matching member at its default.
    ''' </summary>
    Public Shared Function GetDataSerie(ByVal IdSerie As Int16) As clsEPASchnittstellen.DatenquelleSerie

        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Dim DSerie As clsEPASchnittstellen.DatenquelleSerie = Nothing

        Try
            Dim strSQL As String
            strSQL = "SELECT ErhebungsartID, ExterneDatei, ExtDatTrennZeichen, ExtDatTextindikator, " _
                   & "ExtDatErsteZeileTitel, ExterneTabelle, ExterneDateiTyp, ExtBACodeGruppeID " _
                   & "FROM M0Serien " _
                   & "WHERE IDSerie = ? "

            ' The shared cnnDbHieb is opened only if it is closed and stays open after the method,
            ' like in every lookup below.
            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            ' SmallInt matches the Int16 argument. SourceColumn is only used by data adapters and
            ' has no effect on this reader.
            prmOleDB = cmdOleDB.Parameters.Add("@IDSerie", OleDbType.SmallInt)
            prmOleDB.SourceColumn = "IDSerie"
            prmOleDB.Value = IdSerie
            rdrOleDB = cmdOleDB.ExecuteReader()
            ' Only the first row returned is read; any further rows with the same IDSerie are
            ' ignored.
            If rdrOleDB.HasRows = True Then
                DSerie = New clsEPASchnittstellen.DatenquelleSerie
                rdrOleDB.Read()
                With DSerie
                    ' Ordinals 0 to 7 follow the SELECT column order, so adding or moving a column
                    ' in the query shifts every index below.
                    If Not rdrOleDB.IsDBNull(0) Then
                        .ErhebungsartID = CType(rdrOleDB.GetValue(0), Int16)
                        ' Vollerhebung is derived, not read: True only when ErhebungsartID is 1,
                        ' so 1 gives True and 2 gives False. When the column is NULL, both keep
                        ' their defaults.
                        .Vollerhebung = (.ErhebungsartID = 1)
                    End If                
                    If Not rdrOleDB.IsDBNull(1) Then .DateiName = CStr(rdrOleDB.GetValue(1))
                    If Not rdrOleDB.IsDBNull(2) Then .TrennZeichen = CType(rdrOleDB.GetValue(2), Int16)
                    If Not rdrOleDB.IsDBNull(3) Then .Textindikator = CType(rdrOleDB.GetValue(3), Boolean)
                    If Not rdrOleDB.IsDBNull(4) Then .ErsteZeileIstTitel = CType(rdrOleDB.GetValue(4), Boolean)
                    If Not rdrOleDB.IsDBNull(5) Then .DatenbankTabellenName = CStr(rdrOleDB.GetValue(5))
                    If Not rdrOleDB.IsDBNull(6) Then .DateiTyp = CType(rdrOleDB.GetValue(6), Int16)
                    If Not rdrOleDB.IsDBNull(7) Then .BaumartCodeGruppe = CType(rdrOleDB.GetValue(7), Int16)
                End With

            End If

        Catch ex As Exception
            ' The message includes the time, source, method and stack trace. It is only displayed,
            ' and the Finally still returns whatever DSerie holds.
            Dim strError As String = Now.ToLongTimeString & " - Fehler !" & vbCrLf & _
                                     " Meldung: " & ex.Message & vbCrLf & " Quelle:" & vbTab & ex.Source & vbCrLf & _
                                     " Methode:" & vbTab & ex.TargetSite.ToString & vbCrLf & _
                                     " Stack:" & vbCrLf & " Fehler" & ex.StackTrace.ToString & vbCrLf & "------------------------------"
            MsgBox(strError)
        Finally
            ' The result is assigned in Finally, so an exception after the object was created
            ' returns a partly filled DSerie instead of Nothing.
            GetDataSerie = DSerie
            ' The reader is closed here because the shared connection stays open after the method
            ' returns.
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns the highest IdSerie in M0Serien, for example 12 for IDs 3, 7 and 12. Returns 0 when
    ''' the table is empty, since Max then gives NULL, or when the query fails.
    ''' </summary>
    Public Shared Function GetM0SerienIDSerieMax() As Integer

        Dim intMax As Integer
        Dim cmdOleDB As OleDbCommand
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        intMax = 0

        Try
            Dim strSQL As String = "SELECT Max(IdSerie) FROM M0Serien "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            rdrOleDB = cmdOleDB.ExecuteReader()
            If rdrOleDB.HasRows = True Then
                rdrOleDB.Read()
                If Not rdrOleDB.IsDBNull(0) Then intMax = CInt(rdrOleDB.GetValue(0))
                rdrOleDB.Close()
                cmdOleDB = Nothing
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetM0SerienIDSerieMax:" & ex.Message
            MsgBox(strError)
        Finally
            If cmdOleDB IsNot Nothing Then
                cmdOleDB = Nothing
            End If
            ' The result is set in Finally, so an error still returns the preset 0 or a value that
            ' was already read.
            GetM0SerienIDSerieMax = intMax
        End Try

    End Function

    ''' <summary>
    ''' Finds the smallest and largest D1_cm among tariff rows whose LbhBaumArbZeit_MinpBaum is
    ''' above zero. Min and Max are ByRef and change only when the aggregate is not NULL. With no
    ''' qualifying rows or on an error they keep the caller's values, so callers should preset them.
    ''' </summary>
    Public Shared Sub GetTarifKSVDuGrenzenLaubholz(ByRef Min As Integer, ByRef Max As Integer)

        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Try
            Dim strSQL As String = "SELECT " _
                   & " Min(Def1TarifTabKSV.D1_cm) AS MinvonD1_cm, " _
                   & " Max(Def1TarifTabKSV.D1_cm) AS MaxvonD1_cm " _
                   & " FROM (Def1TarifTabKSV) " _
                   & " WHERE (((Def1TarifTabKSV.LbhBaumArbZeit_MinpBaum)>0));"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            rdrOleDB = cmdOleDB.ExecuteReader()
            ' An aggregate query returns one row even when nothing matches, so HasRows is True
            ' here anyway. The IsDBNull checks are what handle the empty case.
            If rdrOleDB.HasRows = True Then
                rdrOleDB.Read()
                If Not rdrOleDB.IsDBNull(0) Then Min = CInt(rdrOleDB.GetValue(0))
                If Not rdrOleDB.IsDBNull(1) Then Max = CInt(rdrOleDB.GetValue(1))
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetTarifKSVDuGrenzenLaubholz:" & ex.Message
            MsgBox(strError)
        Finally
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
            If rdrOleDB IsNot Nothing Then rdrOleDB = Nothing
            If prmOleDB IsNot Nothing Then prmOleDB = Nothing
            If cmdOleDB IsNot Nothing Then cmdOleDB = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same as the Laubholz variant except that the filter is NdhArbZeit_MinpBaum &gt; 0, so the
    ''' two ranges can differ. Min and Max keep their incoming values when no row qualifies or the
    ''' query fails.
    ''' </summary>
    Public Shared Sub GetTarifKSVDuGrenzenNadelholz(ByRef Min As Integer, ByRef Max As Integer)

        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Try
            Dim strSQL As String = "SELECT " _
                   & " Min(Def1TarifTabKSV.D1_cm) AS MinvonD1_cm, " _
                   & " Max(Def1TarifTabKSV.D1_cm) AS MaxvonD1_cm " _
                   & " FROM (Def1TarifTabKSV) " _
                   & " WHERE (((Def1TarifTabKSV.NdhArbZeit_MinpBaum)>0));"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            rdrOleDB = cmdOleDB.ExecuteReader()
            ' As above, the single aggregate row exists even with no matches, so the NULL checks
            ' decide whether Min and Max change.
            If rdrOleDB.HasRows = True Then
                rdrOleDB.Read()
                If Not rdrOleDB.IsDBNull(0) Then Min = CInt(rdrOleDB.GetValue(0))
                If Not rdrOleDB.IsDBNull(1) Then Max = CInt(rdrOleDB.GetValue(1))
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetTarifKSVDuGrenzenNadelholz:" & ex.Message
            MsgBox(strError)
        Finally
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
            If rdrOleDB IsNot Nothing Then rdrOleDB = Nothing
            If prmOleDB IsNot Nothing Then prmOleDB = Nothing
            If cmdOleDB IsNot Nothing Then cmdOleDB = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Reads four time values from Def1TarifTabKSVZusatz into the ByRef arguments. The query has no
    ''' WHERE or ORDER BY, and only the first row the reader returns is used. NULL columns, an empty
    ''' table or an error leave the arguments unchanged.
    ''' </summary>
    Public Shared Sub GetDef1TarifTabKSVZusatz(ByRef sngZeitLbhStammholz_MinpStk As Single, ByRef sngZeitLbhKranAbgelaengt_MinpStk As Single, ByRef sngZeitLbhKranUnvermessen_MinpStk As Single, ByRef sngZeitGesundschnittNdh_MinpBaum As Single)

        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Try
            Dim strSQL As String = "SELECT " _
                   & " ZeitLbhStammholz_MinpStk, " _
                   & " ZeitLbhKranAbgelaengt_MinpStk, " _
                   & " ZeitLbhKranUnvermessen_MinpStk, " _
                   & " ZeitGesundschnittNdh_MinpBaum " _
                   & " FROM Def1TarifTabKSVZusatz "

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            rdrOleDB = cmdOleDB.ExecuteReader()
            If rdrOleDB.HasRows = True Then
                rdrOleDB.Read()
                ' CSng converts the column's numeric type to Single, so values stored with more
                ' precision keep only about seven significant digits.
                If Not rdrOleDB.IsDBNull(0) Then sngZeitLbhStammholz_MinpStk = CSng(rdrOleDB.GetValue(0))
                If Not rdrOleDB.IsDBNull(1) Then sngZeitLbhKranAbgelaengt_MinpStk = CSng(rdrOleDB.GetValue(1))
                If Not rdrOleDB.IsDBNull(2) Then sngZeitLbhKranUnvermessen_MinpStk = CSng(rdrOleDB.GetValue(2))
                If Not rdrOleDB.IsDBNull(3) Then sngZeitGesundschnittNdh_MinpBaum = CSng(rdrOleDB.GetValue(3))
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetDef1TarifTabKSVZusatz:" & ex.Message
            MsgBox(strError)
        Finally
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
            If rdrOleDB IsNot Nothing Then rdrOleDB = Nothing
            If prmOleDB IsNot Nothing Then prmOleDB = Nothing
            If cmdOleDB IsNot Nothing Then cmdOleDB = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds a Hashtable of KSV tariff rows keyed by D1_cm as a Short, with the whole row stored
    ''' as a clsTarifSeil.stcTarifKSV value. Because the key is a boxed Short, lookups must use a
    ''' Short too. For example, htKSV(CShort(10)) finds the 10 cm entry, while an Integer 10 does
    ''' not match. On any error the message is shown and the rows added so far are returned.
    ''' </summary>
    Public Shared Function GetDef1TarifTabKSV() As Hashtable

        Dim intD1 As Short
        Dim htKSV As New Hashtable
        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Try
            Dim strSQL As String = "SELECT D1_cm, " _
                   & " LbhBaumArbZeit_MinpBaum, " _
                   & " LbhBaumMSZeit_MinpBaum, " _
                   & " LbhSthArbZeit_MinpBaum, " _
                   & " LbhSthMSZeit_MinpBaum, " _
                   & " NdhArbZeit_MinpBaum, " _
                   & " NdhMSZeit_MinpBaum " _
                   & " FROM Def1TarifTabKSV " _
                   & " ORDER BY D1_cm ASC;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            rdrOleDB = cmdOleDB.ExecuteReader()
            If rdrOleDB.HasRows = True Then
                ' Rows arrive in ascending D1_cm order, but the Hashtable itself keeps no order.
                While rdrOleDB.Read()
                    Dim stcKSV As clsTarifSeil.stcTarifKSV = New clsTarifSeil.stcTarifKSV
                    ' intD1 is declared outside the loop, so a NULL D1_cm reuses the previous
                    ' row's key, or 0 on the first row.
                    If Not rdrOleDB.IsDBNull(0) Then
                        intD1 = CShort(rdrOleDB.GetValue(0))
                        stcKSV.D1_cm = intD1
                    End If
                    If Not rdrOleDB.IsDBNull(1) Then stcKSV.LbhBaumArbZeit_MinpBaum = CSng(rdrOleDB.GetValue(1))
                    If Not rdrOleDB.IsDBNull(2) Then stcKSV.LbhBaumMSZeit_MinpBaum = CSng(rdrOleDB.GetValue(2))
                    If Not rdrOleDB.IsDBNull(3) Then stcKSV.LbhSthArbZeit_MinpBaum = CSng(rdrOleDB.GetValue(3))
                    If Not rdrOleDB.IsDBNull(4) Then stcKSV.LbhSthMSZeit_MinpBaum = CSng(rdrOleDB.GetValue(4))
                    If Not rdrOleDB.IsDBNull(5) Then stcKSV.NdhArbZeit_MinpBaum = CSng(rdrOleDB.GetValue(5))
                    If Not rdrOleDB.IsDBNull(6) Then stcKSV.NdhMSZeit_MinpBaum = CSng(rdrOleDB.GetValue(6))
                    ' Hashtable.Add throws on an existing key. A repeated D1_cm, or a NULL after
                    ' an earlier row, therefore ends the loop in the Catch with a partial table.
                    htKSV.Add(intD1, stcKSV)
                End While
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.GetDef1TarifTabKSV:" & ex.Message
            MsgBox(strError)
        Finally
            ' Returned from Finally, so the caller always gets a Hashtable, possibly empty, and
            ' never Nothing.
            GetDef1TarifTabKSV = htKSV
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
            If rdrOleDB IsNot Nothing Then rdrOleDB = Nothing
            If prmOleDB IsNot Nothing Then prmOleDB = Nothing
            If cmdOleDB IsNot Nothing Then cmdOleDB = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Looks up IDMotormanuell and IDEHZeit for the primary key intPKZeitEinheit in
    ''' DefM6EinheitZeit and passes them back through the ByRef arguments. When no row matches, a
    ''' column is NULL or the query fails, those arguments keep the caller's values.
    ''' </summary>
    Public Shared Sub ReadDefM6EinheitZeit(ByVal intPKZeitEinheit As Integer, ByRef MotorManuellID As Short, ByRef EinheitZeitID As Short)

        Dim cmdOleDB As OleDbCommand
        Dim prmOleDB As OleDbParameter
        Dim rdrOleDB As OleDbDataReader = Nothing

        cmdOleDB = New OleDbCommand
        prmOleDB = New OleDbParameter

        Try
            Dim strSQL As String = "SELECT IDMotormanuell, IDEHZeit " _
                   & " FROM DefM6EinheitZeit " _
                   & "WHERE IdEHZeitPK = ? ;"

            If clsGlobal.cnnDbHieb.State = ConnectionState.Closed Then
                clsGlobal.cnnDbHieb.Open()
            End If

            cmdOleDB.Connection = clsGlobal.cnnDbHieb
            cmdOleDB.CommandText = strSQL
            prmOleDB = cmdOleDB.Parameters.Add("@IdEHZeitPK", OleDbType.Integer)
            prmOleDB.SourceColumn = "IdEHZeitPK"
            prmOleDB.Value = intPKZeitEinheit
            rdrOleDB = cmdOleDB.ExecuteReader()
            If rdrOleDB.HasRows = True Then
                rdrOleDB.Read()
                ' GetInt16 does no conversion, so both columns must be stored as 16-bit integers.
                ' Any other type raises an exception that the Catch reports. If only the second
                ' read fails, MotorManuellID is already set and EinheitZeitID keeps its old value.
                If Not rdrOleDB.IsDBNull(0) Then MotorManuellID = rdrOleDB.GetInt16(0)
                If Not rdrOleDB.IsDBNull(1) Then EinheitZeitID = rdrOleDB.GetInt16(1)
            End If

        Catch ex As Exception
            Dim strError As String = "Fehler Routine clsDbEPA.ReadDefM6EinheitZeit:" & ex.Message
            MsgBox(strError)
        Finally
            If rdrOleDB IsNot Nothing AndAlso Not rdrOleDB.IsClosed Then rdrOleDB.Close()
            If rdrOleDB IsNot Nothing Then rdrOleDB = Nothing
            If cmdOleDB IsNot Nothing Then cmdOleDB = Nothing
        End Try

    End Sub

#End Region


End Class 'Class clsDbEPA
