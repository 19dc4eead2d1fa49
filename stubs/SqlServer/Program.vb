' Stand-in for Microsoft SQL Server: a TDS 7.4 listener on the loopback that serves what Mono's
' System.Data.SqlClient (and LINQ to SQL over it) sends, running each statement on PostgreSQL through
' Npgsql. Port: --port N or SQLSERVER_PORT (default 14330); PostgreSQL: --pg "connection string" or
' SQLSERVER_PG. "--load file.sql" runs a T-SQL script (batches cut at GO lines) the same way and exits.

Module Program
    Public PgConnString As String

    Function Main(args As String()) As Integer
        Dim port = CInt(If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "14330"))
        PgConnString = If(Environment.GetEnvironmentVariable("SQLSERVER_PG"), "Host=127.0.0.1;Port=5432;Database=detail;Username=sa;Password=sa")
        Dim loads As New List(Of String), i = 0
        While i < args.Length - 1
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--pg" : PgConnString = args(i + 1)
                Case "--load" : loads.Add(args(i + 1))
            End Select
            i += 2
        End While
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)   ' varchar parameters come in code page 1252
        PgConnString &= ";Search Path=public,pg_catalog;Include Error Detail=true"
        If loads.Count > 0 Then Return If(loads.Select(AddressOf LoadFile).ToList.All(Function(ok) ok), 0, 1)
        Setup()
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Do
            Dim c = l.AcceptTcpClient()
            c.NoDelay = True
            Dim th As New Thread(Sub() Serve(c)) With {.IsBackground = True}
            th.Start()
        Loop
    End Function

    ''' <summary>What the rewriting leaves to the database: the kept procedures and name spellings, SQL
    ''' Server's int results of COUNT(*) and SUM(int), and "+" between strings.</summary>
    Sub Setup()
        Using cn As New NpgsqlConnection(PgConnString)
            cn.Open()
            Using cmd As New NpgsqlCommand("
CREATE TABLE IF NOT EXISTS tds_procs (name text PRIMARY KEY, params text NOT NULL, body text NOT NULL);
CREATE TABLE IF NOT EXISTS tds_names (lname text PRIMARY KEY, name text NOT NULL);
CREATE OR REPLACE AGGREGATE public.sum(int4) (SFUNC = int4pl, STYPE = int4);
CREATE OR REPLACE AGGREGATE public.count(*) (SFUNC = int4inc, STYPE = int4, INITCOND = '0');
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
    CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
  END IF;
END $$;", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Function LoadFile(path As String) As Boolean
        Setup()
        Dim ok = True
        Using s As New Session()
            s.Open()
            For Each batch In Regex.Split(File.ReadAllText(path), "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If s.RunText(batch, New List(Of Prm)) Then Continue For
                Console.Error.WriteLine(path & ": " & String.Join("; ", s.Errors) & vbLf & "  in: " & batch.Trim.Split(vbLf(0))(0))
                s.Errors.Clear() : ok = False
            Next
        End Using
        Console.WriteLine(path & If(ok, ": loaded", ": errors"))
        Return ok
    End Function

    Sub Serve(c As TcpClient)
        Using s As New Session()
            Dim io As New Wire With {.S = c.GetStream()}
            Try
                Do
                    Dim ty As Byte
                    Dim msg = io.Read(ty)
                    If msg Is Nothing Then Exit Do
                    s.W = New Buf
                    Try
                        Select Case ty
                            Case &H12 : s.Prelogin()
                            Case &H10 : s.Login(New Rd With {.D = msg})
                            Case 1 : s.Batch(New Rd With {.D = msg})
                            Case 3 : s.Rpc(New Rd With {.D = msg})
                            ' An attention is answered at once with an attention DONE and nothing
                            ' is cancelled, since every request has already been answered in full
                            ' before the next one is read; SQL Server would stop the running
                            ' request.
                            Case 6 : s.Done(&HFD, &H20, 0, 0)
                        End Select
                    Catch ex As Exception When Not TypeOf ex Is IOException
                        s.W = New Buf : s.Fail(ex.Message)
                    End Try
                    io.Send(s.W.ToArray)
                Loop
            Catch ex As Exception
                Console.WriteLine("connection ended: " & ex.Message)
            End Try
        End Using
    End Sub
End Module

''' <summary>TDS packets: a request is read whole; the reply goes out in 4 KB packets of type 4.</summary>
Public Class Wire
    Public S As Stream
    Private id As Integer

    Public Function Read(ByRef ty As Byte) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte, first = True
        Do
            If Not Fill(h) Then Return Nothing
            If first Then ty = h(0) : first = False
            Dim body((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
            If Not Fill(body) Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray
        Loop
    End Function

    Private Function Fill(b As Byte()) As Boolean
        Dim n = 0
        While n < b.Length
            Dim k = S.Read(b, n, b.Length - n)
            If k <= 0 Then Return False
            n += k
        End While
        Return True
    End Function

    Public Sub Send(data As Byte())
        Dim off = 0
        Do
            Dim n = Math.Min(4088, data.Length - off), last = off + n >= data.Length
            ' Bytes 4 and 5, the server process id in SQL Server's packets, stay zero here, and
            ' replies always go in 4096-byte packets although the login announces a packet size of
            ' 8000.
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(id And 255), 0}
            id += 1
            S.Write(h, 0, 8)
            S.Write(data, off, n)
            off += n
        Loop Until off >= data.Length
        S.Flush()
    End Sub
End Class

''' <summary>Little-endian token writer.</summary>
Public Class Buf
    Inherits MemoryStream
    Public Sub B(v As Integer)
        WriteByte(CByte(v And 255))
    End Sub
    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Public Sub Bytes(a As Byte())
        Write(a, 0, a.Length)
    End Sub
    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub BVar(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub USVar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>A token with a 2-byte length before its body.</summary>
    Public Sub Token(tok As Integer, body As Buf)
        B(tok) : U16(CInt(body.Length)) : Bytes(body.ToArray)
    End Sub
End Class

''' <summary>Little-endian request reader.</summary>
Public Class Rd
    Public D As Byte(), Pos As Integer
    Public Function B() As Integer
        Pos += 1 : Return D(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return D(Pos - 2) Or (CInt(D(Pos - 1)) << 8)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(D, Pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(D, Pos, r, 0, n) : Pos += n
        Return r
    End Function
    Public Function Uc(chars As Integer) As String
        Return Encoding.Unicode.GetString(Take(2 * chars))
    End Function
    Public Function BVar() As String
        Return Uc(B())
    End Function
    ''' <summary>Skips ALL_HEADERS, whose first DWORD is its whole length.</summary>
    Public Sub SkipHeaders()
        Pos = BitConverter.ToInt32(D, 0)
    End Sub
End Class
