' Stand-in for Microsoft SQL Server: one client connection. It answers the TDS requests (prelogin,
' login, SQL batch, RPC sp_executesql) with the tokens that SqlClient reads, running the statements on
' its own PostgreSQL connection.

''' <summary>A parameter: @name, value, type for Npgsql, output flag.</summary>
Public Class Prm
    Public Name As String, Value As Object, Type As NpgsqlDbType, Output As Boolean
End Class

''' <summary>A result column: TDS type, its length, and the scale of a decimal (-1: from the data).</summary>
Public Class Col
    Public Name As String, Ty As Integer, Len As Integer, Scale As Integer = -1
End Class

Public Class Session
    Implements IDisposable

    Public W As New Buf
    Public Errors As New List(Of String)
    Private Cn As NpgsqlConnection
    Private InProc As Boolean, LastDone As Integer = -1
    Private Names As New Dictionary(Of String, String)
    Private Shared ReadOnly Idents As New Dictionary(Of String, String)   ' table -> identity column ("" none)
    Private Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}   ' Latin1_General_CI_AS
    Private Shared ReadOnly Day0 As New DateTime(1900, 1, 1)

    Public Sub Open()
        Cn = New NpgsqlConnection(PgConnString)
        Cn.Open()
        Using cmd As New NpgsqlCommand("SELECT lname, name FROM tds_names", Cn), rd = cmd.ExecuteReader()
            While rd.Read : Names(rd.GetString(0)) = rd.GetString(1) : End While
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cn?.Dispose()
    End Sub

    ' ---------- tokens ----------

    Public Sub Done(tok As Integer, status As Integer, cmd As Integer, count As Long)
        W.B(tok) : LastDone = CInt(W.Position)
        W.U16(status) : W.U16(cmd) : W.I64(count)
    End Sub

    Private Sub Err(msg As String, Optional number As Integer = 50000)
        Errors.Add(msg)
        Dim b As New Buf
        b.I32(number) : b.B(1) : b.B(16) : b.USVar(msg) : b.BVar("SqlServer") : b.BVar("") : b.I32(1)
        W.Token(&HAA, b)
    End Sub

    ''' <summary>A request that failed outside a statement: its error and a final DONE.</summary>
    Public Sub Fail(msg As String)
        Err(msg) : Done(&HFD, 2, 0, 0)
    End Sub

    Private Sub Env(type As Integer, newVal As Byte(), oldVal As Byte())
        Dim b As New Buf
        b.B(type) : b.B(newVal.Length) : b.Bytes(newVal) : b.B(oldVal.Length) : b.Bytes(oldVal)
        W.Token(&HE3, b)
    End Sub

    Private Sub EnvStr(type As Integer, newVal As String, oldVal As String)
        Dim b As New Buf
        b.B(type) : b.BVar(newVal) : b.BVar(oldVal)
        W.Token(&HE3, b)
    End Sub

    ' ---------- requests ----------

    Public Sub Prelogin()
        ' VERSION 10.50.1600, ENCRYPTION 2 (not supported), INSTOPT 0, THREADID, MARS 0
        Dim opts = {({0, 6}), ({1, 1}), ({2, 1}), ({3, 0}), ({4, 1})}, off = 26
        For Each o In opts
            W.B(o(0)) : W.B(off >> 8) : W.B(off) : W.B(0) : W.B(o(1)) : off += o(1)
        Next
        W.B(&HFF)
        W.Bytes({10, 50, 6, &H40, 0, 0, 2, 0, 0})
    End Sub

    Public Sub Login(r As Rd)
        ' Only the database name is read from the login request; user name and password are
        ' ignored, so any login succeeds when PostgreSQL can be reached, unlike SQL Server.
        r.Pos = 68 : Dim dbOff = r.U16(), dbLen = r.U16()
        r.Pos = dbOff : Dim db = r.Uc(dbLen)
        Try
            Open()
        Catch ex As Exception
            Err("Login failed: " & ex.Message, 18456) : Done(&HFD, 2, 0, 0) : Return
        End Try
        ' A login that names no database lands in Detail, where SQL Server would use the login's
        ' default database.
        EnvStr(1, If(db = "", "Detail", db), "master")
        Env(7, Collation, {})
        EnvStr(4, "8000", "4096")
        Dim b As New Buf
        b.B(1) : b.Bytes({&H74, 0, 0, 4}) : b.BVar("SQL Server stand-in") : b.Bytes({10, 50, 6, &H40})
        W.Token(&HAD, b)
        Done(&HFD, 0, 0, 0)
    End Sub

    Public Sub Batch(r As Rd)
        r.SkipHeaders()
        InProc = False : LastDone = -1
        Dim ok = RunText(Encoding.Unicode.GetString(r.D, r.Pos, r.D.Length - r.Pos), New List(Of Prm))
        If Not ok Then
            Done(&HFD, 2, 0, 0)
        ElseIf LastDone < 0 Then
            Done(&HFD, 0, 0, 0)
        Else
            W.GetBuffer()(LastDone) = CByte(W.GetBuffer()(LastDone) And &HFE)   ' the last DONE has no "more"
        End If
    End Sub

    Public Sub Rpc(r As Rd)
        r.SkipHeaders()
        ' Only sp_executesql given by procedure id is served; an RPC naming a procedure, or any
        ' other id, fails here although SQL Server runs it.
        If r.U16() <> &HFFFF OrElse r.U16() <> 10 Then Throw New NotSupportedException("RPC other than sp_executesql")
        r.U16()
        Dim ps = ReadParams(r)   ' sp_executesql: statement, declarations, then the parameters
        InProc = True : LastDone = -1
        Dim user = ps.Skip(1).Where(Function(p) p.Name <> "" AndAlso Not p.Name.Equals("@params", StringComparison.OrdinalIgnoreCase)).ToList
        Dim ok = RunText(CStr(ps(0).Value), user)
        If ok Then W.B(&H79) : W.I32(0)
        For k = 0 To ps.Count - 1
            If Not ps(k).Output Then Continue For
            Dim rv = ps(k).Name.Equals("@RETURN_VALUE", StringComparison.OrdinalIgnoreCase)
            ' Every output parameter comes back as an int, NULL except @RETURN_VALUE which gives
            ' 0, and the return status is always 0, instead of the values SQL Server would send.
            W.B(&HAC) : W.U16(k) : W.BVar(ps(k).Name) : W.B(1) : W.I32(0) : W.U16(0) : W.B(&H26) : W.B(4)
            If rv Then W.B(4) : W.I32(0) Else W.B(0)
        Next
        Done(&HFE, If(ok, 0, 2), 0, 0)
    End Sub

    Private Function ReadParams(r As Rd) As List(Of Prm)
        Dim ps As New List(Of Prm)
        While r.Pos < r.D.Length
            Dim p As New Prm With {.Name = r.BVar(), .Type = NpgsqlDbType.Unknown}
            p.Output = (r.B() And 1) <> 0
            Dim ty = r.B()
            Select Case ty
                Case &H26, &H6D, &H6F   ' int, float, datetime: max length, length, bytes
                    Dim max = r.B(), n = r.B(), v = r.Take(n)
                    Select Case ty
                        Case &H26
                            p.Type = If(max = 8, NpgsqlDbType.Bigint, NpgsqlDbType.Integer)
                            If n = 4 Then p.Value = BitConverter.ToInt32(v, 0)
                            If n = 8 Then p.Value = BitConverter.ToInt64(v, 0)
                        Case &H6D
                            p.Type = NpgsqlDbType.Double
                            If n = 8 Then p.Value = BitConverter.ToDouble(v, 0)
                        Case &H6F
                            p.Type = NpgsqlDbType.Timestamp
                            If n = 8 Then p.Value = Day0.AddDays(BitConverter.ToInt32(v, 0)).AddTicks(BitConverter.ToUInt32(v, 4) * 100000L \ 3)
                            If n = 4 Then p.Value = Day0.AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                    End Select
                Case &H6A, &H6C   ' decimal: max length, precision, scale; length, sign, magnitude
                    r.B() : r.B()
                    Dim scale = r.B(), n = r.B()
                    p.Type = NpgsqlDbType.Numeric
                    If n > 0 Then
                        Dim sign = r.B(), m(15) As Byte
                        Array.Copy(r.Take(n - 1), m, n - 1)
                        p.Value = New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), sign = 0, CByte(scale))
                    End If
                Case &HE7, &HA7, &HEF, &HAF, &H63, &H23   ' strings
                    Dim big = ty = &H63 OrElse ty = &H23, max = If(big, r.I32(), r.U16()), data As Byte() = Nothing
                    r.Pos += 5   ' collation
                    If max = &HFFFF Then   ' PLP: total length, then chunks up to a zero one
                        Dim total = BitConverter.ToInt64(r.Take(8), 0)
                        If total <> -1 Then
                            Dim ms As New MemoryStream
                            Do
                                Dim n = r.I32()
                                If n = 0 Then Exit Do
                                ms.Write(r.Take(n), 0, n)
                            Loop
                            data = ms.ToArray
                        End If
                    Else
                        Dim n = If(big, r.I32(), r.U16())
                        If n <> &HFFFF AndAlso n <> -1 Then data = r.Take(n)
                    End If
                    If data IsNot Nothing Then
                        p.Value = If(ty = &HE7 OrElse ty = &HEF OrElse ty = &H63, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(data)
                    End If
                Case Else
                    ' Parameter types other than these, such as bit, uniqueidentifier or
                    ' varbinary, which SQL Server accepts, make the whole request fail.
                    Throw New NotSupportedException("parameter type 0x" & Hex(ty))
            End Select
            ps.Add(p)
        End While
        Return ps
    End Function

    ' ---------- running statements ----------

    ''' <summary>Runs a batch; False after an error (written as an ERROR token).</summary>
    Public Function RunText(sql As String, ps As List(Of Prm)) As Boolean
        For Each st In Rewriter.Split(Rewriter.Tokenize(sql))
            ' The batch stops at the first failing statement, while SQL Server goes on after most
            ' statement-level errors such as a constraint violation.
            If Not RunStatement(st, ps) Then Return False
        Next
        Return True
    End Function

    Private Function RunStatement(toks As List(Of Tok), ps As List(Of Prm)) As Boolean
        Dim words = toks.Where(Function(t) t.K <> " "c).ToList
        Dim w0 = words(0).S.ToUpperInvariant, w1 = If(words.Count > 1, words(1).S.ToUpperInvariant, "")
        Try
            If (w0 = "CREATE" OrElse w0 = "ALTER") AndAlso (w1 = "PROC" OrElse w1 = "PROCEDURE") Then
                ' The procedure is kept as text without checking its body, which SQL Server parses
                ' when the procedure is created.
                SaveProc(toks) : Done(If(InProc, &HFF, &HFD), 1, 0, 0) : Return True
            End If
            If w0 = "EXEC" OrElse w0 = "EXECUTE" Then Return ExecCall(words, ps)
            Dim rw As New Rewriter(toks), table = w0 = "CREATE" AndAlso w1 = "TABLE"
            Dim pg = If(table, rw.CreateTable(), rw.Rw())
            Using cmd As New NpgsqlCommand(pg, Cn)
                For Each p In ps
                    If Not words.Any(Function(t) t.K = "p"c AndAlso t.S.Equals(p.Name, StringComparison.OrdinalIgnoreCase)) Then Continue For
                    cmd.Parameters.Add(New NpgsqlParameter(p.Name.Substring(1), p.Type) With {.Value = If(p.Value, DBNull.Value)})
                Next
                Using rd = cmd.ExecuteReader()
                    If rd.FieldCount > 0 Then
                        WriteResult(rd, Spellings(toks))
                    Else
                        Dim code = Array.IndexOf({"SELECT", "", "INSERT", "DELETE", "UPDATE"}, w0)
                        Done(If(InProc, &HFF, &HFD), If(code < 0, 1, &H11), If(code < 0, 0, &HC1 + code), Math.Max(0, rd.RecordsAffected))
                    End If
                End Using
            End Using
            If table Then SaveNames(rw.Declared)
            ' An explicit identity value is accepted without SET IDENTITY_INSERT ON, which SQL
            ' Server requires.
            If w0 = "INSERT" Then SyncIdentity(words)
            Return True
        Catch ex As PostgresException
            Err(ex.MessageText & If(ex.Detail Is Nothing, "", " (" & ex.Detail & ")"))
        Catch ex As Exception When TypeOf ex Is NpgsqlException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is FormatException
            Err(ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>INSERT [INTO] t (cols) ... that gives the identity column a value moves its sequence past
    ''' the largest one, as SQL Server moves the identity after IDENTITY_INSERT.</summary>
    Private Sub SyncIdentity(words As List(Of Tok))
        Dim i = If(words(1).Iz("INTO"), 2, 1)
        While i + 1 < words.Count AndAlso words(i + 1).S = "." : i += 2 : End While
        If i + 1 >= words.Count OrElse words(i + 1).S <> "(" Then Return
        Dim table = words(i).S.ToLowerInvariant, col As String = Nothing
        SyncLock Idents
            If Not Idents.TryGetValue(table, col) Then
                Using cmd As New NpgsqlCommand("SELECT attname FROM pg_attribute WHERE attrelid = to_regclass(@t) AND attnum > 0 AND pg_get_serial_sequence(@t, attname) IS NOT NULL", Cn)
                    cmd.Parameters.AddWithValue("t", table)
                    col = Convert.ToString(cmd.ExecuteScalar())
                End Using
                Idents(table) = col
            End If
        End SyncLock
        If col = "" OrElse Not words.Skip(i + 2).TakeWhile(Function(t) t.S <> ")").Any(Function(t) t.S.ToLowerInvariant = col) Then Return
        Dim q = String.Format("SELECT setval(pg_get_serial_sequence('{0}', '{1}'), max(""{1}"")) FROM ""{0}"" HAVING max(""{1}"") IS NOT NULL", table, col)
        Using cmd As New NpgsqlCommand(q, Cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>How the statement spells each name (an alias after AS first), by lower-case name.</summary>
    Private Shared Function Spellings(toks As List(Of Tok)) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String), afterAs = False
        For Each t In toks.Where(Function(x) x.K <> " "c)
            If t.K = "w"c OrElse t.K = "q"c Then
                Dim k = t.S.ToLowerInvariant
                If afterAs OrElse Not d.ContainsKey(k) Then d(k) = t.S
            End If
            afterAs = t.Iz("AS")
        Next
        Return d
    End Function

    Private Sub SaveNames(declared As List(Of String))
        For Each n In declared
            Names(n.ToLowerInvariant) = n
            Using cmd As New NpgsqlCommand("INSERT INTO tds_names VALUES (@l, @n) ON CONFLICT (lname) DO UPDATE SET name = EXCLUDED.name", Cn)
                cmd.Parameters.AddWithValue("l", n.ToLowerInvariant)
                cmd.Parameters.AddWithValue("n", n)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>CREATE PROCEDURE [dbo].X @a INT, @b DECIMAL(19,2) AS statement: kept in tds_procs
    ''' (parameters one a line as "@name pgtype", body in T-SQL).</summary>
    Private Sub SaveProc(toks As List(Of Tok))
        Dim words = toks.Where(Function(t) t.K <> " "c).ToList
        Dim asAt = words.FindIndex(Function(t) t.Iz("AS"))
        Dim firstP = words.FindIndex(Function(t) t.K = "p"c)
        If firstP < 0 OrElse firstP > asAt Then firstP = asAt
        Dim name = words.Take(firstP).Last(Function(t) t.K = "w"c OrElse t.K = "q"c).S.ToLowerInvariant
        Dim decl As New List(Of String), cur As String = Nothing, d = 0
        For Each t In words.Skip(firstP).Take(asAt - firstP)
            If t.S = "(" Then d += 1
            If t.S = ")" Then d -= 1
            If t.K = "p"c Then
                If cur IsNot Nothing Then decl.Add(cur)
                cur = t.S & " "
            ElseIf cur IsNot Nothing AndAlso Not (d = 0 AndAlso t.S = ",") AndAlso Not (d < 0) Then
                cur &= t.S
            End If
        Next
        If cur IsNot Nothing Then decl.Add(cur)
        decl = decl.Select(Function(x) x.Split(" "c)(0) & " " & Rewriter.PgType(x.Split(" "c)(1).Split("="c)(0))).ToList
        Dim bodyAt = toks.IndexOf(words(asAt)) + 1
        Dim body = String.Concat(toks.Skip(bodyAt).Select(Function(t) t.Src()))
        Using cmd As New NpgsqlCommand("INSERT INTO tds_procs VALUES (@n, @p, @b) ON CONFLICT (name) DO UPDATE SET params = EXCLUDED.params, body = EXCLUDED.body", Cn)
            cmd.Parameters.AddWithValue("n", name)
            cmd.Parameters.AddWithValue("p", String.Join(vbLf, decl))
            cmd.Parameters.AddWithValue("b", body)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>EXEC [@rv =] [dbo].X @a = @p0, @b = @p1, ...</summary>
    Private Function ExecCall(words As List(Of Tok), ps As List(Of Prm)) As Boolean
        Dim i = 1
        If words.Count > 2 AndAlso words(1).K = "p"c AndAlso words(2).S = "=" Then i = 3
        Dim name = ""
        While i < words.Count AndAlso (words(i).K = "w"c OrElse words(i).K = "q"c OrElse words(i).S = ".")
            If words(i).S <> "." Then name = words(i).S
            i += 1
        End While
        Dim args As New List(Of Prm)
        While i < words.Count
            Dim t = words(i + 2)
            ' A value given as a literal, such as @a = 5, is looked up among the request
            ' parameters and so arrives as NULL, whereas SQL Server passes the literal.
            args.Add(New Prm With {.Name = words(i).S, .Value = ps.FirstOrDefault(Function(x) x.Name.Equals(t.S, StringComparison.OrdinalIgnoreCase))?.Value})
            i += 4   ' name, "=", the value and the comma
        End While
        Return RunProc(name, args)
    End Function

    ''' <summary>Runs a kept procedure with the given arguments (by name).</summary>
    Private Function RunProc(name As String, args As List(Of Prm)) As Boolean
        Dim key = name.ToLowerInvariant, decl As String = Nothing, body As String = Nothing
        Using cmd As New NpgsqlCommand("SELECT params, body FROM tds_procs WHERE name = @n", Cn)
            cmd.Parameters.AddWithValue("n", key)
            Using rd = cmd.ExecuteReader()
                If rd.Read Then decl = rd.GetString(0) : body = rd.GetString(1)
            End Using
        End Using
        If body Is Nothing Then Err("Could not find stored procedure '" & name & "'.", 2812) : Return False
        Dim ps As New List(Of Prm)
        For Each d In decl.Split(vbLf(0), StringSplitOptions.RemoveEmptyEntries)
            Dim nm = d.Split(" "c)(0), ty = d.Substring(nm.Length + 1)
            Dim a = args.FirstOrDefault(Function(x) nm.Equals(x.Name, StringComparison.OrdinalIgnoreCase))
            ' A declared parameter that the call leaves out is NULL, and a default written in the
            ' declaration is dropped, where SQL Server applies the default or rejects the call.
            ps.Add(New Prm With {.Name = nm, .Type = NpgType(ty), .Value = ToType(a?.Value, ty)})
        Next
        Return RunText(body, ps)
    End Function

    Private Shared Function NpgType(ty As String) As NpgsqlDbType
        Select Case ty.Split("("c)(0)
            Case "int" : Return NpgsqlDbType.Integer
            Case "bigint" : Return NpgsqlDbType.Bigint
            Case "numeric" : Return NpgsqlDbType.Numeric
            Case "timestamp" : Return NpgsqlDbType.Timestamp
        End Select
        Return NpgsqlDbType.Unknown
    End Function

    Private Shared Function ToType(v As Object, ty As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Select Case ty.Split("("c)(0)
            Case "int" : Return CInt(v)
            Case "bigint" : Return CLng(v)
            Case "numeric" : Return CDec(v)
            Case "timestamp" : Return CDate(v)
        End Select
        Return CStr(v)
    End Function

    ' ---------- result sets ----------

    Private Sub WriteResult(rd As NpgsqlDataReader, spell As Dictionary(Of String, String))
        Dim n = rd.FieldCount, cols As New List(Of Col), rows As New List(Of Object())
        For i = 0 To n - 1
            Dim nm = rd.GetName(i), low = nm.ToLowerInvariant
            If spell.ContainsKey(low) Then nm = spell(low) Else If Names.ContainsKey(low) Then nm = Names(low)
            cols.Add(ColFor(rd.GetDataTypeName(i), If(nm = "?column?", "", nm)))
        Next
        While rd.Read
            Dim v(n - 1) As Object
            rd.GetValues(v)
            rows.Add(v)
        End While
        ' SQL Server sends the declared scale of the expression; here it is read from the values
        ' and capped at 12.
        For i = 0 To n - 1   ' a computed decimal takes the largest scale met
            If cols(i).Scale >= 0 Then Continue For
            cols(i).Scale = 0
            For Each v In rows
                If TypeOf v(i) Is Decimal Then cols(i).Scale = Math.Min(12, Math.Max(cols(i).Scale, CDec(v(i)).Scale))
            Next
        Next
        W.B(&H81) : W.U16(n)
        For Each c In cols
            W.I32(0) : W.U16(1) : W.B(c.Ty)
            Select Case c.Ty
                ' The precision is always 38, whatever the column's own.
                Case &H6C : W.B(17) : W.B(38) : W.B(c.Scale)
                Case &HE7 : W.U16(8000) : W.Bytes(Collation)
                Case Else : W.B(c.Len)
            End Select
            W.BVar(c.Name)
        Next
        For Each v In rows
            W.B(&HD1)
            For i = 0 To n - 1
                Value(cols(i), v(i))
            Next
        Next
        Done(If(InProc, &HFF, &HFD), &H11, &HC1, rows.Count)
    End Sub

    Private Shared Function ColFor(dt As String, name As String) As Col
        Dim c As New Col With {.Name = name, .Ty = &H26}
        dt = dt.ToLowerInvariant
        Select Case True
            Case dt = "integer" : c.Len = 4
            Case dt = "bigint" : c.Len = 8
            Case dt.StartsWith("timestamp") : c.Ty = &H6F : c.Len = 8
            Case dt.StartsWith("numeric")
                c.Ty = &H6C : c.Len = 17
                If dt.Contains(","c) Then c.Scale = CInt(dt.Split(","c)(1).TrimEnd(")"c))
            ' Every other type, boolean included, goes out as nvarchar(8000) text, where SQL
            ' Server sends the column's own type such as bit or varchar.
            Case Else : c.Ty = &HE7 : c.Len = 8000
        End Select
        Return c
    End Function

    Private Sub Value(c As Col, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            If c.Ty = &HE7 Then W.U16(&HFFFF) Else W.B(0)
            Return
        End If
        Select Case c.Ty
            Case &HE7
                Dim s = Encoding.Unicode.GetBytes(If(TypeOf v Is IFormattable, DirectCast(v, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture), v.ToString))
                ' Text longer than 8000 bytes is cut, where SQL Server would send an nvarchar(max)
                ' value whole.
                Dim len = Math.Min(s.Length, 8000)
                W.U16(len) : W.Write(s, 0, len)
            Case &H26
                W.B(c.Len)
                If c.Len = 4 Then W.I32(CInt(v)) Else W.I64(CLng(v))
            Case &H6F
                Dim d = CDate(v)
                Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0))
                W.B(8) : W.I32((d.Date - Day0).Days) : W.I32(CInt(ticks))
            Case &H6C
                Dim m = Decimal.Round(CDec(v), c.Scale)
                W.B(17) : W.B(If(m < 0, 0, 1))
                m = Math.Abs(m)
                For k = 1 To c.Scale : m *= 10D : Next
                Dim bits = Decimal.GetBits(Decimal.Truncate(m))
                W.I32(bits(0)) : W.I32(bits(1)) : W.I32(bits(2)) : W.I32(0)
        End Select
    End Sub
End Class
