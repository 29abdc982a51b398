' Reads and writes definition tables in an OLE DB database through ADO.NET's provider-independent
' factory classes. Each method builds its own connection from the connection string in
' clsDbEPA.DBConnection1. That connection is open only around a single Fill or Update and is
' closed in a Finally block, so a failing query still releases it. The Get methods return a new
' DataTable that Fill loads with rows and key schema. The Set methods take a table the caller has
' edited, such as one from GetDefBHE passed to SetDefBHE, and write its pending row changes back
' using commands a command builder derives from a SELECT over the same columns.
Option Strict Off
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Data.Common

Public Class clsDataEPA

    ''' <summary>
    ''' Returns every EHDefHiebskennung row ordered by IDHiebskennung, in a table whose columns
    ''' match the SELECT used by SetDefHiebskennung, so the same table can be edited and saved back.
    ''' </summary>
    Public Shared Function GetDefHiebKennung() As DataTable

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim dt As DataTable

        Dim strSQL As String

        ' GetFactory resolves the provider by its invariant name and throws if that provider is
        ' not registered, before any connection exists.
        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        ' The connection string is read again on every call, so a change to clsDbEPA.DBConnection1
        ' affects the next call without further setup.
        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDHiebskennung, Hiebskennung, BHEID, BHTID, FoA98ID FROM EHDefHiebskennung ORDER BY IDHiebskennung"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand
        ' AddWithKey makes Fill also copy the primary key and column constraints into dt, so
        ' Rows.Find works and adding a row with a duplicate key fails in memory rather than at
        ' save time.
        DbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dt = New DataTable()
        ' The connection is opened explicitly and closed in Finally, so it is closed whether Fill
        ' succeeds or throws; the exception itself still reaches the caller.
        Try
            DbConnection.Open()
            DbDataAdapter.Fill(dt)
        Finally
            DbConnection.Close()
        End Try

        Return dt

    End Function
    ''' <summary>
    ''' Saves the Added, Modified and Deleted rows of dt to EHDefHiebskennung; dt is not reassigned
    ''' despite ByRef. Update accepts the changes of each row it saves, so a second call with no new
    ''' edits writes nothing.
    ''' </summary>
    Public Shared Sub SetDefHiebskennung(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        ' This SELECT is never run for data; the command builder reads its schema to generate
        ' INSERT, UPDATE and DELETE, so dt's column names must match it and the table needs a
        ' primary key for updates and deletes.
        strSQL = "SELECT IDHiebskennung, Hiebskennung, BHEID, BHTID, FoA98ID FROM EHDefHiebskennung"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        ' Attaching the builder to the adapter is what supplies the generated commands during
        ' Update; without it, Update throws as soon as a changed row needs a command.
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            ' Generated UPDATE and DELETE statements compare the row's original values, so a row
            ' changed in the database since it was read raises a concurrency exception instead of
            ' being overwritten.
            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Saves pending changes of a table shaped like GetDefBHE's result back to
    ''' EHDefBehandlungseinheiten, using the same open, update and close sequence as
    ''' SetDefHiebskennung.
    ''' </summary>
    Public Shared Sub SetDefBHE(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDBHE, BHEKuerzel, BHEBezeichnung, BHENamelang FROM EHDefBehandlungseinheiten"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Writes pending changes of dt to EHDefAltersindex; dt must carry the columns IDAltersindex,
    ''' untere_Grenze and obere_Grenze under these names.
    ''' </summary>
    Public Shared Sub SetDefAltersIndex(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDAltersindex, untere_Grenze, obere_Grenze FROM EHDefAltersindex"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Writes pending changes of dt to EHDef1AltersindexzuBHT; dt's columns must be named ID,
    ''' AltersindexID, BHTID and BHEID for the generated commands to bind.
    ''' </summary>
    Public Shared Sub SetDefAltersindexZuBHT(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT ID, AltersindexID, BHTID, BHEID FROM EHDef1AltersindexzuBHT"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Saves pending changes of a table shaped like GetDefBHT's result back to EHDefBehandlungstyp.
    ''' </summary>
    Public Shared Sub SetDefBHT(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        ' The ORDER BY only appears in the text the builder inspects; it does not affect the order
        ' in which changed rows are written.
        strSQL = "SELECT IDBHT, Bezeichnung FROM EHDefBehandlungstyp ORDER BY IDBHT"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Saves pending changes of a table shaped like GetDefFoA98's result back to EHDefForstamt98.
    ''' </summary>
    Public Shared Sub SetDefFoA98(ByRef dt As DataTable)

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim DbCommandBuilder As DbCommandBuilder

        Dim strSQL As String

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDFoA98, Bezeichnung FROM EHDefForstamt98 ORDER BY IDFoA98"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand

        DbCommandBuilder = DbProviderFactory.CreateCommandBuilder
        DbCommandBuilder.DataAdapter = DbDataAdapter

        Try
            DbConnection.Open()

            DbDataAdapter.Update(dt)
        Finally
            DbConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Returns all EHDefBehandlungseinheiten rows ordered by IDBHE, with key schema, ready to be
    ''' edited and passed to SetDefBHE.
    ''' </summary>
    Public Shared Function GetDefBHE() As DataTable

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim strSQL As String
        Dim dt As DataTable

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDBHE, BHEKuerzel, BHEBezeichnung, BHENamelang FROM EHDefBehandlungseinheiten ORDER BY IDBHE"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand
        ' With the key loaded, the caller can locate a row by IDBHE via Rows.Find before editing
        ' it.
        DbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dt = New DataTable()
        Try
            DbConnection.Open()
            DbDataAdapter.Fill(dt)
        Finally
            DbConnection.Close()
        End Try

        Return dt

    End Function
    ''' <summary>
    ''' Returns all EHDefBehandlungstyp rows ordered by IDBHT, with key schema, for editing and
    ''' saving through SetDefBHT.
    ''' </summary>
    Public Shared Function GetDefBHT() As DataTable

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim strSQL As String
        Dim dt As DataTable


        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDBHT, Bezeichnung FROM EHDefBehandlungstyp ORDER BY IDBHT"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand
        DbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dt = New DataTable()
        Try
            DbConnection.Open()
            DbDataAdapter.Fill(dt)
        Finally
            DbConnection.Close()
        End Try

        Return dt

    End Function
    ''' <summary>
    ''' Returns all EHDefForstamt98 rows ordered by IDFoA98, with key schema, for editing and saving
    ''' through SetDefFoA98.
    ''' </summary>
    Public Shared Function GetDefFoA98() As DataTable

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim strSQL As String
        Dim dt As DataTable

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        strSQL = "SELECT IDFoA98, Bezeichnung FROM EHDefForstamt98 ORDER BY IDFoA98"
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand
        DbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dt = New DataTable()
        Try
            DbConnection.Open()
            DbDataAdapter.Fill(dt)
        Finally
            DbConnection.Close()
        End Try

        Return dt

    End Function
    ''' <summary>
    ''' Runs the caller's SQL text as given and returns its result set as a new DataTable; an empty
    ''' result still yields a table with the query's columns and no rows.
    ''' </summary>
    Public Shared Function GetTable(ByVal strSelectSQL As String) As DataTable

        Dim DbProviderFactory As DbProviderFactory
        Dim DbConnection As DbConnection
        Dim DbCommand As DbCommand
        Dim DbDataAdapter As DbDataAdapter
        Dim strSQL As String
        Dim dt As DataTable

        DbProviderFactory = DbProviderFactories.GetFactory("System.Data.OleDb")
        DbConnection = DbProviderFactory.CreateConnection

        DbConnection.ConnectionString = clsDbEPA.DBConnection1.ConnectionString()

        DbCommand = DbProviderFactory.CreateCommand

        DbCommand.Connection = DbConnection
        ' The text is passed on unchanged, so the caller must supply a complete statement valid
        ' for the OLE DB provider.
        strSQL = strSelectSQL
        DbCommand.CommandText = strSQL

        DbDataAdapter = DbProviderFactory.CreateDataAdapter
        DbDataAdapter.SelectCommand = DbCommand
        ' Key information is added only when the provider can report it for the query, typically
        ' when the statement selects key columns from a single table.
        DbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dt = New DataTable()
        Try
            DbConnection.Open()
            DbDataAdapter.Fill(dt)
        Finally
            ' Closing here does not dispose the adapter or command; only the connection is
            ' released, whether Fill succeeded or threw.
            DbConnection.Close()
        End Try

        Return dt

    End Function


End Class
