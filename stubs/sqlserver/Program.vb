' Stand-in for the practice server's SQL Server named instance APOLLOMED, for running Evmeria Patch on this machine: startup, SSRP and the TCP listener.
' Usage: SqlServer.exe <seed.sql> [tcpport]   (tcp port 14330 unless given; SSRP on UDP 1434; all on 127.0.0.1)

Public Module Program
    Public Const ServerName = "VM\APOLLOMED"
    Dim port As Integer = 14330

    Public Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: SqlServer.exe <seed.sql> [tcpport]")
            Return 2
        End If
        If args.Length > 1 Then port = Integer.Parse(args(1))
        If Not RunSeed(args(0)) Then Return 1
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim udp As New UdpClient(AddressFamily.InterNetwork) ' without SO_REUSEADDR (Mono sets it): a second instance fails here
        udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
        udp.Client.Bind(New IPEndPoint(IPAddress.Loopback, 1434))
        Dim ssrp As New Thread(Sub() Browser(udp)) With {.IsBackground = True}
        ssrp.Start()
        Console.WriteLine("APOLLOMED listening on 127.0.0.1:" & port & " (tcp), SSRP on 127.0.0.1:1434 (udp)")
        Console.Out.Flush()
        Do
            Dim c = listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf New TdsConn(c).Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ' The seed is T-SQL split into batches on lines that are exactly GO.
    Function RunSeed(path As String) As Boolean
        Dim s As New Session, batch As New StringBuilder
        For Each line In File.ReadAllLines(path).Concat({"GO"})
            If Not line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                batch.AppendLine(line)
                Continue For
            End If
            Try
                Engine.RunBatch(batch.ToString(), s, Nothing, New List(Of Result), "")
            Catch e As SqlErr
                Console.Error.WriteLine("seed " & path & ": error " & e.Number & " at batch line " & e.Line & ": " & e.Message)
                Return False
            End Try
            batch.Clear()
        Next
        Return True
    End Function

    ' SSRP (SQL Server Browser): CLNT_UCAST_INST (0x04 + instance name) answered with SVR_RESP for APOLLOMED only.
    Sub Browser(u As UdpClient)
        Do
            Try
                Dim from As IPEndPoint = Nothing
                Dim req = u.Receive(from)
                If req.Length < 2 OrElse req(0) <> 4 Then Continue Do
                Dim inst = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(ChrW(0))
                If Not inst.Equals("APOLLOMED", StringComparison.OrdinalIgnoreCase) Then Continue Do
                Dim text = Encoding.ASCII.GetBytes("ServerName;VM;InstanceName;APOLLOMED;IsClustered;No;Version;10.50.1600.1;tcp;" & port & ";;")
                Dim resp = New Byte() {5, CByte(text.Length And &HFF), CByte(text.Length >> 8)}.Concat(text).ToArray()
                u.Send(resp, resp.Length, from)
            Catch e As SocketException
            End Try
        Loop
    End Sub
End Module
