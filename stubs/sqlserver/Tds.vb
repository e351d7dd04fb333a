' Stand-in for the practice server's SQL Server named instance APOLLOMED, for running Evmeria Patch on this machine: TDS on TCP.

' Builds a server reply out of TDS tokens (little-endian); Send cuts it into packets.
Public Class TokWriter
    Public ReadOnly B As New MemoryStream
    Public ReadOnly W As New BinaryWriter(B)
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H0} ' Latin1_General_CI_AS

    Sub Chars(s As String)
        W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub BVar(s As String)
        W.Write(CByte(s.Length)) : Chars(s)
    End Sub

    Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        W.Write(CByte(token)) : W.Write(CUShort(status)) : W.Write(CUShort(curCmd)) : W.Write(count)
    End Sub

    Sub EnvStr(type As Integer, newV As String, oldV As String)
        W.Write(CByte(&HE3)) : W.Write(CUShort(3 + 2 * (newV.Length + oldV.Length)))
        W.Write(CByte(type)) : BVar(newV) : BVar(oldV)
    End Sub

    Sub EnvCollation()
        W.Write(CByte(&HE3)) : W.Write(CUShort(8)) : W.Write(CByte(7)) : W.Write(CByte(5)) : W.Write(Collation) : W.Write(CByte(0))
    End Sub

    Sub LoginAck()
        Const prog = "Microsoft SQL Server"
        W.Write(CByte(&HAD)) : W.Write(CUShort(10 + 2 * prog.Length)) : W.Write(CByte(1))
        W.Write(New Byte() {&H74, 0, 0, 4}) : BVar(prog) : W.Write(New Byte() {10, 50, 6, 64}) ' TDS 7.4, server 10.50.1600
    End Sub

    Sub Err(number As Integer, cls As Integer, msg As String, line As Integer)
        Dim server = Program.ServerName
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 4))
        W.Write(number) : W.Write(CByte(1)) : W.Write(CByte(cls))
        W.Write(CUShort(msg.Length)) : Chars(msg) : BVar(server) : BVar("") : W.Write(Math.Max(line, 1))
    End Sub

    ' Integer columns as INTN, bit as BITN, the rest NVARCHAR(4000), or NVARCHAR(MAX) when a value is longer.
    Sub ResultSet(r As Result)
        Dim isMax = r.Cols.Select(Function(c, k) c.Kind = "text" AndAlso r.Rows.Any(Function(row) row(k) IsNot Nothing AndAlso CStr(row(k)).Length > 4000)).ToArray()
        W.Write(CByte(&H81)) : W.Write(CUShort(r.Cols.Count))
        For k = 0 To r.Cols.Count - 1
            Dim c = r.Cols(k)
            W.Write(0) : W.Write(CUShort(1))
            Select Case c.Kind
                Case "int", "bigint" : W.Write(CByte(&H26)) : W.Write(CByte(If(c.Kind = "int", 4, 8)))
                Case "bit" : W.Write(CByte(&H68)) : W.Write(CByte(1))
                ' Columns other than int, bigint and bit are all sent as NVARCHAR with one fixed
                ' collation, so dates, decimals and varchar reach the client as Unicode strings,
                ' unlike SQL Server, which sends each column's own type and collation.
                Case Else : W.Write(CByte(&HE7)) : W.Write(CUShort(If(isMax(k), &HFFFF, 8000))) : W.Write(Collation)
            End Select
            BVar(c.Name)
        Next
        For Each row In r.Rows
            W.Write(CByte(&HD1))
            For k = 0 To r.Cols.Count - 1
                Dim v = row(k), kind = r.Cols(k).Kind
                If kind = "text" Then
                    Dim b = If(v Is Nothing, Nothing, Encoding.Unicode.GetBytes(CStr(v)))
                    If Not isMax(k) Then
                        W.Write(CUShort(If(b Is Nothing, &HFFFF, b.Length)))
                        If b IsNot Nothing Then W.Write(b)
                    ElseIf b Is Nothing Then
                        W.Write(ULong.MaxValue)
                    Else
                        W.Write(CULng(b.Length))
                        If b.Length > 0 Then W.Write(b.Length) : W.Write(b)
                        W.Write(0)
                    End If
                ElseIf v Is Nothing Then
                    W.Write(CByte(0))
                ElseIf kind = "int" Then
                    W.Write(CByte(4)) : W.Write(CInt(v))
                ElseIf kind = "bigint" Then
                    W.Write(CByte(8)) : W.Write(CLng(v))
                Else
                    W.Write(CByte(1)) : W.Write(CByte(v))
                End If
            Next
        Next
    End Sub
