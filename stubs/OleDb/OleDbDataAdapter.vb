' Stands in for System.Data.OleDb (the Jet 4.0 OLE DB provider) over SQLite (Mono.Data.Sqlite): the data adapter
' and the command builder. Fill, FillSchema and Update are System.Data.Common's; the builder writes its INSERT, UPDATE
' and DELETE with [bracketed] names and ? parameters, as Jet's does, and finds the row by its key alone (SQLite keeps a
' Single column as a Double, so comparing every value could miss the row).
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter

        Friend Bauer As OleDbCommandBuilder

        Public Sub New()
        End Sub

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(selectCommandText As String, selectConnectionString As String)
            SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
            If Bauer IsNot Nothing Then Bauer.Zeile(value)
            MyBase.OnRowUpdating(value)
        End Sub

    End Class

    Public NotInheritable Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
            ConflictOption = ConflictOption.OverwriteChanges
        End Sub

        Public Sub New(adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub

        Friend Sub Zeile(e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

        Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
        End Sub

        Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(parameterName As String) As String
            Return parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
            Return "?"
        End Function

        ' called by the base class when the builder is attached to an adapter and again when it is detached
        Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
            Dim da As OleDbDataAdapter = DirectCast(adapter, OleDbDataAdapter)
            da.Bauer = If(da.Bauer Is Me, Nothing, Me)
        End Sub

    End Class

End Namespace
