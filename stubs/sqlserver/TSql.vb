' Part of the SQL Server stand-in: runs T-SQL on PostgreSQL, rewriting only the T-SQL forms that the
' site's own SQL and its script files use. Every result is computed by PostgreSQL from the stored data.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Npgsql

Public Class TSql
    Public Shared ConnectionString As String

    ''' <summary>A statement's outcome: its rows when it returned any (Names is Nothing otherwise).</summary>
    Public Class Result
        Public Names As List(Of String)
        Public Types As New List(Of Type)
        Public Rows As New List(Of Object())
        Public Count As Long
    End Class

    ' The original spelling of the column names of the scripts' tables, since PostgreSQL folds them.
    Private Shared ReadOnly Spelling As New Concurrent.ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' T-SQL's date functions, for the units used, and + between strings.
    Private Const Functions As String = "
CREATE FUNCTION datediff(u text, a timestamp, b timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS
  $$ SELECT CASE lower(u) WHEN 'dd' THEN b::date - a::date END $$;
CREATE FUNCTION datename(u text, d timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS
  $$ SELECT CASE lower(u) WHEN 'weekday' THEN to_char(d, 'FMDay') WHEN 'mm' THEN to_char(d, 'FMMonth') END $$;
CREATE FUNCTION datepart(u text, d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS
  $$ SELECT CASE lower(u) WHEN 'dd' THEN extract(day FROM d)::int WHEN 'yyyy' THEN extract(year FROM d)::int END $$;
CREATE FUNCTION dateadd(u text, n int, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
  $$ SELECT CASE lower(u) WHEN 'dd' THEN d + n * interval '1 day' END $$;
CREATE FUNCTION tsql_concat(a text, b text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT a || b $$;
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_concat);"

    ''' <summary>Recreates the database, then runs each script file (batches split at GO lines).</summary>
    Public Shared Sub Setup(server As String, files As String())
        Using c As New NpgsqlConnection(server)
            c.Open()
            Using cmd As New NpgsqlCommand("DROP DATABASE IF EXISTS calendar WITH (FORCE); CREATE DATABASE calendar", c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ConnectionString = server & ";Database=calendar"
        Using c As New NpgsqlConnection(ConnectionString)
            c.Open()
            Using cmd As New NpgsqlCommand(Functions, c)
                cmd.ExecuteNonQuery()
            End Using
            For Each f In files
                For Each batch In Regex.Split(File.ReadAllText(f), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    Run(c, batch, Nothing)
                Next
            Next
        End Using
    End Sub

    ''' <summary>Runs one batch statement by statement; its table variables live until the batch ends.</summary>
    Public Shared Function Run(c As NpgsqlConnection, sql As String, parameters As List(Of NpgsqlParameter)) As List(Of Result)
        Dim results As New List(Of Result)
        Dim tables As New List(Of String)
        Try
            For Each statement In Split(sql)
                Dim aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each m As Match In Regex.Matches(statement, "\bas\s+(\w+)", RegexOptions.IgnoreCase)
                    aliases(m.Groups(1).Value) = m.Groups(1).Value
                Next
                If Regex.IsMatch(statement, "^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase) Then
                    For Each m As Match In Regex.Matches(statement, "[(,]\s*(\w+)\s+\w")
                        Spelling(m.Groups(1).Value) = m.Groups(1).Value
                    Next
                End If
                Using cmd As New NpgsqlCommand(Rewrite(statement, tables), c)
                    For Each p In If(parameters, New List(Of NpgsqlParameter))
                        If cmd.CommandText.Contains(p.ParameterName, StringComparison.OrdinalIgnoreCase) Then cmd.Parameters.Add(p.Clone())
                    Next
                    Using r = cmd.ExecuteReader()
                        Dim res As New Result
                        If r.FieldCount > 0 Then
                            res.Names = New List(Of String)
                            For i = 0 To r.FieldCount - 1
                                Dim name = r.GetName(i)
                                res.Names.Add(If(aliases.GetValueOrDefault(name), Spelling.GetValueOrDefault(name, name)))
                                res.Types.Add(r.GetFieldType(i))
                            Next
                            While r.Read()
                                Dim row(r.FieldCount - 1) As Object
                                r.GetValues(row)
                                res.Rows.Add(row)
                            End While
                            res.Count = res.Rows.Count
                        End If
                        r.Close()
                        If res.Names Is Nothing Then res.Count = Math.Max(r.RecordsAffected, 0)
                        results.Add(res)
                    End Using
                End Using
            Next
        Finally
            For Each t In tables
                Using cmd As New NpgsqlCommand("DROP TABLE IF EXISTS " & t, c)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Try
        Return results
    End Function

    ' The word that starts at a given place.
    Private Shared ReadOnly WordAt As New Regex("\G\w*")

    ''' <summary>
    ''' Splits a batch into statements: at semicolons, and before DECLARE, INSERT, CREATE, UPDATE, DELETE,
    ''' DROP and SELECT outside brackets and quotes, except the SELECT that an INSERT takes its rows from.
    ''' </summary>
    Public Shared Function Split(sql As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim start = 0
        Dim depth = 0
        Dim inserting = False
        Dim i = 0
        While i < sql.Length
            Dim ch = sql(i)
            If ch = "'"c Then
                i = sql.IndexOf("'"c, i + 1)
                If i < 0 Then Exit While
            ElseIf ch = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                i = sql.IndexOf(vbLf, i)
                If i < 0 Then Exit While
            ElseIf ch = "("c Then
                depth += 1
            ElseIf ch = ")"c Then
                depth -= 1
            ElseIf depth = 0 AndAlso (ch = ";"c OrElse Char.IsLetter(ch) AndAlso (i = 0 OrElse Not Regex.IsMatch(sql(i - 1), "[\w@.#]"))) Then
                Dim word = WordAt.Match(sql, i).Value.ToUpperInvariant()
                Dim cut = ch = ";"c OrElse word = "SELECT" AndAlso Not inserting OrElse
                          {"DECLARE", "INSERT", "CREATE", "UPDATE", "DELETE", "DROP"}.Contains(word)
                If word = "INSERT" OrElse word = "SELECT" OrElse word = "VALUES" Then inserting = word = "INSERT"
                If cut Then
                    parts.Add(sql.Substring(start, i - start))
                    start = If(ch = ";"c, i + 1, i)
                End If
                i += Math.Max(word.Length - 1, 0)
            End If
            i += 1
        End While
        parts.Add(sql.Substring(start))
        Return parts.Where(Function(p) p.Trim() <> "").ToList()
    End Function

    ' CAST(x as CHAR(n)) and CONVERT(VARCHAR(n), x, 107), where x may hold brackets of its own.
    Private Const Inner As String = "((?:[^()]|\((?<d>)|\)(?<-d>))+?(?(d)(?!)))"

    ''' <summary>Rewrites one T-SQL statement for PostgreSQL.</summary>
    Public Shared Function Rewrite(statement As String, tables As List(Of String)) As String
        Dim s = statement
        Dim declared = Regex.Match(s, "^\s*DECLARE\s+@(\w+)\s+TABLE", RegexOptions.IgnoreCase)
        If declared.Success Then
            tables.Add("tv_" & declared.Groups(1).Value)
            s = "CREATE TEMP TABLE tv_" & declared.Groups(1).Value & s.Substring(declared.Length)
        End If
        s = Regex.Replace(s, "@(\w+)", Function(m) If(tables.Contains("tv_" & m.Groups(1).Value), "tv_" & m.Groups(1).Value, m.Value))
        If Regex.IsMatch(s, "^\s*CREATE\s", RegexOptions.IgnoreCase) Then
            s = Regex.Replace(s, "\bnvarchar\s*\(\s*max\s*\)", "text", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bnvarchar\b", "varchar", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bdatetime\b", "timestamp", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bbit\b", "boolean", RegexOptions.IgnoreCase)
        End If
        s = Regex.Replace(s, "\b(DATEDIFF|DATENAME|DATEPART|DATEADD)\s*\(\s*(\w+)\s*,", "$1('$2',", RegexOptions.IgnoreCase)
        ' CHAR(n) keeps its trailing blanks when joined to other strings, as in SQL Server.
        s = Regex.Replace(s, "\bCAST\s*\(" & Inner & "\s+as\s+CHAR\s*\(\s*(\d+)\s*\)\s*\)", "rpad(CAST($1 AS text), $2)", RegexOptions.IgnoreCase)
        ' Style 107 is 'Mar 06, 2018'.
        s = Regex.Replace(s, "\bCONVERT\s*\(\s*VARCHAR\s*\(\s*\d+\s*\)\s*,\s*" & Inner & "\s*,\s*107\s*\)", "to_char($1, 'Mon DD, YYYY')", RegexOptions.IgnoreCase)
        Return s
    End Function
End Class
