' Stands in for System.Data.OleDb (the Jet 4.0 OLE DB provider) over SQLite (Mono.Data.Sqlite): the data reader.
' Values come with the .NET type of the column's Jet type (Mono.Data.Sqlite maps the declared SQLite type: SMALLINT
' Int16, INT Int32, REAL Single, FLOAT Double, BIT Boolean, CURRENCY Decimal, DATETIME DateTime); Jet has no 64-bit
' integer, so SQLite's integer results (counts, sums) come as Int32. The typed getters convert the value.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly r As SqliteDataReader
        Private ReadOnly cnnSchliessen As OleDbConnection

        Friend Sub New(r As SqliteDataReader, cnnSchliessen As OleDbConnection)
            Me.r = r
            Me.cnnSchliessen = cnnSchliessen
        End Sub

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Dim v As Object = r.GetValue(ordinal)
            Return If(TypeOf v Is Long, CInt(v), v)
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Dim t As Type = r.GetFieldType(ordinal)
            Return If(t Is GetType(Long), GetType(Integer), t)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Dim tbl As DataTable = r.GetSchemaTable()
            For Each z As DataRow In tbl.Rows
                If z("DataType") Is GetType(Long) Then z("DataType") = GetType(Integer)
                ' Yes/No columns take a NULL and store No (NOT NULL ON CONFLICT REPLACE DEFAULT 0 in the scripts)
                If z("DataType") Is GetType(Boolean) Then z("AllowDBNull") = True
                z("ColumnName") = GetName(CInt(z("ColumnOrdinal")))
            Next
            Return tbl
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return r.GetGuid(ordinal)
        End Function

        ''' <summary>
        ''' Gives the column's declared SQLite type name, not OleDb's DBTYPE_ names such as
        ''' DBTYPE_I4.
        ''' </summary>
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return r.GetDataTypeName(ordinal)
        End Function

        ' A column read through a parenthesised join (which SQLite reads as a subquery) is named "name:n" where two of its
        ' tables have a column of that name; Jet gives the name.
        Public Overrides Function GetName(ordinal As Integer) As String
            Return Regex.Replace(r.GetName(ordinal), ":\d+$", "")
        End Function

        ''' <summary>
        ''' If r.GetOrdinal gives a negative number and no stripped name matches either, that number
        ''' is returned, whereas OleDb throws IndexOutOfRangeException for an unknown name.
        ''' </summary>
        Public Overrides Function GetOrdinal(name As String) As Integer
            Dim intSpalte As Integer = r.GetOrdinal(name)
            For i As Integer = 0 To FieldCount - 1
                If intSpalte < 0 AndAlso String.Equals(GetName(i), name, StringComparison.OrdinalIgnoreCase) Then intSpalte = i
            Next
            Return intSpalte
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return r.IsDBNull(ordinal)
        End Function

        Public Overrides Function Read() As Boolean
            Return r.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return r.NextResult()
        End Function

        Public Overrides Sub Close()
            r.Close()
            If cnnSchliessen IsNot Nothing Then cnnSchliessen.Close()
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return r.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return r.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return r.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return r.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return r.RecordsAffected
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

    End Class

End Namespace
