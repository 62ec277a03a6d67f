' Part of the OLE DB stand-in (stubs/OleDb) for the Jet / ACE provider (Access database files): makes
' the Access SQL that the program sends ready for the SQLite file that stands in for the .mdb, with
' the least rewriting:
' - CREATE TABLE: the Access type Memo is TEXT (SQLite would otherwise read "0123" as a number);
' - ALTER TABLE t ADD CONSTRAINT ... FOREIGN KEY, which SQLite lacks, builds the table again with it;
' - INSERT INTO t (cols) VALUES (?, ...): a text value for a DateTime column becomes a date, as Jet
'   converts it.
Imports System.Data.Common
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        ''' <summary>The statement to send to SQLite for sql; values are the parameters, changed in place.</summary>
        Friend Function Prepare(ByVal conn As OleDbConnection, ByVal sql As String, ByVal values() As Object) As String
            Dim m As Match = Regex.Match(sql, "^\s*CREATE\s+TABLE\s", RegexOptions.IgnoreCase)
            If m.Success Then Return Regex.Replace(sql, "(?<=[\s(,])Memo(?=[\s,)])", "TEXT", RegexOptions.IgnoreCase)
            m = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+(CONSTRAINT\s+\S+\s+FOREIGN\s+KEY\s*\(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim table As String = m.Groups(1).Value
                Dim create As String = CStr(Scalar(conn, "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE", table))
                If create Is Nothing Then Return sql
                Dim tmp As String = table & "_new_"
                create = Regex.Replace(create, "^\s*CREATE\s+TABLE\s+(""[^""]*""|\S+?)\s*\(", "CREATE TABLE " & tmp & " (", RegexOptions.IgnoreCase)
                create = create.Substring(0, create.LastIndexOf(")"c)) & ", " & m.Groups(2).Value.TrimEnd(" "c, ";"c) & ")"
                Return create & "; INSERT INTO " & tmp & " SELECT * FROM " & table & "; DROP TABLE " & table & _
                       "; ALTER TABLE " & tmp & " RENAME TO " & table
            End If
            m = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(\S+)\s*\(([^)]*)\)\s*VALUES\s*\(", RegexOptions.IgnoreCase)
            If m.Success AndAlso values.Length > 0 Then
                Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Using c As DbCommand = conn.Inner.CreateCommand()
                    c.CommandText = "PRAGMA table_info(" & m.Groups(1).Value & ")"
                    Using r As DbDataReader = c.ExecuteReader()
                        Do While r.Read()
                            types(CStr(r("name"))) = CStr(r("type"))
                        Loop
                    End Using
                End Using
                Dim cols() As String = m.Groups(2).Value.Split(","c)
                For k As Integer = 0 To Math.Min(cols.Length, values.Length) - 1
                    Dim t As String = Nothing
                    Dim d As DateTime
                    If types.TryGetValue(cols(k).Trim(), t) AndAlso UCase(t).Contains("DATE") AndAlso TypeOf values(k) Is String _
                        AndAlso DateTime.TryParse(CStr(values(k)), d) Then values(k) = d
                Next
            End If
            Return sql
        End Function

        Private Function Scalar(ByVal conn As OleDbConnection, ByVal sql As String, ByVal value As Object) As Object
            Using c As DbCommand = conn.Inner.CreateCommand()
                c.CommandText = sql
                Dim p As DbParameter = c.CreateParameter()
                p.ParameterName = "@n"
                p.Value = value
                c.Parameters.Add(p)
                Dim v As Object = c.ExecuteScalar()
                Return If(IsDBNull(v), Nothing, v)
            End Using
        End Function

    End Module

End Namespace
