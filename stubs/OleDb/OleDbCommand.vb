' Stands in for System.Data.OleDb (the Jet 4.0 OLE DB provider) over SQLite (Mono.Data.Sqlite): the command, its
' parameters and OleDbType. The Jet SQL is translated (JetSql) and run by SQLite; parameters are bound by position,
' their names are ignored, as OleDb does.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Only six of the real OleDbType members are declared here, with the same numbers as in
    ''' System.Data.OleDb; others, such as Date or BigInt, do not exist in this stub.
    ''' </summary>
    Public Enum OleDbType
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Boolean] = 11
        [Char] = 129
        VarWChar = 202
    End Enum

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly colParameter As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection, transaction As OleDbTransaction)
            Me.New(cmdText, connection)
            Me.Transaction = transaction
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.None
        Public Shadows Property Connection As OleDbConnection
        Protected Overrides Property DbTransaction As DbTransaction

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return colParameter
            End Get
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
            Set(value As DbConnection)
                Connection = DirectCast(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return colParameter
            End Get
        End Property

        ''' <summary>
        ''' Does nothing in this stub, whereas OleDb's Cancel tries to stop a running command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, whereas OleDb's Prepare prepares the command on the provider
        ''' and throws InvalidOperationException if the connection is not set or not open.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ' An SQLite command for strSql on this command's connection, with this command's parameter values.
        Friend Function SqliteBefehl(strSql As String) As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then
                Throw New InvalidOperationException("Die Verbindung ist nicht geöffnet.")
            End If
            Dim cmd As New SqliteCommand(strSql, Connection.Sqlite)
            ' Only each parameter's value is passed on, in order, and Direction is ignored, so an
            ' Output or ReturnValue parameter never gets a value back, unlike OleDb.
            For Each p As OleDbParameter In colParameter
                cmd.Parameters.Add(New SqliteParameter() With {.Value = p.JetWert()})
            Next
            Return cmd
        End Function

        Private Function Uebersetzt() As SqliteCommand
            ' a saved query is run by name: here it is a view
            Dim strSql As String = If(CommandType = CommandType.StoredProcedure, "SELECT * FROM [" & CommandText & "]", CommandText)
            Return SqliteBefehl(New JetSql(Me).Uebersetzen(strSql))
        End Function

        Public Shadows Function ExecuteReader(Optional behavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
            Return New OleDbDataReader(Uebersetzt().ExecuteReader(behavior And Not CommandBehavior.CloseConnection), _
                                       If((behavior And CommandBehavior.CloseConnection) <> 0, Connection, Nothing))
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Uebersetzt()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using r As OleDbDataReader = ExecuteReader()
                Return If(r.Read(), r.GetValue(0), Nothing)
            End Using
        End Function

    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Sub New(name As String, dataType As OleDbType, Optional size As Integer = 0)
            ParameterName = name
            OleDbType = dataType
            Me.Size = size
        End Sub

        ' 0: taken from the value
        Public Property OleDbType As OleDbType
        Public Overrides Property DbType As DbType = DbType.Object
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub

        ' The value converted to the parameter's type and stored as Jet does: True as -1; a Single as the decimal it
        ' shows and a date as text yyyy-MM-dd[ HH:mm:ss], so each equals the same value written in a script.
        Friend Function JetWert() As Object
            Dim v As Object = Value
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Select Case OleDbType
                Case OleDbType.SmallInt : v = CShort(v)
                Case OleDbType.Integer : v = CInt(v)
                Case OleDbType.Single : v = CSng(v)
                Case OleDbType.Boolean : v = CBool(v)
                Case OleDbType.Char, OleDbType.VarWChar : v = CStr(v)
            End Select
            If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
            If TypeOf v Is Single Then Return CDbl(CDec(v))
            If TypeOf v Is Date Then Return CDate(v).ToString(If(CDate(v).TimeOfDay.Ticks = 0, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), Globalization.CultureInfo.InvariantCulture)
            Return v
        End Function

    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly liste As New List(Of OleDbParameter)

        ''' <summary>
        ''' A Nothing is added to the list as it is, whereas OleDb throws ArgumentNullException.
        ''' </summary>
        Public Overloads Function Add(value As OleDbParameter) As OleDbParameter
            liste.Add(value)
            Return value
        End Function

        Public Overloads Function Add(name As String, dataType As OleDbType, Optional size As Integer = 0) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size))
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public Overloads Overrides Function Add(value As Object) As Integer
            Add(DirectCast(value, OleDbParameter))
            Return liste.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each p As Object In values
                Add(p)
            Next
        End Sub

        Public Overrides Sub Clear()
            liste.Clear()
        End Sub

        Public Overloads Overrides Function Contains(value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            DirectCast(liste, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return liste.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return liste
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return liste.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(index As Integer) As DbParameter
            Return liste(index)
        End Function

        Protected Overloads Overrides Function GetParameter(parameterName As String) As DbParameter
            ' A name that is not in the list gives index -1, so List throws
            ' ArgumentOutOfRangeException, whereas OleDb throws IndexOutOfRangeException; RemoveAt
            ' and SetParameter by name behave the same way.
            Return liste(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(value As Object) As Integer
            Return liste.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(parameterName As String) As Integer
            Return liste.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            liste.Insert(index, DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            liste.Remove(DirectCast(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(index As Integer)
            liste.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(parameterName As String)
            liste.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(index As Integer, value As DbParameter)
            liste(index) = DirectCast(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            liste(IndexOf(parameterName)) = DirectCast(value, OleDbParameter)
        End Sub

    End Class

End Namespace
