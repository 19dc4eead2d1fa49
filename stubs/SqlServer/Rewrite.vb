' Stand-in for Microsoft SQL Server: turns the T-SQL that the module, its host and LINQ to SQL send
' into PostgreSQL: [names], dbo., TOP (n), CONVERT, DATEPART, LIKE (case-insensitive), CREATE TABLE
' types and IDENTITY. String "+" and int results of COUNT/SUM are done by the operator and aggregates
' that Program.Setup creates; "@name" parameters are left to Npgsql.

Public Class Tok
    ''' <summary>w word, q quoted name (S without its brackets), s string, n number, p @name, o other, " " space.</summary>
    Public K As Char
    Public S As String
    Public Sub New(k As Char, s As String)
        Me.K = k : Me.S = s
    End Sub
    Public Function Iz(word As String) As Boolean
        Return K = "w"c AndAlso String.Equals(S, word, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>The token as T-SQL text.</summary>
    Public Function Src() As String
        Return If(K = "q"c, "[" & S & "]", S)
    End Function
End Class

Public Class Rewriter
    Public Tk As List(Of Tok)
    ''' <summary>Table and column names of a CREATE TABLE, as written.</summary>
    Public Declared As New List(Of String)

    Public Sub New(toks As List(Of Tok))
        Tk = toks
    End Sub

    Public Shared Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, n = sql.Length
        While i < n
            Dim c = sql(i), j = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < n AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                r.Add(New Tok(" "c, sql.Substring(i, j - i)))
            ElseIf c = "-"c AndAlso j < n AndAlso sql(j) = "-"c Then
                While j < n AndAlso sql(j) <> vbLf : j += 1 : End While
                r.Add(New Tok(" "c, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso j < n AndAlso sql(j) = "'"c) Then
                Dim st = If(c = "'"c, i, j)
                j = st + 1
                Do
                    Dim q = sql.IndexOf("'"c, j)
                    If q < 0 Then j = n : Exit Do
                    j = q + 1
                    If j < n AndAlso sql(j) = "'"c Then j += 1 Else Exit Do
                Loop
                r.Add(New Tok("s"c, sql.Substring(st, j - st)))
            ElseIf c = "["c OrElse c = """"c Then
                j = sql.IndexOf(If(c = "["c, "]"c, """"c), j)
                If j < 0 Then j = n
                r.Add(New Tok("q"c, sql.Substring(i + 1, j - i - 1)))
                j += 1
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_@#$".Contains(sql(j))) : j += 1 : End While
                r.Add(New Tok(If(c = "@"c, "p"c, "w"c), sql.Substring(i, j - i)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(sql(j))) Then
                While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c) : j += 1 : End While
                r.Add(New Tok("n"c, sql.Substring(i, j - i)))
            Else
                If j < n AndAlso {"<=", ">=", "<>", "!=", "||", "::"}.Contains(sql.Substring(i, 2)) Then j += 1
                r.Add(New Tok("o"c, sql.Substring(i, j - i)))
            End If
            i = j
        End While
        Return r
    End Function

    ''' <summary>Cuts a batch into statements at ";" and at blank lines (LINQ to SQL's separator), at the
    ''' outer level. A procedure is one statement.</summary>
    Public Shared Function Split(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)), cur As New List(Of Tok), depth = 0
        Dim w = toks.Where(Function(x) x.K <> " "c).Take(2).ToList
        If w.Count = 2 AndAlso (w(0).Iz("CREATE") OrElse w(0).Iz("ALTER")) AndAlso (w(1).Iz("PROC") OrElse w(1).Iz("PROCEDURE")) Then
            r.Add(toks) : Return r
        End If
        For i = 0 To toks.Count - 1
            Dim t = toks(i)
            If t.S = "(" Then depth += 1
            If t.S = ")" Then depth -= 1
            ' A blank line also ends a statement here, even in the middle of one, whereas SQL
            ' Server never cuts a batch at line breaks.
            Dim cut = depth = 0 AndAlso ((t.K = "o"c AndAlso t.S = ";") OrElse (t.K = " "c AndAlso Regex.IsMatch(t.S, "\n[ \t\r]*\n")))
            If cut Then
                r.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        r.Add(cur)
        Return r.Where(Function(s) s.Any(Function(x) x.K <> " "c)).ToList
    End Function

    Private Function NextAt(i As Integer, b As Integer) As Integer
        i += 1
        While i < b AndAlso Tk(i).K = " "c : i += 1 : End While
        Return i
    End Function

    Private Function Match(i As Integer) As Integer
        Dim d = 0
        For j = i To Tk.Count - 1
            If Tk(j).S = "(" Then d += 1
            If Tk(j).S = ")" Then d -= 1 : If d = 0 Then Return j
        Next
        Return Tk.Count
    End Function

    ''' <summary>The comma-separated parts of [a, b), as (start, end) pairs.</summary>
    Private Function Args(a As Integer, b As Integer) As List(Of Integer())
        Dim r As New List(Of Integer()), st = a, d = 0
        For j = a To b - 1
            If Tk(j).S = "(" Then d += 1
            If Tk(j).S = ")" Then d -= 1
            If d = 0 AndAlso Tk(j).K = "o"c AndAlso Tk(j).S = "," Then r.Add({st, j}) : st = j + 1
        Next
        r.Add({st, b})
        Return r
    End Function

    Private Function Text(a As Integer, b As Integer) As String
        Return String.Concat(Tk.Skip(a).Take(b - a).Where(Function(x) x.K <> " "c).Select(Function(x) x.S))
    End Function

    ''' <summary>PostgreSQL type for a T-SQL type such as Decimal(29,4), NVarChar(MAX), DATETIME.</summary>
    Public Shared Function PgType(ty As String) As String
        ty = ty.Replace(" ", "").ToLowerInvariant
        Dim nm = ty.Split("("c)(0), arg = ty.Substring(nm.Length)
        Select Case nm
            Case "int", "integer" : Return "int"
            Case "bigint", "text" : Return nm
            Case "datetime", "smalldatetime", "datetime2" : Return "timestamp"
            Case "decimal", "numeric" : Return "numeric" & arg
            Case "money" : Return "numeric(19,4)"
            Case "nvarchar", "varchar" : Return If(arg = "" OrElse arg = "(max)", "text", "varchar" & arg)
            Case "nchar", "char" : Return "char" & arg
            Case "ntext" : Return "text"
        End Select
        Return ty
    End Function

    Public Function Rw() As String
        Return Rw(0, Tk.Count)
    End Function

    ''' <summary>PostgreSQL text for the tokens [a, b); a TOP of this level becomes a LIMIT at its end.</summary>
    Public Function Rw(a As Integer, b As Integer) As String
        Dim sb As New StringBuilder, limit As String = Nothing, i = a
        While i < b
            Dim t = Tk(i), nx = NextAt(i, b)
            If t.S = "(" Then
                Dim e = Match(i)
                sb.Append("(").Append(Rw(i + 1, e)).Append(")")
                i = e + 1 : Continue While
            End If
            If (t.K = "w"c OrElse t.K = "q"c) AndAlso t.S.ToLowerInvariant = "dbo" AndAlso nx < b AndAlso Tk(nx).S = "." Then
                i = nx + 1 : Continue While
            End If
            If t.K = "q"c Then
                sb.Append(""""c).Append(t.S.ToLowerInvariant).Append(""""c)
                i += 1 : Continue While
            End If
            If t.K = "w"c AndAlso nx < b AndAlso Tk(nx).S = "(" Then
                Dim e = Match(nx), ar = Args(nx + 1, e), f As String = Nothing
                Select Case t.S.ToUpperInvariant
                    Case "CONVERT"
                        Dim ty = PgType(Text(ar(0)(0), ar(0)(1))), x = Rw(ar(1)(0), ar(1)(1))
                        ' style 103 (and any style given for a date): dd/mm/yyyy
                        If ar.Count > 2 AndAlso ty = "timestamp" Then x = "to_timestamp(" & x & ", 'DD/MM/YYYY HH24:MI:SS')"
                        ' The style only acts on conversions to a date: CONVERT(varchar(10), d,
                        ' 103), which SQL Server writes as dd/mm/yyyy, here becomes a plain cast
                        ' giving PostgreSQL's own date text.
                        f = "CAST(" & x & " AS " & ty & ")"
                    Case "DATEPART"
                        f = "CAST(date_part('" & Text(ar(0)(0), ar(0)(1)).ToLowerInvariant & "', " & Rw(ar(1)(0), ar(1)(1)) & ") AS int)"
                End Select
                If f IsNot Nothing Then
                    sb.Append(f) : i = e + 1 : Continue While
                End If
            End If
            ' Only LIKE turns case-insensitive; string comparisons with = stay case-sensitive in
            ' PostgreSQL, while the case-insensitive collation the login announces makes them
            ' ignore case in SQL Server.
            If t.Iz("LIKE") Then
                sb.Append("ILIKE") : i += 1 : Continue While   ' the CI collation (Session.Collation)
            End If
            ' TOP n without parentheses, which SQL Server also accepts, and TOP in UPDATE or
            ' DELETE are passed on unchanged.
            If t.Iz("TOP") AndAlso nx < b AndAlso Tk(nx).S = "(" AndAlso sb.ToString.TrimEnd.EndsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                Dim e = Match(nx)
                limit = Rw(nx + 1, e) : i = e + 1
                Continue While
            End If
            sb.Append(t.S) : i += 1
        End While
        If limit IsNot Nothing Then sb.Append(" LIMIT ").Append(limit)
        Return sb.ToString
    End Function

    ''' <summary>CREATE TABLE name (col TYPE [IDENTITY[(s,i)]] ..., constraints): PostgreSQL types,
    ''' IDENTITY as serial, and IF NOT EXISTS so that a schema loads again over itself.</summary>
    Public Function CreateTable() As String
        Dim p = Tk.FindIndex(Function(x) x.S = "(")
        Dim e = Match(p), nm = Tk.FindIndex(Function(x) x.Iz("TABLE")) + 1
        Declared.Add(Tk.Skip(nm).Take(p - nm).Last(Function(x) x.K = "w"c OrElse x.K = "q"c).S)
        Dim defs As New List(Of String)
        For Each d In Args(p + 1, e)
            Dim f = NextAt(d(0) - 1, d(1))
            If {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}.Contains(Tk(f).S.ToUpperInvariant) Then
                defs.Add(Rw(d(0), d(1))) : Continue For
            End If
            Declared.Add(Tk(f).S)
            Dim ts = NextAt(f, d(1)), te = ts + 1, nn = NextAt(ts, d(1))
            If nn < d(1) AndAlso Tk(nn).S = "(" Then te = Match(nn) + 1
            Dim ty = PgType(Text(ts, te)), k = te
            While k < d(1)
                If Tk(k).Iz("IDENTITY") Then
                    ' The seed and increment of IDENTITY(s,i) are dropped, so the serial column
                    ' always counts from 1 by 1, unlike SQL Server.
                    ty = If(ty = "bigint", "bigserial", "serial")
                    Dim q = NextAt(k, d(1))
                    Dim last = If(q < d(1) AndAlso Tk(q).S = "(", Match(q), k)
                    For z = k To last : Tk(z) = New Tok(" "c, " ") : Next
                End If
                k += 1
            End While
            defs.Add(Rw(f, f + 1) & " " & ty & Rw(te, d(1)))
        Next
        ' Creating a table that already exists succeeds silently here, where SQL Server reports an
        ' error.
        Return "CREATE TABLE IF NOT EXISTS " & Rw(nm, p).Trim & " (" & String.Join(", ", defs) & ")"
    End Function
End Class
