' Stand-in for Microsoft SQL Server, the host ERP's database server that FatEl reaches through
' System.Data.SqlClient. It listens on 127.0.0.1 and speaks the part of TDS 7.4 that the client in
' Mono 6.8 uses: PRELOGIN (encryption not supported), LOGIN7 with any credentials, SQL batches,
' RPC sp_executesql with typed parameters, transaction-manager requests and attention. The
' statements run on an in-memory SQLite database (Database.vb) made at start from db/*.sql and
' SampleData.sql; every database named at login reaches the same data.
' Usage: SqlServer [port]   (default 14330)
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    Public Db As New Database()

    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 14330)
        Try
            For Each f In IO.Directory.GetFiles(IO.Path.Combine(AppContext.BaseDirectory, "db"), "*.sql").OrderBy(Function(x) x)
                Db.Load(f)
            Next
            Db.Load(IO.Path.Combine(AppContext.BaseDirectory, "SampleData.sql"))
        Catch ex As SqlError
            Console.Error.WriteLine("Loading the database failed: " & ex.Message)
            Environment.Exit(1)
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim s As New Session(listener.AcceptTcpClient())
            Dim t As New Thread(AddressOf s.Serve) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module

''' <summary>One client connection.</summary>
Public Class Session
    Private Client As TcpClient, S As NetworkStream
    Private PacketSize As Integer = 4096, Spid As Integer, InTran As Boolean, TranId As Long
    Private Shared Counter As Integer, TranCounter As Long
    Private Const LockWait As Integer = 25000

    Public Sub New(c As TcpClient)
        Client = c : S = c.GetStream()
        Spid = 50 + Interlocked.Increment(Counter)
    End Sub

    Public Sub Serve()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                ' RESETCONNECTION: a pooled connection taken again starts with no transaction.
                If (status And 8) <> 0 AndAlso InTran Then EndTran("ROLLBACK")
                Dim o As New TdsOut
                Try
                    Select Case type
                        ' PRELOGIN: VERSION, ENCRYPTION 2 (not supported), INSTOPT, MARS, then their values
                        Case &H12 : o.Bytes(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                        Case &H10 : Login(msg, o)
                        Case 1 : Execute(Encoding.Unicode.GetString(msg, Headers(msg), msg.Length - Headers(msg)), Nothing, o, False)
                        Case 3 : Rpc(msg, o)
                        Case 14 : Transaction(msg, o)
                        ' Attention is acknowledged at once and cancels nothing, because each
                        ' request is fully answered before the next message is read; SQL Server
                        ' itself stops the batch that is still running.
                        Case 6 : o.Done(&HFD, &H20, 0, 0)
                        Case Else : Throw New SqlError(4002, "The incoming tabular data stream (TDS) protocol stream is incorrect.")
                    End Select
                Catch ex As Exception
                    o = New TdsOut
                    o.Err(If(TryCast(ex, SqlError), New SqlError(50000, ex.Message)))
                    o.Done(&HFD, 2, 0, 0)
                End Try
                Send(o.ToArray())
            Loop
        Catch ex As Exception
            ' the client has gone
        Finally
            If InTran Then EndTran("ROLLBACK")
            Client.Close()
        End Try
    End Sub

    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim data As New IO.MemoryStream, h(7) As Byte, first = True
        Do
            If Not Fill(h, 8) Then Return Nothing
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not Fill(body, body.Length) Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            data.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return data.ToArray()
        Loop
    End Function

    Private Function Fill(b As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim r = S.Read(b, got, n - got)
            If r <= 0 Then Return False
            got += r
        End While
        Return True
    End Function

    ''' <summary>Sends a reply in packets of the negotiated size.</summary>
    Private Sub Send(data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos), last = pos + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = 4 : p(1) = If(last, 1, 0) : p(2) = (n + 8) >> 8 : p(3) = (n + 8) And 255
            p(4) = Spid >> 8 : p(5) = Spid And 255 : p(6) = id And 255
            Array.Copy(data, pos, p, 8, n)
            S.Write(p, 0, p.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>Length of the ALL_HEADERS block that starts batches, RPCs and transaction requests.</summary>
    Private Shared Function Headers(m As Byte()) As Integer
        Dim n = If(m.Length >= 4, BitConverter.ToInt32(m, 0), 0)
        Return If(n >= 4 AndAlso n <= m.Length, n, 0)
    End Function

    ''' <summary>
    ''' Credentials in the LOGIN7 record are never checked, so any user name and password log in;
    ''' SQL Server verifies them and refuses a bad login with error 18456.
    ''' </summary>
    Private Sub Login(m As Byte(), o As TdsOut)
        Dim size = BitConverter.ToInt32(m, 8)
        PacketSize = If(size < 512 OrElse size > 32767, 4096, size)
        Dim name = Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, 68), BitConverter.ToUInt16(m, 70) * 2)
        o.Env(1, TdsOut.BVar(If(name = "", "master", name)), TdsOut.BVar("master"))
        o.Env(7, TdsOut.BBytes(TdsOut.Collation), New Byte() {0})
        Dim a As New TdsOut
        a.U8(1) : a.Bytes(New Byte() {&H74, 0, 0, 4}) : a.Bytes(TdsOut.BVar("Microsoft SQL Server")) : a.Bytes(New Byte() {15, 0, 7, &HD0})
        o.U8(&HAD) : o.U16(a.ToArray().Length) : o.Bytes(a.ToArray())
        o.Env(4, TdsOut.BVar(PacketSize.ToString()), TdsOut.BVar(PacketSize.ToString()))
        o.Done(&HFD, 0, 0, 0)
    End Sub

    ''' <summary>RPC: only sp_executesql, by id 10 or by name.</summary>
    Private Sub Rpc(m As Byte(), o As TdsOut)
        Dim r As New TdsIn(m, Headers(m)), n = r.U16()
        If If(n = &HFFFF, r.U16() <> 10, Not r.Str(n).Equals("sp_executesql", StringComparison.OrdinalIgnoreCase)) Then
            Throw New SqlError(2812, "Could not find stored procedure.")
        End If
        r.U16()
        Dim values As New List(Of Object), params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        While r.Pos < m.Length
            Dim name = r.Str(r.U8())
            ' The parameter's status byte is read and dropped, so OUTPUT parameters are never sent
            ' back, whereas SQL Server returns their values in RETURNVALUE tokens.
            r.U8()
            Dim v = r.Value()
            ' Parameters are kept by name without comparing them to the declaration string in the
            ' second value, which SQL Server checks when it runs sp_executesql.
            If values.Count >= 2 Then params(name) = v
            values.Add(v)
        End While
        Execute(CStr(values(0)), params, o, True)
    End Sub

    Private Sub Execute(sql As String, params As Dictionary(Of String, Object), o As TdsOut, rpc As Boolean)
        Dim results As New List(Of Result), fail As SqlError = Nothing
        If Not InTran AndAlso Not Db.Enter(LockWait) Then
            fail = New SqlError(1222, "Lock request time out period exceeded.")
        Else
            Try
                Db.Run(sql, params, results)
            Catch ex As SqlError
                fail = ex
            Catch ex As Exception
                fail = New SqlError(50000, ex.Message)
            Finally
                If Not InTran Then Db.Leave()
            End Try
        End If
        Dim st = If(InTran, 4, 0)
        For Each r In results
            If r.Cols.Count > 0 Then
                o.Meta(r.Cols)
                For Each row In r.Rows
                    o.Row(r.Cols, row)
                Next
            End If
            Dim more = fail IsNot Nothing OrElse rpc OrElse r IsNot results(results.Count - 1)
            o.Done(If(rpc, &HFF, &HFD), st Or &H10 Or If(more, 1, 0), If(r.Verb = "SELECT", &HC1, If(r.Verb = "INSERT", &HC3, If(r.Verb = "UPDATE", &HC5, If(r.Verb = "DELETE", &HC4, 0)))), r.Affected)
        Next
        If fail IsNot Nothing Then
            o.Err(fail)
            o.Done(If(rpc, &HFE, &HFD), st Or 2, 0, 0)
        ElseIf rpc Then
            o.U8(&H79) : o.U32(0)
            o.Done(&HFE, st, 0, 0)
        ElseIf results.Count = 0 Then
            o.Done(&HFD, st, 0, 0)
        End If
    End Sub

    ''' <summary>Transaction manager: 5 begin, 7 commit, 8 rollback, answered with ENVCHANGE 8, 9, 10.</summary>
    Private Sub Transaction(m As Byte(), o As TdsOut)
        Dim kind = BitConverter.ToUInt16(m, Headers(m))
        If kind = 5 Then
            If InTran Then Throw New SqlError(8525, "A transaction is already open on this connection.")
            If Not Db.Enter(LockWait) Then Throw New SqlError(1222, "Lock request time out period exceeded.")
            Try
                Db.Command("BEGIN")
            Catch
                Db.Leave()
                Throw
            End Try
            InTran = True : TranId = Interlocked.Increment(TranCounter)
            o.Env(8, TdsOut.BBytes(BitConverter.GetBytes(TranId)), New Byte() {0})
        ElseIf kind = 7 OrElse kind = 8 Then
            If Not InTran Then Throw New SqlError(If(kind = 7, 3902, 3903), "The " & If(kind = 7, "COMMIT", "ROLLBACK") & " TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            EndTran(If(kind = 7, "COMMIT", "ROLLBACK"))
            o.Env(If(kind = 7, 9, 10), New Byte() {0}, TdsOut.BBytes(BitConverter.GetBytes(TranId)))
        Else
            Throw New SqlError(4002, "Transaction manager request " & kind & " is not supported.")
        End If
        o.Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub EndTran(command As String)
        Try
            Db.Command(command)
        Catch
        End Try
        InTran = False
        Db.Leave()
    End Sub
End Class

''' <summary>Builds the tokens of a reply.</summary>
Public Class TdsOut
    Private Buf As New IO.MemoryStream
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Public Sub U8(v As Integer)
        Buf.WriteByte(CByte(v And 255))
    End Sub

    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub

    Public Sub U32(v As Long)
        Bytes(BitConverter.GetBytes(CUInt(v And &HFFFFFFFFL)))
    End Sub

    Public Sub Bytes(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub

    Public Function ToArray() As Byte()
        Return Buf.ToArray()
    End Function

    Public Shared Function BVar(s As String) As Byte()
        Return BBytes(Encoding.Unicode.GetBytes(s), s.Length)
    End Function

    Public Shared Function BBytes(b As Byte(), Optional count As Integer = -1) As Byte()
        Dim r(b.Length) As Byte
        r(0) = If(count < 0, b.Length, count)
        b.CopyTo(r, 1)
        Return r
    End Function

    Public Sub Env(type As Integer, newValue As Byte(), oldValue As Byte())
        U8(&HE3) : U16(1 + newValue.Length + oldValue.Length) : U8(type) : Bytes(newValue) : Bytes(oldValue)
    End Sub

    Public Sub Done(token As Integer, status As Integer, command As Integer, count As Long)
        U8(token) : U16(status) : U16(command) : Bytes(BitConverter.GetBytes(count))
    End Sub

    Public Sub Err(e As SqlError)
        Dim msg = Encoding.Unicode.GetBytes(e.Message), server = BVar("FATELSQL")
        U8(&HAA) : U16(4 + 1 + 1 + 2 + msg.Length + server.Length + 1 + 4)
        U32(e.Number) : U8(e.State) : U8(e.Cls) : U16(e.Message.Length) : Bytes(msg) : Bytes(server) : U8(0) : U32(1)
    End Sub

    Private Shared Function DecLen(p As Integer) As Integer
        Return If(p <= 9, 5, If(p <= 19, 9, If(p <= 28, 13, 17)))
    End Function

    Public Sub Meta(cols As List(Of Col))
        U8(&H81) : U16(cols.Count)
        For Each c In cols
            ' flags: nullable, updatable (unknown, as SQL Server sends) for table columns, identity
            U32(0) : U16(If(c.Nullable, 1, 0) Or If(c.Identity, &H10, 0) Or If(c.Identity OrElse c.Computed, 0, 8))
            ' NOT NULL columns of fixed size go as INT4, INT8, BIT, FLT8, DATETIME; nullable ones as INTN, BITN, FLTN, DATETIMN
            Select Case c.Type
                Case "int", "bigint" : Fixed(c, If(c.Type = "int", &H38, &H7F), &H26, If(c.Type = "int", 4, 8))
                Case "bit" : Fixed(c, &H32, &H68, 1)
                Case "float" : Fixed(c, &H3E, &H6D, 8)
                Case "datetime" : Fixed(c, &H3D, &H6F, 8)
                Case "decimal" : U8(&H6A) : U8(DecLen(c.Prec)) : U8(c.Prec) : U8(c.Scale)
                Case "nvarchar", "nchar" : U8(If(c.Type = "nchar", &HEF, &HE7)) : U16(If(c.Size < 0, &HFFFF, c.Size * 2)) : Bytes(Collation)
                Case Else : U8(&HA5) : U16(If(c.Size < 0, &HFFFF, c.Size))
            End Select
            Bytes(BVar(c.Name))
        Next
    End Sub

    Private Sub Fixed(c As Col, fixedType As Integer, nullableType As Integer, size As Integer)
        If c.Nullable Then
            U8(nullableType) : U8(size)
        Else
            U8(fixedType)
        End If
    End Sub

    Public Sub Row(cols As List(Of Col), values As Object())
        U8(&HD1)
        For i = 0 To cols.Count - 1
            Dim c = cols(i), v = values(i)
            Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
            Select Case c.Type
                Case "nvarchar", "nchar"
                    Dim s = If(isNull, Nothing, Convert.ToString(v, Inv))
                    If s IsNot Nothing AndAlso c.Type = "nchar" Then s = s.PadRight(c.Size)
                    Var(c.Size < 0, If(s Is Nothing, Nothing, Encoding.Unicode.GetBytes(s)))
                Case "varbinary"
                    Var(c.Size < 0, If(isNull, Nothing, If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(Convert.ToString(v, Inv)))))
                Case Else
                    If isNull Then
                        U8(0)
                        Continue For
                    End If
                    If c.Nullable AndAlso c.Type <> "decimal" Then U8(If(c.Type = "int", 4, If(c.Type = "bit", 1, 8)))
                    Select Case c.Type
                        Case "int" : Bytes(BitConverter.GetBytes(Convert.ToInt32(v, Inv)))
                        Case "bigint" : Bytes(BitConverter.GetBytes(Convert.ToInt64(v, Inv)))
                        Case "float" : Bytes(BitConverter.GetBytes(Convert.ToDouble(v, Inv)))
                        Case "bit"
                            Dim s = Convert.ToString(v, Inv).Trim()
                            U8(If(s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse (Double.TryParse(s, Globalization.NumberStyles.Float, Inv, Nothing) AndAlso CDbl(s) <> 0), 1, 0))
                        Case "datetime"
                            Dim d = DateTime.Parse(Convert.ToString(v, Inv), Inv)
                            U32((d.Date - New DateTime(1900, 1, 1)).Days) : U32(CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                        Case "decimal"
                            Dim d = Convert.ToDecimal(v, Inv), n = DecLen(c.Prec), buf(n - 2) As Byte
                            Dim mag = New Numerics.BigInteger(Math.Round(Math.Abs(d) * CDec(10 ^ c.Scale), MidpointRounding.AwayFromZero)).ToByteArray()
                            Array.Copy(mag, buf, Math.Min(mag.Length, n - 1))
                            U8(n) : U8(If(d < 0, 0, 1)) : Bytes(buf)
                    End Select
            End Select
        Next
    End Sub

    ''' <summary>A variable-length value: 2-byte length, or PLP chunks for (max) types.</summary>
    Private Sub Var(plp As Boolean, b As Byte())
        If Not plp Then
            U16(If(b Is Nothing, &HFFFF, b.Length))
        ElseIf b Is Nothing Then
            Bytes(BitConverter.GetBytes(-1L))
        Else
            Bytes(BitConverter.GetBytes(CLng(b.Length)))
            If b.Length > 0 Then U32(b.Length)
        End If
        If b IsNot Nothing Then Bytes(b)
        If plp AndAlso b IsNot Nothing Then U32(0)
    End Sub
End Class

''' <summary>Reads a request.</summary>
Public Class TdsIn
    Public M As Byte(), Pos As Integer

    Public Sub New(m As Byte(), pos As Integer)
        Me.M = m : Me.Pos = pos
    End Sub

    Public Function U8() As Integer
        Pos += 1
        Return M(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(M, Pos - 2)
    End Function

    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(M, Pos, b, 0, n)
        Pos += n
        Return b
    End Function

    Public Function Str(n As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(n * 2))
    End Function

    ''' <summary>A parameter's TYPE_INFO and value: INTN, BITN, FLTN, NVARCHAR/NCHAR, NTEXT and
    ''' VARBINARY/BINARY, (max) ones in PLP chunks.</summary>
    Public Function Value() As Object
        Dim type = U8()
        Select Case type
            Case &H26, &H68, &H6D
                U8()
                Dim n = U8()
                If n = 0 Then Return Nothing
                Dim b = Bytes(n)
                If type = &H6D Then Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                Return If(n = 1, CLng(b(0)), If(n = 2, CLng(BitConverter.ToInt16(b, 0)), If(n = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
            Case &HE7, &HEF, &HA5, &HAD
                Dim max = U16(), text = type = &HE7 OrElse type = &HEF, b As Byte()
                If text Then Bytes(5)
                If max <> &HFFFF Then
                    Dim n = U16()
                    b = If(n = &HFFFF, Nothing, Bytes(n))
                ElseIf BitConverter.ToInt64(M, Pos) = -1 Then
                    Pos += 8 : b = Nothing
                Else
                    Pos += 8
                    Dim ms As New IO.MemoryStream
                    Do
                        Dim n = BitConverter.ToInt32(Bytes(4), 0)
                        If n = 0 Then Exit Do
                        ms.Write(Bytes(n), 0, n)
                    Loop
                    b = ms.ToArray()
                End If
                If b Is Nothing Then Return Nothing
                Return If(text, CObj(Encoding.Unicode.GetString(b)), b)
            Case &H63
                ' NTEXT: how the client sends a statement of more than 4000 characters
                Bytes(4) : Bytes(5)
                Dim n = BitConverter.ToInt32(Bytes(4), 0)
                Return If(n < 0, Nothing, Encoding.Unicode.GetString(Bytes(n)))
            Case Else
                ' Parameters of other types, such as decimal or datetime, are refused here,
                ' although SQL Server accepts them in an RPC.
                Throw New SqlError(8016, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter type 0x" & type.ToString("X2") & " is not supported.")
        End Select
    End Function
End Class
