' Part of the OLE DB stand-in (stubs/OleDb) for the Oracle provider: makes the SQL that the program
' sends to Oracle ready for the Oracle stand-in (MariaDB in sql_mode=ORACLE), with the least rewriting:
' - names outside quotes are upper case, as Oracle reads them (user_tab_columns is USER_TAB_COLUMNS);
'   the body of a CREATE PROCEDURE / FUNCTION / PACKAGE / TRIGGER keeps its text;
' - ALTER TABLE t MODIFY (col ...) changes only what it names, keeping the column's other attributes;
' - RENAME a TO b and DROP TABLE t CASCADE CONSTRAINTS;
' - SELECT ROWID, t.* FROM table t: the ROWID is the row's primary key as text (else its number);
' - CREATE [OR REPLACE] TYPE [BODY] and DROP TYPE [BODY] keep the type's source in the table
'   SYS$TYPE_SOURCE of the user's schema (stubs/oracle/dictionary.sql), which USER_OBJECTS and
'   USER_SOURCE read;
' - USER_SEQUENCES is read from the sequences themselves;
' - errors read like Oracle's (ORA-nnnnn).
Imports System.Data.Common
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Global.System.Data.OleDb

    Friend Module OracleSql

        Private ReadOnly ProgramUnits() As String = {"PROCEDURE", "FUNCTION", "PACKAGE", "TRIGGER", "TYPE"}
        Private Const Name As String = "(""[^""]+""|[A-Za-z_][\w$#]*)"

        ''' <summary>
        ''' The statement to send to MariaDB for sql, or Nothing when the statement is done here (the
        ''' object types).
        ''' </summary>
        Friend Function Prepare(ByVal conn As OleDbConnection, ByVal sql As String) As String
            ' a script's closing line "/" (SQL*Plus runs the unit on it) is not part of the statement
            Dim s As String = FoldNames(Regex.Replace(sql, "\n[ \t]*/\s*$", ""))
            Dim m As Match = Regex.Match(s, "^\s*CREATE\s+(?<r>OR\s+REPLACE\s+)?((NON)?EDITIONABLE\s+)?(?<src>TYPE)\s+(?<b>BODY\s+)?(" & Name & "\s*\.\s*)?(?<n>" & Name & ")")
            If m.Success Then
                ' names fold without changing length, so the source is at the same place in sql
                CreateType(conn, m.Groups("r").Success, If(m.Groups("b").Success, "TYPE BODY", "TYPE"), Unquote(m.Groups("n").Value), sql.Substring(m.Groups("src").Index))
                Return Nothing
            End If
            m = Regex.Match(s, "^\s*DROP\s+TYPE\s+(?<b>BODY\s+)?(" & Name & "\s*\.\s*)?(?<n>" & Name & ")(\s+(FORCE|VALIDATE))?\s*;?\s*$")
            If m.Success Then
                DropType(conn, m.Groups("b").Success, Unquote(m.Groups("n").Value))
                Return Nothing
            End If
            If Regex.IsMatch(s, "\bUSER_SEQUENCES\b") Then FillSequences(conn)
            m = Regex.Match(s, "^\s*ALTER\s+TABLE\s+(\S+)\s+MODIFY\s+(?!COLUMN\s)(.*?)\s*;?\s*$", RegexOptions.Singleline)
            If m.Success Then Return Modify(conn, m.Groups(1).Value, m.Groups(2).Value)
            m = Regex.Match(s, "^\s*CREATE\s+(GLOBAL\s+TEMPORARY\s+)?TABLE\s+\S+\s*\(", RegexOptions.Singleline)
            If m.Success Then Return InlineConstraints(s, m.Length - 1)
            m = Regex.Match(s, "^\s*SELECT\s+ROWID\s*,\s*(\w+)\.\*\s+FROM\s+(\S+)\s+\1\s*$")
            If m.Success Then Return "SELECT " & RowId(conn, m.Groups(2).Value, m.Groups(1).Value) & " AS ROWID, " & s.Substring(m.Groups(1).Index)
            m = Regex.Match(s, "^\s*RENAME\s+(\S+)\s+TO\s+(\S+?)\s*;?\s*$")
            If m.Success Then Return "RENAME TABLE " & m.Groups(1).Value & " TO " & m.Groups(2).Value
            m = Regex.Match(s, "^(\s*DROP\s+TABLE\s+\S+\s+CASCADE)\s+CONSTRAINTS(\s+PURGE)?\s*;?\s*$")
            If m.Success Then Return m.Groups(1).Value
            Return s
        End Function

        ''' <summary>
        ''' sql with every name and keyword outside quotes and comments in upper case. In a CREATE of a
        ''' program unit only the heading is, up to AS, IS, BEGIN, DECLARE or FOR (EACH ROW).
        ''' </summary>
        Friend Function FoldNames(ByVal sql As String) As String
            Dim sb As New StringBuilder(sql.Length)
            Dim words As New List(Of String)
            Dim unit As Boolean = False
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                Dim j As Integer
                If c = "'"c OrElse c = """"c OrElse c = "`"c Then
                    j = QuotedEnd(sql, i)
                ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                    j = sql.IndexOf(vbLf, i)
                    If j < 0 Then j = sql.Length
                ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                    j = sql.IndexOf("*/", i + 2)
                    j = If(j < 0, sql.Length, j + 2)
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    j = WordEnd(sql, i)
                    Dim w As String = sql.Substring(i, j - i).ToUpperInvariant()
                    sb.Append(w)
                    If unit AndAlso (w = "AS" OrElse w = "IS" OrElse w = "BEGIN" OrElse w = "DECLARE" OrElse w = "FOR") Then
                        Return sb.Append(sql.Substring(j)).ToString()
                    End If
                    If words.Count < 5 AndAlso Not unit Then
                        words.Add(w)
                        unit = words(0) = "CREATE" AndAlso Array.IndexOf(ProgramUnits, w) >= 0 AndAlso _
                            words.Skip(1).Take(words.Count - 2).All(Function(x) x = "OR" OrElse x = "REPLACE" OrElse x = "EDITIONABLE" OrElse x = "NONEDITIONABLE")
                    End If
                    i = j
                    Continue Do
                ElseIf Char.IsDigit(c) Then
                    j = WordEnd(sql, i)
                Else
                    j = i + 1
                End If
                sb.Append(sql, i, j - i)
                i = j
            Loop
            Return sb.ToString()
        End Function

        Private Function WordEnd(ByVal s As String, ByVal i As Integer) As Integer
            Do While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "$"c OrElse s(i) = "#"c)
                i += 1
            Loop
            Return i
        End Function

        ''' <summary>The index after the quoted text that starts at i ('', "" and \ inside as MariaDB reads them).</summary>
        Private Function QuotedEnd(ByVal s As String, ByVal i As Integer) As Integer
            Dim q As Char = s(i)
            Dim k As Integer = i + 1
            Do While k < s.Length
                If s(k) = "\"c AndAlso q = "'"c Then
                    k += 2
                ElseIf s(k) = q Then
                    If k + 1 < s.Length AndAlso s(k + 1) = q Then
                        k += 2
                    Else
                        Return k + 1
                    End If
                Else
                    k += 1
                End If
            Loop
            Return s.Length
        End Function

        ''' <summary>The pieces of s: quoted texts, bracketed groups, words and single signs; no blanks.</summary>
        Private Function Tokens(ByVal s As String) As List(Of String)
            Dim t As New List(Of String)
            Dim i As Integer = 0
            Do While i < s.Length
                Dim c As Char = s(i)
                Dim j As Integer
                If Char.IsWhiteSpace(c) Then
                    i += 1
                    Continue Do
                ElseIf c = "'"c OrElse c = """"c OrElse c = "`"c Then
                    j = QuotedEnd(s, i)
                ElseIf c = "("c Then
                    Dim depth As Integer = 0
                    j = i
                    Do While j < s.Length
                        If s(j) = "'"c OrElse s(j) = """"c Then
                            j = QuotedEnd(s, j)
                            Continue Do
                        End If
                        If s(j) = "("c Then depth += 1
                        If s(j) = ")"c Then depth -= 1
                        j += 1
                        If depth = 0 Then Exit Do
                    Loop
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse c = "#"c OrElse c = "."c Then
                    j = i
                    Do While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "$"c OrElse s(j) = "#"c OrElse s(j) = "."c)
                        j += 1
                    Loop
                Else
                    j = i + 1
                End If
                t.Add(s.Substring(i, j - i))
                i = j
            Loop
            Return t
        End Function

        Private Function Unquote(ByVal s As String) As String
            If s.Length > 1 AndAlso (s(0) = """"c OrElse s(0) = "`"c) Then Return s.Substring(1, s.Length - 2)
            Return s
        End Function

        ''' <summary>
        ''' ALTER TABLE t MODIFY (col [type] [DEFAULT x] [[NOT] NULL], ...) as MariaDB takes it: each
        ''' column keeps the type, default and nullability that the statement does not name.
        ''' </summary>
        Private Function Modify(ByVal conn As OleDbConnection, ByVal table As String, ByVal spec As String) As String
            Dim items As New List(Of String)
            Dim t As List(Of String) = Tokens(spec)
            If t.Count = 1 AndAlso t(0).StartsWith("(") Then
                ' the columns in brackets, split at the commas outside brackets and quotes
                Dim inner As String = t(0).Substring(1, t(0).Length - 2)
                Dim part As New StringBuilder
                For Each tok As String In Tokens(inner)
                    If tok = "," Then
                        items.Add(part.ToString())
                        part.Length = 0
                    Else
                        part.Append(tok).Append(" ")
                    End If
                Next
                items.Add(part.ToString())
            Else
                items.Add(spec)
            End If
            Dim pieces As New List(Of String)
            For Each item As String In items
                t = Tokens(item)
                If t.Count = 0 Then Continue For
                Dim col As String = t(0)
                Dim typ As New List(Of String), def As New List(Of String), rest As New List(Of String)
                Dim nul As String = Nothing
                Dim gotDefault As Boolean = False
                Dim target As List(Of String) = typ
                Dim k As Integer = 1
                Do While k < t.Count
                    Dim w As String = t(k).ToUpperInvariant()
                    If w = "DEFAULT" Then
                        gotDefault = True
                        target = def
                    ElseIf w = "NOT" AndAlso k + 1 < t.Count AndAlso t(k + 1).ToUpperInvariant() = "NULL" Then
                        nul = "NOT NULL"
                        k += 1
                        target = rest
                    ElseIf w = "NULL" AndAlso Not (target Is def AndAlso def.Count = 0) Then
                        nul = "NULL"
                        target = rest
                    ElseIf w = "CONSTRAINT" OrElse w = "CHECK" OrElse w = "PRIMARY" OrElse w = "UNIQUE" OrElse w = "REFERENCES" Then
                        target = rest
                        rest.Add(t(k))
                    Else
                        target.Add(t(k))
                    End If
                    k += 1
                Loop
                Dim cur As Object() = CurrentColumn(conn, table, col)
                If cur IsNot Nothing Then
                    If typ.Count = 0 Then typ.Add(CStr(cur(0)))
                    If nul Is Nothing Then nul = If(CStr(cur(1)) = "NO", "NOT NULL", "NULL")
                    If Not gotDefault AndAlso Not IsDBNull(cur(2)) AndAlso CStr(cur(2)) <> "NULL" Then def.Add(CStr(cur(2)))
                End If
                pieces.Add("MODIFY " & col & " " & String.Join(" ", typ) & _
                           If(def.Count > 0, " DEFAULT " & String.Join(" ", def), "") & _
                           If(nul Is Nothing, "", " " & nul) & If(rest.Count > 0, " " & String.Join(" ", rest), ""))
            Next
            Return "ALTER TABLE " & table & " " & String.Join(", ", pieces)
        End Function

        ''' <summary>
        ''' CREATE TABLE with a named constraint in a column (col type CONSTRAINT name ...), which MariaDB
        ''' lacks: a named UNIQUE, CHECK or REFERENCES goes to the end of the table's list under its name,
        ''' the name of a PRIMARY KEY or [NOT] NULL is left out (MariaDB calls every primary key PRIMARY).
        ''' </summary>
        Private Function InlineConstraints(ByVal s As String, ByVal open As Integer) As String
            Dim t As List(Of String) = Tokens(s.Substring(open))
            If t.Count = 0 OrElse Not t(0).StartsWith("(") Then Return s
            Dim elements As New List(Of List(Of String))
            elements.Add(New List(Of String))
            For Each tok As String In Tokens(t(0).Substring(1, t(0).Length - 2))
                If tok = "," Then elements.Add(New List(Of String)) Else elements(elements.Count - 1).Add(tok)
            Next
            Dim changed As Boolean = False
            Dim added As New List(Of String)
            For Each e As List(Of String) In elements
                Dim k As Integer = 1
                Do While k + 2 < e.Count
                    If e(k).ToUpperInvariant() = "CONSTRAINT" AndAlso Array.IndexOf(New String() {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}, e(0).ToUpperInvariant()) < 0 Then
                        Dim kind As String = e(k + 2).ToUpperInvariant()
                        Dim n As Integer = k + 3
                        If kind = "UNIQUE" OrElse kind = "CHECK" OrElse kind = "REFERENCES" Then
                            ' the constraint runs up to the next constraint of the column or the end
                            Do While n < e.Count AndAlso (Array.IndexOf(New String() {"CONSTRAINT", "NOT", "NULL", "PRIMARY", "UNIQUE", "CHECK", "DEFAULT", "REFERENCES"}, e(n).ToUpperInvariant()) < 0 _
                                OrElse e(n - 1).ToUpperInvariant() = "SET")
                                n += 1
                            Loop
                            Dim body As String = String.Join(" ", e.GetRange(k + 3, n - k - 3))
                            Select Case kind
                                Case "UNIQUE" : added.Add("CONSTRAINT " & e(k + 1) & " UNIQUE (" & e(0) & ")")
                                Case "CHECK" : added.Add("CONSTRAINT " & e(k + 1) & " CHECK " & body)
                                Case Else : added.Add("CONSTRAINT " & e(k + 1) & " FOREIGN KEY (" & e(0) & ") REFERENCES " & body)
                            End Select
                            e.RemoveRange(k, n - k)
                        Else
                            e.RemoveRange(k, 2)
                        End If
                        changed = True
                    Else
                        k += 1
                    End If
                Loop
            Next
            If Not changed Then Return s
            Dim list As IEnumerable(Of String) = elements.Select(Function(e) String.Join(" ", e)).Concat(added)
            Return s.Substring(0, open) & "(" & String.Join(", ", list) & ")" & If(t.Count > 1, " " & String.Join(" ", t.Skip(1)), "")
        End Function

        ''' <summary>COLUMN_TYPE, IS_NULLABLE and COLUMN_DEFAULT of a column of the user's schema, or Nothing.</summary>
        Private Function CurrentColumn(ByVal conn As OleDbConnection, ByVal table As String, ByVal col As String) As Object()
            Using c As DbCommand = conn.Inner.CreateCommand()
                c.CommandText = "SELECT COLUMN_TYPE, IS_NULLABLE, COLUMN_DEFAULT FROM information_schema.COLUMNS " & _
                                "WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @t AND COLUMN_NAME = @c"
                AddParameter(c, "@t", Unquote(table))
                AddParameter(c, "@c", Unquote(col))
                Using r As DbDataReader = c.ExecuteReader()
                    If Not r.Read() Then Return Nothing
                    Dim v(2) As Object
                    r.GetValues(v)
                    Return v
                End Using
            End Using
        End Function

        ''' <summary>The ROWID of a row of table (as alias): its primary key as text, else its number.</summary>
        Private Function RowId(ByVal conn As OleDbConnection, ByVal table As String, ByVal [alias] As String) As String
            Dim key As String = Convert.ToString(Run(conn, "SELECT GROUP_CONCAT(COLUMN_NAME ORDER BY ORDINAL_POSITION) FROM information_schema.KEY_COLUMN_USAGE " & _
                                                          "WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0 AND CONSTRAINT_NAME = 'PRIMARY'", Unquote(table)))
            If key = "" Then Return "ROW_NUMBER() OVER ()"
            Return "CONCAT_WS(',', " & [alias] & "." & key.Replace(",", ", " & [alias] & ".") & ")"
        End Function

        Private Sub AddParameter(ByVal c As DbCommand, ByVal name As String, ByVal value As Object)
            Dim p As DbParameter = c.CreateParameter()
            p.ParameterName = name
            p.Value = value
            c.Parameters.Add(p)
        End Sub

        Private Function Run(ByVal conn As OleDbConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using c As DbCommand = conn.Inner.CreateCommand()
                c.CommandText = sql
                For k As Integer = 0 To values.Length - 1
                    AddParameter(c, "@p" & k, values(k))
                Next
                Return c.ExecuteScalar()
            End Using
        End Function

        ''' <summary>CREATE [OR REPLACE] TYPE [BODY]: keeps source (from the word TYPE on) as Oracle does.</summary>
        Private Sub CreateType(ByVal conn As OleDbConnection, ByVal orReplace As Boolean, ByVal kind As String, ByVal typeName As String, ByVal source As String)
            source = Regex.Replace(source, "\s*(\n\s*/)?\s*$", "")
            If Not orReplace AndAlso CInt(Run(conn, "SELECT COUNT(*) FROM SYS$TYPE_SOURCE WHERE NAME = @p0 AND TYPE = @p1", typeName, kind)) > 0 Then
                Throw New OleDbException("ORA-00955: name is already used by an existing object")
            End If
            Run(conn, "DELETE FROM SYS$TYPE_SOURCE WHERE NAME = @p0 AND TYPE = @p1", typeName, kind)
            Run(conn, "INSERT INTO SYS$TYPE_SOURCE (NAME, TYPE, SOURCE, CREATED, LAST_DDL_TIME) VALUES (@p0, @p1, @p2, SYSDATE, SYSDATE)", typeName, kind, source)
        End Sub

        ''' <summary>DROP TYPE removes the type and its body, DROP TYPE BODY the body.</summary>
        Private Sub DropType(ByVal conn As OleDbConnection, ByVal body As Boolean, ByVal typeName As String)
            Dim kinds As String = If(body, "('TYPE BODY')", "('TYPE', 'TYPE BODY')")
            If CInt(Run(conn, "SELECT COUNT(*) FROM SYS$TYPE_SOURCE WHERE NAME = @p0 AND TYPE IN " & kinds, typeName)) = 0 Then
                Throw New OleDbException("ORA-04043: object " & typeName & " does not exist")
            End If
            Run(conn, "DELETE FROM SYS$TYPE_SOURCE WHERE NAME = @p0 AND TYPE IN " & kinds, typeName)
        End Sub

        ''' <summary>
        ''' USER_SEQUENCES: MariaDB keeps a sequence's settings in the sequence itself, so a query that
        ''' names the view first gets them copied into a temporary table of that name.
        ''' </summary>
        Private Sub FillSequences(ByVal conn As OleDbConnection)
            Dim names As New List(Of String)
            Using c As DbCommand = conn.Inner.CreateCommand()
                c.CommandText = "SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_TYPE = 'SEQUENCE'"
                Using r As DbDataReader = c.ExecuteReader()
                    While r.Read()
                        names.Add(r.GetString(0))
                    End While
                End Using
            End Using
            Run(conn, "CREATE OR REPLACE TEMPORARY TABLE USER_SEQUENCES (SEQUENCE_NAME VARCHAR2(128), MIN_VALUE NUMBER, MAX_VALUE NUMBER(28), INCREMENT_BY NUMBER, CYCLE_FLAG VARCHAR2(1), CACHE_SIZE NUMBER, LAST_NUMBER NUMBER(28))")
            For Each n As String In names
                Run(conn, "INSERT INTO USER_SEQUENCES SELECT @p0, minimum_value, maximum_value, increment, CASE cycle_option WHEN 1 THEN 'Y' ELSE 'N' END, cache_size, next_not_cached_value FROM `" & n.Replace("`", "``") & "`", n)
            Next
        End Sub

        ''' <summary>The message Oracle gives for the MariaDB error ex, or MariaDB's own message.</summary>
        Friend Function ErrorMessage(ByVal ex As DbException) As String
            Dim my As MySqlException = TryCast(ex, MySqlException)
            If my Is Nothing Then Return ex.Message
            Dim quoted As Match = Regex.Match(my.Message, "'([^']*)'")
            Select Case my.ErrorCode
                Case MySqlErrorCode.NoSuchTable
                    Return "ORA-00942: table or view does not exist"
                Case MySqlErrorCode.TableExists
                    Return "ORA-00955: name is already used by an existing object"
                Case MySqlErrorCode.BadFieldError, MySqlErrorCode.CannotDropFieldOrKey
                    Return "ORA-00904: """ & quoted.Groups(1).Value & """: invalid identifier"
                Case MySqlErrorCode.DuplicateKeyEntry
                    Return "ORA-00001: unique constraint violated"
                Case MySqlErrorCode.ColumnCannotBeNull
                    Return "ORA-01400: cannot insert NULL into (""" & quoted.Groups(1).Value & """)"
                Case MySqlErrorCode.NoReferencedRow2
                    Return "ORA-02291: integrity constraint violated - parent key not found"
                Case MySqlErrorCode.RowIsReferenced2
                    Return "ORA-02292: integrity constraint violated - child record found"
                Case MySqlErrorCode.StoredProcedureDoesNotExist
                    Return "ORA-04043: object " & Regex.Replace(Regex.Match(my.Message, "(\S+) does not exist").Groups(1).Value, "^.*\.", "") & " does not exist"
                Case MySqlErrorCode.TriggerDoesNotExist
                    Return "ORA-04080: trigger '" & quoted.Groups(1).Value & "' does not exist"
                Case MySqlErrorCode.ParseError
                    Return "ORA-00900: invalid SQL statement (" & my.Message & ")"
                Case Else
                    Return my.Message
            End Select
        End Function

    End Module

End Namespace
