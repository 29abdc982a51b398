Imports System.Data.OleDb
Imports System.Globalization
Imports System.Xml

''' <summary>
''' The program's start (called from My.Application's Startup): reads the settings from
''' IROMINI.xml, makes the two databases from their scripts where they are missing and connects.
''' </summary>
Module modStart

    ''' <summary>
    ''' Loads IROMINI.xml from strOrdner into clsDbEPA's Shared fields of the same names; the paths
    ''' in it are taken relative to strOrdner.
    ''' </summary>
    Public Sub Starten(ByVal strOrdner As String)
        Dim xmlIni As New XmlDocument

        strIniFileName = IO.Path.Combine(strOrdner, "IROMINI.xml")
        xmlIni.Load(strIniFileName)
        For Each xmlWert As XmlElement In xmlIni.DocumentElement.SelectNodes("*")
            Dim fiFeld As Reflection.FieldInfo = GetType(clsDbEPA).GetField(xmlWert.Name)
            fiFeld.SetValue(Nothing, Convert.ChangeType(xmlWert.InnerText, fiFeld.FieldType, CultureInfo.InvariantCulture))
        Next
        clsDbEPA.strDBPath32 = IO.Path.Combine(strOrdner, clsDbEPA.strDBPath32)
        clsDbEPA.strUserDBPath = IO.Path.Combine(strOrdner, clsDbEPA.strUserDBPath)
        clsDbEPA.strEXCELExportPath = IO.Directory.CreateDirectory(IO.Path.Combine(strOrdner, clsDbEPA.strEXCELExportPath)).FullName

        clsDbEPA.ConnectToDB(True, True, False)
        ErstelleDatenbank(clsDbEPA.DBConnection1, clsDbEPA.strDBPath32)
        ErstelleDatenbank(clsDbEPA.UserDBConnection1, clsDbEPA.strUserDBPath)
        clsGlobal.cnnDbHieb = clsDbEPA.DBConnection1
        clsGlobal.cnnDbWork = clsDbEPA.UserDBConnection1

        dtakt = Now
        strDate = dtakt.ToString("yyyy-MM-dd")
        Lib_BELDETEC.readini()
        ' the office the program is set up for (IniM1Forstamt): formstamm keeps it from being deleted
        Lib_BELDETEC.readForstamt()
    End Sub

    ''' <summary>
    ''' A missing database file is made from the script of the same name with the ending .sql.
    ''' </summary>
    Private Sub ErstelleDatenbank(ByVal cnnDb As OleDbConnection, ByVal strDatei As String)
        If IO.File.Exists(strDatei) Then Exit Sub
        cnnDb.Open()
        Try
            Dim cmdSkript As New OleDbCommand(IO.File.ReadAllText(IO.Path.ChangeExtension(strDatei, ".sql")), cnnDb)
            cmdSkript.ExecuteNonQuery()
        Finally
            cnnDb.Close()
        End Try
    End Sub

End Module
