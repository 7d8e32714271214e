' Part of the SQL Server stand-in (see Program.vb). Runs T-SQL statements on one in-memory SQLite
' database through Microsoft.Data.Sqlite, translating what SQLite reads differently, and raises SQL
' Server's error numbers. The column types reported to the client come from the CREATE TABLE
' statements of db/, kept here in SQL Server's terms.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' Runs SQL Server statements on one in-memory SQLite database. Load and Run cut the text into
''' tokens and statements, CreateTable records SQL Server column types and makes each SQLite table,
''' and Exec rewrites the tokens, runs them and turns SQLite failures into SqlError numbers. Tok,
''' Col and Result carry tokens, column descriptions and each statement's rows between these steps,
''' while callers wrap statements in Enter and Leave.
''' </summary>
Public Class SqlError
    Inherits Exception
    Public Number As Integer, Cls As Byte, State As Byte

    Public Sub New(number As Integer, message As String, Optional cls As Byte = 16, Optional state As Byte = 1)
        MyBase.New(message)
        Me.Number = number : Me.Cls = cls : Me.State = state
    End Sub
End Class

''' <summary>One T-SQL token. Kind: s literal, i word, q [name], n number, v @variable, p symbol.</summary>
Public Class Tok
    Public Kind As Char, Text As String

    Public Sub New(kind As Char, text As String)
        Me.Kind = kind : Me.Text = text
    End Sub

    Public Function Name() As String
        Return If(Kind = "q"c, Text.Substring(1, Text.Length - 2), Text)
    End Function

    Public Function Eq(word As String) As Boolean
        Return Kind <> "s"c AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

''' <summary>A column as SQL Server describes it. Type is one of int, bigint, bit, float, decimal,
''' datetime, nvarchar, nchar, varbinary; Size is in characters or bytes, -1 for (max).</summary>
Public Class Col
    Public Name As String, Type As String, Size As Integer, Prec As Byte, Scale As Byte
    Public Nullable As Boolean = True, Identity As Boolean, Computed As Boolean

    Public Function Copy(newName As String) As Col
        Dim c As Col = MemberwiseClone()
        c.Name = newName
        Return c
    End Function
End Class