End Class

' One client connection, on its own thread.
Public Class TdsConn
    Shared nextSpid As Integer = 50
    ReadOnly cl As TcpClient, spid As Integer, S As New Session
    Dim ns As NetworkStream, pktSize As Integer = 4096

    Public Sub New(c As TcpClient)
        cl = c : spid = Interlocked.Increment(nextSpid)
    End Sub

    Public Sub Run()
        Try
            ns = cl.GetStream()
            Do
                Dim type As Integer, status As Integer
                Dim m = ReadMessage(type, status)
                If m Is Nothing Then Exit Do
                If (status And &H18) <> 0 AndAlso (type = 1 OrElse type = 3) Then ' RESETCONNECTION (pooled reuse): as a new login would be
                    Dim gone As Boolean
                    SyncLock Engine.Lock
                        gone = Not Engine.Dbs.ContainsKey(S.LoginDb)
                        S.Db = If(gone, "master", S.LoginDb)
                    End SyncLock
                    If gone Then
                        Respond(Sub(res) Throw New SqlErr(4060, "Cannot open database """ & S.LoginDb & """ requested by the login. The login failed.") With {.Cls = 11}, type = 3)
                        Continue Do
                    End If
                End If
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(m) Then Exit Do
                    Case &H1 : Respond(Sub(res) Engine.RunBatch(Batch(m), S, Nothing, res, ""), False)
                    Case &H3 : Respond(Sub(res) Rpc(m, res), True)
                    Case &H6
                        Dim w As New TokWriter
                        w.Done(&HFD, &H20, 0, 0) : Send(w)
                    ' Any other packet type, such as a transaction manager request (type 14), ends
                    ' the connection here, whereas SQL Server answers it.
                    Case Else : Exit Do
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("connection " & spid & ": " & ex.ToString())
        Finally
            SyncLock Engine.Lock
                Engine.Sessions.Remove(S)
            End SyncLock
            cl.Close()
        End Try
    End Sub

    Function ReadFully(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = ns.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    ' Reads packets up to the one with the end-of-message bit; Nothing when the client has gone.
    Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte, first = True
        Do
            If Not ReadFully(h, 8) Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim len = (CInt(h(2)) << 8) Or h(3)
            Dim body(len - 9) As Byte
            If Not ReadFully(body, len - 8) Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Sub Send(w As TokWriter, Optional type As Byte = 4)
        Dim data = w.B.ToArray(), off = 0, id = 1
        Do
            Dim n = Math.Min(pktSize - 8, data.Length - off)
            Dim last = off + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = type : p(1) = If(last, 1, 0) : p(2) = (n + 8) >> 8 : p(3) = (n + 8) And &HFF
            p(4) = spid >> 8 : p(5) = spid And &HFF : p(6) = id And &HFF
            Array.Copy(data, off, p, 8, n)
            ns.Write(p, 0, p.Length)
            off += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    ' Options VERSION, ENCRYPTION = NOT_SUP (no TLS at all), INSTOPT = 0 (instance matches), MARS = off.
    Sub PreLogin()
        ' The client's PRELOGIN options are never read, so this same reply goes out whatever
        ' encryption the client asks for, while SQL Server negotiates from them.
        Dim w As New TokWriter
        w.W.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                              10, 50, 6, 64, 0, 0, 2, 0, 0})
        Send(w)
    End Sub

    Shared Function Login7Str(m As Byte(), off As Integer) As String
        Return Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, off), 2 * BitConverter.ToUInt16(m, off + 2))
    End Function

    Function Login(m As Byte()) As Boolean
        ' The LOGIN7 password is never read: any user logs in as long as the database exists,
        ' unlike SQL Server, which authenticates the login.
        Dim user = Login7Str(m, 40), dbName = Login7Str(m, 68), size = BitConverter.ToInt32(m, 8)
        If dbName = "" Then dbName = "master"
        If size < 512 OrElse size > 32767 Then size = 4096
        Dim db As Db = Nothing, w As New TokWriter
        SyncLock Engine.Lock
            If Engine.Dbs.TryGetValue(dbName, db) Then
                S.Db = db.Name : S.LoginDb = db.Name : Engine.Sessions.Add(S)
            End If
        End SyncLock
        Console.WriteLine("login " & user & ", database " & dbName & If(db Is Nothing, ": no such database, login failed", ""))
        Console.Out.Flush()
        If db Is Nothing Then
            w.Err(4060, 11, "Cannot open database """ & dbName & """ requested by the login. The login failed.", 1)
            w.Err(18456, 14, "Login failed for user '" & user & "'.", 1)
            w.Done(&HFD, 2, 0, 0)
            Send(w)
            Return False
        End If
        w.LoginAck()
        w.EnvStr(1, db.Name, "master")
        w.EnvCollation()
        w.EnvStr(4, size.ToString(), "4096")
        w.Done(&HFD, 0, 0, 0)
        Send(w)
        pktSize = size
        Return True
    End Function

    Shared Function Batch(m As Byte()) As String
        Dim skip = BitConverter.ToInt32(m, 0) ' ALL_HEADERS
        Return Encoding.Unicode.GetString(m, skip, m.Length - skip)
    End Function

    ' Runs the request, then answers with its result sets, DONE tokens and, where it failed, ERROR + DONE with the error bit.
    Sub Respond(run As Action(Of List(Of Result)), isRpc As Boolean)
        Dim res As New List(Of Result), err As SqlErr = Nothing, w As New TokWriter
        Try
            run(res)
        Catch e As SqlErr
            err = e
            Console.WriteLine("  error " & e.Number & ": " & e.Message)
            Console.Out.Flush()
        End Try
        For k = 0 To res.Count - 1
            Dim r = res(k)
            If r.NewDb IsNot Nothing Then w.EnvStr(1, r.NewDb, r.OldDb)
            If r.Cols IsNot Nothing Then w.ResultSet(r)
            Dim final = k = res.Count - 1 AndAlso err Is Nothing AndAlso Not isRpc
            w.Done(If(isRpc, &HFF, &HFD), If(final, 0, 1) Or If(r.Count >= 0, &H10, 0), r.CurCmd, Math.Max(r.Count, 0))
        Next
        If err IsNot Nothing Then w.Err(err.Number, err.Cls, err.Message, err.Line)
        If isRpc Then
            If err Is Nothing Then w.W.Write(CByte(&H79)) : w.W.Write(0) ' RETURNSTATUS 0
            w.Done(&HFE, If(err Is Nothing, 0, 2), 0, 0)
        ElseIf err IsNot Nothing OrElse res.Count = 0 Then
            w.Done(&HFD, If(err Is Nothing, 0, 2), 0, 0)
        End If
        Send(w)
    End Sub

    ' An RPC request: sp_executesql (proc id 10 or by name) with the statement, the declarations and the parameters.
    Sub Rpc(m As Byte(), res As List(Of Result))
        Dim p = BitConverter.ToInt32(m, 0), proc As String
        Dim nameLen = BitConverter.ToUInt16(m, p) : p += 2
        If nameLen = &HFFFF Then
            Dim id = BitConverter.ToUInt16(m, p) : p += 2
            proc = If(id = 10, "sp_executesql", "proc id " & id)
        Else
            proc = Encoding.Unicode.GetString(m, p, 2 * nameLen) : p += 2 * nameLen
        End If
        p += 2 ' option flags
        Dim names As New List(Of String), vals As New List(Of Object)
        While p < m.Length
            Dim nl As Integer = m(p)
            names.Add(Encoding.Unicode.GetString(m, p + 1, 2 * nl))
            p += 1 + 2 * nl + 1 ' name, status flags
            vals.Add(ReadValue(m, p))
        End While
        ' Only sp_executesql runs; every other procedure, sp_prepare included, fails with error
        ' 2812 here, though SQL Server would run it.
        If Not proc.Split("."c).Last().Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Console.WriteLine("[" & S.Db & "] RPC " & proc) : Console.Out.Flush()
            Throw New SqlErr(2812, "Could not find stored procedure '" & proc & "'.")
        End If
        Dim prm As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), shown As New List(Of String)
        For k = 2 To vals.Count - 1
            prm(names(k)) = vals(k)
            shown.Add(names(k) & "=" & If(vals(k) Is Nothing, "NULL", If(TypeOf vals(k) Is String, Quoted(CStr(vals(k))), CStr(vals(k)))))
        Next
        If vals.Count = 0 OrElse Not TypeOf vals(0) Is String Then Throw New SqlErr(8144, "Procedure or function sp_executesql has too many arguments specified.")
        Engine.RunBatch(CStr(vals(0)), S, prm, res, "   -- sp_executesql " & String.Join(", ", shown))
    End Sub

    Shared Function Quoted(v As String) As String
        Return "N'" & If(v.Length > 200, v.Substring(0, 200).Replace("'", "''") & "...' (" & v.Length & " characters)", v.Replace("'", "''") & "'")
    End Function

    ' One RPC parameter value: INTN, BITN, FLTN, (N)VARCHAR/(N)CHAR incl. the PLP (max) form, (N)TEXT.
    Shared Function ReadValue(m As Byte(), ByRef p As Integer) As Object
        Dim t = m(p)
        p += 1
        Select Case t
            Case &H26, &H68, &H6D
                Dim l As Integer = m(p + 1)
                p += 2
                If l = 0 Then Return Nothing
                Dim v As Object
                If t = &H6D Then
                    ' FLTN values become invariant-culture strings, not numbers, so the engine
                    ' sees text where SQL Server sees a float.
                    v = If(l = 4, CDbl(BitConverter.ToSingle(m, p)), BitConverter.ToDouble(m, p)).ToString(Globalization.CultureInfo.InvariantCulture)
                Else
                    v = If(l = 1, CLng(m(p)), If(l = 2, CLng(BitConverter.ToInt16(m, p)), If(l = 4, CLng(BitConverter.ToInt32(m, p)), BitConverter.ToInt64(m, p))))
                End If
                p += l
                Return v
            Case &HE7, &HEF, &HA7, &HAF, &H63, &H23
                Dim uni = t = &HE7 OrElse t = &HEF OrElse t = &H63, data As Byte()
                If t = &H63 OrElse t = &H23 Then
                    Dim l = BitConverter.ToInt32(m, p + 9)
                    p += 13
                    If l = -1 Then Return Nothing
                    data = m.Skip(p).Take(l).ToArray() : p += l
                ElseIf BitConverter.ToUInt16(m, p) = &HFFFF Then
                    p += 7
                    If BitConverter.ToUInt64(m, p) = ULong.MaxValue Then p += 8 : Return Nothing
                    p += 8
                    Dim ms As New MemoryStream
                    Do
                        Dim cl = BitConverter.ToInt32(m, p)
                        p += 4
                        If cl = 0 Then Exit Do
                        ms.Write(m, p, cl) : p += cl
                    Loop
                    data = ms.ToArray()
                Else
                    Dim l = BitConverter.ToUInt16(m, p + 7)
                    p += 9
                    If l = &HFFFF Then Return Nothing
                    data = m.Skip(p).Take(l).ToArray() : p += l
                End If
                ' Non-Unicode values are decoded as code page 1252, ignoring the collation bytes
                ' skipped above, while SQL Server uses the code page of the parameter's collation.
                Return If(uni, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(data)
            Case Else
                ' Types outside this list, such as decimal, datetime or uniqueidentifier, are
                ' rejected with 8016, though SQL Server accepts them as RPC parameters.
                Throw New SqlErr(8016, String.Format("The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter type 0x{0:X2} is not supported here.", t))
        End Select
    End Function
End Class
