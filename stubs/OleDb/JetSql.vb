' Stands in for the Jet SQL dialect of System.Data.OleDb (the Jet 4.0 OLE DB provider) over SQLite: translates the
' Jet SQL the program sends into SQLite's, statement by statement, and registers the Jet functions SQLite lacks or
' names otherwise (First, Last, Int, Log). SQLite itself takes [names], ? parameters, IIf, Is Null, RIGHT JOIN and
' Access's parenthesised joins.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql

        Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Private ReadOnly befehl As OleDbCommand
        ' the text's string literals, each replaced by Chr(1) n Chr(1) while it is translated
        Private ReadOnly texte As New List(Of String)

        Friend Sub New(befehl As OleDbCommand)
            Me.befehl = befehl
        End Sub

        ' Translates a command text: one statement, or a script of statements separated by ";" (with -- comments).
        Friend Function Uebersetzen(strSql As String) As String
            Dim strMaske As String = Regex.Replace(strSql, "'(?:[^']|'')*'|--[^\r\n]*", AddressOf Verbergen)
            Dim anweisungen As New List(Of String)
            For Each strAnw As String In strMaske.Split(";"c)
                If strAnw.Trim() <> "" Then anweisungen.Add(Anweisung(strAnw))
            Next
            Return Zeigen(String.Join(";" & vbLf, anweisungen))
        End Function

        Private Function Verbergen(m As Match) As String
            If m.Value.StartsWith("--") Then Return ""
            texte.Add(m.Value)
            Return ChrW(1) & (texte.Count - 1) & ChrW(1)
        End Function

        Private Function Zeigen(s As String) As String
            Return Regex.Replace(s, "\x01(\d+)\x01", Function(m) texte(CInt(m.Groups(1).Value)))
        End Function

        Private Function Anweisung(s As String) As String
            s = Regex.Replace(s, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", Opt)
            ' [?] is a parameter; [table]![column] names a column
            s = s.Replace("[?]", "?").Replace("]![", "].[")
            ' Jet's / divides whole numbers as decimals too
            s = Regex.Replace(s, "/(?![^\[]*\])", "*1.0/")
            ' Jet's True is -1
            s = Regex.Replace(s, "\b(True|False)\b", Function(m) If(m.Value.ToUpper() = "TRUE", "-1", "0"), Opt)
            s = Regex.Replace(s, "\bFROM\s+MSysObjects\b", "FROM (SELECT name COLLATE NOCASE AS Name FROM sqlite_master) AS MSysObjects", Opt)
            Return Transform(SelectInto(Aliase(Having(Update(s)))))
        End Function

        ' UPDATE a INNER JOIN b ON c SET … WHERE w  ->  UPDATE a SET … FROM b WHERE (c) AND (w); SQLite takes no table
        ' name before a SET column.
        Private Shared Function Update(s As String) As String
            Dim m As Match = Regex.Match(s, "^\s*UPDATE\s+(?<t>\S+)\s+INNER\s+JOIN\s+(?<j>.+?)\s+ON\s+(?<on>.+?)\s+SET\s+(?<set>.+?)(?:\s+WHERE\s+(?<w>.+))?$", Opt)
            If m.Success Then
                s = "UPDATE " & m.Groups("t").Value & " SET " & m.Groups("set").Value & " FROM " & m.Groups("j").Value & _
                    " WHERE (" & m.Groups("on").Value & ")" & If(m.Groups("w").Success, " AND (" & m.Groups("w").Value & ")", "")
            End If
            m = Regex.Match(s, "^(?<kopf>\s*UPDATE\s.+?\sSET\s.+?)(?<rest>\s(?:FROM|WHERE)\s.*)?$", Opt)
            If Not m.Success Then Return s
            Return Regex.Replace(m.Groups("kopf").Value, "(\bSET\s+|,\s*)[\w\[\]]+\.(?=\[?\w+\]?\s*=)", "$1", Opt) & m.Groups("rest").Value
        End Function

        ' HAVING without GROUP BY (plain conditions, as Access's designer writes them) is a WHERE.
        Private Shared Function Having(s As String) As String
            If Regex.IsMatch(s, "\bGROUP\s+BY\b", Opt) Then Return s
            Dim m As Match = Regex.Match(s, "^(?<kopf>.*?)(?:\bWHERE\b(?<w>.*?))?\bHAVING\b(?<h>.*?)(?<rest>\bORDER\s+BY\b.*)?$", Opt)
            If Not m.Success Then Return s
            Return m.Groups("kopf").Value & " WHERE " & If(m.Groups("w").Success, "(" & m.Groups("w").Value & ") AND ", "") & _
                   "(" & m.Groups("h").Value & ") " & m.Groups("rest").Value
        End Function

        ' Jet lets a SELECT column use the [alias] of an earlier one; SQLite needs the expression itself.
        Private Shared Function Aliase(s As String) As String
            Dim m As Match = Regex.Match(s, "^(?<kopf>\s*SELECT\s+)(?<liste>.+?)(?<rest>\s+FROM\s.*)$", Opt)
            If Not m.Success Then Return s
            Dim spalten As List(Of String) = Teilen(m.Groups("liste").Value)
            Dim ausdruecke As New Dictionary(Of String, String)
            For n As Integer = 0 To spalten.Count - 1
                For Each a As KeyValuePair(Of String, String) In ausdruecke
                    spalten(n) = Regex.Replace(spalten(n), "\[" & Regex.Escape(a.Key) & "\]", "(" & a.Value.Replace("$", "$$") & ")", Opt)
                Next
                Dim ma As Match = Regex.Match(spalten(n), "^(?<e>.+)\s+AS\s+\[?(?<a>[^\[\]]+?)\]?\s*$", Opt)
                If ma.Success Then ausdruecke(ma.Groups("a").Value) = ma.Groups("e").Value
            Next
            Return m.Groups("kopf").Value & String.Join(",", spalten) & m.Groups("rest").Value
        End Function

        ' SELECT … INTO t [IN 'file'] FROM …  ->  CREATE TABLE t with the declared types of the selected columns, then
        ' INSERT INTO t SELECT … FROM …; IN writes into another database file, attached for the statement.
        Private Function SelectInto(s As String) As String
            Dim m As Match = Regex.Match(s, "^\s*SELECT\s+(?<liste>.+?)\s+INTO\s+(?<t>[\w\[\]]+)(?:\s+IN\s+(?<datei>\x01\d+\x01))?\s+(?<rest>FROM\s.*)$", Opt)
            If Not m.Success Then Return s
            Dim strZiel As String = m.Groups("t").Value
            Dim strSelect As String = "SELECT " & m.Groups("liste").Value & " " & m.Groups("rest").Value
            Dim strEnde As String = ""
            If m.Groups("datei").Success Then
                Ausfuehren("ATTACH DATABASE " & m.Groups("datei").Value & " AS jetin")
                strZiel = "jetin." & strZiel
                strEnde = ";" & vbLf & "DETACH DATABASE jetin"
            End If
            Dim spalten As New List(Of String)
            Using r As SqliteDataReader = befehl.SqliteBefehl(Zeigen(strSelect)).ExecuteReader(CommandBehavior.SchemaOnly)
                For n As Integer = 0 To r.FieldCount - 1
                    spalten.Add("[" & r.GetName(n) & "] " & r.GetDataTypeName(n))
                Next
            End Using
            Ausfuehren("CREATE TABLE " & strZiel & " (" & String.Join(", ", spalten) & ")")
            Return "INSERT INTO " & strZiel & " " & strSelect & strEnde
        End Function

        ' TRANSFORM agg SELECT … FROM … [GROUP BY …] [ORDER BY …] PIVOT p  ->  SELECT …, one column agg FILTER (WHERE
        ' p = v) per value v of p, named by the value, in the values' order (Null: the column "<>").
        Private Function Transform(s As String) As String
            Dim m As Match = Regex.Match(s, "^\s*TRANSFORM\s+(?<wert>.+?)(?:\s+AS\s+(?:\[[^\]]*\]|\w+))?\s+SELECT\s+(?<liste>.+?)\s+FROM\s+(?<von>.+?)" & _
                                            "(?:\s+GROUP\s+BY\s+(?<gruppe>.+?))?(?:\s+ORDER\s+BY\s+(?<ordnung>.+?))?\s+PIVOT\s+(?<p>.+?)\s*$", Opt)
            If Not m.Success Then Return s
            Dim strP As String = m.Groups("p").Value
            Dim strWert As String = m.Groups("wert").Value
            Dim spalten As New List(Of String) From {m.Groups("liste").Value}
            Using r As SqliteDataReader = befehl.SqliteBefehl(Zeigen("SELECT DISTINCT " & strP & " FROM " & m.Groups("von").Value & " ORDER BY 1")).ExecuteReader()
                While r.Read()
                    Dim v As Object = r.GetValue(0)
                    If TypeOf v Is DBNull Then
                        spalten.Add(strWert & " FILTER (WHERE " & strP & " IS NULL) AS [<>]")
                    Else
                        Dim strV As String = Convert.ToString(v, CultureInfo.InvariantCulture)
                        spalten.Add(strWert & " FILTER (WHERE " & strP & " = " & If(TypeOf v Is String, "'" & strV.Replace("'", "''") & "'", strV) & ") AS [" & strV & "]")
                    End If
                End While
            End Using
            s = "SELECT " & String.Join(", ", spalten) & " FROM " & m.Groups("von").Value
            If m.Groups("gruppe").Success Then s &= " GROUP BY " & m.Groups("gruppe").Value
            If m.Groups("ordnung").Success Then
                Dim ordnung As List(Of String) = Teilen(m.Groups("ordnung").Value).FindAll(Function(o) Not String.Equals(o.Trim(), strP, StringComparison.OrdinalIgnoreCase))
                If ordnung.Count > 0 Then s &= " ORDER BY " & String.Join(",", ordnung)
            End If
            Return s
        End Function

        Private Sub Ausfuehren(strSql As String)
            Using cmd As SqliteCommand = befehl.SqliteBefehl(Zeigen(strSql))
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' a list split at the commas outside parentheses
        Private Shared Function Teilen(s As String) As List(Of String)
            Dim teile As New List(Of String)
            Dim intTiefe As Integer = 0
            Dim intAnfang As Integer = 0
            For n As Integer = 0 To s.Length - 1
                Select Case s(n)
                    Case "("c : intTiefe += 1
                    Case ")"c : intTiefe -= 1
                    Case ","c : If intTiefe = 0 Then teile.Add(s.Substring(intAnfang, n - intAnfang)) : intAnfang = n + 1
                End Select
            Next
            teile.Add(s.Substring(intAnfang))
            Return teile
        End Function

        Friend Shared Sub FunktionenRegistrieren()
            For Each t As Type In New Type() {GetType(JetFirst), GetType(JetLast), GetType(JetInt), GetType(JetLog)}
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

    End Class

    ' First(x): the value of the group's first row
    <SqliteFunction(Name:="First", Arguments:=1, FuncType:=FunctionType.Aggregate)>
    Friend NotInheritable Class JetFirst
        Inherits SqliteFunction
        Public Overrides Sub [Step](args() As Object, stepNumber As Integer, ByRef contextData As Object)
            If contextData Is Nothing Then contextData = args(0)
        End Sub
        Public Overrides Function Final(contextData As Object) As Object
            Return If(contextData, DBNull.Value)
        End Function
    End Class

    ' Last(x): the value of the group's last row
    <SqliteFunction(Name:="Last", Arguments:=1, FuncType:=FunctionType.Aggregate)>
    Friend NotInheritable Class JetLast
        Inherits SqliteFunction
        Public Overrides Sub [Step](args() As Object, stepNumber As Integer, ByRef contextData As Object)
            contextData = args(0)
        End Sub
        Public Overrides Function Final(contextData As Object) As Object
            Return If(contextData, DBNull.Value)
        End Function
    End Class

    ' Int(x): the greatest whole number not above x
    <SqliteFunction(Name:="Int", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetInt
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return If(TypeOf args(0) Is DBNull, args(0), Math.Floor(Convert.ToDouble(args(0))))
        End Function
    End Class

    ' Log(x): Jet's is the natural logarithm (SQLite's the decimal one)
    <SqliteFunction(Name:="Log", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetLog
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return If(TypeOf args(0) Is DBNull, args(0), Math.Log(Convert.ToDouble(args(0))))
        End Function
    End Class

End Namespace