''' <summary>The outcome of one statement: its result set (if any) and the rows it touched.</summary>
Public Class Result
    Public Cols As New List(Of Col), Rows As New List(Of Object()), Affected As Integer, Verb As String
End Class

Public Class Database
    Private Conn As New SqliteConnection("Data Source=:memory:")
    Private Gate As New Threading.SemaphoreSlim(1, 1)
    Private Schema As New Dictionary(Of String, Col)(StringComparer.OrdinalIgnoreCase)
    Private TextCols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly DateForms As String() = {"d/M/yyyy", "d/M/yyyy H:m", "d/M/yyyy H:m:s", "d/M/yyyy H:m:s.fff",
        "d-M-yyyy", "d.M.yyyy", "yyyy-M-d", "yyyy-M-d H:m", "yyyy-M-d H:m:s", "yyyy-M-d H:m:s.fff", "yyyy-M-dTH:m:s", "yyyyMMdd", "H:m", "H:m:s"}

    ' SQLite message pattern, SQL Server error number, SQL Server message.
    Private Shared ReadOnly Errors As String(,) = {
        {"near ""(.*)"": syntax error", "102", "Incorrect syntax near '$1'."},
        {"incomplete input", "102", "Incorrect syntax near the end of the input."},
        {"no such table: ([^\s']+)", "208", "Invalid object name '$1'."},
        {"no such column: ([^\s']+)", "207", "Invalid column name '$1'."},
        {"no such function: ([^\s']+)", "195", "'$1' is not a recognized built-in function name."},
        {"CHECK constraint failed", "8152", "String or binary data would be truncated."},
        {"(UNIQUE|PRIMARY KEY) constraint failed: (\w+)", "2627", "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo.$2'."},
        {"NOT NULL constraint failed: (\w+)\.(\w+)", "515", "Cannot insert the value NULL into column '$2', table '$1'; column does not allow nulls. INSERT fails."},
        {"Conversion failed", "241", "Conversion failed when converting date and/or time from character string."}}

    Public Sub New()
        Conn.Open()
        ' SQL Server's default collation: case-insensitive, trailing blanks ignored.
        Conn.CreateCollation("SSCI", Function(a As String, b As String) String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), StringComparison.OrdinalIgnoreCase))
        Conn.CreateFunction(Of Object, String)("tds_datetime", AddressOf ToDateTime)
    End Sub

    ''' <summary>Statements run one at a time; a session inside a transaction keeps the gate until it ends.</summary>
    Public Function Enter(milliseconds As Integer) As Boolean
        ' Every statement from every session waits on this one gate, for up to the given
        ' milliseconds; SQL Server runs sessions side by side under locks.
        Return Gate.Wait(milliseconds)
    End Function

    Public Sub Leave()
        Gate.Release()
    End Sub

    Public Sub Command(sql As String)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs a file of statements separated by semicolons.</summary>
    Public Sub Load(path As String)
        For Each st In Split(Tokenize(IO.File.ReadAllText(path)))
            If st.Count > 2 AndAlso st(0).Eq("CREATE") AndAlso st(1).Eq("TABLE") Then
                CreateTable(st)
            Else
                Exec(st, Nothing)
            End If
        Next
    End Sub

    ''' <summary>Runs a batch; each finished statement is added to results before the next one runs.</summary>
    Public Sub Run(batch As String, params As Dictionary(Of String, Object), results As List(Of Result))
        For Each st In Split(Tokenize(batch))
            results.Add(Exec(st, params))
        Next
    End Sub

    Private Shared Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0
        While i < sql.Length
            Dim c = sql(i), j = i + 1, kind = "p"c
            Dim nx = If(j < sql.Length, sql(j), ControlChars.NullChar)
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "-"c AndAlso nx = "-"c Then
                j = sql.IndexOf(ControlChars.Lf, i) : i = If(j < 0, sql.Length, j) : Continue While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                j = sql.IndexOf("*/", i + 2) : i = If(j < 0, sql.Length, j + 2) : Continue While
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                If c <> "'"c Then i += 1 : j += 1
                Do
                    If j >= sql.Length Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sql.Substring(i + 1) & "'.", 15)
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 1 Else Exit Do
                    End If
                    j += 1
                Loop
                j += 1 : kind = "s"c
            ElseIf c = "["c OrElse c = """"c Then
                j = sql.IndexOf(If(c = "["c, "]"c, """"c), j) + 1
                If j = 0 Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sql.Substring(i + 1) & "'.", 15)
                kind = "q"c
            ElseIf c = "0"c AndAlso (nx = "x"c OrElse nx = "X"c) Then
                j = i + 2
                While j < sql.Length AndAlso Uri.IsHexDigit(sql(j)) : j += 1 : End While
                r.Add(New Tok("n"c, "X'" & sql.Substring(i + 2, j - i - 2) & "'")) : i = j : Continue While
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While j < sql.Length AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c) : j += 1 : End While
                kind = "n"c
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_@#$".IndexOf(sql(j)) >= 0) : j += 1 : End While
                kind = If(c = "@"c, "v"c, "i"c)
            ElseIf "<>!|".IndexOf(c) >= 0 AndAlso "=>|".IndexOf(nx) >= 0 Then
                j += 1
            End If
            r.Add(New Tok(kind, sql.Substring(i, j - i)))
            i = j
        End While
        Return r
    End Function

    Private Shared Function Split(t As List(Of Tok)) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)), cur As New List(Of Tok)
        For Each x In t
            If x.Kind = "p"c AndAlso x.Text = ";" Then
                If cur.Count > 0 Then r.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(x)
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function

    ''' <summary>Index of the ")" closing the level that start is in, or t.Count.</summary>
    Private Shared Function Close(t As List(Of Tok), start As Integer) As Integer
        Dim depth = 0
        For k = start To t.Count - 1
            If t(k).Kind = "p"c AndAlso t(k).Text = "(" Then depth += 1
            If t(k).Kind = "p"c AndAlso t(k).Text = ")" Then
                If depth = 0 Then Return k
                depth -= 1
            End If
        Next
        Return t.Count
    End Function

    ''' <summary>CREATE TABLE in SQL Server's dialect: records the columns and makes the SQLite table.</summary>
    Private Sub CreateTable(st As List(Of Tok))
        Dim table = st(2).Name(), defs As New List(Of String), item As New List(Of Tok), items As New List(Of List(Of Tok))
        Dim last = Close(st, 4), depth = 0
        For k = 4 To last
            If k = last OrElse (depth = 0 AndAlso st(k).Text = ",") Then
                items.Add(item) : item = New List(Of Tok)
            Else
                If st(k).Text = "(" Then depth += 1
                If st(k).Text = ")" Then depth -= 1
                item.Add(st(k))
            End If
        Next
        For Each it In items
            If it(0).Eq("PRIMARY") OrElse it(0).Eq("UNIQUE") OrElse it(0).Eq("CONSTRAINT") Then
                defs.Add(String.Join(" ", it.Select(Function(x) x.Text))) : Continue For
            End If
            Dim c As New Col With {.Name = it(0).Name(), .Type = it(1).Text.ToLowerInvariant()}
            Dim args As New List(Of String), j = 2, dflt = "", pk = False
            If j < it.Count AndAlso it(j).Text = "(" Then
                While it(j).Text <> ")"
                    If it(j).Text <> "(" AndAlso it(j).Text <> "," Then args.Add(it(j).Text)
                    j += 1
                End While
                j += 1
            End If
            Select Case c.Type
                Case "varchar" : c.Type = "nvarchar"
                Case "char" : c.Type = "nchar"
                Case "numeric" : c.Type = "decimal"
                Case "binary" : c.Type = "varbinary"
            End Select
            ' Any type other than these nine raises 2715 here, though SQL Server also accepts
            ' others such as date or money.
            If "int bigint bit float decimal datetime nvarchar nchar varbinary".Split(" "c).Contains(c.Type) = False Then
                Throw New SqlError(2715, "Column, parameter, or variable: Cannot find data type " & c.Type & ".")
            End If
            If c.Type = "decimal" Then
                c.Prec = If(args.Count > 0, CByte(args(0)), 18) : c.Scale = If(args.Count > 1, CByte(args(1)), 0)
            ElseIf args.Count > 0 Then
                c.Size = If(args(0).ToLowerInvariant() = "max", -1, CInt(args(0)))
            ElseIf c.Type = "nvarchar" OrElse c.Type = "nchar" OrElse c.Type = "varbinary" Then
                c.Size = 1
            End If
            While j < it.Count
                If it(j).Eq("NOT") Then c.Nullable = False : j += 1
                If it(j).Eq("IDENTITY") Then c.Identity = True : c.Nullable = False
                If it(j).Eq("PRIMARY") Then pk = True : c.Nullable = False
                If it(j).Eq("DEFAULT") Then
                    j += 1
                    Dim e = If(it(j).Text = "(", Close(it, j + 1), j)
                    dflt = " DEFAULT " & String.Join(" ", it.Skip(j).Take(e - j + 1).Select(Function(x) x.Text))
                    j = e
                End If
                j += 1
            End While
            Schema(table & "." & c.Name) = c
            Dim isText = c.Type = "nvarchar" OrElse c.Type = "nchar"
            If isText Then TextCols.Add(c.Name)
            If c.Identity Then
                ' An IDENTITY column becomes SQLite's own row key, so it is the table's primary
                ' key here whatever else the statement says, and any seed or increment given is
                ' not read.
                defs.Add("[" & c.Name & "] INTEGER PRIMARY KEY AUTOINCREMENT")
            Else
                ' Precision and scale of decimal are recorded for the client but not enforced:
                ' NUMERIC affinity keeps values without rounding them to the scale, as SQL Server
                ' would.
                Dim lite = If(isText OrElse c.Type = "datetime", "TEXT", If(c.Type = "varbinary", "BLOB", If(c.Type = "float", "REAL", If(c.Type = "decimal", "NUMERIC", "INTEGER"))))
                ' nchar values are stored as given, not padded with blanks to their size as SQL
                ' Server does.
                defs.Add("[" & c.Name & "] " & lite & If(c.Nullable, "", " NOT NULL") & dflt & If(pk, " PRIMARY KEY", "") & If(isText, " COLLATE SSCI", "") &
                         If(c.Size > 0, " CHECK (length([" & c.Name & "]) <= " & c.Size & ")", ""))
            End If
        Next
        Command("CREATE TABLE [" & table & "] (" & String.Join(", ", defs) & ")")
    End Sub

    ''' <summary>Translates and runs one statement. Errors SQL Server finds while compiling come
    ''' after SQLite's own syntax check, as they would on the server.</summary>
    Private Function Exec(st As List(Of Tok), params As Dictionary(Of String, Object)) As Result
        Dim res As New Result With {.Verb = st(0).Text.ToUpperInvariant()}
        Dim later As SqlError = Nothing, vars As New HashSet(Of String), dates As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If res.Verb = "UPDATE" Then later = CheckSet(st)
        For Each t In st
            If t.Kind = "v"c AndAlso Not t.Text.StartsWith("@@") Then
                If later Is Nothing AndAlso (params Is Nothing OrElse Not params.ContainsKey(t.Text)) Then later = New SqlError(137, "Must declare the scalar variable """ & t.Text & """.", 15, 2)
                t.Text = t.Text.ToLowerInvariant()
                vars.Add(t.Text)
            End If
        Next
        Translate(st, dates)
        Try
            Using cmd = Conn.CreateCommand()
                cmd.CommandText = String.Join(" ", st.Select(Function(x) x.Text))
                For Each v In vars
                    Dim value As Object = Nothing
                    If params IsNot Nothing Then params.TryGetValue(v, value)
                    cmd.Parameters.AddWithValue(v, If(value, DBNull.Value))
                Next
                cmd.Prepare()
                If later IsNot Nothing Then Throw later
                Using r = cmd.ExecuteReader()
                    If r.FieldCount > 0 Then
                        Dim info = r.GetSchemaTable()
                        For i = 0 To r.FieldCount - 1
                            Dim c As Col = Nothing
                            If Schema.TryGetValue(info.Rows(i)("BaseTableName").ToString() & "." & info.Rows(i)("BaseColumnName").ToString(), c) Then
                                res.Cols.Add(c.Copy(r.GetName(i)))
                            Else
                                res.Cols.Add(New Col With {.Name = r.GetName(i), .Computed = True, .Type = If(dates.Contains(r.GetName(i)), "datetime", Nothing)})
                            End If
                        Next
                        While r.Read()
                            Dim row(r.FieldCount - 1) As Object
                            r.GetValues(row)
                            res.Rows.Add(row)
                        End While
                        For i = 0 To res.Cols.Count - 1
                            If res.Cols(i).Type Is Nothing Then Infer(res.Cols(i), res.Rows, i)
                        Next
                        res.Affected = res.Rows.Count
                    Else
                        res.Affected = Math.Max(r.RecordsAffected, 0)
                    End If
                End Using
            End Using
        Catch ex As SqliteException
            For k = 0 To Errors.GetLength(0) - 1
                Dim m = Regex.Match(ex.Message, Errors(k, 0))
                If m.Success Then Throw New SqlError(CInt(Errors(k, 1)), m.Result(Errors(k, 2)), If(k < 2, 15, 16))
            Next
            ' A SQLite failure that matches no pattern in Errors comes back as number 50000 with
            ' SQLite's own message, not a SQL Server one.
            Throw New SqlError(50000, ex.Message)
        End Try
        Return res
    End Function

    ''' <summary>Error 264: a column assigned twice in the SET list of an UPDATE.</summary>
    Private Shared Function CheckSet(t As List(Of Tok)) As SqlError
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase), depth = 0, start = True
        Dim k = t.FindIndex(Function(x) x.Eq("SET"))
        If k < 0 Then Return Nothing
        For j = k + 1 To t.Count - 2
            If t(j).Kind = "p"c AndAlso t(j).Text = "(" Then depth += 1
            If t(j).Kind = "p"c AndAlso t(j).Text = ")" Then depth -= 1
            If depth = 0 AndAlso (t(j).Eq("WHERE") OrElse t(j).Eq("FROM")) Then Exit For
            If depth = 0 AndAlso start AndAlso t(j + 1).Text = "=" Then
                If Not seen.Add(t(j).Name()) Then Return New SqlError(264, "The column name '" & t(j).Name() & "' is specified more than once in the SET clause or column list of an INSERT. A column cannot be assigned more than one value in the same clause. Modify the clause to make sure that a column is updated only once. If this statement updates or inserts columns into a view, column aliasing can conceal the duplication in your code.")
            End If
            start = (depth = 0 AndAlso t(j).Text = ",")
        Next
        Return Nothing
    End Function

    ''' <summary>TOP n becomes LIMIT n, CONVERT(datetime, x) the DMY function, + on strings ||.</summary>
    Private Sub Translate(t As List(Of Tok), dates As HashSet(Of String))
        Dim k = 1, depth = 0, start = 1
        ' SQL Server names a plain column of the select list as written, SQLite as declared.
        While t(0).Eq("SELECT") AndAlso k < t.Count
            If t(k).Text = "(" Then depth += 1
            If t(k).Text = ")" Then depth -= 1
            If depth = 0 AndAlso (t(k).Text = "," OrElse t(k).Eq("FROM")) Then
                If k - start = 1 AndAlso (t(start).Kind = "i"c OrElse t(start).Kind = "q"c) Then
                    t.Insert(k, New Tok("i"c, "AS")) : t.Insert(k + 1, New Tok("q"c, "[" & t(start).Name() & "]")) : k += 2
                End If
                If t(k).Eq("FROM") Then Exit While
                start = k + 1
            End If
            k += 1
        End While
        k = 0
        While k < t.Count
            If t(k).Eq("TOP") AndAlso k > 0 AndAlso (t(k - 1).Eq("SELECT") OrElse t(k - 1).Eq("DISTINCT")) AndAlso k + 1 < t.Count Then
                Dim n As Tok
                If t(k + 1).Text = "(" Then
                    n = t(k + 2) : t.RemoveRange(k, 4)
                Else
                    n = t(k + 1) : t.RemoveRange(k, 2)
                End If
                Dim e = Close(t, k)
                t.Insert(e, New Tok("i"c, "LIMIT")) : t.Insert(e + 1, n)
                Continue While
            End If
            If t(k).Eq("CONVERT") AndAlso k + 3 < t.Count AndAlso t(k + 1).Text = "(" AndAlso t(k + 2).Text.ToLowerInvariant().Contains("date") AndAlso t(k + 3).Text = "," Then
                t(k) = New Tok("i"c, "tds_datetime") : t.RemoveRange(k + 2, 2)
                Dim e = Close(t, k + 2)
                If e + 2 < t.Count AndAlso t(e + 1).Eq("AS") Then
                    dates.Add(t(e + 2).Name())
                ElseIf e + 1 < t.Count AndAlso (t(e + 1).Kind = "q"c OrElse (t(e + 1).Kind = "i"c AndAlso Not t(e + 1).Eq("FROM"))) Then
                    dates.Add(t(e + 1).Name())
                End If
            End If
            ' A + with a string on either side becomes concatenation, so 'a' + 1 gives 'a1'; SQL
            ' Server would try to convert the string to a number and fail.
            If t(k).Kind = "p"c AndAlso t(k).Text = "+" AndAlso (Stringy(t, k - 1, -1) OrElse Stringy(t, k + 1, 1)) Then t(k) = New Tok("p"c, "||")
            k += 1
        End While
    End Sub

    ''' <summary>Whether the operand next to a "+" is a string: a literal, a text column, or a
    ''' parenthesised group whose first item or CASE results are literals.</summary>
    Private Function Stringy(t As List(Of Tok), k As Integer, dir As Integer) As Boolean
        If k < 0 OrElse k >= t.Count Then Return False
        Dim x = t(k)
        If x.Kind = "s"c Then Return True
        If (x.Kind = "i"c OrElse x.Kind = "q"c) AndAlso TextCols.Contains(x.Name()) AndAlso (k + 1 >= t.Count OrElse t(k + 1).Text <> "(") Then Return True
        If x.Kind <> "p"c OrElse x.Text <> If(dir < 0, ")", "(") Then Return False
        Dim a = k, depth = 0
        Do
            If t(a).Text = "(" Then depth += 1
            If t(a).Text = ")" Then depth -= 1
            If depth = 0 Then Exit Do
            a += dir
        Loop While a >= 0 AndAlso a < t.Count
        For j = Math.Min(a, k) + 1 To Math.Max(a, k) - 1
            If t(j).Kind = "s"c AndAlso (j = Math.Min(a, k) + 1 OrElse t(j - 1).Eq("THEN") OrElse t(j - 1).Eq("ELSE")) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Type of an expression column, from the values it holds.</summary>
    Private Shared Sub Infer(c As Col, rows As List(Of Object()), i As Integer)
        ' SQL Server types an expression column from the expression; here the type comes from the
        ' values returned. With no rows the column is int, and text takes its longest value as
        ' size, or (max) past 4000.
        Dim kinds = {"int", "bigint", "float", "varbinary", "nvarchar"}, rank = 0, size = 1
        For Each row In rows
            Dim v = row(i), kr = 0
            If TypeOf v Is String Then
                kr = 4 : size = Math.Max(size, CStr(v).Length)
            ElseIf TypeOf v Is Byte() Then
                kr = 3
            ElseIf TypeOf v Is Double Then
                kr = 2
            ElseIf TypeOf v Is Long Then
                kr = If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, 1, 0)
            End If
            rank = Math.Max(rank, kr)
        Next
        c.Type = kinds(rank)
        c.Size = If(rank = 3 OrElse size > 4000, -1, size)
    End Sub

    ''' <summary>CONVERT(datetime, text) as a server with an Italian (DMY) language reads it.</summary>
    Private Shared Function ToDateTime(v As Object) As String
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Dim s = Convert.ToString(v, Inv).Trim(), d As DateTime
        If s = "" Then Return "1900-01-01 00:00:00.000"
        ' Only the forms in DateForms are read; SQL Server also accepts others, such as month
        ' names.
        If Not DateTime.TryParseExact(s, DateForms, Inv, DateTimeStyles.NoCurrentDateDefault, d) Then
            Throw New InvalidOperationException("Conversion failed when converting date and/or time from character string.")
        End If
        If d.Year = 1 Then d = d.AddYears(1899)
        ' Milliseconds stay as parsed, while SQL Server's datetime rounds them to steps of 1/300
        ' second.
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function
End Class
