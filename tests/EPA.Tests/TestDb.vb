Imports System.IO

' The program keeps its state in Shared fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Fresh databases for a test: a new folder with the program's settings and database scripts,
''' set going by the program's own start code.
''' </summary>
Public Module TestDb

    ''' <summary>A command on cnnDb (opened if closed) with the values as its ? parameters.</summary>
    Public Function Befehl(ByVal cnnDb As Common.DbConnection, ByVal strSql As String, ByVal ParamArray werte() As Object) As Common.DbCommand
        If cnnDb.State = ConnectionState.Closed Then cnnDb.Open()
        Dim cmd As Common.DbCommand = cnnDb.CreateCommand()
        cmd.CommandText = strSql
        For Each wert As Object In werte
            Dim prm As Common.DbParameter = cmd.CreateParameter()
            prm.Value = wert
            cmd.Parameters.Add(prm)
        Next
        Return cmd
    End Function

    Public Function Frisch() As String
        For Each cnnDb In {clsDbEPA.DBConnection1, clsDbEPA.DBConnection2, clsDbEPA.DBConnection3, clsDbEPA.DBConnection4,
                           clsDbEPA.UserDBConnection1, clsDbEPA.UserDBConnection2, clsDbEPA.UserDBConnection3}
            cnnDb.Close()
        Next
        Dim strBasis As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "EPA.Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strOrdner, "db"))
        File.Copy(Path.Combine(strBasis, "IROMINI.xml"), Path.Combine(strOrdner, "IROMINI.xml"))
        For Each strSkript As String In Directory.GetFiles(Path.Combine(strBasis, "db"), "*.sql")
            File.Copy(strSkript, Path.Combine(strOrdner, "db", Path.GetFileName(strSkript)))
        Next
        modStart.Starten(strOrdner)
        Return strOrdner
    End Function

End Module
