' Stands in for System.Data.OleDb (the Jet 4.0 OLE DB provider) over SQLite (Mono.Data.Sqlite): the connection, its
' transaction, the connection string builder and the provider factory. The file opened is the Data Source of the Jet
' connection string (or of the UDL file it names).
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Friend Sqlite As SqliteConnection
        Private strVerbindung As String = ""

        Shared Sub New()
            JetSql.FunktionenRegistrieren()
            ' DbProviderFactories always answers System.Data.OleDb with the framework's own factory (a config file cannot
            ' replace it), so the stand-in writes its factory into that row of the provider table.
            DbProviderFactories.GetFactoryClasses()
            Dim tbl As DataTable = CType(GetType(DbProviderFactories).GetField("_providerTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), DataTable)
            tbl.Columns("AssemblyQualifiedName").ReadOnly = False
            tbl.Rows.Find("System.Data.OleDb")("AssemblyQualifiedName") = GetType(OleDbFactory).AssemblyQualifiedName
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            strVerbindung = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return strVerbindung
            End Get
            Set(value As String)
                If State = ConnectionState.Open Then Throw New InvalidOperationException("Die Verbindung ist geöffnet.")
                strVerbindung = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim csb As New OleDbConnectionStringBuilder With {.ConnectionString = strVerbindung}
                If csb.FileName <> "" Then
                    ' a UDL file holds the connection string on its last line
                    csb.ConnectionString = Array.FindLast(IO.File.ReadAllLines(csb.FileName), Function(z) z.Contains("="))
                End If
                Return csb.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Overrides Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("Die Verbindung ist bereits geöffnet.")
            ' WAL lets one connection write while a reader on another connection to the same file is still open, as
            ' Jet's "Share Deny None" does.
            Dim cnn As New SqliteConnection("Data Source=" & DataSource & ";Journal Mode=WAL")
            cnn.Open()
            ' Jet keeps the relationships of the database (deleting a harvest deletes its rows); SQLite keeps the
            ' foreign keys of the scripts only on a connection that asks for it (Mono.Data.Sqlite has no such setting).
            Using cmd As New SqliteCommand("PRAGMA foreign_keys = ON", cnn)
                cmd.ExecuteNonQuery()
            End Using
            Sqlite = cnn
        End Sub

        Public Overrides Sub Close()
            If Sqlite Is Nothing Then Return
            Sqlite.Close()
            Sqlite = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New OleDbTransaction(Me, Sqlite.BeginTransaction())
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly cnn As OleDbConnection
        Private ReadOnly trx As SqliteTransaction

        Friend Sub New(cnn As OleDbConnection, trx As SqliteTransaction)
            Me.cnn = cnn
            Me.trx = trx
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return cnn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return trx.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            trx.Commit()
        End Sub

        Public Overrides Sub Rollback()
            trx.Rollback()
        End Sub

    End Class

    Public NotInheritable Class OleDbConnectionStringBuilder
        Inherits DbConnectionStringBuilder

        Public Property DataSource As String
            Get
                Return Wert("Data Source")
            End Get
            Set(value As String)
                Me("Data Source") = value
            End Set
        End Property

        Public Property FileName As String
            Get
                Return Wert("File Name")
            End Get
            Set(value As String)
                Me("File Name") = value
            End Set
        End Property

        Public Property Provider As String
            Get
                Return Wert("Provider")
            End Get
            Set(value As String)
                Me("Provider") = value
            End Set
        End Property

        Private Function Wert(strSchluessel As String) As String
            Dim v As Object = Nothing
            Return If(TryGetValue(strSchluessel, v), CStr(v), "")
        End Function

    End Class

    ' DbProviderFactories.GetFactory("System.Data.OleDb") gives this factory (see OleDbConnection's Shared Sub New).
    Public NotInheritable Class OleDbFactory
        Inherits DbProviderFactory

        Public Shared ReadOnly Instance As New OleDbFactory()

        Public Overrides Function CreateConnection() As DbConnection
            Return New OleDbConnection()
        End Function

        Public Overrides Function CreateCommand() As DbCommand
            Return New OleDbCommand()
        End Function

        Public Overrides Function CreateDataAdapter() As DbDataAdapter
            Return New OleDbDataAdapter()
        End Function

        Public Overrides Function CreateCommandBuilder() As DbCommandBuilder
            Return New OleDbCommandBuilder()
        End Function

        Public Overrides Function CreateParameter() As DbParameter
            Return New OleDbParameter()
        End Function

    End Class

End Namespace
